' Splits a rectangular region into translucent polygon patches, chiefly an arch ring plus the fill
' between the arch and the region edges. GenerateArch or GenerateArch2 steps the angle from 0 to
' pi in n slices. Each slice adds a voussoir quad, and also a filler polygon out to the region
' boundary when find_closer_intersection reaches that boundary along the ray from the arch centre.
' Each LocalMeshElement keeps its corners in RelativePoints plus a DrawingPoints copy rebuilt by
' PostSetPoints, which Draw and Serialize rely on. Serialize and inSerialize share a tagged
' stream: a purpose record, then per element a point count, an appearance flag and x,y pairs.
Imports System.IO
Imports System.Drawing.Drawing2D
Imports System.Drawing

Imports BaseLyr
Imports BelleLio

''' <summary>
''' The generators append to Elements without clearing it, so a second call stacks another set of
''' patches on the first.
''' </summary>
Public Class LocalMesh
    'file
    Private Const BFILE_PURPOSE As Byte = 1
    Private Const BFILE_ELEMENT As Byte = 2

    Public Parent As TDBGeometryRegion
    Public Purpose As PurposeEnum
    Public Elements As LocalMeshElementCollection
    ''' <summary>
    ''' Number of slices over the half-turn; the angle step is pi/n, so the default 9 gives
    ''' 20-degree voussoirs.
    ''' </summary>
    Public n As Integer '9 lati

    Public Sub New(parent_ As TDBGeometryRegion, Optional _n As Integer = 9)
        Parent = parent_
        Elements = New LocalMeshElementCollection
        Purpose = PurposeEnum.General
        n = _n
    End Sub

    Public Sub Draw(gr As Graphics)
        For Each lme As LocalMeshElement In Elements
            lme.Draw(gr)
        Next
    End Sub

    ''' <summary>
    ''' Element points are measured from this lower-left point of the region; Draw and
    ''' GetAbsolutePoint add it back.
    ''' </summary>
    Public Function Origin() As Vector2F
        Return Parent.DownLeft.Point
    End Function

    ''' <summary>
    ''' Builds a semicircular arch with centre (b/2, 0), outer radius R = b/2 and inner radius r1 =
    ''' R - s, and returns the highest outer vertex y. With OnlySimulate it computes just that value
    ''' and adds no elements. Example b=300, s=30, n=9: R=150, r1=120, and the top vertices at 80
    ''' and 100 degrees give 150*sin(80°)≈147.7.
    ''' </summary>
    Public Function GenerateArch(s As Single, Optional OnlySimulate As Boolean = False, Optional SimulatedB As Single = 0) As Single
        Purpose = PurposeEnum.Arch
        Dim maxy As Single = 0
        Dim b As Single
        If SimulatedB = 0 Then
            b = Parent.Width
        Else
            b = SimulatedB
        End If
        Dim Gr As Single = Math.PI / n
        Dim R As Single = b / 2
        Dim r1 As Single = R - s
        'generao gli xiv
        Dim r2 As Single = R
        Dim oldp1, newp1, oldp2, newp2 As Vector2F
        newp1 = New Vector2F
        newp2 = New Vector2F
        oldp1 = New Vector2F
        oldp2 = New Vector2F
        oldp1.Assign(r2 - r1, 0)
        newp1.Assign(r2 - R, 0)
        'prev
        Dim oldprev As New Vector2F(0, 0, 0, False)
        Dim newprev As Vector2F
        For teta As Single = Gr To Math.PI Step Gr
            ' A point at angle teta is (r2 - r*cos, r*sin), so angle 0 is the left springing;
            ' first step with b=300, s=30 gives inner (150-120cos20°, 120sin20°)≈(37.2, 41.0) and
            ' outer≈(9.0, 51.3).
            oldp2.Assign(r2 - r1 * Math.Cos(teta), r1 * Math.Sin(teta))
            newp2.Assign(r2 - R * Math.Cos(teta), R * Math.Sin(teta))
            If newp2.y > maxy Then maxy = newp2.y
            If Not OnlySimulate Then
                ' Voussoir, flagged True so it is painted with the darker brush.
                Elements.Add(New LocalMeshElement(Me, oldp1, newp1, newp2, oldp2, True))
                'prev
                newprev = find_closer_intersection(r2, newp2)
                If Not oldprev Is Nothing And Not newprev Is Nothing Then
                    ' Boundary points that move more than 2 on both axes lie on different edges,
                    ' so a fifth point at the shared corner closes the filler: oldprev (0, y) on
                    ' the left edge and newprev (x, H) on the top edge give corner (0, H).
                    If Math.Abs(oldprev.y - newprev.y) > 2 And Math.Abs(oldprev.x - newprev.x) > 2 Then
                        Elements.Add(New LocalMeshElement(Me, newp1, newp2, newprev, New Vector2F(get_x_for_min_y(oldprev, newprev), UtilBase.Max(oldprev.y, newprev.y), 0, False), oldprev, False))
                    Else
                        ' The filler is skipped only when both arch points coincide within 0.1
                        ' with both boundary points, since it would have no area.
                        If Not newp1.IsCoincidentWith(oldprev, 0.1) Or Not newp2.IsCoincidentWith(newprev, 0.1) Then
                            Elements.Add(New LocalMeshElement(Me, newp1, newp2, newprev, oldprev))
                        End If
                    End If
                End If
            End If
            'copio
            oldp1.Assign(oldp2)
            ' The loop vectors can be overwritten in place because the element constructors wrap
            ' each point in New Vector2F instead of storing the argument.
            newp1.Assign(newp2)
            'prev
            If Not OnlySimulate Then
                ' A Nothing here makes the next slice skip its filler.
                If Not newprev Is Nothing Then oldprev = New Vector2F(newprev) Else oldprev = Nothing
            End If
        Next
        Return maxy
    End Function

    ''' <summary>
    ''' Elliptical variant: on a region the outer curve has half-width b/2 and vertical semi-axis R
    ''' = Height/cos(Gr/2), and the inner curve is s smaller on both axes. For odd n the top
    ''' vertices sit at pi/2±Gr/2, where sin equals cos(Gr/2), so they land exactly on the region
    ''' height: n=9, H=200 gives R≈203.1 and 203.1*sin(80°)=200. A nonzero SimulatedB falls back to
    ''' a circle of radius b/2.
    ''' </summary>
    Public Function GenerateArch2(s As Single, _h As Single, Optional OnlySimulate As Boolean = False, Optional SimulatedB As Single = 0) As Single
        Purpose = PurposeEnum.Arch
        Dim maxy As Single = 0
        Dim b As Single
        Dim Gr As Single = Math.PI / n
        Dim xc, R, r1, r2 As Single
        Dim _R As Single
        'cotranno con oySimulateGen
        If SimulatedB = 0 Then
            b = Parent.Width
            maxy = Parent.Height
            R = maxy / Math.Cos(Gr / 2)
            _R = R - s
        Else
            b = SimulatedB
            maxy = 0
            R = b / 2
            _R = b / 2 - s
        End If
        xc = b / 2
        r1 = xc - s
        'generao gli xiv
        r2 = xc
        Dim oldp1, newp1, oldp2, newp2 As Vector2F
        newp1 = New Vector2F
        newp2 = New Vector2F
        oldp1 = New Vector2F
        oldp2 = New Vector2F
        oldp1.Assign(r2 - r1, 0)
        newp1.Assign(r2 - xc, 0)
        'prev
        Dim oldprev As New Vector2F(0, 0, 0, False)
        Dim newprev As Vector2F
        For teta As Single = Gr To Math.PI Step Gr
            oldp2.Assign(r2 - r1 * Math.Cos(teta), _R * Math.Sin(teta))
            newp2.Assign(r2 - xc * Math.Cos(teta), R * Math.Sin(teta))
            If newp2.y > maxy Then maxy = newp2.y
            If Not OnlySimulate Then

                Elements.Add(New LocalMeshElement(Me, oldp1, newp1, newp2, oldp2, True))
                'prev
                newprev = find_closer_intersection(r2, newp2)
                If Not oldprev Is Nothing And Not newprev Is Nothing Then
                    If Math.Abs(oldprev.y - newprev.y) > 2 And Math.Abs(oldprev.x - newprev.x) > 2 Then
                        Elements.Add(New LocalMeshElement(Me, newp1, newp2, newprev, New Vector2F(get_x_for_min_y(oldprev, newprev), UtilBase.Max(oldprev.y, newprev.y), 0, False), oldprev, False))
                    Else
                        If Not newp1.IsCoincidentWith(oldprev, 0.1) Or Not newp2.IsCoincidentWith(newprev, 0.1) Then
                            Elements.Add(New LocalMeshElement(Me, newp1, newp2, newprev, oldprev))
                        End If
                    End If
                End If
            End If
            'copio
            oldp1.Assign(oldp2)
            newp1.Assign(newp2)
            'prev
            If Not OnlySimulate Then
                If Not newprev Is Nothing Then oldprev = New Vector2F(newprev) Else oldprev = Nothing
            End If
        Next
        Return maxy
    End Function

    ''' <summary>
    ''' Intersects the line from (xCentre, 0) through Point with the top edge y=H first, accepting x
    ''' in 0..B. Failing that, it tries the left edge for points left of the middle (y in 0..H) or
    ''' the right edge for points right of it (y from Point.y to H). Returns Nothing when no
    ''' candidate is accepted.
    ''' </summary>
    Private Function find_closer_intersection(xCentre As Single, Point As Vector2F) As Vector2F
        Dim B As Single = Parent.Width
        Dim H As Single = Parent.Height
        Dim p As New Vector2F(xCentre, 0, 0, False)
        'sotto
        Dim P1 As Vector2F = UtilBase.IntersectionEx(p, Point, New Vector2F(0, H, 0, False), New Vector2F(B, H, 0, False))
        If Not P1 Is Nothing AndAlso (P1.x >= 0 And P1.x <= B) Then
            Return P1
        End If
        'left or right
        If Point.x < B / 2 Then
            P1 = UtilBase.IntersectionEx(p, Point, New Vector2F(0, 0, 0, False), New Vector2F(0, H, 0, False))
            If Not P1 Is Nothing AndAlso (P1.y >= 0 And P1.y <= H) Then
                Return P1
            End If
        End If
        If Point.x > B / 2 Then
            P1 = UtilBase.IntersectionEx(p, Point, New Vector2F(B, 0, 0, False), New Vector2F(B, H, 0, False))
            If Not P1 Is Nothing AndAlso (P1.y >= Point.y And P1.y <= H) Then
                Return P1
            End If
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Gives the x of the lower point, or p2's on a tie; paired with the larger y at the call site,
    ''' this yields the corner between two edges.
    ''' </summary>
    Private Function get_x_for_min_y(p1 As Vector2F, p2 As Vector2F) As Single
        If p1.y < p2.y Then Return p1.x Else Return p2.x
    End Function

    ''' <summary>
    ''' Each element record is the BFILE_ELEMENT tag with a count taken from DrawingPoints, a 1/0
    ''' flag, then the x,y pairs of RelativePoints. Both arrays must therefore have equal length,
    ''' which PostSetPoints ensures when called after the last point change.
    ''' </summary>
    Public Sub Serialize(nfile As FileStream)
        FileUtilities.BDataFileBracketAdd(nfile)
        FileUtilities.BinaryWrite(nfile, BFILE_PURPOSE, CInt(Purpose))
        If Not Elements Is Nothing Then
            For Each lme As LocalMeshElement In Elements
                FileUtilities.BinaryWrite(nfile, BFILE_ELEMENT, lme.DrawingPoints.Count)
                If lme.DifferentAppearance Then
                    BinWrite.Put(nfile, 1)
                Else
                    BinWrite.Put(nfile, 0)
                End If
                For Each p As Vector2F In lme.RelativePoints
                    BinWrite.Put(nfile, p.x)
                    BinWrite.Put(nfile, p.y)
                Next
            Next
        End If
        FileUtilities.BDataFileBracketClose(nfile)
    End Sub

    ''' <summary>
    ''' Mirrors Serialize, dispatching on tag codes until the closing bracket code; any other code
    ''' raises error 200. Elements read here are appended to Elements.
    ''' </summary>
    Public Sub inSerialize(nfile As FileStream)
        FileUtilities.BFileCheckAdd(nfile)
        Dim tb As Byte = BinRead.GetCode(nfile)
        Dim LME As LocalMeshElement
        Dim c As Integer
        Dim p As Integer
        Dim x, y As Single
        Dim diff As Integer
        Do While tb <> FileUtilities.BDATAFILE_BRACKET_CLOSE 'end of file
            Select Case tb
                Case BFILE_PURPOSE
                    Purpose = BinRead.GetInteger(nfile)
                Case BFILE_ELEMENT
                    LME = New LocalMeshElement(Me)
                    c = BinRead.GetInteger(nfile)
                    diff = BinRead.GetInteger(nfile)
                    If diff = 0 Then LME.DifferentAppearance = False Else LME.DifferentAppearance = True
                    For p = 0 To c - 1
                        x = BinRead.GetSingle(nfile)
                        y = BinRead.GetSingle(nfile)
                        LME.RelativePoints.Add(New Vector2F(x, y, 0, False))
                    Next
                    ' With load True, the mesh origin is subtracted from the stored points.
                    LME.PostSetPoints(True)
                    Elements.Add(LME)
                Case Else
                    Error 200
            End Select
            tb = BinRead.GetCode(nfile)
        Loop
        ' Consumes the code that follows the closing bracket tag which ended the loop.
        BinRead.GetCode(nfile)
    End Sub

    Public Enum PurposeEnum
        General
        Arch
    End Enum
