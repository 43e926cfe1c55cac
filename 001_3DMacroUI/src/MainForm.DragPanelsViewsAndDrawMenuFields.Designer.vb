Partial Public Class MainForm
    Inherits ThemeManagementUI.FormBase

    Friend WithEvents EliminaFramesConNodiCoincidentiToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ModificaArmaturaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PersonalizzazioneDelPuntiModelloToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EliminaTutteLeVisteSalvateToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PanelDragTree As System.Windows.Forms.Panel
    Friend WithEvents ToolStrip11 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripLabel8 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents PanelDragProps As System.Windows.Forms.Panel
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents ToolStrip12 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripLabel9 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents SplitContainerView As System.Windows.Forms.SplitContainer
    Friend WithEvents PictureBoxPassiveView As System.Windows.Forms.PictureBox
    Friend WithEvents ToolStripSeparator45 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents VisteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripButton52 As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents MuratureToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SettiInCaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AsteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SolaiToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FondazioniToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MuratureToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SettiInCaToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AsteToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SolaiToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FondazioniToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SezioniPerAstaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SezioniPerSolaioToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GeneraIVincoliToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripButton9 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripDropDownButton3 As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents CondizioniDiCaricoToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator44 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents DisegnaSingoloQuadToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DisegnaSingoloVertexToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CreaVoltaABotteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RimuoviElementoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CreaSemicupoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CreaCupolaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CreaTamburoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CreaParetePianaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
