Imports Sistema.Documento
Imports Micro
Imports devDept.Geometry

Partial Class frmPlanBuilder2
    Inherits ThemeManagementUI.FormBase

    Friend WithEvents PortaQuestoPuntoSullorigineToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PortaLorigineQuiToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FiloFissoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SinistraToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CentroToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DestraToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AllineaAllaLineaDiPiantaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem37 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NessunaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EntrambeILatiToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Lato1ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Lato2ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AutomaticaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator23 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem41 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem47 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem49 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EliminaToolStripMenuItem8 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ModificaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator52 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator53 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CreaArchitraveToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CreaCerchiaturaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CreaArcoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem50 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EliminaOggettoAssociatoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tdmiCorners As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EliminaToolStripMenuItem9 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator51 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ModificaToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FormatoToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TraviToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem52 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem53 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem56 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AssegnaCaricoDiLinea As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CarichiPuntualiToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CarichiPuntualiEliminaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CarichiPuntualiOrientamentoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CarichiPuntualiFormatoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
