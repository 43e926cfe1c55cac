' Typed list of columns that also toggles each column's Selected flag. Find matches by reference,
' and Remove shows a localized message box for an out-of-range index instead of throwing.
Imports System.Windows.Forms
Imports lang3dm.Language
Imports ThemeManagementUI
Public Class TDBColumnCollection
	Inherits TDBObjectCollection
	Public Sub New()
	End Sub
	Public Function Add(ByVal TDBColumn As TDBColumn) As TDBColumn
		List.Add(TDBColumn)
		Return TDBColumn
	End Function
       Public Sub Remove(ByVal index As Int32)
           If index > Count - 1 Or index < 0 Then
               ShowMessage.MessageBox(GetFromDictionary("TDBColumnCollection", "TDBColumnCollection_Msg001"), "3DMacro", MessageBoxButtons.OK)
           Else
               List.RemoveAt(index)
           End If
       End Sub

	Public Default Property TDBColumnCollection(ByVal index As Int32) As TDBColumn
		Get
			Return CType(List.Item(index), TDBColumn)
		End Get
		Set(ByVal Value As TDBColumn)
			List.Item(index) = Value
		End Set
	End Property
	''' <summary>
	''' A selected column that is not in the list is added and stays selected, and a selected column
	''' that is in the list is deselected and removed.
	''' </summary>
	Public Overloads Sub Toggle(ByVal f As TDBColumn)
		If f.Selected Then
			Dim i As Int32 = Find(f)
			If i >= 0 Then
				f.Selected = False
				Remove(i)
			Else
				Add(f)
				f.Selected = True
			End If
		Else
			' Add does no duplicate check, so toggling an unselected column that is already listed
			' adds it a second time.
			Add(f)
			f.Selected = True
		End If
	End Sub
	Public Overloads Function Find(ByVal f As TDBColumn) As Int32
		For i As Int32 = 0 To List.Count() - 1
			If List.Item(i) Is f Then Return i
		Next i
		Return -1
	End Function
End Class
