Imports _3DMacroUI.ExPictureBox

Partial Class frmPlanBuilder2
    Inherits ThemeManagementUI.FormBase

    Friend WithEvents TitleBox As System.Windows.Forms.Label
    Friend WithEvents MinimizeButton As System.Windows.Forms.Button
    Friend WithEvents MaximizeButton As System.Windows.Forms.Button
    Friend WithEvents CloseButton As System.Windows.Forms.Button
    Friend WithEvents MessagePictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents ToolStripContainer1 As ToolStripContainer
    Friend WithEvents StatusStrip1 As StatusStrip
    Friend WithEvents ToolStripDropDownButton1 As ToolStripDropDownButton
    Friend WithEvents ToolStripStatusLabel6 As ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel7 As ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel8 As ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel1 As ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel3 As ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel4 As ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabelElement As ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabelFormat As ToolStripStatusLabel
    Friend WithEvents ToolStripProgressBar1 As ToolStripProgressBar
    Friend WithEvents SplitContainer1 As SplitContainer
    Friend WithEvents ExPictureBox1 As ExPictureBox2
    Friend WithEvents MenuStrip1 As MenuStrip
    Friend WithEvents ToolStripMenuItem31 As ToolStripMenuItem
    Friend WithEvents AggiornaIlModelloESalvaToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ControlloDelModelloToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator16 As ToolStripSeparator
    Friend WithEvents ChiudiLEditorDiImpalcatoToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents EditToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents UndoToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents RedoToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents toolStripSeparator18 As ToolStripSeparator
    Friend WithEvents CutToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents CopyToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents PasteToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents CancellaToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents toolStripSeparator19 As ToolStripSeparator
    Friend WithEvents RicopiaAlleAltreQuoteToolStripMenuItem1 As ToolStripMenuItem
    Friend WithEvents SelectAllToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents TuttoToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents CancellaSelezioneToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents InvertiSelezioneToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents EstendiSelezioneToolStripMenuItem1 As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator8 As ToolStripSeparator
    Friend WithEvents InBaseAlTipoToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents LineeGuidaToolStripMenuItem3 As ToolStripMenuItem
    Friend WithEvents PuntiToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents LineeDiPiantaToolStripMenuItem1 As ToolStripMenuItem
    Friend WithEvents SolaiToolStripMenuItem1 As ToolStripMenuItem
    Friend WithEvents AmmorsamentiDangoloToolStripMenuItem1 As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As ToolStripSeparator
End Class
