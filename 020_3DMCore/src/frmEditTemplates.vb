' Holds the declared state of the frmEditTemplates form, which derives from FormBase. Its parts
' are the designer-created controls bound with WithEvents, public fields that other code can set
' or read (model, repositories, UI settings, third-party panel, form and model, chosen library
' item, cancel flag), format collections and six detail-form references. It also keeps five
' event-suppression flags and private mouse and size bookkeeping. Dispose frees the designer
' component container when disposing explicitly and then always calls the base implementation.
Imports ThemeManagementUI
Imports slvr.DBDefaultValues
Imports Sirio
Imports slvr.Generics
Imports slvr.DBDefaultValues.szSectionTolerances
Imports System.ComponentModel
Imports Microsoft.VisualBasic.FileIO

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class frmEditTemplates
    Inherits FormBase

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets handlers declared with Handles clauses bind to these controls, and assigning
    ''' a different object to one of these fields moves those handlers to the new object.
    ''' </summary>
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents DataGridView2 As System.Windows.Forms.DataGridView
    Friend WithEvents ToolStrip2 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripLabel3 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripTextBox2 As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents ColorDialog1 As System.Windows.Forms.ColorDialog
    Friend WithEvents ToolStrip3 As System.Windows.Forms.ToolStrip
    Friend WithEvents DetailsContainer As System.Windows.Forms.Panel
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStrip4 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripLabel6 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStrip5 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripLabel7 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripDropDownButton1 As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents PannelliToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AsteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents VincoliToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NLinksToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SolaioToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripDropDownButton2 As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents ElasticolineareToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AccioToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CalcestruzzoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MuraturaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripDropDownButton3 As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents PerAstaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripButton4 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents ToolStrip6 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripButton7 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripDropDownButton4 As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MomentoRotazioneElasticoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MomentoRotazioneElastoplasticheToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripDropDownButton5 As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents ToolStripMenuItem8 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStrip7 As System.Windows.Forms.ToolStrip
    Friend WithEvents OpenFileLibrary As System.Windows.Forms.OpenFileDialog
    ''' <summary>
    ''' Despite its name, ToolStripLabel2 is typed as a ToolStripButton, so it raises button events
    ''' such as Click; the type here decides what handlers can attach.
    ''' </summary>
    Friend WithEvents ToolStripLabel2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripLabel4 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripButton6 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton8 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton9 As System.Windows.Forms.ToolStripButton
    ''' <summary>
    ''' ToolStripButton5 is typed as a ToolStripDropDownButton, so it can own DropDownItems rather
    ''' than acting as a plain button.
    ''' </summary>
    Friend WithEvents ToolStripButton5 As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents AssegnaIColoriAutomaticamenteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GestisciIColoriAutomaticamenteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton3 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton11 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripDropDownButton7 As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents ImpostaDaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NastriCAMToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SettiInCAToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Colore As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ToolStrip8 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripLabel5 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripTextBox1 As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents ToolStripButton12 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton13 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton14 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents ToolStripDropDownButton8 As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents WaitLabel As System.Windows.Forms.ToolStripLabel
    Friend WithEvents WaitProgress As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents RinforziAFibreToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripDropDownButton9 As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripLabel8 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripTextBox3 As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents DataGridViewTextBoxColumn2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ToolStripDropDownButton10 As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents SpinteDelleTerreToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FRPToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Unlike the fields above, these are declared without the System.Windows.Forms prefix and
    ''' resolve only through the namespaces imported for this file, so trimming imports can break
    ''' them.
    ''' </summary>
    Friend WithEvents SplitContainer2 As SplitContainer
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents TitleBox As Label
    Friend WithEvents MinimizeButton As Button
    Friend WithEvents MaximizeButton As Button
    Friend WithEvents CloseButton As Button
    Friend WithEvents MessagePictureBox As PictureBox
    Friend WithEvents SplitContainer3 As SplitContainer
    Friend WithEvents Grid As PictureBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btnImportCSV As ToolStripButton
    Friend WithEvents btnExportCSV As ToolStripButton

    ''' <summary>
    ''' These public fields are not WithEvents, so the form gets no events from them; they stay
    ''' Nothing until other code assigns them.
    ''' </summary>
    Public model As Model
    Public FormatRepositories As FormatRepositories
    Public UISettings As ModelUISettings

    Public ThirdPartyPanel As System.Windows.Forms.Panel
    Public ThirdPartyForm As Windows.Forms.Form
    ''' <summary>
    ''' ThirdPartyModel is typed as Object, so any member use on it is late-bound and its failures
    ''' show up only at run time.
    ''' </summary>
    Public ThirdPartyModel As Object

    ''' <summary>
    ''' CurrentFormat_ is private, while NewFormat is public and starts False.
    ''' </summary>
    Private CurrentFormat_ As PastableFormat
    Public NewFormat As Boolean

    ''' <summary>
    ''' DetailsPanel is private and separate from the designer's DetailsContainer panel; both are
    ''' typed as Panel.
    ''' </summary>
    Public Formats As PastableFormatCollection
    Private DetailsPanel As System.Windows.Forms.Panel

    ''' <summary>
    ''' Each of the six detail-form fields has its own form type and starts as Nothing. Code must
    ''' create or assign one before using it.
    ''' </summary>
    Private Repository As frmDetailsOnElementTemplates
    Private RepSections As frmDetailsOnFrameSections
    Private RepCAM As frmDetailsOnCAMTemplates
    Private RepMaterials As frmDetailsOnMaterials
    Private RepFiber As frmDetailsOnFiberTemplates
    Private RepTerrainThrust As frmDetailsOnTerrainThrustTemplates


    ''' <summary>
    ''' Both fields share the PastableFormatCollection type and start as Nothing; nothing shown
    ''' links one to the other.
    ''' </summary>
    Private ThirdPartyFormats As PastableFormatCollection
    Private bkThirdPartyFormats As PastableFormatCollection
    ''' <summary>
    ''' These flags start False, so nothing is suppressed until code in this class sets one, except
    ''' SuspendRowsRemovedEvents: it starts True so the rows the grid drops while InitializeComponent
    ''' adds its columns (Mono raises RowsRemoved there) are ignored until PostPrepare clears it. A
    ''' flag left True after an exception stays True for the rest of the form's life.
    ''' </summary>
    Private SuspendRowsRemovedEvents As Boolean = True
    Private SuspendFormatCellEdit As Boolean
    Private SuspendDetailsNameEvent As Boolean
    Private SuspendFormatChanged As Boolean
    Private SuspendSelectionChanged As Boolean

    ''' <summary>
    ''' These public fields start as Nothing, Nothing and False, so a caller that reads them without
    ''' anything having set them sees those defaults.
    ''' </summary>
    Public ChosenLibrary As Library
    Public ChosenItem As LibraryItem
    Public DoLibraryImport As Boolean


    ''' <summary>
    ''' UserCancel starts False and is public, so outside code can read or set it.
    ''' </summary>
    Public UserCancel As Boolean


    ''' <summary>
    ''' Purpose is private and holds the type's default value until code in this class assigns it.
    ''' </summary>
    Private Purpose As PurposeType

    ''' <summary>
    ''' The field has the same name as its type. Inside this class, frmHelp in an expression means
    ''' the field, while an As or New clause still names the type.
    ''' </summary>
    Private frmHelp As frmHelp
    Private HelpTopic As String

    ''' <summary>
    ''' drag starts False and mousex and mousey start at 0; they are per-instance and private.
    ''' </summary>
    Private drag As Boolean
    Private mousex As Integer
    Private mousey As Integer

    ''' <summary>
    ''' Dim at class level declares a private field, so GripDrag has the same access as the Private
    ''' fields above and starts False.
    ''' </summary>
    Dim GripDrag As Boolean

    ''' <summary>
    ''' Both start at 0 until code in this class assigns them.
    ''' </summary>
    Dim InitialSizeX As Integer
    Dim InitialSizeY As Integer

    ''' <summary>
    ''' FiberType holds the enum's zero value until it is assigned, even when no FiberTypeEnum
    ''' member is defined as 0.
    ''' </summary>
    Public FiberType As FiberTypeEnum

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The container is freed only on an explicit Dispose. It is skipped on the finalizer path,
        ' where managed objects may already be gone, and skipped when the designer never created a
        ' container.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' This runs whether or not disposing is True, so the base form's cleanup happens on both
        ' the explicit and finalizer paths.
        MyBase.Dispose(disposing)
    End Sub

End Class
