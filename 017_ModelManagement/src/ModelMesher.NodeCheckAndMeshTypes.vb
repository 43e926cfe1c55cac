' Builds per-direction data on the nodes flagged for checking, and declares small types for mesh
' conditioning. UpdateNodeToCheck walks the model's computational nodes. At each node it collects
' the distinct directions of the non-column rectangular RC frames that meet there. For each
' direction index it then fills parallel arrays on the node: frames in that direction, panels in
' that direction, a status, a re-linked reinforcement template and refreshed FRP data. All of
' these arrays are indexed by the position of the direction in listaDir. tratto and Intersection
' are plain holders that pair node indices, flags and regions with an intersection point and
' distance.
Imports _3DMCore
Imports BaseLyr
Imports System.Drawing
Imports lang3dm
Imports LicenseManagement


Partial Public Class ModelMesher

    ''' <summary>
    ''' Rebuilds the direction data on every call. NodeInDirSelected is the exception: it is only
    ''' allocated when it is Nothing, so earlier selections survive, and it keeps its old length if
    ''' the number of directions changes.
    ''' </summary>
    Public Shared Sub UpdateNodeToCheck(ByVal model As Model)
        ' Two directions count as the same when their absolute scalar product is within 1e-5 of 1,
        ' so parallel and opposite beams collapse into one entry.
        Dim toleranceDir As Single = 0.00001
        For Each currentNode As Node In model.Elements.ComputationalNodes
            If Not currentNode.IsNodeToCheck Then Continue For
            If currentNode.Elements Is Nothing Then Continue For
            ' The first pass only gathers the distinct beam directions; columns are skipped here
            ' because they add no horizontal direction.
            currentNode.listaDir = New List(Of Vector3F)
            For Each el As Object In currentNode.Elements
                If TypeOf el Is Frame Then
                    Dim fr As Frame = CType(el, Frame)
                    If Not fr.IsRectangularSectionRC() Then Continue For
                    If Not fr.Column Then
                        ' CalculateDirection is called before MainReferenceSystem.GlobalX is read,
                        ' here and in the second pass.
                        fr.CalculateDirection(Nothing)
                        Dim dir As Vector3F = fr.MainReferenceSystem.GlobalX
                        ' For beams along (1,0,0), (-1,0,0) and (0,1,0): the second gives |−1| = 1
                        ' and 1 − 1 = 0, below the tolerance, so it is skipped. The third gives 0
                        ' and 1 − 0 = 1, so it is added, and listaDir ends with two entries. This
                        ' pass uses ScalarProduct2D, while the second pass uses ScalarProduct.
                        If currentNode.listaDir.Where(Function(f) Math.Abs(1 - Math.Abs(f.ScalarProduct2D(dir))) < toleranceDir).Select(Function(x) x).Count = 0 Then
                            currentNode.listaDir.Add(dir)
                        End If
                    End If
                End If
            Next
            ' listaFramesInDir has upper bound listaDir.Count while the other two arrays use Count
            ' − 1; the loop below fills indices 0 to Count − 1. With no directions, the loop body
            ' never runs.
            currentNode.listaFramesInDir = New List(Of Frame)(currentNode.listaDir.Count) {}
            currentNode.listaPanelsInDir = New List(Of Panel)(currentNode.listaDir.Count - 1) {}
            currentNode.StatusNode = New Node.StatusNodeEnum(currentNode.listaDir.Count - 1) {}
            If currentNode.NodeInDirSelected Is Nothing Then
                ReDim currentNode.NodeInDirSelected(currentNode.listaDir.Count - 1)
                currentNode.NodeInDirSelected.Initialize()
            End If
            ' The second pass assigns elements to each direction found above.
            For i As Integer = 0 To currentNode.listaDir.Count - 1
                Dim dir As Vector3F = currentNode.listaDir(i)
                currentNode.listaFramesInDir(i) = New List(Of Frame)
                For Each el As Object In currentNode.Elements
                    If TypeOf el Is Frame Then
                        Dim fr As Frame = CType(el, Frame)
                        If Not fr.IsRectangularSectionRC() Then Continue For
                        ' Columns are not compared with dir, so every qualifying column appears in
                        ' every direction's list.
                        If fr.Column Then
                            currentNode.listaFramesInDir(i).Add(fr)
                        Else
                            fr.CalculateDirection(Nothing)
                            Dim frDir = fr.MainReferenceSystem.GlobalX
                            If Math.Abs(1 - (Math.Abs(frDir.ScalarProduct(dir)))) < toleranceDir Then currentNode.listaFramesInDir(i).Add(fr)
                        End If

                    End If
                Next
                ' Panels are only collected when InteractingNode has a True entry at index i;
                ' otherwise listaPanelsInDir(i) stays Nothing.
                If (Not currentNode.InteractingNode Is Nothing) AndAlso currentNode.InteractingNode.Count > i AndAlso currentNode.InteractingNode(i) Then
                    currentNode.listaPanelsInDir(i) = New List(Of Panel)
                    For Each el As Object In currentNode.Elements
                        If TypeOf el Is Panel Then
                            Dim pn As Panel = CType(el, Panel)
                            ' A panel must not rise above the node, and its normal must be
                            ' perpendicular to dir within 0.001, meaning dir lies in the panel's
                            ' plane. For dir (1,0,0), a wall with normal (0,1,0) gives 0 and
                            ' passes, while one with normal (1,0,0) gives 1 and is rejected.
                            If pn.ComputationalMaxZ <= currentNode.z Then
                                If Math.Abs(pn.Normal.ScalarProduct(dir)) < 0.001 Then
                                    ' The panel qualifies if any one of its interfaces links to a
                                    ' non-column rectangular RC frame; Exit For stops after the
                                    ' first match so the panel is added at most once per
                                    ' direction.
                                    For Each inter As InterfaceEdge In pn.Interfaces
                                        If Not inter.Interf.FrameInteraction Is Nothing AndAlso Not inter.Interf.FrameInteraction.Column AndAlso inter.Interf.FrameInteraction.IsRectangularSectionRC Then

                                            currentNode.listaPanelsInDir(i).Add(pn)
                                            Exit For
                                        End If
                                    Next
                                End If
                            End If
                        End If
                    Next
                End If
                ' Status is reset to None for every direction on each call.
                currentNode.StatusNode(i) = Node.StatusNodeEnum.None
                If currentNode.ReinforcementNodeLista.Count > i Then
                    ' Replaces the stored reinforcement with the model's template of the same
                    ' name, so the node points at the instance held by the model's template
                    ' collection. Entries that are Nothing, unnamed or named "None" are left as
                    ' they are.
                    If Not currentNode.ReinforcementNodeLista(i) Is Nothing AndAlso currentNode.ReinforcementNodeLista(i).Name IsNot Nothing AndAlso currentNode.ReinforcementNodeLista(i).Name <> "None" Then currentNode.ReinforcementNodeLista(i) = model.Elements.ReinforcementNodeTemplates.FindByName(currentNode.ReinforcementNodeLista(i).Name)
                End If
                ' FRP data for this direction is rebound to a new NodeInteractingInDir built from
                ' this node and index i.
                If (currentNode.listaInteractingFRPData IsNot Nothing) AndAlso Not currentNode.listaInteractingFRPData(i) Is Nothing Then currentNode.listaInteractingFRPData(i).SetData(New Node.NodeInteractingInDir(currentNode, i))
            Next
        Next
    End Sub


#Region "Mesh Conditioning SubRoutines"

    Public Class tratto
        Private _nodeI As Integer
        Private _nodeJ As Integer
        Private _isLimit As Boolean
        Private _isOpening As Boolean
        Private _isMeshConditioner As Boolean
        Private _gamma As Single
        Private _opening As TDBGeometryRegion = Nothing
        Private _meshConditioner As TDBGeometryRegion = Nothing
        Public Property Opening As TDBGeometryRegion
            Get
                Return _opening
            End Get
            Set(value As TDBGeometryRegion)
                _opening = value
            End Set
        End Property
        Public Property MeshConditioner As TDBGeometryRegion
            Get
                Return _meshConditioner
            End Get
            Set(value As TDBGeometryRegion)
                _meshConditioner = value
            End Set
        End Property
        Public Property IsOpening As Boolean
            Get
                Return _isOpening
            End Get
            Set(value As Boolean)
                _isOpening = value
            End Set
        End Property
        Public Property IsMeshConditioner As Boolean
            Get
                Return _isMeshConditioner
            End Get
            Set(value As Boolean)
                _isMeshConditioner = value
            End Set
        End Property
        Public Property Gamma As Single
            Get
                Return _gamma
            End Get
            Set(value As Single)
                _gamma = value
            End Set
        End Property
        Public Property NodeJ As Integer
            Get
                Return _nodeJ
            End Get
            Set(value As Integer)
                _nodeJ = value
            End Set
        End Property
        Public Property NodeI As Integer
            Get
                Return _nodeI
            End Get
            Set(value As Integer)
                _nodeI = value
            End Set
        End Property
        Public Property IsLimit As Boolean
            Get
                Return _isLimit
            End Get
            Set(value As Boolean)
                _isLimit = value
            End Set
        End Property
        ''' <summary>
        ''' By default a tratto is not a limit, not an opening and not a mesh conditioner, and it
        ''' has no regions.
        ''' </summary>
        Public Sub New(ByVal nodoI As Integer, ByVal nodoJ As Integer, ByVal Gamma As Single, Optional ByVal IsLimit As Boolean = False, Optional ByVal IsOpening As Boolean = False, Optional ByVal op As TDBGeometryRegion = Nothing, Optional ByVal IsMeshConditioner As Boolean = False, Optional ByVal meshCond As TDBGeometryRegion = Nothing)
            _nodeI = nodoI
            _nodeJ = nodoJ
            _isOpening = IsOpening
            _isMeshConditioner = IsMeshConditioner
            _opening = op
            _meshConditioner = meshCond
            _isLimit = IsLimit
            _gamma = Gamma
        End Sub
        ''' <summary>
        ''' Only the indices, IsLimit and IsOpening are printed; gamma and the mesh-conditioner
        ''' state are left out.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return "NodeI=" + _nodeI.ToString + ", NodeJ=" + _nodeJ.ToString + ", IsLimit=" + _isLimit.ToString + ", IsOpening=" + _isOpening.ToString
        End Function
    End Class
    ''' <summary>
    ''' Ties a tratto to the point where it is crossed and a signed distance to that point.
    ''' </summary>
    Private Class Intersection
        Private _distance As Single
        Private _tratto As tratto
        Private _point As Vector3F
        Public Property Distance As Single
            Get
                Return _distance
            End Get
            Set(value As Single)
                _distance = value
            End Set
        End Property
        Public Property Tratto As tratto
            Get
                Return _tratto
            End Get
            Set(value As tratto)
                _tratto = value
            End Set
        End Property
        Public Property Point As Vector3F
            Get
                Return _point
            End Get
            Set(value As Vector3F)
                _point = value
            End Set
        End Property
        Public Sub New(ByVal Tratto As tratto, ByVal Point As Vector3F, ByVal Distance As Single)
            _tratto = Tratto
            _point = Point
            ' Distances within 0.01 of zero are stored as exactly 0: for example, 0.004 or −0.009
            ' become 0, while 0.02 is kept.
            If Math.Abs(Distance) < 0.01 Then Distance = 0.0F
            _distance = Distance
        End Sub
    End Class

#End Region

#Region " Class LocationEnum "
    ''' <summary>
    ''' Members take 0 to 3 in order, so right = 1, top = 2 and bottom = 3 follow from implicit
    ''' increment.
    ''' </summary>
    Public Enum LocationEnum As Integer

        left = 0
        right
        top
        bottom

    End Enum
#End Region

#Region "Class MetodoMaschiEnum"
    ''' <summary>
    ''' Values start at 1, so the default value 0 of this enum matches none of the named members.
    ''' </summary>
    Public Enum MetodoMaschiEnum
        MetodoA = 1
        MetodoB = 2
        MetodoC = 3
        MetodoD = 4
    End Enum
#End Region

End Class

''' <summary>
''' ModelMove declares no members.
''' </summary>
Public Class ModelMove

End Class
