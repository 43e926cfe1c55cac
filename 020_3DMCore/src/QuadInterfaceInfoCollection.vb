' A typed list of QuadInterfaceInfo entries built on CollectionBase. Entries are appended, read or
' replaced by position, and removed by index. Lookup returns the first position whose _Interface
' matches.
Imports System.Windows.Forms

Public Class QuadInterfaceInfoCollection
    Inherits CollectionBase

    Public Sub Add(ByVal QuadInterfaceInfo As QuadInterfaceInfo)
        List.Add(QuadInterfaceInfo)
    End Sub

    Public Sub Remove(ByVal index As Integer)
        ' With Count 3, index 3 or -1 lands here: a localized message box is shown and the list
        ' stays unchanged, with no exception for the caller.
        If (index > Count - 1) Or (index < 0) Then
            ThemeManagementUI.ShowMessage.MessageBox(lang3dm.Language.GetFromDictionary("QuadInterfaceInfoCollection", "QuadInterfaceInfoCollection_Msg001"), "3DMacro", System.Windows.Forms.MessageBoxButtons.OK)
            Exit Sub
        Else
            List.RemoveAt(index)
        End If
    End Sub

    Default Public Property QuadInterfaceInfoCollection(ByVal index As Integer) As QuadInterfaceInfo
        Get
            ' The index is not range-checked here, so a bad index fails in the underlying list
            ' instead of showing a message.
            Return CType(List.Item(index), QuadInterfaceInfo)
        End Get
        Set(ByVal Value As QuadInterfaceInfo)
            List.Item(index) = Value
        End Set
    End Property

    Public Function FindInterface(ByVal int As _Interface) As Integer
        For i As Integer = 0 To List.Count - 1
            ' Is compares object references, so a distinct but equal _Interface object is not
            ' found, and -1 results.
            If QuadInterfaceInfoCollection(i)._Interface Is int Then
                Return i
            End If
        Next
        Return -1
    End Function
End Class
