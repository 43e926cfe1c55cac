''' <summary>
''' Soil kinds under a foundation beam, beyond the two soil models of FoundationTemplate
''' (SoilTypeEnum LinearElastic = 0, NoTension = 1): HardRock, the rigid base Spring tests a
''' foundation beam's template for.
''' </summary>
Public Class FoundationBeamType
    Public Enum SoilEnum As Integer
        HardRock = 2
    End Enum
End Class
