' Prepares a pushover and vulnerability window for a given model and keeps its lists, graphs and
' unit fields in step with the model's post-processor pushover sets. Prepare must run first,
' because it stores the model and form references that every other method here reads. It then
' starts an assessment with the update flags set by NeedToUpdateAll. DoPushoverDataSet fills
' CurrentPushSet and then uses ShowPushoverInGraph and UpdatePushOverList to show the result. The
' SuspendEvaluationEvents flag is shared by ShowPushoverInGraph and ShowPhi, and decides whether
' ShowPhi overwrites the gamma and effective mass fields.
Imports BelleLio
Imports _3DMCore
Imports lang3dm
Imports BaseLyr.UtilBase
Imports BaseLyr.BaseMain
Imports Microsoft.DirectX.Direct3D

Partial Public Class frmPOvr18
    Inherits ThemeManagementUI.FormBase

    ''' <summary>
    ''' Stores the model, host form, UI and repositories that the other methods read, then sets up
    ''' the controls and runs a first assessment. It returns True on every path.
    ''' </summary>
    Public Function Prepare(ByVal m As _3DMCore.Model, ByVal uiform_ As System.Windows.Forms.Form, ByVal ui_ As FormsVulnerability, ByVal reps As _3DMCore.FormatRepositories) As Boolean

        model = m
        UIForm = uiform_

        ui = ui_
        FormatRepositories = reps
        MainPushSetUI.GetUserInfo()

        ToolStrip6.Visible = True
        ToolStrip7.Visible = True


        SuspendSelectPushsetEvent = False
        ' Assessment stays suspended while controls are filled and is released just before
        ' AssessmentProcess(True) runs near the end.
        SuspendAssessment = True
        If m.Software = BaseMain.SoftwareEnum.TDMWin Then 'Window base
            Me.Text = Language.GetFromDictionary("frmPOvr", "frmPOvr_Msg001")

            ToolStripButton4.DropDownItems.Clear() ' ... and repopulate
            ' Rebuilds the wall drop-down. Each item's Tag holds its wall object, so a click
            ' handler can get the wall back without a lookup by name.
            For j = 1 To model.Elements.Walls.Count - 1
                Dim NewItem As ToolStripItem = ToolStripButton4.DropDownItems.Add(model.Elements.Walls.WallCollection(j).ElementName(False), My.Resources.sm_wall, evtWall)
                NewItem.ImageTransparentColor = Drawing.Color.Magenta
                NewItem.ImageScaling = ToolStripItemImageScaling.None
                NewItem.Tag = model.Elements.Walls.WallCollection(j)
            Next

            ToolStripLabel1.Text = Language.GetFromDictionary("frmPOvr", "frmPOvr_Msg002")

            SplitContainer5.Panel1Collapsed = True

            ToolStripSeparator3.Visible = False
            ToolStripButton3.Visible = False

            Label4.Text = Language.GetFromDictionary("frmPOvr", "frmPOvr_Msg003") + _
                                        Language.GetFromDictionary("frmPOvr", "frmPOvr_Msg004") + _
                                        Language.GetFromDictionary("frmPOvr", "frmPOvr_Msg005")
        Else 'TDM BASE

            ' For any software other than TDMWin, the language is set before UpdateFormTitle and
            ' the dictionary lookups that follow, so their text comes from the language just set.
            Language.SetLanguage("it")
            UpdateFormTitle()
            Me.ShowInTaskbar = True

            ToolStripLabel1.Text = Language.GetFromDictionary("frmPOvr", "frmPOvr_Msg006")

            SplitContainer5.Panel1Collapsed = False
            ToolStripButton3.Visible = True
            ToolStripSeparator3.Visible = True

            Label4.Text = Language.GetFromDictionary("frmPOvr", "frmPOvr_Msg007") + _
                                        Language.GetFromDictionary("frmPOvr", "frmPOvr_Msg008") + _
                                        Language.GetFromDictionary("frmPOvr", "frmPOvr_Msg009")
        End If

        ToolStripDropDownButton1.Visible = True

        ' ImageList1 indices are fixed: 0 and 1 are the limit-state icons, 2 to 5 the four level
        ' icons and 6 the ultimate icon. The list view below depends on this order.
        ImageList1.Images.Clear()
        ImageList1.Images.Add(My.Resources.sm_limitstate)            'index 0

        ImageList1.Images.Add(My.Resources.sm_limitstate_no)         'index 1
        ImageList1.Images.Add(My.Resources.sm_sl0)                   'index 2
        ImageList1.Images.Add(My.Resources.sm_sl01)                  'index 3
        ImageList1.Images.Add(My.Resources.sm_sl02)                  'index 4
        ImageList1.Images.Add(My.Resources.sm_sl03)                  'index 5
        ImageList1.Images.Add(My.Resources.sm_limitstate_ultimate)      'index 6
        ImageList2.Images.Clear()


        ImageList2.ImageSize = My.Resources.sm_value_green.Size
        ImageList2.TransparentColor = Color.Magenta

        ImageList2.Images.Add(My.Resources.sm_value_green)
        ImageList2.Images.Add(My.Resources.sm_value_yellow)
        ImageList2.Images.Add(My.Resources.sm_value_red)


        ' The status label shows its localized caption followed by the short name of the model's
        ' current regulation.
        CurrentCodeToolSL.Text = Language.GetFromDictionary("frmVulnerability", "ToolStripStatusLabel3", "Text", "Controls") & " " & model.Regulations.RegulationCollection((model.CurrentRegulation)).ShortName

        ' UnitsControl2 takes mass values of zero or more, and UnitsControl4 takes a unitless
        ' number of zero or more.
        UnitsControl2.PrepareMass(model, UnitsControl.ValidationType.PositiveOrZero, 0, 1, Language.GetFromDictionary("frmPOvr", "frmPOvr_Msg012"), Nothing, Nothing)
        ' Unlike UnitsControl2, this control rejects zero (Positive).
        UnitsControl3.PrepareMass(model, UnitsControl.ValidationType.Positive, 0, 1, Language.GetFromDictionary("frmPOvr", "frmPOvr_Msg013"), Nothing, Nothing)
        UnitsControl4.PreparePure(model, UnitsControl.ValidationType.PositiveOrZero, 0, 1, "", "", Nothing, Nothing, Nothing, Nothing, False)
        UnitsControl2.Visible = True
        UnitsControl4.Visible = True

        ' The two force fields have no validation and are set read-only, so they only display
        ' values.
        UnitsControl5.PrepareForce(model, UnitsControl.ValidationType.None, 0, 1, "", Nothing, Nothing)
        UnitsControl6.PrepareForce(model, UnitsControl.ValidationType.None, 0, 1, "", Nothing, Nothing)
        UnitsControl5.SetReadOnly(True, False)
        UnitsControl6.SetReadOnly(True, False)
        UnitsControl5.Visible = True
        UnitsControl6.Visible = True

        If model.Software = BaseMain.SoftwareEnum.TDMBase Then
            ' The settings form is prepared and accepted without ever being shown, so its values
            ' are applied to the model. It is then disposed.
            Dim frm As frmModelSettings = New frmModelSettings()

            frm.Prepare(model, False)
            frm.Accept()

            frm.Dispose()
        End If

        DirCombo.Items.Clear()
        DirCombo.Items.Add("Any")
        DirCombo.Items.Add("X")
        DirCombo.Items.Add("Y")
        DirCombo.Items.Add("Z")
        ' Index 0 selects "Any" direction.
        DirCombo.SelectedIndex = 0

        versionTSL.Text = UIConnection.VerString


        If model.Elements IsNot Nothing Then
            ' Each static element's weight is refreshed before details are shown and before the
            ' assessment runs.
            For Each au As AUStatic In model.Elements.AUStatics
                au.UpdateWeight()
            Next au
        End If

        If model IsNot Nothing Then
            If model.ShowDetails Then
                ShowDetails()
            Else
                HideDetails()
            End If
        End If

        Me.SuspendEvaluationEvents = False

        ' The pushover set list is filled before the assessment, so a current set, if there is
        ' one, is already selected.
        UpdatePushOverList()

        Dim x As Integer = 0
        For Each l As LimitStateDefinition In model.Regulations.RegulationCollection(model.CurrentRegulation).LimitStateDefinitions
            Dim lv As ListViewItem = lwLimitStateDefinitions.Items.Add(l.Name)
            ' Limit state indices are offset by 2 to reach the level icons. For example, Index 0
            ' maps to image 2 (sm_sl0) and Index 3 maps to image 5 (sm_sl03).
            lv.ImageIndex = l.Index + 2
            lv.Tag = l
            x += 1
        Next

        CGauge1.PrepareSeismicResistance()  '06.18x
        CGauge2.PrepareSeismicResistance()  '06.18x

        ' Marks every stage as out of date so that the assessment below recomputes all of them.
        NeedToUpdateAll()

        SplitContainer4.Panel1Collapsed = True
        SuspendAssessment = False

        AssessmentProcess(True)

        CGraph1.ScaleFit()

        Dim u As UserInfo = New UserInfo()
        u.CheckVersion()

        ' These four items are visible only when either UserInfo check passes. Buttons 15 to 17
        ' are always hidden.
        SistemaBilineareToolStripMenuItem.Visible = u.OneOfUs() Or u.IsDravilin()
        StimaDiVulnerabilitàToolStripMenuItem.Visible = u.OneOfUs() Or u.IsDravilin()
        SuMATLABToolStripMenuItem.Visible = u.OneOfUs() Or u.IsDravilin()
        ToolStripButton4.Visible = u.OneOfUs() Or u.IsDravilin()
        ToolStripButton15.Visible = False
        ToolStripButton16.Visible = False
        ToolStripButton17.Visible = False

        Me.SuspendEvaluationEvents = False

        ' GroupBox1 is hidden for reinforced-concrete structures.
        GroupBox1.Visible = model.BuildingStructure <> Model.BuildingStructureType.ReinforcedConcrete

        ' Details shown above, as the model asks, stay shown.
        If Not model.ShowDetails Then HideDetails()

        ' With a custom theme, the theme is applied to the whole form and the two status labels
        ' get the theme's icons, with their transparent colour cleared.
        If ThemeManagementUI.ColorManagement.ApplyCustomTheme Then
            Dim t As ThemeManagementUI.Theme
            Dim c As Control = Me
            ThemeManagementUI.ColorManagement.ApplyThemeToControl(c, False, False)
            t = ThemeManagementUI.ColorManagement.Theme
            CurrentCodeToolSL.ImageTransparentColor = Nothing
            CurrentCodeToolSL.Image = t.Code_Icon_16
            versionTSL.ImageTransparentColor = Nothing
            versionTSL.Image = t.Info_Icon_16

        End If

        InitDictionary()

        Return True

    End Function
    ''' <summary>
    ''' The title joins TDMVulnName and the model source's FormTitle, separated by " | ".
    ''' </summary>
    Public Sub UpdateFormTitle()
        Me.Text = TDMVulnName & " | " & model.ModelSource.FormTitle
    End Sub
    ''' <summary>
    ''' Clears every stage's update flag. NeedToUpdateAll below sets the same six flags to True.
    ''' </summary>
    Public Sub NeedToUpdateNone()

        NTUPushover = False
        NTUControlPoint = False
        NTUShape = False
        NTUBilinear = False
        NTULimitStates = False
        NTUVulnerability = False

    End Sub
    Public Sub NeedToUpdateAll()
        NTUPushover = True
        NTUControlPoint = True
        NTUShape = True
        NTUBilinear = True
        NTULimitStates = True

        NTUVulnerability = True
    End Sub
    ''' <summary>
    ''' The post-processor fills CurrentPushSet from the two force lists and the two analyses,
    ''' reporting progress on the bars it is given. The graph, scale and set list are then
    ''' refreshed. The value returned is the same CurrentPushSet reference.
    ''' </summary>
    Public Function DoPushoverDataSet(ByVal force As BaseLyr.NumericList, ByVal force2 As BaseLyr.NumericList, ByVal cpListView As ListView, ByVal pb As ProgressBar, ByVal An1 As _3DMCore.StaticAnalysis, ByVal An2 As _3DMCore.StaticAnalysis, Optional ByVal tspb As ToolStripProgressBar = Nothing) As _3DMCore.PushSet
        model.PostProcessor.PushOverDataSet(CurrentPushSet, force, force2, cpListView, pb, An1, An2, tspb)
        ShowPushoverInGraph()
        CGraph1.AutoScale()
        UpdatePushOverList()
        Return CurrentPushSet
    End Function
    ''' <summary>
    ''' Redraws both graphs from CurrentPushSet, syncs the phi-type combo and lists the seismic
    ''' levels that hold model points.
    ''' </summary>
    Public Sub ShowPushoverInGraph()


        CGraph1.Reset()


        CGraph2.Reset()

        CGraph1.AddPushover(CurrentPushSet, False, "", False, 1)



        CGraph2.AddPushover(CurrentPushSet, True, "", False, 1)

        CGraph2.AddLegend(-1)


        'Still legacy: but need to know this because the spectrum must
        'follow the pushover: In TDM_Base, the spectrum is completely independent.
        'Therefore use of this variable will be eliminated
        SuspendEvaluationEvents = True

        Select Case CurrentPushSet.PhiType

            Case _3DMCore.Model.PhiTypeEnum.MassUser
                ComboBox1.SelectedIndex = 0
            Case _3DMCore.Model.PhiTypeEnum.User
                ComboBox1.SelectedIndex = 1
            ' Only the Elastic type loads the user gamma and user mass into the fields, with 6 as
            ' the third argument.
            Case _3DMCore.Model.PhiTypeEnum.Elastic
                ComboBox1.SelectedIndex = 2
                UnitsControl4.Assign(CurrentPushSet.UserGammaValue, True, 6)
                UnitsControl2.Assign(CurrentPushSet.UserMassValue, True, 6)

            Case _3DMCore.Model.PhiTypeEnum.Modal
                ComboBox1.SelectedIndex = 3


        End Select

        SuspendEvaluationEvents = False
        ListBox1.Items.Clear()

        ' A seismic level is added at most once: Exit For stops the search at the first model
        ' point whose height FindLevel maps to that level. Levels with no model points are left
        ' out.
        For i = 0 To model.Levels.Count - 1
            If model.Levels.TDBFloorLevelCollection(i).Seismic Then
                For j = 0 To CurrentPushSet.ModelPoints.Count - 1
                    If model.Levels.TDBFloorLevelCollection(model.Levels.FindLevel(CurrentPushSet.ModelPoints.ModelPointCollection(j).H, False)).Level = model.Levels.TDBFloorLevelCollection(i).Level Then
                        ListBox1.Items.Add(model.Levels.TDBFloorLevelCollection(i))
                        Exit For

                    End If
                Next
            End If
        Next
    End Sub


    Public Sub ShowSSEData()

    End Sub


    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ShowPushoverInGraph()
    End Sub

    ''' <summary>
    ''' Rebuilds the pushover set combo from the post-processor's user sets. An empty collection
    ''' leaves the combo cleared and disabled.
    ''' </summary>
    Public Sub UpdatePushOverList()
        pushsetTSCombo.Items.Clear()
        If model.PostProcessor.UserPushSets.Count = 0 Then
            pushsetTSCombo.Enabled = False

            Return
        End If

        pushsetTSCombo.Enabled = True
        Dim i As Integer = -1
        For j As Integer = 0 To model.PostProcessor.UserPushSets.Count - 1
            Dim newPushset As PushSet = model.PostProcessor.UserPushSets.PushSetCollection(j)
            pushsetTSCombo.Items.Add(newPushset)
            ' The current set is matched by reference, not by value. If no item matches, the combo
            ' stays with no selection after Clear.
            If newPushset Is CurrentPushSet Then
                i = j
            End If

        Next

        If i > -1 Then
            pushsetTSCombo.SelectedIndex = i

        End If
    End Sub

    Private Sub SaveFileDialog1_FileOk(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs)
        ' FileOk fires once the user confirms the file name. ListView6 is then written with
        ' tab-separated columns.
        SaveLW(ListView6, SaveFileDialog1.FileName, vbTab)
    End Sub

    Private Sub SaveFileDialog2_FileOk(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs)
        ' Exports ListView5 through the current set to the chosen file.
        CurrentPushSet.ExportMATLAB(ListView5, SaveFileDialog2.FileName)
    End Sub


    ''' <summary>
    ''' Fills ListView4 with one row per model point: a number starting at 1, the height, the mass
    ''' and phi formatted by FormatStd with 3 as its second argument.
    ''' </summary>
    Public Sub ShowPhi()

        ListView4.Items.Clear()
        Dim i As Integer
        For i = 0 To CurrentPushSet.ModelPoints.Count - 1
            Dim lv As ListViewItem = ListView4.Items.Add(Trim(Str(i + 1)))

            lv.SubItems.Add(BaseLyr.UnitsCore.DimensionalValue(CurrentPushSet.ModelPoints.ModelPointCollection(i).H, BaseLyr.DimensionalFiguresLibrary.dfLen, model.CurrentUnits))
            ' When a point has added mass, the cell shows the total from GetMass followed by its
            ' parts, as "total = mass + added".
            If CurrentPushSet.ModelPoints.ModelPointCollection(i).AddedMass Then
                lv.SubItems.Add(BaseLyr.UnitsCore.DimensionalValue(CSng(CurrentPushSet.ModelPoints.ModelPointCollection(i).GetMass), BaseLyr.DimensionalFiguresLibrary.dfMass, model.CurrentUnits) & " = " & _
                                    BaseLyr.UnitsCore.DimensionalValue(CurrentPushSet.ModelPoints.ModelPointCollection(i).Mass, BaseLyr.DimensionalFiguresLibrary.dfMass, model.CurrentUnits) & " + " & _
                                    BaseLyr.UnitsCore.DimensionalValue(CurrentPushSet.ModelPoints.ModelPointCollection(i).AddedMass, BaseLyr.DimensionalFiguresLibrary.dfMass, model.CurrentUnits))
            Else
                lv.SubItems.Add(BaseLyr.UnitsCore.DimensionalValue(CSng(CurrentPushSet.ModelPoints.ModelPointCollection(i).GetMass), BaseLyr.DimensionalFiguresLibrary.dfMass, model.CurrentUnits))
            End If
            lv.SubItems.Add(FormatStd(CurrentPushSet.ModelPoints.ModelPointCollection(i).Phi, 3, False, False))
        Next


        ' A width of -2 makes each column auto-size to fit its header.
        ListView4.Columns.Item(0).Width = -2
        ListView4.Columns.Item(1).Width = -2
        ListView4.Columns.Item(2).Width = -2
        ListView4.Columns.Item(3).Width = -2
        ' The computed gamma and effective mass fill the fields only when evaluation events are
        ' not suspended, so values loaded earlier by ShowPushoverInGraph are kept.
        If Not SuspendEvaluationEvents Then
            UnitsControl4.Assign(CurrentPushSet.Gamma, True, 6)
            UnitsControl2.Assign(CurrentPushSet.MassEffective, True, 6)
        End If
        GroupBox2.Enabled = False
    End Sub



End Class
