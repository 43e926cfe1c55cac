' Covers the display and classification side of a frame element. It builds its 2D result diagrams
' and works out which side each diagram is drawn on. It resolves the section, interaction and
' behaviour from the element, its format or the model's default template. It sizes the drawn
' cross-section and its plumbing offset, grades plastic hinges from spring states, and tests
' whether a frame lies in a wall. Node moves come in two steps: preStretch, preStretchUp or
' preStretchDown only mark target heights, and Stretch applies them. GetElementClassification
' reads Frame_Msg15, which InitMsgFromDictionary must fill first.
Imports Microsoft.Win32
Imports Res3dm
Imports lang3dm
Imports BaseLyr
Imports ThemeManagementUI
Imports BelleLio
Imports Microsoft.DirectX
Imports Microsoft.DirectX.Direct3D

Partial Public Class Frame
    Inherits WallElement


    ''' <summary>
    ''' Replaces the caller's reference with a new diagram of nSegment+1 points, labelled by
    ''' DiagramName. Its drawing normal is fixed to +Y whatever the element's local axes are; the
    ''' collection overload below computes the normal instead.
    ''' </summary>
    Public Sub SetDiagram2D(ByRef dia As Diagram, ByVal x0 As Single, ByVal y0 As Single, ByVal x1 As Single, ByVal y1 As Single, ByVal diaType As BaseMain.FrameDiagramType)
        Dim ds As String = DiagramName(diaType)
        dia = New Diagram(Me.nSegment + 1, Me.model, ds, Nothing, Nothing, Diagram.ResultantTypeEnum.DiagramArea)
        dia.FrameDiagramType = diaType
        dia.SetPosition(New Vector3F(x0, y0, 0.0!), New Vector3F(x1, y1, 0.0!), New Vector3F(0.0!, 1.0!, 0.0!))
    End Sub

    ''' <summary>
    ''' Builds a diagram, adds it to diac and turns its normal so the filled area lies toward the
    ''' element's local DirY or DirZ, chosen by diaType and projected onto the drawing plane. frm
    ''' and erFrame are passed to the diagram, and frm also picks the plane used for the projection.
    ''' </summary>
    Public Sub SetDiagram2D(ByRef diac As DiagramCollection, ByVal x0 As Single, ByVal y0 As Single, ByVal x1 As Single, ByVal y1 As Single, ByVal diaType As BaseMain.FrameDiagramType, Optional ByVal [int] As _Interface = Nothing, Optional ByVal frm As frmElementResponse = Nothing, Optional ByVal erFrame As ERObjectLine = Nothing)

        Dim ds As String = DiagramName(diaType)

        ' Frames with interaction get two points per segment instead of one per segment plus one:
        ' with nSegment = 4 that is 8 points instead of 5.
        Dim nosg As Integer = Me.nSegment + 1
        If Me.GetInteraction() Then
            nosg = Me.nSegment * 2
        End If

        Dim dia As New Diagram(nosg, Me.model, ds, frm, erFrame, Diagram.ResultantTypeEnum.DiagramArea)

        dia.FrameDiagramType = diaType
        dia.PanelDiagramType = -1
        diac.Add(dia)

        'ORIENTAMENTO DEL DIAGRAMMA 2D
        Dim s As Surface = Nothing
        Dim dir As Vector3F
        ' MY, VZ, NY and NZ_Neg are drawn toward local DirY, while MT, VY, NZ and NT are drawn
        ' toward DirZ. Every other type, such as AXFORCE, MY_Neg, NT_Neg or MZ, falls back to
        ' DirY.
        Select Case diaType
            Case BaseMain.FrameDiagramType.MY, BaseMain.FrameDiagramType.VZ, BaseMain.FrameDiagramType.NY, BaseMain.FrameDiagramType.NZ_Neg
                If Not Me.Wall Is Nothing Then
                    ' For a frame whose Wall has Id 0, a single afference wall converts DirY to
                    ' global, and any other count of afference walls makes the frame's own Wall
                    ' convert it to local.
                    If Me.Wall.Id = 0 Then
                        If Me.GeometryFrame.AfferenceWalls.Count <> 1 Then
                            dir = Me.Wall.ConvertDispToLocal(Me.GetReferenceSystem.DirY)
                        Else
                            dir = Me.GeometryFrame.AfferenceWalls.WallCollection(0).ConvertDispToGlobal(Me.GetReferenceSystem.DirY)
                        End If
                    Else
                        dir = Me.Wall.ConvertDispToGlobal(Me.GetReferenceSystem.DirY)
                    End If
                Else
                    ' With no wall, the local axis is copied unchanged and taken as already
                    ' global.
                    dir = New Vector3F(Me.GetReferenceSystem.DirY)
                End If
            Case BaseMain.FrameDiagramType.MT, BaseMain.FrameDiagramType.VY, BaseMain.FrameDiagramType.NZ, BaseMain.FrameDiagramType.NT
                If Not Me.Wall Is Nothing Then
                    dir = Me.Wall.ConvertDispToGlobal(Me.GetReferenceSystem.DirZ)
                Else
                    dir = New Vector3F(Me.GetReferenceSystem.DirZ)
                End If
            Case Else
                If Not Me.Wall Is Nothing Then
                    dir = Me.Wall.ConvertDispToGlobal(Me.GetReferenceSystem.DirY)
                Else
                    dir = New Vector3F(Me.GetReferenceSystem.DirY)
                End If
        End Select


        Dim pdir As TDBPoint
        ' When the response form shows a wall with a positive ModelIndex, the axis is restated in
        ' that wall's reference system before it is flattened to X,Y. Otherwise its global X and Y
        ' are used directly.
        If Not frm Is Nothing AndAlso Not frm.Wall Is Nothing AndAlso (frm.Wall.ModelIndex > 0) Then
            s = frm.Wall
            pdir = New TDBPoint(s.GetReferenceSystem.ConvertDispFromGlobal(dir).GetAsVector2F)
        Else
            pdir = New TDBPoint(dir.GetAsVector2F)
        End If

        ' Direction of the diagram's base line in the drawing plane, from (x0, y0) to (x1, y1).
        Dim trac As New TDBPoint(x1 - x0, y1 - y0, 0.0!, False)

        Dim perp As New TDBPoint()
        perp.Point.SetPerp(trac.Point)
        ' Flips the perpendicular to the same side as the projected axis. If perp comes out as
        ' (0,-1) and pdir is (0,1), the product is -1 < 0, so perp becomes (0,1).
        If perp.ScalarProduct(pdir) < 0.0! Then
            perp.MultiplyBy(-1!)
        End If
        dia.SetPosition(New Vector3F(x0, y0, 0.0!), New Vector3F(x1, y1, 0.0!), New Vector3F(perp.x, perp.y, 0.0!))
    End Sub

    ''' <summary>
    ''' Returns the localized label for each diagram type. A type not listed drops out of the
    ''' Select, and the function then returns Nothing, the String default.
    ''' </summary>
    Public Function DiagramName(ByVal diatype As BaseMain.FrameDiagramType) As String
        Select Case diatype
            Case BaseMain.FrameDiagramType.AXFORCE
                Return Language.GetFromDictionary("Frame", "Frame_Msg136")
            Case BaseMain.FrameDiagramType.MY
                Return Language.GetFromDictionary("Frame", "Frame_Msg137")
            Case BaseMain.FrameDiagramType.MT
                Return Language.GetFromDictionary("Frame", "Frame_Msg138")
            Case BaseMain.FrameDiagramType.MY_Neg
                Return Language.GetFromDictionary("Frame", "Frame_Msg139")
            Case BaseMain.FrameDiagramType.NY
                Return Language.GetFromDictionary("Frame", "Frame_Msg140")
            Case BaseMain.FrameDiagramType.NZ
                Return Language.GetFromDictionary("Frame", "Frame_Msg141")
            Case BaseMain.FrameDiagramType.NT
                Return Language.GetFromDictionary("Frame", "Frame_Msg142")
            Case BaseMain.FrameDiagramType.NZ_Neg
                Return Language.GetFromDictionary("Frame", "Frame_Msg143")
            Case BaseMain.FrameDiagramType.NT_Neg
                Return Language.GetFromDictionary("Frame", "Frame_Msg144")
            Case BaseMain.FrameDiagramType.MZ
                Return Language.GetFromDictionary("Frame", "Frame_Msg145")
            Case BaseMain.FrameDiagramType.VY
                Return Language.GetFromDictionary("Frame", "Frame_Msg146")
            Case BaseMain.FrameDiagramType.VZ
                Return Language.GetFromDictionary("Frame", "Frame_Msg147")
        End Select
    End Function

    ''' <summary>
    ''' Follows PropertySource. Element uses the frame's own Section, and Format uses
    ''' FoundationFormat for foundation beams and Format otherwise. DefaultFormat uses the model's
    ''' default template, and any unmatched source returns Nothing.
    ''' </summary>
    Public Function GetSection() As Section
        Select Case PropertySource()
            Case PropertySourceType.Element
                Return Me.Section
            Case PropertySourceType.Format
                If Me.FoundationBeam Then
                    Return Me.FoundationFormat.Section
                Else
                    Return Me.Format.Section
                End If
            Case PropertySourceType.DefaultFormat
                Return model.Elements.DefaultFrameTemplate.Section
        End Select
    End Function

    ''' <summary>
    ''' Only a non-foundation Format or the default template can supply a node section; the Element
    ''' source and foundation beams give Nothing.
    ''' </summary>
    Public Function GetSectionNode() As Section
        Select Case PropertySource()
            Case PropertySourceType.Element
                Return Nothing
            Case PropertySourceType.Format
                If Me.FoundationBeam Then
                    Return Nothing
                Else
                    Return Me.Format.SectionNode
                End If
            Case PropertySourceType.DefaultFormat
                Return model.Elements.DefaultFrameTemplate.SectionNode
        End Select
    End Function

    ''' <summary>
    ''' Generated frames keep their own flag; otherwise the order is Format, then the default
    ''' template, and True when neither exists.
    ''' </summary>
    Public Function GetInteraction() As Boolean
        If Me.Generated Then
            Return Me.GeneratedInteraction
        Else
            If Me.Format Is Nothing And model.Elements.DefaultFrameTemplate Is Nothing Then
                Return True
            ElseIf Me.Format Is Nothing Then
                Return model.Elements.DefaultFrameTemplate.Interaction
            Else
                Return Me.Format.Interaction
            End If
        End If
    End Function

    ''' <summary>
    ''' Same order of sources as GetInteraction, but it also stores the result in Beh, so Beh holds
    ''' the value from the most recent call.
    ''' </summary>
    Public Function GetBehaviour() As Integer
        If Me.Generated Then
            Me.Beh = Me.GeneratedBehaviour
            Return Me.GeneratedBehaviour
        Else
            If Me.Format Is Nothing And model.Elements.DefaultFrameTemplate Is Nothing Then
                Me.Beh = FrameTemplate.BehaviourType.BH
                Return FrameTemplate.BehaviourType.BH
            ElseIf Me.Format Is Nothing Then
                Me.Beh = model.Elements.DefaultFrameTemplate.Behaviour
                Return model.Elements.DefaultFrameTemplate.Behaviour
            Else
                Me.Beh = Me.Format.Behaviour
                Return Me.Format.Behaviour
            End If
        End If
    End Function


    ''' <summary>
    ''' For a foundation beam without FoundationFormat no branch returns, so the function gives the
    ''' enum's zero value. Non-foundation frames return Element when there is neither a format nor a
    ''' default template, DefaultFormat when only the template exists, and Format otherwise.
    ''' </summary>
    Public Function PropertySource() As PropertySourceType
        If FoundationBeam = True Then
            If FoundationFormat IsNot Nothing Then
                Return PropertySourceType.Format
            End If
        Else
            If Me.Format Is Nothing And model.Elements.DefaultFrameTemplate Is Nothing Then
                Return PropertySourceType.Element
            ElseIf Me.Format Is Nothing Then
                Return PropertySourceType.DefaultFormat
            Else
                Return PropertySourceType.Format
            End If
        End If

    End Function

    ''' <summary>
    ''' With a Load object the value comes from Load.GetCondition; without one, gravity conditions
    ''' fall back to GetOwnWeight and every other condition gives 0. cidx must be a valid index into
    ''' LoadConditionCollection.
    ''' </summary>
    Public Function ConditionLineLoad(ByVal cidx As Integer, ByVal CombType As LoadCombination.CombinationTypeEnum, ByVal MainCondition As LoadCondition, ByVal Favourable As Boolean, Optional ByVal UsePsi As Boolean = True) As Single
        If Not Me.Load Is Nothing Then
            Return Load.GetCondition(Me, cidx, CombType, MainCondition, Favourable, UsePsi)
        Else
            If model.Elements.LoadConditions.LoadConditionCollection(cidx).ConditionType = LoadCondition.TypeCodeEnum.Gravity Then
                Return GetOwnWeight()
            Else
                Return 0.0!
            End If
        End If
    End Function

    Public Function GetOwnWeight() As Single
        Return 0.0!
    End Function

    ''' <summary>
    ''' Distance between the two computational nodes times the section Mass from GetSection. Nodes
    ''' (0,0,0) and (3,4,0) with Mass 2 give 5 × 2 = 10.
    ''' </summary>
    Public Function GetWeight() As Single
        Return Math.Sqrt((Me.ComputationalNode(0).x - Me.ComputationalNode(1).x) ^ 2 + _
                         (Me.ComputationalNode(0).y - Me.ComputationalNode(1).y) ^ 2 + _
                          (Me.ComputationalNode(0).z - Me.ComputationalNode(1).z) ^ 2) * Me.GetSection.Mass
    End Function

    ''' <summary>
    ''' Not normalized: the length of this vector equals the element's computational length.
    ''' </summary>
    Public Function GetLocalDirX() As Vector3F
        Return New Vector3F(Me.ComputationalNode(1).x - Me.ComputationalNode(0).x, Me.ComputationalNode(1).y - Me.ComputationalNode(0).y, Me.ComputationalNode(1).z - Me.ComputationalNode(0).z)
    End Function

    ''' <summary>
    ''' Uses the geometric nodes rather than the computational ones; GetLevel returns the same
    ''' value.
    ''' </summary>
    Public Function GetMeanZ() As Single
        Return 0.5 * (Node(0).z + Node(1).z)
    End Function

    ''' <summary>
    ''' Passes DefaultShape = False and Middle plumbing. B and H are therefore written only when
    ''' NoThickShape is set, and otherwise keep the caller's values.
    ''' </summary>
    Public Sub ComputeSectionPolygons(ByRef B As Single, ByRef H As Single, ByRef DeltaPlumbing As Single, Optional ByVal ConsiderIfDouble As Boolean = False)
        Frame.ComputeSectionPolygons(Me.GetSection, NoThickShape, False, Me.model.ShowComputationalModel, Trace, Column, Modeler3D, B, H, DeltaPlumbing, ConsiderIfDouble, TDBDrawingTool.PlumbingType.Middle)
    End Sub

    ''' <summary>
    ''' Works out the display width and height and the sideways offset DeltaPlumbing. The ByRef
    ''' outputs are assigned only on some paths, so callers should initialize them.
    ''' </summary>
    Private Shared Sub ComputeSectionPolygons(ByVal MySection As Section, ByVal NoThickShape As Boolean, ByVal DefaultShape As Boolean, _
                                              ByVal ShowComputationalModel As Boolean, ByVal Trace As Trace, _
                                              ByVal Column As Boolean, ByVal Modeler3D As Boolean, ByRef B As Single, ByRef H As Single, _
                                              ByRef DeltaPlumbing As Single, _
                                              Optional ByVal ConsiderIfDouble As Boolean = False, _
                                              Optional ByVal plumbing As TDBDrawingTool.PlumbingType = TDBDrawingTool.PlumbingType.Middle)


        ' Refreshes the vertices so GetMinX and GetMaxX below read the current outline.
        If MySection IsNot Nothing Then
            MySection.UpdateVertices()
        End If


        If NoThickShape Then
            B = 5
            H = 5
        ElseIf DefaultShape Then
            ' Derives a rectangle from the two inertias, with H/B = sqrt(I2/I3). With I2 = I3 =
            ' 108, kbh = 1 and B = (12 × 108)^0.25 = 6, so H = 6. A zero inertia gives a flat 5 by
            ' 25 placeholder, and two zeros give a 5 by 5 square.
            If (MySection.I2() = 0 And MySection.I3() = 0) Then
                B = 5
                H = 5
            ElseIf (MySection.I2() = 0) Then
                B = 5
                H = 25
            ElseIf (MySection.I3() = 0) Then
                B = 25
                H = 5
            Else
                Dim kbh As Single = MySection.I2() / MySection.I3()
                B = (kbh ^ -0.375) * ((12 * MySection.I2()) ^ 0.25)
                H = Math.Sqrt(kbh) * B
            End If
        End If

        '---------------------------------------------------------------------------------------------------------------------------

        Dim MinX As Single, MaxX As Single
        ' Placeholder shapes are centred, so their extents are ±B/2; real sections use the vertex
        ' extents.
        If NoThickShape Or DefaultShape Then
            MinX = -B / 2
            MaxX = B / 2
        Else
            MinX = MySection.GetMinX
            MaxX = MySection.GetMaxX
        End If


        ' DeltaPlumbing is left untouched when the computational model is shown. Columns and
        ' 3D-modeler frames without a trace get 0; any other path needs Trace to be set.
        If Not ShowComputationalModel Then
            If (Column Or (Modeler3D And Trace Is Nothing)) Then
                DeltaPlumbing = 0
            Else
                ' For Trace.wall Id 0 the plumbing argument decides the offset, and otherwise
                ' Trace.Plumbing does. A section from MinX = -15 to MaxX = 15 gives 15 for the
                ' left cases and -15 for the right ones, and a Trace.Plumbing value not listed
                ' leaves DeltaPlumbing as it was.
                If Trace.wall.Id = 0 Then
                    Select Case plumbing
                        Case TDBDrawingTool.PlumbingType.LeftOrInternal, TDBDrawingTool.PlumbingType.UpLeft, _
                             TDBDrawingTool.PlumbingType.DownLeft, TDBDrawingTool.PlumbingType.MidLeft
                            DeltaPlumbing = -MinX
                        Case TDBDrawingTool.PlumbingType.Middle, TDBDrawingTool.PlumbingType.ColCentre, _
                            TDBDrawingTool.PlumbingType.DownMid, TDBDrawingTool.PlumbingType.UpMid, _
                            TDBDrawingTool.PlumbingType.NotSet
                            DeltaPlumbing = 0
                        Case TDBDrawingTool.PlumbingType.RightOrExternal, TDBDrawingTool.PlumbingType.UpRight, _
                            TDBDrawingTool.PlumbingType.DownRight, TDBDrawingTool.PlumbingType.MidRight
                            DeltaPlumbing = -MaxX
                    End Select
                Else
                    Select Case Trace.Plumbing
                        Case TDBDrawingTool.PlumbingType.LeftOrInternal
                            DeltaPlumbing = -MinX
                        Case TDBDrawingTool.PlumbingType.Middle
                            DeltaPlumbing = 0
                        Case TDBDrawingTool.PlumbingType.RightOrExternal
                            DeltaPlumbing = -MaxX
                    End Select
                End If

            End If
        End If

    End Sub


    ''' <summary>
    ''' Returns Nothing for a negative segment or when neither flexural spring is in a qualifying
    ''' state. Otherwise each rotation is divided by the ultimate rotation of its own sign, so a
    ''' zero rotation stays 0. A ratio above 1 means Rupture and above 0.75 means Rupture75, so
    ''' 0.035 / 0.04 = 0.875 gives Rupture75 and 0.03 / 0.04 = 0.75 gives Yield.
    ''' </summary>
    Public Function CreatePlasticHinge(ByVal seg As Integer, ByVal position As BaseLyr.Vector3F) As PlasticHinge
        If seg < 0 Then
            Return Nothing
        End If
        Dim SPRoty As SpringState = CurrentSpringStatus(Model.SpringType.FrameFlex1, seg)
        Dim SPrtz As SpringState = CurrentSpringStatus(Model.SpringType.FrameFlex2, seg)
        Dim eli As Integer = Me.Id
        ' The qualifying states differ per spring: FrameFlex1 also accepts the PMM states, and
        ' FrameFlex2 also accepts rupture in compression and shear.
        If SPRoty = SpringState.PlasticCompression Or SPRoty = SpringState.PlasticTraction _
                Or SPRoty = SpringState.PMMPlastic Or SPRoty = SpringState.RuptureTraction Or SPRoty = SpringState.PMMOutN _
                 Or SPRoty = SpringState.PMMRupture _
                 Or SPrtz = SpringState.RuptureCompression Or SPrtz = SpringState.RuptureTraction _
                 Or SPrtz = SpringState.RuptureShear Or SPrtz = SpringState.PlasticCompression _
                 Or SPrtz = SpringState.PlasticTraction Then
            Dim maxy As Single = CurrentSpringRotation(Model.SpringType.FrameFlex1, seg)
            Dim maxz As Single = CurrentSpringRotation(Model.SpringType.FrameFlex2, seg)
            If maxy > 0.0 Then
                maxy = maxy / CurrentSpringUltimateRotation(Model.SpringType.FrameFlex1, seg, UltimateRotationChoice.Pos3)
            ElseIf maxy < 0.0 Then
                maxy = maxy / CurrentSpringUltimateRotation(Model.SpringType.FrameFlex1, seg, UltimateRotationChoice.Neg3)
            End If
            If maxz > 0.0 Then
                maxz = maxz / CurrentSpringUltimateRotation(Model.SpringType.FrameFlex2, seg, UltimateRotationChoice.Pos2)
            ElseIf maxz < 0.0 Then
                maxz = maxz / CurrentSpringUltimateRotation(Model.SpringType.FrameFlex2, seg, UltimateRotationChoice.Neg2)
            End If
            If maxy > 1.0 Or maxz > 1.0 Then
                Return New PlasticHinge(position, PlasticHinge.HingeTypeEnum.Rupture, seg)
            ElseIf maxy > 0.75 Or maxz > 0.75 Then
                Return New PlasticHinge(position, PlasticHinge.HingeTypeEnum.Rupture75, seg)
            End If
            Return New PlasticHinge(position, PlasticHinge.HingeTypeEnum.Yield, seg)
        End If
        Return Nothing
    End Function

