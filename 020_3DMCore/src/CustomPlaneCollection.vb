' Keeps the custom planes of a model in index order and owns the polygons they draw. Clear
' disposes every polygon before the list is emptied.
Option Strict On

Public Class CustomPlaneCollection
    Inherits System.Collections.CollectionBase
    'Dichiara la proprietà Item come il metodo di accesso predefinito.

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub Add(ByVal CustomPlane As CustomPlane)
        List.Add(CustomPlane)
    End Sub


    ''' <summary>
    ''' An index outside 0 to Count - 1 shows a localized message instead of throwing, and the list
    ''' stays unchanged.
    ''' </summary>
    Public Sub Remove(ByVal index As Integer)
        If index > Count - 1 Or index < 0 Then
            ThemeManagementUI.ShowMessage.MessageBox(lang3dm.Language.GetFromDictionary("CustomPlaneCollection", "CustomPlaneCollection_Msg001"), "3DMacro", System.Windows.Forms.MessageBoxButtons.OK)
        Else
            List.RemoveAt(index)
        End If
    End Sub

    Default Public ReadOnly Property Item(ByVal index As Integer) As CustomPlane
        Get
            Return CType(List(index), CustomPlane)
        End Get
    End Property

    ''' <summary>
    ''' Same lookup as Item, but this one can also replace the plane at an index.
    ''' </summary>
    Public Property CustomPlaneCollection(ByVal index As Integer) As CustomPlane
        Get
            Return CType(List(index), CustomPlane)
        End Get

        Set(ByVal Value As CustomPlane)
            List(index) = Value
        End Set
    End Property

    ''' <summary>
    ''' Runs before the base class empties the list, so each polygon can still be reached and
    ''' disposed.
    ''' </summary>
    Protected Overrides Sub OnClear()
        For Each obj As CustomPlane In List
            obj.Polygon.Dispose()
        Next
        MyBase.OnClear()
    End Sub

End Class
