Imports System.Windows.Forms

Public Class TDBObjectRegionCollection
	Inherits CollectionBase

	Public Sub Add(ByVal TDBObjectRegion As TDBObjectRegion, Optional ByVal NoEdges As Boolean = False)
		If NoEdges = False Then
			TDBObjectRegion.CreateEdges()
		End If
		List.Add(TDBObjectRegion)
	End Sub

	Public Sub Remove(ByVal index As Integer)
		' An out-of-range index shows a message and returns without throwing.
		If index > Count - 1 Or index < 0 Then
			ThemeManagementUI.ShowMessage.MessageBox(lang3dm.Language.GetFromDictionary("TDBObjectRegionCollection", "TDBObjectRegionCollection_Msg001"),
					  "3DMacro",
					  MessageBoxButtons.OK)
			Exit Sub

		End If
		List.RemoveAt(index)
	End Sub

	Default Public Property TDBObjectRegionCollection(ByVal index As Integer) As TDBObjectRegion
		Get
			Return CType(List.Item(index), TDBObjectRegion)
		End Get
		Set(ByVal Value As TDBObjectRegion)
			List.Item(index) = Value
		End Set
	End Property

	Public Sub Toggle(ByVal f As TDBObjectRegion, Optional ByVal NoEdges As Boolean = False)
		'toggle esegue mod,rem,add in base allo stato e all'esistenza dell'oggetto
		Dim ind As Integer
		' An unselected region is added without a Find check; only a selected region found by
		' reference is removed.
		If f.Selected Then
			ind = Find(f)
			If ind >= 0 Then
				'la faccia esiste nella collezione e perciò va rimossa
				f.Selected = False
				Remove(ind)
			Else
				'la faccia non esiste nella collezione e perciò va aggiunta
				Add(f, NoEdges)
				f.Selected = True
			End If
		Else
			'la faccia non esiste nella collezione e perciò va aggiunta
			Add(f, NoEdges)
			f.Selected = True
		End If
	End Sub

	Public Function Find(ByVal f As TDBObjectRegion) As Integer
		For i As Integer = 0 To List.Count - 1
			' Matches by reference only, unlike Contains and RemoveObj, which use List.Contains
			' and its Equals comparison.
			If List.Item(i) Is f Then
				Return i
			End If
		Next
		Return -1
	End Function

	Public Sub RemoveObj(ByVal obj As Object)
		If List.Contains(obj) = True Then
			List.Remove(obj)
		End If
	End Sub

	Public Function Contains(ByVal obj As Object) As Boolean
		If List.Contains(obj) = True Then
			Return True
		Else
			Return False
		End If
	End Function

	Public Sub Union(ByVal regs As TDBObjectRegionCollection)
		' Adds directly to List, bypassing Add, so CreateEdges never runs for merged regions.
		For Each t As TDBGeometryRegion In regs
			Me.List.Add(t)
		Next
	End Sub

End Class
