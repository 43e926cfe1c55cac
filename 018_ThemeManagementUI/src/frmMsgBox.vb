''' <summary>
''' Message dialog of mymsgbox: the caller names the buttons (Button1 first, Button2 second, the
''' optional Button3 third) and reads back which one was pressed and the "don't show again" box.
''' </summary>
Public Class frmMsgBox

    ''' <summary>
    ''' The button pressed; it stays 0 when the window is closed from its frame.
    ''' </summary>
    Public result As ShowMessage.myMsgBoxResult

    Public Sub New()
        InitializeComponent()
    End Sub

    Public ReadOnly Property DontShowAgain As Boolean
        Get
            Return CheckBox1.Checked
        End Get
    End Property

    ''' <summary>
    ''' Sets the message and its picture (the text starts at the left edge when there is none) and
    ''' makes the form as tall as the text; the width stays, since the buttons are already placed.
    ''' </summary>
    Public Sub Prepare(message As String, parent As Form, Image As Image)
        PictureBox1.Image = Image
        PictureBox1.Visible = Image IsNot Nothing
        If Image Is Nothing Then Label1.Left = PictureBox1.Left
        Dim textSize As Size = TextRenderer.MeasureText(message, Label1.Font, New Size(ClientSize.Width - Label1.Left - 12, 0), TextFormatFlags.WordBreak)
        Label1.Text = message
        Label1.Size = New Size(ClientSize.Width - Label1.Left - 12, Math.Max(textSize.Height, PictureBox1.Height))
        CheckBox1.Top = Label1.Bottom + 10
        ClientSize = New Size(ClientSize.Width, CheckBox1.Bottom + 8 + Panel1.Height)
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        result = ShowMessage.myMsgBoxResult.FirstButton
        Close()
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        result = ShowMessage.myMsgBoxResult.SecondButton
        Close()
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        result = ShowMessage.myMsgBoxResult.ThirdButton
        Close()
    End Sub
End Class
