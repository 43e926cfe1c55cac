''' <summary>
''' Declares a class whose body is empty, adding no fields or methods.
''' </summary>
Public Class frmRegionShaper


End Class
