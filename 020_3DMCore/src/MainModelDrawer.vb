' Builds and draws the 3D scene of a structural model through a DXModelView and keeps the model's
' spatial extents. Draw clears the per-element Drawed flags and renders the ground polygons. It
' then walks walls and vaults once or twice, filtering panels, quads, vertices, bodies, floors,
' frames, links, restraints and foundations by view options, levels and drawing mode, and finally
' overlays load glyphs. Extents come from calling InitializeModelExtension, then
' IncludeInModelExtension, then FinalizeModelExtension, in that order. The resulting XMin..ZMax
' and BoundingBox feed UpdateGroundPolygons, GetScreenBoundingRectangle and ShowExtensionReport.
' RayPicking, the tree-view methods and the label methods use the same visibility filters to
' mirror the current selection.
Imports BaseLyr
Imports dxi
Imports lang3dm
Imports ThemeManagementUI

''' <summary>
''' Draws one model and owns its extents and ground polygons. The model reference used throughout as
''' Me.model or model comes from the ModelElementSpec base class, set through the base constructor.
''' </summary>
Public Class MainModelDrawer
    Inherits ModelElementSpec

#Region "PUBLIC COSTANTS & VARIABLES"
    ''' <summary>
    ''' Draw treats RenderFillings and RenderContours as the solid passes, which draw
    ''' AttachedDrawings, traces and floors. It treats the two RenderVectorialDrawings values as
    ''' overlay passes, which draw only MappedDrawings and the load glyphs. The numeric values are
    ''' only compared for equality here.
    ''' </summary>
    Public Enum DrawingModeType
        RenderFillings = 11
        RenderContours = 12
        RenderVectorialDrawingsFillings = 13
        RenderVectorialDrawingsCountours = 14
    End Enum
    ''' <summary>
    ''' Chooses how GetLoadMultiplierAtZ evaluates a pressure. DrawAreaLoad and DrawArrowAreaLoad
    ''' map a LoadIndex of 0 or more to User, -1 to Wind and -2 to TerrainThrust.
    ''' </summary>
    Public Enum LateralLoadEnum
        User = 0
        Wind = 1
        TerrainThrust = 2
    End Enum
    ''' <summary>
    ''' Set True by InitializeModelExtension. While it stays True, the next point passed to
    ''' IncludeInModelExtension seeds both the minimum and the maximum instead of being compared
    ''' against stale values.
    ''' </summary>
    Public ExtensionUndefined As Boolean
    ''' <summary>
    ''' Axis-aligned extents of the model. They are valid after FinalizeModelExtension, which also
    ''' caps each span at 100000.
    ''' </summary>
    Public XMin, XMax, YMin, YMax, ZMin, ZMax As Single
    ''' <summary>
    ''' Eight corners filled by FinalizeModelExtension. Indices 0–3 walk the ZMin face as (min,min),
    ''' (max,min), (max,max), (min,max) in x,y, and indices 4–7 repeat that order at ZMax. Corners 0
    ''' and 6 are therefore opposite ends of the space diagonal.
    ''' </summary>
    Public BoundingBox(7) As Vector3F
    Public BoundingBoxCenter As Vector3F
    ''' <summary>
    ''' Distance from BoundingBox(0) to BoundingBox(6) as returned by UtilBase.DistanceBetween,
    ''' recomputed at every FinalizeModelExtension.
    ''' </summary>
    Public BoundingDiameter As Single
    ''' <summary>
    ''' DepthMin, DepthMax, BoundingRectangle and BoundingCenter are read in this class by
    ''' ShowExtensionReport. BoundingRectangle and BoundingCenter are checked for Nothing there
    ''' before use.
    ''' </summary>
    Public DepthMin As Single
    Public DepthMax As Single
    Public BoundingRectangle(1) As Vector3F
    Public BoundingCenter As New Vector3F
    ''' <summary>
    ''' Draw has a parameter of the same name that shadows this field inside Draw, so setting this
    ''' field does not change what Draw renders.
    ''' </summary>
    Public DrawingMode As DrawingModeType
    Public DrawingAccuracy As Boolean
    Public NormalAccuracy As Boolean = True
    Public OperationAccuracy As Boolean = False
    Public DrawCounter As Integer = 0
#End Region

#Region "PRIVATE COSTANTS & VARIABLES"
    ''' <summary>
    ''' Height of the central ground face Ground(0) and of one edge of each vertical skirt
    ''' Ground(5..8); the outer ring and the other skirt edge sit at model.BaseLevel.
    ''' </summary>
    Public FoundationLevel As Single = 0
    ''' <summary>
    ''' Number of leading Ground entries that Draw renders. It stays 0 until UpdateGroundPolygons
    ''' sets it to 9 for the picture ground or 1 otherwise.
    ''' </summary>
    Private nGroundPolygons As Integer
    ''' <summary>
    ''' Nine entries match the picture layout in UpdateGroundPolygons: one central face, four
    ''' surrounding strips and four vertical skirts.
    ''' </summary>
    Private Const nGroundPolygonsMax As Integer = 9
    Private Ground(nGroundPolygonsMax - 1) As Polygon

#End Region

#Region "CONSTRUCTORS"
    ''' <summary>
    ''' Only this constructor fills Ground. With the ModelElementManager constructor, ctor_polygons
    ''' must be called before UpdateGroundPolygons or Draw touch Ground entries.
    ''' </summary>
    Public Sub New(ByVal m As Model)
        MyBase.New(m)
        ctor_polygons()
    End Sub
    Public Sub New(ByVal elmgr As ModelElementManager)
        MyBase.New(elmgr)
    End Sub
    ''' <summary>
    ''' Creates every Ground slot up front, so UpdateGroundPolygons only has to update existing
    ''' polygons. Calling it again replaces all nine with fresh green-and-black face polygons.
    ''' </summary>
    Public Sub ctor_polygons()
        For i As Integer = 0 To nGroundPolygonsMax - 1
            Ground(i) = New Polygon(Polygon.PolygonType.Face, Me.model, Nothing, Polygon.WhatsInSourceElementType.ElementDrawing, 4, "", False, Color.Green, Color.Black, False)
        Next i
    End Sub
#End Region

#Region "DRAWING"
    ''' <summary>
    ''' Renders the whole scene for one mode. A first pass (k = 0) draws shown walls and the hidden
    ''' wall 0. A second translucent pass (k = 1) runs only in the computational model with
    ''' HiddenWallsAreTransparent, and redraws walls that are not shown. Load glyphs follow the
    ''' passes. Any exception is logged and swallowed, so a failure leaves the frame partly drawn
    ''' but returns normally.
    ''' </summary>
    Public Sub Draw(ByVal DXView As DXModelView,
                    Optional ByVal DrawingMode As MainModelDrawer.DrawingModeType = MainModelDrawer.DrawingModeType.RenderFillings)
        Try
            Dim nv As Vertex
            Dim nb As Body
            Dim nC As CompoundBody
            Dim nsb As SimpleBody
            Dim nF As Frame
            Dim nR As Restraint
            Dim nlf As LineFoundation
            Dim i As Integer
            Dim hidden As Boolean

            ' Clears the Drawed flag of every node, thick frame, point foundation, wall, vault,
            ' computational node and load combination before drawing, so each call starts from a
            ' state where nothing is marked as drawn.
            For Each n As Node In Me.model.Elements.Nodes
                n.AttachedDrawings.Drawed = False
            Next n
            For Each f As ThickFrame In Me.model.Elements.ThickFrames
                f.AttachedDrawings.Drawed = False
            Next f
            For Each f As Object In Me.model.Elements.PointFoundations
                f.AttachedDrawings.Drawed = False
            Next f
            For Each w As Wall In Me.model.Elements.Walls
                w.SetDrawed(False)
            Next w
            For Each v As Vault In Me.model.Elements.Vaults
                v.SetDrawed(False)
            Next
            For Each n As Node In Me.model.Elements.ComputationalNodes
                n.AttachedDrawings.Drawed = False
            Next n
            For Each lc As LoadCombo In Me.model.Elements.LoadCombos
                lc.SetDrawed(False)
            Next lc

            ' The ground appears only in the geometric model with ShowGround on. It is always
            ' drawn as fillings, whatever DrawingMode is. Nothing is drawn before
            ' UpdateGroundPolygons has set nGroundPolygons.
            If Not Me.model.ShowComputationalModel And Me.model.ViewOptions.ShowGround Then
                For i = 0 To nGroundPolygons - 1
                    DXView.drawPolygon(Ground(i), MainModelDrawer.DrawingModeType.RenderFillings, False)
                Next i
            End If

            ' iEnd becomes 1 only when both the computational model and transparent hidden walls
            ' are on, giving the k loop a second pass. Otherwise the loop runs once.
            Dim iEnd As Integer
            iEnd = 0
            If Me.model.ShowComputationalModel AndAlso Me.model.ViewOptions.HiddenWallsAreTransparent Then iEnd = 1
            For k As Integer = 0 To iEnd
                ' The overall alpha of 75 stays on for everything drawn in the second pass. It is
                ' switched off only after the loop or in the Catch block.
                If k > 0 Then
                    DXView.EnableOverallAlpha = True
                    DXView.OverallAlpha = 75
                End If


                ' Point foundations are drawn once, in the first pass of a solid mode, and only
                ' with DrawRestraints on, their level visible and their first node shown.
                If (k = 0) And ((DrawingMode = MainModelDrawer.DrawingModeType.RenderFillings) Or (DrawingMode = MainModelDrawer.DrawingModeType.RenderContours)) Then ' Solo nella render dei solidi

                    For Each PF As PointFoundation In Elements.PointFoundations
                        If Me.model.ViewOptions.DrawRestraints AndAlso model.Levels.ToBeShowed(DirectCast(PF, StructuralElement)) AndAlso PF.Node(0).Show(False) Then
                            PF.AttachedDrawings.Draw(DXView, DrawingMode)
                        End If
                    Next PF

                End If

                ' hidden marks wall 0 (ModelIndex 0) when it is not shown. In the first pass such
                ' a wall still gets its traces and filtered frames, but its panels, quads,
                ' vertices, bodies, floors, links and foundations are skipped.
                For Each w As Wall In Me.model.Elements.Walls
                    hidden = False
                    If w.ModelIndex = 0 AndAlso Not w.Show Then
                        hidden = True
                    End If

                    ' Traces are drawn for shown walls, for the hidden wall 0, or for any wall
                    ' when DrawHiddenTraces is on. They are never drawn in the computational model
                    ' or with transparent hidden walls; the Or group is parenthesised, so both Not
                    ' terms apply to all three cases.
                    If (w.Show Or hidden Or Me.model.ViewOptions.DrawHiddenTraces) And Not Me.model.ViewOptions.HiddenWallsAreTransparent And Not Me.model.ShowComputationalModel Then
                        'Disegno delle tracce
                        Dim BasePolyIndex As Integer
                        ' BasePolyIndex is 0 with DrawTraces on and 1 with it off, and is passed
                        ' as the first polygon index to the trace drawing. When a trace's
                        ' BasePolygon is positive, BasePolygon − 1 is passed as a second index;
                        ' for example, BasePolygon 3 gives Draw(…, BasePolyIndex, 2).
                        If Not Me.model.ViewOptions.DrawTraces Then
                            BasePolyIndex = 1
                        Else
                            BasePolyIndex = 0
                        End If
                        If ((DrawingMode = MainModelDrawer.DrawingModeType.RenderFillings) Or (DrawingMode = MainModelDrawer.DrawingModeType.RenderContours)) Then ' Solo nella render dei solidi
                            For i = 0 To w.Traces.Count - 1
                                If w.Traces.TraceCollection(i).BasePolygon > 0 Then w.Traces.TraceCollection(i).AttachedDrawings.Draw(DXView, DrawingMode, False, BasePolyIndex, w.Traces.TraceCollection(i).BasePolygon - 1) Else w.Traces.TraceCollection(i).AttachedDrawings.Draw(DXView, DrawingMode, False, BasePolyIndex)
                                ' Custom planes are drawn for every trace in the solid modes,
                                ' whatever BasePolygon is.
                                w.Traces.TraceCollection(i).DrawCustomPlanes()
                            Next i
                        End If
                        'Disegno dei pannelli
                    End If

                    ' Splits walls between passes. Pass 0 takes shown walls plus the hidden wall
                    ' 0, and pass 1 takes walls that are not shown. For example, a wall with Show
                    ' False is skipped at k = 0 and drawn translucent at k = 1. Walls not taken in
                    ' a pass fall to the ElseIf branch below.
                    If (k = 0 And (w.Show Or hidden)) Or (k = 1 And Not w.Show) Then
                        ' Repeated in each block below: the hidden wall 0 skips these elements in
                        ' pass 0, while every wall reaching pass 1 draws them.
                        If Not hidden Or k > 0 Then
                            If ((DrawingMode = MainModelDrawer.DrawingModeType.RenderFillings) Or (DrawingMode = MainModelDrawer.DrawingModeType.RenderContours)) AndAlso Me.model.ViewOptions.DrawPanels Then
                                For Each p As Panel In w.Elements.Panels
                                    ' A panel with no Format, or with a Format that is shown,
                                    ' passes this filter and then the level filter.
                                    If p.Format Is Nothing OrElse p.Format.Show Then
                                        If Me.model.Levels.ToBeShowed(DirectCast(p, StructuralElement)) Then
                                            ' With a current analysis, a panel is drawn only when
                                            ' the analysis has reached the panel's stage. The
                                            ' Initial stage is tested first when present, then the
                                            ' analysis's own stage. For example, with Initial
                                            ' Nothing, a push stage of 2 and a panel stage of 3,
                                            ' the panel is not drawn; a panel stage of 2 is drawn.
                                            ' Without an analysis, or with another analysis type,
                                            ' every panel is drawn.
                                            If model.CurrentAn.An IsNot Nothing AndAlso model.CurrentAn.An.Type = AnalysisType.StaticAnalysis Then
                                                If DirectCast(model.CurrentAn.An, StaticAnalysis).ParentPush.Initial IsNot Nothing AndAlso DirectCast(model.CurrentAn.An, StaticAnalysis).ParentPush.Initial.Stage >= p.Format.Stage Then
                                                    p.AttachedDrawings.Draw(DXView, DrawingMode)
                                                ElseIf DirectCast(model.CurrentAn.An, StaticAnalysis).ParentPush.Stage >= p.Format.Stage Then
                                                    p.AttachedDrawings.Draw(DXView, DrawingMode)
                                                End If
                                            ElseIf model.CurrentAn.An IsNot Nothing AndAlso model.CurrentAn.An.Type = AnalysisType.Modal Then
                                                If DirectCast(model.CurrentAn.An, AUModal).Initial IsNot Nothing AndAlso DirectCast(model.CurrentAn.An, AUModal).Initial.Stage >= p.Format.Stage Then
                                                    p.AttachedDrawings.Draw(DXView, DrawingMode)
                                                ElseIf DirectCast(model.CurrentAn.An, AUModal).Stage >= p.Format.Stage Then
                                                    p.AttachedDrawings.Draw(DXView, DrawingMode)
                                                End If
                                            Else
                                                p.AttachedDrawings.Draw(DXView, DrawingMode)
                                            End If
                                        End If

                                    End If
                                Next p
                            End If
                            ' In the vectorial modes, each visible panel draws its MappedDrawings
                            ' instead. The same Format and level filters apply here, but there is
                            ' no stage check.
                            If (DrawingMode = MainModelDrawer.DrawingModeType.RenderVectorialDrawingsCountours Or DrawingMode = MainModelDrawer.DrawingModeType.RenderVectorialDrawingsFillings) AndAlso Me.model.ViewOptions.DrawPanels Then
                                For Each p As Panel In w.Elements.Panels
                                    If p.Format Is Nothing OrElse p.Format.Show Then
                                        If Me.model.Levels.ToBeShowed(DirectCast(p, StructuralElement)) Then
                                            For Each d As VectorialDrawingMapped In p.MappedDrawings
                                                d.Draw(DXView, DrawingMode)
                                            Next d
                                        End If
                                    End If
                                Next p
                            End If
                        End If

                        'Disegno delle quads
                        If Not hidden Or k > 0 Then
                            ' Quads follow the same pattern as panels, filtered only by DrawQuads
                            ' and levels. Solid modes draw AttachedDrawings and vectorial modes
                            ' draw MappedDrawings.
                            If ((DrawingMode = MainModelDrawer.DrawingModeType.RenderFillings) Or (DrawingMode = MainModelDrawer.DrawingModeType.RenderContours)) AndAlso Me.model.ViewOptions.DrawQuads Then ' Solo nella render dei solidi
                                For Each q As Quad In w.Elements.Quads
                                    If Me.model.Levels.ToBeShowed(DirectCast(q, StructuralElement)) Then
                                        q.AttachedDrawings.Draw(DXView, DrawingMode)
                                    End If
                                Next q
                            End If
                            If (DrawingMode = MainModelDrawer.DrawingModeType.RenderVectorialDrawingsCountours Or DrawingMode = MainModelDrawer.DrawingModeType.RenderVectorialDrawingsFillings) AndAlso Me.model.ViewOptions.DrawQuads Then
                                For Each q As Quad In w.Elements.Quads
                                    If Me.model.Levels.ToBeShowed(DirectCast(q, StructuralElement)) Then
                                        For Each d As VectorialDrawingMapped In q.MappedDrawings
                                            d.Draw(DXView, DrawingMode)
                                        Next d
                                    End If
                                Next q
                            End If
                        End If


                        'Disegno dei vertici
                        If Not hidden Or k > 0 Then
                            ' Vertices use DrawVertexes and the level filter, split between solid
                            ' and vectorial modes like quads.
                            If (DrawingMode = MainModelDrawer.DrawingModeType.RenderFillings Or DrawingMode = MainModelDrawer.DrawingModeType.RenderContours) AndAlso Me.model.ViewOptions.DrawVertexes Then
                                For Each nv In w.Elements.Vertexes
                                    If Me.model.Levels.ToBeShowed(DirectCast(nv, StructuralElement)) Then
                                        nv.AttachedDrawings.Draw(DXView, DrawingMode)
                                    End If
                                Next nv
                            End If
                            If (DrawingMode = MainModelDrawer.DrawingModeType.RenderVectorialDrawingsCountours Or DrawingMode = MainModelDrawer.DrawingModeType.RenderVectorialDrawingsFillings) AndAlso Me.model.ViewOptions.DrawVertexes Then
                                For Each nv In w.Elements.Vertexes
                                    If Me.model.Levels.ToBeShowed(DirectCast(nv, StructuralElement)) Then
                                        For Each d As VectorialDrawingMapped In nv.MappedDrawings
                                            d.Draw(DXView, DrawingMode)
                                        Next d
                                    End If
                                Next nv
                            End If
                        End If


                        'Disegno dei solidi

                        If Not hidden Or k > 0 Then
                            ' Bodies are gated by the DrawPanels option, not a separate one, and
                            ' skip any body that is hidden or whose Format is not shown.
                            If (DrawingMode = MainModelDrawer.DrawingModeType.RenderFillings Or DrawingMode = MainModelDrawer.DrawingModeType.RenderContours) AndAlso Me.model.ViewOptions.DrawPanels Then ' Solo nella render dei solidi
                                For Each nb In w.Elements.Bodies
                                    If Not nb.Hide And nb.Format.Show Then
                                        If Me.model.Levels.ToBeShowed(DirectCast(nb, StructuralElement)) Then nb.AttachedDrawings.Draw(DXView, DrawingMode)
                                    End If
                                Next nb
                            End If
                        End If

                        If Not hidden Or k > 0 Then
                            If (DrawingMode = MainModelDrawer.DrawingModeType.RenderFillings Or DrawingMode = MainModelDrawer.DrawingModeType.RenderContours) AndAlso Me.model.ViewOptions.DrawFloors Then
                                ' Floors are drawn under DrawFloors. In the computational model
                                ' only structural compound bodies qualify; in the geometric model
                                ' every compound body that is not hidden and is on a visible level
                                ' qualifies.
                                For Each nC In w.Elements.CBodies
                                    If (Not nC.Hide And (nC.IsStructuralBody() Or Not Me.model.ShowComputationalModel)) AndAlso model.Levels.ToBeShowed(DirectCast(nC, StructuralElement)) Then
                                        For Each nsb In nC.Elements
                                            If Not nsb.Hide And nsb.Format.Show Then
                                                nsb.AttachedDrawings.Draw(DXView, DrawingMode)
                                                ' Floor textures appear only in RenderContours with
                                                ' ShowFloorTextures, drawn after the body's own
                                                ' drawing.
                                                If (DrawingMode = MainModelDrawer.DrawingModeType.RenderContours And Me.model.ViewOptions.ShowFloorTextures) Then
                                                    If nsb.Texture IsNot Nothing Then nsb.Texture.Draw(DXView)
                                                End If

                                                ' Area loads are drawn only in RenderFillings with
                                                ' DrawAreaLoads on and a load present, through the
                                                ' SimpleBody overload of DrawAreaLoad.
                                                If Me.model.ViewOptions.DrawAreaLoads AndAlso (DrawingMode = MainModelDrawer.DrawingModeType.RenderFillings) AndAlso Not (nsb.Load Is Nothing) Then DrawAreaLoad(nsb, DXView)
                                            End If
                                        Next nsb
                                    End If
                                Next nC
                            End If
                        End If

                        'Disegno dei telai
                        If (DrawingMode = MainModelDrawer.DrawingModeType.RenderFillings Or DrawingMode = MainModelDrawer.DrawingModeType.RenderContours) AndAlso Me.model.ViewOptions.DrawFrames Then ' Solo nella render dei solidi
                            ' Frames are not covered by the hidden test. Every wall reaching this
                            ' branch walks its frames, and the hidden wall 0 applies the extra ok1
                            ' filter below.
                            For Each nF In w.Elements.Frames
                                ' okFrame starts True only for frames without a GeometryFrame.
                                ' Otherwise at least one afference wall must be shown; a
                                ' GeometryFrame whose AfferenceWalls is Nothing leaves okFrame
                                ' False.
                                Dim okFrame As Boolean = nF.GeometryFrame Is Nothing
                                If nF.GeometryFrame IsNot Nothing AndAlso nF.GeometryFrame.AfferenceWalls IsNot Nothing Then
                                    For Each af As Wall In nF.GeometryFrame.AfferenceWalls
                                        If af.Show Then
                                            okFrame = True
                                            Exit For
                                        End If
                                    Next af
                                End If
                                If okFrame Then
                                    Dim ok1 As Boolean
                                    ' For the hidden wall 0, a frame passes (ok1) if its trace's
                                    ' wall is shown, or if IsInAWallToShow is True. Failing both,
                                    ' it passes when more than one wall is shown and its geometry
                                    ' frame lists no afference walls.
                                    If hidden Then
                                        If nF.Trace Is Nothing Then
                                            ok1 = False
                                        Else
                                            ok1 = nF.Trace.wall.Show
                                        End If
                                        If Not ok1 Then ok1 = nF.IsInAWallToShow()
                                        ' Counts shown walls among all walls, re-evaluated for
                                        ' each frame of the hidden wall.
                                        Dim nn1 = (From x In Me.model.Elements.Walls Where x.show).Select(Function(x) x)
                                        If nn1.Count > 1 AndAlso Not ok1 AndAlso nF.GeometryFrame IsNot Nothing Then ok1 = (nF.GeometryFrame.AfferenceWalls.Count = 0)
                                    End If
                                    If (Not hidden Or (hidden And ok1)) AndAlso model.Levels.ToBeShowed(DirectCast(nF, StructuralElement)) Then
                                        ' Foundation beams are drawn only in the computational
                                        ' model. A missing FoundationFormat shows a message naming
                                        ' the frame and wall ids in place of the frame, on every
                                        ' draw that reaches it.
                                        If nF.FoundationBeam Then
                                            If nF.FoundationFormat Is Nothing Then
                                                ShowMessage.CustomBoxMsgs("ModelDrawer_nofoundationformat", MsgBoxStyle.Exclamation, "3DMacro", nF.Id, w.Id)
                                            Else
                                                ' Clip rule: FrameClip None draws every frame. Z
                                                ' draws a frame only when both end nodes lie within
                                                ' [FrameClipMin, FrameClipMax]; for example, with
                                                ' 0..300, ends at z 0 and 320 hide the frame. Any
                                                ' other FrameClip value hides it.
                                                If Me.model.ShowComputationalModel AndAlso (Me.model.ViewOptions.FrameClip = ViewOptions.ClipType.None Or (Me.model.ViewOptions.FrameClip = ViewOptions.ClipType.Z And nF.Node(0).z >= Me.model.ViewOptions.FrameClipMin And nF.Node(0).z <= Me.model.ViewOptions.FrameClipMax And nF.Node(1).z >= Me.model.ViewOptions.FrameClipMin And nF.Node(1).z <= Me.model.ViewOptions.FrameClipMax)) Then _
                                                    nF.AttachedDrawings.Draw(DXView, DrawingMode)
                                            End If

                                        Else
                                            ' Ordinary frames need a Format that is shown, then
                                            ' the same clip rule. A missing Format shows a message
                                            ' instead.
                                            If nF.Format Is Nothing Then
                                                ShowMessage.CustomBoxMsgs("ModelDrawer_noframeformat", MsgBoxStyle.Exclamation, "3DMacro", nF.Id, w.Id)
                                            Else
                                                If nF.Format.Show AndAlso (Me.model.ViewOptions.FrameClip = ViewOptions.ClipType.None Or (Me.model.ViewOptions.FrameClip = ViewOptions.ClipType.Z And nF.Node(0).z >= Me.model.ViewOptions.FrameClipMin And nF.Node(0).z <= Me.model.ViewOptions.FrameClipMax And nF.Node(1).z >= Me.model.ViewOptions.FrameClipMin And nF.Node(1).z <= Me.model.ViewOptions.FrameClipMax)) Then _
                                                    nF.AttachedDrawings.Draw(DXView, DrawingMode)
                                            End If
                                        End If
                                    End If
                                End If
                            Next nF
                        End If

                        'Disegno dei filati
                        If (Not (hidden) Or k > 0) AndAlso (DrawingMode = MainModelDrawer.DrawingModeType.RenderFillings Or DrawingMode = MainModelDrawer.DrawingModeType.RenderContours) Then
                            ' Non-linear links are drawn in solid modes when DrawNLinks is on,
                            ' under the same pass rule as the wall's other members.
                            For Each nN As NLink In w.Elements.NLinks
                                If Me.model.ViewOptions.DrawNLinks Then
                                    nN.AttachedDrawings.Draw(DXView, DrawingMode)
                                End If
                            Next nN
                        End If
                        If ((Not (hidden) Or k > 0)) Then
                            'Disegno delle restraints
                            If (Me.model.ShowComputationalModel) AndAlso (DrawingMode = MainModelDrawer.DrawingModeType.RenderFillings Or DrawingMode = MainModelDrawer.DrawingModeType.RenderContours) Then
                                For Each nr In w.Elements.Restraints
                                    If Me.model.ViewOptions.DrawRestraints Then
                                        nr.AttachedDrawings.Draw(DXView, DrawingMode)
                                    End If
                                Next nr
                            End If

                            'Disegno delle LineFoundations
                            If (Not (Me.model.ShowComputationalModel) Or Not Me.model.Elements.ExistsAGeneratedRestraint) AndAlso (DrawingMode = MainModelDrawer.DrawingModeType.RenderFillings Or DrawingMode = MainModelDrawer.DrawingModeType.RenderContours) Then
                                For Each nlf In w.Elements.LineFoundations
                                    If Me.model.ViewOptions.DrawRestraints AndAlso model.Levels.ToBeShowed(DirectCast(nlf, StructuralElement)) Then
                                        nlf.AttachedDrawings.Draw(DXView, DrawingMode)
                                    End If
                                Next nlf
                            End If
                        End If
                    ElseIf Me.model.ViewOptions.HiddenWallsAreTransparent AndAlso (DrawingMode = MainModelDrawer.DrawingModeType.RenderFillings Or DrawingMode = MainModelDrawer.DrawingModeType.RenderContours) Then
                        For i = 0 To w.Traces.Count - 1
                            If w.Traces.TraceCollection(i).BasePolygon >= 0 Then
                                w.Traces.TraceCollection(i).AttachedDrawings.Draw(DXView, DrawingMode, False, w.Traces.TraceCollection(i).BasePolygon, w.Traces.TraceCollection(i).BasePolygon)
                            End If
                        Next i
                    End If
                Next w

                'Disegno Telai in Quote

                If (DrawingMode = MainModelDrawer.DrawingModeType.RenderFillings Or DrawingMode = MainModelDrawer.DrawingModeType.RenderContours) Then
                    ' Frames held by wall 0 whose geometry frame has no afference wall to show are
                    ' drawn here in each pass. This lets frames not tied to any visible wall still
                    ' appear when their geometry frame, Format and level are shown and DrawFrames
                    ' is on.
                    If Me.model.Elements.Walls.Count > 0 Then
                        For Each fr As Frame In Me.model.Elements.Walls.WallCollection(0).Elements.Frames
                            Dim gfr As TDBGeometryFrame = fr.GeometryFrame
                            If gfr IsNot Nothing Then
                                If gfr.AfferenceWalls Is Nothing OrElse gfr.AfferenceWalls.Count <= 0 OrElse Not gfr.SomeAfferenceWallToShow Then
                                    If gfr.Show AndAlso fr.Format.Show AndAlso model.Levels.ToBeShowed(DirectCast(fr, StructuralElement)) AndAlso Me.model.ViewOptions.DrawFrames Then
                                        fr.AttachedDrawings.Draw(DXView, DrawingMode)
                                    End If
                                End If
                            End If
                        Next fr
                    End If

                    ' Computational nodes are drawn in every pass of a solid mode when Show(False)
                    ' is True.
                    For Each n As Node In Me.model.Elements.ComputationalNodes
                        Dim id = n.Id
                        If n.Show(False) Then
                            n.AttachedDrawings.Draw(DXView, DrawingMode)
                        End If
                    Next n
                End If

                'Disegno Vari Elementi Generati
                For Each V As Vault In Me.model.Elements.Vaults
                    ' Vaults use the same pass split as walls: shown vaults in pass 0, others in
                    ' pass 1. They have no hidden or trace handling.
                    If (k = 0 And V.Show) Or (k = 1 And Not V.Show) Then
                        'Disegno delle quads
                        If ((DrawingMode = MainModelDrawer.DrawingModeType.RenderFillings) Or (DrawingMode = MainModelDrawer.DrawingModeType.RenderContours)) AndAlso Me.model.ViewOptions.DrawQuads Then ' Solo nella render dei solidi
                            For Each q As Quad In V.Elements.Quads
                                If Me.model.Levels.ToBeShowed(DirectCast(q, StructuralElement)) Then
                                    q.AttachedDrawings.Draw(DXView, DrawingMode)
                                End If
                            Next q
                        End If
                        If (DrawingMode = MainModelDrawer.DrawingModeType.RenderVectorialDrawingsCountours Or DrawingMode = MainModelDrawer.DrawingModeType.RenderVectorialDrawingsFillings) AndAlso Me.model.ViewOptions.DrawQuads Then
                            For Each q As Quad In V.Elements.Quads
                                If Me.model.Levels.ToBeShowed(DirectCast(q, StructuralElement)) Then
                                    For Each d As VectorialDrawingMapped In q.MappedDrawings
                                        d.Draw(DXView, DrawingMode)
                                    Next d
                                End If
                            Next q
                        End If


                        'Disegno dei vertici
                        If (DrawingMode = MainModelDrawer.DrawingModeType.RenderFillings Or DrawingMode = MainModelDrawer.DrawingModeType.RenderContours) AndAlso Me.model.ViewOptions.DrawVertexes Then
                            For Each nv In V.Elements.Vertexes
                                If Me.model.Levels.ToBeShowed(DirectCast(nv, StructuralElement)) Then
                                    nv.AttachedDrawings.Draw(DXView, DrawingMode)
                                End If
                            Next nv
                        End If
                        If (DrawingMode = MainModelDrawer.DrawingModeType.RenderVectorialDrawingsCountours Or DrawingMode = MainModelDrawer.DrawingModeType.RenderVectorialDrawingsFillings) AndAlso Me.model.ViewOptions.DrawVertexes Then
                            For Each nv In V.Elements.Vertexes
                                If Me.model.Levels.ToBeShowed(DirectCast(nv, StructuralElement)) Then
                                    For Each d As VectorialDrawingMapped In nv.MappedDrawings
                                        d.Draw(DXView, DrawingMode)
                                    Next d
                                End If
                            Next nv
                        End If

                        If (DrawingMode = MainModelDrawer.DrawingModeType.RenderFillings Or DrawingMode = MainModelDrawer.DrawingModeType.RenderContours) AndAlso Me.model.ViewOptions.DrawFrames Then
                            ' Vault frames are filtered only by level before the foundation-beam
                            ' and clip rules; no afference-wall test applies.
                            For Each nF In V.Elements.Frames
                                If Me.model.Levels.ToBeShowed(DirectCast(nF, StructuralElement)) Then
                                    If nF.FoundationBeam Then
                                        If nF.FoundationFormat Is Nothing Then
                                            ShowMessage.CustomBoxMsgs("ModelDrawer_nofoundationformat", MsgBoxStyle.Exclamation, "3DMacro", nF.Id, V.Id)
                                        Else
                                            If Me.model.ShowComputationalModel AndAlso (Me.model.ViewOptions.FrameClip = ViewOptions.ClipType.None Or (Me.model.ViewOptions.FrameClip = ViewOptions.ClipType.Z And nF.Node(0).z >= Me.model.ViewOptions.FrameClipMin And nF.Node(0).z <= Me.model.ViewOptions.FrameClipMax And nF.Node(1).z >= Me.model.ViewOptions.FrameClipMin And nF.Node(1).z <= Me.model.ViewOptions.FrameClipMax)) Then _
                                                nF.AttachedDrawings.Draw(DXView, DrawingMode)
                                        End If
                                    Else
                                        If nF.Format Is Nothing Then
                                            ShowMessage.CustomBoxMsgs("ModelDrawer_noframeformat", MsgBoxStyle.Exclamation, "3DMacro", nF.Id, V.Id)
                                        Else
                                            If nF.Format.Show AndAlso (Me.model.ViewOptions.FrameClip = ViewOptions.ClipType.None Or (Me.model.ViewOptions.FrameClip = ViewOptions.ClipType.Z And nF.Node(0).z >= Me.model.ViewOptions.FrameClipMin And nF.Node(0).z <= Me.model.ViewOptions.FrameClipMax And nF.Node(1).z >= Me.model.ViewOptions.FrameClipMin And nF.Node(1).z <= Me.model.ViewOptions.FrameClipMax)) Then _
                                                nF.AttachedDrawings.Draw(DXView, DrawingMode)
                                        End If
                                    End If
                                End If
                            Next nF
                        End If

                        'disegno delle Restraints
                        If Me.model.ShowComputationalModel AndAlso (DrawingMode = MainModelDrawer.DrawingModeType.RenderFillings Or DrawingMode = MainModelDrawer.DrawingModeType.RenderContours) Then
                            For Each nr In V.Elements.Restraints
                                If Me.model.ViewOptions.DrawRestraints Then
                                    nr.AttachedDrawings.Draw(DXView, DrawingMode)
                                End If
                            Next nr
                        End If

                        'Disegno delle LineFoundations
                        If (Not (Me.model.ShowComputationalModel) Or Not Me.model.Elements.ExistsAGeneratedRestraint) AndAlso (DrawingMode = MainModelDrawer.DrawingModeType.RenderFillings Or DrawingMode = MainModelDrawer.DrawingModeType.RenderContours) Then

                            For Each nlf In V.Elements.LineFoundations
                                If Me.model.ViewOptions.DrawRestraints AndAlso model.Levels.ToBeShowed(DirectCast(nlf, StructuralElement)) Then
                                    nlf.AttachedDrawings.Draw(DXView, DrawingMode)
                                End If
                            Next nlf
                        End If
                    End If

                Next

                'TraceCap
                If k = 0 Then
                    ' Trace caps need fillet geometry and ShowTraceCaps, outside the computational
                    ' model.
                    If Not hidden AndAlso Not Me.model.ShowComputationalModel AndAlso Me.model.GeometryFillet AndAlso model.ViewOptions.ShowTraceCaps Then
                        For Each tc As TraceCap In Me.model.Elements.TraceCaps
                            tc.Draw(DXView, DrawingMode)
                        Next tc
                    End If

                    ' CAM zone angles of every wall are drawn once in the geometric model,
                    ' regardless of which walls are shown.
                    If Not model.ShowComputationalModel Then
                        For Each w In model.Elements.Walls
                            For Each CZ As CAMZone In w.Elements.CAMZones
                                CZ.DrawAngles(DXView, DrawingMode)
                            Next CZ
                        Next w
                    End If

                    ' Thick frames are drawn when the model is not blocked at the Results level,
                    ' or when a current analysis holder exists without an analysis. Wall 0 must
                    ' also exist and be shown in the computational model. Frames whose corner
                    ' quality is Ineffective are skipped.
                    If Not model.BlockLevel = Model.BlockLevels.Results Or (Not (model.CurrentAn Is Nothing) AndAlso model.CurrentAn.An Is Nothing) Then
                        If Me.model.Elements.Walls.WallCollection(0) IsNot Nothing AndAlso Me.model.ShowComputationalModel And Me.model.Elements.Walls.WallCollection(0).Show Then
                            For Each tf As ThickFrame In Me.model.Elements.ThickFrames
                                If tf.CornerQuality.Ammors <> TDBIntersectionInfo.AmmorsEnum.Ineffective AndAlso Me.model.Levels.ToBeShowed(DirectCast(tf, StructuralElement)) Then tf.AttachedDrawings.Draw(DXView, DrawingMode)
                            Next tf
                        End If
                    End If
                End If
            Next k

            ' Turns off the overall alpha set in the second pass, so the load overlays below and
            ' later frames are drawn opaque.
            DXView.EnableOverallAlpha = False

            ' Point loads of shown walls are drawn only in RenderVectorialDrawingsFillings as red
            ' vectors of length 100. Displacement loads (isDisp) use the Red material and others
            ' the RedArrow material.
            If model.ViewOptions.DrawPointLoads AndAlso DrawingMode = MainModelDrawer.DrawingModeType.RenderVectorialDrawingsFillings Then
                For Each w In model.Elements.Walls
                    If w.Show Then
                        For Each PL As TDBPointLoad In w.PointLoads
                            If PL.isDisp Then
                                DXView.drawVector(PL.GlobalPoint, PL.GlobalDir, Color.Red.ToArgb, DXView.materials(DXiView.MaterialEnum.Red), 100, True)
                            Else
                                DXView.drawVector(PL.GlobalPoint, PL.GlobalDir, Color.Red.ToArgb, DXView.materials(DXiView.MaterialEnum.RedArrow), 100, True)
                            End If
                        Next PL
                    End If
                Next w
            End If

            ' For each shown wall, every region first gets its arrows and then, in a second trace
            ' loop, its hatched load boxes. Index -1 is wind (it also needs WindSettings.Enabled),
            ' -2 is terrain thrust, and 0..Count−1 are the user lateral loads.
            If Me.model.ViewOptions.DrawWindLoads OrElse Me.model.ViewOptions.DrawTerrainLoads Then
                If DrawingMode = MainModelDrawer.DrawingModeType.RenderVectorialDrawingsFillings Then
                    For Each w As Wall In model.Elements.Walls
                        If w.Show Then
                            For Each tr As Trace In w.Traces
                                For Each rg As TDBGeometryRegion In tr.Regions
                                    If rg.EnableWind AndAlso Me.model.WindSettings.Enabled AndAlso Me.model.ViewOptions.DrawWindLoads Then Me.DrawArrowAreaLoad(rg, w, DXView, -1)
                                    If rg.TerrainThrustLoad IsNot Nothing AndAlso Me.model.ViewOptions.DrawTerrainLoads Then Me.DrawArrowAreaLoad(rg, w, DXView, -2)

                                    If rg.LateralLoads IsNot Nothing AndAlso rg.LateralLoads.Count > 0 Then
                                        For k As Integer = 0 To rg.LateralLoads.Count - 1
                                            Me.DrawArrowAreaLoad(rg, w, DXView, k)
                                        Next k
                                    End If
                                Next rg
                            Next tr

                            For Each tr As Trace In w.Traces
                                For Each rg As TDBGeometryRegion In tr.Regions
                                    If rg.EnableWind AndAlso Me.model.WindSettings.Enabled AndAlso Me.model.ViewOptions.DrawWindLoads Then Me.DrawAreaLoad(rg, w, DXView, -1)
                                    If rg.TerrainThrustLoad IsNot Nothing AndAlso Me.model.ViewOptions.DrawTerrainLoads Then Me.DrawAreaLoad(rg, w, DXView, -2)

                                    If rg.LateralLoads IsNot Nothing AndAlso rg.LateralLoads.Count > 0 Then
                                        For k As Integer = 0 To rg.LateralLoads.Count - 1
                                            Me.DrawAreaLoad(rg, w, DXView, k)
                                        Next k
                                    End If
                                Next rg
                            Next tr
                        End If
                    Next w
                End If
            End If

            ' The load scale is exponential. LoadsScale 0 gives ×1, 1 gives about ×2.718 and −1
            ' about ×0.368, so every scale yields a positive multiplier.
            Dim LoadMult As Single = Math.Exp(model.ViewOptions.LoadsScale)
            ' Each frame with a load, whose geometry frame is absent, shown or has an afference
            ' wall to show, gets a vertical hatched band. The band's height is val, the combined
            ' span load times LoadMult. For example, a node at z 300 with val 50 gives a top edge
            ' at 350.
            If Me.model.ViewOptions.DrawLineLoads AndAlso DrawingMode = MainModelDrawer.DrawingModeType.RenderVectorialDrawingsFillings Then
                For Each w As Wall In model.Elements.Walls
                    For Each fr As Frame In w.Elements.Frames
                        Dim vFace(3), vX1(3) As Microsoft.DirectX.Direct3D.CustomVertex.PositionNormalTextured
                        If Not fr.Load Is Nothing Then ' Verifica se esiste il carico
                            If fr.GeometryFrame Is Nothing OrElse fr.GeometryFrame.SomeAfferenceWallToShow OrElse fr.GeometryFrame.Show Then
                                Dim val = Me.model.ViewOptions.LoadAnalysis.GetCombinedSpanLoad(fr.Load) * LoadMult
                                If Not Me.model.ShowComputationalModel Then
                                    ' vFace holds node 0, node 0 + val, node 1 and node 1 + val.
                                    ' vX1 holds the same four points reordered as (top 0, bottom
                                    ' 0, top 1, bottom 1), and both quads are drawn.
                                    vFace(0) = New Microsoft.DirectX.Direct3D.CustomVertex.PositionNormalTextured(fr.Node(0).x, fr.Node(0).y, fr.Node(0).z, 0, 0, 1, 1, 1)
                                    vX1(1) = vFace(0)
                                    vFace(1) = New Microsoft.DirectX.Direct3D.CustomVertex.PositionNormalTextured(fr.Node(0).x, fr.Node(0).y, fr.Node(0).z + val, 0, 0, 1, 1, 1)
                                    vX1(0) = vFace(1)
                                    vFace(2) = New Microsoft.DirectX.Direct3D.CustomVertex.PositionNormalTextured(fr.Node(1).x, fr.Node(1).y, fr.Node(1).z, 0, 0, 1, 1, 1)
                                    vX1(3) = vFace(2)
                                    vFace(3) = New Microsoft.DirectX.Direct3D.CustomVertex.PositionNormalTextured(fr.Node(1).x, fr.Node(1).y, fr.Node(1).z + val, 0, 0, 1, 1, 1)
                                    vX1(2) = vFace(3)
                                    ' Downward arrows of length val are drawn at both frame ends.
                                    DXView.drawVector(fr.Node(0).GetAsVector3F, New Vector3F(0, 0, -1), Color.Red.ToArgb, DXView.materials(DXiView.MaterialEnum.RedArrow2), val, True)
                                    DXView.drawVector(fr.Node(1).GetAsVector3F, New Vector3F(0, 0, -1), Color.Red.ToArgb, DXView.materials(DXiView.MaterialEnum.RedArrow2), val, True)
                                Else
                                    ' In the computational model the band and arrows use the
                                    ' computational end nodes instead of the geometric ones.
                                    vFace(0) = New Microsoft.DirectX.Direct3D.CustomVertex.PositionNormalTextured(fr.ComputationalNode(0).x, fr.ComputationalNode(0).y, fr.ComputationalNode(0).z, 0, 0, 1, 1, 1)
                                    vX1(1) = vFace(0)
                                    vFace(1) = New Microsoft.DirectX.Direct3D.CustomVertex.PositionNormalTextured(fr.ComputationalNode(0).x, fr.ComputationalNode(0).y, fr.ComputationalNode(0).z + val, 0, 0, 1, 1, 1)
                                    vX1(0) = vFace(1)
                                    vFace(2) = New Microsoft.DirectX.Direct3D.CustomVertex.PositionNormalTextured(fr.ComputationalNode(1).x, fr.ComputationalNode(1).y, fr.ComputationalNode(1).z, 0, 0, 1, 1, 1)
                                    vX1(3) = vFace(2)
                                    vFace(3) = New Microsoft.DirectX.Direct3D.CustomVertex.PositionNormalTextured(fr.ComputationalNode(1).x, fr.ComputationalNode(1).y, fr.ComputationalNode(1).z + val, 0, 0, 1, 1, 1)
                                    vX1(2) = vFace(3)
                                    DXView.drawVector(fr.ComputationalNode(0).GetAsVector3F, New Vector3F(0, 0, -1), Color.Red.ToArgb, DXView.materials(DXiView.MaterialEnum.RedArrow2), val, True)
                                    DXView.drawVector(fr.ComputationalNode(1).GetAsVector3F, New Vector3F(0, 0, -1), Color.Red.ToArgb, DXView.materials(DXiView.MaterialEnum.RedArrow2), val, True)
                                End If
                                DXView.drawQuad(vFace, DXiView.MaterialEnum.RedArrow2, DXiView.TextureEnum.Hatching, 100)
                                DXView.drawQuad(vX1, DXiView.MaterialEnum.RedArrow2, DXiView.TextureEnum.Hatching, 100)
                            End If
                        End If
                    Next fr
                Next w

            End If

            ' The modeller overlay is drawn after the model, and the coordinate system only in
            ' RenderContours.
            If Not model.Modeller Is Nothing Then model.Modeller.Draw()
            If DrawingMode = MainModelDrawer.DrawingModeType.RenderContours Then
                DXView.drawCoordinateSystem()
            End If

            ' With the Academy version code, a dictionary text is drawn in dark grey over a
            ' rectangle the size of the view's parent.
            If Me.model.UserInfo.VersionCode = VersionManagement.VersionCodeEnum.Academy Then
                Dim rectangle As New Rectangle(0, 0, DXView.Parent.Size.Width, DXView.Parent.Size.Height)
                DXView.DrawFixedText(Language.GetFromDictionary("ModelDrawer", "AcademyLicense"), rectangle, Color.DarkGray)
            End If

        Catch ex As Exception
            ' The exception is logged at Low level and swallowed. Alpha is switched off here too,
            ' so a failure in the second pass does not leave later frames translucent.
            BaseLyr.Logger.Log(ex, "", DebugLevel.Low)
            DXView.EnableOverallAlpha = False
        End Try

    End Sub

    ''' <summary>
    ''' Draws a hatched box for one lateral area load on a region with four GlobalPoints. The top
    ''' face is offset from the region along the wall normal according to plumbing. The bottom face
    ''' lies a further 100 × pressure × exp(LoadsScale) along the same normal. Pressure is evaluated
    ''' at each corner's z, so the box tapers when pressure varies with height.
    ''' </summary>
    Private Sub DrawAreaLoad(ByVal reg As TDBGeometryRegion, ByVal w As Surface, ByVal DXView As DXModelView, ByVal LoadIndex As Integer)
        ' IMPORTANTE Carico areale per drawingmode regions

        If LoadIndex >= 0 AndAlso reg.LateralLoads.TDBLateralLoadCollection(LoadIndex) Is Nothing Then Exit Sub

        ' Every quad of the box uses 100 as its face-count argument and the Hatching texture.
        Dim nFacces As Integer = 100
        Dim tex As DXiView.TextureEnum = DXiView.TextureEnum.None

        Dim loadCenter, FaceNormal As New Vector3F

        Dim baseBend As Boolean

        Dim LateralLoadChoice As LateralLoadEnum
        Dim LateralLoad As TDBLateralLoad
        Dim TerrainThrustFormat As TerrainThrustTemplate
        Dim DirStab As New Vector3F
        Dim StabilizeDir = False

        tex = DXiView.TextureEnum.Hatching

        ' A LoadIndex of 0 or more picks a user load, -1 wind and -2 terrain thrust. DirStab is
        ' set only in the wind and terrain branches; for user loads it keeps its value from New
        ' Vector3F.
        If LoadIndex >= 0 Then
            LateralLoad = reg.LateralLoads.TDBLateralLoadCollection(LoadIndex)
            baseBend = LateralLoad.Verse
            LateralLoadChoice = LateralLoadEnum.User
        ElseIf LoadIndex = -1 Then
            LateralLoad = Nothing
            baseBend = reg.IsUpperWind
            StabilizeDir = reg.IsUpperWind
            LateralLoadChoice = LateralLoadEnum.Wind
            If reg.DirStab IsNot Nothing Then
                DirStab = New Vector3F(reg.DirStab, 0)
            End If
        ElseIf LoadIndex = -2 Then
            LateralLoad = Nothing
            StabilizeDir = reg.TerrainThrustLoad.Stabilizer
            ' Terrain thrust uses the region's DirStab when it is present and non-zero, and the
            ' trace normal otherwise.
            If reg.DirStab IsNot Nothing AndAlso reg.DirStab.Abs <> 0 Then
                DirStab = New Vector3F(reg.DirStab, 0)
            Else
                DirStab = reg.Trace.GetNormal()
            End If
            LateralLoadChoice = LateralLoadEnum.TerrainThrust
            TerrainThrustFormat = reg.TerrainThrustLoad.Format
        End If

        ' Same exponential scale as in Draw; LoadsScale 0 leaves pressures unscaled.
        Dim mult As Single = Math.Exp(Me.model.ViewOptions.LoadsScale)

        ' Nothing is drawn without GlobalPoints, a first point, or a non-zero DirStab.
        If Not reg.GlobalPoints Is Nothing AndAlso DirStab.Abs <> 0 AndAlso Not reg.GlobalPoints(0) Is Nothing Then
            Dim ptop(3), pbot(3) As Vector3F

            ' Calcolo del vettore normale
            FaceNormal = New Vector3F(w.Normal)
            ' FaceNormal is the wall normal reversed. Adding FaceNormal × (−d) therefore moves a
            ' point by d along the wall's own normal.
            FaceNormal.Multiply(-1)
            ' Calcolo degli effetti di spessore
            Dim ficcabtm As Single = 100
            If reg.Trace.Format IsNot Nothing AndAlso reg.Trace.Format.Thickness > 0 Then
                If reg.Trace.Plumbing_ = TDBDrawingTool.PlumbingType.Middle Then ficcabtm = reg.Trace.Format.Thickness / 2
                If reg.Trace.Plumbing_ = TDBDrawingTool.PlumbingType.RightOrExternal Then ficcabtm = 0
                If reg.Trace.Plumbing_ = TDBDrawingTool.PlumbingType.LeftOrInternal Then ficcabtm = reg.Trace.Format.Thickness
            End If


            ' Top corners take GlobalPoints in the order 3, 2, 0, 1.
            ptop(0) = New Vector3F(reg.GlobalPoints(3).x, reg.GlobalPoints(3).y, reg.GlobalPoints(3).z)
            ptop(0).Sum(FaceNormal.MultipliedBy(-ficcabtm))

            ptop(1) = New Vector3F(reg.GlobalPoints(2).x, reg.GlobalPoints(2).y, reg.GlobalPoints(2).z)
            ptop(1).Sum(FaceNormal.MultipliedBy(-ficcabtm))

            ptop(2) = New Vector3F(reg.GlobalPoints(0).x, reg.GlobalPoints(0).y, reg.GlobalPoints(0).z)
            ptop(2).Sum(FaceNormal.MultipliedBy(-ficcabtm))

            ptop(3) = New Vector3F(reg.GlobalPoints(1).x, reg.GlobalPoints(1).y, reg.GlobalPoints(1).z)
            ptop(3).Sum(FaceNormal.MultipliedBy(-ficcabtm))

            ' dim is negative, so FaceNormal × dim points along the wall normal. For example,
            ' pressure 0.5 with scale 1 puts the bottom corner 50 units beyond the top one.
            Dim [dim] = -100 * Me.GetLoadMultiplierAtZ(LateralLoad, ptop(0).z, LateralLoadChoice, TerrainThrustFormat) * mult

            pbot(0) = New Vector3F(ptop(0))
            pbot(0).Sum(FaceNormal.MultipliedBy([dim]))

            [dim] = -100 * Me.GetLoadMultiplierAtZ(LateralLoad, ptop(2).z, LateralLoadChoice, TerrainThrustFormat) * mult


            ' pbot(1) is built from ptop(2) and pbot(2) from ptop(1), so the bottom face lists
            ' corners in a different order from the top face.
            pbot(1) = New Vector3F(ptop(2))
            pbot(1).Sum(FaceNormal.MultipliedBy([dim]))

            [dim] = -100 * Me.GetLoadMultiplierAtZ(LateralLoad, ptop(1).z, LateralLoadChoice, TerrainThrustFormat) * mult

            pbot(2) = New Vector3F(ptop(1))
            pbot(2).Sum(FaceNormal.MultipliedBy([dim]))

            [dim] = -100 * Me.GetLoadMultiplierAtZ(LateralLoad, ptop(3).z, LateralLoadChoice, TerrainThrustFormat) * mult

            pbot(3) = New Vector3F(ptop(3))
            pbot(3).Sum(FaceNormal.MultipliedBy([dim]))


            Dim vFace(3), vX1(3) As Microsoft.DirectX.Direct3D.CustomVertex.PositionNormalTextured
            Dim vFace2(3) As Microsoft.DirectX.Direct3D.CustomVertex.PositionNormalTextured

            For i As Integer = 0 To 3
                vFace(i) = New Microsoft.DirectX.Direct3D.CustomVertex.PositionNormalTextured(ptop(i).x, ptop(i).y, ptop(i).z, 0, 0, 1, 1, 1)
                vX1(i) = New Microsoft.DirectX.Direct3D.CustomVertex.PositionNormalTextured(pbot(i).x, pbot(i).y, pbot(i).z, 0, 0, 1, 1, 1)
            Next
            DXView.drawQuad(vFace, DXiView.MaterialEnum.LoadZ, tex, nFacces)
            DXView.drawQuad(vX1, DXiView.MaterialEnum.LoadZ, tex, nFacces)



            ' The four side quads pair bottom and top corners. Two use the LoadX material and two
            ' LoadY, and all reuse vFace2.
            vFace2(0) = vX1(0)
            vFace2(1) = vX1(2)
            vFace2(2) = vFace(0)
            vFace2(3) = vFace(1)


            DXView.drawQuad(vFace2, DXiView.MaterialEnum.LoadX, tex, nFacces)
            vFace2(0) = vX1(1)
            vFace2(2) = vX1(3)
            vFace2(1) = vFace(2)
            vFace2(3) = vFace(3)


            DXView.drawQuad(vFace2, DXiView.MaterialEnum.LoadX, tex, nFacces)
            vFace2(0) = vX1(0)
            vFace2(2) = vX1(1)
            vFace2(1) = vFace(0)
            vFace2(3) = vFace(2)
            DXView.drawQuad(vFace2, DXiView.MaterialEnum.LoadY, tex, nFacces)
            vFace2(0) = vX1(2)
            vFace2(1) = vX1(3)
            vFace2(2) = vFace(1)
            vFace2(3) = vFace(3)
            DXView.drawQuad(vFace2, DXiView.MaterialEnum.LoadY, tex, nFacces)
        End If
    End Sub

    ''' <summary>
    ''' Draws four arrows at the midpoints of region edges (0,2), (0,1), (3,1) and (3,2). Each is
    ''' offset like DrawAreaLoad's top face, with length 100 × pressure at the midpoint's z ×
    ''' exp(LoadsScale). The horizontal direction follows DirStab; the sign is set by baseBend and
    ''' the tip flag by baseBend2.
    ''' </summary>
    Public Sub DrawArrowAreaLoad(ByVal reg As TDBGeometryRegion, ByVal w As Surface, ByVal DXView As DXModelView, ByVal LoadIndex As Integer)
        ' IMPORTANTE Carico areale per drawingmode regions

        If LoadIndex >= 0 AndAlso reg.LateralLoads.TDBLateralLoadCollection(LoadIndex) Is Nothing Then Exit Sub

        Dim mid As New Vector3F
        Dim baseBend As Boolean

        Dim LateralLoadChoice As LateralLoadEnum
        Dim LateralLoad As TDBLateralLoad
        Dim TerrainThrustFormat As TerrainThrustTemplate
        Dim DirStab As New Vector3F
        ' Arrows use RedArrow by default. Wind on a region that is not upper wind switches to
        ' RedArrowUp.
        Dim LoadMaterial As Integer = DXiView.MaterialEnum.RedArrow

        If LoadIndex >= 0 Then
            LateralLoad = reg.LateralLoads.TDBLateralLoadCollection(LoadIndex)
            baseBend = LateralLoad.Verse
            LateralLoadChoice = LateralLoadEnum.User
        ElseIf LoadIndex = -1 Then
            LateralLoad = Nothing
            baseBend = reg.IsUpperWind
            If reg.IsUpperWind Then
                LoadMaterial = DXiView.MaterialEnum.RedArrow
            Else
                LoadMaterial = DXiView.MaterialEnum.RedArrowUp
            End If
            LateralLoadChoice = LateralLoadEnum.Wind
            If reg.DirStab IsNot Nothing Then
                DirStab = New Vector3F(reg.DirStab, 0)
            End If
        ElseIf LoadIndex = -2 Then
            LateralLoad = Nothing
            ' For terrain thrust the Stabilizer flag drives the arrow sign, and DirStab falls back
            ' to the trace normal when the region's own is missing or zero.
            baseBend = reg.TerrainThrustLoad.Stabilizer
            If reg.DirStab IsNot Nothing AndAlso reg.DirStab.Abs <> 0 Then
                DirStab = New Vector3F(reg.DirStab, 0)
            Else
                DirStab = reg.Trace.GetNormal()
            End If
            LateralLoadChoice = LateralLoadEnum.TerrainThrust
            TerrainThrustFormat = reg.TerrainThrustLoad.Format
        End If

        Dim mult As Single = Math.Exp(Me.model.ViewOptions.LoadsScale)
        ' As in DrawAreaLoad, nothing is drawn without GlobalPoints or with a zero DirStab.
        If Not reg.GlobalPoints Is Nothing AndAlso DirStab.Abs <> 0 AndAlso Not reg.GlobalPoints(0) Is Nothing Then

            Dim ptop(3), pbot(3) As Vector3F

            Dim FaceNormal As New Vector3F(w.Normal)
            FaceNormal.Multiply(-1)
            ' Calcolo degli effetti di spessore
            Dim ficcabtm As Single = 100
            If reg.Trace.Format IsNot Nothing AndAlso reg.Trace.Format.Thickness > 0 Then
                If reg.Trace.Plumbing_ = TDBDrawingTool.PlumbingType.Middle Then ficcabtm = reg.Trace.Format.Thickness / 2
                If reg.Trace.Plumbing_ = TDBDrawingTool.PlumbingType.RightOrExternal Then ficcabtm = 0
                If reg.Trace.Plumbing_ = TDBDrawingTool.PlumbingType.LeftOrInternal Then ficcabtm = reg.Trace.Format.Thickness
            End If

            ' First midpoint lies between corners 0 and 2. The pressure is read at its z before
            ' the point is shifted off the wall by the plumbing offset.
            mid.Assign(reg.GlobalPoints(0).x + reg.GlobalPoints(2).x,
                       reg.GlobalPoints(0).y + reg.GlobalPoints(2).y,
                       reg.GlobalPoints(0).z + reg.GlobalPoints(2).z)
            mid.Multiply(0.5F)
            Dim val = 100 * GetLoadMultiplierAtZ(LateralLoad, mid.z, LateralLoadChoice, TerrainThrustFormat) * mult
            Dim baseBend2 As Boolean
            ' The trace direction is lifted to 3D with z = 0, so the cross product's z is ax·by −
            ' ay·bx. For example, axis (1,0,0) with DirStab (0,1,0) gives +1, making baseBend2
            ' True when baseBend is True and False otherwise.
            Dim vAx = reg.Trace.GetVersor.Point
            Dim vAxz As New Vector3F(vAx, 0)
            mid.Sum(FaceNormal.MultipliedBy(-ficcabtm))
            If baseBend Then
                If vAxz.CrossProduct(DirStab).z < 0 Then
                    baseBend2 = False
                Else
                    baseBend2 = True
                End If
            Else
                If vAxz.CrossProduct(DirStab).z < 0 Then
                    baseBend2 = True
                Else
                    baseBend2 = False
                End If
            End If
            If baseBend = True Then
                ' Direction takes |FaceNormal| scaled by DirStab in x and y, keeping FaceNormal.z.
                ' For example, with wall normal (0,−1,0) FaceNormal is (0,1,0), and DirStab
                ' (0,−1,0) gives (0,−1,0); with baseBend False the x,y part flips sign.
                DXView.drawVector(mid, New Vector3F(System.Math.Abs(FaceNormal.x) * DirStab.x, System.Math.Abs(FaceNormal.y) * DirStab.y, FaceNormal.z), Color.Red.ToArgb, DXView.materials(LoadMaterial), val, baseBend2)
            Else
                DXView.drawVector(mid, New Vector3F(-System.Math.Abs(FaceNormal.x) * DirStab.x, -System.Math.Abs(FaceNormal.y) * DirStab.y, FaceNormal.z), Color.Red.ToArgb, DXView.materials(LoadMaterial), val, baseBend2)
            End If

            ' The other three midpoints repeat the same steps. baseBend2 is computed once above
            ' and reused for all four arrows.
            mid.Assign(reg.GlobalPoints(0).x + reg.GlobalPoints(1).x,
                       reg.GlobalPoints(0).y + reg.GlobalPoints(1).y,
                       reg.GlobalPoints(0).z + reg.GlobalPoints(1).z)
            mid.Multiply(0.5F)
            val = 100 * GetLoadMultiplierAtZ(LateralLoad, mid.z, LateralLoadChoice, TerrainThrustFormat) * mult
            mid.Sum(FaceNormal.MultipliedBy(-ficcabtm))
            If baseBend = True Then
                DXView.drawVector(mid, New Vector3F(System.Math.Abs(FaceNormal.x) * DirStab.x, System.Math.Abs(FaceNormal.y) * DirStab.y, FaceNormal.z), Color.Red.ToArgb, DXView.materials(LoadMaterial), val, baseBend2)
            Else
                DXView.drawVector(mid, New Vector3F(-System.Math.Abs(FaceNormal.x) * DirStab.x, -System.Math.Abs(FaceNormal.y) * DirStab.y, FaceNormal.z), Color.Red.ToArgb, DXView.materials(LoadMaterial), val, baseBend2)
            End If

            mid.Assign(reg.GlobalPoints(3).x + reg.GlobalPoints(1).x,
                       reg.GlobalPoints(3).y + reg.GlobalPoints(1).y,
                       reg.GlobalPoints(3).z + reg.GlobalPoints(1).z)
            mid.Multiply(0.5F)
            val = 100 * GetLoadMultiplierAtZ(LateralLoad, mid.z, LateralLoadChoice, TerrainThrustFormat) * mult
            mid.Sum(FaceNormal.MultipliedBy(-ficcabtm))
            If baseBend = True Then
                DXView.drawVector(mid, New Vector3F(System.Math.Abs(FaceNormal.x) * DirStab.x, System.Math.Abs(FaceNormal.y) * DirStab.y, FaceNormal.z), Color.Red.ToArgb, DXView.materials(LoadMaterial), val, baseBend2)
            Else
                DXView.drawVector(mid, New Vector3F(-System.Math.Abs(FaceNormal.x) * DirStab.x, -System.Math.Abs(FaceNormal.y) * DirStab.y, FaceNormal.z), Color.Red.ToArgb, DXView.materials(LoadMaterial), val, baseBend2)
            End If

            mid.Assign(reg.GlobalPoints(3).x + reg.GlobalPoints(2).x,
                       reg.GlobalPoints(3).y + reg.GlobalPoints(2).y,
                       reg.GlobalPoints(3).z + reg.GlobalPoints(2).z)
            mid.Multiply(0.5F)
            val = 100 * GetLoadMultiplierAtZ(LateralLoad, mid.z, LateralLoadChoice, TerrainThrustFormat) * mult
            mid.Sum(FaceNormal.MultipliedBy(-ficcabtm))
            If baseBend = True Then
                DXView.drawVector(mid, New Vector3F(System.Math.Abs(FaceNormal.x) * DirStab.x, System.Math.Abs(FaceNormal.y) * DirStab.y, FaceNormal.z), Color.Red.ToArgb, DXView.materials(LoadMaterial), val, baseBend2)
            Else
                DXView.drawVector(mid, New Vector3F(-System.Math.Abs(FaceNormal.x) * DirStab.x, -System.Math.Abs(FaceNormal.y) * DirStab.y, FaceNormal.z), Color.Red.ToArgb, DXView.materials(LoadMaterial), val, baseBend2)
            End If
        End If
    End Sub

    ' Disegno carichi quadri
    Private Sub DrawAreaLoad(ByVal sb As SimpleBody, ByVal DXView As DXModelView)
        ' IMPORTANTE Carico areale per drawing mode simple bodies
        Dim nFaces As Integer = 100
        Dim tex As DXiView.TextureEnum = DXiView.TextureEnum.None
        tex = DXiView.TextureEnum.Hatching

        ' For a floor's simple body, draws one hatched slab per load condition with a non-zero
        ' combined value, stacked upward from 10 units above the body. It then draws downward
        ' arrows at each edge midpoint with length 100 × total × exp(LoadsScale).
        Dim ld = sb.Load
        Dim val As Single
        Dim mult As Single = Math.Exp(Me.model.ViewOptions.LoadsScale)
        Dim iFace1, iFace2 As Integer


        ' valz must hold at least one entry per load condition, since it is indexed up to
        ' LoadConditions.Count − 1.
        Dim valz = Me.model.ViewOptions.LoadAnalysis.GetCombinedAreaLoadForConditions(sb)

        Dim sum As Single = 0
        Dim valload As Single
        Dim fix As Single = 10
        Dim b As Boolean = False
        Dim c1, c2 As DXiView.MaterialEnum
        ' Slabs stack by advancing fix. For example, values 2, 0, 3 with scale 1 give a slab from
        ' 10 to 210, skip the zero, then 210 to 510. A negative value produces a slab reaching
        ' downward and lowers fix.
        For i = 0 To Me.model.Elements.LoadConditions.Count - 1
            valload = valz(i)
            If valload <> 0 Then
                sum += valload
                ' Materials alternate between consecutive slabs, starting with LoadZ2/LoadX2
                ' because b starts False.
                If b Then
                    c1 = DXiView.MaterialEnum.LoadZ
                    c2 = DXiView.MaterialEnum.LoadX
                Else
                    c1 = DXiView.MaterialEnum.LoadZ2
                    c2 = DXiView.MaterialEnum.LoadX2
                End If

                val = 100 * valload * mult
                ' The body's first polygon is drawn twice, offset to the slab's bottom and top
                ' heights.
                DXView.drawPolygon(sb.AttachedDrawings.Polygon(0), New Vector3F(0, 0, fix), c1, tex, nFaces)
                DXView.drawPolygon(sb.AttachedDrawings.Polygon(0), New Vector3F(0, 0, fix + val), c1, tex, nFaces)

                Dim vFace(3) As Microsoft.DirectX.Direct3D.CustomVertex.PositionNormalTextured

                For j = 0 To sb.nNodes - 1
                    iFace1 = j
                    ' The last node wraps to node 0. For example, with four nodes the side faces
                    ' are 0–1, 1–2, 2–3 and 3–0.
                    If j < sb.nNodes - 1 Then iFace2 = j + 1 Else iFace2 = 0
                    ' In the computational model the side faces use computational nodes, otherwise
                    ' geometric ones.
                    If Me.model.ShowComputationalModel Then
                        vFace(1) = New Microsoft.DirectX.Direct3D.CustomVertex.PositionNormalTextured(sb.ComputationalNode(iFace1).x, sb.ComputationalNode(iFace1).y, sb.ComputationalNode(iFace1).z + fix, 0, 0, 1, 1, 1)
                        vFace(0) = New Microsoft.DirectX.Direct3D.CustomVertex.PositionNormalTextured(sb.ComputationalNode(iFace2).x, sb.ComputationalNode(iFace2).y, sb.ComputationalNode(iFace2).z + fix, 0, 0, 1, 1, 1)
                        vFace(2) = New Microsoft.DirectX.Direct3D.CustomVertex.PositionNormalTextured(sb.ComputationalNode(iFace2).x, sb.ComputationalNode(iFace2).y, sb.ComputationalNode(iFace2).z + fix + val, 0, 0, 1, 1, 1)
                        vFace(3) = New Microsoft.DirectX.Direct3D.CustomVertex.PositionNormalTextured(sb.ComputationalNode(iFace1).x, sb.ComputationalNode(iFace1).y, sb.ComputationalNode(iFace1).z + fix + val, 0, 0, 1, 1, 1)
                    Else
                        vFace(1) = New Microsoft.DirectX.Direct3D.CustomVertex.PositionNormalTextured(sb.Node(iFace1).x, sb.Node(iFace1).y, sb.Node(iFace1).z + fix, 0, 0, 1, 1, 1)
                        vFace(0) = New Microsoft.DirectX.Direct3D.CustomVertex.PositionNormalTextured(sb.Node(iFace2).x, sb.Node(iFace2).y, sb.Node(iFace2).z + fix, 0, 0, 1, 1, 1)
                        vFace(2) = New Microsoft.DirectX.Direct3D.CustomVertex.PositionNormalTextured(sb.Node(iFace2).x, sb.Node(iFace2).y, sb.Node(iFace2).z + fix + val, 0, 0, 1, 1, 1)
                        vFace(3) = New Microsoft.DirectX.Direct3D.CustomVertex.PositionNormalTextured(sb.Node(iFace1).x, sb.Node(iFace1).y, sb.Node(iFace1).z + fix + val, 0, 0, 1, 1, 1)
                    End If


                    DXView.drawQuad(vFace, c2, tex, nFaces)
                Next
                fix += val
                b = Not (b)
            End If
        Next
        ' The arrows use the sum of all condition values, not the height of the last slab. For
        ' example, the values 2, 0, 3 above give arrows of length 500.
        val = 100 * sum * mult


        ' One downward arrow per edge, placed at the edge's midpoint with the same wrap-around as
        ' the side faces.
        For j = 0 To sb.nNodes - 1
            iFace1 = j
            If j < sb.nNodes - 1 Then iFace2 = j + 1 Else iFace2 = 0

            If Me.model.ShowComputationalModel Then
                DXView.drawVector(New Vector3F((0.5 * (sb.ComputationalNode(iFace1).x + sb.ComputationalNode(iFace2).x)), (0.5 * (sb.ComputationalNode(iFace1).y + sb.ComputationalNode(iFace2).y)), (0.5 * (sb.ComputationalNode(iFace1).z + sb.ComputationalNode(iFace2).z))), New Vector3F(0, 0, -1), Color.Red.ToArgb, DXView.materials(DXiView.MaterialEnum.RedArrow), val, True)
            Else
                DXView.drawVector(New Vector3F((0.5 * (sb.Node(iFace1).x + sb.Node(iFace2).x)), (0.5 * (sb.Node(iFace1).y + sb.Node(iFace2).y)), (0.5 * (sb.Node(iFace1).z + sb.Node(iFace2).z))), New Vector3F(0, 0, -1), Color.Red.ToArgb, DXView.materials(DXiView.MaterialEnum.RedArrow), val, True)
            End If

        Next

    End Sub

    ''' <summary>
    ''' Returns the pressure at height z for the chosen load kind. Wind asks the model, terrain
    ''' thrust asks the format, and user loads ask the load's own z multiplier, so the matching
    ''' argument must not be Nothing. Any other choice returns 0.
    ''' </summary>
    Private Function GetLoadMultiplierAtZ(ByVal load As TDBLateralLoad, ByVal z As Single, ByVal LateralLoadChoice As LateralLoadEnum, Optional ByVal TerrainThrustFormat As TerrainThrustTemplate = Nothing) As Single
        GetLoadMultiplierAtZ = 0

        Select Case LateralLoadChoice
            Case LateralLoadEnum.Wind
                GetLoadMultiplierAtZ = Me.model.GetWindPressure(z)
            Case LateralLoadEnum.TerrainThrust
                GetLoadMultiplierAtZ = TerrainThrustFormat.Pressure(z)
                ' An infinite or NaN terrain pressure is logged and replaced with 0, so the
                ' callers draw a flat glyph instead of passing non-finite sizes on.
                If Single.IsInfinity(GetLoadMultiplierAtZ) OrElse Single.IsNaN(GetLoadMultiplierAtZ) Then
                    Logger.Log("Errore nel calcolo della spinta del terreno.", DebugLevel.Low)
                    GetLoadMultiplierAtZ = 0
                End If
            Case LateralLoadEnum.User
                GetLoadMultiplierAtZ = load.GetZMultiplier(z)
        End Select

    End Function
#End Region

#Region "EXTENSIONS"
    ''' <summary>
    ''' Starts a new extent accumulation; the next included point resets all six limits.
    ''' </summary>
    Public Sub InitializeModelExtension()
        ExtensionUndefined = True
    End Sub
    ''' <summary>
    ''' Widens the extents to include one point. The first point after InitializeModelExtension sets
    ''' both min and max to itself.
    ''' </summary>
    Public Sub IncludeInModelExtension(ByVal x As Single, ByVal y As Single, ByVal z As Single)
        If Me.ExtensionUndefined Then
            XMin = x
            YMin = y
            ZMin = z

            XMax = XMin
            YMax = YMin
            ZMax = ZMin

            ExtensionUndefined = False
        Else
            If x < XMin Then XMin = x
            If x > XMax Then XMax = x
            If y < YMin Then YMin = y
            If y > YMax Then YMax = y
            If z < ZMin Then ZMin = z
            If z > ZMax Then ZMax = z
        End If
    End Sub
    ''' <summary>
    ''' Includes the first n entries of x, y and z, which must each have at least n entries. n = 0
    ''' changes nothing and leaves ExtensionUndefined as it was.
    ''' </summary>
    Public Sub IncludeInModelExtension(ByVal x() As Single, ByVal y() As Single, ByVal z() As Single, ByVal n As Integer)
        If n <> 0 Then
            Dim i As Integer = 0
            If Me.ExtensionUndefined Then
                ' When undefined, entry 0 seeds the extents and the loop starts at 1, so it is not
                ' compared against itself.
                i = 1

                XMin = x(0)
                YMin = y(0)
                ZMin = z(0)

                XMax = XMin
                YMax = YMin
                ZMax = ZMin

                Me.ExtensionUndefined = False
            End If

            For j As Integer = i To n - 1
                If x(j) < XMin Then XMin = x(j)
                If x(j) > XMax Then XMax = x(j)
                If y(j) < YMin Then YMin = y(j)
                If y(j) > YMax Then YMax = y(j)
                If z(j) < ZMin Then ZMin = z(j)
                If z(j) > ZMax Then ZMax = z(j)
            Next j
        End If
    End Sub
    ''' <summary>
    ''' Turns the accumulated extents into the bounding box, its center and its diameter. With
    ''' nothing included, it falls back to a 500 × 500 × 300 box from the origin; ExtensionUndefined
    ''' stays True in that case.
    ''' </summary>
    Public Sub FinalizeModelExtension()
        ' Se nessun elemento..

        If Me.ExtensionUndefined Then
            Me.XMin = 0
            Me.YMin = 0
            Me.XMax = 500
            Me.YMax = 500
            Me.ZMin = 0
            Me.ZMax = 300
        End If

        Dim rt = Me.XMax - Me.XMin
        Dim dp = Me.YMax - Me.YMin
        Dim al = Me.ZMax - Me.ZMin
        ' Spans over 100000 are cut to 100000 around their center. For example, XMin −10000 and
        ' XMax 150000 give 0.5 × (−10000 + 150000 − 100000) = 20000 and XMax 120000, keeping the
        ' center at 70000.
        If rt > 100000 Then
            rt = 100000
            Me.XMin = 0.5 * (Me.XMin + Me.XMax - rt)
            XMax = Me.XMin + rt
        End If
        If dp > 100000 Then
            dp = 100000
            Me.YMin = 0.5 * (Me.YMin + Me.YMax - dp)
            YMax = Me.YMin + dp
        End If
        If al > 100000 Then
            al = 100000
            Me.ZMin = 0.5 * (Me.ZMin + Me.ZMax - al)
            ZMax = Me.ZMin + al
        End If

        ' Corners are created only when missing, then reassigned in place, so references held
        ' elsewhere to BoundingBox entries see the new values.
        For i As Integer = 0 To 7
            If BoundingBox(i) Is Nothing Then BoundingBox(i) = New Vector3F
        Next

        BoundingBox(0).Assign(XMin, YMin, ZMin)
        BoundingBox(1).Assign(XMax, YMin, ZMin)
        BoundingBox(2).Assign(XMax, YMax, ZMin)
        BoundingBox(3).Assign(XMin, YMax, ZMin)
        BoundingBox(4).Assign(XMin, YMin, ZMax)
        BoundingBox(5).Assign(XMax, YMin, ZMax)
        BoundingBox(6).Assign(XMax, YMax, ZMax)
        BoundingBox(7).Assign(XMin, YMax, ZMax)

        BoundingBoxCenter = New Vector3F(0.5 * (XMin + XMax), 0.5 * (YMin + YMax), 0.5 * (ZMin + ZMax))
        BoundingDiameter = UtilBase.DistanceBetween(BoundingBox(0), BoundingBox(6))
        UpdateDepth()

    End Sub
    ''' <summary>
    ''' Projects the eight box corners with the view's Project and returns their screen-space x,y
    ''' bounds. It returns an empty Rectangle when the array or any corner is Nothing, for example
    ''' before the first FinalizeModelExtension.
    ''' </summary>
    Public Function GetScreenBoundingRectangle() As Rectangle
        If Not Me.BoundingBox Is Nothing Then
            Dim minX, maxX, minY, maxY As Single
            For i As Integer = 0 To 7
                If Not Me.BoundingBox(i) Is Nothing Then
                    Dim p As Vector3F
                    p = Me.model.UI.DXView.Project(Me.BoundingBox(i))
                    If i = 0 Then
                        minX = p.x
                        maxX = minX
                        minY = p.y
                        maxY = minY
                    Else
                        If p.x < minX Then minX = p.x
                        If p.x > maxX Then maxX = p.x
                        If p.y < minY Then minY = p.y
                        If p.y > maxY Then maxY = p.y
                    End If
                Else
                    Return New Rectangle
                End If
            Next
            ' The Single bounds are narrowed to Integer by the Rectangle constructor, rounding
            ' halves to even; for example, 10.5 becomes 10 and 11.5 becomes 12.
            Return New Rectangle(minX, minY, maxX - minX, maxY - minY)
        Else
            Return New Rectangle
        End If
    End Function
    Public Sub UpdateDepth()
    End Sub
    Public Sub ShowSelectionOnTreeView()
        Me.ShowSelectionOnTreeView(Me.model.TreeView1)
    End Sub
    ''' <summary>
    ''' Selects the tree node matching the current selection. No selection selects the topmost node
    ''' and returns without updating labels. Several selected elements defer to the tree's own
    ''' Selection. Every path except the empty one ends by refreshing the label ids.
    ''' </summary>
    Public Sub ShowSelectionOnTreeView(ByVal TreeView1 As TreeView)
        If model.Selector.Selection Is Nothing Then
            TreeView1.SelectedNode = Me.model.Tree.Topmost
            Exit Sub
        ElseIf model.Selector.MultipleSelection.Count = 1 Then
            Select Case model.Selector.Selection.Type
                ' A node leaves the tree selection as it is.
                Case ElementType.Node
                Case ElementType.Wall
                    TreeView1.SelectedNode = model.Selector.Selection.GetAsWall().TreeNode
                Case ElementType.Panel
                    TreeView1.SelectedNode = model.Selector.Selection.GetAsPanel().TreeNode
                Case ElementType.Quad
                    TreeView1.SelectedNode = model.Selector.Selection.GetAsQuad().TreeNode
                Case ElementType.Vertex
                    TreeView1.SelectedNode = model.Selector.Selection.GetAsVertex().TreeNode
                Case ElementType.Body
                    TreeView1.SelectedNode = model.Selector.Selection.GetAsBody().TreeNode
                Case ElementType.CompoundBody
                    TreeView1.SelectedNode = model.Selector.Selection.GetAsCompoundBody().TreeNode
                Case ElementType.SimpleBody
                    TreeView1.SelectedNode = model.Selector.Selection.GetAsSimpleBody().TreeNode
                Case ElementType.Frame
                    TreeView1.SelectedNode = model.Selector.Selection.GetAsFrame.TreeNode
                Case ElementType.Restraint
                    TreeView1.SelectedNode = model.Selector.Selection.GetAsRestraint.TreeNode
                Case ElementType.GRestraint
                    TreeView1.SelectedNode = model.Selector.Selection.GetAsGRestraint.TreeNode
                Case ElementType.NLink
                    TreeView1.SelectedNode = model.Selector.Selection.GetAsNLink.TreeNode
                Case ElementType.[Interface]
                    TreeView1.SelectedNode = model.Selector.Selection.GetAsInterface.TreeNode
                Case ElementType.Material
                    ' Materials have no TreeNode here, so the selected material's ModelIndex is
                    ' used as an index into the Materials child nodes.
                    TreeView1.SelectedNode = Me.model.Tree.Materials.Nodes(model.Selector.Selection.GetAsModelElement.ModelIndex)
                Case ElementType.Spring
                    TreeView1.SelectedNode = model.Selector.Selection.GetAsSpring.TreeNode
                Case ElementType.FloorLoad
                    TreeView1.SelectedNode = DirectCast(model.Selector.Selection, FloorLoad).TreeNode
                Case ElementType.LineLoad
                    TreeView1.SelectedNode = DirectCast(model.Selector.Selection, LineLoad).TreeNode
                Case ElementType.LoadElement
                    TreeView1.SelectedNode = DirectCast(model.Selector.Selection, LoadElement).TreeNode
                Case Else
                    TreeView1.SelectedNode = Me.model.Tree.Topmost
            End Select
        Else
            TreeView1.SelectedNode = model.Tree.Selection
        End If
        UpdateLabelIDs()

    End Sub
    ''' <summary>
    ''' Rebuilds every label from scratch. It shows the nodes of a selected wall element, the load
    ''' text of a selected simple body and the alignment-restraint nodes of a selected body, then
    ''' the node-id labels.
    ''' </summary>
    Public Sub UpdateLabelIDs()
        Me.model.RemoveLabelIDs()
        If Not (model.Selector.Selection Is Nothing) Then
            If model.Selector.Selection.BelongsTo = Element.BelongsToType.TheWall Then
                Me.ShowElementNodes(DirectCast(model.Selector.Selection, WallElement))
            End If
            ' A simple body's label shows the load name when no load analysis is set, and the
            ' combined load string plus the analysis name otherwise. No label is added when the
            ' body has no load.
            If model.Selector.Selection.Type = ElementType.SimpleBody And Me.model.ViewOptions.DrawAreaLoads Then
                Dim flr As FLArea = DirectCast(model.Selector.Selection, SimpleBody).Load
                If Not flr Is Nothing Then
                    If Me.model.ViewOptions.LoadAnalysis Is Nothing Then
                        Me.model.AddLabelID(model.Selector.Selection, My.Resources.sm_load, Language.GetFromDictionary("ModelDrawer", "ModelDrawer_Msg001") & flr.Name, 0)
                    Else
                        Me.model.AddLabelID(model.Selector.Selection, My.Resources.sm_load, Me.model.ViewOptions.LoadAnalysis.GetCombinedAreaLoadString(DirectCast(model.Selector.Selection, SimpleBody)) & " (" & Me.model.ViewOptions.LoadAnalysis.Name & ")", 0)
                    End If
                End If
            ElseIf model.Selector.Selection.Type = ElementType.Body Then
                Dim b As Body = DirectCast(model.Selector.Selection, Body)
                With b
                    ' For a body, each node's alignment restraint contributes up to two labels,
                    ' one for each end node that exists. Each label carries that node's
                    ' coordinates.
                    For i As Integer = 0 To .nNodes - 1
                        If Not .Node(i).AlignRestraint Is Nothing Then
                            If Not .Node(i).AlignRestraint.Node1 Is Nothing Then
                                Me.model.AddLabelID(.Node(i).AlignRestraint.Node1, My.Resources.sm_node_id, Language.GetFromDictionary("ModelDrawer", "ModelDrawer_Msg002") & .Node(i).AlignRestraint.Node1.GetAsVector3F.GetString(False), 0)
                            End If
                            If Not .Node(i).AlignRestraint.Node2 Is Nothing Then
                                Me.model.AddLabelID(.Node(i).AlignRestraint.Node2, My.Resources.sm_node_id, Language.GetFromDictionary("ModelDrawer", "ModelDrawer_Msg003") & .Node(i).AlignRestraint.Node2.GetAsVector3F.GetString(False), 0)
                            End If
                        End If
                    Next i
                End With
            End If
        End If

        ' A node gets a label for each direction whose status is not None, so AddLabelID
        ' can be called more than once for the same node. The geometric model labels the node's
        ' GetGNode, and only with ShowNodesID All.
        If model.ViewOptions.ShowNodesID <> ViewOptions.ShowNodesIDEnum.Never Then
            For Each n As Node In Me.model.Elements.ComputationalNodes
                If n.IsNodeToCheck Then
                    If n.Show(False) Then
                        For i As Integer = 0 To n.listaDir.Count - 1
                            If n.StatusNode(i) <> Node.StatusNodeEnum.None Then
                                If model.ShowComputationalModel Then
                                    Me.model.AddLabelID(n, My.Resources.sm_node_id, "default", 0)
                                ElseIf model.ViewOptions.ShowNodesID = ViewOptions.ShowNodesIDEnum.All Then
                                    Me.model.AddLabelID(n.GetGNode, My.Resources.sm_node_id, "default", 0)
                                End If
                            End If
                        Next i
                    End If
                End If
            Next n
        End If

    End Sub
    ''' <summary>
    ''' Shows the box corners, depth range, bounding rectangle and center in one message.
    ''' BoundingBox entries must exist, so this is meaningful only after FinalizeModelExtension.
    ''' </summary>
    Public Sub ShowExtensionReport()
        Dim str01 As String = "BoundingBox: "
        Dim str02 As String = "Deph: "
        Dim str03 As String = "BoundingRect: "
        Dim str04 As String = Language.GetFromDictionary("ModelDrawer", "ModelDrawer_Msg004")

        For i As Integer = 0 To 7
            str01 &= Me.BoundingBox(i).GetString(False) & " "
        Next
        ' Str puts a leading space before non-negative numbers; Trim removes it, so 12.5 prints as
        ' "12.5".
        str02 &= Trim(Str(Me.DepthMin)) & " - " & Trim(Str(Me.DepthMax))
        If Not Me.BoundingRectangle(0) Is Nothing Then
            str03 &= Me.BoundingRectangle(0).GetString(False) & " - " & Me.BoundingRectangle(1).GetString(False)
        End If
        If Not Me.BoundingCenter Is Nothing Then
            str04 &= Me.BoundingCenter.GetString(False)
        End If

        ' ChrW(13) separates the four report lines.
        Dim commento As String = str01 & ChrW(13) &
            str02 & ChrW(13) &
            str03 & ChrW(13) &
            str04
        ShowMessage.ShowMsg(commento, MsgBoxStyle.Information, Language.GetFromDictionary("ModelDrawer", "ModelDrawer_Msg005"))

    End Sub
    ''' <summary>
    ''' Returns the element nearest along the ray among the members of wall 0 and of shown walls, or
    ''' Nothing when nothing is hit. Each element's RayPicking reports a distance; the first hit is
    ''' taken, then only strictly smaller distances replace it. For example, hits at 120 then 80
    ''' keep 80, and a tie keeps the earlier element. Vaults are not tested.
    ''' </summary>
    Public Function RayPicking(ByVal RayPos As Microsoft.DirectX.Vector3, ByVal RayDir As Microsoft.DirectX.Vector3) As Element
        'Questa funzione effettua il RayPicking

        Dim MinDist As Single
        Dim DistObj As Single
        Dim NearestElement As Element = Nothing
        Dim first As Boolean
        Dim ok As Boolean

        first = True

        For Each w As Surface In Me.model.Elements.Walls
            If w.ModelIndex = 0 Or w.Show Then
                For Each p As Panel In w.Elements.Panels
                    If Me.model.ViewOptions.DrawPanels AndAlso model.Levels.ToBeShowed(DirectCast(p, StructuralElement)) Then
                        ok = p.AttachedDrawings.RayPicking(RayPos, RayDir, first, DistObj)
                        If ok Then
                            If first Then
                                NearestElement = p
                                MinDist = DistObj
                                first = False
                            Else
                                If DistObj < MinDist Then
                                    MinDist = DistObj
                                    NearestElement = p
                                End If
                            End If
                        End If
                    End If
                Next p
                For Each q As Quad In w.Elements.Quads
                    If Me.model.ViewOptions.DrawQuads AndAlso model.Levels.ToBeShowed(DirectCast(q, StructuralElement)) Then
                        ok = q.AttachedDrawings.RayPicking(RayPos, RayDir, first, DistObj)
                        If ok Then
                            If first Then
                                NearestElement = q
                                MinDist = DistObj
                                first = False
                            Else
                                If DistObj < MinDist Then
                                    MinDist = DistObj
                                    NearestElement = q
                                End If
                            End If
                        End If
                    End If
                Next q
                For Each v As Vertex In w.Elements.Vertexes
                    If Me.model.ViewOptions.DrawVertexes AndAlso model.Levels.ToBeShowed(DirectCast(v, StructuralElement)) Then
                        ok = v.AttachedDrawings.RayPicking(RayPos, RayDir, first, DistObj)
                        If ok Then
                            If first Then
                                NearestElement = v
                                MinDist = DistObj
                                first = False
                            Else
                                If DistObj < MinDist Then
                                    MinDist = DistObj
                                    NearestElement = v
                                End If
                            End If
                        End If
                    End If
                Next v
                ' Bodies are pickable under the DrawPanels option, matching how Draw gates them.
                For Each b As Body In w.Elements.Bodies
                    If Me.model.ViewOptions.DrawPanels AndAlso model.Levels.ToBeShowed(DirectCast(b, StructuralElement)) Then
                        ok = b.AttachedDrawings.RayPicking(RayPos, RayDir, first, DistObj)
                        If ok Then
                            If first Then
                                NearestElement = b
                                MinDist = DistObj
                                first = False
                            Else
                                If DistObj < MinDist Then
                                    MinDist = DistObj
                                    NearestElement = b
                                End If
                            End If
                        End If
                    End If
                Next b
                ' Floors are pickable only on shown walls, so the hidden wall 0's floors are
                ' skipped. Non-structural compound bodies are skipped in the computational model,
                ' and hidden simple bodies are skipped.
                If w.Show Then
                    For Each c As CompoundBody In w.Elements.CBodies
                        If Not (c.IsNotStructural() And Me.model.ShowComputationalModel) AndAlso Me.model.ViewOptions.DrawFloors AndAlso model.Levels.ToBeShowed(DirectCast(c, StructuralElement)) Then
                            For Each s As SimpleBody In c.Elements
                                If Not s.Hide Then
                                    ok = s.AttachedDrawings.RayPicking(RayPos, RayDir, first, DistObj)
                                    If ok Then
                                        If first Then
                                            NearestElement = s
                                            MinDist = DistObj
                                            first = False
                                        Else
                                            If DistObj < MinDist Then
                                                MinDist = DistObj
                                                NearestElement = s
                                            End If
                                        End If
                                    End If
                                End If
                            Next s
                        End If
                    Next c
                End If

                For Each f As Frame In w.Elements.Frames
                    If model.Levels.ToBeShowed(DirectCast(f, StructuralElement)) Then

                        ' A frame without a geometry frame is pickable by default. One with a
                        ' geometry frame needs DrawFrames and either a shown afference wall or a
                        ' shown geometry frame. Foundation beams ignore both rules and follow
                        ' DrawRestraints alone.
                        Dim okd As Boolean = True
                        If f.GeometryFrame IsNot Nothing Then okd = (Me.model.ViewOptions.DrawFrames AndAlso (f.GeometryFrame.SomeAfferenceWallToShow OrElse f.GeometryFrame.Show))
                        If f.FoundationBeam Then okd = Me.model.ViewOptions.DrawRestraints
                        If okd Then
                            ok = f.AttachedDrawings.RayPicking(RayPos, RayDir, first, DistObj)
                            If ok Then
                                If first Then
                                    NearestElement = f
                                    MinDist = DistObj
                                    first = False
                                Else
                                    If DistObj < MinDist Then
                                        MinDist = DistObj
                                        NearestElement = f
                                    End If
                                End If
                            End If
                        End If
                    End If
                Next f

                For Each k As LineFoundation In w.Elements.LineFoundations
                    If Me.model.ViewOptions.DrawRestraints AndAlso model.Levels.ToBeShowed(DirectCast(k, StructuralElement)) Then
                        ok = k.AttachedDrawings.RayPicking(RayPos, RayDir, first, DistObj)
                        If ok Then
                            If first Then
                                NearestElement = k
                                MinDist = DistObj
                                first = False
                            Else
                                If DistObj < MinDist Then
                                    MinDist = DistObj
                                    NearestElement = k
                                End If
                            End If
                        End If
                    End If
                Next k
                For Each r As Restraint In w.Elements.Restraints
                    If Me.model.ViewOptions.DrawRestraints AndAlso model.Levels.ToBeShowed(DirectCast(r, StructuralElement)) Then
                        ok = r.AttachedDrawings.RayPicking(RayPos, RayDir, first, DistObj)
                        If ok Then
                            If first Then
                                NearestElement = r
                                MinDist = DistObj
                                first = False
                            Else
                                If DistObj < MinDist Then
                                    MinDist = DistObj
                                    NearestElement = r
                                End If
                            End If
                        End If
                    End If
                Next r
                ' Links are filtered only by level here, without the DrawNLinks option that Draw
                ' uses.
                For Each k As NLink In w.Elements.NLinks
                    If model.Levels.ToBeShowed(DirectCast(k, StructuralElement)) Then
                        ok = k.AttachedDrawings.RayPicking(RayPos, RayDir, first, DistObj)
                        If ok Then
                            If first Then
                                NearestElement = k
                                MinDist = DistObj
                                first = False
                            Else
                                If DistObj < MinDist Then
                                    MinDist = DistObj
                                    NearestElement = k
                                End If
                            End If
                        End If
                    End If
                Next k

            End If
        Next w

        Return NearestElement
    End Function
    ''' <summary>
    ''' Lays out the ground from the current extents, so it belongs after FinalizeModelExtension and
    ''' ctor_polygons. Nothing happens in the computational model or without a device, leaving
    ''' nGroundPolygons unchanged. The picture ground uses all nine polygons and any other ground
    ''' type only the first.
    ''' </summary>
    Public Sub UpdateGroundPolygons()
        If Not Me.model.ShowComputationalModel AndAlso Not Me.model.UI.DXView.device Is Nothing Then
            Dim tex As DXiView.TextureEnum
            Dim texterrain As DXiView.TextureEnum
            Dim deltae As Single
            Dim deltafit As Single
            If Me.model.ViewOptions.GroundType = ViewOptions.GroundTypeEnum.Picture Then
                tex = DXiView.TextureEnum.Lawn
                texterrain = DXiView.TextureEnum.Earth
                deltae = 0.25
                deltafit = 0.75
                Me.nGroundPolygons = 9
            Else
                tex = DXiView.TextureEnum.Asphalt
                texterrain = DXiView.TextureEnum.Asphalt
                deltae = 0.35
                deltafit = 0
                Me.nGroundPolygons = 1
            End If
            Dim x(3), y(3), z(3) As Single
            Dim dd As Single
            Dim dy As Single
            ' Margins scale with the larger plan span. dy is the apron around the model and dd the
            ' outer strip width. For example, X 0..1000 and Y 0..600 give a span of 1000, so the
            ' picture ground has dy 250 and dd 750, while the other type has dy 350 and dd 0.
            dd = Math.Max((Me.XMax - Me.XMin), (Me.YMax - Me.YMin)) * deltafit
            dy = Math.Max((Me.XMax - Me.XMin), (Me.YMax - Me.YMin)) * deltae

            x(0) = Me.XMin - dy
            x(1) = Me.XMax + dy
            x(2) = Me.XMax + dy
            x(3) = Me.XMin - dy

            y(0) = Me.YMin - dy
            y(1) = Me.YMin - dy
            y(2) = Me.YMax + dy
            y(3) = Me.YMax + dy

            For i As Integer = 0 To 3
                z(i) = FoundationLevel
            Next
            ' The central face spans the extents plus dy on each side at FoundationLevel. In the
            ' example it covers x −250..1250 and y −250..850, and its size arguments are 1500 by
            ' 1100.
            Me.Ground(0).Update(x, y, z, (Me.XMax - Me.XMin + 2 * dy), (Me.YMax - Me.YMin + 2 * dy), New Vector3F(0, 0, 1), Me.model.UI.DXView.textures(tex), DXiView.MaterialEnum.Color1, Nothing, False, False, Nothing, False, 100, True, True)
            ' Only the picture ground (dd > 0) adds the outer strips and skirts.
            If deltafit > 0 Then
                For i As Integer = 0 To 3
                    z(i) = Me.model.BaseLevel
                Next

                ' Close Polygon
                x(0) = Me.XMin - dd - dy
                ' The outer strips lie at model.BaseLevel. Strips 1 and 2 run the full y length on
                ' the XMin and XMax sides, and strips 3 and 4 fill the y gaps between them. In the
                ' example, strip 1 covers x −1000..−250 and y −1000..1600.
                x(1) = Me.XMin - dy
                x(2) = Me.XMin - dy
                x(3) = Me.XMin - dd - dy
                y(0) = Me.YMin - dd - dy
                y(1) = Me.YMin - dd - dy
                y(2) = Me.YMax + dd + dy
                y(3) = Me.YMax + dd + dy
                Me.Ground(1).Update(x, y, z, dd, (Me.YMax - Me.YMin + 2 * (dd + dy)), New Vector3F(0, 0, 1), Me.model.UI.DXView.textures(texterrain), DXiView.MaterialEnum.Color1, Nothing, False, False, Nothing, False, 100, True, True)
                x(0) = Me.XMax + dy
                x(1) = Me.XMax + dd + dy
                x(2) = Me.XMax + dd + dy
                x(3) = Me.XMax + dy
                Me.Ground(2).Update(x, y, z, dd, (Me.YMax - Me.YMin + 2 * (dd + dy)), New Vector3F(0, 0, 1), Me.model.UI.DXView.textures(texterrain), DXiView.MaterialEnum.Color1, Nothing, False, False, Nothing, False, 100, True, True)
                x(0) = Me.XMin - dy
                x(1) = Me.XMax + dy
                x(2) = Me.XMax + dy
                x(3) = Me.XMin - dy
                y(0) = Me.YMin - dd - dy
                y(1) = Me.YMin - dd - dy
                y(2) = Me.YMin - dy
                y(3) = Me.YMin - dy
                Me.Ground(3).Update(x, y, z, Me.XMax - Me.XMin + 2 * dy, dd, New Vector3F(0, 0, 1), Me.model.UI.DXView.textures(texterrain), DXiView.MaterialEnum.Color1, Nothing, False, False, Nothing, False, 100, True, True)
                x(0) = Me.XMin - dy
                x(1) = Me.XMax + dy
                x(2) = Me.XMax + dy
                x(3) = Me.XMin - dy
                y(0) = Me.YMax + dy
                y(1) = Me.YMax + dy
                y(2) = Me.YMax + dd + dy
                y(3) = Me.YMax + dd + dy
                Me.Ground(4).Update(x, y, z, Me.XMax - Me.XMin + 2 * dy, dd, New Vector3F(0, 0, 1), Me.model.UI.DXView.textures(texterrain), DXiView.MaterialEnum.Color1, Nothing, False, False, Nothing, False, 100, True, True)
                ' Skirts 5–8 are vertical faces on the four edges of the central face, joining
                ' FoundationLevel to BaseLevel. Their normals point inward: +x on the XMin side,
                ' −x on XMax, +y on YMin and −y on YMax.
                x(0) = Me.XMin - dy
                x(1) = Me.XMin - dy
                x(2) = Me.XMin - dy
                x(3) = Me.XMin - dy
                y(0) = Me.YMin - dy
                y(1) = Me.YMax + dy
                y(2) = Me.YMax + dy
                y(3) = Me.YMin - dy
                z(0) = FoundationLevel
                z(1) = FoundationLevel
                z(2) = Me.model.BaseLevel
                z(3) = Me.model.BaseLevel
                Me.Ground(5).Update(x, y, z, (Me.YMax - Me.YMin + 2 * dy), (Me.model.BaseLevel - FoundationLevel), New Vector3F(1, 0, 0), Me.model.UI.DXView.textures(tex), DXiView.MaterialEnum.Color1, Nothing, False, False, Nothing, False, 100, True, True)
                x(0) = Me.XMax + dy
                x(1) = Me.XMax + dy
                x(2) = Me.XMax + dy
                x(3) = Me.XMax + dy
                y(0) = Me.YMin - dy
                y(1) = Me.YMax + dy
                y(2) = Me.YMax + dy
                y(3) = Me.YMin - dy
                z(0) = Me.model.BaseLevel
                z(1) = Me.model.BaseLevel
                z(2) = FoundationLevel
                z(3) = FoundationLevel
                Me.Ground(6).Update(x, y, z, (Me.YMax - Me.YMin + 2 * dy), (Me.model.BaseLevel - FoundationLevel), New Vector3F(-1, 0, 0), Me.model.UI.DXView.textures(tex), DXiView.MaterialEnum.Color1, Nothing, False, False, Nothing, False, 100, True, True)
                x(0) = Me.XMin - dy
                x(1) = Me.XMin - dy
                x(2) = Me.XMax + dy
                x(3) = Me.XMax + dy
                y(0) = Me.YMin - dy
                y(1) = Me.YMin - dy
                y(2) = Me.YMin - dy
                y(3) = Me.YMin - dy
                z(0) = FoundationLevel
                z(1) = Me.model.BaseLevel
                z(2) = Me.model.BaseLevel
                z(3) = FoundationLevel
                Me.Ground(7).Update(x, y, z, (Me.XMax - Me.XMin + 2 * dy), (Me.model.BaseLevel - FoundationLevel), New Vector3F(0, 1, 0), Me.model.UI.DXView.textures(tex), DXiView.MaterialEnum.Color1, Nothing, False, False, Nothing, False, 100, True, True)
                x(0) = Me.XMin - dy
                x(1) = Me.XMin - dy
                x(2) = Me.XMax + dy
                x(3) = Me.XMax + dy
                y(0) = Me.YMax + dy
                y(1) = Me.YMax + dy
                y(2) = Me.YMax + dy
                y(3) = Me.YMax + dy
                z(0) = Me.model.BaseLevel
                z(1) = FoundationLevel
                z(2) = FoundationLevel
                z(3) = Me.model.BaseLevel
                Me.Ground(8).Update(x, y, z, (Me.XMax - Me.XMin + 2 * dy), (Me.model.BaseLevel - FoundationLevel), New Vector3F(0, -1, 0), Me.model.UI.DXView.textures(tex), DXiView.MaterialEnum.Color1, Nothing, False, False, Nothing, False, 100, True, True)
            End If

        End If
    End Sub
    ''' <summary>
    ''' Adds node-id labels for one wall element. In the computational model, with All or
    ''' OnlyComputational, labels go on computational nodes, or on geometric nodes for restraints.
    ''' In the geometric model they appear only with All, on geometric nodes. Simple bodies also
    ''' label the nodes along their edges.
    ''' </summary>
    Public Sub ShowElementNodes(ByVal Element As WallElement)
        If Me.model.ShowComputationalModel Then
            If model.ViewOptions.ShowNodesID = ViewOptions.ShowNodesIDEnum.All Or model.ViewOptions.ShowNodesID = ViewOptions.ShowNodesIDEnum.OnlyComputational Then
                For i As Integer = 0 To Element.nNodes - 1
                    If Element.Type <> ElementType.Restraint Then
                        If Not Element.ComputationalNode Is Nothing Then Me.model.AddLabelID(Element.ComputationalNode(i), My.Resources.sm_node_id, "default", 0)
                    Else
                        If Not Element.Node Is Nothing Then Me.model.AddLabelID(Element.Node(i), My.Resources.sm_node_id, "default", 0)
                    End If
                Next i
                If Element.Type = ElementType.SimpleBody Then
                    For Each edg As SimpleBodyEdge In DirectCast(Element, SimpleBody).Edge
                        ' Edges without computational mesh nodes are skipped; the geometric branch
                        ' below reads MeshNodes with no such check.
                        If Not edg.ComputationalMeshNodes Is Nothing Then
                            For Each an As Node In edg.ComputationalMeshNodes
                                Me.model.AddLabelID(an, My.Resources.sm_node_id, "default", 0)
                            Next an
                        End If
                    Next edg
                End If
            End If
        Else
            If model.ViewOptions.ShowNodesID = ViewOptions.ShowNodesIDEnum.All Then
                For i As Integer = 0 To Element.nNodes - 1
                    Me.model.AddLabelID(Element.Node(i), My.Resources.sm_node_id, "default", 0)
                Next i
                If Element.Type = ElementType.SimpleBody Then
                    For Each edg As SimpleBodyEdge In DirectCast(Element, SimpleBody).Edge
                        For Each an As Node In edg.MeshNodes
                            Me.model.AddLabelID(an, My.Resources.sm_node_id, "default", 0)
                        Next an
                    Next edg
                End If
            End If
        End If

    End Sub
#End Region

End Class
