' Turns a wall body's geometry and analysis results into section-cut data. Nodes are projected
' into the wall's local plane as WallPoints, and a horizontal cut through the body becomes a strip
' as wide as the cut span and as tall as the thickness (SectionCutPoints). Spring responses on the
' lower and upper interfaces are summed into resultant forces with force-weighted x positions.
' SectionCutForce(SectionCut) sets the analysis step and load context, refreshes the resultants
' and interpolates them to the cut level, while UpdateSectionCutPoints supplies the
' SectionCutRatio and SectionCutCrossPoint that the refresh reads. The collection hands out
' unmarked bodies in increasing mean x, marking each one as it goes.
Imports BaseLyr
Imports lang3dm
Imports System.Runtime.InteropServices
Imports System.Drawing.Imaging


Public Class StressCheckerBody
    Public Body As Body

    ''' <summary>
    ''' Interface resultants and their local x positions, written by RetrieveForcesBodies and
    ''' carried over by CopyFrom.
    ''' </summary>
    Public LowerForce As Single
    Public LowerForcePosition As Single
    Public UpperForce As Single
    Public UpperForcePosition As Single
    Public UpperForceTransversalPosition As Single
    ''' <summary>
    ''' Vertical floor load on the body. RetrieveForcesBodies scales it by SectionCutRatio into the
    ''' upper resultant, and DrawProspectForces draws nothing while it is zero.
    ''' </summary>
    Public FloorDownload As Single

    ''' <summary>
    ''' Applied force components and the level they act at, combined over the current load
    ''' combination. All three are zero when the body has no AppliedForcesSource.
    ''' </summary>
    Public AppliedForceX As Single
    Public AppliedForceZ As Single
    Public AppliedForceLevel As Single

    ''' <summary>
    ''' WallPoints is resized to the node count by UpdateBodyPoints. SectionCutPoints always holds
    ''' the four corners of the cut strip.
    ''' </summary>
    Public WallPoints(3) As PointF
    Public SectionCutPoints(3) As PointF

    ''' <summary>
    ''' Set and cleared by the collection's GetMin and Reset so that each body is handed out once
    ''' per pass.
    ''' </summary>
    Public marked As Boolean

    Public Font As New Drawing.Font("Segoe UI", 10)

    ''' <summary>
    ''' Cut span divided by the body's full x width, set by UpdateSectionCutPoints. It stays at 1
    ''' until then, so the whole floor load goes to the upper resultant.
    ''' </summary>
    Public SectionCutRatio As Single = 1


    ''' <summary>
    ''' Far end of the cut on the body outline, set by UpdateSectionCutPoints. Its x decides which
    ''' upper-interface springs are counted.
    ''' </summary>
    Public SectionCutCrossPoint As Vector3F

    ''' <summary>
    ''' Analysis context and zero-based result step taken from the last SectionCut passed in. nStep
    ''' stays 0 until an analysis is seen.
    ''' </summary>
    Private aus As AUStatic
    Private nStep As Integer

    ''' <summary>
    ''' Local geometry is built at once, so the body must already have a wall, nodes and a
    ''' thickness.
    ''' </summary>
    Sub New(ByVal b As Body)
        Me.Body = b
        marked = False
        UpdateBodyPoints()
    End Sub

    Sub New(ByVal other As StressCheckerBody)
        CopyFrom(other)
    End Sub

    ''' <summary>
    ''' Only the body, the marked flag and the interface resultants are taken from other. The points
    ''' are rebuilt from the body, and fields such as FloorDownload, the applied force values and
    ''' SectionCutRatio are not copied. Returns Me so the call can be chained.
    ''' </summary>
    Public Function CopyFrom(ByVal other As StressCheckerBody) As StressCheckerBody
        Me.Body = other.Body
        Me.marked = other.marked
        Me.LowerForce = other.LowerForce
        Me.LowerForcePosition = other.LowerForcePosition
        Me.UpperForce = other.UpperForce
        Me.UpperForcePosition = other.UpperForcePosition

        UpdateBodyPoints()

        Return Me
    End Function

    ''' <summary>
    ''' Projects every node into the wall's reference system and keeps local x/y as WallPoints. It
    ''' resets SectionCutPoints to a full-width strip from min to max x, with height from thickness
    ''' t down to 0.
    ''' </summary>
    Private Sub UpdateBodyPoints()
        Dim w As Surface = Body.Wall
        Dim p3DL As New List(Of Vector3F)
        Dim p3DTemp As Vector3F

        For Each n As Node In Body.Node
            p3DTemp = w.GetReferenceSystem().ConvertFromGlobal(n.GetAsVector3F())
            p3DL.Add(p3DTemp)
        Next

        Dim t As Single = Body.GetThickness()

        ' Sized to the actual node count so that triangles and quadrilaterals both fill the array
        ' exactly.
        ReDim WallPoints(Body.Node.Length - 1)
        Dim X(Body.Node.Length - 1) As Single

        For i As Integer = 0 To p3DL.Count - 1
            WallPoints(i) = New PointF(p3DL(i).x, p3DL(i).y)
            X(i) = p3DL(i).x
        Next

        SectionCutPoints(0) = New PointF(UtilBase.Min(X, X.Count - 1), t)
        SectionCutPoints(1) = New PointF(UtilBase.Max(X, X.Count - 1), t)
        SectionCutPoints(2) = New PointF(UtilBase.Max(X, X.Count - 1), 0)
        SectionCutPoints(3) = New PointF(UtilBase.Min(X, X.Count - 1), 0)
    End Sub

    ''' <summary>
    ''' Refreshes the resultants, then interpolates linearly from LowerForce at the body's lowest z
    ''' to UpperForce at the midpoint between its highest z and the cut level. Example: node z from
    ''' 0 to 300 with z = 100 gives za = 200; with lower 10 and upper 30 the result is 20 * 100 /
    ''' 200 + 10 = 20.
    ''' </summary>
    Public Function SectionCutForce(ByVal z As Single) As Single
        RetrieveForcesBodies()

        Dim first As Single
        Dim second As Single

        Dim ze As Single
        Dim za As Single

        ' The z range comes from the first three nodes only.
        ze = UtilBase.Min(Body.Node(0).z, Body.Node(1).z, Body.Node(2).z)
        za = UtilBase.Max(Body.Node(0).z, Body.Node(1).z, Body.Node(2).z)

        za = (za + z) / 2

        If AppliedForceZ = 0 Then

            first = LowerForce
            second = UpperForce

            Return (second - first) * (z - ze) / (za - ze) + first
        Else
            ' With an applied vertical force, the lower value has that force removed before
            ' interpolating. Below or at AppliedForceLevel the force is added back, so the applied
            ' force counts only under its level. Example: lower 10, AppliedForceZ 4, upper 30, at
            ' the midway point gives 18 above the level and 22 below it.
            If z > AppliedForceLevel Then

                first = LowerForce - AppliedForceZ
                second = UpperForce

                Return (second - first) * (z - ze) / (za - ze) + first
            Else

                first = LowerForce - AppliedForceZ
                second = UpperForce

                Return (second - first) * (z - ze) / (za - ze) + first + AppliedForceZ
            End If
        End If

    End Function

    ''' <summary>
    ''' Same interpolation as SectionCutForce but on positions, without refreshing them. It reads
    ''' the positions left by the last RetrieveForcesBodies run, so call SectionCutForce first.
    ''' </summary>
    Public Function SectionCutForcePosition(ByVal z As Single) As Single
        Dim first As Single
        Dim second As Single

        Dim ze As Single
        Dim za As Single

        ze = UtilBase.Min(Body.Node(0).z, Body.Node(1).z, Body.Node(2).z)
        za = UtilBase.Max(Body.Node(0).z, Body.Node(1).z, Body.Node(2).z)

        za = (za + z) / 2

        first = LowerForcePosition
        second = UpperForcePosition

        Return (second - first) * (z - ze) / (za - ze) + first
    End Function

    ''' <summary>
    ''' Stores the analysis context and uses the last result step (nStep - 1) before computing. When
    ''' there is no force analysis, the earlier step is kept.
    ''' </summary>
    Public Function SectionCutForce(ByVal SectionCut As SectionCut) As Single
        aus = SectionCut.aus
        If Not aus.ForceAnalysis Is Nothing Then
            nStep = aus.ForceAnalysis.nStep - 1
        End If
        Return SectionCutForce(SectionCut.Level)
    End Function

    Public Function SectionCutForcePosition(ByVal SectionCut As SectionCut) As Single
        Return SectionCutForcePosition(SectionCut.Level)
    End Function

