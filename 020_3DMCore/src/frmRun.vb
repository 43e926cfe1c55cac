' Sets up a solver-run window for one model and turns the user's choices back into execution flags
' on its analyses. Prepare(m, ...) loads the quick-run list and settles leftover last-state and
' output files with the model in a loop. It then builds the grid: one row per listed static
' analysis, then one for the modal analysis, then one per dynamic analysis. Each row's Tag holds
' its analysis and each analysis's RunRow points back to its row, and check changes are held off
' by SuspendCheckEvent meanwhile. UpdateModel later clears every flag and re-sets it from the
' yellow cells of those rows, counting them in AnalysesCounter. applyTheme fills the image fields
' that Prepare assigns to buttons right after calling it.
Imports lang3dm

Imports System.IO
Imports ReportBase
Imports Res3dm.Hazard
Imports BaseLyr


Partial Public Class frmRun
    Inherits ThemeManagementUI.FormBase
#Region "Form Controls _______________________________________________________-"
       Public Sub applyTheme()
        ' Runs only when a custom theme is active; otherwise control colours and the loadImage,
        ' closeImage and playImage fields keep their current values, and Prepare still assigns
        ' those fields to buttons.
        If ThemeManagementUI.ColorManagement.ApplyCustomTheme Then
            Dim theme = ThemeManagementUI.ColorManagement.Theme
            ThemeManagementUI.ColorManagement.ApplyThemeToControl(Me, True, True)
            ToolStripButton1.ImageTransparentColor = Color.Azure
            ToolStripButton1.Image = theme.Run_Icon_16
            ToolStripButton10.ImageTransparentColor = Color.Transparent
            ToolStripButton10.Image = theme.Open_Icon_16
            ' The load, close and play images are only stored in fields here; Prepare puts
            ' loadImage and closeImage on ToolStripButton13 and ToolStripButton12 after calling
            ' this method.
            loadImage = theme.Theme_Loads_Icon_16
            ToolStripButton13.ImageTransparentColor = Color.Transparent
            solveriterFile_tsb.ImageTransparentColor = Color.Transparent
            solveriterFile_tsb.Image = theme.Open_Icon_16
            ToolStripButton11.ImageTransparentColor = Color.Transparent
            ToolStripButton11.Image = theme.PropBox_Icon_16
            closeImage = theme.Close_Icon_16
            ToolStripButton16.ImageTransparentColor = Color.Transparent
            ToolStripButton16.Image = theme.SelectAll_Icon_16
            ToolStripButton17.ImageTransparentColor = Color.Transparent
            ToolStripButton17.Image = theme.SelectNone_Icon_16
            playImage = theme.Play_Icon_100

            ToolStripDropDownButton1.ImageTransparentColor = Color.Transparent
            ToolStripDropDownButton1.Image = theme.CopyAllObj_Icon_16
            TutteXToolStripMenuItem.ImageTransparentColor = Color.Transparent
            TutteXToolStripMenuItem.Image = theme.CopyAllObj_Icon_16
            TutteYToolStripMenuItem.ImageTransparentColor = Color.Transparent
            TutteYToolStripMenuItem.Image = theme.CopyAllObj_Icon_16
            TutteMassaToolStripMenuItem.ImageTransparentColor = Color.Transparent
            TutteMassaToolStripMenuItem.Image = theme.CopyAllObj_Icon_16
            TuttePseudotriangolareToolStripMenuItem.ImageTransparentColor = Color.Transparent
            TuttePseudotriangolareToolStripMenuItem.Image = theme.CopyAllObj_Icon_16
            XMassaToolStripMenuItem.ImageTransparentColor = Color.Transparent
            XMassaToolStripMenuItem.Image = theme.CopyAllObj_Icon_16
            YMassaToolStripMenuItem.ImageTransparentColor = Color.Transparent
            YMassaToolStripMenuItem.Image = theme.CopyAllObj_Icon_16
            XPseudotriangolasToolStripMenuItem.ImageTransparentColor = Color.Transparent
            XPseudotriangolasToolStripMenuItem.Image = theme.CopyAllObj_Icon_16
            YPseudotriangolareToolStripMenuItem.ImageTransparentColor = Color.Transparent
            YPseudotriangolareToolStripMenuItem.Image = theme.CopyAllObj_Icon_16

            AnalisiPushoverToolStripMenuItem.ForeColor = theme.SelectedForeground
            AnalisiDinamicheToolStripMenuItem.ForeColor = theme.SelectedForeground
            CalcoloDiModiEFrequenzeToolStripMenuItem.ForeColor = theme.SelectedForeground
            AnalisiPushoverToolStripMenuItem.ForeColor = theme.SelectedForeground

            Label3.ForeColor = theme.SelectedForeground
            Label4.ForeColor = theme.SelectedForeground
            Label23.ForeColor = theme.SelectedForeground
            Label2.ForeColor = theme.SelectedForeground
            Label1.ForeColor = theme.SelectedForeground
            Label21.ForeColor = theme.SelectedForeground
            ToolStripLabel2.ForeColor = theme.SelectedForeground


        End If
    End Sub

    ''' <summary>
    ''' Returns False when the user aborts the last-state or output-file checks, before the grid is
    ''' built; otherwise fills every control from the model and returns True. AnalysisToCheck
    ''' pre-selects direction and shape controls, and AutoRun_ is kept in AutoRun for later use.
    ''' </summary>
    Public Function Prepare(ByVal m As Model, ByVal localui_ As LocalUI, ByVal reps As FormatRepositories, Optional ByVal AnalysisToCheck As AUStatic = Nothing, Optional ByVal AutoRun_ As Boolean = False) As Boolean

        '1. Init
        model = m
        localui = localui_
        Me.FormatRepositories = reps

        ToolStripButton12.ImageTransparentColor = Color.Magenta
        ' Must run before the two image assignments below, since it sets the loadImage and
        ' closeImage fields they read.
        applyTheme()

        ToolStripButton13.Image = loadImage
        ToolStripButton12.Image = closeImage
        ToolStripButton13.ImageScaling = ToolStripItemImageScaling.None



        ' Index 0 is a localized text entry, followed by the three built-in quick-run sets and
        ' then those from each third-party model; a model returning Nothing adds none. Selecting
        ' index 0 leaves no set chosen by default.
        With cbQuickRunSet
            .Items.Clear()
            .Items.Add(lang3dm.Language.GetFromDictionary("frmRun", "frmRun_Msg001"))
            .Items.Add(New QuickRunSet_Pushover(model))
            .Items.Add(New QuickRunSet_PushoverNoEcc(model))
            .Items.Add(New QuickRunSet_NotSeismic(model))

            For Each tpm In model.ThirdPartyModels
                Dim qrss = tpm.GetQuickRunSets
                If qrss IsNot Nothing Then
                    For Each qrs In qrss
                        .Items.Add(qrs)
                    Next
                End If
            Next

            .SelectedIndex = 0
        End With


        '2. We will need a faster way to get to groups
        RemoteGroup = Nothing

        'This will suspends check event 
        SuspendCheckEvent = True

        'This will suspends check events for simple checkboxes
        SuspendSimpleCheckBoxes = False

        'Set options of autorun
        AutoRun = AutoRun_

        'Set form text
        Me.Text = "3DMacro Solver | " & model.Name

        'Set modal analysis name
        If model.Elements.AUModal Is Nothing Then
            ' Modal label text: no modal analysis gives one message, exactly one mode gives
            ' another, and otherwise the count sits between two messages, e.g. NumModes = 3 gives
            ' Msg004 & "3" & Msg005, because Str(3) is " 3" and Trim drops the leading space.
            Label24.Text = lang3dm.Language.GetFromDictionary("frmRun", "frmRun_Msg002")
        Else
            If model.Elements.AUModal.NumModes = 1 Then
                Label24.Text = lang3dm.Language.GetFromDictionary("frmRun", "frmRun_Msg003")
            Else
                Label24.Text = lang3dm.Language.GetFromDictionary("frmRun", "frmRun_Msg004") & Trim(Str(model.Elements.AUModal.NumModes)) & lang3dm.Language.GetFromDictionary("frmRun", "frmRun_Msg005")
            End If
        End If

        CheckBox3.Visible = True
        CheckBox3.Checked = model.SolverDetailedOutput
        ' The work-file and second tool buttons are shown only in the OneOfUs execution mode.
        If BaseLyr.BaseMain.ExecutionMode = BaseLyr.BaseMain.ExecutionModeType.OneOfUs Then
            ToolStripButton10.Visible = True
            ToolStripButton2.Visible = True
        Else
            ToolStripButton10.Visible = False
            ToolStripButton2.Visible = False
        End If
        ToolStripButton1.Enabled = True
        Button2.Enabled = True
        CheckBox8.Visible = True
        CheckBox8.Checked = model.SearchLability
        CheckBox7.Checked = model.DontStopAnalysisAtLimitStates
        AdvancedSettings = False
        SuspendAdvancedSettingsUpdate = False

        'Update analyses
        model.UpdateSimpleAnalyses()

        'Check analyses
        While True

            ' Loop over the model's checks: last-state result 0 aborts Prepare, 1 opens the
            ' work-directory dialog and repeats, 2 removes the last states and repeats, and 3 or
            ' any other value goes on to the output-file check.
            Select Case model.CheckAnalysesLastState(False)

                Case 0
                    Return False
                Case 1
                    Dim f As New frmWorkDir
                    f.Prepare(model)
                    f.ShowDialog(Me)
                    f.Dispose()
                    Continue While
                Case 2
                    model.RemoveAnalysesLastState()
                    Continue While
                Case 3
            End Select

            ' Output-file result -1, 3 or any unlisted value leaves the loop; 0 aborts Prepare; 1
            ' and 2 handle the files and then restart from the last-state check, so the loop ends
            ' only by Exit While or Return False.
            Select Case model.CheckAnalysesOutFiles(False)

                Case -1, 3
                    Exit While

                Case 0
                    Return False
                Case 1
                    Dim f As New frmWorkDir
                    f.Prepare(model)
                    f.ShowDialog(Me)
                    f.Dispose()
                Case 2
                    model.RemoveAnalysesOutFiles()
                Case Else
                    Exit While
            End Select
        End While


        '1. Update analyses
        For Each ana As Analysis In model.Elements.Analyses
            ' Every execution flag is cleared first, so the check column below starts from a known
            ' state.
            ana.ToBeExecuted = False
        Next
        For Each ana As Analysis In model.Elements.AUStatics
            CType(ana, AUStatic).SetNotToBeExecuted()
        Next


        Dim CounterBased As Integer = 0


        '1.a.1. Check if static solution includes p_x = 0 and p_x_e = 0 SLU
        If model.Elements.AUStatics.ContainsSLUSLE Then

            Label4.Visible = True
            CheckedListBox1.Visible = True
            CheckedListBox1.Items.Clear()

            For Each staticwass As AUStatic In model.Elements.AUStatics
                staticwass.ToStringMode = AUStatic.ToStringEnum.GeneratedCount
                If staticwass.IsStaticSLUSLE AndAlso staticwass.Generated = False Then CheckedListBox1.Items.Add(staticwass, False)
            Next

        Else
            Label4.Visible = False
            CheckedListBox1.Visible = False
        End If


        '1.a.2  Write static and dynamic analyses on DataGridView()
        CType(DataGridView1.Columns.Item(4), ProgressColumn).SetWorkCompleted()
        CType(DataGridView1.Columns.Item(5), ProgressColumn).SetWorkCompleted()

        DataGridView1.Rows.Clear()



        'Groupbox 9 verifica se ci sono gruppi
        GroupBox9.Enabled = False
        CheckBox10.Enabled = False
        CheckBox12.Enabled = False
        CheckBox11.Enabled = False

        For Each staticwass As AUStatic In model.Elements.AUStatics

            ' Grid rows are made for statics that are not SLU/SLE, or whose load combination is
            ' not to be generated; the group checkboxes below still look at every static.
            If staticwass.IsStaticSLUSLE = False OrElse staticwass.LoadCombination.ToGenerate = False Then

                'Insert a row
                DataGridView1.Rows.Add()
                Dim Index As Integer
                Index = DataGridView1.Rows.Count - 1
                Dim rowAus As DataGridViewRow = DataGridView1.Rows(Index)
                rowAus.Tag = staticwass
                rowAus.Tag = staticwass
                staticwass.RunRow = rowAus

                'Name
                DataGridView1.Item(1, Index).Value = staticwass.Name


                'Shape
                If staticwass.AUAnalysisType = Analysis.AUAnalysisTypeEnum.SeismicOrDynamic Then

                    DataGridView1.Item(2, Index).Value = staticwass.DirectionName
                    DataGridView1.Item(3, Index).Value = staticwass.ShapeMenuText
                    DataGridView1.Item(2, Index).Style.BackColor = Color.White
                    DataGridView1.Item(3, Index).Style.BackColor = Color.White

                Else

                    DataGridView1.Item(2, Index).Value = staticwass.DirectionName
                    DataGridView1.Item(3, Index).Value = ""
                    DataGridView1.Item(2, Index).Style.BackColor = Color.White
                    DataGridView1.Item(3, Index).Style.BackColor = Color.LightGray

                End If

                'Status Common
                Dim edit As Integer
                Dim status As Integer
                Dim statusVer As Analysis.AUExecutionStateType
                Dim strStatus As String
                ' GetStatusString also returns the edit, status and verification values by
                ' reference; edit = 0 gives light green, edit > 0 light yellow, and a negative
                ' edit leaves white.
                strStatus = staticwass.GetStatusString(edit, status, statusVer)
                DataGridView1.Item(6, Index).Value = strStatus
                Dim Color_ As Color
                Color_ = Color.White
                If edit = 0 Then Color_ = Color.LightGreen
                If edit > 0 Then Color_ = Color.LightYellow
                DataGridView1.Item(6, Index).Style.BackColor = Color_


                'Forces Analysis
                Dim ana As Analysis
                If staticwass.ForceAnalysis IsNot Nothing Then

                    ana = staticwass.ForceAnalysis
                    ana.RunRow = rowAus
                    DataGridView1.Item(4, Index).Value = ana.StatusString(BaseLyr.UtilBase.AnalysisStatusStringType.Short)
                    ' Light yellow unless the analysis has run, to the end or stopped early,
                    ' which gives light green.
                    Color_ = Color.LightYellow
                    If ana.CurrentState = Analysis.anExec Then Color_ = Color.LightGreen
                    If ana.CurrentState = Analysis.anIncomplete Then Color_ = Color.LightGreen
                    DataGridView1.Item(4, Index).Style.BackColor = Color_

                End If

                'Displacement Analysis
                If staticwass.DisplacementAnalysis IsNot Nothing Then

                    ana = staticwass.DisplacementAnalysis
                    ana.RunRow = rowAus
                    DataGridView1.Item(5, Index).Value = ana.StatusString(BaseLyr.UtilBase.AnalysisStatusStringType.Short)
                    Color_ = Color.LightYellow
                    If ana.CurrentState = Analysis.anExec Then Color_ = Color.LightGreen
                    If ana.CurrentState = Analysis.anIncomplete Then Color_ = Color.LightGreen
                    DataGridView1.Item(5, Index).Style.BackColor = Color_

                Else
                    ' With no displacement analysis, column 5 shows a localized message on grey.
                    DataGridView1.Item(5, Index).Value = lang3dm.Language.GetFromDictionary("frmRun", "frmRun_Msg006")
                    DataGridView1.Item(5, Index).Style.BackColor = Color.LightGray
                End If

                'Check
                Dim x, y As Boolean
                x = False
                y = False
                ' Column 0 is ticked when either sub-analysis is flagged ToBeExecuted; a missing
                ' sub-analysis counts as not flagged.
                If staticwass.ForceAnalysis IsNot Nothing AndAlso staticwass.ForceAnalysis.ToBeExecuted Then x = True
                If staticwass.DisplacementAnalysis IsNot Nothing AndAlso staticwass.DisplacementAnalysis.ToBeExecuted Then y = True
                If x Or y Then
                    DataGridView1.Item(0, Index).Value = True
                Else
                    DataGridView1.Item(0, Index).Value = False
                End If
            End If

            ' Group checkboxes were all disabled above, so only the codes actually present end up
            ' enabled: first goes to CheckBox10, second to CheckBox12, third to CheckBox11, each
            ' captioned with its group name.
            If staticwass.IsInGroup Then
                GroupBox9.Enabled = True
                If staticwass.CodeNumber = AUStatic.CodeNumberEnum.first Then
                    CheckBox10.Enabled = True
                    CheckBox10.Text = staticwass.GroupName
                End If
                If staticwass.CodeNumber = AUStatic.CodeNumberEnum.second Then
                    CheckBox12.Enabled = True
                    CheckBox12.Text = staticwass.GroupName
                End If
                If staticwass.CodeNumber = AUStatic.CodeNumberEnum.third Then
                    CheckBox11.Enabled = True
                    CheckBox11.Text = staticwass.GroupName
                End If
            End If
        Next

        '1.b.1  Write dynamic analysis on DataGridView()
        Dim modal As AUModal = model.Elements.AUModal

        ' The single modal row is always appended after all static rows.
        DataGridView1.Rows.Add()
        Dim Index_ As Integer
        Index_ = DataGridView1.Rows.Count - 1
        Dim rowAus_ As DataGridViewRow = DataGridView1.Rows(Index_)
        rowAus_.Tag = modal
        modal.RunRow = rowAus_


        'Name

        If modal.NumModes = 1 Then
            ' The modal analysis's Name is overwritten with a localized name; for NumModes = 5 it
            ' becomes Msg009 & " (5" & Msg010.
            modal.Name = lang3dm.Language.GetFromDictionary("frmRun", "frmRun_Msg007") & lang3dm.Language.GetFromDictionary("frmRun", "frmRun_Msg008")
            DataGridView1.Item(1, Index_).Value = modal.Name
        Else
            modal.Name = lang3dm.Language.GetFromDictionary("frmRun", "frmRun_Msg009") & " (" & Trim(Str(modal.NumModes)) & lang3dm.Language.GetFromDictionary("frmRun", "frmRun_Msg010")
            DataGridView1.Item(1, Index_).Value = modal.Name
        End If

        'Shape
        DataGridView1.Item(2, Index_).Value = ""
        DataGridView1.Item(3, Index_).Value = ""
        DataGridView1.Item(2, Index_).Style.BackColor = Color.LightGray
        DataGridView1.Item(3, Index_).Style.BackColor = Color.LightGray

        'Status Common
        Dim edit_ As Integer
        Dim status_ As Integer
        Dim statusVer_ As Analysis.AUExecutionStateType
        Dim strStatus_ As String
        strStatus_ = modal.GetStatusString(edit_, status_, statusVer_)
        DataGridView1.Item(6, Index_).Value = strStatus_
        Dim Color__ As Color
        Color__ = Color.White
        If edit_ = 0 Then Color__ = Color.LightGreen
        If edit_ > 0 Then Color__ = Color.LightYellow
        DataGridView1.Item(6, Index_).Style.BackColor = Color__

        'Analysis 
        DataGridView1.Item(4, Index_).Value = modal.StatusString(BaseLyr.UtilBase.AnalysisStatusStringType.Short)
        Color__ = Color.LightYellow
        If modal.CurrentState = Analysis.anExec Then Color__ = Color.LightGreen
        If modal.CurrentState = Analysis.anIncomplete Then Color__ = Color.LightGreen
        DataGridView1.Item(4, Index_).Style.BackColor = Color__

        'Displacement Analysis

        DataGridView1.Item(5, Index_).Value = lang3dm.Language.GetFromDictionary("frmRun", "frmRun_Msg011")
        DataGridView1.Item(5, Index_).Style.BackColor = Color.LightGray

        'Check
        Dim x_, y_ As Boolean
        ' The modal row's tick follows only its own ToBeExecuted flag.
        x_ = modal.ToBeExecuted
        y_ = False
        If x_ Or y_ Then
            DataGridView1.Item(0, Index_).Value = True
        Else
            DataGridView1.Item(0, Index_).Value = False
        End If

        '1.c.  Write dynamic analyses on DataGridView()
        For Each dyn As AUDynamic In model.Elements.AUDynamics


            DataGridView1.Rows.Add()
            Dim IndexOK As Integer
            IndexOK = DataGridView1.Rows.Count - 1
            Dim rowAus__ As DataGridViewRow = DataGridView1.Rows(IndexOK)
            rowAus__.Tag = dyn
            dyn.RunRow = rowAus__


            'Name
            DataGridView1.Item(1, IndexOK).Value = dyn.Name
            DataGridView1.Item(2, IndexOK).Value = ""
            DataGridView1.Item(3, IndexOK).Value = ""
            DataGridView1.Item(2, IndexOK).Style.BackColor = Color.LightGray
            DataGridView1.Item(3, IndexOK).Style.BackColor = Color.LightGray

            'Status Common
            Dim edit_2 As Integer
            Dim status_2 As Integer
            Dim statusVer_2 As Analysis.AUExecutionStateType
            Dim strStatus_2 As String
            strStatus_2 = dyn.GetStatusString(edit_2, status_2, statusVer_2)
            DataGridView1.Item(6, IndexOK).Value = strStatus_2
            Dim Color___ As Color = Color.White
            If edit_2 = 0 Then Color___ = Color.LightGreen
            If edit_2 > 0 Then Color___ = Color.LightYellow
            DataGridView1.Item(6, IndexOK).Style.BackColor = Color___
            'Analysis 
            DataGridView1.Item(4, IndexOK).Value = dyn.StatusString(BaseLyr.UtilBase.AnalysisStatusStringType.Short)
            Color___ = Color.LightYellow
            If dyn.CurrentState = Analysis.anExec Then Color___ = Color.LightGreen
            If dyn.CurrentState = Analysis.anIncomplete Then Color___ = Color.LightGreen
            DataGridView1.Item(4, IndexOK).Style.BackColor = Color___
            'Displacement Analysis

            DataGridView1.Item(5, IndexOK).Value = lang3dm.Language.GetFromDictionary("frmRun", "frmRun_Msg012")
            DataGridView1.Item(5, IndexOK).Style.BackColor = Color.LightGray

            x_ = True
            y_ = False
            ' Dynamic rows are always ticked here, whatever their ToBeExecuted flag.
            DataGridView1.Item(0, IndexOK).Value = True
            Dim i, bb As Integer

            Dim c As Integer
            ' Resets the text colour of every cell in every row built so far to black. Since it
            ' runs once per dynamic analysis, the last pass covers the whole grid; with no dynamic
            ' analyses it never runs.
            c = DataGridView1.RowCount() - 1
            i = 0
            While i <= c
                For bb = 0 To DataGridView1.ColumnCount - 1
                    DataGridView1.Item(bb, i).Style.ForeColor = Color.Black
                Next bb
                i = i + 1
            End While

        Next

        ' Check events are allowed again only after every row exists and its tick has been set.
        SuspendCheckEvent = False

        'Se esiste uno stato ultimo in classi di analisi, ristabilisci N quando presente

        For Each staticwass As AUStatic In model.Elements.AUStatics

            ' N takes the last Vz value of the displacement response when that analysis has run
            ' and has a response, otherwise of the force response. When a displacement analysis
            ' exists but has not run, N is left unchanged rather than taken from the force
            ' analysis; only a static with neither analysis gets 0.
            If staticwass.DisplacementAnalysis IsNot Nothing Then
                If staticwass.DisplacementAnalysis.CurrentState <> Analysis.anNotExec And staticwass.DisplacementAnalysis.AnalysisResponse IsNot Nothing Then
                    staticwass.N = staticwass.DisplacementAnalysis.AnalysisResponse.Vz.LastData
                End If
            ElseIf staticwass.ForceAnalysis IsNot Nothing Then
                If staticwass.ForceAnalysis.CurrentState <> Analysis.anNotExec And staticwass.ForceAnalysis.AnalysisResponse IsNot Nothing Then
                    staticwass.N = staticwass.ForceAnalysis.AnalysisResponse.Vz.LastData
                End If
            Else
                staticwass.N = 0
            End If

        Next

        '2. Prepare frmRun controls
        SplitContainer4.Panel2Collapsed = True  ' false = prima forza del solutore 

        ' No analysis is current when the form opens; the type is reset to Unknown along with the
        ' static and modal references.
        CurrentAnalysis = Nothing
        CurrentAnalysisType = frmRun.CurrentAnalysisTypeEnum.Unknown
        CurrentAUStatic = Nothing
        CurrentAUModal = Nothing

        ' Default selections: the first direction axis, the positive sign, the Group2 shape, and
        ' the plain shape without eccentricity variants.
        CbDivider = 1
        RadioButton1.Checked = True
        RadioButton5.Checked = True
        RadioButton8.Checked = True
        CheckBox6.Checked = True
        CheckBox4.Checked = False
        CheckBox5.Checked = False
        CheckBox2.Checked = False
        CheckBox17.Checked = True

        PrepareControlsForSimpleView(False)
        SetGridFromSimple(-1, False, False, False)

        If AnalysisToCheck IsNot Nothing Then

            'Check analyses type
            If AnalysisToCheck.AUAnalysisType = Analysis.AUAnalysisTypeEnum.SeismicOrDynamic Then


                'Check Direction
                Select Case AnalysisToCheck.Direction

                    Case AUStatic.DirectionType.PositiveX
                        RadioButton2.Checked = True
                        RadioButton5.Checked = True
                    Case AUStatic.DirectionType.NegativeX
                        RadioButton6.Checked = True
                        RadioButton2.Checked = True
                    Case AUStatic.DirectionType.PositiveY
                        RadioButton5.Checked = True
                        RadioButton3.Checked = True
                    Case AUStatic.DirectionType.NegativeY
                        RadioButton3.Checked = True
                        RadioButton6.Checked = True
                End Select

                'Check Shape
                Select Case AnalysisToCheck.Shape

                    Case AUStatic.ShapeType.Group2
                        RadioButton8.Checked = True
                        CheckBox6.Checked = True
                        CheckBox4.Checked = False
                        CheckBox5.Checked = False
                    Case AUStatic.ShapeType.Group2PositiveE
                        RadioButton8.Checked = True
                        CheckBox6.Checked = False
                        CheckBox4.Checked = True
                        CheckBox5.Checked = False
                    Case AUStatic.ShapeType.Group2NegativeE
                        RadioButton8.Checked = True
                        CheckBox6.Checked = False
                        CheckBox4.Checked = False
                        CheckBox5.Checked = True

                    Case AUStatic.ShapeType.Group1
                        RadioButton9.Checked = True
                        CheckBox6.Checked = True
                        CheckBox4.Checked = False
                        CheckBox5.Checked = False
                    Case AUStatic.ShapeType.Group1PositiveE
                        RadioButton9.Checked = True
                        CheckBox6.Checked = False
                        CheckBox4.Checked = True
                        CheckBox5.Checked = False
                    Case AUStatic.ShapeType.Group1NegativeE
                        RadioButton9.Checked = True
                        CheckBox6.Checked = False
                        CheckBox4.Checked = False
                        CheckBox5.Checked = True

                End Select
            End If

        End If
        ' And evaluates both sides, so UpdateAnalysisCount always runs; CheckBox2 is ticked only
        ' when it returns exactly 1 and the form is either auto-running or given an analysis to
        ' check.
        If UpdateAnalysisCount() = 1 And (AutoRun Or AnalysisToCheck IsNot Nothing) Then
            CheckBox2.Checked = True
        End If


        ' The tick column sizes to its contents while every other column shares the remaining
        ' width.
        DataGridView1.Columns.Item(0).AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        For i = 1 To DataGridView1.Columns.Count - 1
            DataGridView1.Columns.Item(i).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        Next


        ' The flag is raised only around this programmatic change, so the exclusive-mode checkbox
        ' is hidden and unchecked without acting as a user change.
        SuspendCheckEvent = True
        CheckBoxSolverExclusiveMode.Checked = False
        CheckBoxSolverExclusiveMode.Visible = False
        SuspendCheckEvent = False

        ' The data-file button and label are shown only when the model reports GetOneOfUs.
        solveriterFile_tsb.Visible = model.GetOneOfUs()
        dataFile_tsl.Visible = model.GetOneOfUs()
        dataFile_tsl.Text = "No File selected"

        Return True

    End Function
    ''' <summary>
    ''' Resets the form to an empty state with no model: run buttons are left disabled, the first
    ''' split panel is shown and the fourth container's first panel is collapsed.
    ''' </summary>
    Public Sub Prepare()

        model = Nothing

        RemoteGroup = Nothing

        'This suspends check event
        SuspendCheckEvent = True


        ToolStripButton1.Enabled = True
        Button2.Enabled = True

        SplitContainer1.Panel1Collapsed = False
        ToolStripButton1.Enabled = False
        Button2.Enabled = False

        If model IsNot Nothing Then
            CheckBoxSolverExclusiveMode.Checked = model.SolverExclusiveMode
        End If

        ' Theme is re-applied here as well, since this overload does not go through Prepare(m,
        ' ...).
        SplitContainer4.Panel1Collapsed = True

        applyTheme()

    End Sub

    ''' <summary>
    ''' Clears all execution flags and AnalysesCounter, then sets flags again only from grid cells
    ''' whose back colour is exactly Color.Yellow. Prepare paints status cells LightYellow,
    ''' LightGreen or LightGray, so only cells later painted Yellow count as selected.
    ''' </summary>
    Public Sub UpdateModel()

        Dim j As Integer = 0
        Dim aus As AUStatic
        Dim AUDyn As AUDynamic
        Dim AUSMod As AUModal
        '1. Update analyses
        For Each dr As Analysis In model.Elements.Analyses
            dr.ToBeExecuted = False
        Next

        For Each dr As AUStatic In model.Elements.AUStatics
            dr.SetNotToBeExecuted()
        Next

        AUSMod = model.Elements.AUModal
        AUSMod.ToBeExecuted = False

        For Each AUDyn In model.Elements.AUDynamics
            AUDyn.ToBeExecuted = False
        Next

        ' Counts one per selected cell, not per row; a displacement-controlled static with both
        ' columns yellow adds 2.
        AnalysesCounter = 0

        For j = 0 To DataGridView1.Rows.Count - 1


            ' Rows are told apart by the type of their Tag; rows holding any other type are
            ' skipped.
            If TypeOf (DataGridView1.Rows(j).Tag) Is AUStatic Then

                aus = DataGridView1.Rows(j).Tag
                Dim Column As Integer

                ' A force-controlled static is selected only through column 4; any displacement
                ' analysis it has keeps the cleared flag.
                If aus.Control = AUStatic.ControlType.Force Then

                    Column = 4

                    If DataGridView1.Item(Column, j).Style.BackColor = Color.Yellow Then

                        'True
                        If aus.ForceAnalysis IsNot Nothing Then aus.ForceAnalysis.ToBeExecuted = True
                        AnalysesCounter += 1

                    Else

                        If aus.ForceAnalysis IsNot Nothing Then aus.ForceAnalysis.ToBeExecuted = False

                    End If

                Else

                    Column = 4
                    If DataGridView1.Item(Column, j).Style.BackColor = Color.Yellow Then

                        'True
                        aus.ForceAnalysis.ToBeExecuted = True
                        AnalysesCounter += 1

                    Else

                        aus.ForceAnalysis.ToBeExecuted = False

                    End If

                    Column = 5
                    If DataGridView1.Item(Column, j).Style.BackColor = Color.Yellow Then

                        'True
                        aus.DisplacementAnalysis.ToBeExecuted = True
                        AnalysesCounter += 1

                    Else

                        aus.DisplacementAnalysis.ToBeExecuted = False

                    End If

                End If

            ElseIf TypeOf (DataGridView1.Rows(j).Tag) Is AUDynamic Then
                AUDyn = DataGridView1.Rows(j).Tag
                Dim Column As Integer = 4

                If DataGridView1.Item(Column, j).Style.BackColor = Color.Yellow Then

                    'True
                    AUDyn.ToBeExecuted = True
                    AnalysesCounter += 1

                Else

                    AUDyn.ToBeExecuted = False

                End If

            ElseIf TypeOf (DataGridView1.Rows(j).Tag) Is AUModal Then

                AUSMod = DataGridView1.Rows(j).Tag

                Dim Column As Integer = 4

                If DataGridView1.Item(Column, j).Style.BackColor = Color.Yellow Then

                    'True
                    AUSMod.ToBeExecuted = True
                    AnalysesCounter += 1

                Else

                    AUSMod.ToBeExecuted = False

                End If
            End If

        Next

    End Sub

    ''' <summary>
    ''' Closes the form through the standard Close call.
    ''' </summary>
    Private Sub CloseForm()
        Me.Close()
    End Sub

#End Region

End Class