End Class

''' <summary>
''' One filled polygon of a LocalMesh; DrawingPoints holds its corners as PointF for GDI+ drawing.
''' </summary>
Public Class LocalMeshElement

    Public ParentMesh As LocalMesh
    Public RelativePoints As Vector2FCollection
    Public DrawingPoints() As PointF
    ''' <summary>
    ''' True selects the darker brush; the generators set it only on voussoirs.
    ''' </summary>
    Public DifferentAppearance As Boolean

    Private brush, brush2 As SolidBrush

    Public Sub New(mesh As LocalMesh)
        ParentMesh = mesh
        RelativePoints = New Vector2FCollection
        brush = New SolidBrush(Color.FromArgb(80, Color.Orange))
        brush2 = New SolidBrush(Color.FromArgb(80, Color.DarkOrange))
    End Sub

    ''' <summary>
    ''' Corners are added with tolerance 1, so a corner matching an earlier one is dropped and a
    ''' degenerate quad becomes a triangle. This happens in an arch's first filler, where newp1 and
    ''' oldprev are both (0,0).
    ''' </summary>
    Public Sub New(mesh As LocalMesh, p0 As Vector2F, p1 As Vector2F, p2 As Vector2F, p3 As Vector2F, Optional different As Boolean = False)
        Dim PointEspResult As Single = 1
        ParentMesh = mesh
        RelativePoints = New Vector2FCollection
        RelativePoints.AddIfNotPresent(New Vector2F(p0), PointEspResult)
        RelativePoints.AddIfNotPresent(New Vector2F(p1), PointEspResult)
        RelativePoints.AddIfNotPresent(New Vector2F(p2), PointEspResult)
        RelativePoints.AddIfNotPresent(New Vector2F(p3), PointEspResult)
        brush = New SolidBrush(Color.FromArgb(80, Color.Orange))
        brush2 = New SolidBrush(Color.FromArgb(80, Color.DarkOrange))
        DifferentAppearance = different
        PostSetPoints()
    End Sub

    Public Sub New(mesh As LocalMesh, p0 As Vector2F, p1 As Vector2F, p2 As Vector2F, p3 As Vector2F, p4 As Vector2F, Optional different As Boolean = False)
        Dim PointEspResult As Single = 1
        ParentMesh = mesh
        RelativePoints = New Vector2FCollection
        RelativePoints.AddIfNotPresent(New Vector2F(p0), PointEspResult)
        RelativePoints.AddIfNotPresent(New Vector2F(p1), PointEspResult)
        RelativePoints.AddIfNotPresent(New Vector2F(p2), PointEspResult)
        RelativePoints.AddIfNotPresent(New Vector2F(p3), PointEspResult)
        RelativePoints.AddIfNotPresent(New Vector2F(p4), PointEspResult)
        brush = New SolidBrush(Color.FromArgb(80, Color.Orange))
        brush2 = New SolidBrush(Color.FromArgb(80, Color.DarkOrange))
        DifferentAppearance = different
        PostSetPoints()
    End Sub

    ''' <summary>
    ''' Sizes DrawingPoints to RelativePoints; with no points, ReDim to -1 gives an empty array. The
    ''' origin is subtracted only when load is True.
    ''' </summary>
    Public Sub PostSetPoints(Optional load As Boolean = False)
        Dim zero As Vector2F = New Vector2F(0, 0, 0, False)
        If load Then zero = ParentMesh.Origin
        ReDim DrawingPoints(RelativePoints.Count - 1)
        For i As Integer = 0 To RelativePoints.Count - 1
            DrawingPoints(i) = New PointF(RelativePoints(i).x - zero.x, RelativePoints(i).y - zero.y)
        Next
    End Sub

    ''' <summary>
    ''' Translates by the mesh origin, fills and outlines, then translates back by the same amount
    ''' so the caller's transform is unchanged.
    ''' </summary>
    Public Sub Draw(gr As Graphics)
        Dim origin As Vector2F = ParentMesh.Origin
        gr.TranslateTransform(origin.x, origin.y)
        If DifferentAppearance Then
            gr.FillPolygon(brush2, DrawingPoints)
        Else
            gr.FillPolygon(brush, DrawingPoints)
        End If
        gr.DrawPolygon(Pens.Black, DrawingPoints)
        gr.TranslateTransform(-origin.x, -origin.y)
    End Sub

    ''' <summary>
    ''' Returns corner i in region terms, that is, the stored point plus the mesh origin.
    ''' </summary>
    Public Function GetAbsolutePoint(i As Integer) As Vector2F
        Return RelativePoints(i).Summed(ParentMesh.Origin)
    End Function
End Class

Public Class LocalMeshElementCollection
    Inherits System.Collections.CollectionBase

    Public Sub Add(LocalMeshElement As LocalMeshElement)
        List.Add(LocalMeshElement)
    End Sub

    Default Public Property LocalMeshElementCollection(index As Integer) As LocalMeshElement
        Get
            Return List(index)
        End Get
        Set(Value As LocalMeshElement)
            List(index) = Value
        End Set
    End Property

End Class
