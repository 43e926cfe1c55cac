' Draws the progress bar itself rather than using the base rendering. In block mode it fills a
' three-color horizontal gradient in proportion to Value over Maximum, lays a vertical white gloss
' over it, and can center a percentage text. In marquee mode a timer slides a gradient rectangle
' across the control and repaints on each step. The properties feed the paint routine directly,
' and setting Style starts or stops the timer that drives the marquee.
Imports System.Drawing.Drawing2D
Imports System.ComponentModel

Partial Public Class CustomProgressBar
    Inherits ProgressBar
#Region "Fields"

    ''' <summary>
    ''' Blend used only by the marquee fill; its colors and positions are copied once in the
    ''' constructor, so later changes to Color1–3 or Position1–3 affect only the block-mode fill.
    ''' </summary>
    Private lb As New ColorBlend()
    ''' <summary>
    ''' Translucent white gloss for the marquee shadow: alpha climbs to 147 near the top, then fades
    ''' to 0 at the bottom.
    ''' </summary>
    Private lb2 As New ColorBlend()
    Private m_Percentage As Integer
    Private m_ShowText As Boolean
    Private m_Color1 As Color
    Private m_Color2 As Color
    Private m_Color3 As Color
    Private m_Position1 As Single
    Private m_Position2 As Single
    Private m_Position3 As Single
    ''' <summary>
    ''' Marquee timer; its Tick handler moves _rec and requests a repaint.
    ''' </summary>
    Private t As Timer = New Timer()
    ''' <summary>
    ''' Current marquee rectangle in client coordinates; it starts left of the visible area
    ''' (negative X) and slides to the right.
    ''' </summary>
    Private _rec As RectangleF
    Private _marqueeWidth As Single = 200
    Private _style As ProgressBarStyle = ProgressBarStyle.Blocks
    Private _marqueeAnimationSpeed As Integer = 20
    Private m_MarqueeIncrement As Integer
    Private m_DrawBlendShadow As Boolean

#End Region

#Region "Public Properties"

    ''' <summary>
    ''' Raw progress number used by Value and by the text; setting it directly does not repaint the
    ''' control.
    ''' </summary>
    Public Property Percentage As Integer
        Get
            Return m_Percentage
        End Get

        Set(ByVal value As Integer)
            m_Percentage = value
        End Set
    End Property

    Public Property ShowText As Boolean
        Get
            Return m_ShowText
        End Get

        Set(ByVal value As Boolean)
            m_ShowText = value
        End Set
    End Property

    Public Property Color1 As Color
        Get
            Return m_Color1
        End Get

        Set(ByVal value As Color)
            m_Color1 = value
        End Set
    End Property

    Public Property Color2 As Color
        Get
            Return m_Color2
        End Get

        Set(ByVal value As Color)
            m_Color2 = value
        End Set
    End Property

    Public Property Color3 As Color
        Get
            Return m_Color3
        End Get

        Set(ByVal value As Color)
            m_Color3 = value
        End Set
    End Property

    ''' <summary>
    ''' Position1–3 are the gradient stops for Color1–3, as fractions of the bar's width (defaults
    ''' 0, 0.55 and 1).
    ''' </summary>
    Public Property Position1 As Single
        Get
            Return m_Position1
        End Get

        Set(ByVal value As Single)
            m_Position1 = value
        End Set
    End Property

    Public Property Position2 As Single
        Get
            Return m_Position2
        End Get

        Set(ByVal value As Single)
            m_Position2 = value
        End Set
    End Property

    Public Property Position3 As Single
        Get
            Return m_Position3
        End Get

        Set(ByVal value As Single)
            m_Position3 = value
        End Set
    End Property

    Public Property MarqueeWidth As Single
        Get
            Return _marqueeWidth
        End Get
        Set(ByVal value As Single)
            _marqueeWidth = value

            ' A zero or negative width keeps the previous rectangle; otherwise the marquee
            ' restarts just off the left edge at the control's current height.
            If (Me.MarqueeWidth > 0) Then
                _rec = New RectangleF(-Me.MarqueeWidth, 0, Me.MarqueeWidth, CSng(Me.ClientSize.Height))
            End If
        End Set
    End Property

    Public Property Style As ProgressBarStyle
        Get
            Return _style
        End Get
        Set(ByVal value As ProgressBarStyle)
            _style = value

            ' Only the marquee style runs the timer, so block mode has no periodic repaints;
            ' switching to marquee restarts the sweep from the left.
            If (_style = ProgressBarStyle.Marquee) Then
                If (Me.MarqueeWidth > 0) Then
                    _rec = New RectangleF(-Me.MarqueeWidth, 0, Me.MarqueeWidth, CSng(Me.ClientSize.Height))
                End If

                t.Start()
            Else
                t.Stop()
            End If
        End Set
    End Property

    Public Property MarqueeAnimationSpeed As Integer
        Get
            Return _marqueeAnimationSpeed
        End Get
        Set(ByVal value As Integer)
            _marqueeAnimationSpeed = value
            ' The speed is the timer interval in milliseconds, so larger values make the marquee
            ' move more slowly.
            t.Interval = _marqueeAnimationSpeed
        End Set
    End Property

    Public Property MarqueeIncrement As Integer
        Get
            Return m_MarqueeIncrement
        End Get
        Set(ByVal value As Integer)
            m_MarqueeIncrement = value
        End Set
    End Property

    ''' <summary>
    ''' Hides the base Value so that painting reads Percentage; the base control's own Value is left
    ''' untouched, and each set triggers a repaint.
    ''' </summary>
    Public Shadows Property Value As Integer
        Get
            Return Me.Percentage
        End Get
        Set(ByVal value As Integer)
            Me.Percentage = value
            Me.Invalidate()
        End Set
    End Property

    Public Property DrawBlendShadow As Boolean
        Get
            Return m_DrawBlendShadow
        End Get

        Set(ByVal value As Boolean)
            m_DrawBlendShadow = value
        End Set
    End Property

#End Region

#Region "Constructor"

    ''' <summary>
    ''' Designer constructor: runs the parameterless setup, then registers with the container so the
    ''' container owns the component's disposal.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New(ByVal container As System.ComponentModel.IContainer)
        MyClass.New()

        If (container IsNot Nothing) Then
            container.Add(Me)
        End If
    End Sub

    Public Sub New()
        ' UserPaint sends all drawing through OnPaint; double buffering avoids flicker from the
        ' marquee's frequent invalidation.
        SetStyle(ControlStyles.UserPaint, True)
        Me.DoubleBuffered = True

        Me.Color1 = Color.LightGray
        Me.Color2 = Color.LightSlateGray
        Me.Color3 = Color.Gray

        Me.Position1 = 0F
        Me.Position2 = 0.55F
        Me.Position3 = 1.0F

        Me.MarqueeIncrement = 10
        Me.DrawBlendShadow = False

        lb.Colors = New Color() {Color1, Color2, Color3}
        lb.Positions = New Single() {Position1, Position2, Position3}

        lb2.Colors = New Color() {Color.FromArgb(40, 255, 255, 255), Color.FromArgb(147, 255, 255, 255), Color.FromArgb(40, 255, 255, 255), Color.FromArgb(0, 255, 255, 255)}
        lb2.Positions = New Single() {0.0F, 0.12F, 0.39F, 1.0F}

        ' The initial marquee rectangle is a quarter of the control's width at construction,
        ' placed fully to the left; setting MarqueeWidth or Style replaces it.
        _rec = New RectangleF(-Me.ClientSize.Width / 4.0F, 0, Me.ClientSize.Width / 4.0F, CSng(Me.ClientSize.Height))

        t.Interval = Me.MarqueeAnimationSpeed
        AddHandler t.Tick, AddressOf t_Tick
    End Sub

