Imports BaseLyr
Imports lang3dm
Imports ThemeManagementUI

''' <summary>
''' The out-of-plane checks of the whole model: a plan coloured by each wall line's check result
''' (PlanControlKC, limit state chosen in the toolbar) and the kinematic checks of every strip
''' group, run through a hidden frmPlanLineOutOfPlaneInfo whose Tag points back here so it can
''' write its progress in Label1.
''' </summary>
Public Class frmOutOfPlaneChecks
    Inherits ThemeManagementUI.FormBase

    Friend WithEvents ToolStrip1 As ToolStrip
    Friend WithEvents LimitStateComboBox As ToolStripComboBox
    Friend WithEvents RunToolStripButton As ToolStripButton
    Friend WithEvents PlanControlKC1 As PlanControlKC
    Friend WithEvents Label1 As Label

    Public model As Model
    Public FormatRepositories As FormatRepositories
    Public FormsCheckers As FormsCheckers
    Public Regulation As Regulation
    Public Silent As Boolean
    Public NoUI As Boolean
    Public RunChecks As Boolean

    Public Sub New()
        ToolStrip1 = New ToolStrip
        LimitStateComboBox = New ToolStripComboBox
        RunToolStripButton = New ToolStripButton
        PlanControlKC1 = New PlanControlKC
        Label1 = New Label
        SuspendLayout()
        LimitStateComboBox.DropDownStyle = ComboBoxStyle.DropDownList
        LimitStateComboBox.Items.AddRange(New Object() {"SLD", "SLV", "OOP"})
        RunToolStripButton.Text = "Run"
        ToolStrip1.Items.AddRange(New ToolStripItem() {LimitStateComboBox, RunToolStripButton})
        PlanControlKC1.Dock = DockStyle.Fill
        Label1.Dock = DockStyle.Bottom
        Label1.Height = 20
        Controls.Add(PlanControlKC1)
        Controls.Add(Label1)
        Controls.Add(ToolStrip1)
        ClientSize = New Size(1000, 750)
        Name = "frmOutOfPlaneChecks"
        ResumeLayout(False)
        PerformLayout()
    End Sub

    ''' <summary>
    ''' Returns False when the model has no plan to show or check.
    ''' </summary>
    Public Function Prepare(ByVal m As Model, ByVal reps As FormatRepositories, ByVal fc As FormsCheckers, ByVal reg As Regulation, ByVal Silent_ As Boolean, ByVal NoUI_ As Boolean, ByVal RunChecks_ As Boolean) As Boolean
        model = m
        FormatRepositories = reps
        FormsCheckers = fc
        Regulation = reg
        Silent = Silent_
        NoUI = NoUI_
        RunChecks = RunChecks_
        Label1.Text = ""
        model.ProcessStripLinks()
        PlanControlKC1.LimitStateIndex = 0
        If Not PlanControlKC1.Prepare(m, NoUI) Then Return False
        LimitStateComboBox.SelectedIndex = 0
        If Not NoUI Then ColorManagement.ApplyThemeToControl(Me)
        Return True
    End Function

    ''' <summary>
    ''' The founded plan lines of the given strips, in ascending p0 level.
    ''' </summary>
    Private Function FoundedLines(ByVal Strips As IEnumerable(Of Strip)) As TDBPlanLineCollection
        Dim found As New List(Of TDBPlanLine)
        For Each p As TDBPlan In PlanControlKC1.Plans
            For Each pl As TDBPlanLine In p.Lines
                If pl.Trace Is Nothing OrElse pl.Trace.Foundation Is Nothing OrElse found.Contains(pl) Then Continue For
                For Each s As Strip In Strips
                    If s.Traces.Contains(pl.Trace) Then
                        found.Add(pl)
                        Exit For
                    End If
                Next
            Next
        Next
        Dim pls As New TDBPlanLineCollection
        For Each pl As TDBPlanLine In found.OrderBy(Function(x) x.p0Level)
            pls.Add(pl)
        Next
        Return pls
    End Function

    ''' <summary>
    ''' Runs the kinematic checks of every strip group (strips with the same GroupID above 0 form
    ''' one group, any other strip is a group of its own) and stores the results on the traces.
    ''' </summary>
    Public Sub DoRunKinematicsChecks(ByVal Silent As Boolean)
        If model Is Nothing OrElse model.Strips Is Nothing Then Return
        Dim groups As New List(Of List(Of Strip))
        Dim byId As New Dictionary(Of Integer, List(Of Strip))
        For Each s As Strip In model.Strips
            If s.GroupID > 0 Then
                If Not byId.ContainsKey(s.GroupID) Then
                    byId(s.GroupID) = New List(Of Strip)
                    groups.Add(byId(s.GroupID))
                End If
                byId(s.GroupID).Add(s)
            Else
                groups.Add(New List(Of Strip) From {s})
            End If
        Next
        For i As Integer = 0 To groups.Count - 1
            Dim pls As TDBPlanLineCollection = FoundedLines(groups(i))
            If pls.Count = 0 Then Continue For
            Label1.Text = (i + 1).ToString & " / " & groups.Count.ToString
            Application.DoEvents()
            Dim fpp As frmPlanLineOutOfPlaneInfo = PlanControlKC1.PC_Utility.OpenKinematics(pls, True, True)
            If fpp Is Nothing Then Continue For
            Try
                fpp.Tag = Me
                fpp.RunKinematics()
                If fpp.Kinematics IsNot Nothing Then
                    fpp.Kinematics.Wall.KinematicsCheckers = New KinematicsCheckerCollection
                    fpp.RunEstimationBothVerses(Silent)
                    fpp.CompleteEstimationProcedure(pls)
                End If
            Catch ex As Exception
                Logger.Log(ex)
            Finally
                fpp.Dispose()
            End Try
        Next
        Label1.Text = ""
        PlanControlKC1.Refresh()
    End Sub

    ''' <summary>
    ''' Builds (without solving) the kinematics of the founded lines of the given strips, limited to
    ''' x0..x1 along the line when XInterval is set. Returns Nothing when no line is found.
    ''' </summary>
    Public Function GenerateKinematicsA(ByVal Strips As StripCollection, ByVal aus As AUStatic, Optional ByVal XInterval As Boolean = False, Optional ByVal x0 As Single = 0, Optional ByVal x1 As Single = 0, Optional ByVal IncludeTies As Boolean = True, Optional ByVal MergeGroups As Boolean = False, Optional ByVal NoUI As Boolean = True) As Kinematics
        Dim pls As TDBPlanLineCollection = FoundedLines(Strips.Cast(Of Strip)())
        If pls.Count = 0 Then Return Nothing
        Dim fpp As frmPlanLineOutOfPlaneInfo = PlanControlKC1.PC_Utility.OpenKinematics(pls, True, NoUI, aus)
        If fpp Is Nothing Then Return Nothing
        Try
            fpp.Tag = Me
            fpp.GenerateKinematicsA(aus, XInterval, x0, x1, IncludeTies, MergeGroups)
            Return fpp.Kinematics
        Finally
            fpp.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Saves the plan coloured by the SLD (index 0) and SLV (index 1) results as kin_plan_0.bmp and
    ''' kin_plan_1.bmp in the report folder.
    ''' </summary>
    Public Sub CaptureGraph()
        If PlanControlKC1.Plan Is Nothing Then Return
        Me.Size = New Size(1200, 900)
        Me.PerformLayout()
        Dim pb As PictureBox = PlanControlKC1.PictureBox1
        Dim w As Integer = Math.Max(pb.ClientSize.Width, 800)
        Dim h As Integer = Math.Max(pb.ClientSize.Height, 600)
        pb.ClientSize = New Size(w, h)
        For ls As Integer = 0 To 1
            PlanControlKC1.LimitStateIndex = ls
            PlanControlKC1.ZoomAll()
            Using bmp As New Bitmap(w, h)
                Using g As Graphics = Graphics.FromImage(bmp)
                    PlanControlKC1.PC_Utility.Draw(g, PlanControlKC1)
                End Using
                bmp.Save(BaseMain.ReportTempFolder & "kin_plan_" & ls.ToString & ".bmp", Imaging.ImageFormat.Bmp)
            End Using
        Next
    End Sub

    ''' <summary>
    ''' Zooms the plan about the mouse when the mouse is over it.
    ''' </summary>
    Public Function TryMouseWheelZoom(ByVal delta As Integer) As Boolean
        Dim pb As PictureBox = PlanControlKC1.PictureBox1
        Dim p As Point = pb.PointToClient(Cursor.Position)
        If Not pb.ClientRectangle.Contains(p) Then Return False
        PlanControlKC1.PlanViewMouseWheel(p.X, p.Y, delta)
        Return True
    End Function

    Private Sub LimitStateComboBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LimitStateComboBox.SelectedIndexChanged
        PlanControlKC1.LimitStateIndex = LimitStateComboBox.SelectedIndex
        PlanControlKC1.Refresh()
    End Sub

    Private Sub RunToolStripButton_Click(sender As Object, e As EventArgs) Handles RunToolStripButton.Click
        DoRunKinematicsChecks(False)
    End Sub

    Private Sub frmOutOfPlaneChecks_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        PlanControlKC1.ZoomAll()
    End Sub

    Private Sub PlanControlKC1_PlanLineDoubleClick(sender As Object, line As TDBPlanLine, buttons As MouseButtons) Handles PlanControlKC1.PlanLineDoubleClick
        PlanControlKC1.PC_Utility.OpenEditOutOfPlane()
        PlanControlKC1.Refresh()
    End Sub

End Class
