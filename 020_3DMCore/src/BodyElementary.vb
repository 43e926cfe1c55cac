' Models one polygonal element of a Body as an ordered ring of shared Node objects, plus a subset
' of corner positions held in CornerIndex. Callers fill the ring with SetNodes. FindCornerNodes
' must then run before CalculateArea, the corner-edge geometry and the naming, because all of
' these read nCornerNodes and CornerIndex; SubstituteNode repeats that sequence itself. Edge i
' runs from Node(i) to Node(nxt(i)), and UpdateIntersections stores one collection of crossings
' with other walls' elements per edge, in that same order. BodyElementaryCollection is a typed
' list of these elements.
Imports lang3dm

Public Class BodyElementary
	Public Body As Body
	Public eIndex As Integer
	Public nNodes As Integer
	Public Node() As Node
	Public nCornerNodes As Integer
	''' <summary>
	''' Holds positions into Node, not model indices; with bounds 0 to 100 it fits at most 101
	''' corners.
	''' </summary>
	Public CornerIndex(100) As Integer
	Public Area As Single
	Public G As New BaseLyr.Vector3F(0, 0, 0)
	Public Texture As FloorTexture
	Public Intersections() As IntersectionCollection

	Public CornerEdgeToWall() As Surface
	Sub New()
	End Sub
	Sub New(ByVal b As Body)
		Body = b
	End Sub
	''' <summary>
	''' Copies the contiguous run nFrom..nTo of the body's nodes, so nFrom = 4 and nTo = 7 gives
	''' nNodes = 4; corners and area are not updated here.
	''' </summary>
	Sub SetNodes(ByVal e As Integer, ByVal nFrom As Integer, ByVal nTo As Integer)
		eIndex = e
		nNodes = nTo - nFrom + 1
		ReDim Node(nNodes - 1)
		For i As Integer = 0 To nNodes - 1
			Node(i) = Body.Node(nFrom + i)
		Next
	End Sub
	''' <summary>
	''' Takes the first n entries of arr as indices into the model's node collection rather than the
	''' body's.
	''' </summary>
	Sub SetNodes(ByVal e As Integer, ByVal n As Integer, ByVal arr() As Integer)
		eIndex = e
		nNodes = n
		ReDim Node(nNodes - 1)
		For i As Integer = 0 To nNodes - 1
			Node(i) = Body.Model.Elements.Nodes.NodeCollection(arr(i))
		Next
	End Sub
	Sub SubstituteNode(ByVal OldNode As Node, ByVal NewNode As Node)
		For i As Integer = 0 To nNodes - 1
			If Node(i) Is OldNode Then Node(i) = NewNode
		Next
		' Corners must be found again before the area, since CalculateArea reads CornerIndex.
		FindCornerNodes(Me)
		CalculateArea()
	End Sub
	Sub SetArea(ByVal a As Single, ByVal xg As Single, ByVal yg As Single, ByVal zg As Single)
		Area = a
		' Assign overwrites the existing centroid object in place instead of replacing it.
		G.Assign(xg, yg, zg)
	End Sub
	Sub CalculateArea()
		' Triangles and quadrilaterals go to dedicated overloads; any other corner count passes
		' copies of the corner positions as an array.
		Select Case nCornerNodes
			Case 3
				Dim na As BaseLyr.Vector3F = Node(CornerIndex(0)).GetAsVector3F
				Dim nb As BaseLyr.Vector3F = Node(CornerIndex(1)).GetAsVector3F
				Dim nc As BaseLyr.Vector3F = Node(CornerIndex(2)).GetAsVector3F
				Area = BaseLyr.UtilBase.Area(na, nb, nc)
				G.Assign(BaseLyr.UtilBase.GCentre(na, nb, nc))
			Case 4
				Dim na As BaseLyr.Vector3F = Node(CornerIndex(0)).GetAsVector3F
				Dim nb As BaseLyr.Vector3F = Node(CornerIndex(1)).GetAsVector3F
				Dim nc As BaseLyr.Vector3F = Node(CornerIndex(2)).GetAsVector3F
				Dim nd As BaseLyr.Vector3F = Node(CornerIndex(3)).GetAsVector3F
				Area = BaseLyr.UtilBase.Area(na, nb, nc, nd)
				G.Assign(BaseLyr.UtilBase.GCentre(na, nb, nc, nd))
			Case Else
				Dim nArr(nCornerNodes - 1) As BaseLyr.Vector3F
				For i As Integer = 0 To nCornerNodes - 1
					nArr(i) = New BaseLyr.Vector3F(Node(CornerIndex(i)).GetAsVector3F)
				Next
				Area = BaseLyr.UtilBase.Area(nCornerNodes, nArr)
				G.Assign(BaseLyr.UtilBase.GCentre(nCornerNodes, nArr))
		End Select
	End Sub
	''' <summary>
	''' Joins with "-" the ids of the nodes from this corner edge's first corner to the next corner,
	''' wrapping indices past the end; with six nodes and CornerIndex {1, 3, 5}, edge 2 runs over 5,
	''' 6 and 7 and is named from Node(5), Node(0) and Node(1).
	''' </summary>
	Function CornerEdgeName(ByVal ce As Integer) As String
		CornerEdgeName = Trim(Str(Node(FirstNodeInCornerEdge(ce)).id))
		For n As Integer = FirstNodeInCornerEdge(ce) + 1 To LastNodeInCornerEdge(ce)
			If n > nNodes - 1 Then
				CornerEdgeName = CornerEdgeName & "-" & Trim(Str(Node(n - nNodes).id))
			Else
				CornerEdgeName = CornerEdgeName & "-" & Trim(Str(Node(n).id))
			End If
		Next
	End Function
	Function nxt(ByVal i As Integer) As Integer
		'in elementary polygon (clockwise, starting from 0)
		If i < nNodes - 1 Then Return i + 1
		Return 0
	End Function
	Function prv(ByVal i As Integer) As Integer
		'in elementary polygon (clockwise, starting from 0)
		If i > 0 Then Return i - 1
		Return nNodes - 1
	End Function
	Function cnxt(ByVal i As Integer) As Integer
		'in elementary polygon (clockwise, starting from 0)
		If i < nCornerNodes - 1 Then Return i + 1
		Return 0
	End Function
	Function cprv(ByVal i As Integer) As Integer
		'in elementary polygon (clockwise, starting from 0)
		If i > 0 Then Return i - 1
		Return nCornerNodes - 1
	End Function
	Function EdgeMidPoint(ByVal i As Integer) As BaseLyr.Vector3F
		Dim no As Node = Node(i)
		Dim nx As Node = Node(nxt(i))
		Dim m As New BaseLyr.Vector3F
		m.Mean(no.GetAsVector3F, nx.GetAsVector3F)
		Return m
	End Function
	Function CornerEdgeMidPoint(ByVal i As Integer) As BaseLyr.Vector3F
		Dim no As Node = Node(CornerIndex(i))
		Dim nx As Node = Node(CornerIndex(cnxt(i)))
		Dim m As New BaseLyr.Vector3F
		m.Mean(no.GetAsVector3F, nx.GetAsVector3F)
		Return m
	End Function
	Function EdgeLen(ByVal i As Integer) As Single
		EdgeLen = UtilModel.DistanceBetween(Node(i), Node(nxt(i)))
	End Function
	Function CornerEdgeLen(ByVal i As Integer) As Single
		CornerEdgeLen = UtilModel.DistanceBetween(Node(CornerIndex(i)), Node(CornerIndex(cnxt(i))))
	End Function
	''' <summary>
	''' Applies Brahmagupta's formula to the quadrilateral bounded by corner edge i, the halves of
	''' the two neighbouring corner edges touching it, and the segment joining those edges'
	''' midpoints; for a unit square a = 1, b = c = 0.5, d = 1, p = 1.5, giving 0.5. Raises error
	''' 200 unless there are four corners.
	''' </summary>
	Function CornerEdgeSingleArea(ByVal i As Integer) As Single
		'the single triangle contained in a quadrilateral
		If nCornerNodes <> 4 Then Error 200
		Dim a As Single = CornerEdgeLen(i)
		Dim b As Single = 0.5 * CornerEdgeLen(cnxt(i))
		Dim c As Single = 0.5 * CornerEdgeLen(cprv(i))
		Dim d As Single = BaseLyr.UtilBase.DistanceBetween(CornerEdgeMidPoint(cnxt(i)), CornerEdgeMidPoint(cprv(i)))
		Dim p As Single = 0.5 * (a + b + c + d)
		Return Math.Sqrt((p - a) * (p - b) * (p - c) * (p - d))
	End Function
	''' <summary>
	''' Heron's formula for the triangle formed by corner edge i and the centroid G, so G must be
	''' current; for a unit square b = c ≈ 0.707 and p ≈ 1.207, giving 0.25.
	''' </summary>
	Function CornerEdgeDoubleArea(ByVal i As Integer) As Single
		If nCornerNodes <> 4 Then Error 200
		Dim a As Single = CornerEdgeLen(i)
		Dim b As Single = BaseLyr.UtilBase.DistanceBetween(Node(CornerIndex(i)).GetAsVector3F, G)
		Dim c As Single = BaseLyr.UtilBase.DistanceBetween(Node(CornerIndex(cnxt(i))).GetAsVector3F, G)
		Dim p As Single = 0.5 * (a + b + c)
		Return Math.Sqrt(p * (p - a) * (p - b) * (p - c))
	End Function
	''' <summary>
	''' Tests edge i against every edge of the panels, body elements, frames and restraints of each
	''' wall except the body's own wall, and tags each hit with the element and the index j of the
	''' edge it crossed.
	''' </summary>
	Function FindOutOfPlaneIntersections(ByVal i As Integer) As IntersectionCollection
		FindOutOfPlaneIntersections = New IntersectionCollection(Body, eIndex, i, nxt(i))
		Dim inter As Intersection
		' parete coinvolta
		For Each w As Surface In Body.Model.Elements.Walls
			If w Is Body.Wall Then Continue For
			Dim em As SurfaceElementManager = w.Elements
			Dim n1 As Node = Node(i)
			Dim n2 As Node = Node(nxt(i))
			For Each p As Panel In em.Panels
				' Panels and body elements are closed rings, so their last edge wraps through nxt;
				' frames and restraints below are open chains and stop at nNodes - 2.
				For j As Integer = 0 To p.nNodes - 1
					inter = UtilModel.FindIntersection(n1, n2, p.Node(j), p.Node(p.nxt(j)))
					If inter IsNot Nothing Then inter.Element = p : inter.Edge = j : FindOutOfPlaneIntersections.Add(inter)
				Next j
			Next p
			For Each b As Body In em.Bodies
				For Each be As BodyElementary In b.Elementary
					For j As Integer = 0 To be.nNodes - 1
						inter = UtilModel.FindIntersection(n1, n2, be.Node(j), be.Node(be.nxt(j)))
						If inter IsNot Nothing Then
							inter.Element = b
							' Body hits also record which elementary of that body was crossed.
							inter.Elementary = be.eIndex
							inter.Edge = j
							FindOutOfPlaneIntersections.Add(inter)
						End If
					Next j
				Next be
			Next b
			For Each f As Frame In em.Frames
				For j As Integer = 0 To f.nNodes - 2
					inter = UtilModel.FindIntersection(n1, n2, f.Node(j), f.Node(j + 1))
					If inter IsNot Nothing Then inter.Element = f : inter.Edge = j : FindOutOfPlaneIntersections.Add(inter)
				Next j
			Next f
			For Each r As Restraint In em.Restraints
				For j As Integer = 0 To r.nNodes - 2
					inter = UtilModel.FindIntersection(n1, n2, r.Node(j), r.Node(j + 1))
					If inter IsNot Nothing Then inter.Element = r : inter.Edge = j : FindOutOfPlaneIntersections.Add(inter)
				Next j
			Next r
		Next w
	End Function
	Sub UpdateIntersections()
		' Rebuilt from scratch so that Intersections(i) matches edge i of the current ring.
		ReDim Intersections(nNodes - 1)
		For i As Integer = 0 To nNodes - 1
			Intersections(i) = FindOutOfPlaneIntersections(i)
		Next
	End Sub

	''' <summary>
	''' Unassigned node slots are reported as -1 instead of a model index.
	''' </summary>
	Function GetNodeIndexArray() As Integer()
		GetNodeIndexArray = New Integer(nNodes - 1) {}
		For i As Integer = 0 To nNodes - 1
			If Node(i) Is Nothing Then
				GetNodeIndexArray(i) = -1
			Else
				GetNodeIndexArray(i) = Node(i).ModelIndex
			End If
		Next i
	End Function

	Sub SetDefaultTexture()
		Texture = New FloorTexture(Me)
		' Tests the full node count, not the corner count.
		If nNodes = 4 Then
			Texture.SetSingle02()
		Else
			Texture.SetDirection(Node(0), Node(1))
		End If
	End Sub
	Sub SetFloorTexture(ByVal tx As TDBFloorTexture)
		' A missing template, type None and type Custom all leave the element with no texture.
		If tx Is Nothing Then Texture = Nothing : Exit Sub
		If tx.Type = FloorTexture.TextureTypes.None Then Texture = Nothing : Exit Sub

		Texture = New FloorTexture(Me)
		Select Case tx.Type
			Case FloorTexture.TextureTypes.Single02 : Texture.SetSingle02()
			Case FloorTexture.TextureTypes.Single13 : Texture.SetSingle13()
			Case FloorTexture.TextureTypes.Uniform02 : Texture.SetUniform02()
			Case FloorTexture.TextureTypes.Uniform13 : Texture.SetUniform13()
			' The stored direction is used with its z set to 0.
			Case FloorTexture.TextureTypes.Direction : Texture.SetDirectionGlobal(New BaseLyr.Vector3F(tx.Direction.Point, 0))
			Case FloorTexture.TextureTypes.Custom : Texture = Nothing
		End Select
	End Sub

	Sub FindCornerNodes(Optional ByVal WarnIfIncrease As BodyElementary = Nothing)
		UtilModel.FindCornerNodes(nNodes, Node, nCornerNodes, CornerIndex, WarnIfIncrease)
	End Sub

	Function FirstEdgeInCornerEdge(ByVal ce As Integer) As Integer
		FirstEdgeInCornerEdge = CornerIndex(ce)
	End Function
	''' <summary>
	''' For the last corner edge the result can pass nNodes - 1: with six nodes and CornerIndex {1,
	''' 3, 5}, edge 2 spans edges 5 to 6, where 6 stands for edge 0, so callers must wrap it.
	''' </summary>
	Function LastEdgeInCornerEdge(ByVal ce As Integer) As Integer
		If ce < nCornerNodes - 1 Then
			LastEdgeInCornerEdge = CornerIndex(ce + 1) - 1
		Else
			LastEdgeInCornerEdge = CornerIndex(0) + nNodes - 1
		End If
	End Function

	Function FirstNodeInCornerEdge(ByVal ce As Integer) As Integer
		FirstNodeInCornerEdge = CornerIndex(ce)
	End Function

	''' <summary>
	''' With SumNNodes the end index is raised by nNodes whenever the next corner does not lie after
	''' this one, so a loop from FirstNodeInCornerEdge upward crosses the wrap; without it the raw
	''' corner position is returned.
	''' </summary>
	Function LastNodeInCornerEdge(ByVal ce As Integer, Optional ByVal SumNNodes As Boolean = True) As Integer
		If SumNNodes Then
			If ce < nCornerNodes - 1 Then
				If CornerIndex(ce + 1) > CornerIndex(ce) Then
					LastNodeInCornerEdge = CornerIndex(ce + 1)
				Else ' <=
					LastNodeInCornerEdge = CornerIndex(ce + 1) + nNodes
				End If
			Else
				If CornerIndex(0) > CornerIndex(ce) Then
					LastNodeInCornerEdge = CornerIndex(0)
				Else ' <=
					LastNodeInCornerEdge = CornerIndex(0) + nNodes
				End If
			End If
		Else
			If ce < nCornerNodes - 1 Then
				LastNodeInCornerEdge = CornerIndex(ce + 1)
			Else
				LastNodeInCornerEdge = CornerIndex(0)
			End If
		End If
	End Function

	Function ElementName() As String
		Return Body.ElementName(False) & Language.GetFromDictionary("BodyElementary", "BodyElementary_Msg003") & Trim(Str(eIndex + 1))
	End Function
End Class

Public Class BodyElementaryCollection
	Inherits ElementCollectionBase
	Sub Add(ByVal BodyElementary As BodyElementary)
		List.Add(BodyElementary)
	End Sub
	Sub Remove(ByVal index As Integer)
		' An out-of-range index shows a localized message instead of throwing, and the list stays
		' unchanged.
		If index > Count - 1 Or index < 0 Then
			ThemeManagementUI.ShowMessage.MessageBox(Language.GetFromDictionary("BodyElementaryCollection", "BodyElementaryCollection_Msg001"), "3DMacro", System.Windows.Forms.MessageBoxButtons.OK)
		Else
			List.RemoveAt(index)
		End If
	End Sub
	Default Public Property BodyElementaryCollection(ByVal index As Integer) As BodyElementary
		Get
			Return CType(List(index), BodyElementary)
		End Get
		Set(ByVal Value As BodyElementary)
			List(index) = Value
		End Set
	End Property
End Class