#Region " ADJACENT FUNCTION "

    ''' <summary>
    ''' Two bodies count as adjacent when any end of this cut's x span lies within 5 units of any
    ''' end of the other's. Example: spans 0 to 300 and 302 to 600 match on 300 and 302.
    ''' </summary>
    Public Function IsAdjacent(ByVal p As StressCheckerBody)
        Dim lxmin As Single = SectionCutPoints(0).X
        Dim lxmax As Single = SectionCutPoints(1).X

        Dim Hxmin As Single = p.SectionCutPoints(0).X
        Dim Hxmax As Single = p.SectionCutPoints(1).X

        Dim TOL As Single = 5

        If Math.Abs(lxmin - Hxmin) < TOL Then
            Return True
        ElseIf Math.Abs(lxmin - Hxmax) < TOL Then
            Return True
        ElseIf Math.Abs(lxmax - Hxmin) < TOL Then
            Return True
        ElseIf Math.Abs(lxmax - Hxmax) < TOL Then
            Return True
        Else
            Return False
        End If
    End Function
#End Region

    ''' <summary>
    ''' Midpoint of the cut span. After UpdateSectionCutPoints, points 0 and 1 are the two cut ends.
    ''' </summary>
    Public Function GetMeanX() As Single
        Return (SectionCutPoints(0).X + SectionCutPoints(1).X) * 0.5F
    End Function


    ''' <summary>
    ''' Fills and outlines the wall outline, then writes the body id at an interior point. The
    ''' current transform is saved and restored, so the caller's transform is unchanged afterwards.
    ''' </summary>
    Public Sub DrawProspect(ByVal gr As System.Drawing.Graphics, ByVal brush As Drawing.Brush, ByVal pen As Drawing.Pen)
        gr.FillPolygon(brush, WallPoints)
        gr.DrawPolygon(pen, WallPoints)

        Dim a1, a2, b1, b2, x1 As Single
        Dim y1 As Integer
        Dim n As Integer

        Dim gs As System.Drawing.Drawing2D.Matrix = gr.Transform

        ' For four nodes the label sits at the midpoint of the diagonal from point 0 to point 2.
        If Me.Body.Node.Length > 3 Then
            gr.TranslateTransform((WallPoints(0).X + WallPoints(2).X) * 0.5, (WallPoints(0).Y + WallPoints(2).Y) * 0.5)

        Else
            ' For a triangle the label goes at the centroid of its right-angle shape: one third up
            ' from the bottom, and two thirds toward min x when a vertex sits at (min x, max y),
            ' otherwise toward max x. Example: (0,0), (300,0), (0,300) gives (100, 100).
            x1 = UtilBase.Max(WallPoints(0).X, WallPoints(1).X, WallPoints(2).X)
            a1 = UtilBase.Min(WallPoints(0).X, WallPoints(1).X, WallPoints(2).X)
            b2 = UtilBase.Max(WallPoints(0).Y, WallPoints(1).Y, WallPoints(2).Y)
            b1 = UtilBase.Min(WallPoints(0).Y, WallPoints(1).Y, WallPoints(2).Y)

            For n = 0 To 2
                If WallPoints(n).X = a1 AndAlso WallPoints(n).Y = b2 Then
                    y1 = 1
                    a2 = 2
                    Exit For
                Else
                    y1 = 2
                    a2 = 1
                End If
            Next
            gr.TranslateTransform((a2 * a1 + y1 * x1) / 3, (2 * b1 + b2) / 3)
        End If

        ' Flips y so the text reads upright in a view whose y axis points up; Trim removes the
        ' leading space Str gives positive numbers.
        gr.ScaleTransform(1, -1)
        If Not Me.Body Is Nothing Then
            gr.DrawString(Trim(Str(Body.Id)), Font, Drawing.Brushes.DarkCyan, New Drawing.PointF(0, 0), BaseMain.sfCenter)
        End If

        gr.Transform = gs
    End Sub

    ''' <summary>
    ''' Draws the floor load as a vertical arrow at the centre of the body's box, with its head at
    ''' mid height and its length equal to FloorDownload.
    ''' </summary>
    Public Sub DrawProspectForces(ByVal gr As System.Drawing.Graphics)
        If FloorDownload = 0 Then Exit Sub

        Const vs As Single = 1
        Const fs As Single = 1

        Dim y As Single = UtilBase.Min(WallPoints(0).Y, WallPoints(1).Y, WallPoints(2).Y)
        Dim y1 As Single = UtilBase.Max(WallPoints(0).Y, WallPoints(1).Y, WallPoints(2).Y)
        Dim x As Single = UtilBase.Min(WallPoints(0).X, WallPoints(1).X, WallPoints(2).X)
        Dim x1 As Single = UtilBase.Max(WallPoints(0).X, WallPoints(1).X, WallPoints(2).X)
        If Me.Body.nNodes > 3 Then

            ' For four nodes the box is narrowed. A vertex lying strictly inside the y range
            ' raises the bottom to its height, and one strictly inside the x range replaces the x
            ' bound that belongs to the top corner. Bounds change inside the loop, so later
            ' vertices are compared against the updated values.
            y = UtilBase.Min(y, WallPoints(3).Y)
            y1 = UtilBase.Max(y1, WallPoints(3).Y)
            x = UtilBase.Min(x, WallPoints(3).X)
            x1 = UtilBase.Max(x1, WallPoints(3).X)

            For m As Integer = 0 To 3
                If WallPoints(m).Y < y1 And WallPoints(m).Y > y Then
                    y = WallPoints(m).Y
                End If

                If WallPoints(m).X < x1 And WallPoints(m).X > x Then

                    For n As Integer = 0 To 3
                        If WallPoints(n).X = x1 And WallPoints(n).Y = y1 Then
                            x1 = WallPoints(m).X
                        ElseIf WallPoints(n).X = x And WallPoints(n).Y = y1 Then
                            x = WallPoints(m).X
                        End If
                    Next
                End If
            Next
        End If

        Dim yf As Single = (y1 + y) / 2
        Dim xc As Single = (x1 + x) / 2

        ' Both scale factors are 1, so the tail lies FloorDownload above the head. Example:
        ' FloorDownload 50 and yf 200 draw from y 250 to 200.
        Dim nn As Single = -FloorDownload * fs / vs

        Call UtilDrawing.DrawArrow(gr, New Vector2F(xc, yf - nn, 0, False), New Vector2F(xc, yf, 0, False), 0.3, -0.3, -0.1, System.Drawing.Brushes.Magenta, System.Drawing.Pens.White)

    End Sub

    ''' <summary>
    ''' Fills and outlines the current cut strip.
    ''' </summary>
    Public Function DrawSectionCut(ByVal gr As System.Drawing.Graphics, ByVal brush As Drawing.Brush, ByVal pen As Drawing.Pen)
        gr.FillPolygon(brush, SectionCutPoints)
        gr.DrawPolygon(pen, SectionCutPoints)
    End Function

    ''' <summary>
    ''' Finds where the horizontal line at local y = z crosses the body outline and rebuilds the cut
    ''' strip from pS0 to pS1. It requires at least one node strictly above z, otherwise pIntL(0)
    ''' stays Nothing.
    ''' </summary>
    Public Sub UpdateSectionCutPoints(ByVal z As Single)
        Dim w As Surface = Body.Wall
        Dim pL(2) As Vector3F
        Dim pS0, pS1 As Vector3F
        pL(0) = w.GetReferenceSystem().ConvertFromGlobal(Body.Node(0).GetAsVector3F())
        pL(1) = w.GetReferenceSystem().ConvertFromGlobal(Body.Node(1).GetAsVector3F())
        pL(2) = w.GetReferenceSystem().ConvertFromGlobal(Body.Node(2).GetAsVector3F())

        Dim yMin, yMax As Single
        yMin = UtilBase.Min(pL(0).y, pL(1).y, pL(2).y)
        yMax = UtilBase.Max(pL(0).y, pL(1).y, pL(2).y)

        Dim xMin, xMax As Single
        xMin = UtilBase.Min(pL(0).x, pL(1).x, pL(2).x)
        xMax = UtilBase.Max(pL(0).x, pL(1).x, pL(2).x)

        If Body.nNodes = 4 Then

            ReDim Preserve pL(3)
            pL(3) = w.GetReferenceSystem().ConvertFromGlobal(Body.Node(3).GetAsVector3F())

            yMin = UtilBase.Min(yMin, pL(3).y)
            yMax = UtilBase.Max(yMax, pL(3).y)
            xMin = UtilBase.Min(xMin, pL(3).x)
            xMax = UtilBase.Max(xMax, pL(3).x)
        End If

        Dim lz As Single = Math.Abs(xMax - xMin)
        Dim t As Single = Body.GetThickness()
        Dim i As Integer

        Dim pIntL(2) As Vector3F

        ' Keeps at most the first two nodes above the cut, in node order.
        i = 0
        For n As Integer = 0 To pL.Length - 1
            If pL(n).y > z And i < 2 Then
                pIntL(i) = pL(n)
                i += 1
            End If
        Next

        ' pS0, pS1 and pIntL share the same vector objects, so the x interpolation below also
        ' moves pS1.
        pS0 = pIntL(0) : pS1 = pIntL(1)

        Dim tol As Single = 0.01F

        ' Only one node above the cut: the other end is taken from a node at a different x, which
        ' for four nodes must also be above yMin. When several qualify, the last one wins.
        If pIntL(1) Is Nothing Then
            For Each p As Vector3F In pL
                If pL.Length = 3 AndAlso Math.Abs(p.x - pIntL(0).x) > tol Then
                    pIntL(1) = p
                ElseIf pL.Length = 4 AndAlso Math.Abs(p.x - pIntL(0).x) > tol And p.y > yMin Then
                    pIntL(1) = p
                End If
            Next
            pS1 = pIntL(1)
        ElseIf (pIntL(0).x > xMin And pIntL(1).x > xMin) Or (pIntL(0).x < xMax And pIntL(1).x < xMax) Then
            If pIntL(0).x = xMax Or pIntL(0).x = xMin Then
                pS0 = pIntL(0)
                pS1 = pIntL(1)
            ElseIf pIntL(1).x = xMax Or pIntL(1).x = xMin Then
                pS0 = pIntL(1)
                pS1 = pIntL(0)
            End If

            For Each p As Vector3F In pL
                If Math.Abs(p.x - pIntL(0).x) > tol And Math.Abs(p.x - pIntL(1).x) > tol Then
                    pIntL(2) = p
                End If
            Next
        End If

        ' Moves the far end along its edge to height z. Example: triangle (0,0), (300,0), (0,300)
        ' with z = 100 gives x = 0 + 300 * (-200) / (-300) = 200, for a cut from 0 to 200.
        If pIntL(2) Is Nothing AndAlso pIntL(1).y < z Then
            pIntL(1).x = pIntL(0).x + (pIntL(1).x - pIntL(0).x) * (z - pIntL(0).y) / (pIntL(1).y - pIntL(0).y)
            pS1 = pIntL(1)
        ElseIf Not pIntL(2) Is Nothing Then
            pIntL(2).x = pS1.x + (pIntL(2).x - pS1.x) * (z - pS1.y) / (pIntL(2).y - pS1.y)
            pS1 = pIntL(2)
        End If

        SectionCutCrossPoint = pS1

        SectionCutPoints(0) = New PointF(pS1.x, t)
        SectionCutPoints(1) = New PointF(pS0.x, t)
        SectionCutPoints(2) = New PointF(pS0.x, 0)
        SectionCutPoints(3) = New PointF(pS1.x, 0)

        ' In the example above the ratio is 200 / 300, about 0.67. It is 1 when the cut spans the
        ' whole body.
        SectionCutRatio = Math.Abs(pS1.x - pS0.x) / lz
    End Sub

#Region " GET FORCES "

    ''' <summary>
    ''' Sums spring responses on the lower interfaces into wa (force) and tn (force times local x),
    ''' and those on the upper interfaces into hl and Pl. The sums are then reduced to resultants
    ''' and positions.
    ''' </summary>
    Public Sub RetrieveForcesBodies()
        Dim wa As Single
        Dim hl As Single
        Dim tn As Single
        Dim Pl As Single
        Dim FR As Single

        Dim mo As Integer
        Dim dp As Vector2F, dn As Vector2F
        Dim pc As Integer
        Dim i As Model = Body.model

        wa = 0
        tn = 0

        ' The upper sum starts with the floor load share of the cut, acting at the cut's mean x.
        hl = FloorDownload * SectionCutRatio
        Pl = hl * GetMeanX()

        Dim id As Integer
        Dim il As Single

        ' Each combination item adds the point load's value for its load condition times its
        ' coefficient. This needs aus to have been set through SectionCutForce(SectionCut).
        If Not Me.Body.AppliedForcesSource Is Nothing Then
            AppliedForceLevel = Me.Body.AppliedForcesSource.p0.y
            il = 0.0
            For Each CombItem As LoadCombinationItem In aus.LoadCombination.Items
                id = i.Finder.FindLoadConditionIndex(CombItem.Condition)
                il += CType(Me.Body.AppliedForcesSource.Format, LoadPoint).GetCondition(id, aus.LoadCombination.CombinationType, aus.LoadCombination.MainCondition, CombItem.Favourable) * CombItem.Coefficient
            Next

            AppliedForceX = il * Me.Body.AppliedForcesSource.Dir.x
            AppliedForceZ = -il * Me.Body.AppliedForcesSource.Dir.y
        Else
            AppliedForceLevel = 0
            AppliedForceX = 0
            AppliedForceZ = 0
        End If

        ' mo is this body's side of the interface (element 0 or 1). A body that is on neither side
        ' raises runtime error 200.
        For Each ie As InterfaceEdge In Me.Body.Interfaces
            If ie.Interf.Element(0) Is Me.Body Then
                mo = 0
            ElseIf ie.Interf.Element(1) Is Me.Body Then
                mo = 1
            Else
                Error 200
            End If
            dp = New Vector2F(Body.Wall.GetReferenceSystem().ConvertFromGlobal(ie.Interf.Node(0).GetAsVector3F()))
            dn = New Vector2F(Body.Wall.GetReferenceSystem().ConvertFromGlobal(ie.Interf.Node(1).GetAsVector3F()))

            Dim dv As New Vector3F(ie.Interf.Node(1).GetAsVector3F(), ie.Interf.Node(0).GetAsVector3F())
            dv.Normalize()

            ' Projection of the interface direction on the wall's local x axis, so a spring's
            ' distance along the interface times sp plus dp.x gives its local x.
            Dim sp As Single = dv.ScalarProduct(Body.Wall.GetReferenceSystem().DirX)
            ' The springs on this body's side are used, and the other side's are used only when
            ' that set is missing or empty.
            If ie.IsLower() Then
                If mo = 0 Then
                    If Not ie.Interf.SpringsTransversal0 Is Nothing AndAlso ie.Interf.SpringsTransversal0.Count > 0 Then
                        For n As Integer = 0 To ie.Interf.SpringsTransversal0.Count - 1

                            If Not ie.Interf.SpringResponsesTransv0 Is Nothing Then
                                ' Each force is the negated response at nStep, or 0 when fewer
                                ' steps are recorded.
                                If ie.Interf.SpringResponsesTransv0(n).Strength.Data.Count > nStep Then
                                    FR = -ie.Interf.SpringResponsesTransv0(n).Strength.Data(nStep)
                                Else
                                    FR = 0
                                End If

                                wa += FR
                                tn += FR * (ie.Interf.SpringsTransversal0.SpringCollection(n).Distance(mo) * sp + dp.x)
                            End If
                        Next


                    ElseIf Not ie.Interf.SpringsTransversal1 Is Nothing AndAlso ie.Interf.SpringsTransversal1.Count > 0 Then
                        For n As Integer = 0 To ie.Interf.SpringsTransversal1.Count - 1
                            If Not ie.Interf.SpringResponsesTransv1 Is Nothing Then
                                If ie.Interf.SpringResponsesTransv1(n).Strength.Data.Count > nStep Then
                                    FR = -ie.Interf.SpringResponsesTransv1(n).Strength.Data(nStep)
                                Else
                                    FR = 0
                                End If

                                wa += FR
                                tn += FR * (ie.Interf.SpringsTransversal1.SpringCollection(n).Distance(mo) * sp + dp.x)
                            End If
                        Next
                    End If
                Else
                    If Not ie.Interf.SpringsTransversal1 Is Nothing AndAlso ie.Interf.SpringsTransversal1.Count > 0 Then
                        For n As Integer = 0 To ie.Interf.SpringsTransversal1.Count - 1
                            If Not ie.Interf.SpringResponsesTransv1 Is Nothing Then
                                If ie.Interf.SpringResponsesTransv1(n).Strength.Data.Count > nStep Then
                                    FR = -ie.Interf.SpringResponsesTransv1(n).Strength.Data(nStep)
                                Else
                                    FR = 0
                                End If

                                wa += FR
                                tn += FR * (ie.Interf.SpringsTransversal1.SpringCollection(n).Distance(mo) * sp + dp.x)
                            End If
                        Next
                    ElseIf Not ie.Interf.SpringsTransversal0 Is Nothing AndAlso ie.Interf.SpringsTransversal0.Count > 0 Then
                        For n As Integer = 0 To ie.Interf.SpringsTransversal0.Count - 1
                            If Not ie.Interf.SpringResponsesTransv0 Is Nothing Then
                                If ie.Interf.SpringResponsesTransv0(n).Strength.Data.Count > nStep Then
                                    FR = -ie.Interf.SpringResponsesTransv0(n).Strength.Data(nStep)
                                Else
                                    FR = 0
                                End If

                                wa += FR
                                tn += FR * (ie.Interf.SpringsTransversal0.SpringCollection(n).Distance(mo) * sp + dp.x)
                            End If
                        Next
                    End If
                End If
            ElseIf ie.IsUpper() Then

                ' pc is -1 when the interface runs downward in local y, flipping the distance test
                ' below.
                pc = 1
                If ((dn.y - dp.y) < 0) Then pc = -1
                If mo = 0 Then

                    If Not ie.Interf.SpringsTransversal0 Is Nothing AndAlso ie.Interf.SpringsTransversal0.Count > 0 Then

                        For n As Integer = 0 To ie.Interf.SpringsTransversal0.Count - 1
                            ' Only upper springs beyond the cut cross point are counted. Example:
                            ' dp.x 0, cross x 200 and pc 1 keep a spring at distance 250 and skip
                            ' one at 150.
                            If ((pc * ie.Interf.SpringsTransversal0.SpringCollection(n).Distance(mo)) > (pc * (SectionCutCrossPoint.x - dp.x))) Then

                                If Not ie.Interf.SpringResponsesTransv0 Is Nothing Then
                                    If ie.Interf.SpringResponsesTransv0(n).Strength.Data.Count > nStep Then
                                        FR = -ie.Interf.SpringResponsesTransv0(n).Strength.Data(nStep)
                                    Else
                                        FR = 0
                                    End If

                                    hl += FR
                                    Pl += FR * (ie.Interf.SpringsTransversal0.SpringCollection(n).Distance(mo) * sp + dp.x)
                                End If
                            End If
                        Next
                    ElseIf Not ie.Interf.SpringsTransversal1 Is Nothing AndAlso ie.Interf.SpringsTransversal1.Count > 0 Then
                        For n As Integer = 0 To ie.Interf.SpringsTransversal1.Count - 1
                            If ((pc * ie.Interf.SpringsTransversal1.SpringCollection(n).Distance(mo)) > (pc * (SectionCutCrossPoint.x - dp.x))) Then
                                If Not ie.Interf.SpringResponsesTransv1 Is Nothing Then
                                    If ie.Interf.SpringResponsesTransv1(n).Strength.Data.Count > nStep Then
                                        FR = -ie.Interf.SpringResponsesTransv1(n).Strength.Data(nStep)
                                    Else
                                        FR = 0
                                    End If

                                    hl += FR
                                    Pl += FR * (ie.Interf.SpringsTransversal1.SpringCollection(n).Distance(mo) * sp + dp.x)
                                End If
                            End If
                        Next
                    End If
                Else
                    If Not ie.Interf.SpringsTransversal1 Is Nothing AndAlso ie.Interf.SpringsTransversal1.Count > 0 Then
                        For n As Integer = 0 To ie.Interf.SpringsTransversal1.Count - 1
                            If ((pc * ie.Interf.SpringsTransversal1.SpringCollection(n).Distance(mo)) > (pc * (SectionCutCrossPoint.x - dp.x))) Then
                                If Not ie.Interf.SpringResponsesTransv1 Is Nothing Then
                                    If ie.Interf.SpringResponsesTransv1(n).Strength.Data.Count > nStep Then
                                        FR = -ie.Interf.SpringResponsesTransv1(n).Strength.Data(nStep)
                                    Else
                                        FR = 0
                                    End If

                                    hl += FR
                                    Pl += FR * (ie.Interf.SpringsTransversal1.SpringCollection(n).Distance(mo) * sp + dp.x)
                                End If
                            End If
                        Next
                    ElseIf Not ie.Interf.SpringsTransversal0 Is Nothing AndAlso ie.Interf.SpringsTransversal0.Count > 0 Then
                        For n As Integer = 0 To ie.Interf.SpringsTransversal0.Count - 1
                            If ((pc * ie.Interf.SpringsTransversal0.SpringCollection(n).Distance(mo)) > (pc * (SectionCutCrossPoint.x - dp.x))) Then
                                If Not ie.Interf.SpringResponsesTransv0 Is Nothing Then
                                    If ie.Interf.SpringResponsesTransv0(n).Strength.Data.Count > nStep Then
                                        FR = -ie.Interf.SpringResponsesTransv0(n).Strength.Data(nStep)
                                    Else
                                        FR = 0
                                    End If

                                    hl += FR
                                    Pl += FR * (ie.Interf.SpringsTransversal0.SpringCollection(n).Distance(mo) * sp + dp.x)
                                End If
                            End If
                        Next
                    End If

                End If
            End If
        Next

        ' Position is the force-weighted mean x. Example: 10 at x 100 and 30 at x 300 give 10000 /
        ' 40 = 250. Any total below 1e-10, including a negative one, falls back to the midpoint of
        ' points 0 and 2.
        LowerForce = wa
        If wa < 10 ^ -10 Then
            LowerForcePosition = 0.5 * (WallPoints(0).X + WallPoints(2).X)
        Else
            LowerForcePosition = tn / wa
        End If

        UpperForce = hl
        If hl < 10 ^ -10 Then
            UpperForcePosition = 0.5 * (WallPoints(0).X + WallPoints(2).X)
        Else
            UpperForcePosition = Pl / hl
        End If
    End Sub