#Region "Trace e falde"
    ''' <summary>
    ''' i must be 0 or 1; the two values give the same node pair in opposite order.
    ''' </summary>
    Public Function PlaneFrom(ByVal i As Integer) As Vector3F
        Return New Vector3F(Me.Node(1 - i).GetAsVector3F, Me.Node(i).GetAsVector3F)
    End Function

    ''' <summary>
    ''' Nothing for 3D-modeler frames without a trace. Otherwise the first afference wall of the
    ''' geometry frame wins, and the frame's own Wall is the fallback.
    ''' </summary>
    Public Function GetReferenceWall() As Surface
        If Modeler3D And Trace Is Nothing Then
            Return Nothing
        End If

        If Not GeometryFrame Is Nothing Then
            If Not GeometryFrame.AfferenceWalls Is Nothing Then
                If GeometryFrame.AfferenceWalls.Count > 0 Then Return GeometryFrame.AfferenceWalls.WallCollection(0)
            End If
        End If
        Return Me.Wall
    End Function

    ''' <summary>
    ''' Besides the reference wall itself, only spandrel frames can belong to a wall, and both their
    ''' nodes must lie within 5 units of the wall plane. GetBehaviour also refreshes Beh as a side
    ''' effect.
    ''' </summary>
    Public Function BelongsToWall(ByVal w As Surface) As Boolean
        If GetReferenceWall() Is w Then
            Return True
        End If
        If GetBehaviour() <> FrameTemplate.BehaviourType.SpandrelBH Then Return False
        Dim dz As Single = 5.0!

        If Math.Abs(w.ConvertToLocal(Node(0).GetAsVector3F()).z) > dz Then Return False
        If Math.Abs(w.ConvertToLocal(Node(1).GetAsVector3F()).z) > dz Then Return False

        Return True
    End Function

    ''' <summary>
    ''' Only marks the target z on both the geometric and the computational node; nothing moves
    ''' until Stretch.
    ''' </summary>
    Public Sub preStretch(ByVal nodeindex As Integer, ByVal z As Single)
        Node(nodeindex).SetToBeMovedToZ(z)
        ComputationalNode(nodeindex).SetToBeMovedToZ(z)
    End Sub

    ''' <summary>
    ''' Marks the higher node, using a 0.01 tolerance. With z0 = 3.00 and z1 = 2.00, node 0 is
    ''' marked; nodes within 0.01 of each other are both marked.
    ''' </summary>
    Public Sub preStretchUp(ByVal z As Single)
        Dim dz As Single = 0.01!
        If Node(0).z - dz > Node(1).z Then
            preStretch(0, z)
        ElseIf Node(0).z + dz < Node(1).z Then
            preStretch(1, z)
        Else
            preStretch(0, z)
            preStretch(1, z)
        End If
    End Sub

    ''' <summary>
    ''' Mirror of preStretchUp: it marks the lower node, or both when they are level within 0.01.
    ''' </summary>
    Public Sub preStretchDown(ByVal z As Single)
        Dim dz As Single = 0.01!
        If Node(0).z + dz < Node(1).z Then
            preStretch(0, z)
        ElseIf Node(0).z - dz > Node(1).z Then
            preStretch(1, z)
        Else
            preStretch(0, z)
            preStretch(1, z)
        End If
    End Sub

    ''' <summary>
    ''' Applies the moves marked by preStretch to both node sets, so it must follow those calls.
    ''' </summary>
    Public Sub Stretch()
        For i As Integer = 0 To 1
            Node(i).DoMoving()
            ComputationalNode(i).DoMoving()
        Next
    End Sub

    ''' <summary>
    ''' When the two heights are equal, node 0's z is returned; MaxZ does the same.
    ''' </summary>
    Public Function MinZ() As Single
        If Node(0).z > Node(1).z Then
            Return Node(1).z
        Else
            Return Node(0).z
        End If
    End Function

    Public Function MaxZ() As Single
        If Node(0).z < Node(1).z Then
            Return Node(1).z
        Else
            Return Node(0).z
        End If
    End Function

    ''' <summary>
    ''' Spandrels take their reference wall's main system, which is Nothing when there is no
    ''' reference wall. Other frames use their own Wall's system, or Nothing without one.
    ''' </summary>
    Public Overrides Function ReferenceParent() As ReferenceSystem
        If Me.GetBehaviour() = FrameTemplate.BehaviourType.SpandrelBH Then
            Dim w As Surface = Me.GetReferenceWall()
            If w Is Nothing Then Return Nothing
            Return w.MainReferenceSystem
        ElseIf Not Me.Wall Is Nothing Then
            Return Me.Wall.MainReferenceSystem
        End If

        Return Nothing
    End Function

    ''' <summary>
    ''' The reference wall is Nothing for 3D-modeler frames without a trace, and CalculateDirection
    ''' receives it as is.
    ''' </summary>
    Public Overrides Sub SetUnlockedReferenceSystem()
        CalculateDirection(GetReferenceWall())
    End Sub

#End Region

#Region "Beam in wall"

    ''' <summary>
    ''' Both ends must lie within 1 unit of the wall plane, which is tighter than the 5 units in
    ''' BelongsToWall. The geometry frame's V0/V1 are preferred over the nodes when present.
    ''' </summary>
    Public Function IsInWall(ByVal w As Surface) As Boolean
        Dim pt As Vector3F
        If Not GeometryFrame Is Nothing Then
            pt = GeometryFrame.V0
        Else
            pt = Node(0).GetAsVector3F()
        End If

        If Math.Abs(w.ConvertToLocal(pt).z) > 1.0! Then Return False
        If Not GeometryFrame Is Nothing Then
            pt = GeometryFrame.V1
        Else
            pt = Node(1).GetAsVector3F()
        End If
        If Math.Abs(w.ConvertToLocal(pt).z) > 1.0! Then Return False
        Return True
    End Function

    ''' <summary>
    ''' Needs Wall to be set, and only frames whose Wall has ModelIndex 0 are checked. Only shown
    ''' walls with a positive ModelIndex are scanned, and the first one containing the frame ends
    ''' the search.
    ''' </summary>
    Public Function IsInAWallToShow() As Boolean
        If Wall.ModelIndex <> 0 Then Return False

        For Each otherWall As Surface In Me.model.Elements.Walls
            If otherWall.ModelIndex <= 0 OrElse otherWall.Show = False Then Continue For
            If Me.IsInWall(otherWall) Then Return True
        Next

        Return False
    End Function
