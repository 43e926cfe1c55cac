Imports BaseLyr

''' <summary>
''' Collection of sub-vaults; in demo mode adding is refused.
''' </summary>
Public Class SubVaultCollection
    Inherits ElementCollectionBase

    Public Sub New()
    End Sub
    Public Sub Add(ByVal SubVault As SubVault)

        ' In demo mode nothing is added and the user gets a message instead.
        If BaseMain.Demo Then
            'Returns notification to the user.
            ThemeManagementUI.ShowMessage.CustomBoxMsgs("WallCollection_overmaxnumwall", MsgBoxStyle.Exclamation, "3DMacro")
        Else
            List.Add(SubVault)
        End If
    End Sub
    Public Sub AddIfNotPresent(ByVal SubVault As SubVault)
        ' Presence is by reference, not by equal content.
        If Not Contains(SubVault) Then
            Add(SubVault)
        End If
    End Sub
    Public Sub Add(ByVal wc As SubVaultCollection)

        ' Each item goes through Add, so the demo check and the message apply per item.
        For Each f As SubVault In wc.List

            Add(f)

        Next
    End Sub
    ''' <summary>
    ''' An out-of-range index only shows a message; nothing is removed.
    ''' </summary>
    Public Sub Remove(ByVal index As Integer)
        ' Check to see if there is a widget at the supplied index.
        If (index > Count - 1 Or index < 0) Then
            'Returns notification to the user.
            ThemeManagementUI.ShowMessage.MessageBox(lang3dm.Language.GetFromDictionary("SubVaultCollection", "SubVaultCollection_Msg001"), "3DMacro", Windows.Forms.MessageBoxButtons.OK)
        Else
            ' If a widget exists at the supplied index, then remove it.
            List.RemoveAt(index)
        End If
    End Sub
    Default Public Overloads ReadOnly Property Item(ByVal index As Integer) As SubVault
        Get
            ' The appropriate item is retrieved from the List object and
            ' explicitly cast to the Widget type, then returned to the 
            ' caller.
            If List.Count > index Then
                Return DirectCast(List.Item(index), SubVault)
            Else
                Return Nothing
            End If
        End Get

    End Property
    ''' <summary>
    ''' The getter has the same bounds behaviour as Item; the setter writes straight to the list.
    ''' </summary>
    Public Property SubvaultCollection(ByVal index As Integer) As SubVault
        Get
            Return Item(index)
        End Get
        Set(ByVal value As SubVault)
            List.Item(index) = value
        End Set

    End Property

    ''' <summary>
    ''' Reference comparison: two distinct objects with the same data are both kept.
    ''' </summary>
    Public Function Contains(ByVal w0 As SubVault) As Boolean

        For Each W1 As SubVault In List
            If W1 Is w0 Then Return True
        Next

        Return False

    End Function

    Public Overrides Function ToString() As String
        If List.Count = 0 Then Return lang3dm.Language.GetFromDictionary("SubVaultCollection", "SubVaultCollection_Msg002")
        Dim Out As String = ""
        For Each vt As SubVault In List
            Out &= vt.Vault.ElementName(False) & " " & CStr(List.IndexOf(vt) + 1) & ", "
        Next
        Out = Left(Out, Len(Out) - 2)

        Return Out
    End Function
End Class
