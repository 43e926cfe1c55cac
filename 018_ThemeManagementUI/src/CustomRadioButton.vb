''' <summary>
''' When ColorManagement.ApplyCustomTheme is set, the radio button paints itself on the theme
''' background. It draws a white circle, a dot when checked, and the text in the theme's foreground
''' or disabled colour. Otherwise the base RadioButton paints.
''' </summary>
Public Class CustomRadioButton
	Inherits System.Windows.Forms.RadioButton
	Protected Overrides Sub OnPaint(e As PaintEventArgs)
		If (ColorManagement.ApplyCustomTheme) Then
			Dim currentTheme As Theme = ColorManagement.Theme

			Dim g As Graphics = e.Graphics

			g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
			g.Clear(currentTheme.Background)
			' The circle's diameter follows the control height: a 24 px tall control gets a 15 px
			' circle, the dot is inset 3 px on every side to 9 px, and the text starts at x = 20.
			Dim rectsize As Integer = ClientRectangle.Height - 9
			Dim EllipseRect As New RectangleF(0, 0, rectsize, rectsize)
			g.FillEllipse(Brushes.White, EllipseRect)
			g.DrawEllipse(SystemPens.Control, EllipseRect)
			Dim DrawRect As New Rectangle(0, 0, rectsize, rectsize)
			g.DrawArc(Pens.White, DrawRect, -45, 180)
			DrawRect.Inflate(-1, -1)
			If Me.Checked Then
				EllipseRect.Inflate(-3, -3)
				If Enabled Then
					g.FillEllipse(Brushes.Black, EllipseRect)
				Else
					Using dotBrush As New SolidBrush(currentTheme.DisabledForecolor)
						g.FillEllipse(dotBrush, EllipseRect)
					End Using
				End If

			End If
			If Enabled Then
				Using textBrush As New SolidBrush(currentTheme.Foreground)
					g.DrawString(Me.Text, Me.Font, textBrush, rectsize + 5, -2)
				End Using
			Else
				Using textBrush As New SolidBrush(currentTheme.DisabledForecolor)
					g.DrawString(Me.Text, Me.Font, textBrush, rectsize + 5, -2)
				End Using
			End If
		Else
			MyBase.OnPaint(e)
		End If
	End Sub
End Class
