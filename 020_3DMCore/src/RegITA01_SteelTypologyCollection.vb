''' <summary>
''' The steel types a regulation's table offers. The regulations declare it; nothing fills or
''' reads it yet.
''' </summary>
Public Class RegITA01_SteelTypologyCollection
    Inherits System.Collections.CollectionBase
End Class
