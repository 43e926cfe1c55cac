Partial Class MainForm
    Inherits ThemeManagementUI.FormBase

    Friend WithEvents VisualizzaCarichiToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextMenuStripDefault As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents SalvaModelloToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpzioniDiVisualizzazioneToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EditorDiImpalcatoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EditorDiPareteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator34 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator38 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SelezionaPareteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator40 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents OpzioniToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripButton45 As System.Windows.Forms.ToolStripButton
End Class
