''' <summary>
''' Draws a row of boxes, writes one character of the stored text in each, and lets the user edit
''' that text in place. A click on the picture copies the text into the text box, collapses the
''' picture's panel and focuses the editor. Enter, Escape or losing focus collapses the editor panel
''' again and repaints. Keystrokes write straight into the text field, so the boxes only change when
''' editing ends. Setting either public property repaints at once.
''' </summary>
Public Class LetterBox

    ''' <summary>
    ''' Backing field for nBoxes; the property is typed Single, so an assigned value is rounded to
    ''' Integer here.
    ''' </summary>
    Public nBoxes_ As Integer
    <System.ComponentModel.Category("Aspetto"), System.ComponentModel.DefaultValue(5)>
    Public Property nBoxes As Single
        Get
            Return nBoxes_
        End Get
        Set
            nBoxes_ = Value
            Refresh()
        End Set
    End Property

    Public Text_ As String
    <System.ComponentModel.Category("Valore"), System.ComponentModel.DefaultValue("Text")>
    Public Property Letters As String
        Get
            Return Text_
        End Get
        Set
            Text_ = Value
            Refresh()
        End Set
    End Property

    Private Sub PictureBox1_MouseClick(sender As Object, e As MouseEventArgs) Handles PictureBox1.MouseClick
        TextBox1.Text = Text_
        SplitContainer1.Panel1Collapsed = True
        TextBox1.Focus()
    End Sub

    Private Sub PictureBox1_Paint(sender As Object, e As PaintEventArgs) Handles PictureBox1.Paint
        Dim boxw As Single = PictureBox1.Height
        ' Each box is as wide as the picture is tall, with a fifth of that as margin on each side:
        ' height 50 gives marg 10 and pace 70, so box 1 spans x 10–60 and box 2 spans 80–130.
        Dim marg As Single = boxw / 5
        Dim pace As Single = boxw + 2 * marg

        ' format di allineamento delle didascalie
        Dim format As New StringFormat
        format.Alignment = StringAlignment.Center
        format.LineAlignment = StringAlignment.Far

        ' pulisce l'area di disegno
        e.Graphics.Clear(Color.White)

        Dim pos1, pos2 As Single

        ' Consolida il numero di lettere affinchè non possano superare i riquadri disponibili.
        Dim len_ As Integer = Len(Text_)
        ' Characters beyond the box count are never drawn, and empty text leaves only the boxes.
        If len_ > nBoxes Then len_ = nBoxes

        ' Crea i riquadri
        For K = 1 To nBoxes_ Step 1

            ' Estremi del riquadro
            pos1 = (K - 1) * pace + marg
            pos2 = K * pace - marg

            ' Disegna il riquadro
            e.Graphics.FillRectangle(Brushes.BlanchedAlmond, pos1, marg, pos2 - pos1, PictureBox1.Height - marg * 2)

            ' Disegna la parte sottostante del riquadro
            e.Graphics.DrawLine(Pens.DarkGray, pos1, PictureBox1.Height - marg, pos1, 0.5F * (PictureBox1.Height - marg))
            ' The side lines rise from the bottom margin to half of (height − marg); with height
            ' 50 that is y 40 up to 20.
            e.Graphics.DrawLine(Pens.DarkGray, pos2, PictureBox1.Height - marg, pos2, 0.5F * (PictureBox1.Height - marg))
            e.Graphics.DrawLine(Pens.DarkGray, pos1, PictureBox1.Height - marg, pos2, PictureBox1.Height - marg)

        Next

        ' Aggiunge le lettere del testo nei riquadri
        For J = 1 To len_ Step 1

            ' Estremi del riquadro
            pos1 = (J - 1) * pace + marg
            pos2 = J * pace - marg

            ' Scrive il testo nel riquadro
            e.Graphics.DrawString(Mid(Text_, J, 1), Me.Font, Brushes.Black, New PointF(0.5 * (pos1 + pos2), PictureBox1.Height - marg), format)

        Next

        format.Dispose()

    End Sub

    Public Sub New()
        InitializeComponent()
        SplitContainer1.Panel2Collapsed = True
        ' Setting TextBox1.Text raises TextChanged, which also loads this dictionary value into
        ' the displayed text.
        InitDictionary()
    End Sub

    Sub InitDictionary()
        TextBox1.Text = lang3dm.Language.GetFromDictionary("LetterBox", "TextBox1", "Text", "Controls")
    End Sub

    Private Sub TextBox1_KeyDown(sender As Object, e As KeyEventArgs) Handles TextBox1.KeyDown
        If e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Escape Then
            SplitContainer1.Panel2Collapsed = True
            Refresh()
        End If

    End Sub

    Private Sub TextBox1_LostFocus(sender As Object, e As EventArgs) Handles TextBox1.LostFocus
        SplitContainer1.Panel2Collapsed = True
        Refresh()
    End Sub

    Private Sub TextBox1_TextChanged(sender As Object, e As EventArgs) Handles TextBox1.TextChanged
        ' Writes the field directly instead of through Letters, so typing causes no repaint.
        Text_ = TextBox1.Text
    End Sub

End Class
