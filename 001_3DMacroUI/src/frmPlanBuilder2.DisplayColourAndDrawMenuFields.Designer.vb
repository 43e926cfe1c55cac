Partial Class frmPlanBuilder2
    Inherits ThemeManagementUI.FormBase

    Friend WithEvents VisualizzaLeSpinteDelleTerreToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents VisualizzaLeSpinteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PianteDiRiferimentoToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ContattoSolaioparetiToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ModelloComputazionaleToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem34 As ToolStripMenuItem
    Friend WithEvents ElementiDellaMeshToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents SopraLaLineaDiPiantaToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents SottoLaLineaDiPiantaToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents IDSolaiToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents PuntoBasePerLaCopiaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents IDDelleParetiToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents IdMaschiToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents QuoteToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator26 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ColoraElementiInBaseAToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FormatoToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents CaricoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PareteToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator24 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents NienteToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents NascondiLegendaMaschiToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem10 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LineeGuidaToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GrigliaSempliceToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator17 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents PuntiToolStripMenuItem1 As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem19 As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator22 As ToolStripSeparator
    Friend WithEvents LineaDiPiantaToolStripMenuItem1 As ToolStripMenuItem
    Friend WithEvents LineaDiPiantaRettangolareToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem29 As ToolStripMenuItem
    Friend WithEvents AperturaToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator33 As ToolStripSeparator
    Friend WithEvents AstaToolStripMenuItem1 As ToolStripMenuItem
    Friend WithEvents PilastroToolStripMenuItem1 As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator32 As ToolStripSeparator
    Friend WithEvents ToolStripMenuItem45 As ToolStripMenuItem
    Friend WithEvents SolaioRettangolareToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents SolaioPoligonaleToolStripMenuItem As ToolStripMenuItem
End Class
