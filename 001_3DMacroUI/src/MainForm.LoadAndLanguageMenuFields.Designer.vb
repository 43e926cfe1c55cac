Partial Class MainForm
    Inherits ThemeManagementUI.FormBase

    Friend WithEvents VerificheFuoriPianoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator46 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator13 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SchedaDiSintesiDellaVerificaRalsalixToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CondizioniDiCaricoToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator49 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CarichiDiAreaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CarichiDiLineaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CarichiDiPuntoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator48 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CaricoDaVentoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem28 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tmrOrder As System.Windows.Forms.Timer
    Friend WithEvents ToolStripSeparator51 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SpinteDelleTerreToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GBox1 As Res3dm.GBox
    Friend WithEvents TestFrameContenutoNellaTracciaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EliminaElementoSelezionatoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GeneraDatiIndicePerLeSchedeDiVulnerabilitàToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ModiEFrequenzeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator52 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator53 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ModelliThirdpartyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AggiungiGeotecnicaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RemoveAllAttach As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ModiEFrequenzeToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripButton69 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripLabel19 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents mToolList As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents ToolStripDropDownButton6 As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents TestColorMapPlotToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemFrmNodiChecks As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EliminaFondazioni As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem30 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SezioniConFRPPerAstaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DisattivazioneLicenzaSoftwareToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripLabel20 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents FrenchToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GermanToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SpanishToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PortugueseToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TurkishToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
