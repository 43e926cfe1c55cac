Imports System.Windows.Forms
Imports ThemeManagementUI
Imports lang3dm

''' <summary>
''' Typed list of the reinforcing bars of a section.
''' </summary>
Public Class SBRebarCollection
    Inherits CollectionBase

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub Add(ByVal SBRebar As SBRebar)
        List.Add(SBRebar)
    End Sub

    Public Sub Remove(ByVal index As Integer)
        ' An out-of-range index shows a message and removes nothing.
        If index > Count - 1 Or index < 0 Then
            ShowMessage.MessageBox(Language.GetFromDictionary("SBRebarCollection", "SBRebarCollection_Msg001"), "3DMacro", MessageBoxButtons.OK)
        Else
            List.RemoveAt(index)
        End If
    End Sub

    Public Property SBRebarCollection(ByVal index As Integer) As SBRebar
        Get
            Return CType(List.Item(index), SBRebar)
        End Get
        Set(ByVal Value As SBRebar)
            List.Item(index) = Value
        End Set
    End Property

    ''' <summary>
    ''' Matches by reference (Is); returns -1 when r is absent.
    ''' </summary>
    Public Function Find(ByVal r As SBRebar) As Integer
        Dim i As Integer
        For i = 0 To List.Count - 1
            If List.Item(i) Is r Then
                Return i
            End If
        Next
        Return -1
    End Function

End Class
