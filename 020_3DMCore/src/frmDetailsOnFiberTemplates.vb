' Declares the controls and state fields of a form that inherits ThemeManagementUI.FormBase. The
' DesignerGenerated attribute marks the class for the Windows Forms designer, and Partial lets
' other declarations of the same class add its methods and event handlers. No logic runs here. The
' WithEvents fields let handlers elsewhere in the class bind through Handles clauses. The Public
' fields expose a model, a current PastableFormat, a PastableFormatCollection and references to
' four parent form types, all of which outside code can set.
Imports System.Math

Imports Modello

Imports TipoMuratura
Imports Tpm
Imports Materiali
Imports DllMuratura
Imports MathNet.Spatial.Euclidean
Imports SicSession
Imports SicPersistence
Imports vb = Microsoft.VisualBasic
Imports DllElementiFinitiBasic
Imports ModelloFEM
Imports dxi

<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class frmDetailsOnFiberTemplates
    Inherits ThemeManagementUI.FormBase

    ''' <summary>
    ''' Holds non-visual components; it is not WithEvents and stays Nothing until something assigns
    ''' it.
    ''' </summary>
    Dim components As System.ComponentModel.IContainer
    ''' <summary>
    ''' WithEvents fields such as this one let any method of the partial class with a Handles clause
    ''' attach to the control's events, and assigning a different control to the field moves those
    ''' handlers to the new control.
    ''' </summary>
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage22 As System.Windows.Forms.TabPage
    Friend WithEvents Panel19 As System.Windows.Forms.Panel
    Friend WithEvents PictureBox5 As System.Windows.Forms.PictureBox
    ''' <summary>
    ''' Public and uninitialized, so it starts False and any code holding a reference to the form
    ''' can set it directly.
    ''' </summary>
    Public DontShowDetails As Boolean
    Public CurrentFormat As PastableFormat
    Public model As Model
    ''' <summary>
    ''' Four parent references follow, each typed to a different form class; all start Nothing and
    ''' no declaration here ties them together, so none, one or several may be set at once.
    ''' </summary>
    Public ParentFormEditTemplates As frmEditTemplates
    Public ParentFormLoadType As frmLoadType
    Public ParentFormMasonryMaterial As frmMasonryMaterial
    Public ParentFormFrameSection As frmFrameSection
    Public SuspendValuesReading As Boolean
    ''' <summary>
    ''' The three dimension lines, suffixed H, V and D, are separate references of the same type and
    ''' are Nothing until assigned.
    ''' </summary>
    Public FiberDimensionLineH As SectionShapeDimensionLine
    Public FiberDimensionLineV As SectionShapeDimensionLine
    Public FiberDimensionLineD As SectionShapeDimensionLine

    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    ''' <summary>
    ''' Public and Nothing until assigned, so outside code can replace the whole collection object
    ''' rather than only its contents.
    ''' </summary>
    Public bkFiberReinforceTemplate As PastableFormatCollection
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' Private Boolean fields start False; the three Enable flags share the H, V and D suffixes of
    ''' the dimension lines above.
    ''' </summary>
    Private EnableHCam As Boolean
    Private EnableVCam As Boolean
    Private EnableDCam As Boolean
    ''' <summary>
    ''' Suspend, FromSetReadOnly and SuspendUpdate are distinct Private flags beside the Public
    ''' SuspendValuesReading, so code outside the class can change only SuspendValuesReading.
    ''' </summary>
    Private Suspend As Boolean
    Private FromSetReadOnly As Boolean
    Private SuspendUpdate As Boolean
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents RadioButton4 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton3 As System.Windows.Forms.RadioButton
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents NumericUpDown1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents UnitsControl9 As UnitsControl
    Friend WithEvents UnitsControl8 As UnitsControl
    Friend WithEvents UnitsControl7 As UnitsControl
    Friend WithEvents UnitsControl6 As UnitsControl
    Friend WithEvents UnitsControl14 As UnitsControl
    Friend WithEvents UnitsControl16 As UnitsControl
    Friend WithEvents UnitsControl13 As UnitsControl
    Friend WithEvents UnitsControl11 As UnitsControl
    Friend WithEvents UnitsControl10 As UnitsControl
    ''' <summary>
    ''' Unlike TabControl1, this tab control is typed as ThemeManagementUI.CustomTabControl, so it
    ''' can carry members beyond the standard Windows Forms TabControl.
    ''' </summary>
    Friend WithEvents TabControl2 As ThemeManagementUI.CustomTabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents UnitsControl17 As UnitsControl
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents UnitsControl4 As UnitsControl
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents UnitsControl5 As UnitsControl
    Friend WithEvents UnitsControl1 As UnitsControl
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton5 As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents RadioButton6 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton7 As System.Windows.Forms.RadioButton
    Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
    Friend WithEvents GroupBox16 As System.Windows.Forms.GroupBox
    Friend WithEvents PictureBox8 As System.Windows.Forms.PictureBox
    Friend WithEvents RichLabel14 As RichLabel
    Friend WithEvents ArmUnitsControl_tint As UnitsControl
    Friend WithEvents RichLabel15 As RichLabel
    Friend WithEvents ArmUnitsControl_E As UnitsControl
    Friend WithEvents RichLabel16 As RichLabel
    Friend WithEvents ArmUnitsControl_ftd As UnitsControl
    Friend WithEvents RichLabel17 As RichLabel
    Friend WithEvents ArmUnitsControl_fcd As UnitsControl
    Friend WithEvents RichLabel11 As RichLabel
    Friend WithEvents ArmUnitsControl_w As UnitsControl
    Friend WithEvents ARM_CB_Barre As System.Windows.Forms.CheckBox
    Friend WithEvents UseSuggestedPar_CB As System.Windows.Forms.CheckBox
    Friend WithEvents RichLabel12 As RichLabel
    ''' <summary>
    ''' Typed as cFormatInput rather than a standard Windows Forms control, so its events and
    ''' properties come from that type.
    ''' </summary>
    Friend WithEvents ARMCFormatInput_BarMaterial As cFormatInput
    Friend WithEvents Btn_advanced As System.Windows.Forms.Button
    Friend WithEvents GroupBox14 As System.Windows.Forms.GroupBox
    Friend WithEvents Btn_CLT As System.Windows.Forms.Button
    Friend WithEvents CLT_check As System.Windows.Forms.CheckBox
End Class
