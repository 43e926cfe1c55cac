' Plots a capacity curve for the current pushover set, with joint displacement on one axis and, on
' the other, either global base shear or the shear of one or all walls, each divided by the set
' weight. External callers build a user pushover set through AddPushsetExt, AddModelPointExt,
' SetDataExt and SetGamma. AddPushsetExt must come first because it selects the CurrentPushSet and
' the ModelPoints collection that the others fill. The report handlers set every limit state to be
' included in the report, save it, then restore each state's previous flag.
Imports System.ComponentModel


Imports _3DMCore
Imports BaseLyr
Imports ThemeManagementUI
Imports lang3dm
Imports Res3dm
Imports ReportLibrary

Partial Public Class frmPOvr18
    Inherits FormBase

    Private evtWall As New EventHandler(AddressOf ClickOnWall)
    ''' <summary>
    ''' Holds the inverse of CheckBox2's checked state and is refreshed, with a redraw, whenever
    ''' that box changes.
    ''' </summary>
    Private PolyChrome As Boolean = False

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Rebuilds CGraph3 from the joint chosen in ToolStripComboBox2 and the wall choice in
    ''' ToolStripComboBox5. In that combo, entry 0 means global base shear, the last entry means all
    ''' walls, and entries in between are single walls.
    ''' </summary>
    Public Sub UpdateCustomizedGraph()
        CGraph3.Prepare(model, Color.LightYellow, Language.GetFromDictionary("frmPOvr", "frmPOvr_Msg102"), "Cb=Vb/W", True, True)

        CGraph3.Area.XAxis.NoExponent = True
        CGraph3.Area.YAxis.NoExponent = True

        Dim surface As Surface

        Dim ayTitle As String

        Dim selJoint As AnalysisModelJoint
        Dim ViewAllWalls As Boolean = False

        selJoint = ToolStripComboBox2.SelectedItem

        ' No selection is treated like entry 0, which plots only the global base-shear curve.
        If ToolStripComboBox5.SelectedIndex = 0 Or ToolStripComboBox5.SelectedItem Is Nothing Then
            surface = Nothing
            ayTitle = Language.GetFromDictionary("frmPOvr", "frmPOvr_Msg103") & selJoint.ToString
        Else
            If ToolStripComboBox5.SelectedIndex = ToolStripComboBox5.Items.Count - 1 Then
                surface = Nothing
                ayTitle = ""
                ViewAllWalls = True
            Else
                surface = ToolStripComboBox5.SelectedItem

                ayTitle = Language.GetFromDictionary("frmPOvr", "frmPOvr_Msg104") & Trim(Str(surface.Id)) & " " & selJoint.ToString
            End If
        End If

        CGraph3.Area.Title = ayTitle

        ' Displacements from the force analysis are added first, then those from the displacement
        ' analysis when it exists, so one list covers both phases in order.
        Dim d As New NumericList(CurrentPushSet.nData, False)

        CurrentPushSet.AUStatic.ForceAnalysis.AnalysisResponse.mjDisp(selJoint.Index).AddDataToAnotherDataList(d)
        If CurrentPushSet.AUStatic.DisplacementAnalysis IsNot Nothing AndAlso CurrentPushSet.AUStatic.DisplacementAnalysis.AnalysisResponse IsNot Nothing Then
            CurrentPushSet.AUStatic.DisplacementAnalysis.AnalysisResponse.mjDisp(selJoint.Index).AddDataToAnotherDataList(d)
        End If


        If surface Is Nothing Then
            If ViewAllWalls = False Then
                ' The Y factor 1/GetWeight turns base shear into the Cb coefficient; for example,
                ' Vb = 500 with a weight of 2000 plots as 0.25.
                CGraph3.Add(Language.GetFromDictionary("frmPOvr", "frmPOvr_Msg105"), d, CurrentPushSet.Vb, cGraph.cGraphColor.Blue, 1.0!, 1.0! / CurrentPushSet.GetWeight, False, ayTitle)
            Else
                CGraph3.Add(Language.GetFromDictionary("frmPOvr", "frmPOvr_Msg105"), d, CurrentPushSet.Vb, cGraph.cGraphColor.Blue, 1.0!, 1.0! / CurrentPushSet.GetWeight, False, Language.GetFromDictionary("frmPOvr", "frmPOvr_Msg095"))
                ' Only the entries between the first (global) and last (all walls) are walls.
                ' Entry i gets color index i+1, so entry 1 is drawn with color 2.
                For i As Integer = 1 To ToolStripComboBox5.Items.Count - 2

                    Dim w As Wall = ToolStripComboBox5.Items.Item(i)

                    SingleWallGraph(w, d, w.ToString, CType(i + 1, cGraph.cGraphColor))
                Next

                ' A legend is added only here, where several series share the graph.
                CGraph3.AddLegend()
            End If

        Else
            SingleWallGraph(surface, d, ayTitle, cGraph.cGraphColor.Blue)
        End If

        CGraph3.ScaleFit()

        CGraph3.ShowPointAndSeries = True

    End Sub

    ''' <summary>
    ''' Plots one wall's shear against the displacement list d. It gathers the wall shear in the
    ''' same force-then-displacement order as d so that points pair up step by step.
    ''' </summary>
    Private Sub SingleWallGraph(ByVal w As Wall, ByVal d As NumericList, ByVal title As String, ByVal color As cGraph.cGraphColor)
        Dim color_index As Integer = CInt(color)

        ' Color indices above 13 are shifted back by 12, so 14 becomes 2 and 15 becomes 3.
        If color_index > 13 Then
            color = CType(color_index - 12, cGraph.cGraphColor)
        End If

        ' When the force analysis has no X wall shears yet, all analyses are processed again
        ' before any wall data is read.
        If CurrentPushSet.AUStatic.ForceAnalysis.AnalysisResponse.VxWall Is Nothing Then _3DOutFile.ProcessAllAnalyses3DJ(CurrentPushSet.model, False, True)
        Dim Vxw As New NumericList(CurrentPushSet.Vb.NumOfData, False)

        With CurrentPushSet.AUStatic

            ' Pushes within 0.1 of the X axis use VxWall and those near Y use VyWall. Any other
            ' direction shows a warning and leaves Vxw empty. The wall arrays are zero-based while
            ' ModelIndex is one-based.
            If .DirectionVector.IsParallel(New Vector3F(1.0!, 0.0!, 0.0!), 0.1) Then
                If .ForceAnalysis.AnalysisResponse.VxWall IsNot Nothing Then
                    .ForceAnalysis.AnalysisResponse.VxWall(w.ModelIndex - 1).AddDataToAnotherDataList(Vxw)

                    If .DisplacementAnalysis IsNot Nothing AndAlso .DisplacementAnalysis.AnalysisResponse IsNot Nothing Then
                        If .DisplacementAnalysis.AnalysisResponse.VxWall IsNot Nothing Then
                            .DisplacementAnalysis.AnalysisResponse.VxWall(w.ModelIndex - 1).AddDataToAnotherDataList(Vxw)
                        End If
                    End If

                End If

            ElseIf .DirectionVector.IsParallel(New Vector3F(0.0!, 1.0!, 0.0!), 0.1) Then
                If .ForceAnalysis.AnalysisResponse.VyWall IsNot Nothing Then
                    .ForceAnalysis.AnalysisResponse.VyWall(w.ModelIndex - 1).AddDataToAnotherDataList(Vxw)

                    If .DisplacementAnalysis IsNot Nothing AndAlso .DisplacementAnalysis.AnalysisResponse IsNot Nothing Then
                        If .DisplacementAnalysis.AnalysisResponse.VyWall IsNot Nothing Then
                            .DisplacementAnalysis.AnalysisResponse.VyWall(w.ModelIndex - 1).AddDataToAnotherDataList(Vxw)
                        End If
                    End If
                End If
            Else
                ShowMessage.CustomBoxMsgs("PushSet_showonlyxy", MsgBoxStyle.Exclamation, "3DMacro")
            End If
        End With


        ' Flips the curve when its largest magnitude is negative; min -300 with max 50 becomes -50
        ' to 300.
        If (-Vxw.Min > Vxw.Max) Then
            Vxw.Multiply(-1.0!)
        End If

        ' Uses the same 1/weight scaling as the base-shear series, so wall and global curves share
        ' the Cb scale.
        CGraph3.Add(Language.GetFromDictionary("frmPOvr", "frmPOvr_Msg106"), d, Vxw, color, 1.0!, 1.0! / CurrentPushSet.GetWeight, False, title)
    End Sub


    Private Sub ToolStripButton19_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton19.Click
        SaveFileDialog6.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' FileOk fires only after the user confirms a file name, so cancelling the dialog exports
    ''' nothing.
    ''' </summary>
    Private Sub SaveFileDialog6_FileOk(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles SaveFileDialog6.FileOk

        CGraph3.ExportData(SaveFileDialog6.FileName)
        ShowMessage.CustomBoxMsgs("frmPOvr_saveonfile", MsgBoxStyle.Information, "3DMacro")

    End Sub

    ''' <summary>
    ''' Adds a named user pushover set and makes the last set in the collection current. It gives
    ''' that set an empty model point list and refreshes the list shown on the form. The call passes
    ''' ncp first and n second to Sett.
    ''' </summary>
    Public Sub AddPushsetExt(ByVal Name As String, ByVal n As Integer, ByVal ncp As Integer)
        model.PostProcessor.AddUserPushset(Name)
        CurrentPushSet = model.PostProcessor.UserPushSets.PushSetCollection(model.PostProcessor.UserPushSets.Count - 1)
        CurrentPushSet.ModelPoints = New ModelPointCollection
        UpdatePushOverList()
        CurrentPushSet.Sett(ncp, n)
    End Sub

    Public Sub AddModelPointExt(ByVal Name As String, ByVal H As Single, ByVal Mass As Single)
        CurrentPushSet.ModelPoints.Add(New ModelPoint(Name, H, Mass))
    End Sub

    ''' <summary>
    ''' Vb is read as a one-dimensional series, and Displ is indexed as (step, model point). The
    ''' set's nData and nTracks decide how many values are read, so both arrays need at least that
    ''' many. Compute runs only after every series is filled.
    ''' </summary>
    Public Sub SetDataExt(ByVal Vb As Array, ByVal Displ As Array)
        Dim nData As Integer = CurrentPushSet.nData
        Dim nModelPoint As Integer = CurrentPushSet.nTracks
        CurrentPushSet.Vb = New NumericList(nData, False)
        Dim i As Integer
        For i = 0 To nData - 1
            CurrentPushSet.Vb.Add(Vb(i))
        Next
        For j = 0 To nModelPoint - 1
            CurrentPushSet.Displ(j) = New NumericList(nData, False)
            For i = 0 To nData - 1
                CurrentPushSet.Displ(j).Add(Displ(i, j))
            Next
        Next
        CurrentPushSet.Compute()
    End Sub

    ''' <summary>
    ''' Does nothing when no pushover set is current. Otherwise it stores gamma and effective mass
    ''' both as user values and as the values in use.
    ''' </summary>
    Public Sub SetGamma(ByVal gamma As Single, ByVal effective_mass As Single)
        If Not CurrentPushSet Is Nothing Then
            CurrentPushSet.UserMassAndGamma = True
            CurrentPushSet.UserGammaValue = gamma
            CurrentPushSet.UserMassValue = effective_mass
            CurrentPushSet.Gamma = gamma
            CurrentPushSet.MassEffective = effective_mass
            NTUShape = True
            ' Evaluation events stay suspended while the combo and unit controls are updated, so
            ' the assessment is run once, explicitly, at the end.
            SuspendEvaluationEvents = True
            ComboBox1.SelectedIndex = 2
            UnitsControl4.Assign(CurrentPushSet.Gamma, True, 6)
            UnitsControl2.Assign(CurrentPushSet.MassEffective, True, 6)
            UnitsControl4.SetReadOnly(False)
            UnitsControl2.SetReadOnly(False)
            SuspendEvaluationEvents = False
            AssessmentProcess(True)
        End If
    End Sub

    Public Sub ValidateValuesExt()
        ShowMessage.ShowMsg(Language.GetFromDictionary("frmPOvr", "frmPOvr_Msg107"), MsgBoxStyle.OkOnly, "3DMacro")
    End Sub

    Private Sub ProvaToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ProvaToolStripMenuItem.Click
        If FolderBrowserDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            CaptureGraphs(FolderBrowserDialog1.SelectedPath)
            ShowMessage.ShowMsg(Language.GetFromDictionary("frmPOvr", "frmPOvr_Msg108") & FolderBrowserDialog1.SelectedPath & ".", MsgBoxStyle.Information, "3DMacro")
        End If
    End Sub


    ''' <summary>
    ''' Academy versions and demo mode stop here with a message before any report work starts.
    ''' </summary>
    Private Sub ReportSullaStimaDiVulnerabilitàToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ReportSullaStimaDiVulnerabilitàToolStripMenuItem.Click
        Dim UserInfo As New UserInfo
        UserInfo.CheckVersion()

        If UserInfo.VersionCode = VersionManagement.VersionCodeEnum.Academy Then
            ShowMessage.ShowMsg(Language.GetFromDictionary("frmPOvr", "frmPOvr_Msg109"), MsgBoxStyle.Exclamation, Language.GetFromDictionary("frmPOvr", "frmPOvr_Msg110"))
            Exit Sub
        End If
        If BaseMain.Demo = True Then
            ShowMessage.CustomBoxMsgs("frmTab_noreportfordemo", MsgBoxStyle.Information, "3DMacro")
            Exit Sub
        End If

        ReportSullaStimaDiVulnerabilità(UserInfo)
    End Sub

    Private Sub ReportSullaStimaDiVulnerabilità(ByVal UserInfo As UserInfo)

        ' The PostProcessorGeo build reports only the current pushover set. The other branch
        ' captures the graphs first, reports every user pushover set and adds the curve image
        ' table.
        If model.Software = BaseMain.SoftwareEnum.PostProcessorGeo Then
            Dim IncludeInReport As New List(Of LimitState.IncludeInReportEnum)
            For Each LimitState As LimitState In CurrentPushSet.LimitStates
                IncludeInReport.Add(LimitState.IncludeInReport)
                LimitState.IncludeInReport = LimitState.IncludeInReportEnum.Both
            Next

            Dim frmTab As New ReportLibrary.frmTab2(model, Me, Nothing, Nothing, UserInfo.GeoAddOn, False)

            frmTab._parentForm = Me

            Dim ReportTables As New List(Of ReportTableEnum)
            ReportTables.Add(ReportTableEnum.PushsetResults)
            ReportTables.Add(ReportTableEnum.PushsetDisplaySettings)
            ReportTables.Add(ReportTableEnum.PushsetMPFImageOrCAD)

            ' The report name is "Assessment" followed by the current date in ddMMyyyy form.
            frmTab.SaveAs(ReportTables, Nothing, Nothing, False, "Assessment" & Date.Now.ToString("ddMMyyyy"), ReportTableEnum.None)

            ' Flags are restored by position, which assumes SaveAs leaves the order and count of
            ' limit states unchanged.
            For i As Integer = 0 To CurrentPushSet.LimitStates.Count - 1
                CurrentPushSet.LimitStates.LimitStateCollection(i).IncludeInReport = IncludeInReport(i)
            Next

            frmTab.Dispose()
        Else
            CaptureGraphs()
            Dim pset As PushSetCollection = model.PostProcessor.UserPushSets
            Dim IncludeInReport(pset.Count) As List(Of LimitState.IncludeInReportEnum)


            ' Saves each set's flags in its own list, indexed like pset, before forcing every flag
            ' to Both.
            For IndexPushSet = 0 To pset.Count - 1
                IncludeInReport(IndexPushSet) = New List(Of LimitState.IncludeInReportEnum)
                For Each LimitState As LimitState In pset.PushSetCollection(IndexPushSet).LimitStates
                    IncludeInReport(IndexPushSet).Add(LimitState.IncludeInReport)
                    LimitState.IncludeInReport = LimitState.IncludeInReportEnum.Both
                Next
            Next

            Dim frmTab As New ReportLibrary.frmTab2(model, Me, Nothing, Nothing, UserInfo.GeoAddOn, False)

            frmTab._parentForm = Me

            Dim ReportTables As New List(Of ReportTableEnum)
            ReportTables.Add(ReportTableEnum.PushsetResults)
            ReportTables.Add(ReportTableEnum.PushsetDisplaySettings)
            ReportTables.Add(ReportTableEnum.PushsetMPFImageOrCAD)
            ReportTables.Add(ReportTableEnum.PushsetCurveImage)

            frmTab.SaveAs(ReportTables, Nothing, Nothing, False, "Assessment" & Date.Now.ToString("ddMMyyyy"), ReportTableEnum.None)

            ' Restores each set's flags by set index and then by limit state index, mirroring the
            ' capture loop above.
            For IndexPushSet = 0 To pset.Count - 1
                For i As Integer = 0 To pset.PushSetCollection(IndexPushSet).LimitStates.Count - 1
                    pset.PushSetCollection(IndexPushSet).LimitStates.LimitStateCollection(i).IncludeInReport = IncludeInReport(IndexPushSet)(i)
                Next
            Next
            frmTab.Dispose()
        End If

    End Sub

    Private Sub CheckBox2_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox2.CheckedChanged

        PolyChrome = Not (CheckBox2.Checked)
        UpdateGraphics()

    End Sub
End Class
