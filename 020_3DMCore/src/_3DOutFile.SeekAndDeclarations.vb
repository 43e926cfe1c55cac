' Declares a stream-positioning helper, a log-message delegate and flags selecting which frame and
' panel results to read.
Option Strict Off
Option Explicit On

Partial Public Module _3DOutFile

	Private Sub xSeek(ByVal fs As System.IO.FileStream, ByVal pos As Integer)
		fs.Position = pos
	End Sub

	Public Delegate Sub ShowLogEventHandler(ByVal sender As Object, ByVal e As String)

	''' <summary>
	''' Values are distinct powers of two, so several can combine with Or into one mask and be
	''' tested with And.
	''' </summary>
	Public Enum WhatToReadEnum As Integer
		FrameDisplacements = 1
		FrameForces = 2
		FrameShear = 4
		FrameSprings = 8
		FrameSpringsStatus = 16
		PanelSprings = 32
		PanelInterfaceSprings = 64
        FrameDuct = 128
	End Enum

End Module
