' Models one wall axis in a floor plan and keeps its derived geometry in sync: the face lines for
' offsets A and B, the mid-plane and the model plane are computed from the two endpoints, from
' OffsetA/OffsetB (or Plumbing, DisAx and the format thickness) and from ModelPlane. They are
' stored as separate point objects that drawing, adjacency, hit tests and foundation/frame
' sketches read back. Geometry edits reach PostModifiedGeometry, which uses the wall admittance
' test and PositionChanged to decide how MeshOperation, FrameOperation and
' DetailedGeometricModificatons change. UpdateMeshLines and UpdateFramesMesh then rebuild the
' panel and frame subdivisions from the trace and from the neighbouring lines. Splitting,
' neighbour search across plans, wind-side tests and format pasting all depend on the offset
' points, so SetOffsets has to run again after endpoints or thickness change and before any of
' them is used.
Imports System.Drawing
Imports BaseLyr
Imports lang3dm
Imports ThemeManagementUI

' Unità fondamentale che costituisce una parete in pianta.
' Gli offset A e B rappresentano le facce del muro, il MidPlane il piano medio tra di esse.
'
' Muri paralleli appartenenti ad un singolo muro sono unificati in un'unica TDBPlanLine,
' associata al relativo PBWall.
''' <summary>
''' Offset, mid-plane and model-plane points are derived from p0, p1, OffsetA, OffsetB and
''' ModelPlane by SetOffsets and ModelPlaneModified. After moving an end, call those again.
''' </summary>
Public Class TDBPlanLine
    Inherits TDBObjectLine


    ''' <summary>
    ''' Corners of the wall rectangle. Index 0/1 is the endpoint and a/b the face. Drawing,
    ''' IsInterior and the foundation sketch walk them in the order 0a, 1a, 1b, 0b. SetOffsets()
    ''' replaces these objects with new ones, while the six-argument SetOffsets and CopyFrom assign
    ''' into the existing ones, so a reference held elsewhere follows only the second kind of
    ''' update.
    ''' </summary>
    Public OffsetPoint0a, OffsetPoint0b As TDBPoint
    Public OffsetPoint1a, OffsetPoint1b As TDBPoint
    Public MidPlanePoint0, MidPlanePoint1 As TDBPoint ' Medio piano tra offset a e b

    ' #### ELEMENTI DEL MURO

    Public OffsetA, OffsetB As Single ' distanza del tratto di riferimento A e del tratto di riferimento B dalla linea, in cm positivi verso destra
    ''' <summary>
    ''' Chooses how OffsetA and OffsetB are placed around the axis in SetOffsetA/SetOffsetB.
    ''' LeftOrInternal starts face A at DisAx, Middle centres the thickness on DisAx, and
    ''' RightOrExternal ends face B at DisAx. Any other value makes SetOffsetA raise a runtime
    ''' error.
    ''' </summary>
    Public Plumbing As TDBDrawingTool.PlumbingType ' determina la posizione reciproca delle linee di offset
    ''' <summary>
    ''' Shift added to both offsets after Plumbing has placed the thickness. With LeftOrInternal,
    ''' thickness 30 and DisAx 5, the faces end up at 5 and 35.
    ''' </summary>
    Public DisAx As Single ' distanza tra tratto di riferimento A e l'asse

    ''' <summary>
    ''' ModelPlanePoint0/1 are derived from this value by ModelPlaneModified. CalculateModelPlane
    ''' sets it to the middle of the wall thickness measured from face A.
    ''' </summary>
    Public ModelPlane As Single ' distanza del piano modello dalla linea, in cm positivi verso destra
    Public ModelPlanePoint0, ModelPlanePoint1 As TDBPoint


    ''' <summary>
    ''' Filled by SetNodeOffset: the model-plane endpoints pushed half a thickness to each side
    ''' along GetPerp. The a variants add the normal and the b variants subtract it.
    ''' </summary>
    Public ModelPlaneOffset0a As Vector2F ' offset 0 - A
    Public ModelPlaneOffset1a As Vector2F ' offset 1 - A
    Public ModelPlaneOffset0b As Vector2F ' offset 0 - B
    Public ModelPlaneOffset1b As Vector2F ' offset 1 - B

    Public Arrow As TDBArrow
    Public Connection As ConnectionType
    Public IsGhost As Boolean
    ''' <summary>
    ''' Starts empty in both constructors, and nothing in this class fills it.
    ''' </summary>
    Public LowerLines As TDBPlanLineCollection

    Public Mark As Boolean = False

    ' #####################  GEOMETRIA

    Public AdjacentLineInPoint0 As TDBPlanLine
    Public AdjacentLineInPoint1 As TDBPlanLine
    Public AdjacentLineUp As TDBPlanLine
    Public AdjacentLineDown As TDBPlanLine

    ''' <summary>
    ''' Set by UpdateAdjacentLines to 0 when this line's head touched the neighbour's node-0 head
    ''' segment, and to 1 when it touched the node-1 head segment.
    ''' </summary>
    Public AdjacentLineInPoint0NodeIndex As Integer ' indica il nodo della PlanLine "AdjacentLineInPoint0" in corrispondenza del quale è attaccata la PlanLine Corrente
    Public AdjacentLineInPoint1NodeIndex As Integer ' indica il nodo della PlanLine "AdjacentLineInPoint1" in corrispondenza del quale è attaccata la PlanLine Corrente


    ''' <summary>
    ''' Visited flag for AddToGroupWithAdjacents. Once set, the line is skipped by every later
    ''' grouping until the flag is cleared again.
    ''' </summary>
    Public processed As Boolean                ' utile per costruire gruppi di planline

    ''' <summary>
    ''' Filled by UpdateAdjacentLines from a parallel neighbour's head segment. Each can be Nothing
    ''' when no matching case applies. CopyFrom assigns into these objects in place.
    ''' </summary>
    Public ThicknessPoint0A As TDBPoint
    Public ThicknessPoint0B As TDBPoint
    Public ThicknessPoint1A As TDBPoint
    Public ThicknessPoint1B As TDBPoint

    Public ParentPlan As TDBPlan

    ' Estensione della plan line, molto più lunga della plan line di partenza
    Public Extended0 As TDBPoint
    Public Extended1 As TDBPoint

    ''' <summary>
    ''' Appended to by UpdateLineIntersections, which never clears it. Repeated calls therefore keep
    ''' adding points.
    ''' </summary>
    Public Intersections As TDBPointCollection

    ' #### FRAME 

    Public LeftLines As TDBPlanLineCollection
    Public RightLines As TDBPlanLineCollection

    ' ### MESH

    Public PanelsUp As TDBMeshLineCollection
    Public PanelsDown As TDBMeshLineCollection
    Public Frames As TDBGeometryFrameCollection
    '----
    Public PanelsDownSec As TDBMeshLineCollection
    Public FramesSec As TDBGeometryFrameCollection

    ''' <summary>
    ''' Points where frame meshes must be split. UpdateFramesMesh rebuilds this list in the
    ''' FrameOperation Full branch.
    ''' </summary>
    Public MeshPointsForFrameFull As Vector2FCollection
    Public MeshPointsForFrameSecFull As Vector2FCollection

    Public ContactSpans As ContactSpanCollection ' Costruita mediante ComputeHierarchycContactSpans

    ' #### FORMAT

    Public FormatFrame As PastableFormat
    Public VariousFormatFrame As Boolean
    Public VariousFormat As Boolean

    ' == OPERATIONS

    ' MeshOperations and FrameOperations specify the type of modification applied to the model entities
    ' as a consequence of geometrical modifications of the PlanLine.

    Public MeshOperation As MeshOperationType

    ''' <summary>
    ''' Backing field of the FrameOperation property. The property only stores and returns it.
    ''' </summary>
    Private FrameOperation_ As FrameOperationType

    Public FrameOperationPC As TDBPointCollection

    Public MeshSecOperation As MeshOperationType
    Public FrameSecOperation As FrameOperationType

    Public Trace As Trace

    ' ModelFramesToTrash raccoglie i Frames del modello che verranno demoliti
    Public ModelFramesToTrash As FrameCollection

    ' .................................................................................

    Public CornerStone0 As CornerStone
    Public CornerStone1 As CornerStone

    Public Foundation As FoundationTemplate
    Public PBWall As PBWall
    Public NaviWall As Surface


    Public AttachTypeNode0 As Frame.AttachType
    Public AttachTypeNode1 As Frame.AttachType
    Public ReleaseNode0 As Integer
    Public ReleaseNode1 As Integer

    Public SourcePlanLine As Object

    ''' <summary>
    ''' The constructor initialises both levels to the parent plan level. Break interpolates them
    ''' from the trace's tympanum points, and GetLinePointLevel returns them only while Trace is
    ''' Nothing.
    ''' </summary>
    Public p0Level As Single ' Per le sole TDBRoof indica il livello in p0, in tutti gli altri casi sarà uguale a Parentplan.level
    Public p1Level As Single

    Public Ties As TDBOutOfPlaneItemCollection
    Public FloorAmmors As TDBOutOfPlaneItemCollection

    '### Calcolo di analisi piani
    Public FrictionRestraints As TDBOutOfPlaneFrictionRestraintCollection
    Public AutoFrictionRestraints As Boolean
    Public InPlaneFrames As TDBOutOfPlaneFrameCollection
    Public OufOfPlaneFrames As TDBOutOfPlaneFrameCollection
    Public KinematicsGroups As KinematicsGroupCollection

    ' Se false determina la restrizione alla libera traslazione fuori del piano dei due nodi della plan line.
    Public OutOfPlaneRestraint As Boolean

    Public SingleStoreyKinematics As Boolean
    Public AutoSingleStoreyKinematics As Boolean
    '
    Public AutoTopLoad As Boolean
    Public TopLoad As Single  ' expressed in kN/m in the Transverse direction

    Public FramePlane As Boolean
    Public DetailedGeometricModificatons As DetailedGeometricModificationsEnum

    ''' <summary>
    ''' Reference positions for PositionChanged. They are copied from the endpoints in the first
    ''' constructor and compared with a tolerance of 0.1.
    ''' </summary>
    Public p0Original, p1Original As TDBPoint

    ''' <summary>
    ''' Snapshot restored by ResetToBeforeEditing. FindLineBelow and FindCorrespondingLine can also
    ''' search with these points instead of the current ones.
    ''' </summary>
    Public p0BeforeEditing, p1BeforeEditing As TDBPoint

    ''' <summary>
    ''' Cleared at the start of every PostModifiedGeometry. It is set there when the wall refuses
    ''' the line but the large admittance check still accepts it.
    ''' </summary>
    Public WallError As Boolean ' indicates whether the wall associated to the line can contain the whole line or not

    ''' <summary>
    ''' Snapshot built by MeshBackup from the trace and a mesh shift. PostModifiedGeometry creates
    ''' it before switching MeshOperation to InteractiveBackup.
    ''' </summary>
    Public MeshBk As MeshBackup 

    Public WithColums As Boolean

    Public Column0 As TDBColumn
    Public Column1 As TDBColumn

    Public WindExposition As WindExpositionEnum
    Public AutoWindExposition As Boolean

    ' Può contenere sia carichi termici che carichi eolici
    Public LateralLoads As TDBLateralLoadCollection
    Public TerrainThrustLoad As TerrainThrustLoad
    Public VariousWindUserLoads As Boolean

    ''' <summary>
    ''' Builds a line from raw coordinates in plan units and links it to the PBWall of Wall_ when
    ''' one is given. Every collection is created empty, offsets and model plane start at 0, and
    ''' original and before-editing endpoints are separate copies. SetOffsets is not called here, so
    ''' the offset points stay default-constructed until a caller runs it.
    ''' </summary>
    Sub New(ByVal parent_ As TDB, ByVal x0 As Single, ByVal y0 As Single, ByVal x1 As Single, ByVal y1 As Single, ByVal Wall_ As Surface)

        MyBase.New(parent_, x0, y0, x1, y1)

        Arrow = New TDBArrow(Parent, p0, 0, False)
        Arrow.SetDirection(p1, p0)
        ' Fixes the arrow length to 50 at construction. The copy constructor does not scale its
        ' arrow.
        Arrow.ScaleTo(50)

        ParentPlan = Parent

        FramePlane = False

        LateralLoads = Nothing

        Me.TerrainThrustLoad = Nothing

        Ties = New TDBOutOfPlaneItemCollection
        FloorAmmors = New TDBOutOfPlaneItemCollection

        FrictionRestraints = New TDBOutOfPlaneFrictionRestraintCollection

        InPlaneFrames = New TDBOutOfPlaneFrameCollection

        OufOfPlaneFrames = New TDBOutOfPlaneFrameCollection

        AutoSingleStoreyKinematics = True
        AutoFrictionRestraints = True

        ' ParentPlan is the same object as Parent, so the plan level is the default for both
        ' endpoint levels.
        p0Level = ParentPlan.Level
        p1Level = ParentPlan.Level

        p0Original = New TDBPoint(Me.p0)
        p1Original = New TDBPoint(Me.p1)

        p0BeforeEditing = New TDBPoint(Me.p0)
        p1BeforeEditing = New TDBPoint(Me.p1)

        ' Gli offset vengono estesi a tutte le linee
        OffsetA = 0
        OffsetB = 0

        ModelPlane = 0

        OffsetPoint1a = New TDBPoint
        OffsetPoint1b = New TDBPoint
        OffsetPoint0a = New TDBPoint
        OffsetPoint0b = New TDBPoint

        MidPlanePoint0 = New TDBPoint
        MidPlanePoint1 = New TDBPoint

        ' estensione grande in modo da coprire la plan line di partenza in modo certo
        Dim xo As Single = x1 - x0
        Dim yo As Single = y1 - y0

        ' Scale the direction vector by 1000 so the extended segment surely covers the original
        ' line and anything snapped near it.
        Dim Mago_x As Single = 1000 * xo
        Dim Mago_y As Single = 1000 * yo

        Extended0 = New TDBPoint(x0 - Mago_x, y0 - Mago_y, 0, False)
        Extended1 = New TDBPoint(x1 + Mago_x, y1 + Mago_y, 0, False)

        PanelsDown = New TDBMeshLineCollection
        PanelsUp = New TDBMeshLineCollection
        Frames = New TDBGeometryFrameCollection
        PanelsDownSec = New TDBMeshLineCollection
        FramesSec = New TDBGeometryFrameCollection

        MeshOperation = MeshOperationType.None
        MeshSecOperation = MeshOperationType.None
        FrameOperation = FrameOperationType.None
        FrameSecOperation = FrameOperationType.None

        MeshPointsForFrameFull = New Vector2FCollection
        MeshPointsForFrameSecFull = New Vector2FCollection

        FormatFrame = Nothing
        Format = Nothing
        VariousFormatFrame = False

        Intersections = New TDBPointCollection


        Me.Trace = Nothing

        ModelFramesToTrash = New FrameCollection

        Foundation = Nothing

        If Wall_ IsNot Nothing Then
            Me.PBWall = Wall_.PBWall
        End If

        IsGhost = False

        AttachTypeNode0 = Frame.AttachType.None
        AttachTypeNode1 = Frame.AttachType.None

        LowerLines = New TDBPlanLineCollection

        SourcePlanLine = Nothing

        OutOfPlaneRestraint = True

        AutoWindExposition = True
        WindExposition = WindExpositionEnum.NotDefined

        ' Marks the line as unmodified only after all fields are initialised, so whatever reacts
        ' to the state change sees a complete object.
        ModifiedState.SetNotModified(Wall_)

    End Sub

    ''' <summary>
    ''' Creates a new line with the same endpoints, offsets, plumbing, format and out-of-plane
    ''' settings as source. Mesh, frame and intersection collections are fresh and empty rather than
    ''' shared, Foundation is left Nothing, and Trace is shared. Break relies on this and then moves
    ''' one endpoint.
    ''' </summary>
    Sub New(ByVal source As TDBPlanLine)

        MyBase.New(source.Parent, source.p0.x, source.p0.y, source.p1.x, source.p1.y)
        LateralLoads = Nothing

        Me.TerrainThrustLoad = Nothing

        Arrow = New TDBArrow(Parent, p0, 0, False)
        Arrow.SetDirection(p1, p0)

        ParentPlan = Parent

        Dim x0p0 As Single = source.p0.x
        Dim y0p0 As Single = source.p0.y
        Dim x0p1 As Single = source.p1.x
        Dim y0p1 As Single = source.p1.y

        Dim xo As Single = x0p1 - x0p0
        Dim yo As Single = y0p1 - y0p0

        Dim Mago_x As Single = 1000 * xo
        Dim Mago_y As Single = 1000 * yo
        Extended0 = New TDBPoint(x0p0 - Mago_x, y0p0 - Mago_y, 0, False)
        Extended1 = New TDBPoint(x0p1 + Mago_x, y0p1 + Mago_y, 0, False)
        PBWall = source.PBWall

        PanelsDown = New TDBMeshLineCollection
        PanelsUp = New TDBMeshLineCollection
        Frames = New TDBGeometryFrameCollection
        PanelsDownSec = New TDBMeshLineCollection
        FramesSec = New TDBGeometryFrameCollection


        FramePlane = source.FramePlane

        ' A source with no mesh of its own is treated as Void: either MeshOperation is Void, or it
        ' is None with an empty PanelsDown. Any other state becomes Full, so the copy regenerates
        ' its mesh instead of inheriting backups.
        If source.MeshOperation = MeshOperationType.Void _
            Or (source.MeshOperation = MeshOperationType.None _
                And source.PanelsDown.Count = 0) Then
            MeshOperation = MeshOperationType.Void
        Else
            MeshOperation = MeshOperationType.Full
        End If

        ' Same reduction for frames: Void or None becomes Void and every other operation becomes
        ' Full. Because Frames starts empty here, a Full copy rebuilds its frame from scratch.
        If source.FrameOperation = FrameOperationType.Void _
        Or source.FrameOperation = FrameOperationType.None Then

            FrameOperation = FrameOperationType.Void
        Else
            FrameOperation = FrameOperationType.Full
        End If

        MeshSecOperation = source.MeshSecOperation

        FrameSecOperation = source.FrameSecOperation

        MeshPointsForFrameFull = New Vector2FCollection
        MeshPointsForFrameSecFull = New Vector2FCollection
        FormatFrame = source.FormatFrame
        VariousFormatFrame = source.VariousFormatFrame

        Intersections = New TDBPointCollection


        Me.Trace = source.Trace
        ModelFramesToTrash = New FrameCollection

        Foundation = Nothing
        Format = source.Format

        FramePlane = source.FramePlane

        Plumbing = source.Plumbing
        DisAx = source.DisAx

        OffsetPoint0a = New TDBPoint(source.OffsetPoint0a)
        OffsetPoint1a = New TDBPoint(source.OffsetPoint1a)
        OffsetPoint0b = New TDBPoint(source.OffsetPoint0b)
        OffsetPoint1b = New TDBPoint(source.OffsetPoint1b)

        MidPlanePoint0 = New TDBPoint(source.MidPlanePoint0)
        MidPlanePoint1 = New TDBPoint(source.MidPlanePoint1)

        OffsetA = source.OffsetA
        OffsetB = source.OffsetB


        ModelPlane = source.ModelPlane
        IsGhost = source.IsGhost
        AttachTypeNode0 = source.AttachTypeNode0
        AttachTypeNode1 = source.AttachTypeNode1
        LowerLines = New TDBPlanLineCollection

        ' Keeps a back-reference to the line this one was copied from.
        Me.SourcePlanLine = source

        AutoSingleStoreyKinematics = source.AutoSingleStoreyKinematics
        SingleStoreyKinematics = source.SingleStoreyKinematics

        AutoFrictionRestraints = source.AutoFrictionRestraints

        p0Level = source.p0Level
        p1Level = source.p1Level

        OutOfPlaneRestraint = source.OutOfPlaneRestraint

        Ties = New TDBOutOfPlaneItemCollection
        FloorAmmors = New TDBOutOfPlaneItemCollection

        FrictionRestraints = New TDBOutOfPlaneFrictionRestraintCollection

        AutoWindExposition = source.AutoWindExposition
        WindExposition = source.WindExposition

    End Sub

    ''' <summary>
    ''' Makes this line mirror other. Endpoints, offset and mid-plane points are assigned in place,
    ''' keeping this line's point objects. Mesh, frame, intersection and contact-span collections,
    ''' extended points and model-plane points are shared by reference. Ties, floor ammors and
    ''' friction restraints are replaced with new empty collections.
    ''' </summary>
    Public Sub CopyFrom(ByVal other As TDBPlanLine)
        p0.Assign(other.p0)
        p1.Assign(other.p1)
        LateralLoads = Nothing
        If other.TerrainThrustLoad Is Nothing Then
            Me.TerrainThrustLoad = Nothing
        Else
            Me.TerrainThrustLoad = New TerrainThrustLoad(other.TerrainThrustLoad)
        End If
        ' shift is copied only when this line already has one. With a Nothing shift, other's shift
        ' is ignored.
        If shift IsNot Nothing Then shift.Assign(other.shift)
        Level = other.Level
        EffectiveLevel = other.EffectiveLevel
        Ignore = other.Ignore

        Me.PBWall = other.PBWall
        WallToCreate = other.WallToCreate
        V0 = New Vector3F(other.V0)
        V1 = New Vector3F(other.V1)

        OffsetPoint0a.Assign(other.OffsetPoint0a)
        OffsetPoint0b.Assign(other.OffsetPoint0b)
        OffsetPoint1a.Assign(other.OffsetPoint1a)
        OffsetPoint1b.Assign(other.OffsetPoint1b)

        MidPlanePoint0.Assign(other.MidPlanePoint0)
        MidPlanePoint1.Assign(other.MidPlanePoint1)

        OffsetA = other.OffsetA
        OffsetB = other.OffsetB
        Plumbing = other.Plumbing
        DisAx = other.DisAx
        ModelPlane = other.ModelPlane
        ModelPlanePoint0 = other.ModelPlanePoint0
        ModelPlanePoint1 = other.ModelPlanePoint1
        Connection = other.Connection
        IsGhost = other.IsGhost
        AdjacentLineInPoint0 = other.AdjacentLineInPoint0
        AdjacentLineInPoint1 = other.AdjacentLineInPoint1
        AdjacentLineUp = other.AdjacentLineUp
        AdjacentLineDown = other.AdjacentLineDown
        AdjacentLineInPoint0NodeIndex = other.AdjacentLineInPoint0NodeIndex
        AdjacentLineInPoint1NodeIndex = other.AdjacentLineInPoint1NodeIndex
        processed = other.processed
        ' Each ThicknessPoint becomes Nothing when other's is Nothing. Otherwise it is copied with
        ' Assign into this line's existing point, which therefore must not be Nothing at that
        ' moment.
        If other.ThicknessPoint0A Is Nothing Then
            ThicknessPoint0A = Nothing
        Else
            ThicknessPoint0A.Assign(other.ThicknessPoint0A)
        End If
        If other.ThicknessPoint0B Is Nothing Then
            ThicknessPoint0B = Nothing
        Else
            ThicknessPoint0B.Assign(other.ThicknessPoint0B)
        End If
        If other.ThicknessPoint1A Is Nothing Then
            ThicknessPoint1A = Nothing
        Else
            ThicknessPoint1A.Assign(other.ThicknessPoint1A)
        End If
        If other.ThicknessPoint1B Is Nothing Then
            ThicknessPoint1B = Nothing
        Else
            ThicknessPoint1B.Assign(other.ThicknessPoint1B)
        End If
        Intersections = other.Intersections
        PanelsUp = other.PanelsUp
        PanelsDown = other.PanelsDown
        Frames = other.Frames
        PanelsDownSec = other.PanelsDownSec
        FramesSec = other.FramesSec
        MeshPointsForFrameFull = other.MeshPointsForFrameFull
        MeshPointsForFrameSecFull = other.MeshPointsForFrameSecFull
        ContactSpans = other.ContactSpans
        FormatFrame = other.FormatFrame
        VariousFormatFrame = other.VariousFormatFrame
        VariousFormat = other.VariousFormat
        Extended0 = other.Extended0
        Extended1 = other.Extended1
        MeshOperation = other.MeshOperation
        FrameOperation = other.FrameOperation
        MeshSecOperation = other.MeshSecOperation
        FrameSecOperation = other.FrameSecOperation
        Trace = other.Trace
        ModelFramesToTrash = other.ModelFramesToTrash
        CornerStone0 = other.CornerStone0
        CornerStone1 = other.CornerStone1
        Foundation = other.Foundation
        Me.PBWall = other.PBWall

        NaviWall = other.NaviWall
        AttachTypeNode0 = other.AttachTypeNode0
        AttachTypeNode1 = other.AttachTypeNode1
        ReleaseNode0 = other.ReleaseNode0
        ReleaseNode1 = other.ReleaseNode1
        Ties = New TDBOutOfPlaneItemCollection
        FloorAmmors = New TDBOutOfPlaneItemCollection
        FrictionRestraints = New TDBOutOfPlaneFrictionRestraintCollection
        AutoSingleStoreyKinematics = other.AutoSingleStoreyKinematics
        SingleStoreyKinematics = other.SingleStoreyKinematics
        AutoFrictionRestraints = other.AutoFrictionRestraints
        AutoWindExposition = other.AutoWindExposition
        WindExposition = other.WindExposition

    End Sub

    ''' <summary>
    ''' Reparents the line: both Parent and the typed ParentPlan alias are updated together so they
    ''' stay the same object.
    ''' </summary>
    Public Sub SetParent(ByVal P As TDBPlan)
        Parent = P
        ParentPlan = P
    End Sub

    Public Overrides Function Type() As TDBObject.TDBObjectType
        Return TDBObjectType.PlanLine
    End Function

    ''' <summary>
    ''' Paints the line in one pass. A PlanControl caller gets a simplified view and returns early.
    ''' Otherwise the method draws, in order, the foundation, the wall faces or filled thickness,
    ''' the mid-plane, frames with attach symbols, the axis and snap squares, shift links, the ID
    ''' label and load arrows. Phase Lines fills shapes and draws frames and labels, while other
    ''' phases stroke the face and mid-plane lines. Pens and brushes are picked through Adopt, so
    ''' every draw call uses whatever was adopted last.
    ''' </summary>
    Public Sub Draw(ByVal gr As Graphics, ByVal DrawLine As Boolean, ByVal DrawFrame As Boolean, ByVal DrawFoundation As Boolean, ByVal ActiveLine As Boolean, ByVal ActiveFrame As Boolean, ByVal ActiveFoundation As Boolean, ByVal Phase As TDBDrawingPhaseEnum, Optional ByVal DrawSlave As Boolean = False, Optional ByVal SpecifyOutOfPlaneItems As TDBOutOfPlaneItemCollection = Nothing, Optional ByVal SelectedOutOfPlaneItem As TDBOutOfPlaneItem = Nothing, Optional ByVal UsePenRW As Boolean = False, Optional ByVal OutOfPlaneInfo As Boolean = False, Optional ByVal AssignedPenScaleFactor As Single = -1, Optional ByVal OOPStressAUSFilter As AUStatic = Nothing, Optional ByVal PlanControl As PlanControl = Nothing)

        Dim Col As Drawing.Color

        ' Clears the parent plan's whole list of selectable objects each time a line is drawn.
        ParentPlan.SelectableObjects.Clear()

        ' vettore normalizzato
        Dim dir As New TDBPoint(p1, p0)
        ' dir is the unit vector p0 to p1, and PdirP is its perpendicular. Both are used later to
        ' place the wind exposure arrows off the faces.
        dir.Normalize()

        ' vettore perpendicolare
        Dim PdirP As New TDBPoint
        PdirP.Point.SetPerp(dir.Point)

        ' PlanControl view: only the axis line, with pens for highlighted, selected or hidden
        ' walls, plus a filled circle with the wall Id at the midpoint. Then the method exits. The
        ' hidden pens are used when PBWall.Wall exists with Show off.
        If PlanControl IsNot Nothing Then
            ' lati del muro
            If Highlighted Then
                Adopt(ParentPlan.PlanLineNaviHighPen, ParentPlan.PlanLineNaviHighPenRW, False)
                gr.DrawLine(Pen, p0.x, p0.y, p1.x, p1.y)
            End If

            If Selected Then
                If (PBWall Is Nothing) OrElse (PBWall.Wall Is Nothing) OrElse PBWall.Wall.Show Then
                    Adopt(ParentPlan.PlanLineNaviSelPen, ParentPlan.PlanLineNaviSelPenRW, False)
                Else
                    Adopt(ParentPlan.PlanLineNaviSelHiddenPen, ParentPlan.PlanLineNaviSelHiddenPenRW, False)
                End If

                If NaviWall IsNot Nothing Then
                    ParentPlan.Arrow.SetOrigin(NaviWall.PBOrigin)
                    ParentPlan.Arrow.SetDirection(p1, p0)
                End If

            Else
                If (PBWall Is Nothing) OrElse (PBWall.Wall Is Nothing) OrElse PBWall.Wall.Show Then
                    Adopt(ParentPlan.PlanLineNaviNormalPen, ParentPlan.PlanLineNaviNormalPenRW, False)
                Else
                    Adopt(ParentPlan.PlanLineNaviHiddenPen, ParentPlan.PlanLineNaviHiddenPenRW, False)
                End If
            End If
            gr.DrawLine(Pen, p0.x, p0.y, p1.x, p1.y)

            If NaviWall IsNot Nothing Then
                Dim s As String = Trim(Str(NaviWall.Id))

                'disegno il cerchietto
                Dim SizeF As SizeF = gr.MeasureString(s, ParentPlan.IDFont, 500, sfCenter)
                ' The badge radius is twice the larger text dimension. For text measured at 10 by
                ' 14, size is 28 and the ellipse is 56 wide.
                Dim size As Single = Max(SizeF.Width, SizeF.Height) * 2

                If Selected Then
                    Adopt(ParentPlan.IDCircleSelBackgroundBrush)
                Else
                    If Highlighted Then
                        Adopt(ParentPlan.IDCircleHighBackgroundBrush)
                    Else
                        Adopt(ParentPlan.IDCircleBackgroundBrush)
                    End If
                End If
                gr.FillEllipse(Brush, CSng(0.5 * (p0.x + p1.x) - size), CSng(0.5 * (p0.y + p1.y) - size), 2 * size, 2 * size)

                Dim m As Drawing.Drawing2D.Matrix = gr.Transform

                ' Undoes the view scale and flips y so text is upright. The drawing coordinates
                ' are then multiplied by ScaleFactor and the y value negated, which lands the
                ' string at the world midpoint. The saved matrix is restored and disposed
                ' afterwards.
                gr.ScaleTransform(1 / Parent.PictureBox.View.ScaleFactor, -1 / Parent.PictureBox.View.ScaleFactor, Drawing.Drawing2D.MatrixOrder.Prepend)

                Adopt(ParentPlan.IDCircleTextBrush)
                gr.DrawString(s, ParentPlan.IDFont, Brush, Parent.PictureBox.View.ScaleFactor * 0.5 * (p0.x + p1.x), -Parent.PictureBox.View.ScaleFactor * 0.5 * (p0.y + p1.y), sfCenter)
                gr.Transform = m
                m.Dispose()

            End If
            Exit Sub
        ElseIf (PlanControl IsNot Nothing) AndAlso PlanControl.HideVoidLines AndAlso
           (Trace.Regions.Count = 0 And Foundation Is Nothing) Then
            Exit Sub
        End If

        ' ################################################################################

        If Foundation IsNot Nothing And DrawFoundation Then


            ' Foundations are drawn only in the Lines phase. Two brushes are prepared because
            ' draw_foundation fills a widened outline with Brush2 and, for foundation elements,
            ' the wall footprint with Brush.
            If Phase = TDBDrawingPhaseEnum.Lines Then
                If ActiveFoundation Then

                    If Highlighted And PlanControl Is Nothing Then

                        Adopt(ParentPlan.PlanLineHighlightedOffsetBrush)
                        Adopt2(ParentPlan.PlanLineHighlightedOffsetBrush)

                        Adopt(ParentPlan.WBFoundationNormalPen, ParentPlan.WBFoundationNormalPenRW, UsePenRW, AssignedPenScaleFactor)
                        draw_foundation(p0, p1, gr)

                    Else ' visualizzazione normale

                        ' The colour criterion chooses the foundation brushes: the wall's brush,
                        ' the format's pair of brushes, a third-party model, or the plan defaults.
                        ' The third-party call is made once with False and once with True for the
                        ' second brush.
                        If Parent.ColorCriterion = TDB.ColorCriteria.Wall Then
                            Adopt(PBWall.Brush)
                            Adopt2(PBWall.Brush)
                        ElseIf Parent.ColorCriterion = TDB.ColorCriteria.Format Then
                            Adopt(Foundation.ObjectBrush)
                            Adopt2(Foundation.ObjectBrushAlt)
                        ElseIf Parent.ColorCriterion = TDB.ColorCriteria.ThirdParty Then
                            Adopt(Parent.ThirdPartyColorCriterionModel.GetColorCriterionBrush(Me, Parent.ThirdPartyColorCriterion, False, 1))
                            Adopt2(Parent.ThirdPartyColorCriterionModel.GetColorCriterionBrush(Me, Parent.ThirdPartyColorCriterion, True, 1))
                        Else
                            Adopt(ParentPlan.WBFoundationNormalBrush)
                            Adopt2(Parent.WBSubFoundationNormalBrush)
                        End If

                        Adopt(ParentPlan.WBFoundationNormalPen, ParentPlan.WBFoundationNormalPenRW, UsePenRW, AssignedPenScaleFactor)

                        draw_foundation(p0, p1, gr)

                    End If

                Else
                    Adopt(ParentPlan.PlanLineInactiveOffsetPen, ParentPlan.PlanLineInactiveOffsetPenRW, UsePenRW, AssignedPenScaleFactor)
                    Adopt(ParentPlan.PlanLineInactiveOffsetBrush)
                    Adopt2(ParentPlan.PlanLineInactiveOffsetBrush)

                    draw_foundation(p0, p1, gr)


                End If
            End If
        End If

        ' Offset del muro

        If DrawLine Then
            ' Picks the face pen and brush. WallError gets error brushes, OutOfPlaneInfo turns a
            ' selected line yellow, and unselected lines fall back to the colour criterion.
            If ActiveLine Then ' visualizzazione normale
                If WallError Then
                    If Highlighted And PlanControl Is Nothing Then
                        Adopt(ParentPlan.PlanLineHighlightedErrorOffsetBrush)
                    ElseIf Selected Then
                        If OutOfPlaneInfo Then
                            Adopt(Drawing.Brushes.Yellow)
                        Else
                            Adopt(ParentPlan.PlanLineSelectedErrorOffsetBrush)
                        End If

                    Else
                        Adopt(ParentPlan.PlanLineErrorOffsetBrush)
                    End If

                    If Selected And PlanControl Is Nothing Then
                        Adopt(ParentPlan.PlanLineSelectedOffsetPen, ParentPlan.PlanLineSelectedOffsetPenRW, UsePenRW, AssignedPenScaleFactor)
                    Else
                        Adopt(ParentPlan.PlanLineOffsetPen, ParentPlan.PlanLineOffsetPenRW, UsePenRW, AssignedPenScaleFactor)
                    End If


                Else
                    If Selected Then
                        Adopt(ParentPlan.PlanLineSelectedOffsetPen, ParentPlan.PlanLineSelectedOffsetPenRW, UsePenRW, AssignedPenScaleFactor)
                    Else
                        Adopt(ParentPlan.PlanLineOffsetPen, ParentPlan.PlanLineOffsetPenRW, UsePenRW, AssignedPenScaleFactor)
                    End If


                    If Highlighted And PlanControl Is Nothing Then
                        Adopt(ParentPlan.PlanLineHighlightedOffsetBrush)

                    Else


                        ' In this branch a PlanControl is present, so the control chooses the
                        ' brush and returns the colour in Col. The ID label later reuses Col as
                        ' its background.
                        If PlanControl IsNot Nothing Then
                            PlanControl.AdoptPlanLine(Me, Col)
                        ElseIf Selected Then
                            If OutOfPlaneInfo Then
                                Adopt(Drawing.Brushes.Yellow)
                            Else
                                Adopt(ParentPlan.PlanLineSelectedBrush)
                            End If
                        Else
                            If Parent.ColorCriterion = TDB.ColorCriteria.Wall Then
                                Adopt(PBWall.Brush)
                            ElseIf Parent.ColorCriterion = TDB.ColorCriteria.Format Then
                                If Format Is Nothing Then
                                Else
                                    Adopt(Format.ObjectBrush)

                                End If

                            ElseIf Parent.ColorCriterion = TDB.ColorCriteria.ThirdParty Then
                                Adopt(Parent.ThirdPartyColorCriterionModel.GetColorCriterionBrush(Me, Parent.ThirdPartyColorCriterion, False, 0))
                            Else
                                ' Default colouring shows mesh state. Full and InteractiveBackup
                                ' have their own brushes. None is shown as full only when
                                ' PanelsDown has entries, so a line with no generated panels looks
                                ' void.
                                Select Case MeshOperation
                                    Case MeshOperationType.Full
                                        Adopt(ParentPlan.PlanLineOffsetBrush)
                                    Case MeshOperationType.Void
                                        Adopt(ParentPlan.PlanLineOffsetVoidBrush)
                                    Case MeshOperationType.InteractiveBackup
                                        Adopt(ParentPlan.PlanLineOffsetBackupBrush)
                                    Case MeshOperationType.None
                                        If PanelsDown IsNot Nothing Then
                                            If PanelsDown.Count > 0 Then
                                                Adopt(ParentPlan.PlanLineOffsetBrush)
                                            Else
                                                Adopt(ParentPlan.PlanLineOffsetVoidBrush)
                                            End If
                                        Else
                                            Adopt(ParentPlan.PlanLineOffsetVoidBrush)
                                        End If
                                End Select
                            End If
                        End If
                    End If
                End If
            Else ' linea inattiva
                Adopt(ParentPlan.PlanLineInactiveOffsetPen, ParentPlan.PlanLineInactiveOffsetPenRW, UsePenRW, AssignedPenScaleFactor)
                Adopt(ParentPlan.PlanLineInactiveOffsetBrush)

            End If

            ' Lines phase fills the thickness rectangle. The other phase strokes only the two
            ' faces. Both are skipped when the plan hides thickness.
            If Phase = TDBDrawingPhaseEnum.Lines Then
                If ParentPlan.ShowPlanLineThickness Then
                    'Disegnare tutto il rettangolo
                    Dim pts(3) As Drawing.PointF
                    pts(0) = New System.Drawing.PointF(OffsetPoint0a.x, OffsetPoint0a.y)
                    pts(1) = New System.Drawing.PointF(OffsetPoint1a.x, OffsetPoint1a.y)
                    pts(2) = New System.Drawing.PointF(OffsetPoint1b.x, OffsetPoint1b.y)
                    pts(3) = New System.Drawing.PointF(OffsetPoint0b.x, OffsetPoint0b.y)
                    ' White is painted first so that a partly transparent brush blends with white
                    ' rather than with whatever was drawn under the wall.
                    gr.FillPolygon(Drawing.Brushes.White, pts, Drawing.Drawing2D.FillMode.Winding)
                    gr.FillPolygon(Brush, pts, Drawing.Drawing2D.FillMode.Winding)

                End If
            Else
                If ParentPlan.ShowPlanLineThickness Then
                    gr.DrawLine(Pen, OffsetPoint0a.x, OffsetPoint0a.y, OffsetPoint1a.x, OffsetPoint1a.y)
                    gr.DrawLine(Pen, OffsetPoint0b.x, OffsetPoint0b.y, OffsetPoint1b.x, OffsetPoint1b.y)
                End If

            End If
            ' Wind arrows start on the exposed face at the line midpoint and point back toward it
            ' from 60 units out: along +PdirP for side A and along −PdirP for side B. With
            ' thickness hidden the start is on the axis. With OffsetA = −15 the A arrow starts 15
            ' units along +PdirP.
            If Not WindExposition = WindExpositionEnum.NotDefined Then
                Dim dir_g As New Vector2F
                dir_g.AssignToMidPoint(p0.Point, p1.Point, 0.5)


                If WindExposition = WindExpositionEnum.SectionAB Or WindExposition = WindExpositionEnum.SectionA Then

                    Dim [of] As Single = -OffsetA
                    If Not ParentPlan.ShowPlanLineThickness Then [of] = 0

                    'freccia su di A

                    Dim sfr_start1 As New Vector2F(dir_g)
                    sfr_start1.Sum(PdirP.Point.MultipliedBy([of]))
                    Dim sfr_end1 As New Vector2F(sfr_start1)
                    sfr_end1.Sum(PdirP.Point.MultipliedBy(60))
                    UtilDrawing.DrawArrow(gr, sfr_end1, sfr_start1, 0.3, -0.2, -0.1, Drawing.Brushes.Pink, Nothing)


                End If
                If WindExposition = WindExpositionEnum.SectionAB Or WindExposition = WindExpositionEnum.SectionB Then
                    Dim [of] As Single = -OffsetB
                    If Not ParentPlan.ShowPlanLineThickness Then [of] = 0

                    'freccia su di B

                    Dim sfr_start2 As New Vector2F(dir_g)
                    sfr_start2.Sum(PdirP.Point.MultipliedBy([of]))
                    Dim sfr_end2 As New Vector2F(sfr_start2)
                    sfr_end2.Sum(PdirP.Point.MultipliedBy(-60))
                    UtilDrawing.DrawArrow(gr, sfr_end2, sfr_start2, 0.3, -0.2, -0.1, Drawing.Brushes.Pink, Nothing)


                End If
            End If
        End If ' termine DrawLines

        ' ############################# Piano medio ##################################

        If PlanControl Is Nothing Then
            ' The mid-plane is stroked only outside the Lines phase and only for active wall
            ' lines. Frame-plane lines never get one.
            If (DrawLine And Not FramePlane) Then

                If ActiveLine Then

                    Adopt(ParentPlan.PlanLineMidPlanePen, ParentPlan.PlanLineMidPlanePenRW, UsePenRW, AssignedPenScaleFactor)

                    If Phase <> TDBDrawingPhaseEnum.Lines AndAlso ParentPlan.ShowPlanLineThickness Then
                        gr.DrawLine(Pen, MidPlanePoint0.x, MidPlanePoint0.y, MidPlanePoint1.x, MidPlanePoint1.y)
                    End If

                End If
            End If

            If Not Me.Trace Is Nothing Then
                If Not Me.Trace.TympanumPoints Is Nothing Then
                    For Each p As TDBPoint In Me.Trace.TympanumPoints
                    Next
                End If
            End If
        End If

        ' ###################        Frame 

        If Phase = TDBDrawingPhaseEnum.Lines Then

            ' The highlighted axis is drawn displaced by shift. The pen depends on whether the
            ' frame (or the secondary frame when DrawSlave) is Full, InteractiveBackup or Ignore,
            ' versus any other state.
            If DrawLine Then
                If Highlighted Then
                    If FramePlane Then
                        Adopt(ParentPlan.FramePlaneHighlightedPen, ParentPlan.FramePlaneHighlightedPenRW, UsePenRW, AssignedPenScaleFactor)

                    Else
                        If DrawSlave Then
                            If (FrameSecOperation = FrameOperationType.Full) Or
                           (FrameSecOperation = FrameOperationType.InteractiveBackup) Or
                           (FrameSecOperation = FrameOperationType.Ignore) Then
                                Adopt(ParentPlan.PlanLineHighlightedFramePen, ParentPlan.PlanLineHighlightedFramePenRW, UsePenRW, AssignedPenScaleFactor)
                            Else
                                Adopt(ParentPlan.PlanLineHighlightedPen, ParentPlan.PlanLineHighlightedPenRW, UsePenRW, AssignedPenScaleFactor)
                            End If

                        Else
                            If (FrameOperation = FrameOperationType.Full) Or
                           (FrameOperation = FrameOperationType.InteractiveBackup) Or
                           (FrameOperation = FrameOperationType.Ignore) Then
                                Adopt(ParentPlan.PlanLineHighlightedFramePen, ParentPlan.PlanLineHighlightedFramePenRW, UsePenRW, AssignedPenScaleFactor)
                            Else
                                Adopt(ParentPlan.PlanLineHighlightedPen, ParentPlan.PlanLineHighlightedPenRW, UsePenRW, AssignedPenScaleFactor)
                            End If
                        End If
                    End If


                    gr.DrawLine(Pen, p0.x + shift.x, p0.y + shift.y, p1.x + shift.x, p1.y + shift.y)

                End If
            End If

            If (DrawFrame) Then

                ' None draws no frame. Full and InteractiveBackup draw one beam over the whole
                ' line with node attach symbols. Ignore draws each stored frame separately and
                ' then the line's node attach symbols only.
                Select Case FrameOperation

                    Case FrameOperationType.None

                    Case FrameOperationType.Full, FrameOperationType.InteractiveBackup
                        ' The format brush is used only when a frame format exists and colouring
                        ' is by format. Inactive frames get the inactive offset pen and brush in
                        ' both branches.
                        If FormatFrame IsNot Nothing And Parent.ColorCriterion = TDB.ColorCriteria.Format Then
                            If ActiveFrame Then
                                If Selected Then
                                    Adopt(ParentPlan.PlanLineFramePen, ParentPlan.PlanLineFramePenRW, UsePenRW, AssignedPenScaleFactor)

                                    Adopt(ParentPlan.PlanLineSelectedFrameBrush)
                                ElseIf Highlighted Then
                                    Adopt(ParentPlan.PlanLineHighlightedPen, ParentPlan.PlanLineHighlightedPenRW, UsePenRW, AssignedPenScaleFactor)

                                    Adopt(ParentPlan.PlanLineHighlightedFrameBrush)
                                Else
                                    Adopt(ParentPlan.PlanLineFramePen, ParentPlan.PlanLineFramePenRW, UsePenRW, AssignedPenScaleFactor)

                                    Adopt(FormatFrame.ObjectBrush)
                                End If

                            Else
                                Adopt(ParentPlan.PlanLineInactiveOffsetPen, ParentPlan.PlanLineInactiveOffsetPenRW, UsePenRW, AssignedPenScaleFactor)
                                Adopt(ParentPlan.PlanLineInactiveOffsetBrush)
                            End If

                        Else

                            If ActiveFrame Then
                                If Selected Then
                                    Adopt(ParentPlan.PlanLineFramePen, ParentPlan.PlanLineFramePenRW, UsePenRW, AssignedPenScaleFactor)
                                    Adopt(ParentPlan.PlanLineSelectedFrameBrush)

                                ElseIf Highlighted Then
                                    Adopt(ParentPlan.PlanLineFramePen, ParentPlan.PlanLineFramePenRW, UsePenRW, AssignedPenScaleFactor)
                                    Adopt(ParentPlan.PlanLineHighlightedFrameBrush)
                                Else
                                    Adopt(ParentPlan.PlanLineFramePen, ParentPlan.PlanLineFramePenRW, UsePenRW, AssignedPenScaleFactor)
                                    Adopt(ParentPlan.PlanLineFrameBrush)

                                End If

                            Else
                                Adopt(ParentPlan.PlanLineInactiveOffsetPen, ParentPlan.PlanLineInactiveOffsetPenRW, UsePenRW, AssignedPenScaleFactor)
                                Adopt(ParentPlan.PlanLineInactiveOffsetBrush)
                            End If
                        End If

                        If ActiveFrame Then
                            draw_frame(p0, p1, gr, Me.AttachTypeNode0, Me.AttachTypeNode1)
                        End If

                    Case FrameOperationType.Ignore

                        ' Frames may cover only parts of the line, so each is drawn over its own
                        ' endpoints, and without node attach symbols here.
                        For Each Fr As TDBFrame In Frames
                            If ActiveFrame Then

                                If (FormatFrame IsNot Nothing And Parent.ColorCriterion = TDB.ColorCriteria.Format) Then
                                    If Highlighted Then
                                        Adopt(ParentPlan.PlanLineHighlightedPen, ParentPlan.PlanLineHighlightedPenRW, UsePenRW, AssignedPenScaleFactor)
                                    Else
                                        Adopt(ParentPlan.PlanLineFramePen, ParentPlan.PlanLineFramePenRW, UsePenRW, AssignedPenScaleFactor)
                                    End If

                                    Adopt(FormatFrame.ObjectBrush)
                                Else

                                    If Highlighted Then
                                        Adopt(ParentPlan.PlanLineHighlightedPen, ParentPlan.PlanLineHighlightedPenRW, UsePenRW, AssignedPenScaleFactor)
                                    Else
                                        Adopt(ParentPlan.PlanLineFramePen, ParentPlan.PlanLineFramePenRW, UsePenRW, AssignedPenScaleFactor)
                                    End If
                                    Adopt(ParentPlan.PlanLineFrameBrush)

                                End If

                            Else
                                Adopt(ParentPlan.PlanLineInactiveOffsetPen, ParentPlan.PlanLineInactiveOffsetPenRW, UsePenRW, AssignedPenScaleFactor)
                                Adopt(ParentPlan.PlanLineInactiveOffsetBrush)
                            End If
                            If ActiveFrame Then

                                draw_frame(Fr.p0, Fr.p1, gr)
                            End If

                        Next

                        If ActiveFrame Then
                            ' draw only the attaches of the line nodes
                            draw_frame(p0, p1, gr, Me.AttachTypeNode0, Me.AttachTypeNode1, True)
                        End If
                End Select
            End If


            ' Assi 
            If DrawLine And PlanControl Is Nothing Then
                ' Axis colour: frame planes use frame-plane pens, slave drawing uses the
                ' out-of-level pen, selection uses the selected pen, and otherwise Full mesh gets
                ' the mesh pen. Only the unselected, non-slave branch also draws a shifted copy
                ' before the plain axis below.
                If ActiveLine Then

                    If FramePlane Then

                        If Selected Then
                            Adopt(ParentPlan.FramePlaneSelectedPen, ParentPlan.FramePlaneSelectedPenRW, UsePenRW, AssignedPenScaleFactor)

                        Else
                            Adopt(ParentPlan.FramePlaneNormalPen, ParentPlan.FramePlaneNormalPenRW, UsePenRW, AssignedPenScaleFactor)
                        End If

                    Else ' non è frame plane

                        If DrawSlave Then
                            Adopt(ParentPlan.PlanLineOutLevelPen, ParentPlan.PlanLineOutLevelPenRW, UsePenRW, AssignedPenScaleFactor)

                        Else

                            If Selected Then
                                Adopt(ParentPlan.PlanLineSelectedPen, ParentPlan.PlanLineSelectedPenRW, UsePenRW, AssignedPenScaleFactor)

                            Else ' non selected

                                If MeshOperation = MeshOperationType.Full Then
                                    Adopt(ParentPlan.PlanLineMeshPenDown, ParentPlan.PlanLineMeshPenDownRW, UsePenRW, AssignedPenScaleFactor)
                                Else
                                    Adopt(ParentPlan.PlanLineNormalPen, ParentPlan.PlanLineNormalPenRW, UsePenRW, AssignedPenScaleFactor)
                                End If

                                gr.DrawLine(Pen, p0.x + shift.x, p0.y + shift.y, p1.x + shift.x, p1.y + shift.y)
                            End If

                        End If ' end if else DrawSlave
                    End If

                Else ' not Active line 
                    Adopt(ParentPlan.PlanLineInactivePen, ParentPlan.PlanLineInactivePenRW, UsePenRW, AssignedPenScaleFactor)

                End If

                ' Arrow is drawn only for selected lines. It keeps the position last set by the
                ' constructor or UpdateArrow.
                If Selected Then
                    Arrow.Draw(gr)
                End If
                ' draw the plan line

                gr.DrawLine(Pen, p0.x, p0.y, p1.x, p1.y)

                Dim sz As Single
                ' Snap squares are 2.5 screen units wide expressed in plan units. When ScaleFactor
                ' is 25 or more, sz drops to 0.1 or less and the squares are skipped.
                sz = 2.5 / Parent.PictureBox.View.ScaleFactor 'In cm
                Adopt(Parent.SnapPointNormalBrush)
                If sz > 0.1 Then
                    gr.FillRectangle(Brush, p0.x - sz / 2, p0.y - sz / 2, sz, sz)
                    gr.FillRectangle(Brush, p1.x - sz / 2, p1.y - sz / 2, sz, sz)
                    gr.DrawRectangle(Pen, p0.x - sz / 2, p0.y - sz / 2, sz, sz)
                    gr.DrawRectangle(Pen, p1.x - sz / 2, p1.y - sz / 2, sz, sz)
                End If
            End If ' Draw line

            If DrawLine Then
                ' With a non-zero shift, both endpoints are linked to their shifted positions so
                ' the displacement stays visible.
                If (shift.x <> 0) Or (shift.y <> 0) Then
                    'Disegno un tratto che unisce i punti traslati
                    Adopt(ParentPlan.PlanLineTraslationPen, ParentPlan.PlanLineTraslationPenRW, False)

                    gr.DrawLine(Pen, p0.x, p0.y, p0.x + shift.x, p0.y + shift.y)
                    gr.DrawLine(Pen, p1.x, p1.y, p1.x + shift.x, p1.y + shift.y)
                End If
            End If

            ' disegno ID

            If DrawLine And ActiveLine Then
                ' Labels always appear without a PlanControl. With one, they appear when the line
                ' is selected or the control asks for IDs. Text comes from the control, from the
                ' wall Id, or from the PBWall ID with a trailing plus when no Wall exists yet.
                If (PlanControl Is Nothing) OrElse (Selected Or PlanControl.ShowLinesID) Then
                    Dim s As String
                    If PlanControl IsNot Nothing Then
                        s = PlanControl.GetPlanLineText(Me)
                        Adopt(Drawing.Brushes.White)
                    ElseIf PBWall IsNot Nothing Then
                        If PBWall.Wall IsNot Nothing Then
                            s = Trim(Str(PBWall.Wall.Id))
                            Adopt(ParentPlan.IDBrush)
                        Else
                            s = Trim(Str(PBWall.ID)) + "+"
                            Adopt(ParentPlan.IDBrush2)
                        End If
                    End If

                    Dim m As Drawing.Drawing2D.Matrix = gr.Transform
                    ' draw the id of the plan line with an inverted graphic (to have normalized text when drawn on screen)
                    gr.ScaleTransform(1 / Parent.PictureBox.View.ScaleFactor, -1 / Parent.PictureBox.View.ScaleFactor, Drawing.Drawing2D.MatrixOrder.Prepend)

                    Dim f As Font
                    If PlanControl IsNot Nothing Then
                        If Selected Then
                            f = ParentPlan.IDFont
                        Else
                            f = ParentPlan.IDFontS
                        End If
                    Else
                        f = ParentPlan.IDFont
                    End If

                    Dim siff As Drawing.SizeF

                    If PlanControl IsNot Nothing Then
                        ' Under a PlanControl a selected label gets a rectangle in the control's
                        ' colour Col, centred on the average of the four offset corners.
                        siff = gr.MeasureString(s, f, New Drawing.SizeF(1000, 1000), sfCenter)
                        If Selected Then
                            Dim bbb As New Drawing.SolidBrush(Col)
                            gr.FillRectangle(bbb, CSng(Parent.PictureBox.View.ScaleFactor * 0.5 * (0.5 * (OffsetPoint0a.x + OffsetPoint0b.x) + 0.5 * (OffsetPoint1a.x + OffsetPoint1b.x)) - siff.Width / 2), CSng(-Parent.PictureBox.View.ScaleFactor * 0.5 * (0.5 * (OffsetPoint0a.y + OffsetPoint0b.y) + 0.5 * (OffsetPoint1a.y + OffsetPoint1b.y)) - siff.Height / 2), siff.Width, siff.Height)
                        End If

                    End If

                    ' draw the string several times around a circle in order to simulate letter auto-borders
                    Dim r As Single = 2 * Parent.PictureBox.View.ScaleFactor
                    Dim r2 As Single = r * 0.707F

                    ' Eight white copies sit at distance r around the label centre, at the four
                    ' diagonals (r·0.707, about r/√2) and the four axes, so the black text drawn
                    ' last has a white outline. The centre is the midpoint between the two head
                    ' midpoints.
                    gr.DrawString(s, f, Brushes.White, r2 + Parent.PictureBox.View.ScaleFactor * 0.5 * (0.5 * (OffsetPoint0a.x + OffsetPoint0b.x) + 0.5 * (OffsetPoint1a.x + OffsetPoint1b.x)), r2 - Parent.PictureBox.View.ScaleFactor * 0.5 * (0.5 * (OffsetPoint0a.y + OffsetPoint0b.y) + 0.5 * (OffsetPoint1a.y + OffsetPoint1b.y)), sfCenter)
                    gr.DrawString(s, f, Brushes.White, -r2 + Parent.PictureBox.View.ScaleFactor * 0.5 * (0.5 * (OffsetPoint0a.x + OffsetPoint0b.x) + 0.5 * (OffsetPoint1a.x + OffsetPoint1b.x)), r2 - Parent.PictureBox.View.ScaleFactor * 0.5 * (0.5 * (OffsetPoint0a.y + OffsetPoint0b.y) + 0.5 * (OffsetPoint1a.y + OffsetPoint1b.y)), sfCenter)

                    gr.DrawString(s, f, Brushes.White, r2 + Parent.PictureBox.View.ScaleFactor * 0.5 * (0.5 * (OffsetPoint0a.x + OffsetPoint0b.x) + 0.5 * (OffsetPoint1a.x + OffsetPoint1b.x)), -r2 - Parent.PictureBox.View.ScaleFactor * 0.5 * (0.5 * (OffsetPoint0a.y + OffsetPoint0b.y) + 0.5 * (OffsetPoint1a.y + OffsetPoint1b.y)), sfCenter)
                    gr.DrawString(s, f, Brushes.White, -r2 + Parent.PictureBox.View.ScaleFactor * 0.5 * (0.5 * (OffsetPoint0a.x + OffsetPoint0b.x) + 0.5 * (OffsetPoint1a.x + OffsetPoint1b.x)), -r2 - Parent.PictureBox.View.ScaleFactor * 0.5 * (0.5 * (OffsetPoint0a.y + OffsetPoint0b.y) + 0.5 * (OffsetPoint1a.y + OffsetPoint1b.y)), sfCenter)

                    gr.DrawString(s, f, Brushes.White, r + Parent.PictureBox.View.ScaleFactor * 0.5 * (0.5 * (OffsetPoint0a.x + OffsetPoint0b.x) + 0.5 * (OffsetPoint1a.x + OffsetPoint1b.x)), -Parent.PictureBox.View.ScaleFactor * 0.5 * (0.5 * (OffsetPoint0a.y + OffsetPoint0b.y) + 0.5 * (OffsetPoint1a.y + OffsetPoint1b.y)), sfCenter)
                    gr.DrawString(s, f, Brushes.White, -r + Parent.PictureBox.View.ScaleFactor * 0.5 * (0.5 * (OffsetPoint0a.x + OffsetPoint0b.x) + 0.5 * (OffsetPoint1a.x + OffsetPoint1b.x)), -Parent.PictureBox.View.ScaleFactor * 0.5 * (0.5 * (OffsetPoint0a.y + OffsetPoint0b.y) + 0.5 * (OffsetPoint1a.y + OffsetPoint1b.y)), sfCenter)

                    gr.DrawString(s, f, Brushes.White, Parent.PictureBox.View.ScaleFactor * 0.5 * (0.5 * (OffsetPoint0a.x + OffsetPoint0b.x) + 0.5 * (OffsetPoint1a.x + OffsetPoint1b.x)), r - Parent.PictureBox.View.ScaleFactor * 0.5 * (0.5 * (OffsetPoint0a.y + OffsetPoint0b.y) + 0.5 * (OffsetPoint1a.y + OffsetPoint1b.y)), sfCenter)
                    gr.DrawString(s, f, Brushes.White, Parent.PictureBox.View.ScaleFactor * 0.5 * (0.5 * (OffsetPoint0a.x + OffsetPoint0b.x) + 0.5 * (OffsetPoint1a.x + OffsetPoint1b.x)), -r - Parent.PictureBox.View.ScaleFactor * 0.5 * (0.5 * (OffsetPoint0a.y + OffsetPoint0b.y) + 0.5 * (OffsetPoint1a.y + OffsetPoint1b.y)), sfCenter)

                    'draw the string text over
                    gr.DrawString(s, f, Brushes.Black, Parent.PictureBox.View.ScaleFactor * 0.5 * (0.5 * (OffsetPoint0a.x + OffsetPoint0b.x) + 0.5 * (OffsetPoint1a.x + OffsetPoint1b.x)), -Parent.PictureBox.View.ScaleFactor * 0.5 * (0.5 * (OffsetPoint0a.y + OffsetPoint0b.y) + 0.5 * (OffsetPoint1a.y + OffsetPoint1b.y)), sfCenter)
                    gr.Transform = m
                    m.Dispose()

                End If
            End If
            ' Each lateral load draws a red arrow series along face A when its Verse is True, and
            ' along face B otherwise.
            If LateralLoads IsNot Nothing AndAlso LateralLoads.Count > 0 Then
                For Each LL As TDBLateralLoad In LateralLoads
                    If LL.Verse Then
                        UtilDrawing.DrawArrowSeries(gr, OffsetPoint0a.Point, OffsetPoint1a.Point, LL.Verse, 5 * 10, 2 * 5 * 10, 0.3, -0.2, -0.1, Drawing.Brushes.Red, Nothing)
                    Else
                        UtilDrawing.DrawArrowSeries(gr, OffsetPoint0b.Point, OffsetPoint1b.Point, LL.Verse, 5 * 10, 2 * 5 * 10, 0.3, -0.2, -0.1, Drawing.Brushes.Red, Nothing)
                    End If
                Next
            End If

            ' Terrain thrust arrows are drawn only when a format is assigned. Stabilizer chooses
            ' face A (True) or face B (False), the same way Verse does for lateral loads.
            If TerrainThrustLoad IsNot Nothing AndAlso TerrainThrustLoad.Format IsNot Nothing Then

                If TerrainThrustLoad.Stabilizer Then
                    UtilDrawing.DrawArrowSeries(gr, OffsetPoint0a.Point, OffsetPoint1a.Point, TerrainThrustLoad.Stabilizer, 5 * 10, 2 * 5 * 10, 0.3, -0.2, -0.1, Drawing.Brushes.Brown, Nothing)
                Else
                    UtilDrawing.DrawArrowSeries(gr, OffsetPoint0b.Point, OffsetPoint1b.Point, TerrainThrustLoad.Stabilizer, 5 * 10, 2 * 5 * 10, 0.3, -0.2, -0.1, Drawing.Brushes.Brown, Nothing)
                End If

            End If
        End If

    End Sub

    ''' <summary>
    ''' Draws a beam band over segment p–q with attach symbols at its centre-line ends. The band's
    ''' direction always comes from the line's own p0→p1, not from p and q. A wall line draws the
    ''' band between its faces, shrunk inward by a fifth of the thickness on each side and then
    ''' shifted by Plumbing. A frame plane or empty wall uses the frame section width B centred on
    ''' the axis, defaulting to 20.
    ''' </summary>
    Private Sub draw_frame(ByVal p As TDBPoint, ByVal q As TDBPoint, ByVal gr As Graphics, Optional ByVal AttachTypeNode0 As Frame.AttachType = Frame.AttachType.None, Optional ByVal AttachTypeNode1 As Frame.AttachType = Frame.AttachType.None, Optional ByVal OnlyAttaches As Boolean = False)
        Dim dir As New TDBPoint(p1, p0)
        ' A degenerate line (length below 1e-4) has no direction to build the band from, so
        ' nothing is drawn.
        If dir.Abs < 0.0001 Then Exit Sub

        dir.Normalize()

        Dim B As Single
        Dim op As Single
        Dim oq As Single

        If FramePlane Then
            If FormatFrame Is Nothing OrElse CType(FormatFrame, FrameTemplate).Section Is Nothing Then
                B = 20
            Else
                B = CType(FormatFrame, FrameTemplate).Section.GetB

            End If

            op = (B) / 2
            oq = -(B) / 2
        Else
            op = -OffsetA
            oq = -OffsetB
            ' Example: OffsetA 0 and OffsetB 30 give op 0 and oq −30. The delta is 30/5 = 6, so oq
            ' becomes −24, op becomes −6 and B = 30 − 12 = 18.
            Dim DeltaOffSetSfumato As Single = Math.Abs(-OffsetA + OffsetB) / 5
            If op < oq Then
                op = op + DeltaOffSetSfumato
                oq = oq - DeltaOffSetSfumato
            Else
                oq = oq + DeltaOffSetSfumato
                op = op - DeltaOffSetSfumato
            End If
            B = Math.Abs(-OffsetA + OffsetB) - 2 * DeltaOffSetSfumato

            ' An empty wall's faces do not bound a beam, so the band is recentred on the axis
            ' using the section width when one exists.
            If IsWallEmpty(PBWall) Then
                If Not FormatFrame Is Nothing AndAlso CType(FormatFrame, FrameTemplate).Section IsNot Nothing Then B = CType(FormatFrame, FrameTemplate).Section.GetB
                op = (B) / 2
                oq = -(B) / 2
            End If
        End If


        Dim tA As Single
        If FramePlane Then

            If Column0 Is Nothing And Column1 Is Nothing Then
                tA = 0
            Else
                If Not Column0 Is Nothing Then
                    tA = 0
                End If
                If Not Column1 Is Nothing Then
                    tA = 0
                End If
            End If
        Else : tA = GetThickness()
        End If

        ' Plumbing shifts the band toward the referenced face by half the difference between band
        ' width and wall thickness. Continuing the example with LeftOrInternal and thickness 30:
        ' df = −(18 − 30)/2 = 6, so op becomes 0 and oq becomes −18.
        Dim df As Single = 0
        Select Case Plumbing
            Case TDBDrawingTool.PlumbingType.LeftOrInternal
                df = -(B - tA) / 2

            Case TDBDrawingTool.PlumbingType.RightOrExternal
                df = (B - tA) / 2
        End Select
        op = (op) + df
        oq = (oq) + df

        Dim Npar As New TDBPoint(dir.Point.Perpendicular)

        Dim oP_Dim As New TDBPoint(Npar)
        Dim oq_Dim As New TDBPoint(Npar)

        oP_Dim.MultiplyBy(op)
        oq_Dim.MultiplyBy(oq)

        Dim p1r As New TDBPoint(p)
        Dim p1l As New TDBPoint(p)
        Dim p2r As New TDBPoint(q)
        Dim p2l As New TDBPoint(q)


        p1r.Sum(oP_Dim)
        p1l.Sum(oq_Dim)

        p2r.Sum(oP_Dim)
        p2l.Sum(oq_Dim)

        ' oRC and dRC are the band's centre-line ends, which anchor the attach symbols.
        Dim oRC As TDBPoint = New TDBPoint(0.5 * (p1r.x + p1l.x), 0.5 * (p1r.y + p1l.y), 0, False)
        Dim dRC As TDBPoint = New TDBPoint(0.5 * (p2r.x + p2l.x), 0.5 * (p2r.y + p2l.y), 0, False)

        If Not OnlyAttaches Then

            Dim pts(3) As Drawing.PointF
            pts(0) = New System.Drawing.PointF(p1r.x, p1r.y)
            pts(1) = New System.Drawing.PointF(p2r.x, p2r.y)
            pts(2) = New System.Drawing.PointF(p2l.x, p2l.y)
            pts(3) = New System.Drawing.PointF(p1l.x, p1l.y)
            gr.FillPolygon(Brush, pts)
            gr.DrawPolygon(Pen, pts)
        End If

        ' Simboli di attacco ai nodi

        Dim AL As Single = 8
        ' vect is an 8-unit step along the band from oRC toward dRC, so each symbol is drawn just
        ' inside its end. AL_X/AL_Y is an 8-unit step across the band.
        Dim abs As Single = Math.Sqrt((oRC.x - dRC.x) ^ 2 + (oRC.y - dRC.y) ^ 2)

        Dim vect_x As Single = (dRC.x - oRC.x) * AL / abs
        Dim vect_y As Single = (dRC.y - oRC.y) * AL / abs

        Dim apx As New TDBPoint(dRC.y - oRC.y, -(dRC.x - oRC.x), 0, False)
        apx.Normalize()
        apx.MultiplyBy(AL)
        Dim AL_X As Single = apx.x
        Dim AL_Y As Single = apx.y

        Adopt(Parent.FrameAttachInPlaneBrush)
        ' In-plane attach is a filled circle of radius 8. Out-of-plane attach is a stroke across
        ' the band. Both draw when the type is Both.
        If AttachTypeNode0 = Frame.AttachType.InPlane Or AttachTypeNode0 = Frame.AttachType.Both Then
            gr.FillEllipse(Brush, oRC.x - AL + vect_x, oRC.y - AL + vect_y, 2 * AL, 2 * AL)
        End If

        If AttachTypeNode1 = Frame.AttachType.InPlane Or AttachTypeNode1 = Frame.AttachType.Both Then
            gr.FillEllipse(Brush, dRC.x - AL - vect_x, dRC.y - AL - vect_y, 2 * AL, 2 * AL)

        End If

        Adopt(Parent.FrameAttachOutPlanePen, Parent.FrameAttachOutPlanePenRW, False)
        If AttachTypeNode0 = Frame.AttachType.OutOfPlane Or AttachTypeNode0 = Frame.AttachType.Both Then
            gr.DrawLine(Pen, oRC.x - AL_X + vect_x, oRC.y - AL_Y + vect_y, oRC.x + AL_X + vect_x, oRC.y + AL_Y + vect_y)
        End If
        If AttachTypeNode1 = Frame.AttachType.OutOfPlane Or AttachTypeNode1 = Frame.AttachType.Both Then
            gr.DrawLine(Pen, dRC.x - AL_X - vect_x, dRC.y - AL_Y - vect_y, dRC.x + AL_X - vect_x, dRC.y + AL_Y - vect_y)
        End If

    End Sub

    ' ###### Foundation
    Public Sub draw_foundation(ByVal p As TDBPoint, ByVal q As TDBPoint, ByVal gr As Graphics)
        ' Foundation elements get a wider outline with Brush2 (5 units extra) with the wall
        ' footprint drawn over it in Brush. Other foundation types draw only the outline.
        If Foundation Is Nothing Then
            Exit Sub
        End If

        If Foundation.FoundationType = FoundationTemplate.FoundationTypeEnum.FoundationElement Then
            draw_foundation_sketch(p, q, gr, Pen, Brush2, 1 / 3, 5)
            draw_foundation_sketch(p, q, gr, Pen, Brush, 1 / 3, 0)
        Else
            draw_foundation_sketch(p, q, gr, Pen, Brush2, 1 / 3, 5)
        End If

    End Sub

    ' dr: allargamento in proporzione allo spessore, d: allargamento assoluto
    Private Sub draw_foundation_sketch(ByVal p As TDBPoint, ByVal q As TDBPoint, ByVal gr As Graphics, ByVal pen_ As Drawing.Pen, ByVal brush_ As Drawing.Brush, ByVal dr As Single, ByVal d As Single)

        ' Builds the foundation quadrilateral by widening the wall band on both sides by t·dr + d.
        ' As in draw_frame, the direction comes from the line's own endpoints, and degenerate
        ' lines (below 0.01) are skipped.
        Dim dir As New TDBPoint(p1, p0)

        If dir.Abs < 0.01 Then Exit Sub

        dir.Normalize()

        Dim t As Single
        Dim dir_Content As New TDBPoint(dir.Point.Perpendicular)
        Dim sp0, sp1 As Single

        If FramePlane Then
            t = 60
            sp0 = -t / 2
            sp1 = t / 2

        Else
            t = Math.Abs(OffsetA - OffsetB)
            sp0 = -OffsetA
            sp1 = -OffsetB

            ' A zero-thickness wall gets a nominal 60-unit band centred on the axis so the
            ' foundation stays visible.
            If t = 0 Then
                t = 60
                sp0 = t / 2
                sp1 = -t / 2
            End If
        End If

        ' Widening grows with thickness. For t = 30, dr = 1/3 and d = 5 it is 15, so sp0 = 0 and
        ' sp1 = −30 become 15 and −45.
        Dim dia_dr As Single = t * dr + d

        If sp0 < sp1 Then
            sp0 = sp0 - dia_dr
            sp1 = sp1 + dia_dr
        Else
            sp1 = sp1 - dia_dr
            sp0 = sp0 + dia_dr
        End If


        ' sp0 e sp1 = distanza delle linee di offset dalla linea di riferimento

        Dim dir_sp0a_Content As TDBPoint
        Dim dir_sp1a_Content As TDBPoint
        Dim dir_sp0b_Content As TDBPoint
        Dim dir_sp1b_Content As TDBPoint

        ' For a real wall the band ends follow the wall's head directions (0a→0b, 1a→1b), so
        ' oblique heads produce a skewed outline instead of a square-cut one.
        If FramePlane Or IsWallEmpty(PBWall) Then
            dir_sp0a_Content = New TDBPoint(dir_Content)
            dir_sp1a_Content = New TDBPoint(dir_Content)
            dir_sp0b_Content = New TDBPoint(dir_Content)
            dir_sp1b_Content = New TDBPoint(dir_Content)

        Else
            ' direzioni delle testate del muro
            dir_sp0a_Content = New TDBPoint(OffsetPoint0a, OffsetPoint0b)
            dir_sp0a_Content.Normalize()
            dir_sp1a_Content = New TDBPoint(OffsetPoint1a, OffsetPoint1b)
            dir_sp1a_Content.Normalize()
            dir_sp0b_Content = New TDBPoint(dir_sp0a_Content)
            dir_sp1b_Content = New TDBPoint(dir_sp1a_Content)

        End If

        ' proiezione sulla perpendicolare

        Dim ScalarP As Single = dir_sp0a_Content.ScalarProduct(dir_Content)
        dir_sp0a_Content.MultiplyBy(sp0 / ScalarP)

        ScalarP = dir_sp1a_Content.ScalarProduct(dir_Content)
        dir_sp1a_Content.MultiplyBy(sp0 / ScalarP)

        ScalarP = dir_sp0b_Content.ScalarProduct(dir_Content)
        dir_sp0b_Content.MultiplyBy(sp1 / ScalarP)

        ScalarP = dir_sp1b_Content.ScalarProduct(dir_Content)
        dir_sp1b_Content.MultiplyBy(sp1 / ScalarP)

        ' Corners are anchored where the axis crosses each head segment. When there is no
        ' intersection the p or q argument is used instead.
        Dim p0p As Vector2F = IntersectionEx(p0.Point, p1.Point, OffsetPoint0a.Point, OffsetPoint0b.Point)
        Dim p1p As Vector2F = IntersectionEx(p0.Point, p1.Point, OffsetPoint1a.Point, OffsetPoint1b.Point)

        Dim pDirP As TDBPoint = Nothing
        Dim p1pDirP As TDBPoint = Nothing
        If Not p0p Is Nothing Then pDirP = New TDBPoint(p0p)
        If Not p1p Is Nothing Then p1pDirP = New TDBPoint(p1p)

        If pDirP Is Nothing Then pDirP = p
        If p1pDirP Is Nothing Then p1pDirP = q

        Dim Np0a, Np0b, Np1a, Np1b As TDBPoint
        Np0a = New TDBPoint(pDirP)
        Np0a.Sum(dir_sp0a_Content)
        Np0b = New TDBPoint(pDirP)
        Np0b.Sum(dir_sp0b_Content)
        Np1a = New TDBPoint(p1pDirP)
        Np1a.Sum(dir_sp1a_Content)
        Np1b = New TDBPoint(p1pDirP)
        Np1b.Sum(dir_sp1b_Content)

        Dim psk(3) As Drawing.PointF
        psk(0) = New Drawing.PointF(Np0a.x, Np0a.y)
        psk(1) = New Drawing.PointF(Np1a.x, Np1a.y)
        psk(2) = New Drawing.PointF(Np1b.x, Np1b.y)
        psk(3) = New Drawing.PointF(Np0b.x, Np0b.y)
        gr.FillPolygon(brush_, psk)
        gr.DrawPolygon(pen_, psk)
    End Sub

    ' Routine to be called when the wall is modified so as to update the 
    ' traces from the wall and compute the PanelsDown and other dependent fields in the plan
    Public Sub UpdateMeshLines()

        Dim plan As TDBPlan = Parent

        Dim tr As Trace = ModifiedState.OriginaryTrace
        Dim P As Surface = ModifiedState.OriginaryWall

        PanelsDown.Clear()
        PanelsUp.Clear()
        PanelsDownSec.Clear()

        If (P IsNot Nothing) AndAlso (tr IsNot Nothing) Then
            ' Without a current trace nothing can be projected. The originary trace is dropped and
            ' the cleared collections are kept.
            If Me.Trace Is Nothing Then
                ModifiedState.OriginaryTrace = Nothing
                Exit Sub
            End If

            For Each panel_ As Panel In P.Elements.Panels
                update_mesh_lines_core(panel_, plan)
            Next

            For Each bo As Body In P.Elements.Bodies
                update_mesh_lines_core(bo, plan)
            Next

        End If


    End Sub

    ''' <summary>
    ''' Projects one face element onto the plan. Its upper boundary on this trace becomes a
    ''' PanelsDown line, pushed DeltaOutOfPlane along the trace normal and carrying z relative to
    ''' the plan level. Its lower boundary on any trace of the same wall that starts where this
    ''' trace ends becomes a PanelsUp line, pushed the opposite way, and is kept only when both ends
    ''' lie on this line within 1.
    ''' </summary>
    Private Sub update_mesh_lines_core(ByVal p As FaceElement, ByVal plan As TDBPlan)
        Dim p0 As TDBPoint
        Dim p1 As TDBPoint
        Dim tr As Trace
        Dim n0, n1 As Node
        Dim z0 As Single
        Dim z1 As Single

        Dim MyWall As Surface = p.Wall
        ' The trace normal is created on first use from the wall's reference axes and is reversed
        ' when DeltaA is below DeltaB. Every later projection reuses the stored value.
        If Me.Trace.Normal Is Nothing Then
            Dim Normal_ As Vector3F = RightHandTriad(MyWall.GetReferenceSystem.DirX, MyWall.GetReferenceSystem.DirY)

            If Me.Trace.DeltaA >= Me.Trace.DeltaB Then
                Me.Trace.Normal = New Vector3F(Normal_)
            Else
                Me.Trace.Normal = New Vector3F(Normal_.MultipliedBy(-1))
            End If
        End If

        If Me.Trace.IsUpperBound(p, n0, n1) Then
            p0 = plan.ConvertFromGlobal(n0.GetAsVector3F, True)
            p1 = plan.ConvertFromGlobal(n1.GetAsVector3F, True)
            p0.Point.Sum(Me.Trace.Normal.MultipliedBy(Me.Trace.DeltaOutOfPlane))
            p1.Point.Sum(Me.Trace.Normal.MultipliedBy(Me.Trace.DeltaOutOfPlane))

            z0 = n0.z - plan.Level 'move to plan coordinates
            z1 = n1.z - plan.Level 'move to plan coordinates

            PanelsDown.Add(New TDBMeshLine(Me, p0.x, p0.y, p1.x, p1.y, p, z0, z1))
        End If

        For Each tr In MyWall.Traces
            If tr.pt1.y = Me.Trace.pt2.y Then
                If tr.IsLowerBound(p, n0, n1) Then
                    p0 = plan.ConvertFromGlobal(n0.GetAsVector3F, False)
                    p1 = plan.ConvertFromGlobal(n1.GetAsVector3F, False)
                    p0.Point.Sum(Me.Trace.Normal.MultipliedBy(-Me.Trace.DeltaOutOfPlane))
                    p1.Point.Sum(Me.Trace.Normal.MultipliedBy(-Me.Trace.DeltaOutOfPlane))

                    If p0.IsOn(Me, 1) And p1.IsOn(Me, 1) Then
                        'Il Panel dentro la planline
                        PanelsUp.Add(New TDBMeshLine(Me, p0.x, p0.y, p1.x, p1.y, p, 0, 0))
                    End If
                End If

            End If
        Next
    End Sub


    ''' <summary>
    ''' Requests a full regeneration of the main mesh: Regen state, Full on the main level, the
    ''' secondary mesh cleared and no slave levels on the trace. Geometry is flagged modified before
    ''' and after the switch.
    ''' </summary>
    Public Sub MakeMeshFull()
        ModifiedState.SetModifiedGeometry()

        DetailedGeometricModificatons = DetailedGeometricModificationsEnum.Regen
        MeshOperation = MeshOperationType.Full

        MeshSecOperation = MeshOperationType.Void
        If Not Trace Is Nothing Then Trace.nSlaveLevels = 0

        ModifiedState.SetModifiedGeometry()
    End Sub

    ''' <summary>
    ''' Moves the mesh to the plan below. The main mesh becomes Void, the secondary becomes Full and
    ''' EffectiveLevel takes the lower level. The trace gets exactly one slave level equal to it.
    ''' </summary>
    Public Sub MakeMeshSecFull()
        ModifiedState.SetModifiedGeometry()
        MeshOperation = MeshOperationType.Void
        MeshSecOperation = MeshOperationType.Full
        EffectiveLevel = CType(Parent, TDBPlan).GetLevelDown
        If Not Trace Is Nothing Then
            Trace.nSlaveLevels = 1
            Trace.SlaveLevels(0) = EffectiveLevel
        End If
        ModifiedState.SetModifiedGeometry()
    End Sub


    ''' <summary>
    ''' Clears the main mesh on regeneration. NoUndo is accepted but not read here.
    ''' </summary>
    Public Sub MakeMeshVoid(Optional ByVal NoUndo As Boolean = False)
        ModifiedState.SetModifiedGeometry()

        DetailedGeometricModificatons = DetailedGeometricModificationsEnum.Regen

        MeshOperation = MeshOperationType.Void
        If Not Trace Is Nothing Then Trace.nSlaveLevels = 0

        ModifiedState.SetModifiedGeometry()
    End Sub

    Public Sub MakeFrameSecFull()
        FrameSecOperation = FrameOperationType.Full
    End Sub

    ''' <summary>
    ''' Uses the first frame template of the model as the default format, so the model must hold at
    ''' least one template.
    ''' </summary>
    Public Sub MakeFrameFull()
        FrameOperation = FrameOperationType.Full
        FormatFrame = model.Elements.FrameTemplates(0)
    End Sub

    Public Sub MakeFrameVoid()
        FrameOperation = FrameOperationType.Void
        FormatFrame = Nothing
    End Sub

    Public Sub MakeFrameSecVoid()
        FrameSecOperation = FrameOperationType.Void
    End Sub

    ''' <summary>
    ''' After a reset to unmodified, any pending geometric detail is dropped as well.
    ''' </summary>
    Public Overrides Sub PostNotModified()
        DetailedGeometricModificatons = DetailedGeometricModificationsEnum.NoModification
    End Sub

    ''' <summary>
    ''' Decides how an edit affects mesh and frames. A line the wall does not admit, or one without
    ''' PBWall, gets a backed-up mesh, a reduced frame state and Regen. If only the large check
    ''' passes, the method just sets WallError and returns. An admitted line that moved keeps its
    ''' mesh as backup, or goes Full with no trace. Otherwise only the snapshot is refreshed.
    ''' Columns on this line are then flagged and the plan rechecks error lines.
    ''' </summary>
    Public Overrides Sub PostModifiedGeometry(Optional ByVal meshShift As Single = 0)
        WallError = False
        ' Regen already implies a full rebuild, so further analysis is skipped. Only WallError is
        ' cleared.
        If DetailedGeometricModificatons = DetailedGeometricModificationsEnum.Regen Then
            Exit Sub
        End If

        Dim v As Boolean

        If Not PBWall Is Nothing Then
            v = Not PBWall.AdmittanceTest(Me, PBWall.AdmittanceTestToleranceModeEnum.WallAdmittance)

            If v Then
                If PBWall.AdmittanceTest(Me, PBWall.AdmittanceTestToleranceModeEnum.LargeCheck) Then
                    WallError = True
                    Exit Sub
                End If

            End If

        Else : v = True
        End If

        If v Then
            If Not Trace Is Nothing Then MeshBackup(meshShift)

            ' Before regeneration frames are reduced to stable states: InteractiveBackup becomes
            ' Full, while None and Ignore become Void.
            Select Case FrameOperation

                Case FrameOperationType.InteractiveBackup
                    FrameOperation = FrameOperationType.Full
                Case FrameOperationType.None
                    FrameOperation = FrameOperationType.Void
                Case FrameOperationType.Ignore
                    FrameOperation = FrameOperationType.Void
            End Select
            ClearLowerPlanPanelsUp()
            DetailedGeometricModificatons = DetailedGeometricModificationsEnum.Regen
            MeshOperation = MeshOperationType.InteractiveBackup

        Else

            ' A pending Geometry change is the strongest state reached in this branch, so it is
            ' not downgraded and the column and error-line refresh below is skipped.
            If DetailedGeometricModificatons = DetailedGeometricModificationsEnum.Geometry Then Exit Sub

            If PositionChanged() Then
                ' UtilBase.Max keeps the stronger of the two states, so an earlier Geometry
                ' request is never lowered to OnlySnapShot by a later call.
                DetailedGeometricModificatons = BaseLyr.UtilBase.Max(DetailedGeometricModificationsEnum.Geometry, DetailedGeometricModificatons)

                If Not Trace Is Nothing Then
                    MeshBackup(meshShift)
                    MeshOperation = MeshOperationType.InteractiveBackup
                Else
                    MeshOperation = MeshOperationType.Full
                End If

            Else
                ' aggiorna solo la shift
                DetailedGeometricModificatons = BaseLyr.UtilBase.Max(DetailedGeometricModificationsEnum.OnlySnapShot, DetailedGeometricModificatons)
            End If

        End If

        ' Any column whose found plan lines include this one is flagged modified, because the
        ' column depends on this line's geometry.
        For Each Co As TDBColumn In ParentPlan.Columns
            For Each planline As TDBPlanLine In ParentPlan.FindPlanLineForColumn(Co)
                If planline Is Me Then
                    Co.ModifiedState.SetModifiedGeometry()
                    Exit For
                End If
            Next
        Next

        ParentPlan.CheckErrorLines()
    End Sub

    ''' <summary>
    ''' Either end moving more than 0.1 from its original counts as a change. So does a missing
    ''' original.
    ''' </summary>
    Public Function PositionChanged() As Boolean
        Dim pixeltolerance As Single = 0.1
        If p0Original Is Nothing Or p1Original Is Nothing Then
            Return True
        ElseIf Not p0.IsCoincidentWith(Me.p0Original, pixeltolerance) Then
            Return True
        ElseIf Not p1.IsCoincidentWith(Me.p1Original, pixeltolerance) Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Collects crossings with every line of the plan, using a tolerance of 0.001. A point is kept
    ''' only when Intersection returns a point and leaves sto False.
    ''' </summary>
    Public Sub UpdateLineIntersections()
        Dim v As TDBPoint
        Dim sto As Boolean

        For Each L As TDBPlanLine In CType(Parent, TDBPlan).Lines
            v = UtilModel.SafeTDBPoint(UtilBase.Intersection(L.p0.Point, L.p1.Point, Me.p0.Point, Me.p1.Point, sto, 0.001))

            If (Not sto) And v IsNot Nothing Then
                Intersections.Add(v)
            End If

        Next


    End Sub


    ''' <summary>
    ''' Recomputes frame subdivisions. With Full it only gathers the split points for a single
    ''' full-length frame into MeshPointsForFrameFull. With Ignore, InteractiveBackup or None it
    ''' gathers, for each existing frame, the points aligned with it and compares them with the
    ''' frame's current mesh. It regenerates the mesh only when they disagree, and then forces
    ''' FrameOperation to Full. UpdateModel is not read.
    ''' </summary>
    Public Sub UpdateFramesMesh(Optional ByVal UpdateModel As Boolean = False)

        Dim Baya0 As New Vector2FCollection
        Dim M As TDBMeshLine

        Dim F As TDBGeometryFrame

        Dim p0, p1 As TDBPoint

        Dim T As Single = 5 ' tolleranza in cm

        Dim bpp As New Vector2F

        Dim va As New Vector2F

        Dim bi As Boolean

        If FrameOperation = FrameOperationType.InteractiveBackup Then
            For Each tr As TDBGeometryFrame In Frames
                Dim Mom As Integer = tr.Mesh.Count
            Next
        End If
        Select Case FrameOperation
            Case FrameOperationType.Void
            Case FrameOperationType.Full
                ' Split points are: the line ends when the mesh is Full, panel ends from
                ' PanelsDown when MeshOperation is None, every PanelsUp end, and crossings with
                ' other lines' full frames or their individual frames. Duplicates within 0.1 are
                ' skipped.
                MeshPointsForFrameFull.Clear()

                If Me.MeshOperation = MeshOperationType.Full Then
                    MeshPointsForFrameFull.AddIfNotPresent(Me.p0.Point, 0.1)
                    MeshPointsForFrameFull.AddIfNotPresent(Me.p1.Point, 0.1)
                End If

                If Me.MeshOperation = MeshOperationType.None Then

                    For Each M In PanelsDown
                        MeshPointsForFrameFull.AddIfNotPresent(M.p0.Point, 0.1)
                        MeshPointsForFrameFull.AddIfNotPresent(M.p1.Point, 0.1)
                    Next
                End If

                For Each M In PanelsUp

                    MeshPointsForFrameFull.AddIfNotPresent(M.p0.Point, 0.1)
                    MeshPointsForFrameFull.AddIfNotPresent(M.p1.Point, 0.1)

                Next

                p0 = Me.p0
                p1 = Me.p1

                For Each planlinea As TDBPlanLine In CType(Parent, TDBPlan).Lines
                    If Not (planlinea Is Me) Then
                        If planlinea.FrameOperation = FrameOperationType.Full Then

                            Dim _p0 As TDBPoint = planlinea.p0
                            Dim _p1 As TDBPoint = planlinea.p1

                            bpp = UtilBase.Intersection(_p0.Point, _p1.Point, p0.Point, p1.Point, bi, 0.001)
                            If Not bi And Not bpp Is Nothing Then
                                MeshPointsForFrameFull.AddIfNotPresent(bpp, 0.1)
                            End If

                        End If
                        If planlinea.FrameOperation = FrameOperationType.InteractiveBackup Or
                             planlinea.FrameOperation = FrameOperationType.Ignore Or
                             planlinea.FrameOperation = FrameOperationType.None Then
                            For Each frame As TDBFrame In planlinea.Frames

                                Dim _p0 As TDBPoint = frame.p0
                                Dim _p1 As TDBPoint = frame.p1

                                bpp = UtilBase.Intersection(_p0.Point, _p1.Point, p0.Point, p1.Point, bi, 0.001)
                                If Not bi And Not bpp Is Nothing Then
                                    MeshPointsForFrameFull.AddIfNotPresent(bpp, 0.1)
                                End If

                            Next

                        End If
                    End If
                Next

            Case FrameOperationType.Ignore, FrameOperationType.InteractiveBackup, FrameOperationType.None

                ' Scrive i punti di mesh correnti per ciascun frame

                For Each F In Frames

                    p0 = F.p0
                    p1 = F.p1

                    Baya0.Clear()


                    ' Unlike the Full case, panel ends count for frame F only if IsAlignedWith
                    ' places them on F within 5. They are added without the 0.1 duplicate check.
                    If Me.MeshOperation = MeshOperationType.Full Then
                        Baya0.AddIfNotPresent(Me.p0.Point, 0.1)
                        Baya0.AddIfNotPresent(Me.p1.Point, 0.1)
                    End If

                    If Me.MeshOperation = MeshOperationType.None Then

                        For Each M In PanelsDown
                            If IsAlignedWith(M.p0.Point, p0.Point, p1.Point, T) = 1 Then
                                Baya0.Add(M.p0.Point)
                            End If
                            If IsAlignedWith(M.p1.Point, p0.Point, p1.Point, T) = 1 Then
                                Baya0.Add(M.p1.Point)
                            End If
                        Next
                    End If

                    For Each M In PanelsUp

                        If IsAlignedWith(M.p0.Point, p0.Point, p1.Point, T) = 1 Then
                            Baya0.Add(M.p0.Point)
                        End If
                        If IsAlignedWith(M.p1.Point, p0.Point, p1.Point, T) = 1 Then
                            Baya0.Add(M.p1.Point)
                        End If

                    Next

                    For Each planlinea As TDBPlanLine In CType(Parent, TDBPlan).Lines
                        If Not (planlinea Is Me) Then
                            If planlinea.FrameOperation = FrameOperationType.Full Then

                                Dim _p0 As TDBPoint = planlinea.p0
                                Dim _p1 As TDBPoint = planlinea.p1

                                bpp = UtilBase.Intersection(_p0.Point, _p1.Point, p0.Point, p1.Point, bi, 0.001)
                                If Not bi And Not bpp Is Nothing Then
                                    Baya0.AddIfNotPresent(bpp, 0.1)
                                End If

                            End If
                            If planlinea.FrameOperation = FrameOperationType.InteractiveBackup Or
                             planlinea.FrameOperation = FrameOperationType.Ignore Or
                             planlinea.FrameOperation = FrameOperationType.None Then
                                For Each frame As TDBFrame In planlinea.Frames

                                    Dim _p0 As TDBPoint = frame.p0
                                    Dim _p1 As TDBPoint = frame.p1

                                    Dim _bp As Vector2F = UtilBase.Intersection(_p0.Point, _p1.Point, p0.Point, p1.Point, bi, 0.001)
                                    If _bp Is Nothing Then
                                        bpp = Nothing
                                    Else
                                        bpp = New Vector2F(_bp)
                                    End If

                                    If Not bi And Not bpp Is Nothing Then
                                        Baya0.AddIfNotPresent(bpp, 0.1)
                                    End If

                                Next

                            End If
                        End If
                    Next
                    ' Model frames of the old mesh are queued for deletion before deciding, so
                    ' they are removed if this or a later frame regenerates.
                    For Each frame2 As Frame In F.FramesOldMesh
                        ModelFramesToTrash.Add(frame2)
                    Next

                    ' Regeneration is skipped only if three checks all pass: no mesh segment is
                    ' shorter than 0.01; every mesh endpoint not within 5 of F's ends appears in
                    ' Baya0; and every Baya0 point is matched by some mesh endpoint within 5.
                    If Not F.FrameMeshModified Then ' The Mesh was not already modified: verify whether it has to be recalculated

                        For Indexfr As Integer = 0 To F.Mesh.Count - 1
                            If DistanceBetween(F.Mesh(Indexfr).p0.Point, F.Mesh(Indexfr).p1.Point) < 0.01 Then
                                GoTo Regen
                            End If
                        Next

                        For Each MFr As TDBMeshFrame In F.Mesh
                            If Not (MFr.p0.IsCoincidentWith(F.p0, T) Or MFr.p0.IsCoincidentWith(F.p1, T) Or MFr.p1.IsCoincidentWith(F.p0, T) Or MFr.p1.IsCoincidentWith(F.p1, T)) Then
                                If Not Baya0.Exists(MFr.p0.Point, T) Then GoTo Regen
                                If Not Baya0.Exists(MFr.p1.Point, T) Then GoTo Regen
                            End If
                        Next


                        For Each P1v As Vector2F In Baya0
                            For Each MFr As TDBMeshFrame In F.Mesh
                                If MFr.p0.Point.IsCoincidentWith(P1v, T) Then
                                    GoTo Nxa1
                                End If
                                If MFr.p1.Point.IsCoincidentWith(P1v, T) Then
                                    GoTo Nxa1
                                End If
                            Next

                            GoTo Regen
Nxa1:
                        Next

                        GoTo NoRegen

                    End If

Regen:
                    If F.Mesh.Count > 0 Then
                        If F.Mesh(0).Frame IsNot Nothing Then
                            Dim iSid As String = ""
                            For KIndex As Integer = 0 To F.Mesh.Count - 1

                                If iSid = "" Then
                                    iSid += Trim(Str(F.Mesh(KIndex).Frame.Id))
                                Else
                                    iSid += ("-" + Trim(Str(F.Mesh(KIndex).Frame.Id)))
                                End If
                            Next
                        End If
                    End If

                    ' Marking the frame modified makes later calls skip the comparison and
                    ' regenerate it again.
                    F.FrameMeshModified = True

                    ' Every queued model frame still present in its wall is removed before the new
                    ' mesh is built.
                    For Each fr As Frame In ModelFramesToTrash
                        If fr.Wall.Elements.FindFrame(fr) >= 0 Then fr.Wall.RemoveFrame(fr, True)
                    Next

                    F.Mesh.Clear()

                    TDBUtil.UpdateFrameMesh(F, Baya0, Me)

                    F.Mesh.Count()

                    F.ModifiedState.SetModifiedGeometry()

                    FrameOperation = FrameOperationType.Full

NoRegen:
                Next

        End Select

    End Sub




    ''' <summary>
    ''' True only for exactly one frame whose length matches the line's within 1e-5, so a line
    ''' covered by two frames end to end does not count.
    ''' </summary>
    Public Function FrameFull() As Boolean
        Dim EPS As Single = 0.00001
        If Not Frames.Count = 1 Then Return False
        Return Math.Abs(Frames(0).GetLength - GetLength) < EPS
    End Function

    Public Function FrameSecFull() As Boolean
        Dim EPS As Single = 0.00001
        If Not FramesSec.Count = 1 Then Return False
        Return Math.Abs(FramesSec(0).GetLength - GetLength) < EPS
    End Function


    ''' <summary>
    ''' Applies a pasted format by kind. A frame format replaces FormatFrame and is pushed to every
    ''' frame, after confirmation when frames had mixed formats. A foundation format only replaces
    ''' an existing foundation. Masonry and RC wall formats change the thickness, so offsets are
    ''' recomputed. Any other kind shows an error message.
    ''' </summary>
    Public Overrides Sub PasteFormat(ByVal format_ As PastableFormat)
        If format_.FormatType = formatType.Frame Then
            If (Not VariousFormatFrame) OrElse
            (ShowMessage.CustomBoxMsgs("TDBPlanLine_changeformatframe", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "3DMacro", format_.Name) <> MsgBoxResult.No) Then
                FormatFrame = format_
                VariousFormatFrame = False

                ModifiedState.SetModifiedFormat()
                For Each fr As TDBGeometryFrame In Frames
                    fr.PasteFormat(format_)
                    fr.ModifiedState.SetModifiedFormat()
                Next
            End If

        ElseIf format_.FormatType = formatType.Foundation Then
            If Foundation Is Nothing Then
                ShowMessage.CustomBoxMsgs("TDBPlanLine_linewithoutfoundation", MsgBoxStyle.Exclamation, "3DMacro")
                Exit Sub
            Else

                Foundation = format_
                ModifiedState.SetModifiedFormat()
            End If

        ElseIf format_.FormatType = formatType.MasonryPanel Then
            Format = format_

            SetOffsets()

            ModifiedState.SetModifiedFormat()

        ElseIf format_.FormatType = formatType.RCWall Then

            Format = format_

            SetOffsets()
            ModifiedState.SetModifiedFormat()
        Else
            ShowMessage.CustomBoxMsgs("TDBPlanLine_err1", MsgBoxStyle.Exclamation, "3DMacro")
        End If
    End Sub

    ''' <summary>
    ''' Builds ContactSpans along this line. Frames are added directly: the main Frames, or
    ''' FramesSec at SecLevel when IncludeSlaveLevels is set. Mesh lines (PanelsDown, or
    ''' PanelsDownSec at SecLevel) are first collected in a separate collection and then added
    ''' through AddinVoids, so frames are always in place before any panel span.
    ''' </summary>
    Public Sub ComputeHierarchycContactSpans(ByVal edge As TDBEdge,
            Optional ByVal IncludeSlaveLevels As Boolean = False,
            Optional ByVal SecLevel As Single = 0)

        Me.ContactSpans = New ContactSpanCollection
        Me.ContactSpans.SetAxis(Me)
        If Not IncludeSlaveLevels Then

            For Each F As TDBGeometryFrame In Me.Frames
                Me.ContactSpans.Add(F, edge)
            Next
        Else
            For Each F As TDBGeometryFrame In Me.FramesSec
                If F.Level = SecLevel Then
                    Me.ContactSpans.Add(F, edge)
                End If
            Next
        End If ' frames


        Dim Spans As New ContactSpanCollection

        Spans.SetAxis(Me)
        If Not IncludeSlaveLevels Then

            For Each M As TDBMeshLine In Me.PanelsDown
                Spans.Add(M, edge)
            Next

        End If ' panels down

        If IncludeSlaveLevels Then
            For Each M As TDBMeshLine In Me.PanelsDownSec
                If M.Level = SecLevel Then
                    Spans.Add(M, edge)
                End If
            Next
        End If

        For Each S As ContactSpan In Spans
            ContactSpans.AddinVoids(S)
        Next

    End Sub

    '#### AddCornerStones
    ' Add cornerstones to the first and last point of the line
    '
    Public Sub AddCornerStones(ByVal m As Model)
        Dim c As CornerStone

        For Each c In m.Elements.CornerStones
            If c.IsNear(p0, 5) Then
                CornerStone0 = c
                GoTo ExitP0
            End If
        Next
        CornerStone0 = model.Elements.AddCornerStone(Me.p0)
ExitP0:
        For Each c In m.Elements.CornerStones
            If c.IsNear(Me.p1, 5) Then
                Me.CornerStone1 = c
                Exit Sub
            End If
        Next
        CornerStone1 = model.Elements.AddCornerStone(Me.p1)
    End Sub

    ''' <summary>
    ''' Moves the axis, the derived offset and mid-plane points and the PanelsDown lines by the same
    ''' vector. Model-plane points, PanelsUp and the extended points are not moved here.
    ''' </summary>
    Public Overrides Sub Offset(ByVal dx As Single, ByVal dy As Single)
        MyBase.Offset(dx, dy)
        Dim sh As New TDBPoint(dx, dy, 0, False)
        OffsetPoint0a.Sum(sh)
        OffsetPoint0b.Sum(sh)
        OffsetPoint1a.Sum(sh)
        OffsetPoint1b.Sum(sh)
        MidPlanePoint0.Sum(sh)
        MidPlanePoint1.Sum(sh)

        For Each M As TDBMeshLine In PanelsDown
            M.Offset(dx, dy)
        Next
    End Sub

    ''' <summary>
    ''' Localised plumbing label followed by DisAx in cm. Any other Plumbing value returns Nothing.
    ''' </summary>
    Public Function GetPlumbingString() As String

        Select Case Plumbing
            Case TDBDrawingTool.PlumbingType.LeftOrInternal
                Return Language.GetFromDictionary("TDBPlanLine", "TDBPlanLine_Msg023") & UtilBase.FormatStd(DisAx) & " cm"

            Case TDBDrawingTool.PlumbingType.Middle
                Return Language.GetFromDictionary("TDBPlanLine", "TDBPlanLine_Msg024") & UtilBase.FormatStd(DisAx) & " cm"

            Case TDBDrawingTool.PlumbingType.RightOrExternal
                Return Language.GetFromDictionary("TDBPlanLine", "TDBPlanLine_Msg025") & UtilBase.FormatStd(DisAx) & " cm"

        End Select

    End Function

    ''' <summary>
    ''' Takes the face distances and corner points as given rather than deriving them. It resets
    ''' ModelPlane to 0 and sets the mid-plane points halfway between the a and b corners at each
    ''' end.
    ''' </summary>
    Public Sub SetOffsets(ByVal dA As Single, ByVal dB As Single,
                          ByVal p0A As TDBPoint, ByVal p1A As TDBPoint,
                          ByVal p0B As TDBPoint, ByVal p1B As TDBPoint)
        OffsetA = dA
        OffsetB = dB
        ModelPlane = 0
        OffsetPoint0a.Assign(p0A)
        OffsetPoint0b.Assign(p0B)
        OffsetPoint1a.Assign(p1A)
        OffsetPoint1b.Assign(p1B)

        MidPlanePoint0.AssignToMidPoint(p0A, p0B, 0.5)
        MidPlanePoint1.AssignToMidPoint(p1A, p1B, 0.5)

    End Sub

    Private Silent As Boolean
    ''' <summary>
    ''' Derives the offsets from Plumbing, DisAx and thickness, then places each face parallel to
    ''' the axis. The shift is (offset·dy, −offset·dx)/length. For p0 (0,0), p1 (100,0) and OffsetA
    ''' −15 this gives (0, 15), so negative offsets lie left of the p0→p1 direction. Silent is
    ''' stored first because GetThickness reads it.
    ''' </summary>
    Public Sub SetOffsets(Optional silent_ As Boolean = False)
        Silent = silent_
        SetOffsetA()

        SetOffsetB()

        ' normalize planline
        Dim vx As Single = p1.x - p0.x
        Dim vy As Single = p1.y - p0.y
        Dim abs As Single = Math.Sqrt(vx ^ 2 + vy ^ 2)


        ' A zero-length line has no normal, so its offset and mid-plane points are left unchanged
        ' while OffsetA and OffsetB are still updated.
        If Not abs = 0 Then
            Dim etch As Boolean = p0.IsCoincidentWith(New TDBPoint(1500, 0, 0, False), 100) _
                         Or p1.IsCoincidentWith(New TDBPoint(1500, 0, 0, False), 100)


            Dim vox As Single = OffsetA * (p1.y - p0.y) / abs
            Dim voy As Single = -OffsetA * (p1.x - p0.x) / abs

            OffsetPoint0a = New TDBPoint(p0.x + vox, p0.y + voy, 0, False)
            OffsetPoint1a = New TDBPoint(p1.x + vox, p1.y + voy, 0, False)

            vox = OffsetB * (p1.y - p0.y) / abs
            voy = -OffsetB * (p1.x - p0.x) / abs

            OffsetPoint0b = New TDBPoint(p0.x + vox, p0.y + voy, 0, False)
            OffsetPoint1b = New TDBPoint(p1.x + vox, p1.y + voy, 0, False)

            MidPlanePoint0 = New TDBPoint(0.5 * (OffsetPoint0a.x + OffsetPoint0b.x), 0.5 * (OffsetPoint0a.y + OffsetPoint0b.y), 0, False)
            MidPlanePoint1 = New TDBPoint(0.5 * (OffsetPoint1a.x + OffsetPoint1b.x), 0.5 * (OffsetPoint1a.y + OffsetPoint1b.y), 0, False)
        End If

    End Sub

    ''' <summary>
    ''' Copies plumbing and reuses the other line's face points as they are, without deriving them
    ''' from this line's own endpoints.
    ''' </summary>
    Public Sub SetOffsets(ByVal other As TDBPlanLine)
        Plumbing = other.Plumbing
        DisAx = other.DisAx
        SetOffsets(other.OffsetA, other.OffsetB, other.OffsetPoint0a, other.OffsetPoint1a, other.OffsetPoint0b, other.OffsetPoint1b)
    End Sub

    ''' <summary>
    ''' Places ModelPlanePoint0/1 at distance ModelPlane, using the same sign convention as
    ''' SetOffsets. It does nothing when an endpoint is missing or the line has zero length.
    ''' </summary>
    Public Sub ModelPlaneModified()
        If p1 Is Nothing Or p0 Is Nothing Then Exit Sub
        Dim vx As Single = p1.x - p0.x
        Dim vy As Single = p1.y - p0.y
        Dim abs As Single = Math.Sqrt(vx ^ 2 + vy ^ 2)

        If Not abs = 0 Then
            Dim vox As Single = ModelPlane * (p1.y - p0.y) / abs
            Dim voy As Single = -ModelPlane * (p1.x - p0.x) / abs

            ModelPlanePoint0 = New TDBPoint(p0.x + vox, p0.y + voy, 0, False)
            ModelPlanePoint1 = New TDBPoint(p1.x + vox, p1.y + voy, 0, False)
        End If
    End Sub

    ''' <summary>
    ''' Face A position from Plumbing. With thickness 30 and DisAx 0: LeftOrInternal gives 0, Middle
    ''' gives −15 and RightOrExternal gives −30.
    ''' </summary>
    Private Sub SetOffsetA()
        Select Case Plumbing
            Case TDBDrawingTool.PlumbingType.LeftOrInternal
                OffsetA = DisAx


            Case TDBDrawingTool.PlumbingType.Middle
                OffsetA = -GetThickness() / 2 + DisAx


            Case TDBDrawingTool.PlumbingType.RightOrExternal
                OffsetA = -GetThickness() + DisAx


            Case Else
                Error 200 ' Argomento non valido

        End Select

    End Sub

    ''' <summary>
    ''' Face B position, always thickness beyond face A: 30, 15 or 0 for the same cases. Unlike
    ''' SetOffsetA, an unknown Plumbing leaves OffsetB unchanged.
    ''' </summary>
    Private Sub SetOffsetB()
        Select Case Plumbing
            Case TDBDrawingTool.PlumbingType.LeftOrInternal
                OffsetB = GetThickness() + DisAx

            Case TDBDrawingTool.PlumbingType.Middle
                OffsetB = GetThickness() / 2 + DisAx

            Case TDBDrawingTool.PlumbingType.RightOrExternal
                OffsetB = DisAx
        End Select
    End Sub

    ''' <summary>
    ''' Wall thickness by case. A line without format that is not a frame plane gets 50. A frame
    ''' plane gets the foundation-element section width or 60 in silent mode, and 0 otherwise. An
    ''' empty wall gets 10. Masonry and RC formats return their template thickness, and a failed
    ''' cast logs, warns and falls back to 50.
    ''' </summary>
    Public Function GetThickness() As Single
        If Format Is Nothing And Not FramePlane Then
            Return 50
        Else
            If FramePlane Then
                If Silent Then
                    If Not Foundation Is Nothing AndAlso
                    Foundation.FoundationType = FoundationTemplate.FoundationTypeEnum.FoundationElement Then
                        Return Foundation.Section.GetB
                    Else
                        Return 60
                    End If
                Else
                    Return 0 ' valore temporaneo corretto dopo la connessione tra punti adiacenti
                End If
            Else

                'This happens when the line has not yet been assigned a PBWall
                If IsWallEmpty(PBWall) Then
                    Return 10
                Else
                    If Format.FormatType = formatType.MasonryPanel Then
                        Try
                            Return CType(Format, MasonryWallTemplate).Thickness
                        Catch ex As Exception
                            Logger.Log(ex)

                            ShowMessage.CustomBoxMsgs("TDBPlanLine_inavalidformat", MsgBoxStyle.Exclamation, "3DMacro")
                            Return 50
                        End Try
                    Else
                        Try
                            Return CType(Format, RCWallTemplate).Thickness
                        Catch ex As Exception
                            Logger.Log(ex)
                            ShowMessage.CustomBoxMsgs("TDBPlanLine_inavalidformat", MsgBoxStyle.Exclamation, "3DMacro")
                            Return 50
                        End Try
                    End If
                End If
            End If
        End If
    End Function

    Public Function GetHeight() As Single
        ' Height spans from the plan's lower level up to its level, plus the larger data value of
        ' the two endpoints.
        Dim tl As Single = Max(Me.p0.data, Me.p1.data)
        Return ParentPlan.Level - ParentPlan.LowerLevel + tl
    End Function

    ''' <summary>
    ''' Rebuilds neighbour links. Only parallel lines are considered: same dominant axis and exactly
    ''' equal slope. For those, the method checks which head segments touch within 0.1, records the
    ''' neighbour at node 0 or 1 and picks ThicknessPoints from the neighbour's head. Afterwards it
    ''' takes the first parallel line above and below whose thickness band overlaps this one.
    ''' </summary>
    Public Sub UpdateAdjacentLines(Optional plans As TDBPlanCollection = Nothing)
        Dim ep As Single = 0.001 ' tolerance
        Dim à_à As Single = 0.1

        AdjacentLineInPoint0 = Nothing
        AdjacentLineInPoint1 = Nothing
        AdjacentLineUp = Nothing
        AdjacentLineDown = Nothing

        Dim m As Single
        Dim aabs As Boolean
        ' The slope is taken against the dominant axis (dx/dy for steep lines, dy/dx otherwise),
        ' so vertical lines never divide by zero. aabs records which form was used.
        If Math.Abs(p1.y - p0.y) > Math.Abs(p1.x - p0.x) Then
            m = (p1.x - p0.x) / (p1.y - p0.y)
            aabs = True
        Else
            m = (p1.y - p0.y) / (p1.x - p0.x)
            aabs = False
        End If

        Dim pta0, pta1 As TDBPoint ' offset risultanti
        ThicknessSegment(0, pta0, pta1)

        Dim ptb0, ptb1 As TDBPoint
        ThicknessSegment(1, ptb0, ptb1)

        ' Creazione dei punti di thickness tra la parete corrente e tutte le altre
        For Each pl As TDBPlanLine In CType(Parent, TDBPlan).Lines

            If pl IsNot Me Then
                Dim m_i As Single

                If Math.Abs(pl.p1.y - pl.p0.y) > Math.Abs(pl.p1.x - pl.p0.x) Then
                    If Not aabs Then Continue For
                    m_i = (pl.p1.x - pl.p0.x) / (pl.p1.y - pl.p0.y)
                Else
                    If aabs Then Continue For
                    m_i = (pl.p1.y - pl.p0.y) / (pl.p1.x - pl.p0.x)
                End If

                ' Exact Single equality: lines whose slopes differ in the last bit are not treated
                ' as parallel.
                If m_i = m Then
                    Dim p1a0, p1a1 As TDBPoint ' Punti di offset da confrontare con pta0 e pta1
                    pl.ThicknessSegment(0, p1a0, p1a1)

                    Dim p1b0, p1b1 As TDBPoint
                    pl.ThicknessSegment(1, p1b0, p1b1)

                    ' Thickness points are cleared for every parallel candidate, so the values
                    ' left at the end come from the last parallel line checked.
                    ThicknessPoint0A = Nothing
                    ThicknessPoint1A = Nothing

                    ThicknessPoint0B = Nothing
                    ThicknessPoint1B = Nothing

                    ' Head 0 touching the neighbour's node-0 head. Case a: both ends of head 0 lie
                    ' on it, and ThicknessPoints take the neighbour's head when its first point is
                    ' nearer face A. Case b: only the b-end lies on it, and one point is kept.
                    ' Case d: neither end lies on it, and both are cleared.
                    If TheyIntersect(pta0.Point, pta1.Point, p1a0.Point, p1a1.Point, à_à) Then

                        AdjacentLineInPoint0 = pl
                        AdjacentLineInPoint0NodeIndex = 0

                        ' caso a
                        If IsAlignedWith(pta0.Point, p1a0.Point, p1a1.Point, à_à) = 1 Then

                            If IsAlignedWith(pta1.Point, p1a0.Point, p1a1.Point, à_à) = 1 Then

                                If SquaredDistanceBetween(OffsetPoint0a.Point, p1a0.Point) < SquaredDistanceBetween(OffsetPoint0a.Point, p1a1.Point) Then
                                    ThicknessPoint0A = New TDBPoint(p1a0)
                                    ThicknessPoint0B = New TDBPoint(p1a1)
                                End If


                            ElseIf SquaredDistanceBetween(OffsetPoint0a.Point, p1a1.Point) < SquaredDistanceBetween(OffsetPoint0b.Point, p1a1.Point) Then
                                ThicknessPoint0B = New TDBPoint(p1a0)
                                ThicknessPoint0A = Nothing

                            Else
                                ThicknessPoint0A = New TDBPoint(p1a0)
                                ThicknessPoint0B = Nothing
                            End If

                        ElseIf IsAlignedWith(pta1.Point, p1a0.Point, p1a1.Point, à_à) = 1 Then

                            'caso b
                            If SquaredDistanceBetween(OffsetPoint0a.Point, p1a0.Point) < SquaredDistanceBetween(OffsetPoint0b.Point, p1a0.Point) Then
                                ThicknessPoint0B = New TDBPoint(p1a1)
                                ThicknessPoint0A = Nothing
                            Else
                                ThicknessPoint0A = New TDBPoint(p1a1)
                                ThicknessPoint0B = Nothing
                            End If
                        Else
                            'Siamo in caso d
                            ThicknessPoint0A = Nothing
                            ThicknessPoint0B = Nothing
                        End If

                    ElseIf TheyIntersect(ptb0.Point, ptb1.Point, p1a0.Point, p1a1.Point, à_à) Then
                        AdjacentLineInPoint1 = pl
                        AdjacentLineInPoint1NodeIndex = 0

                        If IsAlignedWith(ptb0.Point, p1a0.Point, p1a1.Point, à_à) = 1 Then
                            If IsAlignedWith(ptb1.Point, p1a0.Point, p1a1.Point, à_à) = 1 Then
                                If SquaredDistanceBetween(OffsetPoint1a.Point, p1a0.Point) < SquaredDistanceBetween(OffsetPoint1a.Point, p1a1.Point) Then
                                    ThicknessPoint1A = New TDBPoint(p1a0)
                                    ThicknessPoint1B = New TDBPoint(p1a1)
                                End If

                            ElseIf SquaredDistanceBetween(OffsetPoint1b.Point, p1a0.Point) < SquaredDistanceBetween(OffsetPoint1b.Point, p1a1.Point) Then
                                ThicknessPoint1B = New TDBPoint(p1a0)
                                ThicknessPoint1A = Nothing
                            Else
                                ThicknessPoint1B = New TDBPoint(p1a1)
                                ThicknessPoint1A = Nothing
                            End If

                        ElseIf IsAlignedWith(ptb1.Point, p1a0.Point, p1a1.Point, à_à) = 1 Then
                            If SquaredDistanceBetween(OffsetPoint1a.Point, p1a0.Point) < SquaredDistanceBetween(OffsetPoint1b.Point, p1a0.Point) Then
                                ThicknessPoint1B = New TDBPoint(p1a1)
                                ThicknessPoint1A = Nothing
                            Else
                                ThicknessPoint1A = New TDBPoint(p1a1)
                                ThicknessPoint1B = Nothing
                            End If
                        Else
                            'Siamo in caso d
                            ThicknessPoint1A = Nothing
                            ThicknessPoint1B = Nothing
                        End If

                    ElseIf TheyIntersect(pta0.Point, pta1.Point, p1b0.Point, p1b1.Point, à_à) Then
                        AdjacentLineInPoint0 = pl
                        AdjacentLineInPoint0NodeIndex = 1

                        'caso a
                        If IsAlignedWith(pta0.Point, p1b0.Point, p1b1.Point, à_à) = 1 Then

                            If IsAlignedWith(pta1.Point, p1b0.Point, p1b1.Point, à_à) = 1 Then
                                If SquaredDistanceBetween(OffsetPoint0a.Point, p1b0.Point) < SquaredDistanceBetween(OffsetPoint0a.Point, p1b1.Point) Then
                                    ThicknessPoint0A = New TDBPoint(p1b0)
                                    ThicknessPoint0B = New TDBPoint(p1b1)
                                End If

                            ElseIf SquaredDistanceBetween(OffsetPoint0a.Point, p1b0.Point) < SquaredDistanceBetween(OffsetPoint0b.Point, p1b1.Point) Then

                                ThicknessPoint0B = New TDBPoint(p1b0)
                                ThicknessPoint0A = Nothing
                            Else
                                ThicknessPoint0A = New TDBPoint(p1b0)
                                ThicknessPoint0B = Nothing
                            End If
                            'caso b
                        ElseIf IsAlignedWith(pta1.Point, p1b0.Point, p1b1.Point, à_à) = 1 Then

                            If SquaredDistanceBetween(OffsetPoint0a.Point, p1b0.Point) < SquaredDistanceBetween(OffsetPoint0a.Point, p1b1.Point) Then
                                ThicknessPoint0A = New TDBPoint(p1b0)
                                ThicknessPoint0B = Nothing
                            Else
                                ThicknessPoint0A = New TDBPoint(p1b1)
                                ThicknessPoint0B = Nothing
                            End If
                        Else
                            'siamo in caso d
                            ThicknessPoint0A = Nothing
                            ThicknessPoint0B = Nothing
                        End If

                    ElseIf TheyIntersect(ptb0.Point, ptb1.Point, p1b0.Point, p1b1.Point, à_à) Then
                        AdjacentLineInPoint1 = pl
                        AdjacentLineInPoint1NodeIndex = 1
                        If IsAlignedWith(ptb0.Point, p1b0.Point, p1b1.Point, à_à) = 1 Then
                            If IsAlignedWith(ptb1.Point, p1b0.Point, p1b1.Point, à_à) = 1 Then
                                If SquaredDistanceBetween(OffsetPoint1a.Point, p1b0.Point) < SquaredDistanceBetween(OffsetPoint1a.Point, p1b1.Point) Then
                                    ThicknessPoint1A = New TDBPoint(p1b0)
                                    ThicknessPoint1B = New TDBPoint(p1b1)
                                End If
                            ElseIf SquaredDistanceBetween(OffsetPoint1a.Point, p1b1.Point) < SquaredDistanceBetween(OffsetPoint1b.Point, p1b1.Point) Then
                                ThicknessPoint1B = New TDBPoint(p1b0)
                                ThicknessPoint1A = Nothing
                            Else
                                ThicknessPoint1A = New TDBPoint(p1b0)
                                ThicknessPoint1B = Nothing
                            End If
                        ElseIf IsAlignedWith(ptb1.Point, p1b0.Point, p1b1.Point, à_à) = 1 Then
                            If SquaredDistanceBetween(OffsetPoint1a.Point, p1b0.Point) < SquaredDistanceBetween(OffsetPoint1b.Point, p1b0.Point) Then
                                ThicknessPoint1B = New TDBPoint(p1b1)
                                ThicknessPoint1A = Nothing
                            Else
                                ThicknessPoint1A = New TDBPoint(p1b1)
                                ThicknessPoint1B = Nothing
                            End If
                        Else
                            ThicknessPoint1A = Nothing
                            ThicknessPoint1B = Nothing
                        End If

                    End If


                End If

            End If
        Next

        ' Connessioni alto e basso del piano corrente
        Dim p_up As TDBPlan = CType(Parent, TDBPlan).PlanUp(plans)
        ' AdjacentLineUp
        If p_up IsNot Nothing Then
            ' The plan above is scanned for a parallel line whose band (axis plus OffsetA/OffsetB)
            ' overlaps this one within 1. The first match wins and the GoTo skips the rest.
            For Each pli As TDBPlanLine In p_up.Lines
                Dim m_i As Single
                If Math.Abs(pli.p1.y - pli.p0.y) > Math.Abs(pli.p1.x - pli.p0.x) Then
                    If Not aabs Then Continue For
                    m_i = (pli.p1.x - pli.p0.x) / (pli.p1.y - pli.p0.y)
                Else
                    If aabs Then Continue For
                    m_i = (pli.p1.y - pli.p0.y) / (pli.p1.x - pli.p0.x)
                End If

                If m_i = m Then
                    If TheyIntersectWithThickness(
                        p0.Point, p1.Point, OffsetA, OffsetB, pli.p0.Point, pli.p1.Point, pli.OffsetA, pli.OffsetB, 1) Then

                        AdjacentLineUp = pli
                        GoTo nextlevel
                    End If
                End If
            Next
        End If

nextlevel:
        ' AdjacentLineDown
        Dim p_down As TDBPlan = CType(Parent, TDBPlan).PlanDown(plans)
        If p_down IsNot Nothing Then
            For Each pli As TDBPlanLine In p_down.Lines
                Dim m_i As Single
                If Math.Abs(pli.p1.y - pli.p0.y) > Math.Abs(pli.p1.x - pli.p0.x) Then
                    If Not aabs Then Continue For
                    m_i = (pli.p1.x - pli.p0.x) / (pli.p1.y - pli.p0.y)
                Else
                    If aabs Then Continue For
                    m_i = (pli.p1.y - pli.p0.y) / (pli.p1.x - pli.p0.x)
                End If

                If m_i = m Then
                    If TheyIntersectWithThickness(
                        p0.Point, p1.Point, OffsetA, OffsetB, pli.p0.Point, pli.p1.Point, pli.OffsetA, pli.OffsetB, 1) Then

                        AdjacentLineDown = pli
                        Exit For
                    End If
                End If
            Next
        End If
    End Sub

    ' Restituisce i due punti di thickness per l'i-esimo nodo (i=0,1)
    Public Sub ThicknessSegment(ByVal i As Integer, ByRef q1 As TDBPoint, ByRef q2 As TDBPoint)
        If i = 0 Then
            q1 = OffsetPoint0a
            q2 = OffsetPoint0b
        Else
            q1 = OffsetPoint1a
            q2 = OffsetPoint1b
        End If
    End Sub

    ''' <summary>
    ''' Sets the model plane halfway through the thickness measured from face A. With OffsetA 0 and
    ''' thickness 30 it becomes 15. With Middle plumbing and DisAx 0 (OffsetA −15) it becomes 0.
    ''' </summary>
    Public Sub CalculateModelPlane()
        Dim palatain_ As Single = GetThickness()
        ' in ogni caso si assume OffsetA come riferimento
        ModelPlane = OffsetA + palatain_ / 2
    End Sub

    ' raggruppa tutte le plan lines adiacenti a questa
    Public Sub AddToGroupWithAdjacents(ByVal gr As TDBPlanLineCollection)

        If processed Then Exit Sub

        gr.Add(Me)
        processed = True
        If Not AdjacentLineInPoint0 Is Nothing Then AdjacentLineInPoint0.AddToGroupWithAdjacents(gr)
        If Not AdjacentLineInPoint1 Is Nothing Then AdjacentLineInPoint1.AddToGroupWithAdjacents(gr)
        If Not AdjacentLineUp Is Nothing Then AdjacentLineUp.AddToGroupWithAdjacents(gr)
        If Not AdjacentLineDown Is Nothing Then AdjacentLineDown.AddToGroupWithAdjacents(gr)

    End Sub

    ' Verifica se il punto è interno al rettangolo definito dagli offset
    Public Function IsInterior(ByVal p As TDBPoint) As Boolean

        If p Is Nothing Then Return False

        Dim poly() As PointF = {New System.Drawing.PointF(Me.OffsetPoint0a.x, Me.OffsetPoint0a.y),
                        New System.Drawing.PointF(Me.OffsetPoint1a.x, Me.OffsetPoint1a.y),
                        New System.Drawing.PointF(Me.OffsetPoint1b.x, Me.OffsetPoint1b.y),
                        New System.Drawing.PointF(Me.OffsetPoint0b.x, Me.OffsetPoint0b.y)}

        Dim i, j As Integer
        Dim npol As Integer = 4
        Dim c As Boolean
        c = False
        j = npol - 1
        For i = 0 To npol - 1
            ' The half-open y test counts a vertex shared by two edges once, and excludes
            ' horizontal edges, so the division below never has a zero denominator.
            If (((poly(i).Y <= p.y) And (p.y < poly(j).Y)) Or
                    ((poly(j).Y <= p.y) And (p.y < poly(i).Y))) Then

                If (p.x < (poly(j).X - poly(i).X) * (p.y - poly(i).Y) / (poly(j).Y - poly(i).Y) + poly(i).X) Then c = Not c
            End If
            j = i
        Next
        Return c
    End Function

    ''' <summary>
    ''' True when p lies on head segment i (0 or 1) within 1.
    ''' </summary>
    Public Function IsInOffset(ByVal p As TDBPoint, ByVal i As Integer) As Boolean

        Dim d As Single = 1
        If i = 0 Then
            If IsAlignedWith(p.Point, OffsetPoint0a.Point, OffsetPoint0b.Point, d) = 1 Then
                Return True
            End If
        Else
            If IsAlignedWith(p.Point, OffsetPoint1a.Point, OffsetPoint1b.Point, d) = 1 Then
                Return True
            End If
        End If
        Return False
    End Function

    ' Method: ThicknessAfference: Verifies whether q0,q1 lies in the thickness of this plan line, given a tolerance tol
    Public Function ThicknessAfference(ByVal q0 As TDBPoint, ByVal q1 As TDBPoint, ByVal tol As Single) As Boolean

        Dim p0Coincides As Boolean = p0.IsCoincidentWith(q0, tol)
        Dim p1Coincides As Boolean = p1.IsCoincidentWith(q1, tol)
        If p0Coincides And p1Coincides Then
            Return True
        ElseIf p0Coincides Then
            Return IsInOffset(q1, 1)
        ElseIf p1Coincides Then
            Return IsInOffset(q0, 0)

        End If
        p0Coincides = p0.IsCoincidentWith(q1, tol)
        p1Coincides = p1.IsCoincidentWith(q0, tol)
        If p0Coincides And p1Coincides Then
            Return True
        ElseIf p0Coincides Then
            Return IsInOffset(q0, 1)
        ElseIf p1Coincides Then
            Return IsInOffset(q1, 0)
        ElseIf IsInOffset(q1, 1) AndAlso IsInOffset(q0, 0) Then
            Return True
        ElseIf IsInOffset(q1, 0) AndAlso IsInOffset(q0, 1) Then
            Return True
        Else : Return False
        End If

    End Function

    ' Method PointOtherThan: return the point of the line which does not coincide with p
    Public Function PointOtherThan(ByVal p As TDBPoint) As TDBPoint
        ' Uses a tolerance of 10. A point near neither end returns Nothing.
        Dim tol_ As Single = 10
        If p.IsCoincidentWith(p0, tol_) Then
            PointOtherThan = p1
        ElseIf p.IsCoincidentWith(p1, tol_) Then
            PointOtherThan = p0
        Else : PointOtherThan = Nothing
        End If
    End Function

    ' adjusts the Arrow to the new points.
    Public Sub UpdateArrow()
        ' The arrow follows the mid-plane rather than the axis, so it sits centred in the wall
        ' thickness.
        Arrow.SetOrigin(MidPlanePoint0)
        Arrow.SetDirection(MidPlanePoint1, MidPlanePoint0)
    End Sub

    ''' <summary>
    ''' Joins the PBWall of another line that contains both endpoints within 0.1 and registers this
    ''' line with it. Otherwise a new PBWall is built around this line.
    ''' </summary>
    Public Sub AssignPBWall()
        Dim pl As TDBPlan = ParentPlan
        If pl IsNot Nothing Then
            For Each l As TDBPlanLine In pl.Lines
                If (l IsNot Me) AndAlso (l.PBWall IsNot Nothing) AndAlso p0.IsOn(l, 0.1) AndAlso p1.IsOn(l, 0.1) Then
                    Dim wm As PBWall = l.PBWall
                    wm.AddLine(Me)
                    Me.PBWall = wm
                    Exit Sub

                End If

            Next
        End If

        Dim dig As Boolean = Demo
        Me.PBWall = New PBWall(Me)
    End Sub

    Public Function GetOffsetPoint(ByVal PointA As Boolean, ByVal Index As Integer) As TDBPoint
        If Index = 0 Then
            If PointA Then
                Return OffsetPoint0a
            Else
                Return OffsetPoint0b
            End If
        Else
            If PointA Then
                Return OffsetPoint1a
            Else
                Return OffsetPoint1b
            End If
        End If
    End Function

    Public Sub CheckMyPBWall()


    End Sub

    ' Split the planline in the point which is closest to the point p0
    ' Returns the new line, in the same direction of the original one
    Public Function Break(ByVal p0 As TDBPoint, Optional ByVal InACycle As Boolean = False) As TDBPlanLine

        ' Splits at the projection of p0 onto the line. Horizontal and vertical lines project by
        ' copying one coordinate; other lines intersect a perpendicular through p0. This line
        ' keeps its start and ends at the split, and a copy from the split to the old end is added
        ' to the plan. Splits within 1 of either end are refused, and so are points off the line.
        If p0 Is Nothing Then Return Nothing

        If Not p0.IsOn(Me, 1) Then Return Nothing
        Dim mod_FrameOperation As BaseLyr.FrameOperationType = Me.FrameOperation
        Dim mod_Foundation As FoundationTemplate = Me.Foundation

        Dim p01 As New TDBPoint(p0)

        If Me.p0.y = Me.p1.y Then

            p01.y = Me.p0.y
            If Not p01.IsOn(Me, 1) Then
                Return Nothing
            End If

        ElseIf Me.p0.x = Me.p1.x Then

            p01.x = Me.p0.x
            If Not p01.IsOn(Me, 1) Then
                Return Nothing
            End If

        Else

            ' A perpendicular has slope −1/m. A helper point 100 units away along it defines the
            ' segment used for the intersection.
            Dim pp As Single = -1 / m()
            Dim p11 As New TDBPoint(p0)
            p11.x += 100
            p11.y = p11.y + 100 * pp  ' il punto sull'ortogonale
            Dim intersection As TDBPoint = IntersectsEx(p0, p11)

            If intersection Is Nothing Then Return Nothing
            If Not intersection.IsOn(Me, 1) Then Return Nothing
            p01.Assign(intersection)

        End If

        If DistanceBetween(Me.p0.Point, p01.Point) < 1 Then
            Return Nothing
        ElseIf DistanceBetween(Me.p1.Point, p01.Point) < 1 Then
            Return Nothing
        End If

        Dim pw As PBWall = Me.PBWall
        Dim pl As New TDBPlanLine(Me)

        ' front is the split's fraction of the original length, measured before p1 moves. A split
        ' at 50 on a 200-long line gives 0.25.
        Dim front As Single = DistanceBetween(Me.p0.Point, p01.Point) / DistanceBetween(Me.p0.Point, Me.p1.Point)

        pl.p0.Assign(p01)
        Me.p1.Assign(p01)


        ' The new line is added before the offsets are recomputed. The copy constructor duplicated
        ' the old offset points, so both lines are rebuilt from their new endpoints.
        parentplan.Lines.Add(pl)

        Me.SetOffsets()
        Me.CalculateModelPlane()
        Me.ModelPlaneModified()

        pl.SetOffsets()
        pl.CalculateModelPlane()
        pl.ModelPlaneModified()

        If Not Me.Trace Is Nothing Then

            ' Levels are interpolated along the tympanum. With levels 300 and 400 and front 0.25,
            ' this line ends at 325 and the new line runs from 325 to 400.
            If Me.Trace.TympanumPoints.Count > 1 Then

                Me.p0Level = Me.Trace.TympanumPoints(0).y


                Me.p1Level = (Me.Trace.TympanumPoints(1).y - Me.Trace.TympanumPoints(0).y) * front + Me.Trace.TympanumPoints(0).y

                pl.p1Level = Me.Trace.TympanumPoints(1).y
                pl.p0Level = Me.p1Level

            End If
        End If


        ' Frame state becomes Void or Full on both halves. Other states leave the copy
        ' constructor's values.
        Select Case mod_FrameOperation
            Case FrameOperationType.Void, FrameOperationType.None
                Me.FrameOperation = FrameOperationType.Void
                pl.FrameOperation = FrameOperationType.Void
            Case FrameOperationType.Full, FrameOperationType.InteractiveBackup
                Me.FrameOperation = FrameOperationType.Full
                pl.FrameOperation = FrameOperationType.Full
        End Select
        Me.ModifiedState.SetModifiedGeometry()
        ' The new line is flagged with its distance from the original start, which is passed to
        ' the modified-state call as a shift value.
        pl.ModifiedState.SetModifiedGeometry(DistanceBetween(pl.p0.Point, Me.p0.Point))

        pl.Trace = Nothing
        Me.Trace = Nothing

        ' InACycle skips the plan-wide refresh, filleting and redraw, so a caller splitting many
        ' lines must run them once at the end.
        If Not InACycle Then
            parentplan.SetModified(False, False)
        End If

        ' The copy constructor leaves Foundation Nothing, so the original foundation is restored
        ' on the new half here.
        pl.Foundation = mod_Foundation

        If Not pw Is Nothing Then
            pw.AddLine(Me)
            pw.AddLine(pl)
        End If

        If Not InACycle Then

            parentplan.FilletLines(Nothing)

            parentplan.RefreshForm()
        End If

        Return pl

    End Function


    ' Spezza la planline in corrispondenza della guideline indicata
    Public Function Break(ByVal gl As TDBGuideLine, Optional ByVal InACycle As Boolean = False) As Boolean

        Dim p As TDBPoint

        If p0.y = p1.y Then
            'orizzontale
            If gl.Horizontal Then
                Return False
            Else
                p = New TDBPoint(gl.Position, p0.y, 0, False)
                If Not p.IsOn(Me, 0.00001) Then Return False
            End If

        ElseIf p0.x = p1.x Then
            'verticale
            If Not gl.Horizontal Then
                Return False
            Else
                p = New TDBPoint(p0.x, gl.Position, 0, False)
                If Not p.IsOn(Me, 0.00001) Then Return False
            End If


        Else
            p = gl.Intersection(Me)
            If p Is Nothing Then
                Return False
            End If

        End If

        Dim wm As PBWall = Me.PBWall
        Dim pl As New TDBPlanLine(Me)

        pl.p0.Assign(p)

        Me.p1.Assign(p)

        parentplan.Lines.Add(pl)

        Me.SetOffsets()
        Me.CalculateModelPlane()
        Me.ModelPlaneModified()

        pl.SetOffsets()
        pl.CalculateModelPlane()
        pl.ModelPlaneModified()

        Me.ModifiedState.SetModifiedGeometry()
        pl.ModifiedState.SetModifiedGeometry()

        Me.FrameOperation = FrameOperationType.Void
        pl.FrameOperation = FrameOperationType.Void


        ' wm is Nothing for a line created without a wall.
        If Not wm Is Nothing Then
            wm.AddLine(Me)
            wm.AddLine(pl)
        End If

        If Not InACycle Then
            parentplan.FilletLines(Nothing)

            parentplan.RefreshForm()
        End If
        Return True
    End Function

    ''' <summary>
    ''' Panels above a lower line come from this line's mesh, so they are cleared when this mesh is
    ''' regenerated. No plan collection is passed to FindLineBelow here.
    ''' </summary>
    Public Sub ClearLowerPlanPanelsUp()
        Dim pldown As TDBPlanLine
        pldown = FindLineBelow()
        If Not pldown Is Nothing Then
            pldown.PanelsUp.Clear()
        End If
    End Sub


    ''' <summary>
    ''' A trace gives the tympanum end heights. Otherwise the stored p0Level/p1Level are returned.
    ''' </summary>
    Public Function GetLinePointLevel(ByVal i As Integer) As Single
        If Trace Is Nothing Then
            If i = 0 Then Return p0Level Else Return p1Level
        Else
            If i = 0 Then Return Trace.TympanumLine.p0.y Else Return Trace.TympanumLine.p2.y
        End If
    End Function

    'Tests whether this line is corresponding to the line other
    Public Function IsCorresponding(ByVal other As TDBPlanLine) As Boolean
        ' Matches in either orientation within 0.1.
        Dim tol As Single = 0.1
        If p0.IsCoincidentWith(other.p0, tol) And p1.IsCoincidentWith(other.p1, tol) Then
            Return True
        ElseIf p1.IsCoincidentWith(other.p0, tol) And p0.IsCoincidentWith(other.p1, tol) Then
            Return True
        Else: Return False
        End If
    End Function

    ' ripristina la situazione precedente all'editing
    Public Function ResetToBeforeEditing()
        ' Restores the pre-edit endpoints, then reassigns the wall and refillets, because both
        ' depend on the endpoints.
        p0.Assign(p0BeforeEditing)
        p1.Assign(p1BeforeEditing)
        Me.AssignPBWall()
        parentplan.FilletLines(Nothing)

    End Function

    '##############################################################################################################################
    Public Sub MeshBackup(Optional ByVal meshShift As Single = 0)

        ' The backup's FrameFull flag records whether frames were Full or InteractiveBackup when
        ' the snapshot was taken.
        MeshBk = New MeshBackup(Trace, meshShift)

        If FrameOperation = FrameOperationType.Full OrElse FrameOperation = FrameOperationType.InteractiveBackup Then
            MeshBk.FrameFull = True
        End If

    End Sub

    '########### LOWER LINES ####################################################################################
    ' trova la linea sottostante se esiste, altrimenti restituisce nothing
    Public Function FindLineBelow(Optional ByVal useBeforeEditingPoints As Boolean = False, Optional _plans As TDBPlanCollection = Nothing) As TDBPlanLine
        ' Looks only in the plan directly below in _plans, matching endpoints within 0.1. The
        ' first plan has nothing below. useBeforeEditingPoints searches with the pre-edit
        ' endpoints and passes True to FindFromPoints.
        Dim pa As TDBPlanLine
        Dim plans As TDBPlanCollection = _plans
        If plans IsNot Nothing Then
            Dim mio As Integer = plans.FindLevelIndex(ParentPlan)
            If mio = 0 Then
                Return Nothing
            Else
                Dim planbase As TDBPlan = plans(mio - 1)
                If useBeforeEditingPoints Then
                    pa = CType(planbase.Lines.FindFromPoints(p0BeforeEditing, p1BeforeEditing, 0.1, True), TDBPlanLine)
                Else
                    pa = CType(planbase.Lines.FindFromPoints(p0, p1, 0.1, False), TDBPlanLine)

                End If
            End If
        End If

        Return pa
    End Function

    ' Retrieves collection of all planlines below this one
    Public Function FindLinesBelow(Optional ByVal addline As TDBPlanLine = Nothing,
                                    Optional ByVal useBeforeEditingPoints As Boolean = False,
                                    Optional ByVal _plans As TDBPlanCollection = Nothing) As TDBPlanLineCollection


        ' Follows FindLineBelow downward until it returns Nothing. addline, when given, is placed
        ' first.
        Dim tor As New TDBPlanLineCollection
        If Not (addline Is Nothing) Then tor.Add(addline)

        Dim pp As TDBPlanLine = FindLineBelow(useBeforeEditingPoints, _plans)
        While Not pp Is Nothing
            tor.Add(pp)
            pp = pp.FindLineBelow(useBeforeEditingPoints, _plans)
        End While

        Return tor

    End Function

    Public Function FindLineAbove(Optional _plans As TDBPlanCollection = Nothing) As TDBPlanLine
        Dim pa As TDBPlanLine
        Dim plans As TDBPlanCollection = _plans

        If plans IsNot Nothing Then
            Dim mio As Integer = plans.FindLevelIndex(ParentPlan)
            ' The top plan is detected by comparing the index with the model's level count minus
            ' one.
            If mio = CType(model, Model).Levels.Count - 1 Then
                Return Nothing
            Else
                Dim planbase As TDBPlan = plans(mio + 1)
                pa = CType(planbase.Lines.FindFromPoints(p0, p1, 0.1, False), TDBPlanLine)
            End If
        End If

        Return pa
    End Function

    ''' <summary>
    ''' Chains FindLineAbove upward, nearest first.
    ''' </summary>
    Public Function FindLinesAbove(Optional _plans As TDBPlanCollection = Nothing) As TDBPlanLineCollection
        Dim tor As New TDBPlanLineCollection
        Dim l As TDBPlanLine = FindLineAbove(_plans)
        While Not (l Is Nothing)
            tor.Add(l)
            l = l.FindLineAbove(_plans)
        End While
        Return tor
    End Function

    Public Function FindCorrespondingLine(ByVal otherplan As TDBPlan, Optional ByVal useBeforeEditingPoints As Boolean = False) As TDBPlanLine
        ' Pre-edit endpoints are used only when requested and both exist. Otherwise the current
        ' endpoints are used.
        If useBeforeEditingPoints Then

            If p0BeforeEditing IsNot Nothing And p1BeforeEditing IsNot Nothing Then
                Return CType(otherplan.Lines.FindFromPoints(p0BeforeEditing, p1BeforeEditing, 0.1, True), TDBPlanLine)
            Else
                Return CType(otherplan.Lines.FindFromPoints(p0, p1, 0.1, False), TDBPlanLine)
            End If
        Else
            Return CType(otherplan.Lines.FindFromPoints(p0, p1, 0.1, False), TDBPlanLine)
        End If
    End Function

    ' Returns the upper PlanLine corresponding to the calling PlanLine
    Public Function FindHighestCorrespondingLine(Optional ByVal useBeforeEditingPoints As Boolean = False) As TDBPlanLine
        ' Shows a localised message and returns Nothing.
        ShowMessage.ShowMsg(Language.GetFromDictionary("TDBPlanLine", "TDBPlanLine_Msg030"), MsgBoxStyle.Exclamation, "3DMacro")
        Return Nothing
    End Function

    'Provides all the lines corresponding to this line in descending order
    Public Function FindCorrespondingLines(Optional ByVal useBeforeEditingPoints As Boolean = False) As TDBPlanLineCollection
        Dim l As TDBPlanLine = FindHighestCorrespondingLine(useBeforeEditingPoints)
        Return l.FindLinesBelow(l, useBeforeEditingPoints)
    End Function

    Public Function HasCorrespondingLines() As Boolean
        Return False
    End Function

    Public Function HasHigherCorrespondingLines() As Boolean
        Return False
    End Function

    Public Function IsTympanumEditable() As Boolean
        Return True
    End Function

    Public Function ContainsLevel(ByVal z As Single)
        ' Inclusive range from the plan's lower level to its level.
        If z >= parentplan.LowerLevel And z <= parentplan.Level Then
            Return True
        Else
            Return False
        End If

    End Function

    Public Function SameFloorSide(ByVal fl1 As TDBFloor, ByVal fl2 As TDBFloor) As Boolean
        ' Both floor centres must fall on the same side of the line, by the sign of their
        ' projection on the perpendicular. A centre exactly on the line has sign 0 and matches
        ' only another centre on the line.
        Dim vers As New TDBPoint(p1, p0)
        Dim perp As New TDBPoint(vers.Point.Perpendicular)
        Dim d1 As New TDBPoint(fl1.GCentre, p0)
        Dim d2 As New TDBPoint(fl2.GCentre, p0)
        If System.Math.Sign(d1.ScalarProduct(perp)) = System.Math.Sign(d2.ScalarProduct(perp)) Then
            Return True
        Else : Return False
        End If
    End Function


    Public Function Classify() As PlanLineClassificationEnum
    End Function

    ' Classifica il punto rispetto alla perpendicolare n passante per p0
    Private Function pro_classify(ByVal p As TDBPoint, ByVal n As TDBPoint) As ProClassifyEnum
        ' Sign yields −1, 0 or 1, so the ±0.1 thresholds simply pick that value.
        Dim cfN As Single = System.Math.Sign(p.Point.Subtracted(Me.p0.Point).ScalarProduct(n.Point))
        If cfN < -1 * 0.1 Then
            Return ProClassifyEnum.IsMinus
        ElseIf cfN > 1 * 0.1 Then
            Return ProClassifyEnum.IsPlus
        Else : Return ProClassifyEnum.IsIn
        End If
    End Function

    ' Restituisce il risultato della combinazione tra le due classificazioni 
    Public Function CombineClassification(
        ByVal c1 As PlanLineClassificationEnum,
        ByVal c2 As PlanLineClassificationEnum) As PlanLineClassificationEnum
        ' IsNotUsed dominates, IsIn and IsUndefined yield to the other value, and equal values
        ' pass through. For example IsIn with IsUndefined gives IsUndefined. Two different
        ' definite values give IsNotUsed.
        If c1 = PlanLineClassificationEnum.IsNotUsed Or c2 = PlanLineClassificationEnum.IsNotUsed Then
            Return PlanLineClassificationEnum.IsNotUsed
        ElseIf c1 = PlanLineClassificationEnum.IsIn Then
            Return c2
        ElseIf c2 = PlanLineClassificationEnum.IsIn Then
            Return c1
        ElseIf c1 = c2 Then
            Return c1
        ElseIf c1 = PlanLineClassificationEnum.IsUndefined Then
            Return c2
        ElseIf c2 = PlanLineClassificationEnum.IsUndefined Then
            Return c1
        Else
            Return PlanLineClassificationEnum.IsNotUsed
        End If
    End Function

    Public Function GetDir() As TDBPoint
        ' Returns a new normalised vector p0→p1.
        Return New TDBPoint(Me.p1, Me.p0).Normalized
    End Function

    Public Property FrameOperation() As FrameOperationType
        Get
            Return FrameOperation_
        End Get
        Set(ByVal Value As FrameOperationType)
            FrameOperation_ = Value
        End Set
    End Property

    ''' <summary>
    ''' Intersects the two lines' centre axes, each running from head midpoint to head midpoint.
    ''' Returns Nothing when Intersection does.
    ''' </summary>
    Public Function MeanIntersects(ByVal l As TDBPlanLine) As TDBPoint
        Dim midp0 As New TDBPoint(Me.OffsetPoint0a)
        midp0.Sum(Me.OffsetPoint0b)
        midp0.MultiplyBy(0.5)

        Dim midp1 As New TDBPoint(Me.OffsetPoint1a)
        midp1.Sum(Me.OffsetPoint1b)
        midp1.MultiplyBy(0.5)

        Dim midl0 As New TDBPoint(l.OffsetPoint0a)
        midl0.Sum(l.OffsetPoint0b)
        midl0.MultiplyBy(0.5)

        Dim midl1 As New TDBPoint(l.OffsetPoint1a)
        midl1.Sum(l.OffsetPoint1b)
        midl1.MultiplyBy(0.5)

        Dim booo As Boolean
        Dim v As Vector2F = UtilBase.Intersection(midp0.Point, midp1.Point, midl0.Point, midl1.Point, booo, 0.001)

        If v Is Nothing Then Return Nothing
        Return New TDBPoint(v)
    End Function

    ' Verifica se la colonna è posizionata su un estremo della linea
    Public Function ColumnAdmittance(ByVal c As TDBColumn, Optional ByVal TestPoint As LinePointSpecification = LinePointSpecification.both) As Boolean
        ' A column belongs to an end when its insertion point is within 1 of the endpoint, or of
        ' that end's head midpoint. TestPoint limits the check to one end.
        Dim tolerance As Single = 1

        If (TestPoint = LinePointSpecification.p0 Or TestPoint = LinePointSpecification.both) AndAlso DistanceBetween(c.InsertionPoint.Point, Me.p0.Point) < tolerance Then

            Return True
        ElseIf (TestPoint = LinePointSpecification.p1 Or TestPoint = LinePointSpecification.both) AndAlso DistanceBetween(c.InsertionPoint.Point, Me.p1.Point) < tolerance Then

            Return True
        End If


        If (TestPoint = LinePointSpecification.p0 Or TestPoint = LinePointSpecification.both) Then
            Dim pc As New TDBPoint(Me.OffsetPoint0a)
            pc.Sum(Me.OffsetPoint0b)
            pc.MultiplyBy(0.5)

            If DistanceBetween(c.InsertionPoint.Point, pc.Point) < tolerance Then
                Return True

            End If
        End If


        If (TestPoint = LinePointSpecification.p1 Or TestPoint = LinePointSpecification.both) Then
            Dim pc As New TDBPoint(Me.OffsetPoint1a)
            pc.Sum(Me.OffsetPoint1b)
            pc.MultiplyBy(0.5)
            If DistanceBetween(c.InsertionPoint.Point, pc.Point) < tolerance Then
                Return True
            End If
        End If

        Return False ' Not found


    End Function

    ''' <summary>
    ''' Frame planes edit the frame format, and walls edit the wall format.
    ''' </summary>
    Public Overrides Function GetFormatForEdit() As PastableFormat
        If FramePlane Then
            Return FormatFrame
        Else
            Return Format
        End If
    End Function


    ''' <summary>
    ''' Clearing a frame plane's format voids the frame. Setting one first turns a None or Void
    ''' frame Full, which picks the first template, and then overrides it with f.
    ''' </summary>
    Public Overrides Sub SetFormatFromEdit(ByVal f As PastableFormat)
        If FramePlane Then
            If f Is Nothing Then
                MakeFrameVoid()
                FormatFrame = Nothing
            Else

                If FrameOperation = FrameOperationType.None OrElse FrameOperation = FrameOperationType.Void Then
                    MakeFrameFull()
                End If

                FormatFrame = f
            End If
        Else
            Format = f
        End If
    End Sub

    ' Aggiornamento colonne limite sulla base dei corrispondenti punti di inserimento
    Public Sub UpdateColumns()
        ' Re-scans the plan's columns. A column matched at p0 is not tested for p1, and the loop
        ' stops once both ends are set.
        Column0 = Nothing
        Column1 = Nothing
        For Each Coll As TDBColumn In ParentPlan.Columns
            If ColumnAdmittance(Coll, LinePointSpecification.p0) Then
                Column0 = Coll
            ElseIf ColumnAdmittance(Coll, LinePointSpecification.p1) Then
                Column1 = Coll
            End If
            If Not Column0 Is Nothing And Not Column1 Is Nothing Then Exit For
        Next
    End Sub

    Public Overrides Function GetPlumbingText() As String
        If FramePlane Then
            Return Language.GetFromDictionary("TDBPlanLine", "TDBPlanLine_Msg031")
        Else
            Return Language.GetFromDictionary("TDBPlanLine", "TDBPlanLine_Msg032")
        End If
    End Function

    ' Conversione da muro a frame
    Public Sub FusionToFrame(ByVal BeamFormat As FrameTemplate)
        ' Must be called on a wall line: a frame plane raises a runtime error. A wall line gets a
        ' full frame with BeamFormat, and Nothing changes nothing.
        If FramePlane Then Error 200

        If Not BeamFormat Is Nothing Then
            FrameOperation = FrameOperationType.Full
            FormatFrame = BeamFormat
            ModifiedState.SetModifiedGeometry()
        End If

    End Sub

    ' Conversione da frame a muro
    Public Sub FusionToWall(ByVal f As WallTemplate)
        ' Must be called on a frame plane. Any existing frame (Full, InteractiveBackup or Ignore)
        ' is kept Full after the switch, and the mesh is fully regenerated.
        If Not FramePlane Then Error 200

        FramePlane = False

        Dim framcheck As Boolean = False
        If FrameOperation = FrameOperationType.Full Or FrameOperation = FrameOperationType.InteractiveBackup Or FrameOperation = FrameOperationType.Ignore Then
            framcheck = True
        End If

        Format = f ' the software will compute the thickness automatically
        MakeMeshFull()
        If framcheck Then MakeFrameFull()
        ModifiedState.SetModifiedGeometry()
    End Sub

    Public Sub ProcessWindExposition()
        Dim neg As Boolean = False
        Dim verse_neg As Vector2F = Nothing
        ' The negative side (verse False) maps to SectionA and the positive side to SectionB. Both
        ' give SectionAB, neither gives NotDefined.
        Dim neg_exp As Boolean = test_side(neg, verse_neg)
        Dim pos As Boolean = True
        Dim verse_pos As Vector2F = Nothing
        Dim pos_exp As Boolean = test_side(pos, verse_pos)
        If neg_exp And pos_exp Then
            WindExposition = WindExpositionEnum.SectionAB
        ElseIf neg_exp Then
            WindExposition = WindExpositionEnum.SectionA
        ElseIf pos_exp Then
            WindExposition = WindExpositionEnum.SectionB
        Else
            WindExposition = WindExpositionEnum.NotDefined
        End If
    End Sub

    ''' <summary>
    ''' Casts rays from the line and reports whether any of them hits a qualifying line. The first
    ''' set is perpendicular rays from points every Step_ along the line. The second is a fan of
    ''' 2·no_of_steps+1 rays from the midpoint, tilted by up to half the length along the line. For
    ''' length 300: Step_ is 50, no_of_steps is 6, five interior points are tested, then 13 fan
    ''' rays. dir returns the side normal.
    ''' </summary>
    Public Function test_side(ByVal verse As Boolean, Optional ByRef dir As Vector2F = Nothing) As Boolean
        Dim v As New Vector2F(p1.Point, p0.Point)
        v.Normalize()
        Dim n As Vector2F = v.Perpendicular
        dir = v.Perpendicular
        If verse Then
            n.MultiplyBy(-1)
        End If
        If verse Then
            dir.MultiplyBy(-1)
        End If

        Dim Step_ As Single = 50
        ' Lines shorter than 50 use half their length as the step, so no_of_steps is 2 and one
        ' interior point is tested.
        If GetLength() < Step_ Then
            Step_ = GetLength() / 2
        End If
        Dim no_of_steps As Integer = Int(GetLength() / Step_)
        Dim ds As New Vector2F(v)
        ds.MultiplyBy(Step_)
        Dim point__ As New Vector2F(p0.Point)
        For i = 1 To no_of_steps - 1
            point__.Sum(ds)
            If test_ray(point__, n) Then Return True
        Next
        Dim pbs As New Vector2F(v)
        Dim vcs As New Vector2F(v)
        pbs.MultiplyBy(GetLength() / 2)
        pbs.Sum(p0.Point)
        vcs.MultiplyBy(GetLength() / 2)

        Dim sp As Vector2F = New Vector2F(0, 0, 0, False)
        For i = -no_of_steps To no_of_steps
            sp = n.Summed(vcs.MultipliedBy(i / no_of_steps))
            If test_ray(pbs, sp) Then Return True
        Next
        Return False
    End Function
    ''' <summary>
    ''' Builds a ray of length 100000 from p along n. It looks for another line with
    ''' OutOfPlaneRestraint that crosses this line and is itself crossed by the ray, with c False.
    ''' </summary>
    Private Function test_ray(ByVal p As Vector2F, ByVal n As Vector2F) As Boolean
        Dim testline_lenght As Single = 100000
        Dim vcss As New Vector2F(p)
        vcss.Sum(n.MultipliedBy(testline_lenght))

        For Each l As TDBPlanLine In parentplan.Lines
            If Not (l Is Me) AndAlso l.OutOfPlaneRestraint Then
                Dim c As Boolean
                Dim vn As Vector2F = UtilBase.Intersection(p0.Point, p1.Point, l.p0.Point, l.p1.Point, c, 0.001)
                If Not vn Is Nothing Then
                    Dim vlp As New Vector2F(l.p1.Point, l.p0.Point)
                    vlp.Normalize()
                    Dim y As Vector2F = UtilBase.Intersection(p, vcss, l.p0.Point, l.p1.Point, c, 0.001)
                    If Not y Is Nothing And Not c Then
                        Return True
                    End If
                End If
            End If
        Next
        Return False
    End Function


    ' Intersezioni tra la retta di coefficiente angolare m passante per (x0, y0) e la circonferenza di centro (xc, yc) e raggio R
    Private Function circle_int_core(ByVal x0 As Single, ByVal y0 As Single, ByVal m As Single, ByVal xc As Single, ByVal yc As Single, ByVal R As Single, ByRef int1 As Vector2F, ByRef int2 As Vector2F) As Boolean
        ' Works in coordinates centred on the circle: it substitutes the line into the circle
        ' equation, returns False when the discriminant is negative and otherwise returns both
        ' roots translated back.
        x0 = x0 - xc
        y0 = y0 - yc

        Dim aa As Single = 1.0 + m ^ 2
        Dim bb As Single = -2.0 * m ^ 2 * x0 + 2.0 * m * y0
        Dim Cc As Single = m ^ 2 * x0 ^ 2 + y0 ^ 2 - 2 * m * x0 * y0 - R ^ 2
        Dim D As Single = bb ^ 2 - 4.0 * aa * Cc
        If D < 0 Then
            Return False
        End If
        Dim x As Single = (-bb + System.Math.Sqrt(D)) / (2.0 * aa)
        Dim y As Single = y0 + m * (x - x0)
        Dim xb As Single = (-bb - System.Math.Sqrt(D)) / (2.0 * aa)
        Dim yb As Single = y0 + m * (xb - x0)
        x = x + xc
        xb = xb + xc
        y = y + yc
        yb = yb + yc
        int1 = New Vector2F(x, y, 0, False)
        int2 = New Vector2F(xb, yb, 0, False)
        Return True
    End Function


    ' Intersezione del piano modello della linea con una circonferenza
    Public Function CircleIntersect(ByVal centre As Vector2F, ByVal R As Single, ByRef int1 As Vector2F, ByRef int2 As Vector2F) As Boolean

        ' Uses the model-plane line, so ModelPlaneModified must have run.
        Dim x0 As Single = ModelPlanePoint0.x
        Dim y0 As Single = ModelPlanePoint0.y
        Dim x1 As Single = ModelPlanePoint1.x
        Dim y1 As Single = ModelPlanePoint1.y
        Dim m As Single = (y1 - y0) / (x1 - x0)
        Dim mm As Single = (x1 - x0) / (y1 - y0)

        ' The form with slope below 1 is used. Steep lines swap x and y and swap the results back,
        ' which avoids huge slopes and division by zero.
        If Math.Abs(m) < Math.Abs(mm) Then
            Return circle_int_core(x0, y0, m, centre.x, centre.y, R, int1, int2)
        Else
            Dim vd As Boolean = circle_int_core(y0, x0, mm, centre.y, centre.x, R, int1, int2)
            If vd Then
                int1.SwapXY()
                int2.SwapXY()
            End If
            Return vd
        End If
    End Function

    'Gets the intersection of the plan line with a circle returning the point closest to one of the planline vertices
    Public Function CircleIntersect(ByVal centre As Vector2F, ByVal R As Single, ByVal CloserVertex As Integer) As Vector2F

        Dim inta1, inta2 As Vector2F

        If Not CircleIntersect(centre, R, inta1, inta2) Then Return Nothing

        ' Of the two intersections, the one with the smaller Abscissa measured with index 1 −
        ' CloserVertex is returned. Nothing is returned when the circle misses.
        Dim i1 As Integer = 1 - CloserVertex
        Dim x1 = UtilModel.Abscissa(Me, inta1, i1)
        Dim x2 = UtilModel.Abscissa(Me, inta2, i1)

        If x1 < x2 Then
            Return inta1
        Else
            Return inta2
        End If
    End Function

    ' Returns the index (0 or 1) of the vertex nearest to the input point
    Public Function NearestVertex(ByVal p As Vector2F)
        ' Ties go to vertex 1.
        Dim x As Single = SquaredDistanceBetween(p, p0.Point)
        Dim y As Single = SquaredDistanceBetween(p, p1.Point)

        If x < y Then
            Return 0
        Else
            Return 1
        End If
    End Function

    Public Sub SetNodeOffset()
        ' Despite the variable name, the full thickness is read and halved by ScaleTo. Thickness
        ' 30 puts each offset 15 from the model plane.
        Dim half_thickness As Single = GetThickness()
        Dim normal As Vector2F = GetPerp()
        normal.ScaleTo(half_thickness / 2)

        If ModelPlanePoint0 IsNot Nothing And ModelPlanePoint1 IsNot Nothing Then
            ModelPlaneOffset0a = New Vector2F(ModelPlanePoint0.Point)
            ModelPlaneOffset0b = New Vector2F(ModelPlanePoint0.Point)
            ModelPlaneOffset0a.Sum(normal)
            ModelPlaneOffset0b.Subtr(normal)
            ModelPlaneOffset1a = New Vector2F(ModelPlanePoint1.Point)
            ModelPlaneOffset1b = New Vector2F(ModelPlanePoint1.Point)
            ModelPlaneOffset1a.Sum(normal)
            ModelPlaneOffset1b.Subtr(normal)
        End If
    End Sub


    Public Sub GetWindLoad()
        Dim t As Trace = Me.Trace
        Dim loads As Boolean
        For Each r As TDBGeometryRegion In t.Regions
            loads = (Not r.LateralLoads Is Nothing) AndAlso (r.LateralLoads.Count() > 0)
        Next


    End Sub

    'Checks whether all basic regions have the same wind loads
    Public Function DifferentWindUserLoads() As Boolean
        ' With zero or one fill-regular region there is nothing to compare. Otherwise each other
        ' fill-regular region is compared with the first one found.
        Dim rc As TDBWallRegionCollection = Trace.Regions
        If rc.CountFillRegulars = 0 Then
            Return False
        ElseIf rc.CountFillRegulars = 1 Then
            Return False
        Else
            Dim r0 As TDBGeometryRegion = rc.FindFillRegular
            For Each r1 As TDBGeometryRegion In rc
                If r1.IsFillRegular() AndAlso (Not r1 Is r0) Then
                    If Not r0.SameWindLoads(r1) Then
                        Return True
                    End If
                End If
            Next
            Return False
        End If
    End Function

    ' Gets the lateral loads of the first fill regular region
    Public Function GetAWindUserLoad() As TDBLateralLoadCollection
        ' Returns the first fill-regular region's lateral loads, or Nothing when there is none.
        Dim rc As TDBWallRegionCollection = Trace.Regions
        If rc.CountFillRegulars = 0 Then
            Return Nothing
        Else
            Return rc.FindFillRegular.LateralLoads
        End If
    End Function



    Public Function HasOpenings() As Boolean
        ' True when the plan's openings contain one found for this line.
        If ParentPlan.Openings.FindPlanLine(Me) IsNot Nothing Then
            Return True
        Else
            Return False
        End If
    End Function


    Public Sub PrepareOpeningsForReplacement()

        ' Only openings whose PlanLine is this line are touched.
        For Each o As TDBPlanOpening In ParentPlan.Openings
            If o.PlanLine Is Me Then
                o.PrepareForReplacing()
            End If
        Next

    End Sub

    Public Sub ReplaceOpenings()

        For Each plan_o As TDBPlanOpening In ParentPlan.Openings
            If plan_o.PlanLine Is Me Then
                plan_o.ReplaceOpening()
            End If
        Next

    End Sub


    'Return true if the PBWall exists and its wall has no panels
    'not implemented with bodies
    Public Function IsWallEmpty(ByVal pbw As PBWall, Optional ByVal fromline As Boolean = False) As Boolean

        If pbw Is Nothing Then Return False

        Dim m As Wall = pbw.Wall
        If m Is Nothing Then Return False

        If m.Elements.Panels.Count > 0 Then Return False
        If m.Elements.Bodies.Count > 0 Then Return False
        If ModifiedState.IsNew Then Return False

        For i As Integer = 0 To m.Elements.Frames.Count - 1
            If CType(m.Elements.Frames(i), Frame).Trace Is Me.Trace Then
                Return True
            End If
        Next

        ' Multi-PBWall corresponding lines
        If Not fromline Then
            For Each pl As TDBPlanLine In ParentPlan.Lines
                If ((Not pl Is Me) AndAlso (pl.PBWall Is pbw)) And pl.IsWallEmpty(pl.PBWall, True) Then _
                    Return True
            Next
        End If

        Return False
    End Function

    'Set in the planlines the informations relative to the origin
    Public Sub SetOutOfPlaneInfo(ByVal tr As Trace)

        ' Copies out-of-plane settings from the trace. Friction restraints are rebuilt from level
        ' and coefficient into a new collection rather than shared.
        FrictionRestraints = New TDBOutOfPlaneFrictionRestraintCollection
        If Not tr.FrictionRestraints Is Nothing Then
            For Each FR As TDBOutOfPlaneFrictionRestraint In tr.FrictionRestraints
                FrictionRestraints.Add(New TDBOutOfPlaneFrictionRestraint(Nothing, FR.Level, FR.Coefficient))
            Next
        End If

        AutoFrictionRestraints = tr.AutoFrictionRestraints
        SingleStoreyKinematics = tr.SingleStoreyKinematics

        AutoSingleStoreyKinematics = tr.AutoSingleStoreyKinematics

        AutoTopLoad = tr.AutoTopLoad
        TopLoad = tr.TopLoad
    End Sub


End Class
