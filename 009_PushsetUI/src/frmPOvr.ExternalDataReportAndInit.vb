' Code-behind for the pushover results form: it plots per-wall curves, lets outside code build a
' user pushover set and its data, and produces an assessment report and graph exports.
' SingleWallGraph reads wall series from the current set's force and displacement analyses,
' running every analysis first if the force results are empty, then adds a weight-normalised curve
' to CGraph3. The Ext methods share CurrentPushSet, so AddPushsetExt must run before
' AddModelPointExt and SetDataExt, which fill the set it selects. The constructor builds the
' controls before InitDictionary fills their captions.
Imports BelleLio.clsUtility
Imports BelleLio.clsUtilityDocumenti
Imports ThemeManagementUI
Imports _3DMCore
Imports Res3dm
Imports licenseuti
Imports BaseLyr
Imports ReportLibrary
Imports BelleLio
Imports lang3dm
Partial Public Class frmPOvr
    Inherits FormBase

#Region "SingleGraph"

    ''' <summary>
    ''' Adds one curve for wall w to CGraph3, with d on the horizontal axis and the wall's series
    ''' along the push direction as f. Only pushes parallel to X or Y give a curve.
    ''' </summary>
    Private Sub SingleWallGraph(ByVal w As Wall, ByVal d As NumericList, ByVal title As String, ByVal color As cGraph.cGraphColor)

        ' Colour values above 13 are shifted back by 12 so they land in a lower palette slot. For
        ' example, 15 becomes 3 and 14 becomes 2.
        If CInt(color) > 13 Then
            color = CType(CInt(color) - 12, cGraph.cGraphColor)
        End If

        ' If the force analysis has no X wall results yet, every analysis of the model is
        ' processed first. This covers the X and Y branches below, which both read the same
        ' response object.
        If CType(CurrentPushSet.AUStatic.ForceAnalysis, Analysis).AnalysisResponse.VxWall Is Nothing Then
            _3DMCore._3DOutFile.ProcessAllAnalyses3DJ(CurrentPushSet.model, False, True)
        End If

        ' f is sized to the number of points in the current set's Vb list, so it lines up point by
        ' point with the pushover data.
        Dim f As New NumericList(CurrentPushSet.Vb.NumOfData, False)
        With CurrentPushSet.AUStatic

            ' A push within 0.1 of the global X axis uses the VxWall results. The wall's
            ' ModelIndex is reduced by one to index the zero-based result array.
            If .DirectionVector.IsParallel(New Vector3F(1, 0, 0), 0.1) Then
                If CType(.ForceAnalysis, Analysis).AnalysisResponse.VxWall IsNot Nothing Then
                    ' The force-analysis series for the wall goes into f first. The
                    ' displacement-analysis series is added only if the analysis, its response and
                    ' its X wall array all exist.
                    CType(CType(.ForceAnalysis, Analysis).AnalysisResponse.VxWall(CType(w, ModelElement).ModelIndex - 1), DataList).AddDataToAnotherDataList(f)
                    If .DisplacementAnalysis IsNot Nothing Then
                        If CType(.DisplacementAnalysis, Analysis).AnalysisResponse IsNot Nothing Then
                            If CType(.DisplacementAnalysis, Analysis).AnalysisResponse.VxWall IsNot Nothing Then
                                CType(CType(.DisplacementAnalysis, Analysis).AnalysisResponse.VxWall(CType(w, ModelElement).ModelIndex - 1), DataList).AddDataToAnotherDataList(f)
                            End If
                        End If
                    End If
                End If

            ' The same steps as the X branch, applied to pushes along global Y and the VyWall
            ' arrays.
            ElseIf .DirectionVector.IsParallel(New Vector3F(0, 1, 0), 0.1) Then
                If CType(.ForceAnalysis, Analysis).AnalysisResponse.VyWall IsNot Nothing Then
                    CType(CType(.ForceAnalysis, Analysis).AnalysisResponse.VyWall(CType(w, ModelElement).ModelIndex - 1), DataList).AddDataToAnotherDataList(f)
                    If .DisplacementAnalysis IsNot Nothing Then
                        If CType(.DisplacementAnalysis, Analysis).AnalysisResponse IsNot Nothing Then
                            If CType(.DisplacementAnalysis, Analysis).AnalysisResponse.VyWall IsNot Nothing Then
                                CType(CType(.DisplacementAnalysis, Analysis).AnalysisResponse.VyWall(CType(w, ModelElement).ModelIndex - 1), DataList).AddDataToAnotherDataList(f)
                            End If
                        End If
                    End If
                End If
            Else
                ' For any other direction f stays as it was created, and a curve is still added
                ' below.
                ShowMessage.CustomBoxMsgs("PushSet_showonlyxy", MsgBoxStyle.Exclamation, "3DMacro")
            End If
        End With
        ' If the most negative value is larger in magnitude than the largest positive one, the
        ' curve is mirrored so it plots mainly upward. For example, with min -50 and max 10, 50 >
        ' 10, so after the flip the range is -10 to 50.
        If -f.Min > f.Max Then
            f.Multiply(-1)
        End If
        ' The vertical values are scaled by 1 / the set's weight, so the curve is plotted as a
        ' fraction of weight. For example, with a weight of 2000, a value of 100 plots at 0.05.
        CGraph3.Add(Language.GetFromDictionary("frmPOvr", "frmPOvr_Msg106"), d, f, color, 1, 1 / CurrentPushSet.GetWeight(), False, title, Nothing, 0, 4, -1, -1, 0, Nothing, "", Nothing, True)
    End Sub

