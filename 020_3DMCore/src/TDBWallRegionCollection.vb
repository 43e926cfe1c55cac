' Keeps a wall's regions, which are geometry regions (openings, reinforcement or damage areas,
' regular fill) and mesh regions, and answers queries about them. Add screens each region before
' storing it: it drops tiny ones, warns about small geometry regions, builds edges and can give
' the region new finishment objects. Every query walks the underlying List in insertion order and
' branches on GetRegionType before casting. Because of this, the "first" region a finder returns
' depends on the order regions were added. GetFinishment builds on CountOpenings and FindOpening.
Imports BaseLyr

Public Class TDBWallRegionCollection
    Inherits TDBObjectRegionCollection

    Public Sub New()
    End Sub


    ''' <summary>
    ''' NoEdges skips CreateEdges for callers that build edges themselves. Copyfrom is used when the
    ''' region comes from a copy, so it gets its own finishment objects.
    ''' </summary>
    Public Sub Add(ByVal Region As TDBWallRegion, Optional ByVal NoEdges As Boolean = False, Optional ByVal copyfrom As Boolean = False)
        ' A region with either side under 0.01 is silently dropped: it is not stored and gets no
        ' edges. Because Or evaluates both sides, Width and Height are both always read.
        If Region.Width < 0.01 Or Region.Height < 0.01 Then Exit Sub
        If TypeOf Region Is TDBGeometryRegion Then
            ' Small but valid geometry regions are still added. Side 3 by 10 triggers the
            ' non-blocking warning, while 6 by 10 does not.
            If Region.Width < 5 Or Region.Height < 5 Then
                Dim strtipo As String = "una regione"
                Dim r As TDBGeometryRegion = CType(Region, TDBGeometryRegion)
                ' The label is overwritten in order, so a region flagged both as opening and mesh
                ' conditioner is reported with the mesh conditioner wording.
                If r.IsOpening Then strtipo = "un'apertura"
                If r.IsMeshConditioner Then strtipo = "un'area di rinforzo/ammaloramento"
                ' The message text is built from the region's Trace, so Trace and its wall,
                ' UpLevel and cs1 must be set before a small geometry region is added.
                ThemeManagementUI.ShowMessage.ShowMsg("Attenzione: sarà creata " & strtipo & " avente un lato di lunghezza inferiore a 5 cm, nella parete " & r.Trace.wall.Id.ToString & ", al " & r.Trace.UpLevel.ToString & ", alle coordinate " & r.Trace.cs1.Point.ToString & ". Si consiglia di verificare il modello.", MsgBoxStyle.DefaultButton1, "3DMacro", False, False, -1)
            End If
        End If
        ' Edges are created before the region is stored, so they exist as soon as it is in the
        ' collection.
        If Not NoEdges Then Region.CreateEdges()
        ' Finishments are only rebuilt for geometry regions not yet in the list. The List.Add
        ' below runs unconditionally, so an instance already present is appended a second time.
        If (TypeOf Region Is TDBGeometryRegion) AndAlso Not List.Contains(Region) Then
            ' Each finishment is replaced by a new OpeningFinishment constructed from the current
            ' one. The region then no longer holds the same finishment object as its source, and
            ' both finishment slots are handled independently.
            If copyfrom AndAlso CType(Region, TDBGeometryRegion).Finishment IsNot Nothing Then CType(Region, TDBGeometryRegion).Finishment = New OpeningFinishment(CType(Region, TDBGeometryRegion).Finishment)
            If copyfrom AndAlso CType(Region, TDBGeometryRegion).Finishment2 IsNot Nothing Then CType(Region, TDBGeometryRegion).Finishment2 = New OpeningFinishment(CType(Region, TDBGeometryRegion).Finishment2)
        End If
        List.Add(Region)
    End Sub

    ''' <summary>
    ''' Removes by position. An index outside 0 to Count-1 does not throw; it shows a localized
    ''' message box and leaves the collection unchanged.
    ''' </summary>
    Public Sub Remove(ByVal index As Integer)
        ' Check to see if there is a item at the supplied index.
        If index > Count - 1 Or index < 0 Then
            ThemeManagementUI.ShowMessage.MessageBox(lang3dm.Language.GetFromDictionary("TDBWallRegionCollection", "TDBWallRegionCollection_Msg002"), "3DMacro", Windows.Forms.MessageBoxButtons.OK)
        Else
            List.RemoveAt(index)
        End If
    End Sub


    ''' <summary>
    ''' Default indexer. Get returns Nothing for an out-of-range index because the function ends
    ''' without a Return. Set does no range check of its own, so the underlying List decides what
    ''' happens.
    ''' </summary>
    Default Public Property WBRegionCollection(ByVal index As Integer) As TDBWallRegion
        Get
            If index >= 0 And index < List.Count Then
                Return CType(List(index), TDBWallRegion)
            End If
        End Get
        Set(ByVal Value As TDBWallRegion)
            List(index) = Value
        End Set
    End Property

    ''' <summary>
    ''' True as soon as any geometry region is not FillRegular; mesh regions are ignored. An empty
    ''' collection gives False.
    ''' </summary>
    Public Function HasOpeningsOrMeshConditioners() As Boolean
        For Each objregion As TDBWallRegion In List
            If objregion.GetRegionType = TDBWallRegion.RegionTypes.Geometry Then
                If Not CType(objregion, TDBGeometryRegion).FillRegular Then
                    HasOpeningsOrMeshConditioners = True
                    Exit Function
                End If
            End If
        Next
        HasOpeningsOrMeshConditioners = False
    End Function

    Public Function HasMesh() As Boolean
        For Each region As TDBWallRegion In List
            If region.GetRegionType = TDBWallRegion.RegionTypes.Mesh Then Return True
        Next
        Return False
    End Function
    ''' <summary>
    ''' The Count functions each do a full pass. CountMeshPanels plus CountMeshRigid always equals
    ''' CountMesh, since they split mesh regions on Rigid.
    ''' </summary>
    Public Function CountMesh() As Integer
        CountMesh = 0
        For Each region As TDBWallRegion In List
            If region.GetRegionType = TDBWallRegion.RegionTypes.Mesh Then CountMesh += 1
        Next
    End Function
    Public Function CountMeshPanels() As Integer
        CountMeshPanels = 0
        For Each region As TDBWallRegion In List
            If region.GetRegionType = TDBWallRegion.RegionTypes.Mesh AndAlso Not CType(region, TDBMeshRegion).Rigid Then CountMeshPanels += 1
        Next
    End Function
    Public Function CountMeshRigid() As Integer
        CountMeshRigid = 0
        For Each region As TDBWallRegion In List
            If region.GetRegionType = TDBWallRegion.RegionTypes.Mesh AndAlso CType(region, TDBMeshRegion).Rigid Then CountMeshRigid += 1
        Next
    End Function
    Public Function CountGeometric() As Integer
        CountGeometric = 0
        For Each region As TDBWallRegion In List
            If region.GetRegionType = TDBWallRegion.RegionTypes.Geometry Then CountGeometric += 1
        Next
    End Function
    ''' <summary>
    ''' Counts geometry regions that are not FillRegular, matching HasOpeningsOrMeshConditioners.
    ''' This can exceed CountOpenings plus CountMeshConditioners if a non-regular region has neither
    ''' flag.
    ''' </summary>
    Public Function CountOpeningsAndMeshConditioners() As Integer
        CountOpeningsAndMeshConditioners = 0
        For Each region As TDBWallRegion In List
            If region.GetRegionType = TDBWallRegion.RegionTypes.Geometry Then
                If Not CType(region, TDBGeometryRegion).FillRegular Then CountOpeningsAndMeshConditioners += 1
            End If
        Next
    End Function
    Public Function CountOpenings() As Integer
        CountOpenings = 0
        For Each region As TDBWallRegion In List
            If region.GetRegionType = TDBWallRegion.RegionTypes.Geometry Then
                If CType(region, TDBGeometryRegion).IsOpening Then CountOpenings += 1
            End If
        Next
    End Function
    Public Function CountMeshConditioners() As Integer
        CountMeshConditioners = 0
        For Each region As TDBWallRegion In List
            If region.GetRegionType = TDBWallRegion.RegionTypes.Geometry Then
                If CType(region, TDBGeometryRegion).IsMeshConditioner Then CountMeshConditioners += 1
            End If
        Next
    End Function
    Public Function CountFillRegulars() As Integer
        CountFillRegulars = 0
        For Each region As TDBWallRegion In List
            If region.GetRegionType = TDBWallRegion.RegionTypes.Geometry Then
                If CType(region, TDBGeometryRegion).FillRegular Then CountFillRegulars += 1
            End If
        Next
    End Function
    Public Function FindFillRegular() As TDBGeometryRegion
        For Each observer As TDBWallRegion In List
            If (observer.GetRegionType = TDBWallRegion.RegionTypes.Geometry) AndAlso CType(observer, TDBGeometryRegion).FillRegular Then
                Return CType(observer, TDBGeometryRegion)
            End If
        Next
        Return Nothing
    End Function
    ''' <summary>
    ''' Returns how many FillRegular geometry regions were found, capped at 2. The first goes in p1,
    ''' and the second in p2, at which point the scan stops. Example: regions [Mesh, Fill A,
    ''' Opening, Fill B, Fill C] give p1 = A, p2 = B, result 2, and C is never visited.
    ''' </summary>
    Public Function FindFillRegular(ByRef p1 As TDBGeometryRegion, ByRef p2 As TDBGeometryRegion) As Integer
        p1 = Nothing : p2 = Nothing
        For Each observer As TDBWallRegion In List
            If (observer.GetRegionType = TDBWallRegion.RegionTypes.Geometry) AndAlso CType(observer, TDBGeometryRegion).FillRegular Then
                If p1 Is Nothing Then
                    p1 = CType(observer, TDBGeometryRegion)
                Else
                    If p2 Is Nothing Then
                        p2 = CType(observer, TDBGeometryRegion)
                        Return 2
                    End If
                End If
            End If
        Next
        If p1 Is Nothing Then Return 0 Else Return 1
    End Function
    Public Function FindOpeningOrMeshConditioner() As TDBGeometryRegion
        For Each observer As TDBWallRegion In List
            If (observer.GetRegionType = TDBWallRegion.RegionTypes.Geometry) AndAlso Not CType(observer, TDBGeometryRegion).FillRegular Then
                Return CType(observer, TDBGeometryRegion)
            End If
        Next
        Return Nothing
    End Function
    Public Function FindOpening() As TDBGeometryRegion
        For Each observer As TDBWallRegion In List
            If (observer.GetRegionType = TDBWallRegion.RegionTypes.Geometry) AndAlso CType(observer, TDBGeometryRegion).IsOpening Then
                Return CType(observer, TDBGeometryRegion)
            End If
        Next
        Return Nothing
    End Function
    ''' <summary>
    ''' Finds the first opening whose AssociatedObjects contains f by reference (Is), not by value
    ''' equality. Openings with no AssociatedObjects are skipped, and non-openings are never
    ''' searched.
    ''' </summary>
    Public Function FindAssociatedObjects(ByVal f As TDBGeometryFrame) As TDBGeometryRegion
        For Each observer As TDBWallRegion In List
            If (observer.GetRegionType = TDBWallRegion.RegionTypes.Geometry) AndAlso (CType(observer, TDBGeometryRegion).IsOpening AndAlso CType(observer, TDBGeometryRegion).AssociatedObjects IsNot Nothing) Then
                For Each o As TDBObject In CType(observer, TDBGeometryRegion).AssociatedObjects
                    If o Is f Then Return CType(observer, TDBGeometryRegion)
                Next
            End If
        Next
        Return Nothing
    End Function
    Public Function FindMeshConditioner() As TDBGeometryRegion
        For Each observer As TDBWallRegion In List
            ' Tests the MeshConditioner property of the region, not IsMeshConditioner as used in
            ' Add and CountMeshConditioners.
            If (observer.GetRegionType = TDBWallRegion.RegionTypes.Geometry) AndAlso CType(observer, TDBGeometryRegion).MeshConditioner Then
                Return CType(observer, TDBGeometryRegion)
            End If
        Next
        Return Nothing
    End Function
    ''' <summary>
    ''' Returns 1 with p set to the first mesh region, or 0 with p Nothing.
    ''' </summary>
    Public Function FindMesh(ByRef p As TDBMeshRegion) As Integer
        p = Nothing
        For Each observer As TDBWallRegion In List
            If (observer.GetRegionType = TDBWallRegion.RegionTypes.Mesh) Then
                p = CType(observer, TDBMeshRegion)
                Return 1
            End If
        Next
        Return 0
    End Function
    ''' <summary>
    ''' Returns the mesh region at zero-based position i among mesh regions only, with other region
    ''' types skipped. Example: [Geometry, Mesh M1, Geometry, Mesh M2] with i = 1: j reaches 1 at M1
    ''' and 2 at M2, which equals i+1, so M2 is returned. If i is past the last mesh, the result is
    ''' Nothing.
    ''' </summary>
    Public Function GetMesh(ByRef i As Integer) As TDBMeshRegion
        Dim j As Integer = 0
        For Each observer As TDBWallRegion In List
            If (observer.GetRegionType = TDBWallRegion.RegionTypes.Mesh) Then j += 1
            ' For i >= 0, j equals i+1 only right after it was incremented, so the returned
            ' element is always a mesh region.
            If j = i + 1 Then Return CType(observer, TDBMeshRegion)
        Next
        Return Nothing
    End Function
    Public Function FindGeometric(ByRef p As TDBGeometryRegion) As Integer
        p = Nothing
        For Each observer As TDBWallRegion In List
            If (observer.GetRegionType = TDBWallRegion.RegionTypes.Geometry) Then
                p = CType(observer, TDBGeometryRegion)
                Return 1
            End If
        Next
        Return 0
    End Function
    Public Function FindGeometric() As TDBGeometryRegion
        For Each observer As TDBWallRegion In List
            If (observer.GetRegionType = TDBWallRegion.RegionTypes.Geometry) Then
                Return CType(observer, TDBGeometryRegion)
            End If
        Next
        Return Nothing
    End Function
    ''' <summary>
    ''' Same capped pairing as the FillRegular overload, for mesh regions. Example: one mesh gives
    ''' p1 set, p2 Nothing, result 1.
    ''' </summary>
    Public Function FindMesh(ByRef p1 As TDBMeshRegion, ByRef p2 As TDBMeshRegion) As Integer
        p1 = Nothing : p2 = Nothing
        For Each observer As TDBWallRegion In List
            If (observer.GetRegionType = TDBWallRegion.RegionTypes.Mesh) Then
                If p1 Is Nothing Then
                    p1 = CType(observer, TDBMeshRegion)
                Else
                    If p2 Is Nothing Then
                        p2 = CType(observer, TDBMeshRegion)
                        Return 2
                    End If
                End If
            End If
        Next
        If p1 Is Nothing Then Return 0 Else Return 1
    End Function


    Public Enum OverallManagedMeshReportType
        AllManaged
        AllUnmanaged
        Various
    End Enum
    ''' <summary>
    ''' Summarizes ManagedMesh over FillRegular geometry regions only. The first such region sets
    ''' AllManaged or AllUnmanaged, and the first later region that disagrees returns Various at
    ''' once. Example: managed, managed, unmanaged gives Various at the third region.
    ''' </summary>
    Public Function OverallManagedMeshReport() As OverallManagedMeshReportType
        ' Left unassigned when no FillRegular region exists. The function then returns the enum
        ' default 0, which is AllManaged.
        Dim overall As OverallManagedMeshReportType
        Dim first As Boolean = True
        For Each observer As TDBWallRegion In List
            If observer.GetRegionType = TDBWallRegion.RegionTypes.Geometry Then
                Dim r As TDBGeometryRegion = CType(observer, TDBGeometryRegion)
                If r.FillRegular Then
                    If first Then
                        If r.ManagedMesh Then
                            overall = OverallManagedMeshReportType.AllManaged
                        Else
                            overall = OverallManagedMeshReportType.AllUnmanaged
                        End If
                        first = False
                    Else
                        If r.ManagedMesh And overall = OverallManagedMeshReportType.AllUnmanaged Then
                            Return OverallManagedMeshReportType.Various
                        ElseIf Not r.ManagedMesh And overall = OverallManagedMeshReportType.AllManaged Then
                            Return OverallManagedMeshReportType.Various
                        End If
                    End If
                End If
            End If
        Next
        Return overall
    End Function

    ''' <summary>
    ''' Gives a selection state for the wall's openings. It returns None with no openings and
    ''' Multiple with two or more. With exactly one opening, that opening's own GetFinishment result
    ''' is returned. FindOpening is safe to dereference there because the count is 1.
    ''' </summary>
    Public Function GetFinishment() As OpeningFinishment.SelectionStateEnum
        Dim i As Integer = CountOpenings()
        If i = 0 Then Return OpeningFinishment.SelectionStateEnum.None
        If i > 1 Then Return OpeningFinishment.SelectionStateEnum.Multiple
        Return FindOpening.GetFinishment()
    End Function

End Class
