' Handles the toolbar, menu and list events of the pushover form. These events switch result tabs,
' show or hide the details panel, edit, toggle and remove limit states and capacities, edit
' masses, gamma and Phi, and export graph bitmaps. Most edit handlers change a value on
' CurrentPushSet, set one or more NTU flags, then call AssessmentProcess(True) so the results are
' rebuilt. SuspendEvaluationEvents and ComboBox1.SelectedIndex decide whether some handlers react
' at all. PictureBox1_Paint draws a normalized Phi-against-height profile. UpdateCustomizedGraph
' plots Vb/W against the displacement of a chosen joint, for one surface or for all of them.
Imports System.ComponentModel
Imports _3DMCore
Imports BaseLyr
Imports ReportLibrary
Imports lang3dm
Imports ThemeManagementUI
Imports ThemeManagementUI.ShowMessage


Partial Public Class frmPOvr
    Inherits ThemeManagementUI.FormBase

    ''' <summary>
    ''' Reacts only while SuspendEvaluationEvents is False. It applies the chosen control point,
    ''' flags NTUControlPoint and re-runs the assessment.
    ''' </summary>
    Private Sub ListBox2_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListBox2.SelectedIndexChanged
        If Not SuspendEvaluationEvents Then
            ApplyControlPoint()
            NTUControlPoint = True
            AssessmentProcess(True)
        End If
    End Sub

    ''' <summary>
    ''' Draws the profile only when ComboBox1 index is 0 or 1. Any other index just clears to dark
    ''' gray, and nothing is drawn without a push set that has model points.
    ''' </summary>
    Private Sub PictureBox1_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles PictureBox1.Paint
        If ComboBox1.SelectedIndex < 2 Then
            e.Graphics.Clear(Color.LightGray)

            If CurrentPushSet IsNot Nothing AndAlso CurrentPushSet.ModelPoints IsNot Nothing Then

                ' mh is the height of the last level in the collection above the base level. It
                ' becomes the full vertical extent of the drawing.
                Dim mh As Single = model.Levels.TDBFloorLevelCollection(model.Levels.Count - 1).Level - model.BaseLevel
                Dim mPhi As Single = 0

                ' mPhi is the largest absolute Phi, so each Phi/mPhi falls in [-1, 1] and the
                ' widest point reaches the same screen width.
                For j As Integer = 0 To CurrentPushSet.ModelPoints.Count - 1
                    If Math.Abs(CurrentPushSet.ModelPoints.ModelPointCollection(j).Phi) > mPhi Then mPhi = Math.Abs(CurrentPushSet.ModelPoints.ModelPointCollection(j).Phi)
                Next

                e.Graphics.ResetTransform()
                ' Puts the origin at bottom-centre and flips y so height grows upward. With width
                ' 400, height 300 and mh 9, one x unit is 180 px and one y unit is -30 px, so
                ' Phi/mPhi = 1 at height 9 lands 180 px right of centre and 270 px above the
                ' bottom.
                e.Graphics.TranslateTransform(PictureBox1.Width / 2, PictureBox1.Height)
                e.Graphics.ScaleTransform((PictureBox1.Width / 2 * 0.9), (-PictureBox1.Height) / mh * 0.9)
                Dim myPen As Pen = New Pen(Color.Green, 1)
                Dim tPen As Pen = New Pen(Color.DarkGray, 1)
                Dim myBrush As Brush = New SolidBrush(Color.FromArgb(100, Color.Green.R, Color.Green.G, Color.Green.B))
                Dim mp(3) As PointF

                ' Vertical axis from the base (0) up to the top level (mh).
                e.Graphics.DrawLine(tPen, 0, 0, 0, mh)

                Dim x1 As Single = 0
                Dim y1 As Single = 0

                ' Points are joined in collection order starting from the origin, so the outline
                ' follows the order of ModelPointCollection.
                For j As Integer = 0 To CurrentPushSet.ModelPoints.Count - 1

                    ' Tick mark across the axis at each point's height, drawn even when every Phi
                    ' is zero.
                    e.Graphics.DrawLine(tPen, -1, CurrentPushSet.ModelPoints.ModelPointCollection(j).H - model.BaseLevel, +1, CurrentPushSet.ModelPoints.ModelPointCollection(j).H - model.BaseLevel)

                    ' When all Phi are zero, mPhi stays 0 and only ticks are drawn, which avoids
                    ' dividing by zero.
                    If mPhi > 0 Then
                        e.Graphics.DrawLine(myPen, x1, y1, CurrentPushSet.ModelPoints.ModelPointCollection(j).Phi / mPhi, CurrentPushSet.ModelPoints.ModelPointCollection(j).H - model.BaseLevel)

                        ' Quadrilateral between the axis and the segment from the previous point
                        ' to this one: axis at the previous height, the previous point, the
                        ' current point, the axis at the current height. The filled strips
                        ' together shade the area under the profile.
                        mp(0) = New PointF(0, y1)
                        mp(1) = New PointF(x1, y1)
                        mp(2) = New PointF(CurrentPushSet.ModelPoints.ModelPointCollection(j).Phi / mPhi, CurrentPushSet.ModelPoints.ModelPointCollection(j).H - model.BaseLevel)
                        mp(3) = New PointF(0, CurrentPushSet.ModelPoints.ModelPointCollection(j).H - model.BaseLevel)

                        e.Graphics.FillPolygon(myBrush, mp)

                        ' The current point becomes the start of the next segment and strip.
                        y1 = CurrentPushSet.ModelPoints.ModelPointCollection(j).H - model.BaseLevel
                        x1 = CurrentPushSet.ModelPoints.ModelPointCollection(j).Phi / mPhi

                    End If

                Next
                ' Pens and brush are created only inside this branch, so they are disposed here.
                myPen.Dispose()
                tPen.Dispose()
                myBrush.Dispose()
            End If
        Else
            e.Graphics.Clear(Color.DarkGray)
        End If

    End Sub

    ''' <summary>
    ''' Writes two bitmaps per push set into Folder: a p_ image taken on tab 0 and a v_ image taken
    ''' on tab 5. An empty Folder falls back to ReportTempFolder. Both paths go through Slashed
    ''' before file names are appended.
    ''' </summary>
    Public Sub CaptureGraphs(Optional ByVal Folder As String = "")

        If Folder = "" Then
            Folder = Slashed(ReportTempFolder)
        Else
            Folder = Slashed(Folder)
        End If

        ' For Macro3D, every seismic/dynamic AUStatic is exported and missing push sets are
        ' created first. Other software exports only CurrentPushSet, named by the push set's own
        ' name.
        If ThisSoftware = SoftwareEnum.Macro3D Then

            For Each AUS As AUStatic In model.Elements.AUStatics
                If (AUS.AUAnalysisType = Analysis.AUAnalysisTypeEnum.SeismicOrDynamic) Then

                    If AUS.PushSet Is Nothing Then
                        model.PostProcessor.CreatePushSet(AUS)
                    End If

                    ' A push set that is still Nothing after CreatePushSet, or that has no
                    ' AUStatic, is skipped.
                    If AUS.PushSet IsNot Nothing AndAlso AUS.PushSet.AUStatic IsNot Nothing Then

                        SwitchToPush(AUS.PushSet)

                        TabControl1.SelectedIndex = 0
                        UpdateGraphics()

                        CGraph1.Area.Title = ""
                        CGraph1.SetAxesFontSize(12)


                        ' Undocking lets the height be forced to 70% of the width, so saved images
                        ' keep one aspect ratio: width 500 gives height 350.
                        CGraph1.Dock = DockStyle.None
                        CGraph1.Height = CGraph1.Width * 0.7
                        CGraph1.ShowLegend = False
                        CGraph1.AutoScale()

                        CGraph1.WriteBitmap(Folder & "p_" & AUS.Name & ".bmp")
                        ' Stores the pixel size of the image just written on the push set.
                        AUS.PushSet.PushBitmapW = CGraph1.GetPictureBox.Width
                        AUS.PushSet.PushBitmapH = CGraph1.GetPictureBox.Height


                        TabControl1.SelectedIndex = 5
                        UpdateGraphics()

                        ' Lets pending window messages from the tab change and graph update run
                        ' before rescaling and writing the second image.
                        Application.DoEvents()

                        CGraph1.AutoScale()
                        CGraph1.ShowLegend = False
                        ' The v_ name comes from CurrentPushSet's AUStatic, as set by
                        ' SwitchToPush, while the p_ name used AUS.Name.
                        CGraph1.WriteBitmap(Folder & "v_" & CurrentPushSet.AUStatic.Name & ".bmp")


                        ' Overwrites the stored size with the picture box size after the second
                        ' image.
                        AUS.PushSet.PushBitmapW = CGraph1.GetPictureBox.Width
                        AUS.PushSet.PushBitmapH = CGraph1.GetPictureBox.Height

                    End If
                End If
            Next
        Else
            ' Same two-image sequence as above for CurrentPushSet, with larger axis font size 14
            ' and tick fonts set to 8.
            TabControl1.SelectedIndex = 0
            UpdateGraphics()

            CGraph1.Area.Title = ""
            CGraph1.SetAxesFontSize(14)


            CGraph1.Dock = DockStyle.None
            CGraph1.Height = CGraph1.Width * 0.7
            CGraph1.Area.XAxis.FontSize = 8
            CGraph1.Area.YAxis.FontSize = 8
            CGraph1.ShowLegend = False
            CGraph1.AutoScale()

            CGraph1.WriteBitmap(Folder & "p_" & CurrentPushSet.Name & ".bmp")


            TabControl1.SelectedIndex = 5
            UpdateGraphics()

            Application.DoEvents()

            CGraph1.AutoScale()
            ' Tick font sizes are set again after the tab switch and UpdateGraphics, before
            ' writing.
            CGraph1.Area.XAxis.FontSize = 8
            CGraph1.Area.YAxis.FontSize = 8
            CGraph1.ShowLegend = False
            CGraph1.WriteBitmap(Folder & "v_" & CurrentPushSet.Name & ".bmp")

        End If

    End Sub

    Private Sub DatiCurvaPushvoverToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DatiCurvaPushvoverToolStripMenuItem.Click
        SaveFileDialog5.ShowDialog()
    End Sub

    ''' <summary>
    ''' FileOk runs only when the user confirms a file name, so export never runs on cancel.
    ''' </summary>
    Private Sub SaveFileDialog5_FileOk(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles SaveFileDialog5.FileOk
        CurrentPushSet.ExportPushover(SaveFileDialog5.FileName)
    End Sub

    Private Sub frmPOvr_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        ' For FAN software, closing this form sets mQuit.
        If model.Software = BaseMain.SoftwareEnum.FAN Then mQuit = True
    End Sub

    Private Sub LinkLabel3_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel3.LinkClicked
        CallModelSettings()
    End Sub

    ''' <summary>
    ''' Opens the model settings dialog modally and disposes it. The toolbar label is then rebuilt
    ''' from the current regulation's ShortName, which picks up a regulation change made in the
    ''' dialog.
    ''' </summary>
    Public Sub CallModelSettings()
        Dim frmModel As New frmModelSettings
        frmModel.Prepare(model, False)
        frmModel.ShowDialog(Me)
        frmModel.Dispose()
        ToolStripLabel2.Text = Language.GetFromDictionary("frmPOvr", "frmPOvr_Msg096") & model.Regulations.RegulationCollection(model.CurrentRegulation).ShortName
    End Sub

    Private Sub LinkLabel2_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel2.LinkClicked
        ShowMsg(Language.GetFromDictionary("frmPOvr", "frmPOvr_Msg097"))
    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        ShowMsg(Language.GetFromDictionary("frmPOvr", "frmPOvr_Msg098"))
    End Sub

    ''' <summary>
    ''' Collapses the left panel; ToolStripButton3 toggles it back.
    ''' </summary>
    Private Sub ToolStripButton2_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton2.Click
        SplitContainer5.Panel1Collapsed = True
    End Sub

    Private Sub ToolStripButton3_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton3.Click
        SplitContainer5.Panel1Collapsed = Not SplitContainer5.Panel1Collapsed
    End Sub

    ''' <summary>
    ''' FileLoaded is cleared before the dialog and set only by Open3DMVNativeFileDialog_FileOk.
    ''' After ShowDialog returns, it tells whether the user picked a file.
    ''' </summary>
    Public Sub Open3DMVModel()
        If AskToSave() Then
            FileLoaded = False
            Open3DMVNativeFileDialog.ShowDialog()
        End If
    End Sub

    Private Function AskToSave() As Boolean
        If model.ModelModified_NeedToSave Then
            ' Cancel stops the open and No continues without saving. Any other answer saves the
            ' model and continues only if it no longer needs saving.
            Select Case CustomBoxMsgs("frmPOvr_save", MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Question, "3DMacro")
                Case MsgBoxResult.Cancel
                    Return False
                Case MsgBoxResult.No
                    Return True
                Case Else
                    model.UI.xSaveModel(Me, False, "")
            End Select
            ' After a save attempt, the open goes ahead only if the model no longer needs saving.
            If model.ModelModified_NeedToSave Then Return False Else Return True
        Else
            Return True
        End If
    End Function

    Private Sub Save3DMVNativeFileDialog_FileOk(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Save3DMVNativeFileDialog.FileOk

    End Sub

    Private Sub SalvaToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SalvaToolStripMenuItem.Click

    End Sub

    Private Sub LinkLabel6_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)
        Save3DMVNativeFileDialog.ShowDialog()
    End Sub

    Private Sub Open3DMVNativeFileDialog_FileOk(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Open3DMVNativeFileDialog.FileOk
        FileLoaded = True
    End Sub

    Private Sub ApriToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ApriToolStripMenuItem.Click
        Open3DMVModel()
    End Sub

    Public Sub ClickOnWall(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ShowMsg(Language.GetFromDictionary("frmPOvr", "frmPOvr_Msg099"), MsgBoxStyle.Information)
    End Sub


    ''' <summary>
    ''' Reacts only in ComboBox1 mode 2, with a push set, and outside suspended updates. It writes
    ''' the same value to UserMassValue and MassEffective.
    ''' </summary>
    Private Sub UnitsControl2_ValueChanged() Handles UnitsControl2.ValueChanged
        If CurrentPushSet Is Nothing OrElse ComboBox1.SelectedIndex <> 2 OrElse SuspendEvaluationEvents Then Exit Sub
        CurrentPushSet.UserMassValue = UnitsControl2.GetValue(0)
        CurrentPushSet.MassEffective = UnitsControl2.GetValue(0)
        NTUPushover = True
        AssessmentProcess(True)
    End Sub

    ''' <summary>
    ''' Same guards as the mass control; the value goes to both UserGammaValue and Gamma.
    ''' </summary>
    Private Sub UnitsControl4_ValueChanged() Handles UnitsControl4.ValueChanged
        If CurrentPushSet Is Nothing OrElse ComboBox1.SelectedIndex <> 2 OrElse SuspendEvaluationEvents Then Exit Sub
        CurrentPushSet.UserGammaValue = UnitsControl4.GetValue(0)
        CurrentPushSet.Gamma = UnitsControl4.GetValue(0)
        NTUPushover = True
        AssessmentProcess(True)
    End Sub

    Private Sub ListView4_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView4.SelectedIndexChanged
        ' Mass editing needs exactly one selected point. Zero or several selections disable the
        ' group and show a prompt.
        If ListView4.SelectedItems.Count <> 1 Then
            GroupBox2.Enabled = False
            GroupBox2.Text = Language.GetFromDictionary("frmPOvr", "frmPOvr_Msg100")
            Exit Sub
        End If
        ' The list row index is used directly as the ModelPointCollection index. The group title
        ' shows it 1-based, so row 0 reads as 1.
        Dim ct As Integer = ListView4.SelectedIndices(0)

        GroupBox2.Text = Language.GetFromDictionary("frmPOvr", "frmPOvr_Msg101") & Trim(Str(ct + 1))
        UnitsControl3.Assign(CurrentPushSet.ModelPoints.ModelPointCollection(ct).AddedMass, True, 6)
        GroupBox2.Enabled = True
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        If ListView4.SelectedItems.Count <> 1 Then Exit Sub
        Dim ct As Integer = ListView4.SelectedIndices(0)

        ' Invalid input shows a warning and leaves the stored mass unchanged.
        If Not UnitsControl3.IsValid Then
            CustomBoxMsgs("frmPOvr_invalidmass", MsgBoxStyle.Exclamation, "3DMacro")
            Exit Sub
        End If

        ' Only the selected point's AddedMass changes, then the pushover is flagged and
        ' re-evaluated.
        CurrentPushSet.ModelPoints.ModelPointCollection(ct).AddedMass = UnitsControl3.GetValue(0)
        NTUPushover = True
        AssessmentProcess(True)
    End Sub

    ''' <summary>
    ''' Each tab button follows one pattern for its tab: 12 for 0, 9 for 1, 8 for 2, 6 for 3, 5 for
    ''' 4, 7 for 5. Pressing the button of the tab already shown opens the details panel instead.
    ''' Otherwise it applies the control point, switches tab and re-evaluates.
    ''' </summary>
    Private Sub ToolStripButton12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton12.Click
        If TabControl1.SelectedIndex = 0 Then ShowDetails() : Exit Sub
        ApplyControlPoint()
        NTUControlPoint = True
        TabControl1.SelectedIndex = 0
        NTUPushover = True
        AssessmentProcess(True)
    End Sub

    Private Sub ToolStripButton9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton9.Click
        If TabControl1.SelectedIndex = 1 Then ShowDetails() : Exit Sub
        ApplyControlPoint()
        NTUControlPoint = True
        TabControl1.SelectedIndex = 1
        NTUPushover = True
        AssessmentProcess(True)
    End Sub

    Private Sub ToolStripButton8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton8.Click
        If TabControl1.SelectedIndex = 2 Then ShowDetails() : Exit Sub
        ApplyControlPoint()
        NTUControlPoint = True
        TabControl1.SelectedIndex = 2
        NTUPushover = True
        AssessmentProcess(True)
    End Sub

    Private Sub ToolStripButton6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton6.Click
        If TabControl1.SelectedIndex = 3 Then ShowDetails() : Exit Sub
        ApplyControlPoint()
        NTUControlPoint = True
        TabControl1.SelectedIndex = 3
        NTUPushover = True
        AssessmentProcess(True)
    End Sub

    Private Sub ToolStripButton5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton5.Click
        If TabControl1.SelectedIndex = 4 Then ShowDetails() : Exit Sub
        ApplyControlPoint()
        NTUControlPoint = True
        TabControl1.SelectedIndex = 4
        NTUPushover = True
        AssessmentProcess(True)
    End Sub

    Private Sub ToolStripButton7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton7.Click
        If TabControl1.SelectedIndex = 5 Then ShowDetails() : Exit Sub
        ApplyControlPoint()
        NTUControlPoint = True
        TabControl1.SelectedIndex = 5
        NTUPushover = True
        AssessmentProcess(True)
    End Sub

    Private Sub ToolStripButton11_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripButton11.Click
        ShowDetails()
    End Sub

    ''' <summary>
    ''' Expands the details panel, hides ToolStrip3 and its separator, and stores the state on the
    ''' model. Both graphs are refit because their area changes; HideDetails is the exact reverse.
    ''' </summary>
    Private Sub ShowDetails()
        SplitContainer1.Panel2Collapsed = False
        ToolStrip3.Visible = False
        ToolStripSeparator11.Visible = False
        If model IsNot Nothing Then model.ShowDetails = True
        CGraph1.ScaleFit()
        CGraph2.ScaleFit()
    End Sub
    Private Sub HideDetails()
        SplitContainer1.Panel2Collapsed = True
        ToolStrip3.Visible = True
        ToolStripSeparator11.Visible = True
        If model IsNot Nothing Then model.ShowDetails = False
        CGraph1.ScaleFit()
        CGraph2.ScaleFit()

    End Sub

    Private Sub ToolStripButton13_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripButton13.Click
        HideDetails()
    End Sub
    ''' <summary>
    ''' Edits only the first selected limit state. A customized capacity opens the custom capacity
    ''' dialog, otherwise the displacement dialog is opened on LSD. The three NTU flags are set and
    ''' the assessment re-runs whatever the dialog result.
    ''' </summary>
    Private Sub EditCapacity()

        If lwLimitStates.SelectedItems.Count = 0 Then Exit Sub
        ' The list's selected index is used directly as the LimitStateCollection index.
        Dim LimState As LimitState = CurrentPushSet.LimitStates.LimitStateCollection(lwLimitStates.SelectedIndices(0))
        If LimState.CustomizedCapacity Then
            Dim frmCustomizedLimitStateCapacity As New frmCustomizedLimitStateCapacity
            frmCustomizedLimitStateCapacity.Prepare(LimState, ui, CurrentPushSet.AUStatic)

            frmCustomizedLimitStateCapacity.ShowDialog(Me)
        Else
            Dim frmLimitStateDisp As New frmLimitStateDisp
            frmLimitStateDisp.Prepare(LimState.LSD, model)
            frmLimitStateDisp.ShowDialog(Me)
        End If

        NTUPushover = True
        NTUBilinear = True
        NTULimitStates = True
        AssessmentProcess(True)

    End Sub

    Private Sub Button5_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button5.Click

        ' Edits the limit state chosen by GetHigherOrderAmongstAll for the current regulation, not
        ' the list selection. Only NTUPushover is flagged afterwards.
        Dim LimState As LimitState = CurrentPushSet.LimitStates.GetHigherOrderAmongstAll(model.Regulations.RegulationCollection(model.CurrentRegulation))
        If LimState.CustomizedCapacity Then
            Dim frmCustomizedLimitStateCapacity As New frmCustomizedLimitStateCapacity
            frmCustomizedLimitStateCapacity.Prepare(LimState, ui, CurrentPushSet.AUStatic)

            frmCustomizedLimitStateCapacity.ShowDialog(Me)
        Else
            Dim frmLimitStateDisp As New frmLimitStateDisp
            frmLimitStateDisp.Prepare(LimState.LSD, model)
            frmLimitStateDisp.ShowDialog(Me)
        End If

        NTUPushover = True
        AssessmentProcess(True)

    End Sub

    Private Sub ToolStripButton14_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripButton14.Click
        EditCapacity()
    End Sub

    Private Sub ToolStripButton15_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripButton15.Click
        ' The confirmation wording depends on whether one or several limit states are selected;
        ' answering No cancels.
        If lwLimitStates.SelectedItems.Count = 0 Then
            CustomBoxMsgs("frmPOvr_needslselection1", MsgBoxStyle.Exclamation, "3DMacro")
            Exit Sub
        ElseIf lwLimitStates.SelectedItems.Count = 1 Then
            If CustomBoxMsgs("frmPOvr_erasesl1", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "3DMacro") = MsgBoxResult.No Then Exit Sub
        Else
            If CustomBoxMsgs("frmPOvr_erasesl2", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "3DMacro") = MsgBoxResult.No Then Exit Sub
        End If
        For Each it As ListViewItem In lwLimitStates.SelectedItems
            ' Each item's LimitState comes from its Tag, not its index, so removing earlier
            ' entries cannot shift which ones are removed.
            Dim limSt As LimitState = it.Tag
            CurrentPushSet.RemoveLimitState(limSt)
        Next
        NTULimitStates = True
        AssessmentProcess(True)
    End Sub

    Private Sub ToolStripButton16_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripButton16.Click


    End Sub

    Private Sub ToolStripButton17_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripButton17.Click
        SplitContainer4.Panel1Collapsed = Not SplitContainer4.Panel1Collapsed
    End Sub

    Private Sub ToolStripButton18_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripButton18.Click
        ' Flips Enabled on the first selected limit state's LSD, then re-evaluates limit states.
        If lwLimitStates.SelectedItems.Count = 0 Then Exit Sub
        Dim LimState As LimitState = CurrentPushSet.LimitStates.LimitStateCollection(lwLimitStates.SelectedIndices(0))

        LimState.LSD.Enabled = Not LimState.LSD.Enabled

        NTULimitStates = True
        AssessmentProcess(True)

    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' Switches ComboBox1 to mode 1 before opening the user Phi dialog. Gamma and Phi are then
        ' updated from the push set and the assessment re-runs.
        If ComboBox1.SelectedIndex <> 1 Then ComboBox1.SelectedIndex = 1
        Dim frmUserPhi As New frmUserPhi
        frmUserPhi.Prepare(CurrentPushSet)

        frmUserPhi.ShowDialog(Me)

        UpdateGammaPhiPushSet()
        AssessmentProcess(True)

    End Sub

    Private Sub ToolStripComboBox2_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripComboBox2.SelectedIndexChanged, ToolStripComboBox5.SelectedIndexChanged
        ' Serves both combos; nothing is drawn until a joint is selected in ToolStripComboBox2.
        If ToolStripComboBox2.SelectedItem Is Nothing Then Exit Sub

        UpdateCustomizedGraph()

    End Sub

    ''' <summary>
    ''' Rebuilds CGraph3 with base-shear coefficient against the displacement of the selected joint.
    ''' ToolStripComboBox5 chooses the curves: only the joint, one surface, or all surfaces with a
    ''' legend.
    ''' </summary>
    Public Sub UpdateCustomizedGraph()
        CGraph3.Prepare(model, Color.LightYellow, Language.GetFromDictionary("frmPOvr", "frmPOvr_Msg102"), "Cb=Vb/W")

        CGraph3.Area.XAxis.NoExponent = True
        CGraph3.Area.YAxis.NoExponent = True

        Dim Struct As Surface
        Dim s As String
        Dim AllSurf As Boolean = False
        Dim Joint As AnalysisModelJoint = ToolStripComboBox2.SelectedItem

        ' Index 0 or no selection means joint only, and the last index means all surfaces. With
        ' four items, index 0 is the joint only, 1 and 2 are walls, and 3 is all surfaces.
        If ToolStripComboBox5.SelectedIndex = 0 Or ToolStripComboBox5.SelectedItem Is Nothing Then
            Struct = Nothing
            s = Language.GetFromDictionary("frmPOvr", "frmPOvr_Msg103") & Joint.ToString
        Else
            If ToolStripComboBox5.SelectedIndex = ToolStripComboBox5.Items.Count - 1 Then
                Struct = Nothing
                s = ""
                AllSurf = True
            Else
                Struct = ToolStripComboBox5.SelectedItem
                s = Language.GetFromDictionary("frmPOvr", "frmPOvr_Msg104") & Trim(Str(Struct.Id)) & " " & Joint.ToString
            End If
        End If
        CGraph3.Area.Title = s

        ' Disp starts from the force analysis history of the joint. The displacement analysis
        ' history is added after it only when that analysis exists.
        Dim Disp As New NumericList(CurrentPushSet.nData)
        CType(CurrentPushSet.AUStatic.ForceAnalysis.AnalysisResponse.mjDisp(Joint.Index), DataList).AddDataToAnotherDataList(Disp)
        If CurrentPushSet.AUStatic.DisplacementAnalysis IsNot Nothing Then
            CType(CurrentPushSet.AUStatic.DisplacementAnalysis.AnalysisResponse.mjDisp(Joint.Index), DataList).AddDataToAnotherDataList(Disp)
        End If

        If Struct Is Nothing Then
            If Not AllSurf Then
                ' The 1/GetWeight factor turns base shear into Vb/W, matching the axis label. Vb
                ' 500 with weight 2000 plots as 0.25.
                CGraph3.Add(Language.GetFromDictionary("frmPOvr", "frmPOvr_Msg105"), Disp, CurrentPushSet.Vb, cGraph.cGraphColor.color1, 1, 1 / CurrentPushSet.GetWeight, False, s)
            Else
                CGraph3.Add(Language.GetFromDictionary("frmPOvr", "frmPOvr_Msg105"), Disp, CurrentPushSet.Vb, cGraph.cGraphColor.color1, 1, 1 / CurrentPushSet.GetWeight, False, Language.GetFromDictionary("frmPOvr", "frmPOvr_Msg095"))
                ' Items between the first and last entries are cast to Wall. Each one gets its own
                ' curve using colour enum value i+1, so the first wall follows the overall curve's
                ' colour.
                For i As Integer = 1 To ToolStripComboBox5.Items.Count - 2
                    Dim S1 As Wall = ToolStripComboBox5.Items(i)
                    SingleWallGraph(S1, Disp, S1.ToString, CType(i + 1, cGraph.cGraphColor))
                Next
                CGraph3.AddLegend()
            End If
        Else
            SingleWallGraph(Struct, Disp, s, cGraph.cGraphColor.color1)
        End If
        ' Scales to fit only after every series has been added, so the axes cover all curves.
        CGraph3.ScaleFit()
        CGraph3.ShowPointAndSeries = True

    End Sub

End Class
