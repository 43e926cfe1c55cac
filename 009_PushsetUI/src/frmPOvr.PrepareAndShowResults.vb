' Sets up and refreshes the pushover window for one model: Prepare stores the model, forms and
' format repositories, configures toolbars, image lists and unit controls, then lists the
' limit-state definitions and runs a first assessment. The other routines redraw a single aspect
' of the current push set (curves, level list, mode shape, bilinear system, control point, limit
' states), or import and rebuild a push set and then refresh the push-set combo box. They share
' the CurrentPushSet field and the Suspend flags, which keep event handlers and evaluation quiet
' while controls are filled. The NTU flags record which analysis stages are stale.
' AssessmentProcess reruns the push set's own assessment and then updates the controls.
Imports BaseLyr.UtilBase
Imports BaseLyr.UnitsCore
Imports LicenseUti
Imports _3DMCore
Imports System.Math
Imports BaseLyr
Imports lang3dm
Imports ThemeManagementUI.ShowMessage

Partial Public Class frmPOvr
  Inherits ThemeManagementUI.FormBase

  ''' <summary>
  ''' Stores the arguments in the form's fields before anything else, because every later step reads
  ''' model, not m. SuspendAssessment stays True while the controls are filled and is cleared just
  ''' before the first AssessmentProcess call. The function always returns True.
  ''' </summary>
  Public Function Prepare(ByVal m As _3DMCore.Model, ByVal uiform_ As Form, ByVal ui_ As FormsVulnerability, ByVal reps As _3DMCore.FormatRepositories) As Boolean

    model = m
    UIForm = uiform_
    ui = ui_
    FormatRepositories = reps

    MainPushSetUI.GetUserInfo()

    ToolStrip6.Visible = True
    ToolStrip7.Visible = True

    SuspendSelectPushsetEvent = False

    SuspendAssessment = True

    ' In GEO3D mode the toolbar drop-down is rebuilt with one item per wall from index 1 onward.
    ' Each item carries its wall in Tag and is wired to evtWall. The limit-state panel and its
    ' button and separator are hidden.
    If (m.Software = BaseMain.SoftwareEnum.GEO3D) Then
      Text = language.GetFromDictionary("frmPOvr", "frmPOvr_Msg001")
      ToolStripButton4.DropDownItems.Clear()
      For i As Integer = 1 To model.Elements.Walls.Count - 1
        Dim tsi = ToolStripButton4.DropDownItems.Add(model.Elements.Walls.WallCollection(i).ElementName(False), My.Resources.sm_wall,
          evtWall)
        tsi.ImageTransparentColor = Color.Magenta
        tsi.ImageScaling = ToolStripItemImageScaling.None
        tsi.Tag = model.Elements.Walls.WallCollection(i)
      Next
      ToolStripLabel1.Text = language.GetFromDictionary("frmPOvr", "frmPOvr_Msg002")
      SplitContainer5.Panel1Collapsed = True
      ToolStripSeparator3.Visible = False
      ToolStripButton3.Visible = False
      Label4.Text = language.GetFromDictionary("frmPOvr", "frmPOvr_Msg003") &
                    language.GetFromDictionary("frmPOvr", "frmPOvr_Msg004") &
                    language.GetFromDictionary("frmPOvr", "frmPOvr_Msg005")
    Else
      UpdateFormTitle()
      ToolStripLabel3.Text = BaseMain.TDMVulnName
      ShowInTaskbar = True
      ToolStripLabel1.Text = language.GetFromDictionary("frmPOvr", "frmPOvr_Msg006")
      SplitContainer5.Panel1Collapsed = False
      ToolStripButton3.Visible = True
      ToolStripSeparator3.Visible = True
      Label4.Text = language.GetFromDictionary("frmPOvr", "frmPOvr_Msg007") &
                    language.GetFromDictionary("frmPOvr", "frmPOvr_Msg008") &
                    language.GetFromDictionary("frmPOvr", "frmPOvr_Msg009")
    End If
    ToolStripDropDownButton1.Visible = True

    ' The order of these images fixes their indices: 0 and 1 are the limit-state markers, 2 to 5
    ' are the levels used below, and 6 is the ultimate marker.
    ImageList1.Images.Clear()
    ImageList1.Images.Add(My.Resources.sm_limitstate)
    ImageList1.Images.Add(My.Resources.sm_limitstate_no)
    ImageList1.Images.Add(My.Resources.sm_sl0)
    ImageList1.Images.Add(My.Resources.sm_sl01)
    ImageList1.Images.Add(My.Resources.sm_sl02)
    ImageList1.Images.Add(My.Resources.sm_sl03)

    ImageList1.Images.Add(My.Resources.sm_limitstate_ultimate)

    ' Green, yellow and red land at indices 0, 1 and 2 and act as value markers for ListView1,
    ' ListView5 and ListView6, which all take this list as their SmallImageList.
    ImageList2.Images.Clear()
    ImageList2.ImageSize = My.Resources.sm_value_green.Size
    ImageList2.TransparentColor = Color.Magenta
    ImageList2.Images.Add(My.Resources.sm_value_green)
    ImageList2.Images.Add(My.Resources.sm_value_yellow)
    ImageList2.Images.Add(My.Resources.sm_value_red)

    ToolStripLabel2.Text = language.GetFromDictionary("frmPOvr", "frmPOvr_Msg010") & m.Regulations.RegulationCollection(m.CurrentRegulation).ShortName
    UnitsControl2.PrepareMass(m, 1, 0, 1, language.GetFromDictionary("frmPOvr", "frmPOvr_Msg012"), Nothing, Nothing)
    UnitsControl3.PrepareMass(m, 2, 0, 1, language.GetFromDictionary("frmPOvr", "frmPOvr_Msg013"), Nothing, Nothing)
    UnitsControl4.PreparePure(m, 1, 0, 1, "", "", Nothing, Nothing, Nothing, Nothing, False)

    UnitsControl2.Visible = True
    UnitsControl4.Visible = True

    UnitsControl5.PrepareForce(m, 0, 0, 1, "", Nothing, Nothing)
    UnitsControl6.PrepareForce(m, 0, 0, 1, "", Nothing, Nothing)

    UnitsControl5.SetReadOnly(True, False)
    UnitsControl6.SetReadOnly(True, False)

    UnitsControl5.Visible = True
    UnitsControl6.Visible = True

    ' Each static unit recomputes its weight before any pushover data is shown, so mass values
    ' read later are current.
    If (Not model.Elements Is Nothing) Then
      For Each au As AUStatic In model.Elements.AUStatics
        au.UpdateWeight()
      Next
    End If

    If Not model Is Nothing Then
      If model.ShowDetails = True Then
        ShowDetails()
      Else
        HideDetails()
      End If
    End If

    SuspendEvaluationEvents = False

    UpdatePushOverList()
    Dim ind As Integer = 0
    ' The image index is offset by 2 to skip the two limit-state markers. For example, a
    ' definition with Index 0 shows sm_sl0 at position 2, and Index 4 shows sm_limitstate_ultimate
    ' at position 6.
    For Each ld As LimitStateDefinition In model.Regulations.RegulationCollection(model.CurrentRegulation).LimitStateDefinitions
      Dim lwi As ListViewItem = lwLimitStateDefinitions.Items.Add(ld.Name)
      lwi.ImageIndex = ld.Index + 2
      lwi.Tag = ld
      ind += 1
    Next

    CGauge1.PrepareSeismicResistance()
    CGauge2.PrepareSeismicResistance()

    ' Marks every stage stale so that the assessment below recomputes everything for the freshly
    ' prepared form.
    NeedToUpdateAll()

    SplitContainer4.Panel1Collapsed = True

    SuspendAssessment = False

    AssessmentProcess()
    CGraph1.ScaleFit()

    Dim uif As New UserInfo
    uif.CheckVersion()
    ' These menus and the button are shown only when OneOfUs or IsDravilin holds.
    SistemaBilineareToolStripMenuItem.Visible = uif.OneOfUs Or uif.IsDravilin()
    StimaDiVulnerabilitàToolStripMenuItem.Visible = uif.OneOfUs Or uif.IsDravilin()
    SuMATLABToolStripMenuItem.Visible = uif.OneOfUs Or uif.IsDravilin()
    ToolStripButton4.Visible = uif.OneOfUs Or uif.IsDravilin()

    SuspendEvaluationEvents = False

    ' The group is hidden only for reinforced concrete buildings.
    GroupBox1.Visible = model.BuildingStructure <> Model.BuildingStructureType.ReinforcedConcrete

    ' Details shown above, as the model asks, stay shown.
    If Not model.ShowDetails Then HideDetails()

    ThemeManagementUI.ColorManagement.ApplyThemeToControl(Me, False, False)

    Return True

  End Function

  ''' <summary>
  ''' Joins the application name and the model source's title with " | ".
  ''' </summary>
  Public Sub UpdateFormTitle()

    Me.Text = BaseMain.TDMVulnName & " | " & model.ModelSource.FormTitle

  End Sub

  ''' <summary>
  ''' Clears all six stale-stage flags. NeedToUpdateAll below sets the same six flags, so any new
  ''' stage flag must be added to both routines.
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
  ''' The post-processor builds the new push set from the file using the given column choices. It
  ''' becomes the current push set before the graphs and the combo box are refreshed, so
  ''' UpdatePushOverList can select it by reference.
  ''' </summary>
  Public Sub DoPushoverImport(ByVal PushName As String, ByVal FileName As String, ByVal ColCb As Integer, ByVal N As Integer,
                               ByVal ColCP() As Integer, ByVal lw As System.Windows.Forms.ListView)

    Dim dio As PushSet
    dio = model.PostProcessor.ImportPushOver(PushName, FileName, ColCb, N, ColCP, lw)
    CurrentPushSet = dio
    ShowPushoverInGraph()
    CGraph1.AutoScale()

    UpdatePushOverList()

  End Sub

  ''' <summary>
  ''' Rebuilds CurrentPushSet in place from the two force lists and the two static analyses,
  ''' reporting progress through pb and the optional tspb. It then redraws and returns that same
  ''' object.
  ''' </summary>
  Public Function DoPushoverDataSet(ByVal force As NumericList, ByVal force2 As NumericList,
                               ByVal cpListView As ListView, ByVal pb As ProgressBar, ByVal An1 As _3DMCore.StaticAnalysis,
                               ByVal An2 As _3DMCore.StaticAnalysis, Optional ByVal tspb As ToolStripProgressBar = Nothing) As PushSet
    model.PostProcessor.PushOverDataSet(CurrentPushSet, force, force2, cpListView, pb, An1, An2, tspb)
    ShowPushoverInGraph()
    CGraph1.AutoScale()

    UpdatePushOverList()
    Return CurrentPushSet

  End Function

  ''' <summary>
  ''' Redraws both graphs from scratch. CGraph1 gets the curve with its second argument False, and
  ''' CGraph2 gets it with True plus a legend.
  ''' </summary>
  Public Sub ShowPushoverInGraph()

    CGraph1.Reset()
    CGraph2.Reset()

    CGraph1.AddPushover(CurrentPushSet, False, "", False, 1)
    CGraph2.AddPushover(CurrentPushSet, True, "", False, 1)
    CGraph2.AddLegend(-1)

    ' Setting ComboBox1.SelectedIndex raises selection events, so SuspendEvaluationEvents is held
    ' True meanwhile. ShowPhi, for one, checks this flag and skips overwriting the gamma and mass
    ' controls.
    SuspendEvaluationEvents = True
    Select Case CurrentPushSet.PhiType
      Case Model.PhiTypeEnum.MassUser
        ComboBox1.SelectedIndex = 0
      Case Model.PhiTypeEnum.User
        ComboBox1.SelectedIndex = 1
      Case Model.PhiTypeEnum.Elastic
        ComboBox1.SelectedIndex = 2
        ' Only the Elastic case loads the push set's stored user gamma and mass into the unit
        ' controls.
        UnitsControl4.Assign(CurrentPushSet.UserGammaValue, True, 6)
        UnitsControl2.Assign(CurrentPushSet.UserMassValue, True, 6)
      Case Model.PhiTypeEnum.Modal
        ComboBox1.SelectedIndex = 3
    End Select
    SuspendEvaluationEvents = False

    ' Lists a seismic level only when at least one model point's height, mapped through FindLevel,
    ' falls on that level. The first match jumps to Next1 to add the level once, and no match
    ' jumps past the add to Next2.
    ListBox1.Items.Clear()
    For i As Integer = 0 To model.Levels.Count - 1

      If model.Levels.TDBFloorLevelCollection(i).Seismic = True Then
        For j As Integer = 0 To CurrentPushSet.ModelPoints.Count - 1

          If model.Levels.TDBFloorLevelCollection(model.Levels.FindLevel(CurrentPushSet.ModelPoints.ModelPointCollection(j).H, False)).Level =
            model.Levels.TDBFloorLevelCollection(i).Level Then
            GoTo Next1
          End If

        Next j
        GoTo Next2
