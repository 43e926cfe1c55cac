''' <summary>
''' Snap options for the drawing tools, each enabled by default.
''' </summary>
Public Class SnapSettings
    Public SnapVertex As Boolean = True
    Public SnapMidPoint As Boolean = True
    Public SnapGuideLine As Boolean = True
    Public SnapRefVertex As Boolean = True
    Public SnapIntersection As Boolean = True
    Public SnapElasticLine As Boolean = True
End Class
