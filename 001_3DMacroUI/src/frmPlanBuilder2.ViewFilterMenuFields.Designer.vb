Partial Class frmPlanBuilder2
    Inherits ThemeManagementUI.FormBase

    Friend WithEvents NessunFiltroToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents VisualizzaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ZoomTuttoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ZoomPanToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem30 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LineeGuidaToolStripMenuItem4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PuntiToolStripMenuItem3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LineeDiPiantaToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AsteToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FondazioniToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SolaiToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AmmorsamentiDangoloToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PilastriToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents VisualizzaPilastriToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents VisualizzaAssiDeiPilastriToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents VisualizzaAncoraggiDeiPilastriToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents VisualizzaTuttoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents VisualizzaComeInattiviToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NascondiToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents VisualizzaComeInattiviToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents LineeDiAiutoToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AsseXEAsseYOrthoToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ParallelaEPerpendicolareAlleLineeToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator28 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents AutoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents LineeDiPiantaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SpessoreToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator54 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents VisualizzaLeApertureToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ModelloToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents VisualizzaInformazioniSulleApertureToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator48 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents VisualizzaLeCateneToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents IndicaVincoliFuoriPianoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator49 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents VisualizzaLesposizioneAlVentoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
