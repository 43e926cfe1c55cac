Namespace Global.BaseLyr

    ''' <summary>
    ''' A message with a list of details under it (MainForm's MsgBoxInit/MsgBoxAdd/MsgBoxShow): Init
    ''' clears it and sets the title, SetText the message, AddDetail appends one line.
    ''' </summary>
    Public Class MsgBoxWithDetails
        Inherits ThemeManagementUI.FormBase

        Private ReadOnly Label1 As New Label With {.Dock = DockStyle.Top, .AutoSize = False, .Height = 40}
        Private ReadOnly TextBox1 As New TextBox With {.Dock = DockStyle.Fill, .Multiline = True, .ReadOnly = True, .ScrollBars = ScrollBars.Both, .WordWrap = False}
        Private ReadOnly Button1 As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Dock = DockStyle.Bottom}

        Public Sub New()
            Controls.AddRange(New Control() {TextBox1, Label1, Button1})
            ClientSize = New Size(480, 320)
            StartPosition = FormStartPosition.CenterParent
            AcceptButton = Button1
        End Sub

        Public Sub Init(ByVal title As String)
            Text = title
            Label1.Text = ""
            TextBox1.Clear()
        End Sub

        Public Sub SetText(ByVal s As String)
            Label1.Text = s
        End Sub

        Public Sub AddDetail(ByVal s As String)
            TextBox1.AppendText(s & vbCrLf)
        End Sub
    End Class

End Namespace
