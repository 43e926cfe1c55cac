''' <summary>
''' Keeps an ordered list of frames and ties list membership to each frame's Selected flag, with
''' Toggle adding or removing by reference through Find. Count3D counts the frames whose
''' FrameTemplate behaviour is F3D.
''' </summary>
Public Class TDBFrameCollection
	Inherits TDBObjectLineCollection
	Public Sub Add(ByVal TDBFrame As TDBFrame)
		List.Add(TDBFrame)
	End Sub
	Default Public Property TDBFrameCollection(ByVal index As Integer) As TDBFrame
		Get
			Return CType(List.Item(index), TDBFrame)
		End Get
		Set(ByVal Value As TDBFrame)
			List.Item(index) = Value
		End Set
	End Property
	Public Function Toggle(ByVal L As TDBFrame) As Boolean   'return true if added
		' A selected frame is removed only if Find locates it; a selected frame not in the list
		' keeps Selected = True and still returns False.
		If L.Selected Then
			Dim u As Integer = Find(L)
			If u >= 0 Then
				L.Selected = False
				Remove(u)
			End If
			Return False
		Else
			Add(L)
			L.Selected = True
			Return True
		End If
	End Function
	Public Function Find(ByVal L As TDBFrame) As Integer
		For i = 0 To List.Count - 1
			If List.Item(i) Is L Then
				Return i
			End If
		Next
		Return -1
	End Function
	Public Function Count3D() As Integer
		Dim n As Integer = 0
		For Each F As TDBFrame In List
			If F.Format IsNot Nothing _
				AndAlso CType(F.Format, FrameTemplate).Behaviour = FrameTemplate.BehaviourType.F3D Then n += 1
		Next
		Return n
	End Function
End Class
