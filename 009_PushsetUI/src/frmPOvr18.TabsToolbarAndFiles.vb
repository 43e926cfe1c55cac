' Partial class of the pushover assessment form that wires its tabs, toolbars, dialogs and file
' commands to the current push set and model. Most handlers edit data on CurrentPushSet or the
' model, raise one or more NTU flags (NTUPushover, NTUControlPoint, NTUBilinear, NTULimitStates),
' and then call AssessmentProcess(True) to recompute and redraw. Handlers that react to control
' changes check SuspendEvaluationEvents first, so code that refills controls can change selections
' without starting a reassessment. Floor selection fills the control-point list, and choosing a
' control point feeds ApplyControlPoint. Model files are opened through AskToSave, then
' LoadNativeFile, which replaces the model object before reading. CaptureGraphs drives the same
' tabs and graph control to write bitmap images of the capacity and second graphs.
Imports System.IO
Imports System.ComponentModel
Imports System.Windows.Forms
Imports Microsoft.VisualBasic
Imports _3DMCore
Imports _3DMCore.MathHelper
Imports dxi
Imports Microsoft.DirectX
Imports Microsoft.DirectX.Direct3D
Imports BaseLyr
Imports BaseLyr.UtilBase
Imports lang3dm
Imports ReportLibrary
Imports ThemeManagementUI
Partial Public Class frmPOvr18
    Inherits ThemeManagementUI.FormBase

#Region "dichiarazione componenti"

#End Region

#Region "variables"

    ' Utilizzati per evitare ricalcoli multipli quando viene cambiato piu' di un elemento

#End Region

#Region "Tabcontrol1 events"

    ''' <summary>
    ''' Tabs 0 and 1 re-expand the panel that holds their graph and refit the graph to the area it
    ''' now has. Tab 2 selects the last entry of ToolStripComboBox2 and the first entry of
    ''' ToolStripComboBox5. Both combos share the handler at the end of this file, so each index
    ''' that actually changes causes a refresh of the customized graph.
    ''' </summary>
    Private Sub TabControl2_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControl2.SelectedIndexChanged
        Select Case TabControl2.SelectedIndex
            Case 0
                SplitContainer2.Panel1Collapsed = False
                CGraph1.ScaleFit()
            Case 1
                SplitContainer3.Panel1Collapsed = False
                CGraph2.ScaleFit()
            Case 2
                ToolStripComboBox2.SelectedIndex = ToolStripComboBox2.Items.Count - 1
                ToolStripComboBox5.SelectedIndex = 0
        End Select
    End Sub


#End Region

#Region "Tab Pushover Capacity"

    Private Sub ToolStripButton1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButton1.Click
        Close()
    End Sub

#End Region

