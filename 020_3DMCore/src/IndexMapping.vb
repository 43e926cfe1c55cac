' Maps consecutive positions, such as combo box rows, to elements and their text. Add numbers
' entries in insertion order and CopyTo fills a ComboBox in that same order, so a selected combo
' index can go straight to GetElement, while FindIndex goes from an element back to its position.
Option Strict Off
Option Explicit On
Public Class IndexMapping
  Private Elements As IndexMappingCollection


  Public Sub New()
    Elements = New IndexMappingCollection
  End Sub


  Public Sub Add(ByVal element As Element, ByVal text As String)
    Dim Index As Integer = Me.Elements.Count ' Next index
    Dim newElement As IndexMappingElement = New IndexMappingElement(Index, element, text)
    Me.Elements.Add(newElement)
  End Sub
  Public Sub CopyTo(ByVal cb As ComboBox)
    cb.Items.Clear()
    Dim el As IndexMappingElement
    For Each el In Me.Elements
      cb.Items.Add(el.GetText())
    Next
  End Sub
  Public Function GetIMap(ByVal index As Integer) As IndexMappingElement
    Return Me.Elements(index)
  End Function
  Public Function GetElement(ByVal index As Integer) As Element
    Return GetIMap(index).GetElement()
  End Function
  ''' <summary>
  ''' Add never sets the integer reference, so this returns 0 for entries added through Add.
  ''' </summary>
  Public Function GetInteger(ByVal index As Integer) As Integer
    Return GetIMap(index).GetInteger()
  End Function


  Public Function FindIndex(ByVal element As Element) As Integer
    For Each iMapElement As IndexMappingElement In Me.Elements
      ' Compares by reference and returns the first match.
      If iMapElement.GetElement() Is element Then Return iMapElement.GetIndex()
    Next
    Return -1 'not found
  End Function
End Class
