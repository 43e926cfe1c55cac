' Groups compound bodies under one numbered aggregation, saves and loads its ID as a bracketed
' binary block, and computes the area-weighted centroid of its bodies. Add keeps each body once
' and points the body back at its aggregation. CBAggregateCollection is a typed list that can look
' an aggregation up by reference.
Imports BaseLyr
Imports lang3dm

Public Class CBAggregate

	Const BFILE_ID As Byte = 1

	Public model As Model
	Public ID As Integer 'deve coincidere con l'indice dell'aggregazione virtuale
	Public Index As Integer
	Public CBodies As CompoundBodyCollection
	Public VirtualMJGenerated As Boolean ' attenzione: serve per gestire lo stato reale delle aggregazioni virtuali durante le acquisizioni in un progetto parziale....
	Sub New(ByVal model_ As Model, ByVal id_ As Integer)
		ID = id_
		model = model_
		CBodies = New CompoundBodyCollection()
	End Sub
	Sub New(ByVal model_ As Model)
		ID = 0
		model = model_
		CBodies = New CompoundBodyCollection()
	End Sub
	Sub Add(ByVal cb As CompoundBody)
		CBodies.AddIfNotPresent(cb)
		cb.CBAggregate = Me
	End Sub

	''' <summary>
	''' Writes only ID between an opening and a closing bracket, which is the layout inSerialize
	''' reads back.
	''' </summary>
	Sub Serialize(ByVal nfile As System.IO.FileStream)
		BaseLyr.FileUtilities.BDataFileBracketAdd(nfile)
		BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_ID, ID)
		BaseLyr.FileUtilities.BDataFileBracketClose(nfile)
	End Sub

	Sub inSerialize(ByVal nfile As System.IO.FileStream)
		Dim AC As Byte
		BaseLyr.FileUtilities.BFileCheckAdd(nfile)
		Do
			AC = BinRead.GetCode(nfile)
			Select Case AC
				Case BFILE_ID
					ID = BinRead.GetInteger(nfile)
				Case FileUtilities.BDATAFILE_BRACKET_CLOSE
					' Consumes the byte after the closing bracket so the stream is left past this
					' block; any unknown code raises error 200.
					AC = BinRead.GetCode(nfile) ' sarebbe lo zero
					Exit Do
				Case Else
					Error 200
			End Select
		Loop
	End Sub
	''' <summary>
	''' Refreshes each body with CompoundValues(False), then weights its centroid by its area: areas
	''' 2 at x = 0 and 1 at x = 3 give x = (0 + 3) / 3 = 1.
	''' </summary>
	Function GetGCentre() As Vector3F
		Dim Gy As Single = 0.0
		Dim Gx As Single = 0.0
		Dim Gz As Single = 0.0
		Dim Area As Single = 0.0
		For Each cb As CompoundBody In CBodies
			With cb
				.CompoundValues(False)
				Area += cb.Area
				Gx += cb.Area * cb.G.x : Gy += cb.Area * cb.G.y : Gz += cb.Area * cb.G.z
			End With
		Next
		Return New Vector3F(Gx / Area, Gy / Area, Gz / Area)
	End Function
End Class

Public Class CBAggregateCollection
	Inherits System.Collections.CollectionBase
	Sub Add(ByVal CBAggregate As CBAggregate)
		List.Add(CBAggregate)
	End Sub
	Sub Remove(ByVal index As Integer)
		If index > Count - 1 Or index < 0 Then
			ThemeManagementUI.ShowMessage.MessageBox(Language.GetFromDictionary("CBAggregateCollection", "CBAggregateCollection_Msg001"), "3DMacro", System.Windows.Forms.MessageBoxButtons.OK)
		Else
			List.RemoveAt(index)
		End If
	End Sub
	Default Public Property CBAggregateCollection(ByVal index As Integer) As CBAggregate
		Get
			Return CType(List(index), CBAggregate)
		End Get
		Set(ByVal Value As CBAggregate)
			List(index) = Value
		End Set
	End Property
	''' <summary>
	''' Matches by reference and returns -1 when absent.
	''' </summary>
	Function Find(ByVal CBAggregate As CBAggregate) As Integer
		For i As Integer = 0 To List.Count - 1
			If List(i) Is CBAggregate Then Return i
		Next i
		Return -1
	End Function
End Class
