' Builds per-level plans from a model and draws their wall lines in a plan control. A utility
' instance holds the model, its owning control and that control's current plan. UpdateFromModel
' turns wall traces into plan lines, then adds openings, columns, floors, reference lines and
' foundations, and calls UpdatePlanLinesOffsets for offsets, adjacency groups and fillets. Drawing
' uses two phases per line: DrawLines runs phase 0 (fills) over every line before phase 1 (edges,
' ties, end squares, labels), so fills never cover outlines. OpenEditOutOfPlane and OpenKinematics
' collect a selected line with the lines stacked above and below it and open the out-of-plane form
' on them.
Imports System.Drawing.Drawing2D
Imports BaseLyr

Public Class PlanControlUtility

    Private Model As Model
    ''' <summary>
    ''' Current plan, taken from the control at construction and replaced only by SetPlan;
    ''' UpdateFromModel declares a local of the same name, so its plan changes never reach this
    ''' field.
    ''' </summary>
    Private plan As TDBPlan
    ''' <summary>
    ''' Owning control; its Plans collection is the set of levels that every loop in this class
    ''' walks.
    ''' </summary>
    Private PC As PlanControl

    ''' <summary>
    ''' The plan reference is read once here, so a later change of the control's _plan is not seen
    ''' until SetPlan is called.
    ''' </summary>
    Public Sub New(m As Model, _pc As PlanControl)
        Model = m
        PC = _pc
        plan = _pc._plan
    End Sub

    ''' <summary>
    ''' Returns a new collection with one plan per floor level strictly above the base level, each
    ''' told the height of the level before it (the base level for the first entry). Example: base 0
    ''' and levels 0, 3, 6 give two plans, level 3 with previous 0 and level 6 with previous 3. The
    ''' local collection named PC hides the control field, so the control's own plans are left
    ''' unchanged.
    ''' </summary>
    Public Function CreatePlans(ExPictureBox1 As ExPictureBox) As TDBPlanCollection
        Dim PC As New TDBPlanCollection
        For i As Integer = 0 To Model.Levels.Count - 1
            Dim p As TDBPlan
            Dim previous_level As Single
            If i = 0 Then
                previous_level = Model.BaseLevel
            Else
                previous_level = Model.Levels.TDBFloorLevelCollection(i - 1).Level
            End If
            ' A level at or below the base gets no plan but still acts as previous level for the
            ' next index.
            If Model.Levels.TDBFloorLevelCollection(i).Level > Model.BaseLevel Then
                p = New TDBPlan(Model, ExPictureBox1, Model.Levels.TDBFloorLevelCollection(i), previous_level,
                            Nothing, Nothing, Nothing, Nothing, Nothing)
                p.ShowPlanLineThickness = True
                PC.Add(p)
            End If
        Next
        Return PC
    End Function

    ''' <summary>
    ''' Makes p the current plan, passes it to the model's modelling checker and returns p itself.
    ''' </summary>
    Public Function SetPlan(p As TDBPlan) As TDBPlan
        For Each el As TDBPlan In PC.Plans
            If el Is p Then
                Exit For
            End If
        Next
        plan = p
        Model.TDBModelingChecker.Sett(plan)
        Return plan
    End Function

    ''' <summary>
    ''' Prepares the out-of-plane form for the given lines and returns it, or Nothing if the form
    ''' cannot be built. It first refreshes floor anchorage on every plan, then folds into one
    ''' classification the trace class of each given line and of each line stacked above and below
    ''' it. With Silent the dialog is not shown, yet the form is still prepared and returned for the
    ''' caller to use.
    ''' </summary>
    Public Function OpenKinematics(pls As TDBPlanLineCollection, Silent As Boolean, NoUI As Boolean, Optional ByVal aus As AUStatic = Nothing) As frmPlanLineOutOfPlaneInfo
        Dim fpp As frmPlanLineOutOfPlaneInfo

        UpdateFloorAmmors()

        ' Zero is the starting value; each CombineClassification call merges the running value
        ' with one more line's class, so order of lines only matters as CombineClassification
        ' makes it.
        Dim classification As BaseLyr.PlanLineClassificationEnum = 0
        For Each p As TDBPlanLine In pls
            Dim pc1 As BaseLyr.PlanLineClassificationEnum = p.Trace.Classify
            classification = p.CombineClassification(classification, pc1)
            ' FindLinesAbove follows matches plan by plan to the top, so every line in the
            ' vertical stack counts, not just the next one.
            Dim ls As TDBPlanLineCollection = FindLinesAbove(p)
            For Each o As TDBPlanLine In ls
                pc1 = o.Trace.Classify
                classification = o.CombineClassification(classification, pc1)
            Next
            ls = FindLinesBelow(p)
            For Each o As TDBPlanLine In ls
                pc1 = o.Trace.Classify
                classification = o.CombineClassification(classification, pc1)
            Next
        Next
        Try
            ' A construction failure is logged, the user is warned and Nothing is returned before
            ' any global state is touched.
            fpp = New frmPlanLineOutOfPlaneInfo(PC)
        Catch ex As Exception
            Logger.Log(ex)
            ThemeManagementUI.ShowMessage.ShowMsg(lang3dm.Language.GetFromDictionary("frmPlanBuilder", "frmPlanBuilder_Msg158"), MsgBoxStyle.OkOnly, "3DMacro")
            Return Nothing
        End Try
        ' The form receives a new collection holding the same lines, not the caller's collection
        ' object.
        Dim pls1 As New TDBPlanLineCollection
        For Each pl As TDBPlanLine In pls
            pls1.Add(pl)
        Next
        fpp.Prepare(pls1, False, classification, Silent, NoUI, aus)

        ' The global pre-filtering context and form are saved, pointed at this form for the life
        ' of the dialog, and restored after it closes, or at once in silent mode.
        Dim fpc As BaseLyr.BaseMain.PreFilterContextEnum = BaseLyr.BaseMain.PreFilteringContext
        Dim fff As Form = BaseLyr.BaseMain.PreFilteringForm
        BaseLyr.BaseMain.PreFilteringContext = BaseLyr.BaseMain.PreFilterContextEnum.FraminGeometryFrameDims
        BaseLyr.BaseMain.PreFilteringForm = fpp
        If Not Silent Then
            fpp.WindowState = FormWindowState.Maximized
            fpp.ShowDialog()
        End If

        ' Selection on the current plan is cleared whether or not the dialog was shown.
        plan.UnselectAll()
        BaseLyr.BaseMain.PreFilteringContext = fpc
        BaseLyr.BaseMain.PreFilteringForm = fff

        Return fpp
    End Function

    ''' <summary>
    ''' Calls each plan's UpdateFloorAmmors once for every line that plan owns.
    ''' </summary>
    Private Sub UpdateFloorAmmors()
        For Each p As TDBPlan In PC.Plans
            For Each l As TDBPlanLine In p.Lines
                p.UpdateFloorAmmors(l)
            Next
        Next
    End Sub

    ''' <summary>
    ''' Needs exactly one selected line with a trace, otherwise shows a message and returns False.
    ''' Strip links are processed first so group IDs are current. A strip GroupID above zero pulls
    ''' in every line on every plan whose strip shares that ID and that has a foundation; a GroupID
    ''' of zero or less uses only the selected line. Returns True only when the form was created.
    ''' </summary>
    Public Function OpenEditOutOfPlane() As Boolean
        If plan.SelectedLines.Count = 0 Then
            ThemeManagementUI.ShowMessage.CustomBoxMsgs("frmPlanBuilder_needselection2", MsgBoxStyle.Exclamation, "3DMacro")
            Return False
        End If
        If plan.SelectedLines.Count > 1 Then
            ThemeManagementUI.ShowMessage.ShowMsg(lang3dm.Language.GetFromDictionary("frmPlanBuilder", "frmPlanBuilder_Msg160"), MsgBoxStyle.Exclamation, "3DMacro")
            Return False
        End If
        If plan.SelectedLines(0).Trace Is Nothing Then
            ThemeManagementUI.ShowMessage.ShowMsg(lang3dm.Language.GetFromDictionary("frmPlanBuilder", "frmPlanBuilder_Msg161"), MsgBoxStyle.Information, "3DMacro")
            Return False
        End If
        ' Must run before GroupID is read below, as that value comes from the processed strip
        ' links.
        Model.ProcessStripLinks()

        Dim ListFromOnePlanLine As New TDBPlanLineCollection()
        ' A trace without a strip leaves the list empty, so the method returns False without
        ' opening a form.
        If Not plan.SelectedLines(0).Trace.Strip Is Nothing Then
            If plan.SelectedLines(0).Trace.Strip.GroupID > 0 Then
                For Each pl As TDBPlan In PC.Plans
                    For Each lin As TDBPlanLine In pl.Lines
                        ' Lines without a foundation are left out, the selected line included;
                        ' Contains stops a line from being listed twice.
                        If Not lin.Trace.Strip Is Nothing AndAlso lin.Trace.Strip.GroupID = plan.SelectedLines(0).Trace.Strip.GroupID AndAlso Not lin.Trace.Foundation Is Nothing AndAlso Not ListFromOnePlanLine.Contains(lin) Then
                            ListFromOnePlanLine.Add(lin)
                        End If
                    Next
                Next
            Else
                ListFromOnePlanLine.Add(plan.SelectedLines(0))
            End If
        End If

        ' Sorted by p0level ascending so the form gets the group bottom to top. Example: lines at
        ' 6, 0 and 3 arrive as 0, 3, 6.
        Dim query As IOrderedEnumerable(Of Object) = From p In ListFromOnePlanLine Order By p.p0level
        Dim FromOnePlanLine As New TDBPlanLineCollection()
        For Each p As TDBPlanLine In query
            FromOnePlanLine.Add(p)
        Next
        If FromOnePlanLine.Count > 0 Then
            Dim fpp As frmPlanLineOutOfPlaneInfo = OpenKinematics(FromOnePlanLine, False, False)
            Return Not fpp Is Nothing
        End If
        Return False
    
    End Function


    ''' <summary>
    ''' Rebuilds plan content from the model in a fixed order: plan lines from traces, tympanum
    ''' heights, offsets and adjacency, mesh lines, openings (unlocked first, then locked children),
    ''' mixed-format flags, new columns, intersections, floors, floor anchor links, reference lines
    ''' and point foundations. Later steps read what earlier ones built, such as floor anchors
    ''' needing the floors added just before. Any exception is logged and skips the remaining steps;
    ''' the method returns True in every case.
    ''' </summary>
    Public Function UpdateFromModel() As Boolean
        Dim t1 = TimeOfDay

        Dim stopWatch As New Stopwatch()
        stopWatch.Start()

        Dim OffsetList As New TDBPointCollection
        Dim Offset As New Vector3F
        Try
            ' Local plan hides the field; SetPlan below still updates the field when the first
            ' plan is created.
            Dim plan As TDBPlan
            For Each s As Surface In Model.Elements.Walls
                ' Walls with Id zero or below are skipped.
                If s.Id > 0 Then
                    ' Lets the message loop run between walls, since this loop can take long on
                    ' large models.
                    System.Windows.Forms.Application.DoEvents()
                    ' Traces of each wall are visited from the last index to the first.
                    For i As Integer = s.Traces.Count - 1 To 0 Step -1
                        Dim t As Trace = s.Traces.TraceCollection(i)
                        ' The trace's pt2.Y is the height used to find or create the plan this
                        ' line belongs to.
                        Dim lvl As Single = t.pt2.Y
                        OffsetList.Clear()
                        ' Only the plan coordinates of the two cross-section points are used; z is
                        ' set to zero.
                        OffsetList.Add(New TDBPoint(t.cs1.Point.x, t.cs1.Point.y, 0.0F, False))
                        OffsetList.Add(New TDBPoint(t.cs2.Point.x, t.cs2.Point.y, 0.0F, False))
                        ' With no plans at all, a floor level is created at this trace's height,
                        ' the user is told, and the new plan becomes current; later traces then go
                        ' through FindLevel and can land on it.
                        If PC.Plans.Count = 0 Then
                            Dim l As New TDBFloorLevel(Model, lvl, "", True, False)
                            Model.Levels.Add(l)
                            ThemeManagementUI.ShowMessage.CustomBoxMsgs("frmPlanBuilder_addlevel", MsgBoxStyle.Information, "3DMacro", BaseLyr.UtilBase.FormatStd(lvl))
                            plan = New TDBPlan(Model, Nothing, l, 0, Nothing, Nothing, Nothing, Nothing, Nothing)
                            PC.Plans.Add(plan)
                            SetPlan(plan)
                        Else
                            ' A trace whose height matches no plan is reported and dropped; the
                            ' loop moves to the next trace.
                            plan = PC.Plans.FindLevel(lvl)
                            If plan Is Nothing Then
                                ThemeManagementUI.ShowMessage.CustomBoxMsgs("frmPlanBuilder_erasetrace", MsgBoxStyle.Information, "3DMacro", BaseLyr.UtilBase.FormatStd(lvl))
                                Continue For
                            End If
                        End If
                        ' AddLine may return Nothing, in which case none of the trace data below
                        ' is transferred.
                        Dim npl As TDBPlanLine = plan.AddLine("temp", OffsetList, False, s, t, False, False, False, True, False, False, Nothing, Nothing, Nothing)
                        If Not npl Is Nothing Then
                            npl.WindExposition = t.WindExposition
                            npl.TerrainThrustLoad = t.GetUniqueTerrainThrust()
                            ' When wind user loads differ along the line only the flag is set;
                            ' otherwise the single load from GetAWindUserLoad goes into
                            ' LateralLoads.
                            If npl.DifferentWindUserLoads Then
                                npl.VariousWindUserLoads = True
                            Else
                                npl.VariousWindUserLoads = False
                                npl.LateralLoads = npl.GetAWindUserLoad()
                            End If
                            npl.Format = t.Format
                            npl.Plumbing = t.Plumbing
                            npl.DisAx = t.Disax
                            npl.Connection = t.Connection
                            If Not t.Foundation Is Nothing Then npl.Foundation = t.Foundation.Format Else npl.Foundation = Nothing

                            npl.PBWall = s.PBWall
                            If Not t.Ties Is Nothing Then
                                ' The same tie objects held by the trace are pointed at the new
                                ' line and listed on it.
                                For Each tie As TDBTieOutOfPlaneItem In t.Ties
                                    tie.PlanLine = npl
                                    npl.Ties.Add(tie)
                                Next
                            End If

                            npl.SetOutOfPlaneInfo(t)

                            If Not t.FloorAmmors Is Nothing Then
                                For Each fa As TDBFloorOutOfPlaneItem In t.FloorAmmors
                                    fa.PlanLine = npl
                                    ' floor is cleared here and restored near the end through
                                    ' FindFloorFromSB, once the floors of each plan exist.
                                    fa.floor = Nothing
                                    npl.FloorAmmors.Add(fa)
                                Next
                            End If

                            If Not t.KinematicsGroups Is Nothing Then
                                ' The line gets its own collection object filled with the trace's
                                ' groups.
                                npl.KinematicsGroups = New KinematicsGroupCollection
                                For Each kkk As KinematicsGroup In t.KinematicsGroups
                                    npl.KinematicsGroups.Add(kkk)
                                Next
                            End If

                            ' Reset first, so a trace without third-party data leaves the line
                            ' with none.
                            npl.ThirdPartyData = Nothing
                            If Not t.ThirdPartyData Is Nothing Then
                                npl.ThirdPartyData = New ThirdPartyDataCollection(CType(npl, TDBObject))
                                For Each third As ThirdPartyData In t.ThirdPartyData
                                    npl.ThirdPartyData.Add(third)
                                Next
                            End If

                        End If
                    Next
                End If
            Next

            For Each ppp As TDBPlan In PC.Plans
                For Each l As TDBPlanLine In ppp.Lines
                    ' For tympanum traces the end data hold the heights of the tympanum line ends
                    ' above the plan level. Example: plan at 3.0 with ends at 4.2 and 5.0 gives
                    ' 1.2 and 2.0.
                    If l.Trace.isTympanum Then
                        l.p0.data = l.Trace.TympanumLine.p0.y - ppp.Level
                        l.p1.data = l.Trace.TympanumLine.p2.y - ppp.Level
                    End If
                Next
            Next

            ' Offsets and adjacency must exist before mesh lines and openings, which read the
            ' offset points.
            UpdatePlanLinesOffsets(True)

            For Each pppl As TDBPlan In PC.Plans
                For Each pl As TDBPlanLine In pppl.Lines
                    ' Mesh lines are rebuilt for every line on every plan, after offsets are
                    ' known.
                    pl.UpdateMeshLines()
                Next
            Next

            ' All region links are cleared first so the next pass starts with no region linked to
            ' an opening.
            For Each pppl As TDBPlan In PC.Plans
                For Each pl As TDBPlanLine In pppl.Lines
                    For Each r As TDBGeometryRegion In pl.Trace.Regions
                        r.UnlockedPlanOpening = Nothing
                    Next
                Next
            Next

            'Regions are all linked, but we care only for the most up regions
            'Regions not being the most up is_locked and must not be considered
            For Each pppl As TDBPlan In PC.Plans
                For Each pl As TDBPlanLine In pppl.Lines
                    For Each r As TDBGeometryRegion In pl.Trace.Regions
                        If r.IsOpening Then
                            ' Only four-point regions become openings; points 0 and 2 are taken as
                            ' opposite corners and turned into global plan coordinates.
                            If Not r.Points.Count = 4 Then Continue For
                            Dim w1 As Vector3F = pl.Trace.ConvertToGlobal(r.Points(0))
                            Dim w2 As Vector3F = pl.Trace.ConvertToGlobal(r.Points(2))
                            ' The opening is built on this plan and line, with height, elevation,
                            ' finish and name taken from the region.
                            Dim op As New TDBPlanOpening(pppl, w1.x, w1.y, w2.x, w2.y, pl, r.Height, r.Elevation, r.Finishment, r.Name_)
                            ' The region remembers its opening so the next pass can lock openings
                            ' from other traces to it.
                            r.UnlockedPlanOpening = op
                            ' An opening that ends up without a plan line is reported and not
                            ' added to the plan.
                            If op.PlanLine Is Nothing Then
                                ThemeManagementUI.ShowMessage.ShowMsg(lang3dm.Language.GetFromDictionary("frmPlanBuilder", "frmPlanBuilder_Msg081"), MsgBoxStyle.Exclamation, "3DMacro")
                            Else
                                pppl.Openings.Add(op)
                                ' Only these unlocked openings are also recorded in
                                ' OpeningsInitialConfig.
                                pppl.OpeningsInitialConfig.Add(op)
                            End If
                        End If
                    Next
                Next
            Next

            For Each pppl As TDBPlan In PC.Plans
                For Each pl As TDBPlanLine In pppl.Lines
                    ' Openings from regions seen through other traces become locked to the opening
                    ' set on the region in the previous pass and are listed as its children. This
                    ' depends on the unlocked pass having finished over every plan first; when the
                    ' region has no unlocked opening, LockedTo stays Nothing.
                    If Not pl.Trace.OtherTracesRegions Is Nothing Then
                        For Each r As TDBGeometryRegion In pl.Trace.OtherTracesRegions
                            If r.IsOpening Then
                                If Not r.Points.Count = 4 Then Continue For
                                Dim w1 As Vector3F = pl.Trace.ConvertToGlobal(r.Points(0))
                                Dim w2 As Vector3F = pl.Trace.ConvertToGlobal(r.Points(2))
                                Dim op As New TDBPlanOpening(pppl, w1.x, w1.y, w2.x, w2.y, pl, r.Height, r.Elevation, r.Finishment)
                                ' LockedTo is assigned before the null test, so it may be Nothing.
                                op.LockedTo = r.UnlockedPlanOpening
                                If Not r.UnlockedPlanOpening Is Nothing Then
                                    ' The children collection is created on first use.
                                    If r.UnlockedPlanOpening.ChildrenOpenings Is Nothing Then
                                        r.UnlockedPlanOpening.ChildrenOpenings = New TDBPlanOpeningCollection
                                    End If
                                    r.UnlockedPlanOpening.ChildrenOpenings.Add(op)
                                End If
                                If op.PlanLine Is Nothing Then
                                    ThemeManagementUI.ShowMessage.ShowMsg(lang3dm.Language.GetFromDictionary("frmPlanBuilder", "frmPlanBuilder_Msg084"), MsgBoxStyle.Exclamation, "3DMacro")
                                Else
                                    ' Locked openings join the plan's openings but not
                                    ' OpeningsInitialConfig.
                                    pppl.Openings.Add(op)
                                End If
                            End If
                        Next
                    End If
                Next
            Next

            ' VariousFormat marks a line whose panels below do not share one format. With one
            ' panel, mixed means its format differs from its trace's format. With several, the
            ' first panel found sets the reference w; if that panel differs from its trace's
            ' format the line is mixed at once, otherwise every later panel must have format w.
            Dim w As WallTemplate
            For Each ppp As TDBPlan In PC.Plans
                For Each l2 As TDBPlanLine In ppp.Lines
                    w = Nothing
                    Dim Mixed As Boolean = False
                    If l2.PanelsDown.Count = 1 Then
                        Dim ml As TDBMeshLine = l2.PanelsDown.TDBMeshLineCollection(0)
                        If Not ml.Panel Is Nothing Then
                            If ml.Panel.Format IsNot ml.Panel.Trace.Format Then Mixed = True
                        End If
                    ElseIf l2.PanelsDown.Count > 1 Then
                        For Each ml As TDBMeshLine In l2.PanelsDown
                            If Not ml.Panel Is Nothing Then
                                Dim code As Integer = ml.Panel.Id
                                If w Is Nothing Then
                                    If Not ml.Panel.Format Is w Then w = ml.Panel.Format
                                    If ml.Panel.Format Is ml.Panel.Trace.Format Then Continue For
                                    Mixed = True
                                    Exit For
                                Else
                                    If Not ml.Panel.Format Is w Then
                                        Mixed = True
                                        Exit For
                                    End If
                                End If
                            End If
                        Next
                    End If

                    ' Set on every line, so a stale True from an earlier run is cleared.
                    l2.VariousFormat = Mixed

                Next
            Next

            ' Columns come only from frames of the first wall's element list; frames flagged both
            ' Column and NewColumn and lacking afference walls become plan columns.
            For Each fr As Frame In Model.Elements.Walls(0).Elements.Frames

                If fr.Column And fr.NewColumn Then
                    If fr.GeometryFrame Is Nothing OrElse fr.GeometryFrame.AfferenceWalls Is Nothing OrElse fr.GeometryFrame.AfferenceWalls.Count = 0 Then
                        Dim elev As Single
                        ' The higher node Z is the column's top, which must equal a plan level
                        ' exactly.
                        If fr.Node(0).Z > fr.Node(1).Z Then elev = fr.Node(0).Z Else elev = fr.Node(1).Z
                        For Each ppp As TDBPlan In PC.Plans
                            ' Exact comparison of Single values; a column whose top differs by any
                            ' rounding finds no plan and is skipped.
                            If ppp.level = elev Then
                                Dim in_x, in_y As Single
                                ' A missing DeltaColumn is reported and replaced by zero insertion
                                ' offsets.
                                If fr.DeltaColumn Is Nothing Then
                                    ThemeManagementUI.ShowMessage.ShowMsg(lang3dm.Language.GetFromDictionary("frmPlanBuilder", "frmPlanBuilder_Msg090"), MsgBoxStyle.Exclamation, "3DMacro")
                                    in_x = 0
                                    in_y = 0
                                Else
                                    in_x = fr.DeltaColumn.x
                                    in_y = fr.DeltaColumn.y
                                End If
                                Dim autopositioning As Boolean = fr.AutoPositioning
                                ' Inserted at node 0's plan position with the frame's format and
                                ' plumbing.
                                Dim col As New TDBColumn(ppp, New TDBPoint(fr.Node(0).x, fr.Node(0).y, 0), fr.Format, fr.Plumbing, in_x, in_y)
                                col.AutoPositioning = autopositioning
                                col.Orientation = fr.SectionOrientation
                                col.Bias = fr.SectionBiasAngle
                                col.Frame = fr
                                ' AttachUp comes from the upper node. Example: node 0 at Z 3 and
                                ' node 1 at Z 0 give AttachUp from end 0 and AttachDown from end
                                ' 1.
                                If fr.Node(0).Z > fr.Node(1).Z Then
                                    col.AttachUp = fr.SearchAttachType(0)
                                    col.AttachDown = fr.SearchAttachType(1)
                                Else
                                    col.AttachUp = fr.SearchAttachType(1)
                                    col.AttachDown = fr.SearchAttachType(0)
                                End If
                                ppp.Columns.Add(col)
                                fr.TDBColumn = col
                                ' Only the first plan with a matching level gets the column.
                                Exit For
                            End If
                        Next
                    End If
                End If
            Next

            ' Intersections go only to the plan at index 0. Each model entry is unconsolidated, a
            ' new entry is built from it, parented to that plan and unconsolidated too.
            If Not Model.PlanIntersections Is Nothing AndAlso Model.PlanIntersections.Count > 0 AndAlso PC.Plans.Count > 0 Then
                PC.Plans.TDBPlanCollection(0).Intersections = New TDBIntersectionInfoCollection
                For Each pi As TDBIntersectionInfo In Model.PlanIntersections
                    pi.Unconsolidate()
                    Dim npi As New TDBIntersectionInfo(pi)
                    npi.Parent = PC.Plans.TDBPlanCollection(0)
                    npi.Unconsolidate()
                    PC.Plans.TDBPlanCollection(0).Intersections.Add(npi)
                Next
            End If

            'Simple bodies
            Dim pp As New TDBPointCollection
            ' For each level, floors are added to its plan from simple bodies of the first wall's
            ' compound bodies that lie in that level.
            For Each fl As TDBFloorLevel In Model.Levels
                If Model.Elements.Walls(0).Elements.CBodies.Count > 0 Then
                    ' The plan is looked up by the level's height with 0 as the second argument.
                    plan = PC.Plans.FindLevel(fl.Level, 0)
                    If plan Is Nothing Then
                        Error 200
                    End If
                    For Each cb As CompoundBody In Model.Elements.Walls(0).Elements.CBodies
                        Dim simple_body As SimpleBody
                        For Each simple_body In cb.Elements
                            ' Only simple bodies lying in this floor level become floors of this
                            ' plan.
                            If simple_body.IsInLevel(Model.Levels.FindLevel(fl.Level)) Then
                                OffsetList.Clear()
                                pp.Clear()
                                ' Input points are used when present, keeping their data and
                                ' origin flag; otherwise the body's nodes give plain points.
                                If Not simple_body.InputPoints Is Nothing AndAlso simple_body.InputPoints.Count > 0 Then
                                    For i As Integer = 0 To simple_body.InputPoints.Count - 1
                                        OffsetList.Add(New TDBPoint(simple_body.InputPoints.Vector2FCollection(i).x, simple_body.InputPoints.Vector2FCollection(i).y, simple_body.InputPoints.Vector2FCollection(i).data, simple_body.InputPoints.Vector2FCollection(i).IsfromfrmPLT))
                                    Next
                                Else
                                    'Attenzione: a me servirebbero quelli definiti dall'utente...
                                    For i As Integer = 0 To simple_body.nNodes - 1
                                        OffsetList.Add(New TDBPoint(simple_body.Node(i).x, simple_body.Node(i).y))
                                    Next
                                End If
                                ' User vertices are gathered as new points and applied only if the
                                ' floor has no user points yet.
                                If Not simple_body.UserVertices Is Nothing Then
                                    For Each Point As TDBPoint In simple_body.UserVertices
                                        pp.Add(New TDBPoint(Point))
                                    Next
                                End If
                                Dim flo As TDBFloor = plan.AddFloor(simple_body.ElementName(False), OffsetList, False, True)
                                If flo.UserPoints Is Nothing Then
                                    flo.SetUserPoints(pp)
                                End If
                                ' PreferredZ is copied by index, so the floor's point order must
                                ' match the simple body's.
                                For i As Integer = 0 To OffsetList.Count - 1
                                    flo.PreferredZ(i) = simple_body.PreferredZ(i)
                                Next
                                flo.CompoundBody = cb
                                flo.SimpleBody = simple_body
                                flo.Texture.SetFrom(simple_body)
                                flo.Format = simple_body.Format
                                flo.Load = simple_body.Load
                            End If
                        Next 'next simple_body in compound_body
                    Next 'next ipiastra in wall
                End If
            Next 'next livello in model

            ' Floor anchors cleared earlier are now linked to the floor built from the same simple
            ' body on that plan.
            For Each p As TDBPlan In PC.Plans
                For Each l As TDBPlanLine In p.Lines
                    For Each f As TDBFloorOutOfPlaneItem In l.FloorAmmors
                        f.floor = p.FindFloorFromSB(f.SimpleBody)
                    Next
                Next
            Next

            ' Reference lines of each level go to the plan found for that level's height. Levels
            ' without a plan are skipped.
            For i As Integer = 0 To Model.Levels.Count - 1
                ' Each reference line gets the found plan as Parent before being listed on it.
                If Model.Levels.TDBFloorLevelCollection(i).ReferenceLines Is Nothing Then Continue For
                Dim rlPlan As TDBPlan = PC.Plans.FindLevel(Model.Levels.TDBFloorLevelCollection(i).Level)
                If rlPlan Is Nothing Then Continue For
                For Each rl As TDBReferenceLine In Model.Levels.TDBFloorLevelCollection(i).ReferenceLines
                    rl.Parent = rlPlan
                    rlPlan.RefLines.Add(rl)
                Next
            Next

            'Foundations
            For Each pf As PointFoundation In Model.Elements.PointFoundations
                For Each ppp As TDBPlan In PC.Plans
                    For Each c As TDBColumn In ppp.Columns
                        ' A point foundation applies to a column when its ZLevel equals the plan's
                        ' lower level and its p0 lies within 1 of the column's insertion point.
                        If pf.ZLevel = ppp.GetLevelDown Then
                            If pf.p0.IsCoincidentWith(c.InsertionPoint.Point, 1) Then
                                c.Foundation = pf.Format
                            End If
                        End If
                    Next
                Next
            Next

        Catch ex As Exception
            Logger.Log(ex)
        End Try
        ' Elapsed time is logged whether or not an exception occurred.
        stopWatch.Stop()
        Logger.Log("frmPlanBuilder>UpdateFromModel: Tempo trascorso sec " & stopWatch.Elapsed.TotalSeconds.ToString)
        stopWatch = Nothing
        Return True
    End Function


    ''' <summary>
    ''' Recomputes every line's offsets, refreshes adjacency across all plans, splits non-frame
    ''' lines into groups of connected lines, and fillets line ends last, as filleting reads the
    ''' adjacency just built.
    ''' </summary>
    Public Sub UpdatePlanLinesOffsets(Optional UpdateFromModel As Boolean = False)
        For Each p As TDBPlan In PC.Plans
            For Each l As TDBPlanLine In p.Lines
                l.SetOffsets(True)
            Next
        Next

        ' The total line count bounds the number of groups, since each group has at least one
        ' line. Example: plans with 4, 5 and 0 lines give nn 9 and slots 0 to 8; nn 0 gives an
        ' empty array.
        Dim nn As Integer = 0
        For Each p As TDBPlan In PC.Plans
            nn += p.Lines.Count
        Next
        Dim g(nn - 1) As TDBPlanLineCollection
        For Each p As TDBPlan In PC.Plans
            ' Each plan is given all plans, so adjacency up and down across levels can be found.
            p.UpdateLinesAdjacency(PC.Plans)
        Next

        Dim iGroupcount As Integer = 0
        For Each p As TDBPlan In PC.Plans
            For Each l As TDBPlanLine In p.Lines
                ' Frame-plane lines join no group.
                If l.FramePlane Then Continue For
                ' A line with no neighbour at either end nor above or below forms a group of one
                ' and is marked processed.
                If (l.AdjacentLineInPoint0 Is Nothing And l.AdjacentLineInPoint1 Is Nothing) And l.AdjacentLineDown Is Nothing And l.AdjacentLineUp Is Nothing Then
                    iGroupcount += 1
                    g(iGroupcount - 1) = New TDBPlanLineCollection
                    g(iGroupcount - 1).Add(l)
                    l.processed = True
                Else
                    ' A line already pulled into an earlier group is skipped; otherwise it starts
                    ' a new group that AddToGroupWithAdjacents fills.
                    If l.processed Then Continue For
                    iGroupcount += 1
                    g(iGroupcount - 1) = New TDBPlanLineCollection
                    l.AddToGroupWithAdjacents(g(iGroupcount - 1))
                End If
            Next
        Next
        For Each p As TDBPlan In PC.Plans
            p.FilletLines(PC.Plans)
        Next
    End Sub

    ''' <summary>
    ''' The PC parameter is used only for the null-plan test; DrawPlanControl reads the field of the
    ''' same name.
    ''' </summary>
    Public Sub Draw(gr As Graphics, PC As PlanControl)
        If PC.Plan Is Nothing Then
            gr.Clear(Color.Gray)
        Else
            gr.Clear(Color.White)
            Me.DrawPlanControl(gr)
        End If

    End Sub

    ''' <summary>
    ''' Pan is applied after scale and Y is negated, so plan Y grows upward. Example: scale 2 and
    ''' pan (100, 300) map plan point (10, 20) to (120, 260). The matrix is stored on the plan's
    ''' TransformMatrix.
    ''' </summary>
    Public Sub DrawPlanControl(gr As Graphics)
        gr.ResetTransform()

        gr.TranslateTransform(PC.PanX, PC.PanY)
        gr.ScaleTransform(PC.ScaleFactor, -PC.ScaleFactor)
        PC.Plan.TransformMatrix = gr.Transform

        DrawLines(gr, PC.Plan, True)
    End Sub

    ''' <summary>
    ''' Draws a plan with inactive styling and out-of-plane mode on; errors are logged rather than
    ''' raised.
    ''' </summary>
    Public Sub DrawPlan(gr As Graphics, pp As TDBPlan)
        Try
            gr.Clear(Color.White)
            DrawLines(gr, pp, False, True)
        Catch ex As Exception
            Logger.Log(ex)
        End Try
    End Sub

    ''' <summary>
    ''' All phase-0 fills run before any phase-1 strokes, so no line's fill covers a neighbour's
    ''' edges; nothing is drawn when the control is missing.
    ''' </summary>
    Public Sub DrawLines(gr As Graphics, currentePlan As TDBPlan, ActiveLine As Boolean, Optional OutOfPlaneInfo As Boolean = False)
        If Not PC Is Nothing Then

            For Each pl As TDBPlanLine In currentePlan.Lines
                DrawLine(gr, True, True, ActiveLine, 0, pl, OutOfPlaneInfo)
            Next
            For Each pl As TDBPlanLine In currentePlan.Lines
                DrawLine(gr, True, True, ActiveLine, 1, pl, OutOfPlaneInfo)
            Next
        End If
        

    End Sub


    ''' <summary>
    ''' Phase 0 fills the foundation band and the wall band between the offset points; phase 1
    ''' strokes the two offset edges and, in out-of-plane mode, the axis, arrow and end squares,
    ''' then the wall label. Ties are drawn in both calls but only act in phase 1. Each Adopt call
    ''' sets the pen or brush stored on the line, so each draw uses what the last Adopt left.
    ''' </summary>
    Public Sub DrawLine(gr As Graphics, DrawLine As Boolean, DrawFoundation As Boolean, ActiveLine As Boolean, Phase As Integer, ByRef l As TDBPlanLine, Optional OutOfPlaneInfo As Boolean = False, Optional AssignedPenScaleFactor As Single = -1, Optional SpecifyOutOfPlaneItems As TDBOutOfPlaneItemCollection = Nothing, Optional SelectedOutOfPlaneItem As TDBOutOfPlaneItem = Nothing)
        If PC Is Nothing Then Exit Sub
        Dim pl As TDBPlan = l.ParentPlan
        Dim p As TDBPoint = l.p0
        Dim q As TDBPoint = l.p1
        Dim lineColor As Color

        ' The parent plan's SelectableObjects list is cleared on every call.
        pl.SelectableObjects.Clear()

        Dim v2 As New TDBPoint(q, p)
        v2.Normalize()

        Dim v3 As New TDBPoint
        v3.Point.SetPerp(v2.Point)
        ' With HideVoidLines, a line whose trace has no regions draws nothing, foundation
        ' included.
        If PC.HideVoidLines AndAlso l.Trace.Regions.Count = 0 Then Return
        'Foundation
        If Not l.Foundation Is Nothing And DrawFoundation Then
            ' Foundations are drawn only in phase 0, always with the inactive offset pen and
            ' brushes, so the wall band fills over their inner part.
            If Phase = 0 Then
                l.Adopt(pl.PlanLineInactiveOffsetPen, pl.PlanLineInactiveOffsetPenRW, False, AssignedPenScaleFactor)
                l.Adopt(pl.PlanLineInactiveOffsetBrush)
                l.Adopt2(pl.PlanLineInactiveOffsetBrush)
                draw_foundation(p, q, gr, l)
            End If

        End If

        If DrawLine Then

            If ActiveLine Then
                If l.Selected Then
                    l.Adopt(pl.PlanLineSelectedOffsetPen, pl.PlanLineSelectedOffsetPenRW, False, AssignedPenScaleFactor)
                    If OutOfPlaneInfo Then
                        l.Adopt(Brushes.Yellow)
                    End If
                Else
                    l.Adopt(pl.PlanLineOffsetPen, pl.PlanLineOffsetPenRW, False, AssignedPenScaleFactor)
                End If
                If Not OutOfPlaneInfo Then PC.AdoptPlanLine(l, lineColor)
            Else
                l.Adopt(pl.PlanLineInactiveOffsetPen, pl.PlanLineInactiveOffsetPenRW, False, AssignedPenScaleFactor)
                l.Adopt(pl.PlanLineInactiveOffsetBrush)
            End If

            If Phase = 0 Then
                ' The four offset points in the order 0a, 1a, 1b, 0b trace the band's outline
                ' without crossing.
                Dim vpp(3) As PointF
                vpp(0) = New PointF(l.OffsetPoint0a.x, l.OffsetPoint0a.y)
                vpp(1) = New PointF(l.OffsetPoint1a.x, l.OffsetPoint1a.y)
                vpp(2) = New PointF(l.OffsetPoint1b.x, l.OffsetPoint1b.y)
                vpp(3) = New PointF(l.OffsetPoint0b.x, l.OffsetPoint0b.y)

                ' White is filled first so whatever lies beneath is hidden before the line brush
                ' goes on.
                gr.FillPolygon(Brushes.White, vpp, FillMode.Winding)
                gr.FillPolygon(l.Brush, vpp, FillMode.Winding)
            Else
                ' Only the two long edges are stroked; the band's ends stay open.
                gr.DrawLine(l.Pen, l.OffsetPoint0a.x, l.OffsetPoint0a.y, l.OffsetPoint1a.x, l.OffsetPoint1a.y)
                gr.DrawLine(l.Pen, l.OffsetPoint0b.x, l.OffsetPoint0b.y, l.OffsetPoint1b.x, l.OffsetPoint1b.y)
            End If
        End If

        'Ties    
        DrawTies(gr, l, ActiveLine, OutOfPlaneInfo, Phase, SpecifyOutOfPlaneItems, SelectedOutOfPlaneItem, AssignedPenScaleFactor)

        If Phase = 1 Then
            If DrawLine Then
                If OutOfPlaneInfo Then
                    If ActiveLine Then
                        If l.Selected Then
                            l.Adopt(pl.PlanLineSelectedPen, pl.PlanLineSelectedPenRW, False, AssignedPenScaleFactor)
                        End If
                    Else
                        l.Adopt(pl.PlanLineInactivePen, pl.PlanLineInactivePenRW, False, AssignedPenScaleFactor)
                    End If
                    If l.Selected Then
                        l.Arrow.Draw(gr)
                    End If
                    gr.DrawLine(l.Pen, p.x, p.y, q.x, q.y)
                    ' [dim] is 2.5 screen units in plan units, so end squares keep a fixed
                    ' on-screen size; they are dropped when it is 0.1 or less. Example: scale 10
                    ' gives 0.25 and squares are drawn; scale 50 gives 0.05 and they are not.
                    Dim [dim] As Single = 2.5 / l.Parent.PictureBox.View.ScaleFactor
                    l.Adopt(l.Parent.SnapPointNormalBrush)
                    If [dim] > 0.1 Then
                        gr.FillRectangle(l.Brush, p.x - [dim] / 2, p.y - [dim] / 2, [dim], [dim])
                        gr.FillRectangle(l.Brush, q.x - [dim] / 2, q.y - [dim] / 2, [dim], [dim])
                        gr.DrawRectangle(l.Pen, p.x - [dim] / 2, p.y - [dim] / 2, [dim], [dim])
                        gr.DrawRectangle(l.Pen, q.x - [dim] / 2, q.y - [dim] / 2, [dim], [dim])
                    End If
                End If
            End If
            ' Labels are drawn last in phase 1 and only outside out-of-plane mode.
            If Not OutOfPlaneInfo Then DrawWallId(gr, DrawLine, ActiveLine, l)
        End If

    End Sub
    ''' <summary>
    ''' Foundation elements get a wide band in Brush2 with a narrower band in Brush on top; other
    ''' foundation types get only the wide band.
    ''' </summary>
    Private Sub draw_foundation(p As TDBPoint, q As TDBPoint, gr As Graphics, l As TDBPlanLine)
        If Not l.Foundation Is Nothing Then
            If l.Foundation.FoundationType = FoundationTemplate.FoundationTypeEnum.FoundationElement Then

                'Linesa piena
                draw_foundation_sketch(p, q, gr, l.Pen, l.Brush2, 1 / 3, 5, l)
                ' d of 0 makes this band narrower than the first, whose extra d is 5.
                draw_foundation_sketch(p, q, gr, l.Pen, l.Brush, 1 / 3, 0, l)
            Else
                'Linea tratteggiata
                draw_foundation_sketch(p, q, gr, l.Pen, l.Brush2, 1 / 3, 5, l)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Draws a band centred on the wall, wider than it by sps = width × dr + d on each side.
    ''' Example: OffsetA −15 and OffsetB 15 give width 30, n1 −15 and n2 15; with dr 1/3 and d 5,
    ''' sps is 15 and the band runs from −30 to 30. A zero-width line is treated as 60 wide.
    ''' </summary>
    Private Sub draw_foundation_sketch(p As TDBPoint, q As TDBPoint, gr As Graphics, pen_ As Pen, brush_ As Brush, dr As Single, d As Single, l As TDBPlanLine)
        Dim ue As New TDBPoint(l.p1, l.p0)
        ' Lines shorter than 0.01 draw nothing, avoiding normalising a near-zero vector.
        If ue.Abs < 0.01 Then Exit Sub
        ue.Normalize()
        Dim vl As New TDBPoint(ue.Point.Perpendicular())

        Dim spe As Single

        Dim da As Single = l.OffsetA
        Dim db As Single = l.OffsetB
        Dim wa As Single = Math.Abs(l.OffsetA - l.OffsetB)
        Dim n1 As Single = -da
        Dim n2 As Single = -db
        If wa = 0 Then
            wa = 60
            n1 = wa / 2
            n2 = -wa / 2
        End If
        Dim sps As Single = wa * dr + d
        ' Whichever side is lower is pushed further down and the other up, so the band widens
        ' whatever the sign of the offsets.
        If n1 < n2 Then
            n1 -= sps
            n2 += sps
        Else
            n2 -= sps
            n1 += sps
        End If

        Dim pa As TDBPoint
        Dim pcc As TDBPoint
        Dim pb As TDBPoint
        Dim pd As TDBPoint

        ' Frame planes and empty walls get square ends along the perpendicular; other lines use
        ' the direction of each end's offset segment, so the band's ends follow the wall's cut
        ' ends.
        If l.FramePlane Or l.IsWallEmpty(l.PBWall) Then
            pa = New TDBPoint(vl)
            pcc = New TDBPoint(vl)
            pb = New TDBPoint(vl)
            pd = New TDBPoint(vl)
        Else
            pa = New TDBPoint(l.OffsetPoint0a, l.OffsetPoint0b)
            pa.Normalize()
            pcc = New TDBPoint(l.OffsetPoint1a, l.OffsetPoint1b)
            pcc.Normalize()
            pb = New TDBPoint(pa)
            pd = New TDBPoint(pcc)
        End If

        ' Each end vector is scaled by n divided by its dot product with the perpendicular, so its
        ' perpendicular reach is exactly n even when slanted. Example: a unit direction with dot
        ' 0.5 is scaled by 2n.
        spe = pa.ScalarProduct(vl)
        pa.MultiplyBy(n1 / spe)
        spe = pcc.ScalarProduct(vl)
        pcc.MultiplyBy(n1 / spe)
        spe = pb.ScalarProduct(vl)
        pb.MultiplyBy(n2 / spe)
        spe = pd.ScalarProduct(vl)
        pd.MultiplyBy(n2 / spe)


        ' The band is anchored where the axis meets each end's offset segment; without an
        ' intersection the line's own end points are used.
        Dim psi As Vector2F = UtilBase.IntersectionEx(l.p0.Point, l.p1.Point, l.OffsetPoint0a.Point, l.OffsetPoint0b.Point)
        Dim psi1 As Vector2F = UtilBase.IntersectionEx(l.p0.Point, l.p1.Point, l.OffsetPoint1a.Point, l.OffsetPoint1b.Point)

        Dim f As TDBPoint = Nothing
        Dim fd As TDBPoint = Nothing
        If Not psi Is Nothing Then f = New TDBPoint(psi)
        If Not psi1 Is Nothing Then fd = New TDBPoint(psi1)

        If f Is Nothing Then f = p
        If fd Is Nothing Then fd = q

        Dim pev As New TDBPoint(f)
        pev.Sum(pa)
        Dim pev1 As New TDBPoint(f)
        pev1.Sum(pb)
        Dim ped As New TDBPoint(fd)
        ped.Sum(pcc)
        Dim ped1 As New TDBPoint(fd)
        ped1.Sum(pd)

        ' Points in the order start-side n1, end-side n1, end-side n2, start-side n2 form a closed
        ' quadrilateral.
        Dim vpp(3) As PointF
        vpp(0) = New PointF(pev.x, pev.Y)
        vpp(1) = New PointF(ped.x, ped.Y)
        vpp(2) = New PointF(ped1.x, ped1.Y)
        vpp(3) = New PointF(pev1.x, pev1.Y)

        gr.FillPolygon(brush_, vpp)
        gr.DrawPolygon(pen_, vpp)
    End Sub

    ''' <summary>
    ''' Draws the label at the centre of the four offset points. A prepended scale undoes the plan
    ''' scale and Y flip, so the doubled bold font is sized in pixels and text stays upright; the
    ''' centre is therefore multiplied by the scale factor and its Y negated.
    ''' </summary>
    Private Sub DrawWallId(gr As Graphics, DrawLine As Boolean, ActiveLine As Boolean, l As TDBPlanLine)
        If DrawLine And ActiveLine Then
            Dim scale_factor As Single = l.Parent.PictureBox.View.ScaleFactor
            If l.Selected Or PC.ShowLinesID Then
                Dim st As String
                st = PC.GetPlanLineText(l)

                l.Adopt(Brushes.White)
                Dim t As Matrix = gr.Transform
                ' Prepend makes this scale act before the stored transform, so later coordinates
                ' are in pixels.
                gr.ScaleTransform(1 / l.Parent.PictureBox.View.ScaleFactor, -1 / l.Parent.PictureBox.View.ScaleFactor, MatrixOrder.Prepend)
                Dim f As Font
                If l.Selected Then
                    f = l.ParentPlan.IDFont
                Else
                    f = l.ParentPlan.IDFontS
                End If

                Dim bc As New SolidBrush(Color.White)
                f = New Font(f.FontFamily, f.Size * 2, FontStyle.Bold, GraphicsUnit.Pixel, 0)
                Dim pp As New PointF
                ' Average of the two end midpoints, in pixels. Example: end midpoints (0, 0) and
                ' (10, 4) at scale 5 give (25, 10).
                pp.X = scale_factor * 1 / 2 * (1 / 2 * (l.OffsetPoint0a.x + l.OffsetPoint0b.x) + 1 / 2 * (l.OffsetPoint1a.x + l.OffsetPoint1b.x))
                pp.Y = scale_factor * 1 / 2 * (1 / 2 * (l.OffsetPoint0a.y + l.OffsetPoint0b.y) + 1 / 2 * (l.OffsetPoint1a.y + l.OffsetPoint1b.y))
                ' The ellipse width is three quarters of a font size per character, centred on the
                ' label. Example: a 3-character label at size 20 gives width 45 starting 22.5 left
                ' of centre.
                Dim rx As Single = pp.X - Convert.ToSingle(st.Length) * f.Size / 8 * 3
                Dim ry As Single = pp.Y + f.Size / 2
                Dim rw As Single = Convert.ToSingle(st.Length) * f.Size / 4 * 3
                Dim rh As Single = f.Size
                ' Y is negated to match the undone flip; the ellipse spans half a font size above
                ' and below the text's centre line.
                gr.FillEllipse(bc, rx, -ry, rw, rh)

                gr.DrawString(st, f, Brushes.Black, scale_factor * 1 / 2 * (1 / 2 * (l.OffsetPoint0a.x + l.OffsetPoint0b.x) + 1 / 2 * (l.OffsetPoint1a.x + l.OffsetPoint1b.x)), -scale_factor * 1 / 2 * (1 / 2 * (l.OffsetPoint0a.y + l.OffsetPoint0b.y) + 1 / 2 * (l.OffsetPoint1a.y + l.OffsetPoint1b.y)), BaseLyr.BaseMain.sfCenter)
                ' The saved matrix is put back before disposal, so later drawing uses the plan
                ' transform again.
                gr.Transform = t
                t.Dispose()
                f.Dispose()
                bc.Dispose()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Acts only in phase 1 of out-of-plane mode on an active line, and only for tie items in
    ''' SpecifyOutOfPlaneItems that belong to this line. Each tie is drawn at its Position along the
    ''' line from p0, as a cross segment through the wall, an arrow extension one wall width long
    ''' plus a further width in the continuation pen on the Verse side, a 5-unit stub and an 18-unit
    ''' key segment along the line on the other side.
    ''' </summary>
    Private Sub DrawTies(gr As Graphics, l As TDBPlanLine, ActiveLine As Boolean, OutOfPlaneInfo As Boolean, Phase As Integer, SpecifyOutOfPlaneItems As TDBOutOfPlaneItemCollection, SelectedOutOfPlaneItem As TDBOutOfPlaneItem, Optional AssignedPenScaleFactor As Single = -1)
        'and other traces
        'Cordoli
        Dim v1 As New TDBPoint(l.p1, l.p0)
        v1.Normalize()
        Dim vp As New TDBPoint
        vp.Point.SetPerp(v1.Point)

        Dim pl As TDBPlan = l.ParentPlan
        If OutOfPlaneInfo And ActiveLine Then
            If Phase = 1 Then
                Dim ties As TDBOutOfPlaneItemCollection
                If Not SpecifyOutOfPlaneItems Is Nothing Then
                    ties = SpecifyOutOfPlaneItems
                End If
                If Not ties Is Nothing Then
                    For Each o As TDBOutOfPlaneItem In ties
                        If TypeOf o Is TDBTieOutOfPlaneItem Then
                            Dim oop As TDBTieOutOfPlaneItem = DirectCast(o, TDBTieOutOfPlaneItem)
                            If oop.PlanLine Is l Then
                                Dim selected As Boolean = False
                                If SelectedOutOfPlaneItem Is oop Then selected = True
                                ' The tie's point lies Position units along the line from p0.
                                Dim p As New TDBPoint(l.p0)
                                p.Sum(v1.MultipliedBy(oop.Position))
                                Dim OffsetMinus As Single = -l.OffsetA
                                Dim OffsetPlus As Single = l.OffsetB
                                'TIE

                                Dim pa As New TDBPoint(p)
                                pa.Sum(vp.MultipliedBy(OffsetMinus))
                                Dim pcc As New TDBPoint(p)
                                pcc.Sum(vp.MultipliedBy(-OffsetPlus))

                                If selected Then
                                    l.Adopt(pl.TieSelectedPen, pl.TieSelectedPenRW, False, AssignedPenScaleFactor)
                                Else
                                    l.Adopt(pl.TieNormalPen, pl.TieNormalPenRW, False, AssignedPenScaleFactor)
                                End If
                                gr.DrawLine(l.Pen, pa.x, pa.y, pcc.x, pcc.y)
                                'Frecce verso
                                Dim pb As TDBPoint
                                ' With Verse the arrow leaves pa away from pcc; otherwise it
                                ' leaves pcc away from pa, each one wall width long. Example: pa
                                ' at +15 gives pb at +45.
                                If oop.Verse Then
                                    pb = New TDBPoint(pa)
                                    pb.Sum(vp.MultipliedBy(OffsetMinus + OffsetPlus))
                                    gr.DrawLine(l.Pen, pa.x, pa.y, pb.x, pb.y)
                                Else
                                    pb = New TDBPoint(pcc)
                                    pb.Sum(vp.MultipliedBy(-OffsetMinus - OffsetPlus))
                                    gr.DrawLine(l.Pen, pcc.x, pcc.y, pb.x, pb.y)
                                End If

                                'GRAPAR
                                If selected Then
                                    l.Adopt(pl.TieProsecutionSelectedPen, pl.TieProsecutionSelectedPenRW, False, AssignedPenScaleFactor)
                                Else
                                    l.Adopt(pl.TieProsecutionNormalPen, pl.TieProsecutionNormalPenRW, False, AssignedPenScaleFactor)
                                End If

                                Dim pbb As TDBPoint
                                ' The continuation adds another wall width in the same direction.
                                ' Example: pb at +45 gives pbb at +75.
                                If oop.Verse Then
                                    pbb = New TDBPoint(pb)
                                    pbb.Sum(vp.MultipliedBy(OffsetMinus + OffsetPlus))
                                    gr.DrawLine(l.Pen, pb.x, pb.y, pbb.x, pbb.y)
                                Else
                                    pbb = New TDBPoint(pb)
                                    pbb.Sum(vp.MultipliedBy(-OffsetMinus - OffsetPlus))
                                    gr.DrawLine(l.Pen, pb.x, pb.y, pbb.x, pbb.y)
                                End If


                                If selected Then
                                    l.Adopt(pl.TieSelectedPen, pl.TieSelectedPenRW, False, AssignedPenScaleFactor)
                                Else
                                    l.Adopt(pl.TieNormalPen, pl.TieNormalPenRW, False, AssignedPenScaleFactor)
                                End If

                                'GRAPAR
                                Dim pac As TDBPoint
                                ' The stub is 5 units beyond the face opposite the arrow, its
                                ' direction taken from the sign of the wall width so it points
                                ' outward.
                                If oop.Verse Then
                                    pac = New TDBPoint(pcc)
                                    pac.Sum(vp.MultipliedBy(System.Math.Sign(-OffsetMinus - OffsetPlus) * 5))
                                    gr.DrawLine(l.Pen, pcc.x, pcc.y, pac.x, pac.y)
                                Else
                                    pac = New TDBPoint(pa)
                                    pac.Sum(vp.MultipliedBy(System.Math.Sign(OffsetMinus + OffsetPlus) * 5))
                                    gr.DrawLine(l.Pen, pa.x, pa.y, pac.x, pac.y)
                                End If

                                'CHITARRONE
                                Dim pcv1 As TDBPoint
                                Dim pcv2 As TDBPoint
                                ' The key segment is 18 units long, along the line, centred on the
                                ' face opposite the arrow.
                                If oop.Verse Then
                                    pcv1 = New TDBPoint(pcc)
                                    pcv1.Sum(v1.MultipliedBy(9))
                                    pcv2 = New TDBPoint(pcc)
                                    pcv2.Sum(v1.MultipliedBy(-9))
                                Else
                                    pcv1 = New TDBPoint(pa)
                                    pcv1.Sum(v1.MultipliedBy(9))
                                    pcv2 = New TDBPoint(pa)
                                    pcv2.Sum(v1.MultipliedBy(-9))
                                End If

                                If selected Then
                                    l.Adopt(pl.TieKeySelectedPen, pl.TieKeySelectedPenRW, False, AssignedPenScaleFactor)
                                Else
                                    l.Adopt(pl.TieKeyNormalPen, pl.TieKeyNormalPenRW, False, AssignedPenScaleFactor)
                                End If

                                gr.DrawLine(l.Pen, pcv2.x, pcv2.y, pcv1.x, pcv1.y)

                            End If
                        End If
                    Next
                End If

            End If
        End If

    End Sub

    ''' <summary>
    ''' Returns the line on the plan one index below whose end points match within 0.1, or Nothing
    ''' when the plan is the lowest, no line matches, or there are no plans.
    ''' </summary>
    Public Function FindLineBelow(l As TDBPlanLine) As TDBPlanLine

        If PC.Plans Is Nothing Then Exit Function
        Dim n As Integer = PC.Plans.FindLevelIndex(l.ParentPlan)
        ' Index 0 is the lowest plan, so nothing lies below it.
        If n = 0 Then Return Nothing

        Return DirectCast(PC.Plans.TDBPlanCollection(n - 1).Lines.FindFromPoints(l.p0, l.p1, 0.1), TDBPlanLine)

    End Function

    ''' <summary>
    ''' Follows matches downward plan by plan until none is found; the list runs from the nearest
    ''' plan below to the farthest.
    ''' </summary>
    Public Function FindLinesBelow(l As TDBPlanLine) As TDBPlanLineCollection
        Dim ll As New TDBPlanLineCollection
        Dim l1 As TDBPlanLine = FindLineBelow(l)
        Do Until l1 Is Nothing
            ll.Add(l1)
            l1 = FindLineBelow(l1)
        Loop
        Return ll
    End Function

    ''' <summary>
    ''' Returns the matching line on the plan one index above within 0.1, or Nothing at the top
    ''' plan, without a match, or without plans.
    ''' </summary>
    Public Function FindLineAbove(l As TDBPlanLine) As TDBPlanLine

        If PC.Plans Is Nothing Then Exit Function
        Dim n As Integer = PC.Plans.FindLevelIndex(l.ParentPlan)
        If n = PC.Plans.Count - 1 Then Return Nothing

        Return DirectCast(PC.Plans.TDBPlanCollection(n + 1).Lines.FindFromPoints(l.p0, l.p1, 0.1), TDBPlanLine)

    End Function

    ''' <summary>
    ''' Follows matches upward plan by plan, nearest first, stopping at the first plan with no
    ''' matching line.
    ''' </summary>
    Public Function FindLinesAbove(l As TDBPlanLine) As TDBPlanLineCollection
        Dim ll As New TDBPlanLineCollection
        Dim l1 As TDBPlanLine = FindLineAbove(l)
        Do Until l1 Is Nothing
            ll.Add(l1)
            l1 = FindLineAbove(l1)
        Loop
        Return ll
    End Function

End Class
