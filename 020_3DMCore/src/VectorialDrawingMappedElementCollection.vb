' Stores the VectorialDrawingMappedElement objects owned by one VectorialDrawingMapped, in the
' order Map added them, which is the order its Draw passes them on.
Imports System.Windows.Forms
Imports ThemeManagementUI
Imports lang3dm

Public Class VectorialDrawingMappedElementCollection
    Inherits ElementCollectionBase

    Public Sub Add(ByVal v As VectorialDrawingMappedElement)
        List.Add(v)
    End Sub

    Public Sub Remove(ByVal index As Integer)
        ' An out-of-range index produces a localized message box and no removal, not an exception.
        If index > Count - 1 Or index < 0 Then
            Call ShowMessage.MessageBox(Language.GetFromDictionary("VectorialDrawingMappedElementCollection", "VectorialDrawingMappedElementCollection_Msg001"), "3DMacro", MessageBoxButtons.OK)
        Else
            List.RemoveAt(index)
        End If
    End Sub

    Default Public Property PanelCollection(ByVal index As Integer) As VectorialDrawingMappedElement
        Get
            Return List.Item(index)
        End Get
        Set(ByVal Value As VectorialDrawingMappedElement)
            List.Item(index) = Value
        End Set
    End Property

End Class
