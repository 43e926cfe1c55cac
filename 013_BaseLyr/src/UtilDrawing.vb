' Helpers for 2D/3D point rotation, font scaling, drawing arrows, zigzags and circles on a
' Graphics, adjusting pen widths, and changing colors. Each rotation is done in place on ByRef
' coordinates about a fixed centre, with angles in radians. Rotate and RotateToNewZ chain the
' per-axis rotations in a fixed order. The direction overloads of RotateX and RotateY first work
' out an angle and then call the angle overloads. DrawDoubleArrow and DrawArrowSeries build on
' DrawArrow, and ResizeFonts replaces the shared IDFontS font.
Imports System.Drawing
Imports System.Windows.Forms

Public Module UtilDrawing

  ' Font
  Private IDFontSReferenceSize As Integer = 12 ' pixel
  ''' <summary>
  ''' The size is in pixels (GraphicsUnit.Pixel). ResizeFonts assigns a new Font to this field, so
  ''' code that kept the old reference still sees the old size.
  ''' </summary>
  Public IDFontS As Font = New Font("Segoe UI", IDFontSReferenceSize, FontStyle.Bold, GraphicsUnit.Pixel, 0) ' table title
  ' Rotate about x0,y0
  Public Sub RotateZ(ByRef x As Single, ByRef y As Single, ByVal Angle As Single, ByVal x0 As Single, ByVal y0 As Single)
    ' Plane rotation of (x,y) about (x0,y0), counter-clockwise when y points up. Example: x=1,
    ' y=0, centre 0, Angle=pi/2 gives xr≈0, yr=1.
    Dim s As Single = Math.Sin(Angle)
    Dim c As Single = Math.Cos(Angle)
    Dim xr As Single = x0 + (x - x0) * c - (y - y0) * s
    Dim yr As Single = y0 + (x - x0) * s + (y - y0) * c
    ' Both results are computed before either is assigned, so yr still uses the original x.
    x = xr
    y = yr
  End Sub
  ''' <summary>
  ''' The same formula in the (y,z) plane, so x is unchanged.
  ''' </summary>
  Public Sub RotateX(ByRef y As Single, ByRef z As Single, ByVal Angle As Single, ByVal y0 As Single, ByVal z0 As Single)
    Dim s As Single = Math.Sin(Angle)
    Dim c As Single = Math.Cos(Angle)
    Dim yr As Single = y0 + (y - y0) * c - (z - z0) * s
    Dim zr As Single = z0 + (y - y0) * s + (z - z0) * c
    y = yr
    z = zr
  End Sub
  ''' <summary>
  ''' The same formula in the (z,x) plane. The z-then-x argument order keeps the same cyclic form as
  ''' the other two rotations.
  ''' </summary>
  Public Sub RotateY(ByRef z As Single, ByRef x As Single, ByVal Angle As Single, ByVal z0 As Single, ByVal x0 As Single)
    Dim s As Single = Math.Sin(Angle)
    Dim c As Single = Math.Cos(Angle)
    Dim zr As Single = z0 + (z - z0) * c - (x - x0) * s
    Dim xr As Single = x0 + (z - z0) * s + (x - x0) * c
    z = zr
    x = xr
  End Sub
  ' find Angle to rotate about x from (0,dy,dz) to (0,0,sqrt(dy^2 + dz^2)) then rotate non const x point
  Public Sub RotateX(ByRef y As Single, ByRef z As Single, ByVal dy As Single, ByVal dz As Single, _
                                      ByVal y0 As Single, ByVal z0 As Single)
    ' With Angle = atan(dy/dz), the rotated dy component becomes dy*c - dz*s = 0. Example: dy=1,
    ' dz=1 gives pi/4. When dz=0 the angle is pi/2 whatever the sign of dy, and (dy,dz) and
    ' (-dy,-dz) give the same angle.
    Dim Angle As Single
    If dy = 0 Then
      Angle = 0
    ElseIf dz = 0 Then
      Angle = Math.PI / 2
    Else
      Angle = Math.Atan(dy / dz)
    End If
    ' The five-argument call resolves to the angle overload, not to this one.
    RotateX(y, z, Angle, y0, z0)
  End Sub
  ' find Angle to rotate about y from (dx,0,dz) to (0,0,sqrt(dx^2 + dz^2)) then rotate non const y point
  Public Sub RotateY(ByRef z As Single, ByRef x As Single, ByVal dx As Single, ByVal dz As Single, _
                                      ByVal z0 As Single, ByVal x0 As Single)
    ' The angle is atan(dx/dz), with 0 when dx=0 and pi/2 when dz=0, and is then passed to the
    ' angle overload.
    Dim Angle As Single
    If dx = 0 Then
      Angle = 0
    ElseIf dz = 0 Then
      Angle = Math.PI / 2
    Else
      Angle = Math.Atan(dx / dz)
    End If
    RotateY(z, x, Angle, z0, x0)
  End Sub
  ''' <summary>
  ''' Rotations are applied about X, then Y, then Z, each on the already rotated values, so changing
  ''' the order changes the result. The centre (x0,y0,z0) stays fixed.
  ''' </summary>
  Public Sub Rotate(ByRef x As Single, ByRef y As Single, ByRef z As Single, _
                                        ByVal AngleX As Single, ByVal AngleY As Single, ByVal AngleZ As Single, _
                                        ByVal x0 As Single, ByVal y0 As Single, ByVal z0 As Single)
    RotateX(y, z, AngleX, y0, z0)
    RotateY(z, x, AngleY, z0, x0)
    RotateZ(x, y, AngleZ, x0, y0)
  End Sub
  ''' <summary>
  ''' (z1,z2,z3) is a direction. Both rotation angles come from its original components, not from
  ''' values updated after the first rotation.
  ''' </summary>
  Public Sub RotateToNewZ(ByRef x As Single, ByRef y As Single, ByRef z As Single, _
                                        ByVal z1 As Single, ByVal z2 As Single, ByVal z3 As Single, _
                                        ByVal x0 As Single, ByVal y0 As Single, ByVal z0 As Single)
    ' rotate first about x 
    RotateX(y, z, z2, z3, y0, z0)
    ' rotatearound y to take z1 perpendicular to screen , rotate abaut y means along x,z
    RotateY(z, x, z1, z3, z0, x0)
  End Sub
  ''' <summary>
  ''' The font size is the reference size times ScaleFactor. Example: 1.5 gives 18 px, and the
  ''' default of 1 restores 12 px.
  ''' </summary>
  Public Sub ResizeFonts(Optional ByVal ScaleFactor As Single = 1.0F)
    IDFontS = New Font("Segoe UI", IDFontSReferenceSize * ScaleFactor, FontStyle.Bold, GraphicsUnit.Pixel, 0) ' table title
  End Sub

  Public Function MesureFonts(ByRef s As String, ByRef mFont As Font) As Size

    ' TextRenderer measures with GDI, so the size may differ from Graphics.MeasureString. Neither
    ' ByRef argument is assigned.
    Return TextRenderer.MeasureText(s, mFont)

  End Function
  ' standard 3D arrow fromp0 to p1
  Public Sub DrawArrow(ByVal gr As System.Drawing.Graphics, p0 As Vector2F, p1 As Vector2F, H As Single, B As Single, B1 As Single, brush As Brush, Optional pen As Pen = Nothing)
    '----------------------------------------------
    '   H is acuspis:
    '  0 for flat
    '  for H>0 the farhterst tring is far H*length   From p1
    '----------------------------------------------
    Dim D As New Vector2F(p1, p0)
    ' A negative B or B1 is a fraction of the arrow length. Example: B=-0.1 with L=200 gives a
    ' half-width of 20.
    Dim L As Single = D.Abs
    If B < 0 Then B = -B * L
    If B1 < 0 Then B1 = -B1 * L
    Dim v1r As New Vector2F(D)
    ' The head base pc is p0 + D*(1-H). Example: H=0.2, L=100 puts pc 80 along, so the head is 20
    ' long. With H=0, pc lies on the tip and the head has no length.
    v1r.MultiplyBy(1 - H)
    Dim p1r As New Vector2F(p0) ' recess for H=0 (normal arrow) is p0
    Dim p2r As New Vector2F(p0)
    p2r.Sum(D)
    Dim pc As New Vector2F(p1r)
    pc.Sum(v1r)
    ' du is (D.y,-D.x), perpendicular to D, and is scaled to B, the head half-width. du1 below
    ' uses B1, the shaft half-width.
    Dim du As New Vector2F(D.y, -D.x, 0, False)
    du.Normalize()
    du.MultiplyBy(B)

    Dim pr1a As New Vector2F(pc)
    pr1a.Sum(du)
    Dim pr1b As New Vector2F(pc)
    pr1b.Subtr(du)

    Dim du1 As New Vector2F(D.y, -D.x, 0, False)
    du1.Normalize()
    du1.MultiplyBy(B1)

    Dim pr2a As New Vector2F(pc)
    pr2a.Sum(du1)
    Dim pr2b As New Vector2F(pc)
    pr2b.Subtr(du1)
    Dim pp1 As New Vector2F(p1r)
    pp1.Sum(du1)
    Dim pp2 As New Vector2F(p1r)
    pp2.Subtr(du1)

    ' In VB, p(6) has seven elements. They trace a head corner, the tip, the other head corner,
    ' then the four shaft corners, and the outline is drawn only when a pen is given.
    Dim p(6) As PointF
    p(0) = New PointF(pr1b.x, pr1b.y)
    p(1) = New PointF(p2r.x, p2r.y)
    p(2) = New PointF(pr1a.x, pr1a.y)
    p(3) = New PointF(pr2a.x, pr2a.y)
    p(4) = New PointF(pp1.x, pp1.y)
    p(5) = New PointF(pp2.x, pp2.y)
    p(6) = New PointF(pr2b.x, pr2b.y)
    gr.FillPolygon(brush, p)
    If pen IsNot Nothing Then gr.DrawPolygon(pen, p)
  End Sub

  ' standard 3D arrow fromp0 to p1
  Public Sub DrawArrow(ByVal gr As System.Drawing.Graphics, p0 As Vector2F, p1 As Vector2F, H As Single, B As Single, B1 As Single,
                       Pen As Pen, Optional Dx As Single = 0, Optional Dy As Single = 0)
    '----------------------------------------------
    '   H is acuspis, if H>0 the farhterst tring is far H*length   From p1
    '----------------------------------------------
    Dim D As New Vector2F(p1, p0)
    ' Negative B and B1 are handled as in the filled overload.
    Dim L As Single = D.Abs

    If B < 0 Then B = -B * L
    If B1 < 0 Then B1 = -B1 * L
    Dim v1r As New Vector2F(D)
    v1r.MultiplyBy(1 - H)
    Dim p1r As New Vector2F(p0) ' recess
    Dim p2r As New Vector2F(p0)
    p2r.Sum(D)
    Dim pc As New Vector2F(p1r)
    pc.Sum(v1r)
    Dim du As New Vector2F(D.y, -D.x, 0, False)
    du.Normalize()
    du.MultiplyBy(B)

    Dim pr1 As New Vector2F(pc)
    pr1.Sum(du)
    Dim pr2 As New Vector2F(pc)
    pr2.Subtr(du)

    Dim du1 As New Vector2F(D.y, -D.x, 0, False)
    du1.Normalize()
    du1.MultiplyBy(B1)

    Dim pr1a As New Vector2F(pc)
    pr1a.Sum(du1)
    Dim pr2a As New Vector2F(pc)
    pr2a.Subtr(du1)
    Dim pp1 As New Vector2F(p1r)
    pp1.Sum(du1)
    Dim pp2 As New Vector2F(p1r)
    pp2.Subtr(du1)
    ' The open head runs through p1 itself, not the computed p2r. Dx and Dy shift only the drawn
    ' points, not the geometry.
    Dim p(2) As PointF
    p(0) = New PointF(pr1.x + Dx, pr1.y + Dy)
    p(1) = New PointF(p1.x + Dx, p1.y + Dy)
    p(2) = New PointF(pr2.x + Dx, pr2.y + Dy)
    gr.DrawLines(Pen, p)
    gr.DrawLine(Pen, p0.x + Dx, p0.y + Dy, p1.x + Dx, p1.y + Dy)
  End Sub

  Public Sub DrawDoubleArrow(ByVal gr As System.Drawing.Graphics, p0 As Vector2F, p1 As Vector2F, H As Single, B As Single, B1 As Single, brush As Brush)
    ' Each arrow spans half the distance, so H and negative B/B1 act on the half-length. Example:
    ' p0 to p1 = 200 with B=-0.1 gives B=10.
    Dim pm As New Vector2F
    pm.AssignToMidPoint(p0, p1, 0.5)
    DrawArrow(gr, pm, p0, H, B, B1, brush)
    DrawArrow(gr, pm, p1, H, B, B1, brush)
  End Sub
  Public Sub DrawDoubleArrow(ByVal gr As System.Drawing.Graphics, p0 As Vector2F, p1 As Vector2F, H As Single, B As Single, B1 As Single,
                       Pen As Pen, Optional Dx As Single = 0, Optional Dy As Single = 0)
    ' Same split as the brush overload, with the Dx,Dy offset passed through to each arrow.
    Dim pm As New Vector2F
    pm.AssignToMidPoint(p0, p1, 0.5)
    DrawArrow(gr, pm, p0, H, B, B1, Pen, Dx, Dy)
    DrawArrow(gr, pm, p1, H, B, B1, Pen, Dx, Dy)
  End Sub

  Public Sub DrawZArrow(ByVal gr As System.Drawing.Graphics, p0 As Vector2F, B As Single, ZSignum As Integer, brush As Brush)
    ' Filled disc of radius B. ZSignum of 0 counts as positive and gets a white dot of radius
    ' 0.2*B.
    gr.FillEllipse(brush, p0.x - B, p0.y - B, 2 * B, 2 * B)
    If ZSignum >= 0 Then
      Dim r As Single = B * 0.2
      gr.FillEllipse(Brushes.White, p0.x - r, p0.y - r, 2 * r, 2 * r)
    Else
      ' With half-extent B/sqrt(2), the ends of the cross lie on the circle.
      Dim r As Single = B / Math.Sqrt(2)
      gr.DrawLine(Pens.White, p0.x - r, p0.y - r, p0.x + r, p0.y + r)
      gr.DrawLine(Pens.White, p0.x - r, p0.y + r, p0.x + r, p0.y - r)
    End If
  End Sub

  ' Arrows fromp0 to p1 
  Public Sub DrawArrowSeries(ByVal gr As System.Drawing.Graphics, p0 As Vector2F, p1 As Vector2F, Verse As Boolean, delta As Single,
                             Len As Single, H As Single, B As Single, B1 As Single, brush As Brush, Optional pen As Pen = Nothing, Optional shift As Single = 0)
    ' Dx becomes a unit direction along p0-p1 and dy is perpendicular to it, flipped when Verse is
    ' set.
    Dim Dx As New Vector2F(p1, p0)
    Dx.Normalize()
    Dim dy As Vector2F = Dx.Perpendicular()
    If Verse Then dy.MultiplyBy(-1)
    Dim ps0 As New Vector2F(p0)
    ' ps1 is p0 offset by shift along dy, and ps0 sits Len further back. Each arrow therefore runs
    ' Len long across the baseline.
    ps0.Sum(dy.MultipliedBy(shift))
    Dim ps1 As New Vector2F(ps0)
    dy.MultiplyBy(Len)
    ps0.Subtr(dy)
    Dx.MultiplyBy(delta)
    ' delta must be positive. The quotient is rounded to Integer and the loop draws N+1 arrows.
    ' Example: distance 100, delta 30 gives N=3, with arrows at 0, 30, 60 and 90.
    Dim N As Integer = DistanceBetween(p0, p1) / delta
    For i As Integer = 0 To N
      DrawArrow(gr, ps0, ps1, H, B, B1, brush, pen)
      ps0.Sum(Dx)
      ps1.Sum(Dx)
    Next
  End Sub

  ' substitute pen only if not nothig and set width referencewidth/zoomfactor
  Public Sub Adopt(ByRef destinationPen As Pen, ByVal fromPen As Pen, ByVal referenceWidth As Single, ByVal zoomfactor As Single)

    ' The destination then refers to the same Pen object as fromPen, so fromPen's width changes
    ' too. Example: referenceWidth 2, zoom 4 gives 0.5. A Nothing fromPen leaves destinationPen as
    ' it was.
    If fromPen IsNot Nothing Then
      destinationPen = fromPen
      destinationPen.Width = referenceWidth / zoomfactor
    End If

  End Sub
  Public Sub Adopt(ByVal fromPen As Pen, ByVal referenceWidth As Single, Optional UseRW As Boolean = False, Optional AssignedScaleFactor As Single = -1)

    If fromPen IsNot Nothing Then
      ' UseRW takes precedence. The scale factor is used only when positive, so the default of -1
      ' keeps referenceWidth unchanged. fromPen itself is modified.
      If UseRW Then
        fromPen.Width = referenceWidth
      ElseIf AssignedScaleFactor > 0 Then
        fromPen.Width = referenceWidth / AssignedScaleFactor
      Else
        fromPen.Width = referenceWidth
      End If

    End If

  End Sub

  Public Function ColorAlpha(ByVal sourceColor As Color, ByVal alpha As Integer) As Color
    'A = Alpha value
    'R = Red value
    'G = Green value
    'B = Blue value
    Return Color.FromArgb(alpha, sourceColor.R, sourceColor.G, sourceColor.B)
  End Function
  Public Sub DrawZigZag(ByVal gr As System.Drawing.Graphics, pen As Pen, p0 As Vector2F, p1 As Vector2F, d As Single)
    Dim L As Single = DistanceBetween(p0, p1)
    Dim Dx As New Vector2F(p1, p0)
    Dx.Normalize()
    Dim p As New Vector2F(p0)
    Dim q As New Vector2F(p0)
    Dim dy As Vector2F = Dx.Perpendicular()
    '---------------------------------------------------------------
    Dim cst As Integer = 0
    ' Each step draws one segment, so the wave can end up to d past p1. Example: L=10, d=3 draws
    ' four segments reaching 12.
    For x As Single = 0 To L Step d
      Select Case cst
        Case 0
          q.Assign(p.x + Dx.x * d + dy.x * d, p.y + Dx.y * d + dy.y * d)
        Case 1, 2
          q.Assign(p.x + Dx.x * d - dy.x * d, p.y + Dx.y * d - dy.y * d)
        Case 3
          q.Assign(p.x + Dx.x * d + dy.x * d, p.y + Dx.y * d + dy.y * d)
      End Select
      gr.DrawLine(pen, p.x, p.y, q.x, q.y)
      p.Assign(q)
      cst = (cst + 1) Mod 4
    Next
  End Sub

  'Replace old color with new into the image
  Public Function ImageSubsColor(ByVal bmp As Bitmap, ByVal oldColor As Color, ByVal newColor As Color) As Bitmap
    ' The input bitmap is copied, so it is left unchanged. Only R, G and B are compared, so a
    ' pixel matches whatever its alpha, and newColor's own alpha is written.
    Dim bmp2 As Bitmap = New Bitmap(bmp)
    Dim X As Integer
    Dim Y As Integer
    Dim PixelColor As Color

    For X = 0 To bmp2.Width - 1
      For Y = 0 To bmp2.Height - 1
        PixelColor = bmp2.GetPixel(X, Y)
        If PixelColor.R = oldColor.R And
           PixelColor.B = oldColor.B And
           PixelColor.G = oldColor.G Then
          bmp2.SetPixel(X, Y, newColor)
        End If
      Next
    Next
    Return bmp2
  End Function

  Public Enum ColorComponent
    A = 0
    R = 1
    G = 2
    B = 3
    RGB = 10
  End Enum
  Public Function MultiplyColor(ByVal c As Color, f As Single, Optional Component As ColorComponent = ColorComponent.RGB) As Color
    ' Only the selected component is multiplied, and the others are copied. Example: R=100, f=1.5
    ' with Component R gives 150. A value outside these five cases falls through and returns the
    ' default Color.
    Select Case Component
      Case ColorComponent.A
        Return Color.FromArgb(Min(c.A * f, 255), c.R, c.G, c.B)
      Case ColorComponent.R
        Return Color.FromArgb(c.A, Min(c.R * f, 255), c.G, c.B)
      Case ColorComponent.G
        Return Color.FromArgb(c.A, c.R, Min(c.G * f, 255), c.B)
      Case ColorComponent.B
        Return Color.FromArgb(c.A, c.R, c.G, Min(c.B * f, 255))
      Case ColorComponent.RGB
        Return Color.FromArgb(c.A, Min(c.R * f, 255), Min(c.G * f, 255), Min(c.B * f, 255))
    End Select
  End Function
  Public Function GetCosColor(ByVal baseColor As Color, cos As Single) As Color
    ' The threshold is sqrt(2)/2, about 0.707. Larger values lighten the color and all others,
    ' including negative cos, darken it, with the intensity taken from LinearSpace on abs(cos).
    If cos > Math.Sqrt(2) / 2 Then
      Return GetLighterColor(baseColor, LinearSpace(Math.Abs(cos), Math.Sqrt(2) / 2, 1, 0, 1))
    Else
      Return GetDarkerColor(baseColor, LinearSpace(Math.Abs(cos), Math.Sqrt(2) / 2, 0, 0, 1))
    End If
  End Function

  'GetLighterColor
  'Return a color that lighter of intensity amount respect to
  'the color initial
  Public Function GetLighterColor(ByVal c As Color, ByVal intensity As Single) As Color

    ' Each channel moves toward 255 by the fraction intensity. Example: R=100, intensity 0.5 gives
    ' about 178. Intensity 0 keeps the color, 1 gives white, and alpha is forced to 255.
    Dim blendRed As Integer = Min(255, c.R + (255 - c.R) * intensity)
    Dim blendGreen As Integer = Min(255, c.G + (255 - c.G) * intensity)
    Dim blendBlue As Integer = Min(255, c.B + (255 - c.B) * intensity)

    Return Color.FromArgb(255, blendRed, blendGreen, blendBlue)

  End Function


  'Return a color that is darker of an intensity amount respect
  'to the color initial c. intensity must be 0 to 1
  Public Function GetDarkerColor(ByVal c As Color, ByVal intensity As Single) As Color


    ' Each channel is scaled by 1-intensity. Example: R=200, intensity 0.25 gives 150, and 1 gives
    ' black. Alpha is forced to 255, so any transparency is lost.
    Dim blendRed As Integer = Min(255, c.R * (1 - intensity))
    Dim blendGreen As Integer = Min(255, c.G * (1 - intensity))
    Dim blendBlue As Integer = Min(255, c.B * (1 - intensity))

    Return Color.FromArgb(255, blendRed, blendGreen, blendBlue)

  End Function

  Public Sub DrawCircle(ByVal gr As System.Drawing.Graphics, pen As Pen, cx As Single, cy As Single, r As Single)
    ' The centre and radius are turned into the bounding box that DrawEllipse expects.
    gr.DrawEllipse(pen, cx - r, cy - r, 2 * r, 2 * r)
  End Sub
  Public Sub FillCircle(ByVal gr As System.Drawing.Graphics, brush As Brush, cx As Single, cy As Single, r As Single)
    ' Same bounding box as DrawCircle, but filled.
    gr.FillEllipse(brush, cx - r, cy - r, 2 * r, 2 * r)
  End Sub
End Module
