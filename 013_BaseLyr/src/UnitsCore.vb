''' <summary>
''' Values written in the units of a unit set.
''' </summary>
Public Module UnitsCore

    ''' <summary>
    ''' The value converted from base units, followed by its unit (the same text as
    ''' UtilBase.FormatUnits).
    ''' </summary>
    Public Function DimensionalValue(ByVal value As Single, ByVal figure As DimensionalFigure, ByVal units As UnitSet) As String
        Return UtilBase.FormatUnits(value, figure, units)
    End Function

    ''' <summary>
    ''' The same value and unit as DimensionalValue, given apart in valueText and unitText.
    ''' </summary>
    Public Sub DimensionalValueSplitted(ByVal value As Single, ByVal figure As DimensionalFigure, ByRef valueText As String, ByRef unitText As String, ByVal units As UnitSet)
        valueText = UtilBase.FormatStd(units.ConvertFromBase(value, figure))
        unitText = figure.UnitText(units, False, False, False, 1)
    End Sub

End Module
