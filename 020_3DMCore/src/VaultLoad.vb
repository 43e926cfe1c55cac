Imports BaseLyr

''' <summary>
''' Loads on a vault: an optional area overload and the filler data.
''' </summary>
Public Class VaultLoad

    Public OverLoad As FLArea   'SHARED con Impondendo il riempimento - collegato con Filler ratio
    'se due subvault non possono avere lo stesso carico allora sono Escluse nel Visibility solver
    Public Filling As Boolean
    Public wFiller1 As Single
    Public wFiller2 As Single
    Public FillerRatio As Single


    Public Sub New(ByVal m As Model)

        'valori di default
        OverLoad = Nothing
        Filling = False
        wFiller1 = 0.0
        wFiller2 = 0.0
        FillerRatio = 1

    End Sub
    Public Sub New(ByVal VaultLoad_ As VaultLoad)

        ' OverLoad is assigned as it is; the other fields are plain values copied one by one.
        OverLoad = VaultLoad_.OverLoad
        Filling = VaultLoad_.Filling
        wFiller1 = VaultLoad_.wFiller1
        wFiller2 = VaultLoad_.wFiller2
        FillerRatio = VaultLoad_.FillerRatio

    End Sub

End Class
