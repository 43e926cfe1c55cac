''' <summary>
''' End anchorage of a longitudinal rebar, drawn at each end of the bar in the frame editor:
''' Style is the anchor shape of the rebar line it comes from, Dimension1 the length of a
''' straight extension and Dimension2 the leg of a hook bent up or down.
''' </summary>
Public Class Anchor
    Public Style As SectionShapeRebarLine.AnchorType
    Public Dimension1 As Single = 40
    Public Dimension2 As Single = 20

    Public Sub New(ByVal style_ As SectionShapeRebarLine.AnchorType)
        Style = style_
    End Sub
End Class
