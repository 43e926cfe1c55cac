Imports _3DMCommon
Imports _3DMCore
Imports BaseLyr
Imports _3DMGeoCore


Partial Public Class MainForm
    Inherits ThemeManagementUI.FormBase


    Friend WithEvents PictureBox2 As _3DMCore.PictureBoxE
    Friend WithEvents ToolStripMenuItem20 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DefinisciToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MaterialimuraturaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MaterialiPerElementiAstaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MaterialiMuraturaToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SezioniToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FunzioniToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ElementiTipoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator12 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CarichiToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator11 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents AnalisiToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PushoverToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DinamicheToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ParametriDelleAnalisiToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator33 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents StaticheToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FormatoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EditaFormatoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripButton51 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripStatusLabel6 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripSplitButton2 As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents AltriMaterialiToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripButton53 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton54 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ApriModelloPerIlDefaultToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents VistaAssonometricaStardard2ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tmrDongle As System.Windows.Forms.Timer
    Friend WithEvents ModelloComputaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ElaboraModelloGeometricoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator41 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator25 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SalvaModelloPerIlDebugToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem23 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EditaLibreriaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ProcessaZoneSimsicheDM2005ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ProcessaZoneRalsalixDM2008ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
End Class
