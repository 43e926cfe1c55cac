''' <summary>
''' Stores floor elevations as single values, each wrapped in WBFloorLevel, and keeps them in a
''' typed list built on CollectionBase. The default property casts each stored item back to
''' WBFloorLevel when read.
''' </summary>
Public Class WBFloorLevel
  Public Level As Single
  Sub New(ByVal q As Single)
    Level = q
  End Sub
End Class

Public Class WBFloorLevelCollection
  Inherits CollectionBase

  ' ########################################################
  ' costruttore
  ' ########################################################
  Public Sub New()
  End Sub


  ' ########################################################
  ' Add
  ' ########################################################
  Public Sub Add(ByVal WBFloorLevel As WBFloorLevel)
    List.Add(WBFloorLevel)
  End Sub


  ' ########################################################
  ' Remove, with check
  ' ########################################################
  Public Sub Remove(ByVal index As Integer)
    ' Check to see if there is a WBFloorLevel at the supplied index.
    With Me
      ' An index outside 0 to Count-1 shows a localized message box and removes nothing, so the
      ' caller gets no exception.
      If index > (.Count - 1) Or index < 0 Then
        ThemeManagementUI.ShowMessage.MessageBox(lang3dm.Language.GetFromDictionary("WBFloorLevelCollection", "WBFloorLevelCollection_Msg001"), "3DMacro", MessageBoxButtons.OK)
      Else
        List.RemoveAt(index)
      End If
    End With
  End Sub


  ' ########################################################
  ' List
  ' ########################################################
  Default Public Property WBFloorLevelCollection(ByVal index As Integer) As WBFloorLevel
    Get
      ' CType fails if some other code put a non-WBFloorLevel object into the underlying list.
      WBFloorLevelCollection = CType(List(index), WBFloorLevel)
    End Get
    Set(ByVal Value As WBFloorLevel)
      List(index) = Value
    End Set
  End Property

End Class
