''' <summary>
''' Declares the class with no members or behaviour of its own here.
''' </summary>
Public Class frmWBViewSettings

End Class
