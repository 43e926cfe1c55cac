''' <summary>
''' Draws a round dial gauge whose needle shows one value and can glide to a new one. Resizing runs
''' SetDimension, which takes radius, center and pixel fonts from the control width and then calls
''' CreateBackground to paint the face, red zone, ticks, labels and base into a cached bitmap. Each
''' paint runs Draw, which copies that bitmap and lays the value text and the needle, turned by
''' GetAngle, over it. New Min, Max, NTicks or Red values only appear after CreateBackground runs
''' again, as the Prepare methods do. GoToValue starts Timer1, whose ticks move currentValue toward
''' targetValue and repaint.
''' </summary>
Public Class cGauge

    ''' <summary>
    ''' Dial center in client pixels. SetDimension puts it back in the middle on every resize, so
    ''' CenterX or CenterY values last only until then and reach the cached face only on the next
    ''' CreateBackground.
    ''' </summary>
    Private center As PointF
    Private minValue As Single
    Private maxValue As Single
    Private n_ticks As Integer
    Private redValue As Single
    Private currentValue As Single
    ''' <summary>
    ''' Animation end points set by GoToValue. Each timer step is a fortieth of their difference.
    ''' </summary>
    Private targetValue As Single
    Private startingValue As Single
    ''' <summary>
    ''' Dial radius, a third of the width. Needle length, tick positions and all rings scale from
    ''' it.
    ''' </summary>
    Private Radius As Single
    ''' <summary>
    ''' Needle half-width at its base as a fraction of Radius. The pin radius is 2.5 times this.
    ''' </summary>
    Private handRatio As Single
    Private base As Single
    ''' <summary>
    ''' Scale ends in radians, measured clockwise from straight up as GetPoint does. The constructor
    ''' makes them ±105°, a 210° sweep centered on the top.
    ''' </summary>
    Private angleMin As Single
    Private angleMax As Single

    ''' <summary>
    ''' Translucent fills laid over a white dial in CreateBackground, so the alpha sets how much
    ''' white shows through.
    ''' </summary>
    Private bkBrush As New SolidBrush(Color.FromArgb(100, Color.Green))
    Private greenBrush As New SolidBrush(Color.FromArgb(100, Color.Green))
    Private redBrush As New SolidBrush(Color.FromArgb(150, Color.Red))
    Private redBrush2 As New SolidBrush(Color.FromArgb(50, Color.Red))
    Private handBrush1 As New SolidBrush(Color.Red)
    Private handPinBrush As New SolidBrush(Color.DarkRed)
    Private handBrushSh As New SolidBrush(Color.FromArgb(100, Color.Black))
    Private penBase As New Pen(Color.Black, 2)
    Private penTick As New Pen(Color.Black, 2)

    Private ValueFont As Font
    Private BigValueFont As Font
    Private TickFont As Font
    Private BackBitmap As Bitmap
    Private Compact As Boolean
    Private BackgroundString_ As String
    Private PostFix_ As String
    Private NumericFormat_ As String



    Public Sub New()
        MyBase.New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Setting BackColor to Transparent throws unless this style is switched on first, so the
        ' order of these two lines matters.
        Me.SetStyle(ControlStyles.SupportsTransparentBackColor, True)
        Me.BackColor = Color.Transparent
        'Inizializzazione

        handRatio = 0.05
        angleMax = 105 * Math.PI / 180
        angleMin = -angleMax
        minValue = 0
        maxValue = 400
        n_ticks = 9
        redValue = 100
        currentValue = 200
        SetDimension()
    End Sub


    Protected Overrides ReadOnly Property CreateParams() As System.Windows.Forms.CreateParams
        Get
            Dim cp As System.Windows.Forms.CreateParams = MyBase.CreateParams
            ' The value is assigned, not ORed, so it replaces any extended style bits the base
            ' class set.
            cp.ExStyle = &H20
            Return cp
        End Get
    End Property

    ''' <summary>
    ''' Every size comes from Width alone, so a tall, narrow control gets a dial sized by its width.
    ''' Height only places the center.
    ''' </summary>
    Private Sub SetDimension()
        Radius = Me.Width / 3
        base = Me.Width / 4
        center = New PointF(Me.Width * 0.5, Me.Height * 0.5)
        ' A zero width gives no font size; the fonts and the dial wait for the next resize.
        If Me.Width <= 0 Then Return
        If ValueFont IsNot Nothing Then ValueFont.Dispose()
        If BigValueFont IsNot Nothing Then BigValueFont.Dispose()
        If TickFont IsNot Nothing Then TickFont.Dispose()
        ' Font sizes are in pixels, at 8%, 15% and 5% of the width: a 200 px wide control gets 16,
        ' 30 and 10 px.
        ValueFont = New Font("Segoe UI", Me.Width * 0.08, FontStyle.Bold, GraphicsUnit.Pixel, 0)
        BigValueFont = New Font("Segoe UI", Me.Width * 0.15, FontStyle.Bold, GraphicsUnit.Pixel, 0)
        TickFont = New Font("Segoe UI", Me.Width * 0.05, FontStyle.Regular, GraphicsUnit.Pixel, 0)
        CreateBackground()
    End Sub

    <System.ComponentModel.Category("Aspetto"), _
     System.ComponentModel.DefaultValue(0)> _
    Public Property CenterX() As Single
        Get
            Return center.X
        End Get
        Set(ByVal value As Single)
            center.X = value
        End Set
    End Property
    <System.ComponentModel.Category("Aspetto"), _
     System.ComponentModel.DefaultValue(0)> _
     Public Property CenterY() As Single
        Get
            Return center.Y
        End Get
        Set(ByVal value As Single)
            center.Y = value
        End Set
    End Property

    <System.ComponentModel.Category("Aspetto"), _
     System.ComponentModel.DefaultValue(False)> _
    Public Property CompactMode() As Boolean
        Get
            Return Compact
        End Get
        Set(ByVal value As Boolean)
            ' Compact mode changes the face as well as the text layout, so the cached bitmap is
            ' rebuilt before the repaint.
            Compact = value
            CreateBackground()
            Me.Refresh()
        End Set
    End Property

    <System.ComponentModel.Category("Valore"), _
      System.ComponentModel.DefaultValue(0)> _
    Public Property Min() As Single
        Get
            Return minValue
        End Get
        Set(value As Single)
            ' The value is only stored. The ticks and red zone in the cached face keep the old
            ' range until CreateBackground runs.
            minValue = value
        End Set
    End Property

    <System.ComponentModel.Category("Valore"), _
      System.ComponentModel.DefaultValue(10)> _
    Public Property Max() As Single
        Get
            Return maxValue
        End Get
        Set(value As Single)
            maxValue = value
        End Set
    End Property

    <System.ComponentModel.Category("Valore"), _
      System.ComponentModel.DefaultValue(10)> _
    Public Property NTicks() As Integer
        Get
            Return n_ticks
        End Get
        Set(value As Integer)
            n_ticks = value
        End Set
    End Property
    <System.ComponentModel.Category("Aspetto"), _
      System.ComponentModel.DefaultValue(1)> _
    Public Property Red() As Single
        Get
            Return redValue
        End Get
        Set(value As Single)
            redValue = value
        End Set
    End Property
    <System.ComponentModel.Category("Aspetto"), _
      System.ComponentModel.DefaultValue("R (%)")> _
    Public Property BackgroundString() As String
        Get
            Return BackgroundString_
        End Get
        Set(value As String)
            BackgroundString_ = value
            Call CreateBackground()
            Me.Refresh()
        End Set
    End Property
    <System.ComponentModel.Category("Aspetto"), _
      System.ComponentModel.DefaultValue(CType(Nothing, String))> _
    Public Property PostFix() As String
        Get
            Return PostFix_
        End Get
        Set(value As String)
            PostFix_ = value
            Me.Refresh()
        End Set
    End Property
    <System.ComponentModel.Category("Aspetto"), _
      System.ComponentModel.DefaultValue("F3")> _
    Public Property NumericFormat() As String
        Get
            Return NumericFormat_
        End Get
        Set(value As String)
            NumericFormat_ = value
            Me.Refresh()
        End Set
    End Property

    <System.ComponentModel.Category("Valore"), _
      System.ComponentModel.DefaultValue(5)> _
    Public Property Current() As Single
        Get
            Return currentValue
        End Get
        Set(value As Single)
            ' Jumps straight to the value with no animation. Draw clamps the needle, not this
            ' setter.
            currentValue = value
            Me.Refresh()
        End Set
    End Property

    Public Sub GoToValue(ByVal target As Single)
        ' Keeping the start fixes the step size for the whole move, so each tick advances by the
        ' same amount even as currentValue changes.
        startingValue = currentValue
        targetValue = target
        Timer1.Start()
    End Sub

    Private Function GetAngle(ByVal v As Single) As Single
        ' Linear map from value to angle. With 0..400 and ±105°, 200 gives 0 (straight up) and 100
        ' gives -52.5°. Equal Min and Max divide by zero, which Draw checks for.
        Return (angleMax - angleMin) * (v - minValue) / (maxValue - minValue) + angleMin
    End Function

    Private Function GetPoint(ByVal v As Single, ByVal radiusFactor As Single) As PointF
        Dim angle As Single = GetAngle(v)
        ' Sin for X and minus Cos for Y put angle 0 at the top and positive angles to the right,
        ' because screen Y grows downward.
        Return New PointF(center.X + Radius * radiusFactor * Math.Sin(angle), _
                                  center.Y - Radius * radiusFactor * Math.Cos(angle))
    End Function

