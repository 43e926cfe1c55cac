' Keeps a typed list of SBGraphic objects over CollectionBase. Remove with an index outside
' 0..Count-1 only shows a localized message.
Imports System.Windows.Forms
Imports ThemeManagementUI
Imports lang3dm

Public Class SBGraphicCollection
    Inherits CollectionBase

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub Add(ByVal SBGraphic As SBGraphic)
        List.Add(SBGraphic)
    End Sub

    Public Sub Remove(ByVal index As Integer)
        If index > Count - 1 Or index < 0 Then
            ShowMessage.MessageBox(Language.GetFromDictionary("SBGraphicCollection", "SBGraphicCollection_Msg001"), "3DMacro", MessageBoxButtons.OK)
        Else
            List.RemoveAt(index)
        End If
    End Sub

    ''' <summary>
    ''' Reads and replaces by position with no range check of its own.
    ''' </summary>
    Public Property SBGraphicCollection(ByVal index As Integer) As SBGraphic
        Get
            Return CType(List.Item(index), SBGraphic)
        End Get
        Set(ByVal Value As SBGraphic)
            List.Item(index) = Value
        End Set
    End Property

End Class
