' Represents a wall surface. After the Surface base constructor, and only when a tree node is
' given, it adds child nodes whose labels depend on ModelIndex being 0 or not and on the execution
' mode. It then creates the per-wall collections for floor levels, traces, mesh links, divider
' lines, point loads and reference lines. The four Get methods scan both end points of every trace
' to give the wall's extent in x and y.
Imports System.Math
Imports System.Windows.Forms

Imports BaseLyr
Imports BaseLyr.BaseMain
Imports BaseLyr.UtilBase
Imports dxi.MathUtilities

Imports lang3dm.Language

Public Class Wall

    Inherits Surface

    Public Sub New(ByVal id1 As Integer, ByVal mo As Model, ByVal idx As Integer, ByVal tn As TreeNode, ByVal mi As MenuItem)

        MyBase.New(id1, mo, idx, tn, mi)

        '   creo i treenode relativi ad una parete
        '   a seconda che sia la prima parete o la seconda
        '   visualizzo una voce diversa nel PropertyTree
        If Not tn Is Nothing Then

            If Me.ModelIndex = 0 Then
                Me.TreeNodePanels = tn.Nodes.Add(GetFromDictionary("Wall", "Wall_Msg001"))
                Me.TreeNodePanels.Tag = New TreeNodeTag("Wall", "Wall_Msg001", "", Nothing, "")
                ' Every node here uses image indexes 7 and 8 for the normal and selected state,
                ' the same pair the Vault nodes use.
                Me.TreeNodePanels.ImageIndex = 7
                Me.TreeNodePanels.SelectedImageIndex = 8
            Else
                Me.TreeNodePanels = tn.Nodes.Add(GetFromDictionary("Wall", "Wall_Msg002"))
                Me.TreeNodePanels.Tag = New TreeNodeTag("Wall", "Wall_Msg002", "", Nothing, "")
                Me.TreeNodePanels.ImageIndex = 7
                Me.TreeNodePanels.SelectedImageIndex = 8
            End If

            If Me.ModelIndex = 0 Then
                Me.TreeNodeQuads = tn.Nodes.Add(GetFromDictionary("Wall", "Wall_Msg003"))
                Me.TreeNodeQuads.Tag = New TreeNodeTag("Wall", "Wall_Msg003", "", Nothing, "")
                Me.TreeNodeQuads.ImageIndex = 7
                Me.TreeNodeQuads.SelectedImageIndex = 8
            Else
                Me.TreeNodeQuads = tn.Nodes.Add(GetFromDictionary("Wall", "Wall_Msg004"))
                Me.TreeNodeQuads.Tag = New TreeNodeTag("Wall", "Wall_Msg004", "", Nothing, "")
                Me.TreeNodeQuads.ImageIndex = 7
                Me.TreeNodeQuads.SelectedImageIndex = 8
            End If

            If Me.ModelIndex = 0 Then
                Me.TreeNodeVertexes = tn.Nodes.Add(GetFromDictionary("Wall", "Wall_Msg005"))
                Me.TreeNodeVertexes.Tag = New TreeNodeTag("Wall", "Wall_Msg005", "", Nothing, "")
                Me.TreeNodeVertexes.ImageIndex = 7
                Me.TreeNodeVertexes.SelectedImageIndex = 8
            Else
                Me.TreeNodeVertexes = tn.Nodes.Add(GetFromDictionary("Wall", "Wall_Msg006"))
                Me.TreeNodeVertexes.Tag = New TreeNodeTag("Wall", "Wall_Msg006", "", Nothing, "")
                Me.TreeNodeVertexes.ImageIndex = 7
                Me.TreeNodeVertexes.SelectedImageIndex = 8
            End If

            ' Frames, foundations, restraints and interfaces get the same label whatever the
            ' ModelIndex.
            Me.TreeNodeFrames = tn.Nodes.Add(GetFromDictionary("Wall", "Wall_Msg007"))
            Me.TreeNodeFrames.Tag = New TreeNodeTag("Wall", "Wall_Msg007", "", Nothing, "")
            Me.TreeNodeFrames.ImageIndex = 7
            Me.TreeNodeFrames.SelectedImageIndex = 8

            If Me.ModelIndex = 0 Then
                ' Pilasters appear only under the ModelIndex 0 wall; for other indexes
                ' TreeNodePilasters is not assigned here.
                Me.TreeNodePilasters = tn.Nodes.Add(GetFromDictionary("Wall", "Wall_Msg008"))
                Me.TreeNodePilasters.Tag = New TreeNodeTag("Wall", "Wall_Msg008", "", Nothing, "")
                Me.TreeNodePilasters.ImageIndex = 7
                Me.TreeNodePilasters.SelectedImageIndex = 8
            End If

            ' NLinks appears only outside standalone mode, with a fixed label and a Tag whose
            ' first argument is Nothing instead of a dictionary section.
            If ExecutionMode <> ExecutionModeType.Standalone Then
                Me.TreeNodeNLinks = tn.Nodes.Add("NLinks")
                Me.TreeNodeNLinks.Tag = New TreeNodeTag(Nothing, "NLinks", "", Nothing, "")
                Me.TreeNodeNLinks.ImageIndex = 7
                Me.TreeNodeNLinks.SelectedImageIndex = 8
            End If

            Me.TreeNodeFoundations = tn.Nodes.Add(GetFromDictionary("Wall", "Wall_Msg009"))
            Me.TreeNodeFoundations.Tag = New TreeNodeTag("Wall", "Wall_Msg009", "", Nothing, "")
            Me.TreeNodeFoundations.ImageIndex = 7
            Me.TreeNodeFoundations.SelectedImageIndex = 8

            Me.TreeNodeRestraints = tn.Nodes.Add(GetFromDictionary("Wall", "Wall_Msg010"))
            Me.TreeNodeRestraints.Tag = New TreeNodeTag("Wall", "Wall_Msg010", "", Nothing, "")
            Me.TreeNodeRestraints.ImageIndex = 7
            Me.TreeNodeRestraints.SelectedImageIndex = 8

            Me.TreeNodeInterfaces = tn.Nodes.Add(GetFromDictionary("Wall", "Wall_Msg011"))
            Me.TreeNodeInterfaces.Tag = New TreeNodeTag("Wall", "Wall_Msg011", "", Nothing, "")
            Me.TreeNodeInterfaces.ImageIndex = 7
            Me.TreeNodeInterfaces.SelectedImageIndex = 8

            ' Outside standalone mode, only ModelIndex 0 gets a corners node and other indexes get
            ' Nothing explicitly. In standalone mode TreeNodeCorners is not assigned here.
            If ExecutionMode <> ExecutionModeType.Standalone Then
                If Me.ModelIndex = 0 Then
                    Me.TreeNodeCorners = tn.Nodes.Add(GetFromDictionary("Wall", "Wall_Msg012"))
                    Me.TreeNodeCorners.Tag = New TreeNodeTag("Wall", "Wall_Msg012", "", Nothing, "")
                    Me.TreeNodeCorners.ImageIndex = 7
                    Me.TreeNodeCorners.SelectedImageIndex = 8
                Else
                    Me.TreeNodeCorners = Nothing
                End If
            End If

        End If

        ' Runs whether or not tree nodes were created, so a wall built without a tree still gets
        ' its drawings, polygons and collections.
        Me.AttachedDrawings = New ElementAttachedDrawings(Me.model, Me)

        InitPolygons(Nothing, False)

        Me.FloorLevels = New FloorLevelCollection
        Me.Traces = New TraceCollection
        Me.StripsWallLinked = True

        Me.MeshLinks = New TDBMeshLinkCollection()  'all'interno della classe wall percè è dinamico
        Me.MeshDividerLines = New TDBMeshDividerLineCollection()  'all'interno della classe wall percè è dinamico
        ' PointLoads and ReferenceLines are set through MyBase, and each wall gets its own empty
        ' collection.
        MyBase.PointLoads = New TDBPointLoadCollection()
        MyBase.ReferenceLines = New TDBReferenceLineCollection()

        Me.IsToUpdate = True

    End Sub

    Public Overrides ReadOnly Property Type() As Integer
        Get
            Return Model.elemWall
        End Get
    End Property

    'torna il min tra le ascisse delle tracce
    Public Function GetMinX() As Single
        ' Starts from Single.MaxValue, so with no traces GetMinX returns MaxValue while GetMaxX
        ' returns MinValue, an inverted range callers must treat as empty. Example: one trace from
        ' (4, 1) to (2, 7) gives min x 2 and max x 4.
        Dim val As Single = Single.MaxValue
        For Each tr As Trace In Traces
            If tr.pt1.x < val Then val = tr.pt1.x
            If tr.pt2.x < val Then val = tr.pt2.x
        Next
        Return val
    End Function

    'torna il max tra le ascisse delle tracce
    Public Function GetMaxX() As Single
        ' Mirrors GetMinX: it starts from Single.MinValue and keeps the larger end-point abscissa.
        Dim val As Single = Single.MinValue
        For Each tr As Trace In Traces
            If tr.pt1.x > val Then val = tr.pt1.x
            If tr.pt2.x > val Then val = tr.pt2.x
        Next
        Return val
    End Function

    'torna il min tra le ordinate delle tracce
    Public Function GetMinY() As Single
        ' Same scan on ordinates; for the trace from (4, 1) to (2, 7) this returns 1.
        Dim val As Single = Single.MaxValue
        For Each tr As Trace In Traces
            If tr.pt1.y < val Then val = tr.pt1.y
            If tr.pt2.y < val Then val = tr.pt2.y
        Next
        Return val
    End Function

    'torna il max tra le ordinate delle tracce
    Public Function GetMaxY() As Single
        ' Returns 7 for that trace, or Single.MinValue when Traces is empty.
        Dim val As Single = Single.MinValue
        For Each tr As Trace In Traces
            If tr.pt1.y > val Then val = tr.pt1.y
            If tr.pt2.y > val Then val = tr.pt2.y
        Next
        Return val
    End Function

End Class
