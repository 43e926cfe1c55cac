Partial Class frmPlanBuilder2
    Inherits ThemeManagementUI.FormBase

    Friend WithEvents ToolStripSeparator68 As Global.System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator69 As Global.System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem18 As Global.System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PB_CornerToolStripMenuItem As Global.System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripButton12 As Global.System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripDropDownButton4 As Global.System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents ToolStripMenuItemTraveVincolo1 As Global.System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemTraveVincolo2 As Global.System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ReinforcementDamageToolStripMenuItem As Global.System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator70 As Global.System.Windows.Forms.ToolStripSeparator
    Friend WithEvents LineeDiTaglioToolStripMenuItem As Global.System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CerottoToolStripMenuItem As Global.System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CornerToolStripMenuItem As Global.System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CaricoDiAreaToolStripMenuItem As Global.System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSplitButton2 As Global.ThemeManagementUI.UndoSplitButton
    Friend WithEvents RedoToolStripSplitButton As Global.System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents ToolStripMenuItem3 As Global.System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EstremitàToolStripMenuItem As Global.System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents IncrocioToolStripMenuItem As Global.System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CentraleToolStripMenuItem As Global.System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents VicinoToolStripMenuItem As Global.System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSplitButton1 As Global.ThemeManagementUI.DesignSplitButton
    Friend WithEvents InfoRegionToolStripMenuItem As Global.System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripDropDownButton3 As Global.System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents LineeGuidaToolStripMenuItem2 As Global.System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LineeDiPiantaToolstrip3 As Global.System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TraviToolStripMenuItem1 As Global.System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PilastriToolStripMenuItem1 As Global.System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FondazioniToolStripMenuItem1 As Global.System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SolaiToolStripMenuItem2 As Global.System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AmmorsamentiDAngoloToolStripMenuItem2 As Global.System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator25 As Global.System.Windows.Forms.ToolStripSeparator
End Class
