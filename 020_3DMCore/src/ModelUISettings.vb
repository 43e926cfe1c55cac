' Holds last-used indices, camera settings and the drawing control.
Imports System.Windows.Forms
Public Class ModelUISettings
    Public LastElementTemplate As Integer = 0
    Public LastWBWall As Integer = 0
    Public CameraSettings As New dxi.CameraSettings
    Public DrawingContext As Control
End Class
