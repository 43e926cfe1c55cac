' Typed list of IndexMappingElement entries with add, casting index access and a removal that
' reports out-of-range indices in a localized message instead of throwing.
Option Strict Off
Option Explicit On

Imports BaseLyr

Public Class IndexMappingCollection
  Inherits ElementCollectionBase

  ' Methods
  Public Sub New()

  End Sub

  Public Sub Add(ByVal IndexMappingElement As IndexMappingElement)
    List.Add(IndexMappingElement)
  End Sub

  Public Sub Remove(ByVal index As Integer)
    ' A negative index or one equal to Count leaves the list unchanged.
    If (index > (Count - 1) Or index < 0) Then
      ThemeManagementUI.ShowMessage.MessageBox(lang3dm.Language.GetFromDictionary("IndexMappingCollection", "IndexMappingCollection_Msg001"), "3DMacro", MessageBoxButtons.OK)
    Else
      List.RemoveAt(index)
    End If
  End Sub

  ' Properties
  Public Default Property IndexMappingCollection(ByVal index As Integer) As IndexMappingElement
    Get
      Return CType(List.Item(index), IndexMappingElement)
    End Get
    Set(ByVal Value As IndexMappingElement)
      List.Item(index) = Value
    End Set
  End Property

End Class
