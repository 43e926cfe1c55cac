' Pairs a Restraint with a line segment drawn in the element response form, and keeps such lines
' in a list that can be searched by restraint. ERRestraintLine passes the parent form and
' endpoints to its base line type and reports the restraint as its element and type. The
' collection stores lines by position, and Find maps a restraint back to its line.
Imports Microsoft.DirectX.Direct3D
Imports Microsoft.DirectX

Imports System.Drawing.Drawing2D
Imports BaseLyr
Imports ThemeManagementUI

Public Class ERRestraintLine
	Inherits ERObjectLine
	Public Restraint As Restraint
	Public Overloads Overrides Function Type() As ERType
		Return ERType.Restraint
	End Function
	Public Sub New(ByVal parent_ As frmElementResponse, ByVal p0 As BaseLyr.Vector2F, ByVal p1 As BaseLyr.Vector2F, ByVal r As Restraint)
		MyBase.New(parent_, p0, p1)
		Restraint = r
	End Sub
	Public Overrides Function GetElement() As WallElement
		Return Restraint
	End Function
End Class

Public Class ERRestraintLineCollection
	Inherits CollectionBase
	Public Sub Add(ByVal ERRestraintLine As ERRestraintLine)
		List.Add(ERRestraintLine)
	End Sub
	' remove
	Public Sub Remove(ByVal index As Integer)
		' An index out of range, including any index on an empty collection, shows a localized
		' message instead of throwing.
		If (index > Count - 1 Or index < 0) Then
			ShowMessage.MessageBox(lang3dm.Language.GetFromDictionary("ERRestraintLineCollection", "ERRestraintLineCollection_Msg001"), "3DMacro", MessageBoxButtons.OK)
		Else
			List.RemoveAt(index)
		End If
	End Sub
	' indexer
	Default Public ReadOnly Property Item(ByVal index As Integer) As ERRestraintLine
		Get
			Return CType(List.Item(index), ERRestraintLine)
		End Get
	End Property
	Public Property ERRestraintLineCollection(ByVal index As Integer) As ERRestraintLine
		Get
			Return Item(index)
		End Get
		Set(ByVal Value As ERRestraintLine)
			List.Item(index) = Value
		End Set
	End Property
	Public Function Find(ByVal r As Restraint) As ERRestraintLine
		' Restraints are compared by reference, so a different Restraint with equal data is not
		' matched; returns Nothing when no line holds r.
		For Each l As ERRestraintLine In Me.List
			If l.Restraint Is r Then
				Return l
			End If
		Next
		Return Nothing
	End Function
End Class
