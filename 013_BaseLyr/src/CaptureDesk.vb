''' <summary>
''' Every capture writes BMP data whatever extension FileName has. The capture work itself is done
''' by MethodsForCapture.
''' </summary>
Public Module CaptureDesk
    ' captures the whole screen to a bitmap file
    Sub CaptureScreen(ByVal FileName As String)
        Dim oForWindow As New BaseLyr.ScreenCapture.MethodsForCapture
        oForWindow.CaptureScreen(FileName, System.Drawing.Imaging.ImageFormat.Bmp)
    End Sub

    ' this is to capture a single form
    ' --------FileName is output image file
    Sub CaptureForm(ByVal FileName As String, ByVal frm As System.Windows.Forms.Form)
        Dim oForWindow As New BaseLyr.ScreenCapture.MethodsForCapture
        oForWindow.CaptureWindow(FileName, System.Drawing.Imaging.ImageFormat.Bmp, frm)
    End Sub

    '  this is to capture a picturebox
    ' --------FileName is output image file
    Sub CapturePB(ByVal FileName As String, ByVal PB As System.Windows.Forms.PictureBox)
        Dim oForWindow As New BaseLyr.ScreenCapture.MethodsForCapture
        oForWindow.CapturePB(FileName, System.Drawing.Imaging.ImageFormat.Bmp, PB)
    End Sub
End Module
