Option Strict On
Option Explicit On
Imports System.IO
Imports BaseLyr
Imports BaseLyr.FileUtilities
Imports dxi.DXiView
Imports dxi
''' <summary>
''' Point on a wall element. Edge and Corner locate it on the element outline; Edge is -1 when the
''' point is set from a LinearPoint.
''' </summary>
Public Class PointOfElement

	Private model As Model

	' Contiene la classe di un punto di un elemento del modello.
	'  Il punto può essere identificato dalla faccia e dalle coordinate uv
	' o dal nodo interno all'elemento più prossimo e il suo offset.
	'  Se il punto è associato a vertici, allora si definisce come la faccia e
	' il vertice più prossimo.

	Public Point As LinearPoint		' il punto sulla spline
	Public Element As WallElement	' Elemento di cui il vertice fa parte
	Public Edge As Integer			' Spigolo, nel caso sia su un vertice è il numero
	'  di nodo inteso come inizio nella numerazione dei nodi intesa come in 3dm
	Public Corner As Boolean		' True se è su un nodo

	' N.B.
	' Element può essere anche un elemento murario.
	' Poi convertendolo in nodeoffset va convertito bene.

	Const BFILE_POINT As Byte =				1
	Const BFILE_ELEMENT As Byte =			2
	Const BFILE_ELEMENTWALL As Byte =		3
	Const BFILE_ELEMENTTYPE As Byte =		4

	Public Sub New(ByVal m As Model)
		Me.model = m
	End Sub

	Public Sub New(ByVal pt As LinearPoint, ByVal el As WallElement, Optional ByVal elementary As Integer = 0)
		Me.model = el.model
		Call Me.Sett(pt, el, elementary)
	End Sub

	Public Sub New(ByVal n As Node, ByVal el As WallElement)
		Me.model = el.model
		Call Me.Sett(n, el)
	End Sub

	''' <summary>
	''' Fields are assigned before the check, so when the point is not in the element, error 200 is
	''' raised with the object already holding both.
	''' </summary>
	Public Sub Sett(ByVal pt As LinearPoint, ByVal el As WallElement, Optional ByVal bElementary As Integer = 0)
		' Salva il puntatore degli elementi
		Me.Point = pt
		Me.Element = el
		Me.Edge = -1
		Me.Corner = False

		If Not pt.IsInElement(Element) Then
			Error 200
		End If
	End Sub

	''' <summary>
	''' Returns False, with Point left Nothing, when CreatePointOnEdge finds no point for the node.
	''' The constructor ignores this result.
	''' </summary>
	Public Function Sett(ByVal n As Node, ByVal el As WallElement) As Boolean
		' Salva il puntatore degli elementi
		Me.Element = el
		Me.Point = Me.Element.CreatePointOnEdge(n, Me.Edge, Me.Corner)
		If Me.Point Is Nothing Then
			Return False
		Else
			Return True
		End If
	End Function

	Public Sub GetCoords(ByRef x As Single, ByRef y As Single, ByRef z As Single)
		Call Me.Point.GetCoords(x, y, z)
	End Sub

	Public Function ElementName() As String
		Return Me.Point.ElementName
	End Function

	Public Function GetElement() As WallElement
		Return Me.Element
	End Function

	Public Function GetPoint() As LinearPoint
		Return Me.Point
	End Function

	Public Function GetAsVector3F() As BaseLyr.Vector3F
		Return Point.GetAsVector3F
	End Function

	Public Function GetNodeOffset() As NodeOffset
		Return Me.Element.GetNodeOffset(Point)
	End Function

	Public Function GetElementName() As String
		Return Me.Point.ElementName + lang3dm.Language.GetFromDictionary("PointOfElement", "PointOfElement_Msg001") + Me.Element.ElementName(False)
	End Function

	Public Sub Serialize(ByVal nfile As FileStream)

		Call BDataFileBracketAdd(nfile)
		' inSerialize reads this 0 back and discards it. The point block must follow it directly,
		' because inSerialize reads that block right after the integer.
		Call BinaryWrite(nfile, BFILE_POINT, 0)	' scrive per legacy dopo verrà tolto.
		Call Me.Point.Serialize(nfile)	' write the point of interest last.
		' The element is stored by its index in the wall, the wall's model index and its type, and
		' is looked up again from these on load.
		Call BinaryWrite(nfile, BFILE_ELEMENT, Me.Element.WallIndex)
		Call BinaryWrite(nfile, BFILE_ELEMENTWALL, Me.Element.Wall.ModelIndex)
		Call BinaryWrite(nfile, BFILE_ELEMENTTYPE, Me.Element.Type)
		Call BDataFileBracketClose(nfile)
	End Sub

	Public Sub inSerialize(ByVal nfile As FileStream)
		Call BFileCheckAdd(nfile)
		Dim el As Integer, ew As Integer, idxs As Integer, _
			eltype As Integer, pt As Integer

		While True
			Dim fCode As Byte = BinRead.GetCode(nfile)
			Select Case fCode
				Case FileUtilities.BDATAFILE_BRACKET_CLOSE
					Exit While
				Case BFILE_POINT
					pt = BinRead.GetInteger(nfile)
					Point = New LinearPoint(Me.model)
					Call Point.inSerialize(nfile)
				Case BFILE_ELEMENTTYPE
					eltype = BinRead.GetInteger(nfile)
				Case BFILE_ELEMENT
					idxs = BinRead.GetInteger(nfile)
				Case BFILE_ELEMENTWALL
					ew = BinRead.GetInteger(nfile)
				Case Else
					Error 200
			End Select
		End While
		Call BinRead.GetCode(nfile)		'  BFILE_END_SUBBLOCK
		' Runs after the whole block, so the three element codes may come in any order; a missing
		' one stays 0.
		Call Me.SetElement(eltype, idxs, ew)
	End Sub

	Private Sub SetElement(ByVal elType As Integer, ByVal elIdx As Integer, ByVal elWall As Integer)
		' Needs model set by the constructor. A found element that is not a WallElement raises
		' InvalidCastException.
		Element = CType(model.Elements.Walls.WallCollection(elWall).Elements.FindElementFromIndex(elType, elIdx), WallElement)
	End Sub

	''' <summary>
	''' Edge k joins node k to the next node, and edge nNodes-1 wraps from the last node back to
	''' node 0. With 4 nodes, corners at 1 and 2 give 1, corners at 3 and 0 give 3, and corners at 0
	''' and 2 give -1.
	''' </summary>
	Public Function EdgeOfElement(ByVal p As PointOfElement) As Integer
		' Trova il lato dell'elemento su cui si trovano entrambi i punti, -1 se non esiste

		Dim el As WallElement = Me.Element, e_ As Integer

		' Points on different elements, compared by reference, share no edge.
		If Not (p.Element Is el) Then Return -1
		If (Me.Corner And p.Corner) = True Then		' Nodi
			Dim smin_, smax_ As Integer
			smin_ = Me.Edge
			smax_ = p.Edge
			e_ = el.nNodes
			If smin_ > smax_ Then
				If (smin_ - smax_) = 1 Then
					Return smax_
				ElseIf smin_ = (e_ - 1) And smax_ = 0 Then
					Return (e_ - 1)
				Else
					Return -1
				End If
			Else
				If (smax_ - smin_) = 1 Then
					Return smin_
				ElseIf smax_ = (e_ - 1) And smin_ = 0 Then
					Return (e_ - 1)
				Else
					Return -1
				End If
			End If
		ElseIf Me.Corner = True Then
			' A corner at node k touches edge k and the edge before it, given by prv.
			If p.Edge = Me.Edge Then
				Return p.Edge
			ElseIf p.Edge = el.prv(Me.Edge) Then
				Return p.Edge
			Else
				Return -1
			End If
		ElseIf p.Corner Then
			If Me.Edge = p.Edge Then
				Return Me.Edge
			ElseIf Me.Edge = el.prv(p.Edge) Then
				Return Me.Edge
			Else
				Return -1
			End If
		Else
			If Me.Edge = p.Edge Then
				Return Me.Edge
			Else
				' A point close to a node is treated as lying on that node, so it can share either
				' edge at that node.
				Dim n1 As Node = Me.Point.IsCloseToNode, n2 As Node = p.Point.IsCloseToNode
				If n1 Is Nothing Then
					If n2 Is Nothing Then
						Return -1
					Else
						Dim tempe As Integer = el.FindNode(n2)
						If Me.Edge = tempe Then
							Return Me.Edge
						ElseIf Me.Edge = el.prv(tempe) Then
							Return Me.Edge
						Else
							Return -1
						End If
					End If
				Else
					If n2 Is Nothing Then
						Dim tempe As Integer = el.FindNode(n1)
						If p.Edge = tempe Then
							Return p.Edge
						ElseIf p.Edge = el.prv(tempe) Then
							Return p.Edge
						Else
							Return -1
						End If
					Else
						' Both points are near nodes, so this uses the same adjacency test as the
						' two-corner case.
						Dim smin_, smax_ As Integer
						smin_ = el.FindNode(n1)
						smax_ = el.FindNode(n2)
						e_ = el.nNodes
						If smin_ > smax_ Then
							If (smin_ - smax_) = 1 Then
								Return smax_
							ElseIf smin_ = (e_ - 1) And smax_ = 0 Then
								Return (e_ - 1)
							Else
								Return -1
							End If
						Else
							If (smax_ - smin_) = 1 Then
								Return smin_
							ElseIf smax_ = (e_ - 1) And smin_ = 0 Then
								Return (e_ - 1)
							Else
								Return -1
							End If
						End If
					End If
				End If
			End If
		End If

	End Function

End Class
