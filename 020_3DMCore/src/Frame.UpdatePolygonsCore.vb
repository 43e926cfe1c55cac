' Builds the drawn geometry of a frame element from its two end nodes. It samples points along the
' element axis and, when deformations are displayed, moves them by displacements and rotations
' blended with Hermite shape functions and scaled by the model's deformation scale. It also
' records a slope angle for each sample. The samples, angles and segment indices go to
' UpdatePolygons_core_shared together with the section, texture and global axes. Afterwards it
' rebuilds the plastic-hinge markers between consecutive axis points, sets polygon indices on
' AttachedDrawings, and scans pushover events of the current static analysis to set the cracking
' and shear-rupture flags.
Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic
Imports System.Math
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports Microsoft.DirectX
Imports Microsoft.DirectX.Direct3D
Imports dxi
Imports BaseLyr
Imports Res3dm

Partial Public Class Frame
    Inherits WallElement

#Region "Dichiarazioni"



#End Region

#Region "Subroutine - core"


    ''' <summary>
    ''' Computes the axis samples here and delegates the polygon building to
    ''' UpdatePolygons_core_shared. Undeformed, MySection, FrameTexture, MaterialIndex,
    ''' StartPolygon, Delta3, Delta2, Mirror3 and Mirror2 are only forwarded to that call and are
    ''' not used in this routine.
    ''' </summary>
    Public Sub UpdatePolygons_core(ByVal Undeformed As Boolean, ByVal MySection As Section, ByVal FrameTexture As dxi.TextureWithScale, ByVal MaterialIndex As Integer, Optional ByVal StartPolygon As Integer = 0, Optional ByVal Delta3 As Single = 0, Optional ByVal Delta2 As Single = 0, Optional ByVal Mirror3 As Boolean = False, Optional ByVal Mirror2 As Boolean = False)

        Dim kk As Integer
        Dim Hh As Integer

        Dim m3Def As Single
        Dim m2Def As Single
        Dim m1Def As Single

        Dim PSegf As BaseLyr.Vector3F
        Dim SbOr As Integer
        Dim SuspendPolygon As Integer

        Dim df1_y, df2_y, dm1_y, dm2_y As Single
        Dim df1_z, df2_z, dm1_z, dm2_z As Single


        Dim more As Integer = GetNSegmentForDrawing() 'Computes the number of segments into which the longitudinal axis needs to be divided to represent deformation based on the number of isoparametric lines into which each side of  the panel needs to be divided.

        Dim [xOr](1) As Single
        Dim yOr(1) As Single
        Dim zOr(1) As Single
        Dim xDef(1) As Single
        Dim zDef(1) As Single

        Dim x2(1) As Single
        Dim y2(1) As Single
        Dim z2(1) As Single

        ' Replaces the four extreme-point vectors at both ends (s = 0 and 1) with new vectors
        ' before they are handed to the shared routine, so values from an earlier call are not
        ' reused.
        For s As Integer = 0 To 1
            SectionPointYmax(s) = New BaseLyr.Vector3F()
            SectionPointYmin(s) = New BaseLyr.Vector3F()
            SectionPointZmax(s) = New BaseLyr.Vector3F()
            SectionPointZmin(s) = New BaseLyr.Vector3F()
        Next


        Dim xRot(3) As Single
        Dim yRot(3) As Single
        Dim zRot(3) As Single


        Dim segStart, segLen, interp As Single

        Dim Nx As New BaseLyr.Vector3F()
        Dim Ny As New BaseLyr.Vector3F()
        Dim Nz As New BaseLyr.Vector3F()

        Dim DGN(1) As Node

        ' The computational nodes are used when the computational model is shown, otherwise the
        ' geometric nodes. Missing computational nodes jump silently to skipUpdate; missing
        ' geometric nodes show a message and exit.
        If model.ShowComputationalModel Then
            If Me.ComputationalNode Is Nothing Then GoTo skipUpdate
            DGN(0) = ComputationalNode(0)
            DGN(1) = ComputationalNode(1)
        Else
            If Me.Node Is Nothing Then
                ThemeManagementUI.ShowMessage.ShowMsg(lang3dm.Language.GetFromDictionary("Frame", "Frame_Msg006"), MsgBoxStyle.Exclamation, "3DMacro", False, False, -1)
                Exit Sub
            End If
            DGN(0) = Me.Node(0)
            DGN(1) = Me.Node(1)
        End If
        Dim D0 As New Vector3F(Node(0).GetAsVector3F(), Node(1).GetAsVector3F())
        D0.Normalize()


        ' pSegi takes one start point per drawn segment plus the final end point, so it needs up
        ' to more+1 entries. pSeg, vri, vrit and subi take two samples per segment (p = 0 and p =
        ' 1), so they are sized more*2. For example, more = 4 gives 5 and 9 slots.
        ReDim pSegi(more)
        Dim sb(more) As Integer
        Dim pSeg(more * 2) As BaseLyr.Vector3F
        Dim vri(more * 2) As Single
        Dim vrit(more * 2) As Single
        Dim subi(more * 2) As Integer


        'Vettori globali coordinate nodi (2 elementi)
        Dim x22(1) As Single
        Dim y22(1) As Single
        Dim z22(1) As Single
        Hh = 0
        kk = 0

        ' Copies the end-node coordinates once, so that every sample point is a linear blend of
        ' these two positions.
        For h = 0 To 1
            x22(h) = DGN(h).x : y22(h) = DGN(h).y : z22(h) = DGN(h).z
        Next

        'Calculating the (undeformed) global coordinates of the first point
        x2(0) = x22(0)
        y2(0) = y22(0)
        z2(0) = z22(0)

        'Calculating the displacements of the first point
        If model.FrameDiagramsAreShown() Or (model.ShowComputationalModel = False) Then
            'If model settings are such that deformations cannot be displayed, or if diagrams corresponding to internal forces are shown, displacements are assumed to be null
            [xOr](0) = 0 : yOr(0) = 0 : zOr(0) = 0 : xDef(0) = 0 : zDef(0) = 0

        Else
            'Otherwise compute the actual displacements at the first end-node
            [xOr](0) = CurrentXAxialExternal(0)
            yOr(0) = CurrentYShearingExternal(0)
            zOr(0) = CurrentZShearingExternal(0)
            xDef(0) = CurrentZBendingExternal(0)
            zDef(0) = CurrentYBendingExternal(0)
        End If

        ' Cross-sections without internal data are skipped by advancing h inside the For loop, and
        ' skipped indices are not revisited. For example, with more = 4 and data only at h = 1,
        ' the passes use h = 1 and then h = 3, the end node.
        For h = 0 To more - 1
            'Calculating the (undeformed) global coordinates of the (h+1)-th point and the displacements of the (h+1)-th point,
            'which is either: (i) the second end-node of the element (if h = more-1), or (ii) a cross-section with internal data given (if h < more-1)
            If h < more - 1 Then
                Dim dataGiven = Me.CurrentInternalDataGiven(h)
                Do While (dataGiven = False)
                    h = h + 1
                    If h = more - 1 Then
                        dataGiven = True
                    Else
                        dataGiven = Me.CurrentInternalDataGiven(h)
                    End If
                Loop
            End If
            'Calculating the position along the element ax of the (h+1)-th point:
            segStart = SegEndForDrawing(h)
            segLen = SegLenForDrawing(h)

            x2(1) = x22(0) * (1 - segStart) + x22(1) * segStart
            y2(1) = y22(0) * (1 - segStart) + y22(1) * segStart
            z2(1) = z22(0) * (1 - segStart) + z22(1) * segStart

            'Evaluating the displacements of (h+1)-th point
            If model.FrameDiagramsAreShown() Or (model.ShowComputationalModel = False) Then
                'If model settings are such that deformations cannot be displayed, or if diagrams corresponding to internal forces are shown, displacements are assumed to be null
                [xOr](1) = 0 : yOr(1) = 0 : zOr(1) = 0
                xDef(1) = 0 : zDef(1) = 0

            Else
                'Otherwise compute the actual displacements at the cross-section
                If h = more - 1 Then
                    'If we are considering the end-node compute the actual displacements as an external data
                    [xOr](1) = CurrentXAxialExternal(1) : yOr(1) = CurrentYShearingExternal(1) : zOr(1) = CurrentZShearingExternal(1)
                    xDef(1) = CurrentZBendingExternal(1) : zDef(1) = CurrentYBendingExternal(1)
                Else
                    'If we are considering other kind of actions compute the actual displacements as an internal data
                    [xOr](1) = CurrentXAxialInternal(h) : yOr(1) = CurrentYShearingInternal(h) : zOr(1) = CurrentZShearingInternal(h)
                    xDef(1) = CurrentZBendingInternal(h) : zDef(1) = CurrentYBendingInternal(h)
                End If
                ' The axial displacement at the point is the linear blend of the two end axial
                ' values at segStart. With end values 0 and 2 and segStart 0.5 it gives 1,
                ' replacing the value assigned just above.
                [xOr](1) = CurrentXAxialExternal(0) * (1 - segStart) + CurrentXAxialExternal(1) * segStart
            End If
            ' interp is only 0 or 1, so each segment is sampled just at its start and end, and kk
            ' advances by two per pass.
            For p = 0 To 1
                interp = p / 1

                ' When internal-force diagrams are shown, the points stay on the straight
                ' undeformed axis and no displacement is added.
                If model.FrameDiagramsAreShown() Then
                    m1Def = x2(0) * (1 - interp) + x2(1) * interp
                    m2Def = y2(0) * (1 - interp) + y2(1) * interp
                    m3Def = z2(0) * (1 - interp) + z2(1) * interp
                Else
                    'Use Hermite interpolation
                    Dim f1_z As Single = BaseLyr.UtilBase.Hermite(0, interp) * yOr(0)
                    Dim f2_z As Single = BaseLyr.UtilBase.Hermite(2, interp) * yOr(1)
                    Dim m1_z As Single = BaseLyr.UtilBase.Hermite(1, interp) * xDef(0)
                    Dim m2_z As Single = BaseLyr.UtilBase.Hermite(3, interp) * xDef(1)

                    Dim f1_y As Single = BaseLyr.UtilBase.Hermite(0, interp) * zOr(0)
                    Dim f2_y As Single = BaseLyr.UtilBase.Hermite(2, interp) * zOr(1)
                    Dim m1_y As Single = BaseLyr.UtilBase.Hermite(1, interp) * zDef(0)
                    Dim m2_y As Single = BaseLyr.UtilBase.Hermite(3, interp) * zDef(1)

                    df1_y = BaseLyr.UtilBase.DHermite(0, interp) * yOr(0)
                    df2_y = BaseLyr.UtilBase.DHermite(2, interp) * yOr(1)
                    dm1_y = BaseLyr.UtilBase.DHermite(1, interp) * xDef(0)
                    dm2_y = BaseLyr.UtilBase.DHermite(3, interp) * xDef(1)

                    df1_z = BaseLyr.UtilBase.DHermite(0, interp) * zOr(0)
                    df2_z = BaseLyr.UtilBase.DHermite(2, interp) * zOr(1)
                    dm1_z = BaseLyr.UtilBase.DHermite(1, interp) * zDef(0)
                    dm2_z = BaseLyr.UtilBase.DHermite(3, interp) * zDef(1)
                    ModelDisplacements(([xOr](0) * (1 - p / 1) + [xOr](1) * (p / 1)),
                                       (f1_z + f2_z + m1_z + m2_z),
                                       (f1_y + f2_y + m1_y + m2_y),
                                       m1Def, m2Def, m3Def)


                    ' Each deformed coordinate is the undeformed linear position plus
                    ' DefScaleTotal times the m1Def..m3Def values coming out of
                    ' ModelDisplacements. An undeformed y of 1 with a displacement of 0.01 and a
                    ' scale of 100 gives 2.
                    m1Def = x2(0) * (1 - interp) + x2(1) * interp + model.DefScaleTotal() * m1Def
                    m2Def = y2(0) * (1 - interp) + y2(1) * interp + model.DefScaleTotal() * m2Def
                    m3Def = z2(0) * (1 - interp) + z2(1) * interp + model.DefScaleTotal() * m3Def

                End If

                pSeg(kk) = New BaseLyr.Vector3F(m1Def, m2Def, m3Def)

                'calcolato un angolo progressivo di rotazione
                'atan(Momento/R)
                vrit(kk) = System.Math.Atan(
                    ((df1_y + df2_y + dm1_y + dm2_y) / segLen) * model.DefScaleTotal())

                ' The angles are the arctangent of the Hermite slope, divided by segLen to turn a
                ' per-fraction slope into a per-length one, then multiplied by the display scale.
                ' A slope of 0.002 with segLen 0.5 and scale 100 gives atan(0.4), about 0.38 rad.
                vri(kk) = System.Math.Atan(
                    ((df1_z + df2_z + dm1_z + dm2_z) / segLen) * model.DefScaleTotal())

                ' subi tags every sample with its segment index so the shared routine can map the
                ' samples back to sub-elements.
                subi(kk) = h
                ' Only start points (p = 0) feed pSegi and sb. The end point (p = 1) keeps
                ' overwriting PSegf and SbOr, so after the loop they hold the last segment's end.
                If p = 0 Then
                    'pSegi conterra la sequenza di punti che definiscono i segmenti dell'asse deformato
                    pSegi(Hh) = pSeg(kk)
                    sb(Hh) = h
                    Hh = Hh + 1
                End If
                If p = 1 Then
                    'PSegf conterra il punto finale dell'ultimo segmento
                    PSegf = pSeg(kk)
                    SbOr = h + 1
                End If
                kk = kk + 1
            Next

            ' Shifts the end values to the start slots, so that consecutive segments share their
            ' joining point and its displacements.
            x2(0) = x2(1)
            y2(0) = y2(1)
            z2(0) = z2(1)
            [xOr](0) = [xOr](1)
            yOr(0) = yOr(1)
            zOr(0) = zOr(1)
            xDef(0) = xDef(1)
            zDef(0) = zDef(1)
        Next

        ' Appends the final end point, so Hh ends up as the number of drawn segments plus one.
        pSegi(Hh) = PSegf
        sb(Hh) = SbOr
        Hh = Hh + 1

        Dim Afference As Wall
        ' The first afference wall of GeometryFrame is used when one exists, otherwise Wall.
        ' Direction is recomputed from it except for foundation beams.
        If GeometryFrame IsNot Nothing AndAlso GeometryFrame.AfferenceWalls IsNot Nothing AndAlso GeometryFrame.AfferenceWalls.Count > 0 Then
            Afference = GeometryFrame.AfferenceWalls.WallCollection(0)
        Else
            Afference = Wall
        End If

        If Not Me.FoundationBeam Then


            Me.CalculateDirection(Afference)

        End If

        ' Global axes of the main reference system, passed to the shared routine as the base
        ' directions.
        Dim v1 As BaseLyr.Vector3F = MainReferenceSystem.GlobalX()
        Dim v2 As BaseLyr.Vector3F = MainReferenceSystem.GlobalY()
        Dim v3 As BaseLyr.Vector3F = MainReferenceSystem.GlobalZ()
        ' kk is the number of filled entries in pSeg, vri, vrit and subi, and Hh is the number in
        ' pSegi and sb. The shared routine must read only those counts.
        Me.UpdatePolygons_core_shared(Node(0).GetAsVector3F(), Node(1).GetAsVector3F(), model.ShowComputationalModel, Format, MySection, Column, Modeler3D, FoundationBeam, Plumbing,
                       DeltaColumn, Undeformed, FrameTexture, MaterialIndex, FrameFunction, v1, v2, v3,
                       nVertices, nRegions, kk, pSeg, vri, vrit, pSegi,
                       Hh, sb, PSegf, SbOr, subi, NoThickShape, DefaultShape, model.GeometryFillet,
                        Trace, Afference, SectionPointYmin,
                        SectionPointYmax, SectionPointZmin, SectionPointZmax, [xOr], yOr, zOr,
                        xDef, zDef, AttachedDrawings, model, StartPolygon, Delta3, Delta2, Mirror3, Mirror2, Nothing)

        AttachedDrawings.SuspendDrawingAtPolygon = SuspendPolygon
        ' Drawing resumes at nFaces, the current face count.
        AttachedDrawings.RepriseDrawingAtPolygon = nFaces
        Me.AttachedDrawings.PlasticHinges.Clear()

        ' Rebuilds the hinges from scratch: each consecutive pair of pSegi points yields one
        ' candidate at its midpoint, and an index that returns Nothing adds no hinge.
        For ii As Integer = 0 To Hh - 2
            Dim plasticHinge As PlasticHinge = Me.CreatePlasticHinge(ii, BaseLyr.UtilBase.Midpoint(pSegi(ii), pSegi(ii + 1)))
            If plasticHinge IsNot Nothing Then
                Me.AttachedDrawings.PlasticHinges.Add(plasticHinge)
            End If
        Next

        Hh = 0

        For ii As Integer = nFaces To nFaces + Hh - 1


            AttachedDrawings.Polygon(ii).Update(pSegi(ii - nFaces).x, pSegi(ii - nFaces).y, pSegi(ii - nFaces).z, False)

            AttachedDrawings.Polygon(ii).SubIndex = sb(ii - nFaces)

        Next

        ' Hh was reset to zero just above, so the stop index equals nFaces, the same as the resume
        ' index.
        AttachedDrawings.StopDrawingAtPolygon = nFaces + Hh

        Dim sbA As StaticAnalysis = Nothing

        ' Only static analyses are considered; any other analysis type leaves sbA as Nothing and
        ' the flags cleared.
        If model.CurrentAn IsNot Nothing AndAlso TypeOf (model.CurrentAn.An) Is StaticAnalysis Then sbA = model.CurrentAn.An
        ' The flags are cleared first, so a frame without matching events shows no cracking from
        ' an earlier step.
        Me.IsAxialCracked = False
        Me.IsCracked = False
        Me.EventShearRuputureSub(0) = 0
        Me.EventShearRuputureSub(1) = 0
        Me.IsAxialCracked = False

        If sbA IsNot Nothing AndAlso sbA.ParentPush IsNot Nothing AndAlso sbA.ParentPush.Events IsNot Nothing Then
            ' Both branches run the same scan; the choice depends only on whether this analysis is
            ' the parent's displacement analysis.
            If sbA.ParentPush.DisplacementAnalysis Is sbA Then
                Dim counterSubId As Integer = 0
                For Each ER As EventRecord In sbA.ParentPush.Events.EventsFrame
                    ' Only events for this frame before the current step count. The first two
                    ' shear ruptures fill slots 0 and 1; after the second, the scan stops, so
                    ' later events, including axial ones, are not checked.
                    If ER.EventType = EventRecord.EventTypeEnum.Frame_Shear_Rupture AndAlso Me.Id = CType(ER.Element, Frame).Id AndAlso ER.Step_ < model.CurrentAn.AUStaticStep Then
                        Me.IsCracked = True
                        Me.EventShearRuputureSub(counterSubId) = ER.SubElement
                        counterSubId = counterSubId + 1
                        If counterSubId = 2 Then
                            GoTo SkipEventShearRuputure
                        End If
                    End If

                    ' Any earlier axial (Frame_OutN) event for this frame marks the element as
                    ' axially cracked.
                    If ER.EventType = EventRecord.EventTypeEnum.Frame_OutN AndAlso Me.Id = CType(ER.Element, Frame).Id AndAlso ER.Step_ < model.CurrentAn.AUStaticStep Then Me.IsAxialCracked = True

                Next
            Else
                Dim counterSubId As Integer = 0
                For Each ER As EventRecord In sbA.ParentPush.Events.EventsFrame
                    If ER.EventType = EventRecord.EventTypeEnum.Frame_Shear_Rupture AndAlso Me.Id = CType(ER.Element, Frame).Id AndAlso ER.Step_ < model.CurrentAn.AUStaticStep Then
                        Me.IsCracked = True
                        Me.EventShearRuputureSub(counterSubId) = ER.SubElement
                        counterSubId = counterSubId + 1
                        If counterSubId = 2 Then
                            GoTo SkipEventShearRuputure
                        End If

                    End If
                    If ER.EventType = EventRecord.EventTypeEnum.Frame_OutN AndAlso Me.Id = CType(ER.Element, Frame).Id AndAlso ER.Step_ < model.CurrentAn.AUStaticStep Then Me.IsAxialCracked = True
                Next
            End If

        End If
' Reached after the event scan, or early once two shear-rupture sub-elements are recorded.
SkipEventShearRuputure:
        Dim jj As Integer = nFaces + Hh


' Target for the early exit when the computational model is shown but the computational nodes are
' missing; nothing is updated in that case.
skipUpdate:


    End Sub


#End Region


End Class