#Region "Tab Control Point Details"

    Private Sub ListBox1_Move(sender As Object, e As EventArgs) Handles ListBox1.Move

    End Sub

    ''' <summary>
    ''' Fills ListBox2 with the model points whose height lies within the floor selected in
    ''' ListBox1. The band runs from the level below (or model.BaseLevel for the lowest floor) to
    ''' the floor's own level, and both ends are raised by FL1. With the floor at 6.0 and the level
    ''' below at 3.0, points with 4.0 &lt; H &lt;= 7.0 are listed. One point is then selected, which
    ''' triggers ListBox2_SelectedIndexChanged.
    ''' </summary>
    Private Sub ListBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox1.SelectedIndexChanged
        ListBox2.Items.Clear()
        Dim FL1 As Single = 1.0!
        Dim Quota1, Quota2 As Single

        If Not (Me.ListBox1.SelectedItem Is Nothing) Then

            For i = 0 To Me.CurrentPushSet.ModelPoints.Count - 1
                Quota1 = CType(Me.ListBox1.SelectedItem, TDBFloorLevel).Level
                Dim q As TDBFloorLevel = CType(Me.ListBox1.SelectedItem, TDBFloorLevel).LevelDown
                If q Is Nothing Then
                    Quota2 = Me.model.BaseLevel
                Else
                    Quota2 = q.Level
                End If
                ' The lower bound is exclusive and the upper bound inclusive, so a point lying
                ' exactly on a shared band edge is listed under the lower floor only.
                If Me.CurrentPushSet.ModelPoints(i).H <= Quota1 + FL1 AndAlso _
                    Me.CurrentPushSet.ModelPoints(i).H > Quota2 + FL1 Then
                    Me.ListBox2.Items.Add(Me.CurrentPushSet.ModelPoints(i))
                End If
            Next

            If Me.ListBox2.Items.Count > 0 Then
                ' Falls back to a search when there is no control point or when its PointIndex
                ' cannot be used as an index into the filtered list. For example, PointIndex 5 is
                ' out of range for a floor that has 3 points.
                If Me.CurrentPushSet.ControlPoint Is Nothing OrElse (Me.CurrentPushSet.ControlPoint.PointIndex < 0 Or _
                    Me.CurrentPushSet.ControlPoint.PointIndex > Me.ListBox2.Items.Count - 1) Then
                    For i As Integer = 0 To Me.CurrentPushSet.ModelPoints.Count - 1
                        If Not Me.CurrentPushSet.ModelPoints(i).MJ Is Nothing AndAlso
                            Me.CurrentPushSet.ModelPoints(i).MJ.Control AndAlso
                            Me.ListBox2.Items.Contains(Me.CurrentPushSet.ModelPoints(i)) Then
                            Me.ListBox2.SelectedIndex = Me.ListBox2.Items.IndexOf(Me.CurrentPushSet.ModelPoints(i))
                            Exit Sub
                        End If
                    Next
                    Me.ListBox2.SelectedIndex = Me.ListBox2.Items.Count - 1
                Else
                    ' PointIndex is used directly as the position in ListBox2, the per-floor
                    ' filtered list, not as a position in ModelPoints.
                    Me.ListBox2.SelectedIndex = Me.CurrentPushSet.ControlPoint.PointIndex
                End If
            End If

        End If
    End Sub


    ''' <summary>
    ''' A user choice of control point is applied to the push set, then the assessment is rerun with
    ''' the control point marked as changed. Nothing happens while SuspendEvaluationEvents is set.
    ''' </summary>
    Private Sub ListBox2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox2.SelectedIndexChanged
        If Not SuspendEvaluationEvents Then
            ApplyControlPoint()
            NTUControlPoint = True
            AssessmentProcess(True)
        End If
    End Sub


#End Region

#Region "Tab applied loads"



    ''' <summary>
    ''' Draws the height profile of the load distribution (Phi per point) only when ComboBox1 index
    ''' is 0 or 1; any other mode just shows a dark gray box. Phi is normalised by the largest
    ''' absolute value, so the profile spans -1..1 horizontally. For Phi values 0.5 and -2.0, XMax
    ''' is 2.0 and the points are drawn at 0.25 and -1.0.
    ''' </summary>
    Private Sub PictureBox1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBox1.Paint

        If Me.ComboBox1.SelectedIndex < 2 Then
            Dim XMax As Single
            Dim YMax As Single
            e.Graphics.Clear(System.Drawing.Color.LightGray)
            If CurrentPushSet IsNot Nothing AndAlso CurrentPushSet.ModelPoints IsNot Nothing Then

                ' The vertical extent runs from model.BaseLevel to the level stored last in
                ' model.Levels.
                YMax = 1.0! * model.Levels(model.Levels.Count - 1).Level - model.BaseLevel
                XMax = 0.0!
                For i As Integer = 0 To CurrentPushSet.ModelPoints.Count - 1
                    If Math.Abs(CurrentPushSet.ModelPoints(i).Phi) > XMax Then
                        XMax = Math.Abs(CurrentPushSet.ModelPoints(i).Phi)
                    End If
                Next
                e.Graphics.ResetTransform()
                ' Moves the origin to the bottom centre and flips y, so heights grow upward. x =
                ' ±1 and y = YMax land at 90% of the half-width and 90% of the height.
                e.Graphics.TranslateTransform(Me.PictureBox1.Width / 2.0!, Me.PictureBox1.Height)
                e.Graphics.ScaleTransform(Me.PictureBox1.Width / 2.0! * 0.9, -Me.PictureBox1.Height / YMax * 0.9)

                Dim GreenPen As New System.Drawing.Pen(Color.Green, 1)
                Dim GrayPen As New System.Drawing.Pen(Color.DarkGray, 1)
                Dim GreenBrush As New System.Drawing.SolidBrush(System.Drawing.Color.FromArgb(100, Color.Green.R, Color.Green.G, Color.Green.B))
                ' The four corners of each filled strip: axis and profile at the previous height,
                ' then profile and axis at the current height.
                Dim myPointF(3) As PointF

                e.Graphics.DrawLine(GrayPen, 0.0!, 0.0!, 0.0!, YMax)

                Dim xLast As Single = 0.0!
                Dim yLast As Single = 0.0!
                For CurrIndex As Integer = 0 To Me.CurrentPushSet.ModelPoints.Count - 1
                    ' Each point gets a gray tick across the full -1..1 width at its height above
                    ' the base.
                    e.Graphics.DrawLine(GrayPen, -1.0!, Me.CurrentPushSet.ModelPoints(CurrIndex).H - model.BaseLevel, 1.0!, Me.CurrentPushSet.ModelPoints(CurrIndex).H - model.BaseLevel)
                    ' When every Phi is zero, only the ticks are drawn, which also avoids dividing
                    ' by XMax = 0. The profile starts at the origin and joins the points in list
                    ' order.
                    If XMax > 0.0! Then
                        e.Graphics.DrawLine(GreenPen, xLast, yLast, Me.CurrentPushSet.ModelPoints(CurrIndex).Phi / XMax, Me.CurrentPushSet.ModelPoints(CurrIndex).H - model.BaseLevel)
                        myPointF(0) = New PointF(0.0!, yLast)
                        myPointF(1) = New PointF(xLast, yLast)
                        myPointF(2) = New PointF(Me.CurrentPushSet.ModelPoints(CurrIndex).Phi / XMax, Me.CurrentPushSet.ModelPoints(CurrIndex).H - model.BaseLevel)
                        myPointF(3) = New PointF(0.0!, Me.CurrentPushSet.ModelPoints(CurrIndex).H - model.BaseLevel)
                        e.Graphics.FillPolygon(GreenBrush, myPointF)
                        yLast = Me.CurrentPushSet.ModelPoints(CurrIndex).H - model.BaseLevel
                        xLast = Me.CurrentPushSet.ModelPoints(CurrIndex).Phi / XMax
                    End If
                Next
                ' The pens and brush are created on every paint, so they are disposed here. The
                ' Graphics object belongs to the paint event and is not disposed.
                GreenPen.Dispose()
                GrayPen.Dispose()
                GreenBrush.Dispose()
            End If
        Else
            e.Graphics.Clear(System.Drawing.Color.DarkGray)
        End If
    End Sub

#End Region

#Region "tab Other data"

    ''' <summary>
    ''' Writes two bitmaps per push set into Folder, or into ReportTempFolder when Folder is empty:
    ''' "p_" plus a name from tab 0, and "v_" plus a name from tab 5. The folder is passed through
    ''' Slashed before file names are appended. The capture works by switching push sets and tabs on
    ''' this live form, so the form's visible state changes while it runs.
    ''' </summary>
    Public Sub CaptureGraphs(Optional ByVal Folder As String = "")

        If Folder = "" Then
            Folder = Slashed(ReportTempFolder)
        Else
            Folder = Slashed(Folder)
        End If
        Dim i As Integer

        ' In Sirio mode the sets come from the model's seismic/dynamic AUStatics, and a push set
        ' is created for any of them that lacks one. Other modes walk pushsetTSCombo and name
        ' files after CurrentPushSet once each item has been selected.
        If ThisSoftware = SoftwareEnum.Sirio Then
            For Each cns As AUStatic In Me.model.Elements.AUStatics
                If cns.AUAnalysisType = Analysis.AUAnalysisTypeEnum.SeismicOrDynamic Then
                    If cns.PushSet Is Nothing Then
                        Me.model.PostProcessor.CreatePushSet(cns)
                    End If
                    If Not cns.PushSet Is Nothing AndAlso Not cns.PushSet.AUStatic Is Nothing Then
                        Me.SwitchToPush(cns.PushSet, True)
                        Me.TabControl1.SelectedIndex = 0
                        UpdateGraphics()
                        Me.CGraph1.Area.Title = ""
                        Me.CGraph1.SetAxesFontSize(12)
                        Me.CGraph1.Dock = System.Windows.Forms.DockStyle.None
                        ' Undocking lets the height be fixed at 70% of the width, so a
                        ' 500-pixel-wide graph is captured at 500×350.
                        Me.CGraph1.Height = Me.CGraph1.Width * 0.7
                        Me.CGraph1.ShowLegend = False
                        Me.CGraph1.AutoScale()
                        Me.CGraph1.WriteBitmap(Folder & "p_" & cns.Name & ".bmp")
                        cns.PushSet.PushBitmapW = Me.CGraph1.GetPictureBox().Width
                        cns.PushSet.PushBitmapH = Me.CGraph1.GetPictureBox().Height
                        Me.TabControl1.SelectedIndex = 5
                        UpdateGraphics()
                        ' Lets pending window messages run after the tab switch so the graph has
                        ' updated before it is rescaled and written.
                        System.Windows.Forms.Application.DoEvents()
                        Me.CGraph1.AutoScale()
                        Me.CGraph1.ShowLegend = False
                        Me.CGraph1.WriteBitmap(Folder & "v_" & Me.CurrentPushSet.AUStatic.Name & ".bmp")
                        ' The bitmap size stored in PushBitmapW/H is overwritten here, so after
                        ' the loop it holds the size of the "v_" capture.
                        cns.PushSet.PushBitmapW = Me.CGraph1.GetPictureBox().Width
                        cns.PushSet.PushBitmapH = Me.CGraph1.GetPictureBox().Height
                    End If
                End If
            Next
        Else
            For i = 0 To Me.pushsetTSCombo.Items.Count - 1
                Me.pushsetTSCombo.SelectedIndex = i
                Me.TabControl1.SelectedIndex = 0
                UpdateGraphics()
                Me.CGraph1.Area.Title = ""
                Me.CGraph1.SetAxesFontSize(14)
                Me.CGraph1.ShowLegend = False
                Me.CGraph1.AutoScale()
                Me.CGraph1.WriteBitmap(Folder & "p_" & Me.CurrentPushSet.Name & ".bmp")
                Me.TabControl1.SelectedIndex = 5
                UpdateGraphics()
                System.Windows.Forms.Application.DoEvents()
                Me.CGraph1.AutoScale()
                Me.CGraph1.ShowLegend = False
                Me.CGraph1.WriteBitmap(Folder & "v_" & Me.CurrentPushSet.Name & ".bmp")
                ' Only this branch docks the graph back to Fill after each set has been captured.
                Me.CGraph1.Dock = System.Windows.Forms.DockStyle.Fill
            Next
        End If

    End Sub

    ''' <summary>
    ''' The export itself happens in the FileOk handler below, which the dialog raises only when the
    ''' user confirms a file name.
    ''' </summary>
    Private Sub DatiCurvaPushvoverToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DatiCurvaPushvoverToolStripMenuItem.Click
        Me.SaveFileDialog5.ShowDialog()
    End Sub

    Private Sub SaveFileDialog5_FileOk(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles SaveFileDialog5.FileOk
        Me.CurrentPushSet.ExportPushover(SaveFileDialog5.FileName)
    End Sub

    ''' <summary>
    ''' mQuit is set when the form is disposed only if the model runs as Vulnerability software.
    ''' </summary>
    Private Sub frmPOvr18_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        If Me.model.Software = SoftwareEnum.Vulnerability Then
            mQuit = True
        End If
    End Sub

