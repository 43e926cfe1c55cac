Partial Class frmPlanBuilder2
    Inherits ThemeManagementUI.FormBase

    Friend WithEvents EliminaFondazioneAllaBaseToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ImpostaQuoteDiSommitàToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LinearizzaQuoteDiSommitàToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents VincoliInterniAllaTraveattachToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem12 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EliminaToolStripMenuItem3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EliminaToolStripMenuItem4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EliminaToolStripMenuItem5 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator40 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator41 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator21 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator35 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator37 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator38 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator39 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem14 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OffsetGuideLineH_TSMI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OffsetGuideLineV_TSMI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Pilastri0ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EliminaToolStripMenuItem6 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RuotaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CreaLineeGuidaToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OrizzontaleToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents VerticaleToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator42 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents EntrambeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem15 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem33 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents InLineaPienaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents InLineaVuotaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents InLineaTelaioToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator34 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator36 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents EditaGliOggettiSelezionatiToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MostraParetiAdiacentiToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DisassamentoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator45 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator43 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator44 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CreamodificaFondazioneAllaBasePilastriToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EliminaFondazioneAllaBaseToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents VincoliInterniattachToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator46 As System.Windows.Forms.ToolStripSeparator
End Class
