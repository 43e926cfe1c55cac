' Maps each end of a frame to a node of the computational model and builds the frame's 3D polygons
' for display. getComputationalNode searches in a fixed priority order: other already-processed
' columns at the same spot, then panels and bodies of the frame's own walls, then other frames,
' then panels and bodies of the remaining walls, and finally a lookup by position.
' setComputationalNodes2 resolves both ends in order, records the results on the geometric nodes
' and marks the frame with JustProcessed, which the column search of later frames relies on.
' UpdatePolygons chooses a texture from the section material and calls UpdatePolygons_core once,
' or twice with offsets for a double profile. drawPreview draws the same kind of polygons for a
' section between two points, without a Frame instance.
Imports BaseLyr
Imports dxi
Imports dxi.DXiView
Imports dxi.CDXiPage
Imports dxi.BasePrimitives
Imports dxi.CDXiEntity
Imports dxi.DXiPage
Imports System.Math
Imports ThemeManagementUI
Imports lang3dm.Language
Imports Res3dm.Res
Imports _3DMCore.SectionMaterial
Imports _3DMCore.Polygon


Partial Public Class Frame
    Inherits WallElement

#Region "Class Var"

#End Region

#Region "Restore ComputationalNodes / Compute3DDrawings"

    ''' <summary>
    ''' Returns the computational node to pair with geometric node n; the first tier that yields a
    ''' node wins, and Nothing comes back only if the final position lookup also finds nothing.
    ''' Me.ComputationalNode(0) is read throughout, so results for the second end depend on the
    ''' first end having been resolved already.
    ''' </summary>
    Public Function getComputationalNode(ByVal n As Node) As Node
        Dim p_out As Node = Nothing

        ' Column tier: reuse other columns already resolved by setComputationalNodes2
        ' (JustProcessed) that have a geometric node within 0.1 of n. A miss here falls through to
        ' the later tiers.
        If Me.Column Then

            For Each fr As Frame In Model.Elements.Walls(0).Elements.Frames

                If fr IsNot Me AndAlso fr.Column AndAlso fr.JustProcessed Then

                    For i As Integer = 0 To fr.nNodes - 1
                        If CType(fr.Node(i), Node).GetAsTDBPoint.IsCoincidentWith(n.GetAsTDBPoint(), 0.1F) AndAlso fr.ComputationalNode IsNot Nothing AndAlso fr.ComputationalNode(0) IsNot Nothing Then

                            ' Takes the other column's first computational node in plan and n's
                            ' height. For example, with that node at (2, 3, 0) and n.z = 3.5, the
                            ' lookup point is (2, 3, 3.5).
                            Dim pp As New Vector3F(fr.ComputationalNode(0).x, fr.ComputationalNode(0).y, n.z)

                            p_out = Model.Elements.CatchComputationalNode(1, pp, ModelElementFinder.ToleranceType.CornerStone)

                            If p_out IsNot Nothing Then

                                Return p_out
                            End If
                        End If
                    Next
                End If
            Next
        End If

        ' wc holds the frame's own walls: Me.Wall when there is no GeometryFrame and the wall Id
        ' is nonzero, otherwise GeometryFrame.AfferenceWalls when not empty. It stays empty in
        ' every other case, which later selects the plain lookup at the end.
        Dim wc As New WallCollection

        If Me.GeometryFrame Is Nothing And Me.Wall IsNot Nothing AndAlso Me.Wall.Id <> 0 Then

            wc.Add(Me.Wall)
        ElseIf Me.GeometryFrame IsNot Nothing AndAlso Me.GeometryFrame.AfferenceWalls IsNot Nothing AndAlso Me.GeometryFrame.AfferenceWalls.Count > 0 Then

            wc = Me.GeometryFrame.AfferenceWalls
        End If

        Dim ww As Integer
        ww = Me.Id


        ' Own-wall tier: a panel qualifies only if it holds n by reference, not by coordinates. A
        ' candidate must appear both in the panel's computational nodes and in that node's
        ' CorrespondingComputationalNodes. When several match, the last one in the loop is kept.
        For Each Wl As Wall In wc

            For Each P As Panel In Wl.Elements.Panels

                For i As Integer = 0 To P.nNodes - 1

                    If P.Node(i) Is n Then

                        If P.ComputationalNode IsNot Nothing Then

                            For Each CN As Node In P.ComputationalNode

                                If P.Node(i).CorrespondingComputationalNodes.Contains(CN) Then

                                    ' When this is called for a column's second end,
                                    ' ComputationalNode(0) already holds the first end's result.
                                    ' The candidate is then accepted only within 0.1 of it; with
                                    ' no first result, any match is taken.
                                    If Me.Column Then

                                        If ComputationalNode(0) IsNot Nothing AndAlso ComputationalNode(0).GetAsTDBPoint.IsCoincidentWith(CN.GetAsTDBPoint(), 0.1F) Then

                                            p_out = CN
                                        End If

                                        If ComputationalNode(0) Is Nothing Then p_out = CN
                                    Else
                                        p_out = CN
                                    End If

                                End If
                            Next
                        End If

                        ' Returns as soon as one panel node yields a candidate; otherwise p_out is
                        ' still Nothing and the search continues.
                        If p_out IsNot Nothing Then

                            Return p_out
                        End If
                    End If
                Next
            Next

            ' Bodies of the same wall are checked only after all of its panels, with the same
            ' column filter written as one condition.
            For Each B As Body In Wl.Elements.Bodies

                For i As Integer = 0 To B.nNodes - 1
                    If B.Node(i) Is n Then

                        If B.ComputationalNode IsNot Nothing Then

                            For Each CN As Node In B.ComputationalNode

                                If B.Node(i).CorrespondingComputationalNodes.Contains(CN) Then

                                    If Me.Column Then

                                        If ComputationalNode(0) IsNot Nothing AndAlso ComputationalNode(0).GetAsTDBPoint.IsCoincidentWith(CN.GetAsTDBPoint(), 0.1F) Then

                                            p_out = CN
                                        End If

                                    End If


                                    If Not Me.Column OrElse ComputationalNode(0) Is Nothing Then p_out = CN

                                End If

                            Next
                        End If

                        If p_out IsNot Nothing Then

                            Return p_out
                        End If
                    End If
                Next
            Next
        Next

        'CNODI A STRAORDINARIA

        If Not Me.Column Then

            ' Beam tier: other columns of the first wall that hold n by reference. Unlike the
            ' column tier, JustProcessed is not required and no distance test is made; the last
            ' matching candidate wins.
            For Each fr As Frame In Model.Elements.Walls(0).Elements.Frames

                If fr IsNot Me AndAlso fr.Column Then '?? se è la stessa, anche le colonne non devono legare

                    For i As Integer = 0 To fr.nNodes - 1
                        If CType(fr.Node(i), Node) Is n AndAlso fr.ComputationalNode IsNot Nothing Then

                            For Each CN In fr.ComputationalNode

                                If fr.Node(i).CorrespondingComputationalNodes.Contains(CN) Then

                                    p_out = CN
                                End If
                            Next

                            If p_out IsNot Nothing Then

                                Return p_out
                            End If
                        End If
                    Next
                End If
            Next

        End If

        If Not Me.Column Then

            ' Next, the same search over other non-column frames, so a beam prefers a node taken
            ' from a column over one taken from a beam.
            For Each fr As Frame In Model.Elements.Walls(0).Elements.Frames

                If fr IsNot Me AndAlso Not fr.Column Then

                    For i As Integer = 0 To fr.nNodes - 1
                        If CType(fr.Node(i), Node) Is n AndAlso fr.ComputationalNode IsNot Nothing Then

                            For Each CN As Node In fr.ComputationalNode

                                If fr.Node(i).CorrespondingComputationalNodes.Contains(CN) Then

                                    p_out = CN
                                End If
                            Next

                            If p_out IsNot Nothing Then

                                Return p_out
                            End If
                        End If
                    Next
                End If
            Next

        End If


        ' Remaining walls, those outside wc, are searched last, with the same panel-then-body
        ' order and column filter as the own-wall tier.
        For Each Wl As Wall In Model.Elements.Walls

            If Not wc.Contains(Wl) Then

                For Each P As Panel In Wl.Elements.Panels

                    For i As Integer = 0 To P.nNodes - 1
                        If P.Node(i) Is n Then

                            If P.ComputationalNode IsNot Nothing Then

                                For Each CN In P.ComputationalNode

                                    If P.Node(i).CorrespondingComputationalNodes.Contains(CN) Then

                                        If Me.Column Then

                                            If ComputationalNode(0) IsNot Nothing AndAlso ComputationalNode(0).GetAsTDBPoint.IsCoincidentWith(CN.GetAsTDBPoint(), 0.1F) Then

                                                p_out = CN
                                            End If

                                        End If

                                        If Not Me.Column OrElse ComputationalNode(0) Is Nothing Then p_out = CN
                                    End If
                                Next
                            End If

                            If p_out IsNot Nothing Then
                                Return p_out
                            End If
                        End If
                    Next
                Next

                For Each B As Body In Wl.Elements.Bodies

                    For i As Integer = 0 To B.nNodes - 1
                        If B.Node(i) Is n Then

                            If B.ComputationalNode IsNot Nothing Then

                                For Each CN In B.ComputationalNode

                                    If B.Node(i).CorrespondingComputationalNodes.Contains(CN) Then

                                        If Me.Column Then

                                            If ComputationalNode(0) IsNot Nothing AndAlso ComputationalNode(0).GetAsTDBPoint.IsCoincidentWith(CN.GetAsTDBPoint(), 0.1F) Then

                                                p_out = CN
                                            End If

                                        End If

                                        If Not Me.Column OrElse ComputationalNode(0) Is Nothing Then p_out = CN
                                    End If
                                Next
                            End If

                            If p_out IsNot Nothing Then
                                Return p_out
                            End If
                        End If
                    Next
                Next
            End If
        Next

        ' Fallback by position with tolerance CornerStone.
        If wc.Count > 0 Then

            Dim vv As New Vector3F

            ' A column whose first end is resolved looks above it. For example,
            ' ComputationalNode(0) at (1, 2, 0) with Node(0).z = 0 and Node(1).z = 3 gives (1, 2,
            ' 3).
            If Me.GeometryFrame IsNot Nothing AndAlso Me.GeometryFrame.Column AndAlso ComputationalNode(0) IsNot Nothing Then

                vv.z = Node(1).z - Node(0).z
                vv.Sum(ComputationalNode(0).GetAsVector3F)
            Else

                If Me.GeometryFrame IsNot Nothing Then

                    ' Otherwise n is shifted by each afferent wall's DirZ scaled to its first
                    ' trace's DeltaModel, summed into vv; walls without traces add nothing. For
                    ' example, DirZ (0, 1, 0), DeltaModel 0.2 and n at (5, 0, 3) give (5, 0.2, 3).
                    For Each wl As Wall In Me.GeometryFrame.AfferenceWalls

                        If wl.Traces.Count > 0 Then

                            vv.Sum(wl.GetReferenceSystem.DirZ.ScaledTo(wl.Traces.TraceCollection(0).DeltaModel))
                        End If

                    Next

                End If

                vv.Sum(n.GetAsVector3F)

            End If
            p_out = Model.Elements.CatchComputationalNode(1, vv, ModelElementFinder.ToleranceType.CornerStone)
        Else
            ' Without own walls the lookup is made at n itself, through n's model.
            p_out = n.model.Elements.CatchComputationalNode(1, n.GetAsVector3F(), ModelElementFinder.ToleranceType.CornerStone)
        End If
        Return p_out
    End Function

    ''' <summary>
    ''' The array is replaced first, so the first end is resolved with no earlier result to filter
    ''' against. Node 0 must be resolved before node 1, because the column filter and the upward
    ''' fallback for the second end read ComputationalNode(0).
    ''' </summary>
    Public Sub setComputationalNodes2()

        Me.ComputationalNode = New Node(1) {}
        Me.ComputationalNode(0) = getComputationalNode(Me.Node(0))
        Me.ComputationalNode(1) = getComputationalNode(Me.Node(1))

        ' Collections are created lazily, so the Contains checks in getComputationalNode can find
        ' these nodes when other elements are resolved later.
        If Node(0).CorrespondingComputationalNodes Is Nothing Then Node(0).CorrespondingComputationalNodes = New NodeCollection
        If Node(1).CorrespondingComputationalNodes Is Nothing Then Node(1).CorrespondingComputationalNodes = New NodeCollection

        Node(0).CorrespondingComputationalNodes.AddIfNotPresent(ComputationalNode(0), 1.0F, False)
        Node(1).CorrespondingComputationalNodes.AddIfNotPresent(ComputationalNode(1), 1.0F, False)

        ' Makes this frame eligible for the column tier of later getComputationalNode calls.
        Me.JustProcessed = True
    End Sub

#End Region

#Region "Restore 2DDrawings"
#End Region

#Region "Compute3DDrawings"

    ''' <summary>
    ''' Does nothing if any node is NaN. Missing nodes only raise a warning, plus a rebuild of the
    ''' geometric model in the geometric view, and drawing then continues.
    ''' </summary>
    Public Overrides Sub UpdatePolygons(Optional ByVal Undeformed As Boolean = False)

        If Not SomeNodeIsNaN() Then

            If Model.ShowComputationalModel Then
                If Me.ComputationalNode Is Nothing Then
                    Model.AddWarning(lang3dm.Language.GetFromDictionary("Frame", "Frame_Msg004"))
                End If
            Else
                If Me.Node Is Nothing Then
                    Model.AddWarning(lang3dm.Language.GetFromDictionary("Frame", "Frame_Msg005"))

                    Model.UpdateGeometricModel(False, False, "", False)

                End If
            End If

            Dim tp As MaterialEnum = MaterialEnum.AluminiumCharcoalGrey

            ' A non-column frame without a trace shows a message and stops before any polygon is
            ' built, unless Modeler3D is set.
            If Me.Trace Is Nothing And Not (Me.Column Or Modeler3D) Then
                ShowMessage.CustomBoxMsgs("Frame_notraceforframe", MsgBoxStyle.Exclamation, "3DMacro", {Me.Id, Me.Wall.Id})
                Exit Sub
            End If

            ' A texture is chosen only in the geometric view; the computational view passes
            ' Nothing. Concrete checks run in order (fiber L, shear fiber, Calastrellature, CAM,
            ' default), and materials other than the three listed leave pMat Nothing.
            Dim pMat As TextureWithScale = Nothing
            If Not Model.ShowComputationalModel Then
                Select Case Me.GetSectionMaterialType
                    Case SectionMaterial.SectionMaterialType.Concrete
                        If Me.Format.Section.TherIsFiberL Then
                            pMat = Model.UI.DXView.textures(19)
                        ElseIf Me.Format.Section.FiberTemplate.OnShearFiber Then
                            pMat = Model.UI.DXView.textures(20)
                        ElseIf Me.Format.Section.ReinforcementType = Section.ReinforcementTypeEnum.Calastrellature Then
                            pMat = Model.UI.DXView.textures(22)
                        ElseIf Me.Format.Section.ReinforcementType = Section.ReinforcementTypeEnum.CAM Then
                            pMat = Model.UI.DXView.textures(21)
                        Else
                            pMat = Model.UI.DXView.textures(0)
                        End If
                    Case SectionMaterial.SectionMaterialType.Steel
                        pMat = Model.UI.DXView.textures(1)
                    Case SectionMaterial.SectionMaterialType.HLE
                        pMat = Model.UI.DXView.textures(2)
                End Select

            End If
            Dim sectionActive As Section = Me.GetSection

            If Model.ShowComputationalModel Then

                UpdatePolygons_core(Undeformed, sectionActive, pMat, tp, 0, 0.0F, 0.0F, False, False)
            Else


                ' A double profile is drawn by two core calls: the first profile is offset with
                ' factor k0 and the second with k1.
                If sectionActive.DoubleProfile Then

                    Dim k0 As Integer = 1
                    Dim k1 As Integer = 1

                    'QUESTO BLOCCO CALCOLA IL COEFFICIENTE PER CUI MOLTIPLICARE k1 E k0 A SECONDA CHE ABBIANO ANGOLAZIONE UGUALE O OPPOSTA TRA
                    'TRAVE MURO COMUNE E TRAVE MARGINE MURO, SENZA COMUNE
                    'k0 E k1 INDICANO SE I PICCHETTI, E QUINDI LE TRAVI MARGINE TRAVE E MARGINE MURO, STANNO IN USCITA RIPETTO AL COMUNE. 
                    'ANCORA ATTENZIONE: l'angolazione del pianale non è messa in conto! solo quella verticale dei piantoni  nel caso di vs. ortogonale

                    If Not Me.Plumbing = TDBDrawingTool.PlumbingType.ColCentre AndAlso Not Me.Plumbing = TDBDrawingTool.PlumbingType.Middle Then

                        ' For columns and SurroundSide frames, the sign of k0 comes from comparing
                        ' this frame's plumbing with that of the first afferent wall's first
                        ' trace. For example, RightOrExternal against a different trace plumbing
                        ' gives k0 = -1, hence k0 = -2 and k1 = 0.
                        If Me.Column OrElse Me.FrameFunction = FrameFunctionEnum.SurroundSide Then

                            If Me.GeometryFrame.AfferenceWalls IsNot Nothing AndAlso Me.GeometryFrame.AfferenceWalls.Count > 0 Then

                                If Me.Plumbing = Me.GeometryFrame.AfferenceWalls(0).Traces.TraceCollection(0).Plumbing AndAlso Me.Plumbing = 0 Then

                                    k0 = -1
                                ElseIf Not Me.Plumbing = Me.GeometryFrame.AfferenceWalls(0).Traces.TraceCollection(0).Plumbing AndAlso Me.Plumbing = 0 Then

                                    k0 = 1
                                ElseIf Not Me.Plumbing = Me.GeometryFrame.AfferenceWalls(0).Traces.TraceCollection(0).Plumbing AndAlso Me.Plumbing = TDBDrawingTool.PlumbingType.RightOrExternal Then

                                    k0 = -1
                                ElseIf Me.Plumbing = Me.GeometryFrame.AfferenceWalls(0).Traces.TraceCollection(0).Plumbing AndAlso Me.Plumbing = TDBDrawingTool.PlumbingType.RightOrExternal Then

                                    k0 = 1
                                End If
                            End If

                            ' After this step, one factor is 0 and the other is ±2. Centre and
                            ' Middle plumbing skip it and keep both at 1.
                            k1 = If(Me.Plumbing = TDBDrawingTool.PlumbingType.LeftOrInternal OrElse Me.Plumbing = TDBDrawingTool.PlumbingType.RightOrExternal, 0, k0 * 2)
                            k0 = If(Me.Plumbing = TDBDrawingTool.PlumbingType.LeftOrInternal OrElse Me.Plumbing = TDBDrawingTool.PlumbingType.RightOrExternal, k0 * 2, 0)

                        Else

                            k0 = If(Me.Plumbing = TDBDrawingTool.PlumbingType.LeftOrInternal, 0, 2)
                            k1 = If(Me.Plumbing = TDBDrawingTool.PlumbingType.LeftOrInternal, 2, 0)

                        End If

                    End If


                    ' With k0 = k1 = 1 the profiles sit symmetrically at ±(d/2 + GetMaxX). With
                    ' factors 0 and 2, one profile stays put and the other moves d + 2·GetMaxX.
                    ' For example, with d = 10 and GetMaxX = 5, the offsets are ±10 in the first
                    ' case and 0 and 20 in the second.
                    Dim inv As Single = 0
                    Dim inv1 As Single = 0


                    ' The offset goes to inv along X when DoubleProfileDirection is false, and to
                    ' inv1 along Y when it is true. Invert uses the opposite extent, GetMin, and
                    ' flips the sign.
                    If Not sectionActive.DoubleProfileDirection Then 'PER VIP SPOSTO ORIZZONTALE


                        If Not sectionActive.DoubleProfileInvert Then

                            inv = -(sectionActive.DoubleProfileDistance / 2 + sectionActive.GetMaxX()) * k0
                        Else
                            inv = (sectionActive.DoubleProfileDistance / 2 - sectionActive.GetMinX()) * k0

                        End If
                    Else

                        If Not sectionActive.DoubleProfileInvert Then

                            inv1 = -(sectionActive.DoubleProfileDistance / 2 + sectionActive.GetMaxY()) * k0
                        Else
                            inv1 = (sectionActive.DoubleProfileDistance / 2 - sectionActive.GetMinY()) * k0

                        End If

                    End If

                    Me.UpdatePolygons_core(Undeformed, sectionActive, pMat, tp, 0, inv, inv1, False, False)

                    ' The second call sets only the flag for the axis it is offset along; the
                    ' first call passes False for both.
                    Dim gir As Boolean = False
                    Dim gir1 As Boolean = False

                    If Not sectionActive.DoubleProfileDirection Then 'PER VIP SPOSTO ORIZZONTALE
                        If Not sectionActive.DoubleProfileInvert Then

                            inv = (sectionActive.DoubleProfileDistance / 2 + sectionActive.GetMaxX()) * k1
                        Else
                            inv = (-sectionActive.DoubleProfileDistance / 2 + sectionActive.GetMinX()) * k1

                        End If
                        gir = True
                    Else
                        If Not sectionActive.DoubleProfileInvert Then

                            inv1 = (sectionActive.DoubleProfileDistance / 2 + sectionActive.GetMaxY()) * k1
                        Else
                            inv1 = (-sectionActive.DoubleProfileDistance / 2 + sectionActive.GetMinY()) * k1

                        End If
                        gir1 = True
                    End If

                    ' Where the first call passed 0, the second passes half of
                    ' AttachedDrawings.nPolygons, using integer division.
                    Me.UpdatePolygons_core(Undeformed, sectionActive, pMat, tp, Me.AttachedDrawings.nPolygons \ 2, inv, inv1, gir, gir1)
                Else
                    Me.UpdatePolygons_core(Undeformed, sectionActive, pMat, tp, 0, 0, 0, False, False)
                End If

            End If

        End If


    End Sub

    ''' <summary>
    ''' Works without a Frame instance and draws nothing if the template or its section is Nothing.
    ''' The axes use Biased orientation at sectionAngle, and the core call uses centred plumbing,
    ''' Standard function, texture 0 and zero offsets.
    ''' </summary>
    Public Shared Sub drawPreview(ByVal model As Model, ByVal x0 As Single, ByVal y0 As Single, ByVal z0 As Single, ByVal x1 As Single,
                                  ByVal y1 As Single, ByVal z1 As Single, ByVal format As FrameTemplate, ByVal sectionAngle As Single)

        If format IsNot Nothing Then

            Dim section As Section = format.GetSection

            If section IsNot Nothing Then

                Dim aLL As Polygon()
                Dim l0 As Integer
                Dim h0 As Integer
                Dim h1 As Integer
                Dim l1 As Integer
                Dim b0 As Boolean
                Dim b1 As Boolean

                InitPolygons_shared(model, l0, h0, h1, l1, b0, b1, section, 1, Nothing, aLL)

                Dim p0 As New Vector3F(x0, y0, z0)
                Dim p1 As New Vector3F(x1, y1, z1)

                Dim yDir As New Vector3F
                Dim zDir As New Vector3F
                Dim xDir As New Vector3F
                ComputeDirection_shared(yDir, zDir, xDir, p0, p1, Frame.SectionOrientationEnum.Biased, sectionAngle, False, True, Nothing, Nothing, False, Nothing)

                ' Two-node arrays match the two end points; the same s array is passed for five
                ' parameters.
                Dim nNodes As Integer = 2

                Dim Nodo_0 As Vector3F() = New Vector3F() {p0, p1}

                Dim m_DeltaR As Single() = New Single(nNodes - 1) {}
                Dim m_DeltaS As Single() = New Single(nNodes - 1) {}
                Dim s As Single() = New Single(nNodes - 1) {}

                Dim Dir_Y As Vector3F() = {New Vector3F(), New Vector3F()}
                Dim Dir_Z As Vector3F() = {New Vector3F(), New Vector3F()}
                Dim Dir_X As Vector3F() = {New Vector3F(), New Vector3F()}
                Dim i_y As Vector3F() = {New Vector3F(), New Vector3F()}

                Dim tp As MaterialEnum = MaterialEnum.AluminiumCharcoalGrey
                Dim Tex As TextureWithScale = model.UI.DXView.textures(0)


                UpdatePolygons_core_shared(p0, p1, False, format, section, False, True, False, TDBDrawingTool.PlumbingType.ColCentre, New TDBPoint(0, 0, 0, False), True, Tex, tp, FrameFunctionEnum.Standard, yDir, zDir, xDir, h0, l0, nNodes, Nodo_0, m_DeltaR, m_DeltaS, {p0, p1}, 0, New Integer(1) {}, New Vector3F(), 0, New Integer(1) {}, b0, b1, model.GeometryFillet, Nothing, Nothing, Dir_X, Dir_Y, Dir_Z, i_y, s, s, s, s, s, Nothing, model, 0, 0, 0, False, False, aLL)

                ' Each polygon built into aLL is drawn with filled rendering.
                For Each pp As Polygon In aLL

                    model.UI.DXView.drawPolygon(pp, MainModelDrawer.DrawingModeType.RenderFillings, False)

                Next


            End If
        End If

    End Sub

#End Region
End Class
