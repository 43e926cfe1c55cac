' Builds a legend whose items can carry a vector drawing and a drawing scale in addition to the
' base colour, marker and hatch settings.
Imports System.Drawing
Imports System.Windows.Forms
Imports BaseLyr
Imports BaseLyr.cGraph
Imports dxi.DXiView
Imports BaseLyr.VLegendBaseItem

Public Class VLegend
    Inherits VLegendBase
    Public Sub New()
        MyBase.New(1.5F)
    End Sub

    ''' <summary>
    ''' Always appends a new item, even when the same colour and text are already listed.
    ''' </summary>
    Public Overloads Sub Add(ByVal c As Color, ByVal txt As String, Optional ByVal dwg As VectorialDrawing = Nothing, Optional ByVal ItemType As LegendItemType = LegendItemType.SingleColor,
                                         Optional ByVal marker As BaseLyr.cGraphMarker = Nothing, Optional ByVal VDScale As Single = 1, Optional ByVal solid As Boolean = True, Optional ByVal hatch_style As Drawing2D.HatchStyle = Drawing2D.HatchStyle.BackwardDiagonal)

        Me.Items.Add(New VLegendItem(c, txt, dwg, ItemType, marker, VDScale, solid, hatch_style))
    End Sub

    ''' <summary>
    ''' Builds a plain single-colour item with no drawing and scale 1. Whether it is actually added
    ''' is left to Items.AddIfNotPresent.
    ''' </summary>
    Public Shadows Sub AddIfNotPresent(ByVal c As Color, ByVal txt As String, Optional ByVal formatType As VLegendBaseItem.FormatTypeEnum = VLegendBaseItem.FormatTypeEnum.Default)
        Me.Items.AddIfNotPresent(New VLegendItem(c, txt, Nothing, LegendItemType.SingleColor, Nothing, 1, True, Drawing2D.HatchStyle.BackwardDiagonal, formatType))
    End Sub

End Class
