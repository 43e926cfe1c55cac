' Declares the designer half of a dialog built on ThemeManagementUI.FormBase. It holds the
' dialog's controls in WithEvents fields, so handler methods elsewhere in the partial class can
' bind to them with Handles clauses. It also holds public fields that other code can read and
' write directly: a Model, a current PastableFormat, four references typed as different parent
' forms, and three SectionShapeDimensionLine objects. Three private flags sit next to the H, V and
' D lines. No logic runs here.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class frmDetailsOnCAMTemplates
    Inherits ThemeManagementUI.FormBase

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' With WithEvents, a handler declared with Handles stays attached when the field is
    ''' reassigned, moving from the old control to the new one.
    ''' </summary>
    Friend WithEvents NumericUpDown7 As System.Windows.Forms.NumericUpDown
    Friend WithEvents GroupBox32 As System.Windows.Forms.GroupBox
    Friend WithEvents UnitsControl72 As UnitsControl
    Friend WithEvents UnitsControl82 As UnitsControl
    Friend WithEvents Label172 As System.Windows.Forms.Label
    Friend WithEvents UnitsControl83 As UnitsControl
    Friend WithEvents Label170 As System.Windows.Forms.Label
    Friend WithEvents NumericUpDown9 As System.Windows.Forms.NumericUpDown
    Friend WithEvents UnitsControl73 As UnitsControl
    Friend WithEvents CheckBox5 As System.Windows.Forms.CheckBox
    Friend WithEvents Label169 As System.Windows.Forms.Label
    Friend WithEvents NumericUpDown8 As System.Windows.Forms.NumericUpDown
    Friend WithEvents UnitsControl71 As UnitsControl
    Friend WithEvents CheckBox3 As System.Windows.Forms.CheckBox
    Friend WithEvents Label171 As System.Windows.Forms.Label
    Friend WithEvents Label87 As System.Windows.Forms.Label
    Friend WithEvents GroupBox33 As System.Windows.Forms.GroupBox
    Friend WithEvents Label173 As System.Windows.Forms.Label
    Friend WithEvents Label174 As System.Windows.Forms.Label
    Friend WithEvents UnitsControl84 As UnitsControl
    Friend WithEvents UnitsControl85 As UnitsControl
    Friend WithEvents Label175 As System.Windows.Forms.Label
    Friend WithEvents UnitsControl86 As UnitsControl
    Friend WithEvents Label176 As System.Windows.Forms.Label
    Friend WithEvents ComboBox4 As ComboBox
    Friend WithEvents Label180 As Label
    Friend WithEvents Label179 As Label
    Friend WithEvents Label178 As Label
    Friend WithEvents RadioButton41 As RadioButton
    Friend WithEvents RadioButton40 As RadioButton
    Friend WithEvents Label2 As Label
    Friend WithEvents ComboBox1 As ComboBox
    Friend WithEvents Label3 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents RadioButton2 As RadioButton
    Friend WithEvents RadioButton1 As RadioButton
    Friend WithEvents UnitsControl1 As UnitsControl

    ''' <summary>
    ''' These are plain public fields, not properties, so a change made from outside raises no
    ''' notification.
    ''' </summary>
    Public DontShowDetails As Boolean
    Public CurrentFormat As PastableFormat

    Public model As Model

    Public ParentFormEditTemplates As frmEditTemplates
    Public ParentFormLoadType As frmLoadType
    Public ParentFormMasonryMaterial As frmMasonryMaterial
    Public ParentFormFrameSection As frmFrameSection

    Public SuspendValuesReading As Boolean

    ''' <summary>
    ''' The suffixes H, V and D match the private EnableHCam, EnableVCam and EnableDCam flags below.
    ''' </summary>
    Public CAMDimensionLineH As SectionShapeDimensionLine
    Public CAMDimensionLineV As SectionShapeDimensionLine
    Public CAMDimensionLineD As SectionShapeDimensionLine


    Public bkCAMStripesTemplate As PastableFormatCollection

    ''' <summary>
    ''' Unlike the public fields above, these three flags can only be read or set by code inside
    ''' this partial class.
    ''' </summary>
    Private EnableHCam As Boolean
    Private EnableVCam As Boolean
    Private EnableDCam As Boolean

End Class
