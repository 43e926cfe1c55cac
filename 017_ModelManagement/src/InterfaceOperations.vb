''' <summary>
''' Declares a public class with no fields, methods, properties or other members.
''' </summary>
Public Class InterfaceOperations

End Class
