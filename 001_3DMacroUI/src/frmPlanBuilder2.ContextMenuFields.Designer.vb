Partial Class frmPlanBuilder2
    Inherits ThemeManagementUI.FormBase

    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ContextMenuObject As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents TerminaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AnnullaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents AnnullaTuttiToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents ToolStripMenuItem5 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem6 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem7 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem8 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LineeGuidaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ElementiDiSolaioToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LineeDiPianta0ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Punti0ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LineeGuidaVerticali0ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem11 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EliminaOggettiSelezionatiToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator10 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CoordinateRelativeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem16 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem17 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem21 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem38 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator27 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents LineeDiAiutoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AsseXEAsseYOrthoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ParallelaEPerpendicolareAlleLineeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator29 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents AutoToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EliminaToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EliminaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AssegnaCaricoDiAreaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ModificaOrdituraToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ImpostamodificaSolaioInclinatoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EliminaToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OffsetPlaneLine_TSMI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CreamodificaTraveToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EliminaTravecordoloToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UnisciseparaFasceToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CreamodificaFondazioneAllaBaseToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
