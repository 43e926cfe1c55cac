' Precomputes a 2D arrow for a signed value together with a highlighted arrow twice as long. Draw
' then renders one of the two scaled about the tail, and shows a tooltip when highlighted.
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms
Imports BaseLyr

Public Class VectorInfo
    Public PointArrow, PointTail As Vector2F
    Public hPointArrow, hPointTail As Vector2F
    Public H, B, B1 As Single
    Public Brush, hBrush As System.Drawing.Brush
    Public Pen As System.Drawing.Pen
    Public Font As System.Drawing.Font
    Public Highlight As Boolean
    Public VectorString As String
    Public VectorValue As Single
    Public ToolTip As System.Windows.Forms.ToolTip
    Public ToolTipWindow As System.Windows.Forms.Form

    Public Sub New(ByVal ptTail As Vector2F, ByVal ptArrow As Vector2F, _
                   ByVal H_ As Single, ByVal B_ As Single, ByVal B1_ As Single, _
                   ByVal brush_ As Brush, ByVal hBrush_ As Brush, ByVal pen_ As Pen, ByVal font_ As Font, _
                   ByVal vectvalue As Single, ByVal vectstring As String, _
                   ByVal tooltipform As Form, ByVal tooltip_ As System.Windows.Forms.ToolTip)
        ' A negative value swaps the given ends, so the arrow direction follows the sign. The span
        ' is then scaled by |value|/25, so a value of 50 gives a factor of 2. The head is rebuilt
        ' as the tail minus that scaled span. The highlight head applies twice the resulting span
        ' from the same tail.
        Dim numdiv As Integer = 25
        If vectvalue < 0 Then
            PointArrow = New Vector2F(ptTail)
            PointTail = New Vector2F(ptArrow)
        Else
            PointArrow = New Vector2F(ptArrow)
            PointTail = New Vector2F(ptTail)
        End If
        Dim s As New Vector2F(PointTail, PointArrow)
        s.MultiplyBy(Math.Abs(vectvalue) / numdiv)
        PointArrow = New Vector2F(PointTail)
        PointArrow.Subtr(s)
        Dim sh As New Vector2F(PointTail, PointArrow)
        sh.MultiplyBy(2)
        hPointTail = New Vector2F(Me.PointTail)
        hPointArrow = New Vector2F(PointTail)
        hPointArrow.Subtr(sh)

        H = H_
        B = B_
        B1 = B1_
        Brush = brush_
        hBrush = hBrush_
        Pen = pen_
        Font = font_
        VectorString = vectstring
        VectorValue = vectvalue
        Highlight = False

        ToolTip = tooltip_
        ToolTipWindow = tooltipform
    End Sub

    ''' <summary>
    ''' The span is multiplied by scale and added back to the tail, so scale 1 draws the stored
    ''' length. The tooltip is shown only when both the tooltip and its window are set.
    ''' </summary>
    Public Sub Draw(ByVal gr As Graphics, ByVal ToolTipPosition As Point, ByVal scale As Single)
        If Highlight Then
            Dim s As New Vector2F(hPointArrow, hPointTail)
            s.MultiplyBy(scale)
            Dim hpt As New Vector2F(hPointTail)
            hpt.Sum(s)
            UtilDrawing.DrawArrow(gr, hPointTail, hpt, H, B, B1, hBrush, Pen)
            If ToolTip IsNot Nothing And ToolTipWindow IsNot Nothing Then
                ToolTip.Show(VectorString, ToolTipWindow, ToolTipPosition)
            End If
        Else
            Dim s As New Vector2F(PointArrow, PointTail)
            s.MultiplyBy(scale)
            Dim pt As New Vector2F(PointTail)
            pt.Sum(s)
            UtilDrawing.DrawArrow(gr, PointTail, pt, H, B, B1, Brush, Pen)
        End If
    End Sub

End Class
