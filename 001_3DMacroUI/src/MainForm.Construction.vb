' Builds the main form's construction state: public event-handler delegates for menu items, cached
' image resources, and the constructor that configures toolbars and menus. The constructor first
' creates the designer controls, then hands a fixed set of toolbar items to a new ContextUI. It
' then sets visibility and enabled states from UserInfo flags and BaseMain.Demo, and finally calls
' InitDictionary. Every control it touches must already exist, so InitializeComponent has to stay
' first.
Imports _3DMCore
Imports ModelManagement
Imports ThemeManagementUI
Imports System.Resources
Imports System.Globalization
Imports System.ComponentModel
Imports ThemeManagement
Imports BaseLyr
Imports TriStateTreeView
Imports Res3dm
Imports System.Drawing.Printing
Imports _3DMGeoUI.TreeStyles
Imports mdlr3dm
Imports lang3dm
Imports PushsetUI
Imports _3DMacro.VideoAvi
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports ThemeManagement.InputMenu
Imports BaseLyr.MultiLanguage
Imports _3DMGeoCore
Partial Public Class MainForm
    Inherits ThemeManagementUI.FormBase


    ''' <summary>
    ''' Field initializers run before the constructor body, so these delegates, each bound to this
    ''' form instance, exist before any control is created and can be attached to menu items built
    ''' at run time.
    ''' </summary>
    Public evtPanelControlNode As System.EventHandler = AddressOf ClickOnPanelControlNode
    Public evtFramePointRestrain As System.EventHandler = AddressOf ClickOnFramePointRestrain
    Public evtFrameLoadSpan As System.EventHandler = AddressOf ClickOnFrameLoadSpan

    Public evtNodeResponse As System.EventHandler = AddressOf ClickOnNodeResponse

    Public evtClickOnUnits As System.EventHandler = AddressOf ClickOnUnits
    Public evtClickOnUnitsOptions As System.EventHandler = AddressOf ClickOnUnitsOptions

    Public evtClickThirdParty As System.EventHandler = AddressOf onClickThirdParty

    Public evtRecentModel As System.EventHandler = AddressOf ClickOnRecentModel

    Public evtSavedView As System.EventHandler = AddressOf ClickOnSavedView


    Public evtClickOnThirdPartyFormat As System.EventHandler = AddressOf ClickOnThirdPartyFormat
    Public evtClickOnThirdPartyOptions As System.EventHandler = AddressOf ClickOnThirdPartyOptions


    ''' <summary>
    ''' Protected, so derived forms can read and replace the node displacement vector.
    ''' </summary>
    Protected NodeDisplacement As Vector3F = New Vector3F


    ''' <summary>
    ''' Created as a field initializer so the flags the constructor reads (OneOfUs, IsDravilin, the
    ''' add-on flags) are available from its first line.
    ''' </summary>
    Friend UserInfo As New UserInfo


    ''' <summary>
    ''' The separator is read once from the current culture when the form is built, for example ","
    ''' under an Italian culture or "." under en-US, and is not refreshed if the culture changes
    ''' later.
    ''' </summary>
    Private sep As String = NumberFormatInfo.CurrentInfo.NumberDecimalSeparator

    ''' <summary>
    ''' Each My.Resources image property returns a new object on every access, so the images are
    ''' cached once per form instance instead of being rebuilt on each use.
    ''' </summary>
    Private fileIcon As Image = My.Resources.sm_3dmfile '3DM Native Icon


    Private unita As Image = My.Resources.sm_units
    Private planIcon As Bitmap = My.Resources.PlanEditor
    Private wallIcon As Bitmap = My.Resources.WallEditor
    ''' <summary>
    ''' Locked counterparts of the plan and wall editor icons above, kept as a pair for swapping.
    ''' </summary>
    Private planLocked As Bitmap = My.Resources.PlanEditor_locked
    Private wallLocked As Bitmap = My.Resources.WallEditor_locked

    Private GeometricIcon As Bitmap = My.Resources.sm_geometric_model
    Private ComputationalIcon As Bitmap = My.Resources.sm_computational_model

    Private GeometricIconMAXI As Bitmap = My.Resources.Select42
    Private ComputationalIconMAXI As Bitmap = My.Resources.Select421


    ''' <summary>
    ''' Two images for the same find control, one per state.
    ''' </summary>
    Private FindKey As Bitmap = My.Resources.sm_find_key
    Private FindNoKey As Bitmap = My.Resources.sm_find_nokey

    Private ToolStripMenuItem21Image As Bitmap = My.Resources.RiskIndex
    Private CondizioniDiCaricoToolStripMenuItem2Image As Bitmap = My.Resources.LoadConditions

    Private CarichiDiAreaToolStripMenuItemImage As Bitmap = My.Resources.AreaLoads
    Private CarichiDiLineaToolStripMenuItemImage As Bitmap = My.Resources.LineLoads
    Private CarichiDiPuntoToolStripMenuItemImage As Bitmap = My.Resources.Loads

    Private CaricoDaVentoToolStripMenuItemImage As Bitmap = My.Resources.WindLoads
    Private SpinteDelleTerreToolStripMenuItemImage As Bitmap = My.Resources.TerrainThrusts

    Private FibreToolStripMenuItemImage As Bitmap = My.Resources.trame
    Private MuraturaArmataToolStripMenuItemImage As Bitmap = My.Resources.muro_armato48


    Private RispostaElementoToolStripMenuItemImage As Bitmap = My.Resources.Diagrams
    Private VerificheATaglioToolStripMenuItemImage As Bitmap = My.Resources.ShearCheck

    ''' <summary>
    ''' Uses the same resource as CarichiDiPuntoToolStripMenuItemImage but is a separate Bitmap
    ''' instance.
    ''' </summary>
    Private ToolStripDropDownButton3Image As Bitmap = My.Resources.Loads
    Private CondizioniDiCaricoToolStripMenuItem1Image As Bitmap = My.Resources.LoadConditions
    Private AnalisiToolStripMenuItem3Image As Bitmap = My.Resources.SetAnalyses
    Private CurvePushoverEStimaDellaVulnerabilitàToolStripMenuItemImage As Bitmap = My.Resources.Pushover
    Private VerificheFuoriPianoToolStripMenuItemImage As Bitmap = My.Resources.CheckOutOfPlane

    ''' <summary>
    ''' Plain and coloured variants of the same icon, kept together so one can replace the other.
    ''' </summary>
    Private DownloadVersion As Bitmap = My.Resources.sm_internet_off
    Private DownloadVersionColor As Bitmap = My.Resources.sm_internet
    Private VisteIcon As Bitmap = My.Resources.sm_assom
    ''' <summary>
    ''' Starts False and is not set anywhere in this constructor.
    ''' </summary>
    Dim ShiftPressed As Boolean = False

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        ContextUI = New _3DMCore.ContextUI(ToolStripLabel3, ToolStrip13, ToolStripButton17, ToolStripButton39, ToolStripButton40,
                                    ToolStripButton18, ToolStripButton19, ToolStripButton20, ToolStripButton21, ToolStripButton22, ToolStripButton23,
                                    ToolStripButton24, ToolStripButton37, ToolStripButton38, ToolStripButton25, ToolStripButton4, ToolStripButton26,
                                    ToolStripButton27, ToolStripButton44, ToolStripButton45, ToolStripButton5, ToolStripButton36, ToolStripButton42,
                                    ToolStripButton43, ToolStripButton41, ToolStripSeparator29, ToolStripButton7, ToolStripSeparator18, ToolStripSeparator21,
                                    ToolStripSeparator25, ToolStripButton28, ToolStripButton29, ToolStripButton30, ToolStripButton35, ToolStripButton31,
                                    ToolStripButton32, ToolStripButton33, ToolStripButton34, ToolStripSeparator23, ToolStripSeparator24, ToolStripButton69)
        ' Runs after ContextUI is built, and ToolStripButton4 is one of the items passed to it.
        UpdateChechedButtonsView(ToolStripButton4)

        ToolStripStatusLabel5.Visible = UserInfo.OneOfUs

        ' License initialisation and the version check run before the Demo-dependent Enabled
        ' settings below.
        BaseMain.licenseController.Init()

        UserInfo.CheckVersion()

        ' ToolStripButton69 is passed to ContextUI above but starts hidden here.
        ToolStripButton69.Visible = False
        ControllaAggiornamentiAllavvioDi3DMacroToolStripMenuItem.Enabled = Not BaseMain.Demo


        DisattivazioneLicenzaSoftwareToolStripMenuItem.Enabled = Not BaseMain.Demo
        ' Visibility and enablement come from different flags, so the item can be visible yet
        ' disabled in Demo mode.
        DisattivazioneLicenzaSoftwareToolStripMenuItem.Visible = UserInfo.OneOfUs

        ' Or evaluates both operands, so OneOfUs and IsDravilin are both called even when the
        ' first is True.
        InviluppoToolStripMenuItem.Visible = UserInfo.OneOfUs() Or UserInfo.IsDravilin
        GruppidiElementiToolStripMenuItem.Visible = UserInfo.OneOfUs()
        AggiungiGliElementiSelezionatiAlGruppoToolStripMenuItem.Visible = UserInfo.OneOfUs()
        AggiungiGliElementiSelezionatiAlGruppoToolStripMenuItem1.Visible = UserInfo.OneOfUs()
        AggiungiGliElementiSelezionatiAlGruppoToolStripMenuItem2.Visible = UserInfo.OneOfUs()
        AggiungiGliElementiSelezionatiAlGruppoToolStripMenuItem3.Visible = UserInfo.OneOfUs()
        AggiungiGliElementiSelezionatiAlGruppoToolStripMenuItem4.Visible = UserInfo.OneOfUs()
        RispostaGruppiDiElementiToolStripMenuItem.Visible = UserInfo.OneOfUs()

        EliminaElementoSelezionatoToolStripMenuItem.Visible = False

        ToolStripMenuItem42.Visible = False

        ' All three flags are evaluated, because Or does not short-circuit.
        ExportReportTables.Visible = UserInfo.EUAddOn Or UserInfo.OneOfUs() Or UserInfo.IsDravilin
        ' Assigned after InitializeComponent, so this text replaces whatever the designer set.
        ExportReportTables.Text = "Export Report tables..."

        VerificheStaticheToolStripMenuItem.Visible = True

        ' Enabled rather than Visible is used, so the item stays shown but greyed out when
        ' MixedStructuresAddOn is False.
        ToolStripMenuItemFrameShearChecks.Enabled = UserInfo.MixedStructuresAddOn
        SbloccaModelloToolStripMenuItem.Visible = UserInfo.OneOfUs()
        SbloccaECancellaTuttiIRisultatiToolStripMenuItem.Visible = UserInfo.OneOfUs()

        MultilinguaToolStripMenuItem.Visible = UserInfo.OneOfUs()

        ' Called last, after every visibility and text setting above has been applied.
        InitDictionary()

    End Sub


End Class
