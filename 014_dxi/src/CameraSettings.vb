''' <summary>
''' Lets cameras that hold the same settings object see which camera last called PrepareToMove.
''' </summary>
Public Class CameraSettings
    Public CameraWhichIsMoving As Camera
End Class
