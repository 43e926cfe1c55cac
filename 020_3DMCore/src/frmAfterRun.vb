''' <summary>
''' The small window frmRun shows after a solver run while the results are brought in. Each
''' DoAfterRun call does one step and returns True once all are done: the model's response is
''' read back from the solver's output files (ModelSerializer.UpdateResponseAfterRun), then the run
''' is checked, then a run that was not aborted brings the model to its results level, makes the
''' push sets of the analyses run now (their assessment gives each pushover its limit-state steps)
''' and refills the main window's analysis chooser, as opening a saved model does. An
''' analysis that was to be run and did not run, or results that cannot be read, set
''' analysisAborted.
''' </summary>
Public Class frmAfterRun
    Inherits ThemeManagementUI.FormBase

    Public analysisAborted As Boolean = False

    Private model As Model
    Private ModelName As String
    Private WorkPath As String
    Private UIForm As Form
    Private FormatRepositories As FormatRepositories
    Private CurrentStep As Integer = 0

    Private ReadOnly MessageLabel As New Label
    Private ReadOnly Bar As New ProgressBar

    Public Sub New()
        Me.FormBorderStyle = FormBorderStyle.FixedToolWindow
        Me.ControlBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = FormStartPosition.CenterParent
        Me.ClientSize = New Size(380, 60)
        MessageLabel.Dock = DockStyle.Top
        MessageLabel.Height = 26
        Bar.Dock = DockStyle.Bottom
        Bar.Height = 22
        Bar.Maximum = 3
        Me.Controls.Add(MessageLabel)
        Me.Controls.Add(Bar)
    End Sub

    Public Sub Prepare(ByVal m As Model, ByVal ModelName_ As String, ByVal WorkPath_ As String, ByVal UIForm_ As Form, ByVal reps As FormatRepositories)
        model = m
        ModelName = ModelName_
        WorkPath = WorkPath_
        UIForm = UIForm_
        FormatRepositories = reps
        CurrentStep = 0
        analysisAborted = False
        Me.Text = "3DMacro | " & ModelName
        MessageLabel.Text = WorkPath
    End Sub

    ''' <summary>
    ''' Runs the next step; True when nothing is left to do.
    ''' </summary>
    Public Function DoAfterRun() As Boolean
        Select Case CurrentStep
            Case 0
                Try
                    model.Serializer.UpdateResponseAfterRun()
                Catch ex As Exception
                    BaseLyr.Logger.Log(ex)
                    analysisAborted = True
                End Try
            Case 1
                For Each a As Analysis In RunAnalyses()
                    If a.ToBeExecuted AndAlso (Not a.ExecutedNow OrElse a.GetSolverStatusEndCode() = Analysis.SolverStatusEndCode.NonEseguita) Then
                        analysisAborted = True
                    End If
                Next
            Case 2
                If Not analysisAborted Then
                    model.SetBlockResults()
                    model.PostProcessor.InitPushSets(Nothing, True, True)
                    model.Elements.RecompileAnalysisCombo()
                End If
        End Select
        CurrentStep += 1
        Bar.Value = Math.Min(CurrentStep, Bar.Maximum)
        Application.DoEvents()
        Return CurrentStep >= 3
    End Function

    ''' <summary>
    ''' Every analysis the solver can run: the plain ones, the force and displacement phases of
    ''' the statics, the dynamics and the modal analysis.
    ''' </summary>
    Private Function RunAnalyses() As List(Of Analysis)
        Dim all As New List(Of Analysis)
        For Each a As Analysis In model.Elements.Analyses
            all.Add(a)
        Next
        For Each aus As AUStatic In model.Elements.AUStatics
            If aus.ForceAnalysis IsNot Nothing Then all.Add(aus.ForceAnalysis)
            If aus.DisplacementAnalysis IsNot Nothing Then all.Add(aus.DisplacementAnalysis)
        Next
        For Each aud As AUDynamic In model.Elements.AUDynamics
            all.Add(aud)
        Next
        If model.Elements.AUModal IsNot Nothing Then all.Add(model.Elements.AUModal)
        Return all
    End Function

End Class