#End Region

    ''' <summary>
    ''' Opens the save dialog; the export itself happens in the dialog's FileOk handler.
    ''' </summary>
    Private Sub ToolStripButton19_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton19.Click
        Me.SaveFileDialog6.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' FileOk fires only after the user confirms a file name. All curves currently in CGraph3 are
    ''' written to that file, and a confirmation message follows.
    ''' </summary>
    Private Sub SaveFileDialog6_FileOk(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles SaveFileDialog6.FileOk
        CGraph3.ExportData(Me.SaveFileDialog6.FileName)
        ShowMessage.CustomBoxMsgs("frmPOvr_saveonfile", MsgBoxStyle.Information, "3DMacro")
    End Sub

    ''' <summary>
    ''' Creates a named user pushover set and makes it current. Index Count - 1 selects the last set
    ''' in the collection. Its model points start empty, the list on the form is refreshed, and the
    ''' set is then configured with ncp and n.
    ''' </summary>
    Public Sub AddPushsetExt(Name As String, n As Integer, ncp As Integer)
        model.PostProcessor.AddUserPushset(Name)
        CurrentPushSet = model.PostProcessor.UserPushSets.PushSetCollection(model.PostProcessor.UserPushSets.Count - 1)
        CurrentPushSet.ModelPoints = New ModelPointCollection
        UpdatePushOverList()
        CurrentPushSet.Sett(ncp, n)

    End Sub
    ''' <summary>
    ''' Appends a model point with a name, a height and a mass to the current set. AddPushsetExt
    ''' must have run first so the collection exists.
    ''' </summary>
    Public Sub AddModelPointExt(Name As String, H As Single, Mass As Single)
        CurrentPushSet.ModelPoints.Add(New ModelPoint(Name, H, Mass))
    End Sub
    ''' <summary>
    ''' Copies external arrays into the current set and recomputes it. Vb must hold at least nData
    ''' values. Displ must be two-dimensional, indexed (point, track), with at least nData rows and
    ''' nTracks columns.
    ''' </summary>
    Public Sub SetDataExt(Vb As Array, Displ As Array)
        Dim n As Integer = CurrentPushSet.nData, nt As Integer = CurrentPushSet.nTracks
        CurrentPushSet.Vb = New NumericList(n, False)
        ' Vb is rebuilt from scratch, taking only the first n entries of the input. Extra entries
        ' are ignored.
        For i = 0 To n - 1
            CurrentPushSet.Vb.Add(Vb(i))
        Next
        ' Each track j gets its own list, filled from column j. For example, with n = 3 and nt =
        ' 2, track 1 receives Displ(0,1), Displ(1,1) and Displ(2,1).
        For j = 0 To nt - 1
            CurrentPushSet.Displ(j) = New NumericList(n, False)
            For i = 0 To n - 1
                CurrentPushSet.Displ(j).Add(Displ(i, j))
            Next
        Next
        ' Compute runs only after Vb and every displacement track are filled, so it works on a
        ' complete data set.
        CurrentPushSet.Compute()

    End Sub
    ''' <summary>
    ''' Sets a user-defined gamma factor and effective mass on the current set and re-runs the
    ''' assessment. With no current set nothing happens.
    ''' </summary>
    Public Sub SetGamma(gamma As Single, effective_mass As Single)

        If CurrentPushSet IsNot Nothing Then
            ' The values are stored both as the user's choice and as the active Gamma and
            ' MassEffective, so the flag and the working values agree.
            CurrentPushSet.UserMassAndGamma = True
            CurrentPushSet.UserGammaValue = gamma
            CurrentPushSet.UserMassValue = effective_mass
            CurrentPushSet.Gamma = gamma
            CurrentPushSet.MassEffective = effective_mass

            NTUShape = True
            ' SuspendEvaluationEvents is held True only while the combo box and unit controls are
            ' updated. It is cleared before the single AssessmentProcess(True) call.
            SuspendEvaluationEvents = True
            ' Index 2 is the third entry that InitDictionary adds to ComboBox1, so this relies on
            ' the order in which those items are added.
            ComboBox1.SelectedIndex = 2
            ' Both unit controls show the values just stored on the set, with the same two extra
            ' arguments, True and 6.
            UnitsControl4.Assign(CurrentPushSet.Gamma, True, 6)
            UnitsControl2.Assign(CurrentPushSet.MassEffective, True, 6)

            UnitsControl4.SetReadOnly(False, False)
            UnitsControl2.SetReadOnly(False, False)
            SuspendEvaluationEvents = False
            AssessmentProcess(True)
        End If

    End Sub
    ''' <summary>
    ''' Shows a single dictionary message with an OK button. Nothing on the form is checked or
    ''' changed.
    ''' </summary>
    Public Sub ValidateValuesExt()
        ShowMessage.ShowMsg(Language.GetFromDictionary("frmPOvr", "frmPOvr_Msg107"), MsgBoxStyle.OkOnly, "3DMacro", False, False, -1)
    End Sub


    ''' <summary>
    ''' Asks for a folder and, only on OK, captures the graphs into it. The message then reports the
    ''' chosen path.
    ''' </summary>
    Private Sub ProvaToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ProvaToolStripMenuItem.Click
        If Me.FolderBrowserDialog1.ShowDialog() = DialogResult.OK Then
            Me.CaptureGraphs(FolderBrowserDialog1.SelectedPath)
            ShowMessage.ShowMsg(Language.GetFromDictionary("frmPOvr", "frmPOvr_Msg108") & FolderBrowserDialog1.SelectedPath & ".", MsgBoxStyle.Information, "3DMacro", False, False, -1)
        End If
    End Sub


    ''' <summary>
    ''' Builds the vulnerability assessment report through a temporary frmTab2. The Academy version
    ''' code gets a warning instead, and the method returns before any limit state is touched.
    ''' </summary>
    Private Sub ReportSullaStimaDiVulnerabilitàToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ReportSullaStimaDiVulnerabilitàToolStripMenuItem.Click


        Dim UserInfo As New UserInfo : UserInfo.CheckVersion()
        If UserInfo.VersionCode = VersionManagement.VersionCodeEnum.Academy Then
            ShowMessage.ShowMsg(Language.GetFromDictionary("frmPOvr", "frmPOvr_Msg109"), MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, Language.GetFromDictionary("frmPOvr", "frmPOvr_Msg110"), False, False, -1)
            Return
        End If

        ' Each limit state's IncludeInReport value is saved in collection order, then set to Both
        ' so the report covers every limit state in full.
        Dim include_in_report As New List(Of LimitState.IncludeInReportEnum)
        For Each l As LimitState In CurrentPushSet.LimitStates
            include_in_report.Add(l.IncludeInReport)
            l.IncludeInReport = LimitState.IncludeInReportEnum.Both
        Next

        ' The frmTab2 instance is used only to produce the report and is disposed at the end of
        ' this handler.
        Dim tb As New frmTab2(Me.model, Me, Nothing, Nothing, UserInfo.GeoAddOn, False)

        tb._parentForm = Me
        Dim list As New List(Of ReportLibrary.ReportTableEnum)
        list.Add(ReportTableEnum.ModelPointTable)
        list.Add(ReportTableEnum.PushSetTable)
        list.Add(ReportTableEnum.VulnerabilityTable)
        ' The report holds the model point, pushover set and vulnerability tables. The suggested
        ' name is "Assessment" followed by today's day, month and four-digit year with no
        ' separators.
        tb.SaveAs(list, Nothing, Nothing, False, "Assessment" & Date.Now.ToString("ddMMyyyy"), ReportTableEnum.None, 2)

        ' The saved values are put back by position, which assumes LimitStates keeps the same
        ' count and order as when they were saved.
        For i = 0 To CurrentPushSet.LimitStates.Count - 1
            CurrentPushSet.LimitStates(i).IncludeInReport = include_in_report(i)
        Next

        tb.Dispose()


    End Sub


    ''' <summary>
    ''' Clicking the picture collapses the first panel of SplitContainer2. The MouseClick handler
    ''' below does the same thing.
    ''' </summary>
    Private Sub PictureBox2_Click1(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox2.Click
        SplitContainer2.Panel1Collapsed = True
    End Sub

    Private Sub PictureBox2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox2.MouseClick
        Me.SplitContainer2.Panel1Collapsed = True
    End Sub

    ''' <summary>
    ''' Collapses the first panel of SplitContainer3.
    ''' </summary>
    Private Sub PictureBox3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox3.MouseClick
        Me.SplitContainer3.Panel1Collapsed = True
    End Sub


    ''' <summary>
    ''' PictureBox2 is visible only while the pointer is over Label1, so the collapse picture
    ''' appears on hover.
    ''' </summary>
    Private Sub Label1_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label1.MouseEnter
        PictureBox2.Visible = True
    End Sub

    Private Sub Label1_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label1.MouseLeave
        PictureBox2.Visible = False
    End Sub

    ''' <summary>
    ''' PictureBox3 is shown and hidden by hovering over Label4, in the same way as PictureBox2 with
    ''' Label1.
    ''' </summary>
    Private Sub Label4_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label4.MouseEnter
        PictureBox3.Visible = True
    End Sub

    Private Sub Label4_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label4.MouseLeave
        PictureBox3.Visible = False
    End Sub

    ''' <summary>
    ''' PolyChrome is the inverse of the check box, so checking it turns PolyChrome off, and the
    ''' graphics are redrawn at once.
    ''' </summary>
    Private Sub CheckBox2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox2.CheckedChanged
        PolyChrome = Not CheckBox2.Checked
        UpdateGraphics()
    End Sub

