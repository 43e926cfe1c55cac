' Wraps a Panel for stress checks by projecting its four nodes into the wall's local reference
' system. This gives a 2D elevation polygon (WallPoints) and a section-cut rectangle that spans
' the panel's x-range and its thickness. Forces and their positions are given at the lower and
' upper edges and are interpolated linearly in z at any section-cut level. An optional applied
' force adds a step at AppliedForceLevel. The drawing methods render the elevation with the panel
' id, a floor-load arrow and the section rectangle. GetMeanX and the marked flag are what the
' panel collection uses to visit panels in x order.
Imports BaseLyr

Public Class StressCheckerPanel
    Public Panel As Panel
    Public LowerForce As Single
    Public LowerForcePosition As Single
    Public UpperForce As Single
    Public UpperForcePosition As Single
    Public UpperForceTransversalPosition As Single
    Public FloorDownload As Single ' single value applied to uppermost edge of the panel section cut

    Public AppliedForceX As Single
    Public AppliedForceZ As Single
    Public AppliedForceLevel As Single

    Public WallPoints(3) As PointF

    Public SectionCutPoints(3) As PointF

    Public marked As Boolean

    Public Font As New Font("Segoe UI", 10)

    ''' <summary>
    ''' The Panel must have a Wall and nodes 0 to 3, because the points are computed at once from
    ''' them.
    ''' </summary>
    Public Sub New(ByVal p As Panel)
        Panel = p
        marked = False
        UpdatePanelPoints()
    End Sub

    Public Sub New(ByVal other As StressCheckerPanel)
        CopyFrom(other)
    End Sub

    ''' <summary>
    ''' Copies only the panel, marked flag and the four lower and upper values; FloorDownload, the
    ''' applied-force fields and the transversal position are left unchanged. The points are
    ''' recomputed from the panel rather than copied. Returns Me so the call can be chained.
    ''' </summary>
    Public Function CopyFrom(ByVal other As StressCheckerPanel) As StressCheckerPanel
        Panel = other.Panel
        marked = other.marked
        LowerForce = other.LowerForce
        LowerForcePosition = other.LowerForcePosition
        UpperForce = other.UpperForce
        UpperForcePosition = other.UpperForcePosition
        UpdatePanelPoints()
        Return Me
    End Function

    ''' <summary>
    ''' Local z is dropped for the elevation. The section rectangle takes its x extent from nodes 0
    ''' and 1, and its height runs from 0 up to the thickness, ordered top-left, top-right,
    ''' bottom-right, bottom-left.
    ''' </summary>
    Private Sub UpdatePanelPoints()
        Dim theWall As Surface = Panel.Wall
        Dim point0 As Vector3F = theWall.GetReferenceSystem.ConvertFromGlobal(Panel.Node(0).GetAsVector3F)
        Dim point1 As Vector3F = theWall.GetReferenceSystem.ConvertFromGlobal(Panel.Node(1).GetAsVector3F)
        Dim point2 As Vector3F = theWall.GetReferenceSystem.ConvertFromGlobal(Panel.Node(2).GetAsVector3F)
        Dim point3 As Vector3F = theWall.GetReferenceSystem.ConvertFromGlobal(Panel.Node(3).GetAsVector3F)
        Dim Thick As Single = Panel.GetThickness
        WallPoints(0) = New PointF(point0.x, point0.y)
        WallPoints(1) = New PointF(point1.x, point1.y)
        WallPoints(2) = New PointF(point2.x, point2.y)
        WallPoints(3) = New PointF(point3.x, point3.y)
        SectionCutPoints(0) = New PointF(point0.x, Thick)
        SectionCutPoints(1) = New PointF(point1.x, Thick)
        SectionCutPoints(2) = New PointF(point1.x, 0)
        SectionCutPoints(3) = New PointF(point0.x, 0)
    End Sub

    ''' <summary>
    ''' The z range comes from nodes 0 and 2, taken as opposite corners, so their z values must
    ''' differ. Without an applied force the value is linear from LowerForce at zmin to UpperForce
    ''' at zmax. For example, Lower 10, Upper 20, zmin 0, zmax 300 and z 150 give 15.
    ''' </summary>
    Public Function SectionCutForce(ByVal z As Single) As Single
        Dim zmin As Single = Min(Panel.Node(0).z, Panel.Node(2).z)
        Dim zmax As Single = Max(Panel.Node(0).z, Panel.Node(2).z)

        If AppliedForceZ = 0 Then
            Return (UpperForce - LowerForce) * (z - zmin) / (zmax - zmin) + LowerForce
        Else
            ' With an applied force the base line runs from LowerForce minus AppliedForceZ up to
            ' UpperForce, and at or below the level AppliedForceZ is added back. For example, take
            ' Lower 10, Upper 20, AppliedZ 4, z from 0 to 100 and a level of 50. Then z 25 gives
            ' 9.5 + 4 = 13.5 and z 75 gives 16.5, so the ends still match 10 and 20.
            If z > AppliedForceLevel Then
                Return (UpperForce - (LowerForce - AppliedForceZ)) * (z - zmin) / (zmax - zmin) + (LowerForce - AppliedForceZ)
            Else
                Return (UpperForce - (LowerForce - AppliedForceZ)) * (z - zmin) / (zmax - zmin) + (LowerForce - AppliedForceZ) + AppliedForceZ
            End If
        End If

    End Function

    ''' <summary>
    ''' Same linear interpolation over the node 0 and node 2 z range, applied to the force
    ''' positions.
    ''' </summary>
    Public Function SectionCutForcePosition(ByVal z As Single) As Single
        Dim zmin As Single = Min(Panel.Node(0).z, Panel.Node(2).z)
        Dim zmax As Single = Max(Panel.Node(0).z, Panel.Node(2).z)
        Return (UpperForcePosition - LowerForcePosition) * (z - zmin) / (zmax - zmin) + LowerForcePosition
    End Function

    Public Function SectionCutForce(ByVal SectionCut As SectionCut) As Single
        Return SectionCutForce(SectionCut.Level)
    End Function

    Public Function SectionCutForcePosition(ByVal SectionCut As SectionCut) As Single
        Return SectionCutForcePosition(SectionCut.Level)
    End Function

    ''' <summary>
    ''' Panels count as adjacent when any x end of one lies within 5 units of any x end of the
    ''' other. Panels that overlap but whose ends are farther apart are not adjacent.
    ''' </summary>
    Public Function IsAdjacent(ByVal p As StressCheckerPanel)
        Dim x0 As Single = SectionCutPoints(0).X
        Dim x1 As Single = SectionCutPoints(1).X
        Dim px0 As Single = p.SectionCutPoints(0).X
        Dim px1 As Single = p.SectionCutPoints(1).X
        Dim eps As Single = 5

        If Math.Abs(x0 - px0) < eps Then
            Return True
        ElseIf Math.Abs(x0 - px1) < eps Then
            Return True
        ElseIf Math.Abs(x1 - px0) < eps Then
            Return True
        ElseIf Math.Abs(x1 - px1) < eps Then
            Return True
        Else
            Return False
        End If

    End Function

    Public Function GetMeanX() As Single
        Return (SectionCutPoints(0).X + SectionCutPoints(1).X) * 0.5
    End Function

    ''' <summary>
    ''' The current transform is saved before the label is drawn. The origin moves to the midpoint
    ''' of corners 0 and 2, and y is flipped so the id text is not drawn mirrored. The saved
    ''' transform is restored so later drawing is unaffected.
    ''' </summary>
    Public Sub DrawProspect(ByVal gr As Graphics, ByVal brush As Brush, ByVal pen As Pen)
        gr.FillPolygon(brush, WallPoints)
        gr.DrawPolygon(pen, WallPoints)
        Dim mt As System.Drawing.Drawing2D.Matrix = gr.Transform
        gr.TranslateTransform((WallPoints(0).X + WallPoints(2).X) * 0.5, (WallPoints(0).Y + WallPoints(2).Y) * 0.5)
        gr.ScaleTransform(1, -1)
        If Me.Panel IsNot Nothing Then
            gr.DrawString(Trim(Str(Me.Panel.Id)), Font, Brushes.DarkCyan, New PointF(0, 0), sfCenter)
        End If
        gr.Transform = mt
    End Sub

    ''' <summary>
    ''' Length is -FloorDownload times 5/10, so a load of 10 gives -5. The arrow then runs from 5
    ''' units past the top edge (the larger y of corners 0 and 2) onto that edge, at the panel's
    ''' mean x.
    ''' </summary>
    Public Sub DrawProspectForces(ByVal gr As Graphics)
        If Me.FloorDownload <> 0 Then
            Dim VectMaxScale As Single = 5
            Dim ForceMax As Single = 10
            Dim length As Single = -Me.FloorDownload * VectMaxScale / ForceMax
            UtilDrawing.DrawArrow(gr, _
                                  New Vector2F(Me.GetMeanX, Max(Me.WallPoints(0).Y, Me.WallPoints(2).Y) - length, 0, False), _
                                  New Vector2F(Me.GetMeanX, Max(Me.WallPoints(0).Y, Me.WallPoints(2).Y), 0, False), _
                                  0.3, -0.3, -0.1, Brushes.Magenta, Pens.White)
        End If
    End Sub

    Public Function DrawSectionCut(ByVal gr As Graphics, ByVal brush As Brush, ByVal pen As Pen)
        gr.FillPolygon(brush, SectionCutPoints)
        gr.DrawPolygon(pen, SectionCutPoints)
    End Function

End Class
