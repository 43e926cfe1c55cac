''' <summary>
''' Declares a class with no fields, methods or events in its body.
''' </summary>
Public Class cEditableTitle

End Class
