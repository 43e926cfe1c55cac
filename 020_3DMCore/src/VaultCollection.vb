Imports BaseLyr

''' <summary>
''' Collection of vaults; in demo mode adding is refused.
''' </summary>
Public Class VaultCollection
    Inherits ElementCollectionBase

    Public Sub New()
    End Sub
    Public Sub Add(vault As Vault)

        ' In demo mode nothing is added and the user gets a message instead.
        If BaseMain.Demo Then
            'Returns notification to the user.
            ThemeManagementUI.ShowMessage.CustomBoxMsgs("WallCollection_overmaxnumwall", MsgBoxStyle.Exclamation, "3DMacro")
        Else
            List.Add(vault)
        End If
    End Sub
    Public Sub AddIfNotPresent(vault As Vault)
        ' Presence is by reference, not by equal content.
        If Not Contains(vault) Then
            Add(vault)
        End If
    End Sub
    Public Sub Add(wc As VaultCollection)

        ' Each item goes through Add, so the demo check and the message apply per item.
        For Each f As Vault In wc.List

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
            ThemeManagementUI.ShowMessage.MessageBox(lang3dm.Language.GetFromDictionary("VaultCollection", "VaultCollection_Msg001"), "3DMacro", Windows.Forms.MessageBoxButtons.OK)
        Else
            ' If a widget exists at the supplied index, then remove it.
            List.RemoveAt(index)
        End If
    End Sub
    Default Public Overloads ReadOnly Property Item(index As Integer) As Vault
        Get
            ' The appropriate item is retrieved from the List object and
            ' explicitly cast to the Widget type, then returned to the 
            ' caller.
            If List.Count > index Then
                Return DirectCast(List.Item(index), Vault)
            Else
                Return Nothing
            End If
        End Get

    End Property
    Public Property vaultCollection(index As Integer) As Vault
        Get
            Return Item(index)
        End Get
        Set(value As Vault)
            List.Item(index) = value
        End Set

    End Property

    ''' <summary>
    ''' Reference comparison: two distinct objects with the same data are both kept.
    ''' </summary>
    Public Function Contains(w0 As Vault) As Boolean

        For Each W1 As Vault In List
            If W1 Is w0 Then Return True
        Next

        Return False

    End Function

    Public Overrides Function ToString() As String
        If List.Count = 0 Then Return lang3dm.Language.GetFromDictionary("VaultCollection", "VaultCollection_Msg002")
        Dim Out As String = ""
        For Each vt As Vault In List
            Out &= vt.ElementName(False) & ", "
        Next
        ' Drops the trailing ", " left after the last name.
        Out = Left(Out, Len(Out) - 2)

        Return Out
    End Function
End Class
