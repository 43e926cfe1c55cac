' Lets the user type a value with autocomplete and resolves it to an object tag. Items are
' registered through Add or AddNodes, and Accept raises AfterAccept with the typed text and
' matched tag, or shows a warning when nothing matches.
Imports ThemeManagementUI

Public Class CharSelectionBox
    Public Sub New()
        InitializeComponent()
        Me.Height = TextBox1.Height
        LVAll.Items.Clear()
    End Sub
    Public Sub Add(ByVal item As String, ByVal tag As Object)
        LVAll.Items.Add(item).Tag = tag
        TextBox1.AutoCompleteCustomSource.Add(item)
    End Sub

    Public Sub AddNodes(ByVal m As Model)
        For Each n As Node In m.Elements.Nodes
            ' Each node is listed twice, under its id (Trim drops the sign space that Str adds)
            ' and under its name, so either text resolves to the same node.
            Add(Trim(Str(n.Id)), n)
            Add(n.ElementName(False), n)
        Next
    End Sub

    Public Event AfterAccept(ByVal text As String, ByVal tag As Object)

    Public Sub Accept()
        Dim Found As Boolean
        Dim v As Object = FindTextInList(Found)
        If Found Then RaiseEvent AfterAccept(TextBox1.Text, v) Else Call ShowMessage.CustomBoxMsgs("CharSelectionBox_invalidvalue", MsgBoxStyle.Exclamation, "3DMacro")
    End Sub

    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click
        Accept()
    End Sub

    Public Function FindTextInList(ByRef Found As Boolean) As Object
        Found = True
        Dim s As String = Trim(UCase(TextBox1.Text))
        For Each lvi As ListViewItem In LVAll.Items
            If Trim(UCase(lvi.Text)) = s Then
                Return lvi.Tag
            End If
        Next
        Found = False
        Return Nothing
    End Function
End Class
