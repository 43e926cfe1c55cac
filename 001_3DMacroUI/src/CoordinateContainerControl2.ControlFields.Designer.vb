Imports _3DMCore
Imports _3DMGeo
Partial Class CoordinateContainerControl2
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents ToolStripTitolo As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents CloseButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStrip3 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripLabel2 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents EditAllineamenti As System.Windows.Forms.Panel
    Friend WithEvents EditPanel As System.Windows.Forms.Panel
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents ToolStrip6 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripLabel5 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents link2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents link3 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripAllineamentiPilastro As System.Windows.Forms.ToolStrip
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents CFormatInput1 As _3DMCore.cFormatInput
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents ToolStripButton5 As System.Windows.Forms.ToolStripButton
    Friend WithEvents EditToolstripButtons As System.Windows.Forms.ToolStrip
    Friend WithEvents TwoTympanumButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents MoveButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents EditSingleLineButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents EditPolylineButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents EditRectangleButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents BreakElementButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonColCentre As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonColDownLeft As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonColDownRight As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonColUpLeft As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonColUpRight As System.Windows.Forms.ToolStripButton
    Friend WithEvents DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ToolStripButtonColDownMid As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonColUpMid As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonColMidLeft As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonColMidRight As System.Windows.Forms.ToolStripButton
    Friend WithEvents RotateButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents contextEditing As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents SpostaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RuotaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EditaLineaSingolaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EditaPolilineaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EditaRettangoloToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CFormatInput2 As _3DMCore.cFormatInput
    Friend WithEvents Label3 As System.Windows.Forms.Label
End Class
