' Builds per-wall response storage for a model and reads foundation reactions back out of it. The
' constructor creates one WallResponse per wall and then allocates parameter buffers for each
' panel, quad, vertex, body, compound body, frame, interface and their springs; simple mode leaves
' out some of these buffers. getLineFoundationForces first makes sure model.CurrentAn matches the
' requested analysis and step. It then picks a reference point and sums each matching restraint
' through getLineRestraintForces. That method zeroes the global totals and delegates to
' coreLineRestraintForces, which adds interface-edge contributions about the wall's force centre.
Imports System
Imports Complex = BaseLyr.Complex3
Imports Point = BaseLyr.Vector3F
Imports Microsoft.VisualBasic
Imports System.Drawing
Imports System.Windows.Forms
Imports Res3dm.UtilFile
Imports dxi.Client3d
Imports Num3dm
Imports _3DMCore.Element3d
Imports lang3dm
Public Class ModelResponse
    ''' <summary>
    ''' When True, the constructor skips panel force buffers, all panel-spring buffers except state,
    ''' compound-body force buffers, and frame ExternalForces/Shear groups. Quads, vertices, frame
    ''' springs and interfaces are allocated the same either way.
    ''' </summary>
    Public simpleMode As Boolean
    Public model As Model

    Public An As Analysis
    ''' <summary>
    ''' Filled in the enumeration order of model.Elements.Walls but read back by w.ModelIndex, so
    ''' each wall's ModelIndex must equal its position in that collection.
    ''' </summary>
    Public WallResponses() As WallResponse

    Sub New(ByVal m As Model, ByVal _simpleMode As Boolean)
        model = m
        simpleMode = _simpleMode
        Dim w As Surface
        Dim i, j, k, ie, nsegment As Integer
        Dim ifr As Frame
        Dim iif As _Interface
        Dim isp As Spring
        Dim isprng As SpringCollection
        Dim p As PanelResponse
        Dim cb As CompoundBodyResponse
        Dim f As FrameResponse
        Dim itf As InterfaceResponse
        Dim s As SpringResponse
        Dim wr As WallResponse
        Dim ic As Integer = 0
        ' With zero walls this becomes an empty array and both loops do nothing.
        ReDim WallResponses(model.Elements.Walls.Count - 1)
        For Each w In model.Elements.Walls
            If WallResponses(ic) IsNot Nothing Then WallResponses(ic).Destroy()
            WallResponses(ic) = New WallResponse(w, 1)
            ic = ic + 1
        Next
        ic = 0
        ' Second pass: every WallResponse exists by now, so allocation can reach any wall's entry
        ' through ModelIndex.
        For Each w In model.Elements.Walls
            wr = WallResponses(w.ModelIndex)
            ' loop pannelli
            For i = 0 To w.Elements.Panels.Count - 1
                p = wr.PanelResponses(i)
                p.AllocDisplacementParameters()
                If IsSimpleMode() = False Then
                    p.AllocForceParameters()
                End If
                isp = w.Elements.Panels.PanelCollection(i).GetSpring(Model.SpringType.Diagonal, 0)
                ' Each panel gets a two-spring group built from its first diagonal spring, read
                ' back below as group 1, indices 0 and 1.
                p.AllocSpringGroup(isp, 2)
                For j = 0 To 1
                    s = p.GetSpringResponse(1, j) ' le molle dettaglio sono tutte diagonali (il tipo 0 è l'inclinazione delle 6 componenti locali)
                    ' In simple mode a panel spring gets only its state parameters.
                    If IsSimpleMode() = False Then s.AllocDisplacementParameters(model)
                    If IsSimpleMode() = False Then s.AllocForceParameters(model)
                    s.AllocStateParameters(model)
                    If IsSimpleMode() = False Then s.AllocExtraParameters()
                Next
            Next
            ' loop quadrilateri
            For i = 0 To w.Elements.Quads.Count - 1
                With wr.QuadResponses(i)
                    .AllocDisplacementParameters()
                    .AllocForceParameters()
                    isp = w.Elements.Quads.QuadCollection(i).GetSpring(Model.SpringType.Diagonal, 0)
                    ' Quads get a single-spring group; their spring buffers are allocated with
                    ' Nothing instead of the model and ignore simple mode.
                    .AllocSpringGroup(isp, 1)
                    s = .GetSpringResponse(1, 0)
                    s.AllocDisplacementParameters(Nothing)
                    s.AllocForceParameters(Nothing)
                    s.AllocStateParameters(Nothing)
                    s.AllocExtraParameters()
                End With
            Next
            ' loop vertexes
            For i = 0 To w.Elements.Vertexes.Count - 1
                With wr.VertexResponses(i)
                    .AllocDisplacementParameters()
                    .AllocForceParameters()
                End With
                Dim v As Vertex = w.Elements.Vertexes.vertexCollection(i)
            Next
            For i = 0 To w.Elements.Bodies.Count - 1
                wr.BodyResponses(i).AllocDisplacementParameters()
            Next
            For i = 0 To w.Elements.CBodies.Count - 1
                ' A compound body with no elements gets no buffers, so its response entry stays
                ' unallocated.
                If w.Elements.CBodies.CompoundBodyCollection(i).Elements.Count > 0 Then
                    cb = wr.CBodyResponses(i)
                    cb.AllocDisplacementParameters()
                    If IsSimpleMode() = False Then cb.AllocForceParameters()
                End If
            Next
            For i = 0 To w.Elements.Frames.Count - 1
                ifr = w.Elements.Frames.FrameCollection(i)
                f = wr.FrameResponses(i)
                f.Alloc(FrameResponseParameterGroupId.External, 0)
                ' One Internal group per inner joint: nSegment - 1 groups, e.g. nSegment = 4 gives
                ' ie = 0, 1, 2.
                For ie = 0 To ifr.nSegment - 2
                    f.Alloc(FrameResponseParameterGroupId.Internal, ie)
                Next
                If IsSimpleMode() = False Then
                    f.Alloc(FrameResponseParameterGroupId.ExternalForces, 0)
                    nsegment = ifr.nSegment
                    ' The bound is inclusive, so there are nSegment + 1 shear groups, e.g. 5 for
                    ' nSegment = 4.
                    For ie = 0 To nsegment
                        f.Alloc(FrameResponseParameterGroupId.Shear, ie)
                    Next
                End If
                ' loop molle
                For j = 1 To 13
                    isprng = ifr.GetSpringsOfType(CType(j, Model.SpringType))
                    If isprng IsNot Nothing AndAlso isprng.Count > 0 Then
                        f.AllocSpringGroup(isprng.SpringCollection(0), isprng.Count)
                        For k = 0 To isprng.Count - 1
                            s = f.GetSpringResponse(j, k)
                            s.AllocDisplacementParameters(model)
                            s.AllocForceParameters(model)
                            s.AllocStateParameters(model)
                            s.AllocExtraParameters()
                        Next
                    End If
                Next
            Next
            For i = 0 To w.Elements.Interfaces.Count - 1
                iif = w.Elements.Interfaces.InterfaceCollection(i)
                itf = wr.InterfaceResponses(i)
                ' Degree-of-freedom buffers are sized from the interface's in-plane and
                ' out-of-plane parameter counts before the displacement and force buffers.
                itf.AllocUGdl(iif.NParamInPlane, iif.NParamOutPlane)
                itf.AllocFGdl(iif.NParamInPlane, iif.NParamOutPlane)
                itf.AllocDisplacementParameters()
                itf.AllocForceParameters()
                ' loop molle
                For j = 1 To 13
                    isprng = iif.GetSpringsOfType(CType(j, Model.SpringType))
                    If isprng IsNot Nothing AndAlso isprng.Count > 0 Then
                        itf.AllocSpringGroup(isprng.SpringCollection(0), isprng.Count)
                        For k = 0 To isprng.Count - 1
                            s = itf.GetSpringResponse(j, k)
                            s.AllocDisplacementParameters(model)
                            s.AllocForceParameters(model)
                            s.AllocExtraParameters()
                            s.AllocStateParameters(model)
                        Next
                    End If
                Next
                itf.GenerateSpringAreas(2)
                itf.GenerateSpringAreas(7)
            Next
        Next

    End Sub
    


    ' eseguito in queste funzioni le forze associate ai vincoli 3d
    Sub coreLineRestraintForces( _
    ByVal r As Restraint, _
    ByRef xr As Single, _
    ByRef yr As Single, _
    ByRef WFx As Single, _
    ByRef WFy As Single, _
    ByRef WFz As Single, _
    ByRef WMx As Single, _
    ByRef WMy As Single, _
    ByRef WMz As Single, _
    ByRef fN As Single, _
    ByRef fVL As Single, _
    ByRef fVB As Single, _
    ByRef fML As Single, _
    ByRef fMB As Single, _
    ByVal SetCenterValues As Boolean)

        ' Adds to WFx..WMz rather than overwriting them, so the caller must zero them first.
        ' fN..fMB are overwritten. Restraints that are not of Line type leave every output
        ' untouched.
        Dim th As InterfaceResponse
        Dim sis As Integer

        If (r.RestraintType = Restraint.ResType.Line) Then
            Dim i As Integer
            Dim w As Wall = CType(r.Wall, Wall)
            Dim T As Single
            Dim ForceN As Single
            Dim f As Point = New Point
            Dim ff As Point = New Point
            Dim ifc As Point = New Point
            Dim fx, fy, fz, mx, my, mz, xc, yc As Single
            Dim mx1, my1, mz1 As Single
            Dim xcc, ycc As Single

            ' Moments are taken about the wall's force centre, which is computed on demand if
            ' missing; the wall with ModelIndex 0 uses the origin instead.
            If w.ModelIndex > 0 Then
                If w.ForceCentre Is Nothing Then model.ComputeForceCentre()
                xcc = w.ForceCentre.x
                ycc = w.ForceCentre.y
            Else
                xcc = 0
                ycc = 0
            End If
            Dim xp As New Point(1, 0, 0)
            Dim yp As New Point(0, 1, 0)
            Dim zp As New Point(0, 0, 1)


            Dim p As Point = New Point

            ' With SetCenterValues the reference point becomes the midpoint of the restraint's two
            ' nodes and is written back to xr, yr; otherwise the caller's xr, yr are used. Only x
            ' and y are set.
            If SetCenterValues = True Then
                UtilModel.AssignVectorToMidPoint(p, r.Node(0), r.Node(1), 0.5)
                xr = p.x
                yr = p.y
            Else
                p.x = xr
                p.y = yr
            End If

            ' MT and ForceMT are not changed in the loop, so fVB and fML come back 0 and the third
            ' local component passed to the conversion is 0.
            Dim NT As Single = 0
            Dim N As Single = 0
            Dim MT As Single = 0
            Dim VL As Single = 0
            Dim VB As Single = 0
            Dim ML As Single = 0
            Dim MB As Single = 0
            Dim ForceMB As Single = 0
            Dim ForceVB As Single = 0
            Dim ForceMT As Single = 0
            Dim ForceVL As Single = 0
            Dim ForceNT As Single = 0
            Dim cnt As Integer = 0
            For Each ifc_ As InterfaceEdge In r.Interfaces
                Try

                    ' Only interface edges lying on the restraint's own segment contribute.
                    If ifc_.IsIncludedInEdge(r.Node(0), r.Node(1)) = True Then
                        th = model.Response.WallResponses(w.ModelIndex).InterfaceResponses(ifc_.Interf.WallIndex)


                        ' sis selects the side of the interface that is this restraint. If neither
                        ' side matches, Error 200 is raised and the empty Catch below drops that
                        ' edge silently; any other exception in an edge is swallowed the same way.
                        If ifc_.Interf.Element(0) Is r Then
                            sis = 0
                        ElseIf ifc_.Interf.Element(1) Is r Then
                            sis = 1
                        Else
                            Error 200
                        End If
                        Dim hr As WallElement = ifc_.Interf.Element(sis)


                        Dim ifce As Integer = ifc_.Interf.ElementEdge(sis)

                        ' The tangential component for this side accumulates into NT, returned as
                        ' fVL.
                        Dim dNT As Single = th.GetTRestraint(r, ifc_, sis)
                        NT = NT + dNT

                        Dim dfi As Point
                        ' GetNM returns the normal component and fills ForceN and the direction
                        ' dfi; ff = dfi * ForceN supplies this edge's moment components.
                        Dim dN As Single = th.GetNM(r, ifce, p, ForceN, sis, dfi)
                        N = N + dN
                        ForceNT = ForceNT + ForceN
                        ff.Assign(dfi)
                        ff.Multiply(ForceN)
                        f.Assign(dNT, dN, MT)
                        ' The local vector (dNT, dN, MT) is turned into global components through
                        ' the interface's reference system.
                        ifc.Assign(ifc_.Interf.GetReferenceSystem.ConvertDispToGlobal(f))
                        fx = ifc.x
                        fy = ifc.y
                        fz = ifc.z
                        mx1 = ff.ScalarProduct(xp)
                        my1 = ff.ScalarProduct(yp)
                        mz1 = ff.ScalarProduct(zp)

                        WFx = WFx + fx
                        WFy = WFy + fy
                        WFz = WFz + fz
                        ' The vertical force is transported from (xr, yr) to the force centre:
                        ' with fz = 10, ycc = 2, yr = 0.5, WMx gains mx1 + 15, and WMy loses fz *
                        ' (xcc - xr).
                        WMx = WMx + (mx1 + fz * (ycc - yr))
                        WMy = WMy + (my1 - fz * (xcc - xr))
                        WMz = WMz + mz1
                        cnt += 1

                    End If
                Catch
                End Try

            Next


            ' When more than one edge matched, a dictionary message is shown; the sums still
            ' include every matching edge.
            If cnt > 1 Then
                ThemeManagementUI.ShowMessage.ShowMsg(Language.GetFromDictionary("ModelResponse", "ModelResponse_Msg003"), MsgBoxStyle.OkOnly, "3DMacro", False, False, -1)
            End If

            ' Output mapping: fN = normal sum, fVL = tangential sum, fVB = MT, fML = ForceMT, fMB
            ' = sum of ForceN.
            fN = N
            fVL = NT
            fVB = MT
            fML = ForceMT
            fMB = ForceNT
        End If
    End Sub
    '#D Homogenized
    Private Sub ComputeColumnStress( _
                  ByVal r As Restraint, _
                  ByVal xw As Single, _
                  ByVal yw As Single, _
                  ByRef WFx As Single, _
                  ByRef WFy As Single, _
                  ByRef WFz As Single, _
                  ByRef WMx As Single, _
                  ByRef WMy As Single, _
                  ByRef WMz As Single)
        ' Sums reactions at restrained end nodes of wall 0's column frames whose geometry frame
        ' lists the restraint's wall as afferent. It takes node 0 if restrained, else node 1,
        ' negates the frame's end forces and moments, and transports fz to (xw, yw) as
        ' coreLineRestraintForces does.
        Dim w As Wall = CType(r.Wall, Wall)
        Dim xp As New Point(1, 0, 0)
        Dim yp As New Point(0, 1, 0)
        Dim zp As New Point(0, 0, 1)
        Dim fx, fy, fz, mx, my, mz As Single
        Dim cnt As Integer

        For Each f As Frame In model.Elements.Walls.WallCollection(0).Elements.Frames

            If f.Column AndAlso Not (f.GeometryFrame Is Nothing) Then
                If Not (f.GeometryFrame.AfferenceWalls Is Nothing) AndAlso f.GeometryFrame.AfferenceWalls.Contains(w) Then
                    If (f.NodeRestrained(0) = True) Then
                        fx = -f.CurrentGlobalForce(0, xp)
                        fy = -f.CurrentGlobalForce(0, yp)
                        fz = -f.CurrentGlobalForce(0, zp)

                        mx = -f.CurrentGlobalMoment(0, xp)
                        my = -f.CurrentGlobalMoment(0, yp)
                        mz = -f.CurrentGlobalMoment(0, zp)

                        WFx = WFx + fx
                        WFy = WFy + fy
                        WFz = WFz + fz
                        WMx = WMx + (mx + fz * (yw - f.ComputationalNode(0).y))
                        WMy = WMy + (my - fz * (xw - f.ComputationalNode(0).x))
                        WMz = WMz + mz
                        cnt += 1

                    ElseIf (f.NodeRestrained(1) = True) Then
                        fx = -f.CurrentGlobalForce(1, xp)
                        fy = -f.CurrentGlobalForce(1, yp)
                        fz = -f.CurrentGlobalForce(1, zp)

                        mx = -f.CurrentGlobalMoment(1, xp)
                        my = -f.CurrentGlobalMoment(1, yp)
                        mz = -f.CurrentGlobalMoment(1, zp)

                        WFx = WFx + fx
                        WFy = WFy + fy
                        WFz = WFz + fz
                        WMx = WMx + (mx + fz * (yw - f.ComputationalNode(1).y))
                        WMy = WMy + (my - fz * (xw - f.ComputationalNode(1).x))
                        WMz = WMz + mz
                        cnt += 1
                    End If
                End If
            End If
        Next

    End Sub

    Sub getLineRestraintForces( _
    ByVal r As Restraint, _
    ByVal an As Analysis, _
    ByVal st As Integer, _
    ByRef Fx As Single, _
    ByRef Fy As Single, _
    ByRef Fz As Single, _
    ByRef Mx As Single, _
    ByRef My_ As Single, _
    ByRef Mz As Single, _
    ByRef fN As Single, _
    ByRef fVL As Single, _
    ByRef fVB As Single, _
    ByRef fML As Single, _
    ByRef fMB As Single, _
    ByRef xr As Single, _
    ByRef yr As Single, _
    ByVal wall As Wall, _
    ByVal SetCenterValues As Boolean)


        ' Only the global totals are zeroed, because the core routine adds to them; fN..fML are
        ' left for the core routine to overwrite.
        Fx = 0
        Fy = 0
        Fz = 0
        Mx = 0
        My_ = 0
        Mz = 0

        model.Response.coreLineRestraintForces(r, xr, yr, Fx, Fy, Fz, Mx, My_, Mz, fN, fVL, fVB, fML, fMB, SetCenterValues)
        Return
    End Sub

    Function getLineFoundationForces(ByVal wall As Wall, ByVal f As LineFoundation, ByVal an As Analysis, ByVal st As Integer) _
    As LineFoundationForces

        Dim Fx, Fy, Fz, Mx, My_, Mz, fN, fVL, fVB, fMT, FMB, xr, yr As Single
        ' The cached analysis step is reused only if it exists, is not modal, has an analysis, and
        ' matches both the analysis name and the step. Otherwise a force-only step is built,
        ' stored on the model, and force centres are recomputed for it.
        If model.CurrentAn Is Nothing OrElse TypeOf model.CurrentAn.An Is AUModal OrElse model.CurrentAn.An Is Nothing OrElse model.CurrentAn.GetAnalysisName <> an.Name OrElse model.CurrentAn.AnStepSolver <> st Then
            Dim sta As New AnStep(model)
            Dim fp As New OutParameterFilter
            fp.SetForceParameter()
            sta.SetTo(an, st, fp, True)
            model.CurrentAn = sta
            model.ComputeForceCentre()
        End If

        Dim fn_ = New LineFoundationForces
        ' A master foundation uses the average midpoint of all restraints in its wall whose
        ' foundation's master is f, e.g. midpoints (0,0) and (4,2) give (2,1); with none, it stays
        ' at (0,0).
        If f.IsLFMaster() Then
            xr = 0
            yr = 0
            Dim p As Point = New Point
            Dim count As Integer = 0
            For Each r As Restraint In f.Wall.Elements.Restraints
                If r.Foundation.LineFondationMaster Is f Then
                    UtilModel.AssignVectorToMidPoint(p, r.Node(0), r.Node(1), 0.5)
                    xr = xr + p.x
                    yr = yr + p.y
                    count += 1
                End If
            Next
            If count > 0 Then
                xr = xr / count
                yr = yr / count
            End If
        End If

        ' With a master set, every restraint whose foundation's master is f contributes at the
        ' point above. Otherwise only restraints whose foundation is f contribute, each measured
        ' at the midpoint of f's two nodes.
        For Each r As Restraint In f.Wall.Elements.Restraints
            If f.LineFondationMaster IsNot Nothing Then
                If r.Foundation.LineFondationMaster Is f Then
                    getLineRestraintForces(r, an, st, Fx, Fy, Fz, Mx, My_, Mz, _
                         fN, fVL, fVB, fMT, FMB, xr, yr, wall, False)
                    ' Incr takes the values in the order fN, fVB, fVL, FMB, fMT, which differs
                    ' from the order in which getLineRestraintForces returns them.
                    fn_.Incr(fN, fVB, fVL, FMB, fMT)

                End If
            Else
                If r.Foundation Is f Then
                    xr = (f.Node(0).x + f.Node(1).x) / 2
                    yr = (f.Node(0).y + f.Node(1).y) / 2
                    getLineRestraintForces(r, an, st, Fx, Fy, Fz, Mx, My_, Mz, _
                         fN, fVL, fVB, fMT, FMB, xr, yr, wall, False)


                    fn_.Incr(fN, fVB, fVL, FMB, fMT)

                End If
            End If

        Next
        Return fn_
    End Function


    ''' <summary>
    ''' Passing ignore = True gives False whatever simpleMode holds; the constructor always calls it
    ''' without an argument.
    ''' </summary>
    Function IsSimpleMode(Optional ByVal ignore As Boolean = False) As Boolean
        If ignore = True Then Return False
        Return simpleMode
    End Function

End Class
