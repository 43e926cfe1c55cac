''' <summary>
''' Declares an empty public class with no fields, methods or behaviour.
''' </summary>
Public Class FormZedGraph

End Class
