' Links a logic Spring to a pair of 2D endpoints so it can be drawn and hit-tested in the element
' response view. A SpringResponse is attached through GetResponse, which sizes it from the
' analysis step count, and Draw does nothing until that response exists. For a given step, Draw
' reads the spring's state, picks a pen and brush from the model's palettes by panel role,
' selection and highlight, and then draws either a zigzag line or a pair of triangles. Diagonal
' springs can also show a strength or elongation label. SpringReferenceCollection is a typed list
' of these references.
Imports BaseLyr
Imports BaseLyr.Vector2F
Imports BaseLyr.UtilBase
Imports BaseLyr.UtilDrawing
Imports BaseLyr.BaseMain
Imports ThemeManagementUI
Imports lang3dm

''' <summary>
''' Each instance owns its endpoint copies and its Response; Spring and ConnectingPanel are shared
''' with the model.
''' </summary>
Public Class SpringReference

    ' REFERENCE CLASS TO CREATE COUPLES OF VIEW AND LOGIC
    ' SPRINGS

#Region "======= ENUMS ======="
    ''' <summary>
    ''' Role of the spring within its panel: the diagonal or one of the four interface sides.
    ''' IsInterfaceType and IsPanelType test this value.
    ''' </summary>
    Public Enum SpringTypeEnum
        Unknown
        PanelDiagonal
        PanelInterfaceUpper
        PanelInterfaceLower
        PanelInterfaceLeft
        PanelInterfaceRight
    End Enum