#End Region

#Region "AttachType"

    ''' <summary>
    ''' Localized attach label; any value outside the four listed gives an empty string.
    ''' </summary>
    Public Function AttachTypeString(ByVal a As Frame.AttachType) As String
        Select Case a
            Case Frame.AttachType.None
                Return Language.GetFromDictionary("Frame", "Frame_Msg148")
            Case Frame.AttachType.Both
                Return Language.GetFromDictionary("Frame", "Frame_Msg149")
            Case Frame.AttachType.InPlane
                Return Language.GetFromDictionary("Frame", "Frame_Msg150")
            Case Frame.AttachType.OutOfPlane
                Return Language.GetFromDictionary("Frame", "Frame_Msg151")
            Case Else
                Return ""
        End Select
    End Function

#End Region


#Region "listing"
    ''' <summary>
    ''' The Case values are bitwise Or of the flags, so a release must equal one exact combination
    ''' of M2, M3 and N. Zero or any extra flag leaves par empty and shows the fallback dictionary
    ''' text.
    ''' </summary>
    Private Sub ShowRelease(ByRef lst As GBox, ByVal ii As Integer)
        Dim par As String = ""
        Select Case Releases(ii)
            Case Frame.ReleaseType.M2
                par = "M2"
            Case Frame.ReleaseType.M3
                par = "M3"
            Case Frame.ReleaseType.M2 Or Frame.ReleaseType.M3
                par = "M2-M3"
            Case Frame.ReleaseType.N
                par = "N"
            Case Frame.ReleaseType.M2 Or Frame.ReleaseType.N
                par = "M2-N"
            Case Frame.ReleaseType.M3 Or Frame.ReleaseType.N
                par = "M3-N"
            Case Frame.ReleaseType.M2 Or Frame.ReleaseType.M3 Or Frame.ReleaseType.N
                par = "M2-M3-N"
        End Select
        If par <> "" Then
            lst.AddItem(Language.GetFromDictionary("frmFrameAttach", "TabPage3", "Text", "Controls"), par, True)
        Else
            lst.AddItem(Language.GetFromDictionary("frmFrameAttach", "TabPage3", "Text", "Controls"), Language.GetFromDictionary("EditableListView", "EditableListView_Msg001"), True)
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Reads Format.Section directly rather than GetSection, so foundation formats and the default
    ''' template are not consulted. HLE is the fallback at each missing link.
    ''' </summary>
    Public Function GetSectionMaterialType() As SectionMaterial.SectionMaterialType
        If Format Is Nothing Then Return SectionMaterial.SectionMaterialType.HLE
        If Format.Section Is Nothing Then Return SectionMaterial.SectionMaterialType.HLE
        If Format.Section.Material Is Nothing Then Return SectionMaterial.SectionMaterialType.HLE
        Return Format.Section.Material.GetSectionMaterialType()
    End Function

    ''' <summary>
    ''' Tells whether section_version fits this frame. Foundation beams and frames without a format
    ''' accept only NoIntercation, and a missing format also shows a warning box on every call. PMM
    ''' formats accept only PMMInteraction, and all others accept only NoIntercation.
    ''' </summary>
    Function UseNonlinearSectionVersion(ByVal section_version As Section.SectionVersionEnum) As Boolean

        If FoundationBeam Then
            Return section_version = Section.SectionVersionEnum.NoIntercation
        End If

        If Me.Format Is Nothing Then
            ShowMessage.CustomBoxMsgs("Frame_noformat1", MsgBoxStyle.Exclamation, "3DMacro", Me.ElementName(False))

            Return section_version = Section.SectionVersionEnum.NoIntercation
        End If

        If Me.Format.GetNMInteraction() = FrameTemplate.NMInteractionType.PMM Then
            Return section_version = Section.SectionVersionEnum.PMMInteraction
        End If

        If section_version = Section.SectionVersionEnum.NoIntercation Then
            Return True
        End If

        Return False
    End Function

    ''' <summary>
    ''' Same rules as UseNonlinearSectionVersion: foundation beams, and frames without a format
    ''' after a warning, get None.
    ''' </summary>
    Public Function GetNMInteraction() As FrameTemplate.NMInteractionType

        If FoundationBeam Then
            Return FrameTemplate.NMInteractionType.None
        End If

        If Me.Format Is Nothing Then
            ShowMessage.CustomBoxMsgs("Frame_noformat2", MsgBoxStyle.Exclamation, "3DMacro", Me.ElementName(False))
            Return FrameTemplate.NMInteractionType.None
        End If

        Return Me.Format.GetNMInteraction()
    End Function


    ''' <summary>
    ''' Returns 0 for columns. It returns 1 when the frame's geometry frame is not in the trace.
    ''' Once that geometry frame is found, it counts the wall's frames that share it and returns 2
    ''' if the count differs from its Mesh.Count, and 0 if it matches.
    ''' </summary>
    Public Function TestG() As Integer
        'F2) Un solo element per geoFrame
        Dim ii As Integer = 0
        If Column Then Return 0
        For Each gFrame As TDBGeometryFrame In Me.Trace.GFrames
            If Not Me.GeometryFrame Is gFrame Then
                ii += 1
            Else
                Dim j As Integer = 0
                For Each Frame As Frame In Me.Wall.Elements.Frames
                    If Frame.GeometryFrame Is GeometryFrame Then
                        j += 1
                    End If
                Next

                If GeometryFrame.Mesh.Count <> j Then
                    Return 2
                End If
                Return 0
            End If
        Next

        Return 1
    End Function

    ''' <summary>
    ''' Declared without a return type, so the result is an Object. The wall's DirX, taken in 2D, is
    ''' used as is for Axis3, turned perpendicular for Axis2, and rotated by SectionBiasAngle for
    ''' Biased.
    ''' </summary>
    Public Function Get2DOrientationAngle()
        Dim axis1 As Vector2F = New Vector2F(Me.Wall.GetReferenceSystem().DirX)
        Dim axis As Vector2F

        Select Case Me.SectionOrientation
            Case SectionOrientationEnum.Axis2
                axis = axis1.Perpendicular()
            Case SectionOrientationEnum.Axis3
                axis = axis1
            Case SectionOrientationEnum.Biased
                axis = axis1.Rotated(Me.SectionBiasAngle)
        End Select

        Return axis.GetAngleX()

    End Function

    ''' <summary>
    ''' Three cases: a wall with a positive ModelIndex reads the parent axis directly, and the 3D
    ''' modeler returns the global unit axis. Otherwise the frame's own axis is restated in the
    ''' reference wall's system.
    ''' </summary>
    Public Function GetReferenceWallDirX() As Vector3F
        If Me.Wall.ModelIndex > 0 Then
            Return Me.GetReferenceSystem.ParentX
        ElseIf Me.Modeler3D Then
            Return New Vector3F(1, 0, 0)
        Else
            'coding46: se capita il caso di piu' muri raggruppati in un frame
            'appartegnano ad un muro solo, per cui posso ancora calcolarmi il sistema di riferimento del muro
            Return Me.GetReferenceWall.GetReferenceSystem.ConvertDispFromGlobal(Me.GetReferenceSystem.DirX)
        End If
    End Function
    ''' <summary>
    ''' Same three cases as GetReferenceWallDirX, applied to the Y axis.
    ''' </summary>
    Public Function GetReferenceWallDirY() As Vector3F
        If Me.Wall.ModelIndex > 0 Then
            Return Me.GetReferenceSystem.ParentY
        ElseIf Me.Modeler3D Then
            Return New Vector3F(0, 1, 0)
        Else
            'coding46: se capita il caso di piu' muri raggruppati in un frame
            'appartegnano ad un muro solo, per cui posso ancora calcolarmi il sistema di riferimento del muro
            Return Me.GetReferenceWall.GetReferenceSystem.ConvertDispFromGlobal(Me.GetReferenceSystem.DirY)
        End If
    End Function
    ''' <summary>
    ''' Same three cases as GetReferenceWallDirX, applied to the Z axis.
    ''' </summary>
    Public Function GetReferenceWallDirZ() As Vector3F
        If Me.Wall.ModelIndex > 0 Then
            Return Me.GetReferenceSystem.ParentZ
        ElseIf Me.Modeler3D Then
            Return New Vector3F(0, 0, 1)
        Else
            'coding46: se capita il caso di piu' muri raggruppati in un frame
            'appartegnano ad un muro solo, per cui posso ancora calcolarmi il sistema di riferimento del muro
            Return Me.GetReferenceWall.GetReferenceSystem.ConvertDispFromGlobal(Me.GetReferenceSystem.DirZ)
        End If
    End Function
    ''' <summary>
    ''' Unlike the axis functions, the origin is a point, so the last case uses ConvertFromGlobal,
    ''' which includes translation, rather than the displacement conversion.
    ''' </summary>
    Public Function GetReferenceWallOrigin() As Vector3F
        If Me.Wall.ModelIndex > 0 Then
            Return Me.GetReferenceSystem.ConvertToParent(Me.GetReferenceSystem.Origin)
        ElseIf Me.Modeler3D Then
            Return New Vector3F(0, 0, 0)
        Else
            'coding46: se capita il caso di piu' muri raggruppati in un frame
            'appartegnano ad un muro solo, per cui posso ancora calcolarmi il sistema di riferimento del muro
            Return Me.GetReferenceWall.GetReferenceSystem.ConvertFromGlobal(Me.GetReferenceSystem.Origin)
        End If
    End Function

    Public Overrides Function GetLevel() As Single
        Return 0.5 * (Node(0).z + Node(1).z)
    End Function

    ''' <summary>
    ''' The trace's pt2.y must lie within 5 units of level. Every node, in trace coordinates, must
    ''' also be aligned with the tympanum line within the same tolerance, with IsAlignedWith
    ''' returning exactly 1.
    ''' </summary>
    Public Function IsInTympanumLine(ByVal level As Single) As Boolean
        Dim dz As Single = 5.0!
        If Math.Abs(Trace.pt2.y - level) > dz Then Return False

        For i As Integer = 0 To nNodes - 1
            Dim n As Node = Node(i)
            If (UtilBase.IsAlignedWith(Trace.ConvertFromGlobal(n.GetAsVector3F()).Point, Trace.TympanumLine.p0.Point, _
                    Trace.TympanumLine.p2.Point, dz) <> 1) Then Return False
        Next
        Return True
    End Function

    ''' <summary>
    ''' Joins a type label and an interaction suffix from Frame_Msg15, so InitMsgFromDictionary must
    ''' run first. A FrameType not listed leaves only the suffix.
    ''' </summary>
    Public Overrides Function GetElementClassification() As String

        Dim typ As String = ""

        If Me.FoundationBeam Then
            typ = Frame_Msg15(2)
        ElseIf Me.Format Is Nothing Then
            typ = Frame_Msg15(3)
        Else

            Select Case Format.FrameType
                Case FrameTemplate.FrameTypeEnum.Beam2D
                    typ = Frame_Msg15(4)
                Case FrameTemplate.FrameTypeEnum.Column
                    typ = Frame_Msg15(5)
                Case FrameTemplate.FrameTypeEnum.Tie
                    typ = Frame_Msg15(6)
                Case FrameTemplate.FrameTypeEnum.Beam3D
                    typ = Frame_Msg15(1)
            End Select
        End If

        If Me.GetInteraction Then
            typ &= Frame_Msg15(7)
        Else
            typ &= Frame_Msg15(8)
        End If

        Return typ
    End Function

    ''' <summary>
    ''' Fills Frame_Msg15 entries 1 to 8 from the model's messages; entry 1 is the Beam3D label.
    ''' </summary>
    Public Sub InitMsgFromDictionary()
        Frame_Msg15(1) = Me.model.Model_Msg(69)
        Frame_Msg15(2) = Me.model.Model_Msg(1)
        Frame_Msg15(3) = Me.model.Model_Msg(2)
        Frame_Msg15(4) = Me.model.Model_Msg(3)
        Frame_Msg15(5) = Me.model.Model_Msg(4)
        Frame_Msg15(6) = Me.model.Model_Msg(5)
        Frame_Msg15(7) = Me.model.Model_Msg(6)
        Frame_Msg15(8) = Me.model.Model_Msg(7)
    End Sub

    ''' <summary>
    ''' Foundation beams, ties and 2D and 3D beams count as beams; a frame with no format never
    ''' does.
    ''' </summary>
    Public Function IsABeam() As Boolean
        If Me.FoundationBeam Then
            Return True
        ElseIf Me.Format Is Nothing Then
            Return False
        ElseIf Me.Format.FrameType = FrameTemplate.FrameTypeEnum.Tie Then
            Return True
        ElseIf Me.Format.FrameType = FrameTemplate.FrameTypeEnum.Beam2D Then
            Return True
        ElseIf Me.Format.FrameType = FrameTemplate.FrameTypeEnum.Beam3D Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Only a non-foundation frame whose format type is Column counts as a column.
    ''' </summary>
    Public Function IsAColumn() As Boolean
        If Me.FoundationBeam Then
            Return False
        ElseIf Me.Format Is Nothing Then
            Return False
        ElseIf Me.Format.FrameType = FrameTemplate.FrameTypeEnum.Column Then
            Return True
        Else
            Return False
        End If
    End Function

End Class
