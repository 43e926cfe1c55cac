Partial Class MainForm
    Inherits ThemeManagementUI.FormBase

    Friend WithEvents VincolaAUnaQuotaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ImmettiAstaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStrip13 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripSeparator47 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripLabel11 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripDropDownButton4 As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents ToolStripButton61 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton13 As System.Windows.Forms.ToolStripButton
    Friend WithEvents NotifyIcon1 As System.Windows.Forms.NotifyIcon
    Friend WithEvents ContextMenuUpdates As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents InstallaGliAggiornamentiDi3DMacroToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AttivaLaRicercaAutomaticaDegliAggiornamentiAllavvioDi3DMacroToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents TimerUpdates As System.Windows.Forms.Timer
    Friend WithEvents SplitContainer4 As System.Windows.Forms.SplitContainer
    Friend WithEvents CGraphDyn As _3DMCore.cGraphS
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents EsportaDatiDellaLicenzaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripButton62 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripLabel5 As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents CercaNeiNomiDegliElementiToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CercaNeiNomiENelleChiaviDiRicercaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripButton63 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStrip14 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripLabel12 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripButton64 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripButton65 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripLabel13 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripLabelMaschiFless As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripLabel15 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripLabel16 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStrip15 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripLabel18 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripButton66 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripLabel17 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripDropDownButton5 As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents IndicatoriDiDannoSulleAsteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents IndicatoriDiDannoSuiPannelliToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripButton67 As System.Windows.Forms.ToolStripButton
    Friend WithEvents FibreToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem21 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem24 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CurvePushoverEStimaDellaVulnerabilitàToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents VerificheATaglioToolStripMenuItem As ToolStripMenuItem
End Class
