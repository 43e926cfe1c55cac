Imports _3DMCore
Imports lang3dm

''' <summary>
''' The details of one beam-column joint check: the joint's sizes, the forces and the stresses
''' against their strengths. The report captures it as a picture without ToolStrip1.
''' </summary>
Public Class frmNodiCheckerDetails
    Inherits ThemeManagementUI.FormBase

    Friend WithEvents ToolStrip1 As ToolStrip
    Friend WithEvents ToolStripLabel1 As ToolStripLabel
    Friend WithEvents ListView1 As ListView

    Public Sub New()
        ToolStrip1 = New ToolStrip() With {.GripStyle = ToolStripGripStyle.Hidden, .RenderMode = ToolStripRenderMode.System}
        ToolStripLabel1 = New ToolStripLabel()
        ToolStrip1.Items.Add(ToolStripLabel1)
        ListView1 = New ListView() With {.Dock = DockStyle.Fill, .View = View.Details, .FullRowSelect = True, .GridLines = True, .HeaderStyle = ColumnHeaderStyle.Nonclickable}
        ListView1.Columns.Add(Language.GetFromDictionary("frmNodiCheckerDetails", "ColumnName", "Text", "Controls"), 220)
        ListView1.Columns.Add(Language.GetFromDictionary("frmNodiCheckerDetails", "ColumnValue", "Text", "Controls"), 140)
        Me.Controls.Add(ListView1)
        Me.Controls.Add(ToolStrip1)
        Me.Name = "frmNodiCheckerDetails"
        Me.ClientSize = New Size(380, 460)
        Me.StartPosition = FormStartPosition.CenterParent
        Me.Text = Language.GetFromDictionary("frmNodiCheckerDetails", "Text", "Text", "Controls")
    End Sub

    Public Sub Prepare(ByVal c As FrameCheckNodo)
        ToolStripLabel1.Text = c.Nodo.ElementName(False) & " - " & c.GetDirection() & " - " & c.Analysis.Name & " - Step " & c.CurrentStep.ToString
        ListView1.Items.Clear()
        AddRow("LimitState", c.LimitState)
        AddRow("bc", c.bc)
        AddRow("hc", c.hc)
        AddRow("bb", c.bb)
        AddRow("hb", c.hb)
        AddRow("bj", c.bj)
        AddRow("hjc", c.hjc)
        AddRow("N", c.N)
        AddRow("Vj", c.Vj)
        AddRow("Sigma_jt", c.GetSigmaNT())
        AddRow("Sigma_jt_Rd", c.GetSigmaNT_Rd())
        AddRow("Sigma_jc", c.GetSigmaNC())
        AddRow("Sigma_jc_Rd", c.GetSigmaNC_Rd())
        AddRow("Vsd", c.Vsd)
        AddRow("Vrd", c.Vrd)
        AddRow("ptf", c.ptf)
        AddRow("SafetyRatio", c.SafetyRatio(c.ReinforcementNode IsNot Nothing))
        ThemeManagementUI.ColorManagement.ApplyThemeToControl(Me, False, True)
    End Sub

    Private Sub AddRow(ByVal key As String, ByVal value As Object)
        Dim text As String = If(TypeOf value Is Single, BaseLyr.UtilBase.FormatStd(CSng(value)), CStr(value))
        ListView1.Items.Add(Language.GetFromDictionary("frmNodiCheckerDetails", key, "Text", "Controls")).SubItems.Add(text)
    End Sub

End Class