#End Region

#Region "link labels"

    Private Sub LinkLabel3_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel3.LinkClicked
        Me.CallModelSettings()
        Me.importCurveGroupBox.Enabled = True
    End Sub

    ''' <summary>
    ''' Shows model settings as a modal dialog and reruns UpdateEstimation only when the user did
    ''' not cancel. The status label is rebuilt in either case from dictionary text plus the
    ''' ShortName of the model's current regulation. The dialog is disposed here because ShowDialog
    ''' does not dispose it.
    ''' </summary>
    Public Sub CallModelSettings()
        Dim fms As New frmModelSettings
        fms.Prepare(Me.model, False)
        fms.ShowDialog(Me)
        If Not fms.UserCancel Then UpdateEstimation()
        fms.Dispose()
        Me.CurrentCodeToolSL.Text = Language.GetFromDictionary("frmVulnerability", "ToolStripStatusLabel3", "Text", "Controls") & " " & Me.model.Regulations(Me.model.CurrentRegulation).ShortName
    End Sub

    Private Sub LinkLabel2_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel2.LinkClicked
        ShowMsg(Language.GetFromDictionary("frmPOvr", "frmPOvr_Msg097"), MsgBoxStyle.OkOnly, "3DMacro", False, False, -1)
    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        ShowMsg(Language.GetFromDictionary("frmPOvr", "frmPOvr_Msg098"), MsgBoxStyle.OkOnly, "3DMacro", False, False, -1)
    End Sub