#Region "Drawing"

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        MyBase.OnPaint(e)
        Call Draw(e.Graphics)
    End Sub
    ''' <summary>
    ''' Left empty so the base class does not paint BackColor. Whatever is already on screen shows
    ''' through wherever the cached bitmap is transparent.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As PaintEventArgs)
    End Sub



    Public Sub Draw(ByVal Graphics As Graphics, Optional ByVal xTranslation As Single = 0, Optional ByVal yTranslation As Single = 0, Optional ByVal AlwaysShowText As Boolean = False)
        'Disegna il background
        Graphics.ResetTransform()
        ' ResetTransform drops any transform already on the caller's Graphics, so placement comes
        ' only from the two translation arguments.
        Graphics.TranslateTransform(xTranslation, yTranslation)

        If (Not (BackBitmap Is Nothing)) Then
            Graphics.DrawImage(BackBitmap, 0, 0)
        End If
        ' From here on, coordinates are relative to the dial center.
        Graphics.TranslateTransform(center.X, center.Y)

        'Disegna il testo
        If Not (Compact) Then
            ' The number is hidden while the timer animates, unless the caller asks for it.
            If (Not Timer1.Enabled) Or (AlwaysShowText) Then
                Dim s As New StringFormat()
                s.Alignment = StringAlignment.Center
                s.LineAlignment = StringAlignment.Near

                Graphics.DrawString(currentValue.ToString(NumericFormat) & PostFix, ValueFont, Brushes.Black, 0, Radius * 0.5, s)
            End If
        Else
            If (Not Timer1.Enabled) Or (AlwaysShowText) Then
                Dim s As New StringFormat()
                s.Alignment = StringAlignment.Center
                s.LineAlignment = StringAlignment.Near

                Graphics.DrawString(currentValue.ToString(NumericFormat) & PostFix, BigValueFont, Brushes.White, 0, Radius * 0.2, s)
            End If
        End If
        'Disegna la lancetta
        Dim angle As Single
        Dim value As Single
        ' Out-of-range values park the needle 10% of the span past the end. With 0..400, 500 is
        ' shown at 440, which is 126°, so overflow stays visible without wrapping around.
        If currentValue > Max Then
            value = Max + (Max - Min) * 0.1
        ElseIf currentValue < Min Then
            value = Min - (Max - Min) * 0.1
        Else
            value = currentValue
        End If

        angle = GetAngle(value) * 180 / Math.PI
        ' A zero span makes the angle NaN or infinite. The rotation is then skipped and the needle
        ' points straight up.
        If Not Single.IsNaN(angle) And Not Single.IsInfinity(angle) Then
            Graphics.RotateTransform(angle)
        End If
        Dim handWidth As Single = Radius * handRatio
        Dim handHeigth As Single = Radius

        Dim handPoints(2) As PointF
        ' The needle is built pointing up in the rotated frame: a triangle from its tip, one
        ' Radius out, to a base 2·handWidth wide at the center.
        handPoints(0) = New PointF(0, -handHeigth)
        handPoints(1) = New PointF(handWidth, 0)
        handPoints(2) = New PointF(-handWidth, 0)

        ' The shadow copies sit 2 px down and right and are filled before the needle and pin, so
        ' they lie beneath them.
        Dim shift As Single = 2
        Dim handPointsSh(2) As PointF
        handPointsSh(0) = New PointF(0 + shift, -handHeigth + shift)
        handPointsSh(1) = New PointF(handWidth + shift, 0 + shift)
        handPointsSh(2) = New PointF(-handWidth + shift, 0 + shift)

        Dim radiusPin As Single = Radius * handRatio * 2.5
        Graphics.FillPolygon(handBrushSh, handPointsSh)
        Graphics.FillPolygon(handBrush1, handPoints)
        Graphics.FillEllipse(handBrushSh, -radiusPin + shift, -radiusPin + shift, 2 * radiusPin, 2 * radiusPin)
        Graphics.FillEllipse(handPinBrush, -radiusPin, -radiusPin, 2 * radiusPin, 2 * radiusPin)

    End Sub
    ''' <summary>
    ''' Rebuilds the cached bitmap before drawing, with the option of not clearing it to BackColor.
    ''' The bitmap keeps that choice until the next CreateBackground.
    ''' </summary>
    Public Sub DrawB(ByVal gr As Graphics, ByVal NoBackground As Boolean, Optional ByVal xTranslation As Single = 0, Optional ByVal yTranslation As Single = 0, Optional ByVal AlwaysShowText As Boolean = False)
        CreateBackground(NoBackground)
        Call Draw(gr, xTranslation, yTranslation, AlwaysShowText)
    End Sub

    Public Sub CreateBackground(Optional ByVal NoBackGround As Boolean = False)
        ' The old bitmap is released first. It stays Nothing when the client area is empty, and
        ' Draw then paints only the text and the needle.
        If BackBitmap IsNot Nothing Then BackBitmap.Dispose()
        BackBitmap = Nothing
        If ClientRectangle.Width <= 0 OrElse ClientRectangle.Height <= 0 Then Return
        BackBitmap = New Bitmap(ClientRectangle.Width, ClientRectangle.Height)
        Dim newGraphics As Graphics = Graphics.FromImage(BackBitmap)
        If (Not NoBackGround) Then
            newGraphics.Clear(Me.BackColor)
        End If
        Dim minPoint As PointF = GetPoint(Me.minValue, 5)
        Dim maxPoint As PointF = GetPoint(Me.maxValue, 5)
        Dim arcMin As PointF = PointOnEllipse(Me.Radius, Me.Radius, Me.center, Me.angleMin)
        Dim arcMax As PointF = PointOnEllipse(Me.Radius, Me.Radius, Me.center, Me.angleMax)
        Dim redPoint As PointF = GetPoint(Me.redValue, 1)

        If Not (Compact) Then
            newGraphics.FillEllipse(Brushes.Gray, center.X - 1.05F * Radius, center.Y - 1.05F * Radius, 2.1F * Radius, 2.1F * Radius)
        End If
        newGraphics.FillEllipse(Brushes.White, center.X - Radius, center.Y - Radius, 2 * Radius, 2 * Radius)

        newGraphics.FillEllipse(bkBrush, center.X - Radius, center.Y - Radius, 2 * Radius, 2 * Radius)

        Dim angleRed As Single = GetAngle(redValue)

        ' GDI+ pie angles run clockwise from the x axis, 90° behind the dial's angles. The start
        ' is 90° before angleMin and the sweep is 90° longer, so the pie ends exactly at angleRed.
        ' With defaults it runs from -285° for 142.5°, ending at dial angle -52.5° (value 100).
        newGraphics.FillPie(Brushes.White, center.X - Radius, center.Y - Radius, 2 * Radius, 2 * Radius, CSng(angleMin * 180 / Math.PI - 90 - 90), CSng((angleRed - angleMin) * 180 / Math.PI + 90))
        newGraphics.FillPie(redBrush, center.X - Radius, center.Y - Radius, 2 * Radius, 2 * Radius, CSng(angleMin * 180 / Math.PI - 90 - 90), CSng((angleRed - angleMin) * 180 / Math.PI + 90))
        ' Repainting white at 0.9 and a paler red at 0.87 leaves a strong red band between 0.9 and
        ' 1 Radius, a thin white gap, and a faint red fill inside.
        Dim ratio1 As Single = 0.9
        Dim ratio2 As Single = 0.87
        newGraphics.FillPie(Brushes.White, center.X - Radius * ratio1, center.Y - Radius * ratio1, 2 * Radius * ratio1, 2 * Radius * ratio1, CSng(angleMin * 180 / Math.PI - 90 - 90), CSng((angleRed - angleMin) * 180 / Math.PI + 90))
        newGraphics.FillPie(redBrush2, center.X - Radius * ratio2, center.Y - Radius * ratio2, 2 * Radius * ratio2, 2 * Radius * ratio2, CSng(angleMin * 180 / Math.PI - 90 - 90), CSng((angleRed - angleMin) * 180 / Math.PI + 90))
        If (Compact) Then
            ' In compact mode the pie from angleMax round to angleMin covers the unused bottom of
            ' the dial. With ±105° it starts at 15° and sweeps 150°.
            newGraphics.FillPie(Brushes.Gray, center.X - Radius, center.Y - Radius, 2 * Radius, 2 * Radius, CSng(angleMax * 180 / Math.PI - 90), CSng(360 + (angleMin * 180 / Math.PI) - angleMax * 180 / Math.PI))
        End If

        If Not (Compact) Then
            Dim center1, center2 As PointF

            Dim deltaTick As Single = Me.Radius * 0.1
            Dim s As New StringFormat()
            s.Alignment = StringAlignment.Center
            s.LineAlignment = StringAlignment.Center
            Dim tickV As Single = Me.minValue
            ' Label step between ticks. NTicks must be at least 2 for this to be finite, and
            ' NTicks 5 on 0..400 gives 100.
            Dim tickDelta As Single = (Me.maxValue - Me.minValue) / (Me.n_ticks - 1)

            Dim i As Single
            If (angleMax > angleMin) Then
                ' The loop steps through Single angles, and the bound is stretched by half a step
                ' so rounding cannot drop the last tick. The defaults give 8 steps of 26.25°
                ' with labels 0, 50 … 400.
                For i = angleMin To Me.angleMax + 0.5 * (Me.angleMax - Me.angleMin) / (Me.n_ticks - 1) Step (Me.angleMax - Me.angleMin) / (Me.n_ticks - 1)
                    center1 = New PointF(Me.center.X + Me.Radius * Math.Sin(i), Me.center.Y - Me.Radius * Math.Cos(i))
                    center2 = New PointF(Me.center.X + 0.9 * Me.Radius * Math.Sin(i), Me.center.Y - 0.9 * Me.Radius * Math.Cos(i))
                    Dim center3 As PointF = New PointF(Me.center.X + 0.8 * Me.Radius * Math.Sin(i), Me.center.Y - 0.8 * Me.Radius * Math.Cos(i))
                    newGraphics.DrawLine(penTick, center1.X, center1.Y, center2.X, center2.Y)
                    ' Each label is drawn in a frame moved to 0.8 Radius and turned by the tick
                    ' angle, so the text lines up with the dial. The reset restores the bitmap
                    ' frame for the next tick.
                    newGraphics.TranslateTransform(center3.X, center3.Y)
                    newGraphics.RotateTransform(i * 180 / Math.PI)
                    ' Str puts a leading space before non-negative numbers, and Trim removes it so
                    ' the centering is exact.
                    newGraphics.DrawString(Trim(Str(tickV)), TickFont, Brushes.Black, 0, 0, s)
                    newGraphics.ResetTransform()
                    tickV += tickDelta
                Next
            End If
        End If
        newGraphics.ResetTransform()
        If Not (Compact) Then
            newGraphics.DrawEllipse(penBase, center.X - 1.05F * Radius, center.Y - 1.05F * Radius, 2.1F * Radius, 2.1F * Radius)
        End If
        newGraphics.DrawEllipse(penBase, center.X - Radius, center.Y - Radius, 2 * Radius, 2 * Radius)
        If Not (Compact) Then
            Dim baseAngle As Double = 15 * Math.PI / 180
            Dim baseBoxPoints(3) As PointF
            baseBoxPoints(0) = New PointF(center.X - Me.base * 0.5, center.Y)
            baseBoxPoints(1) = New PointF(center.X + Me.base * 0.5, center.Y)
            ' The base widens downward: each bottom corner moves out by sin 15° × 1.1 Radius and
            ' sits 1.1 Radius below the center.
            baseBoxPoints(2) = New PointF(center.X + 0.5 * Me.base + Math.Sin(baseAngle) * Me.Radius * 1.1, center.Y + Me.Radius * 1.1)
            baseBoxPoints(3) = New PointF(center.X - 0.5 * Me.base - Math.Sin(baseAngle) * Me.Radius * 1.1, center.Y + Me.Radius * 1.1)
            newGraphics.FillPolygon(Brushes.Gray, baseBoxPoints)
            newGraphics.DrawPolygon(penBase, baseBoxPoints)
            newGraphics.DrawLine(penBase, center.X - Radius, ClientRectangle.Height, center.X + Radius, ClientRectangle.Height)
            ' The translation is kept so the caption below is placed relative to the dial center.
            newGraphics.TranslateTransform(center.X, center.Y)
        End If
        If Not (Compact) Then
            Dim s As New StringFormat()
            s.Alignment = StringAlignment.Center
            s.LineAlignment = StringAlignment.Center

            ' The caption is drawn 0.4 Radius above the center in white, over the green face.
            newGraphics.DrawString(BackgroundString, ValueFont, Brushes.White, 0, -Radius * 0.4, s)
        End If
        newGraphics.Dispose()
    End Sub

    Private Function PointOnEllipse(ByVal R2 As Single, _
  ByVal R1 As Single, ByVal C As PointF, ByVal a As Single) As PointF

        Dim PI As Single = CSng(Math.PI)
        ' m2 is the slope of the ray at angle a from straight up. x solves x²/R1² + (m2·x)²/R2² =
        ' 1, and for a circle this gives R·sin a and -R·cos a, matching GetPoint.
        Dim m2 As Single = CSng(Math.Tan(PI / 2 - a))
        Dim x As Single = CSng(Math.Sqrt((Math.Pow(R1, 2) * Math.Pow(R2, 2)) / _
            (Math.Pow(R2, 2) + Math.Pow(R1, 2) * Math.Pow(m2, 2))))
        Dim y As Single = -x * m2
        ' The square root always gives a positive x, so rays pointing left, where a ≤ 0, are
        ' flipped to the other side of the center.
        If a <= 0 Then
            x *= -1
            y *= -1
        End If
        Return New PointF(C.X + x, C.Y + y)
    End Function

#End Region


    Private Sub cGauge_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        SetDimension()
        Me.Refresh()
    End Sub


    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' Each tick adds a fortieth of the whole move. Going from 200 to 400 adds 5 per tick.
        currentValue += (targetValue - startingValue) / 40
        ' The move snaps to the target once it is within (Max-Min)/(NTicks+1). With defaults that
        ' is 40, so the 200→400 move snaps on tick 33, at 365. A zero-length move stops on the
        ' first tick.
        If Math.Abs(currentValue - targetValue) < (maxValue - minValue) / (n_ticks + 1) Then
            currentValue = targetValue
            Me.Refresh()
            Timer1.Stop()
        End If
        Me.Refresh()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        GoToValue(maxValue)
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        GoToValue(minValue)
    End Sub
    Public Sub PrepareSeismicResistance()
        ' Five ticks on 0..400 give labels 0, 100 … 400, with the red zone below 100.
        Min = 0
        Max = 400
        NTicks = 5
        Red = 100
        PostFix = "%"
        NumericFormat = "F1"
        BackgroundString = "R (%)"
        CreateBackground()
    End Sub
    Public Sub PrepareRiskIndex()
        ' Five ticks on 0..4 give labels 0 through 4, with the red zone below 1 and three decimals
        ' on the reading.
        Min = 0
        Max = 4
        NTicks = 5
        Red = 1
        PostFix = ""
        NumericFormat = "F3"
        BackgroundString = "F.R."
        CreateBackground()
    End Sub
End Class
