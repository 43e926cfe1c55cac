' Records, for one vertex and one analysis, the step-by-step displacement and force of every
' transversal spring on each interface around it, and serves them back for plotting. The
' constructor sizes one series per spring per interface. SetHistory is called per spring and step
' and writes only transversal spring types. The getters return either the values at a step or
' spring positions along the interface, and GetOverallMaximum gives the largest absolute value
' across one kind of series.
Imports BaseLyr

Public Class VertexHistory
	Public Enum DataType
		Abscissa
		Data
	End Enum
	Public Enum ResultTypeEnum
		''' <summary>
		''' Values 2 and 3 match the positions of the same two names in QuadHistory.ResultTypeEnum.
		''' </summary>
		DisplacementTrasversal = 2
		ForceTransversal = 3
	End Enum

#Region "Classe"
	Public Vertex As Vertex
	Public Analysis As Analysis
	Public DisplacementTransversal(,) As NumericList
	Public ForceTransversal(,) As NumericList
	Public nInterfaces As Integer
	Public Interfaces As VertexInterfaceInfoCollection
	Public nSprings() As Integer
	Public Sub New(ByVal nSteps As Integer, ByVal Vertex_ As Vertex, ByVal Interfaces_ As VertexInterfaceInfoCollection, ByVal an As Analysis)
		Vertex = Vertex_
		Analysis = an
		Interfaces = Interfaces_
		nInterfaces = Interfaces.Count
		ReDim nSprings(nInterfaces - 1)
		Dim i As Integer
		Dim j As Integer
		Dim nSpringsMax As Integer = 0
		For i = 0 To nInterfaces - 1
			nSprings(i) = Interfaces(i)._Interface.NTransversalSprings
			If nSprings(i) > nSpringsMax Then
				nSpringsMax = nSprings(i)
			End If
		Next i
		' Each row holds nSprings(i) lists and the rest stay Nothing; with no interfaces the
		' arrays are empty.
		ReDim DisplacementTransversal(nInterfaces - 1, nSpringsMax - 1)
		ReDim ForceTransversal(nInterfaces - 1, nSpringsMax - 1)
		For i = 0 To nInterfaces - 1 Step 1
			For j = 0 To nSprings(i) - 1 Step 1
				DisplacementTransversal(i, j) = New NumericList(nSteps, False)
				ForceTransversal(i, j) = New NumericList(nSteps, False)
			Next j
		Next i
	End Sub
	''' <summary>
	''' Empty overload: nothing is recorded through it.
	''' </summary>
	Public Sub SetHistory(ByVal ResultType As ResultTypeEnum, ByVal VertexResponse As VertexResponse, ByVal nStep As Integer)
	End Sub
	Public Sub SetHistory(ByVal SpringType As Integer,
						  ByVal SpringIndex As Integer,
						  ByVal u As Single,
						  ByVal f As Single,
						  ByVal param() As Single,
						  ByVal nStep As Integer,
						  Optional ByVal InterfaceIndex As Integer = -1
						  )
		' Only Transv0 and Transv1 springs are stored; they need a real InterfaceIndex, since the
		' default -1 is not a valid row.
		Spring_SetDisplacementTransversal(InterfaceIndex, SpringType, SpringIndex, u, f, param, nStep)
		Spring_SetForceTransversal(InterfaceIndex, SpringType, SpringIndex, u, f, param, nStep)
	End Sub

	Private Sub Spring_SetDisplacementTransversal(ByVal InterfaceIndex As Integer, ByVal SpringType As Model.SpringType, ByVal SpringIndex As Integer, ByVal u As Single, ByVal f As Single, ByVal param() As Single, ByVal nStep As Integer)
		If SpringType = Model.SpringType.Transv0 Or SpringType = Model.SpringType.Transv1 Then
			DisplacementTransversal(InterfaceIndex, SpringIndex).Data(nStep) = u
		End If
	End Sub

	Private Sub Spring_SetForceTransversal(ByVal InterfaceIndex As Integer, ByVal SpringType As Model.SpringType, ByVal SpringIndex As Integer, ByVal u As Single, ByVal f As Single, ByVal param() As Single, ByVal nStep As Integer)
		If SpringType = Model.SpringType.Transv0 Or SpringType = Model.SpringType.Transv1 Then
			' Force is stored per unit of the interface's transversal spring area: f 6 over area 3
			' stores 2.
			ForceTransversal(InterfaceIndex, SpringIndex).Data(nStep) = f / Interfaces(InterfaceIndex)._Interface.SpringTrasvArea
		End If
	End Sub

	Public Function GetDisplacementTransversalAtStep(ByVal n As Integer, ByVal InterfaceIndex As Integer, Optional ByVal datatype As VertexHistory.DataType = VertexHistory.DataType.Data) As NumericList
		Dim l As NumericList = New NumericList(Me.nSprings(InterfaceIndex), False)
		' Returns Nothing for interfaces flagged with no transversal springs.
		If Not Me.Interfaces(InterfaceIndex)._Interface.NoTransversalSprings Then
			Dim int As _Interface = Me.Interfaces(InterfaceIndex)._Interface
			Dim i As Integer
			Dim x0 As Single
			Dim y0 As Single
			Dim z0 As Single
			int.Vertex(0).GetPoint().GetCoords(x0, y0, z0)
			Dim x1 As Single
			Dim y1 As Single
			Dim z1 As Single
			int.Vertex(1).GetPoint().GetCoords(x1, y1, z1)
			' Abscissae are spring distances from the interface start divided by its length: 1.5
			' on a 3.0-long interface gives 0.5.
			Dim d As Single = UtilBase.DistanceBetween(x0, y0, z0, x1, y1, z1)
			If datatype = VertexHistory.DataType.Abscissa Then
				For i = 0 To Me.nSprings(InterfaceIndex) - 1 Step 1
					' Springs past the interface's current count get abscissa 0, keeping the list
					' at nSprings entries.
					If i < int.NTransversalSprings Then
						l.Add(Me.Vertex.GetInterfaceTransversalSprings(int)(i).Distance(0) / d)
					Else
						l.Add(0.0F)
					End If
				Next i
			Else
				' Values are read for every index below nSprings, without the count check used for
				' abscissae.
				For i = 0 To Me.nSprings(InterfaceIndex) - 1 Step 1
					l.Add(Me.DisplacementTransversal(InterfaceIndex, i).Data(n))
				Next i
			End If
			Return l
		End If
		Return Nothing
	End Function

	Public Function GetForceTransversalAtStep(ByVal n As Integer, ByVal InterfaceIndex As Integer, Optional ByVal datatype As VertexHistory.DataType = VertexHistory.DataType.Data) As NumericList
		Dim l As NumericList = New NumericList(Me.nSprings(InterfaceIndex), False)
		If Me.Interfaces(InterfaceIndex)._Interface.NoTransversalSprings = False Then
			Dim int As _Interface = Me.Interfaces(InterfaceIndex)._Interface
			Dim x0 As Single
			Dim y0 As Single
			Dim z0 As Single
			int.Vertex(0).GetPoint().GetCoords(x0, y0, z0)
			Dim x1 As Single
			Dim y1 As Single
			Dim z1 As Single
			int.Vertex(1).GetPoint().GetCoords(x1, y1, z1)
			Dim d As Single = UtilBase.DistanceBetween(x0, y0, z0, x1, y1, z1)
			Dim i As Integer
			If datatype = VertexHistory.DataType.Abscissa Then
				For i = 0 To Me.nSprings(InterfaceIndex) - 1
					If i < int.NTransversalSprings Then
						l.Add(Me.Vertex.GetInterfaceTransversalSprings(int)(i).Distance(0) / d)
					Else
						l.Add(0.0F)
					End If
				Next
			Else
				For i = 0 To Me.nSprings(InterfaceIndex) - 1
					If i < int.NTransversalSprings Then
						l.Add(Me.ForceTransversal(InterfaceIndex, i).Data(n))
					Else
						l.Add(0.0F)
					End If
				Next
			End If
			Return l
		End If
		Return Nothing
	End Function

	''' <summary>
	''' Only the two transversal diagram types are scanned; the result is the largest absolute value
	''' across their series, 0 when all are zero, and 1 for any other type.
	''' </summary>
	Public Function GetOverallMaximum(ByVal diatype As BaseMain.PanelDiagramType) As Single
		Dim i As Integer
		Dim j As Integer
		Dim result As Single = 0.0!
		Dim val As Single
		Select Case diatype
			Case BaseMain.PanelDiagramType.faps
				For i = 0 To Me.nInterfaces - 1
					For j = 0 To Me.nSprings(i) - 1
						Me.DisplacementTransversal(i, j).UpdateMinMax()
						val = Me.DisplacementTransversal(i, j).MaxAbs()
						If val > result Then
							result = val
						End If
					Next
				Next
				Return result
			Case BaseMain.PanelDiagramType.fapn
				For i = 0 To Me.nInterfaces - 1
					For j = 0 To Me.nSprings(i) - 1
						Me.ForceTransversal(i, j).UpdateMinMax()
						val = Me.ForceTransversal(i, j).MaxAbs()
						If val > result Then
							result = val
						End If
					Next
				Next
				Return result
		End Select
		Return 1.0!
	End Function

#End Region
End Class