#End Region

#Region "open save 3DMC native file"


    Private Sub ToolStripButton2_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.SplitContainer5.Panel1Collapsed = True
    End Sub

    ''' <summary>
    ''' Toggles the left panel of SplitContainer5 between shown and collapsed.
    ''' </summary>
    Private Sub ToolStripButton3_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton3.Click
        Me.SplitContainer5.Panel1Collapsed = Not Me.SplitContainer5.Panel1Collapsed
    End Sub

    ''' <summary>
    ''' Stops before the file dialog if AskToSave declines. FileLoaded is cleared before the dialog
    ''' and set after LoadNativeFile returns, whether or not the load succeeded. FileOnLoading marks
    ''' the load span for other code; LoadNativeFile also sets and clears it around the actual read.
    ''' </summary>
    Public Sub Open3DMVModel()
        Dim ok As Boolean
        If Not AskToSave() Then
            Exit Sub
        End If
        Me.FileLoaded = False
        ok = Me.Open3DMVNativeFileDialog.ShowDialog() = DialogResult.OK
        If ok Then
            FileOnLoading = True
            Me.LoadNativeFile(Me.Open3DMVNativeFileDialog.FileName)
            Me.FileLoaded = True
            FileOnLoading = False
        End If
    End Sub


    ''' <summary>
    ''' Returns True when the caller may continue, e.g. to open another file. An unmodified model
    ''' returns True at once, Cancel returns False, and No continues without saving.
    ''' </summary>
    Private Function AskToSave() As Boolean
        'if user selects ok returns True
        Dim Ans1 As MsgBoxResult
        If Me.model.ModelModified_NeedToSave Then
            Ans1 = CustomBoxMsgs("frmPOvr_save", MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.OkCancel _
                                    Or MsgBoxStyle.Question, "3DMacro")
            Select Case Ans1
                Case MsgBoxResult.Cancel
                    Return False
                Case MsgBoxResult.No
                    Return True
                ' Yes lands here and saves the model. Opening goes ahead only if the save cleared
                ' ModelModified_NeedToSave; otherwise the open is abandoned.
                Case Else
                    Me.model.UI.xSaveModel(Me, False, "")
                    If Me.model.ModelModified_NeedToSave Then
                        Return False
                    Else
                        Return True
                    End If
            End Select
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Replaces the form's model with a new Model bound to this form before reading. If the read
    ''' fails, the form is left holding this fresh default model, not the previous one.
    ''' PhiTypeDefault is set to -1 before the load, and the full name is split into folder and file
    ''' name for the serializer.
    ''' </summary>
    Public Sub LoadNativeFile(ByVal CompleteFileName As String)

        Dim FileName As String
        Dim PathFile As String
        Me.model = New Model(Me)
        Me.model.PartialDefaults()
        Me.model.PhiTypeDefault = -1
        PathFile = FilePathOnly(CompleteFileName)
        FileName = FileNameWithExt(CompleteFileName)
        FileOnLoading = True
        Dim loaded As Boolean = model.Serializer.LoadModelFromNativeFile(PathFile, FileName)
        FileOnLoading = False
        If loaded Then
            ' After a successful load the settings form is only prepared against the new model; it
            ' is not shown.
            Dim fms As New frmModelSettings
            fms.Prepare(Me.model, False)
            Application.DoEvents()
        End If
    End Sub

    Private Sub Save3DMVNativeFileDialog_FileOk(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Save3DMVNativeFileDialog.FileOk
    End Sub

    Private Sub SalvaToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SalvaToolStripMenuItem.Click
        Me.model.UI.xSaveModel(Me, False, "")
    End Sub

    Private Sub SalvaConNomeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SalvaConNomeToolStripMenuItem.Click
        ' The True flag requests a "save as", with "3DMVmodel" passed as the default name.
        Me.model.UI.xSaveModel(Me, True, "3DMVmodel")
    End Sub

    Private Sub Open3DMVNativeFileDialog_FileOk(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Open3DMVNativeFileDialog.FileOk
        ' Raised only when the user confirms a file; Open3DMVModel sets FileLoaded again after the
        ' load.
        FileLoaded = True
    End Sub

    Private Sub ApriToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ApriToolStripMenuItem.Click
        Open3DMVModel()
        Me.importCurveGroupBox.Enabled = True
    End Sub

    ''' <summary>
    ''' Has the standard event-handler signature, so it can be attached to any control event; it
    ''' only shows a warning message.
    ''' </summary>
    Public Sub ClickOnWall(ByVal sender As Object, ByVal e As EventArgs)
        ShowMsg(Language.GetFromDictionary("frmPOvr", "frmPOvr_Msg099"), MsgBoxStyle.Exclamation, "3DMacro", False, False, -1)
    End Sub

#End Region

#Region "assume a different mass for the pushover"

    ''' <summary>
    ''' A user-set mass is accepted only in ComboBox1 mode 2 and when a push set is loaded. The
    ''' value is written both as the stored user value and as the MassEffective used in the
    ''' assessment, then the pushover is marked changed and recomputed.
    ''' </summary>
    Private Sub UnitsControl2_ValueChanged() Handles UnitsControl2.ValueChanged
        If Not Me.CurrentPushSet Is Nothing AndAlso Me.ComboBox1.SelectedIndex = 2 AndAlso Not Me.SuspendEvaluationEvents Then
            Me.CurrentPushSet.UserMassValue = Me.UnitsControl2.GetValue(0)
            Me.CurrentPushSet.MassEffective = Me.UnitsControl2.GetValue(0)
            NTUPushover = True
            AssessmentProcess(True)
        End If
    End Sub

    ''' <summary>
    ''' Same rule as the mass override above, applied to the user gamma value and the push set's
    ''' Gamma.
    ''' </summary>
    Private Sub UnitsControl4_ValueChanged() Handles UnitsControl4.ValueChanged
        If Not Me.CurrentPushSet Is Nothing AndAlso Me.ComboBox1.SelectedIndex = 2 AndAlso Not Me.SuspendEvaluationEvents Then
            Me.CurrentPushSet.UserGammaValue = Me.UnitsControl4.GetValue(0)
            Me.CurrentPushSet.Gamma = Me.UnitsControl4.GetValue(0)
            NTUPushover = True
            AssessmentProcess(True)
        End If
    End Sub
#End Region

#Region "force additional masses"

    ''' <summary>
    ''' The added-mass editor is enabled only for exactly one selected row; with none or several, it
    ''' is disabled and titled with a prompt. The row index is used as the ModelPoints index, and
    ''' the title shows it 1-based, so row 0 reads "...1".
    ''' </summary>
    Private Sub ListView4_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListView4.SelectedIndexChanged
        If Me.ListView4.SelectedItems.Count <> 1 Then
            Me.GroupBox2.Enabled = False
            Me.GroupBox2.Text = Language.GetFromDictionary("frmPOvr", "frmPOvr_Msg100")
            Exit Sub
        End If
        Dim i As Integer = Me.ListView4.SelectedIndices(0)
        Me.GroupBox2.Text = Language.GetFromDictionary("frmPOvr", "frmPOvr_Msg101") & Trim(Str(i + 1))
        Me.UnitsControl3.Assign(Me.CurrentPushSet.ModelPoints(i).AddedMass, True, 6)
        Me.GroupBox2.Enabled = True
    End Sub

    ''' <summary>
    ''' The mass is written to the model point at the selected row index only if UnitsControl3 holds
    ''' a valid value. An invalid value produces a warning and changes nothing.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim Index As Integer
        If Me.ListView4.SelectedItems.Count = 1 Then
            Index = Me.ListView4.SelectedIndices(0)
            If Not Me.UnitsControl3.IsValid Then
                CustomBoxMsgs("frmPOvr_invalidmass", MsgBoxStyle.Exclamation, "3DMacro")
                Exit Sub
            End If
            Me.CurrentPushSet.ModelPoints(Index).AddedMass = Me.UnitsControl3.GetValue(0)
            NTUPushover = True
            AssessmentProcess(True)
        End If
    End Sub

#End Region

#Region "Toolbar principale"

    ''' <summary>
    ''' Each main toolbar button maps to one tab (this one to tab 0) and reacts to both Click and
    ''' MouseHover. When its tab is already showing, it opens the details panel. Otherwise it
    ''' applies the control point, switches tab, and reruns the assessment with control point and
    ''' pushover marked as changed. The five buttons below follow the same pattern for tabs 1 to 5.
    ''' </summary>
    Private Sub ToolStripButton12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton12.Click, ToolStripButton12.MouseHover
        If TabControl1.SelectedIndex = 0 Then
            Me.ShowDetails()
            Exit Sub
        End If
        Me.ApplyControlPoint()
        NTUControlPoint = True
        ' The NTUControlPoint flag is raised before the tab switch and NTUPushover after it;
        ' AssessmentProcess then runs once with both set.
        TabControl1.SelectedIndex = 0
        NTUPushover = True
        AssessmentProcess(True)
    End Sub

    Private Sub ToolStripButton9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton9.Click, ToolStripButton9.MouseHover
        If TabControl1.SelectedIndex = 1 Then
            Me.ShowDetails()
            Exit Sub
        End If
        Me.ApplyControlPoint()
        NTUControlPoint = True
        TabControl1.SelectedIndex = 1
        NTUPushover = True
        AssessmentProcess(True)
    End Sub

    Private Sub ToolStripButton8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton8.Click, ToolStripButton8.MouseHover
        If TabControl1.SelectedIndex = 2 Then
            Me.ShowDetails()
            Exit Sub
        End If
        Me.ApplyControlPoint()
        NTUControlPoint = True
        TabControl1.SelectedIndex = 2
        NTUPushover = True
        AssessmentProcess(True)
    End Sub

    Private Sub ToolStripButton6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton6.Click, ToolStripButton6.MouseHover
        If TabControl1.SelectedIndex = 3 Then
            Me.ShowDetails()
            Exit Sub
        End If
        Me.ApplyControlPoint()
        NTUControlPoint = True
        TabControl1.SelectedIndex = 3
        NTUPushover = True
        AssessmentProcess(True)
    End Sub

    Private Sub ToolStripButton5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton5.Click, ToolStripButton5.MouseHover
        If TabControl1.SelectedIndex = 4 Then
            Me.ShowDetails()
            Exit Sub
        End If
        Me.ApplyControlPoint()
        NTUControlPoint = True
        TabControl1.SelectedIndex = 4
        NTUPushover = True
        AssessmentProcess(True)
    End Sub

    Private Sub ToolStripButton7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton7.Click, ToolStripButton7.MouseHover
        If TabControl1.SelectedIndex = 5 Then
            Me.ShowDetails()
            Exit Sub
        End If
        Me.ApplyControlPoint()
        NTUControlPoint = True
        TabControl1.SelectedIndex = 5
        NTUPushover = True
        AssessmentProcess(True)
    End Sub

    Private Sub ToolStripButton11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton11.Click
        Me.ShowDetails()
    End Sub

    ''' <summary>
    ''' ShowDetails and HideDetails are exact mirrors: one expands SplitContainer1's second panel
    ''' and hides ToolStrip3 with its separator, the other reverses this. Both mirror the state into
    ''' model.ShowDetails when a model exists. Both graphs are refitted because their available area
    ''' changes.
    ''' </summary>
    Private Sub ShowDetails()
        Me.SplitContainer1.Panel2Collapsed = False
        Me.ToolStrip3.Visible = False
        Me.ToolStripSeparator11.Visible = False
        If Not Me.model Is Nothing Then
            Me.model.ShowDetails = True
        End If
        Me.CGraph1.ScaleFit()
        Me.CGraph2.ScaleFit()
    End Sub

    Private Sub HideDetails()
        Me.SplitContainer1.Panel2Collapsed = True
        Me.ToolStrip3.Visible = True
        Me.ToolStripSeparator11.Visible = True
        If Not Me.model Is Nothing Then
            Me.model.ShowDetails = False
        End If
        Me.CGraph1.ScaleFit()
        Me.CGraph2.ScaleFit()
    End Sub

    Private Sub ToolStripButton13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton13.Click
        Me.HideDetails()
    End Sub

#End Region

#Region "Tab List of limit states"


    ''' <summary>
    ''' Edits the first selected limit state. The list position is used directly as the index into
    ''' CurrentPushSet.LimitStates. Customized capacities open their own editor on the LimitState;
    ''' others edit its LSD. Pushover, bilinear and limit states are always marked changed and
    ''' recomputed afterwards, even if the dialog changed nothing.
    ''' </summary>
    Private Sub EditCapacity()
        If Me.lwLimitStates.SelectedItems.Count = 0 Then
            Exit Sub
        End If
        Dim lst As LimitState = Me.CurrentPushSet.LimitStates(Me.lwLimitStates.SelectedIndices(0))
        Dim fCapacity As frmLimitStateDisp
        If lst.CustomizedCapacity Then
            Dim f As New frmCustomizedLimitStateCapacity
            f.Prepare(lst, Me.ui, Me.CurrentPushSet.AUStatic)
            f.ShowDialog(Me)
        Else
            fCapacity = New frmLimitStateDisp
            fCapacity.Prepare(lst.LSD, Me.model)
            fCapacity.ShowDialog(Me)
        End If
        NTUPushover = True
        NTUBilinear = True
        NTULimitStates = True
        AssessmentProcess(True)
    End Sub

    ''' <summary>
    ''' Works on the highest-order limit state for the model's current regulation. A customized one
    ''' opens its customized editor. Otherwise the displacement editor opens only when that state is
    ''' named "SLC"; any other name gets a message instead. The pushover is recomputed in every
    ''' case.
    ''' </summary>
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        Dim lst As LimitState = Me.CurrentPushSet.LimitStates.GetHigherOrderAmongstAll(Me.model.Regulations(Me.model.CurrentRegulation))
        If lst.CustomizedCapacity Then
            Dim f As New frmCustomizedLimitStateCapacity
            f.Prepare(lst, Me.ui, Me.CurrentPushSet.AUStatic)
            f.ShowDialog(Me)
        Else
            If lst.Name = "SLC" Then
                Dim f As New frmLimitStateDisp
                f.Prepare(lst.LSD, Me.model)
                f.ShowDialog(Me)
            Else
                ShowMsg("Lo stato limite SLC non è stato incluso nella stima di vulnerabilità.", MsgBoxStyle.OkOnly, "3DMacro", False, False, -1)
            End If
        End If
        NTUPushover = True
        AssessmentProcess(True)
    End Sub

    Private Sub ToolStripButton14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton14.Click
        Me.EditCapacity()
    End Sub

    ''' <summary>
    ''' No selection only gives a warning. A single selection and a multiple selection use different
    ''' confirmation texts, and answering No cancels the delete. Items are removed through the
    ''' LimitState stored in each item's Tag, so removal does not depend on list positions.
    ''' </summary>
    Private Sub ToolStripButton15_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton15.Click
        If Me.lwLimitStates.SelectedItems.Count = 0 Then
            CustomBoxMsgs("frmPOvr_needslselection1", MsgBoxStyle.Exclamation, "3DMacro")
            Exit Sub
        ElseIf Me.lwLimitStates.SelectedItems.Count = 1 Then
            If CustomBoxMsgs("frmPOvr_erasesl1", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "3DMacro") = MsgBoxResult.No Then
                Exit Sub
            End If
        Else
            If CustomBoxMsgs("frmPOvr_erasesl2", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "3DMacro") = MsgBoxResult.No Then
                Exit Sub
            End If
        End If
        For Each item As ListViewItem In Me.lwLimitStates.SelectedItems
            Dim lst As LimitState = CType(item.Tag, LimitState)
            Me.CurrentPushSet.RemoveLimitState(lst)
        Next
        NTULimitStates = True
        AssessmentProcess(True)
    End Sub

    Private Sub ToolStripButton16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton16.Click

    End Sub

    Private Sub ToolStripButton17_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton17.Click
        ' Toggles the left panel of SplitContainer4 between shown and collapsed.
        Me.SplitContainer4.Panel1Collapsed = Not Me.SplitContainer4.Panel1Collapsed
    End Sub

    ''' <summary>
    ''' Switches the enabled state of the first selected limit state's LSD on or off, then
    ''' recomputes only the limit states.
    ''' </summary>
    Private Sub ToolStripButton18_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton18.Click
        If Me.lwLimitStates.SelectedItems.Count = 0 Then
            Exit Sub
        End If
        Dim lst As LimitState = Me.CurrentPushSet.LimitStates(Me.lwLimitStates.SelectedIndices(0))
        lst.LSD.Enabled = Not lst.LSD.Enabled
        NTULimitStates = True
        AssessmentProcess(True)
    End Sub


    ''' <summary>
    ''' Forces ComboBox1 to the user-defined factor entry before opening the Phi editor for the
    ''' current push set. After the dialog closes, gamma and Phi are refreshed from the push set and
    ''' the assessment is rerun, with no NTU flag set here.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If Me.ComboBox1.SelectedIndex <> 1 Then
            Me.ComboBox1.SelectedIndex = 1 'user defined factor
        End If
        Dim fUser As New frmUserPhi
        fUser.Prepare(Me.CurrentPushSet)
        fUser.ShowDialog(Me)
        UpdateGammaPhiPushSet()
        AssessmentProcess(True)
    End Sub

    ''' <summary>
    ''' Shared by ToolStripComboBox2 and ToolStripComboBox5, but only ToolStripComboBox2 is checked:
    ''' the graph is not refreshed while it has no selection.
    ''' </summary>
    Private Sub ToolStripComboBox2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripComboBox2.SelectedIndexChanged, ToolStripComboBox5.SelectedIndexChanged
        If Me.ToolStripComboBox2.SelectedItem Is Nothing Then
            Exit Sub
        End If
        UpdateCustomizedGraph()
    End Sub

#End Region

End Class
