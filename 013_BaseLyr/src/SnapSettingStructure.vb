Public Class SnapSettingStructure
    Public EndPoint As Boolean 'Snap sugli endpoint
    Public MidlePoint As Boolean 'Snap su punto medio
    Public NearPoint As Boolean 'Snap sul punto più vicino al punto in cui si clicca
    Public IntersectionPoint As Boolean 'Snap sul punto di intersezione
    Public PerpendicularPoint As Boolean ' Snap sul punto perpendicolare rispetto ad un oggetto selezionato
    ''' <summary>
    ''' Every snap mode starts on except NearPoint.
    ''' </summary>
    Public Sub New()
        EndPoint = True
        MidlePoint = True
        NearPoint = False
        IntersectionPoint = True
        PerpendicularPoint = True
    End Sub
    ''' <summary>
    ''' With the defaults this is True, because IntersectionPoint starts on.
    ''' </summary>
    Public Function NearOrIntersect() As Boolean
        Return (NearPoint = True OrElse IntersectionPoint = True)
    End Function
End Class
