' Typed list of legend items, with removal that reports an out-of-range index through a message
' box instead of throwing.
Imports System.Collections.Generic

Imports System.Windows.Forms
Imports ThemeManagementUI.ShowMessage

Public Class VLegendItemCollection
    Inherits System.Collections.CollectionBase
    Public Sub New()
    End Sub
    Public Sub Add(ByVal dl As VLegendItem)
        List.Add(dl)
    End Sub
    Public Sub Remove(ByVal index As Integer)
        ' Both bounds are checked, so an empty list rejects every index.
        If (index > Count - 1 Or index < 0) Then
            ThemeManagementUI.ShowMessage.MessageBox(lang3dm.Language.GetFromDictionary("VLegendItemCollection", "VLegendItemCollection_Msg001"), "3DMacro", MessageBoxButtons.OK)
        Else
            List.RemoveAt(index)
        End If
    End Sub
    Default Public Property TDBLegendItemCollection(ByVal index As Integer) As VLegendItem
        Get
            ' The cast fails if something other than a VLegendItem was stored.
            Return CType(List.Item(index), VLegendItem)
        End Get
        Set(ByVal Value As VLegendItem)
            List.Item(index) = Value
        End Set
    End Property
End Class
