' A polygonal region of one material, meshed into fibres that carry strain and stress. AddPoint or
' AddRectangle build the outline. GenerateFibres splits a four-corner outline into small
' quadrilateral fibres and fills Area, Sx, Sy and the centroid Gx, Gy. The curvature and
' uniform-strain setters then give each fibre a strain, and NormalForce, MomentX and MomentY sum
' the fibre results. Only the outline, name and material id are serialized, so the fibres and area
' values come from GenerateFibres after loading.
Imports System.Drawing
Imports BaseLyr
Imports BaseLyr.UtilBase

Public Class SBRegion

    Private Const BFILE_NAME As Byte = 1
    Private Const BFILE_CONCRETE As Byte = 2
    Private Const BFILE_POINTS As Byte = 3

    Public Name As String
    Public Material As SBMaterial
    Public Points As New Vector2FCollection
    Public Fibres As New SBFibreCollection

    ''' <summary>
    ''' Sx is the sum of A·y, Sy is the sum of A·x, and Gx, Gy are the centroid coordinates; all
    ''' stay zero until GenerateFibres runs.
    ''' </summary>
    Public Area, Sx, Sy, Gx, Gy As Single

    Private penSelected As Pen
    Private brushSelected As Brush
    Private penUnselected As Pen
    Private brushUnselected As Brush
    Private pen As Pen
    Private brush As Brush

    Private brusht As Brush
    Private font As Font

    Public Sub New(ByVal n As String, ByVal mat As SBMaterial)
        Name = n
        Material = mat
        brushSelected = New SolidBrush(Color.Yellow)
        penSelected = New Pen(Color.Red)

        brushUnselected = New SolidBrush(Color.BlanchedAlmond)
        penUnselected = New Pen(Color.Blue)

        brusht = New SolidBrush(Color.Black)

        font = New Font("Arial", 10)
    End Sub

    Public Sub AddPoint(ByVal x As Single, ByVal y As Single)
        Dim p As New Vector2F(x, y, 0, False)
        Points.Add(p)
    End Sub

    ''' <summary>
    ''' The corners are added in order around the rectangle, so indexes 0–2 and 1–3 are the
    ''' diagonals that GenerateFibres measures.
    ''' </summary>
    Public Sub AddRectangle(ByVal x0 As Single, ByVal y0 As Single, ByVal dx As Single, ByVal dy As Single)
        Points.Add(New Vector2F(x0, y0, 0, False))
        Points.Add(New Vector2F(x0 + dx, y0, 0, False))
        Points.Add(New Vector2F(x0 + dx, y0 + dy, 0, False))
        Points.Add(New Vector2F(x0, y0 + dy, 0, False))
    End Sub

    Public Sub Draw(ByVal gr As Graphics, ByVal Selected As Boolean)
        Dim i As Integer
        ' A polygon needs at least three vertices; with fewer, nothing is drawn.
        If Points.Count <= 2 Then Exit Sub

        If Selected Then
            brush = brushSelected
            pen = penSelected
        Else
            brush = brushUnselected
            pen = penUnselected
        End If

        Dim p(Points.Count - 1) As Point
        For i = 0 To Points.Count - 1
            ' Point takes integers, so the coordinates are converted to whole pixels here.
            p(i) = New Point(Points.Vector2FCollection(i).x, Points.Vector2FCollection(i).y)
        Next
        gr.FillPolygon(brush, p)
        gr.DrawPolygon(pen, p)

        ' The label sits at the centroid, which stays at the origin until GenerateFibres has set
        ' Gx and Gy.
        Dim s As String = "A=" & FormatStd(Area) & "  " & Material.id
        gr.DrawString(s, font, brusht, Gx, Gy)

    End Sub

    Public Sub GenerateFibres()
        Dim lmax As Single
        Dim i, j As Integer
        Dim p1, p2, p3, p4, q1, q2, q3, q4 As Vector2F
        Dim A As Single
        Dim G As Vector2F

        Fibres.Clear()

        ' Mesh density follows the longer diagonal, with cells of about l = 2 along it, giving n =
        ' lmax \ 2 + 1 divisions per side. A 30 by 40 rectangle has diagonals of 50, so n = 26 and
        ' there are up to 676 fibres.
        lmax = Max(DistanceBetween(Points.Vector2FCollection(0), Points.Vector2FCollection(2)), _
                   DistanceBetween(Points.Vector2FCollection(1), Points.Vector2FCollection(3)))

        Const l As Single = 2
        Dim n As Integer = lmax \ l + 1

        ' Only four-point outlines are meshed; any other count raises error 200.
        If Points.Count = 4 Then
            For i = 0 To n - 1
                ' p1–p2 and p3–p4 are neighbouring lines across the quadrilateral, joining the
                ' matching fractions i/n and (i+1)/n of edge 0–1 and edge 3–2.
                p1 = divide(Points.Vector2FCollection(0), Points.Vector2FCollection(1), n, i)
                p2 = divide(Points.Vector2FCollection(3), Points.Vector2FCollection(2), n, i)
                p3 = divide(Points.Vector2FCollection(0), Points.Vector2FCollection(1), n, i + 1)
                p4 = divide(Points.Vector2FCollection(3), Points.Vector2FCollection(2), n, i + 1)
                For j = 0 To n - 1
                    q1 = divide(p1, p2, n, j)
                    q2 = divide(p1, p2, n, j + 1)
                    q3 = divide(p3, p4, n, j)
                    q4 = divide(p3, p4, n, j + 1)
                    ' The corners are passed in cyclic order q1, q3, q4, q2, so quad splits the
                    ' cell along its diagonal q1–q4 into two non-overlapping triangles.
                    A = quad(q1, q3, q4, q2)
                    G = quad_g(q1, q3, q4, q2)
                    ' Cells of zero area are skipped, so the NaN centroid that quad_g gives for
                    ' them never reaches the fibre list.
                    If A > 0 Then
                        Fibres.Add(New SBFibre(G.x, G.y, A))
                    End If
                Next
            Next
        Else
            Error 200
        End If

        ComputeValues()
    End Sub

    ''' <summary>
    ''' Uses Heron's formula with half-perimeter s: a 3-4-5 triangle gives s = 6 and an area of 6.
    ''' </summary>
    Private Function triangle(ByVal p1 As Vector2F, ByVal p2 As Vector2F, ByVal p3 As Vector2F) As Single
        Dim a, b, c, s As Single
        a = dist(p1, p2)
        b = dist(p2, p3)
        c = dist(p3, p1)
        s = 0.5 * (a + b + c)
        Return Math.Sqrt(s * (s - a) * (s - b) * (s - c))
    End Function

    Private Function triangle_g(ByVal p1 As Vector2F, ByVal p2 As Vector2F, ByVal p3 As Vector2F) As Vector2F
        Return New Vector2F((p1.x + p2.x + p3.x) / 3, (p1.y + p2.y + p3.y) / 3, 0, False)
    End Function

    ''' <summary>
    ''' Sums the triangles p1-p2-p3 and p3-p4-p1, which together cover the quadrilateral when the
    ''' points are in order around it.
    ''' </summary>
    Private Function quad(ByVal p1 As Vector2F, ByVal p2 As Vector2F, ByVal p3 As Vector2F, ByVal p4 As Vector2F) As Single
        Return triangle(p1, p2, p3) + triangle(p3, p4, p1)
    End Function

    ''' <summary>
    ''' Takes the area-weighted average of the two triangle centroids: 1 - A2/A equals A1/A, so g1
    ''' is weighted by A1 and g2 by A2.
    ''' </summary>
    Private Function quad_g(ByVal p1 As Vector2F, ByVal p2 As Vector2F, ByVal p3 As Vector2F, ByVal p4 As Vector2F) As Vector2F
        Dim g1, g2 As Vector2F
        Dim A1, A2, A As Single
        Dim x, y As Single

        g1 = triangle_g(p1, p2, p3)
        g2 = triangle_g(p3, p4, p1)
        A1 = triangle(p1, p2, p3)
        A2 = triangle(p3, p4, p1)
        A = A1 + A2
        x = g1.x * (1 - A2 / A) + g2.x * A2 / A
        y = g1.y * (1 - A2 / A) + g2.y * A2 / A
        Return New Vector2F(x, y, 0, False)
    End Function

    Private Function dist(ByVal p1 As Vector2F, ByVal p2 As Vector2F) As Single
        Return Math.Sqrt((p1.x - p2.x) ^ 2 + (p1.y - p2.y) ^ 2)
    End Function

    ''' <summary>
    ''' Interpolates linearly at the fraction i/n from p1 to p2, and i/n is floating-point division.
    ''' With n 4 and i 1 the point lies a quarter of the way; i = 0 gives p1 and i = n gives p2.
    ''' </summary>
    Private Function divide(ByVal p1 As Vector2F, ByVal p2 As Vector2F, ByVal n As Integer, ByVal i As Integer) As Vector2F
        Dim x As Single = p1.x * (1 - i / n) + p2.x * i / n
        Dim y As Single = p1.y * (1 - i / n) + p2.y * i / n
        Return New Vector2F(x, y, 0, False)
    End Function

    ''' <summary>
    ''' Sums over the current fibres only; with no fibres the 0/0 divisions leave Gx and Gy as NaN.
    ''' </summary>
    Private Sub ComputeValues()
        Dim f As SBFibre

        Area = 0
        Sx = 0
        Sy = 0
        For Each f In Fibres
            Area += f.A
            Sx += f.A * f.y
            Sy += f.A * f.x
        Next

        Gx = Sy / Area
        Gy = Sx / Area
    End Sub

    ''' <summary>
    ''' Strain varies linearly with distance from the neutral line y = yn. Every fibre is updated
    ''' even after one reports True, and the result is True if any fibre's SetEpsilon returned True.
    ''' </summary>
    Public Function SetCurvatureX(ByVal ki As Single, ByVal yn As Single) As Boolean
        Dim f As SBFibre
        Dim eps As Single
        SetCurvatureX = False
        For Each f In Fibres
            eps = ki * (f.y - yn)
            If f.SetEpsilon(eps, Material) Then
                SetCurvatureX = True
            End If
        Next
    End Function

    Public Function SetCurvatureY(ByVal ki As Single, ByVal xn As Single) As Boolean
        Dim f As SBFibre
        Dim eps As Single
        SetCurvatureY = False
        For Each f In Fibres
            eps = ki * (f.x - xn)
            If f.SetEpsilon(eps, Material) Then
                SetCurvatureY = True
            End If
        Next
    End Function

    ''' <summary>
    ''' Gives every fibre the same strain eps, as for a pure axial state.
    ''' </summary>
    Public Function SetUniform(ByVal eps As Single) As Boolean
        Dim f As SBFibre
        SetUniform = False
        For Each f In Fibres
            If f.SetEpsilon(eps, Material) Then
                SetUniform = True
            End If
        Next
    End Function

    Public Function NormalForce() As Single
        Dim f As SBFibre
        Dim N As Single = 0
        Dim i As Integer = 0
        For Each f In Fibres
            i += 1
            N += f.NormalForce
        Next
        Return N
    End Function

    Public Function MomentX() As Single
        Dim f As SBFibre
        Dim N As Single = 0
        For Each f In Fibres
            N += f.MomentX
        Next
        Return N
    End Function

    Public Function MomentY() As Single
        Dim f As SBFibre
        Dim N As Single = 0
        For Each f In Fibres
            N += f.MomentY
        Next
        Return N
    End Function

    ''' <summary>
    ''' Writes the name, the material id and the point count, then the raw x,y pairs with no tags of
    ''' their own, so inSerialize must read exactly N pairs right after the count.
    ''' </summary>
    Public Sub Serialize(ByVal nfile As IO.FileStream)
        Dim i As Integer

        FileUtilities.BDataFileBracketAdd(nfile)
        FileUtilities.BinaryWrite(nfile, BFILE_NAME, Name)
        FileUtilities.BinaryWrite(nfile, BFILE_CONCRETE, Material.id)
        FileUtilities.BinaryWrite(nfile, BFILE_POINTS, Points.Count)
        For i = 0 To Points.Count - 1
            FileUtilities.BinaryWrite(nfile, Points.Vector2FCollection(i).x)
            FileUtilities.BinaryWrite(nfile, Points.Vector2FCollection(i).y)
        Next
        FileUtilities.BDataFileBracketClose(nfile)
    End Sub

    Public Sub inSerialize(ByVal nfile As IO.FileStream, ByVal section As SBSection)
        Dim N As Integer
        Dim a As Byte
        Dim i As Integer
        Dim x, y As Single

        ' Points read here are appended to any already present. Reading stops at the closing
        ' bracket and consumes one more code after it.
        FileUtilities.BFileCheckAdd(nfile)
        Do
            a = BinRead.GetCode(nfile)
            Select Case a
                Case FileUtilities.BDATAFILE_BRACKET_CLOSE
                    BinRead.GetCode(nfile)
                    Exit Sub
                Case BFILE_NAME
                    Name = BinRead.GetString(nfile, False)
                Case BFILE_CONCRETE
                    ' The material is looked up by id in the section's ConcreteTypes, so those
                    ' must be loaded before the regions.
                    Material = section.ConcreteTypes.Find(BinRead.GetString(nfile, False))
                Case BFILE_POINTS
                    N = BinRead.GetInteger(nfile)
                    For i = 0 To N - 1
                        x = BinRead.GetSingle(nfile)
                        y = BinRead.GetSingle(nfile)
                        Points.Add(New Vector2F(x, y, 0, False))
                    Next
                Case Else
                    Error 200
            End Select
        Loop

    End Sub

End Class
