Imports BaseLyr

Public Class KinematicsManager
    ''' <summary>
    ''' Model whose elements, load conditions, wind pressure, finder and MaxOutOfPlaneBlock feed
    ''' node placement and every per-block load sum in Generate.
    ''' </summary>
    Public model As Model
    ''' <summary>
    ''' Generate adds nodes and blocks to the object held here and returns it, so this field must
    ''' refer to an object before Generate is called.
    ''' </summary>
    Public Kinematics As Kinematics
    ''' <summary>
    ''' Main plan lines of the wall. Index i here pairs with PlanLinesBelow(i) and
    ''' PlanLinesAbove(i), and Generate and GetOffsets read all three arrays with the same index.
    ''' </summary>
    Public PlanLines As TDBPlanLineCollection
    ''' <summary>
    ''' One collection per entry of PlanLines. Generate walks these from last to first when adding
    ''' nodes, and GetOffsets searches them the same way.
    ''' </summary>
    Public PlanLinesBelow() As TDBPlanLineCollection
    Public PlanLinesAbove() As TDBPlanLineCollection
    ''' <summary>
    ''' Plan lines whose parent plan's LowerLevel is below this value add no kinematic nodes.
    ''' </summary>
    Public RestraintLevel As Single
    ''' <summary>
    ''' Only DeltaZ changes behaviour: gaps between nodes taller than model.MaxOutOfPlaneBlock are
    ''' split.
    ''' </summary>
    Public KinematicsStrategy As KinematicsStrategyEnum
    ''' <summary>
    ''' Stores the inputs and computes nothing; PlanLinesBelow_ and PlanLinesAbove_ must have one
    ''' entry for each entry of PlanLines_.
    ''' </summary>
    Sub New(ByVal m As Model, ByVal PlanLines_ As TDBPlanLineCollection, ByVal PlanLinesBelow_() As TDBPlanLineCollection, ByVal PlanLinesAbove_() As TDBPlanLineCollection, ByVal RestraintLevel_ As Single, KinematicsStrategy_ As KinematicsStrategyEnum)
        model = m
        '.....................................
        PlanLines = PlanLines_
        PlanLinesAbove = PlanLinesAbove_
        PlanLinesBelow = PlanLinesBelow_
        '.....................................
        RestraintLevel = RestraintLevel_
        KinematicsStrategy = KinematicsStrategy_
        '.....................................
    End Sub
    ''' <summary>
    ''' Merges a group collection into one KinematicsGroup spanning KGs.GetMin() to KGs.GetMax(),
    ''' then runs the single-group overload with the other arguments unchanged.
    ''' </summary>
    Public Function Generate(ByVal Left As Boolean, ByVal KGs As KinematicsGroupCollection, ByVal aus As AUStatic, Optional ByVal XInterval As Boolean = False, Optional ByVal x0 As Single = 0, Optional ByVal x1 As Single = 0, Optional ByVal IncludeTies As Boolean = True)
        Dim kg As New KinematicsGroup(KGs.GetMin(), KGs.GetMax())
        Return Generate(Left, kg, aus, XInterval, x0, x1, IncludeTies)
    End Function
    ''' <summary>
    ''' Cuts the wall into horizontal blocks between sorted kinematic nodes and sums each block's
    ''' weight, vertical load, ties, eccentricity, restraint and horizontal loads. It then adds top
    ''' loads and spreads the horizontal loads onto the rigid restraints. Left picks the overturning
    ''' side, and XInterval with x0..x1 limits areas and point loads to a horizontal strip.
    ''' </summary>
    Public Function Generate(ByVal Left As Boolean, ByVal kg As KinematicsGroup, ByVal aus As AUStatic, Optional ByVal XInterval As Boolean = False, Optional ByVal x0 As Single = 0, Optional ByVal x1 As Single = 0, Optional ByVal IncludeTies As Boolean = True) As Kinematics
        ' Starts False and becomes True when a block with no area lies above the first line
        ' foundation. It is never reset in the block loop, so any later block that does have area
        ' marks the kinematics invalid.
        Dim armico As Boolean = False
        Dim zC As Single
        Dim xA As Single
        Dim xB As Single
        Dim Weight As Single
        Dim N As Single
        Dim Eccentricity As Single
        Dim TieForce As Single
        Dim TieF As Single
        Dim CounterThrust As Single
        Dim Fraction As Single
        Dim AreaTot As Single
        Dim SxArea As Single
        Dim SyArea As Single
        Dim xMean As Single
        Dim yMean As Single
        Dim li As TDBPlanLine
        Dim tr As Trace
        Dim Area As Single
        Dim xCentroid As Single
        Dim yCentroid As Single
        Dim fe As FaceElement
        Dim PointLoadX As Single
        Dim PointLoadY As Single
        Dim H As Single
        Dim ColumnLoad As Single
        Dim FloorLoad As Single
        Dim m As Single
        Dim Qj As Single
        Dim Ids As List(Of Integer)
        Dim Restraint As TDBFloorOutOfPlaneItem.RestraintEnum
        Dim RestraintSide As TDBFloorOutOfPlaneItem.RestraintSideEnum
        Dim collFe As FaceElementCollection
        Dim xArm As Integer
        Dim Restr As Integer
        Dim xPointLoadX As Single
        Dim xM As Single
        Dim M_IJ As Single
        'Questo metodo non è coinvolto solo in verifiche di ribaltamento, ma anche in bloccaggi di parapetti
        'ed in tal caso lo schema non è necessariamente con elementi aperti a sinistra senza trave di coronamento
        '................................................
        For i As Integer = 0 To PlanLines.Count - 1
            ' A plan line adds nodes only when its parent plan starts at or above RestraintLevel
            ' and both its LowerLevel and Level lie within kg.Level1..kg.Level2, so a plan that
            ' only partly overlaps the group is skipped.
            For k As Integer = PlanLinesBelow(i).Count - 1 To 0 Step -1
                If PlanLinesBelow(i)(k).ParentPlan.LowerLevel >= RestraintLevel Then
                    If PlanLinesBelow(i)(k).ParentPlan.LowerLevel >= kg.Level1 And PlanLinesBelow(i)(k).ParentPlan.LowerLevel <= kg.Level2 And PlanLinesBelow(i)(k).ParentPlan.Level >= kg.Level1 And PlanLinesBelow(i)(k).ParentPlan.Level <= kg.Level2 Then
                        AddPlanLineToKNodes(PlanLinesBelow(i)(k), True, True)
                    End If
                End If
            Next
            If PlanLines(i).ParentPlan.LowerLevel >= RestraintLevel Then
                If PlanLines(i).ParentPlan.LowerLevel >= kg.Level1 And PlanLines(i).ParentPlan.LowerLevel <= kg.Level2 And PlanLines(i).ParentPlan.Level >= kg.Level1 And PlanLines(i).ParentPlan.Level <= kg.Level2 Then
                    AddPlanLineToKNodes(PlanLines(i), True, True)
                End If
            End If
            '.......................................................................
            For k As Integer = 0 To PlanLinesAbove(i).Count - 1
                If PlanLinesAbove(i)(k).ParentPlan.LowerLevel >= RestraintLevel Then
                    If PlanLinesAbove(i)(k).ParentPlan.LowerLevel >= kg.Level1 And PlanLinesAbove(i)(k).ParentPlan.LowerLevel <= kg.Level2 And PlanLinesAbove(i)(k).ParentPlan.Level >= kg.Level1 And PlanLinesAbove(i)(k).ParentPlan.Level <= kg.Level2 Then
                        AddPlanLineToKNodes(PlanLinesAbove(i)(k), True, True)
                    End If
                End If
            Next
        Next
        ' Nodes were added in arbitrary level order, and every later step pairs kNodes(i-1) with
        ' kNodes(i) as a block's bottom and top, so sorting must come first.
        Kinematics.SortNodes()
        ' DeltaZ mode: a gap wider than MaxOutOfPlaneBlock gets Int(d/Max) evenly spaced extra
        ' nodes, then the nodes are sorted again.
        If KinematicsStrategy = KinematicsStrategyEnum.DeltaZ Then
            Dim d, z, s As Single
            Dim nDiv As Integer
            For i As Integer = 1 To Kinematics.kNodes.Count - 1
                d = Kinematics.kNodes(i).z - Kinematics.kNodes(i - 1).z
                If (d > model.MaxOutOfPlaneBlock) Then
                    z = Kinematics.kNodes(i - 1).z
                    ' Example: nodes at 0 and 250 with MaxOutOfPlaneBlock 100 give d = 250, nDiv =
                    ' Int(2.5) = 2 and s = 250/3, so nodes are added at about 83.3 and 166.7.
                    nDiv = CInt(Int(d / model.MaxOutOfPlaneBlock))
                    s = d / (nDiv + 1)
                    For j As Integer = 1 To nDiv
                        Kinematics.AddNode(z + j * s, Nothing)
                    Next
                End If
            Next
            Kinematics.SortNodes()
        End If
        '.......................................................................
        armico = False
        ' Gathers the traces of the main, above and below plan lines; every block's area, centroid
        ' and weight is summed over all of them.
        Dim coll As New TraceCollection
        For i As Integer = 0 To PlanLines.Count - 1
            coll.Add(PlanLines(i).Trace)
            If Not PlanLinesAbove(i) Is Nothing Then
                For Each pl As TDBPlanLine In PlanLinesAbove(i)
                    coll.Add(pl.Trace)
                Next
            End If
            If Not PlanLinesBelow(i) Is Nothing Then
                For Each pl As TDBPlanLine In PlanLinesBelow(i)
                    coll.Add(pl.Trace)
                Next
            End If
        Next
        '.....................
        collFe = New FaceElementCollection
        Dim Columns As New List(Of TDBGeometryFrame)
        ' Frames with a load on the first trace of the first wall are the candidate point loads
        ' from columns, filtered again for each block below.
        For Each gf As TDBGeometryFrame In model.Elements.Walls(0).Traces(0).GFrames
            If Not gf.Load Is Nothing Then Columns.Add(gf)
        Next
        '............................................................
        'Poichè questo metodo può essere usato anche da routine differenti reimposto UseAmmor
        PlanLines.SetAllFloorAmmorsDontUse()
        For Each l As TDBPlanLineCollection In PlanLinesBelow
            l.SetAllFloorAmmorsDontUse()
        Next
        For Each l As TDBPlanLineCollection In PlanLinesAbove
            l.SetAllFloorAmmorsDontUse()
        Next
        '.....................
        For i As Integer = 1 To Kinematics.kNodes.Count - 1
            '...........................................................................
            zC = 0.5 * (Kinematics.kNodes(i - 1).z + Kinematics.kNodes(i).z)
            '...........................................................................
            SxArea = 0
            SyArea = 0
            Weight = 0
            AreaTot = 0
            PointLoadX = 0
            PointLoadY = 0
            H = 0
            CounterThrust = 0
            Eccentricity = 0
            '..........................
            collFe.Clear()
            ' One pass per block, from kNodes(i-1).z to kNodes(i).z. The accumulators above are
            ' reset for each block, and zC is the block's mid-height.
            For Each tr In coll
                ' Traces with positive area add to the area-weighted sums of the xCentroid and
                ' yCentroid passed into this call, and to the weight and AreaTot. fe is never
                ' cleared between blocks, so it keeps whatever the last GetWeight call left in it.
                Area = tr.GetVolume(Kinematics.kNodes(i - 1).z, Kinematics.kNodes(i).z, XInterval, x0, x1, xCentroid, yCentroid)
                If Area > 0 Then
                    SxArea = SxArea + Area * xCentroid
                    SyArea = SyArea + Area * yCentroid
                    Weight = Weight + tr.GetWeight(Kinematics.kNodes(i - 1).z, Kinematics.kNodes(i).z, fe, XInterval, x0, x1, collFe)
                    AreaTot = AreaTot + Area
                End If
            Next
            ' With AreaTot equal to 0 both means come out NaN, but they are used only when AreaTot
            ' is positive.
            xMean = SxArea / AreaTot
            yMean = SyArea / AreaTot
            '..........................
            TieForce = 0
            ' Fraction encodes the restraint at the block top: a negative value means rigid, 0
            ' means free, and a positive value is a friction coefficient. A friction restraint on
            ' the top node makes it restrained on both sides.
            Fraction = 0
            If Not Kinematics.kNodes(i).FrictionRestraint Is Nothing Then
                Fraction = Kinematics.kNodes(i).FrictionRestraint.Coefficient
                RestraintSide = TDBFloorOutOfPlaneItem.RestraintSideEnum.Both
            Else
                RestraintSide = TDBFloorOutOfPlaneItem.RestraintSideEnum.NoRestraint
            End If
            N = 0
            li = Nothing
            ' For each wall line, GetOffsets picks the plan line whose level range holds the block
            ' mid-height; its ties, columns and floors then add to this block.
            For j As Integer = 0 To PlanLines.Count - 1
                li = Nothing
                GetOffsets(j, zC, xA, xB, li)
                If Not li Is Nothing Then
                    ' When IncludeTies is False, or the line has no ties, TieForce stays 0.
                    If Not li.Ties Is Nothing And IncludeTies AndAlso li.Ties.Count > 0 Then
                        For Each tp As TDBTieOutOfPlaneItem In li.Ties
                            ' A tie counts only when its Verse is the opposite of Left and its
                            ' level is within 2 of the block's top node.
                            If tp.Verse = (Not Left) AndAlso Math.Abs(tp.Level - Kinematics.kNodes(i).z) < 2 Then
                                tp.ComputeForceY()
                                TieF = tp.ForceY
                                TieForce = TieForce + TieF
                            End If
                        Next
                    End If
                    '.............................................
                    'Carichi puntuali che arrivano dalle colonne
                    ColumnLoad = 0
                    For Each c As TDBGeometryFrame In Columns
                        ' A column frame is taken only if it belongs to this wall, both of its end
                        ' vertices lie on the trace within 0.5, it is not flagged Column, and it
                        ' sits inside the block: top no more than 2 above the block top, bottom
                        ' strictly above the block bottom.
                        If c.AfferenceWalls.Contains(CType(li.Trace.wall, Wall)) Then
                            If li.Trace.Contains(c.V0, li.Trace.wall, 0.5) AndAlso li.Trace.Contains(c.V1, li.Trace.wall, 0.5) Then
                                If Not c.Column Then
                                    If c.GetMaximumLevel <= Kinematics.kNodes(i).z + 2 AndAlso c.GetMinimumLevel > Kinematics.kNodes(i - 1).z Then
                                        ' Without a combination, every load condition is summed as
                                        ' ProRalsalix and unfavourable. Otherwise only the
                                        ' combination's items are used, with their own Favourable
                                        ' flags.
                                        If aus Is Nothing Then
                                            For lc As Integer = 0 To model.Elements.LoadConditions.Count - 1
                                                For Each mf As TDBMeshFrame In c.Mesh
                                                    ColumnLoad = ColumnLoad + c.Load.GetCondition(mf.Frame, lc, LoadCombination.CombinationTypeEnum.ProRalsalix, Nothing, False, True) * mf.Frame.Len
                                                Next
                                            Next
                                        Else
                                            For Each item As LoadCombinationItem In aus.LoadCombination.Items
                                                Dim idx As Integer = model.Finder.FindLoadConditionIndex(item.Condition)
                                                For Each mf As TDBMeshFrame In c.Mesh
                                                    ColumnLoad = ColumnLoad + c.Load.GetCondition(mf.Frame, idx, aus.LoadCombination.CombinationType, aus.LoadCombination.MainCondition, item.Favourable, True) * mf.Frame.Len
                                                Next
                                            Next
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    Next
                    ' Column load per unit length times each mesh frame's length is added to the
                    ' block's vertical load N.
                    N = N + ColumnLoad
                    If Not li.FloorAmmors Is Nothing AndAlso li.FloorAmmors.Count > 0 Then
                        m = 0
                        For Each fm As TDBFloorOutOfPlaneItem In li.FloorAmmors
                            ' A floor whose load is already counted is skipped, so each floor's
                            ' load goes to one block only.
                            If Not fm.JustUse Then
                                fm.UpdateDelatalevel()
                                '
                                Qj = li.ParentPlan.Level + fm.DeltaLevel
                                ' The floor is applied when its level Qj, which is the plan level
                                ' plus DeltaLevel, lies within the block with 2 of tolerance at
                                ' each end.
                                If Qj <= Kinematics.kNodes(i).z + 2 And Qj >= Kinematics.kNodes(i - 1).z - 2 Then
                                    FloorLoad = 0
                                    m = 0
                                    fm.UpdateAmmorsCoefficient()
                                    If Not fm.Floor.Load Is Nothing Then
                                        If Not fm.Floor.SimpleBody Is Nothing Then
                                            ' m is the sum of DownloadCoefficient over the floor
                                            ' edges that lie on this plan line; with no such
                                            ' edges, FloorLoad stays 0.
                                            Ids = fm.Floor.FindAllEdgesOn(li)
                                            If Ids.Count > 0 Then
                                                For Each k As Integer In Ids
                                                    Try
                                                        m = m + fm.Floor.SimpleBody.Edge(k).DownloadCoefficient
                                                    Catch ex As System.Exception
                                                        ' An edge index that throws is skipped and adds
                                                        ' nothing to m; fm.Edge is reset to 0 if it is past
                                                        ' the edge count.
                                                        If fm.Edge >= fm.Floor.SimpleBody.Edge.Count Then fm.Edge = 0
                                                    End Try
                                                Next
                                                If aus Is Nothing Then
                                                    For lc As Integer = 0 To model.Elements.LoadConditions.Count - 1
                                                        FloorLoad = FloorLoad + m * fm.Floor.Load.GetCondition(fm.Floor.SimpleBody, lc, LoadCombination.CombinationTypeEnum.ProRalsalix, Nothing, False, True)
                                                    Next
                                                Else
                                                    For Each item As LoadCombinationItem In aus.LoadCombination.Items
                                                        Dim idx As Integer = model.Finder.FindLoadConditionIndex(item.Condition)
                                                        FloorLoad = FloorLoad + m * fm.Floor.Load.GetCondition(fm.Floor.SimpleBody, idx, aus.LoadCombination.CombinationType, aus.LoadCombination.MainCondition, item.Favourable, True)
                                                    Next
                                                End If
                                            End If
                                        End If
                                    End If
                                    ' Only a floor that delivered a nonzero load is marked used; a
                                    ' zero-load floor can still match a later block.
                                    If FloorLoad <> 0 Then fm.JustUse = True
                                    ' The load is scaled by the floor's UserArea even when
                                    ' FloorLoad is 0, in which case N is unchanged.
                                    N = N + FloorLoad * fm.Floor.UserArea
                                    ' Eccentricity is half the bearing length minus half the
                                    ' offset span. Example: AmmorsLen 20 with xA 0 and xB 40 gives
                                    ' 10 - 20 = -10.
                                    Eccentricity = fm.AmmorsLen * 0.5 - (xB - xA) / 2
                                    ' An automatic restraint is derived from the side found so
                                    ' far; a manual one takes its type from the floor, and
                                    ' fm.Verse True selects the Left side.
                                    If fm.AutoRestraint Then
                                        Restraint = fm.GetAutoRestraint(RestraintSide)
                                    Else
                                        Restraint = fm.RestraintType
                                        If fm.Verse Then
                                            RestraintSide = TDBFloorOutOfPlaneItem.RestraintSideEnum.Left
                                        Else
                                            RestraintSide = TDBFloorOutOfPlaneItem.RestraintSideEnum.Right
                                        End If
                                    End If
                                    ' Combines the node restraint with the floor restraint. Rigid
                                    ' (-1) always wins, and from free the floor's own restraint is
                                    ' taken.
                                    If Fraction < 0 Then
                                        'Piano rigido
                                        RestraintSide = TDBFloorOutOfPlaneItem.RestraintSideEnum.Both
                                    ElseIf Fraction = 0 Then
                                        Select Case Restraint
                                            Case TDBFloorOutOfPlaneItem.RestraintEnum.Free
                                            Case TDBFloorOutOfPlaneItem.RestraintEnum.Rigid
                                                Fraction = -1
                                            Case TDBFloorOutOfPlaneItem.RestraintEnum.Friction
                                                Fraction = fm.Friction * fm.AmmorsCoefficient
                                        End Select
                                    ElseIf Fraction > 0 Then
                                        Select Case Restraint
                                            Case TDBFloorOutOfPlaneItem.RestraintEnum.Free
                                            Case TDBFloorOutOfPlaneItem.RestraintEnum.Rigid
                                                Fraction = -1
                                            Case TDBFloorOutOfPlaneItem.RestraintEnum.Friction
                                                If fm.Friction * fm.AmmorsCoefficient < Fraction Then Fraction = fm.Friction * fm.AmmorsCoefficient
                                        End Select
                                    End If
                                End If
                            End If
                        Next
                    End If
                End If
            Next
            '............................................................................
            If collFe.Count > 0 Then
                ' Point loads come from the face elements that GetWeight collected for this block.
                For Each ffe As FaceElement In collFe
                    '........................................................................
                    If ffe.AppliedForcesSources Is Nothing And Not ffe.AppliedForcesSource Is Nothing Then
                        ffe.AppliedForcesSources = New TDBPointLoadCollection
                        ffe.AppliedForcesSources.Add(ffe.AppliedForcesSource)
                    End If
                    If Not ffe.AppliedForcesSources Is Nothing Then
                        '...................................................
                        For Each pl As TDBPointLoad In ffe.AppliedForcesSources
                            Dim Shift As Integer = 2
                            ' A load is taken when its height lies in [bottom+2, top+2). A load
                            ' exactly at a node's level therefore goes to the block below that
                            ' node, not the one above.
                            If pl.p0.y >= Kinematics.kNodes(i - 1).z + Shift And pl.p0.y < Kinematics.kNodes(i).z + Shift Then
                                '....................................................................
                                Dim Value As Single = 0
                                ' Without a combination Value stays 0, so point loads add nothing.
                                If Not aus Is Nothing Then
                                    For Each aur As LoadCombinationItem In aus.LoadCombination.Items
                                        Dim indexOfTrue As Integer = model.Finder.FindLoadConditionIndex(aur.Condition)
                                        Value += CType(pl.Format, LoadPoint).GetCondition(indexOfTrue, aus.LoadCombination.CombinationType, aus.LoadCombination.MainCondition, aur.Favourable) * aur.Coefficient
                                    Next
                                End If
                                ' The horizontal part comes from Dir.z and flips sign when Left;
                                ' the vertical part is -Value times Dir.y.
                                Dim PX As Single = Value * pl.Dir.z
                                If Left Then PX *= -1
                                Dim PY As Single = -Value * pl.Dir.y
                                Dim Area__ As Single = 1
                                ' In strip mode on elements of Type 1, only the share of the load
                                ' inside x0..x1 is kept. The load is spread linearly across the
                                ' element width, from a1 at ma to b1 at mb.
                                If XInterval AndAlso ffe.Type = 1 Then
                                    Dim x As Single = pl.p0.x
                                    Dim pc0 As Vector3F = ffe.Wall.GetReferenceSystem.ConvertFromGlobal(ffe.ComputationalNode(0).GetAsVector3F)
                                    Dim pc1 As Vector3F = ffe.Wall.GetReferenceSystem.ConvertFromGlobal(ffe.ComputationalNode(2).GetAsVector3F)
                                    Dim ma As Single = UtilBase.Min(pc0.x, pc1.x)
                                    Dim mb As Single = UtilBase.Max(pc0.x, pc1.x)
                                    Dim Lu As Single = mb - ma
                                    Dim m0, m1 As Single
                                    UtilBase.IntervalIntersection(ma, mb, x0, x1, m0, m1)
                                    ' a1 and b1 make the linear density integrate to 1 over
                                    ' ma..mb, since 0.5*(a1+b1)*Lu = 1, and its centroid falls at
                                    ' the load position x. The density can turn negative near an
                                    ' edge.
                                    Dim d As Single = x - ma
                                    Dim e As Single = mb - x
                                    '.................................
                                    'Caso triangolare assimetrico rovesciato
                                    Dim a1 As Single = 2 * (2 * e - d) / Lu ^ 2
                                    Dim b1 As Single = 2 / Lu - a1
                                    Dim y1 As Single = UtilBase.LinearY(ma, a1, mb, b1, m0)
                                    Dim y2 As Single = UtilBase.LinearY(ma, a1, mb, b1, m1)
                                    ' Example: Lu 4 and d 1 give a1 0.625 and b1 -0.125. For m0 =
                                    ' ma and m1 = ma+2 the density is 0.625 and 0.25, so Area__ =
                                    ' 0.5*0.875*2 = 0.875 of the load.
                                    Area__ = 0.5 * (y1 + y2) * (m1 - m0)
                                End If
                                ' The strip share is Area__ (1 outside strip mode); PointLoadX
                                ' later joins H as the block's horizontal load.
                                PointLoadX += Area__ * PX
                                PointLoadY += Area__ * PY
                            End If
                        Next
                        '...................................................
                    End If
                    '............................................................................
                Next
            End If
            '...................................................
            'Solo al primo elemento calcolerò le forze del vento che poi copierò negli altri della facciata perchè
            'tutti soggetti alla stessa regione
            If collFe.Count > 0 Then
                ' Every distinct wall among the block's elements has its wind loads updated before
                ' its regions are read.
                collFe(0).Wall.UpdateWindLoads()
                For Each f_ As FaceElement In collFe
                    '...................................
                    If Not f_.Wall Is collFe(0).Wall Then f_.Wall.UpdateWindLoads()
                    '...................................
                    If Not f_.Region Is Nothing Then
                        If f_.Region.EnableWind Then
                            Dim pt0, pt1 As Single
                            ' Wind pressure at the bottom and top node, times the region Cp, is
                            ' integrated over the element area in the block. Verse True makes the
                            ' result negative.
                            pt0 = model.GetWindPressure(Kinematics.kNodes(i - 1).z)
                            pt1 = model.GetWindPressure(Kinematics.kNodes(i).z)
                            Dim w As Single = compute_load_on_block(f_, i, XInterval, x0, x1, pt0 * f_.Region.Cp, pt1 * f_.Region.Cp, aus, True, model.Elements.WindPressureAreaLoad)
                            H = H + w
                        End If
                    End If
                    '...................................
                    If Not f_.LateralLoadSources Is Nothing AndAlso f_.LateralLoadSources.Count > 0 Then
                        ' Each lateral load source uses its own z multiplier at the block ends and
                        ' its own Verse for the sign.
                        If f_.LateralLoadSources.SomeNotNothing Then
                            For Each spg As TDBLateralLoad In f_.LateralLoadSources
                                If Not spg.Load Is Nothing Then
                                    '...............................
                                    Dim p0 As Single = spg.GetZMultiplier(Kinematics.kNodes(i - 1).z)
                                    Dim p1 As Single = spg.GetZMultiplier(Kinematics.kNodes(i).z)
                                    Dim Sg As Single = compute_load_on_block(f_, i, XInterval, x0, x1, p0, p1, aus, spg.Verse, spg.Load)
                                    H = H + Sg
                                End If
                                '...............................
                            Next
                        End If
                    End If

                    'Spinta delle terre
                    '.......................................
                    If Not f_.TerrainThrustLoadSource Is Nothing Then
                        ' Sign rule: dir__ = Left Xor (Stabilizer = (GetDirStab·normal < 0)). So a
                        ' stabilizing thrust on a region facing against the wall normal pushes
                        ' opposite to Left.
                        Dim dir__ As Boolean
                        If f_.Region.GetDirStab.ScalarProduct(f_.Wall.Normal.GetAsVector2F) < 0 Then
                            If f_.TerrainThrustLoadSource.Stabilizer Then
                                dir__ = Not Left
                            Else
                                dir__ = Left
                            End If
                        ElseIf f_.TerrainThrustLoadSource.Stabilizer Then
                            dir__ = Left
                        Else
                            dir__ = Not Left
                        End If
                        '.................................
                        Dim t0, t1 As Single
                        ' Thrust values at the block's bottom and top levels.
                        t0 = f_.TerrainThrustLoadSource.GetValueAtZ(Kinematics.kNodes(i - 1).z)
                        t1 = f_.TerrainThrustLoadSource.GetValueAtZ(Kinematics.kNodes(i).z)
                        Dim st As Single = compute_load_on_block(f_, i, XInterval, x0, x1, t0, t1, aus, dir__, f_.TerrainThrustLoadSource.GetAreaLoad)
                        H = H + st
                        '.................................
                        t0 = f_.TerrainThrustLoadSource.GetValueAtZ(f_.TerrainThrustLoadSource.Format.h - Kinematics.kNodes(i - 1).z)
                        t1 = f_.TerrainThrustLoadSource.GetValueAtZ(f_.TerrainThrustLoadSource.Format.h - Kinematics.kNodes(i).z)
                        Dim st2 As Single = compute_load_on_block(f_, i, XInterval, x0, x1, t1, t0, aus, dir__, f_.TerrainThrustLoadSource.GetAreaLoad)
                        CounterThrust = CounterThrust - st2
                    End If
                Next
            End If
            '.............................................
            If AreaTot <= 0 Then
                ' An empty slice at or below the first line foundation's first node does not set
                ' armico; with no line foundations any empty slice does.
                If Kinematics.Wall.Elements.LineFoundations.Count > 0 AndAlso Kinematics.kNodes(i).z <= Kinematics.Wall.Elements.LineFoundations(0).Node(0).z Then
                    armico = False
                Else
                    armico = True
                End If
                If Not fe Is Nothing Then
                    ' Blocks whose top reaches fe's wall Zmax take this extra N, and their
                    ' eccentricity becomes the mean of the old value and the new one.
                    If N <> 0 And Kinematics.kNodes(i).z > fe.Wall.Zmax Then
                        For Each kb As kBlock In Kinematics.kBlocks
                            If kb.UpperLeft.y >= fe.Wall.Zmax Then
                                kb.N += N
                                kb.e = 0.5 * (kb.e + Eccentricity)
                                ' Rigid (negative) replaces any non-negative restraint. Between
                                ' two frictions the larger one is kept, unlike the smaller one
                                ' chosen above.
                                If kb.Restraint >= 0 And Fraction < 0 Then
                                    kb.Restraint = Fraction
                                    kb.RestraintSide = RestraintSide
                                ElseIf kb.Restraint >= 0 And Fraction >= 0 Then
                                    If kb.Restraint < Fraction Then
                                        kb.Restraint = Fraction
                                        kb.RestraintSide = RestraintSide
                                    End If
                                End If
                            End If
                        Next
                    End If
                End If
            Else
                ' An earlier empty slice above the foundation makes the mechanism invalid once
                ' blocks resume.
                If armico Then Kinematics.IsValid = False
                ' The block spans xMean - yMean/2 to xMean + yMean/2, with its horizontal load
                ' PointLoadX + H and its rotation direction Not Left.
                Kinematics.AddBlock(xMean - 0.5 * yMean, xMean + 0.5 * yMean, Kinematics.kNodes(i - 1).z, Kinematics.kNodes(i).z, _
                                    Weight, N, Eccentricity, TieForce, Not Left, Fraction, RestraintSide, fe, AreaTot, PointLoadX + H, PointLoadY, CounterThrust)
            End If
        Next
        ' A nonzero TopLoad is added to every block whose top is within 0.01 of the plan level, or
        ' of the lower of the tympanum's p0 and p2 when a tympanum exists. The same rule applies
        ' to the below and above lines.
        For Each pl As TDBPlanLine In PlanLines
            If Not pl.TopLoad = 0 Then
                Dim z As Single = pl.ParentPlan.Level
                If Not pl.Trace.TympanumLine Is Nothing Then z = UtilBase.Min(pl.Trace.TympanumLine.p0.y, pl.Trace.TympanumLine.p2.y)
                For Each kb As kBlock In Kinematics.kBlocks
                    If Math.Abs(kb.UpperLeft.y - z) < 0.01 Then kb.N += pl.TopLoad
                Next
            End If
        Next
        For i As Integer = 0 To PlanLinesBelow.Count - 1
            For Each pl As TDBPlanLine In PlanLinesBelow(i)
                If Not pl.TopLoad = 0 Then
                    Dim z As Single = pl.ParentPlan.Level
                    If Not pl.Trace.TympanumLine Is Nothing Then z = UtilBase.Min(pl.Trace.TympanumLine.p0.y, pl.Trace.TympanumLine.p2.y)
                    For Each kb As kBlock In Kinematics.kBlocks
                        If Math.Abs(kb.UpperLeft.y - z) < 0.01 Then kb.N += pl.TopLoad
                    Next
                End If
            Next
        Next
        For i As Integer = 0 To PlanLinesAbove.Count - 1
            For Each pl As TDBPlanLine In PlanLinesAbove(i)
                If Not pl.TopLoad = 0 Then
                    Dim z As Single = pl.ParentPlan.Level
                    If Not pl.Trace.TympanumLine Is Nothing Then z = UtilBase.Min(pl.Trace.TympanumLine.p0.y, pl.Trace.TympanumLine.p2.y)
                    For Each kb As kBlock In Kinematics.kBlocks
                        If Math.Abs(kb.UpperLeft.y - z) < 0.01 Then kb.N += pl.TopLoad
                    Next
                End If
            Next
        Next
        ' Index of the topmost block with a rigid restraint, or -1 when no block has one.
        Kinematics.UpperRestraint = -1
        For i As Integer = Kinematics.kBlocks.Count - 1 To 0 Step -1
            If Kinematics.kBlocks(i).Restraint < 0 Then
                Kinematics.UpperRestraint = i
                Exit For
            End If
        Next
        ' The horizontal loads are now spread onto the rigid restraints: xPointLoadX sums the
        ' loads of the current span, and xM sums their moments about the top of block xArm.
        xArm = -1
        xPointLoadX = 0
        xM = 0
        For i As Integer = Kinematics.kBlocks.Count - 1 To 0 Step -1
            ' Both force fields are cleared because the code below only adds to them.
            Kinematics.kBlocks(i).RestraintForce = 0
            Kinematics.kBlocks(i).BaseRestraintForce = 0
        Next
        ' Loading starts at the topmost rigid block, including its own load; blocks above it add
        ' nothing to the restraint forces. With no rigid block, every block is summed from the top
        ' and xArm stays -1.
        Restr = Kinematics.kBlocks.Count
        If Kinematics.UpperRestraint > -1 Then
            Restr = Kinematics.UpperRestraint
            xArm = Restr
            xPointLoadX = xPointLoadX + Kinematics.kBlocks(Restr).PointLoadX + Kinematics.kBlocks(Restr).H
            If xArm >= 0 Then
                xM = xM + (Kinematics.kBlocks(Restr).PointLoadX + Kinematics.kBlocks(Restr).H) * (Kinematics.kBlocks(Restr).zG - Kinematics.kBlocks(xArm).UpperLeft.y)
            End If
        End If
        ' Each rigid block met going down closes a span that starts at block xArm. Moments about
        ' xArm's top give this block's share M_IJ, and xArm takes the rest, so the two forces sum
        ' to -xPointLoadX.
        For i As Integer = Restr - 1 To 0 Step -1
            If Kinematics.kBlocks(i).Restraint < 0 Then
                If xArm >= 0 Then
                    ' Example: xArm top 300, this block's top 100, and a load of 10 at zG 200 in
                    ' between. Then xM = -1000, M_IJ = 1000/(-200) = -5, and xArm gets -(10 - 5) =
                    ' -5.
                    M_IJ = -xM / (Kinematics.kBlocks(i).UpperLeft.y - Kinematics.kBlocks(xArm).UpperLeft.y)
                    Kinematics.kBlocks(i).RestraintForce = Kinematics.kBlocks(i).RestraintForce + M_IJ
                    Kinematics.kBlocks(xArm).RestraintForce += -(xPointLoadX + M_IJ)
                Else
                    Kinematics.kBlocks(i).RestraintForce -= xPointLoadX
                End If
                xArm = i
                xPointLoadX = 0
                xM = 0
            End If
            ' The rigid block's own load is added after the reset, so it belongs to the span below
            ' it.
            xPointLoadX = xPointLoadX + Kinematics.kBlocks(i).PointLoadX + Kinematics.kBlocks(i).H
            If xArm >= 0 Then xM = xM + (Kinematics.kBlocks(i).PointLoadX + Kinematics.kBlocks(i).H) * (Kinematics.kBlocks(i).zG - Kinematics.kBlocks(xArm).UpperLeft.y)
        Next
        ' Load left below the lowest rigid block is shared between that block and the base of
        ' block 0 by the same moment split. With no rigid block at all, the base takes the whole
        ' sum.
        If xPointLoadX <> 0 Then
            If xArm >= 0 Then
                M_IJ = -xM / (Kinematics.kBlocks(0).LowerLeft.y - Kinematics.kBlocks(xArm).UpperLeft.y)
                Kinematics.kBlocks(0).BaseRestraintForce += M_IJ
                Kinematics.kBlocks(xArm).RestraintForce += -(xPointLoadX + M_IJ)
            Else
                Kinematics.kBlocks(0).BaseRestraintForce += -xPointLoadX
            End If
        End If
        Return Kinematics
    End Function
    ''' <summary>
    ''' Horizontal force of a distributed load on the element's area within block i. The area of the
    ''' element between the block's node levels, limited to x0..x1 when XInterval is set, is
    ''' multiplied by the mean of q1 and q2.
    ''' </summary>
    Private Function compute_load_on_block(ByVal pan As FaceElement, ByVal i As Integer, ByVal XInterval As Boolean, ByVal x0 As Single, ByVal x1 As Single, ByVal q1 As Single, ByVal q2 As Single, ByVal aus As AUStatic, ByVal Verse As Boolean, ByVal AreaLoad As FLArea) As Single
        Dim Area As Single
        'This function works in Z_Interval or X_Interval mode (XInterval=true)
        'In X_Interval mode x0,x1 are global coordinates
        If XInterval Then
            Area = pan.GetArea(Kinematics.kNodes(i - 1).z, Kinematics.kNodes(i).z, x0, x1)
        Else
            Area = pan.GetArea(Kinematics.kNodes(i - 1).z, Kinematics.kNodes(i).z)
        End If
        ' Example: q1 0.8, q2 1.2 and Area 2 give h = 2; with Field 1.5 the result is 3, or -3
        ' when Verse.
        Dim h As Single = 0.5 * (q1 + q2) * Area
        '............................................. 
        Dim index As Integer
        ' Field sums AreaLoad for each combination item, times the item coefficient. With no
        ' combination or no AreaLoad it stays 0, and so does the returned force.
        Dim Field As Single = 0
        Dim pf As Single
        If Not aus Is Nothing Then
            For Each item As LoadCombinationItem In aus.LoadCombination.Items
                '.........................................................
                index = model.Finder.FindLoadConditionIndex(item.Condition)
                If Not AreaLoad Is Nothing Then
                    Field = Field + AreaLoad.GetCondition(Nothing, index, aus.LoadCombination.CombinationType, aus.LoadCombination.MainCondition, item.Favourable, True) * item.Coefficient
                End If
            Next
        End If
        pf = h * Field
        If Verse Then pf *= -1
        Return pf
    End Function
    ''' <summary>
    ''' Adds to Kinematics the node levels of one plan line: bottom, top, tie levels and friction
    ''' restraint levels. It can also add region vertex levels inside the line and a mid-height
    ''' node.
    ''' </summary>
    Private Sub AddPlanLineToKNodes(ByVal li As TDBPlanLine, ByVal Half As Boolean, ByVal AddRegions As Boolean)
        Kinematics.AddNode(li.ParentPlan.LowerLevel, Nothing)
        Dim zA As Single = li.ParentPlan.LowerLevel
        Dim zB As Single = li.ParentPlan.Level
        ' With a tympanum, the top node is the highest of its p0, p1 and p2 rather than the plan
        ' level.
        If Not li.Trace.TympanumLine Is Nothing Then zB = UtilBase.Max(li.Trace.TympanumLine.p0.y, li.Trace.TympanumLine.p1.y, li.Trace.TympanumLine.p2.y)
        Kinematics.AddNode(zA, Nothing)
        Kinematics.AddNode(zB, Nothing)
        ' Tie levels become nodes so that a tie can fall within 2 of a block's top node.
        For Each t As TDBTieOutOfPlaneItem In li.Ties
            Kinematics.AddNode(t.Level, Nothing)
        Next
        Dim Added As Boolean = False
        If AddRegions Then
            ' Only region vertices strictly between the bottom and top add nodes; vertices exactly
            ' at zA or zB do not.
            For Each r As TDBGeometryRegion In li.Trace.Regions
                For Each p As TDBPoint In r.Points
                    If p.y > zA And p.y < zB Then
                        Kinematics.AddNode(p.y, Nothing)
                        Added = True
                    End If
                Next
            Next
        End If
        ' The restraint object is attached to its node, which is how a block reads
        ' FrictionRestraint at its top.
        For Each r As TDBOutOfPlaneFrictionRestraint In li.FrictionRestraints
            Kinematics.AddNode(r.Level, r)
        Next
        ' The mid-height node is added only when no region vertex already split the line.
        If Half Then
            If Not Added Then
                Kinematics.AddNode(0.5 * (zA + zB), Nothing)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Finds the plan line of wall line j whose level range contains z and returns its offsets and
    ''' the line. If none matches, pl and the offsets are left as passed, which is why the caller
    ''' sets pl to Nothing first.
    ''' </summary>
    Private Sub GetOffsets(ByVal j As Integer, ByVal z As Single, ByRef xA As Single, ByRef xB As Single, ByRef pl As TDBPlanLine)
        ' Search order is the below lines from last to first, then the main line, then the above
        ' lines from first to last; the first match wins.
        For i As Integer = PlanLinesBelow(j).Count - 1 To 0 Step -1
            If PlanLinesBelow(j)(i).ContainsLevel(z) Then
                xA = PlanLinesBelow(j)(i).OffsetA
                xB = PlanLinesBelow(j)(i).OffsetB
                pl = PlanLinesBelow(j)(i)
                Exit Sub
            End If
        Next
        If PlanLines(j).ContainsLevel(z) Then
            xA = PlanLines(j).OffsetA
            xB = PlanLines(j).OffsetB
            pl = PlanLines(j)
            Exit Sub
        End If
        For i As Integer = 0 To PlanLinesAbove(j).Count - 1
            If PlanLinesAbove(j)(i).ContainsLevel(z) Then
                xA = PlanLinesAbove(j)(i).OffsetA
                xB = PlanLinesAbove(j)(i).OffsetB
                pl = PlanLinesAbove(j)(i)
                Exit Sub
            End If
        Next
    End Sub
End Class