#Region "Initialization"

    ''' <summary>
    ''' The wall-click handler is created and PolyChrome is cleared before the controls are built.
    ''' InitDictionary must come after InitializeComponent because it sets text on controls that
    ''' InitializeComponent creates.
    ''' </summary>
    Public Sub New()
        evtWall = New EventHandler(AddressOf ClickOnWall)
        PolyChrome = False
        Me.InitializeComponent()
        Me.InitDictionary()
        ' Aggiungi le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent.
    End Sub

    ''' <summary>
    ''' Replaces each control's designer text with the dictionary entry looked up by form name,
    ''' control name, property name and the "Controls" section.
    ''' </summary>
    Private Sub InitDictionary()

        '''' INIZIO TRADUZIONE AUTOMATICA DIZIONARIO '''' 
        Me.ApriToolStripMenuItem.Text = Language.GetFromDictionary("frmPOvr", "ApriToolStripMenuItem", "Text", "Controls")
        Me.Button1.Text = Language.GetFromDictionary("frmPOvr", "Button1", "Text", "Controls")
        Me.Button14.Text = Language.GetFromDictionary("frmPOvr", "Button14", "Text", "Controls")
        Me.Button3.Text = Language.GetFromDictionary("frmPOvr", "Button3", "Text", "Controls")
        Me.Button5.Text = Language.GetFromDictionary("frmPOvr", "Button5", "Text", "Controls")
        Me.CheckBox2.Text = Language.GetFromDictionary("frmPOvr", "CheckBox2", "Text", "Controls")
        Me.ColumnHeader1.Text = Language.GetFromDictionary("frmPOvr", "ColumnHeader1", "Text", "Controls")
        Me.ColumnHeader10.Text = Language.GetFromDictionary("frmPOvr", "ColumnHeader10", "Text", "Controls")
        Me.ColumnHeader11.Text = Language.GetFromDictionary("frmPOvr", "ColumnHeader11", "Text", "Controls")
        Me.ColumnHeader12.Text = Language.GetFromDictionary("frmPOvr", "ColumnHeader12", "Text", "Controls")
        Me.ColumnHeader13.Text = Language.GetFromDictionary("frmPOvr", "ColumnHeader13", "Text", "Controls")
        Me.ColumnHeader2.Text = Language.GetFromDictionary("frmPOvr", "ColumnHeader2", "Text", "Controls")
        Me.ColumnHeader3.Text = Language.GetFromDictionary("frmPOvr", "ColumnHeader3", "Text", "Controls")
        Me.ColumnHeader4.Text = Language.GetFromDictionary("frmPOvr", "ColumnHeader4", "Text", "Controls")
        Me.ColumnHeader5.Text = Language.GetFromDictionary("frmPOvr", "ColumnHeader5", "Text", "Controls")
        Me.ColumnHeader6.Text = Language.GetFromDictionary("frmPOvr", "ColumnHeader6", "Text", "Controls")
        Me.ColumnHeader7.Text = Language.GetFromDictionary("frmPOvr", "ColumnHeader7", "Text", "Controls")
        Me.ColumnHeader8.Text = Language.GetFromDictionary("frmPOvr", "ColumnHeader8", "Text", "Controls")
        Me.ColumnHeader9.Text = Language.GetFromDictionary("frmPOvr", "ColumnHeader9", "Text", "Controls")
        Me.DatiCurvaPushvoverToolStripMenuItem.Text = Language.GetFromDictionary("frmPOvr", "DatiCurvaPushvoverToolStripMenuItem", "Text", "Controls")
        Me.EsciToolStripMenuItem.Text = Language.GetFromDictionary("frmPOvr", "EsciToolStripMenuItem", "Text", "Controls")
        Me.GroupBox1.Text = Language.GetFromDictionary("frmPOvr", "GroupBox1", "Text", "Controls")
        Me.GroupBox2.Text = Language.GetFromDictionary("frmPOvr", "GroupBox2", "Text", "Controls")
        Me.ImmettiToolStripMenuItem.Text = Language.GetFromDictionary("frmPOvr", "ImmettiToolStripMenuItem", "Text", "Controls")
        Me.InfoSuToolStripMenuItem.Text = Language.GetFromDictionary("frmPOvr", "InfoSuToolStripMenuItem", "Text", "Controls")
        Me.Label1.Text = Language.GetFromDictionary("frmPOvr", "Label1", "Text", "Controls")
        Me.Label10.Text = Language.GetFromDictionary("frmPOvr", "Label10", "Text", "Controls")
        Me.Label11.Text = Language.GetFromDictionary("frmPOvr", "Label11", "Text", "Controls")
        Me.Label12.Text = Language.GetFromDictionary("frmPOvr", "Label12", "Text", "Controls")
        Me.Label13.Text = Language.GetFromDictionary("frmPOvr", "Label13", "Text", "Controls")
        Me.Label14.Text = Language.GetFromDictionary("frmPOvr", "Label14", "Text", "Controls")
        Me.Label15.Text = Language.GetFromDictionary("frmPOvr", "Label15", "Text", "Controls")
        Me.Label16.Text = Language.GetFromDictionary("frmPOvr", "Label16", "Text", "Controls")
        Me.Label17.Text = Language.GetFromDictionary("frmPOvr", "Label17", "Text", "Controls")
        Me.Label18.Text = Language.GetFromDictionary("frmPOvr", "Label18", "Text", "Controls")
        Me.Label19.Text = Language.GetFromDictionary("frmPOvr", "Label19", "Text", "Controls")
        Me.Label2.Text = Language.GetFromDictionary("frmPOvr", "Label2", "Text", "Controls")
        Me.Label20.Text = Language.GetFromDictionary("frmPOvr", "Label20", "Text", "Controls")
        Me.Label21.Text = Language.GetFromDictionary("frmPOvr", "Label21", "Text", "Controls")
        Me.Label22.Text = Language.GetFromDictionary("frmPOvr", "Label22", "Text", "Controls")
        Me.Label24.Text = Language.GetFromDictionary("frmPOvr", "Label24", "Text", "Controls")
        Me.Label3.Text = Language.GetFromDictionary("frmPOvr", "Label3", "Text", "Controls")
        Me.Label4.Text = Language.GetFromDictionary("frmPOvr", "Label4", "Text", "Controls")
        Me.Label5.Text = Language.GetFromDictionary("frmPOvr", "Label5", "Text", "Controls")
        Me.Label7.Text = Language.GetFromDictionary("frmPOvr", "Label7", "Text", "Controls")
        Me.Label8.Text = Language.GetFromDictionary("frmPOvr", "Label8", "Text", "Controls")
        Me.Label9.Text = Language.GetFromDictionary("frmPOvr", "Label9", "Text", "Controls")
        Me.LinkLabel1.Text = Language.GetFromDictionary("frmPOvr", "LinkLabel1", "Text", "Controls")
        Me.LinkLabel2.Text = Language.GetFromDictionary("frmPOvr", "LinkLabel2", "Text", "Controls")
        Me.LinkLabel3.Text = Language.GetFromDictionary("frmPOvr", "LinkLabel3", "Text", "Controls")
        Me.NuovoToolStripMenuItem.Text = Language.GetFromDictionary("frmPOvr", "NuovoToolStripMenuItem", "Text", "Controls")
        Me.PercentageToolStripMenuItem.Text = Language.GetFromDictionary("frmPOvr", "PercentageToolStripMenuItem", "Text", "Controls")
        Me.ProvaToolStripMenuItem.Text = Language.GetFromDictionary("frmPOvr", "ProvaToolStripMenuItem", "Text", "Controls")
        Me.ReportSullaStimaDiVulnerabilitàToolStripMenuItem.Text = Language.GetFromDictionary("frmPOvr", "ReportSullaStimaDiVulnerabilitàToolStripMenuItem", "Text", "Controls")
        Me.SalvaConNomeToolStripMenuItem.Text = Language.GetFromDictionary("frmPOvr", "SalvaConNomeToolStripMenuItem", "Text", "Controls")
        Me.SalvaToolStripMenuItem.Text = Language.GetFromDictionary("frmPOvr", "SalvaToolStripMenuItem", "Text", "Controls")
        Me.SistemaBilineareToolStripMenuItem.Text = Language.GetFromDictionary("frmPOvr", "SistemaBilineareToolStripMenuItem", "Text", "Controls")
        Me.StimaDiVulnerabilitàToolStripMenuItem.Text = Language.GetFromDictionary("frmPOvr", "StimaDiVulnerabilitàToolStripMenuItem", "Text", "Controls")
        Me.SuMATLABToolStripMenuItem.Text = Language.GetFromDictionary("frmPOvr", "SuMATLABToolStripMenuItem", "Text", "Controls")
        Me.TabPage1.Text = Language.GetFromDictionary("frmPOvr", "TabPage1", "Text", "Controls")
        Me.TabPage2.Text = Language.GetFromDictionary("frmPOvr", "TabPage2", "Text", "Controls")
        Me.TabPage3.Text = Language.GetFromDictionary("frmPOvr", "TabPage3", "Text", "Controls")
        Me.TabPage4.Text = Language.GetFromDictionary("frmPOvr", "TabPage4", "Text", "Controls")
        Me.TabPage5.Text = Language.GetFromDictionary("frmPOvr", "TabPage5", "Text", "Controls")
        Me.TabPage6.Text = Language.GetFromDictionary("frmPOvr", "TabPage6", "Text", "Controls")
        Me.TabPage7.Text = Language.GetFromDictionary("frmPOvr", "TabPage7", "Text", "Controls")
        Me.TabPage8.Text = Language.GetFromDictionary("frmPOvr", "TabPage8", "Text", "Controls")
        Me.TabPage9.Text = Language.GetFromDictionary("frmPOvr", "TabPage9", "Text", "Controls")
        Me.Text = Language.GetFromDictionary("frmPOvr", "this", "Text", "Controls")
        Me.ToolStripButton1.Text = Language.GetFromDictionary("frmPOvr", "ToolStripButton1", "Text", "Controls")
        Me.ToolStripButton11.Text = Language.GetFromDictionary("frmPOvr", "ToolStripButton11", "Text", "Controls")
        Me.ToolStripButton12.Text = Language.GetFromDictionary("frmPOvr", "ToolStripButton12", "Text", "Controls")
        Me.ToolStripButton12.ToolTipText = Language.GetFromDictionary("frmPOvr", "ToolStripButton12", "ToolTipText", "Controls")
        Me.ToolStripButton13.Text = Language.GetFromDictionary("frmPOvr", "ToolStripButton13", "Text", "Controls")
        Me.ToolStripButton14.Text = Language.GetFromDictionary("frmPOvr", "ToolStripButton14", "Text", "Controls")
        Me.ToolStripButton15.Text = Language.GetFromDictionary("frmPOvr", "ToolStripButton15", "Text", "Controls")
        Me.ToolStripButton16.Text = Language.GetFromDictionary("frmPOvr", "ToolStripButton16", "Text", "Controls")
        Me.ToolStripButton17.Text = Language.GetFromDictionary("frmPOvr", "ToolStripButton17", "Text", "Controls")
        Me.ToolStripButton18.Text = Language.GetFromDictionary("frmPOvr", "ToolStripButton18", "Text", "Controls")
        Me.ToolStripButton19.Text = Language.GetFromDictionary("frmPOvr", "ToolStripButton19", "Text", "Controls")
        Me.ToolStripButton2.Text = Language.GetFromDictionary("frmPOvr", "ToolStripButton2", "Text", "Controls")
        Me.ToolStripButton3.Text = Language.GetFromDictionary("frmPOvr", "ToolStripButton3", "Text", "Controls")
        Me.ToolStripButton4.Text = Language.GetFromDictionary("frmPOvr", "ToolStripButton4", "Text", "Controls")
        Me.ToolStripButton5.Text = Language.GetFromDictionary("frmPOvr", "ToolStripButton5", "Text", "Controls")
        Me.ToolStripButton5.ToolTipText = Language.GetFromDictionary("frmPOvr", "ToolStripButton5", "ToolTipText", "Controls")
        Me.ToolStripButton6.Text = Language.GetFromDictionary("frmPOvr", "ToolStripButton6", "Text", "Controls")
        Me.ToolStripButton6.ToolTipText = Language.GetFromDictionary("frmPOvr", "ToolStripButton6", "ToolTipText", "Controls")
        Me.ToolStripButton7.Text = Language.GetFromDictionary("frmPOvr", "ToolStripButton7", "Text", "Controls")
        Me.ToolStripButton7.ToolTipText = Language.GetFromDictionary("frmPOvr", "ToolStripButton7", "ToolTipText", "Controls")
        Me.ToolStripButton8.Text = Language.GetFromDictionary("frmPOvr", "ToolStripButton8", "Text", "Controls")
        Me.ToolStripButton8.ToolTipText = Language.GetFromDictionary("frmPOvr", "ToolStripButton8", "ToolTipText", "Controls")
        Me.ToolStripButton9.Text = Language.GetFromDictionary("frmPOvr", "ToolStripButton9", "Text", "Controls")
        Me.ToolStripButton9.ToolTipText = Language.GetFromDictionary("frmPOvr", "ToolStripButton9", "ToolTipText", "Controls")
        Me.ToolStripComboBox1.ToolTipText = Language.GetFromDictionary("frmPOvr", "ToolStripComboBox1", "ToolTipText", "Controls")
        Me.ToolStripDropDownButton1.Text = Language.GetFromDictionary("frmPOvr", "ToolStripDropDownButton1", "Text", "Controls")
        Me.ToolStripLabel1.Text = Language.GetFromDictionary("frmPOvr", "ToolStripLabel1", "Text", "Controls")
        Me.ToolStripLabel3.Text = Language.GetFromDictionary("frmPOvr", "ToolStripLabel3", "Text", "Controls")
        Me.ToolStripLabel4.Text = Language.GetFromDictionary("frmPOvr", "ToolStripLabel4", "Text", "Controls")
        Me.ToolStripLabel5.Text = Language.GetFromDictionary("frmPOvr", "ToolStripLabel5", "Text", "Controls")
        Me.ToolStripLabel8.Text = Language.GetFromDictionary("frmPOvr", "ToolStripLabel8", "Text", "Controls")
        Me.ToolStripMenuItem1.Text = Language.GetFromDictionary("frmPOvr", "ToolStripMenuItem1", "Text", "Controls")
        Me.ToolStripMenuItem2.Text = Language.GetFromDictionary("frmPOvr", "ToolStripMenuItem2", "Text", "Controls")
        ' The items are cleared and re-added in a fixed order, because SetGamma selects an item by
        ' its position. The fourth item is a fixed Italian string and is not taken from the
        ' dictionary.
        Me.ComboBox1.Items.Clear()
        Me.ComboBox1.Items.Add(Language.GetFromDictionary("frmPOvr", "ComboBox1_Item1", "Text", "Controls"))
        Me.ComboBox1.Items.Add(Language.GetFromDictionary("frmPOvr", "ComboBox1_Item2", "Text", "Controls"))
        Me.ComboBox1.Items.Add(Language.GetFromDictionary("frmPOvr", "ComboBox1_Item3", "Text", "Controls"))
        Me.ComboBox1.Items.Add("Fattore Gamma e Massa Efficace calcolati da analisi modale")

        '''' FINE TRADUZIONE AUTOMATICA DICIONARIO'''' 

    End Sub

    ''' <summary>
    ''' When TabPage7 is disabled, closing asks for confirmation. The message warns that the control
    ''' point is invalid and that the vulnerability estimate will not be reliable. Answering No sets
    ''' e.Cancel, which keeps the form open.
    ''' </summary>
    Private Sub frmPOvr_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If TabPage7.Enabled = False Then
            If MsgBox("Punto di controllo non valido. Se non viene fissato un punto di controllo valido prima di uscire dalla finestra, la stima di vulnerabilità non sarà attendibile. Vuoi uscire comunque?", vbCritical + vbYesNo, "3DMacro") = vbNo Then
                e.Cancel = True
            End If
        End If
    End Sub

#End Region

    Private Sub PictureBox3_Click(sender As Object, e As MouseEventArgs) Handles PictureBox3.MouseClick

    End Sub

    Private Sub PictureBox2_Click(sender As Object, e As MouseEventArgs) Handles PictureBox2.MouseClick

    End Sub

    Private Sub Label9_Click(sender As Object, e As EventArgs) Handles Label9.Click

    End Sub
End Class
