Imports System.Globalization
Imports _3DMCore
Imports BaseLyr
Imports lang3dm
Imports ThemeManagementUI

Partial Public Class frmPOvr18
    Inherits ThemeManagementUI.FormBase

#Region "Initialization"

    Private Sub InitDictionary()

        '''' INIZIO TRADUZIONE AUTOMATICA DIZIONARIO ''''
        ' Prepare calls this last, after it has set the title and filled ComboBox1, so neither is
        ' touched here.
        Me.allRB.Text = Language.GetFromDictionary("frmPOvr18", "allRB", "Text", "Controls")
        Me.ApriToolStripMenuItem.Text = Language.GetFromDictionary("frmPOvr18", "ApriToolStripMenuItem", "Text", "Controls")
        Me.Button1.Text = Language.GetFromDictionary("frmPOvr18", "Button1", "Text", "Controls")
        Me.Button14.Text = Language.GetFromDictionary("frmPOvr18", "Button14", "Text", "Controls")
        Me.Button3.Text = Language.GetFromDictionary("frmPOvr18", "Button3", "Text", "Controls")
        Me.Button5.Text = Language.GetFromDictionary("frmPOvr18", "Button5", "Text", "Controls")
        Me.Cb_RB.Text = Language.GetFromDictionary("frmPOvr18", "Cb_RB", "Text", "Controls")
        Me.CheckBox2.Text = Language.GetFromDictionary("frmPOvr18", "CheckBox2", "Text", "Controls")
        Me.ColumnHeader1.Text = Language.GetFromDictionary("frmPOvr18", "ColumnHeader1", "Text", "Controls")
        Me.ColumnHeader10.Text = Language.GetFromDictionary("frmPOvr18", "ColumnHeader10", "Text", "Controls")
        Me.ColumnHeader11.Text = Language.GetFromDictionary("frmPOvr18", "ColumnHeader11", "Text", "Controls")
        Me.ColumnHeader12.Text = Language.GetFromDictionary("frmPOvr18", "ColumnHeader12", "Text", "Controls")
        Me.ColumnHeader13.Text = Language.GetFromDictionary("frmPOvr18", "ColumnHeader13", "Text", "Controls")
        Me.ColumnHeader14.Text = Language.GetFromDictionary("frmPOvr18", "ColumnHeader14", "Text", "Controls")
        Me.ColumnHeader15.Text = Language.GetFromDictionary("frmPOvr18", "ColumnHeader15", "Text", "Controls")
        Me.ColumnHeader16.Text = Language.GetFromDictionary("frmPOvr18", "ColumnHeader16", "Text", "Controls")
        Me.ColumnHeader17.Text = Language.GetFromDictionary("frmPOvr18", "ColumnHeader17", "Text", "Controls")
        Me.ColumnHeader18.Text = Language.GetFromDictionary("frmPOvr18", "ColumnHeader18", "Text", "Controls")
        Me.ColumnHeader19.Text = Language.GetFromDictionary("frmPOvr18", "ColumnHeader19", "Text", "Controls")
        Me.ColumnHeader2.Text = Language.GetFromDictionary("frmPOvr18", "ColumnHeader2", "Text", "Controls")
        Me.ColumnHeader20.Text = Language.GetFromDictionary("frmPOvr18", "ColumnHeader20", "Text", "Controls")
        Me.ColumnHeader21.Text = Language.GetFromDictionary("frmPOvr18", "ColumnHeader21", "Text", "Controls")
        Me.ColumnHeader22.Text = Language.GetFromDictionary("frmPOvr18", "ColumnHeader22", "Text", "Controls")
        Me.ColumnHeader23.Text = Language.GetFromDictionary("frmPOvr18", "ColumnHeader23", "Text", "Controls")
        Me.ColumnHeader3.Text = Language.GetFromDictionary("frmPOvr18", "ColumnHeader3", "Text", "Controls")
        Me.ColumnHeader4.Text = Language.GetFromDictionary("frmPOvr18", "ColumnHeader4", "Text", "Controls")
        Me.ColumnHeader5.Text = Language.GetFromDictionary("frmPOvr18", "ColumnHeader5", "Text", "Controls")
        Me.ColumnHeader6.Text = Language.GetFromDictionary("frmPOvr18", "ColumnHeader6", "Text", "Controls")
        Me.ColumnHeader7.Text = Language.GetFromDictionary("frmPOvr18", "ColumnHeader7", "Text", "Controls")
        Me.ColumnHeader8.Text = Language.GetFromDictionary("frmPOvr18", "ColumnHeader8", "Text", "Controls")
        Me.ColumnHeader9.Text = Language.GetFromDictionary("frmPOvr18", "ColumnHeader9", "Text", "Controls")
        Me.curremtRB.Text = Language.GetFromDictionary("frmPOvr18", "curremtRB", "Text", "Controls")
        Me.CurrentCodeToolSL.Text = Language.GetFromDictionary("frmPOvr18", "CurrentCodeToolSL", "Text", "Controls")
        Me.DatiCurvaPushvoverToolStripMenuItem.Text = Language.GetFromDictionary("frmPOvr18", "DatiCurvaPushvoverToolStripMenuItem", "Text", "Controls")
        Me.DeleteBtn.Text = Language.GetFromDictionary("frmPOvr18", "DeleteBtn", "Text", "Controls")
        Me.EsciToolStripMenuItem.Text = Language.GetFromDictionary("frmPOvr18", "EsciToolStripMenuItem", "Text", "Controls")
        Me.GroupBox1.Text = Language.GetFromDictionary("frmPOvr18", "GroupBox1", "Text", "Controls")
        Me.GroupBox2.Text = Language.GetFromDictionary("frmPOvr18", "GroupBox2", "Text", "Controls")
        Me.ImmettiToolStripMenuItem.Text = Language.GetFromDictionary("frmPOvr18", "ImmettiToolStripMenuItem", "Text", "Controls")
        Me.importCapacityCurveBtn.Text = Language.GetFromDictionary("frmPOvr18", "importCapacityCurveBtn", "Text", "Controls")
        Me.importCurveGroupBox.Text = Language.GetFromDictionary("frmPOvr18", "importCurveGroupBox", "Text", "Controls")
        Me.InfoSuToolStripMenuItem.Text = Language.GetFromDictionary("frmPOvr18", "InfoSuToolStripMenuItem", "Text", "Controls")
        Me.Label10.Text = Language.GetFromDictionary("frmPOvr18", "Label10", "Text", "Controls")
        Me.Label11.Text = Language.GetFromDictionary("frmPOvr18", "Label11", "Text", "Controls")
        Me.Label12.Text = Language.GetFromDictionary("frmPOvr18", "Label12", "Text", "Controls")
        Me.Label13.Text = Language.GetFromDictionary("frmPOvr18", "Label13", "Text", "Controls")
        Me.Label14.Text = Language.GetFromDictionary("frmPOvr18", "Label14", "Text", "Controls")
        Me.Label16.Text = Language.GetFromDictionary("frmPOvr18", "Label16", "Text", "Controls")
        Me.Label17.Text = Language.GetFromDictionary("frmPOvr18", "Label17", "Text", "Controls")
        Me.Label18.Text = Language.GetFromDictionary("frmPOvr18", "Label18", "Text", "Controls")
        Me.Label19.Text = Language.GetFromDictionary("frmPOvr18", "Label19", "Text", "Controls")
        Me.Label2.Text = Language.GetFromDictionary("frmPOvr18", "Label2", "Text", "Controls")
        Me.Label20.Text = Language.GetFromDictionary("frmPOvr18", "Label20", "Text", "Controls")
        Me.Label21.Text = Language.GetFromDictionary("frmPOvr18", "Label21", "Text", "Controls")
        Me.Label22.Text = Language.GetFromDictionary("frmPOvr18", "Label22", "Text", "Controls")
        Me.Label23.Text = Language.GetFromDictionary("frmPOvr18", "Label23", "Text", "Controls")
        Me.Label24.Text = Language.GetFromDictionary("frmPOvr18", "Label24", "Text", "Controls")
        Me.Label26.Text = Language.GetFromDictionary("frmPOvr18", "Label26", "Text", "Controls")
        Me.Label3.Text = Language.GetFromDictionary("frmPOvr18", "Label3", "Text", "Controls")
        Me.Label5.Text = Language.GetFromDictionary("frmPOvr18", "Label5", "Text", "Controls")
        Me.Label6.Text = Language.GetFromDictionary("frmPOvr18", "Label6", "Text", "Controls")
        Me.Label7.Text = Language.GetFromDictionary("frmPOvr18", "Label7", "Text", "Controls")
        Me.Label8.Text = Language.GetFromDictionary("frmPOvr18", "Label8", "Text", "Controls")
        Me.LinkLabel1.Text = Language.GetFromDictionary("frmPOvr18", "LinkLabel1", "Text", "Controls")
        Me.LinkLabel2.Text = Language.GetFromDictionary("frmPOvr18", "LinkLabel2", "Text", "Controls")
        Me.LinkLabel3.Text = Language.GetFromDictionary("frmPOvr18", "LinkLabel3", "Text", "Controls")
        Me.NuovoToolStripMenuItem.Text = Language.GetFromDictionary("frmPOvr18", "NuovoToolStripMenuItem", "Text", "Controls")
        Me.ProvaToolStripMenuItem.Text = Language.GetFromDictionary("frmPOvr18", "ProvaToolStripMenuItem", "Text", "Controls")
        Me.pushsetTSCombo.ToolTipText = Language.GetFromDictionary("frmPOvr18", "pushsetTSCombo", "ToolTipText", "Controls")
        Me.ReportSullaStimaDiVulnerabilitàToolStripMenuItem.Text = Language.GetFromDictionary("frmPOvr18", "ReportSullaStimaDiVulnerabilitàToolStripMenuItem", "Text", "Controls")
        Me.riskIndexBtn.Text = Language.GetFromDictionary("frmPOvr18", "riskIndexBtn", "Text", "Controls")
        Me.SalvaConNomeToolStripMenuItem.Text = Language.GetFromDictionary("frmPOvr18", "SalvaConNomeToolStripMenuItem", "Text", "Controls")
        Me.SalvaToolStripMenuItem.Text = Language.GetFromDictionary("frmPOvr18", "SalvaToolStripMenuItem", "Text", "Controls")
        Me.ShowStepCB.Text = Language.GetFromDictionary("frmPOvr18", "ShowStepCB", "Text", "Controls")
        Me.SistemaBilineareToolStripMenuItem.Text = Language.GetFromDictionary("frmPOvr18", "SistemaBilineareToolStripMenuItem", "Text", "Controls")
        Me.StimaDiVulnerabilitàToolStripMenuItem.Text = Language.GetFromDictionary("frmPOvr18", "StimaDiVulnerabilitàToolStripMenuItem", "Text", "Controls")
        Me.SuMATLABToolStripMenuItem.Text = Language.GetFromDictionary("frmPOvr18", "SuMATLABToolStripMenuItem", "Text", "Controls")
        Me.TabPage1.Text = Language.GetFromDictionary("frmPOvr18", "TabPage1", "Text", "Controls")
        Me.TabPage2.Text = Language.GetFromDictionary("frmPOvr18", "TabPage2", "Text", "Controls")
        Me.TabPage3.Text = Language.GetFromDictionary("frmPOvr18", "TabPage3", "Text", "Controls")
        Me.TabPage4.Text = Language.GetFromDictionary("frmPOvr18", "TabPage4", "Text", "Controls")
        Me.TabPage5.Text = Language.GetFromDictionary("frmPOvr18", "TabPage5", "Text", "Controls")
        Me.TabPage6.Text = Language.GetFromDictionary("frmPOvr18", "TabPage6", "Text", "Controls")
        Me.TabPage7.Text = Language.GetFromDictionary("frmPOvr18", "TabPage7", "Text", "Controls")
        Me.TabPage8.Text = Language.GetFromDictionary("frmPOvr18", "TabPage8", "Text", "Controls")
        Me.TabPage9.Text = Language.GetFromDictionary("frmPOvr18", "TabPage9", "Text", "Controls")
        Me.ToolStripButton1.Text = Language.GetFromDictionary("frmPOvr18", "ToolStripButton1", "Text", "Controls")
        Me.ToolStripButton11.Text = Language.GetFromDictionary("frmPOvr18", "ToolStripButton11", "Text", "Controls")
        Me.ToolStripButton12.Text = Language.GetFromDictionary("frmPOvr18", "ToolStripButton12", "Text", "Controls")
        Me.ToolStripButton13.Text = Language.GetFromDictionary("frmPOvr18", "ToolStripButton13", "Text", "Controls")
        Me.ToolStripButton14.Text = Language.GetFromDictionary("frmPOvr18", "ToolStripButton14", "Text", "Controls")
        Me.ToolStripButton15.Text = Language.GetFromDictionary("frmPOvr18", "ToolStripButton15", "Text", "Controls")
        Me.ToolStripButton16.Text = Language.GetFromDictionary("frmPOvr18", "ToolStripButton16", "Text", "Controls")
        Me.ToolStripButton17.Text = Language.GetFromDictionary("frmPOvr18", "ToolStripButton17", "Text", "Controls")
        Me.ToolStripButton18.Text = Language.GetFromDictionary("frmPOvr18", "ToolStripButton18", "Text", "Controls")
        Me.ToolStripButton19.Text = Language.GetFromDictionary("frmPOvr18", "ToolStripButton19", "Text", "Controls")
        Me.ToolStripButton3.Text = Language.GetFromDictionary("frmPOvr18", "ToolStripButton3", "Text", "Controls")
        Me.ToolStripButton4.Text = Language.GetFromDictionary("frmPOvr18", "ToolStripButton4", "Text", "Controls")
        Me.ToolStripButton5.Text = Language.GetFromDictionary("frmPOvr18", "ToolStripButton5", "Text", "Controls")
        Me.ToolStripButton6.Text = Language.GetFromDictionary("frmPOvr18", "ToolStripButton6", "Text", "Controls")
        Me.ToolStripButton7.Text = Language.GetFromDictionary("frmPOvr18", "ToolStripButton7", "Text", "Controls")
        Me.ToolStripButton8.Text = Language.GetFromDictionary("frmPOvr18", "ToolStripButton8", "Text", "Controls")
        Me.ToolStripButton9.Text = Language.GetFromDictionary("frmPOvr18", "ToolStripButton9", "Text", "Controls")
        Me.ToolStripDropDownButton1.Text = Language.GetFromDictionary("frmPOvr18", "ToolStripDropDownButton1", "Text", "Controls")
        Me.ToolStripLabel1.Text = Language.GetFromDictionary("frmPOvr18", "ToolStripLabel1", "Text", "Controls")
        Me.ToolStripLabel4.Text = Language.GetFromDictionary("frmPOvr18", "ToolStripLabel4", "Text", "Controls")
        Me.ToolStripLabel5.Text = Language.GetFromDictionary("frmPOvr18", "ToolStripLabel5", "Text", "Controls")
        Me.ToolStripLabel8.Text = Language.GetFromDictionary("frmPOvr18", "ToolStripLabel8", "Text", "Controls")
        Me.ToolStripMenuItem1.Text = Language.GetFromDictionary("frmPOvr18", "ToolStripMenuItem1", "Text", "Controls")
        Me.ToolStripMenuItem2.Text = Language.GetFromDictionary("frmPOvr18", "ToolStripMenuItem2", "Text", "Controls")
        Me.updateEstimationBtn.Text = Language.GetFromDictionary("frmPOvr18", "updateEstimationBtn", "Text", "Controls")
        Me.Vb_RB.Text = Language.GetFromDictionary("frmPOvr18", "Vb_RB", "Text", "Controls")
        '''' FINE TRADUZIONE AUTOMATICA DICIONARIO ''''

    End Sub

    Private Sub frmPOvr18_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' A disabled TabPage7 marks an invalid control point. Answering No cancels the close so
        ' the user can fix the point; Yes closes anyway.
        If TabPage7.Enabled = False AndAlso CurrentPushSet IsNot Nothing Then
            If MsgBox("Punto di controllo non valido. Se non viene fissato un punto di controllo valido prima di uscire dalla finestra, la stima di vulnerabilità non sarà attendibile. Vuoi uscire comunque?", vbCritical + vbYesNo, "3DMacro") = vbNo Then
                e.Cancel = True
            End If
        End If
    End Sub

