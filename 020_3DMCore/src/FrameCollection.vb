''' <summary>
''' Keeps frames in the base list, adding them by value and removing or reading them by index. It
''' can also drop or rebuild each frame's ERFrameLine in one pass.
''' </summary>
Public Class FrameCollection : Inherits ElementCollectionBase

   Public Sub Add(ByVal frame As Frame)
      List.Add(frame)
   End Sub

   Public Sub Remove(ByVal index As Integer)
      ' An out-of-range index is ignored without raising an error.
      If index > Count - 1 Or index < 0 Then
         Exit Sub
      End If
      List.RemoveAt(index)
   End Sub

	Default Public Property FrameCollection(ByVal index As Integer) As Frame
		Get
			' An index past the last item returns Nothing instead of throwing.
			If index > List.Count - 1 Then
				Return Nothing
			Else
				Return List(index)
			End If
		End Get
		Set(ByVal Value As Frame)
			List(index) = Value
		End Set
	End Property

	Public Sub DisposeERF()
		For Each fr As Frame In List
			fr.erf = Nothing
		Next
	End Sub
	Public Sub InitERF()
		For Each fr As Frame In List
			fr.erf = Nothing
			' Any existing erf is replaced by a fresh ERFrameLine built from the same frame.
			fr.erf = new ERFrameLine(fr)
		Next
	End Sub
End Class
