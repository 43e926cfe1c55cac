''' <summary>
''' Borderless message dialog that ShowMsg fills: title, picture, text, up to three buttons in the
''' bottom row (Button1 left, Button3 right; hidden buttons leave no gap) and the "don't show
''' again" box.
''' </summary>
Public Class CustomForm3

    Const MaxTextWidth As Integer = 420

    Public Sub New()
        InitializeComponent()
    End Sub

    Public ReadOnly Property DontShowAgain As Boolean
        Get
            Return CheckBox1.Checked
        End Get
    End Property

    ''' <summary>
    ''' Fits the form to its texts once ShowMsg has set them: the text wraps at MaxTextWidth, and
    ''' the form is as wide as the wider of the texts and the bottom row.
    ''' </summary>
    Public Sub SizeForm()
        Dim textLeft As Integer = If(MessagePictureBox.Image Is Nothing, MessagePictureBox.Left, MessagePictureBox.Right + 12)
        TextLabel.Size = TextRenderer.MeasureText(TextLabel.Text, TextLabel.Font, New Size(MaxTextWidth, 0), TextFormatFlags.WordBreak)
        TextLabel.Location = New Point(textLeft, MessagePictureBox.Top)
        QuestionTextLabel.Size = TextRenderer.MeasureText(QuestionTextLabel.Text, QuestionTextLabel.Font, New Size(MaxTextWidth, 0), TextFormatFlags.WordBreak)
        QuestionTextLabel.Location = New Point(textLeft, TextLabel.Bottom + 6)
        Dim bottom As Integer = Math.Max(QuestionTextLabel.Bottom, If(MessagePictureBox.Image Is Nothing, 0, MessagePictureBox.Bottom))
        Dim row As Size = FlowLayoutPanel1.GetPreferredSize(Size.Empty)
        Dim w As Integer = Math.Max(Math.Max(TextLabel.Right, QuestionTextLabel.Right) + 18, row.Width)
        ClientSize = New Size(Math.Max(w, 300), bottom + 15 + row.Height)
    End Sub

    Private Sub CloseButton_Click(sender As Object, e As EventArgs) Handles CloseButton.Click
        Close()
    End Sub
End Class