Next1:
        ListBox1.Items.Add(model.Levels.TDBFloorLevelCollection(i))
Next2:
      End If
    Next i
  End Sub

  Public Sub ShowSSEData()

  End Sub

  Private Sub CheckBox1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
    ShowPushoverInGraph()
  End Sub

  ''' <summary>
  ''' Refills the combo box from the post-processor's user push sets and selects the entry that is
  ''' the same object as CurrentPushSet. With no push sets the box is disabled and left empty. If
  ''' nothing matches, ind stays -1 and no entry is selected.
  ''' </summary>
  Public Sub UpdatePushOverList()

    ToolStripComboBox1.Items.Clear()
    If model.PostProcessor.UserPushSets.Count = 0 Then
      ToolStripComboBox1.Enabled = False
      Exit Sub
    End If
    ToolStripComboBox1.Enabled = True
    Dim ind As Integer = -1
    Dim p As PushSet
    For i As Integer = 0 To model.PostProcessor.UserPushSets.Count - 1
      p = model.PostProcessor.UserPushSets.PushSetCollection(i)
      ToolStripComboBox1.Items.Add(p)
      If p Is CurrentPushSet Then ind = i

    Next

    If ind > -1 Then
      ToolStripComboBox1.SelectedIndex = ind
    End If

  End Sub

  Private Sub SaveFileDialog1_FileOk(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs)
    SaveLW(ListView6, SaveFileDialog1.FileName, vbTab)
  End Sub

  ''' <summary>
  ''' Exports the current push set to MATLAB format, taking ListView5's contents into the chosen
  ''' file.
  ''' </summary>
  Private Sub SaveFileDialog2_FileOk(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs)
    CurrentPushSet.ExportMATLAB(ListView5, SaveFileDialog2.FileName)
  End Sub

  ''' <summary>
  ''' Builds one row per model point: its 1-based number, its height, its mass and its Phi to three
  ''' digits. Width -2 asks WinForms to auto-size each column.
  ''' </summary>
  Public Sub ShowPhi()

    ListView4.Items.Clear()

    For i As Integer = 0 To CurrentPushSet.ModelPoints.Count - 1

      With ListView4.Items.Add((Trim(Str(i + 1))))

        .SubItems.Add(DimensionalValue(CurrentPushSet.ModelPoints.ModelPointCollection(i).H, DimensionalFiguresLibrary.dfLen, model.CurrentUnits))
        ' With no added mass only the total is shown. Otherwise the cell reads total = base +
        ' added, for example "12 = 10 + 2" in the current mass unit.
        If CurrentPushSet.ModelPoints.ModelPointCollection(i).AddedMass = 0 Then
          .SubItems.Add(DimensionalValue(CSng(CurrentPushSet.ModelPoints.ModelPointCollection(i).GetMass()), DimensionalFiguresLibrary.dfMass, model.CurrentUnits))
        Else
          .SubItems.Add(DimensionalValue(CSng(CurrentPushSet.ModelPoints.ModelPointCollection(i).GetMass()), DimensionalFiguresLibrary.dfMass, model.CurrentUnits) &
                        " = " &
                        DimensionalValue(CurrentPushSet.ModelPoints.ModelPointCollection(i).Mass, DimensionalFiguresLibrary.dfMass, model.CurrentUnits) &
                        " + " & DimensionalValue(CurrentPushSet.ModelPoints.ModelPointCollection(i).AddedMass, DimensionalFiguresLibrary.dfMass, model.CurrentUnits))
        End If
        .SubItems.Add(FormatStd(CurrentPushSet.ModelPoints.ModelPointCollection(i).Phi, 3, False, False))

      End With

    Next i

    ListView4.Columns(0).Width = -2
    ListView4.Columns(1).Width = -2
    ListView4.Columns(2).Width = -2
    ListView4.Columns(3).Width = -2

    ' Gamma and effective mass are written to the controls only when evaluation events are not
    ' suspended, so a refresh made during ShowPushoverInGraph leaves the user values assigned
    ' there.
    If Not SuspendEvaluationEvents Then
      UnitsControl4.Assign(CurrentPushSet.Gamma, True, 6)
      UnitsControl2.Assign(CurrentPushSet.MassEffective, True, 6)
    End If
    GroupBox2.Enabled = False


  End Sub

  ''' <summary>
  ''' Runs only when the push set has model points, and drops any previous control point and its
  ''' "CP" series first. If either list has no selection, the method sets default selections (last
  ''' level, first point) and does not choose a point itself. Otherwise it clears every point's
  ''' Control flag and marks the single point that is the selected ListBox2 item. The method stores
  ''' both list indices so ShowControlPoint can restore them later.
  ''' </summary>
  Private Sub ApplyControlPoint()

    If (Not CurrentPushSet.ModelPoints.Count = 0) Then

      If (Not CurrentPushSet.ControlPoint Is Nothing) Then
        CGraph1.RemoveSeries("CP")
        CurrentPushSet.ControlPoint = Nothing
      End If

      If (ListBox1.SelectedItem Is Nothing Or ListBox2.SelectedItem Is Nothing) Then
        ListBox1.SelectedIndex = ListBox1.Items.Count - 1

        If ListBox2.Items.Count > 0 Then
          If ListBox2.SelectedItem Is Nothing Then
            ListBox2.SelectedIndex = 0
          End If
        End If
      Else

        For i As Integer = 0 To CurrentPushSet.ModelPoints.Count - 1
          CurrentPushSet.ModelPoints.ModelPointCollection(i).MJ.Control = False
        Next i

        For i As Integer = 0 To CurrentPushSet.ModelPoints.Count - 1
          If ListBox2.SelectedItem Is CurrentPushSet.ModelPoints.ModelPointCollection(i) Then
            CurrentPushSet.SetControlPoint(1.0, i)
            CurrentPushSet.ControlPoint.LevelIndex = ListBox1.SelectedIndex
            CurrentPushSet.ControlPoint.PointIndex = ListBox2.SelectedIndex
            CurrentPushSet.ModelPoints.ModelPointCollection(i).MJ.Control = True
            Exit For
          End If
        Next i
      End If

      CurrentPushSet.ControlPointDispl()
      CGraph1.AddControlPoint(CurrentPushSet)
    End If

  End Sub

  ''' <summary>
  ''' With no control point, the method selects the last level and the last point where the lists
  ''' are not empty. Otherwise it restores the saved indices, but only when they are still within
  ''' each list's item count.
  ''' </summary>
  Public Sub ShowControlPoint()

    If CurrentPushSet.ControlPoint Is Nothing Then
      If ListBox1.Items.Count > 0 Then
        ListBox1.SelectedIndex = ListBox1.Items.Count - 1
      End If

      If ListBox2.Items.Count > 0 Then
        ListBox2.SelectedIndex = ListBox2.Items.Count - 1
      End If

      Exit Sub
    End If

    If ListBox1.Items.Count > CurrentPushSet.ControlPoint.LevelIndex Then
      ListBox1.SelectedIndex = CurrentPushSet.ControlPoint.LevelIndex
    End If

    If ListBox2.Items.Count > CurrentPushSet.ControlPoint.PointIndex Then
      ListBox2.SelectedIndex = CurrentPushSet.ControlPoint.PointIndex
    End If

  End Sub

  ''' <summary>
  ''' ListView6 receives the pushover data followed by the reduced data, and ListView1 receives the
  ''' bilinear system. Both have their columns auto-sized and their headers hidden.
  ''' </summary>
  Public Sub ShowBilinear()
    ListView6.Items.Clear()
    ListView6.SmallImageList = ImageList2

    CurrentPushSet.ShowPushoverData(ListView6, False)
    CurrentPushSet.ShowReducedData(ListView6, False)

    ListView1.SmallImageList = ImageList2
    CurrentPushSet.Bilinear.Show(ListView1, True, True)

    For i As Integer = 0 To ListView6.Columns.Count - 1
      ListView6.Columns(i).Width = -2
    Next

    For i As Integer = 0 To ListView1.Columns.Count - 1
      ListView1.Columns(i).Width = -2
    Next

    ListView6.HeaderStyle = ColumnHeaderStyle.None
    ListView1.HeaderStyle = ColumnHeaderStyle.None
  End Sub

  ''' <summary>
  ''' Details appear only when exactly one limit state is selected, and that limit state is read
  ''' from the item's Tag. Otherwise ListView5 is cleared and disabled. The details also need a
  ''' bilinear system on the push set.
  ''' </summary>
  Public Sub ShowDisplacementLimitState()

    If (ListView7.SelectedItems.Count <> 1) Then
      ListView5.Items.Clear()
      ListView5.Enabled = False

    Else
      ListView5.Enabled = True
      ListView5.SmallImageList = ImageList2
      Dim ls As LimitState = ListView7.SelectedItems.Item(0).Tag

      If (Not CurrentPushSet.Bilinear Is Nothing) Then

        ls.ShowDisplacementVulnerability(ListView5, Nothing, True, CGauge1, UnitsControl5, UnitsControl6, CGauge2, Label24, Label19)

      End If
    End If



  End Sub

  Public Sub ShowPGALimitState()

    Error 200

  End Sub

  Private Sub ListView7_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListView7.SelectedIndexChanged
    ShowDisplacementLimitState()
  End Sub

  ''' <summary>
  ''' Opening the file for Output and closing it at once creates it empty. The loop then writes each
  ''' limit state's table to the file in turn. Afterwards ListView5 is refilled for the selected
  ''' limit state, because the loop overwrote it.
  ''' </summary>
  Private Sub SaveFileDialog3_FileOk(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles SaveFileDialog3.FileOk
    FileOpen(1, SaveFileDialog3.FileName, OpenMode.Output)
    FileClose(1)

    For Each l As LimitState In CurrentPushSet.LimitStates
      l.ShowDisplacementVulnerability(ListView5, Nothing, True, CGauge1, Nothing, Nothing, Nothing, Nothing, Nothing)
      SaveLW(ListView5, SaveFileDialog3.FileName, vbTab)
    Next

    ShowDisplacementLimitState()

  End Sub

  Private Sub ListView3_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
    ShowPGALimitState()
  End Sub

  Private Sub SaveFileDialog4_FileOk(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles SaveFileDialog4.FileOk

    FileOpen(1, SaveFileDialog4.FileName, OpenMode.Output)
    FileClose(1)

    For Each l As LimitState In CurrentPushSet.LimitStates

      l.ShowPGAVulnerability(ListView5, True)
      SaveLW(ListView5, SaveFileDialog4.FileName, vbTab)
    Next

    ShowPGALimitState()

  End Sub

  ''' <summary>
  ''' The list is rebuilt each time the menu opens, so it tracks the current push set. It stays
  ''' empty when the push set has no limit states, and the first entry is preselected when there is
  ''' one.
  ''' </summary>
  Private Sub ContextMenuStrip1_Opening(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ContextMenuStrip1.Opening

    LimitStateToolStripMenuItem.Items.Clear()
    If CurrentPushSet.LimitStates Is Nothing Then Exit Sub
    For Each l As LimitState In CurrentPushSet.LimitStates
      LimitStateToolStripMenuItem.Items.Add(l.Name)
    Next

    If (CurrentPushSet.LimitStates.Count > 0) Then LimitStateToolStripMenuItem.SelectedIndex = 0

  End Sub

  Private Sub ImmettiToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImmettiToolStripMenuItem.Click
    CustomBoxMsgs("frmPOvr_nodispfunction", MsgBoxStyle.Exclamation, "3DMacro")
  End Sub

  ''' <summary>
  ''' Asks for a percentage for each selected definition, with 100 as the default. An empty answer,
  ''' as on Cancel, skips that definition. Val turns "80" into 0.8, and non-numeric text gives 0.
  ''' After the loop the limit-state stage is marked stale and the assessment reruns once.
  ''' </summary>
  Private Sub Button14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button14.Click

    For Each lv As ListViewItem In lwLimitStateDefinitions.SelectedItems

      Dim ls As LimitStateDefinition = lv.Tag

      Dim answer As String = InputBox(language.GetFromDictionary("frmPOvr", "frmPOvr_Msg015") & ls.Name & " (%)", "3DMacro", "100")
      If answer = "" Then Continue For
      Dim m As Single = Val(answer) / 100


      CurrentPushSet.AddLimitState(ls, m, False)

    Next


    NTULimitStates = True
    AssessmentProcess()

  End Sub

  ''' <summary>
  ''' The push set's assessment runs only when a current push set exists, but update_controls always
  ''' runs. Silent defaults to True.
  ''' </summary>
  Public Sub AssessmentProcess(Optional ByVal silent As Boolean = True)

    If Not CurrentPushSet Is Nothing Then
      CurrentPushSet.AssessmentProcess(silent)
    End If

    update_controls()

  End Sub
End Class
