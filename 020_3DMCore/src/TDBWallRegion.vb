' Base for wall regions, polygons held in Points, that can be cut in two by a guide line or a mesh
' divider. Each cut reshapes the current region into one piece and returns the other as a new
' region of the same concrete kind. Only the Geometry and Mesh kinds reported by GetRegionType can
' be divided. Horizontal and vertical cuts go through divide_core and slanted ones through
' divide_general_core. DividePartial chains three such cuts to isolate the stretch of a horizontal
' line between its end points, and MinimumDistance stops cuts that would land too near an existing
' vertex.
Imports BaseLyr
Imports ThemeManagementUI

Public MustInherit Class TDBWallRegion
    Inherits TDBObjectRegion
#Region "Geometry data"
    Private Rigid_ As Boolean
#End Region
#Region "Working data"
    Public Index As Integer
    Public MeshUpdated As Boolean
#End Region
#Region "Public Type"
    Public Enum RegionTypes
        Base
        Geometry
        Mesh
    End Enum
#End Region

#Region "New Functions"
    ''' <summary>
    ''' Relies on the base constructor having created Points, since it sets its DebugTag without
    ''' creating it.
    ''' </summary>
    Public Sub New(ByVal parent_ As TDB, ByVal n As String, ByVal Rigid_ As Boolean)
        MyBase.New(parent_, n)
        Points.DebugTag = Me
        Rigid = Rigid_
    End Sub
    ''' <summary>
    ''' Builds an empty, non-rigid region with fresh point and edge collections and all state flags
    ''' cleared.
    ''' </summary>
    Public Sub New(ByVal model_ As Model)
        MyBase.New(model_)
        Rigid = False
        Points = New TDBPointCollection
        Points.DebugTag = Me
        Edges = New TDBEdgeCollection
        ErrorState = False
        Selected = False
        Highlighted = False
        MeshUpdated = False
    End Sub
#End Region
#Region "Overridable functions"
    ''' <summary>
    ''' Subclasses override this; the dividing code raises error 200 for any type other than
    ''' Geometry or Mesh.
    ''' </summary>
    Public Overridable Function GetRegionType() As TDBWallRegion.RegionTypes
        Return RegionTypes.Base
    End Function
#End Region

