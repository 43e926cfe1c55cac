Imports BaseLyr

''' <summary>
''' Collection of vault edges; in demo mode adding is refused.
''' </summary>
Public Class VaultEdgeCollection
    Inherits ElementCollectionBase

    Public Sub New()
    End Sub
    Public Sub Add(ByVal VaultEdge As VaultEdge)
        ' In demo mode nothing is added and the user gets a message instead.
        If BaseMain.Demo Then
            'Returns notification to the user.
            ThemeManagementUI.ShowMessage.CustomBoxMsgs("WallCollection_overmaxnumwall", MsgBoxStyle.Exclamation, "3DMacro")
        Else
            List.Add(VaultEdge)
        End If
    End Sub
    Public Sub AddIfNotPresent(vaultedge As VaultEdge)
        ' Presence is by reference, not by equal content.
        If Not Contains(vaultedge) Then
            Add(vaultedge)
        End If
    End Sub
    Public Sub Add(wc As VaultEdgeCollection)

        ' Each item goes through Add, so the demo check and the message apply per item.
        For Each f As VaultEdge In wc.List

            Add(f)

        Next
    End Sub
    ''' <summary>
    ''' An out-of-range index only shows a message; nothing is removed.
    ''' </summary>
    Public Sub Remove(index As Integer)
        ' Check to see if there is a widget at the supplied index.
        If (index > Count - 1 Or index < 0) Then
            'Returns notification to the user.
            ThemeManagementUI.ShowMessage.MessageBox(lang3dm.Language.GetFromDictionary("VaultEdgeCollection", "VaultEdgeCollection_Msg001"), "3DMacro", Windows.Forms.MessageBoxButtons.OK)
        Else
            ' If a widget exists at the supplied index, then remove it.
            List.RemoveAt(index)
        End If
    End Sub
    Default Public Overloads ReadOnly Property Item(ByVal index As Integer) As VaultEdge
        Get
            ' The appropriate item is retrieved from the List object and
            ' explicitly cast to the Widget type, then returned to the 
            ' caller.
            If List.Count > index Then
                Return DirectCast(List.Item(index), VaultEdge)
            Else
                Return Nothing
            End If
        End Get

    End Property
    Public Property SubvaultCollection(ByVal index As Integer) As VaultEdge
        Get
            Return Item(index)
        End Get
        Set(ByVal value As VaultEdge)
            List.Item(index) = value
        End Set

    End Property

    ''' <summary>
    ''' Reference comparison: two distinct objects with the same data are both kept.
    ''' </summary>
    Public Function Contains(ByVal w0 As VaultEdge) As Boolean

        For Each W1 As VaultEdge In List
            If W1 Is w0 Then Return True
        Next

        Return False

    End Function

    Public Overrides Function ToString() As String
        If List.Count = 0 Then Return lang3dm.Language.GetFromDictionary("VaultEdgeCollection", "VaultEdgeCollection_Msg002")
        Dim Out As String = ""
        For Each vt As VaultEdge In List
            Out &= vt.SubVault.Vault.ElementName(False) & " " & CStr(List.IndexOf(vt) + 1) & ", "
        Next
        Out = Left(Out, Len(Out) - 2)

        Return Out
    End Function

End Class
