' Keeps a floor's texture type and builds polylines showing it around the floor's centre. Single,
' directional and uniform textures draw double-headed arrows, and Custom draws a curved symbol.
' Each setter sets Type, scales the arrow length D from the parent floor's edge distances, and
' fills Points1st and Points2nd. Draw then strokes these arrays. CopyFrom and the SetFrom
' overloads rebuild the texture from another texture or body through those setters, so geometry
' always comes from this instance's own Parent. EdgeQuota holds per-edge shares used only by
' Custom.
Imports System.Math
Imports lang3dm
Imports ThemeManagementUI.ShowMessage
Public Class TDBFloorTexture
    Public Parent As TDBFloor
    Public Type As FloorTexture.TextureTypes
    Public Direction As TDBPoint
    ''' <summary>
    ''' Per-edge shares for Custom. SetCustom resizes it to the floor's point count, each share
    ''' starting at 1/n, so 4 points give 0.25 each.
    ''' </summary>
    Public EdgeQuota(100) As Single
    Public ProportionalEdge As Boolean
    Public NewSetting As Boolean
    Public ErrorState As Boolean

    Public NormalPen As Pen
    Public ErrorPen As Pen
    Public BackPen As Pen

    Public Points1st() As PointF
    Public Points2nd() As PointF

    ''' <summary>
    ''' Arrow half-length. Every setter makes it 0.8 of a parent edge distance, and all arrow
    ''' geometry scales with it.
    ''' </summary>
    Private D As Single

    ''' <summary>
    ''' Head shape as fractions of D: each head point lies h*D back from its tip and w*D sideways.
    ''' With D = 2 that is 0.6 back and 0.4 across.
    ''' </summary>
    Private w As Single = 0.2
    Private h As Single = 0.3

    ''' <summary>
    ''' SetDefault reads Parent.Points, so parent_ must already have its points.
    ''' </summary>
    Public Sub New(ByVal parent_ As TDBFloor)
        Parent = parent_
        NormalPen = New Pen(Color.Black, 1)
        ErrorPen = New Pen(Color.Red, 1)
        BackPen = New Pen(Color.White, 3)
        ErrorState = False
        SetDefault()
        ProportionalEdge = False
        NewSetting = False
    End Sub

#Region "COPY & SET"
    ''' <summary>
    ''' Goes through the setters so geometry is rebuilt for this floor. For Custom, EdgeQuota is
    ''' copied up to this array's upper bound, so the source array must be at least as long. An
    ''' unknown type only shows a message.
    ''' </summary>
    Public Sub CopyFrom(ByVal source As TDBFloorTexture)
        Select Case source.Type
            Case FloorTexture.TextureTypes.None
                SetNone()
            Case FloorTexture.TextureTypes.Single02
                SetSingle02()
            Case FloorTexture.TextureTypes.Single13
                SetSingle13()
            Case FloorTexture.TextureTypes.Uniform02
                SetUniform02()
            Case FloorTexture.TextureTypes.Uniform13
                SetUniform13()
            Case FloorTexture.TextureTypes.Direction
                SetDirection(New TDBPoint(source.Direction))
            Case FloorTexture.TextureTypes.Custom
                SetCustom()
                Dim i As Integer
                For i = 0 To EdgeQuota.GetUpperBound(0)
                    EdgeQuota(i) = source.EdgeQuota(i)
                Next
                ProportionalEdge = source.ProportionalEdge
            Case Else
                ShowMsg(Language.GetFromDictionary("TDBFloorTexture", "TDBFloorTexture_Msg001"))
        End Select
    End Sub
    Public Sub SetDefault()
        ' No points gives None, exactly four gives Single02, and any other count gives Custom.
        If Parent.Points.Count = 0 Then SetNone() : Exit Sub
        If Parent.Points.Count = 4 Then SetSingle02() : Exit Sub
        SetCustom()
    End Sub
    Public Sub SetNone()
        Type = FloorTexture.TextureTypes.None
        SetNoArrow()
    End Sub
    Public Sub SetSingle02()
        D = 0.8 * Parent.DistanceEdge(0)
        Type = FloorTexture.TextureTypes.Single02
        SetNoArrow()
        SetArrow(0)
    End Sub
    Public Sub SetSingle13()
        D = 0.8 * Parent.DistanceEdge(1)
        Type = FloorTexture.TextureTypes.Single13
        SetNoArrow()
        SetArrow(1)
    End Sub
    Public Sub SetUniform02()
        D = 0.8 * Parent.DistanceEdgeMin()
        Type = FloorTexture.TextureTypes.Uniform02
        ' Arrows are built across edge 0 and edge 1, so Uniform02 and Uniform13 produce the same
        ' drawing.
        SetArrow(0, False)
        SetArrow(1, True)
    End Sub
    Public Sub SetUniform13()
        D = 0.8 * Parent.DistanceEdgeMin()
        Type = FloorTexture.TextureTypes.Uniform13
        SetArrow(0, False)
        SetArrow(1, True)
    End Sub
    Public Sub SetDirection(ByVal dir As TDBPoint)
        D = CSng(0.8 * Parent.DistanceEdgeMin)
        Type = FloorTexture.TextureTypes.Direction
        ' Stores a clone, and SetArrow then normalizes that clone in place.
        Direction = dir.Clone
        SetNoArrow()
        SetArrow(Direction)
    End Sub
    Public Sub SetCustom()
        D = 0.8 * Parent.DistanceEdgeMin()
        ' Quotas and the symbol are reset only when switching into Custom. If the texture is
        ' already Custom, only D changes, and the existing quotas and points are kept.
        If Type <> FloorTexture.TextureTypes.Custom Then
            Type = FloorTexture.TextureTypes.Custom
            Dim n As Integer = Parent.Points.Count
            ReDim EdgeQuota(n - 1)
            Dim i As Integer
            ' For example, 5 points give 0.2 per edge, summing to 1.
            Dim InitialValue As Single = 1 / n
            For i = 0 To n - 1
                EdgeQuota(i) = InitialValue
            Next
            SetCustomArrow()
        End If
    End Sub
    ''' <summary>
    ''' i must be within EdgeQuota's bounds; no other check is made.
    ''' </summary>
    Public Sub SetCustomEdge(ByVal i As Integer, ByVal quota As Single, ByVal prop As Boolean, ByVal news As Boolean)
        EdgeQuota(i) = quota
        ProportionalEdge = prop
        NewSetting = news
    End Sub
    ''' <summary>
    ''' Recomputes the drawing for the current type from the floor's current shape, then asks the
    ''' parent floor's parent to refresh its form.
    ''' </summary>
    Public Sub UpdateArrow()
        Select Case Type
            Case FloorTexture.TextureTypes.None
                SetNone()
            Case FloorTexture.TextureTypes.Single02
                SetSingle02()
            Case FloorTexture.TextureTypes.Single13
                SetSingle13()
            Case FloorTexture.TextureTypes.Direction
                SetDirection(Direction)
                ' SetDirection has already built this arrow, so this repeats it from the
                ' now-normalized Direction.
                SetArrow(Direction)
            Case FloorTexture.TextureTypes.Custom
                D = 0.8 * Parent.DistanceEdgeMin()
                SetCustomArrow()
            Case FloorTexture.TextureTypes.Uniform02
                SetUniform02()
            Case FloorTexture.TextureTypes.Uniform13
                SetUniform13()
        End Select
        Parent.Parent.RefreshForm()
    End Sub
    ''' <summary>
    ''' A Custom texture maps to None here and in the TDBFloor overload, whereas the SimpleBody
    ''' overload keeps Custom together with its quotas.
    ''' </summary>
    Public Sub SetFrom(ByVal e As BodyElementary)
        If e.Texture Is Nothing Then SetNone() : Exit Sub
        Select Case e.Texture.Type
            Case FloorTexture.TextureTypes.None
                SetNone()
            Case FloorTexture.TextureTypes.Single02
                SetSingle02()
            Case FloorTexture.TextureTypes.Single13
                SetSingle13()
            Case FloorTexture.TextureTypes.Uniform02
                SetUniform02()
            Case FloorTexture.TextureTypes.Uniform13
                SetUniform13()
            Case FloorTexture.TextureTypes.Direction
                SetDirection(New TDBPoint(e.Texture.Direction.x, e.Texture.Direction.y))
            Case FloorTexture.TextureTypes.Custom
                SetNone()
        End Select
    End Sub
    Public Sub SetFrom(ByVal sb As SimpleBody)
        If sb.Texture Is Nothing Then SetNone() : Exit Sub
        Select Case sb.Texture.Type
            Case FloorTexture.TextureTypes.None
                SetNone()
            Case FloorTexture.TextureTypes.Single02
                SetSingle02()
            Case FloorTexture.TextureTypes.Single13
                SetSingle13()
            Case FloorTexture.TextureTypes.Uniform02
                SetUniform02()
            Case FloorTexture.TextureTypes.Uniform13
                SetUniform13()
            Case FloorTexture.TextureTypes.Direction
                SetDirection(New TDBPoint(sb.Texture.Direction.x, sb.Texture.Direction.y))
            Case FloorTexture.TextureTypes.Custom
                SetCustom()
                ' Copies sb.nNodes quotas into an EdgeQuota sized by this floor's point count, so
                ' the two counts must agree.
                For i As Integer = 0 To sb.nNodes - 1
                    SetCustomEdge(i, sb.Texture.CustomEdgeQuota(i), sb.Texture.ProportionalEdge, sb.Texture.NewSetting)
                Next
        End Select
    End Sub

    Public Sub SetFrom(ByVal e As TDBFloor)
        If e.Texture Is Nothing Then SetNone() : Exit Sub
        Select Case e.Texture.Type
            Case FloorTexture.TextureTypes.None
                SetNone()
            Case FloorTexture.TextureTypes.Single02
                SetSingle02()
            Case FloorTexture.TextureTypes.Single13
                SetSingle13()
            Case FloorTexture.TextureTypes.Uniform02
                SetUniform02()
            Case FloorTexture.TextureTypes.Uniform13
                SetUniform13()
            Case FloorTexture.TextureTypes.Direction
                SetDirection(New TDBPoint(e.Texture.Direction.x, e.Texture.Direction.y))
            Case FloorTexture.TextureTypes.Custom
                SetNone()
        End Select
    End Sub

#End Region

#Region "Draw"
    ''' <summary>
    ''' Each polyline is drawn first with the 3 px white pen and then with a 1 px black or red pen
    ''' on top, giving a white halo. Null arrays are skipped.
    ''' </summary>
    Public Sub Draw(ByVal gr As Graphics)
        If Points1st IsNot Nothing Then
            gr.DrawLines(BackPen, Points1st)
            If ErrorState = True Then
                gr.DrawLines(ErrorPen, Points1st)
            Else
                gr.DrawLines(NormalPen, Points1st)
            End If
        End If
        If Points2nd IsNot Nothing Then
            gr.DrawLines(BackPen, Points2nd)
            If ErrorState = True Then
                gr.DrawLines(ErrorPen, Points2nd)
            Else
                gr.DrawLines(NormalPen, Points2nd)
            End If
        End If
    End Sub
#End Region

#Region "Aux"
    ''' <summary>
    ''' Builds a single-headed arrow from the centre: the centre, the tip at D along dir, then the
    ''' head point. It normalizes the caller's dir in place.
    ''' </summary>
    Private Sub SetHalfArrow(ByVal dir As TDBPoint, Optional ByVal Second As Boolean = False)
        Dim O As TDBPoint = Parent.GCentre
        Dim Vertex As New TDBPoint(O)

        dir.Normalize()
        ' Set Arrow
        '   Vertex
        Vertex.Sum(dir.MultipliedBy(D))
        '   Start
        Dim p As New TDBPoint
        ' p is derived from dir by SetPerp and gives the sideways offset of the head.
        p.Point.SetPerp(dir.Point)
        Dim Start As New TDBPoint(Vertex)
        Start.Sum(p.MultipliedBy(w * D))
        Start.Sum(dir.MultipliedBy(-1 * h * D))

        If Second Then
            ReDim Points2nd(2)
            Points2nd(0) = New PointF(O.x, O.y)
            Points2nd(1) = New PointF(Vertex.x, Vertex.y)
            Points2nd(2) = New PointF(Start.x, Start.y)
        Else
            ReDim Points1st(2)
            Points1st(0) = New PointF(O.x, O.y)
            Points1st(1) = New PointF(Vertex.x, Vertex.y)
            Points1st(2) = New PointF(Start.x, Start.y)
        End If
    End Sub
    ''' <summary>
    ''' Double-headed arrow through the centre with tips at plus and minus D along dir and heads on
    ''' opposite sides. The order head1, tip1, tip2, head2 yields one four-point polyline. Like
    ''' SetHalfArrow, it normalizes dir in place.
    ''' </summary>
    Private Sub SetArrow(ByVal dir As TDBPoint, Optional ByVal Second As Boolean = False)
        Dim O As TDBPoint = Parent.GCentre
        Dim p As New TDBPoint
        dir.Normalize()
        p.Point.SetPerp(dir.Point)

        Dim Vertex1 As New TDBPoint(O)
        Vertex1.Sum(dir.MultipliedBy(D))
        Dim Start1 As New TDBPoint(Vertex1)
        Start1.Sum(p.MultipliedBy(w * D))
        Start1.Sum(dir.MultipliedBy(-1 * h * D))

        Dim Vertex2 As New TDBPoint(O)
        Vertex2.Sum(dir.MultipliedBy(-D))
        Dim Start2 As New TDBPoint(Vertex2)
        Start2.Sum(p.MultipliedBy(-w * D))
        Start2.Sum(dir.MultipliedBy(1 * h * D))

        If Second Then
            ReDim Points2nd(3)
            Points2nd(0) = New PointF(Start1.x, Start1.y)
            Points2nd(1) = New PointF(Vertex1.x, Vertex1.y)
            Points2nd(2) = New PointF(Vertex2.x, Vertex2.y)
            Points2nd(3) = New PointF(Start2.x, Start2.y)
        Else
            ReDim Points1st(3)
            Points1st(0) = New PointF(Start1.x, Start1.y)
            Points1st(1) = New PointF(Vertex1.x, Vertex1.y)
            Points1st(2) = New PointF(Vertex2.x, Vertex2.y)
            Points1st(3) = New PointF(Start2.x, Start2.y)
        End If
    End Sub
    ''' <summary>
    ''' Does nothing unless the floor has exactly four points. The direction runs from the midpoint
    ''' of edge i to the midpoint of the opposite edge; for i = 1 that is from the midpoint of
    ''' points 1 and 2 to the midpoint of points 3 and 0.
    ''' </summary>
    Private Sub SetArrow(ByVal i As Integer, Optional ByVal Second As Boolean = False)
        If Parent.Points.Count = 4 Then
            Dim k As Integer = i + 1
            If k > 3 Then k = 0

            Dim m As Integer
            If i = 0 Then m = 2
            If i = 1 Then m = 3
            If i = 2 Then m = 0
            If i = 3 Then m = 1
            Dim n As Integer = m + 1
            If n > 3 Then n = 0
            Dim p1 As New TDBPoint
            Dim p3 As New TDBPoint
            p1.AssignToMidPoint(Parent.Points.TDBPointCollection(i), Parent.Points.TDBPointCollection(k), 0.5F)
            p3.AssignToMidPoint(Parent.Points.TDBPointCollection(m), Parent.Points.TDBPointCollection(n), 0.5F)
            Dim dir As New TDBPoint(p3)
            dir.Subtr(p1)
            SetArrow(dir, Second)
        End If
    End Sub
    ''' <summary>
    ''' Custom symbol: a stroke of length 2D through o, which sits D/2 from the centre along the
    ''' first axis, joined at one end to an arc of radius D/2 centred at c. The arc runs from p2 to
    ''' p3, and the line ends back at o, giving 5 + N points in total.
    ''' </summary>
    Public Sub SetCustomArrow()
        Dim Onode As New TDBPoint(0, 1, 0, False)
        Dim Oarrow As New TDBPoint(1, 0, 0, False)

        Dim o As New TDBPoint(Parent.GCentre)
        o.Sum(Oarrow.MultipliedBy(CSng(-D * 0.5)))
        Dim v As New TDBPoint(o)
        v.Sum(Onode.MultipliedBy(-D))
        Dim p1 As New TDBPoint(o)
        p1.Sum(Onode.MultipliedBy(D))

        Dim p2 As New TDBPoint(p1)
        p2.Sum(Oarrow.MultipliedBy(D / 2))
        Dim p3 As New TDBPoint(o)
        p3.Sum(Oarrow.MultipliedBy(D / 2))
        Dim c As New TDBPoint(CSng(0.5 * (p2.x + p3.x)), CSng(0.5 * (p2.y + p3.y)))

        Dim N As Integer = 6
        ReDim Points1st(4 + N)
        Points1st(0) = New PointF(v.x, v.y)
        Points1st(1) = New PointF(p1.x, p1.y)
        Points1st(2) = New PointF(p2.x, p2.y)
        ' With N = 6, dt is pi/7, so the six points fall strictly between angle 0 at p2 and angle
        ' pi at p3.
        Dim dt As Single = PI / (N + 1)
        For i As Integer = 1 To N
            Points1st(2 + i) = New PointF(c.x + D * 0.5 * Sin(dt * i), c.y + D * 0.5 * Cos(dt * i))
        Next
        Points1st(3 + N) = New PointF(p3.x, p3.y)
        Points1st(4 + N) = New PointF(o.x, o.y)
        Points2nd = Nothing
    End Sub
    ''' <summary>
    ''' Clearing both arrays makes Draw paint nothing.
    ''' </summary>
    Public Sub SetNoArrow()
        Points1st = Nothing
        Points2nd = Nothing
    End Sub
#End Region

End Class