#End Region

#Region "Private Methods"

    ''' <summary>
    ''' Each tick moves the rectangle right by MarqueeIncrement pixels. With a 300-pixel client, a
    ''' 200-pixel rectangle and an increment of 10, it wraps back to X = -200 only once X exceeds
    ''' 500, so it stays hidden past the right edge for a few ticks before reappearing from the
    ''' left.
    ''' </summary>
    Private Sub t_Tick(ByVal sender As Object, ByVal e As EventArgs)
        _rec = New RectangleF(_rec.X + MarqueeIncrement, _rec.Y, _rec.Width, _rec.Height)

        If (_rec.X > Me.ClientSize.Width + _rec.Width) Then
            _rec.X = -_rec.Width
        End If

        ' Repaint the control
        Me.Invalidate()
    End Sub

#End Region

#Region "Override Methods"

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        Dim rect As Rectangle = Me.ClientRectangle

        ' The background is the visual-styles track when available, otherwise a gray outline.
        If (ProgressBarRenderer.IsSupported) Then
            ' Render the original control to avoid drawing issues
            ProgressBarRenderer.DrawHorizontalBar(e.Graphics, Me.ClientRectangle)
        Else
            e.Graphics.DrawRectangle(Pens.Gray, 0, 0, Me.Width, Me.Height)
        End If

        If (Me.Style <> ProgressBarStyle.Marquee) Then
            ' The fill width is the value fraction of the client width minus a 2-pixel margin on
            ' each side: a width of 204, Value 50 and Maximum 100 give 102 - 4 = 98 pixels, drawn
            ' from X = 2.
            rect.Width = CInt((rect.Width * (CDbl(Value) / CDbl(Maximum)))) - 4
            rect.Height = rect.Height - 4

            ' The gradient spans the whole client rectangle, not just the filled part, so the
            ' colors stay fixed in place and a partial bar shows only the left portion of the
            ' blend; the interpolation colors replace Green and Red.
            Using r As LinearGradientBrush = New LinearGradientBrush(Me.ClientRectangle, Color.Green, Color.Red, 0F)
                Dim lb As ColorBlend = New ColorBlend()
                lb.Colors = New Color() {Color1, Color2, Color3}
                lb.Positions = New Single() {Position1, Position2, Position3}
                r.InterpolationColors = lb
                e.Graphics.FillRectangle(r, 2, 2, rect.Width, rect.Height)
            End Using

            ' The gloss overlay covers the same filled area and is always drawn in block mode;
            ' Tile wrap repeats the vertical gradient outside the brush rectangle.
            Using r As LinearGradientBrush = New LinearGradientBrush(Me.ClientRectangle, Color.FromArgb(147, 255, 255, 255), Color.FromArgb(0, 255, 255, 255), LinearGradientMode.Vertical)
                Dim lb2 As ColorBlend = New ColorBlend()
                lb2.Colors = New Color() {Color.FromArgb(40, 255, 255, 255), Color.FromArgb(147, 255, 255, 255), Color.FromArgb(40, 255, 255, 255), Color.FromArgb(0, 255, 255, 255)}
                lb2.Positions = New Single() {0.0F, 0.12F, 0.39F, 1.0F}
                r.InterpolationColors = lb2
                r.WrapMode = WrapMode.Tile
                e.Graphics.FillRectangle(r, 2, 2, rect.Width, rect.Height)
            End Using

            If (ShowText) Then
                ' Draw the percentage in the middle of the progress bar
                Using br As SolidBrush = New SolidBrush(ForeColor)
                    ' The text is centered on the whole control, not on the filled part.
                    Dim len As SizeF = e.Graphics.MeasureString(Percentage.ToString() & " %", Font)
                    e.Graphics.DrawString(Percentage.ToString() & " %", Font, br, New PointF((Me.Width - len.Width) / 2.0F, (Me.Height - len.Height) / 2.0F))
                End Using
            End If
        Else
            ' The brush matches _rec, so the full gradient travels with the moving rectangle.
            Using r As LinearGradientBrush = New LinearGradientBrush(_rec, Color.Green, Color.Red, 0F)
                r.InterpolationColors = lb
                e.Graphics.FillRectangle(r, _rec)
            End Using

            ' The marquee gloss is drawn only when DrawBlendShadow is on, unlike in block mode.
            If (DrawBlendShadow) Then
                Using r As LinearGradientBrush = New LinearGradientBrush(_rec, Color.FromArgb(147, 255, 255, 255), Color.FromArgb(0, 255, 255, 255), LinearGradientMode.Vertical)
                    r.InterpolationColors = lb2
                    r.WrapMode = WrapMode.Tile
                    e.Graphics.FillRectangle(r, _rec)
                End Using
            End If
        End If
    End Sub

#End Region
End Class
