' Declares the main window's fields: the menu items, tool strips, buttons, labels, timers, split
' containers and list view it exposes as Friend WithEvents controls, and the form-level state kept
' beside them. That state covers the current Model, references to auxiliary windows, diagram and
' grid display settings, pulse defaults, import granularity and mouse tracking fields. No methods
' appear here, so every value starts at its type's default (Nothing, False or 0) until some code
' assigns it. WithEvents lets any method of the class bind to these controls' events through a
' Handles clause.
Imports System.ComponentModel
Imports System.IO
Imports _3DMCore
Imports System.Threading
Imports BaseLyr.Ultimate

Imports MatGeoLyr.Matrices

Partial Public Class MainForm
    Inherits ThemeManagementUI.FormBase

    ''' <summary>
    ''' Assigning a new control to a WithEvents field detaches its Handles-bound handlers from the
    ''' old control and attaches them to the new one; setting the field to Nothing only detaches
    ''' them.
    ''' </summary>
    Friend WithEvents RinforziToolStripMenuItems As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NastriCAMToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator20 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents FileDiTestodebugToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RispristinaNormativaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EventiToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem25 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FindCloneIdSBToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpzioniAvanzateToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GenerateMaterialsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NovitàDiQuestaVersioneDi3DMacroToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem26 As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' A System.Windows.Forms.Timer raises Tick on the UI thread and only while Enabled is True, so
    ''' its handler can touch controls without Invoke but blocks the UI for as long as it runs.
    ''' </summary>
    Friend WithEvents tmrAutoSave As System.Windows.Forms.Timer
    Friend WithEvents GenerateRestraintsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem27 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LinguaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator31 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ItalianoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EnglishToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator37 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents RispostaDellaTraveDiFondazioneToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EseguiTestFramesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RiposizionaBarreDegliStrumentiToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStrip7 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripTextBox1 As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents ToolStripButton56 As System.Windows.Forms.ToolStripButton
    Friend WithEvents SplitContainerTree As System.Windows.Forms.SplitContainer
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents ToolStripButton57 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ToolStrip10 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripLabel6 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents RemoveCustomeReinforceGFrames As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator39 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripButton58 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton59 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripLabel7 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents AvviaSequenzaVisteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' This is the same UI-thread timer type as tmrAutoSave, so the two Tick handlers never run at
    ''' the same time.
    ''' </summary>
    Friend WithEvents tmrAutoView As System.Windows.Forms.Timer
    Friend WithEvents ToolStripSeparator43 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents EliminaFramesEGFramesDelWall0ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripButton60 As System.Windows.Forms.ToolStripButton
    Friend WithEvents SaveFileDialogExcelExport As System.Windows.Forms.SaveFileDialog
    Friend WithEvents GruppidiElementiToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RispostaGruppiDiElementiToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Field names must be unique within a class, so these five menu items can only be told apart
    ''' by their numeric suffixes, and the unsuffixed one falls between 2 and 1 in declaration
    ''' order.
    ''' </summary>
    Friend WithEvents AggiungiGliElementiSelezionatiAlGruppoToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AggiungiGliElementiSelezionatiAlGruppoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AggiungiGliElementiSelezionatiAlGruppoToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AggiungiGliElementiSelezionatiAlGruppoToolStripMenuItem3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AggiungiGliElementiSelezionatiAlGruppoToolStripMenuItem4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripLabel14 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripLabelMaschiTaglio As System.Windows.Forms.ToolStripLabel
    Friend WithEvents VerificheStaticheToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ZedGraphToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator61 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ReinforcementFastInputMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripLabel23 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripMenuItem29 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemFrameShearChecks As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MuraturaArmataToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ArmoxToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripButton_NodeChecks As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator62 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem44 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CreaFileVideoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents SbloccaECancellaTuttiIRisultatiToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator63 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SbloccaModelloToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MultilinguaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator42 As System.Windows.Forms.ToolStripSeparator
    ''' <summary>
    ''' Unlike the Friend controls, this container field is Private, so code outside MainForm cannot
    ''' reach it.
    ''' </summary>
    Private components As System.ComponentModel.IContainer
    Friend WithEvents SplitContainerLeft As System.Windows.Forms.SplitContainer
    Friend WithEvents ToolStrip2 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripButton8 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStrip3 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripLabel2 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripButton12 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator19 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents StimaDiVulnerabilitàToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripButton10 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStrip4 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripButton11 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton14 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripStatusLabel2 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents TabulatiToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStrip5 As System.Windows.Forms.ToolStrip
    Friend WithEvents PBParent2 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents PBParent1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents PBElement As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStrip6 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripButton15 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton16 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStrip8 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripButton17 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton18 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton19 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton20 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator18 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripButton21 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton22 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton23 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton24 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton25 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton26 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton27 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator23 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripButton28 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton29 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton30 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton31 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator24 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripButton32 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton33 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton34 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton37 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton38 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator22 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripButton39 As System.Windows.Forms.ToolStripButton

    ''' <summary>
    ''' VB names are case-insensitive, so this field shares its name with its type Model; in
    ''' expressions inside the class the name resolves to the field, not the type.
    ''' </summary>
    Public model As Model
    ''' <summary>
    ''' A Const is compiled into every call site, including those in other assemblies, so changing
    ''' 25 here only takes effect in callers after they are recompiled.
    ''' </summary>
    Public Const MaxWarningNumber As Integer = 25
    Public TransparentPanelModelTree As TransparentPanel
    Public TransparentPanelPropertyBox As TransparentPanel
    Public FormsReponseUI As FormsResponse
    ''' <summary>
    ''' Keeping each auxiliary window in a field lets one instance be held and reused between uses;
    ''' each field is Nothing until a form is created and assigned.
    ''' </summary>
    Private frmDisplayOpt As frmViewOpt
    Private frmAbout As About
    Private frmOptInterfaces As frmModelOptions
    ''' <summary>
    ''' This field and the fields after it that share their type's name hide that type's name in
    ''' expression context within MainForm, so shared members of those types need qualification
    ''' there.
    ''' </summary>
    Private frmGroundMotion As frmGroundMotion
    Private frmGroups As frmGroups
    Public frmOutputParameters As frmOutputParameters
    Private frmAdvancedOptions As frmAdvancedOptions
    Private frmListView As frmListView
    Private frmRecorder As frmRecorder
    ''' <summary>
    ''' frmOptInterfaces and frmMesh are two separate fields of the same type frmModelOptions, so
    ''' they can hold two independent instances with their own state.
    ''' </summary>
    Private frmMesh As frmModelOptions
    Private frmFilePreferences As frmFileOpt
    Private frmFindElement As frmFindElement
    Public frmLegend As frmLegend
    Private frmDistances As frmDistances
    ''' <summary>
    ''' The type is written fully qualified because the field name MsgBoxWithDetails is identical to
    ''' the type name.
    ''' </summary>
    Private MsgBoxWithDetails As BaseLyr.MsgBoxWithDetails
    Private frmSectionBuilder As frmSectionBuilder
    Private frmModelSettings As frmModelSettings
    Private frmLevels As frmLevels2
    Private frmChecks As frmChecks
    Private frmNodiChecks As frmNodiChecks2
    Private ContextUI As ContextUI
    Public FormatRepositories As FormatRepositories
    Public MainUISettings As MainUISettings

    ''' <summary>
    ''' These three Booleans all start False.
    ''' </summary>
    Public FileLoaded As Boolean
    Public FileOnLoading As Boolean
    Private Loaded As Boolean
    ''' <summary>
    ''' NameCounter starts at 0 until assigned.
    ''' </summary>
    Public NameCounter As Integer
    Public FrameDiagramsAreShown As Boolean
    Public InterfaceDiagramsAreShown As Boolean
    Public FillDiagrams As Boolean
    ''' <summary>
    ''' Like the other Single fields here, DiagramScale is 0 until assigned.
    ''' </summary>
    Public DiagramScale As Single
    Public FrameDiagram As BaseLyr.BaseMain.FrameDiagramType
    Public InterfaceDiagram As BaseLyr.BaseMain.InterfaceDiagramType
    Public UseImportGranularity As Boolean
    ''' <summary>
    ''' ImportGranularity and UseImportGranularity are independent fields, so the Boolean does not
    ''' clear or reset the stored Single value.
    ''' </summary>
    Public ImportGranularity As Single
    Public DefScale As Single
    ''' <summary>
    ''' Of the five pulse defaults, only DefPulseTimeScale is Public; the other four are reachable
    ''' only from inside MainForm.
    ''' </summary>
    Private DefPulseAmplitude As Single
    Private DefPulseFrequency As Single
    Private DefPulseTime As Single
    Private DefPulseTimeIncrement As Single
    Public DefPulseTimeScale As Single
    ''' <summary>
    ''' One PlaneGrid reference for each of X, Y and Z, each Nothing until assigned.
    ''' </summary>
    Public XGrid As PlaneGrid
    Public YGrid As PlaneGrid
    Public ZGrid As PlaneGrid
    Public ShowAxes As Boolean
    ''' <summary>
    ''' The default value of a System.Drawing.Color field is Color.Empty, which is distinct from
    ''' Color.Black even though both have zero ARGB components.
    ''' </summary>
    Private SplitterColor As System.Drawing.Color
    Public DefaultGUIPreferences As Boolean
    Public ExportWalls As WallCollection
    Private ViewCount As Integer
    Public FilterInKeys As Boolean
    Public Modeller As mdlr3dm.Modeller3DM
    Public ThirdPartyMenuItems As ThirdPartyMenuItemRefCollection
    ''' <summary>
    ''' Both drag flags start False, and the position and size Integers start at 0.
    ''' </summary>
    Private drag As Boolean
    ''' <summary>
    ''' These are Integer to match MouseEventArgs.X and Y, which are Integers in client coordinates.
    ''' </summary>
    Private mousex As Integer
    Private mousey As Integer
    Private GripDrag As Boolean
    Private InitialSizeX As Integer
    Private InitialSizeY As Integer
    Public utility As MainFormUtility
    ''' <summary>
    ''' With System.IO imported, the unqualified name File inside this class binds to this String
    ''' field, so System.IO.File members must be written fully qualified here.
    ''' </summary>
    Public File As String
    Public CloseAndRestart As Boolean

    ''' <summary>
    ''' Holds a MouseEventArgs reference that is Nothing until first assigned, so any read before
    ''' that finds no earlier event to compare against.
    ''' </summary>
    Private e_prev As MouseEventArgs
    ''' <summary>
    ''' tol is a Single and is 0 until assigned.
    ''' </summary>
    Private tol As Single

End Class
