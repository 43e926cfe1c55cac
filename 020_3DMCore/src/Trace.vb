' Models one trace of a wall: an axis-aligned rectangle in the wall's local plane from pt1 to pt2,
' tied to floor levels and to two corner stones that place it in plan. The constructors build it
' from raw coordinates, from a geometry region or frame, or from a wall's extent, and each chooses
' the bottom and top levels from the heights. Serialize and inSerialize write and read it as
' tagged binary fields, and the reader then reattaches missing levels. Containment, bound and
' level tests work on local coordinates. The rest draws polygons, sums panel and body weights, and
' classifies the trace against traces of other walls.
Imports Microsoft.DirectX.Direct3D
Imports BaseLyr
Imports System.Drawing
Imports System.Drawing.Drawing2D

Public Class Trace
    Inherits TDBObject

    ''' <summary>
    ''' Tag codes that come before each field in the binary stream. inSerialize picks its branch by
    ''' these values, so a changed number makes existing files load into the wrong fields. Each
    ''' value must stay unique.
    ''' </summary>
    Private Const BFILE_PT1_X As Byte = 1
    Private Const BFILE_PT1_Y As Byte = 2
    Private Const BFILE_PT2_X As Byte = 3
    Private Const BFILE_PT2_Y As Byte = 4

    Private Const BFILE_Z_WALL As Byte = 5

    Private Const BFILE_REGIONS As Byte = 6
    Private Const BFILE_FRAMES As Byte = 7

    Private Const BFILE_DOWNLEVEL As Byte = 8
    Private Const BFILE_UPLEVEL As Byte = 9
    Private Const BFILE_NOUPPERLIMIT As Byte = 10

    Private Const BFILE_CORNERSTONE1 As Byte = 11
    Private Const BFILE_CORNERSTONE2 As Byte = 12

    Private Const BFILE_DELTAMODEL As Byte = 13
    Private Const BFILE_DELTAEX1 As Byte = 14
    Private Const BFILE_DELTAEX2 As Byte = 15
    Private Const BFILE_DELTAA As Byte = 16
    Private Const BFILE_DELTAB As Byte = 17

    Private Const BFILE_DELTAEX1A As Byte = 18
    Private Const BFILE_DELTAEX1B As Byte = 19
    Private Const BFILE_DELTAEX2A As Byte = 20
    Private Const BFILE_DELTAEX2B As Byte = 21

    Private Const BFILE_THICKNESS As Byte = 22

    Private Const BFILE_PLUMBING As Byte = 23
    Private Const BFILE_FORMAT As Byte = 24
    Private Const BFILE_NORMAL As Byte = 25
    Private Const BFILE_DELTAOUTOFPLANE As Byte = 26
    Private Const BFILE_RESTRAINT As Byte = 27
    Private Const BFILE_DISAX As Byte = 28
    Private Const BFILE_MESHCONDITIONERS As Byte = 29
    Private Const BFILE_TYMPANUMLINE As Byte = 30
    Private Const BFILE_FORMATTYPE As Byte = 31
    Private Const BFILE_TIES As Byte = 32
    Private Const BFILE_FLOORAMMORS As Byte = 33
    Private Const BFILE_STRIP As Byte = 34
    Private Const BFILE_FRAMEPLANE As Byte = 35
    Private Const BFILE_WINDEXPOSITION As Byte = 36
    Private Const BFILE_AUTOWINDEXPOSITION As Byte = 37
    Private Const BFILE_OUTOFPLANERESTRAINT As Byte = 38
    Private Const BFILE_FRICTIONRESTRAINTS As Byte = 39
    Private Const BFILE_AUTOFRICTIONRESTRAINTS As Byte = 40
    Private Const BFILE_SINGLESTOREYKINEMATICS As Byte = 41
    Private Const BFILE_AUTOSINGLESTOREYKINEMATICS As Byte = 42
    Private Const BFILE_AUTOTOPLOAD As Byte = 43
    Private Const BFILE_TOPLOAD As Byte = 44
    Private Const BFILE_THIRDPARTYDATA As Byte = 45
    Private Const BFILE_OTHERTRACESREGIONS As Byte = 46
    Private Const BFILE_RHO As Byte = 47
    ''' <summary>
    ''' Local corners of the trace in wall coordinates: x runs along the wall and y is height. The
    ''' constructors and inSerialize reorder the values so that pt1 holds the smaller x and y.
    ''' reflect is the only member here that breaks that order.
    ''' </summary>
    Public pt1 As TDBPoint
    Public pt2 As TDBPoint

    ''' <summary>
    ''' Plan endpoints of the trace. SetCornerStones keeps cs1 at the pt1 end. Len,
    ''' ConvertFromGlobal, GetVersor, the polygon builders and the classification code all read
    ''' their Point without a null check, so they need both set.
    ''' </summary>
    Public cs1 As CornerStone
    Public cs2 As CornerStone

    ''' <summary>
    ''' DownLevel Nothing means the trace starts at model.BaseLevel. UpLevel Nothing goes with
    ''' NoUpperLimit, an open-topped trace whose containment tests skip the upper edge.
    ''' </summary>
    Public DownLevel, UpLevel As TDBFloorLevel
    Public NoUpperLimit As Boolean
    ''' <summary>
    ''' Local z offset of the trace plane. UpdateGlobalsFromLocals uses it for both global
    ''' endpoints, and UpdateLocalsFromGlobals refreshes it from V1 only.
    ''' </summary>
    Public ZWall As Single
    Public Index As Integer

    Public penReferenceWidth As Single
    Public pen As System.Drawing.Pen
    Public penSlaveLevelReferenceWidth As Single
    Public penSlaveLevel As Pen

    Public hpenReferenceWidth As Single
    Public hpen As System.Drawing.Pen

    Public BrushNormal As Brush
    Public hBrushNormal As Brush

    Public BrushFramePlane As Brush
    Public hBrushFramePlane As Brush

    Public wall As Surface
    Public IsNew As Boolean
    ''' <summary>
    ''' Only the first nSlaveLevels entries are meaningful. SortSlaveLevels rewrites them in
    ''' ascending order without duplicates and lowers the count, but leaves any extra list entries
    ''' in place.
    ''' </summary>
    Public SlaveLevels As New List(Of Single)
    Public nSlaveLevels
    ''' <summary>
    ''' Global counterparts of pt1 and pt2 at height ZWall. The two Update methods convert between
    ''' them and the local points.
    ''' </summary>
    Public V1, V2 As Vector3F
    Public AttachedDrawings As ElementAttachedDrawings
    ''' <summary>
    ''' Index in AttachedDrawings of the horizontal soil polygon built by UpdatePolygons, or -1 when
    ''' this trace has none.
    ''' </summary>
    Public BasePolygon As Integer
    Public Plumbing_ As TDBDrawingTool.PlumbingType
    Public Disax As Single
    Public DeltaModel As Single
    ''' <summary>
    ''' Offsets that Serialize and inSerialize persist. In this class DeltaModel shifts the drawn
    ''' face along Normal, DeltaA and DeltaB bound the base soil strip, and CopyDeltasFrom copies
    ''' all of them together.
    ''' </summary>
    Public DeltaEx1, DeltaEx2, DeltaA, DeltaB As Single
    Public DeltaEx1A, DeltaEx2A As Single
    Public DeltaEx1B, DeltaEx2B As Single
    Public Thickness As Single
    ''' <summary>
    ''' Horizontal direction that all offset geometry in this class follows: face polygons, the base
    ''' strip and the out-of-plane arrows. It is serialized only when set.
    ''' </summary>
    Public Normal As Vector3F
    Public MidPlanePoint0, MidPlanePoint1 As TDBPoint
    Public DeltaOutOfPlane As Single
    Public Regions As TDBWallRegionCollection
    Public OtherTracesRegions As TDBWallRegionCollection
    Public GFrames As TDBGeometryFrameCollection
    Public Format As WallTemplate
    Public FramePlane As Boolean
    Public Foundation As LineFoundation
    Public FoundationIndex As Integer
    Public Connection As ConnectionType
    ''' <summary>
    ''' Profile of the top edge when tympanum regions exist, rebuilt by UpdateTympanumPoints.
    ''' GetMaximumLevel(x), IsUpperBound and IsTympanum use it in place of the flat pt2.y.
    ''' </summary>
    Public TympanumPoints As TDBPointCollection
    Public TympanumLine As TDBTympanumLine
    Public Ties As TDBOutOfPlaneItemCollection
    Public FloorAmmors As TDBOutOfPlaneItemCollection
    Public KinematicsGroups As KinematicsGroupCollection
    Public FrictionRestraints As TDBOutOfPlaneFrictionRestraintCollection
    Public AutoFrictionRestraints As Boolean
    Public SingleStoreyKinematics As Boolean
    Public AutoSingleStoreyKinematics As Boolean
    Public AutoTopLoad As Boolean
    Public TopLoad As Single
    ''' <summary>
    ''' Starts at 1 and is written as the last tagged field, so a file without it keeps the default.
    ''' </summary>
    Public rho As Single = 1
    Public MeshBackup As MeshBackup

    ''' <summary>
    ''' Two slots, 0 and 1, reached through the default property OutOfPlaneCheck, so Me(i) reads or
    ''' sets slot i. The enum keeps satisfied results at 1 to 3 and unsatisfied results from 11
    ''' upward.
    ''' </summary>
    Dim OutOfPlaneCheck_(1) As OutOfPlaneCheckEnum
    Public Enum OutOfPlaneCheckEnum
        NotChecked = 0
        CheckedBothSatisfiedBoth = 1
        CheckedLeftSatisfiedLeft = 2
        CheckedRightSatisfiedRight = 3
        CheckBothNotSatisfiedBoth = 11
        CheckedLeftNotSatisfiedLeft = 12
        CheckedRightNotSatisfiedRight = 13
        CheckedBothNotSatisdiedLeft = 14
        CheckedBothNotSatisfiedRight = 15
    End Enum
    ''' <summary>
    ''' Each array has slots 0 and 1, matching the ii argument of the SetOutOfPlaneArrow methods.
    ''' </summary>
    Public OutOfPlaneArrowLeft(1), OutOfPlaneArrowRight(1) As TDBArrow

    Public Strip As Strip
    Public StripIndex As Integer

    Public WindExposition As WindExpositionEnum
    Public AutoWindExposition As Boolean
    Public Marked As Boolean
    Public OutOfPlaneRestraint As Boolean

    Public ThirdPartyData As ThirdPartyDataCollection

    Public CustomPlanes As CustomPlaneCollection
    Public FoundationId As Integer
    Public Arrow As TDBArrow
    Public ColorCriterion As TDB.ColorCriteria
    Public WithColums As Boolean

    ''' <summary>
    ''' -1 marks "not yet classified". CombineClassification treats -1 as neutral and returns the
    ''' other value.
    ''' </summary>
    Public _Classify As PlanLineClassificationEnum = -1

    ''' <summary>
    ''' Builds a trace from two local corners. swapped is set only when the x values had to be
    ''' exchanged, and callers pass it to SetCornerStones so that cs1 stays on the pt1 side. The y
    ''' values are reordered silently because the corner stones don't depend on height.
    ''' </summary>
    Public Sub New(m As Model, w As Surface, x0 As Single, y0 As Single, x1 As Single, y1 As Single, z_wall As Single, dnlev As TDBFloorLevel,
                   uplev As TDBFloorLevel, ByRef swapped As Boolean)
        MyBase.New(m)

        model = m
        wall = w
        swapped = False
        If x0 > x1 Then
            Dim a As Single
            a = x0
            x0 = x1
            x1 = a
            swapped = True
        End If
        ' Reordering the heights leaves swapped untouched: only the x order decides which corner
        ' stone belongs to which end.
        If y0 > y1 Then
            Dim a As Single
            a = y0
            y0 = y1
            y1 = a
        End If
        FramePlane = False
        pt1 = New TDBPoint(x0, y0, 0, False)
        pt2 = New TDBPoint(x1, y1, 0, False)
        ZWall = z_wall
        IsNew = False
        nSlaveLevels = 0
        UpLevel = uplev
        DownLevel = dnlev
        NoUpperLimit = False
        Regions = New TDBWallRegionCollection
        OtherTracesRegions = New TDBWallRegionCollection
        GFrames = New TDBGeometryFrameCollection
        Foundation = Nothing
        FoundationIndex = -1
        TympanumLine = New TDBTympanumLine(Nothing, Me)

        AttachedDrawings = New ElementAttachedDrawings(model, Me)
        ' InitPolygons runs before Ties is created, so its polygon count counts no ties at this
        ' point.
        InitPolygons()

        ' Uses the default indexed property to reset both out-of-plane check slots.
        Me(0) = OutOfPlaneCheckEnum.NotChecked
        Me(1) = OutOfPlaneCheckEnum.NotChecked
        OutOfPlaneArrowLeft(0) = Nothing
        OutOfPlaneArrowLeft(1) = Nothing
        OutOfPlaneArrowRight(0) = Nothing
        OutOfPlaneArrowRight(1) = Nothing

        AutoWindExposition = True

        WindExposition = WindExpositionEnum.Both

        ' A wall with Id 0 gets traces without out-of-plane restraint. UpdatePolygons also skips
        ' such walls.
        OutOfPlaneRestraint = (w.Id <> 0)

        Ties = New TDBOutOfPlaneItemCollection
        FloorAmmors = New TDBOutOfPlaneItemCollection
        KinematicsGroups = New KinematicsGroupCollection
        FrictionRestraints = New TDBOutOfPlaneFrictionRestraintCollection
        AutoFrictionRestraints = True
        SingleStoreyKinematics = False
        AutoSingleStoreyKinematics = True
        AutoTopLoad = True
        TopLoad = 0

        CreateDrawingObjects()

        MidPlanePoint0 = New TDBPoint
        MidPlanePoint1 = New TDBPoint
    End Sub

    ''' <summary>
    ''' Creates the pens and brushes used for 2D drawing. The base pens are light gray and the
    ''' h-prefixed set is red and light yellow. The frame-plane brushes have alpha 40, so what lies
    ''' under them stays visible.
    ''' </summary>
    Private Sub CreateDrawingObjects()
        penReferenceWidth = 3
        hpenReferenceWidth = 3
        penSlaveLevelReferenceWidth = 1

        pen = New Pen(Color.LightGray, penReferenceWidth)
        penSlaveLevel = New Pen(Color.LightGray, penSlaveLevelReferenceWidth)
        penSlaveLevel.DashStyle = DashStyle.Dash

        BrushNormal = New SolidBrush(Color.BlanchedAlmond)
        BrushFramePlane = New SolidBrush(Color.FromArgb(40, Color.Gray))

        hpen = New Pen(Color.Red, hpenReferenceWidth)
        hBrushNormal = New SolidBrush(Color.LightYellow)
        hBrushFramePlane = New SolidBrush(Color.FromArgb(40, Color.Yellow))
    End Sub

    ''' <summary>
    ''' Takes the levels as given and passes them to the matching new_core overload, which derives
    ''' the corner heights from them.
    ''' </summary>
    Public Sub New(m As Model, r As TDBGeometryRegion, w As Surface, dnlev As TDBFloorLevel, uplev As TDBFloorLevel)
        MyBase.New(m)

        new_core(r, w, dnlev, uplev)
    End Sub

    Public Sub New(m As Model, f As TDBGeometryFrame, w As Surface, dnlev As TDBFloorLevel, uplev As TDBFloorLevel)
        MyBase.New(m)

        new_core(f, w, dnlev, uplev)
    End Sub

    ''' <summary>
    ''' Finds the levels from the region's height range. The top level is the first level, scanning
    ''' from index 0, at or above the region's max y. The bottom level is the last one at or below
    ''' its min y. If no level reaches the top, uplev stays Nothing and new_core makes an
    ''' open-topped trace.
    ''' </summary>
    Public Sub New(m As Model, r As TDBGeometryRegion, w As Surface)
        MyBase.New(m)

        Dim y1 As Single
        y1 = r.MaxY()
        Dim y0 As Single
        y0 = r.MinY()

        Dim uplev As TDBFloorLevel
        For i As Integer = 0 To r.model.Levels.Count - 1
            If r.model.Levels(i).Level >= y1 Then
                uplev = r.model.Levels(i)
                Exit For
            End If
        Next

        Dim dnlev As TDBFloorLevel = Nothing
        For i As Integer = r.model.Levels.Count - 1 To 0 Step -1
            If r.model.Levels(i).Level <= y0 Then
                dnlev = r.model.Levels(i)
                Exit For
            End If
        Next
        ' With no level under the region, the trace can still start at the base level if the
        ' region does not go below it. A region reaching under the base level raises runtime error
        ' 200.
        If dnlev Is Nothing Then
            If r.model.BaseLevel <= y0 Then
                dnlev = Nothing
            Else
                Error 200
            End If
        End If
        new_core(r, w, dnlev, uplev)
    End Sub

    ''' <summary>
    ''' Same level search as the region overload, with stricter rules: a missing top level raises
    ''' error 200. A frame under the base level only shows a warning and starts at the base. When
    ''' both searches return the same level, the bottom moves one level down.
    ''' </summary>
    Public Sub New(m As Model, f As TDBGeometryFrame, w As Surface)
        MyBase.New(m)
        Dim y0 As Single
        Dim y1 As Single
        y1 = f.MaxY()
        y0 = f.MinY()

        Dim uplev As TDBFloorLevel = Nothing
        For i As Integer = 0 To f.model.Levels.Count - 1
            If f.model.Levels(i).Level >= y1 Then
                uplev = f.model.Levels(i)
                Exit For
            End If
        Next
        If uplev Is Nothing Then Error 200

        Dim dnlev As TDBFloorLevel = Nothing
        For i As Integer = f.model.Levels.Count - 1 To 0 Step -1
            If f.model.Levels(i).Level <= y0 Then
                dnlev = f.model.Levels(i)
                Exit For
            End If
        Next
        If dnlev Is Nothing Then
            If f.model.BaseLevel <= y0 Then
                dnlev = Nothing
            Else
                ThemeManagementUI.ShowMessage.CustomBoxMsgs("Trace_underground", vbExclamation, "3DMacro")
                dnlev = Nothing
            End If
        End If
        ' Example with levels at 300 and 600 and a frame lying flat at y=300: the top search finds
        ' 300 and the bottom search also finds 300. The trace would have zero height, so dnlev
        ' becomes the level below 300.
        If dnlev Is uplev Then
            If dnlev Is Nothing Then Error 200
            dnlev = uplev.LevelDown
        End If
        new_core(f, w, dnlev, uplev)

    End Sub

    ''' <summary>
    ''' Takes the x range from the region's lower-left and upper-right corners and takes the heights
    ''' from the levels, not from the region. The region only sets the horizontal extent.
    ''' </summary>
    Private Sub new_core(r As TDBGeometryRegion, w As Surface, dnlev As TDBFloorLevel, uplev As TDBFloorLevel)
        Dim x0 As Single
        Dim x1 As Single
        Dim y0 As Single
        Dim y1 As Single

        model = r.model
        wall = w
        x0 = r.DownLeft.x
        If dnlev Is Nothing Then
            y0 = model.BaseLevel
        Else
            y0 = dnlev.Level
        End If

        x1 = r.UpRight.x
        ' An open-topped trace still needs a finite pt2, so it is given a nominal 100-unit height
        ' above its base and NoUpperLimit is set.
        If uplev Is Nothing Then
            y1 = y0 + 100
        Else
            y1 = uplev.Level
        End If

        If x0 > x1 Then
            Dim a As Single
            a = x0
            x0 = x1
            x1 = a
        End If
        AttachedDrawings = New ElementAttachedDrawings(model, Me)
        InitPolygons()

        pt1 = New TDBPoint(x0, y0, 0, False)
        pt2 = New TDBPoint(x1, y1, 0, False)
        ZWall = 0
        IsNew = False
        nSlaveLevels = 0
        DownLevel = dnlev
        If uplev Is Nothing Then
            NoUpperLimit = True
            UpLevel = Nothing
        Else
            NoUpperLimit = False
            UpLevel = uplev
        End If

        Regions = New TDBWallRegionCollection
        OtherTracesRegions = New TDBWallRegionCollection
        GFrames = New TDBGeometryFrameCollection
        Foundation = Nothing
        FoundationIndex = -1
        TympanumLine = New TDBTympanumLine(Nothing, Me)

        OutOfPlaneRestraint = (w.Id <> 0)

        CreateDrawingObjects()
    End Sub

    ''' <summary>
    ''' Same as the region version, but with the frame endpoints as the x range. uplev must not be
    ''' Nothing here, because its Level is read directly.
    ''' </summary>
    Private Sub new_core(f As TDBGeometryFrame, w As Surface, dnlev As TDBFloorLevel, uplev As TDBFloorLevel)
        Dim x0 As Single
        Dim x1 As Single
        Dim y0 As Single
        Dim y1 As Single

        model = f.model
        wall = w
        x0 = f.p0.x
        If dnlev Is Nothing Then
            y0 = model.BaseLevel
        Else
            y0 = dnlev.Level
        End If

        x1 = f.p1.x
        y1 = uplev.Level
        If x0 > x1 Then
            Dim a As Single
            a = x0
            x0 = x1
            x1 = a
        End If
        pt1 = New TDBPoint(x0, y0, 0, False)
        pt2 = New TDBPoint(x1, y1, 0, False)
        ZWall = 0
        IsNew = False
        nSlaveLevels = 0
        UpLevel = uplev
        DownLevel = dnlev
        Foundation = Nothing
        FoundationIndex = -1
        Regions = New TDBWallRegionCollection
        OtherTracesRegions = New TDBWallRegionCollection
        GFrames = New TDBGeometryFrameCollection
        TympanumLine = New TDBTympanumLine(Nothing, Me)
        AttachedDrawings = New ElementAttachedDrawings(model, Me)
        InitPolygons()

        OutOfPlaneRestraint = (w.Id <> 0)

        CreateDrawingObjects()
    End Sub

    ''' <summary>
    ''' Sizes the trace to the bounding box returned by w.GetExtension, reordering both axes. This
    ''' overload creates neither AttachedDrawings nor the out-of-plane collections.
    ''' </summary>
    Public Sub New(m As Model, w As Surface, dnlev As TDBFloorLevel, uplev As TDBFloorLevel)
        MyBase.New(m)
        Dim x0 As Single
        Dim x1 As Single
        Dim y0 As Single
        Dim y1 As Single
        Dim e As TDBExtension

        wall = w
        e = w.GetExtension()
        x0 = e.Minimum.x
        x1 = e.Maximum.x
        y0 = e.Minimum.y
        y1 = e.Maximum.y
        If x0 > x1 Then
            Dim a As Single
            a = x0
            x0 = x1
            x1 = a
        End If
        If y0 > y1 Then
            Dim a As Single
            a = y0
            y0 = y1
            y1 = a
        End If
        pt1 = New TDBPoint(x0, y0, 0, False)
        pt2 = New TDBPoint(x1, y1, 0, False)
        ZWall = 0
        IsNew = False
        nSlaveLevels = 0
        UpLevel = uplev
        DownLevel = dnlev
        Regions = New TDBWallRegionCollection
        OtherTracesRegions = New TDBWallRegionCollection
        GFrames = New TDBGeometryFrameCollection
        TympanumLine = New TDBTympanumLine(Nothing, Me)
        Foundation = Nothing
        FoundationIndex = -1
        OutOfPlaneRestraint = (w.Id <> 0)

        CreateDrawingObjects()
    End Sub

    ''' <summary>
    ''' Creates a degenerate trace at the origin, ready to be filled by inSerialize. StripIndex -1
    ''' means no strip until a BFILE_STRIP tag is read.
    ''' </summary>
    Public Sub New(m As Model, w As Surface)
        MyBase.New(m)
        wall = w
        pt1 = New TDBPoint(0, 0, 0, False)
        pt2 = New TDBPoint(0, 0, 0, False)
        ZWall = 0
        IsNew = False
        nSlaveLevels = 0
        UpLevel = Nothing
        DownLevel = Nothing
        StripIndex = -1
        AttachedDrawings = New ElementAttachedDrawings(model, Me)
        InitPolygons()

        Regions = New TDBWallRegionCollection
        OtherTracesRegions = New TDBWallRegionCollection
        GFrames = New TDBGeometryFrameCollection
        TympanumLine = New TDBTympanumLine(Nothing, Me)
        Foundation = Nothing
        FoundationIndex = -1
        Ties = New TDBOutOfPlaneItemCollection
        FloorAmmors = New TDBOutOfPlaneItemCollection
        KinematicsGroups = New KinematicsGroupCollection
        FrictionRestraints = New TDBOutOfPlaneFrictionRestraintCollection
        AutoFrictionRestraints = True
        SingleStoreyKinematics = False
        AutoSingleStoreyKinematics = True
        AutoTopLoad = True
        TopLoad = 0

        OutOfPlaneRestraint = (w.Id <> 0)

        CreateDrawingObjects()
    End Sub

    ''' <summary>
    ''' Builds a trace from source. Regions gets a new collection refilled item by item. The other
    ''' collections, the points and AttachedDrawings are assigned straight from source. Among the
    ''' offsets only DeltaEx1 and DeltaEx2 are taken over; CopyDeltasFrom takes the full set.
    ''' </summary>
    Public Sub New(ByVal source As Trace)
        MyBase.New(source.model)
        wall = source.wall
        pt1 = source.pt1
        pt2 = source.pt2
        ZWall = source.ZWall
        IsNew = False
        nSlaveLevels = 0
        UpLevel = source.UpLevel
        DownLevel = source.DownLevel
        Format = source.Format
        Plumbing = source.Plumbing
        AttachedDrawings = source.AttachedDrawings

        InitPolygons()

        Regions = New TDBWallRegionCollection
        For Each r As TDBGeometryRegion In source.Regions
            Regions.Add(r, False, True)
        Next
        OtherTracesRegions = source.OtherTracesRegions
        GFrames = source.GFrames
        TympanumLine = source.TympanumLine
        Foundation = source.Foundation
        FoundationIndex = source.FoundationIndex
        Ties = source.Ties
        FloorAmmors = source.FloorAmmors
        KinematicsGroups = source.KinematicsGroups
        FrictionRestraints = source.FrictionRestraints
        AutoFrictionRestraints = source.AutoFrictionRestraints
        SingleStoreyKinematics = source.SingleStoreyKinematics
        AutoSingleStoreyKinematics = source.AutoSingleStoreyKinematics
        AutoTopLoad = source.AutoTopLoad
        TopLoad = source.TopLoad
        OutOfPlaneRestraint = source.OutOfPlaneRestraint

        CreateDrawingObjects()

        DeltaEx1 = source.DeltaEx1
        DeltaEx2 = source.DeltaEx2
    End Sub

    ''' <summary>
    ''' Index must be 0 or 1, the bounds of OutOfPlaneCheck_.
    ''' </summary>
    Default Public Property OutOfPlaneCheck(ByVal i As Integer) As OutOfPlaneCheckEnum
        Get
            Return OutOfPlaneCheck_(i)
        End Get
        Set(ByVal value As OutOfPlaneCheckEnum)
            OutOfPlaneCheck_(i) = value
        End Set
    End Property

    ''' <summary>
    ''' A swapped true value means the constructor exchanged the x corners, so the stones are
    ''' exchanged as well to keep cs1 at pt1. Passing the same stone twice shows a warning but is
    ''' still stored.
    ''' </summary>
    Public Sub SetCornerStones(cs1_ As CornerStone, cs2_ As CornerStone, swapped As Boolean)
        If cs1_ Is cs2_ Then
            ThemeManagementUI.ShowMessage.CustomBoxMsgs("Trace_err1", vbExclamation, "3DMacro")
        End If
        If swapped Then
            cs1 = cs2_
            cs2 = cs1_
        Else
            cs1 = cs1_
            cs2 = cs2_
        End If
    End Sub

    ''' <summary>
    ''' Prefers the plan distance between the corner stones. Without them it falls back to the local
    ''' x span. Example: pt1.x=100 and pt2.x=450 give 350.
    ''' </summary>
    Public Function Len() As Single
        If Not cs1 Is Nothing AndAlso Not cs2 Is Nothing Then
            Return UtilBase.DistanceBetween(cs1.Point.Point, cs2.Point.Point)
        ElseIf Not pt1 Is Nothing AndAlso Not pt2 Is Nothing Then
            Return Math.Abs(pt2.x - pt1.x)
        End If
    End Function

    ''' <summary>
    ''' Writes the trace as tagged fields between bracket markers. Optional data (levels, format,
    ''' tympanum line, foundation, collections with items) is written only when present, so
    ''' inSerialize must keep the defaults for absent tags.
    ''' </summary>
    Public Sub Serialize(ByVal nfile As System.IO.FileStream)
        FileUtilities.BDataFileBracketAdd(nfile)

        FileUtilities.BinaryWrite(nfile, BFILE_PT1_X, pt1.x)
        FileUtilities.BinaryWrite(nfile, BFILE_PT1_Y, pt1.y)
        FileUtilities.BinaryWrite(nfile, BFILE_PT2_X, pt2.x)
        FileUtilities.BinaryWrite(nfile, BFILE_PT2_Y, pt2.y)

        ' Only the indices are stored. inSerialize discards them and rebuilds the corner stones
        ' from pt1 and pt2, so the point tags must come first, as they do here.
        FileUtilities.BinaryWrite(nfile, BFILE_CORNERSTONE1, cs1.Index)
        FileUtilities.BinaryWrite(nfile, BFILE_CORNERSTONE2, cs2.Index)

        ' Coincident corner stones only trigger a warning naming the wall and the trace heights;
        ' saving goes on.
        If cs1 Is cs2 Then
            ThemeManagementUI.ShowMessage.ShowMsg(lang3dm.Language.GetFromDictionary("Trace", "Trace_Msg001") & Trim(Str(wall.Id)) & ":" & vbNewLine &
               lang3dm.Language.GetFromDictionary("Trace", "Trace_Msg002") & cs1.Point.ToString & "." & vbNewLine &
               lang3dm.Language.GetFromDictionary("Trace", "Trace_Msg003") & UtilBase.FormatUnits(pt1.y, DimensionalFiguresLibrary.dfLen, model.CurrentUnits) &
               lang3dm.Language.GetFromDictionary("Trace", "Trace_Msg004") & UtilBase.FormatUnits(pt2.y, DimensionalFiguresLibrary.dfLen, model.CurrentUnits),
               vbExclamation, "3DMacro", False, False, -1)
        End If

        FileUtilities.BinaryWrite(nfile, BFILE_Z_WALL, ZWall)

        ' Levels are stored by ModelIndex, and inSerialize looks them up with model.Levels(n). A
        ' missing tag lets the reader infer the level from the trace heights.
        If Not DownLevel Is Nothing Then
            FileUtilities.BinaryWrite(nfile, BFILE_DOWNLEVEL, DownLevel.ModelIndex)
        End If
        If Not UpLevel Is Nothing Then
            FileUtilities.BinaryWrite(nfile, BFILE_UPLEVEL, UpLevel.ModelIndex)
        End If
        If NoUpperLimit Then
            FileUtilities.BinaryWrite(nfile, BFILE_NOUPPERLIMIT, True)
        End If

        ' The count is written first so the reader knows how many nested region records follow.
        FileUtilities.BinaryWrite(nfile, BFILE_REGIONS, Regions.Count)
        For Each r As TDBGeometryRegion In Regions
            r.Serialize(nfile)
        Next

        FileUtilities.BinaryWrite(nfile, BFILE_FRAMES, GFrames.Count)
        For Each f As TDBGeometryFrame In GFrames
            f.Serialize(nfile, True)
        Next

        ' The format type must come before the index, because inSerialize uses the type already
        ' read to choose between panel and RC wall templates.
        If Not Format Is Nothing Then
            FileUtilities.BinaryWrite(nfile, BFILE_FORMATTYPE, CInt(Format.FormatType))
            FileUtilities.BinaryWrite(nfile, BFILE_FORMAT, Format.Index)
        End If
        If FramePlane Then FileUtilities.BinaryWrite(nfile, BFILE_FRAMEPLANE, FramePlane)
        FileUtilities.BinaryWrite(nfile, BFILE_PLUMBING, CInt(Plumbing))
        FileUtilities.BinaryWrite(nfile, BFILE_DISAX, Disax)
        FileUtilities.BinaryWrite(nfile, BFILE_DELTAMODEL, DeltaModel)
        FileUtilities.BinaryWrite(nfile, BFILE_DELTAEX1, DeltaEx1)
        FileUtilities.BinaryWrite(nfile, BFILE_DELTAEX2, DeltaEx2)
        FileUtilities.BinaryWrite(nfile, BFILE_DELTAA, DeltaA)
        FileUtilities.BinaryWrite(nfile, BFILE_DELTAB, DeltaB)
        FileUtilities.BinaryWrite(nfile, BFILE_DELTAEX1A, DeltaEx1A)
        FileUtilities.BinaryWrite(nfile, BFILE_DELTAEX1B, DeltaEx1B)
        FileUtilities.BinaryWrite(nfile, BFILE_DELTAEX2A, DeltaEx2A)
        FileUtilities.BinaryWrite(nfile, BFILE_DELTAEX2B, DeltaEx2B)
        FileUtilities.BinaryWrite(nfile, BFILE_DELTAOUTOFPLANE, DeltaOutOfPlane)
        FileUtilities.BinaryWrite(nfile, BFILE_THICKNESS, Thickness)

        ' After the tag, a placeholder integer 0 and six coordinates follow. The reader consumes
        ' the integer and ignores it.
        If Not TympanumLine Is Nothing Then
            FileUtilities.BinaryWrite(nfile, BFILE_TYMPANUMLINE, 0)
            FileUtilities.BinaryWrite(nfile, TympanumLine.p0.x)
            FileUtilities.BinaryWrite(nfile, TympanumLine.p0.y)
            FileUtilities.BinaryWrite(nfile, TympanumLine.p1.x)
            FileUtilities.BinaryWrite(nfile, TympanumLine.p1.y)
            FileUtilities.BinaryWrite(nfile, TympanumLine.p2.x)
            FileUtilities.BinaryWrite(nfile, TympanumLine.p2.y)
        End If
        If Not Foundation Is Nothing Then
            ' The foundation's WallIndex is stored under the restraint tag and comes back only as
            ' FoundationIndex, so the Foundation object itself must be resolved elsewhere after
            ' loading.
            FileUtilities.BinaryWrite(nfile, BFILE_RESTRAINT, Foundation.WallIndex)
        End If
        If Not Normal Is Nothing Then
            FileUtilities.BinaryWrite(nfile, BFILE_NORMAL, Normal)
        End If
        If Not Ties Is Nothing AndAlso Ties.Count > 0 Then
            FileUtilities.BinaryWrite(nfile, BFILE_TIES, Ties.Count)
            For Each tie As TDBTieOutOfPlaneItem In Ties
                tie.Serialize(nfile)
            Next
        End If
        If Not FloorAmmors Is Nothing AndAlso FloorAmmors.Count > 0 Then
            FileUtilities.BinaryWrite(nfile, BFILE_FLOORAMMORS, FloorAmmors.Count)
            For Each flammor As TDBFloorOutOfPlaneItem In FloorAmmors
                flammor.Serialize(nfile)
            Next
        End If

        If Not Strip Is Nothing Then
            FileUtilities.BinaryWrite(nfile, BFILE_STRIP, Strip.Index)
        End If

        FileUtilities.BinaryWrite(nfile, BFILE_OUTOFPLANERESTRAINT, OutOfPlaneRestraint)
        FileUtilities.BinaryWrite(nfile, BFILE_AUTOWINDEXPOSITION, AutoWindExposition)
        FileUtilities.BinaryWrite(nfile, BFILE_WINDEXPOSITION, CInt(WindExposition))
        If Not FrictionRestraints Is Nothing AndAlso FrictionRestraints.Count > 0 Then
            FileUtilities.BinaryWrite(nfile, BFILE_FRICTIONRESTRAINTS, FrictionRestraints.Count)
            For Each fr As TDBOutOfPlaneFrictionRestraint In FrictionRestraints
                fr.Serialize(nfile)
            Next
        End If
        FileUtilities.BinaryWrite(nfile, BFILE_AUTOFRICTIONRESTRAINTS, AutoFrictionRestraints)
        FileUtilities.BinaryWrite(nfile, BFILE_SINGLESTOREYKINEMATICS, SingleStoreyKinematics)
        FileUtilities.BinaryWrite(nfile, BFILE_AUTOSINGLESTOREYKINEMATICS, AutoSingleStoreyKinematics)
        FileUtilities.BinaryWrite(nfile, BFILE_AUTOTOPLOAD, AutoTopLoad)
        FileUtilities.BinaryWrite(nfile, BFILE_TOPLOAD, TopLoad)

        ' Each entry stores its model ID, then the menu item ID (1 when there is no menu item),
        ' then its own data. On reading, the second integer is passed to CreateVoidData as the
        ' type index.
        If Not ThirdPartyData Is Nothing AndAlso ThirdPartyData.Count > 0 Then
            FileUtilities.BinaryWrite(nfile, BFILE_THIRDPARTYDATA, ThirdPartyData.Count)
            For Each tpd As ThirdPartyData In ThirdPartyData
                FileUtilities.BinaryWrite(nfile, CInt(tpd.tpModel.GetID))
                If tpd.MenuItem Is Nothing Then
                    FileUtilities.BinaryWrite(nfile, 1)
                Else
                    FileUtilities.BinaryWrite(nfile, tpd.MenuItem.ID)
                End If
                tpd.Serialize(nfile)
            Next
        End If
        FileUtilities.BinaryWrite(nfile, BFILE_RHO, rho)

        FileUtilities.BDataFileBracketClose(nfile)
    End Sub

    ''' <summary>
    ''' Reads tags until the bracket close. pt1, pt2, the collections and wall must already exist,
    ''' as they do after the (Model, Surface) constructor. Afterwards it sorts the corners, infers
    ''' levels that were not stored and makes sure a TympanumLine exists.
    ''' </summary>
    Public Sub inSerialize(ByVal nfile As System.IO.FileStream)
        Dim cd As Byte
        Dim n As Integer
        Dim read_downlevel As Boolean = False
        Dim read_uplevel As Boolean = False
        Dim fmtType As formatType = formatType.MasonryPanel
        ' Cleared so that the final check can tell whether the file held a tympanum line. If it
        ' did not, a default one is built from this trace at the end.
        TympanumLine = Nothing

        FileUtilities.BFileCheckAdd(nfile)
        NoUpperLimit = False
        StripIndex = -1

        Do
            cd = BinRead.GetCode(nfile)
            Select Case cd
                Case BFILE_PT1_X : pt1.x = BinRead.GetSingle(nfile)
                Case BFILE_PT1_Y : pt1.y = BinRead.GetSingle(nfile)
                Case BFILE_PT2_X : pt2.x = BinRead.GetSingle(nfile)
                Case BFILE_PT2_Y : pt2.y = BinRead.GetSingle(nfile)
                ' The stored index is discarded. A corner stone is added or looked up in the model
                ' at pt1 converted to global coordinates, so the point tags must have been read
                ' before this tag.
                Case BFILE_CORNERSTONE1
                    BinRead.GetInteger(nfile)
                    cs1 = model.Elements.AddCornerStone(New TDBPoint(wall.GetReferenceSystem.ConvertToGlobal(pt1.GetAsVector3F)))
                Case BFILE_CORNERSTONE2
                    BinRead.GetInteger(nfile)
                    cs2 = model.Elements.AddCornerStone(New TDBPoint(wall.GetReferenceSystem.ConvertToGlobal(pt2.GetAsVector3F)))
                    If cs1 Is cs2 Then
                        ThemeManagementUI.ShowMessage.ShowMsg(lang3dm.Language.GetFromDictionary("Trace", "Trace_Msg005") & Trim(Str(wall.Id)) & ".", vbExclamation, "3DMacro", False, False, -1)
                    End If
                Case BFILE_Z_WALL : ZWall = BinRead.GetSingle(nfile)
                ' A negative index means no level. The read_ flags stop the later height-based
                ' inference from overriding a level that was stored explicitly.
                Case BFILE_DOWNLEVEL
                    n = BinRead.GetInteger(nfile)
                    If n >= 0 Then
                        DownLevel = model.Levels(n)
                        read_downlevel = True
                    End If
                Case BFILE_UPLEVEL
                    n = BinRead.GetInteger(nfile)
                    If n >= 0 Then
                        UpLevel = model.Levels(n)
                        read_uplevel = True
                    End If
                Case BFILE_NOUPPERLIMIT
                    NoUpperLimit = BinRead.GetBoolean(nfile)
                Case BFILE_REGIONS
                    n = BinRead.GetInteger(nfile)
                    For i As Integer = 1 To n
                        Dim r As TDBGeometryRegion
                        r = New TDBGeometryRegion(model)
                        r.inSerialize(nfile)
                        r.Trace = Me
                        Regions.Add(r, False, False)
                    Next
                Case BFILE_FRAMES
                    n = BinRead.GetInteger(nfile)
                    For i As Integer = 1 To n
                        Dim g As TDBGeometryFrame
                        g = New TDBGeometryFrame(model)
                        g.inSerialize(nfile)
                        g.Trace = Me
                        GFrames.Add(g)
                    Next

                ' fmtType defaults to MasonryPanel, so a file with only BFILE_FORMAT picks from
                ' PanelTemplates.
                Case BFILE_FORMATTYPE
                    fmtType = BinRead.GetInteger(nfile)
                Case BFILE_FORMAT
                    If fmtType = formatType.MasonryPanel Then
                        Dim t As Integer = BinRead.GetInteger(nfile)
                        ' An index past the end of the template list falls back to template 0, so
                        ' a file saved with more templates than the current model still loads.
                        Format = If(model.Elements.PanelTemplates.Count > t, model.Elements.PanelTemplates(t), model.Elements.PanelTemplates(0))
                    Else
                        Dim t As Integer = BinRead.GetInteger(nfile)
                        Format = If(model.Elements.RCWallTemplates.Count > t, model.Elements.RCWallTemplates(t), model.Elements.RCWallTemplates(0))
                    End If
                Case BFILE_FRAMEPLANE : FramePlane = BinRead.GetBoolean(nfile)
                Case BFILE_PLUMBING : Plumbing = BinRead.GetInteger(nfile)
                Case BFILE_DISAX : Disax = BinRead.GetSingle(nfile)
                Case BFILE_DELTAMODEL : DeltaModel = BinRead.GetSingle(nfile)
                Case BFILE_DELTAEX1 : DeltaEx1 = BinRead.GetSingle(nfile)
                Case BFILE_DELTAEX2 : DeltaEx2 = BinRead.GetSingle(nfile)
                Case BFILE_DELTAA : DeltaA = BinRead.GetSingle(nfile)
                Case BFILE_DELTAB : DeltaB = BinRead.GetSingle(nfile)
                Case BFILE_DELTAEX1A : DeltaEx1A = BinRead.GetSingle(nfile)
                Case BFILE_DELTAEX1B : DeltaEx1B = BinRead.GetSingle(nfile)
                Case BFILE_DELTAEX2A : DeltaEx2A = BinRead.GetSingle(nfile)
                Case BFILE_DELTAEX2B : DeltaEx2B = BinRead.GetSingle(nfile)
                Case BFILE_DELTAOUTOFPLANE : DeltaOutOfPlane = BinRead.GetSingle(nfile)
                Case BFILE_THICKNESS : Thickness = BinRead.GetSingle(nfile)

                Case BFILE_RESTRAINT : FoundationIndex = BinRead.GetInteger(nfile)
                Case BFILE_NORMAL : Normal = BinRead.GetVector3F(nfile)

                ' Discards the placeholder integer written by Serialize before reading the three
                ' points.
                Case BFILE_TYMPANUMLINE
                    Dim p0, p1, p2 As TDBPoint
                    BinRead.GetInteger(nfile)
                    p0 = New TDBPoint
                    p1 = New TDBPoint
                    p2 = New TDBPoint
                    p0.x = BinRead.GetSingle(nfile)
                    p0.y = BinRead.GetSingle(nfile)
                    p1.x = BinRead.GetSingle(nfile)
                    p1.y = BinRead.GetSingle(nfile)
                    p2.x = BinRead.GetSingle(nfile)
                    p2.y = BinRead.GetSingle(nfile)
                    TympanumLine = New TDBTympanumLine(Nothing, p0, p1, p2)

                Case BFILE_TIES
                    n = BinRead.GetInteger(nfile)
                    For i As Integer = 1 To n
                        Dim tie As TDBTieOutOfPlaneItem
                        tie = New TDBTieOutOfPlaneItem(model)
                        tie.inSerialize(nfile)
                        tie.Trace = Me
                        Ties.Add(tie)
                    Next
                Case BFILE_FLOORAMMORS
                    n = BinRead.GetInteger(nfile)
                    For i As Integer = 1 To n
                        Dim flammor As TDBFloorOutOfPlaneItem
                        flammor = New TDBFloorOutOfPlaneItem(model)
                        flammor.inSerialize(nfile)
                        FloorAmmors.Add(flammor)
                    Next
                Case BFILE_STRIP
                    StripIndex = BinRead.GetInteger(nfile)

                Case BFILE_AUTOWINDEXPOSITION
                    AutoWindExposition = BinRead.GetBoolean(nfile)
                Case BFILE_WINDEXPOSITION
                    WindExposition = BinRead.GetInteger(nfile)
                Case BFILE_OUTOFPLANERESTRAINT
                    OutOfPlaneRestraint = BinRead.GetBoolean(nfile)
                Case BFILE_FRICTIONRESTRAINTS
                    n = BinRead.GetInteger(nfile)
                    For i As Integer = 1 To n
                        ' Created with no owner and level and coefficient -1, then overwritten by
                        ' inSerialize.
                        Dim fr As New TDBOutOfPlaneFrictionRestraint(Nothing, -1, -1)
                        fr.inSerialize(nfile)
                        FrictionRestraints.Add(fr)
                    Next
                Case BFILE_AUTOFRICTIONRESTRAINTS
                    AutoFrictionRestraints = BinRead.GetBoolean(nfile)
                Case BFILE_SINGLESTOREYKINEMATICS
                    SingleStoreyKinematics = BinRead.GetBoolean(nfile)
                Case BFILE_AUTOSINGLESTOREYKINEMATICS
                    AutoSingleStoreyKinematics = BinRead.GetBoolean(nfile)
                Case BFILE_AUTOTOPLOAD
                    AutoTopLoad = BinRead.GetBoolean(nfile)
                Case BFILE_TOPLOAD
                    TopLoad = BinRead.GetSingle(nfile)
                ' The collection is created lazily on the first entry, so ThirdPartyData stays
                ' Nothing when the file holds none. tpModel must be found, because CreateVoidData
                ' is called on it directly.
                Case BFILE_THIRDPARTYDATA
                    Dim n1 As Integer = BinRead.GetInteger(nfile)
                    For i As Integer = 1 To n1
                        Dim tvpid As Integer = BinRead.GetInteger(nfile)
                        Dim tpModel As ThirdPartyModel = model.ThirdPartyModels.Find(tvpid)
                        Dim typeIndex As Integer = BinRead.GetInteger(nfile)
                        Dim tpd As ThirdPartyData = tpModel.CreateVoidData(typeIndex)
                        tpd.inSerialize(nfile)
                        If ThirdPartyData Is Nothing Then ThirdPartyData = New ThirdPartyDataCollection(Me)
                        ThirdPartyData.Add(tpd)
                    Next
                Case BFILE_RHO : rho = BinRead.GetSingle(nfile)
                ' The bracket close is the only exit from the loop.
                Case FileUtilities.BDATAFILE_BRACKET_CLOSE : Exit Do
                Case Else
                    ' An unknown tag raises error 200 instead of being skipped, so files carrying
                    ' newer tags don't load until this Select has a case for them.
                    Error 200
            End Select

        Loop

        ' Reads and discards one further code after the bracket close.
        BinRead.GetCode(nfile)

        ' Restores the pt1-lower-left order, whatever order the file stored the coordinates in.
        If pt1.x > pt2.x Then
            Dim a As Single
            a = pt1.x
            pt1.x = pt2.x
            pt2.x = a
        End If
        If pt1.y > pt2.y Then
            Dim a As Single
            a = pt1.y
            pt1.y = pt2.y
            pt2.y = a
        End If

        ' For walls other than Id 0 with no stored top level, the top level comes from pt2.y. An
        ' exact level match is taken as it is. Otherwise, if the highest level is at or above
        ' pt2.y, the nearest level above is chosen and pt2.y snaps up to it. If none is found, the
        ' trace keeps UpLevel Nothing and a warning is shown.
        If Not read_uplevel AndAlso wall.Id <> 0 Then
            'Warning se viene chiuso in un quota non esiste nel piano UpLevel
            Dim li As Integer

            li = model.Levels.FindLevel(pt2.y, False)
            If li < 0 Then
                Dim found As Boolean = False
                ' Example with levels at 300, 600 and 900 and pt2.y=700: scanning down, 900 is not
                ' below 700 but 600 is, so UpLevel becomes the level at 900 and pt2.y is raised to
                ' 900.
                If model.Levels(model.Levels.Count - 1).Level >= pt2.y Then
                    For i As Integer = model.Levels.Count - 1 To 0 Step -1
                        If model.Levels(i).Level < pt2.y Then
                            UpLevel = model.Levels(i + 1)
                            ThemeManagementUI.ShowMessage.CustomBoxMsgs("Trace_notfoundlevel1", vbExclamation, lang3dm.Language.GetString("Trace_notfoundlevel1title", wall.Id), pt2.y, UpLevel.Level)
                            pt2.y = UpLevel.Level
                            found = True
                            Exit For
                        End If
                    Next
                End If
                If Not found Then
                    ThemeManagementUI.ShowMessage.CustomBoxMsgs("Trace_notfoundlevel2", vbExclamation, lang3dm.Language.GetString("Trace_notfoundlevel1title", wall.Id), pt2.y)
                    UpLevel = Nothing
                End If
            Else
                UpLevel = model.Levels(li)
            End If
        End If

        'Warning imposta il DownLevel alla quota inferiore baseLevel<ytrace<qinferiore
        If Not read_downlevel AndAlso wall.Id > 0 Then
            Dim li As Integer

            ' Applies only to walls with a positive Id. A height equal to the base level keeps
            ' DownLevel Nothing. Otherwise the level just below pt1.y is used and pt1.y snaps down
            ' to it, or the trace drops to the base level when pt1.y is below the first level.
            li = model.Levels.FindLevel(pt1.y, False)
            If li < 0 Then
                If model.BaseLevel = pt1.y Then
                    DownLevel = Nothing
                Else
                    ' A height under the base level shows its own warning. The scan below then
                    ' meets the first level above pt1.y at index 0 and resets pt1.y to the base
                    ' level with a second message.
                    If pt1.y < model.BaseLevel Then
                        ThemeManagementUI.ShowMessage.CustomBoxMsgs("Trace_notfoundlevel4", vbExclamation, lang3dm.Language.GetString("Trace_notfoundlevel1title", wall.Id), pt1.y)
                        DownLevel = Nothing
                    End If

                    Dim found As Boolean = False
                    ' Example with levels at 300 and 600, base 0 and pt1.y=450: index 0 (300) is
                    ' not above 450, index 1 (600) is, so DownLevel is the level at 300 and pt1.y
                    ' drops to 300. With pt1.y=100, index 0 already matches, so the trace starts
                    ' at the base.
                    For i As Integer = 0 To model.Levels.Count - 1
                        If model.Levels(i).Level > pt1.y Then
                            If i > 0 Then
                                DownLevel = model.Levels(i - 1)
                                ThemeManagementUI.ShowMessage.CustomBoxMsgs("Trace_notfoundlevel3", vbExclamation, lang3dm.Language.GetString("Trace_notfoundlevel1title", wall.Id), pt1.y, DownLevel.Level)
                                pt1.y = DownLevel.Level
                            Else
                                DownLevel = Nothing
                                pt1.y = model.BaseLevel
                                ThemeManagementUI.ShowMessage.CustomBoxMsgs("Trace_notfoundlevel5", vbExclamation, lang3dm.Language.GetString("Trace_notfoundlevel1title", wall.Id), pt1.y)
                            End If
                            found = True
                            Exit For
                        End If
                    Next
                    If Not found Then
                        ThemeManagementUI.ShowMessage.CustomBoxMsgs("Trace_notfoundlevel6", vbExclamation, lang3dm.Language.GetString("Trace_notfoundlevel1title", wall.Id), pt1.y)
                        DownLevel = Nothing
                    End If
                End If
            Else
                DownLevel = model.Levels(li)
            End If
        End If
        ' A file without a tympanum tag gets a default line derived from this trace.
        If TympanumLine Is Nothing Then
            TympanumLine = New TDBTympanumLine(Nothing, Me)
        End If
    End Sub

    ''' <summary>
    ''' Level band i runs from the previous level, or from the base for i=0, up to Levels(i).Level.
    ''' With both nodes, both heights must lie in the closed band. Otherwise only the lower height
    ''' is tested, in a band that is half-open at the top. Example: band 300 to 600 with the trace
    ''' from 600 to 900 fails in both modes.
    ''' </summary>
    Public Function IsInLevel(i As Integer, Optional ByVal bothNodes As Boolean = True) As Boolean
        Dim ytop, ybottom As Single
        Dim y0 As Single

        ytop = model.Levels(i).Level
        If i = 0 Then
            ybottom = model.BaseLevel
        Else
            ybottom = model.Levels(i - 1).Level
        End If

        If bothNodes Then
            If ybottom <= pt1.y AndAlso pt1.y <= ytop AndAlso ybottom <= pt2.y AndAlso pt2.y <= ytop Then
                Return True
            Else
                Return False
            End If
        Else
            y0 = Math.Min(pt1.y, pt2.y)
            If ybottom <= y0 AndAlso y0 < ytop Then
                Return True
            Else
                Return False
            End If

        End If
    End Function


    ''' <summary>
    ''' True when q lies in the half-open range above the lower height and up to the upper height,
    ''' whatever order pt1 and pt2 are in.
    ''' </summary>
    Public Function ContainsLevel2(q As Single) As Boolean
        Return GetMinimumLevel() < q And q <= GetMaximumLevel()
    End Function

    ''' <summary>
    ''' Assumes pt1 is the lower corner. An open-topped trace accepts any q at or above its base.
    ''' Otherwise the base is excluded unless equalsToMin is set. Example: with pt1.y=0 and
    ''' pt2.y=300, q=0 is accepted only with equalsToMin.
    ''' </summary>
    Public Function ContainsLevel(q As Single, Optional equalsToMin As Boolean = False) As Boolean
        If NoUpperLimit Then
            If pt1.y <= q Then
                Return True
            Else
                Return False
            End If
        End If
        If equalsToMin Then
            Return pt1.y <= q And pt2.y >= q
        Else
            Return pt1.y < q And pt2.y >= q
        End If

    End Function

    ''' <summary>
    ''' Every node must lie inside the rectangle within a loose tolerance of 5 local units.
    ''' ContainsOne instead accepts an element when any single node is inside within 0.5.
    ''' </summary>
    Public Function Contains(e As WallElement) As Boolean
        For i As Integer = 0 To e.nNodes - 1
            If Not Contains(e.Node(i), e.Wall, 5) Then Return False
        Next i
        Return True
    End Function

    Public Function ContainsOne(e As WallElement) As Boolean
        For i As Integer = 0 To e.nNodes - 1
            If Contains(e.Node(i), e.Wall, 0.5) Then Return True
        Next i
        Return False
    End Function

    ''' <summary>
    ''' An element sits on the upper edge when at least two nodes are on it and every other node is
    ''' inside within tolerance 6. node1 and node2 return the first two nodes found on the edge.
    ''' </summary>
    Public Function IsUpperBound(e As WallElement, ByRef node1 As Node, ByRef node2 As Node) As Boolean
        If NoUpperLimit Then Return True

        node1 = Nothing
        node2 = Nothing
        For i As Integer = 0 To e.nNodes - 1
            If IsUpperBound(e.Node(i), e.Wall) Then
                If node1 Is Nothing Then
                    node1 = e.Node(i)
                ElseIf node2 Is Nothing Then
                    node2 = e.Node(i)
                End If
            ElseIf Not Contains(e.Node(i), e.Wall, 6) Then
                Return False
            End If
        Next i
        If node1 Is Nothing Then Return False
        If node2 Is Nothing Then Return False
        Return True
    End Function

    ''' <summary>
    ''' Like IsUpperBound, but against the lower edge. Nodes off the edge must pass Contains with
    ''' its default 0.5 tolerance, and node2 must be a different object from node1.
    ''' </summary>
    Public Function IsLowerBound(e As WallElement, ByRef node1 As Node, ByRef node2 As Node) As Boolean
        node1 = Nothing
        node2 = Nothing
        For i As Integer = 0 To e.nNodes - 1
            If IsLowerBound(e.Node(i), e.Wall) Then
                If node1 Is Nothing Then
                    node1 = e.Node(i)
                ElseIf node2 Is Nothing And Not e.Node(i) Is node1 Then
                    node2 = e.Node(i)
                End If
            ElseIf Not Contains(e.Node(i), e.Wall) Then
                Return False
            End If
        Next i
        If node1 Is Nothing Then Return False
        If node2 Is Nothing Then Return False
        Return True
    End Function

    ''' <summary>
    ''' Takes points that are already local and uses a 0.1 tolerance. ContainsOrIntersect below
    ''' accepts a region as soon as one point is inside.
    ''' </summary>
    Public Function Contains(r As TDBWallRegion) As Boolean
        For i As Integer = 0 To r.Points.Count - 1
            If Not Contains(r.Points(i).Point, 0.1) Then Return False
        Next i
        Return True
    End Function

    Public Function Contains(l As TDBObjectLine) As Boolean
        If Not Contains(l.p0.Point, 0.1) Then Return False
        If Not Contains(l.p1.Point, 0.1) Then Return False
        Return True
    End Function

    Public Function ContainsOrIntersect(r As TDBWallRegion) As Boolean
        For i As Integer = 0 To r.Points.Count - 1
            If Contains(r.Points(i).Point, 0.1) Then Return True
        Next i
        Return False
    End Function

    ''' <summary>
    ''' Converts the node from global to the wall's local frame, then tests the rectangle widened by
    ''' tol on every side. For an open-topped trace the upper test is dropped.
    ''' </summary>
    Public Function Contains(n As Node, w As Surface, Optional tol As Single = 0.5) As Boolean
        Dim v As Vector3F
        v = w.GetReferenceSystem.ConvertFromGlobal(n.GetAsVector3F)

        If NoUpperLimit Then
            If v.x + tol >= pt1.x And v.x - tol <= pt2.x And v.y + tol >= pt1.y Then Return True
        Else
            If v.x + tol >= pt1.x And v.x - tol <= pt2.x And v.y + tol >= pt1.y And v.y - tol <= pt2.y Then Return True
        End If
        Return False
    End Function

    Public Function Contains(v As Vector3F, w As Surface, Optional tol As Single = 0.5) As Boolean
        Dim t As Vector3F
        t = w.GetReferenceSystem.ConvertFromGlobal(v)

        If NoUpperLimit Then
            If t.x + tol >= pt1.x And t.x - tol <= pt2.x And t.y + tol >= pt1.y Then Return True
        Else
            If t.x + tol >= pt1.x And t.x - tol <= pt2.x And t.y + tol >= pt1.y And t.y - tol <= pt2.y Then Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Intersects the segment p0-p1 with the rectangle's edges in the order bottom, top, left,
    ''' right, and returns the number of hits. The top edge is skipped for an open-topped trace. The
    ''' first hit goes to int1. Later hits go to int2, so with more than two hits int2 holds the
    ''' last one.
    ''' </summary>
    Public Function Intersects(p0 As Vector2F, p1 As Vector2F, ByRef int1 As Vector2F, ByRef int2 As Vector2F) As Integer
        Dim super0, super1, super2, super3 As Boolean
        Dim int_1 As Vector2F
        Dim int_0 As Vector2F
        Dim int_3 As Vector2F
        Dim int_2 As Vector2F
        int_1 = UtilBase.Intersection(p0, p1, New Vector2F(pt1.x, pt1.y, 0, False), New Vector2F(pt2.x, pt1.y, 0, False), super0, 0.001)

        int_0 = Nothing
        If Not NoUpperLimit Then
            int_0 = UtilBase.Intersection(p0, p1, New Vector2F(pt1.x, pt2.y, 0, False), New Vector2F(pt2.x, pt2.y, 0, False), super1, 0.001)
        End If
        int_3 = UtilBase.Intersection(p0, p1, New Vector2F(pt1.x, pt1.y, 0, False), New Vector2F(pt1.x, pt2.y, 0, False), super2, 0.001)
        int_2 = UtilBase.Intersection(p0, p1, New Vector2F(pt2.x, pt1.y, 0, False), New Vector2F(pt2.x, pt2.y, 0, False), super3, 0.001)
        int1 = Nothing
        int2 = Nothing
        Dim n As Integer = 0
        ' super reports a collinear overlap with the edge. Such overlaps are not counted, because
        ' they give no single crossing point.
        If Not (int_1 Is Nothing) And Not super0 Then
            n += 1
            If (int1 Is Nothing) Then
                int1 = int_1
            Else
                int2 = int_1
            End If

        End If

        If Not (int_0 Is Nothing) And Not super1 Then
            n += 1
            If (int1 Is Nothing) Then
                int1 = int_0
            Else
                int2 = int_0
            End If
        End If

        If Not (int_3 Is Nothing) And Not super2 Then
            n += 1
            If (int1 Is Nothing) Then
                int1 = int_3
            Else
                int2 = int_3
            End If
        End If
        If Not (int_2 Is Nothing) And Not super3 Then
            n += 1
            If (int1 Is Nothing) Then int1 = int_2 Else int2 = int_2
        End If
        Return n
    End Function


    ''' <summary>
    ''' Uses the wall's MainReferenceSystem and a tolerance of 5. When tympanum points exist, the
    ''' upper edge is that polyline: the node qualifies if it is aligned with any consecutive pair
    ''' of points. An open-topped trace has no upper edge.
    ''' </summary>
    Public Function IsUpperBound(n As Node, w As Surface) As Boolean
        Dim tol As Single
        Dim v As Vector3F
        tol = 5
        v = w.MainReferenceSystem.ConvertFromGlobal(n.GetAsVector3F)
        If Not (TympanumPoints Is Nothing) AndAlso TympanumPoints.Count > 0 Then
            For i As Integer = 0 To TympanumPoints.Count - 2
                If UtilBase.IsAlignedWith(New TDBPoint(v).Point, TympanumPoints(i).Point, TympanumPoints(i + 1).Point, tol) = 1 Then
                    Return True
                End If
            Next
            Return False
        ElseIf NoUpperLimit Then
            Return False
        Else
            'first test for front node
            If n.IsOn(cs1) Or n.IsOn(cs2) Then
                ' A node on either corner stone is tested by height only, since it lies at the
                ' trace's x limits and small x errors must not reject it.
                If v.y + tol >= pt1.y And Math.Abs(v.y - pt2.y) < tol Then Return True
            ElseIf v.x + tol >= pt1.x And v.x - tol <= pt2.x And v.y + tol >= pt1.y And Math.Abs(v.y - pt2.y) < tol Then
                Return True
            End If

            Return False
        End If
    End Function

    ''' <summary>
    ''' Much tighter tolerance than the upper test (0.01). The node must be within the x span, no
    ''' higher than the top, and at pt1.y.
    ''' </summary>
    Public Function IsLowerBound(n As Node, w As Surface) As Boolean
        Dim tol As Single
        tol = 0.01
        Dim vertex As Vector3F
        vertex = w.MainReferenceSystem.ConvertFromGlobal(n.GetAsVector3F)
        If vertex.x + tol >= pt1.x And vertex.x - tol <= pt2.x And (vertex.y - tol) <= pt2.y And Math.Abs(vertex.y - pt1.y) < tol Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' For points that are already in local coordinates. The default tolerance of 0.1 is what the
    ''' region and line overloads pass.
    ''' </summary>
    Public Function Contains(p As Vector2F, Optional tol As Single = 0.1) As Boolean
        If NoUpperLimit Then
            If p.x + tol >= pt1.x And p.x - tol <= pt2.x And p.y + tol >= pt1.y Then Return True
        Else
            If p.x + tol >= pt1.x And p.x - tol <= pt2.x And p.y + tol >= pt1.y And p.y - tol <= pt2.y Then Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Stops at the first panel, body, frame or restraint of the wall that the matching Contains
    ''' overload accepts, so it can return before checking every collection.
    ''' </summary>
    Public Function HasElements(w As Surface) As Boolean
        For Each p As Panel In w.Elements.Panels
            If Contains(p) Then Return True
        Next p
        For Each b As Body In w.Elements.Bodies
            If Contains(b) Then Return True
        Next b
        For Each l As Frame In w.Elements.Frames
            If Contains(l) Then Return True
        Next l
        For Each r As Restraint In w.Elements.Restraints
            If Contains(r) Then Return True
        Next r
        Return False
    End Function

    ''' <summary>
    ''' Selection sort on a copy of the levels. Each pass takes the current minimum, marks its slot
    ''' as used with a sentinel and writes it back only if it differs from the last value written,
    ''' so duplicates collapse. Example: 300, 100, 300 becomes 100, 300 with nSlaveLevels=2.
    ''' </summary>
    Public Sub SortSlaveLevels()
        Dim i, j, k, imin As Integer
        Dim zmin As Single
        Dim zmax As Single
        Dim s() As Single

        If nSlaveLevels < 2 Then Exit Sub
        ' Used slots get twice the top height so that later passes don't pick them again as the
        ' minimum.
        zmax = pt2.y * 2
        ReDim s(nSlaveLevels - 1)
        For j = 0 To nSlaveLevels - 1
            s(j) = SlaveLevels(j)
        Next j

        k = 0
        For i = 0 To nSlaveLevels - 1
            zmin = s(0)
            imin = 0
            For j = 1 To nSlaveLevels - 1
                If s(j) < zmin Then
                    zmin = s(j)
                    imin = j
                End If
            Next j
            s(imin) = zmax
            If k = 0 Then
                SlaveLevels(k) = zmin
                k = k + 1
            Else
                If zmin <> SlaveLevels(k - 1) Then
                    SlaveLevels(k) = zmin
                    k = k + 1
                End If
            End If
        Next i
        nSlaveLevels = k
    End Sub

    ''' <summary>
    ''' Uses ZWall as local z for both corners, so V1 and V2 lie on the trace plane.
    ''' </summary>
    Public Sub UpdateGlobalsFromLocals()
        V1 = wall.GetReferenceSystem().ConvertToGlobal(New Vector3F(pt1.x, pt1.y, ZWall))
        V2 = wall.GetReferenceSystem().ConvertToGlobal(New Vector3F(pt2.x, pt2.y, ZWall))
    End Sub

    ''' <summary>
    ''' Takes ZWall from the first endpoint only. The z of V2 is ignored.
    ''' </summary>
    Public Sub UpdateLocalsFromGlobals()
        Dim r1, r2 As Vector3F
        r1 = wall.GetReferenceSystem().ConvertFromGlobal(V1)
        r2 = wall.GetReferenceSystem().ConvertFromGlobal(V2)
        pt1.x = r1.x
        pt1.y = r1.y
        ZWall = r1.z
        pt2.x = r2.x
        pt2.y = r2.y
    End Sub

    Public Function ConvertToGlobal(local As TDBPoint) As Vector3F
        ConvertToGlobal = ConvertToGlobal(local.Point)
    End Function

    Public Function ConvertToGlobal(local As Vector2F) As Vector3F
        ConvertToGlobal = wall.GetReferenceSystem.ConvertToGlobal(local.GetAsVector3F)
    End Function

    ''' <summary>
    ''' Maps a global point onto the trace's local x by linear interpolation along the corner
    ''' stones, using the plan axis along which they differ most. The returned y is the global z.
    ''' Example: cs1 (0,0), cs2 (400,100), pt1.x=0 and pt2.x=412 give x=200 → 206.
    ''' </summary>
    Public Function ConvertFromGlobal(glo As Vector3F) As TDBPoint
        Dim x, y, z As Single

        x = glo.x
        y = glo.y
        z = glo.z

        Dim xg As Single
        If Math.Abs(cs2.Point.x - cs1.Point.x) > Math.Abs(cs2.Point.y - cs1.Point.y) Then
            xg = pt1.x + (pt2.x - pt1.x) * (x - cs1.Point.x) / (cs2.Point.x - cs1.Point.x)
        Else
            xg = pt1.x + (pt2.x - pt1.x) * (y - cs1.Point.y) / (cs2.Point.y - cs1.Point.y)
        End If
        Return New TDBPoint(xg, z, 0, False)
    End Function

    ''' <summary>
    ''' Negates both heights. After this, pt1 is above pt2, which is why GetMinimumLevel and
    ''' GetMaximumLevel take min and max instead of reading pt1 and pt2.
    ''' </summary>
    Public Sub reflect()
        pt2.y = -pt2.y
        pt1.y = -pt1.y
    End Sub


    ''' <summary>
    ''' Loops backwards because each removal shrinks the collection being indexed. Only elements
    ''' whose Trace is this object are removed. GFrames is cleared at the end.
    ''' </summary>
    Public Sub RemoveAllElements()
        For i As Integer = wall.Elements.Panels.Count() - 1 To 0 Step -1
            Dim p As Panel = wall.Elements.Panels(i)
            If p.Trace Is Me Then wall.RemovePanel(p, True)
        Next

        For i As Integer = wall.Elements.Bodies.Count - 1 To 0 Step -1
            Dim p As Body = wall.Elements.Bodies(i)
            If p.Trace Is Me Then wall.RemoveBody(p, True)
        Next

        GFrames.Clear()
    End Sub

    ''' <summary>
    ''' Unit vector along the plan line built from the two corner-stone points. GetNormal crosses it
    ''' with the vertical axis to get the horizontal perpendicular.
    ''' </summary>
    Public Function GetVersor() As TDBPoint
        Dim t As TDBPoint = New TDBPoint(cs2.Point, cs1.Point)
        t.Normalize()
        Return t
    End Function

    Public Function GetNormal() As Vector3F
        Dim v1, v2 As Vector3F
        v1 = GetVersor.GetAsVector3F
        v2 = New Vector3F(0, 0, 1)
        Dim vn As New Vector3F
        vn.CrossProduct(v1, v2)
        Return vn
    End Function

    Public Sub RemoveRestraint()
    End Sub

    ''' <summary>
    ''' Both segments must share the same dominant axis. Then their slopes, taken as dy/dx or dx/dy,
    ''' must differ by at most 0.1. Example: (0,0)-(100,5) has slope 0.05, and a trace from (0,0) to
    ''' (400,0) has slope 0, so they count as aligned.
    ''' </summary>
    Public Function IsAlignedWith(p1 As TDBPoint, p2 As TDBPoint) As Boolean
        Dim tolerance As Single = 0.1

        If Math.Abs(p2.y - p1.y) < Math.Abs(p2.x - p1.x) Then
            If Math.Abs(cs2.Point.y - cs1.Point.y) > Math.Abs(cs2.Point.x - cs1.Point.x) Then
                Return False
            Else
                Dim a As Single
                a = (p2.y - p1.y) / (p2.x - p1.x)
                If Math.Abs((cs2.Point.y - cs1.Point.y) / (cs2.Point.x - cs1.Point.x) - a) <= tolerance Then
                    Return True
                Else
                    Return False
                End If
            End If
        Else
            If Math.Abs(cs2.Point.y - cs1.Point.y) < Math.Abs(cs2.Point.x - cs1.Point.x) Then
                Return False
            Else
                Dim a As Single
                a = (p2.x - p1.x) / (p2.y - p1.y)
                If Math.Abs((cs2.Point.x - cs1.Point.x) / (cs2.Point.y - cs1.Point.y) - a) <= tolerance Then
                    Return True
                Else
                    Return False
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' Rebuilds the top-edge profile from each regular, valid tympanum region. The points are the
    ''' left edge, the points at WidthC1 and WidthC2, and the right edge, each lowered from the
    ''' region's top by its height. The WidthC1&gt;0, WidthC2&gt;WidthC1 and right-edge checks avoid
    ''' repeated x positions.
    ''' </summary>
    Public Sub UpdateTympanumPoints()
        TympanumPoints = New TDBPointCollection

        For Each r As TDBGeometryRegion In Regions
            If r.IsFillRegular AndAlso r.IsValidTympanum Then
                If r.TympanumGeometry.WidthC1 > 0 Then
                    TympanumPoints.Add(New TDBPoint(r.UpLeft.x, r.UpLeft.y - r.TympanumGeometry.Heigth1, 0, False))
                End If

                TympanumPoints.Add(New TDBPoint(r.UpLeft.x + r.TympanumGeometry.WidthC1, r.UpLeft.y - r.TympanumGeometry.Heigth2, 0, False))

                If r.TympanumGeometry.WidthC2 > r.TympanumGeometry.WidthC1 Then
                    TympanumPoints.Add(New TDBPoint(r.UpLeft.x + r.TympanumGeometry.WidthC2, r.UpLeft.y - r.TympanumGeometry.Heigth2, 0, False))
                End If

                If r.UpRight.x > r.UpLeft.x + r.TympanumGeometry.WidthC2 Then
                    TympanumPoints.Add(New TDBPoint(r.UpRight.x, r.UpRight.y - r.TympanumGeometry.Heigth3, 0, False))
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Moves whichever corner currently holds the lower height. With equal heights, pt1 is moved.
    ''' SetMaximumLevel mirrors this for the upper corner.
    ''' </summary>
    Public Function SetMinimumLevel(ynew As Single)
        If GetMinimumLevel() = pt1.y Then
            pt1.y = ynew
        Else
            pt2.y = ynew
        End If
    End Function

    Public Function SetMaximumLevel(ynew As Single)
        If GetMaximumLevel() = pt2.y Then
            pt2.y = ynew
        Else
            pt1.y = ynew
        End If
    End Function

    Public Function GetMaximumLevel() As Single
        Return Math.Max(pt1.y, pt2.y)
    End Function

    Public Function GetMinimumLevel() As Single
        Return Math.Min(pt1.y, pt2.y)
    End Function

    ''' <summary>
    ''' Interpolates the profile height at x between the nearest tympanum point at or left of x and
    ''' the nearest point strictly right of it. Example: points (0,300) and (200,400) with x=50 give
    ''' d0=50, d1=150 and a height of 325. Without profile points it returns the flat top pt2.y.
    ''' </summary>
    Public Function GetMaximumLevel(x As Single) As Single
        If TympanumPoints Is Nothing Then Return pt2.y
        If TympanumPoints.Count = 0 Then Return pt2.y
        Dim d0 As Single
        Dim i0 As Integer
        d0 = -1
        i0 = -1
        For i As Integer = 0 To TympanumPoints.Count - 1
            Dim p As TDBPoint
            p = TympanumPoints(i)
            If p.x <= x Then
                If d0 < 0 Then
                    d0 = x - p.x
                    i0 = i
                ElseIf x - p.x < d0 Then
                    d0 = x - p.x
                    i0 = i
                End If
            End If
        Next i

        ' An exact hit returns the point's own height and avoids interpolating with a zero span.
        If d0 = 0 Then
            Return TympanumPoints(i0).y
        End If

        Dim d1 As Single
        Dim i1 As Integer
        d1 = -1
        i1 = -1
        For i As Integer = 0 To TympanumPoints.Count - 1
            Dim p As TDBPoint
            p = TympanumPoints(i)
            If p.x > x Then
                If d1 < 0 Then
                    d1 = p.x - x
                    i1 = i
                ElseIf p.x - x < d1 Then
                    d1 = p.x - x
                    i1 = i
                End If
            End If
        Next i

        ' When x lies outside the profile on one side, there is nothing to interpolate and the
        ' flat top is used.
        If i0 < 0 Or i1 < 0 Then
            Return pt2.y
        End If

        Return (TympanumPoints(i1).y - TympanumPoints(i0).y) * d0 / (d0 + d1) + TympanumPoints(i0).y
    End Function

    ''' <summary>
    ''' A trace counts as a tympanum when any profile point, or without points either end of the
    ''' tympanum line, differs from the flat top by more than 0.001.
    ''' </summary>
    Public Function IsTympanum() As Boolean
        Dim e As Single
        e = 0.001
        If TympanumPoints Is Nothing OrElse TympanumPoints.Count = 0 Then
            If TympanumLine Is Nothing Then Return False
            If Math.Abs(TympanumLine.p0.y - pt2.y) > e Then Return True
            If Math.Abs(TympanumLine.p2.y - pt2.y) > e Then Return True
            Return False
        Else
            For Each tp As TDBPoint In TympanumPoints
                If Math.Abs(tp.y - pt2.y) > e Then Return True
            Next
            Return False
        End If
    End Function

    ''' <summary>
    ''' Copies the offset set, plumbing and normal from another trace. Callers use it to make two
    ''' traces draw and compute with the same geometry.
    ''' </summary>
    Public Sub CopyDeltasFrom(tr As Trace)

        Plumbing = tr.Plumbing
        Disax = tr.Disax
        DeltaModel = tr.DeltaModel
        DeltaEx1 = tr.DeltaEx1
        DeltaEx2 = tr.DeltaEx2
        DeltaA = tr.DeltaA
        DeltaB = tr.DeltaB
        DeltaEx1A = tr.DeltaEx1A
        DeltaEx2A = tr.DeltaEx2A
        DeltaEx1B = tr.DeltaEx1B
        DeltaEx2B = tr.DeltaEx2B
        ' A new Vector3F instance is built from tr.Normal, so the two traces don't hold the same
        ' vector object.
        Normal = New Vector3F(tr.Normal)
    End Sub

    ''' <summary>
    ''' Finds the highest level band that fully contains this trace. If that band is the top one,
    ''' the trace is highest. Otherwise any other trace of the wall that overlaps it in plan and
    ''' sits in a higher band makes it not the highest.
    ''' </summary>
    Public Function IsHighestInWall() As Boolean
        Dim il As Integer

        For i As Integer = model.Levels.Count - 1 To 0 Step -1
            If IsInLevel(i) Then
                il = i
                Exit For
            End If
        Next

        If il = model.Levels.Count - 1 Then
            Return True
        End If

        For Each tr As Trace In wall.Traces
            If Not tr Is Me AndAlso tr.PlanCorresponds(Me) Then
                For i As Integer = il + 1 To model.Levels.Count - 1
                    If tr.IsInLevel(i) Then
                        Return False
                    End If
                Next
            End If
        Next

        Return True
    End Function

    ''' <summary>
    ''' Overlap test on the local x ranges: either a shared endpoint x, or one of the other trace's
    ''' endpoints strictly inside this range. Example: this 0 to 400 and other 100 to 300 match
    ''' because 100 lies inside.
    ''' </summary>
    Public Function PlanCorresponds(other As Trace) As Boolean
        If pt1.x = other.pt1.x Then Return True
        If pt2.x = other.pt2.x Then Return True
        If pt1.x < other.pt1.x And pt2.x > other.pt1.x Then Return True
        If pt1.x < other.pt2.x And pt2.x > other.pt2.x Then Return True
        Return False
    End Function

    ''' <summary>
    ''' Takes the plan line's tie items and points each one back to this trace. Tie-driven members
    ''' such as UpdatePolygons then find them through Trace.
    ''' </summary>
    Public Sub SetTies(pl As TDBPlanLine)
        Ties = New TDBOutOfPlaneItemCollection
        If Not pl.Ties Is Nothing Then
            For Each tie As TDBTieOutOfPlaneItem In pl.Ties
                tie.Trace = Me
                Ties.Add(tie)
            Next
        End If
    End Sub
    ''' <summary>
    ''' Only FloorAmmors is rebuilt here, and unlike SetTies no back-reference is set on the items.
    ''' </summary>
    Public Sub SetFloorAmmors(pl As TDBPlanLine)
        FloorAmmors = New TDBOutOfPlaneItemCollection
        If Not pl.FloorAmmors Is Nothing Then
            For Each flammor As TDBFloorOutOfPlaneItem In pl.FloorAmmors
                FloorAmmors.Add(flammor)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Leaves ThirdPartyData as Nothing when the plan line has none, matching the lazy creation in
    ''' inSerialize.
    ''' </summary>
    Public Sub SetThirdPartyData(pl As TDBPlanLine)
        ThirdPartyData = Nothing
        If Not pl.ThirdPartyData Is Nothing Then
            ThirdPartyData = New ThirdPartyDataCollection(Me)
            For Each tpd As ThirdPartyData In pl.ThirdPartyData
                ThirdPartyData.Add(tpd)
            Next
        End If
    End Sub

    Public Sub SetKinematicGroups(pl As TDBPlanLine)
        KinematicsGroups = New KinematicsGroupCollection

        If Not pl.KinematicsGroups Is Nothing Then
            For Each kg As KinematicsGroup In pl.KinematicsGroups
                KinematicsGroups.Add(kg)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Friction restraints are rebuilt as new objects from the level and coefficient, with no
    ''' owner. The automatic flags and the top load are taken directly from the plan line.
    ''' </summary>
    Public Sub SetOutOfPlaneInfo(pl As TDBPlanLine)
        FrictionRestraints = New TDBOutOfPlaneFrictionRestraintCollection
        If Not pl.FrictionRestraints Is Nothing Then
            For Each fr As TDBOutOfPlaneFrictionRestraint In pl.FrictionRestraints
                FrictionRestraints.Add(New TDBOutOfPlaneFrictionRestraint(Nothing, fr.Level, fr.Coefficient))
            Next
        End If
        AutoFrictionRestraints = pl.AutoFrictionRestraints
        SingleStoreyKinematics = pl.SingleStoreyKinematics
        AutoSingleStoreyKinematics = pl.AutoSingleStoreyKinematics
        AutoTopLoad = pl.AutoTopLoad
        TopLoad = pl.TopLoad
    End Sub

    ''' <summary>
    ''' Allocates polygon slots: one for the face, one per tie and one more that UpdatePolygons
    ''' fills with the base soil strip. AttachedDrawings must already exist. Custom planes get their
    ''' own polygons from InitPolygon.
    ''' </summary>
    Sub InitPolygons()
        '0    per lo spessore di piano
        '1.. un poligono per ogni tie
        Dim n As Integer = 2
        If Not Ties Is Nothing Then n += Ties.Count
        BasePolygon = -1

        AttachedDrawings.InitFaces(n, _3DMCore.Polygon.WhatsInSourceElementType.TraceTieKey, 4, System.Drawing.Color.White, System.Drawing.Color.Black, False)
        AttachedDrawings.Polygon(0).WhatsInSourceElement = _3DMCore.Polygon.WhatsInSourceElementType.ElementDrawing
        If Not CustomPlanes Is Nothing AndAlso CustomPlanes.Count > 0 Then
            For Each cp As CustomPlane In CustomPlanes

                cp.InitPolygon(model)
            Next cp
        End If

    End Sub

    ''' <summary>
    ''' Fills the polygons allocated by InitPolygons. When the computational model is hidden, it
    ''' draws the face and the tie keys. Then it draws the base soil strip for the lowest trace on
    ''' the base level, and then the custom planes. Plan xy comes from the corner stones, and height
    ''' from the trace corners.
    ''' </summary>
    Sub UpdatePolygons()
        Dim n As Integer
        Dim x(), y(), z() As Single
        Dim resizeUnit As Single
        Dim tiex0, cornerL, tendinel, directe, pole, footcurve, foot As Single

        ' Walls with Id 0 have no polygons drawn.
        If wall.Id = 0 Then Exit Sub
        n = 0

        ReDim x(3)
        ReDim y(3)
        ReDim z(3)

        'x1 trace points 
        ' [P1]-----[2---1]----[P2]

        If Not model.ShowComputationalModel Then
            ' With resizeUnit 0, dt becomes a zero vector, so the face spans exactly from cs1 to
            ' cs2. A non-zero value would lengthen it at both ends.
            resizeUnit = 0
            Dim dt As TDBPoint
            Dim dx, dy, dm As Single

            dt = New TDBPoint(cs2.Point, cs1.Point)
            dt.Normalize()
            dt.MultiplyBy(resizeUnit)

            ' The face is shifted along Normal by -DeltaModel. Its four corners run cs1-bottom,
            ' cs2-bottom, cs2-top, cs1-top.
            dm = -DeltaModel
            dx = pt2.x - pt1.x + 2 * resizeUnit
            dy = pt2.y - pt1.y

            'face on y-
            'm=-Deltamodel
            x(0) = cs1.Point.x + Normal.x * dm - dt.x
            y(0) = cs1.Point.y + Normal.y * dm - dt.y
            z(0) = pt1.y + Normal.z * dm

            x(1) = cs2.Point.x + Normal.x * dm + dt.x
            y(1) = cs2.Point.y + Normal.y * dm + dt.y
            z(1) = pt1.y + Normal.z * dm

            x(2) = cs2.Point.x + Normal.x * dm + dt.x
            y(2) = cs2.Point.y + Normal.y * dm + dt.y
            z(2) = pt2.y + Normal.z * dm

            x(3) = cs1.Point.x + Normal.x * dm - dt.x
            y(3) = cs1.Point.y + Normal.y * dm - dt.y
            z(3) = pt2.y + Normal.z * dm

            AttachedDrawings.Polygon(n).Update(x, y, z, dx, dy, Normal,
                                               model.UI.DXView.textures(9), dxi.DXiView.MaterialEnum.RCFilling, Nothing,
                                               False, False, Nothing, False, 100, True, True)
            n += 1

            ' Tie key dimensions. The drawing positions are placed along the tie at cumulative
            ' offsets: +10, then -200, -210, -230, -238 and -252. The drawn radius is 5 times the
            ' section radius.
            tiex0 = 5
            tendinel = 10
            cornerL = 200
            directe = 10
            pole = 20
            footcurve = 8
            foot = 14
            If Not Ties Is Nothing Then
                For Each tie As TDBTieOutOfPlaneItem In Ties
                    tie.GetKeyVertices(x, y, z)

                    ' A tie only gets a polygon if a slot was allocated for it. Ties added after
                    ' InitPolygons ran are skipped until it runs again.
                    If AttachedDrawings.nPolygons > n Then
                        AttachedDrawings.Polygon(n).Update(x, y, z, dx, dy, Normal, model.UI.DXView.textures(10),
                                                           dxi.DXiView.MaterialEnum.RCFilling, Nothing, False, False, Nothing, False, 100, True, True)
                        AttachedDrawings.Polygon(n).SourceTie = tie
                        tie.DrawingP0 = tie.GetKeyPosition(0, tendinel, 0)
                        tie.DrawingP1 = tie.GetKeyPosition(0, -cornerL, 0)
                        tie.DrawingP2 = tie.GetKeyPosition(0, -cornerL - directe, 0)
                        tie.DrawingP3 = tie.GetKeyPosition(0, -cornerL - directe - pole, 0)
                        tie.DrawingP4 = tie.GetKeyPosition(0, -cornerL - directe - pole - footcurve, 0)
                        tie.DrawingP5 = tie.GetKeyPosition(0, -cornerL - directe - pole - footcurve - foot, 0)
                        tie.DrawingRadius = tie.Section.GetRadius * tiex0

                        n += 1
                    End If
                Next
            End If

        End If

        ' UpLevel must be set here because GetLevelDown is called on it. The strip lies 1 unit
        ' above pt1.y, between the offsets DeltaA and DeltaB on the -Normal side.
        If IsLowest() AndAlso UpLevel.GetLevelDown = model.BaseLevel Then
            Dim y1 As Single = 1
            x(0) = cs1.Point.x - Normal.x * DeltaA
            y(0) = cs1.Point.y - Normal.y * DeltaA
            z(0) = pt1.y + y1

            x(1) = cs2.Point.x - Normal.x * DeltaA
            y(1) = cs2.Point.y - Normal.y * DeltaA
            z(1) = pt1.y + y1

            x(2) = cs2.Point.x - Normal.x * DeltaB
            y(2) = cs2.Point.y - Normal.y * DeltaB
            z(2) = pt1.y + y1

            x(3) = cs1.Point.x - Normal.x * DeltaB
            y(3) = cs1.Point.y - Normal.y * DeltaB
            z(3) = pt1.y + y1

            AttachedDrawings.Polygon(n).Update(x, y, z, 1, 1, Normal, Nothing,
                                               dxi.DXiView.MaterialEnum.RegionSoil, Nothing, False,
                                               model.ViewOptions.IncludeHiddenWallsInZoom, Nothing, False, 100, True, True)
            BasePolygon = n
            n += 1
        Else
            BasePolygon = -1
        End If
        UpdateCustomPlanesPolygons()
    End Sub

    ''' <summary>
    ''' Sums the weight of this trace's panels and bodies between z0 and z1. With XInterval, only
    ''' panels are limited to x0 to x1. Every element with a positive weight is added to Panels, so
    ''' callers must pass a collection. MaxWeightPanel keeps the heaviest element and stays
    ''' unchanged when none weighs more than zero.
    ''' </summary>
    Public Function GetWeight(z0 As Single, z1 As Single, Optional ByRef MaxWeightPanel As FaceElement = Nothing,
                              Optional XInterval As Boolean = False, Optional x0 As Single = 0, Optional x1 As Single = 0,
                              Optional Panels As FaceElementCollection = Nothing) As Single
        Dim w, wmax, wj As Single
        w = 0
        wmax = 0

        If XInterval Then
            For Each p As Panel In wall.Elements.Panels

                If p.Trace Is Me Then
                    wj = p.GetWeight(z0, z1, x0, x1)
                    w += wj
                    If wj > 0 Then
                        Panels.Add(p)
                    End If
                    If wj > wmax Then
                        wmax = wj
                        MaxWeightPanel = p
                    End If
                End If
            Next p
        Else
            For Each p As Panel In wall.Elements.Panels
                If p.Trace Is Me Then
                    wj = p.GetWeight(z0, z1)
                    w += wj
                    If wj > 0 Then
                        Panels.Add(p)
                    End If
                    If wj > wmax Then
                        wmax = wj
                        MaxWeightPanel = p
                    End If
                End If
            Next p
        End If

        For Each b As Body In wall.Elements.Bodies
            If b.Trace Is Me Then
                wj = b.GetWeight(z0, z1)
                w += wj
                If wj > 0 Then
                    Panels.Add(b)
                End If
                If wj > wmax Then
                    wmax = wj
                    MaxWeightPanel = b
                End If
            End If
        Next b

        Return w
    End Function

    ''' <summary>
    ''' Sums the volume of this trace's panels and bodies and outputs volume-weighted averages of
    ''' zWall and thickness. Example: 2 units of volume at z 10 plus 1 at z 40 give zwall_ave 20.
    ''' When the total is zero, both outputs keep the caller's values.
    ''' </summary>
    Public Function GetVolume(z0 As Single, z1 As Single, Optional XInterval As Boolean = False, Optional x0 As Single = 0,
                              Optional x1 As Single = 0, Optional ByRef zwall_ave As Single = 0, Optional ByRef tk_ave As Single = 0) As Single
        Dim v, vj, z_total, tk_total As Single
        v = 0
        z_total = 0
        tk_total = 0

        If XInterval Then
            For Each p As Panel In wall.Elements.Panels
                If p.Trace Is Me Then
                    vj = p.GetVolume(z0, z1, x0, x1)
                    If vj > 0 Then
                        z_total += vj * p.zWall
                        tk_total += vj * p.GetThickness
                    End If
                    v += vj
                End If
            Next p
        Else
            For Each p As Panel In wall.Elements.Panels
                If p.Trace Is Me Then
                    vj = p.GetVolume(z0, z1)
                    If vj > 0 Then
                        z_total += vj * p.zWall
                        tk_total += vj * p.GetThickness
                    End If
                    v += vj
                End If
            Next p
        End If

        For Each b As Body In wall.Elements.Bodies
            If b.Trace Is Me Then
                vj = b.GetVolume(z0, z1)
                If vj > 0 Then
                    z_total += vj * b.zWall
                    tk_total += vj * b.GetThickness
                End If
                v += vj
            End If
        Next b

        If v > 0 Then
            zwall_ave = z_total / v
            tk_ave = tk_total / v
        End If

        Return v
    End Function

    ''' <summary>
    ''' Places the arrow at the midpoint between the plan line's offset points 0a and 1b, scaled to
    ''' 100, pointing along +Normal. The Right variant points along -Normal, and Both sets the two
    ''' arrows for slot ii.
    ''' </summary>
    Public Sub SetOutOfPlaneArrowLeft(ii As Integer, pl As TDBPlanLine)
        Dim a As New TDBArrow(Nothing, New TDBPoint(0.5 * (pl.OffsetPoint0a.x + pl.OffsetPoint1b.x), 0.5 * (pl.OffsetPoint0a.y + pl.OffsetPoint1b.y), 0, False), 0, False, 1)
        a.ScaleTo(100)
        a.SetDirection(New TDBPoint(Normal.MultipliedBy(1).GetAsVector2F))
        OutOfPlaneArrowLeft(ii) = a
    End Sub

    Public Sub SetOutOfPlaneArrowRight(ii As Integer, pl As TDBPlanLine)
        Dim a As New TDBArrow(Nothing, New TDBPoint(0.5 * (pl.OffsetPoint0a.x + pl.OffsetPoint1b.x), 0.5 * (pl.OffsetPoint0a.y + pl.OffsetPoint1b.y), 0, False), 0, False, 1)
        a.ScaleTo(100)
        a.SetDirection(New TDBPoint(Normal.MultipliedBy(-1).GetAsVector2F))
        OutOfPlaneArrowRight(ii) = a
    End Sub

    Public Sub SetOutOfPlaneArrowBoth(ii As Integer, pl As TDBPlanLine)
        SetOutOfPlaneArrowLeft(ii, pl)
        SetOutOfPlaneArrowRight(ii, pl)
    End Sub

    ''' <summary>
    ''' Without a plan line, the arrow sits at the trace's mid x with DeltaModel as its second
    ''' coordinate.
    ''' </summary>
    Public Sub SetOutOfPlaneArrowLeft(ii As Integer)
        Dim a As New TDBArrow(Nothing, New TDBPoint(0.5 * (pt1.x + pt2.x), DeltaModel, 0, False), 0, False, 1)
        a.ScaleTo(100)
        a.SetDirection(New TDBPoint(Normal.MultipliedBy(1).GetAsVector2F))
        OutOfPlaneArrowLeft(ii) = a
    End Sub

    Public Sub SetOutOfPlaneArrowRight(ii As Integer)
        Dim a As New TDBArrow(Nothing, New TDBPoint(0.5 * (pt1.x + pt2.x), DeltaModel, 0, False), 0, False, 1)
        a.ScaleTo(100)
        a.SetDirection(New TDBPoint(Normal.MultipliedBy(-1).GetAsVector2F))
        OutOfPlaneArrowRight(ii) = a
    End Sub

    Public Sub SetOutOfPlaneArrowBoth(ii As Integer)
        SetOutOfPlaneArrowLeft(ii)
        SetOutOfPlaneArrowRight(ii)
    End Sub

    ''' <summary>
    ''' True when both traces have the same corner stones in either order, within the model
    ''' tolerance.
    ''' </summary>
    Public Function CorrespondsTo(tr As Trace)
        If tr.cs1.Point.IsCoincidentWith(cs1.Point, model.TDBTolerance) And tr.cs2.Point.IsCoincidentWith(cs2.Point, model.TDBTolerance) Then
            Return True
        ElseIf tr.cs2.Point.IsCoincidentWith(cs1.Point, model.TDBTolerance) And tr.cs1.Point.IsCoincidentWith(cs2.Point, model.TDBTolerance) Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' A trace without regions never counts as lowest. Otherwise any trace of the wall with
    ''' regions, the same plan segment and a lower base makes this one not the lowest.
    ''' </summary>
    Public Function IsLowest() As Boolean
        If Regions.Count = 0 Then Return False
        For Each tr As Trace In wall.Traces
            If tr.Regions.Count > 0 Then
                If CorrespondsTo(tr) Then
                    If pt1.y > tr.pt1.y Then Return False
                End If
            End If
        Next
        Return True
    End Function


    Public Property Plumbing() As TDBDrawingTool.PlumbingType
        Get
            Return Plumbing_
        End Get
        Set(ByVal value As TDBDrawingTool.PlumbingType)
            Plumbing_ = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the load only when every region refers to the same TerrainThrustLoad object.
    ''' Otherwise, or with no regions, it returns Nothing.
    ''' </summary>
    Function GetUniqueTerrainThrust() As TerrainThrustLoad
        Dim T As TerrainThrustLoad
        T = Nothing
        If Regions.Count > 0 Then
            T = CType(Regions(0), TDBGeometryRegion).TerrainThrustLoad
        End If
        If T Is Nothing Then Return Nothing

        For Each r As TDBGeometryRegion In Regions
            If Not T Is r.TerrainThrustLoad Then
                Return Nothing
            End If
        Next
        Return T
    End Function

    ''' <summary>
    ''' Creates the texture on the DirectX device in the managed pool. The plane runs from cs1 at
    ''' the trace base down to cs2 at deep units below it.
    ''' </summary>
    Public Sub AddCustomPlane(img As Drawing.Bitmap, deep As Single, b As Single, h As Single, Optional direct_mapping As Boolean = False)
        If CustomPlanes Is Nothing Then
            CustomPlanes = New CustomPlaneCollection
        End If
        Dim t As New dxi.TextureWithScale(Texture.FromBitmap(model.UI.DXView.device, img, Usage.None,
                                               Pool.Managed), b, h, 0, 0, direct_mapping)

        CustomPlanes.Add(New CustomPlane(model, New Vector3F(cs1.Point.x, cs1.Point.y, pt1.y),
                                                New Vector3F(cs2.Point.x, cs2.Point.y, pt1.y - deep), t))
    End Sub

    ''' <summary>
    ''' With updateCustomPlanes, each third-party model rebuilds this trace's planes first. The
    ''' polygons are then refreshed in either case.
    ''' </summary>
    Public Sub UpdateCustomPlanesPolygons(Optional updateCustomPlanes As Boolean = False)
        If updateCustomPlanes Then
            For Each tpm As ThirdPartyModel In model.ThirdPartyModels
                tpm.UpdateCustomPlanes(Me)
            Next
        End If

        If Not CustomPlanes Is Nothing Then
            For Each cp As CustomPlane In CustomPlanes
                cp.UpdatePolygons()
            Next cp
        End If
    End Sub

    ''' <summary>
    ''' Drawing depends on the model of the first third-party data entry allowing 3D drawing.
    ''' </summary>
    Public Sub DrawCustomPlanes()
        If Not ThirdPartyData Is Nothing AndAlso ThirdPartyData.Count <> 0 AndAlso ThirdPartyData(0).tpModel.GetDraw3D Then
            If Not CustomPlanes Is Nothing Then
                For Each cp As CustomPlane In CustomPlanes
                    model.UI.DXView.drawPolygon(cp.Polygon, MainModelDrawer.DrawingModeType.RenderFillings, True)
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Unlike CorrespondsTo, this accepts only the same orientation (cs1 on cs1) and uses a fixed
    ''' 0.01 tolerance.
    ''' </summary>
    Public Function HasCorrespondingTraces() As Boolean
        For Each tr As Trace In wall.Traces
            If Not tr Is Me Then
                If tr.cs1.Point.IsCoincidentWith(cs1.Point, 0.01) AndAlso
                   tr.cs2.Point.IsCoincidentWith(cs2.Point, 0.01) Then
                    Return True
                End If
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' The arrow is anchored at p0, its direction is set from the two points and it is scaled to
    ''' 50.
    ''' </summary>
    Public Sub NewArrow(p0 As TDBPoint, p1 As TDBPoint)
        Arrow = New TDBArrow(Parent, p0, 0, False, 1)
        Arrow.SetDirection(p1, p0)
        Arrow.ScaleTo(50)
    End Sub

    Public Function VariousFormat() As Boolean
        Return False
    End Function


    ''' <summary>
    ''' The tympanum can't be edited when another trace with a higher top level overlaps this one in
    ''' plan, within tolerance 1. Traces with no UpLevel are ignored.
    ''' </summary>
    Public Function IsTympanumEditable() As Boolean
        For Each tr As Trace In wall.Traces
            If Not tr Is Me AndAlso tr.UpLevel IsNot Nothing AndAlso UpLevel IsNot Nothing Then
                If tr.UpLevel.Level > UpLevel.Level Then
                    If UtilBase.LinesSuperposition(tr.cs1.Point.GetAsVector2F, tr.cs2.Point.GetAsVector2F, cs1.Point.GetAsVector2F, cs2.Point.GetAsVector2F, 1) <> 0 Then
                        Return False
                    End If
                End If
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' Follows FindLineAbove trace by trace, one level index higher at each step, until it returns
    ''' Nothing. FindLinesBelow walks downward the same way.
    ''' </summary>
    Public Function FindLinesAbove() As List(Of Trace)
        Dim l As New List(Of Trace)
        Dim t As Trace
        t = FindLineAbove()
        While t IsNot Nothing
            l.Add(t)
            t = t.FindLineAbove
        End While
        Return l
    End Function

    Public Function FindLinesBelow() As List(Of Trace)
        Dim l As New List(Of Trace)
        Dim t As Trace
        t = FindLineBelow()
        While t IsNot Nothing
            l.Add(t)
            t = t.FindLineBelow
        End While
        Return l
    End Function

    ''' <summary>
    ''' Locates this trace's top height in the level list and looks for a trace whose top is at the
    ''' next level and whose x range lies inside this one. The first match in wall order is
    ''' returned.
    ''' </summary>
    Public Function FindLineAbove() As Trace
        Dim i, j As Integer
        j = model.Levels.FindLevel(GetMaximumLevel, False)
        If j = model.Levels.Count - 1 Then Return Nothing

        i = j + 1
        For Each tr As Trace In wall.Traces
            If model.Levels.FindLevel(tr.GetMaximumLevel, False) = i AndAlso pt1.x <= tr.pt1.x And tr.pt1.x <= pt2.x And pt1.x <= tr.pt2.x And tr.pt2.x <= pt2.x Then
                Return tr
            End If
        Next
        Return Nothing
    End Function

    Public Function FindLineBelow() As Trace
        Dim i, j As Integer

        j = model.Levels.FindLevel(GetMaximumLevel, False)
        If j = 0 Then Return Nothing

        i = j - 1
        For Each tr As Trace In wall.Traces
            If model.Levels.FindLevel(tr.GetMaximumLevel, False) = i AndAlso pt1.x <= tr.pt1.x And tr.pt1.x <= pt2.x And pt1.x <= tr.pt2.x And tr.pt2.x <= pt2.x Then
                Return tr
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Looks at restrained traces of other walls that share a corner stone with this trace within
    ''' tolerance 1. For each, the far endpoint is placed on one side of the trace line. Traces on
    ''' one side mark external, traces on the other mark internal, and both sides give both. With
    ''' none, it returns 0.
    ''' </summary>
    Public Function Classify() As PlanLineClassificationEnum
        Dim tol As Single
        Dim appartienea, appartieneb As List(Of Trace)

        tol = 1
        appartienea = New List(Of Trace)
        appartieneb = New List(Of Trace)

        Dim v0 As TDBPoint
        Dim n As TDBPoint
        v0 = New TDBPoint(cs2.Point, cs1.Point)

        ' n is perpendicular to the plan direction, so the sign of the dot product tells which
        ' side of the trace line a point lies on.
        n = New TDBPoint(v0.Point.Perpendicular)

        Dim isa, isb As Boolean
        isa = False
        isb = False

        For Each wa As Wall In model.Elements.Walls
            For Each itr As Trace In wa.Traces
                If Not itr Is Me Then
                    If itr.OutOfPlaneRestraint Then
                        If Not (itr.wall Is wall) Then

                            Dim c As ProClassifyEnum
                            ' Only the first shared-endpoint case that matches is evaluated for
                            ' each trace, since the tests are an ElseIf chain.
                            If itr.cs1.Point.IsCoincidentWith(cs1.Point, tol) Then
                                c = pro_classify(itr.cs2.Point, n)
                                If c = ProClassifyEnum.ProClassifyBayonet Then
                                    isb = True
                                    appartieneb.Add(itr)
                                ElseIf c = ProClassifyEnum.ProClassifyPoligonArea Then
                                    isa = True
                                    appartienea.Add(itr)
                                End If
                            ElseIf itr.cs2.Point.IsCoincidentWith(cs1.Point, tol) Then
                                c = pro_classify(itr.cs1.Point, n)
                                If c = ProClassifyEnum.ProClassifyBayonet Then
                                    isb = True
                                    appartieneb.Add(itr)
                                ElseIf c = ProClassifyEnum.ProClassifyPoligonArea Then
                                    isa = True
                                    appartienea.Add(itr)
                                End If
                            ElseIf itr.cs1.Point.IsCoincidentWith(cs2.Point, tol) Then
                                c = pro_classify(itr.cs2.Point, n)
                                If c = ProClassifyEnum.ProClassifyBayonet Then
                                    isb = True
                                    appartieneb.Add(itr)
                                ElseIf c = ProClassifyEnum.ProClassifyPoligonArea Then
                                    isa = True
                                    appartienea.Add(itr)
                                End If
                            ElseIf itr.cs2.Point.IsCoincidentWith(cs2.Point, tol) Then
                                c = pro_classify(itr.cs1.Point, n)
                                If c = ProClassifyEnum.ProClassifyBayonet Then
                                    isb = True
                                    appartieneb.Add(itr)
                                ElseIf c = ProClassifyEnum.ProClassifyPoligonArea Then
                                    isa = True
                                    appartienea.Add(itr)
                                End If
                            End If

                        End If
                    End If
                End If
            Next
        Next

        If (isa And isb) Then
            Return PlanLineClassificationEnum.both
        ElseIf (isb) Then
            Return PlanLineClassificationEnum.externalface
        ElseIf (isa) Then
            Return PlanLineClassificationEnum.internalface
        Else
            Return 0
        End If

    End Function

    ''' <summary>
    ''' Math.Sign gives only -1, 0 or 1, so the ±0.1 thresholds just separate the three signs.
    ''' Measuring from cs1 gives the same side even when the shared point is cs2, because both lie
    ''' on the trace line. A point on the line returns 0.
    ''' </summary>
    Private Function pro_classify(p As TDBPoint, n As TDBPoint) As ProClassifyEnum
        Dim t As Single

        t = Math.Sign(p.Point.Subtracted(cs1.Point.GetAsVector2F).ScalarProduct(n.Point))
        If t < -0.1 Then
            Return ProClassifyEnum.ProClassifyBayonet
        ElseIf t > 0.1 Then
            Return ProClassifyEnum.ProClassifyPoligonArea
        Else
            Return 0
        End If
    End Function

    ''' <summary>
    ''' both wins over everything. StandAlone and -1 are neutral and yield the other value. Two
    ''' equal values stay as they are, and two different concrete values merge into both.
    ''' </summary>
    Public Function CombineClassification(c1 As PlanLineClassificationEnum, c2 As PlanLineClassificationEnum) As PlanLineClassificationEnum
        If c1 = PlanLineClassificationEnum.both Or c2 = PlanLineClassificationEnum.both Then
            Return PlanLineClassificationEnum.both
        ElseIf c1 = PlanLineClassificationEnum.StandAlone Then
            Return c2
        ElseIf c2 = PlanLineClassificationEnum.StandAlone Then
            Return c1
        ElseIf c1 = c2 Then
            Return c1
        ElseIf c1 = -1 Then
            Return c2
        ElseIf c2 = -1 Then
            Return c1
        Else
            Return PlanLineClassificationEnum.both
        End If

    End Function

    ''' <summary>
    ''' Sorts each region's points and, for regular tympanum regions, sets the heights of Points(2)
    ''' and Points(3) from the tympanum line ends. p0 goes to whichever of the two has p0's x. The
    ''' global points are then recomputed and the line heights stored in the region's geometry.
    ''' </summary>
    Public Sub UpdateTympanumRegion()
        If TympanumLine IsNot Nothing Then
            For Each r As TDBGeometryRegion In Regions
                r.SortPoints()

                If r.IsFillRegular AndAlso r.IsTympanum Then

                    If r.Points(2).x = TympanumLine.p0.x Then
                        r.Points(2).y = TympanumLine.p0.y
                        r.Points(3).y = TympanumLine.p2.y
                    Else
                        r.Points(3).y = TympanumLine.p0.y
                        r.Points(2).y = TympanumLine.p2.y
                    End If
                    r.GlobalPoints(0) = wall.ConvertFromWBToGlobal(r.Points(0))
                    r.GlobalPoints(1) = wall.ConvertFromWBToGlobal(r.Points(1))
                    r.GlobalPoints(2) = wall.ConvertFromWBToGlobal(r.Points(2))
                    r.GlobalPoints(3) = wall.ConvertFromWBToGlobal(r.Points(3))
                    r.TympanumGeometry.Heigth1 = TympanumLine.p0.y
                    r.TympanumGeometry.Heigth2 = TympanumLine.p1.y
                    r.TympanumGeometry.Heigth3 = TympanumLine.p2.y
                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' Searches for a restrained trace on one side of this one. Rays perpendicular to the trace are
    ''' cast from points spaced along it, then a fan of tilted rays is cast from its midpoint. verse
    ''' flips the side, and dir returns the side direction that was used.
    ''' </summary>
    Public Function test_side(verse As Boolean, Optional ByRef dir As Vector2F = Nothing) As Boolean
        'dir orthogonal vector in entrant verse 
        Dim v, v_offset, u_offset, l_offset As Vector2F
        Dim dl As Single

        v = GetVersor.GetAsVector2F
        u_offset = v.Perpendicular
        dir = v.Perpendicular
        If verse Then u_offset.MultiplyBy(-1)
        If verse Then dir.MultiplyBy(-1)

        ' Example: Len 230 gives dl=50 and n=4, so rays start 50, 100 and 150 from cs1. The fan
        ' then uses 9 directions, each the perpendicular plus i/4 times half the trace length
        ' along it.
        dl = 50
        If Len() < dl Then dl = Len() / 2
        Dim n As Integer
        n = Int(Len() / dl)

        v_offset = New Vector2F(v)
        v_offset.MultiplyBy(dl)

        Dim p0 As New Vector2F(cs1.Point.GetAsVector2F)
        For i As Integer = 1 To n - 1
            p0.Sum(v_offset)
            If test_ray(p0, u_offset) Then
                Return True
            End If
        Next
        Dim pm, s As Vector2F
        pm = New Vector2F(v)
        l_offset = New Vector2F(v)
        pm.MultiplyBy(Len() / 2)
        pm.Sum(cs1.Point.GetAsVector2F)
        l_offset.MultiplyBy(Len() / 2)
        s = New Vector2F(0, 0, 0, False)
        For i As Integer = -n To n
            s = u_offset.Summed(l_offset.MultipliedBy(i / n))
            If test_ray(pm, s) Then
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Casts a ray 100000 units long. Only traces with out-of-plane restraint, the same UpLevel
    ''' object and a segment that meets this trace's segment are considered. A collinear overlap
    ''' with the ray does not count as a hit.
    ''' </summary>
    Private Function test_ray(p As Vector2F, n As Vector2F) As Boolean
        Dim l As Single
        Dim p1 As Vector2F
        Dim super As Boolean

        l = 100000
        p1 = New Vector2F(p)
        p1.Sum(n.MultipliedBy(l))
        For Each w As Wall In model.Elements.Walls
            For Each tr As Trace In w.Traces
                If Not tr Is Me AndAlso tr.OutOfPlaneRestraint Then
                    If tr.UpLevel Is UpLevel Then
                        If Not UtilBase.Intersection(cs1.Point.GetAsVector2F,
                                                     cs2.Point.GetAsVector2F,
                                                     tr.cs1.Point.GetAsVector2F,
                                                     tr.cs2.Point.GetAsVector2F,
                                                     super, 0.001) Is Nothing Then
                            Dim d As New Vector2F(tr.cs2.Point.GetAsVector2F, tr.cs1.Point.GetAsVector2F)
                            d.Normalize()
                            If Not UtilBase.Intersection(p, p1,
                                                         tr.cs1.Point.GetAsVector2F,
                                                         tr.cs2.Point.GetAsVector2F,
                                                         super, 0.001) Is Nothing And Not super Then
                                Return True
                            End If
                        End If
                    End If
                End If
            Next
        Next
        Return False
    End Function

    ''' <summary>
    ''' Label built from a fixed text and the two corner-stone points.
    ''' </summary>
    Public Function GetUndoInfo(ByVal PreFilteringContext As BaseLyr.BaseMain.PreFilterContextEnum) As String
        Return "Linea di pianta - [" & cs1.Point.ToString & "; " & cs2.Point.ToString & "]"
    End Function

    ''' <summary>
    ''' Xmin and Xmax return the local x bounds whatever order pt1 and pt2 are in.
    ''' </summary>
    Public Function Xmin() As Single
        Return UtilBase.Min(pt1.x, pt2.x)
    End Function

    Public Function Xmax() As Single
        Return UtilBase.Max(pt1.x, pt2.x)
    End Function
End Class