#End Region

    Public Spring As Spring
    Public ConnectingPanel As FaceElement

    ''' <summary>
    ''' Drawing-space endpoints; both constructors set them with z = 0 or from the passed vectors.
    ''' </summary>
    Public p0, p1 As Vector2F
    ''' <summary>
    ''' Computed once in the constructors from p0 and p1; it is not updated if the public endpoints
    ''' are reassigned later, and IsPointOn scales its tolerance from it.
    ''' </summary>
    Private SpringLen As Single

    ''' <summary>
    ''' Nothing until GetResponse runs; Draw returns at once while it is Nothing.
    ''' </summary>
    Public Response As SpringResponse

    Public SpringType As SpringTypeEnum

    ''' <summary>
    ''' Builds new vectors from the given points and caches their distance as SpringLen.
    ''' </summary>
    Public Sub New(
                   ByVal sp As Spring,
                   ByVal p0_ As Vector2F,
                   ByVal p1_ As Vector2F,
                   ByVal springtype_ As SpringTypeEnum,
                   Optional ByVal connecting_panel As FaceElement = Nothing
                   )
        Spring = sp
        SpringType = springtype_
        ConnectingPanel = connecting_panel
        p0 = New Vector2F(p0_)
        p1 = New Vector2F(p1_)
        SpringLen = DistanceBetween(p0, p1)
        Response = Nothing
    End Sub
    ''' <summary>
    ''' Same as the other constructor but takes raw coordinates and places both points at z = 0.
    ''' </summary>
    Public Sub New(
                   ByVal sp As Spring,
                   ByVal x0 As Single,
                   ByVal y0 As Single,
                   ByVal x1 As Single,
                   ByVal y1 As Single,
                   ByVal springtype_ As SpringTypeEnum,
                   Optional ByVal connecting_panel As FaceElement = Nothing
                   )
        Spring = sp
        SpringType = springtype_
        ConnectingPanel = connecting_panel
        p0 = New Vector2F(x0, y0, 0)
        p1 = New Vector2F(x1, y1, 0)
        SpringLen = DistanceBetween(p0, p1)
        Response = Nothing
    End Sub

    ''' <summary>
    ''' Prepares a SpringResponse
    ''' </summary>
    Public Sub GetResponse(ByVal an As Analysis)
        ' Sized from the analysis step count and replaces any earlier response object; the state,
        ' strength and elongation series are read by index nStep in Draw.
        Me.Response = New SpringResponse(an.nStep)
    End Sub

    ''' <summary>
    ''' Draws the spring response.
    ''' </summary>
    Public Sub Draw(
                   ByVal gr As Graphics,
                   ByVal nStep As Integer,
                   Optional ByVal Highlight As Boolean = False,
                   Optional ByVal Selected As Boolean = False,
                   Optional ByVal VisualizationMode As frmElementResponse.SpringModeEnum = frmElementResponse.SpringModeEnum.Normal,
                   Optional ByVal DiagonalValue As frmElementResponse.SpringValueEnum = frmElementResponse.SpringValueEnum.None,
                   Optional ByVal DrawCircle As Boolean = False
                   )

        ' Three guards: no response, a mode with value 0, or a step past the last stored state all
        ' draw nothing. For example, with upper bound 10, nStep 11 returns here.
        If Me.Response Is Nothing Then Exit Sub
        If VisualizationMode = 0 Then Exit Sub
        If nStep > Me.Response.State.data.GetUpperBound(0) Then Exit Sub

        ' UNABLE TO DRAW RESPONSE
        ' MUST BE UNLOADED
        Dim sState As SpringState
        ' The state at this step drives both the palette choice and the compression flag used by
        ' Point mode.
        sState = Me.Response.State.data(nStep)


        '== Overwrite state  if the element is slipped
        Dim IsSlipped As Boolean = False


        '== Drawing General
        Dim PenToUse As Pen
        Dim BrushToUse As SolidBrush


        '== Support variables
        Dim IsCompression As Boolean

        '=== Initialization of Graphics
        Select Case VisualizationMode
            ' In Normal mode, a sliding spring also gets an arrow for compression and traction
            ' states. Compression arrows point from p1 to p0 and traction arrows from p0 to p1.
            ' Arrow sizes scale with the owning interface's TransversalSpan: a span of 10 gives
            ' sizes 4 and 3.
            Case Is = frmElementResponse.SpringModeEnum.Normal
                ' Me.Spring.SpringType is the spring's role in its element (the friction springs
                ' are an interface's sliding springs), while Me.SpringType is its role in the
                ' panel. The two enums are unrelated.
                If Me.Spring.SpringType = Model.SpringType.Sliding0 Or
                   Me.Spring.SpringType = Model.SpringType.Sliding1 Then


                    IsSlipped = True


                    ' The owner must be an _Interface here; CType raises InvalidCastException
                    ' otherwise.
                    Dim SpanS As Single = CType(Me.Spring.Owner, _Interface).TransversalSpan

                    ' Elastic-free states such as Unloaded or the Coulomb states match no case, so
                    ' no arrow is drawn for them.
                    Select Case sState
                        Case SpringState.ElasticCompression, SpringState.PlasticCompression, SpringState.RuptureCompression

                            If Selected Or Highlight Then
                                DrawArrow(gr, Me.p1, Me.p0, 1 / 2, 0.4 * SpanS, 0.3 * SpanS, Me.Spring.model.ERCompressionBrushHi)
                            Else
                                DrawArrow(gr, Me.p1, Me.p0, 1 / 2, 0.4 * SpanS, 0.3 * SpanS, Me.Spring.model.ERCompressionBrush)
                            End If
                        Case SpringState.ElasticTraction, SpringState.PlasticTraction, SpringState.RuptureTraction
                            If Selected Or Highlight Then
                                DrawArrow(gr, Me.p0, Me.p1, 1 / 2, 0.4 * SpanS, 0.3 * SpanS, Me.Spring.model.ERTractionBrushHi)
                            Else
                                DrawArrow(gr, Me.p0, Me.p1, 1 / 2, 0.4 * SpanS, 0.3 * SpanS, Me.Spring.model.ERTractionBrush)
                            End If
                    End Select
                End If

            ' Point mode needs no setup here; its drawing happens in the second Select Case below.
            Case Is = frmElementResponse.SpringModeEnum.Point

        End Select

        ' Only the palette branches set this to True, for compression states. The triangles in
        ' Point mode read it to choose their direction.
        IsCompression = False

        '== Assessing state
        If SpringType = Me.SpringType.PanelDiagonal Then
            '== Assessing if the single element has to be highlighted
            '== in entire panel analysis must not.
            '
            '== Testing green treatmentpath
            If Selected Then
                Select Case sState
                    Case SpringState.ElasticCompression
                        PenToUse = Me.Spring.model.PenTKSpring0SC
                        BrushToUse = Me.Spring.model.BrushSpring0SC
                        IsCompression = True
                    Case SpringState.ElasticTraction, SpringState.Unloaded, SpringState.CoulombElastic
                        PenToUse = Me.Spring.model.PenTKSpring0ST
                        BrushToUse = Me.Spring.model.BrushSpring0ST
                    Case SpringState.RuptureCompression
                        PenToUse = Me.Spring.model.PenTKSpring2SC
                        BrushToUse = Me.Spring.model.BrushSpring2SC
                        IsCompression = True
                    Case SpringState.RuptureTraction, SpringState.CoulombRupture
                        PenToUse = Me.Spring.model.PenTKSpring2ST
                        BrushToUse = Me.Spring.model.BrushSpring2ST
                    ' For diagonals, every state not listed, including both plastic states, falls
                    ' here and gets the traction-style "1" palette with IsCompression left False.
                    Case Else
                        PenToUse = Me.Spring.model.PenTKSpring1ST
                        BrushToUse = Me.Spring.model.BrushSpring1ST
                End Select
            ElseIf Highlight And IsSlipped = False Then
                Select Case sState
                    Case SpringState.ElasticCompression
                        PenToUse = Me.Spring.model.PenTKSpring0HC
                        BrushToUse = Me.Spring.model.BrushSpring0HC
                        IsCompression = True
                    Case SpringState.ElasticTraction, SpringState.Unloaded, SpringState.CoulombElastic
                        PenToUse = Me.Spring.model.PenTKSpring0HT
                        BrushToUse = Me.Spring.model.BrushSpring0HT
                    Case SpringState.RuptureCompression
                        PenToUse = Me.Spring.model.PenTKSpring2HC
                        BrushToUse = Me.Spring.model.BrushSpring2HC
                        IsCompression = True
                    Case SpringState.RuptureTraction, SpringState.CoulombRupture
                        PenToUse = Me.Spring.model.PenTKSpring2HT
                        BrushToUse = Me.Spring.model.BrushSpring2HT
                    Case Else
                        PenToUse = Me.Spring.model.PenTKSpring1HT
                        BrushToUse = Me.Spring.model.BrushSpring1HT
                End Select
            Else
                Select Case sState
                    Case SpringState.ElasticCompression
                        PenToUse = Me.Spring.model.PenTKSpring0C
                        BrushToUse = Me.Spring.model.BrushSpring0C
                        IsCompression = True
                    Case SpringState.ElasticTraction, SpringState.Unloaded, SpringState.CoulombElastic
                        PenToUse = Me.Spring.model.PenTKSpring0T
                        BrushToUse = Me.Spring.model.BrushSpring0T
                    Case SpringState.RuptureCompression
                        PenToUse = Me.Spring.model.PenTKSpring2C
                        BrushToUse = Me.Spring.model.BrushSpring2C
                        IsCompression = True
                    Case SpringState.RuptureTraction, SpringState.CoulombRupture
                        PenToUse = Me.Spring.model.PenTKSpring2T
                        BrushToUse = Me.Spring.model.BrushSpring2T
                    Case Else
                        PenToUse = Me.Spring.model.PenTKSpring1T
                        BrushToUse = Me.Spring.model.BrushSpring1T
                End Select
            End If
        Else
            '== Giving priority to green state treatment
            If Selected Then
                Select Case sState
                    Case SpringState.PlasticCompression
                        PenToUse = Me.Spring.model.PenSpring1SC
                        BrushToUse = Me.Spring.model.BrushSpring1SC
                        IsCompression = True
                    Case SpringState.PlasticTraction
                        PenToUse = Me.Spring.model.PenSpring1ST
                        BrushToUse = Me.Spring.model.BrushSpring1ST
                    Case SpringState.ElasticTraction, SpringState.Unloaded, SpringState.CoulombElastic
                        PenToUse = Me.Spring.model.PenSpring0ST
                        BrushToUse = Me.Spring.model.BrushSpring0ST
                    Case SpringState.ElasticCompression
                        PenToUse = Me.Spring.model.PenSpring0SC
                        BrushToUse = Me.Spring.model.BrushSpring0SC
                        IsCompression = True
                    Case SpringState.RuptureCompression
                        PenToUse = Me.Spring.model.PenSpring2SC
                        BrushToUse = Me.Spring.model.BrushSpring2SC
                        IsCompression = True
                    Case SpringState.RuptureTraction, SpringState.CoulombRupture
                        PenToUse = Me.Spring.model.PenSpring2ST
                        BrushToUse = Me.Spring.model.BrushSpring2ST
                End Select
            ElseIf Highlight And Not IsSlipped Then
                Select Case sState
                    Case SpringState.PlasticCompression
                        PenToUse = Me.Spring.model.PenSpring1HC
                        BrushToUse = Me.Spring.model.BrushSpring1HC
                        IsCompression = True
                    Case SpringState.PlasticTraction
                        PenToUse = Me.Spring.model.PenSpring1HT
                        BrushToUse = Me.Spring.model.BrushSpring1HT
                    Case SpringState.ElasticTraction, SpringState.Unloaded, SpringState.CoulombElastic
                        PenToUse = Me.Spring.model.PenSpring0HT
                        BrushToUse = Me.Spring.model.BrushSpring0HT
                    Case SpringState.ElasticCompression
                        PenToUse = Me.Spring.model.PenSpring0HC
                        BrushToUse = Me.Spring.model.BrushSpring0HC
                        IsCompression = True
                    Case SpringState.RuptureCompression
                        PenToUse = Me.Spring.model.PenSpring2HC
                        BrushToUse = Me.Spring.model.BrushSpring2HC
                        IsCompression = True
                    Case SpringState.RuptureTraction, SpringState.CoulombRupture
                        PenToUse = Me.Spring.model.PenSpring2HT
                        BrushToUse = Me.Spring.model.BrushSpring2HT
                End Select
            Else
                Select Case sState
                    Case SpringState.ElasticTraction, SpringState.Unloaded, SpringState.CoulombElastic
                        PenToUse = Me.Spring.model.PenSpring0T
                        BrushToUse = Me.Spring.model.BrushSpring0T
                    Case SpringState.ElasticCompression
                        PenToUse = Me.Spring.model.PenSpring0C
                        BrushToUse = Me.Spring.model.BrushSpring0C
                        IsCompression = True
                    Case SpringState.RuptureCompression
                        PenToUse = Me.Spring.model.PenSpring2C
                        BrushToUse = Me.Spring.model.BrushSpring2C
                        IsCompression = True
                    Case SpringState.RuptureTraction, SpringState.CoulombRupture
                        PenToUse = Me.Spring.model.PenSpring2T
                        BrushToUse = Me.Spring.model.BrushSpring2T
                    Case SpringState.PlasticTraction
                        PenToUse = Me.Spring.model.PenSpring1T
                        BrushToUse = Me.Spring.model.BrushSpring1T
                    Case SpringState.PlasticCompression
                        PenToUse = Me.Spring.model.PenSpring1C
                        BrushToUse = Me.Spring.model.BrushSpring1C
                        IsCompression = True
                End Select
            End If
        End If

        '== Point drawing in any case
        Select Case VisualizationMode
            Case Is = frmElementResponse.SpringModeEnum.Normal

                ' The zigzag is always drawn in Normal mode, whatever the role.
                Call draw_spring(gr, PenToUse, Me.p0.x, Me.p0.y, Me.p1.x, Me.p1.y)

                ' Endpoint circles of radius 5 are filled white before being outlined, so they
                ' cover the spring line beneath them.
                If Me.SpringType = Me.SpringType.PanelDiagonal Then
                    If (Selected Or Highlight Or DrawCircle) = True Then
                        gr.FillEllipse(Brushes.White, Me.p0.x - 5, Me.p0.y - 5, 2 * 5, 2 * 5)
                        gr.FillEllipse(Brushes.White, Me.p1.x - 5, Me.p1.y - 5, 2 * 5, 2 * 5)
                        gr.DrawEllipse(PenToUse, Me.p0.x - 5, Me.p0.y - 5, 2 * 5, 2 * 5)
                        gr.DrawEllipse(PenToUse, Me.p1.x - 5, Me.p1.y - 5, 2 * 5, 2 * 5)

                    End If

                    ' Only the reference whose spring is the owner panel's SpringsDiagonal(1)
                    ' writes the label, so other diagonals of that panel show no value.
                    If DiagonalValue <> frmElementResponse.SpringValueEnum.None Then
                        If Me.SpringType = Me.SpringType.PanelDiagonal Then
                            If Me.Spring.Owner IsNot Nothing Then
                                If CType(Me.Spring.Owner, Panel).SpringsDiagonal(1) Is Spring Then

                                    Dim xvalue As Single
                                    Dim justvalue As BaseLyr.DimensionalFigure
                                    ' Takes Strength or Elongation at nStep, converts it from base
                                    ' units to the current units with a matching
                                    ' DimensionalFigure, and appends that figure's unit text.
                                    If DiagonalValue = frmElementResponse.SpringValueEnum.Strength Then
                                        xvalue = Me.Response.Strength.Data(nStep)
                                        justvalue = New BaseLyr.DimensionalFigure(0, 1, 0)
                                    Else
                                        xvalue = Me.Response.Elongation.Data(nStep)
                                        justvalue = New BaseLyr.DimensionalFigure(1, 0, 0)
                                    End If

                                    xvalue = Me.Spring.model.CurrentUnits.ConvertFromBase(xvalue, justvalue)

                                    Dim valuename As String

                                    valuename = justvalue.UnitText(Me.Spring.model.CurrentUnits)

                                    ' The text is drawn at the spring midpoint with the vertical
                                    ' axis flipped. The saved matrix is restored and disposed
                                    ' afterwards so later drawing is not shifted.
                                    Dim MAtr As System.Drawing.Drawing2D.Matrix = gr.Transform
                                    gr.TranslateTransform(0.5 * (Me.p0.x + Me.p1.x), 0.5 * (Me.p0.y + Me.p1.y))
                                    gr.ScaleTransform(1, -1)

                                    ' Magnitudes below 0.001 are shown as 0, and only the absolute
                                    ' value is printed, so the sign is not displayed.
                                    If Math.Abs(xvalue) < 0.001 Then xvalue = 0

                                    Dim StrVal As String = UtilBase.FormatStd(Math.Abs(xvalue)) + " " + valuename

                                    ' Four white copies offset by one unit, with the black text
                                    ' drawn last on top, give a white halo that keeps the label
                                    ' readable over the lines.
                                    gr.DrawString(StrVal, Me.Spring.model.SpringFont, Brushes.White, -1, 0, sfCenter)
                                    gr.DrawString(StrVal, Me.Spring.model.SpringFont, Brushes.White, 1, 0, sfCenter)
                                    gr.DrawString(StrVal, Me.Spring.model.SpringFont, Brushes.White, 0, -1, sfCenter)
                                    gr.DrawString(StrVal, Me.Spring.model.SpringFont, Brushes.White, 0, 1, sfCenter)
                                    gr.DrawString(StrVal, Me.Spring.model.SpringFont, Brushes.Black, 0, 0, sfCenter)

                                    gr.Transform = MAtr
                                    MAtr.Dispose()

                                End If
                            End If
                        End If
                    End If

                End If
            ' Point mode draws two triangles at p0. Size is 10 with a white outline by default, 20
            ' when highlighted, and 15 when selected. Selected is checked last, so it wins when
            ' both flags are set.
            Case Is = frmElementResponse.SpringModeEnum.Point


                Dim CircleColor As Pen
                Dim CircleDim As Single


                CircleColor = Pens.White
                CircleDim = 10
                If Highlight Then
                    CircleDim = 20
                    CircleColor = Pens.Black
                End If
                If Selected Then
                    CircleDim = 15
                    CircleColor = Pens.Black
                End If
                Dim MAtr As System.Drawing.Drawing2D.Matrix = gr.Transform
                gr.TranslateTransform(Me.p0.x, Me.p0.y)
                ' Rotates the local y axis onto the p0-to-p1 direction. For p1 straight along +y
                ' the angle is 0; for p1 along +x, Atan2(dx, 0) is π/2, giving −90°.
                gr.RotateTransform(Math.Atan2(Me.p1.x - Me.p0.x, Me.p1.y - Me.p0.y) * -180 / Math.PI)
                Dim RelDist As Single
                RelDist = 2
                Dim pot(2) As PointF

                ' Triangles sit RelDist = 2 on each side of p0. In compression their tips point
                ' inward toward p0: with size 10, the base is at y = 9 and the tip at y = 2. In
                ' traction the bases are at ±2 and the tips point outward.
                If IsCompression = True Then
                    pot(0) = New PointF(-0.5 * CircleDim, 0.7 * CircleDim + RelDist)
                    pot(1) = New PointF(0.5 * CircleDim, 0.7 * CircleDim + RelDist)
                    pot(2) = New PointF(0, RelDist)
                    gr.FillPolygon(BrushToUse, pot)
                    gr.DrawPolygon(CircleColor, pot)
                    pot(0) = New PointF(-0.5 * CircleDim, -0.7 * CircleDim - RelDist)
                    pot(1) = New PointF(0.5 * CircleDim, -0.7 * CircleDim - RelDist)
                    pot(2) = New PointF(0, -RelDist)
                    gr.FillPolygon(BrushToUse, pot)
                    gr.DrawPolygon(CircleColor, pot)
                Else
                    pot(0) = New PointF(-0.5 * CircleDim, RelDist)
                    pot(1) = New PointF(0.5 * CircleDim, RelDist)
                    pot(2) = New PointF(0, 0.7 * CircleDim + RelDist)
                    gr.FillPolygon(BrushToUse, pot)
                    gr.DrawPolygon(CircleColor, pot)
                    pot(0) = New PointF(-0.5 * CircleDim, -RelDist)
                    pot(1) = New PointF(0.5 * CircleDim, -RelDist)
                    pot(2) = New PointF(0, -0.7 * CircleDim - RelDist)
                    gr.FillPolygon(BrushToUse, pot)
                    gr.DrawPolygon(CircleColor, pot)

                End If

                gr.Transform = MAtr
                MAtr.Dispose()


        End Select

    End Sub

    ''' <summary>
    ''' Tolerance is 10% of the spring length, so a 50-unit spring accepts points within 5. It
    ''' returns True only when IsAlignedWith reports 1.
    ''' </summary>
    Public Function IsPointOn(ByVal p As Vector2F) As Boolean
        Dim tol As Single = 0.1 * Me.SpringLen
        If IsAlignedWith(p, Me.p0, Me.p1, tol) = 1 Then Return True
        Return False
    End Function

    ''' <summary>
    ''' Draws straight leads over the first and last 10% of the span, with a zigzag between. Each
    ''' loop pass moves four steps of 0.025 along the line, adding an offset point, an on-line
    ''' point, an opposite offset point, and another on-line point. The offset is the last step
    ''' turned 90°, so its height is 2.5% of the length: a 200-unit spring gives steps and offsets
    ''' of 5. The loop stops once s reaches about 0.8, and the path then jumps to the 0.9 point and
    ''' on to p1.
    ''' </summary>
    Private Sub draw_spring(ByVal gr As System.Drawing.Graphics,
                            ByVal pen As System.Drawing.Pen,
                            ByVal x0 As Single, ByVal y0 As Single, ByVal x1 As Single, ByVal y1 As Single)
        ' DRAWS A SPRING REFERENCE
        ' spring coordinates 0 - 1
        Dim s0 As Single = 0.1
        ' FIND FIRST FIXED POINT
        Dim x0s0 As Single, y0s0 As Single
        coordinate(x0, y0, x1, y1, s0, x0s0, y0s0)
        Dim x0s1 As Single, y0s1 As Single
        coordinate(x0, y0, x1, y1, 1 - s0, x0s1, y0s1)
        ' COLLECTIONS OF POINTS
        Dim CP As New BaseLyr.Vector2FCollection
        CP.Add(New Vector2F(x0, y0, 0, False))
        CP.Add(New Vector2F(x0s0, y0s0, 0, False))
        ' INCREMENTAL STEP
        Dim s As Single = s0
        Dim s_old As Single = s0, x_old As Single = x0s0, y_old As Single = y0s0
        Dim x0s As Single, y0s As Single
        Dim x As Single, y As Single
        Dim by As Single
        Dim dx As Single, dy As Single
        by = 0.025
        While s < (1 - 2 * s0)
            ' UPPER POINT
            s = s_old + by
            coordinate(x0, y0, x1, y1, s, x0s, y0s)
            dx = x0s - x_old
            dy = y0s - y_old
            ' dx and dy are set only here and reused unchanged for the lower point, so both
            ' offsets have the same size on opposite sides of the line.
            x = x0s + dy
            y = y0s - dx
            CP.Add(x, y)
            x_old = x
            y_old = y
            s_old = s
            ' A POINT ON
            s = s_old + by
            coordinate(x0, y0, x1, y1, s, x0s, y0s)
            x = x0s
            y = y0s
            CP.Add(x, y)
            x_old = x
            y_old = y
            s_old = s
            ' LOWER POINT
            s = s_old + by
            coordinate(x0, y0, x1, y1, s, x0s, y0s)
            x = x0s - dy
            y = y0s + dx
            CP.Add(x, y)
            x_old = x
            y_old = y
            s_old = s
            ' UNDERLYING LINE
            s = s_old + by
            coordinate(x0, y0, x1, y1, s, x0s, y0s)
            x = x0s
            y = y0s
            CP.Add(x, y)
            x_old = x
            y_old = y
            s_old = s
        End While
        ' FINALIZE
        CP.Add(New Vector2F(x0s1, y0s1, 0, False))
        CP.Add(New Vector2F(x1, y1, 0, False))
        ' The collected points are copied into a PointF array because DrawLines draws a single
        ' connected polyline.
        Dim gp(CP.Count - 1) As PointF
        For x = 0 To CP.Count - 1
            gp(x) = New PointF(CP.Vector2FCollection(x).x, CP.Vector2FCollection(x).y)
        Next
        gr.DrawLines(pen, gp)
    End Sub
    ''' <summary>
    ''' Linear interpolation along the segment: s = 0 gives (x0, y0) and s = 1 gives (x1, y1). For
    ''' (0,0)–(10,0) with s = 0.25, the result is (2.5, 0).
    ''' </summary>
    Private Sub coordinate(ByVal x0 As Single, ByVal y0 As Single, ByVal x1 As Single, ByVal y1 As Single, ByVal s As Single, ByRef x As Single, ByRef y As Single)
        x = (1 - s) * x0 + s * x1
        y = (1 - s) * y0 + s * y1
    End Sub

    ''' <summary>
    ''' True for any of the four interface-side roles; Unknown and PanelDiagonal give False.
    ''' </summary>
    Public Function IsInterfaceType() As Boolean
        If Me.SpringType = Me.SpringType.PanelInterfaceLeft Or _
           Me.SpringType = Me.SpringType.PanelInterfaceLower Or _
           Me.SpringType = Me.SpringType.PanelInterfaceRight Or _
           Me.SpringType = Me.SpringType.PanelInterfaceUpper Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' True only for the diagonal role.
    ''' </summary>
    Public Function IsPanelType() As Boolean
        If Me.SpringType = Me.SpringType.PanelDiagonal Then
            Return True
        Else
            Return False
        End If
    End Function

End Class

''' <summary>
''' Typed wrapper over CollectionBase that stores SpringReference items in insertion order.
''' </summary>
Public Class SpringReferenceCollection
    Inherits System.Collections.CollectionBase
    Public Sub New()

    End Sub

    Public Sub Add(ByVal SpringReference As SpringReference)
        List.Add(SpringReference)
    End Sub

    Public Sub Remove(ByVal index As Integer)

        ' An out-of-range index shows a localized message box instead of throwing, and nothing is
        ' removed.
        If index > Count - 1 Or index < 0 Then
            Call ShowMessage.MessageBox(Language.GetFromDictionary("SpringReferenceCollection", "SpringReferenceCollection_Msg001"), "3DMacro", MessageBoxButtons.OK)
        Else
            List.RemoveAt(index)
        End If

    End Sub

    ''' <summary>
    ''' Default indexer. The index is not checked here, so a bad index fails in the underlying list.
    ''' </summary>
    Default Public Property SpringReferenceCollection(ByVal index As Integer) As SpringReference
        Get
            Return CType(List.Item(index), SpringReference)
        End Get
        Set(ByVal Value As SpringReference)
            List.Item(index) = Value
        End Set
    End Property

End Class
