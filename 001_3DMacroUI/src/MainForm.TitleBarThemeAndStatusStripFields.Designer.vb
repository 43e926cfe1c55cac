Partial Class MainForm
    Inherits ThemeManagementUI.FormBase

    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents CloseButton As System.Windows.Forms.Button
    Friend WithEvents MessagePictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents MinimizeButton As System.Windows.Forms.Button
    Friend WithEvents MaximizeButton As System.Windows.Forms.Button
    Friend WithEvents TitleBox As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents SplitContainer6 As System.Windows.Forms.SplitContainer
    Friend WithEvents Grid As System.Windows.Forms.PictureBox
    Friend WithEvents OldPlanBuilder As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents oldWallBuilder As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TemaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TemaScuroToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TemaChiaroToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PlanBuilderButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents WallBuilderButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents StatusStrip2 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabel9 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel5 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel3 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel4 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripDropDownButton1 As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents ToolStripSplitButton3 As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents ToolStripMenuItem43 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CarichidiAreaMenuItemDrop As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CarichidiLineaMenuItemDrop As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CarichidiPuntoMenuItemDrop As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator57 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CaricodaVentoMenuItemDrop As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SpintadelleTerreMenuItemDrop As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StepSlider2 As _3DMCore.StepSlider
    Friend WithEvents InfoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents InfoToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents InviluppoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DisegnaQuadToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CreaCalottaSfericaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator58 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents AggiornaModelloComputazionaleToolStripMenuItem As ToolStripMenuItem

    Friend WithEvents ToolStripSeparator59 As ToolStripSeparator

    Friend WithEvents MinimizeToolStripMenuItem As ToolStripMenuItem

    Friend WithEvents ToolStripMenuItemSismaBonus As ToolStripMenuItem
    Friend WithEvents RispostaNodoToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents SaveHtmlToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ExportReportTables As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator60 As ToolStripSeparator
End Class
