' Typed list of GroundMotion objects with add, index access and a removal that rejects
' out-of-range indices.
Option Strict Off
Option Explicit On

Imports BaseLyr
Public Class GroundMotionCollection
  Inherits ElementCollectionBase

  Public Sub Add(ByVal GroundMotion As GroundMotion)
    List.Add(GroundMotion)
  End Sub
  Public Sub Remove(ByVal index As Integer)
    ' A bad index, such as -1 or one equal to Count, shows a localized message and leaves the list
    ' unchanged instead of throwing.
    If (index > Count - 1 Or index < 0) Then
      ThemeManagementUI.ShowMessage.MessageBox(lang3dm.Language.GetFromDictionary("GroundMotionCollection", "GroundMotionCollection_Msg001"), "3DMacro", MessageBoxButtons.OK)
    Else
      List.RemoveAt(index)
    End If
  End Sub
  Default Public Property GroundMotionCollection(ByVal index As Integer) As GroundMotion
    Get
      GroundMotionCollection = List.Item(index)
    End Get
    Set(ByVal Value As GroundMotion)
      List(index) = Value
    End Set
  End Property
End Class
