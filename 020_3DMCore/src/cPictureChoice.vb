Imports System.Drawing
Imports System.Windows.Forms

''' <summary>
''' Shows one choice: its texture image scaled to the real width:height ratio given, with its brief
''' name under it. A click selects it; a double click confirms it. Used alone as a preview and as
''' a child of cPictureChoiceContainer.
''' </summary>
Public Class cPictureChoice
    Inherits UserControl

    Public Brief As String = ""
    Public Image As Image
    Public ImageWidth As Single = 1
    Public ImageHeight As Single = 1
    Private _Selected As Boolean

    Public Event ChoiceClick(ByVal sender As cPictureChoice)
    Public Event ChoiceDoubleClick(ByVal sender As cPictureChoice)

    Public Sub New()
        Me.DoubleBuffered = True
        Me.SetStyle(ControlStyles.ResizeRedraw, True)
    End Sub

    Public Sub Prepare(ByVal Brief As String, ByVal Image As Image, ByVal Width As Single, ByVal Height As Single)
        Me.Brief = If(Brief, "")
        Me.Image = Image
        Me.ImageWidth = If(Width > 0, Width, 1)
        Me.ImageHeight = If(Height > 0, Height, 1)
        Me.Invalidate()
    End Sub

    Public Property Selected As Boolean
        Get
            Return _Selected
        End Get
        Set(value As Boolean)
            _Selected = value
            Me.Invalidate()
        End Set
    End Property

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        MyBase.OnPaint(e)
        Dim g As Graphics = e.Graphics
        If _Selected Then g.Clear(SystemColors.Highlight)
        Dim textH As Integer = Me.Font.Height + 4
        Dim area As New Rectangle(4, 4, Me.ClientSize.Width - 8, Me.ClientSize.Height - 8 - textH)
        If area.Width > 0 AndAlso area.Height > 0 AndAlso Image IsNot Nothing Then
            ' Fit the real width:height ratio into the area, centred.
            Dim ratio As Single = ImageWidth / ImageHeight
            Dim w As Integer = area.Width, h As Integer = CInt(area.Width / ratio)
            If h > area.Height Then
                h = area.Height
                w = CInt(area.Height * ratio)
            End If
            g.DrawImage(Image, New Rectangle(area.X + (area.Width - w) \ 2, area.Y + (area.Height - h) \ 2, w, h))
        End If
        TextRenderer.DrawText(g, Brief, Me.Font, New Rectangle(0, Me.ClientSize.Height - textH, Me.ClientSize.Width, textH),
                              If(_Selected, SystemColors.HighlightText, Me.ForeColor), TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis)
    End Sub

    Protected Overrides Sub OnClick(e As EventArgs)
        MyBase.OnClick(e)
        RaiseEvent ChoiceClick(Me)
    End Sub

    Protected Overrides Sub OnDoubleClick(e As EventArgs)
        MyBase.OnDoubleClick(e)
        RaiseEvent ChoiceDoubleClick(Me)
    End Sub

End Class
