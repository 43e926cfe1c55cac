' Prepare loads a set of plan lines into this form and builds all the working data that the
' section and kinematics views use. It selects the lines on their parent plans and sets up the
' unit input controls, unless NoUi is set. It fills the form's own collections with clones of the
' lines' ties, floor anchors and friction restraints. It groups the lines stacked above and below
' each selected line by level offset and calls FramesCalculations once for the current level and
' once for each offset. Each call fills a per-level frame collection and updates
' FrameConfiguration. The arrays for those collections must be sized before the calls. Then
' Prepare finds foundation restraints, sets the classification labels and kinematics, and ends by
' filling in the status texts.
Imports System.Drawing.Drawing2D
Imports BaseLyr
Imports System.Runtime.InteropServices
Imports lang3dm
Imports System.Linq
Imports ThemeManagementUI
Imports Res3dm

Partial Public Class frmPlanLineOutOfPlaneInfo
    Inherits FormBase

    ''' <summary>
    ''' Taken from the first plan line passed to Prepare, and used by every unit control and label
    ''' set up afterwards.
    ''' </summary>
    Dim model As Model

    '********************************************************** MULTIPLE PLAN LINES **********************************************************

    Dim PlanLines As TDBPlanLineCollection
    ''' <summary>
    ''' Lines of the first selected line's parent plan whose trace belongs to the same wall as that
    ''' first line.
    ''' </summary>
    Dim PlanLinesWall As TDBPlanLineCollection
    ''' <summary>
    ''' One entry per selected line, at the same index as in PlanLines, holding the lines found
    ''' above that line.
    ''' </summary>
    Dim PlanLinesAbove As TDBPlanLineCollection()
    Dim PlanLinesBelow As TDBPlanLineCollection()
    ''' <summary>
    ''' Largest count among the per-line above and below collections, which sets the number of level
    ''' slots in the frame arrays.
    ''' </summary>
    Dim nAboveLevels As Integer
    Dim nBelowLevels As Integer

    ''' <summary>
    ''' Lines, from any level examined, that have a Foundation, collected during Prepare.
    ''' </summary>
    Dim RestrainedPlanLines As TDBPlanLineCollection
    Dim Ties As TDBOutOfPlaneItemCollection
    Dim FloorAmmors As TDBOutOfPlaneItemCollection
    ''' <summary>
    ''' Filled with the results of Clone on each selected line's friction restraints, so the form
    ''' edits its own collection.
    ''' </summary>
    Dim FrictionRestraints As TDBOutOfPlaneFrictionRestraintCollection

    Dim InPlaneFrames As TDBOutOfPlaneFrameCollection
    Dim OutOfPlaneFrames As TDBOutOfPlaneFrameCollection
    ''' <summary>
    ''' Reset to NoFrames only for the current level. Calls for levels above and below can still
    ''' overwrite it when they find frames.
    ''' </summary>
    Dim FrameConfiguration As FrameConfigurationEnum

    ''' <summary>
    ''' Slot k holds the frames of the k-th line above each selected line. The arrays are sized from
    ''' nAboveLevels and nBelowLevels in Prepare.
    ''' </summary>
    Dim InPlaneFramesAbove As TDBOutOfPlaneFrameCollection()
    Dim OutOfPlaneFramesAbove As TDBOutOfPlaneFrameCollection()
    Dim InPlaneFramesBelow As TDBOutOfPlaneFrameCollection()
    Dim OutOfPlaneFramesBelow As TDBOutOfPlaneFrameCollection()

    ''' <summary>
    ''' Cleared at the start of Prepare.
    ''' </summary>
    Dim SuspendEvents As Boolean
    Public NoRestraint As Boolean
    ''' <summary>
    ''' Ends up as the LowerLevel of the last restrained line met in the scan order used by Prepare.
    ''' </summary>
    Dim xRestraintLevel As Single

    Dim KinematicsGroups As KinematicsGroupCollection

    Dim ShowKin As KinematicsEnum
    ''' <summary>
    ''' When True, Prepare keeps the plan zoom, section line position and current kinematics instead
    ''' of resetting them.
    ''' </summary>
    Dim KeepCurrentKinematics As Boolean

    Public LineClassification As PlanLineClassificationEnum
    Public SectionLine As Single

    Dim SectionPen As System.Drawing.Pen
    ''' <summary>
    ''' Width of the dash-dot red pen used for the section line.
    ''' </summary>
    Dim SectionPenRW As Single

    Dim Pen As System.Drawing.Pen

    ''' <summary>
    ''' Fonts are taken from the menu items in Prepare so later code can reuse them.
    ''' </summary>
    Dim FontAlpha As Drawing.Font
    Dim FontR As Drawing.Font

    ''' <summary>
    ''' Either the AUStatic passed to Prepare or the one found by FindVert on the model.
    ''' </summary>
    Dim AUStatic As AUStatic

    Friend WithEvents UnitsControl1 As UnitsControl
    Friend WithEvents UnitsControl2 As UnitsControl
    Friend WithEvents UnitsControl3 As UnitsControl
    Friend WithEvents BarInput1 As BarInput

    '''******************************************************************************************************
    ''' <summary>
    ''' Pre-assegnazioni d'uso immediato per le linee di piano richieste
    ''' </summary>
    ''' <remarks>Se KeepContext e' true allora si mantiene la vista corrente delle sezioni</remarks>
    Public Sub Prepare(ByVal pls As TDBPlanLineCollection, Optional ByVal KeepCurrentKinematics_ As Boolean = False, Optional ByVal PlanLineClassification As PlanLineClassificationEnum = PlanLineClassificationEnum.DoNotModify,
                       Optional ByVal Silent As Boolean = False, Optional ByVal NoUi As Boolean = False, Optional aus As AUStatic = Nothing)

        ' Any exception during setup is logged and swallowed, so the form can be left partly
        ' prepared. An empty pls throws at the first access to pls(0).
        Try
            If (Not pls(0).Trace Is Nothing) Then _
                Me.Text = Language.GetFromDictionary("frmPlanLineOutOfPlaneInfo", "Text", "Text", "Controls") _
                            & " | " & pls(0).Trace.wall.GetWallName

            ' Stored first because the zoom, section line and kinematics steps below all test it.
            KeepCurrentKinematics = KeepCurrentKinematics_

            model = pls(0).model
            SuspendEvents = False

            ' With no AUStatic given, the vertical one from the model's elements is used.
            If aus Is Nothing Then
                AUStatic = model.Elements.AUStatics.FindVert
            Else
                AUStatic = aus
            End If

            ' Under the EU regulation type the two menu captions are replaced. Otherwise they keep
            ' their designer text.
            If model.Regulations(model.CurrentRegulation).Type = Regulation.RegulationType.EU Then
                Me.RToolStripMenuItem.Text = "R SD"
                Me.RSLDToolStripMenuItem.Text = "R DL"
            End If

            Me.FontAlpha = Me.AToolStripMenuItem.Font
            Me.FontR = Me.RToolStripMenuItem.Font

            ' Plan zoom is reset only when the current view is not kept, but the section zoom is
            ' always reset.
            If Not KeepCurrentKinematics Then _
                Me.PlanViewZoomFactor = 1.0F

            Me.SectionViewZoomFactor = 1.0F


            Me.SectionPenRW = 4
            Me.SectionPen = New System.Drawing.Pen(Drawing.Color.Red, Me.SectionPenRW) With {.DashStyle = Drawing2D.DashStyle.DashDot}

            ' Each passed line is copied into the form's collection, unhighlighted, and added to
            ' its parent plan's selection after the plan's highlight and selection are cleared.
            Me.PlanLines = New TDBPlanLineCollection
            With pls
                For SectionsIDX = 0 To .Count - 1
                    Dim pl As TDBPlanLine = .TDBPlanLineCollection(SectionsIDX)
                    With pl
                        Me.PlanLines.Add(pl)
                        .Highlighted = False
                        CType(.Parent, TDBPlan).HighlightedLine = Nothing
                        CType(.Parent, TDBPlan).HighlightedFloor = Nothing
                        CType(.Parent, TDBPlan).UnselectAll()
                        CType(.Parent, TDBPlan).SelectedLines.Add(pl)
                        .Selected = True
                    End With
                Next
            End With

            Me.ToolStripProgressBar1.Visible = False
            Me.ToolStripLabel13.Visible = False

            ' Only set when the kinematics are not kept, so a reopened view keeps its section
            ' position.
            If Not KeepCurrentKinematics Then _
                Me.SectionLine = Me.PlanLines(0).GetLength() * 0.5

            If Not NoUi Then
                Dim Thickness As Single

                ' Takes the largest thickness among the lines. With thicknesses 30 and 45 the
                ' interval becomes 0 to 45.0001, so 45 itself lies inside it, and the suggestions
                ' are 45 and 22.5.
                If Me.PlanLines.Count > 0 Then
                    Thickness = Me.PlanLines(0).GetThickness
                    For SectionsIDX = 1 To Me.PlanLines.Count - 1
                        If Me.PlanLines(SectionsIDX).GetThickness > Thickness Then _
                            Thickness = Me.PlanLines(SectionsIDX).GetThickness
                    Next
                End If
                Me.UnitsControl1.PrepareLen(Me.model, UnitsControl.ValidationType.Interval, 0, Thickness + 0.0001)
                Me.UnitsControl1.AddSuggested(Thickness, Language.GetFromDictionary("frmPlanLineOutOfPlaneInfo", "frmPlanLineOutOfPlaneInfo_Msg001"))
                Me.UnitsControl1.AddSuggested(Thickness * 0.5, Language.GetFromDictionary("frmPlanLineOutOfPlaneInfo", "frmPlanLineOutOfPlaneInfo_Msg002"))
                Me.UnitsControl1.CallValidate()
                Me.UnitsControl4.PreparePure(Me.model, UnitsControl.ValidationType.Interval, 0, 1)
                Me.UnitsControl5.PreparePure(Me.model, UnitsControl.ValidationType.Interval, 0, 1)

                ' Position along the line ranges from 0 to the first line's length. Height ranges
                ' from the plan's lower level to its level.
                Me.UnitsControl2.PrepareLen(Me.model, UnitsControl.ValidationType.Interval, 0, Me.PlanLines(0).GetLength())
                Me.UnitsControl3.PrepareLen(Me.model, UnitsControl.ValidationType.Interval, Me.PlanLines(0).ParentPlan.LowerLevel, Me.PlanLines(0).ParentPlan.Level)

                Me.UnitsControl2.SuggestedValues.Clear()
                Me.UnitsControl2.AddSuggested(Me.PlanLines(0).GetLength * 0.5, Language.GetFromDictionary("frmPlanLineOutOfPlaneInfo", "frmPlanLineOutOfPlaneInfo_Msg003"))

                Me.UnitsControl3.SuggestedValues.Clear()
                Me.UnitsControl3.AddSuggested(Me.PlanLines(0).ParentPlan.Level, Language.GetFromDictionary("frmPlanLineOutOfPlaneInfo", "frmPlanLineOutOfPlaneInfo_Msg004"))
                ' The second height suggestion is 50 below the plan level, in the same units as
                ' Level.
                Me.UnitsControl3.AddSuggested(Me.PlanLines(0).ParentPlan.Level - 50, Language.GetFromDictionary("frmPlanLineOutOfPlaneInfo", "frmPlanLineOutOfPlaneInfo_Msg005"))

                Me.UnitsControl8.PreparePure(Me.model, UnitsControl.ValidationType.Interval, 0, 1)
                ' The friction coefficient control starts from the model's default coefficient.
                Me.UnitsControl8.Assign(Me.model.DefaultFrameFrictionCoefficient, True, 6)

                Me.BarInput1.Prepare(BarSection.BarSectionTypeEnum.Phi)

                Me.UnitsControl7.PrepareForcePerSurface(Me.model, UnitsControl.ValidationType.Positive, 0, 1)
                Me.UnitsControl6.PrepareForce(Me.model, UnitsControl.ValidationType.Positive, 0, 1)
                Me.UnitsControl9.PrepareForce(Me.model, UnitsControl.ValidationType.None, 0, 1)

                Me.TieSteelTypes.SetSteelTypesTo(Me.ComboBox1)
            End If

            '=======================================================================================================

            Ties = New TDBOutOfPlaneItemCollection

            ' Ties of all selected lines are merged into one collection of clones.
            For Each pl As TDBPlanLine In PlanLines
                For Each ti As TDBOutOfPlaneItem In pl.Ties
                    Ties.Add(CType(ti, TDBTieOutOfPlaneItem).Clone)
                Next
            Next

            '=======================================================================================================

            FloorAmmors = New TDBOutOfPlaneItemCollection

            ' Before each floor anchor is cloned, any highlighted floor of its plan line's parent
            ' plan is unhighlighted.
            For Each pl As TDBPlanLine In PlanLines
                For Each fa As TDBOutOfPlaneItem In pl.FloorAmmors
                    If CType(fa, TDBFloorOutOfPlaneItem).PlanLine.ParentPlan.HighlightedFloor IsNot Nothing Then
                        CType(fa, TDBFloorOutOfPlaneItem).PlanLine.ParentPlan.HighlightedFloor.Highlighted = False
                    End If
                    FloorAmmors.Add(CType(fa, TDBFloorOutOfPlaneItem).Clone)
                Next
            Next

            '=======================================================================================================

            If Me.PlanControl IsNot Nothing Then
                Dim Plans As TDBPlanCollection
                Plans = Me.PlanControl.Plans
            End If

            '=======================================================================================================

            ReDim PlanLinesAbove(Me.PlanLines.Count - 1)
            ReDim PlanLinesBelow(Me.PlanLines.Count - 1)

            For i = 0 To Me.PlanLines.Count - 1
                PlanLinesAbove(i) = Me.PlanControl.PC_Utility.FindLinesAbove(Me.PlanLines(i))
                PlanLinesBelow(i) = Me.PlanControl.PC_Utility.FindLinesBelow(Me.PlanLines(i))
            Next

            ' Takes the deepest stack. Selected lines with 2, 0 and 1 lines above give
            ' nAboveLevels = 2.
            Me.nAboveLevels = 0
            Me.nBelowLevels = 0
            For i = 0 To Me.PlanLines.Count - 1
                If PlanLinesAbove(i).Count > Me.nAboveLevels Then _
                    Me.nAboveLevels = PlanLinesAbove(i).Count
                If PlanLinesBelow(i).Count > Me.nBelowLevels Then _
                    Me.nBelowLevels = PlanLinesBelow(i).Count
            Next


            ' With zero levels, ReDim to -1 gives empty arrays, so the loops below add nothing.
            ReDim Me.InPlaneFramesAbove(Me.nAboveLevels - 1)
            ReDim Me.OutOfPlaneFramesAbove(Me.nAboveLevels - 1)
            ReDim Me.InPlaneFramesBelow(Me.nBelowLevels - 1)
            ReDim Me.OutOfPlaneFramesBelow(Me.nBelowLevels - 1)

            ' The current level must come first: it creates InPlaneFrames and OutOfPlaneFrames and
            ' resets FrameConfiguration before the other levels run.
            FramesCalculations(Me.PlanLines, PlanLinesLocationEnum.CurrentLevel)

            Dim PlanLinesAtLevel As New TDBPlanLineCollection
            Dim IDX As Integer = 0

            ' Each pass gathers the IDX-th line above every selected line that has one, marks it,
            ' and computes frames for that level slot. With above counts 2 and 1, pass 0 takes
            ' both, pass 1 takes only the first, and pass 2 finds none and exits. The loop
            ' therefore stops when IDX reaches nAboveLevels, inside the bounds of the arrays.
            While True
                PlanLinesAtLevel.Clear()
                For i = 0 To Me.PlanLines.Count - 1
                    If IDX < PlanLinesAbove(i).Count Then
                        PlanLinesAbove(i)(IDX).Mark = True
                        PlanLinesAtLevel.Add(PlanLinesAbove(i)(IDX))
                    End If
                Next
                If PlanLinesAtLevel.Count = 0 Then _
                    Exit While

                FramesCalculations(PlanLinesAtLevel, PlanLinesLocationEnum.Above, IDX)

                IDX += 1
            End While


            ' Same level-by-level grouping for the lines below, using a fresh collection.
            PlanLinesAtLevel = New TDBPlanLineCollection
            IDX = 0

            While True
                PlanLinesAtLevel.Clear()
                For i = 0 To Me.PlanLines.Count - 1
                    If IDX < PlanLinesBelow(i).Count Then
                        PlanLinesBelow(i)(IDX).Mark = True
                        PlanLinesAtLevel.Add(PlanLinesBelow(i)(IDX))
                    End If
                Next
                If PlanLinesAtLevel.Count = 0 Then _
                    Exit While

                FramesCalculations(PlanLinesAtLevel, PlanLinesLocationEnum.Below, IDX)

                IDX += 1
            End While

            '=======================================================================================================

            FrictionRestraints = New TDBOutOfPlaneFrictionRestraintCollection

            For Each pl As TDBPlanLine In PlanLines
                For Each fr As TDBOutOfPlaneFrictionRestraint In pl.FrictionRestraints
                    FrictionRestraints.Add(fr.Clone)
                Next
            Next

            ' Friction restraints are set automatically for the current level and then for each
            ' above and below slot. This runs after all frame collections exist.
            AutoSetFrictionRestraints(PlanLinesLocationEnum.CurrentLevel, 0)
            For i = 0 To Me.nAboveLevels - 1
                AutoSetFrictionRestraints(PlanLinesLocationEnum.Above, i)
            Next
            For i = 0 To Me.nBelowLevels - 1
                AutoSetFrictionRestraints(PlanLinesLocationEnum.Below, i)
            Next

            '=======================================================================================================

            Me.NoRestraint = False

            ' DoNotModify means no classification was given. Then LineClassification, the two buttons and
            ' the label stay as they were.
            If PlanLineClassification <> PlanLineClassificationEnum.DoNotModify Then
                Dim NewText As String
                ' Default label text, kept when the classification matches none of the cases
                ' below.
                NewText = Language.GetFromDictionary("frmPlanLineOutOfPlaneInfo", "frmPlanLineOutOfPlaneInfo_Msg006")

                LineClassification = PlanLineClassification

                Select Case LineClassification
                    Case PlanLineClassificationEnum.Abutment

                        NewText = Language.GetFromDictionary("frmPlanLineOutOfPlaneInfo", "frmPlanLineOutOfPlaneInfo_Msg007")

                        ' Abutment disables both buttons. WithRestraints enables both. Isolated
                        ' enables only ToolStripButton23. WithDiagonal enables only
                        ' ToolStripButton8.
                        Me.ToolStripButton23.Enabled = False
                        Me.ToolStripButton8.Enabled = False

                    Case PlanLineClassificationEnum.WithRestraints

                        NewText = Language.GetFromDictionary("frmPlanLineOutOfPlaneInfo", "frmPlanLineOutOfPlaneInfo_Msg008")

                        Me.ToolStripButton23.Enabled = True
                        Me.ToolStripButton8.Enabled = True

                    Case PlanLineClassificationEnum.Isolated

                        ' Isolated clears the label.
                        NewText = ""
                        Me.ToolStripButton23.Enabled = True
                        Me.ToolStripButton8.Enabled = False

                    Case PlanLineClassificationEnum.WithDiagonal

                        NewText = Language.GetFromDictionary("frmPlanLineOutOfPlaneInfo", "frmPlanLineOutOfPlaneInfo_Msg010")

                        Me.ToolStripButton23.Enabled = False
                        Me.ToolStripButton8.Enabled = True

                End Select
                Me.ToolStripLabel12.Text = NewText
            End If

            ' For each selected line, the scan checks the lines below in reverse index order, then
            ' the line itself, then the lines above in index order. Every line with a Foundation
            ' is added, and xRestraintLevel is overwritten each time.
            Dim RestraintFound As Boolean = False

            Me.RestrainedPlanLines = New TDBPlanLineCollection

            For i = 0 To Me.PlanLines.Count - 1
                For a = Me.PlanLinesBelow(i).Count - 1 To 0 Step -1
                    If Not Me.PlanLinesBelow(i)(a).Foundation Is Nothing Then
                        Me.RestrainedPlanLines.Add(Me.PlanLinesBelow(i)(a))
                        Me.xRestraintLevel = Me.PlanLinesBelow(i)(a).ParentPlan.LowerLevel
                        RestraintFound = True
                    End If
                Next
                If Not Me.PlanLines(i).Foundation Is Nothing Then
                    Me.RestrainedPlanLines.Add(Me.PlanLines(i))
                    Me.xRestraintLevel = Me.PlanLines(i).ParentPlan.LowerLevel
                    RestraintFound = True
                End If
                For a = 0 To Me.PlanLinesAbove(i).Count - 1
                    If Not Me.PlanLinesAbove(i)(a).Foundation Is Nothing Then
                        Me.RestrainedPlanLines.Add(Me.PlanLinesAbove(i)(a))
                        Dim WallId = If(Me.PlanLines(i).Trace IsNot Nothing, Me.PlanLines(i).Trace.wall.Id, Nothing)
                        Me.xRestraintLevel = Me.PlanLinesAbove(i)(a).ParentPlan.LowerLevel
                        RestraintFound = True
                    End If
                Next
            Next

            ' With no foundation on any line examined, the message is shown unless Silent is set.
            ' NoRestraint is raised but preparation continues.
            If Not RestraintFound Then
                If Not Silent Then _
                    ShowMessage.ShowMsg(Language.GetFromDictionary("frmPlanLineOutOfPlaneInfo", "frmPlanLineOutOfPlaneInfo_Msg011"), MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, "3DMacro", False, False, -1)
                Me.NoRestraint = True
            End If

            '=======================================================================================================

            Me.PlanLinesWall = New TDBPlanLineCollection
            ' Gathers every line of the first line's plan that sits on the same wall as that first
            ' line.
            For Each pl As TDBPlanLine In Me.PlanLines(0).ParentPlan.Lines
                If pl.Trace IsNot Nothing AndAlso pl.Trace.wall Is Me.PlanLines(0).Trace.wall _
                    Then Me.PlanLinesWall.Add(pl)
            Next

            '=======================================================================================================

            If Not Me.KeepCurrentKinematics Then _
                Me.SectionViewZoomAll()

            ' Kinematics groups are refreshed before use. When the kinematics are not kept, the
            ' first group is regenerated and the left side is shown.
            RefreshKinematicsGroups()
            If Not Me.KeepCurrentKinematics Then
                GenerateKinematics(Me.KinematicsGroups(0), AUStatic, True)

                Me.ShowKin = KinematicsEnum.Left
                UpdateKinControls()
            End If

            ' FindLevel returns a zero-based index, shown one-based, so index 0 displays as "(1".
            Dim LIDX = model.Levels.FindLevel(Me.PlanLines(0).ParentPlan.Level, False)

            If Not NoUi Then _
                Me.ToolStripButton25.Text = "(" & Trim(Str(LIDX + 1)) & Language.GetFromDictionary("frmPlanLineOutOfPlaneInfo", "frmPlanLineOutOfPlaneInfo_Msg012") &
                BaseLyr.UtilBase.FormatStd(model.CurrentUnits.ConvertFromBase(Me.PlanLines(0).ParentPlan.LowerLevel, DimensionalFiguresLibrary.dfLen)) &
                Language.GetFromDictionary("frmPlanLineOutOfPlaneInfo", "frmPlanLineOutOfPlaneInfo_Msg013") &
                BaseLyr.UtilBase.FormatStd(model.CurrentUnits.ConvertFromBase(Me.PlanLines(0).ParentPlan.Level, DimensionalFiguresLibrary.dfLen)) & " " &
                model.CurrentUnits.Len.Symbol


            '=================================================================================================
            '=================================================================================================
            '=================================================================================================
            ' Lato SX

            If Not NoUi Then

                ' UI refresh runs only with a UI and after the kinematics exist, since the
                ' controls read them.
                Me.FillComboBox()
                Me.UpdateSingleStoreyKinematicsControls()

                If Not Me.KeepCurrentKinematics Then _
                    Me.PlanViewZoomAll()

                Me.SectionViewZoomAll()
            End If

            If Not NoUi Then _
                Me.UpdateControlsForHideKins()

            Me.ToolStripLabel15.Text = model.Regulations(model.CurrentRegulation).GetName()

            Me.GUI_ToolStripLabel.Text = UIConnection.VerString
            ' If the solver DLL is missing and the model uses the x86 solver, the fallback text is
            ' shown instead of the solver version.
            If DLLCaller.SolverDllNotFound AndAlso model.SolverType = Model.SolverTypeEnum.x86 Then
                Me.Solver_ToolStripLabel.Text = Language.GetFromDictionary("MainForm", "ToolStripStatusLabel2", "Text", "Controls")
            Else
                Me.Solver_ToolStripLabel.Text = Language.GetFromDictionary("MainForm", "UpdateStatusBarVersionInfoMsg02") & " " & model.GetSolverVersion(" - " & model.GetSolverType)
            End If

        Catch ex As Exception
            ' Logs the exception on a single line without rethrowing.
            Logger.Log(ex, "", DebugLevel.Exception_Catched_SigleLine, False)
        End Try


    End Sub

    '''******************************************************************************************************
    ''' <summary>
    ''' Determina i telai [fuori e nel piano della linea corrente e riempe le liste di telai
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub FramesCalculations(PlanLines As TDBPlanLineCollection, Optional ByVal PlanLinesLocation As PlanLinesLocationEnum = PlanLinesLocationEnum.CurrentLevel,
                                   Optional ByVal index As Integer = 0)

        ' The target lists depend on the location. CurrentLevel replaces the form's two fields.
        ' Above and Below fill slot index of the matching arrays, so index must be within the size
        ' set by Prepare.
        Dim InPlaneFramesList As TDBOutOfPlaneFrameCollection = Nothing
        Dim OutOfPlaneFramesList As TDBOutOfPlaneFrameCollection = Nothing

        Select Case PlanLinesLocation
            Case PlanLinesLocationEnum.CurrentLevel
                InPlaneFrames = New TDBOutOfPlaneFrameCollection
                OutOfPlaneFrames = New TDBOutOfPlaneFrameCollection
                InPlaneFramesList = InPlaneFrames
                OutOfPlaneFramesList = OutOfPlaneFrames

                FrameConfiguration = FrameConfigurationEnum.NoFrames

            Case PlanLinesLocationEnum.Above
                Me.InPlaneFramesAbove(index) = New TDBOutOfPlaneFrameCollection
                Me.OutOfPlaneFramesAbove(index) = New TDBOutOfPlaneFrameCollection
                InPlaneFramesList = Me.InPlaneFramesAbove(index)
                OutOfPlaneFramesList = Me.OutOfPlaneFramesAbove(index)

            Case PlanLinesLocationEnum.Below
                Me.InPlaneFramesBelow(index) = New TDBOutOfPlaneFrameCollection
                Me.OutOfPlaneFramesBelow(index) = New TDBOutOfPlaneFrameCollection
                InPlaneFramesList = Me.InPlaneFramesBelow(index)
                OutOfPlaneFramesList = Me.OutOfPlaneFramesBelow(index)

            Case Else
                ' Any other location raises runtime error 200.
                Error 200

        End Select

        For Each pl As TDBPlanLine In PlanLines
            ' WithColums is cleared first and set again only if some column of the parent plan is
            ' attached to this line.
            pl.WithColums = False
            If Not pl.Trace Is Nothing Then
                For Each gf As TDBGeometryFrame In pl.Trace.GFrames
                    Dim p1 As TDBPoint = Nothing

                    ' Every frame of the line's own trace except in-plane columns goes to the
                    ' in-plane list with no point. This can include frames classed OutOfPlane,
                    ' which n2 counts below.
                    Dim Position As TDBOutOfPlaneFrame.PositionEnum = out_of_plane_frame_position(pl, gf)
                    ' In-plane column frames of the trace are skipped here; the scan goes on with
                    ' the later frames of the same trace.
                    If Position = TDBOutOfPlaneFrame.PositionEnum.InPlaneColumn Then
                        Continue For
                    End If

                    If Not p1 Is Nothing Then
                        InPlaneFramesList.Add(New TDBOutOfPlaneFrame(gf, Position, p1.Point, False))
                    Else
                        InPlaneFramesList.Add(New TDBOutOfPlaneFrame(gf, Position, Nothing, False))
                    End If
                Next
            End If

            ' Columns attached to the line are added as in-plane column frames, located at the x
            ' and y of the column frame's first node with z 0.
            For Each col As TDBColumn In pl.ParentPlan.Columns
                If col.IsAttachedTo(pl) Then
                    Dim p1 As TDBPoint = New TDBPoint(col.Frame.Node(0).x, col.Frame.Node(0).y, 0, False)

                    pl.WithColums = True

                    InPlaneFramesList.Add(New TDBOutOfPlaneFrame(col.Frame.GeometryFrame,
                        TDBOutOfPlaneFrame.PositionEnum.InPlaneColumn,
                        p1.Point, False))

                End If
            Next col
        Next

        ' Out-of-plane frames from the traces of the neighbouring lines form the out-of-plane
        ' list. Frames from left lines are created with True as the last argument, and those from
        ' right lines with False.
        For Each pl As TDBPlanLine In PlanLines
            If Not pl.LeftLines Is Nothing Then
                For Each pl2 As TDBPlanLine In pl.LeftLines
                    If Not pl2.Trace Is Nothing AndAlso Not pl2.Trace.GFrames Is Nothing Then
                        For Each gf As TDBGeometryFrame In pl2.Trace.GFrames
                            If out_of_plane_frame_position(pl2, gf) = TDBOutOfPlaneFrame.PositionEnum.OutOfPlane Then
                                OutOfPlaneFramesList.Add(New TDBOutOfPlaneFrame(gf, TDBOutOfPlaneFrame.PositionEnum.OutOfPlane, Nothing, True))
                            End If
                        Next
                    End If
                Next
            End If

            If Not pl.RightLines Is Nothing Then
                For Each pl2 As TDBPlanLine In pl.RightLines
                    If Not pl2.Trace Is Nothing AndAlso Not pl2.Trace.GFrames Is Nothing Then
                        For Each gf As TDBGeometryFrame In pl2.Trace.GFrames
                            If out_of_plane_frame_position(pl2, gf) = TDBOutOfPlaneFrame.PositionEnum.OutOfPlane Then
                                OutOfPlaneFramesList.Add(New TDBOutOfPlaneFrame(gf, TDBOutOfPlaneFrame.PositionEnum.OutOfPlane, Nothing, False))
                            End If
                        Next
                    End If
                Next
            End If
        Next

        ' n1, n2 and n3 count the in-plane list's column, out-of-plane and diagonal entries, and
        ' the configuration below is chosen from them.
        Dim n1 As Integer = 0
        Dim n2 As Integer = 0
        Dim n3 As Integer = 0

        For Each f As TDBOutOfPlaneFrame In InPlaneFramesList
            If f.Position = TDBOutOfPlaneFrame.PositionEnum.InPlaneColumn Then
                n1 += 1
            End If
            If f.Position = TDBOutOfPlaneFrame.PositionEnum.OutOfPlane Then
                n2 += 1
            End If
            If f.Position = TDBOutOfPlaneFrame.PositionEnum.InPlaneDiagonal Then
                n3 += 1
            End If
        Next

        ' Columns together with out-of-plane frames give a roof truss, with or without truss
        ' depending on whether neighbours supplied any frames. For example, n1 = 2, n2 = 1 and no
        ' neighbour frames give RoofTrussWithOutTruss. Out-of-plane frames alone give Truss or
        ' WithTruss, and diagonals alone give Diagonals. Otherwise the earlier value stays.
        If n1 > 0 And n2 > 0 Then
            If OutOfPlaneFramesList.Count = 0 Then
                FrameConfiguration = FrameConfigurationEnum.RoofTrussWithOutTruss
            Else
                FrameConfiguration = FrameConfigurationEnum.RoofTrussWithTruss
            End If
        ElseIf n2 > 0 Then
            If OutOfPlaneFramesList.Count = 0 Then
                FrameConfiguration = FrameConfigurationEnum.Truss
            Else
                FrameConfiguration = FrameConfigurationEnum.WithTruss
            End If
        ElseIf n3 > 0 Then
            FrameConfiguration = FrameConfigurationEnum.Diagonals
        End If

        ' If any line in this group has AutoSingleStoreyKinematics, all of the group's lines get
        ' SingleStoreyKinematics set to whether FrameConfiguration is a roof truss value. When
        ' this call found no frames, that value can be the one left by an earlier call.
        Dim BHKO_OldMethodK As Boolean = False
        For Each pl As TDBPlanLine In PlanLines
            If pl.AutoSingleStoreyKinematics Then
                BHKO_OldMethodK = True
                Exit For
            End If
        Next
        If BHKO_OldMethodK Then
            If FrameConfiguration = FrameConfigurationEnum.RoofTrussWithOutTruss _
            Or FrameConfiguration = FrameConfigurationEnum.RoofTrussWithTruss Then
                For Each pl As TDBPlanLine In PlanLines
                    pl.SingleStoreyKinematics = True
                Next
            Else
                For Each pl As TDBPlanLine In PlanLines
                    pl.SingleStoreyKinematics = False
                Next
            End If
        End If

    End Sub

End Class
