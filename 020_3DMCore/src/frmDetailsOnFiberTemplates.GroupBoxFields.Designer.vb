Imports ThemeManagementUI

Partial Class frmDetailsOnFiberTemplates
    Inherits FormBase

    Friend WithEvents GroupBox8 As System.Windows.Forms.GroupBox
    Friend WithEvents UnitsControl15 As _3DMCore.UnitsControl
    Friend WithEvents UnitsControl18 As _3DMCore.UnitsControl
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents GroupBox9 As System.Windows.Forms.GroupBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents UnitsControl19 As _3DMCore.UnitsControl
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents UnitsControl20 As _3DMCore.UnitsControl
    Friend WithEvents GroupBox10 As System.Windows.Forms.GroupBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents UnitsControl21 As _3DMCore.UnitsControl
    Friend WithEvents UnitsControl22 As _3DMCore.UnitsControl
    Friend WithEvents UnitsControl23 As _3DMCore.UnitsControl
    Friend WithEvents UnitsControl24 As _3DMCore.UnitsControl
    Friend WithEvents ComboBox3 As System.Windows.Forms.ComboBox
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents GroupBox11 As System.Windows.Forms.GroupBox
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents UnitsControl25 As _3DMCore.UnitsControl
    Friend WithEvents UnitsControl26 As _3DMCore.UnitsControl
    Friend WithEvents GroupBox12 As System.Windows.Forms.GroupBox
    Friend WithEvents RadioButton8 As System.Windows.Forms.RadioButton
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents NumericUpDown2 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents UnitsControl28 As _3DMCore.UnitsControl
    Friend WithEvents RadioButton9 As System.Windows.Forms.RadioButton
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents RadioButton10 As System.Windows.Forms.RadioButton
    Friend WithEvents UnitsControl29 As _3DMCore.UnitsControl
    Friend WithEvents UnitsControl30 As _3DMCore.UnitsControl
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents UnitsControl12 As _3DMCore.UnitsControl
    Friend WithEvents GroupBox13 As System.Windows.Forms.GroupBox
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents UnitsControl27 As _3DMCore.UnitsControl
    Friend WithEvents UnitsControl31 As _3DMCore.UnitsControl
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents MaltaBox As System.Windows.Forms.GroupBox
    Friend WithEvents RichLabel7 As _3DMCore.RichLabel
    Friend WithEvents FBUnitsControlSpessoreMalta As _3DMCore.UnitsControl
    Friend WithEvents RichLabel3 As _3DMCore.RichLabel
    Friend WithEvents FBUnitsControlModuloElasticoMalta As _3DMCore.UnitsControl
    Friend WithEvents RichLabel2 As _3DMCore.RichLabel
    Friend WithEvents FBUnitsControlResistenzaATrazioneMalta As _3DMCore.UnitsControl
    Friend WithEvents RichLabel1 As _3DMCore.RichLabel
    Friend WithEvents FBUnitsControlResistenzaACompressioneMalta As _3DMCore.UnitsControl
    Friend WithEvents Label42 As System.Windows.Forms.Label
End Class
