' Declares the designer-generated part of a settings form class that inherits
' ThemeManagementUI.FormBase. It lists the child controls the form lays out, then the fields: a
' Model reference, values typed after Model's nested types, and Boolean flags. Every control is
' declared Friend WithEvents, so any method in this partial class can attach to its events through
' a Handles clause. Assigning a new control to such a field moves those handlers to the new
' instance automatically. Public fields can be read and written by any caller holding the form,
' while the Private and Dim fields are visible only inside the class.
Imports ThemeManagementUI
Imports lang = lang3dm.modLang
Imports BelleLio
Imports System.Windows.Forms
Imports System.Windows.Forms.Application
Imports Microsoft.VisualBasic
Imports System.Environment
Imports slvr
Imports Res3dm

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmModelSettings
    Inherits ThemeManagementUI.FormBase

    'Il designer Windows Form richiede la procedura components
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' ColumnHeader resolves through the System.Windows.Forms import, where it is the column type
    ''' of a ListView, so these four headers describe list columns rather than standalone controls.
    ''' </summary>
    Friend WithEvents ColumnHeader11 As ColumnHeader
    Friend WithEvents ColumnHeader12 As ColumnHeader
    Friend WithEvents ColumnHeader13 As ColumnHeader
    Friend WithEvents ColumnHeader14 As ColumnHeader
    Friend WithEvents CB_CodeSelect As ComboBox
    Friend WithEvents TextBox21 As TextBox
    Friend WithEvents TextBox22 As TextBox
    Friend WithEvents Label27 As Label
    Friend WithEvents Label28 As Label
    Friend WithEvents TextBox23 As TextBox
    Friend WithEvents Label29 As Label
    Friend WithEvents TextBox24 As TextBox
    Friend WithEvents ComboBox11 As ComboBox
    Friend WithEvents Label30 As Label
    Friend WithEvents TextBox25 As TextBox
    Friend WithEvents ComboBox12 As ComboBox
    Friend WithEvents Label31 As Label
    Friend WithEvents SplitContainer2 As SplitContainer
    ''' <summary>
    ''' SlidingPanel is not a System.Windows.Forms type, so it, like LocationVisualizer further
    ''' down, resolves through one of the other imported namespaces.
    ''' </summary>
    Friend WithEvents SlidingPanel1 As SlidingPanel
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents Label71 As Label
    Friend WithEvents Label70 As Label
    Friend WithEvents Label69 As Label
    Friend WithEvents TableLayoutPanel2 As TableLayoutPanel
    Friend WithEvents Label17 As Label
    Friend WithEvents Label19 As Label
    Friend WithEvents Label21 As Label
    Friend WithEvents Label68 As Label
    Friend WithEvents Label67 As Label
    Friend WithEvents Label66 As Label
    Friend WithEvents Label65 As Label
    Friend WithEvents Label64 As Label
    Friend WithEvents Label63 As Label
    Friend WithEvents Label62 As Label
    Friend WithEvents Label61 As Label
    Friend WithEvents Label59 As Label
    Friend WithEvents Label58 As Label
    Friend WithEvents Label57 As Label
    Friend WithEvents Label56 As Label
    Friend WithEvents Label55 As Label
    Friend WithEvents Label22 As Label
    Friend WithEvents Label53 As Label
    Friend WithEvents Label52 As Label
    Friend WithEvents Label51 As Label
    Friend WithEvents Label50 As Label
    Friend WithEvents Label23 As Label
    Friend WithEvents Label47 As Label
    Friend WithEvents Label24 As Label
    Friend WithEvents Label45 As Label
    Friend WithEvents Label44 As Label
    Friend WithEvents Label26 As Label
    Friend WithEvents Label34 As Label
    Friend WithEvents Label41 As Label
    Friend WithEvents Label40 As Label
    Friend WithEvents Label60 As Label
    Friend WithEvents Label72 As Label
    Friend WithEvents Label73 As Label
    Friend WithEvents Label74 As Label
    Friend WithEvents Label75 As Label
    Friend WithEvents Label76 As Label
    Friend WithEvents Label77 As Label
    Friend WithEvents Label78 As Label
    Friend WithEvents Label79 As Label
    Friend WithEvents Label80 As Label
    Friend WithEvents Label81 As Label
    Friend WithEvents Label82 As Label
    Friend WithEvents Label83 As Label
    Friend WithEvents Label84 As Label
    Friend WithEvents Label85 As Label
    Friend WithEvents Label86 As Label
    Friend WithEvents Label87 As Label
    Friend WithEvents Label88 As Label
    Friend WithEvents Label89 As Label
    Friend WithEvents Label90 As Label
    Friend WithEvents Label91 As Label
    Friend WithEvents Label92 As Label
    Friend WithEvents Label93 As Label
    Friend WithEvents CB_NADSelect As ComboBox
    Friend WithEvents Label197 As Label
    Friend WithEvents TextBox31 As TextBox
    Friend WithEvents Label196 As Label
    Friend WithEvents TextBox27 As TextBox
    Friend WithEvents Label195 As Label
    Friend WithEvents TextBox26 As TextBox
    Friend WithEvents Label194 As Label
    Friend WithEvents TextBox20 As TextBox
    Friend WithEvents Button1 As Button
    ''' <summary>
    ''' Panel is written fully qualified here, unlike most other controls, which keeps the name
    ''' unambiguous if an imported namespace also declares a Panel type.
    ''' </summary>
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label9 As Label
    Friend WithEvents LocationVisualizer1 As LocationVisualizer
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents TextBox5 As TextBox
    Friend WithEvents Button5 As Button
    Friend WithEvents Label2 As Label
    Friend WithEvents Label7 As Label
    Friend WithEvents CheckBox1 As CheckBox
    Friend WithEvents TextBox6 As TextBox
    Friend WithEvents Label3 As Label
    Friend WithEvents Label11 As Label
    Friend WithEvents Label10 As Label
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents Label16 As Label
    Friend WithEvents TextBox9 As TextBox
    Friend WithEvents ComboBox1 As ComboBox
    Friend WithEvents TextBox7 As TextBox
    Friend WithEvents RadioButton1 As RadioButton
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents Panel10 As System.Windows.Forms.Panel
    Friend WithEvents Label178 As Label
    Friend WithEvents TextBox28 As TextBox
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents Label107 As Label
    Friend WithEvents ComboBoxMuraturaNTC18 As ComboBox
    Friend WithEvents ToolStripButton1 As ToolStripButton
    Friend WithEvents Label38 As Label
    Friend WithEvents ToolStrip5 As ToolStrip
    Friend WithEvents ToolStripButton10 As ToolStripButton
    Friend WithEvents ToolStripButton11 As ToolStripButton
    Friend WithEvents Label54 As Label
    Friend WithEvents PictureBox2 As PictureBox
    Friend WithEvents ToolStripButton12 As ToolStripButton
    Friend WithEvents Panel18 As System.Windows.Forms.Panel
    Friend WithEvents Label117 As Label
    Friend WithEvents ComboBox4 As ComboBox
    Friend WithEvents ComboBox5 As ComboBox
    Friend WithEvents Label108 As Label
    Friend WithEvents agr_TB As TextBox
    Friend WithEvents PictureBox3 As PictureBox
    Friend WithEvents PictureBox_Flag As PictureBox
    Friend WithEvents PictureBox4 As PictureBox
    Friend WithEvents Label109 As Label
    Friend WithEvents amplifier_agr_CB As CheckBox
    Friend WithEvents amplifier_agr_TB As TextBox

    ''' <summary>
    ''' A public field with no property wrapper, so callers assign the Model instance directly and
    ''' no code runs when it changes; it is Nothing until assigned, so anything reading it must run
    ''' only after that assignment.
    ''' </summary>
    Public model As Model


    ''' <summary>
    ''' Both Booleans start as False and, as public fields, can be set or read by a caller before
    ''' the form is shown and after it closes.
    ''' </summary>
    Public CheckReg As Boolean
    Public UserCancel As Boolean


    ''' <summary>
    ''' The public fields from here through bkLimitStatesLocked use Model's own nested types
    ''' (BehaviourType, BuildingStructureType, BuildingPositioningType) alongside collection, string
    ''' and Boolean types, so they can hold values of the same kinds a Model works with;
    ''' reference-typed ones start as Nothing.
    ''' </summary>
    Public bkRegulations As RegulationCollection

    Public bkName As String
    Public bkLocation As String
    Public bkAddress As String
    Public bkLocationData As LocationData


    Public bkBehaviour As Model.BehaviourType
    ''' <summary>
    ''' Integer fields start at zero until assigned, so a read before assignment returns 0 rather
    ''' than failing.
    ''' </summary>
    Public bkCurrentRegulation As Integer

    Public bkExistingBuilding As Boolean

    Public bkDefaultKnowledgeLevel As Integer
    Public bkBuildingStructure As Model.BuildingStructureType
    Public bkBuildingPositioning As Model.BuildingPositioningType


    Public bkLimitStatesLocked As Boolean
    ''' <summary>
    ''' SuspendCoordinateEvents, SuspendTextChanged and SuspendChanged are three independent flags
    ''' that all start False, so setting one leaves the other two unchanged.
    ''' </summary>
    Private SuspendCoordinateEvents As Boolean
    ''' <summary>
    ''' A Dim at class level is Private in Visual Basic, so SelectRegionControl, SuspendTextChanged
    ''' and CalledByWizard have the same visibility as the Private fields around them.
    ''' </summary>
    Dim SelectRegionControl As Res3dm.RegionSelector
    Dim SuspendTextChanged As Boolean
    Dim CalledByWizard As Boolean
    Private SuspendChanged As Boolean

    ''' <summary>
    ''' LSC is private and starts as Nothing; only code inside this class can assign or read it.
    ''' </summary>
    Private LSC As LimitStateDefinitionCollection

End Class
