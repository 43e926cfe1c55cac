' Extends the base legend item with an optional vector drawing and its scale. One constructor
' passes the colour, marker and hatch settings to the base; the other takes only text.
Imports System.Drawing
Imports BaseLyr.VLegendBaseItem

Public Class VLegendItem
    Inherits BaseLyr.VLegendBaseItem

#Region "Members and Properties"
    Public Drawings As VectorialDrawing
    Public VDScale As Single
#End Region

#Region "New Methods"
    Public Sub New(ByVal c As Color, ByVal txt As String, Optional ByVal dwg As VectorialDrawing = Nothing, Optional ByVal type As LegendItemType = LegendItemType.SingleColor,
                   Optional ByVal marker_ As BaseLyr.cGraphMarker = Nothing, Optional ByVal VDScale_ As Single = 1, Optional ByVal solid As Boolean = True,
                   Optional ByVal hatch_style As Drawing2D.HatchStyle = Drawing2D.HatchStyle.BackwardDiagonal, Optional ByVal _formatType As FormatTypeEnum = FormatTypeEnum.Default)
        MyBase.New(c, txt, type, marker_, solid, hatch_style)
        Drawings = dwg
        VDScale = VDScale_
        ' The format type is the only extra setting stored outside the base constructor.
        Me.formatType = _formatType
    End Sub

    ''' <summary>
    ''' Drawings and VDScale keep their default values here.
    ''' </summary>
    Public Sub New(ByVal txt As String)
        MyBase.New(txt)
    End Sub

#End Region

End Class
