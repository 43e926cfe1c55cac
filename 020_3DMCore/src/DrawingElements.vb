' Builds simple 3D display geometry for a model. A group object collects triangular and
' quadrilateral faces and text labels in fixed-size arrays, and composite shapes are made by
' adding many faces. AddAxis calls AddArrow, which splits a segment into a cone head and a
' cylinder shaft; each of those rings its ends with points rotated toward the segment direction
' and then emits faces through AddFace. Every face and text element keeps a reference to its group
' and its array index, and faces derive a normal and a shading colour from their first three
' corners.
Imports BaseLyr

Public Class DrawingElements
    Public Model As Model
    Public Name As String
    Public nDrawingFaces As Integer
    ''' <summary>
    ''' Each array has indices 0 to 1000, so 1001 slots; nDrawingFaces and nDrawingTexts count the
    ''' used slots and are also the next free index. Nothing checks capacity, so adding beyond the
    ''' last slot raises IndexOutOfRangeException.
    ''' </summary>
    Public DrawingFaces(1000) As DrawingFace
    Public nDrawingTexts As Integer
    Public DrawingTexts(1000) As DrawingText

    Public Sub New(ByVal m As Model, ByVal n As String)
        MyBase.New()
        Model = m
        Name = n
        nDrawingTexts = 0
    End Sub


    ''' <summary>
    ''' Writes a triangle into slot nDrawingFaces and only then advances the counter, so each face's
    ''' index equals its array position.
    ''' </summary>
    Public Sub AddFace(ByVal xa As Single, ByVal ya As Single, ByVal za As Single, ByVal xb As Single, ByVal yb As Single, ByVal zb As Single, ByVal xc As Single, ByVal yc As Single, ByVal zc As Single)
        DrawingFaces(nDrawingFaces) = New DrawingFace(Model, Me, nDrawingFaces)
        DrawingFaces(nDrawingFaces).SetCoords(xa, ya, za, xb, yb, zb, xc, yc, zc)
        nDrawingFaces += 1
    End Sub

    ''' <summary>
    ''' Quad overload; the four-point SetCoords sets NPoints to 4.
    ''' </summary>
    Public Sub AddFace(ByVal xa As Single, ByVal ya As Single, ByVal za As Single, ByVal xb As Single, ByVal yb As Single, ByVal zb As Single, ByVal xc As Single, ByVal yc As Single, ByVal zc As Single, ByVal xd As Single, ByVal yd As Single, ByVal zd As Single)
        DrawingFaces(nDrawingFaces) = New DrawingFace(Model, Me, nDrawingFaces)
        DrawingFaces(nDrawingFaces).SetCoords(xa, ya, za, xb, yb, zb, xc, yc, zc, xd, yd, zd)
        nDrawingFaces += 1
    End Sub

    ''' <summary>
    ''' Approximates a cylinder of diameter D from A to B with NSub sectors, giving 3·NSub faces:
    ''' one side quad and two end-cap triangles per sector. For NSub = 10 that is 30 faces.
    ''' </summary>
    Public Sub AddCylinder(ByVal xa As Single, ByVal ya As Single, ByVal za As Single, ByVal xb As Single, ByVal yb As Single, ByVal zb As Single, ByVal D As Single, ByVal NSub As Integer)
        Dim pi As Single, i As Integer, t As Single
        Dim Ax() As Single, Ay() As Single, Az() As Single
        Dim Bx() As Single, By() As Single, Bz() As Single
        Dim Ex As Single, Ey As Single, Ez As Single
        Dim nx As Single, ny As Single, nz As Single

        ' Equals π, computed in Single precision.
        pi = 4 * Math.Atan(1)

        ' ReDim with upper bound NSub gives NSub+1 elements, of which only indices 0 to NSub-1 get
        ' filled.
        ReDim Ax(NSub), Ay(NSub), Az(NSub)
        ReDim Bx(NSub), By(NSub), Bz(NSub)

        Ex = xb - xa
        Ey = yb - ya
        Ez = zb - za

        ' n is chosen perpendicular to the axis E (E·n = 0) by dividing by the first non-zero
        ' component of E, tried in the order z, y, x. For E = (0,0,2), nz = -(0+0)/2 = 0, so n =
        ' (1,1,0).
        If Ez <> 0 Then
            nx = 1
            ny = 1
            nz = -(Ex * nx + Ey * ny) / Ez
        ElseIf Ey <> 0 Then
            nx = 1
            nz = 1
            ny = -(Ex * nx + Ez * nz) / Ey
        Else
            ny = 1
            nz = 1
            nx = -(Ey * ny + Ez * nz) / Ex
        End If

        For i = 0 To NSub - 1
            ' Sector angle; NSub = 4 gives t = 0, π/2, π and 3π/2.
            t = i * 2 * pi / NSub

            ' Each ring point starts on a circle of radius D/2 in the plane z = za around its end,
            ' then goes by reference to UtilDrawing.RotateToNewZ together with the axis E and that
            ' end as centre.
            Ax(i) = xa + 1 / 2 * D * Math.Cos(t)
            Ay(i) = ya + 1 / 2 * D * Math.Sin(t)
            Az(i) = za

            UtilDrawing.RotateToNewZ(Ax(i), Ay(i), Az(i), Ex, Ey, Ez, xa, ya, za)

            Bx(i) = xb + 1 / 2 * D * Math.Cos(t)
            By(i) = yb + 1 / 2 * D * Math.Sin(t)
            Bz(i) = zb

            UtilDrawing.RotateToNewZ(Bx(i), By(i), Bz(i), Ex, Ey, Ez, xb, yb, zb)

            ' Each face joins sector i to sector i-1, so point 0 waits for a neighbour. The side
            ' quad runs A(i), A(i-1), B(i-1), B(i), and the two triangles fan out from each end
            ' centre.
            If i > 0 Then
                AddFace(Ax(i), Ay(i), Az(i), Ax(i - 1), Ay(i - 1), Az(i - 1), Bx(i - 1), By(i - 1), Bz(i - 1), Bx(i), By(i), Bz(i))
                AddFace(xa, ya, za, Ax(i), Ay(i), Az(i), Ax(i - 1), Ay(i - 1), Az(i - 1))
                AddFace(xb, yb, zb, Bx(i), By(i), Bz(i), Bx(i - 1), By(i - 1), Bz(i - 1))
            End If
        Next

        ' Closes the ring between the last sector NSub-1 and sector 0, a pair the loop never
        ' joins.
        AddFace(Ax(0), Ay(0), Az(0), Ax(NSub - 1), Ay(NSub - 1), Az(NSub - 1), Bx(NSub - 1), By(NSub - 1), Bz(NSub - 1), Bx(0), By(0), Bz(0))
        AddFace(xa, ya, za, Ax(0), Ay(0), Az(0), Ax(NSub - 1), Ay(NSub - 1), Az(NSub - 1))
        AddFace(xb, yb, zb, Bx(0), By(0), Bz(0), Bx(NSub - 1), By(NSub - 1), Bz(NSub - 1))
    End Sub

    ''' <summary>
    ''' Uses AddCylinder's ring construction for one base circle of diameter D at B, with E pointing
    ''' from base to tip P. Each sector yields a side triangle to P and a base triangle from B, so
    ''' 2·NSub faces in all.
    ''' </summary>
    Public Sub AddCone(ByVal xp As Single, ByVal yp As Single, ByVal zp As Single, ByVal xb As Single, ByVal yb As Single, ByVal zb As Single, ByVal D As Single, ByVal NSub As Integer)
        Dim pi As Single, i As Integer, t As Single
        Dim Bx() As Single, By() As Single, Bz() As Single
        Dim Ex As Single, Ey As Single, Ez As Single
        Dim nx As Single, ny As Single, nz As Single

        pi = 3.1415926535

        ReDim Bx(NSub), By(NSub), Bz(NSub)

        Ex = xp - xb
        Ey = yp - yb
        Ez = zp - zb

        If Ez <> 0 Then
            nx = 1
            ny = 1
            nz = -(Ex * nx + Ey * ny) / Ez
        ElseIf Ey <> 0 Then
            nx = 1
            nz = 1
            ny = -(Ex * nx + Ez * nz) / Ey
        Else
            ny = 1
            nz = 1
            nx = -(Ey * ny + Ez * nz) / Ex
        End If

        For i = 0 To NSub - 1
            t = i * 2 * pi / NSub

            Bx(i) = xb + 1 / 2 * D * Math.Cos(t)
            By(i) = yb + 1 / 2 * D * Math.Sin(t)
            Bz(i) = zb

            UtilDrawing.RotateToNewZ(Bx(i), By(i), Bz(i), Ex, Ey, Ez, xb, yb, zb)

            If i > 0 Then
                AddFace(xp, yp, zp, Bx(i), By(i), Bz(i), Bx(i - 1), By(i - 1), Bz(i - 1))
                AddFace(xb, yb, zb, Bx(i), By(i), Bz(i), Bx(i - 1), By(i - 1), Bz(i - 1))
            End If
        Next

        AddFace(xp, yp, zp, Bx(0), By(0), Bz(0), Bx(NSub - 1), By(NSub - 1), Bz(NSub - 1))
        AddFace(xb, yb, zb, Bx(0), By(0), Bz(0), Bx(NSub - 1), By(NSub - 1), Bz(NSub - 1))
    End Sub

    ''' <summary>
    ''' Arrow with its tip at P and tail at C, sized as fractions of its length L. The head is a
    ''' cone covering the first LpR of the length with base diameter DpR·L; the shaft is a cylinder
    ''' of diameter DcR·L from there to C.
    ''' </summary>
    Public Sub AddArrow(ByVal xp As Single, ByVal yp As Single, ByVal zp As Single, ByVal xc As Single, ByVal yc As Single, ByVal zc As Single, ByVal LpR As Single, ByVal DpR As Single, ByVal DcR As Single, ByVal NSubP As Integer, ByVal NSubC As Integer)
        Dim xb As Single, yb As Single, zb As Single
        Dim L As Single, Dp As Single, Dc As Single
        L = Math.Sqrt((xp - xc) ^ 2 + (yp - yc) ^ 2 + (zp - zc) ^ 2)

        Dp = DpR * L
        Dc = DcR * L

        ' B = P + LpR·(C − P), the point a fraction LpR of the way from tip to tail. With
        ' AddAxis's ratios and L = 10, the head is 2 long and 1 wide and the shaft 0.2 wide.
        xb = xp * (1 - LpR) + xc * LpR
        yb = yp * (1 - LpR) + yc * LpR
        zb = zp * (1 - LpR) + zc * LpR

        AddCone(xp, yp, zp, xb, yb, zb, Dp, NSubP)
        AddCylinder(xb, yb, zb, xc, yc, zc, Dc, NSubC)
    End Sub

    ''' <summary>
    ''' Puts the arrowhead and the label at (x1,y1,z1). The 25-sided cone adds 50 faces and the
    ''' 10-sided shaft 30, so 80 per axis: 12 axes (960 faces) fit in the 1001 slots, but a 13th
    ''' does not.
    ''' </summary>
    Public Sub AddAxis(ByVal x0 As Single, ByVal y0 As Single, ByVal z0 As Single, ByVal x1 As Single, ByVal y1 As Single, ByVal z1 As Single, ByVal text As String)
        AddArrow(x1, y1, z1, x0, y0, z0, 0.2, 0.1, 0.02, 25, 10)
        AddText(x1, y1, z1, text)
    End Sub

    ''' <summary>
    ''' Same append rule as faces: the label's index equals its array position, then the counter
    ''' advances.
    ''' </summary>
    Public Sub AddText(ByVal x As Single, ByVal y As Single, ByVal z As Single, ByVal text As String)
        DrawingTexts(nDrawingTexts) = New DrawingText(Model, Me, nDrawingTexts)
        DrawingTexts(nDrawingTexts).SetText(x, y, z, text)
        nDrawingTexts += 1
    End Sub

    ''' <summary>
    ''' Sets the used slots to Nothing so the group drops its references to old elements, then
    ''' resets both counters so later adds start again at slot 0.
    ''' </summary>
    Public Sub ClearAll()
        Dim i As Integer
        For i = 0 To nDrawingFaces - 1
            DrawingFaces(i) = Nothing
        Next
        nDrawingFaces = 0

        For i = 0 To nDrawingTexts - 1
            DrawingTexts(i) = Nothing
        Next
        nDrawingTexts = 0
    End Sub

End Class

''' <summary>
''' One triangle or quad in a DrawingElements group; Type 301 marks it among Element kinds.
''' </summary>
Public Class DrawingFace : Inherits Element
    Public index As Integer
    Public Overrides ReadOnly Property Type As Integer
        Get
            Return 301
        End Get
    End Property
    Public DEGroup As DrawingElements
    Public NPoints As Integer
    Public xa, ya, za As Single
    Public xb, yb, zb As Single
    Public xc, yc, zc As Single
    Public xd, yd, zd As Single

    Public Sub New(ByVal m As Model, ByVal DrawingGroup As DrawingElements, ByVal idx As Integer)
        MyBase.New()
        ' The inherited model field has to be set before AttachedDrawings is built, since that
        ' constructor receives the model along with this face.
        model = m
        DEGroup = DrawingGroup
        index = idx
        AttachedDrawings = New ElementAttachedDrawings(model, Me)
    End Sub

    ''' <summary>
    ''' Sets NPoints to 3 and passes 1 as the first InitFaces argument, whereas the four-point
    ''' overload sets NPoints to 4 and passes 2. In the three-point case corner d keeps whatever
    ''' values it had.
    ''' </summary>
    Public Sub SetCoords(ByVal x_a As Single, ByVal y_a As Single, ByVal z_a As Single, ByVal x_b As Single, ByVal y_b As Single, ByVal z_b As Single, ByVal x_c As Single, ByVal y_c As Single, ByVal z_c As Single)
        NPoints = 3
        xa = x_a : ya = y_a : za = z_a
        xb = x_b : yb = y_b : zb = z_b
        xc = x_c : yc = y_c : zc = z_c
        AttachedDrawings.InitFaces(1, Polygon.WhatsInSourceElementType.ElementDrawing, 3, Drawing.Color.Gray, Drawing.Color.Black, False)
    End Sub
    Public Sub SetCoords(ByVal x_a As Single, ByVal y_a As Single, ByVal z_a As Single, ByVal x_b As Single, ByVal y_b As Single, ByVal z_b As Single, ByVal x_c As Single, ByVal y_c As Single, ByVal z_c As Single, ByVal x_d As Single, ByVal y_d As Single, ByVal z_d As Single)
        NPoints = 4
        xa = x_a : ya = y_a : za = z_a
        xb = x_b : yb = y_b : zb = z_b
        xc = x_c : yc = y_c : zc = z_c
        xd = x_d : yd = y_d : zd = z_d
        AttachedDrawings.InitFaces(2, Polygon.WhatsInSourceElementType.ElementDrawing, 3, Drawing.Color.Gray, Drawing.Color.Black, False)
    End Sub

    Public Overrides Sub UpdatePolygons(Optional ByVal Undeformed As Boolean = False)
        Dim NP As Integer

        NP = NPoints
    End Sub

    ''' <summary>
    ''' Returns, through its ByRef arguments, a normal of the plane through corners a, b and c: a,
    ''' b, c here form (C−A)×(B−A), which is then scaled so its x component is 1. Example: A(0,0,0),
    ''' B(0,1,0), C(0,0,1) gives a = -1 and b = c = 0, so the result is (1,0,0). Corner d plays no
    ''' part.
    ''' </summary>
    Public Overloads Sub Normal(ByRef n1 As Single, ByRef n2 As Single, ByRef n3 As Single)
        Dim a As Single, b As Single, c As Single
        a = ya * (-zb + zc) - za * (-yb + yc) - (yb * zc - zb * yc)
        If a <> 0 Then
            b = -xa * (-zb + zc) + za * (-xb + xc) + (xb * zc - zb * xc)
            c = -ya * (-xb + xc) + xa * (-yb + yc) + (yb * xc - xb * yc)
            n1 = 1
            n2 = b / a
            n3 = c / a
        Else
            ' With no x part, the normal becomes (0, 1, (ya−yb)/(zb−za)), which is perpendicular
            ' to edge AB, or (0,0,1) when za = zb as well, as for A(0,0,0), B(1,0,0), C(0,1,0).
            a = -za + zb
            If a <> 0 Then
                c = ya - yb
                n1 = 0
                n2 = 1
                n3 = c / a
            Else
                n1 = 0
                n2 = 0
                n3 = 1
            End If
        End If
    End Sub

    ''' <summary>
    ''' Maps each unit-normal component from [-1,1] to [0,255], truncated by Int, so (0,0,1) gives
    ''' (127,127,255). When Normal's first branch applies n1 is 1, so red is at least 127. Alpha
    ''' comes from the model's FacesOpacity view option.
    ''' </summary>
    Public Function GetColor() As Drawing.Color
        Dim n1 As Single, n2 As Single, n3 As Single, L As Single
        Dim Q1 As Single, Q2 As Single, Q3 As Single
        Normal(n1, n2, n3)
        L = Math.Sqrt(n1 ^ 2 + n2 ^ 2 + n3 ^ 2)
        Q1 = Int((n1 / L + 1) / 2 * 255)
        Q2 = Int((n2 / L + 1) / 2 * 255)
        Q3 = Int((n3 / L + 1) / 2 * 255)
        Return Drawing.Color.FromArgb(model.ViewOptions.FacesOpacity, Q1, Q2, Q3)
    End Function

End Class

''' <summary>
''' Text label at a 3D point inside a DrawingElements group; Type 302 marks it.
''' </summary>
Public Class DrawingText : Inherits Element
    Public DEGroup As DrawingElements
    Public index As Integer
    Public Overrides ReadOnly Property Type As Integer
        Get
            Return 302
        End Get
    End Property

    Public x As Single
    Public y As Single
    Public z As Single
    Public Text As String
    Public Color As Drawing.Color

    Public Sub New(ByVal m As Model, ByVal DrawingGroup As DrawingElements, ByVal idx As Integer)
        MyBase.New()
        model = m
        DEGroup = DrawingGroup
        index = idx
    End Sub

    ''' <summary>
    ''' Sets only the position and the text; Color is not set here.
    ''' </summary>
    Public Sub SetText(ByVal x0 As Single, ByVal y0 As Single, ByVal z0 As Single, ByVal txt As String)
        Text = txt
        x = x0 : y = y0 : z = z0
    End Sub

    Public Function ZOrder() As Object
        Return Nothing
    End Function

End Class
