Imports ThemeManagementUI

''' <summary>
''' Solver options of an analysis: the step, iteration and output settings of a pushover analysis
''' (force phase AUPF_*, displacement phase AUPD_*) or of a dynamic analysis. A value edited here is
''' written to the analysis and to the other analyses passed with it.
''' </summary>
Public Class frmAnalysisOptions
    Inherits ThemeManagementUI.FormBase

    Private Target As Analysis
    Private Others As AUStaticCollection

    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView

    Public Sub New()
        DataGridView1 = New System.Windows.Forms.DataGridView()
        FormatFieldGrid.Setup(DataGridView1)
        Controls.Add(DataGridView1)
        ClientSize = New Size(420, 420)
        StartPosition = FormStartPosition.CenterParent
        Name = "frmAnalysisOptions"
        Text = "frmAnalysisOptions"
    End Sub

    ''' <summary> others may be Nothing; aus itself may be one of them. </summary>
    Public Sub Prepare(ByVal aus As AUStatic, ByVal others As AUStaticCollection)
        Target = aus
        Others = others
        Text = aus.Name
        FormatFieldGrid.Fill(DataGridView1, aus, New String() {"AUP_same_settings",
            "AUPF_DT", "AUPF_max_steps", "AUPF_max_iter", "AUPF_max_iter_r", "AUPF_tolerance", "AUPF_save_step", "AUPF_auto_save",
            "AUPD_DT", "AUPD_max_steps", "AUPD_max_iter", "AUPD_max_iter_r", "AUPD_tolerance", "AUPD_save_step", "AUPD_auto_save"})
        ColorManagement.ApplyThemeToControl(Me)
    End Sub

    Public Sub Prepare(ByVal aud As AUDynamic)
        Target = aud
        Others = Nothing
        Text = aud.Name
        FormatFieldGrid.Fill(DataGridView1, aud, New String() {"DT", "MaxSteps", "MaxIterations", "MaxIterationsRidistr", "Tolerance", "SaveStep", "AutoSaveStep"})
        ColorManagement.ApplyThemeToControl(Me)
    End Sub

    Private Sub DataGridView1_CellValueChanged(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles DataGridView1.CellValueChanged
        If Target Is Nothing OrElse e.RowIndex < 0 Then Exit Sub
        If Not FormatFieldGrid.Write(DataGridView1, Target, e.RowIndex) Then Exit Sub
        If Others Is Nothing Then Exit Sub
        For Each a As AUStatic In Others
            If a IsNot Target Then FormatFieldGrid.Write(DataGridView1, a, e.RowIndex)
        Next
    End Sub

End Class
