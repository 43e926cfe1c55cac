' Holds one gdl value with its alpha; the constructor takes alpha first.
Option Strict Off
Option Explicit On
Public Class GdlRef
  Public gdl As Integer
  Public alpha As Single


  Public Sub New(ByVal a As Single, ByVal g As Integer)
    gdl = g
    alpha = a
  End Sub
End Class
