' Models a wall's mesh region as a polygon of points. The polygon is built empty, copied from
' another mesh, or derived from a bounding geometry region, and it can be tied to one panel
' element. The geometry constructor either traces the geometry's points, lowers a rectangle
' beneath a tympanum, or traces the tympanum shape itself and marks it rigid. The Rigid and
' managed states, plus whether the panel sits in the parent's differ group, pick the brushes and
' pens taken from the parent wall. So UpdateDrawingInstruments must run again after Rigid,
' Geometry or Panel change. Other methods test the region against dividers and against size and
' ratio limits, mirror it, and label it with its panel id when drawn.
Imports BaseLyr
Imports System.Drawing.Drawing2D

''' -------------------------------------------------------------------------------------------
''' <summary>
''' represents a mesh region
'''  is used to store groups of panel_element
''' </summary>
''' -------------------------------------------------------------------------------------------
Public Class TDBMeshRegion
    Inherits TDBWallRegion

    ''' <summary>
    ''' Declared without a type, so it holds an Object and every member access on it, including all
    ''' brush, pen and font lookups below, is late bound; each constructor sets it to Parent.
    ''' </summary>
    Public ParentWall ' !!!TDBWallCustom
    Public Geometry As TDBGeometryRegion   ' the geometry item where the mesh is bounded

    Public Panel As FaceElement       ' !!!this should be a panel_element

    ''' <summary>
    ''' identifies whether the mesh does not respect rectangularity constraints (see model properties)
    ''' </summary>
    Public MeshGeometricViolation As MeshGeometricCriteriaEnum

    ''' <summary>
    ''' Every constructor sets this to Nothing.
    ''' </summary>
    Public MeshConditioner As TDBGeometryRegion ' this will point to the mesh conditioner where the conditioner is bounded

    ''' <summary>
    ''' this identifies which wall|regiongeometry|meshregion special features are overriding
    ''' </summary>
    Public OverridingFeatures As PanelOverridingFeatures


    ''' <summary>
    ''' Builds a mesh with no points. Rigid is set before UpdateDrawingInstruments because the rigid
    ''' flag chooses the palette.
    ''' </summary>
    Public Sub New(parent_ As TDB, n As String, Geometry_ As TDBGeometryRegion, Optional rigid As Boolean = False)
        MyBase.New(parent_, n, False)
        Me.Rigid = rigid
        ' A failure reading Parent is only logged, leaving ParentWall as Nothing;
        ' UpdateDrawingInstruments then assigns no brushes or pens.
        Try
            ParentWall = Me.Parent
        Catch ex As Exception
            Logger.Log(ex)
        End Try
        Me.Geometry = Geometry_
        Me.Panel = Nothing
        Me.MeshConditioner = Nothing
        Me.OverridingFeatures = Nothing

        UpdateDrawingInstruments()
    End Sub
    
    ' this build a mesh region with a triangle shape if necessary
    Public Sub New(geometry_ As TDBGeometryRegion, Optional Triangle As Boolean = False)
        ' The region's name is the geometry's point count as a string, for example "4" for a
        ' four-point geometry.
        MyBase.New(geometry_.Parent, CStr(geometry_.Points.Count), False)
        ParentWall = Me.Parent
        Me.Geometry = geometry_
        Me.MeshConditioner = Nothing
        Me.OverridingFeatures = Nothing
        Me.ErrorState = False

        If Triangle = False Then
            ' built the mesh with a mimimum distance from the geometry

            If geometry_.IsTympanum = True Then
                ' The tallest of the three tympanum heights decides how far both top corners drop.
                ' For example, heights 50, 80 and 60 on a 300-high geometry lower the top by 80,
                ' which leaves a 220-high mesh.
                Dim maxGeometryH As Single = Max(geometry_.TympanumGeometry.Heigth1, geometry_.TympanumGeometry.Heigth2, geometry_.TympanumGeometry.Heigth3)

                Dim p1 As TDBPoint = geometry_.DownLeft
                Dim p2 As TDBPoint = geometry_.UpLeft
                Dim p3 As TDBPoint = geometry_.DownRight
                Dim p4 As TDBPoint = geometry_.UpRight

                ' A tympanum taller than the geometry would push the top corners below the bottom,
                ' so the region is flagged instead of built.
                If maxGeometryH > geometry_.Height Then
                    ErrorState = True
                ElseIf p1 Is Nothing OrElse p2 Is Nothing OrElse p3 Is Nothing OrElse p4 Is Nothing Then
                    ErrorState = True
                Else
                    ' Corners are added in the order down-left, up-left, up-right, down-right,
                    ' with only the upper two lowered.
                    AddPoint(p1.x, p1.y)
                    AddPoint(p2.x, p2.y - maxGeometryH)
                    AddPoint(p4.x, p4.y - maxGeometryH)
                    AddPoint(p3.x, p3.y)
                End If

            Else ' standard mesh or mesh without triangles, just follow the points

                For Each p As TDBPoint In Geometry.Points
                    AddPoint(p.x, p.y)
                Next

            End If
            ' Also catches a tympanum exactly as tall as the geometry, where the lowered corners
            ' meet the bottom and the height is zero.
            If Height() <= 0 Or Width() <= 0 Then
                ErrorState = True
            End If
        Else ' the mesh must represent a triangle

            ' If no tympanum height is positive there is nothing to trace. The constructor leaves
            ' early, so UpdateDrawingInstruments is skipped for this instance.
            If geometry_.TympanumGeometry.Heigth1 <= 0 And geometry_.TympanumGeometry.Heigth2 <= 0 And geometry_.TympanumGeometry.Heigth3 <= 0 Then
                ErrorState = True
                Exit Sub
            End If

            Dim tymMinX As Single = geometry_.MinX
            ' Y levels where the tympanum edge meets the left side (height 1) and the right side
            ' (height 3), measured down from the geometry's top.
            Dim tymMaxY1 As Single = geometry_.MaxY - geometry_.TympanumGeometry.Heigth1
            Dim tymMaxX As Single = geometry_.MaxX
            Dim tymMaxY3 As Single = geometry_.MaxY - geometry_.TympanumGeometry.Heigth3

            ' if the tympanum is not starting from lower left corner, adjust the mesh region
            If geometry_.TympanumGeometry.UseDistanceLeft = True Then
                tymMinX = geometry_.MinX + geometry_.TympanumGeometry.DistanceLeft
            End If
            If geometry_.TympanumGeometry.UseDistanceRight = True Then
                ' DistanceRight is also measured from MinX. For example, MinX 0 with DistanceRight
                ' 350 puts the right end at x = 350, whatever the geometry's width.
                tymMaxX = geometry_.MinX + geometry_.TympanumGeometry.DistanceRight
            End If

            ' Exact Single comparisons: heights 1 and 2 must equal the geometry height exactly.
            ' The three points then form a triangle between WidthC1 along the bottom and the right
            ' side.
            If geometry_.TympanumGeometry.Heigth1 = geometry_.Height And geometry_.TympanumGeometry.Heigth2 = geometry_.Height And geometry_.TympanumGeometry.WidthC1 > 0 Then
                ' top sided triangle 

                AddPointIfNotPresent(geometry_.MinX + geometry_.TympanumGeometry.WidthC1, geometry_.MinY)
                AddPointIfNotPresent(geometry_.MaxX, geometry_.MaxY - geometry_.TympanumGeometry.Heigth3)
                AddPointIfNotPresent(geometry_.MaxX, geometry_.MinY)
                Rigid = True

            ElseIf geometry_.TympanumGeometry.Heigth2 = geometry_.Height And geometry_.TympanumGeometry.Heigth3 = geometry_.Height And geometry_.TympanumGeometry.WidthC2 < geometry_.Width Then
                ' top sided triangle 

                AddPointIfNotPresent(geometry_.MinX, geometry_.MinY)
                ' Mirror of the previous case. Heights 2 and 3 span the full height, and the
                ' triangle lies between the left side and WidthC2 along the bottom.
                AddPointIfNotPresent(geometry_.MinX, geometry_.MaxY - geometry_.TympanumGeometry.Heigth1)
                AddPointIfNotPresent(geometry_.MinX + geometry_.TympanumGeometry.WidthC2, geometry_.MinY)
                Rigid = True

            Else ' right angle side triangle

                Dim isTriangle As Boolean = False
                ' The top edge counts as straight when WidthC1 and WidthC2 coincide within 0.1 and
                ' height 2 lies within 0.1 of the line from height 1 to height 3. For example,
                ' width 400, heights 100 and 300, and WidthC1 = WidthC2 = 200 give 100 + 200 × 0.5
                ' = 200, so height 2 = 200 is straight and the two middle points are skipped.
                If Math.Abs(geometry_.TympanumGeometry.WidthC1 - geometry_.TympanumGeometry.WidthC2) < 0.1 AndAlso Math.Abs(geometry_.TympanumGeometry.Heigth2 - geometry_.TympanumGeometry.Heigth1 - (geometry_.TympanumGeometry.Heigth3 - geometry_.TympanumGeometry.Heigth1) * (geometry_.TympanumGeometry.WidthC1 / geometry_.Width)) < 0.1 Then
                    ' triangle 
                    isTriangle = True
                End If

                ' Points run from the left end, through the optional middle points, to the right
                ' end.
                If geometry_.TympanumGeometry.Heigth1 = geometry_.TympanumGeometry.Heigth3 Then
                    AddPointIfNotPresent(tymMinX, tymMaxY1)
                    If isTriangle = False Then
                        AddPointIfNotPresent(geometry_.UpLeft.x + geometry_.TympanumGeometry.WidthC1, geometry_.UpLeft.y - geometry_.TympanumGeometry.Heigth2)
                        AddPointIfNotPresent(geometry_.UpLeft.x + geometry_.TympanumGeometry.WidthC2, geometry_.UpLeft.y - geometry_.TympanumGeometry.Heigth2)
                    End If
                    AddPointIfNotPresent(tymMaxX, tymMaxY3)
                ElseIf geometry_.TympanumGeometry.Heigth1 > geometry_.TympanumGeometry.Heigth3 Then
                    AddPointIfNotPresent(tymMinX, tymMaxY1)
                    If isTriangle = False Then
                        AddPointIfNotPresent(geometry_.UpLeft.x + geometry_.TympanumGeometry.WidthC1, geometry_.UpLeft.y - geometry_.TympanumGeometry.Heigth2)
                        AddPointIfNotPresent(geometry_.UpLeft.x + geometry_.TympanumGeometry.WidthC2, geometry_.UpLeft.y - geometry_.TympanumGeometry.Heigth2)
                    End If
                    AddPointIfNotPresent(tymMaxX, tymMaxY3)
                    ' With height 1 greater than height 3, the left end is the lower one. This
                    ' extra point sits below the right end at the left end's level, so the shape's
                    ' bottom edge is horizontal at the lower end.
                    AddPointIfNotPresent(tymMaxX, tymMaxY1)
                Else
                    ' With height 3 greater, the right end is lower. The polygon starts at the
                    ' left edge at the right end's level, which gives the same horizontal bottom
                    ' on the other side.
                    AddPointIfNotPresent(geometry_.UpLeft.x, geometry_.UpLeft.y - geometry_.TympanumGeometry.Heigth3)
                    AddPointIfNotPresent(tymMinX, tymMaxY1)
                    If isTriangle = False Then
                        AddPointIfNotPresent(geometry_.UpLeft.x + geometry_.TympanumGeometry.WidthC1, geometry_.UpLeft.y - geometry_.TympanumGeometry.Heigth2)
                        AddPointIfNotPresent(geometry_.UpLeft.x + geometry_.TympanumGeometry.WidthC2, geometry_.UpLeft.y - geometry_.TympanumGeometry.Heigth2)
                    End If
                    AddPointIfNotPresent(tymMaxX, tymMaxY3)
                End If
                Rigid = True

            End If

        End If

        UpdateDrawingInstruments()

    End Sub

    ''' <summary>
    ''' Copies the name, rigid flag and point coordinates of source into a new mesh under parent_.
    ''' Panel, conditioner and overriding features are not carried over.
    ''' </summary>
    Public Sub New(parent_ As TDB, geometry As TDBGeometryRegion, source As TDBMeshRegion)
        MyBase.New(parent_, source.Name, source.Rigid)
        Me.Rigid = Me.Rigid
        Me.ParentWall = Me.Parent ' this represent the wallregion, useless
        Me.Geometry = geometry ' this represents the geometry region container, this will be replaced
        Me.Panel = Nothing
        Me.MeshConditioner = Nothing
        Me.OverridingFeatures = Nothing

        ' Runs before the points are copied; the palette depends on Rigid, Geometry and Panel, not
        ' on the points.
        UpdateDrawingInstruments()

        Points.Clear()
        For Each p As TDBPoint In source.Points
            ' Each point is rebuilt from x and y with z set to 0, so moving or mirroring the copy
            ' leaves source's points untouched.
            Points.Add(New TDBPoint(p.x, p.y, 0, False))
        Next
    End Sub

    ''' <summary>
    ''' Rigid changes the palette, so the drawing instruments are refreshed together with it.
    ''' </summary>
    Public Sub SetRigid(Optional r As Boolean = True)
        Rigid = r
        UpdateDrawingInstruments()
    End Sub

    Public Overrides Function Type() As TDBObjectType
        Type = TDBObjectType.RegionMesh
    End Function

    ''' <summary>
    ''' Chooses brushes, pens and pen widths from ParentWall by rigid and managed state. Fills
    ''' differ across all four combinations. Normal pens depend only on managed state. Selected and
    ''' highlighted pens are shared by every combination.
    ''' </summary>
    Public Sub UpdateDrawingInstruments()

        If Not Me.ParentWall Is Nothing Then
            If Me.Rigid Then
                If Me.IsManaged Then
                    Me.SelectedBrush = CType(ParentWall.MeshRegionRigidManagedSelectedBrush, Brush)
                    Me.HighlightedBrush = CType(ParentWall.MeshRegionRigidManagedHighlightedBrush, Brush)
                    Me.NormalBrush = CType(ParentWall.MeshRegionRigidManagedNormalBrush, Brush)
                    Me.SelectedPen = CType(ParentWall.MeshRegionSelectedPen, Pen)
                    Me.HighlightedPen = CType(ParentWall.MeshRegionHighlightedPen, Pen)
                    Me.NormalPen = CType(ParentWall.MeshRegionRigidManagedNormalPen, Pen)
                    Me.ErrorPen = CType(ParentWall.MeshRegionRigidManagedNormalPen, Pen)
                    Me.ErrorBrush = CType(ParentWall.MeshRegionErrorBrush, Brush)

                    Me.SelectedPenRW = CType(ParentWall.MeshRegionSelectedPenRW, Single)
                    Me.HighlightedPenRW = CType(ParentWall.MeshRegionHighlightedPenRW, Single)
                    Me.NormalPenRW = CType(ParentWall.MeshRegionRigidManagedNormalPenRW, Single)
                    Me.ErrorPenRW = CType(ParentWall.MeshRegionRigidManagedNormalPenRW, Single)
                Else
                    Me.SelectedBrush = CType(ParentWall.MeshRegionRigidNotManagedSelectedBrush, Brush)
                    Me.HighlightedBrush = CType(ParentWall.MeshRegionRigidNotManagedHighlightedBrush, Brush)
                    Me.NormalBrush = CType(ParentWall.MeshRegionRigidNotManagedNormalBrush, Brush)
                    Me.SelectedPen = CType(ParentWall.MeshRegionSelectedPen, Pen)
                    Me.HighlightedPen = CType(ParentWall.MeshRegionHighlightedPen, Pen)
                    Me.NormalPen = CType(ParentWall.MeshRegionRigidNotManagedNormalPen, Pen)
                    Me.ErrorPen = CType(ParentWall.MeshRegionRigidManagedNormalPen, Pen)
                    Me.ErrorBrush = CType(ParentWall.MeshRegionErrorBrush, Brush)

                    Me.SelectedPenRW = CType(ParentWall.MeshRegionSelectedPenRW, Single)
                    Me.HighlightedPenRW = CType(ParentWall.MeshRegionHighlightedPenRW, Single)
                    Me.NormalPenRW = CType(ParentWall.MeshRegionRigidNotManagedNormalPenRW, Single)
                    Me.ErrorPenRW = CType(ParentWall.MeshRegionRigidManagedNormalPenRW, Single)
                End If
            Else
                If Me.IsManaged Then
                    Me.SelectedBrush = CType(ParentWall.MeshRegionManagedSelectedBrush, Brush)
                    Me.HighlightedBrush = CType(ParentWall.MeshRegionManagedHighlightedBrush, Brush)
                    Me.NormalBrush = CType(ParentWall.MeshRegionManagedNormalBrush, Brush)
                    Me.SelectedPen = CType(ParentWall.MeshRegionSelectedPen, Pen)
                    Me.HighlightedPen = CType(ParentWall.MeshRegionHighlightedPen, Pen)
                    Me.NormalPen = CType(ParentWall.MeshRegionRigidManagedNormalPen, Pen)
                    Me.ErrorPen = CType(ParentWall.MeshRegionRigidManagedNormalPen, Pen)
                    Me.ErrorBrush = CType(ParentWall.MeshRegionErrorBrush, Brush)

                    Me.SelectedPenRW = CType(ParentWall.MeshRegionSelectedPenRW, Single)
                    Me.HighlightedPenRW = CType(ParentWall.MeshRegionHighlightedPenRW, Single)
                    Me.NormalPenRW = CType(ParentWall.MeshRegionRigidManagedNormalPenRW, Single)
                    Me.ErrorPenRW = CType(ParentWall.MeshRegionRigidManagedNormalPenRW, Single)
                Else
                    Me.SelectedBrush = CType(ParentWall.MeshRegionNotManagedSelectedBrush, Brush)
                    Me.HighlightedBrush = CType(ParentWall.MeshRegionNotManagedHighlightedBrush, Brush)
                    Me.NormalBrush = CType(ParentWall.MeshRegionNotManagedNormalBrush, Brush)
                    Me.SelectedPen = CType(ParentWall.MeshRegionSelectedPen, Pen)
                    Me.HighlightedPen = CType(ParentWall.MeshRegionHighlightedPen, Pen)
                    Me.NormalPen = CType(ParentWall.MeshRegionRigidNotManagedNormalPen, Pen)
                    ' Only the non-rigid, unmanaged combination takes its error pen and width from
                    ' the not-managed property; the other three use the rigid managed one.
                    Me.ErrorPen = CType(ParentWall.MeshRegionRigidNotManagedNormalPen, Pen)
                    Me.ErrorBrush = CType(ParentWall.MeshRegionErrorBrush, Brush)

                    Me.SelectedPenRW = CType(ParentWall.MeshRegionSelectedPenRW, Single)
                    Me.HighlightedPenRW = CType(ParentWall.MeshRegionHighlightedPenRW, Single)
                    Me.NormalPenRW = CType(ParentWall.MeshRegionRigidNotManagedNormalPenRW, Single)
                    Me.ErrorPenRW = CType(ParentWall.MeshRegionRigidNotManagedNormalPenRW, Single)
                End If
            End If

            ' Applied last, so a panel in the differ group overrides the normal fill chosen above.
            If Me.IsDiffer Then
                Me.NormalBrush = CType(ParentWall.MeshRegionDifferBrush, Brush)
            End If

        End If

    End Sub


    Public Overrides Function GetRegionType() As TDBWallRegion.RegionTypes
        GetRegionType = RegionTypes.Mesh
    End Function

    ''' <summary>
    ''' Returns the first of the parent's regions that contains the whole mesh. If none does, it
    ''' returns the first region holding any one mesh point, and Nothing if no region qualifies.
    ''' Results follow the order of the Regions collection.
    ''' </summary>
    Public Function FindGeometry() As TDBGeometryRegion
        Dim g As TDBWallRegion
        For Each g In CObj(Parent).Regions
            If Me.IsIncludedIn(g, 0) Then
                FindGeometry = CType(g, TDBGeometryRegion)
                Exit Function
            End If
        Next
        For Each g In CObj(Parent).Regions
            For Each p As TDBPoint In Me.Points
                If p.IsInRectangle(g, 0) Then
                    FindGeometry = CType(g, TDBGeometryRegion)
                    Exit Function
                End If
            Next
        Next

        Return Nothing
    End Function

    ''' <summary>
    ''' p must not be Nothing, since its Format is copied into this region.
    ''' </summary>
    Public Sub SetPanel(p As FaceElement)
        Panel = p
        Format = p.Format
    End Sub

    ''' <summary>
    ''' True only when a panel and a geometry are set, the panel's model has element groups, and the
    ''' geometry parent's differ group contains the panel (FindPanel returns an index of 0 or more).
    ''' </summary>
    Public Function IsDiffer() As Boolean
        If Panel Is Nothing Then Return False
        If Geometry Is Nothing Then Return False
        If Panel.model.Elements.ElementGroups.Count = 0 Then Return False
        Dim Differ As ElementGroup = CObj(Geometry.Parent).DifferGroup
        If Differ Is Nothing Then Return False
        If Differ.FindPanel(Panel) >= 0 Then Return True
        Return False
    End Function

    ''' <summary>
    ''' Managed state comes entirely from the bounding geometry's ManagedMesh flag; without a
    ''' geometry the mesh counts as unmanaged.
    ''' </summary>
    Public Overrides Function IsManaged() As Boolean
        If Geometry Is Nothing Then Return False

        Return Geometry.ManagedMesh
    End Function

    ''' <summary>
    ''' Longer side over shorter side, so positive sides give at least 1. For example, 200 × 50
    ''' gives 4, and equal sides fall to the else branch and give 1. A zero side makes the Single
    ''' division return infinity or NaN rather than throw.
    ''' </summary>
    Public Function Ratio() As Single

        Dim min_, max_ As Single
        If Width() < Height() Then
            min_ = Width()
            max_ = Height()
        Else
            max_ = Width()
            min_ = Height()
        End If

        Return max_ / min_

    End Function

    Public Function RatioCompilance() As Integer


    End Function


    ''' <summary>
    ''' Reflects across the y axis by negating x in place. Point order is kept, so the polygon's
    ''' winding reverses.
    ''' </summary>
    Public Sub MirrorV()

        For Each p As TDBPoint In Points
            p.x = -p.x
        Next

    End Sub

    ''' <summary>
    ''' Reflects across the x axis by negating y in place; as with MirrorV, the winding reverses.
    ''' </summary>
    Public Sub MirrorH()

        For Each p As TDBPoint In Points
            p.y = -p.y
        Next

    End Sub
    ''' <summary>
    ''' states if the mesh is crossed by the divider, without considering the divider box.
    ''' </summary>
    Public Function DividerFullIntersection(d As TDBMeshDivider) As Boolean
        ' Rigid meshes are tested against their bounding box, other meshes against their corner
        ' points. In each case the divider must lie strictly inside on one axis and span the mesh
        ' fully, inclusively, on the other.
        If Rigid Then
            If d.IsHorizontal Then
                ' For example, a mesh spanning y 0..100 and x 0..200 is fully crossed by a
                ' horizontal divider at y = 50 running from x -10 to 210. A divider at y = 100
                ' only touches the edge and fails.
                If d.p0.y < MaxY() And d.p0.y > MinY() And d.MinX() <= MinX() And d.MaxX() >= MaxX Then
                    Return True
                End If
            ElseIf d.IsVertical Then
                If d.p0.x < MaxX() And d.p0.x > MinX() And d.MinY() <= MinY() And d.MaxY() >= MaxY Then
                    Return True
                End If
            Else ' oblique divider, approximate to a rectangle

                ' An oblique divider passes when both endpoints lie strictly between the mesh's
                ' bottom and top and its x range covers the mesh's width.
                If d.p0.y < MaxY() And d.p0.y > MinY() And d.MinX() <= MinX() And d.MaxX() >= MaxX And d.p1.y < MaxY() And d.p1.y > MinY() Then
                    Return True
                End If

            End If
        Else
            If d.IsHorizontal Then
                If d.p0.y < speedyUpLeft().y And d.p0.y > speedyDownLeft().y And d.MinX() <= speedyUpLeft().x And d.MaxX() >= speedyUpRight().x Then
                    Return True
                End If
            ElseIf d.IsVertical Then
                If d.p0.x < speedyUpRight().x And d.p0.x > speedyDownLeft().x And d.MinY() <= speedyDownLeft().y And d.MaxY() >= speedyUpRight().y Then
                    Return True
                End If
            Else ' oblique divider, approximate to a rectangle

                If d.p0.y < speedyUpRight().y And d.p0.y > speedyDownLeft().y And d.MinX() <= speedyDownLeft().x And d.MaxX() >= speedyUpRight().x And d.p1.y < speedyUpRight().y And d.p1.y > speedyDownLeft().y Then
                    Return True
                End If

            End If
        End If


        Return False
    End Function
    ''' <summary>
    ''' return true if the divider is crossing any of the mesh lines
    ''' </summary>
    Public Function DividerSimpleIntersection(d As TDBMeshDivider) As Boolean
        ' Rigid meshes never report a simple crossing. For other meshes, a horizontal divider
        ' strictly inside vertically must reach the left or the right side's x, and a vertical one
        ' must reach the bottom or top y.
        If Rigid Then
            Return False
        ElseIf d.IsHorizontal Then
            If d.p0.y < UpLeft.y And d.p0.y > DownLeft.y And ((d.MinX() <= UpLeft.x And d.MaxX() >= UpLeft.x) Or (d.MinX() <= UpRight.x And d.MaxX() >= UpRight.x)) Then
                Return True
            End If
        ElseIf d.IsVertical Then
            If d.p0.x < UpRight.x And d.p0.x > DownLeft.x And ((d.MinY() <= DownLeft.y And d.MaxY() >= DownLeft.y) Or (d.MinY() <= UpLeft.y And d.MaxY() >= UpLeft.y)) Then
                Return True
            End If
        Else ' oblique divider, ignore it        

        End If


        Return False
    End Function

    ''' <summary>
    ''' Values are distinct powers of two, so they combine as bit flags. Ok (0) means no flag is
    ''' set.
    ''' </summary>
    Public Enum MeshGeometricCriteriaEnum As Int32
        Ok = 0
        BTooLarge = 1
        HTooLarge = 2
        BOverHRatio = 4
        HOverBRatio = 8
    End Enum
    ''' <summary>
    ''' this state if the mesh violates the minimum size and ratio, return MeshCriteriaEnum.Ok if no violation.
    ''' </summary>
    Public Function SatisfyGeometricCriteria() As MeshGeometricCriteriaEnum
        ' Shapes that are not rectangles are not checked and report Ok.
        If Not IsRectangle(-1) Then Return MeshGeometricCriteriaEnum.Ok

        Dim v As MeshGeometricCriteriaEnum = MeshGeometricCriteriaEnum.Ok
        Dim B As Single = RectangleB()
        Dim H As Single = RectangleH()

        If model.MeshLenCheck Then
            If B > model.maxMeshLen Then
                ' Each flag is added at most once, so the sum equals a bitwise Or. For example,
                ' with maxMeshLen 300 and maxMeshRatio 3, B = 400 and H = 100 give BTooLarge +
                ' BOverHRatio = 5.
                v += MeshGeometricCriteriaEnum.BTooLarge
            End If
            If H > model.maxMeshLen Then
                v += MeshGeometricCriteriaEnum.HTooLarge
            End If
        End If
        If model.MeshRatioCheck Then
            If B / H > model.maxMeshRatio Then
                v += MeshGeometricCriteriaEnum.BOverHRatio
            End If
            If H / B > model.maxMeshRatio Then
                v += MeshGeometricCriteriaEnum.HOverBRatio
            End If
        End If

        ' The result is only returned; MeshGeometricViolation is not updated here.
        Return v
    End Function

    ''' <summary>
    ''' Only rigid meshes accept non-rectangular shapes; every tympanum-shaped mesh from the
    ''' geometry constructor is marked rigid.
    ''' </summary>
    Public Overrides Function AllowNonRectangular() As Boolean
        Return Rigid
    End Function

    Public Overrides Sub Draw(ByVal gr As System.Drawing.Graphics, ByVal Shadow As Boolean, ByVal ShadowBrush As System.Drawing.Brush, Optional ByVal BrushIfNotRectangular As System.Drawing.Brush = Nothing, Optional ByVal CutBorders As Single = -1, Optional ByVal PenScaleFactor As Single = -1, Optional ByVal Inactive As Boolean = False, Optional ByVal Kinematics As Boolean = False)
        ' The base drawing always receives -1, False and False for pen scale, inactive and
        ' kinematics, whatever the caller passed.
        MyBase.Draw(gr, Shadow, ShadowBrush, BrushIfNotRectangular, CutBorders, -1, False, False)
        If ParentWall.frm.ShowElementsID Then
            ' search the panel
            ' this code is a little incosistent because it is helding the panel, usually the elementis held.
            If ParentWall.Wall.Elements.Panels.Count > Me.Index AndAlso Panel Is Nothing Then
                Me.Panel = CType(ParentWall.Wall.Elements.Panels(Me.Index), FaceElement)
            End If

            Dim myStr As String
            If Panel Is Nothing Then
            Else
                myStr = Trim$(Str$(Panel.Id))

                Dim MyFont As Font = Nothing
                ' Tries the four ID fonts in turn and uses the first whose text, converted to
                ' model units by dividing by the view scale factor, fits the mesh's width
                ' (inclusive) and height (strict). If none fits, no label is drawn.
                For s As Integer = 0 To 3
                    Select Case s
                        Case 0
                            MyFont = CType(ParentWall.IDFont, Font)
                        Case 1
                            MyFont = CType(ParentWall.IDFontS, Font)
                        Case 2
                            MyFont = CType(ParentWall.IDFontXS, Font)
                        Case 3
                            MyFont = CType(ParentWall.IDFontXXS, Font)
                    End Select
                    Dim TextSize As Drawing.SizeF = gr.MeasureString(myStr, MyFont)
                    If TextSize.Width / Parent.PictureBox.View.ScaleFactor <= Width And TextSize.Height / Parent.PictureBox.View.ScaleFactor < Height Then
                        Dim prev As System.Drawing.Drawing2D.Matrix = gr.Transform
                        UpdateGCentre()
                        gr.TranslateTransform(GCentre.x, GCentre.y)
                        ' Prepending the scale makes the text use screen-sized units at the
                        ' centroid. The negative Y factor flips the vertical axis of the model
                        ' transform.
                        gr.ScaleTransform(1 / Parent.PictureBox.View.ScaleFactor, -1 / Parent.PictureBox.View.ScaleFactor, MatrixOrder.Prepend)
                        Adopt(CType(ParentWall.IDBrush, Brush))
                        gr.DrawString(myStr, MyFont, Brush, 0, 0, BaseLyr.BaseMain.sfCenter)
                        ' Restores the previous transform so later drawing on gr is not shifted or
                        ' scaled.
                        gr.Transform = prev
                        prev.Dispose()
                        Exit For
                    End If
                Next
            End If
        End If

    End Sub

    ''' <summary>
    ''' Gray unless the bounding geometry has overriding features that override CAM, in which case
    ''' the CAM object's brush is used.
    ''' </summary>
    Public Overrides Sub AdoptReinforcementBrush()
        If Me.Geometry Is Nothing Then
            Me.Adopt(Brushes.Gray)
            Exit Sub
        End If
        If Me.Geometry.OverridingFeatures Is Nothing Then
            Me.Adopt(Brushes.Gray)
        Else
            If Me.Geometry.OverridingFeatures.OverrideCAM Then
                Me.Adopt(Me.Geometry.OverridingFeatures.CAM.ObjectBrush)
            Else
                Me.Adopt(Brushes.Gray)
            End If
        End If
    End Sub


End Class
