' Wraps a System.Drawing.Color structure in a class so references share one changeable color.
Option Strict Off
Option Explicit On

Public Class ColorRef
	
	Public Color As System.Drawing.Color
	
	Public Sub New(ByVal c As System.Drawing.Color)
		Color = c
	End Sub
End Class