#Region "Divider functions"
    Public Function Divide(ByVal div As TDBMeshDivider) As TDBWallRegion
        ' Axis-aligned dividers reuse the guide-line path at their first point's coordinate; any
        ' other slope goes to divide_general_core.
        If div.IsHorizontal() Then
            Return divide_core(div.p0.y, True)
        ElseIf div.IsVertical Then
            Return divide_core(div.p0.x, False)
        Else
            Return divide_general_core(div)
        End If
    End Function
    Public Function DivideH(ByVal y As Single) As TDBWallRegion

        Return divide_core(y, True)
    End Function
    Public Function Divide(ByVal gl As TDBGuideLine) As TDBWallRegion
        Return divide_core(gl.Position, gl.Horizontal)
    End Function

    ''' <summary>
    ''' Cuts the region along an axis-aligned line: Me keeps one piece and the other is returned.
    ''' Nothing means no cut was made and Me is unchanged.
    ''' </summary>
    Private Function divide_core(ByVal position As Single, ByVal horizontal As Boolean) As TDBWallRegion
        Dim Index0 As Integer
        Dim Index1 As Integer
        Dim IndexV0 As Integer
        Dim IndexV1 As Integer
        Dim nP As Integer

        If (ErrorState) Then Return Nothing
        nP = Points.Count

        Dim lst As TDBPointCollection = Intersects(position, horizontal, Index0, Index1)
        Dim vertexlst As TDBPointCollection = VertexIntersects(position, horizontal, IndexV0, IndexV1)
        ' Edge crossings closer than MinPanelDimension to an existing vertex are dropped so no
        ' sliver panel is made; with two crossings only the second is checked.
        If (lst.Count = 2) Then
            If MinimumDistance(lst(1)) < CObj(Parent).MinPanelDimension Then lst.RemoveAt(1)
        ElseIf lst.Count = 1 Then
            If MinimumDistance(lst(0)) < CObj(Parent).MinPanelDimension Then lst.RemoveAt(0)
        End If

        If (lst.Count + vertexlst.Count) < 2 Then Return Nothing
        'OK, in teoria ho un e un solo rettangolo con uno o due tagli nel lato superiore
        If (lst.Count + vertexlst.Count) > 2 Then
            Return Nothing
        End If
        Dim i0 As Integer
        If (lst.Count = 0) Then
            If (Math.Abs(IndexV0 - IndexV1) = 1 Or Math.Abs(IndexV0 - IndexV1) = Points.Count - 1) Then
                'divisione orizzontale lungo una delle maglie?
                Return Nothing
            Else
                Return Nothing
            End If
        End If
        ' Together with the checks above, only two edge crossings and no vertex crossings get past
        ' this point, so endindex is always Index1 here.
        If lst.Count = 1 AndAlso vertexlst.Count = 1 Then Return Nothing

        Dim i As Integer
        Dim r1 As TDBWallRegion
        Dim endindex As Integer

        ' i0 is the first vertex after the first crossing, wrapping to 0 after the last vertex.
        If (Index0 < Points.Count - 1) Then
            i0 = Index0 + 1
        Else
            i0 = 0
        End If

        If lst.Count = 2 Then
            endindex = Index1
        Else
            endindex = IndexV0
        End If
        If (endindex < i0) Then
            Error 200
        End If
        ' Worked case: for a four-vertex polygon with Index0 = 0 and Index1 = 2, i0 is 1 and r1
        ' gets crossing 0, vertices 1 and 2, then crossing 1. Me is then rebuilt as crossing 1,
        ' vertex 3, vertex 0, crossing 0.
        Dim pts As New TDBPointCollection()
        pts.DebugTag = Me
        pts.AddIfNotPresent(lst(0), 0.1F)
        For i = i0 To endindex
            pts.AddIfNotPresent(Points(i), 0.1)
        Next
        If lst.Count = 2 Then
            pts.AddIfNotPresent(lst(1), 0.1F)
        End If
        ' The new piece copies Me's concrete type, name, rigidity, trace and regular fill; for a
        ' mesh region, Me's Panel link is cleared.
        If GetRegionType() = RegionTypes.Geometry Then
            r1 = New TDBGeometryRegion(
                Parent,
                CType(Me, TDBGeometryRegion).Trace,
                Me.Name,
                Rigid,
                True, False)
            CType(r1, TDBGeometryRegion).SetFill(CType(Me, TDBGeometryRegion).FillRegular)
        ElseIf GetRegionType() = RegionTypes.Mesh Then
            r1 = New TDBMeshRegion(Parent, Me.Name, CType(Me, TDBMeshRegion).Geometry, False)
            CType(Me, TDBMeshRegion).Panel = Nothing
        Else
            Error 200
        End If
        r1.SetFrom(pts.GetVector2FCollection)
        r1.Format = Format
        If r1.GetRegionType() = RegionTypes.Geometry Then
            CType(r1, TDBGeometryRegion).Trace = CType(Me, TDBGeometryRegion).Trace
        End If
        If r1.GetRegionType() = RegionTypes.Mesh Then
            ' A mesh piece that is no longer a rectangle is made rigid, and the same rule is
            ' applied to Me after it is reshaped.
            CType(r1, TDBMeshRegion).SetRigid(Not r1.IsRectangle)
        End If

        pts.Clear()
        If (lst.Count = 2) Then
            pts.AddIfNotPresent(lst(1), 0.1F)
        End If
        ' endindex is skipped because crossing 1 already closes this side; it is kept only with a
        ' single crossing, where that vertex is the shared corner.
        For i = endindex To Points.Count - 1
            If (i <> endindex Or lst.Count = 1) Then
                pts.AddIfNotPresent(Points(i), 0.1)
            End If
        Next
        For i = 0 To i0
            If (i <> i0) Then
                pts.AddIfNotPresent(Points(i), 0.1)

            End If
        Next
        pts.AddIfNotPresent(lst(0), 0.1F)
        Me.SetFrom(pts.GetVector2FCollection)
        If GetRegionType() = RegionTypes.Mesh Then
            CType(Me, TDBMeshRegion).SetRigid(Not Me.IsRectangle)
        End If
        If GetRegionType() = RegionTypes.Geometry Then
            Dim rRegion As TDBGeometryRegion = CType(r1, TDBGeometryRegion)
            Dim tRegion As TDBGeometryRegion = CType(Me, TDBGeometryRegion)
            ' When Me's mesh is not managed automatically, panels now outside Me but inside the
            ' new piece move to it; the backward loop keeps RemoveAt from skipping panels.
            If Not tRegion.ManagedMesh Then
                rRegion.ManagedMesh = False
                rRegion.Mesh.Clear()
                Dim panel As TDBMeshRegion
                For n As Integer = tRegion.Mesh.Count - 1 To 0 Step -1
                    panel = tRegion.Mesh(n)
                    If Not panel.IsIncludedIn(tRegion) AndAlso panel.IsIncludedIn(rRegion) Then
                        rRegion.Mesh.Add(panel, False, False)
                        tRegion.Mesh.RemoveAt(n)
                    End If
                Next
            End If
        End If
        Return r1
    End Function

    ''' <summary>
    ''' Same cut as divide_core for a slanted divider, with three differences: points are added
    ''' without a proximity check, a message is shown when there are too many crossings, and one
    ''' edge crossing plus one vertex crossing is accepted.
    ''' </summary>
    Private Function divide_general_core(ByVal div As TDBMeshDivider) As TDBWallRegion
        Dim Index0 As Integer
        Dim Index1 As Integer
        Dim IndexV0 As Integer
        Dim IndexV1 As Integer
        Dim nP As Integer

        If (ErrorState) Then Return Nothing
        nP = Points.Count

        Dim lst As TDBPointCollection = IntersectsGeneral(div, Index0, Index1)
        Dim vertexlst As TDBPointCollection = VertexIntersectsGeneral(div, IndexV0, IndexV1)


        If (lst.Count = 2) Then
            If MinimumDistance(lst(1)) < CObj(Parent).MinPanelDimension Then lst.RemoveAt(1)
        ElseIf lst.Count = 1 Then
            If MinimumDistance(lst(0)) < CObj(Parent).MinPanelDimension Then lst.RemoveAt(0)
        End If

        If (lst.Count + vertexlst.Count) < 2 Then Return Nothing
        'OK, in teoria ho un e un solo rettangolo con uno o due tagli nel lato superiore
        If (lst.Count + vertexlst.Count) > 2 Then
            ShowMessage.CustomBoxMsgs("TDBWallRegion_toomuchintersection", MsgBoxStyle.Exclamation, "3DMacro")
            Return Nothing
        End If
        Dim i0 As Integer
        If (lst.Count = 0) Then
            If (Math.Abs(IndexV0 - IndexV1) = 1 Or Math.Abs(IndexV0 - IndexV1) = Points.Count - 1) Then
                'divisione orizzontale lungo una delle maglie?
                Return Nothing
            Else
                ShowMessage.ShowMsg(lang3dm.Language.GetFromDictionary("TDBWallRegion", "TDBWallRegion_Msg002"), MsgBoxStyle.Exclamation, "3DMacro - Debug", False, False, -1)
                Return Nothing
            End If
        End If

        Dim i As Integer
        Dim r1 As TDBWallRegion
        Dim endindex As Integer

        If (Index0 < Points.Count - 1) Then
            i0 = Index0 + 1
        Else
            i0 = 0
        End If

        ' With one edge crossing, endindex is the vertex hit by the divider; it ends the new piece
        ' and also starts the remainder, since the skip below applies only to two crossings.
        If lst.Count = 2 Then
            endindex = Index1
        Else
            endindex = IndexV0
        End If
        If (endindex < i0) Then
            Error 200
        End If
        Dim pts As New TDBPointCollection()
        pts.Add(lst(0))
        For i = i0 To endindex
            pts.Add(Points(i))
        Next
        If lst.Count = 2 Then
            pts.Add(lst(1))
        End If
        If GetRegionType() = RegionTypes.Geometry Then
            r1 = New TDBGeometryRegion(
                Parent,
                CType(Me, TDBGeometryRegion).Trace,
                Me.Name,
                Rigid,
                True, False)
            CType(r1, TDBGeometryRegion).SetFill(CType(Me, TDBGeometryRegion).FillRegular)
        ElseIf GetRegionType() = RegionTypes.Mesh Then
            r1 = New TDBMeshRegion(Parent, Me.Name, CType(Me, TDBMeshRegion).Geometry, False)
            CType(Me, TDBMeshRegion).Panel = Nothing
        Else
            Error 200
        End If
        r1.SetFrom(pts.GetVector2FCollection)
        r1.Format = Format
        If r1.GetRegionType() = RegionTypes.Geometry Then
            CType(r1, TDBGeometryRegion).Trace = CType(Me, TDBGeometryRegion).Trace
        End If
        If r1.GetRegionType() = RegionTypes.Mesh Then
            CType(r1, TDBMeshRegion).SetRigid(Not r1.IsRectangle)
        End If

        pts.Clear()
        If (lst.Count = 2) Then
            pts.Add(lst(1))
        End If

        For i = endindex To Points.Count - 1
            If (i <> endindex Or lst.Count = 1) Then
                pts.Add(Points(i))
            End If
        Next
        For i = 0 To i0
            If (i <> i0) Then
                pts.Add(Points(i))

            End If
        Next
        pts.Add(lst(0))
        Me.SetFrom(pts.GetVector2FCollection)
        If GetRegionType() = RegionTypes.Mesh Then
            CType(Me, TDBMeshRegion).SetRigid(Not Me.IsRectangle)
        End If
        If GetRegionType() = RegionTypes.Geometry Then
            Dim rRegion As TDBGeometryRegion = CType(r1, TDBGeometryRegion)
            Dim tRegion As TDBGeometryRegion = CType(Me, TDBGeometryRegion)
            If Not tRegion.ManagedMesh Then
                rRegion.ManagedMesh = False
                rRegion.Mesh.Clear()
                Dim panel As TDBMeshRegion
                For n As Integer = tRegion.Mesh.Count - 1 To 0 Step -1
                    panel = tRegion.Mesh(n)
                    If Not panel.IsIncludedIn(tRegion) AndAlso panel.IsIncludedIn(rRegion) Then
                        rRegion.Mesh.Add(panel, False, False)
                        tRegion.Mesh.RemoveAt(n)
                    End If
                Next
            End If
        End If
        Return r1
    End Function

#End Region

    ''' <summary>
    ''' Cuts out the part of the region lying between the end points of a horizontal guide line. The
    ''' region is first split by vertical lines at x0 and x1, then the piece between them is cut by
    ''' gl itself, and the pieces come back in newr1, newr2 and newr3. Returns True only when that
    ''' last cut succeeds.
    ''' </summary>
    Public Function DividePartial(ByVal gl As TDBGuideLine, ByRef newr1 As TDBWallRegion, ByRef newr2 As TDBWallRegion, ByRef newr3 As TDBWallRegion) As Boolean
        Dim Index0 As Integer
        Dim Index1 As Integer

        If (ErrorState) Then Return False
        Dim lst As TDBPointCollection = Intersects(gl, Index0, Index1)

        If (lst.Count < 2) Then Return False
        'Adesso mi trovo nel caso che la guida intersechi 2 volte il rettangolo
        If (lst.Count > 2) Then Error 200
        'I rettangoli adesso sono due, una parte inferiore e l'altra superiore
        If Not gl.Horizontal Then Return False
        ' Fails only when both crossings are too close to vertices; one usable crossing is enough.
        If (MinimumDistance(lst(0)) < CObj(Parent).MinPanelDimension And MinimumDistance(lst(1)) < CObj(Parent).MinPanelDimension) Then Return False
        ' Orders the end points in place, so the caller's guide line is changed.
        If gl.x0 > gl.x1 Then Swap(gl.x0, gl.x1)
        Dim GL0 As New TDBGuideLine(Parent, False, gl.x0, "", False, False)
        GL0.Cutter = True
        newr1 = Divide(GL0)

        newr2 = Nothing
        newr3 = Nothing

        Dim GL1 As New TDBGuideLine(Parent, False, gl.x1, "", False, False)


        If newr1 Is Nothing Then       'Si ha una divisione della sola parte a sx
            newr2 = Divide(GL1)
        Else
            ' If Me can no longer be crossed at x1 after the first cut, the split is tried on
            ' newr1 instead.
            newr2 = Divide(GL1)
            If (newr2 Is Nothing) Then
                newr2 = newr1.Divide(GL1)
            End If
        End If
        Dim regionToBeDivided As TDBWallRegion
        If (Not newr1 Is Nothing) Then
            If (Not newr2 Is Nothing) Then
                ' 'find the point between newr1 and newr2, looking if is in newr1 or in newr2
                Dim P As New TDBPoint((gl.x0 + gl.x1) / 2, gl.Position, 0, False)
                ' With both vertical cuts done, the piece holding the midpoint of the guide's span
                ' is the one between x0 and x1.
                regionToBeDivided = FindPoint(P, newr1, newr2)
            Else
                ' Only the x0 cut worked, so the piece with the larger centroid x, the one right
                ' of x0, is chosen.
                If Me.GCentre.x > newr1.GCentre.x Then     'and the region on the right is already divided by the guideline
                    regionToBeDivided = Me
                Else
                    regionToBeDivided = newr1
                End If
                ' r1 is the region to divide, everything to the right of r1 exists, find the region to the left of gl whether newr1 or Me and divide it by gl
            End If
        ElseIf Not newr2 Is Nothing Then
            ' Only the x1 cut worked, so the piece with the smaller centroid x, the one left of
            ' x1, is chosen.
            If Me.GCentre.x < newr2.GCentre.x Then
                regionToBeDivided = Me
            Else
                regionToBeDivided = newr2
            End If
            'r2 is the region to divide, everything to the left of r2 exists, find the region to the Right of gl where newrw or Me and divide it by gl
        Else
            ' With no vertical cut, Me is cut only when its centroid lies from x0 to x1; Return
            ' Nothing yields False in this Boolean function.
            If Me.GCentre.x < gl.x0 Then Return Nothing
            If Me.GCentre.x > gl.x1 Then Return Nothing
            'las posibilidades són maniatadas... Me va ok
            regionToBeDivided = Me
        End If

        If regionToBeDivided Is Nothing Then Return False
        newr3 = regionToBeDivided.Divide(gl)
        If (newr3 Is Nothing) Then Return False
        Return True
    End Function

    ''' <summary>
    ''' Smallest distance from p0 to any vertex; Points must hold at least one point, since the
    ''' search is seeded with Points(0).
    ''' </summary>
    Public Function MinimumDistance(ByVal p0 As TDBPoint) As Single
        Dim mindist As Single = DistanceBetween(Points(0).Point, p0.Point)
        For Each p As TDBPoint In Points
            If DistanceBetween(p.Point, p0.Point) < mindist Then mindist = DistanceBetween(p.Point, p0.Point)
        Next

        Return mindist
    End Function
    Public Function FindPoint(ByVal p As TDBPoint, ByVal r1 As TDBWallRegion, ByVal r2 As TDBWallRegion) As TDBWallRegion
        ' r2 is tested before r1 and Me, so a point lying in more than one of them goes to r2.
        If Not r2 Is Nothing AndAlso p.IsInRectangle(r2) Then
            Return r2
        ElseIf Not r1 Is Nothing AndAlso p.IsInRectangle(r1) Then
            Return r1
        ElseIf p.IsInRectangle(Me) Then
            Return Me
        Else
            Return Nothing
        End If
    End Function

    Public Overrides Sub PostModifiedGeometry(Optional ByVal meshShift As Single = 0.0F)
        ' Resets MeshUpdated after the base handling, so any geometry change leaves the mesh
        ' marked as not updated.
        MyBase.PostModifiedGeometry(meshShift)
        MeshUpdated = False
    End Sub

#Region "Properties"
    Public Property Rigid() As Boolean
        Get
            Return Rigid_
        End Get
        Set(ByVal value As Boolean)
            Rigid_ = value
        End Set
    End Property
#End Region
End Class
