' Records, for one quad and one analysis, step-by-step spring displacements and forces and serves
' them back as lists for plotting. The constructor sizes one diagonal series plus one series per
' transversal spring of each interface. SetHistory is called per spring and step; each private
' setter filters on spring type and writes into its own array. The getters return either the
' values at a step or the matching abscissae, and GetOverallMaximum scans a whole kind of series
' for its largest absolute value, such as for scaling a diagram.
Imports BaseLyr

Public Class QuadHistory
	Public Enum DataType
		Abscissa
		Data
	End Enum
	Public Enum ResultTypeEnum
		DisplacementDiagonal
		ForceDiagonal
		DisplacementTrasversal
		ForceTransversal
	End Enum

#Region "Classe"
	Public Quad As Quad
	Public Analysis As Analysis
	''' <summary>
	''' Only one diagonal series is held, so SpringIndex 0 is the only slot the diagonal setters can
	''' write.
	''' </summary>
	Public DisplacementDiagonal() As NumericList = New NumericList(0) {}
	Public ForceDiagonal() As NumericList = New NumericList(0) {}
	''' <summary>
	''' Rectangular, nInterfaces by the largest spring count; an interface with fewer springs leaves
	''' the rest of its row as Nothing.
	''' </summary>
	Public DisplacementTransversal(,) As NumericList
	Public ForceTransversal(,) As NumericList
	Public nInterfaces As Integer
	Public Interfaces As QuadInterfaceInfoCollection
	''' <summary>
	''' Spring count of each interface at construction, used as the row length by every loop over
	''' the transversal arrays.
	''' </summary>
	Public nSprings() As Integer
	Public Sub New(ByVal nSteps As Integer, ByVal Quad_ As Quad, ByVal Interfaces_ As QuadInterfaceInfoCollection, ByVal an As Analysis)
		Quad = Quad_
		Analysis = an
		Interfaces = Interfaces_
		nInterfaces = Interfaces.Count
		' With no interfaces these ReDims give empty arrays, and only the diagonal series are
		' created.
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
		' Example: interfaces with 3 and 5 springs give 2 by 5 arrays whose entries (0,3) and
		' (0,4) are never created.
		ReDim DisplacementTransversal(nInterfaces - 1, nSpringsMax - 1)
		ReDim ForceTransversal(nInterfaces - 1, nSpringsMax - 1)
		DisplacementDiagonal(0) = New NumericList(nSteps, False)
		ForceDiagonal(0) = New NumericList(nSteps, False)
		For i = 0 To nInterfaces - 1 Step 1
			For j = 0 To nSprings(i) - 1 Step 1
				DisplacementTransversal(i, j) = New NumericList(nSteps, False)
				ForceTransversal(i, j) = New NumericList(nSteps, False)
			Next j
		Next i
	End Sub
	''' <summary>
	''' Empty overload: calling it records nothing.
	''' </summary>
	Public Sub SetHistory(ByVal ResultType As ResultTypeEnum, ByVal QuadResponse As QuadResponse, ByVal nStep As Integer)
	End Sub
	Public Sub SetHistory(ByVal SpringType As Integer,
						  ByVal SpringIndex As Integer,
						  ByVal u As Single,
						  ByVal f As Single,
						  ByVal param() As Single,
						  ByVal nStep As Integer,
						  Optional ByVal InterfaceIndex As Integer = -1
						  )
		' Every setter is called, and each checks the spring type itself. Diagonal springs fill
		' the diagonal series, Transv0 and Transv1 fill row InterfaceIndex, and other types are
		' ignored. A transversal spring needs a real InterfaceIndex, since the default -1 is not a
		' valid row.
		Spring_SetDisplacementDiagonal(SpringType, SpringIndex, u, f, param, nStep)
		Spring_SetForceDiagonal(SpringType, SpringIndex, u, f, param, nStep)
		Spring_SetDisplacementTransversal(InterfaceIndex, SpringType, SpringIndex, u, f, param, nStep)
		Spring_SetForceTransversal(InterfaceIndex, SpringType, SpringIndex, u, f, param, nStep)
	End Sub

	Private Sub Spring_SetDisplacementDiagonal(ByVal SpringType As Model.SpringType, ByVal SpringIndex As Integer, ByVal u As Single, ByVal f As Single, ByVal param() As Single, ByVal nStep As Integer)
		If SpringType = Model.SpringType.Diagonal Then
			DisplacementDiagonal(SpringIndex).Data(nStep) = u
		End If
	End Sub

	Private Sub Spring_SetForceDiagonal(ByVal SpringType As Model.SpringType, ByVal SpringIndex As Integer, ByVal u As Single, ByVal f As Single, ByVal param() As Single, ByVal nStep As Integer)
		If SpringType = Model.SpringType.Diagonal Then
			ForceDiagonal(SpringIndex).Data(nStep) = f
		End If
	End Sub

	Private Sub Spring_SetDisplacementTransversal(ByVal InterfaceIndex As Integer, ByVal SpringType As Model.SpringType, ByVal SpringIndex As Integer, ByVal u As Single, ByVal f As Single, ByVal param() As Single, ByVal nStep As Integer)
		If SpringType = Model.SpringType.Transv0 Or SpringType = Model.SpringType.Transv1 Then
			DisplacementTransversal(InterfaceIndex, SpringIndex).Data(nStep) = u
		End If
	End Sub

	Private Sub Spring_SetForceTransversal(ByVal InterfaceIndex As Integer, ByVal SpringType As Model.SpringType, ByVal SpringIndex As Integer, ByVal u As Single, ByVal f As Single, ByVal param() As Single, ByVal nStep As Integer)
		If SpringType = Model.SpringType.Transv0 Or SpringType = Model.SpringType.Transv1 Then
			' Force is stored per unit of the interface's transversal spring area, while
			' displacement is stored as given; f 10 on area 4 stores 2.5.
			ForceTransversal(InterfaceIndex, SpringIndex).Data(nStep) = f / Interfaces(InterfaceIndex)._Interface.SpringTrasvArea
		End If
	End Sub

	Public Function GetDisplacementDiagonalAtStep(ByVal n As Integer, ByVal DiagonalIndex As Integer, Optional ByVal datatype As QuadHistory.DataType = QuadHistory.DataType.Data) As NumericList
		Dim l As NumericList = New NumericList(2, False)
		' A step past the stored series gives a two-entry list of zeros, or the 0 to 1 abscissa,
		' instead of reading past the data.
		If n > DisplacementDiagonal(DiagonalIndex).Data.GetUpperBound(0) Then
			If datatype = QuadHistory.DataType.Abscissa Then
				l.Data(0) = 0.0!
				l.Data(1) = 1.0!
			Else
				l.Data(0) = 0.0!
				l.Data(1) = 0.0!
			End If
			Return l
		End If
		' For a diagonal the abscissa is the fixed pair 0 and 1; Data adds the single value stored
		' at step n.
		If datatype = QuadHistory.DataType.Abscissa Then
			l.Data(0) = 0.0!
			l.Data(1) = 1.0!
		Else
			l.Add(DisplacementDiagonal(DiagonalIndex).Data(n))
		End If
		Return l
	End Function

	Public Function GetForceDiagonalAtStep(ByVal n As Integer, ByVal DiagonalIndex As Integer, Optional ByVal datatype As QuadHistory.DataType = QuadHistory.DataType.Data) As NumericList
		Dim l As NumericList = New NumericList(2, False)
		' Same shape as the displacement diagonal, but n is read directly, so it must be a stored
		' step.
		If datatype = QuadHistory.DataType.Abscissa Then
			l.Data(0) = 0.0!
			l.Data(1) = 1.0!
		Else
			l.Add(ForceDiagonal(DiagonalIndex).Data(n))
		End If
		Return l
	End Function

	Public Function GetDisplacementTransversalAtStep(ByVal n As Integer, ByVal InterfaceIndex As Integer, Optional ByVal datatype As QuadHistory.DataType = QuadHistory.DataType.Data) As NumericList
		Dim l As NumericList = New NumericList(Me.nSprings(InterfaceIndex), False)
		' Interfaces flagged with no transversal springs return Nothing instead of a list, so
		' callers must check for it.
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
			' Interface length between its two vertices scales spring positions: a spring 0.5 from
			' the start of a 2.0-long interface gets abscissa 0.25.
			Dim d As Single = UtilBase.DistanceBetween(x0, y0, z0, x1, y1, z1)
			If datatype = QuadHistory.DataType.Abscissa Then
				For i = 0 To Me.nSprings(InterfaceIndex) - 1 Step 1
					l.Add(Me.Quad.GetInterfaceTransversalSprings(int)(i).Distance(0) / d)
				Next i
			Else
				For i = 0 To Me.nSprings(InterfaceIndex) - 1 Step 1
					l.Add(Me.DisplacementTransversal(InterfaceIndex, i).Data(n))
				Next i
			End If
			Return l
		End If
		Return Nothing
	End Function

	Public Function GetForceTransversalAtStep(ByVal n As Integer, ByVal InterfaceIndex As Integer, Optional ByVal datatype As QuadHistory.DataType = QuadHistory.DataType.Data) As NumericList
		Dim l As NumericList = New NumericList(Me.nSprings(InterfaceIndex), False)
		If Not Me.Interfaces(InterfaceIndex)._Interface.NoTransversalSprings Then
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
			If datatype = QuadHistory.DataType.Abscissa Then
				For i = 0 To Me.nSprings(InterfaceIndex) - 1
					' Entries past the interface's current spring count are filled with 0, so the
					' list keeps nSprings entries.
					If i < int.NTransversalSprings Then
						l.Add(Me.Quad.GetInterfaceTransversalSprings(int)(i).Distance(0) / d)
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
	''' Starts from 0, so all-zero histories give 0; diagram types not listed fall through and give
	''' 1.
	''' </summary>
	Public Function GetOverallMaximum(ByVal diatype As BaseMain.PanelDiagramType) As Single
		Dim i As Integer
		Dim j As Integer
		Dim result As Single = 0.0!
		Dim val As Single
		Select Case diatype
			Case BaseMain.PanelDiagramType.Displacement
				' Each series has its extremes refreshed before MaxAbs is read from it.
				Me.DisplacementDiagonal(0).UpdateMinMax()
				val = Me.DisplacementDiagonal(0).MaxAbs()
				If val > result Then
					result = val
				End If
				Return result
			Case BaseMain.PanelDiagramType.Force
				Me.ForceDiagonal(0).UpdateMinMax()
				val = Me.ForceDiagonal(0).MaxAbs()
				If val > result Then
					result = val
				End If
				Return result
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
