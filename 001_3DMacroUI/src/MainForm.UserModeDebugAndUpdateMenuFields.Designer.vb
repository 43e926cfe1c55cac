Partial Class MainForm
    Inherits ThemeManagementUI.FormBase

    Friend WithEvents ModalitàNormalToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UtenteNormaleToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UtenteAvanzatoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeveloperToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents StrumentiDiDebugToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ControllaNodiMeshDeiSolaiToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RipulisciLineeGuidaWBToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CatturaScreenshotToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OraToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator36 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents EliminaNodiNonUtilizzatiToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EliminaVincoliGeneratiToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ControllaNodiCoincidentiToolStripMenuItem As Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem19 As Windows.Forms.ToolStripMenuItem
    Friend WithEvents AnalisiToolStripMenuItem2 As Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripButton6 As Windows.Forms.ToolStripButton
    Friend WithEvents ContattaciToolStripMenuItem As Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator6 As Windows.Forms.ToolStripSeparator
    Friend WithEvents NumericUpDown1 As Windows.Forms.NumericUpDown
    Friend WithEvents Button1 As Windows.Forms.Button
    Friend WithEvents ToolStripButton55 As Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator26 As Windows.Forms.ToolStripSeparator
    Friend WithEvents RispostaDellelementoSelezionatoToolStripMenuItem As Windows.Forms.ToolStripMenuItem
    Friend WithEvents RisposToolStripMenuItem As Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator30 As Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator27 As Windows.Forms.ToolStripSeparator
    Friend WithEvents SplitContainer2 As Windows.Forms.SplitContainer
    Friend WithEvents CGraph1 As _3DMCore.cGraphPushSet
    Friend WithEvents SplitContainer3 As Windows.Forms.SplitContainer
    Friend WithEvents Label2 As Windows.Forms.Label
    Friend WithEvents InformazioniSullacquistToolStripMenuItem As Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripStatusLabel7 As Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripMenuItem10 As Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenFileDialog2 As Windows.Forms.OpenFileDialog
    Friend WithEvents ToolStripMenuItem14 As Windows.Forms.ToolStripMenuItem
    Friend WithEvents ControllaAggiornamentiAllavvioDi3DMacroToolStripMenuItem As Windows.Forms.ToolStripMenuItem
    Friend WithEvents ControllaOraToolStripMenuItem As Windows.Forms.ToolStripMenuItem
    Friend WithEvents ControllaAutomaticamenteAllavvioToolStripMenuItem As Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem8 As Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripStatusLabel8 As Windows.Forms.ToolStripStatusLabel
End Class
