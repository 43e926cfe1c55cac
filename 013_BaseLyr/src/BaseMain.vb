Imports System.IO
Imports System.Threading
Imports System.Windows.Forms

''' <summary>
''' Program-wide state shared by every part: which program and mode is running, the licence
''' objects and the Demo flag, the pre-filtering context of the message filter, the folders,
''' shared forms and menus, string formats and colours.
''' </summary>
Public Module BaseMain

    Public Enum SoftwareEnum
        [_3DMacro] = 0
        [Macro3D] = 0
        [s3DMacro] = 0
        [o3DMacro] = 0
        [Seismic3DMacro] = 0
        [Tdrive] = 1
        [Slvr] = 2
        [TreMuri] = 3
        [Sirio] = 4
        [Stru6] = 5
        [_3MURI] = 6
        [TDL] = 7
        [Plan] = 8
        [_3D3M] = 9
        [HAZUS] = 10
        [A3Muri] = 11
        [HM] = 12
        [s3DMVuln] = 13
        [GEO3D] = 14
        [PostProcessorGeo] = 15
        [Autoceramm] = 16
        [Plus] = 17
        [Vulnerability] = 18
        [MasterSap] = 19
        [FAN] = 20
        [TDMWin] = 21
        [TDMBase] = 22
    End Enum

    Public Enum ExecutionModeType
        [normal] = 0
        [Standard] = 0
        [STATIQUE] = 0
        [advanced] = 1
        [develop] = 2
        [inDev] = 2
        [Dev] = 2
        [Developer] = 2
        [Debug] = 2
        [AutoDev] = 2
        [Standalone] = 3
        [EvoMeccV2] = 4
        [PDP] = 5
        [SMLight] = 6
        [Sirio] = 7
        [Shear] = 8
        [Evolution] = 9
        [_3DMacro] = 10
        [ENG] = 11
        [OneOfUs] = 12
        [GUIMacro] = 13
        [Silent] = 14
        [SIRIO_LABS] = 15
        [TestSuite] = 16
    End Enum

    Public Enum DevelopEnum
        [None] = 0
        [HCTM] = 1
        [WBWallsInterfaces] = 2
        [Active] = 3
    End Enum

    ''' <summary>
    ''' The context a view or editor works in. The plan editor's names are one context (1: 017's
    ''' ModelSelector tests the plan context by that value) and the wall editor's names another (2):
    ''' each file of 017 and 001 names the pair in its own way (PlanBuild/WallBuild, MODEL/SECTIONwb,
    ''' ActivePlan/WallSelected, PlateBox/WallBox, Floor/Wall, ...), and the editors pass theirs on.
    ''' </summary>
    Public Enum PreFilterContextEnum
        [None] = 0
        [FraminGeometryFrameDims] = 92
        [QuotesCalculation] = 96
        [NOCHECK_FORM] = 3
        [Undefined] = 4
        [SectionNMBehaviour] = 5
        [OnlyOpening] = 6
        [Floor] = 1
        [Wall] = 2
        [TraceFromPoint] = 9
        [WallBoxes] = 1
        [IrregularBodies] = 2
        [MODEL] = 1
        [SECTIONwb] = 2
        [ForSelection] = 14
        [GENERIC] = 15
        [EDITING_VRLS_CONTROL_DEFINITION] = 16
        [Other] = 17
        [WallBuild] = 2
        [PlanBuild] = 1
        [WallBox] = 2
        [PlateBox] = 1
        [PILA_BASE] = 1
        [WALL_BASE] = 2
        [InPrintingPlanDesign] = 24
        [InElevationDesign] = 25
        [RectangleSelection] = 26
        [PianoBase] = 1
        [InWallBase] = 2
        [Plan] = 1
        [bidim] = 2
        [FilterInPB] = 1
        [FilterInWB] = 2
        [Plumbing] = 1
        [WallBase] = 2
        [planviewPrefilter] = 1
        [wallPrefilter] = 2
        [ActivePlan] = 1
        [WallSelected] = 2
        [MapIsDrawnOnSnapModel1] = 39
        [Edit] = 40
        [Setup] = 41
        [CanaliSuParete] = 1
        [Pareti] = 2
        [PlanPreFilterContext] = 1
        [WallBasePrefilterContext] = 2
        [LAYER_SIMPLEBODY] = 46
        [WallBased] = 2
        [LineeDiPianta] = 1
        [LevelContext] = 1
        [WallContext] = 2
        [wallbuilder] = 2
        [planbuilder] = 1
        [ByProposal] = 53
        [ByWorkBase] = 54
        [Level] = 1
        [ModelOnWalls] = 56
        [forsubitem] = 57
        [ForDataImport] = 58
        [WallRegion] = 59
        [WallTrace] = 60
        [PreFilterContextPlan] = 1
        [PreFilterContextWall] = 2
        [UpdateMainFormCommandsWithoutPreFilter] = 63
        [ContextOrTrim1] = 64
        [ContextOrTrim2] = 65
        [ContextWallBehaviour] = 66
        [ContextVulnerability] = 67
        [ContextSectionsWallsMesh] = 68
        [ContextOrTrim3] = 69
        [ContextWallOutOfPlaneCheck] = 70
        [ContextSectionsWallsVoid] = 71
        [ContextPushsetMain2] = 72
        [ContextMainMdlr3dm] = 73
        [WallEditing] = 2
        [PBCurrentSurface] = 1
        [CurrentLevel] = 1
        [InputPlans] = 1
        [NoPreFilter] = 78
        [planline] = 79
        [planlineWallByFloor] = 80
        [Piante] = 1
        [FrontView] = 82
        [WALL_PIER] = 83
        [WALLPLANT] = 84
        [CurrentWall] = 2
        [set_fondazione] = 86
        [Background] = 87
        [Structure] = 88
        [generale] = 89
        [nessuno] = 90
        [SmallPrecastWalls] = 91
        [Planbulder] = 1
        [notDefined] = 93
        [All] = 94
        [ConsegnaACQ] = 95
    End Enum

    Public Enum AnalysisState
        [Empty] = 0
        [UpToDate_with_Errors] = 1
        [MustBeExecute] = 2
        [Invalidated] = 3
        [PreCheckOk] = 4
        [Finished] = 5
        [unloaded] = 6
        [makingOutput] = 7
        [loaded] = 8
        [ExecutedCorrectly] = 9
    End Enum

    Public Enum AnalysisType
        [Dynamic] = 0
        [None] = 1
        [Pushover] = 2
        [Modal] = 3
        [combined] = 4
        [static_pushover] = 5
        [Static_NL] = 6
        [StaticAnalysis] = 7
        [NullAnalysis] = 8
        [GeneralDiagram] = 9
        [AUStatic] = 10
        [Rgdl] = 11
        [GDL] = 12
        [eNull] = 13
        [eGdlAnalysis] = 14
        [eStaticAnalysis] = 15
        [Initial] = 16
        [Combo] = 17
        [Static] = 18
        [Dynamics] = 19
        [forcedisplacement] = 20
    End Enum

    Public Enum AnalysisTypeEnum
        [Modal] = 0
        [IL] = 1
    End Enum

    Public Enum ElementType
        [Link] = 0
        [Frame] = 1
        [Panel] = 2
        [Body] = 3
        [FACEELEMENT1] = 4
        [FACEELEMENT7] = 5
        [FACEELEMENT3MURREST2] = 6
        [FACEELEMENTFEM3D] = 7
        [Restraint] = 8
        [Frame_] = 9
        [Restraint_] = 10
        [Interface_] = 11
        [Panel_] = 12
        [Body_] = 13
        [Quad_] = 14
        [Vertex_] = 15
        [CompoundBody_] = 16
        [NLink_] = 17
        [Undefined] = 18
        [Node] = 19
        [ColumnBody] = 20
        [LoadSlab] = 21
        [SimpleBody] = 22
        [LoadCombo] = 23
        [ePanel] = 24
        [Quad] = 25
        [Verte] = 26
        [FoundationElement] = 27
        [Springs] = 28
        [RestraintType] = 29
        [WALLTYPE] = 30
        [NODETYPE] = 31
        [TnSurface] = 32
        [Wall] = 33
        [Mesh] = 34
        [_Interface] = 35
        [Load] = 36
        [TempPoint] = 37
        [DrawingFace] = 38
        [Spring] = 39
        [Interface] = 40
        [GRestraint] = 41
        [SpringCluster] = 42
        [Joint] = 43
        [ElementGroup] = 44
        [LoadElement] = 45
        [FloorLoad] = 46
        [LineLoad] = 47
        [CompoundBody] = 48
        [NLink] = 49
        [Pilaster] = 50
        [Wall2Node] = 51
        [Elem3NodeCurvedShell] = 52
        [Elem4NodeShell] = 53
        [Elem6NodeTriangularShell] = 54
        [Elem8NodeShell] = 55
        [tBeam] = 56
        [tSpring] = 57
        [tJoint] = 58
        [tFrame] = 59
        [TUBE] = 60
        [Vertex] = 61
        [Compound] = 62
    End Enum

    Public Enum FrameDiagramType
        [XAxial] = 0
        [YShear] = 1
        [ZShear] = 2
        [ZBending] = 3
        [Shear] = 4
        [YBending] = 5
        [ZYComponent] = 6
        [YZComponent] = 7
        [XTorque] = 8
        [XWarping] = 9
        [FiberElements] = 10
        [UserXAxial] = 11
        [Plane] = 12
        [tpSXAssiale] = 13
        [tpSYTaglio] = 14
        [tpSZTaglio] = 15
        [tpSYMomento] = 16
        [tpSZMomento] = 17
        [tpSXForza] = 18
        [tpSYForza] = 19
        [tpSZForza] = 20
        [tpSYMomentoForza] = 21
        [tpSZMomentoForza] = 22
        [Traslazione] = 23
        [ForzaAssiale] = 24
        [MomentoPlanare] = 25
        [RotazioneStraordinaria] = 26
        [SpostamentoVerticale] = 27
        [TaglioInPiano] = 28
        [MomentoEsterno] = 29
        [RotazioneOrdinaria] = 30
        [MY] = 31
        [VZ] = 32
        [NY] = 33
        [NZ_Neg] = 34
        [MT] = 35
        [VY] = 36
        [NZ] = 37
        [NT] = 38
        [AXFORCE] = 39
        [MY_Neg] = 40
        [NT_Neg] = 41
        [MZ] = 42
        [DisplacementX] = 43
        [DisplacementY] = 44
        [DisplacementZ] = 45
        [RotationY] = 46
        [RotationZ] = 47
        [ForceX] = 48
        [ForceY] = 49
        [ForceZ] = 50
        [MomentY] = 51
        [MomentZ] = 52
        [UX] = 53
        [UY] = 54
        [UZ] = 55
        [RX] = 56
        [RY] = 57
        [RZ] = 58
        [FX] = 59
        [FY] = 60
        [FZ] = 61
        [MX] = 62
    End Enum

    Public Enum PanelDiagramType
        [faps] = 0
        [fapn] = 1
        [eDisplacementDiagonal] = 2
        [eForceDiagonal] = 3
        [eTransversalDisplacement] = 4
        [eTransversalForce] = 5
        [Area] = 6
        [Volume] = 7
        [SpringReact] = 8
        [SpringReactL] = 9
        [udg] = 10
        [fDg] = 11
        [uIn] = 12
        [fZ] = 13
        [Displ] = 14
        [Force] = 15
        [Deformed] = 16
        [Stress] = 17
        [CUT] = 18
        [Displacement] = 19
    End Enum

    Public Enum InterfaceDiagramType
        [None] = 0
    End Enum

    Public Enum ManualSection
        [Templates] = 0
    End Enum

#Region "Program and mode"

    Public ThisSoftware As SoftwareEnum = SoftwareEnum._3DMacro
    Public ExecutionMode As ExecutionModeType = ExecutionModeType.normal
    Public Develop As DevelopEnum = DevelopEnum.None
    Public Const TDMVulnName As String = "3DMacro Vulnerability"
    Public ReadOnly Mac As Boolean = (Environment.OSVersion.Platform = PlatformID.MacOSX)

    Public StopSplash As Boolean
    Public mQuit As Boolean
    Public SuppressWizard As Boolean
    Public NoDongle As Boolean
    Public StartDongleCheck As Boolean

#End Region

#Region "Licence"

    ''' <summary>
    ''' Without a valid licence the program runs in Demo.
    ''' </summary>
    Public Demo As Boolean = True
    Public licenseController As New LicenseController
    Public newlic As New Lorvemex.Classes.CryptlexHelper
    Public newLicenseKey As String
    Public IsActiveted As Boolean
    Public Const productId As String = "3DMacro"

    ''' <summary>
    ''' Activates the stored key with the licence server. True only when the server activates it;
    ''' licensedOnServer is True when a licence is known but the server could not be reached.
    ''' </summary>
    Public Function newLicenseActive(Optional ByVal won As Boolean = False, Optional ByRef licensedOnServer As Boolean = False) As Boolean
        licensedOnServer = False
        ReadSettings()
        If newLicenseKey Is Nothing OrElse newLicenseKey.Length = 0 Then Return False
        newlic.Activate(newLicenseKey, False)
        IsActiveted = (newlic.licenseStatus = Lorvemex.Classes.CryptlexHelper.LicenseStatusEnum.Activated)
        Return IsActiveted
    End Function

    Private Function SettingsFile() As String
        Return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "3DMacro", "licence.settings")
    End Function

    ''' <summary>
    ''' Reads the licence key the user entered and whether it was activated.
    ''' </summary>
    Public Sub ReadSettings()
        Try
            If Not File.Exists(SettingsFile()) Then Exit Sub
            Dim lines() As String = File.ReadAllLines(SettingsFile())
            If lines.Length > 0 Then newLicenseKey = lines(0)
            If lines.Length > 1 Then IsActiveted = (lines(1) = "1")
        Catch ex As Exception
            Logger.Log(ex, "", DebugLevel.WARNING, False)
        End Try
    End Sub

    Public Sub WriteSettings()
        Try
            Directory.CreateDirectory(Path.GetDirectoryName(SettingsFile()))
            File.WriteAllLines(SettingsFile(), New String() {If(newLicenseKey, ""), If(IsActiveted, "1", "0")})
        Catch ex As Exception
            Logger.Log(ex, "", DebugLevel.WARNING, False)
        End Try
    End Sub

#End Region

#Region "Pre-filtering of messages"

    Public PreFilteringContext As PreFilterContextEnum = PreFilterContextEnum.None
    Public PreFilteringForm As Form
    ''' <summary>
    ''' Message filter of a third-party part; it answers TryMouseWheelZoom(form, wParam).
    ''' </summary>
    Public PreFilteringThirdPartyUI As Object

    Public Sub SetPreFilteringContext(ByVal context As PreFilterContextEnum, ByVal thirdPartyUI As Object, ByVal form As Form)
        PreFilteringContext = context
        PreFilteringThirdPartyUI = thirdPartyUI
        PreFilteringForm = form
    End Sub

    Public Sub ResetPreFilteringContext()
        SetPreFilteringContext(PreFilterContextEnum.None, Nothing, Nothing)
    End Sub

