Partial Class frmPlanBuilder2
    Inherits ThemeManagementUI.FormBase

    Friend WithEvents ToolStripButton19 As ToolStripButton
    Friend WithEvents ToolStripSeparator14 As ToolStripSeparator
    Friend WithEvents ToolStripButton6 As ToolStripButton
    Friend WithEvents ToolStripButton8 As ToolStripButton
    Friend WithEvents ToolStripSeparator30 As ToolStripSeparator
    Friend WithEvents ToolStripButton5 As ToolStripButton
    Friend WithEvents ToolStripSeparator31 As ToolStripSeparator
    Friend WithEvents ToolStripButton11 As ToolStripButton
    Friend WithEvents ToolStripSeparator50 As ToolStripSeparator
    Friend WithEvents ToolStripLabel5 As ToolStripLabel
    Friend WithEvents ToolStripButton As ToolStripButton
    Friend WithEvents ToolStrip1 As ToolStrip
    Friend WithEvents ToolStripButton1 As ToolStripButton
    Friend WithEvents PL_WB_LineaDiPiantaToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents WB_Muro4ClickMenuItem As ToolStripMenuItem
    Friend WithEvents PB_MuroRettMenuItem As ToolStripMenuItem
    Friend WithEvents PB_WB_AperturaMenuItem As ToolStripMenuItem
    Friend WithEvents WB_ReinforceDamageButton As ToolStripMenuItem
    Friend WithEvents PB_WB_AstaToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents PB_WB_PilastroToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents PB_WB_ToolStripMenuItem22 As ToolStripMenuItem
    Friend WithEvents PBSolaioRettToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents PB_SolaioPolToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents WB_LineaDiTaglioToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents WB_CerottoToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents SortPointsRegionToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripButton9 As ToolStripButton
    Friend WithEvents ToolStripButton2 As ToolStripButton
    Friend WithEvents ToolStripButton16 As ToolStripButton
    Friend WithEvents ToolStripButton15 As ToolStripButton
    Friend WithEvents ToolStripButton7 As ToolStripDropDownButton
    Friend WithEvents CreaGrigliaSempliceToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents EditaLineeGuidaToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents TornaA3D As ToolStripButton
    Friend WithEvents ToolStripButton18 As ToolStripButton
    Friend WithEvents ToolStripDropDownButton2 As ToolStripDropDownButton
    Friend WithEvents PassaAWall As ToolStripButton
    Friend WithEvents PassaAPlan As ToolStripButton
    Friend WithEvents Grid As PictureBox
    Friend WithEvents ToolStripSeparator66 As ToolStripSeparator
    Friend WithEvents ToolStripSeparator67 As ToolStripSeparator
End Class