#End Region

#Region "Graph headers"

    ''' <summary>
    ''' A click on the note above a graph hides it; changing tab in TabControl2 shows it again.
    ''' </summary>
    Private Sub Label1_Click(sender As Object, e As EventArgs) Handles Label1.Click
        SplitContainer2.Panel1Collapsed = True
    End Sub

    Private Sub Label4_Click(sender As Object, e As EventArgs) Handles Label4.Click
        SplitContainer3.Panel1Collapsed = True
    End Sub

    Private Sub Cb_RB_CheckedChanged(sender As Object, e As EventArgs) Handles Cb_RB.CheckedChanged
        ' Vb_RB and Cb_RB share one container, so this fires on every switch between them.
        UpdateQstarGraphic()
    End Sub

#End Region

#Region "Capacity curves imported from file"

    Private Sub importCapacityCurveBtn_Click(sender As Object, e As EventArgs) Handles importCapacityCurveBtn.Click
        CapacityCurveOpenFileDialog.ShowDialog(Me)
    End Sub

    Private Sub CapacityCurveOpenFileDialog_FileOk(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles CapacityCurveOpenFileDialog.FileOk
        ImportCapacityCurve(CapacityCurveOpenFileDialog.FileName)
    End Sub

    ''' <summary>
    ''' Reads a capacity curve written as the pushover data export does (PushSet.ExportPushover):
    ''' one row per step, the base shear coefficient Cb first and then the displacement of each
    ''' point, separated by commas, semicolons, tabs or blanks; rows that are not all numbers (the
    ''' header) are skipped. The curve becomes a new user push set named after the file, pushed in
    ''' the direction chosen in DirCombo, with one model point of unit mass per displacement column
    ''' (the last one, on top, is the control point) and the shape taken from masses and heights,
    ''' so a single column gives Gamma = 1. The set is then selected and assessed.
    ''' </summary>
    Public Sub ImportCapacityCurve(ByVal FileName As String)
        Dim rows As New List(Of Single())
        For Each line As String In IO.File.ReadAllLines(FileName)
            Dim fields() As String = line.Split(New Char() {","c, ";"c, ControlChars.Tab, " "c}, StringSplitOptions.RemoveEmptyEntries)
            If fields.Length < 2 Then Continue For
            Dim values(fields.Length - 1) As Single
            Dim numeric As Boolean = True
            For k As Integer = 0 To fields.Length - 1
                Dim v As Double
                If Double.TryParse(fields(k), NumberStyles.Float, CultureInfo.InvariantCulture, v) Then
                    values(k) = CSng(v)
                Else
                    numeric = False
                    Exit For
                End If
            Next
            If numeric Then rows.Add(values)
        Next
        ' A curve needs at least two steps, all with the same number of columns.
        If rows.Count < 2 OrElse rows.Exists(Function(r) r.Length <> rows(0).Length) Then
            ShowMessage.ShowMsg(Language.GetFromDictionary("frmPOvr18", "frmPOvr18_Msg001") & " " & FileName, MsgBoxStyle.Exclamation, "3DMacro", False, False, -1) ' "Il file non contiene una curva di capacità leggibile:"
            Exit Sub
        End If

        Dim nData As Integer = rows.Count
        Dim ncp As Integer = rows(0).Length - 1

        ' The new set must not be switched to before its data are in place.
        SuspendSelectPushsetEvent = True
        AddPushsetExt(IO.Path.GetFileNameWithoutExtension(FileName), nData, ncp)
        Dim top As Single = model.BaseLevel + ncp
        If model.Levels IsNot Nothing AndAlso model.Levels.Count > 0 AndAlso model.Levels(model.Levels.Count - 1).Level > model.BaseLevel Then
            top = model.Levels(model.Levels.Count - 1).Level
        End If
        For j As Integer = 0 To ncp - 1
            AddModelPointExt("CP" & (j + 1).ToString, model.BaseLevel + (top - model.BaseLevel) * (j + 1) / ncp, 1.0!)
        Next
        ' The weight then comes from the point masses alone, so Vb = Cb * W gives back the Cb read.
        CurrentPushSet.UserWeight = 0
        Dim W As Single = CurrentPushSet.GetWeight()
        Dim Vb(nData - 1) As Single
        Dim Displ(nData - 1, ncp - 1) As Single
        For i As Integer = 0 To nData - 1
            Vb(i) = rows(i)(0) * W
            For j As Integer = 0 To ncp - 1
                Displ(i, j) = rows(i)(j + 1)
            Next
        Next
        SetDataExt(Vb, Displ)
        SuspendSelectPushsetEvent = False

        Select Case DirCombo.SelectedIndex
            Case 1
                CurrentPushSet.Direction = New Vector3F(1.0!, 0.0!, 0.0!)
            Case 2
                CurrentPushSet.Direction = New Vector3F(0.0!, 1.0!, 0.0!)
            Case 3
                CurrentPushSet.Direction = New Vector3F(0.0!, 0.0!, 1.0!)
            Case Else
                CurrentPushSet.Direction = New Vector3F(0.0!, 0.0!, 0.0!)
        End Select
        ' Shape proportional to masses and heights (ComboBox1 index 0).
        CurrentPushSet.PhiType = _3DMCore.Model.PhiTypeEnum.MassUser
        CurrentPushSet.SetControlPoint(1, ncp - 1)

        PrepareForPush(model.PostProcessor.UserPushSets.Count - 1, False)
    End Sub

    Private Sub DeleteBtn_Click(sender As Object, e As EventArgs) Handles DeleteBtn.Click
        Dim pp As ModelPostProcessor = model.PostProcessor
        If pp.UserPushSets.Count = 0 Then Exit Sub
        ' curremtRB removes the curve shown, allRB every curve.
        If allRB.Checked Then
            For i As Integer = pp.UserPushSets.Count - 1 To 0 Step -1
                pp.RemovePushSet(pp.UserPushSets(i))
            Next
        ElseIf CurrentPushSet IsNot Nothing Then
            pp.RemovePushSet(CurrentPushSet)
        End If
        CurrentPushSet = Nothing
        UpdatePushOverList()
        If pp.UserPushSets.Count > 0 Then
            PrepareForPush(pp.UserPushSets.Count - 1, True)
        Else
            CGraph1.Reset()
            CGraph2.Reset()
            AssessmentProcess(True)
            CGraph1.Refresh()
            CGraph2.Refresh()
        End If
    End Sub

    Private Sub updateEstimationBtn_Click(sender As Object, e As EventArgs) Handles updateEstimationBtn.Click
        UpdateEstimation()
    End Sub

    ''' <summary>
    ''' Assesses again the curve shown or, with allRB, every curve, after the model settings (the
    ''' regulation and its spectra) may have changed.
    ''' </summary>
    Public Sub UpdateEstimation()
        If allRB.Checked Then
            For Each p As PushSet In model.PostProcessor.UserPushSets
                If p IsNot CurrentPushSet Then p.AssessmentProcessNTC18(True)
            Next
        End If
        NeedToUpdateAll()
        AssessmentProcess(True)
    End Sub

    Private Sub riskIndexBtn_Click(sender As Object, e As EventArgs) Handles riskIndexBtn.Click
        Dim frm As New frmRiskIndex
        frm.Prepare(model, 0, True)
        frm.ShowDialog(Me)
        frm.Dispose()
    End Sub

#End Region

End Class
