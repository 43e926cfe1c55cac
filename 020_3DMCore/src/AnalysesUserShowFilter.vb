' Holds the switches that decide which analyses are shown, by run state, load kind and seismic
' direction; all default on except ShowGenerated.
Imports BaseLyr

Public Class AnalysesUserShowFilter

#Region "Campi"
    Public ShowNotExecuted As Boolean = True
    Public ShowExecuted As Boolean = True
    '
    Public ShowVert As Boolean = True
    Public ShowNotSeismicSLUSLE As Boolean = True
    '
    Public ShowSeismicX As Boolean = True
    Public ShowSeismicY As Boolean = True
    Public ShowSeismicOthers As Boolean = True
    '
    Public ShowGenerated As Boolean = False
#End Region

End Class
