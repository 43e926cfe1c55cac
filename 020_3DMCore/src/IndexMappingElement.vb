' Read-only entry pairing a position and text with either an element or an integer reference.
Option Strict Off
Option Explicit On

Imports BaseLyr

Public Class IndexMappingElement

  ' Methods
  Public Sub New(ByVal idx As Integer, ByVal el As Element, ByVal txt As String)
    Index = idx
    Element = el
    Text = txt
  End Sub

  ''' <summary>
  ''' Each constructor sets only one of Element or Reference; the other keeps its default of Nothing
  ''' or 0.
  ''' </summary>
  Public Sub New(ByVal idx As Integer, ByVal ref As Integer, ByVal txt As String)
    Index = idx
    Reference = ref
    Text = txt
  End Sub

  Public Function GetText() As String
    Return Text
  End Function

  Public Function GetElement() As Element
    Return Element
  End Function

  Public Function GetInteger() As Integer
    Return Reference
  End Function

  Public Function GetIndex() As Integer
    Return Index
  End Function

  ' Fields
  Dim Index As Integer
  Dim Element As Element
  Dim Reference As Integer
  Dim Text As String
End Class