#End Region

#Region "Forms and menus"

    ''' <summary>
    ''' The main form of the running program (its type is the program's own).
    ''' </summary>
    Public frmMain As Object
    Public frmVuln As Object
    Public WBWallMenu As Control
    Public PBLevelsMenu As Control
    Public RebarClipBoard As String = ""

#End Region

#Region "Folders"

    ''' <summary>
    ''' The program's folder, with a closing separator; its res folder holds textures, icons,
    ''' help and data.
    ''' </summary>
    Public ApplicationDataFolder As String = WithSeparator(Application.StartupPath)
    Public ApplicationTempFolder As String = MadeFolder(Path.Combine(Path.GetTempPath(), "3DMacro"))
    Public ReportFolder As String = MadeFolder(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Personal), "3DMacro Reports"))
    Public ReportTempFolder As String = MadeFolder(Path.Combine(ApplicationTempFolder, "Report"))
    Public SeismicSheetFolder As String = MadeFolder(Path.Combine(ApplicationTempFolder, "SeismicSheet"))

    Private Function WithSeparator(ByVal folder As String) As String
        If folder.EndsWith(Path.DirectorySeparatorChar) OrElse folder.EndsWith("\") Then Return folder
        Return folder & Path.DirectorySeparatorChar
    End Function

    Private Function MadeFolder(ByVal folder As String) As String
        Try
            Directory.CreateDirectory(folder)
        Catch ex As Exception
            Logger.Log(ex, folder, DebugLevel.WARNING, False)
        End Try
        Return WithSeparator(folder)
    End Function

    ''' <summary>
    ''' Opens a document with the program the system associates with it. With wait, returns when
    ''' that program ends.
    ''' </summary>
    Public Sub ShellExecute(ByVal fileName As String, Optional ByVal wait As Boolean = False)
        Try
            Dim p As Process = Process.Start(New ProcessStartInfo(fileName) With {.UseShellExecute = True})
            If wait AndAlso p IsNot Nothing Then p.WaitForExit()
        Catch ex As Exception
            Logger.Log(ex, fileName, DebugLevel.WARNING, False)
        End Try
    End Sub

    Private Sub ShowManual(ByVal fileName As String, ByVal page As Integer)
        Dim f As String = ApplicationDataFolder & "res" & Path.DirectorySeparatorChar & "help" & Path.DirectorySeparatorChar & fileName
        If Not File.Exists(f) Then
            ThemeManagementUI.ShowMessage.ShowMsg(f, MsgBoxStyle.Exclamation, "3DMacro", False, False, -1)
            Exit Sub
        End If
        ShellExecute(f & "#page=" & page.ToString())
    End Sub

    Public Sub ShowUserManual(ByVal page As Integer)
        ShowManual("UserManual.pdf", page)
    End Sub

    Public Sub ShowTeoricoManual(ByVal page As Integer)
        ShowManual("TheoreticalManual.pdf", page)
    End Sub

    Public Sub ShowUserManualGeo(ByVal page As Integer)
        ShowManual("UserManualGeo.pdf", page)
    End Sub

    Public Sub ShowTeoricoManualGeo(ByVal page As Integer)
        ShowManual("TheoreticalManualGeo.pdf", page)
    End Sub

#End Region

#Region "Drawing"

    Public VDColorTraction As Color = Color.Red
    Public VDColorCompression As Color = Color.Yellow
    Public VDColorRupture As Color = Color.Blue
    Public VDColorGeometricCrack As Color = Color.DarkGoldenrod
    Public VDColorInactive As Color = Color.Gray

    ''' <summary>
    ''' String formats named after the point of the text placed on the drawing point: sfLeftDown
    ''' puts the text's bottom-left corner there, sfCenter its middle.
    ''' </summary>
    Public sfCenter As StringFormat = NewFormat(StringAlignment.Center, StringAlignment.Center)
    Public sfCenterUp As StringFormat = NewFormat(StringAlignment.Center, StringAlignment.Near)
    Public sfCenterDown As StringFormat = NewFormat(StringAlignment.Center, StringAlignment.Far)
    Public sfLeftCenter As StringFormat = NewFormat(StringAlignment.Near, StringAlignment.Center)
    Public sfLeftUp As StringFormat = NewFormat(StringAlignment.Near, StringAlignment.Near)
    Public sfLeftDown As StringFormat = NewFormat(StringAlignment.Near, StringAlignment.Far)
    Public sfRight As StringFormat = NewFormat(StringAlignment.Far, StringAlignment.Center)
    Public sfRightCenter As StringFormat = NewFormat(StringAlignment.Far, StringAlignment.Center)

    Private Function NewFormat(ByVal horizontal As StringAlignment, ByVal vertical As StringAlignment) As StringFormat
        Dim sf As New StringFormat
        sf.Alignment = horizontal
        sf.LineAlignment = vertical
        Return sf
    End Function

#End Region

End Module
