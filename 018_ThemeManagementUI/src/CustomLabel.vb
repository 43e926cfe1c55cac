''' <summary>
''' When ColorManagement.ApplyCustomTheme is set, the label paints itself: it clears to the theme
''' background and draws its text in the theme's foreground or disabled colour. Otherwise the base
''' Label paints.
''' </summary>
Public Class CustomLabel
	Inherits System.Windows.Forms.Label
	Protected Overrides Sub OnPaint(e As PaintEventArgs)
		If (ColorManagement.ApplyCustomTheme) Then
			Dim currentTheme As Theme = ColorManagement.Theme

			Dim G As Graphics = e.Graphics

			G.Clear(currentTheme.Background)
			If Me.Enabled Then
				Using B As New SolidBrush(currentTheme.Foreground)
					G.DrawString(Text, Font, B, ClientRectangle)
				End Using
			Else
				Using B As New SolidBrush(currentTheme.DisabledForecolor)
					G.DrawString(Text, Font, B, ClientRectangle)
				End Using
			End If
		Else
			MyBase.OnPaint(e)
		End If
	End Sub
End Class
