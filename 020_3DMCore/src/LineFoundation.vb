' Models a foundation strip running along one wall trace between two nodes, together with its 3D
' drawing, its binary record and its property-box display. A new element takes its nodes, plan
' points, normal and drawing faces from the trace. A loaded one reads tagged fields and then
' rebuilds the normal and faces in postInSerialize. InitPolygons fixes how many faces there are
' and how big each one is from the template's section, and UpdatePolygons must fill them in that
' same order: side faces, end caps, then stem quads. Foundations on one wall can share a master,
' and the contact-width, length and naming helpers aggregate over every trace whose foundation
' points at that same master.
Imports BaseLyr
Imports dxi
Imports lang3dm
Imports Microsoft.DirectX.Direct3D

Public Class LineFoundation
    Inherits WallElement


#Region "Binary File Key"

    ''' <summary>
    ''' One-byte tags written before each field of the binary record. Serialize and inSerialize must
    ''' use the same values. inSerialize raises error 200 on the third-party tag and on any tag it
    ''' has no case for, so a new tag needs a reader case before files containing it are loaded.
    ''' </summary>
    Private Const BFILE_ID As Byte = 1
    Private Const BFILE_WALL As Byte = 2
    Private Const BFILE_NODE1 As Byte = 3
    Private Const BFILE_NODE2 As Byte = 4
    Private Const BFILE_FORMAT As Byte = 5
    Private Const BFILE_P1X As Byte = 6
    Private Const BFILE_P1Y As Byte = 7
    Private Const BFILE_P2X As Byte = 8
    Private Const BFILE_P2Y As Byte = 9
    Private Const BFILE_NAME As Byte = 10
    Private Const BFILE_TRACE As Byte = 11
    Private Const BFILE_COMPUTATIONALNODE1 As Byte = 12
    Private Const BFILE_COMPUTATIONALNODE2 As Byte = 13
    Private Const BFILE_NODEA1 As Byte = 14
    Private Const BFILE_NODEA2 As Byte = 15
    Private Const BFILE_NODEB1 As Byte = 16
    Private Const BFILE_NODEB2 As Byte = 17
    Private Const BFILE_FFORMAT As Byte = 18
    Private Const BFILE_THIRDPARTYDATA As Byte = 19

    Private Const BFILE_NPOINTLOAD As Byte = 20  'number of point load
    Private Const BFILE_INTERPOLATED As Byte = 21
    Private Const BFILE_ISPROFILE As Byte = 22
    Private Const BFILE_ISRELATIVE As Byte = 23
    Private Const BFILE_WALLINDEX As Byte = 24
    Private Const BFILE_LineFoundationMasterID As Byte = 25
#End Region
#Region "Local structure"

    'Properties related to Property Box
    Public Enum PropertyBoxGroup
        Props = 1
        Node = 2
        Gdl = 3
        MAXNUM = 3
    End Enum

    Public Enum PropertyBoxItem
        Wall = 1
        Id
        ResType
        GdlUX
        GdlUY
        GdlUZ
        GdlRX
        GdlRY
        GdlRZ
    End Enum

#End Region
    ''' <summary>
    ''' Plan points copied from the trace ends by SetWBPoint; only x and y are persisted, and z
    ''' stays zero.
    ''' </summary>
    Public p0 As TDBPoint
    Public p1 As TDBPoint

    ''' <summary>
    ''' Set by SetNormal from both nodes and the wall, so it has to be recomputed whenever either of
    ''' them changes.
    ''' </summary>
    Public ResNormal As Vector3F

    Public Format As FoundationTemplate

    ''' <summary>
    ''' nRegions, nVertices and nInternalVertices are cached by InitPolygons from the section and
    ''' decide how many faces UpdatePolygons fills; changing the section without calling
    ''' InitPolygons leaves them out of step with the reserved faces.
    ''' </summary>
    Public nRegions As Integer 'number of shape regions
    Public nVertices As Integer
    Public nInternalVertices As Integer 'number of internal poligon vertices
    Public nFaces As Integer
    Public SectionPointYmax(1) As Vector3F 'section vertices coordinates in line foundation ref system
    Public SectionPointYmin(1) As Vector3F 'section vertices coordinates in line foundation ref system
    Public SectionPointZmax(1) As Vector3F 'section vertices coordinates in line foundation ref system
    Public SectionPointZmin(1) As Vector3F 'section vertices coordinates in line foundation ref system

    ''' <summary>
    ''' Created only by InitSegments; AddSegment and GetMinSegment assume it already exists.
    ''' </summary>
    Public RestraintSegments As RestraintSegmentCollection
    Public PointLoad As New List(Of PointLoad)
    Public IsProfile As Boolean

    ''' <summary>
    ''' Serialize walks PointLoad by this count, so it must not exceed PointLoad.Count.
    ''' </summary>
    Public nPointLoad As Integer

    Public IsRelative As Boolean

    ''' <summary>
    ''' A foundation counts as the master when this refers to itself. After loading, it is a new
    ''' object that carries only the stored Id.
    ''' </summary>
    Public LineFondationMaster As LineFoundation


    ''' <summary>
    ''' Both nodes are caught at the trace's cornerstone x/y positions and at the height of pt1.y,
    ''' so the two nodes share one level. Order matters: Node must be filled before SetNormal, and
    ''' AttachedDrawings must exist before InitPolygons, which initializes faces on it.
    ''' </summary>
    Public Sub New(ByVal trace_ As Trace, ByVal format_ As FoundationTemplate, ByVal idd As Integer)
        Model = trace_.wall.model
        Format = format_
        Trace = trace_
        Wall = Trace.wall
        Name = ""
        Id = idd
        ReDim Node(1)
        Node(0) = Model.Elements.CatchNode(0, Trace.cs1.Point.x, Trace.cs1.Point.y, Trace.pt1.y, ModelElementFinder.ToleranceType.CornerStone, False)
        Node(1) = Model.Elements.CatchNode(0, Trace.cs2.Point.x, Trace.cs2.Point.y, Trace.pt1.y, ModelElementFinder.ToleranceType.CornerStone, False)
        nNodes = 2
        SetWBPoint()
        SetNormal()
        AttachedDrawings = New ElementAttachedDrawings(Model, Me)
        InitPolygons()
    End Sub
    ''' <summary>
    ''' Bare instance used by inSerialize, both for the element being loaded and as a master
    ''' placeholder carrying only an Id; geometry, format and drawings stay unset until filled in.
    ''' </summary>
    Public Sub New(ByVal m As Model)
        Model = m
    End Sub

    ''' <summary>
    ''' Combines the node-to-node vector with the wall's Z axis through a right-hand triad, giving a
    ''' direction perpendicular to both.
    ''' </summary>
    Public Sub SetNormal()
        Dim v As New Vector3F(Node(1).GetAsVector3F, Node(0).GetAsVector3F)
        ResNormal = UtilBase.RightHandTriad(Wall.GetReferenceSystem.DirZ, v)
    End Sub

    Public Overrides ReadOnly Property Type() As Integer
        Get
            Return Model.elemLineFoundation
        End Get
    End Property

    ''' <summary>
    ''' Rebuilds derived state after loading; Wall, both nodes and Format must already have been
    ''' read.
    ''' </summary>
    Private Sub postInSerialize()
        SetNormal()
        AttachedDrawings = New ElementAttachedDrawings(Model, Me)
        InitPolygons()
    End Sub

    ''' <summary>
    ''' Fills the property box with three parts. A header group shows Id, wall Id and format
    ''' details. A node group has a title that depends on nNodes, with one coordinate row per node
    ''' plus an editable row for its computational node when one exists. The trace's Geo third-party
    ''' data, if any, comes last.
    ''' </summary>
    Public Overrides Sub ShowProps(ByVal lst As Res3dm.GBox)

        'Show properties into the GBox element
        Dim i As Integer

        lst.Tag = Me
        lst.Clear()

        'Element Description
        lst.AddGroup(Language.GetFromDictionary("LineFoundation", "LineFoundation_Msg001"), ElementName)
        lst.AddItem("ID", Trim(Str(Id)), False)
        lst.AddItem(Language.GetFromDictionary("LineFoundation", "LineFoundation_Msg002"), Trim(Str(Wall.Id)), False)
        If Format IsNot Nothing Then
            lst.AddItem(Language.GetFromDictionary("BaseMain", "BaseMain_Formato"), Format.Name, False)
            If Format.FoundationType = FoundationTemplate.FoundationTypeEnum.RigidRestraint Then
                lst.AddItem(Language.GetFromDictionary("LineFoundation", "LineFoundation_Msg003"), "", True)
            Else
                lst.AddItem(Language.GetFromDictionary("LineFoundation", "LineFoundation_Msg004"), "", True)
                If Format.Section IsNot Nothing Then
                    lst.AddItem(Language.GetFromDictionary("LineFoundation", "LineFoundation_Msg005"), Format.Section.Name, True)
                Else
                    lst.AddItem(Language.GetFromDictionary("LineFoundation", "LineFoundation_Msg006"), "", True)
                End If
            End If
        Else
            lst.AddItem(Language.GetFromDictionary("BaseMain", "BaseMain_Formato"), Language.GetFromDictionary("LineFoundation", "LineFoundation_Msg007"), False)
        End If

        Select Case nNodes
            Case 0
                lst.AddGroup(Language.GetFromDictionary("LineFoundation", "LineFoundation_Msg008"), Language.GetFromDictionary("LineFoundation", "LineFoundation_Msg009"))
            Case 1
                lst.AddGroup(Language.GetFromDictionary("LineFoundation", "LineFoundation_Msg010"), Trim(Str(Node(0).Id)))

            Case Else
                lst.AddGroup(Language.GetFromDictionary("LineFoundation", "LineFoundation_Msg011"), Trim(Str(Node(0).Id)) & " - " & Trim(Str(Node(1).Id)))
        End Select


        ' Rows are indexed up to nNodes - 1, so Node and ComputationalNode must hold at least that
        ' many entries.
        For i = 0 To nNodes - 1

            lst.AddItem(Node(i).ElementName, Node(i).GetAsVector3F.GetString(False, False), False)

            If ComputationalNode IsNot Nothing Then
                If ComputationalNode(i) IsNot Nothing Then
                    lst.AddItem(Language.GetFromDictionary("LineFoundation", "LineFoundation_Msg012") & Trim(Str(ComputationalNode(i).Id)), ComputationalNode(i).GetAsVector3F.GetString(False, False), True)
                End If
            End If
        Next

        'Third Party Data

        If Trace IsNot Nothing Then
            Dim tpm As ThirdPartyModel
            Dim tpd As ThirdPartyData
            Dim p() As String
            Dim j As Integer

            tpm = Model.ThirdPartyModels.Find(Model.ThirdPartyID.Geo)
            If tpm IsNot Nothing Then
                If Trace.ThirdPartyData IsNot Nothing Then
                    tpd = Trace.ThirdPartyData.Find(tpm)
                    If tpd IsNot Nothing Then
                        lst.AddGroup(Language.GetFromDictionary("LineFoundation", "LineFoundation_Msg013"), "")
                        ' The array alternates labels and values: {"A","1","B","2"} gives rows A=1
                        ' and B=2, and the first value, "1", also becomes the group comment.
                        p = tpd.GetPropertyBox
                        For j = 0 To p.GetLength(0) - 1 Step 2
                            lst.AddItem(p(j), p(j + 1), False)

                            If j = 0 Then
                                lst.GetLastGroup.Comment = p(j + 1)
                            End If
                        Next

                    End If
                End If
            End If
        End If

        'End Updating the GBox element
        lst.EditingCompleted()

    End Sub

    ''' <summary>
    ''' Polygons corresponding to the foundation elements are updated 
    ''' </summary>
    Public Overrides Sub UpdatePolygons(Optional ByVal Undeformed As Boolean = False)
        ' All drawing work, including the base-class update at the end, is skipped in the
        ' computational view.
        If Not Model.ShowComputationalModel Then

            Dim dy, dx, dz, dt As Single
            Dim maxy As Integer
            Dim Count As Integer = 0
            Dim VertPointNext As Integer
            Dim DeltaPlumbing As Single

            Dim base(0 To 1) As Vector3F
            base(0) = Node(0).GetAsVector3F
            base(1) = Node(1).GetAsVector3F
            Dim Laterale_in As New Vector3F
            Dim Laterale_out As New Vector3F
            Dim Normale As New Vector3F
            ' Fills the local triad used below: VersLon and VersTrasv are its second and third
            ' axes expressed globally, so section y runs along VersLon and section x along
            ' VersTrasv.
            ComputeDirection(Laterale_in, Laterale_out, Normale)

            Dim VersLon As New Vector3F
            Dim VersTrasv As New Vector3F

            Dim VersLon0 As New Vector3F
            Dim VersTrasv0 As New Vector3F

            Dim S1, S2, S3, S4 As New Vector3F

            Dim xx(0 To 3) As Single, yy(0 To 3) As Single, zz(0 To 3) As Single
            Dim k As Integer

            VersLon.Assign(0.0#, 1.0#, 0.0#).ConvertDispTo(Laterale_in, Laterale_out, Normale).Normalize()

            VersTrasv.Assign(0.0#, 0.0#, 1.0#).ConvertDispTo(Laterale_in, Laterale_out, Normale).Normalize()

            ' Same directions as VersLon and VersTrasv, kept separately for the corners at the
            ' second node.
            VersLon0.Assign(0.0#, 1.0#, 0.0#).ConvertDispTo(Laterale_in, Laterale_out, Normale).Normalize()
            VersTrasv0.Assign(0.0#, 0.0#, 1.0#).ConvertDispTo(Laterale_in, Laterale_out, Normale).Normalize()


            Dim s As Section = Format.GetSection
            If s IsNot Nothing Then
                s.UpdateVertices()
            End If
            ' Added to every section x so the section lines up with the trace according to its
            ' plumbing.
            DeltaPlumbing = ComputeDeltaPlumbing()



            Dim stem As TextureWithScale

            ' Texture for the two stem quads, chosen by foundation type.
            If Format.FoundationType = FoundationTemplate.FoundationTypeEnum.FoundationElement Then
                stem = Model.UI.DXView.textures(7)
            Else
                stem = Model.UI.DXView.textures(12)
            End If

            Dim sectionTexture As TextureWithScale

            Dim YExternalDimension As Single
            Dim ZExternalDimension As Single
            Dim deltaYMinSez As Single
            Dim deltaXMinSez As Single
            Dim deltaXMaxSez As Single
            ' Only a foundation element gets section-shaped side faces and end caps; a rigid
            ' restraint draws just the stem quads further down.
            If Format.FoundationType = FoundationTemplate.FoundationTypeEnum.FoundationElement Then
                If Not Model.ShowComputationalModel Then
                    Select Case GetSectionMaterialType()
                        Case SectionMaterial.SectionMaterialType.Concrete
                            sectionTexture = Model.UI.DXView.textures(0)
                        Case SectionMaterial.SectionMaterialType.Steel
                            sectionTexture = Model.UI.DXView.textures(1)
                        Case SectionMaterial.SectionMaterialType.HLE
                            sectionTexture = Model.UI.DXView.textures(2)
                    End Select
                End If

                'gestione punti spezzata

                SectionPointYmax(0) = New Vector3F() 'section vertices coordinates in line foundation ref system
                SectionPointYmin(0) = New Vector3F() 'section vertices coordinates in line foundation ref system
                SectionPointZmax(0) = New Vector3F() 'section vertices coordinates in line foundation ref system
                SectionPointZmin(0) = New Vector3F() 'section vertices coordinates in line foundation ref system
                SectionPointYmax(1) = New Vector3F() 'section vertices coordinates in line foundation ref system
                SectionPointYmin(1) = New Vector3F() 'section vertices coordinates in line foundation ref system
                SectionPointZmax(1) = New Vector3F() 'section vertices coordinates in line foundation ref system
                SectionPointZmin(1) = New Vector3F() 'section vertices coordinates in line foundation ref system


                Dim npoint As Integer
                Dim nNodi As Integer = 2
                Dim npv As Integer        'number of vertices

                ' maxy starts at 0 and becomes the largest y among all region points, held as an
                ' integer. Every vertex below is dropped along global z by this amount, so for
                ' region y values from -40 to 20 all vertices move down by 20.
                For i = 0 To nRegions - 1
                    npoint = s.Regions.SectionRegionCollection(i).Points.Count
                    For j = 0 To npoint - 1
                        If s.Regions.SectionRegionCollection(i).Points.Vector2FCollection(j).y > maxy Then
                            maxy = s.Regions.SectionRegionCollection(i).Points.Vector2FCollection(j).y
                        End If
                    Next
                Next


                Count = 0

                Dim SectionNormal As New Vector3F
                Dim SectionDir As New TDBPoint
                Dim Dir As Vector3F
                ' With nNodi = 2 this loop runs once, joining base(0) to base(1); the inner loop
                ' makes one side quad per section edge.
                For i = 0 To nNodi - 2
                    ' VertPointNext wraps to 0 on the last vertex so the outline closes: with 4
                    ' vertices the edges are 0-1, 1-2, 2-3 and 3-0.
                    For npv = 0 To nVertices - 1
                        If npv < nVertices - 1 Then
                            VertPointNext = npv + 1
                        Else
                            VertPointNext = 0
                        End If
                        ' dx and dy are the current vertex's x and y, and dz and dt the next
                        ' vertex's x and y, all in section coordinates with x shifted by
                        ' DeltaPlumbing.
                        dx = s.Vertices.PanelCollection(npv).x + DeltaPlumbing
                        dy = s.Vertices.PanelCollection(npv).y
                        dz = s.Vertices.PanelCollection(VertPointNext).x + DeltaPlumbing
                        dt = s.Vertices.PanelCollection(VertPointNext).y

                        ' Turns the edge vector (dz-dx, dt-dy) by 90 degrees in the section plane
                        ' and maps it to global axes as the face direction. For example, an edge
                        ' from (0,0) to (10,0) gives (0,10), pointing along section y.
                        SectionDir.Assign(dy - dt, -(dx - dz))
                        Dir = UtilBase.ConvertDispFrom(Laterale_in, Laterale_out, Normale, New Vector3F(0.0F, SectionDir.y, SectionDir.x))
                        Dir.Normalize()

                        ' S1 and S2 are the edge's ends at the first node; S3 and S4 are the same
                        ' ends at the second node.
                        S1.Assign(base(i))
                        S1.Sum(VersLon.MultipliedBy(dy))
                        S1.Sum(VersTrasv.MultipliedBy(dx))
                        S1.z -= maxy
                        S2.Assign(base(i))
                        S2.Sum(VersLon.MultipliedBy(dt))
                        S2.Sum(VersTrasv.MultipliedBy(dz))
                        S2.z -= maxy
                        S3.Assign(base(i + 1))
                        S3.Sum(VersLon0.MultipliedBy(dy))
                        S3.Sum(VersTrasv0.MultipliedBy(dx))
                        S3.z -= maxy
                        S4.Assign(base(i + 1))
                        S4.Sum(VersLon0.MultipliedBy(dt))
                        S4.Sum(VersTrasv0.MultipliedBy(dz))
                        S4.z -= maxy
                        If Not Model.ShowComputationalModel And Trace IsNot Nothing Then
                            S1 = Model.Chamfer(S1, Trace, Wall.GetReferenceSystem.DirX, dx)
                            S2 = Model.Chamfer(S2, Trace, Wall.GetReferenceSystem.DirX, dz)
                            S3 = Model.Chamfer(S3, Trace, Wall.GetReferenceSystem.DirX, dx)
                            S4 = Model.Chamfer(S4, Trace, Wall.GetReferenceSystem.DirX, dz)
                        End If
                        ' Compares the quad's geometric normal with Dir; when they point opposite
                        ' ways the corners are stored in the other order. This winds every side
                        ' face consistently with its outward direction, whichever way the section
                        ' outline runs.
                        SectionNormal.CrossProduct(S3.Subtracted(S1), S2.Subtracted(S1))
                        SectionNormal.Normalize()

                        If SectionNormal.ScalarProduct(Dir) < 0 Then
                            xx(1) = S1.x : yy(1) = S1.y : zz(1) = S1.z
                            xx(2) = S2.x : yy(2) = S2.y : zz(2) = S2.z
                            xx(0) = S3.x : yy(0) = S3.y : zz(0) = S3.z
                            xx(3) = S4.x : yy(3) = S4.y : zz(3) = S4.z
                        Else
                            xx(0) = S1.x : yy(0) = S1.y : zz(0) = S1.z
                            xx(3) = S2.x : yy(3) = S2.y : zz(3) = S2.z
                            xx(1) = S3.x : yy(1) = S3.y : zz(1) = S3.z
                            xx(2) = S4.x : yy(2) = S4.y : zz(2) = S4.z
                        End If

                        ' Each quad also receives the strip length and the edge length; a 10-unit
                        ' edge on a 300-unit strip passes 300 and 10.
                        If Model.ShowComputationalModel Then
                            AttachedDrawings.Polygon(Count).Update(xx, yy, zz, _
                                UtilBase.DistanceBetween(base(i), base(i + 1)), _
                                UtilBase.DistanceBetween(0.0F, dy, dx, 0.0F, dt, dz), Dir, Nothing, _
                                CType(7, DXiView.MaterialEnum), Nothing, False, False, Nothing, False, 100, True, True)
                        Else
                            AttachedDrawings.Polygon(Count).Update(xx, yy, zz, _
                                UtilBase.DistanceBetween(base(i), base(i + 1)), _
                                UtilBase.DistanceBetween(0.0F, dy, dx, 0.0F, dt, dz), Dir, _
                                sectionTexture, CType(2, DXiView.MaterialEnum), Nothing, False, False, Nothing, False, 100, True, True)
                        End If

                        ' Count is the running face index and must follow the layout reserved by
                        ' InitPolygons.
                        Count += 1


                    Next
                Next
                ' S1 and the two direction vectors are rebuilt as new objects with the same
                ' directions before the end caps.
                S1 = New Vector3F
                VersLon = New Vector3F
                VersTrasv = New Vector3F
                VersLon.Assign(0.0#, 1.0#, 0.0#).ConvertDispTo(Laterale_in, Laterale_out, Normale).Normalize()
                VersTrasv.Assign(0.0#, 0.0#, 1.0#).ConvertDispTo(Laterale_in, Laterale_out, Normale).Normalize()

                ' One cap per region at each end: k = 0 sits at the first node in point order, and
                ' k = 1 at the second node in reverse order, so the two caps face opposite ways.
                For k = 0 To 1
                    For i = 0 To nRegions - 1
                        npoint = s.Regions.SectionRegionCollection(i).Points.Count
                        ' The arrays grow to at least four entries and to the region's point
                        ' count; after the caps they are reset to four for the stem quads.
                        ReDim Preserve xx(0 To Math.Max(3, npoint - 1)), yy(0 To Math.Max(3, npoint - 1)), zz(0 To Math.Max(3, npoint - 1))
                        For j = 0 To npoint - 1

                            dx = s.Regions.SectionRegionCollection(i).Points.Vector2FCollection(j).x + DeltaPlumbing
                            dy = s.Regions.SectionRegionCollection(i).Points.Vector2FCollection(j).y

                            S1.Assign(base(k))
                            S1.Sum(VersLon.MultipliedBy(dy))
                            S1.Sum(VersTrasv.MultipliedBy(dx))
                            S1.z -= maxy
                            If Not Model.ShowComputationalModel And Trace IsNot Nothing Then
                                S1 = Model.Chamfer(S1, Trace, Wall.GetReferenceSystem.DirX, dx)
                            End If
                            If k = 0 Then
                                xx(j) = S1.x : yy(j) = S1.y : zz(j) = S1.z
                            Else 'fa scendere dall'alto
                                xx(npoint - j - 1) = S1.x : yy(npoint - j - 1) = S1.y : zz(npoint - j - 1) = S1.z
                            End If
                        Next
                        AttachedDrawings.Polygon(Count).Update(xx, yy, zz, _
                                                         1.0F, 1.0F, New Vector3F(Node(1).GetAsVector3F, Node(0).GetAsVector3F).Normalize, _
                                                         sectionTexture, CType(2, DXiView.MaterialEnum), Nothing, False, False, Nothing, False, 100, True, True)
                        Count += 1
                    Next
                Next
                ReDim xx(0 To 3), yy(0 To 3), zz(0 To 3)

            End If

            ' Stem sizing. A rigid restraint uses a fixed 50 by 50 block at the node line.
            ' Otherwise the stem is 15 deep, widened on each side by the template's extra width,
            ' and placed at the section's lowest y across its x range.
            If Format.FoundationType = FoundationTemplate.FoundationTypeEnum.RigidRestraint Then

                YExternalDimension = 50.0#
                ZExternalDimension = 50.0#
                deltaYMinSez = 0.0#
                deltaXMinSez = 0.0#
                deltaXMaxSez = 0.0#

            Else
                YExternalDimension = 15.0#
                ZExternalDimension = Format.SubFoundationExtraWidth
                deltaYMinSez = s.GetMinY
                deltaXMinSez = s.GetMinX
                deltaXMaxSez = s.GetMaxX

            End If

            Dim S1av, S2av, S1av0, S2av0, S1avu, S2avu, S1avd, S2avd, S1av0u, S2av0u, S1av0d, S2av0d As Vector3F


            ' S1av and S2av are the section's bottom corners at minimum and maximum x at the first
            ' node; S1av0 and S2av0 are the same corners at the second node. All share the maxy
            ' drop of the section faces.
            S1av = New Vector3F(base(0))
            S1av.Sum(VersLon.MultipliedBy(deltaYMinSez))
            S1av.Sum(VersTrasv.MultipliedBy(deltaXMinSez + DeltaPlumbing))


            S1av.z -= maxy

            S2av = New Vector3F(base(0))
            S2av.Sum(VersLon.MultipliedBy(deltaYMinSez))
            S2av.Sum(VersTrasv.MultipliedBy(deltaXMaxSez + DeltaPlumbing))
            S2av.z -= maxy

            S1av0 = New Vector3F(base(1))
            S1av0.Sum(VersLon.MultipliedBy(deltaYMinSez))
            S1av0.Sum(VersTrasv.MultipliedBy(deltaXMinSez + DeltaPlumbing))
            S1av0.z -= maxy

            S2av0 = New Vector3F(base(1))
            S2av0.Sum(VersLon.MultipliedBy(deltaYMinSez))
            S2av0.Sum(VersTrasv.MultipliedBy(deltaXMaxSez + DeltaPlumbing))
            S2av0.z -= maxy

            ' stem Dir1/Dir2
            S1avu = New Vector3F(S1av)
            ' The "u" corners are pushed outward by ZExternalDimension along VersTrasv, and the
            ' "d" corners then extend them by YExternalDimension against VersLon. For example,
            ' section x from -30 to 30 with extra width 10 and no plumbing shift gives a quad from
            ' -40 to 40 across, reaching from the section's minimum y to 15 beyond it.
            S1avu.Sum(VersTrasv.MultipliedBy(-ZExternalDimension))
            S2avu = New Vector3F(S2av)
            S2avu.Sum(VersTrasv.MultipliedBy(ZExternalDimension))
            S2avd = New Vector3F(S2avu)
            S2avd.Sum(VersLon.MultipliedBy(-YExternalDimension))
            S1avd = New Vector3F(S1avu)
            S1avd.Sum(VersLon.MultipliedBy(-YExternalDimension))

            S1av0u = New Vector3F(S1av0)
            S1av0u.Sum(VersTrasv.MultipliedBy(-ZExternalDimension))
            S2av0u = New Vector3F(S2av0)
            S2av0u.Sum(VersTrasv.MultipliedBy(ZExternalDimension))
            S2av0d = New Vector3F(S2av0u)
            S2av0d.Sum(VersLon.MultipliedBy(-YExternalDimension))
            S1av0d = New Vector3F(S1av0u)
            S1av0d.Sum(VersLon.MultipliedBy(-YExternalDimension))

            'gestione chamfer spessore di trave
            If Trace IsNot Nothing Then
                If Not Model.ShowComputationalModel Then
                    If Not Model.ShowComputationalModel And Trace IsNot Nothing Then

                        ' Each corner goes through Model.Chamfer with the same transverse offset
                        ' that was used to build it.
                        S1avu = Model.Chamfer(S1avu, Trace, Wall.GetReferenceSystem.DirX, deltaXMinSez + DeltaPlumbing - ZExternalDimension)
                        S2avu = Model.Chamfer(S2avu, Trace, Wall.GetReferenceSystem.DirX, deltaXMaxSez + DeltaPlumbing + ZExternalDimension)
                        S2avd = Model.Chamfer(S2avd, Trace, Wall.GetReferenceSystem.DirX, deltaXMaxSez + DeltaPlumbing + ZExternalDimension)
                        S1avd = Model.Chamfer(S1avd, Trace, Wall.GetReferenceSystem.DirX, deltaXMinSez + DeltaPlumbing - ZExternalDimension)

                        S1av0u = Model.Chamfer(S1av0u, Trace, Wall.GetReferenceSystem.DirX, deltaXMinSez + DeltaPlumbing - ZExternalDimension)
                        S2av0u = Model.Chamfer(S2av0u, Trace, Wall.GetReferenceSystem.DirX, deltaXMaxSez + DeltaPlumbing + ZExternalDimension)
                        S2av0d = Model.Chamfer(S2av0d, Trace, Wall.GetReferenceSystem.DirX, deltaXMaxSez + DeltaPlumbing + ZExternalDimension)
                        S1av0d = Model.Chamfer(S1av0d, Trace, Wall.GetReferenceSystem.DirX, deltaXMinSez + DeltaPlumbing - ZExternalDimension)
                    End If
                End If


                'lato sotto-monte
                xx(0) = S1av0u.x : yy(0) = S1av0u.y : zz(0) = S1av0u.z
                ' The quad at the second node lists its corners as u1, u2, d2, d1; the quad at the
                ' first node lists them in reverse, so the two face opposite ways.
                xx(1) = S2av0u.x : yy(1) = S2av0u.y : zz(1) = S2av0u.z
                xx(2) = S2av0d.x : yy(2) = S2av0d.y : zz(2) = S2av0d.z
                xx(3) = S1av0d.x : yy(3) = S1av0d.y : zz(3) = S1av0d.z

                AttachedDrawings.Polygon(Count).Update(xx, yy, zz, _
                                                 1.0F, 1.0F, New Vector3F(Node(1).GetAsVector3F, Node(0).GetAsVector3F).Normalize, _
                                                 stem, CType(2, DXiView.MaterialEnum), Nothing, False, False, Nothing, False, 100, True, True)

                Count += 1
                xx(3) = S1avu.x : yy(3) = S1avu.y : zz(3) = S1avu.z
                xx(2) = S2avu.x : yy(2) = S2avu.y : zz(2) = S2avu.z
                xx(1) = S2avd.x : yy(1) = S2avd.y : zz(1) = S2avd.z
                xx(0) = S1avd.x : yy(0) = S1avd.y : zz(0) = S1avd.z

                AttachedDrawings.Polygon(Count).Update(xx, yy, zz, _
                                                 1.0F, 1.0F, New Vector3F(Node(1).GetAsVector3F, Node(0).GetAsVector3F).Normalize, _
                                                 stem, CType(2, DXiView.MaterialEnum), Nothing, False, False, Nothing, False, 100, True, True)

                Count += 1

                Dim pn As Integer
                ' pn is the index of the second stem quad; ConnectPolygons receives both stem
                ' quads and the slot after them.
                pn = Count - 1

                AttachedDrawings.ConnectPolygons(pn - 1, pn, pn + 1, ElementAttachedDrawings.ConnectionSchemeEnum.Restraint, stem, CType(2, DXiView.MaterialEnum))

                ' FoundationLevel is only ever lowered here, so across updates it keeps the lowest
                ' stem-bottom z seen.
                If Model.Drawer.FoundationLevel > S1avd.z Then Model.Drawer.FoundationLevel = S1avd.z
            End If

            ' Base-class update runs only after all faces of this element are set.
            MyBase.UpdatePolygons()

        End If
    End Sub

    ''' <summary>
    ''' Reserves the faces UpdatePolygons fills. A foundation element gets one 4-vertex face per
    ''' section vertex, then one face per region at each end sized to its point count, then six
    ''' 4-vertex faces; a rigid restraint gets only the six. Four vertices and one 4-point region
    ''' give 4 + 2 + 6 = 12 faces, all of size 4.
    ''' </summary>
    Public Overrides Sub InitPolygons()
        Dim j As Integer
        Dim s As Section
        Dim f() As Integer
        Dim Count As Integer
        Dim i As Integer


        s = Format.GetSection

        ' Counts are refreshed only when the section has a shape, and vertices are computed on
        ' demand first; otherwise the previous counts remain.
        If s.Shape IsNot Nothing Then

            If s.Vertices Is Nothing Then
                s.UpdateVertices()
            End If

            nRegions = s.Regions.Count
            nVertices = s.Vertices.Count

            If s.InternalVertices Is Nothing Then
                nInternalVertices = 0
            Else
                nInternalVertices = s.InternalVertices.Count
            End If
        End If

        nFaces = 6
        If Format.FoundationType = FoundationTemplate.FoundationTypeEnum.FoundationElement Then
            ' Internal vertices are multiplied by zero, so they add no faces.
            nFaces += nVertices + nInternalVertices * 0 + nRegions * 2
        End If

        ReDim f(0 To nFaces - 1)

        Count = 0
        If Format.FoundationType = FoundationTemplate.FoundationTypeEnum.FoundationElement Then

            For i = 0 To nVertices - 1
                f(Count) = 4
                Count += 1
            Next
            For i = 0 To nRegions - 1
                f(Count) = s.Regions.SectionRegionCollection(i).Points.Count
                Count += 1
            Next
            For i = 0 To nRegions - 1
                f(Count) = s.Regions.SectionRegionCollection(i).Points.Count
                Count += 1
            Next
        End If
        For j = 0 To 5
            f(Count) = 4
            Count += 1
        Next
        AttachedDrawings.InitFaces(nFaces, Polygon.WhatsInSourceElementType.ElementDrawing, f, Color.White, Color.Black, False)

    End Sub

    ''' <summary>
    ''' Falls back to HLE when the format, its section or the section's material is missing, so
    ''' callers always get a value.
    ''' </summary>
    Public Function GetSectionMaterialType() As SectionMaterial.SectionMaterialType

        If Format Is Nothing Then Return SectionMaterial.SectionMaterialType.HLE
        If Format.Section Is Nothing Then Return SectionMaterial.SectionMaterialType.HLE
        If Format.Section.Material Is Nothing Then Return SectionMaterial.SectionMaterialType.HLE

        Return Format.Section.Material.GetSectionMaterialType()
    End Function

    ''' <summary>
    ''' Writes the element as one bracketed block of tagged fields. Wall and nodes are stored as
    ''' model indices, so reading must happen after walls and nodes are loaded. Name, plan points,
    ''' format, trace, NodeA and NodeB are written only when set.
    ''' </summary>
    Public Overrides Sub Serialize(ByVal fs As System.IO.FileStream)

        FileUtilities.BDataFileBracketAdd(fs)

        FileUtilities.BinaryWrite(fs, BFILE_ID, Id)
        If Name IsNot Nothing Then
            FileUtilities.BinaryWrite(fs, BFILE_NAME, Name)
        End If


        FileUtilities.BinaryWrite(fs, BFILE_WALL, Wall.ModelIndex)
        FileUtilities.BinaryWrite(fs, BFILE_NODE1, Node(0).ModelIndex)
        FileUtilities.BinaryWrite(fs, BFILE_NODE2, Node(1).ModelIndex)

        If p0 IsNot Nothing Then
            FileUtilities.BinaryWrite(fs, BFILE_P1X, p0.x)
            FileUtilities.BinaryWrite(fs, BFILE_P1Y, p0.y)
        End If

        If p1 IsNot Nothing Then
            FileUtilities.BinaryWrite(fs, BFILE_P2X, p1.x)
            FileUtilities.BinaryWrite(fs, BFILE_P2Y, p1.y)
        End If

        If Format IsNot Nothing Then
            FileUtilities.BinaryWrite(fs, BFILE_FFORMAT, Format.Index)
        End If

        If Trace IsNot Nothing Then
            FileUtilities.BinaryWrite(fs, BFILE_TRACE, Trace.Index)
        End If

        If NodeA IsNot Nothing Then
            ' A tag precedes only x; y and z follow untagged, matching the reader's three
            ' consecutive reads.
            FileUtilities.BinaryWrite(fs, BFILE_NODEA1, NodeA(0).x)
            BinWrite.Put(fs, NodeA(0).y)
            BinWrite.Put(fs, NodeA(0).z)
            FileUtilities.BinaryWrite(fs, BFILE_NODEA2, NodeA(1).x)
            BinWrite.Put(fs, NodeA(1).y)
            BinWrite.Put(fs, NodeA(1).z)
        End If

        If NodeB IsNot Nothing Then
            FileUtilities.BinaryWrite(fs, BFILE_NODEB1, NodeB(0).x)
            BinWrite.Put(fs, NodeB(0).y)
            BinWrite.Put(fs, NodeB(0).z)
            FileUtilities.BinaryWrite(fs, BFILE_NODEB2, NodeB(1).x)
            BinWrite.Put(fs, NodeB(1).y)
            BinWrite.Put(fs, NodeB(1).z)
        End If

        FileUtilities.BinaryWrite(fs, BFILE_NPOINTLOAD, nPointLoad)


        ' Each point load is its own block; a missing one is written as an empty bracket pair so
        ' the count written above still matches the number of blocks.
        For i = 0 To nPointLoad - 1
            If PointLoad(i) IsNot Nothing Then
                PointLoad(i).Serialize(fs)
            Else
                FileUtilities.BDataFileBracketAdd(fs)
                FileUtilities.BDataFileBracketClose(fs)
            End If
        Next

        FileUtilities.BinaryWrite(fs, BFILE_ISPROFILE, IsProfile)
        FileUtilities.BinaryWrite(fs, BFILE_ISRELATIVE, IsRelative)
        FileUtilities.BinaryWrite(fs, BFILE_WALLINDEX, WallIndex)


        ' -1 means no master; the reader builds a master only when the stored value is above -1.
        If LineFondationMaster Is Nothing Then
            FileUtilities.BinaryWrite(fs, BFILE_LineFoundationMasterID, -1)
        Else
            FileUtilities.BinaryWrite(fs, BFILE_LineFoundationMasterID, LineFondationMaster.Id)
        End If

        FileUtilities.BDataFileBracketClose(fs)

    End Sub
    ''' <summary>
    ''' Reads tagged fields in any order until the closing bracket, then reads one more code, sets
    ''' the tree label and rebuilds derived state. Wall must precede Trace, because the trace index
    ''' is looked up in the wall's traces; Serialize writes them in that order.
    ''' </summary>
    Public Overloads Sub inSerialize(ByVal nfile As IO.FileStream)
        Dim code As Byte
        Dim i As Integer

        ' Defaults, so missing plan-point tags leave zeros.
        p0 = New TDBPoint(0.0F, 0.0F, 0.0F, False)
        p1 = New TDBPoint(0.0F, 0.0F, 0.0F, False)

        ReDim Node(1)

        FileUtilities.BFileCheckAdd(nfile)

        Do
            code = BinRead.GetCode(nfile)

            Select Case code
                Case BFILE_THIRDPARTYDATA
                    GoTo L1

                Case FileUtilities.BDATAFILE_BRACKET_CLOSE
                    Exit Do

                Case BFILE_ID
                    Id = BinRead.GetInteger(nfile)

                Case BFILE_NAME
                    Name = BinRead.GetString(nfile, False)

                Case BFILE_LineFoundationMasterID
                    Dim masterId As Integer = BinRead.GetInteger(nfile)
                    ' The placeholder carries only the Id and is a new object, not the foundation
                    ' that has that Id.
                    If masterId > -1 Then
                        LineFondationMaster = New LineFoundation(Model)
                        LineFondationMaster.Id = masterId
                    End If


                Case BFILE_WALL
                    Wall = Model.Elements.Walls.WallCollection(BinRead.GetInteger(nfile))
                Case BFILE_FORMAT
                    ' The stored value is read and discarded. The element takes the first pastable
                    ' template, and a default line template is added first when the list is empty.
                    BinRead.GetInteger(nfile)

                    If Model.Elements.FoundationTemplates.Count = 0 Then
                        Model.Elements.FoundationTemplates.Add(New FoundationTemplate(Language.GetFromDictionary("ModelInfo", "ModelInfo_Msg085"), Model, "", "", False, FoundationTemplate.FoundationShapeEnum.Line))
                    End If

                    Format = Model.Elements.FoundationTemplates.PastableFormatCollection(0)

                Case BFILE_FFORMAT
                    Format = Model.Elements.FoundationTemplates.PastableFormatCollection(BinRead.GetInteger(nfile))

                ' nNodes follows the last node tag read; Serialize writes NODE1 before NODE2, so a
                ' complete record ends with 2.
                Case BFILE_NODE1
                    i = BinRead.GetInteger(nfile)
                    Node(0) = Model.Elements.Nodes.NodeCollection(i)
                    nNodes = 1

                Case BFILE_NODE2
                    i = BinRead.GetInteger(nfile)
                    Node(1) = Model.Elements.Nodes.NodeCollection(i)
                    nNodes = 2

                Case BFILE_P1X
                    p0.x = BinRead.GetSingle(nfile)

                Case BFILE_P1Y
                    p0.y = BinRead.GetSingle(nfile)

                Case BFILE_P2X
                    p1.x = BinRead.GetSingle(nfile)

                Case BFILE_P2Y
                    p1.y = BinRead.GetSingle(nfile)

                Case BFILE_TRACE
                    i = BinRead.GetInteger(nfile)

                    ' An index past the wall's traces leaves Trace unset and moves on to the next
                    ' tag.
                    If Wall.Traces.Count > i Then
                        Trace = Wall.Traces.TraceCollection(i)
                    Else
                        Continue Do
                    End If

                Case BFILE_COMPUTATIONALNODE1
                    ReDim ComputationalNode(1)

                    i = BinRead.GetInteger(nfile)

                Case BFILE_COMPUTATIONALNODE2
                    i = BinRead.GetInteger(nfile)

                Case BFILE_NODEA1
                    ReDim NodeA(1)

                    Dim X As Single = BinRead.GetSingle(nfile)
                    Dim Y As Single = BinRead.GetSingle(nfile)
                    Dim Z As Single = BinRead.GetSingle(nfile)
                    NodeA(0) = New Vector3F(X, Y, Z)

                Case BFILE_NODEA2
                    Dim X As Single = BinRead.GetSingle(nfile)
                    Dim Y As Single = BinRead.GetSingle(nfile)
                    Dim Z As Single = BinRead.GetSingle(nfile)
                    NodeA(1) = New Vector3F(X, Y, Z)


                Case BFILE_NODEB1
                    ReDim NodeB(1)

                    Dim X As Single = BinRead.GetSingle(nfile)
                    Dim Y As Single = BinRead.GetSingle(nfile)
                    Dim Z As Single = BinRead.GetSingle(nfile)
                    NodeB(0) = New Vector3F(X, Y, Z)

                Case BFILE_NODEB2
                    Dim X As Single = BinRead.GetSingle(nfile)
                    Dim Y As Single = BinRead.GetSingle(nfile)
                    Dim Z As Single = BinRead.GetSingle(nfile)
                    NodeB(1) = New Vector3F(X, Y, Z)

                Case BFILE_NPOINTLOAD
                    nPointLoad = BinRead.GetInteger(nfile)
                    'Add the coordinate vectors
                    For i = 0 To nPointLoad - 1
                        ' Each point load sits in its own bracket, checked here before the stream
                        ' is handed to the new PointLoad.
                        FileUtilities.BFileCheckAdd(nfile)
                        PointLoad.Add(New PointLoad(Model))
                        PointLoad.Last.inSerialize(nfile)
                    Next

                Case BFILE_INTERPOLATED
                    ' Read and discarded to keep the stream aligned.
                    BinRead.GetBoolean(nfile)
                Case BFILE_ISPROFILE
                    IsProfile = BinRead.GetBoolean(nfile)

                Case BFILE_ISRELATIVE
                    IsRelative = BinRead.GetBoolean(nfile)

                Case BFILE_WALLINDEX
                    WallIndex = BinRead.GetInteger(nfile)


                Case Else
                    ' The third-party tag and any unhandled tag both jump to L1, which raises
                    ' runtime error 200 and leaves the element partly filled.
                    GoTo L1

            End Select

        Loop

        BinRead.GetCode(nfile)


        TreeNode.Text = ElementName


        postInSerialize()
        Exit Sub


L1:     'Error handler
        Error 200


    End Sub

    ''' <param name="norm">ortogonal direction to . If not null then intersection between 
    ''' the surface which are along this direction (Is effective with Plumbing=TopPoint)</param>
    Public Overrides Sub SetGeometricNodes(ByVal norm As Vector3F)
        'NodeA: Low Panel Face ---->   Geometrical Node: left Node
        'NodeB: High Panel Face ---->  Geometrical Node: right Node

        ReDim NodeA(0 To nNodes - 1)
        ' Both arrays are sized to nNodes, while Serialize writes only entries 0 and 1. Both face
        ' offsets are passed as zero.
        ReDim NodeB(0 To nNodes - 1)


        Dim deltafi As Single = 0.0
        Dim deltafs As Single = 0.0

        For i = 0 To nNodes - 1
            NodeA(i) = Model.ProjectNode(Node(i).GetAsVector3F, Trace, Wall.GetReferenceSystem.DirX, norm, Model.ProjectOnType.FaceA, deltafi)
            NodeB(i) = Model.ProjectNode(Node(i).GetAsVector3F, Trace, Wall.GetReferenceSystem.DirX, norm, Model.ProjectOnType.FaceB, deltafs)
        Next

    End Sub

    ''' <summary>
    ''' Both points take the trace's pt1.y, so p0 and p1 differ only in x.
    ''' </summary>
    Public Sub SetWBPoint()
        p0 = New TDBPoint(Trace.pt1.x, Trace.pt1.y, 0.0F, False)
        p1 = New TDBPoint(Trace.pt2.x, Trace.pt1.y, 0.0F, False)
    End Sub


    ''' <summary>
    ''' Without a main reference system, or when Recalc is set, x runs along the node pair and z is
    ''' the surface's global Z (the wall's unless w is given). y completes a right-hand triad.
    ''' Otherwise the main reference system's axes are copied. Because the parameters are ByRef, the
    ''' caller's y variable is replaced by the new triad vector.
    ''' </summary>
    Public Sub ComputeDirection(ByRef x As Vector3F, _
                                   ByRef y As Vector3F, _
                                   ByRef z As Vector3F, _
                                    Optional ByVal Recalc As Boolean = False, _
                                    Optional ByVal w As Surface = Nothing)

        If MainReferenceSystem Is Nothing Or Recalc Then

            If w Is Nothing Then
                w = Wall
            End If

            ' With a zero angle RotateAbout leaves yH and zH unchanged, so y and z end up as
            ' (0,1,0) and (0,0,1) converted through x, y, z.
            Dim angle As Single = UtilBase.ToRad(0.0!)

            UtilModel.AssignVector(x, Node(1), Node(0)).Normalize()


            z.Assign(w.GetReferenceSystem.GlobalZ).Normalize() 'Axis-Z in global reference system


            'x is generic in the horizontal plane (x,y) 
            y = UtilBase.RightHandTriad(z, x)


            'Recall: Vertical ref. system (-z orientation along the wall, +y the same as the wall, +x horizontal (applied if the only wall is horizontal))
            Dim yH As Vector3F = New Vector3F(0.0F, 1.0F, 0.0F)
            Dim zH As Vector3F = New Vector3F(0.0F, 0.0F, 1.0F)


            'Rotates by angle about the horizontal ref.system xH

            yH.RotateAbout(Vector3F.AxisSpecification.X, angle).ConvertDispTo(x, y, z)
            zH.RotateAbout(Vector3F.AxisSpecification.X, angle).ConvertDispTo(x, y, z)

            y.Assign(yH)
            z.Assign(zH)
        Else
            x.Assign(MainReferenceSystem.GlobalX)
            y.Assign(MainReferenceSystem.GlobalY)
            z.Assign(MainReferenceSystem.GlobalZ)
        End If

    End Sub

    ''' <summary>
    ''' Returns the transverse shift that aligns the section with the trace. Left plumbing brings
    ''' the leftmost top x to zero, right plumbing the rightmost, and middle gives no shift: a top
    ''' edge from -25 to 25 gives 25 or -25. A rigid restraint sets both sides to -Trace.DeltaModel,
    ''' so the shift becomes DeltaModel. The result is 0 without a trace, in the computational view,
    ''' or for other plumbing values, since the function then ends without a Return.
    ''' </summary>
    Private Function ComputeDeltaPlumbing() As Single
        Dim XS1, XS2 As Single
        Dim s As Section

        s = Format.GetSection
        XS1 = s.GetMinXMaxY
        XS2 = s.GetMaxXMaxY


        If Not Model.ShowComputationalModel Then

            If Trace Is Nothing Then
                Return 0.0F
            End If

            If Format.FoundationType = FoundationTemplate.FoundationTypeEnum.RigidRestraint Then
                XS1 = -Trace.DeltaModel
                XS2 = -Trace.DeltaModel
            End If


            Select Case Trace.Plumbing
                Case TDBDrawingTool.PlumbingType.LeftOrInternal
                    Return -XS1
                Case TDBDrawingTool.PlumbingType.RightOrExternal
                    Return -XS2
                Case TDBDrawingTool.PlumbingType.Middle
                    Return 0.0F
            End Select
        End If

    End Function


    ''' <summary>
    ''' Must run before AddSegment or GetMinSegment.
    ''' </summary>
    Public Sub InitSegments()
        RestraintSegments = New RestraintSegmentCollection
    End Sub

    Public Sub AddSegment(ByVal cn0 As Node, ByVal cn1 As Node, ByVal n0 As Node, ByVal n1 As Node)
        RestraintSegments.Add(New RestraintSegment(Me, cn0, cn1, n0, n1))
    End Sub


    ''' <summary>
    ''' Returns the unmarked segment with the smallest GetMinX and marks it, so repeated calls yield
    ''' segments in ascending order and Nothing once all are marked. Because the comparison is
    ''' strict, ties keep the earliest segment in the collection.
    ''' </summary>
    Public Function GetMinSegment() As RestraintSegment
        Dim first As Boolean = True
        Dim c As Single
        Dim min As RestraintSegment = Nothing

        For Each t As RestraintSegment In RestraintSegments
            If Not t.marked Then
                If first Then
                    c = t.GetMinX
                    min = t
                    first = False
                Else
                    If t.GetMinX < c Then
                        c = t.GetMinX
                        min = t
                    End If
                End If
            End If
        Next

        If min IsNot Nothing Then min.marked = True
        Return min

    End Function
    ''' <summary>
    ''' Uses the computational nodes, which must be set; GetLength below uses the geometric nodes.
    ''' </summary>
    Public Function GetLen() As Single
        Return UtilModel.DistanceBetween(ComputationalNode(0), ComputationalNode(1))
    End Function

    Public Function GetLength() As Single
        Return UtilModel.DistanceBetween(Node(0), Node(1))
    End Function

    ''' <summary>
    ''' Adds a textured plane from the first node to the second node lowered by deep, with b and h
    ''' passed as texture size. The bitmap is uploaded to the view's device in the managed pool.
    ''' </summary>
    Public Sub AddCustomPlane(ByVal img As Bitmap, _
                                  ByVal deep As Single, _
                                  ByVal b As Single, ByVal h As Single)
        Dim cp As dxi.TextureWithScale

        If CustomPlanes Is Nothing Then
            CustomPlanes = New CustomPlaneCollection
        End If

        cp = New TextureWithScale(Texture.FromBitmap(Model.UI.DXView.device, img, Usage.None, Pool.Managed), b, h, 0, 0, False)

        CustomPlanes.Add(New CustomPlane(Model, Node(0).GetAsVector3F, New Vector3F(Node(1).x, Node(1).y, Node(1).z - deep), cp))

    End Sub

    ''' <summary>
    ''' Gives the contact width: the template's value when positive. Otherwise it sums thickness
    ''' times width of this trace's panels and bodies that have two nodes within 5 of the first
    ''' node's level.
    ''' </summary>
    Public Function GetGeoBContact() As Single
        Dim f As Panel
        Dim cb As Body
        Dim bContact As Single
        Dim deltaz As Single

        'Determina trave contro-terra dal formato della fondazione
        If Format IsNot Nothing Then
            bContact = Format.GetBContact()
        Else
            bContact = 0.0
        End If

        ' The small threshold treats zero and near-zero template values as unset.
        If bContact > 0.0000001 Then Return bContact

        deltaz = 5.0F
        bContact = 0.0
        For Each f In Wall.Elements.Panels
            If f.Trace Is Trace Then
                If f.HasTwoNodesAtLevel(Node(0).z, deltaz) Then
                    bContact = bContact + f.GetThickness * f.GetB()
                End If
            End If
        Next

        For Each cb In Wall.Elements.Bodies
            If cb.Trace Is Trace Then
                If cb.HasTwoNodesAtLevel(Node(0).z, deltaz) Then
                    bContact = bContact + cb.GetThickness * cb.GetBaseLenght(MinZ)
                End If
            End If
        Next


        ' With nothing found the trace format's thickness is used; otherwise the summed area is
        ' averaged over the trace length. Panels of 30 by 200 and 30 by 100 on a 300 trace give
        ' 9000 / 300 = 30.
        If bContact = 0.0 AndAlso Trace.Format IsNot Nothing Then
            Return Trace.Format.Thickness
        Else
            Return bContact / Trace.Len
        End If
    End Function

    ''' <summary>
    ''' Length-weighted mean over all foundations on the wall sharing this master: 30 over 400 and
    ''' 50 over 100 give (12000 + 5000) / 500 = 34. Without a master it equals GetGeoBContact.
    ''' </summary>
    Public Function GetGeoBContactMaster() As Single
        If LineFondationMaster Is Nothing Then
            Return GetGeoBContact()
        Else
            Dim bc As Single = 0.0
            For Each tr As Trace In Wall.Traces
                If tr.Foundation IsNot Nothing AndAlso tr.Foundation.LineFondationMaster Is LineFondationMaster Then
                    bc = bc + tr.Foundation.GetGeoBContact * tr.Foundation.GetLength
                End If
            Next
            Return bc / GetTotalLength()
        End If
    End Function


    ''' <summary>
    ''' Sums the lengths of all foundations on the wall sharing this master; without a master it is
    ''' this element's own length.
    ''' </summary>
    Public Function GetTotalLength() As Single
        If LineFondationMaster IsNot Nothing Then
            Dim f As Single = 0.0F
            For Each tr As Trace In Wall.Traces
                If tr.Foundation IsNot Nothing AndAlso tr.Foundation.LineFondationMaster Is LineFondationMaster Then
                    f = f + tr.Foundation.GetLength()
                End If
            Next
            Return f
        Else
            Return GetLength()
        End If
    End Function

    ''' <summary>
    ''' A master with Id 5 whose wall also has foundations 6 and 9 under it gives "5+6+9"; any other
    ''' foundation gives just its own Id.
    ''' </summary>
    Public Function GetNameFoundation() As String
        Dim foundationName As String = id_.ToString 'nome con cui verrà scritta la fondazione

        If IsLFMaster() Then
            For Each tr As Trace In Wall.Traces
                If tr.Foundation IsNot Nothing AndAlso tr.Foundation.LineFondationMaster Is Me AndAlso tr.Foundation IsNot Me Then
                    foundationName &= "+" & tr.Foundation.Id.ToString
                End If
            Next
        End If
        Return foundationName
    End Function

    Public Overrides Property Id() As Integer
        Get
            Return id_
        End Get
        Set(ByVal value As Integer)
            id_ = value
        End Set
    End Property

    ''' <summary>
    ''' Lowest node z; Node(0) must exist.
    ''' </summary>
    Public Function MinZ() As Single
        Dim Min As Single = Node(0).z
        For i = 1 To nNodes - 1
            If Node(i).z < Min Then Min = Node(i).z
        Next
        Return Min
    End Function

    ''' <summary>
    ''' True only when the master reference is this very object.
    ''' </summary>
    Public Function IsLFMaster() As Boolean
        If LineFondationMaster IsNot Nothing AndAlso LineFondationMaster Is Me Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' The argument is not used; Format must be set, since its ToString forms the label.
    ''' </summary>
    Public Function GetUndoInfo(ByVal PreFilteringContext As BaseMain.PreFilterContextEnum) As String
        Return "Fondazione - " + Format.ToString()
    End Function
End Class
