Imports System.Drawing
Imports System.Windows.Forms

''' <summary>
''' A DataGridView column whose cells draw their numeric value as a bar.
''' In work mode (SetWorkCompleted) the value is a percentage 0-100 of the work done, coloured by
''' the cell's ColorIndex (0 green, 1 red, 2 orange), and the cell shows its Text when ShowText is on.
''' In risk-factor mode (SetRiskFactor) the value is a ratio: the bar is full at 1 or more, green at
''' 1 or more and red below, and the value is shown with the cell style's Format.
''' </summary>
Public Class ProgressColumn
    Inherits DataGridViewColumn

    Public Enum ProgressModeEnum
        WorkCompleted
        RiskFactor
    End Enum

    Private _Mode As ProgressModeEnum = ProgressModeEnum.WorkCompleted

    Public Sub New()
        MyBase.New(New ProgressCell())
    End Sub

    Public ReadOnly Property Mode As ProgressModeEnum
        Get
            Return _Mode
        End Get
    End Property

    Public Sub SetWorkCompleted()
        _Mode = ProgressModeEnum.WorkCompleted
    End Sub

    Public Sub SetRiskFactor()
        _Mode = ProgressModeEnum.RiskFactor
    End Sub

    Public Overrides Function Clone() As Object
        Dim c As ProgressColumn = CType(MyBase.Clone(), ProgressColumn)
        c._Mode = _Mode
        Return c
    End Function

End Class

''' <summary>
''' The cell of a ProgressColumn: Value is drawn as a bar, Text is the caption shown over it.
''' </summary>
Public Class ProgressCell
    Inherits DataGridViewTextBoxCell

    Public Text As String = ""
    Public ColorIndex As Integer = 0
    Public ShowText As Boolean = False

    Private Shared ReadOnly BarColors() As Color = {Color.LightGreen, Color.LightCoral, Color.Orange}

    Public Overrides Function Clone() As Object
        Dim c As ProgressCell = CType(MyBase.Clone(), ProgressCell)
        c.Text = Text
        c.ColorIndex = ColorIndex
        c.ShowText = ShowText
        Return c
    End Function

    Private ReadOnly Property RiskMode As Boolean
        Get
            Dim col As ProgressColumn = TryCast(OwningColumn, ProgressColumn)
            Return col IsNot Nothing AndAlso col.Mode = ProgressColumn.ProgressModeEnum.RiskFactor
        End Get
    End Property

    Protected Overrides Sub Paint(graphics As Graphics, clipBounds As Rectangle, cellBounds As Rectangle, rowIndex As Integer, cellState As DataGridViewElementStates, value As Object, formattedValue As Object, errorText As String, cellStyle As DataGridViewCellStyle, advancedBorderStyle As DataGridViewAdvancedBorderStyle, paintParts As DataGridViewPaintParts)
        Dim number As Double
        Dim hasNumber As Boolean = value IsNot Nothing AndAlso Not IsDBNull(value) AndAlso Double.TryParse(Convert.ToString(value, Globalization.CultureInfo.InvariantCulture), Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, number)

        ' Background and borders as a text cell, without its text.
        MyBase.Paint(graphics, clipBounds, cellBounds, rowIndex, cellState, value, "", errorText, cellStyle, advancedBorderStyle, paintParts And Not DataGridViewPaintParts.ContentForeground)

        Dim fraction As Double
        Dim barColor As Color
        Dim caption As String
        If RiskMode Then
            fraction = If(hasNumber, Math.Min(Math.Max(number, 0), 1), 0)
            barColor = If(hasNumber AndAlso number >= 1, BarColors(0), BarColors(1))
            caption = If(hasNumber, number.ToString(If(String.IsNullOrEmpty(cellStyle.Format), "F3", cellStyle.Format)), Convert.ToString(value))
        Else
            fraction = If(hasNumber, Math.Min(Math.Max(number / 100, 0), 1), 0)
            barColor = BarColors(If(ColorIndex >= 0 AndAlso ColorIndex < BarColors.Length, ColorIndex, 0))
            caption = If(ShowText, Text, If(hasNumber, CInt(Math.Round(fraction * 100)).ToString() & "%", ""))
        End If

        Dim inner As New Rectangle(cellBounds.X + 2, cellBounds.Y + 2, cellBounds.Width - 4, cellBounds.Height - 4)
        If inner.Width > 0 AndAlso inner.Height > 0 Then
            If hasNumber AndAlso fraction > 0 Then
                Using b As New SolidBrush(barColor)
                    graphics.FillRectangle(b, inner.X, inner.Y, CInt(inner.Width * fraction), inner.Height)
                End Using
            End If
            If (paintParts And DataGridViewPaintParts.ContentForeground) <> 0 AndAlso Not String.IsNullOrEmpty(caption) Then
                TextRenderer.DrawText(graphics, caption, cellStyle.Font, inner, cellStyle.ForeColor, TextFormatFlags.VerticalCenter Or TextFormatFlags.Left Or TextFormatFlags.EndEllipsis)
            End If
        End If
    End Sub

End Class
