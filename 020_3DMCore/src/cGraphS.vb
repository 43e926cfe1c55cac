' Graph that remembers the model it plots. It can copy another graph's setup and series, and it
' maps spring states to display colours.
Imports System.Drawing
Imports BaseLyr.cGraph

Public Class cGraphS
    Inherits BaseLyr.cGraph

    Public model As Model

    Public Overloads Sub Prepare(ByVal m As Model, ByVal BackColor As Color, ByVal xlabel As String, ByVal ylabel As String, Optional ByVal ShowCurrentPoint_ As Boolean = False, Optional ByVal DeactivateNegative As Boolean = False,
                         Optional ByVal UserMarginLeft As Single = -1, Optional ByVal UserMarginTop As Single = -1, Optional ByVal UserMarginRight As Single = -1, Optional ByVal UserMarginBottom As Single = -1, Optional ByVal NoContextMenu As Boolean = False, Optional ByVal IsBasketDominium As Boolean = False)
        model = m
        MyBase.Prepare(BackColor, xlabel, ylabel, ShowCurrentPoint_, DeactivateNegative, UserMarginLeft, UserMarginTop, UserMarginRight, UserMarginBottom, NoContextMenu, IsBasketDominium)
    End Sub

    Public Overloads Sub Prepare(ByVal other As cGraphS)
        ' BeginUpdate and EndUpdate bracket the whole copy, so the refresh happens once at the
        ' end.
        BeginUpdate()

        ' Only the model, back colour, axis labels and current-point option are copied.
        ' DeactivateNegative is forced to False and the margins keep their defaults.
        Me.Prepare(other.model, other.BackColor, other.Area.XAxis.Label, other.Area.YAxis.Label, other.ShowCurrentPoint, False)

        Dim ops As BaseLyr.OutputPlotSeries
        Dim xdata As BaseLyr.NumericList
        Dim ydata As BaseLyr.NumericList
        For Each ops In other.Series
            ' Each series' data goes through CopyDataToAnotherDataList into the local lists. They
            ' are then added with the source series' label, colour and multipliers.
            ops.XData.CopyDataToAnotherDataList(xdata)
            ops.YData.CopyDataToAnotherDataList(ydata)
            Me.Add(ops.Label, xdata, ydata, ops.Color, ops.XMult, ops.YMult)
        Next
        Me.NoZoomAndPan = other.NoZoomAndPan

        EndUpdate()
    End Sub

    Public Shared Function GetSpringStateColor(ByVal state As SpringState) As cGraphColor
        Dim stc As cGraphColor

        ' A state not listed below returns stc's default value.
        Select Case state
            Case SpringState.Unloaded : stc = cGraphColor.LightGray
            Case SpringState.RuptureCompression, SpringState.RuptureTraction, SpringState.PMMRupture, SpringState.CoulombRupture, SpringState.PMMOutN : stc = cGraphColor.Red
            Case SpringState.ElasticCompression, SpringState.ElasticTraction, SpringState.CoulombElasticReturn, SpringState.PMMElastic, SpringState.CoulombElastic : stc = cGraphColor.LightBlue
            Case SpringState.SlipCompression, SpringState.SlipTraction, SpringState.CoulombSlip, SpringState.PlasticCompression, SpringState.PlasticTraction, SpringState.CoulombPlastic, SpringState.PMMPlastic, SpringState.CoulombPlastic2, SpringState.CoulombSoft : stc = cGraphColor.Orange
        End Select

        Return stc
    End Function
End Class
