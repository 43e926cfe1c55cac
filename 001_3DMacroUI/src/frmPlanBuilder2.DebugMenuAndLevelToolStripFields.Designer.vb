Partial Class frmPlanBuilder2
    Inherits ThemeManagementUI.FormBase

    Friend WithEvents AssegnaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemCaricoPuntuale As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemPointDisp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem13 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CalcolatriceToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MisuraDistanzaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EliminaTuttiIPuntiToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem23 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents VisualizzaToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents InPrimoPianoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BloccaToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ImportaDaDXFToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EliminaTutteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator15 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents GeneraFasceFullToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DebugToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem32 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CheckRectangularPiersToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator11 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ImpostaTolleranzeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator12 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents DebugToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DisegnaSuBitmapToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EseguiAdmittanceTestEstesoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PrepareForCaptureToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TestFramesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator47 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents DebugFilletLinesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShowNodiTextToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripPlan As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripComboBoxLevel As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ToolStripLabel2 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripTextBoxDrawLevel As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents ToolStripLabel4 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripButton3 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton4 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton10 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripMenuItem51 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripWall As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripLabel3 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ComboBoxWall As System.Windows.Forms.ToolStripComboBox
End Class
