' Holds the form's shared state: user info, click-handler delegates, status icons from the
' resources, and default and preset values for openings. The constructor builds the designer
' controls and then calls UserInfo.CheckVersion.
Imports _3DMCore

Partial Public Class frmPlanBuilder2

    Inherits ThemeManagementUI.FormBase

    Friend UserInfo As New UserInfo()

    Private WithEvents SelectLevelPanel As _3DMCore.SelectLevelPanel

    'Structure event handlers
    Private evtRefPlan As New EventHandler(AddressOf ClickOnRefPlan)
    ''' <summary>
    ''' Keeping each delegate in a field means the same instance can be passed to both AddHandler
    ''' and RemoveHandler.
    ''' </summary>
    Private evtFrameAtLevel As New EventHandler(AddressOf ClickOnFrameAtLevel)
    Private evtFoundation As New EventHandler(AddressOf ClickOnFoundation)
    Private evtFoundationLines As New EventHandler(AddressOf ClickOnFoundationLines)
    Private evtFoundationColumn As New EventHandler(AddressOf ClickOnFoundationColumn)
    Private evtClickOnUnits As New EventHandler(AddressOf ClickOnUnits)

    Public NextPBWallID As Integer = 1

    ''' <summary>
    ''' These field initializers run before the constructor body, so each image is already loaded
    ''' when InitializeComponent runs.
    ''' </summary>
    Public LineReferenceOnTop_Icon As Image = My.Resources.Resources.sm_refline_ontop
    Public OutOfPlaneRestraintImageYES As Image = My.Resources.Resources.sm_planline_outofplanerestraint_yes
    Public OutOfPlaneRestraintImageNO As Image = My.Resources.Resources.sm_planline_outofplanerestraint_no
    Public CamImage As Image = My.Resources.Resources.sm_cam
    Public NoCamImage As Image = My.Resources.Resources.sm_cam_no
    Public NoFibersImage As Image = My.Resources.Resources.sm_fibers_no
    Public FibersImage As Image = My.Resources.Resources.sm_fibers
    Public UnitsImage As Image = My.Resources.Resources.sm_units

    Public NoMasonrySeelImage As Image = My.Resources.Resources.sm_fibers_no
    Public MasonrySeelImage As Image = My.Resources.Resources.sm_fibers
    Public NoArmoxImage As Image = My.Resources.Resources.sm_fibers_no
    Public ArmoxImage As Image = My.Resources.Resources.sm_fibers

    Public IsClosing As Boolean = False

    ''' <summary>
    ''' Opening defaults are 70 for height and 50 for elevation.
    ''' </summary>
    Public OpeningDefaultH As Single = 70.0
    Public OpeningDefaultElevation As Single = 50.0

    ''' <summary>
    ''' The preset height matches the default of 70, but the preset elevation is 70 rather than 50.
    ''' </summary>
    Public PreH As Single = 70.0
    Public PreElevation As Single = 70.0
    Public PreDoor As Boolean = False

    Public WithEvents SelectWallPanel As SelectWallPanel2

    ''' <summary>
    ''' InitializeComponent runs first, so the designer controls already exist when
    ''' UserInfo.CheckVersion is called.
    ''' </summary>
    Public Sub New()


        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        UserInfo.CheckVersion()

    End Sub
End Class
