' Holds the rubber-band polyline that the user draws or edits in a TDB view, together with its
' vertex snap points, perpendicular offset previews and rendering. AddPoint is the common entry:
' it appends a vertex, registers an ElasticLineVertex snap point that references the same TDBPoint
' object, and adds a row to the parent's coordinate control when one exists. The SetFrom overloads
' load vertices from existing columns, regions or lines and choose rectangle or polyline editing;
' MovePoint, Move, Rotate and Extend then change those vertex objects in place. Snap points,
' linked points and the coordinate control are resynchronised after each edit, and
' Parent.EditingInProgress is called. Draw reads Mode and IsRotation to decide what to paint.
Imports System.Drawing
Imports BelleLio
Imports BaseLyr
Imports ThemeManagementUI

''' <summary>
''' Draw calls the inherited Adopt before each use of the inherited Pen and Brush, and every method
''' reaches the owning view through the inherited Parent.
''' </summary>
Public Class TDBElasticLine
    Inherits TDBObject
    '------------------------------------------------------------------------------------------------------------------------------------------------
    'Linee elastiche della matita grafica
    Public Points As TDBPointCollection
    ''' <summary>
    ''' One LineOffset per segment, appended by AddOffsets each time a point after the first is
    ''' added with offset data.
    ''' </summary>
    Public Offsets As LineOffsetCollection
    ''' <summary>
    ''' Endpoints of each segment shifted by the first offset distance, stored as consecutive pairs
    ''' (start, end) per segment; Draw reads them two at a time.
    ''' </summary>
    Public OffsetPoints1 As TDBPointCollection
    ''' <summary>
    ''' Same pairing as OffsetPoints1, but shifted by the second offset distance.
    ''' </summary>
    Public OffsetPoints2 As TDBPointCollection

    ''' <summary>
    ''' Tags a rectangle corner as lying on the low or the high side of an axis.
    ''' </summary>
    Public Enum MinMaxSequence As Integer
        Min = 0
        Max = 1
    End Enum

    ''' <summary>
    ''' One flag per rectangle corner, indexes 0 to 3. SetFrom fills them; MovePoint reads MinMaxX
    ''' to decide how the neighbouring corners follow a dragged corner.
    ''' </summary>
    Public MinMaxX(3) As MinMaxSequence
    Public MinMaxY(3) As MinMaxSequence
    ''' <summary>
    ''' Values below 10 are drawing modes and 10 and above are editing modes; Draw paints segments
    ''' only for NewRegion and NewOpenLine unless IsRotation is set.
    ''' </summary>
    Public Enum ElasticLineMode
        NewRegion = 0
        NewOpenLine = 1
        NewPoints = 2

        EditRegion = 10
        EditLine = 11
    End Enum
    Public Mode As ElasticLineMode
    ''' <summary>
    ''' When True the line is treated as a four-corner rectangle in which only corners 0 and 2 carry
    ''' snap points and grid rows; MovePoint, SelectPoint and SetFrom branch on it.
    ''' </summary>
    Public RectangleEdit As Boolean
    ''' <summary>
    ''' Result of the rectangle shape test made when loading from a region or from lines.
    ''' </summary>
    Public IsRectangle As Boolean
    ''' <summary>
    ''' When True, MovePoint keeps the points inside the Tympanum bounds and applies the shape rule
    ''' chosen by TympanumType. Both region and line loading reset it to False.
    ''' </summary>
    Public IsTympanum As Boolean
    ''' <summary>
    ''' The four Tympanum bounds form the box that MovePoint clamps every moved point into; point 0
    ''' is pinned to TympanumXmin and point 2 to TympanumXmax.
    ''' </summary>
    Public TympanumXmin As Single
    Public TympanumXmax As Single
    Public TympanumYmin As Single
    Public TympanumYmax As Single
    Public TympanumType As TympanumTypeEnum
    ''' <summary>
    ''' Slope dy/dx from point 0 to point 2, recomputed by update_tympanum_angle after every
    ''' Tympanum move and used by the SinglePitch rule.
    ''' </summary>
    Public TympanumAngle As Single
    Public Enum TympanumTypeEnum
        Horizontal = 0
        SinglePitch = 1
        DoublePitch = 2
    End Enum

    ''' <summary>
    ''' Drawn after the line, so sprites appear on top of it.
    ''' </summary>
    Public Sprites As TDBSpriteCollection
    ''' <summary>
    ''' Fixed at construction; it enables Rotate and switches Draw to the rotation pen and brush.
    ''' </summary>
    Public IsRotation As Boolean


    ''' <summary>
    ''' Three slots filled only when AddPoint receives a collocation index from 0 to 2; Rotate
    ''' writes the new positions of slots 0 and 2.
    ''' </summary>
    Public SnapPointCollocation(2) As TDBSnapPoint
    'ELASTIC LINE of POINTS
    '------------------------------------------------------------------------------------------------------------------------------------------------
#Region "ELASTIC LINE of POINTS"

    '------------------------------------------------------------------------------------------------------------------------------------------------
    Public Sub New(ByVal parent_ As TDB, Optional ByVal Rotation_ As Boolean = False)
        ' All collections start empty and Tympanum handling starts off; IsRotation is set only
        ' here.
        MyBase.New(parent_)
        Me.Points = New TDBPointCollection
        Me.Sprites = New TDBSpriteCollection
        Me.OffsetPoints1 = New TDBPointCollection
        Me.OffsetPoints2 = New TDBPointCollection
        Offsets = New LineOffsetCollection
        IsTympanum = False
        IsRotation = Rotation_
    End Sub
    '------------------------------------------------------------------------------------------------------------------------------------------------
    Public Sub SetMode(ByVal mode_ As ElasticLineMode, ByVal RectangleEdit_ As Boolean)
        ' Only stores the two flags; nothing is cleared or redrawn. The region loader reads
        ' RectangleEdit, so the flag has to be set before that load.
        Mode = mode_
        RectangleEdit = RectangleEdit_
    End Sub
    '------------------------------------------------------------------------------------------------------------------------------------------------
    Public Sub AddPoint(ByVal p As TDBPoint, Optional ByVal IgnoreRectangle As Boolean = False, Optional ByVal SnapPointCollocation_ As Integer = -1)
        ' Each added vertex gets its own snap point that holds a reference to p, so later in-place
        ' edits of p can be mirrored onto the snap.
        Dim sn As TDBSnapPoint

        Me.Points.Add(p)

        sn = New TDBSnapPoint(Parent, p, TDBSnapPoint.SnapPointTypes.ElasticLineVertex, Me)
        Parent.SnapPoints.Add(sn).SetPoint(p)

        ' Only indexes 0 to 2 fit the three-slot array; the default -1 and any other value leave
        ' the slots untouched.
        If SnapPointCollocation_ >= 0 And SnapPointCollocation_ < 3 Then
            Me.SnapPointCollocation(SnapPointCollocation_) = sn
        End If
        ' Without a coordinate control the vertex and its snap are still recorded; only the grid
        ' update is skipped.
        If Parent.CoordinateContainerControl Is Nothing Then Exit Sub

        ' The control receives 0 for the starting vertex and 1 for every later one; for example
        ' three successive points send 0, 1, 1.
        If Points.Count = 1 Then
            Call Parent.CoordinateContainerControl.AddPoint(p, 0)
        Else
            Call Parent.CoordinateContainerControl.AddPoint(p, 1)
        End If
    End Sub
    '------------------------------------------------------------------------------------------------------------------------------------------------
    Public Sub AddPoint(ByVal p As TDBPoint, _
                        ByVal d1 As Single, ByVal d2 As Single, _
                        ByVal plum As TDBDrawingTool.PlumbingType, _
                        ByVal disax As Single, ByVal frmt As PastableFormat)

        ' The vertex is appended first because AddOffsets offsets the segment that ends at the
        ' newest point.
        AddPoint(p)
        Me.AddOffsets(d1, d2, plum, disax, frmt)
    End Sub
    Public Sub AddOffsets(ByVal d1 As Single, ByVal d2 As Single, _
                          ByVal plum As TDBDrawingTool.PlumbingType, _
                          ByVal disax As Single, ByVal frmt As PastableFormat)

        ' A single point has no segment, so nothing is produced and no LineOffset is stored for
        ' it.
        Dim Point1A, Point1B, Point2A, Point2B As TDBPoint

        If Me.Points.Count = 1 Then Exit Sub

        ' With two points Count - 2 is 0, so both branches offset the newest segment; each call
        ' adds two points to each offset collection and one LineOffset.
        If Me.Points.Count = 2 Then
            OffsetSegment(0, d1, d2, Point1A, Point1B, Point2A, Point2B)
            OffsetPoints1.Add(Point1A)
            OffsetPoints1.Add(Point2A)
            OffsetPoints2.Add(Point1B)
            OffsetPoints2.Add(Point2B)
        Else
            OffsetSegment(Me.Points.Count - 2, d1, d2, Point1A, Point1B, Point2A, Point2B)
            OffsetPoints1.Add(Point1A)
            OffsetPoints1.Add(Point2A)
            OffsetPoints2.Add(Point1B)
            OffsetPoints2.Add(Point2B)
        End If
        ' The Offsets entry lines up with the segment just offset, one per segment.
        Offsets.Add(New LineOffset(d1, d2, plum, disax, frmt))

    End Sub
    Private Sub OffsetSegment(ByVal i As Integer, ByVal da As Single, ByVal db As Single, _
                              ByRef p1a As TDBPoint, ByRef p1b As _
                              TDBPoint, ByRef p2a As TDBPoint, ByRef p2b As TDBPoint)

        ' Shifts segment i sideways along its normal (dy, -dx)/d, by da for the A pair and db for
        ' the B pair. Example: segment (0,0)-(10,0) gives dx=10, dy=0, d=10; with da=2, ox=0 and
        ' oy=-2, so the A points are (0,-2) and (10,-2), and a negative distance moves to the
        ' other side. Results have z = 0. Two coincident points give d = 0, and Single division
        ' then yields infinite or NaN coordinates rather than an exception.
        Dim d, dx, dy, ox, oy As Single

        dx = Me.Points(i + 1).x - Me.Points(i).x
        dy = Me.Points(i + 1).y - Me.Points(i).y
        d = Math.Sqrt((dx ^ 2) + (dy ^ 2))


        ox = da * dy / d
        oy = -da * dx / d
        p1a = New TDBPoint(Me.Points(i).x + ox, Me.Points(i).y + oy, 0)
        p2a = New TDBPoint(Me.Points(i + 1).x + ox, Me.Points(i + 1).y + oy, 0)

        ox = db * dy / d
        oy = -db * dx / d
        p1b = New TDBPoint(Me.Points(i).x + ox, Me.Points(i).y + oy, 0)
        p2b = New TDBPoint(Me.Points(i + 1).x + ox, Me.Points(i + 1).y + oy, 0)
    End Sub
    '------------------------------------------------------------------------------------------------------------------------------------------------
    Public Sub AddRectangle2ndPoint(ByVal p As TDBPoint)
        ' Keeps Points(0) as the fixed corner and rebuilds the rest from the opposite corner p,
        ' closing back on p0. Example: p0 = (0,0) and p = (4,3) give (0,0), (0,3), (4,3), (4,0),
        ' (0,0).
        Dim p0 As TDBPoint
        'MODIFICA X WALLS
        If Me.Points.Count <> 1 Then
            ' Removal runs from the end down to index 1, so earlier indexes stay valid and only
            ' the anchor survives.
            For i As Integer = Me.Points.Count - 1 To 1 Step -1
                Me.Points.Remove(i)
            Next
        End If
        p0 = Me.Points(0)

        Me.AddPoint(New TDBPoint(p0.x, p.y, 0), True)
        Me.AddPoint(p, True)
        Me.AddPoint(New TDBPoint(p.x, p0.y, 0), True)
        ' The closing vertex is the same object as Points(0), so the rectangle shares its first
        ' and last vertex and that object gets a second snap point.
        Me.AddPoint(p0, True)
    End Sub
    '------------------------------------------------------------------------------------------------------------------------------------------------


    Public Sub AddRectangle2ndPointForSelection(ByVal p As TDBPoint)
        ' Same corner construction as AddRectangle2ndPoint, but with four points, no closing
        ' vertex, no snap points and no coordinate-control rows, since it is added straight to
        ' Points.
        Dim p0 As TDBPoint
        'MODIFICA X WALLS
        If Me.Points.Count <> 1 Then
            For i As Integer = Me.Points.Count - 1 To 1 Step -1
                Me.Points.Remove(i)
            Next
        End If
        p0 = Me.Points(0)

        Me.Points.Add(New TDBPoint(p0.x, p.y, 0))
        Me.Points.Add(p)
        Me.Points.Add(New TDBPoint(p.x, p0.y, 0))
    End Sub

    '------------------------------------------------------------------------------------------------------------------------------------------------
    Public Sub AddRectangle2ndPoint(ByVal p As TDBPoint, _
                                    ByVal d1 As Single, ByVal d2 As Single, _
                                    ByVal plum As TDBDrawingTool.PlumbingType, _
                                    ByVal disax_ As Single, _
                                    ByVal frmt As PastableFormat)
        ' Offset version of the rectangle build: each corner goes through the offsetting AddPoint,
        ' so every side, including the closing one back to p0, gets its offset pair and
        ' LineOffset.
        Dim p0 As TDBPoint
        'MODIFICA X WALLS
        If Me.Points.Count <> 1 Then
            For i As Integer = Me.Points.Count - 1 To 1 Step -1
                Me.Points.Remove(i)
            Next
        End If
        p0 = Me.Points(0)

        Me.AddPoint(New TDBPoint(p0.x, p.y, 0), d1, d2, plum, disax_, frmt)
        Me.AddPoint(p, d1, d2, plum, disax_, frmt)
        Me.AddPoint(New TDBPoint(p.x, p0.y, 0), d1, d2, plum, disax_, frmt)
        Me.AddPoint(p0, d1, d2, plum, disax_, frmt)
    End Sub
    '------------------------------------------------------------------------------------------------------------------------------------------------
    Public Sub RectangleChecks()
        'HEIGHT CONTROLL
        Dim p As TDBPoint
        ' Acts only after the first corner is placed and when the coordinate control is in
        ' region-dimension mode. It builds the opposite corner from the typed sizes; for example a
        ' corner at (2,1) with sizes 5 and 3 gives (7,4) and a full rectangle.
        If Me.Points.Count = 1 Then
            If Parent.CoordinateContainerControl IsNot Nothing Then
                If Parent.CoordinateContainerControl.RegionDimension Then
                    p = New TDBPoint
                    p.x = Me.Points(0).x + Parent.CoordinateContainerControl.GetDimensionX
                    p.y = Me.Points(0).y + Parent.CoordinateContainerControl.GetDimensionY
                    'IF TEST WHETER RECOGNITION OF THE KEYBOARD COMMAND HAS BEEN FORCED 
                    'IF PLAN VIEW AND YOU FORCE IT WITH HEIGHT., THE CONTROL MUST BE DONE FOR X IN PLAN , Y IN PROSPECTIVE
                    AddRectangle2ndPoint(p)
                End If
            End If
        End If
    End Sub
    '------------------------------------------------------------------------------------------------------------------------------------------------
    Public Sub SetFrom(ByVal l As TDBObjectLine)
        Error 200
    End Sub
    '------------------------------------------------------------------------------------------------------------------------------------------------
    Public Sub SetFrom(ByVal c As TDBColumn)

        ' Loads a single vertex at the column's centre point for editing.
        Me.RectangleEdit = False
        Me.Points.Clear()
        ' RemoveSnapPoints drops every ElasticLineVertex snap on the parent, so the new vertex is
        ' the only one left afterwards.
        Me.RemoveSnapPoints()
        Me.AddPoint(c.GCentrePoint, False)

        ' The coordinate control is used here without a Nothing check, so this overload expects it
        ' to exist.
        Parent.CoordinateContainerControl.SetFormatForObject(c)
        Parent.CoordinateContainerControl.SetEditPolylineMode()
    End Sub
    '------------------------------------------------------------------------------------------------------------------------------------------------
    Public Sub SetFrom(ByVal c As TDBColumnCollection)
        ' One vertex per column centre in collection order; the format comes from the first
        ' column, and the control goes to move mode rather than edit mode.
        Me.RectangleEdit = False
        Me.Points.Clear()
        Me.RemoveSnapPoints()
        For Each cc As TDBColumn In c
            Me.AddPoint(cc.GCentrePoint, False)
        Next
        Parent.CoordinateContainerControl.SetFormatForObject(c(0))
        Parent.CoordinateContainerControl.SetMoveMode()
    End Sub
    '------------------------------------------------------------------------------------------------------------------------------------------------
    Public Sub SetFrom(ByVal r As TDBObjectRegion)


        Dim minx, maxx, miny, maxy, delta_x, EPS As Single
        Dim i As Integer
        Dim p As TDBPoint
        Dim pc As TDBPointCollection


        ' Loading a region always turns Tympanum constraints off.
        Me.IsTympanum = False

        Parent.CoordinateContainerControl.SetFormatForObject(r)

        'SI POTREBBE  ACCEDERE DIRETTAMENTE SE IMPLEMENTATA CLASSE BASE DI TDBREGIONTYPEOBJECT
        'ma qui non è chiaro se il poligono sia regione o polilinea
        'forse sarebbe meglio gestire meglio quest'altra parte con un metodo non implementabile
        If r.Type = TDBObject.TDBObjectType.Floor Then
            ' Floors are edited through their UserPoints; every other region type uses its Points
            ' collection.
            pc = CType(r, TDBFloor).UserPoints
        Else
            pc = r.Points
        End If
        ' The shape test decides whether the region can be offered for rectangle editing; the
        ' control is told through SetControlsForEdit together with the region's own
        ' AllowNonRectangular flag.
        If UtilBase.IsRectangle(pc.GetVector2FCollection) Then
            IsRectangle = True
        Else
            IsRectangle = False
        End If
        Parent.CoordinateContainerControl.SetControlsForEdit(IsRectangle, False, r.AllowNonRectangular)


        If IsRectangle Then
            'provvisorio
            minx = pc.GetXMin
            maxx = pc.GetXMax
            miny = pc.GetYMin
            maxy = pc.GetYMax
            delta_x = maxx - minx
            ' Each of the first four corners is flagged Min when it lies within a third of the
            ' x-extent of the low bound, else Max; the y test uses the same x-based tolerance.
            ' Example: x from 0 to 6 gives tolerance 2, so a corner at x = 1 is Min and one at x =
            ' 5 is Max. The flags are recorded before the reordering below.
            For i = 0 To 3
                If Math.Abs(pc(i).x - minx) < delta_x / 3 Then
                    Me.MinMaxX(i) = MinMaxSequence.Min
                Else
                    Me.MinMaxX(i) = MinMaxSequence.Max
                End If
                If Math.Abs(pc(i).y - miny) < delta_x / 3 Then
                    Me.MinMaxY(i) = MinMaxSequence.Min
                Else
                    Me.MinMaxY(i) = MinMaxSequence.Max
                End If
            Next
            ' Puts the corners in perimeter order: if corner i shares neither x nor y with corner
            ' i-1 (within EPS), it is the diagonal one and is swapped with corner i+1. Example:
            ' (0,0),(4,3),(0,3),(4,0) becomes (0,0),(0,3),(4,3),(4,0) at i = 1, and i = 2 then
            ' matches on y.
            EPS = 0.01
            For i = 1 To 2
                If Math.Abs(pc(i).y - pc(i - 1).y) < EPS Or Math.Abs(pc(i).x - pc(i - 1).x) < EPS Then
                Else
                    p = pc(i + 1)
                    pc(i + 1) = pc(i)
                    pc(i) = p
                End If
            Next
        End If


        ' Rectangle editing keeps all four corners in Points, but snap points and grid rows exist
        ' only for corners 0 and 2, the two diagonal grips; MovePoint derives corners 1 and 3.
        If IsRectangle And RectangleEdit Then


            RectangleEdit = True
            Me.Points.Clear()
            Me.RemoveSnapPoints()


            ' The grid is emptied before the two grip rows are added with indexes 0 and 1.
            Parent.CoordinateContainerControl.Clear()
            Me.Points.Add(pc(0))


            'SnapPoint Iniziale
            Parent.SnapPoints.Add(New TDBSnapPoint(Parent, pc(0), TDBSnapPoint.SnapPointTypes.ElasticLineVertex, Me)).SetPoint(pc(0))
            If Parent.CoordinateContainerControl IsNot Nothing Then
                Parent.CoordinateContainerControl.AddPoint(pc(0), 0)
            End If
            Me.Points.Add(pc(1))
            Me.Points.Add(pc(2))


            'SnapPoint Finale
            Parent.SnapPoints.Add(New TDBSnapPoint(Parent, pc(2), TDBSnapPoint.SnapPointTypes.ElasticLineVertex, Me)).SetPoint(pc(2))
            If Parent.CoordinateContainerControl IsNot Nothing Then
                Parent.CoordinateContainerControl.AddPoint(pc(2), 1)
            End If
            Me.Points.Add(pc(3))

        Else
            ' Polyline editing: every vertex goes through AddPoint, so each gets a snap point and
            ' a grid row.
            RectangleEdit = False
            Me.Points.Clear()
            Parent.CoordinateContainerControl.Clear()
            Me.RemoveSnapPoints()


            For Each p In pc
                Me.AddPoint(p, False)
            Next
        End If

        ' Buttons and the edit mode are set only after the vertices are loaded, matching the final
        ' RectangleEdit value.
        Parent.CoordinateContainerControl.UpdateButtonsState()
        If RectangleEdit Then
            Parent.CoordinateContainerControl.SetEditRectangleMode()
        Else
            Parent.CoordinateContainerControl.SetEditPolylineMode()

        End If
    End Sub
    '------------------------------------------------------------------------------------------------------------------------------------------------
    Public Sub SetFrom(ByVal lc As TDBObjectLineCollection)

        Dim pc As TDBPointCollection
        Dim pt As TDBPoint
        Dim ln As TDBObjectLine
        Dim minx, maxx, miny, maxy, delta_x, EPS As Single
        Dim i As Integer
        Dim p As TDBPoint
        Dim mode_set As Boolean

        ' Loads a selection of lines as one editable figure; the format comes from the first line.
        Me.IsTympanum = False

        Parent.CoordinateContainerControl.SetFormatForObject(lc(0))

        Points.Clear()
        Me.RemoveSnapPoints()
        pc = New TDBPointCollection

        ' Both endpoints of every line are collected, so a shared corner appears twice until
        ' UnionPoints merges it.
        For Each ln In lc
            pc.Add(ln.P0)
            pc.Add(ln.P1)
        Next

        ' The shape test runs on a merged copy so that pc keeps all raw endpoints for the later
        ' merge.
        Dim pcTarget As New TDBPointCollection
        For Each pt In pc
            pcTarget.Add(pt)
        Next
        Me.UnionPoints(pcTarget)
        If UtilBase.IsRectangle(pcTarget.GetVector2FCollection) Then
            IsRectangle = True
        Else
            IsRectangle = False
        End If

        ' A set that is not a rectangle on its own may still become one when the parent can extend
        ' the selection to a closed rectangle.
        If Not IsRectangle Then
            If Me.CanExtendSelection = CanExtendSelectionResult.Rectangle Then IsRectangle = True
        End If

        Parent.CoordinateContainerControl.SetControlsForEdit(IsRectangle, True, True)

        ' A single line cannot be stretched together with neighbours, so the parent's stretch flag
        ' is turned off for it.
        If Parent.MoveAndStretchPolylines Then
            If lc.Count = 1 Then
                Parent.MoveAndStretchPolylines = False
            End If
        End If

        ' RectangleEdit stays True only if it was already set and the shape qualifies.
        SetMode(ElasticLineMode.EditLine, RectangleEdit And IsRectangle)


        ' The control's mode setter reports whether it took over the editing; when it returns True
        ' this method loads no vertices and Points stays empty.
        If Parent.MoveAndStretchPolylines = False Then
            mode_set = Parent.CoordinateContainerControl.SetEditSinglelineMode()
        Else

            If RectangleEdit Then
                mode_set = Parent.CoordinateContainerControl.SetEditRectangleMode()
            Else
                'devo comportarmi come se fosse una polilinea
                mode_set = Parent.CoordinateContainerControl.SetEditPolylineMode()
            End If
        End If

        If Not mode_set Then


            ' Merges coincident endpoints and links each removed duplicate to the survivor; four
            ' lines forming a closed rectangle reduce from 8 endpoints to 4.
            Me.UnionPoints(pc)


            'serve per modificare il ordine dei punti in senso orario
            If IsRectangle And pc.Count = 4 Then

                ' Runs only with exactly four merged corners, which the 0-to-3 loops need; same
                ' classification and reordering as in the region loader.
                minx = pc.GetXMin
                maxx = pc.GetXMax
                miny = pc.GetYMin
                maxy = pc.GetYMax
                delta_x = maxx - minx
                For i = 0 To 3
                    If Math.Abs(pc(i).x - minx) < delta_x / 3 Then
                        Me.MinMaxX(i) = MinMaxSequence.Min
                    Else
                        Me.MinMaxX(i) = MinMaxSequence.Max
                    End If
                    If Math.Abs(pc(i).y - miny) < delta_x / 3 Then
                        Me.MinMaxY(i) = MinMaxSequence.Min
                    Else
                        Me.MinMaxY(i) = MinMaxSequence.Max
                    End If
                Next
                EPS = 0.01
                For i = 1 To 2
                    If Math.Abs(pc(i).y - pc(i - 1).y) < EPS Or Math.Abs(pc(i).x - pc(i - 1).x) < EPS Then


                    Else
                        p = pc(i + 1)
                        pc(i + 1) = pc(i)
                        pc(i) = p
                    End If
                Next

            End If

            ' Rectangle path: four vertices, snap points on corners 0 and 2 only, the full corner
            ' list sent to the grid, then an early exit.
            If IsRectangle And RectangleEdit Then
                For i = 0 To 3
                    Me.Points.Add(pc(i))
                    If i = 0 Or i = 2 Then
                        'SnapPoint Iniziale
                        Parent.SnapPoints.Add(New TDBSnapPoint(Parent, pc(i), TDBSnapPoint.SnapPointTypes.ElasticLineVertex, Me)).SetPoint(pc(i))
                    End If
                Next
                Parent.CoordinateContainerControl.SetPoints(pc)
                Parent.CoordinateContainerControl.SetEditRectangleMode()
                Exit Sub
            End If


            ' Otherwise every merged endpoint becomes a vertex with its own snap point; exactly
            ' two points mean a single line, more mean a polyline.
            RectangleEdit = False
            Me.Points.Clear()
            Me.RemoveSnapPoints()

            For Each p In pc

                Me.Points.Add(p)
                'SnapPoint Iniziale
                Parent.SnapPoints.Add(New TDBSnapPoint(Parent, p, TDBSnapPoint.SnapPointTypes.ElasticLineVertex, Me)).SetPoint(p)

            Next
            Parent.CoordinateContainerControl.SetPoints(Points)
            If Points.Count = 2 Then
                Parent.CoordinateContainerControl.SetEditSinglelineMode()
            Else
                Parent.CoordinateContainerControl.SetEditPolylineMode()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Merges points that IsCoincidentWith finds within 0.01 of each other and uses Points when no
    ''' collection is given. All links are cleared first so they reflect only this pass. For each i,
    ''' j runs down from the end so removals never shift an index still to be visited. Example:
    ''' (0,0),(5,0),(5,0.005),(5,5) links the third point to the second and leaves three points.
    ''' </summary>
    Public Sub UnionPoints(Optional ByVal pc As TDBPointCollection = Nothing)
        If pc Is Nothing Then pc = Me.Points
        For Each pt As TDBPoint In pc
            pt.Unlink()
        Next
        For i As Integer = 0 To pc.Count - 1
            For j As Integer = pc.Count - 1 To i + 1 Step -1
                If pc(i).IsCoincidentWith(pc(j), 0.01) Then
                    pc(i).LinkPoint(pc(j))
                    pc.Remove(j)
                End If
            Next
        Next
    End Sub

    '------------------------------------------------------------------------------------------------------------------------------------------------
    Public Sub MovePoint(ByVal oldPoint As TDBPoint, ByVal newPoint As TDBPoint)

        ' Finds oldPoint among the vertices by reference and moves that object in place, so snap
        ' points and grid rows that refer to it stay attached. A point that is not a vertex
        ' changes nothing.
        Dim p As TDBPoint
        Dim index As Integer
        Dim indexOpposite, idxAdiacente As Integer
        Dim mmm, OOO As Single
        Dim found As Boolean = False
        For i As Integer = 0 To Me.Points.Count - 1

            p = Me.Points(i)
            If p Is oldPoint Then


                p = oldPoint


                If RectangleEdit Then
                    If index > 0 Then
                        indexOpposite = CInt(index - 1)
                    Else
                        indexOpposite = CInt(Points.Count - 1)
                    End If

                    If index < CInt(Points.Count - 1) Then
                        idxAdiacente = CInt(index + 1)
                    End If

                    mmm = Me.Points(index).y
                    OOO = Me.Points(indexOpposite).y

                End If
                index = i
                found = True

                ' Tympanum rule: point 0 keeps x = TympanumXmin and point 2 keeps x =
                ' TympanumXmax, so only their y follows the cursor; other points take the full new
                ' position. Everything is then clamped to the box; with x 0..10 and y 0..3, a
                ' request for (12,5) on point 1 gives (10,3).
                If IsTympanum Then
                    If index = 0 Then
                        p.y = newPoint.y
                        p.x = TympanumXmin

                    ElseIf index = 2 Then
                        p.x = TympanumXmax
                        p.y = newPoint.y
                    Else

                        p.Assign(newPoint)
                    End If
                    If p.x > Me.TympanumXmax Then p.x = TympanumXmax
                    If p.x < TympanumXmin Then p.x = TympanumXmin

                    If p.y > Me.TympanumYmax Then p.y = TympanumYmax
                    If p.y < TympanumYmin Then p.y = TympanumYmin
                    'non permetto di uscire fuori dal frame

                    Select Case TympanumType
                        ' Every other vertex takes the moved point's y, so the line stays level.
                        Case TympanumTypeEnum.Horizontal

                            For row As Integer = 0 To Me.Points.Count - 1
                                If row <> index Then Me.Points(row).y = p.y
                            Next

                        Case TympanumTypeEnum.SinglePitch

                            ' Dragging the middle point slides the whole line while keeping its
                            ' slope: the ends are recomputed from point 1. Example: slope 0.5, x =
                            ' 0, 5, 10 and y1 = 2 give y0 = -0.5 and y2 = 4.5. With a positive
                            ' slope point 2 is the highest and point 0 the lowest, so those two
                            ' are checked against the bounds and the line is rebuilt from the
                            ' clamped end.
                            If index = 1 Then

                                'qua si puo modificare solo la y  del punto in alto

                                Me.Points(0).y = Me.Points(1).y + Me.TympanumAngle * (Me.Points(0).x - Me.Points(1).x)
                                Me.Points(2).y = Me.Points(1).y + Me.TympanumAngle * (Me.Points(2).x - Me.Points(1).x)

                                If Me.TympanumAngle > 0 Then
                                    If Me.Points(2).y > Me.TympanumYmax Then
                                        Me.Points(2).y = Me.TympanumYmax
                                        Me.Points(0).y = Me.Points(2).y + Me.TympanumAngle * (Me.Points(0).x - Me.Points(2).x)
                                        Me.Points(1).y = Me.Points(2).y + Me.TympanumAngle * (Me.Points(1).x - Me.Points(2).x)
                                    End If

                                    If Me.Points(0).y < Me.TympanumYmin Then
                                        Me.Points(0).y = Me.TympanumYmin
                                        Me.Points(1).y = Me.Points(0).y + Me.TympanumAngle * (Me.Points(1).x - Me.Points(0).x)
                                        Me.Points(2).y = Me.Points(0).y + Me.TympanumAngle * (Me.Points(2).x - Me.Points(0).x)

                                    End If
                                Else
                                    If Me.TympanumAngle < 0 Then
                                        If Me.Points(0).y > Me.TympanumYmax Then
                                            Me.Points(0).y = Me.TympanumYmax
                                            Me.Points(1).y = Me.Points(0).y + Me.TympanumAngle * (Me.Points(1).x - Me.Points(0).x)
                                            Me.Points(2).y = Me.Points(0).y + Me.TympanumAngle * (Me.Points(2).x - Me.Points(0).x)

                                        End If

                                        If Me.Points(2).y < Me.TympanumYmin Then
                                            Me.Points(2).y = Me.TympanumYmin
                                            Me.Points(0).y = Me.Points(2).y + Me.TympanumAngle * (Me.Points(0).x - Me.Points(2).x)
                                            Me.Points(1).y = Me.Points(2).y + Me.TympanumAngle * (Me.Points(1).x - Me.Points(2).x)

                                        End If
                                    End If

                                End If

                            Else

                                ' Moving an end re-places point 1 on the straight line between the
                                ' ends; ends (0,0) and (10,4) with x1 = 5 give y1 = 2.
                                Me.Points(1).y = (Me.Points(2).y - Me.Points(0).y) * (Me.Points(1).x - Me.Points(0).x) / (Me.Points(2).x - Me.Points(0).x) + Me.Points(0).y
                            End If

                        ' No extra constraint for two pitches beyond the box clamp above.
                        Case TympanumTypeEnum.DoublePitch

                    End Select
                    ' The slope is refreshed after every Tympanum move, so moving an end changes
                    ' the slope used by later drags of the middle point.
                    Me.update_tympanum_angle()
                    Exit For
                Else
                    p.Assign(newPoint)
                    Exit For
                End If
            End If
        Next

        If Not found Then Exit Sub

        ' A Tympanum move may change several vertices, so every vertex snap is refreshed from its
        ' point; otherwise only the snap that refers to oldPoint is refreshed. A snap without a
        ' point raises the TDBElasticLine_errsnap message box.
        If IsTympanum Then

            '***********************************************************************
            'BISOGNA TROVARE UNA SOLUZIONE PER FIXARE I SNAP POINT NEL CONTAINER
            '(PARENT PARENT, SE STO PARLENDO ANCORA PER ASTRATTO):
            '--> DEVONO ESSERE SPECIFICI PER OGNI OGGETOO CHE NE POSSIEDE
            'LA TECNICA PIU SEMPLICE E SVINCOLARE IL VERTICE DEL SNAPPOINT
            'CHE POTREBBE ESSERE EREDITATO.
            'altra idea, operare tutte le modifiche col dom a livello di contenitore e non nell
            'elastic line, quindi verificare gli altri oggetti:
            'TDBZone, Foundation ed Estradoso hanno UserPoints: eredita il vertice del UserPoints, in caso
            'andrebbe forzata la modifica di U.p. (?) e rgenerato P.
            'TDBColumn, il TDBSnapPonint eredita il centro della colonna
            'Region, estradoso etc.(?), il Tdbsnappoint eredita il punto (universale) del contenitore
            'frame? item? wallings?

            ' END IF TYMPANUM
            '***********************************************************************
            For Each sn As TDBSnapPoint In Parent.SnapPoints
                If sn.Type <> TDBSnapPoint.SnapPointTypes.ElasticLineVertex Then
                Else
                    If sn.Point Is Nothing Then
                        ShowMessage.CustomBoxMsgs("TDBElasticLine_errsnap", MsgBoxStyle.Critical, "3DMacro")
                    Else
                        sn.x = sn.Point.x
                        sn.y = sn.Point.y
                    End If
                End If
            Next
        Else
            Dim cn As Integer = 0
            For Each sn As TDBSnapPoint In Parent.SnapPoints
                If sn.Type <> TDBSnapPoint.SnapPointTypes.ElasticLineVertex Then
                Else
                    If sn.Point Is Nothing Then
                        ShowMessage.CustomBoxMsgs("TDBElasticLine_errsnap", MsgBoxStyle.Critical, "3DMacro")
                    Else
                        If sn.Point Is oldPoint Then sn.x = oldPoint.x : sn.y = oldPoint.y : cn = cn + 1
                    End If
                End If
            Next

        End If

        ' Rectangle rebuild: idp is the next corner, idn the previous one and idx the diagonal
        ' opposite, all wrapping within 0 to 3; for index 0 they are 1, 3 and 2. Each neighbour
        ' takes x from one diagonal corner and y from the other, so the sides stay axis aligned.
        ' Example: corner 0 moved to (1,1) with opposite (4,3) and MinMaxX(1) = Min gives corner 1
        ' = (1,3) and corner 3 = (4,1).
        Dim idp, idn, idx As Integer
        'leggo qua anche se da cancellare 
        If Points.Count = 4 And RectangleEdit Then

            'qua è plausibile che si lavori sul rettangolo pluricompatibile,
            idp = index + 1
            If idp > 3 Then idp = 0
            idn = index - 1
            If idn < 0 Then idn = 3
            idx = idn - 1
            If idx < 0 Then idx = 3


            'qua il punto stride prosegue in senso antiorario
            'qua incalancabile verificare se il punto si allontana o avvicina rispetto al suo opposto
            'legenda, se il punto stride prosegue in senso antiorario associitamo a idp piu 1
            'il lato piu lungo
            If Me.Points(index).x < Me.Points(idx).x Then
                'qua  il punto stride si avvicina all'oppposto
                'verifico che sia su mim o max
                If Me.MinMaxX(idp) = MinMaxSequence.Max Then

                    'qua siamo su max e dobbiamo cambiare tip da min a max o viceversa
                    Me.Points(idp).x = Me.Points(idx).x
                    Me.Points(idn).x = Me.Points(index).x
                    Me.Points(idn).y = Me.Points(idx).y
                    Me.Points(idp).y = Me.Points(index).y
                Else
                    'qua siamo su min va bene , devo scambiare solo cordinate 
                    Me.Points(idp).x = Me.Points(index).x
                    Me.Points(idn).x = Me.Points(idx).x
                    Me.Points(idp).y = Me.Points(idx).y
                    Me.Points(idn).y = Me.Points(index).y
                End If


            Else

                'qua  il punto stride si avvicina all'oppposto
                'verifico che sia su mim o maxmin

                If Me.MinMaxX(idp) = MinMaxSequence.Max Then
                    'qua siamo su max e dobbiamo cambiare tip da min a max o viceversa , il punto stride diventaMmin
                    Me.Points(idp).x = Me.Points(index).x
                    Me.Points(idn).x = Me.Points(idx).x
                    Me.Points(idp).y = Me.Points(idx).y
                    Me.Points(idn).y = Me.Points(index).y
                Else
                    'qua siamo su min va bene , devo scambiare solo cordinate 
                    Me.Points(idp).x = Me.Points(idx).x
                    Me.Points(idn).x = Me.Points(index).x
                    Me.Points(idn).y = Me.Points(idx).y
                    Me.Points(idp).y = Me.Points(index).y
                End If


            End If
            'utilizzare anche gli endpoints, ma questa e un'altra cosa e va gestita fuori 
            If Parent.MoveAndStretchPolylines AndAlso oldPoint.LinkedPoints IsNot Nothing Then

                For Each p In Points
                    If p.LinkedPoints IsNot Nothing Then
                        For Each lp As TDBPoint In p.LinkedPoints
                            lp.Assign(p)
                        Next
                    End If
                Next

            End If
        Else

            ' Outside rectangle editing only the dragged point's linked points follow it.
            If Parent.MoveAndStretchPolylines AndAlso oldPoint.LinkedPoints IsNot Nothing Then
                For Each p In oldPoint.LinkedPoints
                    p.Assign(newPoint)
                Next
            End If
        End If

        ' A rectangle edit moves several corners, so the whole list is resent; otherwise only the
        ' current row is refreshed.
        If Points.Count = 4 And RectangleEdit Then

            If Parent.CoordinateContainerControl IsNot Nothing Then
                Parent.CoordinateContainerControl.SetPoints(Points)
            End If

        Else
            If Parent.CoordinateContainerControl IsNot Nothing Then
                Parent.CoordinateContainerControl.SetCurrent(oldPoint, True)

            End If
        End If

        ' Tells the view that an edit step happened, after points, snaps and the grid are in their
        ' final state.
        Parent.EditingInProgress()
    End Sub


    Private Sub enable_buttons_after_edit()

        IsRectangle = BaseLyr.UtilBase.IsRectangle(Points.GetVector2FCollection, 0)

        If IsRectangle = False Then
            If CanExtendSelection() = CanExtendSelectionResult.Rectangle Then
                Parent.CoordinateContainerControl.ToolStripButton17.Enabled = True
            Else
                Parent.CoordinateContainerControl.ToolStripButton17.Enabled = False
            End If
        Else
            Parent.CoordinateContainerControl.ToolStripButton17.Enabled = True
        End If


        If Parent.MultipleObjectCurrentlyEditing(0).IsRegion Then
            Dim rg As TDBObjectRegion = CType(Parent.MultipleObjectCurrentlyEditing(0), TDBObjectRegion)
            If rg.AllowNonRectangular Then
                Parent.CoordinateContainerControl.ToolStripButton16.Enabled = True
            Else

                Parent.CoordinateContainerControl.ToolStripButton16.Enabled = False
            End If
        Else
            If Points.Count = 2 Then
                If CanExtendSelection() Then
                    Parent.CoordinateContainerControl.ToolStripButton16.Enabled = True
                Else

                    Parent.CoordinateContainerControl.ToolStripButton16.Enabled = False


                End If
            Else
                Parent.CoordinateContainerControl.ToolStripButton16.Enabled = True
            End If

        End If
    End Sub
    '------------------------------------------------------------------------------------------------------------------------------------------------
    Public Sub MoveGrip(ByVal oldPoint As TDBPoint, ByVal newPoint As TDBPoint)
        ' Moves only the snap markers that refer to oldPoint and leaves the vertex itself
        ' unchanged, then repaints.
        For Each sn As TDBSnapPoint In Parent.SnapPoints
            If sn.Type = TDBSnapPoint.SnapPointTypes.ElasticLineVertex And sn.Point Is oldPoint Then
                sn.x = newPoint.x
                sn.y = newPoint.y
            End If
        Next
        Parent.PictureBox.Refresh()
    End Sub
    '------------------------------------------------------------------------------------------------------------------------------------------------
    Public Sub Extend(ByVal oldPoint As TDBPoint, ByVal originalLine As TDBObjectLine, ByVal extLine As TDBObjectLine)
        ' Moves the vertex to where the original line meets the extension line; when IntersectsEx
        ' returns Nothing, nothing moves and ExtendState is left as it was.
        Dim p As TDBPoint
        p = originalLine.IntersectsEx(extLine)
        If p IsNot Nothing Then
            Me.MovePoint(oldPoint, p)
            Parent.ExtendState = TDB.ExtendStateType.Extended
        End If
    End Sub
    '------------------------------------------------------------------------------------------------------------------------------------------------
    Public Sub Extend(ByVal oldPoint As TDBPoint, ByVal originalLine As TDBObjectLine, ByVal guideLine As TDBGuideLine)
        Dim extLine As TDBObjectLine
        Dim p As TDBPoint
        ' A horizontal guide becomes the line y = Position through x = 0 and 100, and a vertical
        ' one x = Position through y = 0 and 100, before the same intersection step.
        If guideLine.Horizontal Then
            extLine = New TDBObjectLine(Parent, 0, guideLine.Position, 100, guideLine.Position)
        Else
            extLine = New TDBObjectLine(Parent, guideLine.Position, 0, guideLine.Position, 100)
        End If
        p = originalLine.IntersectsEx(extLine)
        If p IsNot Nothing Then
            Me.MovePoint(oldPoint, p)
            Parent.ExtendState = TDB.ExtendStateType.Extended
        End If
    End Sub
    '------------------------------------------------------------------------------------------------------------------------------------------------
    Public Sub Move(ByVal oldPoint As TDBPoint, ByVal newPoint As TDBPoint)
        ' Translates every vertex by newPoint - oldPoint; old (1,1) and new (3,2) give a shift of
        ' (2,1). Linked points copy each vertex after it moves.
        Dim p0, p As TDBPoint
        p0 = New TDBPoint(newPoint.x - oldPoint.x, newPoint.y - oldPoint.y, 0)
        For Each p In Me.Points
            p.Sum(p0)
            If p.LinkedPoints IsNot Nothing Then
                For Each p1 As TDBPoint In p.LinkedPoints
                    p1.Assign(p)
                Next
            End If
        Next

        ' Every ElasticLineVertex snap on the parent is shifted by the same amount instead of
        ' being re-read from its point.
        For Each sn As TDBSnapPoint In Parent.SnapPoints
            If sn.Type = TDBSnapPoint.SnapPointTypes.ElasticLineVertex Then
                sn.x += p0.x
                sn.y += p0.y
            End If
        Next

        If Parent.CoordinateContainerControl IsNot Nothing Then
            Parent.CoordinateContainerControl.SetCurrent(oldPoint, True)
        End If

        Parent.EditingInProgress()
    End Sub
    '------------------------------------------------------------------------------------------------------------------------------------------------
    Public Function Rotate(ByVal newPoint As TDBPoint) As Single
        ' Only a three-point arm with its pivot at Points(1) can rotate; any other count returns 0
        ' without changing anything.
        Dim p0 As TDBPoint
        If Me.Points.Count <> 3 Then Return 0

        ' The arm end closer to the cursor is the one being dragged, compared by squared distance.
        If UtilBase.SquaredDistanceBetween(newPoint.Point, Me.Points(0).Point) < _
            UtilBase.SquaredDistanceBetween(newPoint.Point, Me.Points(2).Point) _
        Then
            p0 = Me.Points(0)
        Else
            p0 = Me.Points(2)
        End If

        Dim p As TDBPoint
        p = New TDBPoint(p0, Me.Points(1))
        Dim angle As Single
        ' The rotation is the cursor's angle about the pivot minus the dragged end's angle about
        ' the pivot; a zero difference returns 0 and skips the update.
        angle = New TDBPoint(newPoint, Me.Points(1)).Point.GetAngleX - p.Point.GetAngleX
        If angle = 0 Then Return 0


        ' Both arm ends turn by this one angle, so the opening between the arms stays the same.
        Rotate(angle)
        If Parent.CoordinateContainerControl IsNot Nothing Then
            Parent.CoordinateContainerControl.SetCurrent(p0, True)
        End If
        Parent.EditingInProgress()

        Return angle
    End Function
    '------------------------------------------------------------------------------------------------------------------------------------------------
    Public Sub Rotate(ByVal angle As Single)

        ' Turns both ends about Points(1) by angle, only when the line was built for rotation and
        ' has exactly three points.
        If Not Me.IsRotation Then Exit Sub
        If Me.Points.Count <> 3 Then Exit Sub
        Dim p0 As TDBPoint

        ' The ends are taken relative to the pivot, rotated, then shifted back by adding the pivot
        ' before being assigned in place.
        p0 = New TDBPoint(Me.Points(0), Me.Points(1))
        Dim p2 As TDBPoint
        p2 = New TDBPoint(Me.Points(2), Me.Points(1))

        p0.Point.TransformRotate(angle)
        p2.Point.TransformRotate(angle)

        p0.Sum(Me.Points(1))
        p2.Sum(Me.Points(1))

        Me.Points(0).Assign(p0)
        Me.Points(2).Assign(p2)

        ' These two slots have to be filled by AddPoint with collocation indexes 0 and 2 before a
        ' rotation, because their snaps are moved here.
        Me.SnapPointCollocation(0).Assign(p0)
        Me.SnapPointCollocation(2).Assign(p2)

        Parent.PictureBox.Refresh()
    End Sub
    '------------------------------------------------------------------------------------------------------------------------------------------------
    Public Sub Clear()
        ' Resets the line completely: vertices, sprites, both offset lists, offsets, vertex snaps
        ' and the grid.
        Me.Points.Clear()
        Me.Sprites.Clear()
        Me.OffsetPoints1.Clear()
        Me.OffsetPoints2.Clear()
        Me.Offsets.Clear()

        Me.RemoveSnapPoints()
        If Parent.CoordinateContainerControl IsNot Nothing Then
            Parent.CoordinateContainerControl.Clear()
        End If

    End Sub
    '------------------------------------------------------------------------------------------------------------------------------------------------
    Public Sub RemoveLastPoint()
        ' Scans the snaps from the end and removes only the first vertex snap that refers to the
        ' last vertex; the vertex and its grid row are removed afterwards.
        For i As Integer = Me.Parent.SnapPoints.Count - 1 To 0 Step -1
            If Me.Parent.SnapPoints(i).Type <> TDBSnapPoint.SnapPointTypes.ElasticLineVertex Then
            Else
                If Me.Parent.SnapPoints(i).Point Is Me.Points(Points.Count - 1) Then
                    Me.Parent.SnapPoints.Remove(i)
                    Exit For
                End If
            End If
        Next
        Me.Points.Remove(Me.Points.Count - 1)

        Parent.CoordinateContainerControl.RemoveLast()
    End Sub
    '------------------------------------------------------------------------------------------------------------------------------------------------


    Public Sub SelectPoint(ByVal sn As TDBSnapPoint)
        ' Selects the grid row of the vertex that the snap refers to.
        Me.SelectPoint(sn.Point)
    End Sub
    Public Sub SelectPoint(ByVal p As TDBPoint)
        ' In rectangle editing the grid has two rows: row 0 for corner 0 and row 1 for corner 2,
        ' and corners 1 and 3 select nothing. Otherwise the row index equals the vertex index.
        Dim rwTMI As Integer

        For i As Integer = 0 To Me.Points.Count - 1
            If Me.Points(i) Is p Then

                If RectangleEdit Then
                    If i = 0 Then
                        rwTMI = 0

                        Parent.CoordinateContainerControl.DataGridView1.CurrentCell = Parent.CoordinateContainerControl.DataGridView1.Item(0, rwTMI)
                    ElseIf i = 2 Then
                        rwTMI = 1

                        Parent.CoordinateContainerControl.DataGridView1.CurrentCell = Parent.CoordinateContainerControl.DataGridView1.Item(0, rwTMI)
                    End If
                Else
                    Parent.CoordinateContainerControl.DataGridView1.CurrentCell = Parent.CoordinateContainerControl.DataGridView1.Item(0, i)
                End If
            End If
        Next
    End Sub
    '------------------------------------------------------------------------------------------------------------------------------------------------
    Public Sub Draw(ByVal gr As Graphics)
        ' Paints in layers: offset previews first, then the line or polygon, then sprites. An
        ' empty line paints nothing.
        Dim p0, p1 As PointF
        Dim ds_ As Single

        If Points.Count = 0 Then Exit Sub

        'pallino rosso
        ds_ = 10 / Parent.PictureBox.View.ScaleFactor


        Dim pf(Points.Count - 1) As PointF

        ' Offset previews appear only while drawing an open line; each pair of offset points is a
        ' separate segment, so gaps between segments stay open.
        If Me.Mode = ElasticLineMode.NewOpenLine Then
            'disegno segmenti
            Adopt(Parent.ElasticLineOffsetPen, Me.Parent.ElasticLineOffsetPenRW, False, -1)
            If OffsetPoints1.Count > 1 Then
                For i As Integer = 0 To OffsetPoints1.Count - 1 Step 2
                    p0 = New PointF(OffsetPoints1(i).x, OffsetPoints1(i).y)
                    p1 = New PointF(OffsetPoints1(i + 1).x, OffsetPoints1(i + 1).y)
                    gr.DrawLine(Me.Pen, p0, p1)
                Next
            End If
            'disegno segmenti
            If OffsetPoints2.Count > 1 Then
                For i As Integer = 0 To OffsetPoints2.Count - 1 Step 2
                    p0 = New PointF(OffsetPoints2(i).x, OffsetPoints2(i).y)
                    p1 = New PointF(OffsetPoints2(i + 1).x, OffsetPoints2(i + 1).y)
                    gr.DrawLine(Me.Pen, p0, p1)
                Next
            End If
        End If

        ' The rotation and normal styles differ only in the pen and brush used by the shape
        ' drawing below.
        If IsRotation Then
            Adopt(Parent.ElasticLineRotationPen, Me.Parent.ElasticLineRotationPenRW, False, -1)
            Adopt(Parent.ElasticLineRotationBrush)
        Else
            Adopt(Parent.ElasticLineNormalPen, Me.Parent.ElasticLineNormalPenRW, False, -1)
            Adopt(Parent.ElasticLineNormalBrush)

        End If


        'disegno segmenti
        If Points.Count <= 1 Then

        Else

            For i As Integer = 0 To Points.Count - 1
                pf(i) = New PointF(Me.Points(i).x, Me.Points(i).y)
            Next

            If IsRotation Then
                ' Any count other than three is filled and outlined as a polygon.
                If Points.Count <> 3 Then

                    gr.FillPolygon(Me.Brush, pf)

                    gr.DrawPolygon(Me.Pen, pf)
                Else
                    ' A three-point rotation arm is filled as a wedge, but only its two arms are
                    ' stroked, leaving the closing side without an outline.
                    gr.FillPolygon(Me.Brush, pf)
                    gr.DrawLine(Me.Pen, Points(0).x, Points(0).y, Points(1).x, Points(1).y)
                    gr.DrawLine(Me.Pen, Points(1).x, Points(1).y, Points(2).x, Points(2).y)

                End If

            Else

                ' NewRegion is filled and closed, NewOpenLine is drawn as an open polyline, and
                ' NewPoints and both edit modes draw no segments.
                Select Case Me.Mode
                    Case ElasticLineMode.NewPoints

                    Case Is = ElasticLineMode.NewRegion
                        gr.FillPolygon(Me.Brush, pf)
                        gr.DrawPolygon(Me.Pen, pf)
                    Case ElasticLineMode.NewOpenLine
                        gr.DrawLines(Me.Pen, pf)
                End Select
            End If
        End If

        If Me.Sprites IsNot Nothing Then
            For Each sp1 As TDBSprite In Me.Sprites
                sp1.Draw(gr)
            Next

        End If
    End Sub
    '------------------------------------------------------------------------------------------------------------------------------------------------
    Public Sub RemoveSnapPoints()
        ' Removes every ElasticLineVertex snap on the parent by type, not just those created for
        ' this line.
        Parent.RemoveSnaps(TDBSnapPoint.SnapPointTypes.ElasticLineVertex)
    End Sub
    '------------------------------------------------------------------------------------------------------------------------------------------------
    Public Function SnapPointIsLast(ByVal sn As TDBSnapPoint) As Boolean

        ' Compares by position within 0.01, not by reference. After AddRectangle2ndPoint the last
        ' vertex is the first corner, so that corner's snap also counts as last.
        If Me.Points(Me.Points.Count - 1).IsCoincidentWith(sn.Point, 0.01) Then
            Return True
        Else
            Return False
        End If

    End Function
    '------------------------------------------------------------------------------------------------------------------------------------------------


    Public Enum CanExtendSelectionResult
        NoExtension
        Rectangle
        Polygon
    End Enum

    'RITORNA TRUE SE RITORNA SE IL POLIGONO SELEZIONATO PUO ESSERE ESTRUSO
    Public Function CanExtendSelection() As CanExtendSelectionResult

        ' Asks the view to extend the current selection and checks whether the extended set closes
        ' into a rectangle or, with more than one element, a polygon.
        If Parent.MultipleObjectCurrentlyEditing Is Nothing Then Return CanExtendSelectionResult.NoExtension
        Select Case Parent.Type

            Case TDB.TDBType.Plan

                ' In a plan only plan lines can be extended.
                If Parent.MultipleObjectCurrentlyEditing(0).Type <> TDBObject.TDBObjectType.PlanLine Then

                Else
                    Dim pc As New TDBPointCollection
                    Dim el As TDBPlanLineCollection

                    ' The merge below also clears and rebuilds the links of the returned lines'
                    ' endpoints.
                    el = CType(Parent, TDBPlan).TryExtendSelection()
                    For Each ln As TDBPlanLine In el
                        pc.Add(ln.P0)
                        pc.Add(ln.P1)
                    Next

                    UnionPoints(pc)
                    If UtilBase.IsRectangle(pc.GetVector2FCollection, 0.01) Then

                        Return CanExtendSelectionResult.Rectangle

                    Else
                        ' A non-rectangular result of a single element is not treated as
                        ' extendable.
                        If el.Count > 1 Then Return CanExtendSelectionResult.Polygon
                    End If

                End If


            Case TDB.TDBType.Wall
                ' In a wall view only frame geometry can be extended, and the frames' endpoints
                ' are gathered in the same way.
                If Parent.MultipleObjectCurrentlyEditing(0).Type <> TDBObject.TDBObjectType.FrameGeometry Then

                Else
                    Dim pc As New TDBPointCollection
                    Dim el As TDBFrameCollection
                    ' The extension call is resolved at run time through the Object-typed parent.
                    el = CType(CObj(Parent).TryExtendSelection(), TDBFrameCollection)

                    For Each ln As TDBFrame In el
                        pc.Add(ln.p0)
                        pc.Add(ln.p1)
                    Next

                    UnionPoints(pc)
                    If UtilBase.IsRectangle(pc.GetVector2FCollection, 0.01) Then

                        Return CanExtendSelectionResult.Rectangle

                    Else
                        If el.Count > 1 Then Return CanExtendSelectionResult.Polygon
                    End If

                End If

        End Select
        ' Any path that has not returned above yields NoExtension, since False converts to 0.
        Return False
    End Function

    Private Sub update_tympanum_angle()
        ' Slope of the line from point 0 to point 2; points (0,0) and (10,4) give 0.4.
        TympanumAngle = (Points(2).y - Points(0).y) / (Points(2).x - Points(0).x)
    End Sub
#End Region

End Class
