' Holds VectorialDrawing objects in insertion order on top of ElementCollectionBase, with a typed
' indexer.
Imports System.Windows.Forms
Imports ThemeManagementUI
Imports lang3dm

Public Class VectorialDrawingCollection
    Inherits ElementCollectionBase

    Public Sub Add(ByVal v As VectorialDrawing)
        List.Add(v)
    End Sub

    Public Sub Remove(ByVal index As Integer)
        ' An out-of-range index shows a localized message and leaves the list unchanged instead of
        ' throwing; the indexer below does no such check.
        If index > Count - 1 Or index < 0 Then
            Call ShowMessage.MessageBox(Language.GetFromDictionary("VectorialDrawingCollection", "VectorialDrawingCollection_Msg001"), "3DMacro", MessageBoxButtons.OK)
        Else
            List.RemoveAt(index)
        End If
    End Sub

    Default Public Property VectorialDrawingCollection(ByVal index As Integer) As VectorialDrawing
        Get
            Return List.Item(index)
        End Get
        Set(ByVal Value As VectorialDrawing)
            List.Item(index) = Value
        End Set
    End Property

End Class
