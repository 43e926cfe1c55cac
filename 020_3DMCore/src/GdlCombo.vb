' Ordered list of GdlRef entries, added ready-made or built from an alpha and a gdl value, with
' index access, guarded removal and a lookup by gdl value.
Option Strict Off
Option Explicit On
Imports BaseLyr

Public Class GdlCombo
  Inherits ElementCollectionBase

  Public Sub Add(ByVal gdl As GdlRef)
    List.Add(gdl)
  End Sub

  Public Sub Add(ByVal alpha As Single, ByVal gdl As Integer)
    List.Add(New GdlRef(alpha, gdl))
  End Sub

  ''' <summary>
  ''' An out-of-range index shows a localized message and leaves the list unchanged instead of
  ''' throwing.
  ''' </summary>
  Public Sub Remove(ByVal index As Integer)
    If (index > Count - 1 Or index < 0) Then
      ThemeManagementUI.ShowMessage.MessageBox(lang3dm.Language.GetFromDictionary("GdlCombo", "GdlCombo_Msg001"), "3DMacro", MessageBoxButtons.OK)
    Else
      List.RemoveAt(index)
    End If
  End Sub

  Default Public Property GdlCombo(ByVal index As Integer) As GdlRef
    Get
      GdlCombo = List.Item(index)
    End Get
    Set(ByVal Value As GdlRef)
      List(index) = Value
    End Set
  End Property

  ''' <summary>
  ''' Returns -1 (the Visual Basic True value) if any entry has this gdl, else 0; alpha plays no
  ''' part.
  ''' </summary>
  Public Function ContainsGdl(ByVal gdl As Integer) As Integer
    For Each a As GdlRef In List
      If a.gdl = gdl Then Return -1
    Next
    Return 0
  End Function
End Class
