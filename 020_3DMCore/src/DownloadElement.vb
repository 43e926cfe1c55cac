''' <summary>
''' An element that takes part of a load: the share of the load (Coefficient, a fraction, 0.25
''' for 25%) that goes down onto Element. Simple-body edges and line loads keep a list of these.
''' </summary>
Public Class DownloadElement
    Public Element As Element
    Public Coefficient As Single

    Public Sub New(ByVal el As Element, ByVal coeff As Single)
        Element = el
        Coefficient = coeff
    End Sub
End Class
