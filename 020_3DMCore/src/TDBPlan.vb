' Sets up one plan view of the model at a single level. The constructor creates empty collections
' for the plan's objects and for its selection state, then takes the plan's elevation from its
' floor level or, when there is none, from the model base level. It then copies the model's global
' X and Y guide lines into the view and zooms the picture box if there is one. Last, it creates
' every pen and brush the drawing code reads. Each pen that has a matching RW Single gets that
' value from the pen's Width right after the pen is created. AddGlobalGuideLines can be called
' again at any time to bring the global guide lines back in step with the model.
Imports System.Drawing.Drawing2D
Imports ProgressReport
Imports TDBModeler
Imports System.Xml.Serialization
Imports sd3DLib
Imports sdObj3DLib
Imports TDB3DObjects

Partial Public Class TDBPlan

    Inherits TDB

    ''' <summary>
    ''' Level of the plan (in m)
    ''' </summary>
    ''' <remarks></remarks>
    Public Level As Single
    ''' <summary>
    ''' Floor level to which this plan belong (if any)
    ''' </summary>
    ''' <remarks></remarks>
    Public FloorLevel As TDBFloorLevel
    ''' <summary>
    ''' Plan Lines collection
    ''' </summary>
    ''' <remarks></remarks>
    Public Lines As TDBPlanLineCollection
    ''' <summary>
    ''' Ghost lines collection, these lines are visualized in the 
    ''' plan for guidance
    ''' </summary>
    ''' <remarks></remarks>
    Public GhostLines As TDBPlanLineCollection
    ''' <summary>
    ''' Reference lines of the plan. The constructor creates this collection empty, as it does for
    ''' the other collections below, so none of them is Nothing after construction.
    ''' </summary>
    Public RefLines As TDBReferenceLineCollection
    Public LineCaps As TDBPlanLineCapCollection
    ''' <summary>
    ''' Floors collection
    ''' </summary>
    ''' <remarks></remarks>
    Public Floors As TDBFloorCollection
    ''' <summary>
    ''' Typed as SimpleBodyCollection rather than TDBFloorCollection. The constructor creates it
    ''' empty alongside Floors.
    ''' </summary>
    Public RemovedFloors As SimpleBodyCollection
    ''' <summary>
    ''' Vaults collection
    ''' </summary>
    ''' <remarks></remarks>
    Public Vaults As TDBVaultCollection
    ''' <summary>
    ''' Columns collection
    ''' </summary>
    ''' <remarks></remarks>
    Public Columns As TDBColumnCollection
    ''' <summary>
    ''' Planar openings collection
    ''' </summary>
    ''' <remarks></remarks>
    Public Openings As TDBPlanOpeningCollection
    ''' <summary>
    ''' Created empty by the constructor. It is kept separately from Openings and uses a different
    ''' collection type, PlanLineOpeningRefCollection.
    ''' </summary>
    Public OpeningsInitialConfig As PlanLineOpeningRefCollection
    ''' <summary>
    ''' Plan line intersections collection
    ''' </summary>
    ''' <remarks></remarks>
    Public Intersections As TDBIntersectionInfoCollection

    ''' <summary>
    ''' A single item, so the constructor leaves it Nothing. The selection collection below it is
    ''' created empty instead.
    ''' </summary>
    Public HighlightedIntersection As TDBIntersectionInfo
    ''' <summary>
    ''' Created empty in the constructor, so code can call Count or Add on it without a Nothing
    ''' check.
    ''' </summary>
    Public SelectedIntersections As TDBIntersectionInfoCollection

    ''' <summary>
    ''' Highlighted plan line
    ''' </summary>
    ''' <remarks></remarks>
    Public HighlightedLine As TDBPlanLine
    ''' <summary>
    ''' Selected plan lines collection
    ''' </summary>
    ''' <remarks></remarks>
    Public SelectedLines As TDBPlanLineCollection
    ''' <summary>
    ''' Left Nothing by the constructor, like the other Highlighted fields. SelectedRefLines, by
    ''' contrast, is created empty.
    ''' </summary>
    Public HighlightedRefLine As TDBReferenceLine
    Public SelectedRefLines As TDBReferenceLineCollection
    ''' <summary>
    ''' Highlighted floor
    ''' </summary>
    ''' <remarks></remarks>
    Public HighlightedFloor As TDBFloor
    ''' <summary>
    ''' Selected floors collection
    ''' </summary>
    ''' <remarks></remarks>
    Public SelectedFloors As TDBFloorCollection
    ''' <summary>
    ''' Highlighted vault
    ''' </summary>
    ''' <remarks></remarks>
    Public HighlightedVault As TDBVault
    ''' <summary>
    ''' Selected vaults collection
    ''' </summary>
    ''' <remarks></remarks>
    Public SelectedVaults As TDBVaultCollection
    ''' <summary>
    ''' Highlighted frame
    ''' </summary>
    ''' <remarks></remarks>
    Public HighlightedFrame As TDBFrame
    ''' <summary>
    ''' Selected frames collection
    ''' </summary>
    ''' <remarks></remarks>
    Public SelectedFrames As TDBFrameCollection
    ''' <summary>
    ''' Highlighted Column
    ''' </summary>
    ''' <remarks></remarks>
    Public HighlightedColumn As TDBColumn
    ''' <summary>
    ''' Selected columns collection
    ''' </summary>
    ''' <remarks></remarks>
    Public SelectedColumns As TDBColumnCollection
    ''' <summary>
    ''' Highlighted opening
    ''' </summary>
    ''' <remarks></remarks>
    Public HighlightedOpening As TDBPlanOpening
    ''' <summary>
    ''' Created empty in the constructor together with the other Selected collections.
    ''' </summary>
    Public SelectedOpenings As TDBPlanOpeningCollection

    ''' <summary>
    ''' Not assigned by the constructor, so it starts as False.
    ''' </summary>
    Public RefPlan As Boolean

    ''' <summary>
    ''' Copied from the lowerlevel_ argument. Its units are not converted, so it is used as given
    ''' (metres, per the constructor's parameter doc).
    ''' </summary>
    Public LowerLevel As Single
    ''' <summary>
    ''' Created empty by the constructor. It receives exactly one entry, with value 0.0F, only when
    ''' the plan has no floor level.
    ''' </summary>
    Public SlaveLevels As TDBSlaveLevelCollection

    'Current frame format selected to be pasted
    Public CurrentFrameFormat As PastableFormat
    ''' <summary>
    ''' Not assigned by the constructor, so it starts as Nothing, as does CurrentVaultFormat.
    ''' </summary>
    Public CurrentFloorFormat As PastableFormat
    Public CurrentVaultFormat As PastableFormat

    '
    ' VISUALIZATION SECTION
    '
    'Plan Line Pens and brushes
    ''' <summary>
    ''' Visualization: normal plan line status pen
    ''' </summary>
    ''' <remarks></remarks>
    Public PlanLineNormalPen As Pen
    ''' <summary>
    ''' The constructor does not assign the Navi pens or their RW widths. They stay Nothing and 0
    ''' unless other code sets them.
    ''' </summary>
    Public PlanLineNaviNormalPen As Pen
    Public PlanLineNaviHiddenPen As Pen
    Public PlanLineNaviSelPen As Pen
    Public PlanLineNaviSelHiddenPen As Pen
    Public PlanLineNaviHighPen As Pen
    ''' <summary>
    ''' Offset pens and brushes
    ''' </summary>
    ''' <remarks></remarks>
    Public PlanLineOffsetPen As Pen
    ''' <summary>
    ''' A black pen 1 wide with a dashed style. Its RW value is stored before the dash style is
    ''' applied, which does not change the width.
    ''' </summary>
    Public PlanLineArchitravePen As Pen
    ''' <summary>
    ''' Gray dashed pen 1 wide. The model plane pen below has the same width and dash style but is
    ''' red.
    ''' </summary>
    Public PlanLineMidPlanePen As Pen
    Public PlanLineModelPlanePen As Pen
    ''' <summary>
    ''' Filled with OrangeRed at alpha 120. The related OrangeRed brushes differ only in alpha, so a
    ''' lower alpha gives a fainter fill.
    ''' </summary>
    Public PlanLineOffsetBrush As Brush
    Public PlanLineOffsetNoOutOfPlaneRestraintBrush As Brush
    ''' <summary>
    ''' A hatch brush, not a solid brush: a small checkerboard with DarkGray foreground over a Red
    ''' background.
    ''' </summary>
    Public PlanLineErrorOffsetBrush As Brush
    Public PlanLineSelectedErrorOffsetBrush As Brush
    Public PlanLineHighlightedErrorOffsetBrush As Brush
    ''' <summary>
    ''' A forward-diagonal DarkGray hatch over OrangeRed at alpha 120. Its background matches
    ''' PlanLineOffsetBrush, so restrained offsets keep the same tint and gain hatching.
    ''' </summary>
    Public PlanLineOffsetRestraintBrush As Brush
    Public PlanLineOffsetVoidBrush As Brush
    Public PlanLineOffsetVoidRestraintBrush As Brush
    Public PlanLineOffsetBackupBrush As Brush
    ''' <summary>
    ''' BlanchedAlmond at alpha 40, which sets inactive offsets apart from the OrangeRed family.
    ''' </summary>
    Public PlanLineInactiveOffsetBrush As Brush
    ''' <summary>
    ''' Visualization: selected plan line status pen
    ''' </summary>
    ''' <remarks></remarks>
    Public PlanLineSelectedPen As Pen
    ''' <summary>
    ''' Yellow and 10 wide. Because it is wider than the 4-wide normal and selected pens, it shows
    ''' around a line drawn over it.
    ''' </summary>
    Public PlanLineHighlightedPen As Pen
    ''' <summary>
    ''' LightGoldenrodYellow and 12 wide, two pixels wider than the ordinary highlighted line pen.
    ''' </summary>
    Public PlanLineOpeningHighlightedPen As Pen
    Public PlanLineSelectedOffsetPen As Pen
    Public PlanLineHighlightedOffsetBrush As Brush
    Public PlanLineHighlightedOffsetRestraintBrush As Brush
    Public PlanLineSelectedOffsetBrush As Brush
    Public PlanLineSelectedBrush As Brush
    ''' <summary>
    ''' Visualization: mesh status pen
    ''' </summary>
    ''' <remarks></remarks>
    Public PlanLineMeshPenDown As Pen
    ''' <summary>
    ''' A solid OrangeRed fill paired with the black 4-wide PlanLineMeshPenDown.
    ''' </summary>
    Public PlanLineMeshBrushDown As Brush
    ''' <summary>
    ''' DarkGray and 8 wide, twice the width of the down-state mesh pen.
    ''' </summary>
    Public PlanLineMeshPenUp As Pen
    ''' <summary>
    ''' Visualization:Plan lines inside current frame
    ''' </summary>
    ''' <remarks></remarks>
    Public PlanLineFramePen As Pen
    ''' <summary>
    ''' LightGray fill. The highlighted and selected frame brushes use yellow and pink, the same
    ''' colors as the other highlighted and selected tools.
    ''' </summary>
    Public PlanLineFrameBrush As Brush
    Public PlanLineHighlightedFrameBrush As Brush
    Public PlanLineSelectedFrameBrush As Brush

    ''' <summary>
    ''' Yellow and 15 wide, the widest highlight pen set in the constructor.
    ''' </summary>
    Public PlanLineHighlightedFramePen As Pen
    ''' <summary>
    ''' Plan lines which are outside the level range tickness
    ''' </summary>
    ''' <remarks></remarks>
    Public PlanLineOutLevelPen As Pen
    ''' <summary>
    ''' Plan lines which are not included in any frame 
    ''' </summary>
    ''' <remarks></remarks>
    Public PlanLineInactivePen As Pen
    ''' <summary>
    ''' LightGray and 1 wide, the thin companion of the 8-wide PlanLineInactivePen.
    ''' </summary>
    Public PlanLineInactiveOffsetPen As Pen
    Public PlanLineExtensionPen As Pen
    Public PlanLineOriginPen As Pen
    ''' <summary>
    ''' Gray dotted pen 1 wide. The dash style is set after the RW value is captured.
    ''' </summary>
    Public PlanLineTraslationPen As Pen
    'Real world measures of the 
    ''' <summary>
    ''' Size of current plan lines plotted using pixel as unit
    ''' </summary>
    ''' <remarks></remarks>
    Public PlanLineNormalPenRW As Single
    Public PlanLineArchitravePenRW As Single
    Public PlanLineNaviNormalPenRW As Single
    Public PlanLineNaviHiddenPenRW As Single
    Public PlanLineNaviSelPenRW As Single
    Public PlanLineNaviSelHiddenPenRW As Single
    Public PlanLineNaviHighPenRW As Single
    Public PlanLineOffsetPenRW As Single
    Public PlanLineMidPlanePenRW As Single
    Public PlanLineModelPlanePenRW As Single
    Public PlanLineSelectedPenRW As Single
    Public PlanLineHighlightedPenRW As Single
    Public PlanLineOpeningHighlightedPenRW As Single
    Public PlanLineMeshPenDownRW As Single
    Public PlanLineMeshPenUpRW As Single
    Public PlanLineFramePenRW As Single
    Public PlanLineHighlightedFramePenRW As Single
    Public PlanLineOutLevelPenRW As Single
    Public PlanLineInactivePenRW As Single
    Public PlanLineSelectedOffsetPenRW As Single
    Public PlanLineInactiveOffsetPenRW As Single
    Public PlanLineExtensionPenRW As Single
    Public PlanLineOriginPenRW As Single
    Public PlanLineTraslationPenRW As Single
    ''' <summary>
    ''' Black and 1 wide. Its RW value is captured, unlike the two Tymp pens, which have no RW
    ''' field.
    ''' </summary>
    Public PlanLineLevelPen As Pen
    ''' <summary>
    ''' Blue, 1 wide, with a matching solid blue brush. The Error variants use red instead.
    ''' </summary>
    Public PlanLineLevelTympPen As Pen
    Public PlanLineLevelTympErrorPen As Pen
    Public PlanLineLevelPenRW As Single
    Public PlanLineLevelTympBrush As Brush
    Public PlanLineLevelTympErrorBrush As Brush
    ''' <summary>
    ''' Visualizatino: normal frame plane lines type pen
    ''' </summary>
    ''' <remarks></remarks>
    Public FramePlaneNormalPen As Pen
    ''' <summary>
    ''' Visualizatino: selected frame plane lines type pen
    ''' </summary>
    ''' <remarks></remarks>
    Public FramePlaneSelectedPen As Pen
    ''' <summary>
    ''' Visualizatino: highlighted frame plane lines type pen
    ''' </summary>
    ''' <remarks></remarks>
    Public FramePlaneHighlightedPen As Pen
    'Real world measures of the 
    ''' <summary>
    ''' Size of current frames plotted using pixel as unit
    ''' </summary>
    ''' <remarks></remarks>
    Public FramePlaneNormalPenRW As Single
    ''' <summary>
    ''' The selected frame plane pen is pink, 4 wide and DashDotDot, the same width and pattern as
    ''' the red normal pen.
    ''' </summary>
    Public FramePlaneSelectedPenRW As Single
    Public FramePlaneHighlightedPenRW As Single
    'Floors Pens and brushes
    Public FloorSelectedPen As Pen
    ''' <summary>
    ''' Yellow and 5 wide, wider than the 3-wide red selected pen and the 2-wide normal pen.
    ''' </summary>
    Public FloorHighlightedPen As Pen
    Public FloorNormalPen As Pen
    ''' <summary>
    ''' Same black and width 2 as FloorNormalPen, with only a dashed style added.
    ''' </summary>
    Public FloorUserPen As Pen

    'Real world measures 
    Public FloorUserPenRW As Single
    Public FloorSelectedPenRW As Single
    Public FloorHighlightedPenRW As Single
    Public FloorNormalPenRW As Single
    ''' <summary>
    ''' Solid black brush created next to FloorFont, which is Arial 10.
    ''' </summary>
    Public FloorBrushT As SolidBrush
    Public FloorFont As System.Drawing.Font
    Public FloorNormalBrush As SolidBrush
    ''' <summary>
    ''' Set to the same object as FloorNormalBrush, so highlighted and normal floors share one light
    ''' green brush instance.
    ''' </summary>
    Public FloorHighlightedBrush As SolidBrush
    Public FloorSelectedBrush As SolidBrush
    Public FloorErrorBrush As SolidBrush
    Public FloorErrorSelectedBrush As SolidBrush
    ''' <summary>
    ''' OrangeRed fill. The selected variant is LightPink rather than the plain Pink of
    ''' FloorSelectedBrush.
    ''' </summary>
    Public FloorLoadedBrush As SolidBrush
    Public FloorSelectedLoadedBrush As SolidBrush
    Public InactiveFloorBrush As SolidBrush
    ''' <summary>
    ''' DarkGreen and 2 wide. FloorAmmorsFriction below uses the same width in plain Green.
    ''' </summary>
    Public FloorAmmorsFixed As Pen
    'Real world measures 
    Public FloorAmmorsFixedRW As Single
    Public FloorAmmorsFriction As Pen
    'Real world measures 
    Public FloorAmmorsFrictionRW As Single
    'Columns Pens and Brushes
    Public ColumnNormalPen As Pen
    Public ColumnNormalPenRW As Single
    Public ColumnHighlightedPen As Pen
    Public ColumnHighlightedPenRW As Single
    Public ColumnNormalBrush As SolidBrush
    Public ColumnHighlightedBrush As SolidBrush
    Public ColumnSelectedBrush As SolidBrush
    ''' <summary>
    ''' Declared As Brush because it holds a HatchBrush, not a SolidBrush.
    ''' </summary>
    Public ColumnNormalRestrainedBrush As Brush
    Public ColumnHighlightedRestrainedBrush As Brush
    Public ColumnSelectedRestrainedBrush As Brush
    'Ties Pens
    Public TieNormalPen As Pen
    ''' <summary>
    ''' Brown, 2 wide and dashed, the same width and color as TieNormalPen with only the dash style
    ''' changed.
    ''' </summary>
    Public TieProsecutionNormalPen As Pen
    ''' <summary>
    ''' Brown and 8 wide. Its selected counterpart is Blue and 12 wide.
    ''' </summary>
    Public TieKeyNormalPen As Pen

    'Real world measures 
    Public TieNormalPenRW As Single
    Public TieProsecutionNormalPenRW As Single
    Public TieKeyNormalPenRW As Single
    ''' <summary>
    ''' Blue and 4 wide, twice the 2-wide normal tie pen.
    ''' </summary>
    Public TieSelectedPen As Pen
    Public TieProsecutionSelectedPen As Pen
    Public TieKeySelectedPen As Pen

    'Real world measures 
    Public TieSelectedPenRW As Single
    Public TieProsecutionSelectedPenRW As Single
    Public TieKeySelectedPenRW As Single
    'Corner always brush
    Public CornerAlwaysBrush As SolidBrush
    'Corner never brush
    Public CornerNeverBrush As SolidBrush
    ''' <summary>
    ''' Defines which plan lines and points should be divided
    ''' </summary>
    ''' <remarks>It is updated when we create a guide line.</remarks>
    Public PlanLinesToDivide As New PlanLineAndPointCollection()

    ''' <summary>
    ''' Not assigned by the constructor, so it is Nothing until set.
    ''' </summary>
    Public TransformMatrix As System.Drawing.Drawing2D.Matrix
    ''' <summary>
    ''' Defaults to True through its initializer.
    ''' </summary>
    Public ShowPlanLineThickness As Boolean = True

    ''' <summary>
    ''' Constructor
    ''' </summary>
    ''' <param name="m">Model</param>
    ''' <param name="pb">Pcture box defining plan area</param>
    ''' <param name="floorlevel_">Floor level</param>
    ''' <param name="lowerlevel_">Level of the plan below in [m]</param>
    ''' <param name="frm_">Form of the window (helper form for object inspector interaction)</param>
    ''' <param name="selButton">Selection button</param>
    ''' <param name="pforButton"></param>
    ''' <param name="movestrButton">Move stereobat whitout displacing below overhangings button</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal m As Model,
                   ByVal pb As ExPictureBox,
                   ByVal floorlevel_ As TDBFloorLevel,
                   ByVal lowerlevel_ As Single,
                   ByVal frm_ As Object,
                   ByVal selButton As System.Windows.Forms.ToolStripButton,
                   ByVal pforButton As System.Windows.Forms.ToolStripButton,
                   ByVal movestrButton As System.Windows.Forms.ToolStripButton,
                   ByVal snapbutton_ As System.Windows.Forms.ToolStripDropDownButton)
        ' Must be the first statement. The base class receives the picture box and the toolbar
        ' buttons before any of this class's fields are used.
        MyBase.New(m, pb, selButton, pforButton, movestrButton, snapbutton_)

        ' These axis brushes are inherited, not declared here. X is red and Y is blue at alpha 50,
        ' while Z is green at the stronger alpha 100.
        AxisMainXBrush = New SolidBrush(Color.FromArgb(50, Color.Red))
        AxisMainYBrush = New SolidBrush(Color.FromArgb(50, Color.Blue))
        AxisMainZBrush = New SolidBrush(Color.FromArgb(100, Color.Green))

        ' All collections are built before the level and guide-line steps, so none of them is
        ' Nothing when those steps or later callers run.
        Lines = New TDBPlanLineCollection()
        RefLines = New TDBReferenceLineCollection()
        Floors = New TDBFloorCollection()
        RemovedFloors = New SimpleBodyCollection()
        Vaults = New TDBVaultCollection()
        Columns = New TDBColumnCollection()
        Openings = New TDBPlanOpeningCollection()
        OpeningsInitialConfig = New PlanLineOpeningRefCollection()
        Intersections = New TDBIntersectionInfoCollection()
        SelectedLines = New TDBPlanLineCollection()
        SelectedOpenings = New TDBPlanOpeningCollection()
        SelectedRefLines = New TDBReferenceLineCollection()
        SelectedFloors = New TDBFloorCollection()
        SelectedVaults = New TDBVaultCollection()
        SelectedFrames = New TDBFrameCollection()
        SelectedColumns = New TDBColumnCollection()
        SelectedIntersections = New TDBIntersectionInfoCollection()

        Me.FloorLevel = floorlevel_
        LowerLevel = lowerlevel_
        SlaveLevels = New TDBSlaveLevelCollection()

        ' Chooses the elevation. With no floor level, Level becomes model.BaseLevel and one slave
        ' level with 0.0F is added, so with a base level of 0 Level is 0 and SlaveLevels.Count is
        ' 1. With a floor level, Level is copied from FloorLevel.Level and SlaveLevels stays
        ' empty.
        If FloorLevel Is Nothing Then
            Me.Level = model.BaseLevel
            SlaveLevels.Add(New TDBSlaveLevel(Me, 0.0F))
        Else
            Me.Level = Me.FloorLevel.Level
        End If

        ' Runs after the level is set and before zooming, so the view holds the global guide lines
        ' from the moment it is built.
        AddGlobalGuideLines()

        ' The picture box may be Nothing. The zoom is skipped in that case, and construction goes
        ' on without it.
        If (Not pb Is Nothing) Then
            pb.ZoomAll(False, False)
        End If

        'Init drawing tools (set pen and brushes to be used)
        CreateDrawingTools()
        'Init selection
        SetSelection()
        'Updates the mouse modes button status
        UpdateMouseModeButtons()


        'PENS definition
        '
        PlanLineNormalPen = New Pen(Color.Black, 4)
        ' Each pen's width is copied right after its New, before any dash style is set, so the RW
        ' value is the width given here: 4 in this case.
        PlanLineNormalPenRW = PlanLineNormalPen.Width
        PlanLineOffsetPen = New Pen(Color.Black, 1.0F)
        PlanLineOffsetPenRW = PlanLineOffsetPen.Width
        PlanLineMidPlanePen = New Pen(Color.Gray, 1.0F)
        PlanLineMidPlanePen.DashStyle = DashStyle.Dash
        PlanLineMidPlanePenRW = PlanLineMidPlanePen.Width
        PlanLineModelPlanePen = New Pen(Color.Red, 1.0F)
        PlanLineModelPlanePen.DashStyle = DashStyle.Dash
        PlanLineModelPlanePenRW = PlanLineModelPlanePen.Width
        PlanLineArchitravePen = New Pen(Color.Black, 1.0F)
        PlanLineArchitravePenRW = PlanLineArchitravePen.Width
        PlanLineArchitravePen.DashStyle = DashStyle.Dash


        'Colore con trasparenza
        PlanLineOffsetBrush = New SolidBrush( _
                  Color.FromArgb(120, Color.OrangeRed.R, Color.OrangeRed.G, Color.OrangeRed.B))

        ' OrangeRed at alpha 40, a third of the 120 used by PlanLineOffsetBrush, so this case
        ' fills more faintly.
        PlanLineOffsetNoOutOfPlaneRestraintBrush = New SolidBrush( _
                 Color.FromArgb(40, Color.OrangeRed.R, Color.OrangeRed.G, Color.OrangeRed.B))

        ' Alpha 60, halfway between the no-restraint fill (40) and the normal offset fill (120).
        PlanLineOffsetBackupBrush = New SolidBrush( _
                  Color.FromArgb(60, Color.OrangeRed.R, Color.OrangeRed.G, Color.OrangeRed.B))

        ' The HatchBrush arguments are style, foreground, background. Here the checkerboard is
        ' DarkGray over Red, and the selected and highlighted variants below swap in Pink/Red and
        ' Yellow/Orange.
        PlanLineErrorOffsetBrush = New HatchBrush(HatchStyle.SmallCheckerBoard, Color.DarkGray, Color.Red)

        PlanLineSelectedErrorOffsetBrush = New HatchBrush(HatchStyle.SmallCheckerBoard, Color.Pink, Color.Red)
        PlanLineHighlightedErrorOffsetBrush = New HatchBrush(HatchStyle.SmallCheckerBoard, Color.Yellow, Color.Orange)
        ' The background is the same alpha-120 OrangeRed as the plain offset brush, so the
        ' hatching is the only difference.
        PlanLineOffsetRestraintBrush = New HatchBrush(HatchStyle.ForwardDiagonal, Color.DarkGray, _
                                                      Color.FromArgb(120, Color.OrangeRed.R, Color.OrangeRed.G, Color.OrangeRed.B))


        ' Alpha 20, the faintest OrangeRed fill. Its restraint variant on the next line hatches
        ' over that same faint color.
        PlanLineOffsetVoidBrush = New SolidBrush(Color.FromArgb(20, Color.OrangeRed.R, Color.OrangeRed.G, Color.OrangeRed.B))
        PlanLineOffsetVoidRestraintBrush = New HatchBrush(HatchStyle.ForwardDiagonal, Color.DarkGray, Color.FromArgb(20, Color.OrangeRed.R, Color.OrangeRed.G, Color.OrangeRed.B))

        PlanLineInactiveOffsetBrush = New SolidBrush( _
                 Color.FromArgb(40, Color.BlanchedAlmond.R, Color.BlanchedAlmond.G, Color.BlanchedAlmond.B))

        PlanLineMeshPenDown = New Pen(Color.Black, 4)
        PlanLineMeshPenDownRW = PlanLineMeshPenDown.Width
        PlanLineMeshBrushDown = New SolidBrush(Color.OrangeRed)

        ' Wider (8) and lighter (DarkGray) than the down-state mesh pen (black, 4).
        PlanLineMeshPenUp = New Pen(Color.DarkGray, 8)
        PlanLineMeshPenUpRW = PlanLineMeshPenUp.Width


        PlanLineFramePen = New Pen(Color.Black, 1.0F)
        PlanLineFramePenRW = PlanLineFramePen.Width
        PlanLineFrameBrush = New SolidBrush(Color.LightGray)
        PlanLineHighlightedFrameBrush = New SolidBrush(Color.Yellow)
        PlanLineSelectedFrameBrush = New SolidBrush(Color.Pink)

        ' Yellow and 15 wide, so a highlighted frame's outline is wider than a highlighted line
        ' (10) or opening (12).
        PlanLineHighlightedFramePen = New Pen(Color.Yellow, 15.0F)
        PlanLineHighlightedFramePenRW = PlanLineHighlightedFramePen.Width
        ' MediumAquamarine, 8 wide and dotted. The RW value 8 is taken before the dot style is
        ' set.
        PlanLineOutLevelPen = New Pen(Color.MediumAquamarine, 8)
        PlanLineOutLevelPenRW = PlanLineOutLevelPen.Width
        PlanLineOutLevelPen.DashStyle = DashStyle.Dot

        PlanLineInactivePen = New Pen(Color.LightGray, 8)
        PlanLineInactivePenRW = PlanLineInactivePen.Width
        PlanLineInactiveOffsetPen = New Pen(Color.LightGray, 1.0F)
        PlanLineInactiveOffsetPenRW = PlanLineInactiveOffsetPen.Width
        ' Same color and width as PlanLineNormalPen.
        PlanLineSelectedPen = New Pen(Color.Black, 4)
        PlanLineSelectedPenRW = PlanLineSelectedPen.Width

        ' Black and 2 wide, twice the 1-wide plain offset pen. Selection fills come from the pink
        ' PlanLineSelectedBrush.
        PlanLineSelectedOffsetPen = New Pen(Color.Black, 2)
        PlanLineSelectedOffsetPenRW = PlanLineSelectedOffsetPen.Width
        PlanLineSelectedBrush = New SolidBrush(Color.Pink)

        PlanLineHighlightedPen = New Pen(Color.Yellow, 10)
        PlanLineHighlightedPenRW = PlanLineHighlightedPen.Width
        PlanLineOpeningHighlightedPen = New Pen(Color.LightGoldenrodYellow, 12)
        PlanLineOpeningHighlightedPenRW = PlanLineOpeningHighlightedPen.Width
        PlanLineHighlightedOffsetBrush = New SolidBrush(Color.Yellow)
        ' DarkGray hatching over solid Yellow. It mirrors PlanLineOffsetRestraintBrush with the
        ' highlight color as background.
        PlanLineHighlightedOffsetRestraintBrush = New HatchBrush(HatchStyle.ForwardDiagonal, Color.DarkGray, Color.Yellow)
        PlanLineTraslationPen = New Pen(Color.Gray, 1.0F)
        PlanLineTraslationPenRW = PlanLineTraslationPen.Width
        PlanLineTraslationPen.DashStyle = DashStyle.Dot

        PlanLineLevelPen = New Pen(Color.Black, 1.0F)
        PlanLineLevelPenRW = PlanLineLevelPen.Width

        'Levels as curtain walls
        PlanLineLevelTympPen = New Pen(Color.Blue, 1.0F)
        PlanLineLevelTympBrush = New SolidBrush(Color.Blue)
        PlanLineLevelTympErrorPen = New Pen(Color.Red, 1.0F)
        PlanLineLevelTympErrorBrush = New SolidBrush(Color.Red)

        ' Red, 4 wide, DashDotDot. The highlighted frame plane pen is solid yellow and 10 wide.
        FramePlaneNormalPen = New Pen(Color.Red, 4.0F)
        FramePlaneNormalPenRW = FramePlaneNormalPen.Width
        FramePlaneNormalPen.DashStyle = DashStyle.DashDotDot
        FramePlaneHighlightedPen = New Pen(Color.Yellow, 10.0F)
        FramePlaneHighlightedPenRW = FramePlaneHighlightedPen.Width
        FramePlaneSelectedPen = New Pen(Color.Pink, 4.0F)
        FramePlaneSelectedPenRW = FramePlaneSelectedPen.Width
        FramePlaneSelectedPen.DashStyle = DashStyle.DashDotDot

        FloorSelectedPen = New Pen(System.Drawing.Color.Red, 3)
        FloorSelectedPenRW = FloorSelectedPen.Width
        FloorHighlightedPen = New Pen(Color.Yellow, 5)
        FloorHighlightedPenRW = FloorHighlightedPen.Width
        FloorNormalPen = New Pen(Color.Black, 2)
        FloorNormalPenRW = FloorNormalPen.Width
        FloorUserPen = New Pen(Color.Black, 2)
        FloorUserPen.DashStyle = DashStyle.Dash
        FloorUserPenRW = FloorUserPen.Width

        FloorBrushT = New SolidBrush(Color.Black)
        FloorFont = New System.Drawing.Font("Arial", 10)
        FloorNormalBrush = New SolidBrush(Color.LightGreen)
        ' Shares the instance rather than creating a new brush, so any change to one brush object
        ' shows in both states.
        FloorHighlightedBrush = FloorNormalBrush
        FloorSelectedBrush = New SolidBrush(Color.Pink)
        FloorErrorBrush = New SolidBrush(Color.DarkGray)
        FloorErrorSelectedBrush = New SolidBrush(Color.LightGray)

        FloorLoadedBrush = New SolidBrush(Color.OrangeRed)
        FloorSelectedLoadedBrush = New SolidBrush(Color.LightPink)

        InactiveFloorBrush = New SolidBrush(Color.LightGray)

        FloorAmmorsFixed = New Pen(Color.DarkGreen, 2)
        FloorAmmorsFixedRW = FloorAmmorsFixed.Width

        FloorAmmorsFriction = New Pen(Color.Green, 2)
        FloorAmmorsFrictionRW = FloorAmmorsFriction.Width

        'Columns
        ColumnNormalPen = New Pen(Color.Black, 2)
        ColumnNormalPenRW = ColumnNormalPen.Width
        ColumnHighlightedPen = New Pen(Color.Yellow, 5)
        ColumnHighlightedPenRW = ColumnHighlightedPen.Width

        ColumnNormalBrush = New SolidBrush(Color.Gray)
        ColumnHighlightedBrush = New SolidBrush(Color.Yellow)
        ColumnSelectedBrush = New SolidBrush(Color.Pink)
        ' Each restrained brush hatches black over the same fill color as its solid counterpart:
        ' gray, yellow or pink.
        ColumnNormalRestrainedBrush = New HatchBrush(HatchStyle.BackwardDiagonal, Color.Black, Color.Gray)
        ColumnHighlightedRestrainedBrush = New HatchBrush(HatchStyle.BackwardDiagonal, Color.Black, Color.Yellow)
        ColumnSelectedRestrainedBrush = New HatchBrush(HatchStyle.BackwardDiagonal, Color.Black, Color.Pink)

        'Ties
        TieNormalPen = New Pen(Color.Brown, 2)
        TieNormalPenRW = TieNormalPen.Width
        TieProsecutionNormalPen = New Pen(Color.Brown, 2)
        TieProsecutionNormalPen.DashStyle = DashStyle.Dash
        TieProsecutionNormalPenRW = TieProsecutionNormalPen.Width
        TieKeyNormalPen = New Pen(Color.Brown, 8)
        TieKeyNormalPenRW = TieKeyNormalPen.Width

        TieSelectedPen = New Pen(Color.Blue, 4)
        TieSelectedPenRW = TieSelectedPen.Width
        TieProsecutionSelectedPen = New Pen(Color.Blue, 4)
        TieProsecutionSelectedPen.DashStyle = DashStyle.Dash
        TieProsecutionSelectedPenRW = TieProsecutionSelectedPen.Width
        TieKeySelectedPen = New Pen(Color.Blue, 12)
        TieKeySelectedPenRW = TieKeySelectedPen.Width
        'Corners
        CornerAlwaysBrush = New SolidBrush(Color.FromArgb(80, Color.Green))
        CornerNeverBrush = New SolidBrush(Color.FromArgb(80, Color.Red))
    End Sub

    ''' <summary>
    ''' Reports the view kind as Plan, so code holding a TDB reference can tell this view apart from
    ''' other TDB kinds.
    ''' </summary>
    Public Overrides Function Type() As TDB.TDBType
        Return TDB.TDBType.Plan
    End Function

    ''' <summary>
    ''' Re-syncs the view with the model's global guide lines. It first removes only lines whose
    ''' GlobalLine is True, so local guide lines survive, and then adds copies of the model's X and
    ''' Y guide lines. Removing first keeps repeated calls from stacking duplicate copies.
    ''' </summary>
    Public Sub AddGlobalGuideLines()
        Dim bo As TDBGuideLine

        'First we remove all global lines of the plan
        For i = GuideLines.Count - 1 To 0 Step -1
            bo = GuideLines(i)
            If bo.GlobalLine Then
                RemoveGuideLine(bo, False)
            End If
        Next

        ' The same bo variable, typed TDBGuideLine, is reused for iterating. X lines are passed to
        ' AddFromGlobal before Y lines.
        For Each bo In model.XGuideLines
            GuideLines.AddFromGlobal(Me, bo, False)
        Next
        For Each bo In model.YGuideLines
            GuideLines.AddFromGlobal(Me, bo, False)
        Next

    End Sub

    ''' <summary>
    ''' Creates drawing tools
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CreateDrawingTools()


    End Sub

End Class