#End Region

End Class

#Region " BODY COLLECTION "

''' <summary>
''' Typed list of StressCheckerBody used to walk the bodies in order of their cut position.
''' </summary>
Public Class StressCheckerBodyCollection
    Inherits CollectionBase

    Public Sub Add(ByVal StressCheckerBody As StressCheckerBody)
        List.Add(StressCheckerBody)
    End Sub

    Public Sub Remove(ByVal index As Integer)
        ' An out-of-range index shows a localized message and leaves the list unchanged.
        If index > Count - 1 Or index < 0 Then
            ThemeManagementUI.ShowMessage.MessageBox(Language.GetFromDictionary("StressCheckerBodyCollection", "StressCheckerBodyCollection_Msg001"), "3DMacro", MessageBoxButtons.OK)
            Exit Sub
        End If
        List.RemoveAt(index)
    End Sub

    Default Public Property StressCheckerBodyCollection(ByVal index As Integer) As StressCheckerBody
        Get
            Return CType(List(index), StressCheckerBody)
        End Get
        Set(ByVal Value As StressCheckerBody)
            List(index) = Value
        End Set
    End Property

    ''' <summary>
    ''' Clears every mark so GetMin can start a new pass.
    ''' </summary>
    Public Sub Reset()
        For Each p As StressCheckerBody In List
            p.marked = False
        Next
    End Sub

    ''' <summary>
    ''' Returns the unmarked body with the smallest mean x and marks it, keeping the first on ties.
    ''' Means 300, 100, 200 come back as 100, 200, 300, then Nothing once all are marked.
    ''' </summary>
    Public Function GetMin() As StressCheckerBody
        Dim Min As Single
        Dim bFirst As Boolean = True

        Dim m As StressCheckerBody

        For Each p As StressCheckerBody In List
            If p.marked = False Then
                If bFirst = True Then
                    m = p
                    Min = p.GetMeanX()

                    bFirst = False
                Else
                    If p.GetMeanX() < Min Then
                        m = p
                        Min = p.GetMeanX()
                    End If
                End If
            End If
        Next

        If m IsNot Nothing Then m.marked = True

        Return m
    End Function

End Class

#End Region
