' Builds a new model in one of two ways. The desktop constructor binds the model to the main
' window's controls and timers. It then creates the helper objects, each handed the model itself,
' and fills defaults for view, location, damping, mesh, display, selection and solver settings.
' Some UI work is queued as orders on the settings' order list instead of running at once. The
' form-only constructor skips the element manager, the drawing helpers and every control.
' PartialDefaults fills libraries only when the element manager exists, and DefaultModel forwards
' to its overload with the model's tree view.
Option Explicit On
Imports BaseLyr.Utils
Imports BaseLyr.BaseMain
Imports Microsoft.VisualBasic
Imports System.Drawing
Imports System.Math
Imports System.Windows.Forms
Imports TreeView = System.Windows.Forms.TreeView

Imports BaseLyr
Imports dxi
Imports lang3dm
Imports ThemeManagementUI

Partial Public Class Model

    Public ClosedByLkeyPress As Boolean
    ''' <summary>
    ''' Jagged array of point arrays. Neither constructor assigns it, so it is Nothing right after
    ''' construction.
    ''' </summary>
    Public ElementBuffer_Regions As Point()()

    Public IsReportSaved As Boolean


    '################## CONSTRUCTOR ###########################################################
    Sub New(ByVal uifrm As Form, ByVal drawing_context As Control, ByVal tmrCamera As System.Windows.Forms.Timer,
            ByVal label As ToolStripLabel, ByVal tmrDongle As Timer, ByVal tmrAutoSave_ As Timer, ByVal mUIsettings As MainUISettings,
            ByVal dxsplit_ As SplitContainer, ByVal tmrUpdates_ As Timer, ByVal passivePB As PictureBox, ByVal model_tree_view As TreeView,
            ByVal local_toolbar As ContextUI)

        ' UIForm must be set before the UIConnection below, which receives it as an argument.
        Me.UIForm = uifrm
        Me.Software = SoftwareEnum.Macro3D
        ' frmVuln is shared on BaseMain, and the form-only constructor stores its form there, so
        ' the desktop path clears it first.
        BaseMain.frmVuln = Nothing
        Me.UserInfo.CheckVersion()

        ' Me.UI is created before every later step that reads it (tree, DXView device, dongle
        ' timer, settings orders).
        Me.UI = New UIConnection(Me, drawing_context, tmrCamera, label, mUIsettings, tmrDongle, Me.UIForm, dxsplit_, tmrUpdates_, tmrAutoSave_, passivePB, model_tree_view, local_toolbar)

        CreateSpringPens()

        Me.NeedsUpdating = False
        Me.NeedsComputationalUpdating = False
        ' Redraw stays suspended until near the end of this constructor, where it is switched back
        ' on after all fields are set.
        Me.SuspendRedraw = True

        Me.TrimCurves = False
        Me.TrimValue = MasonryDefaultLimitRotation

        Me.ShearChecksOptions = New ShearChecksOptions()

        ' Elements is created only by this constructor; PartialDefaults tests it for Nothing to
        ' tell the two construction paths apart.
        Me.Elements = New ModelElementManager(Me)

        ' Each helper gets the model itself, so helpers created later are not yet there while
        ' earlier ones are being built.
        Me.Tree = New ModelTree(Me)
        Me.Numberer = New ModelNumberer(Me)
        Me.Finder = New ModelElementFinder(Me)
        Me.InfoProvider = New ModelInfo(Me)
        Me.Selector = New ModelSelector(Me)
        Me.Serializer = New ModelSerializer(Me)
        Me.Drawer = New MainModelDrawer(Me)
        Me.Keeper = New ModelKeeper(Me)
        Me.Clipboard = New ModelClipboard(Me)
        Me.TDBModelingChecker = New TDBModelingChecker(Me)
        Me.PlanIntersections = New TDBIntersectionInfoCollection()
        Me.ThirdPartyModels = New ThirdPartyModelCollection

        ' DoEvents lets pending window messages run in the middle of construction, so handlers can
        ' see a model that is only partly filled.
        Application.DoEvents()

        Me.TabOuput = New AnStepRefCollection

        ' Post-processor creation is queued as an order here; the form-only constructor creates
        ' its ModelPostProcessor directly instead.
        Me.UI.MainUISettings.UIOrders.AddOrder(UIOrders.UIOrdersEnum.CreateModelPostProcessor, Me)
        Me.Levels = New TDBFloorLevelCollection()
        Me.XGuideLines = New TDBGuideLineCollection()
        Me.YGuideLines = New TDBGuideLineCollection()

        Me.LimitStatesLocked = True

        Me.Loaded = False

        Me.PropertyBoxPreferences = New PropBoxPreferences
        Me.PropertyBoxPreferences.AddGroups(4)

        Me.CurrentAn = New AnStep(Me)
        Me.NGdl = 0 'deve essere 0 perché solo dentro DefaultModel Valorizza NGdl

        Me.Loaded = False

        Me.UI.MainUISettings.UIOrders.AddOrder(UIOrders.UIOrdersEnum.SetModel, Me)

        Me.UI.DXView.model = Me
        Me.ClearWarnings()
        Me.SetBlockNone(True, False) 'sets physical and mathematical blocks checks none

        Me.CommonDrawings = New CommonDrawings(Me)
        Me.SavedViews = New dxi.CameraCollection()

        Me.ReadSettings() 'lingua nel caso...

        Me.ReportScale = False

        Me.LocationData = New LocationData
        ' UpdateCoords runs after SetTown so the coordinates come from the town just set.
        Me.LocationData.SetTown(DefaultITA08RegionIndex, DefaultITA08RegionName, DefaultITA08Location)
        Me.LocationData.UpdateCoords()

        ' Defaults are restored first so that, if reading the settings below throws, the view
        ' keeps them.
        Me.ViewOptions.RevertToDefault()
        'Sky color and axes options must be overridden
        Try
            ' Cases 1 and 2 give the same result; any other value leaves the defaults from
            ' RevertToDefault. Example: 0 hides the ground but still sets the grid type.
            Select Case My.Settings.GroundPlaneType
                Case 0 : Me.ViewOptions.ShowGround = False : Me.ViewOptions.GroundType = ViewOptions.GroundTypeEnum.Grid
                Case 1 : Me.ViewOptions.ShowGround = True : Me.ViewOptions.GroundType = ViewOptions.GroundTypeEnum.Grid
                Case 2 : Me.ViewOptions.ShowGround = True : Me.ViewOptions.GroundType = ViewOptions.GroundTypeEnum.Grid
            End Select
            ' Alpha is fixed at 255 (opaque). Color.FromArgb throws if any stored component is
            ' outside 0 to 255, which lands in the Catch below.
            Me.ViewOptions.SkyColor = Drawing.Color.FromArgb(255, My.Settings.BackColorR, My.Settings.BackColorG, My.Settings.BackColorB)
        Catch ex As Exception
            ' Property box updates stay suspended after a failure here until they are switched
            ' back on further down.
            Me.UI.MainUISettings.SuspendPropertyBoxUpdate = True 'do not update property box because is not necessary at beginning of application
            Logger.Log(ex.ToString, DebugLevel.Errors, False)
        End Try

        Me.Behaviour = BehaviourType.InPlane
        Me.VerticalDirection = DirectionType.Zn
        Me.iMax = 50
        Me.iMax2 = 15
        Me.UseFrameDataForInteractingSprings = False
        Me.Drawer.XMin = 0
        Me.Drawer.YMin = 0
        Me.Drawer.XMax = 1
        Me.Drawer.YMax = 1

        ' The name is read from the language dictionary and then passed to ModelSource and shown
        ' in the window title below.
        Me.Name = Language.GetFromDictionary("Model", "Model_Msg226")
        Me.Author = Me.UserInfo.UserName
        Me.Company = ""
        Me.Comment = ""
        Me.DefaultKnowledgeLevel = 3
        Me.ExistingBuilding = True
        Me.BuildingStructure = BuildingStructureType.Masonry
        Me.BuildingPositioning = BuildingPositioningType.StandAlone
        Me.ModelSource.SetNewModel(Me.Name)
        Me.UI.UpdateFormTitle(Me.UIForm)
        Me.FileFormat = Language.GetFromDictionary("Model", "Model_Msg001")


        Me.ProgramVersion = 0
        Me.ProgramStep = 0
        Me.ViewOptions.ShowInterfaceThickness = True
        Me.ViewOptions.InterfaceThickness = 10

        Me.DampValid = DampValidType.Coefficients

        Me.MassProp = 0.1
        Me.StiffProp = 0.1
        Me.DampT1 = 1.0
        Me.DampZ1 = 0.0
        Me.DampT2 = 2.0
        Me.DampZ2 = 0.0

        'i colori per le mesh dei pannelli (4 di default + colore panel)
        Me.nColors = 5
        ReDim Me.ColorCollection(nColors - 1)
        ' Every entry takes its alpha from FacesOpacity, so all five colours share one opacity; a
        ' value outside 0 to 255 would throw here, outside any Try.
        Me.ColorCollection(0) = Color.FromArgb(Me.ViewOptions.FacesOpacity, 0, 200, 255)
        Me.ColorCollection(1) = Color.FromArgb(Me.ViewOptions.FacesOpacity, 200, 0, 255)
        Me.ColorCollection(2) = Color.FromArgb(Me.ViewOptions.FacesOpacity, 0, 255, 200)
        Me.ColorCollection(3) = Color.FromArgb(Me.ViewOptions.FacesOpacity, 255, 0, 200)
        Me.ColorCollection(4) = Color.FromArgb(Me.ViewOptions.FacesOpacity, 100, 100, 255)
        Application.DoEvents()
        ' Tree was created above and Me.UI already exists, so the tree can be bound to TreeView1
        ' at this point.
        Me.Tree.Init(Me.TreeView1)

        '20161130 unico modo per chiamare INITSLIDER e non va in conflitto con i settings buono per gestire file .xsi corrotti
        Me.UI.MainUISettings.UIOrders.AddOrder(UIOrders.UIOrdersEnum.InitSlider, Me)
        Application.DoEvents()

        Me.CurrentAn = New AnStep(Me)
        Application.DoEvents()

        Me.UnitSetsNames = New StringCollection()

        Me.StringListBehaviours = New StringCollection()
        Me.SetStringListBehaviours()
        Me.StringListDirections = New StringCollection
        Me.SetStringListDirections()
        ' Materials and sections start empty, while macro materials and load combinations each
        ' start with one dictionary entry.
        Me.StringListMaterials = New StringCollection()
        Me.StringListMacroMaterials = New StringCollection()
        Me.StringListMacroMaterials.Add(Language.GetFromDictionary("Model", "Model_Msg002"))
        Me.StringListSections = New StringCollection()
        Me.StringListLoadCombo = New StringCollection()
        Me.StringListLoadCombo.Add(Language.GetFromDictionary("Model", "Model_Msg003"))

        Application.DoEvents()

        ' UnitSetsNames is created above, before this call; the form-only constructor keeps the
        ' same order.
        Me.CreateUnitSetsCollection()
        ' The drawing device comes from the view; the form-only constructor passes Nothing here.
        Me.CreateRegulationCollection(Me.UI.DXView.device, True)
        ' IDs are reset only after Numberer exists.
        Me.Numberer.ResetNextIDs()

        Application.DoEvents()

        ' Clears any suspension set by the Catch above, then queues a property box refresh.
        Me.UI.MainUISettings.SuspendPropertyBoxUpdate = False
        Me.UI.MainUISettings.UIOrders.AddOrder(UIOrders.UIOrdersEnum.UpdatePropertyBoxForTreeView)

        ' Three separate filters are made, each set up by its own Set call.
        Me.FilterDeformed = New OutParameterFilter()
        Me.FilterDeformed.SetDeformedShape()

        Me.FilterAll = New OutParameterFilter()
        Me.FilterAll.SetAll()

        Me.FilterPanels = New OutParameterFilter()
        Me.FilterPanels.SetPanels()

        Me.PartialExecution = PartialExecutionType.Complete

        Application.DoEvents()

        Me.MeshRatioCheck = False
        Me.maxMeshRatio = 3.0
        Me.MeshLenCheck = False
        Me.maxMeshLen = 200 '20 cm

        Me.MeshBreakAtFloors = True

        Me.ShowLinesInWallEditingWarnings = True
        Me.ShowCorrespondingLinesEditingWarnings = True

        Me.ShowGuideLines = True
        Me.ShowRefLines = True
        Me.ShowLineeDiPianta = True
        Me.ShowTravi = True
        Me.ShowOpening = True
        Me.ShowCatene = True
        Me.ShowPilastri = True
        Me.ShowFondazioni = True
        Me.ShowSolai = True
        Me.ShowAmmorsamenti = True
        Me.ShowMaschi = True
        Me.ShowLegendaMaschi = True
        Me.ShowFasce = True

        Me.SelectGuideLines = True
        Me.SelectRefLines = True
        Me.SelectLineeDiPianta = True
        Me.SelectTravi = True
        Me.SelectOpening = True
        Me.SelectCatene = True
        Me.SelectPilastri = True
        Me.SelectFondazioni = True
        Me.SelectSolai = True
        Me.SelectAmmorsamenti = True

        Me.RefLinesOnTop = True
        Me.LockRefLines = True
        Me.AddGuidelinesOpenings = True
        Me.DirectionLinesOrtho = True
        Me.DirectionLinesAlign = True
        Me.AutoGuideLines = False

        Me.SolverDetailedOutput = False
        Me.SearchLability = False

        Me.AutoManageColors = True

        Me.SavedViews.Clear()

        ' The timer runs only when neither Demo nor NoDongle is set: both False gives True; either
        ' True gives False.
        Me.UI.tmrDongle.Enabled = Not BaseMain.Demo And Not BaseMain.NoDongle

        ' In demo mode the add-on flags, user name and serial are overwritten whatever
        ' CheckVersion loaded.
        If BaseMain.Demo Then
            Me.UserInfo.VulnerabilityAddOn = True
            Me.UserInfo.MixedStructuresAddOn = True
            Me.UserInfo.MixedStructuresLightAddOn = False
            Me.UserInfo.OutOfPlaneAddOn = False
            Me.UserInfo.CAMAddOn = False
            Me.UserInfo.ArmoXAddOn = False

            Me.UserInfo.UserName = Language.GetFromDictionary("Model", "Model_Msg004")
            Me.UserInfo.SerialNo = "000-0"
        End If

        ' The timer is off and Demo is False only when NoDongle is True, so the warning appears
        ' only in that case.
        If Me.UI.tmrDongle.Enabled = False And Not BaseMain.Demo Then
            ShowMessage.ShowMsg(Language.GetFromDictionary("Model", "Model_Msg005"), MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, "3DMacro", False, False, -1)
        End If

        Me.LastPlanShowed = 0

        Me.InitMsgFromDictionary()

        '20170718 richiamo di program audit per avere sempre il datagridview visibile anche nel caso non ha  mai lanciato program audit
        Me.UI.MainUISettings.UIOrders.AddOrder(UIOrders.UIOrdersEnum.UpdateControlsForExecutionMode)
        ' Settings are saved after all defaults above are in place.
        Me.UI.MainUISettings.SaveSettings(Me)

        Me.SuspendRedraw = False

        ' The field starts at -1. Only the desktop constructor sets Modal, so a vulnerability-tool
        ' model keeps -1.
        Me.PhiTypeDefault = PhiTypeEnum.Modal

        Me.AutomaticGroups = True
        Me.OnlySeismicLevelToPiers = False

        Me.IsParallel = True
        Me.MinNumItemsParallel = 1

        ' This tests the operating system, not the running process, so a 32-bit process on a
        ' 64-bit system still gets x64.
        If Environment.Is64BitOperatingSystem = True Then
            Me.SolverType = SolverTypeEnum.x64
        Else
            Me.SolverType = SolverTypeEnum.x86
        End If

        Me.IsSimpleMode = True 'indica se il modello è in modalità semplificata, ovvero con importazione da Foreign e elementfinder semplificati
        Me.AutoCuttingElement = True
        Me.tolPivot = 0.1 'cm
        Me.tolPivotSym = 0.001 'cm  
    End Sub

    '4SITE ### hm
    'costruttore semplificato passando solo frmVuln
    Sub New(ByVal frmVuln_ As Form)
        ' The form is stored in the shared BaseMain.frmVuln, which the desktop constructor clears
        ' again.
        Me.Software = SoftwareEnum.HM
        BaseMain.frmVuln = frmVuln_

        Me.NeedsUpdating = False
        Me.NeedsComputationalUpdating = False
        ' Nothing in this constructor sets SuspendRedraw back to False.
        Me.SuspendRedraw = True

        Me.TrimCurves = False
        Me.TrimValue = MasonryDefaultLimitRotation

        ' Created directly here because this path has no order queue to put a request on.
        Me.PostProcessor = New ModelPostProcessor(Me)
        Me.Loaded = False

        ' Literal strings are used here, not the language dictionary as in the desktop
        ' constructor.
        Me.Name = "Modello"
        Me.Author = ""
        Me.Company = ""
        Me.Comment = ""
        Me.DefaultKnowledgeLevel = 3
        Me.ExistingBuilding = True
        Me.BuildingStructure = BuildingStructureType.Masonry
        Me.BuildingPositioning = BuildingPositioningType.StandAlone
        Me.ModelSource.SetNewModel(Me.Name)
        Me.FileFormat = "New model"
        Me.ProgramVersion = 0
        Me.ProgramStep = 0

        Me.UnitSetsNames = New StringCollection
        Me.CreateUnitSetsCollection()
        Me.CreateRegulationCollection(Nothing, True)

        ' Serializer is the only helper built here; Elements stays Nothing, so PartialDefaults
        ' does nothing for this model.
        Me.Serializer = New ModelSerializer(Me)

        Me.Levels = New TDBFloorLevelCollection()

        Me.LocationData = New LocationData
        Me.LocationData.SetTown(DefaultITA08RegionIndex, DefaultITA08RegionName, DefaultITA08Location)
        Me.LocationData.UpdateCoords()

        ' Built last, with Nothing for every control; UIForm is not assigned in this constructor,
        ' so its current value is passed.
        Me.UI = New UIConnection(Me, Nothing, Nothing, Nothing, Nothing, Nothing, Me.UIForm, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing)
    End Sub

    '################## METHODS ###############################################################
    Public Sub PartialDefaults()
        ' Only a model made by the desktop constructor has an element manager, so for the
        ' form-only model nothing is added.
        If Not Me.Elements Is Nothing Then

            'Aggiunge le proprietà materiale di DEFAULT cioè tutte quelle i cui valori sono taken from library
            Me.CreateMaterialLibrary()

            '<General>
            Me.Elements.SectionShapes.Add(New SectionShapeRectangularSolid())
            ' Shapes are appended in this fixed order; only the reversed-T shape takes the model
            ' as an argument.
            Me.Elements.SectionShapes.Add(New SectionShapeRectangularHollow())
            Me.Elements.SectionShapes.Add(New SectionShapeCircularSolid())
            Me.Elements.SectionShapes.Add(New SectionShapeCircularHollow())
            Me.Elements.SectionShapes.Add(New SectionShapeT())
            Me.Elements.SectionShapes.Add(New SectionShapeDoubleT())
            Me.Elements.SectionShapes.Add(New SectionShapeC())
            Me.Elements.SectionShapes.Add(New SectionShapeRevT(Me))

            'aggiunge i Parameters definiti sui layers
            Me.CreateElementGroupParametersLibrary()

        End If
    End Sub

    Public Sub DefaultModel()
        ' Forwards to the overload that takes a tree view, passing the model's own TreeView1.
        Me.DefaultModel(Me.TreeView1)
    End Sub

End Class
