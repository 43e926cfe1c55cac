' Fills a grid with a frame's Z bending moment history, one column per section and one row per
' stored value, then applies the UI theme.
Imports ThemeManagementUI
Imports BaseLyr

Public Class frmDiagramData

    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.

    End Sub
    Public Sub Prepare(ByVal fh As FrameHistory)
        ' The section count is nSegment + 2, so 3 segments give 5 columns.
        Dim cols As Integer = fh.Frame.nSegment + 2
        Me.Text = fh.Frame.ElementName(False)
        Me.DataGridView1.Columns.Clear()
        For i = 0 To cols - 1
            Me.DataGridView1.Columns.Add(lang3dm.Language.GetFromDictionary("frmDiagramData", "frmDiagramData_Msg001") & Trim(Str(i + 1)), lang3dm.Language.GetFromDictionary("frmDiagramData", "frmDiagramData_Msg002") & Trim(Str(i + 1)))
        Next

        Dim nrows As Integer = 0
        ' The row count comes from section 0, so every other section must hold at least as many
        ' values.
        For i = 0 To fh.MomentZBending(0).NumOfData - 1
            Me.DataGridView1.Rows.Add()
            For ii = 0 To cols - 1
                Me.DataGridView1.Item(ii, nrows).Value = UtilBase.FormatStd(fh.MomentZBending(ii).Data(i))
            Next
            nrows += 1
        Next

        ColorManagement.ApplyThemeToControl(Me)

    End Sub


End Class
