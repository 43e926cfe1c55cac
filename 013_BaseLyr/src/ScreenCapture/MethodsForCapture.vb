' Saves screenshots of the desktop, a form or a picture box to an image file, using device
' contexts obtained through the User32 and GDI32 wrappers. Each capture creates a memory DC and a
' compatible bitmap sized to the target, and copies the pixels into it with BitBlt. It then hands
' the bitmap handle to SaveImageAs and frees the handles in Cleanup, even when saving fails.
Namespace ScreenCapture
	Public Class MethodsForCapture

		Public Sub CaptureScreen(ByVal fileName As String, ByVal imageFormat As System.Drawing.Imaging.ImageFormat)

			Dim hdcSrc As Integer = User32.GetWindowDC(User32.GetDesktopWindow)
			Dim hdcDest As Integer = GDI32.CreateCompatibleDC(hdcSrc)
			' The desktop size comes from two GetDeviceCaps queries on the source DC, and the same
			' queries size both the bitmap and the copy.
			Dim hBitmap As Integer = GDI32.CreateCompatibleBitmap(hdcSrc, GDI32.GetDeviceCaps(hdcSrc, 8), GDI32.GetDeviceCaps(hdcSrc, 10))

			' The bitmap must be selected into the memory DC before BitBlt so that the copied
			' pixels land in it.
			GDI32.SelectObject(hdcDest, hBitmap)
			GDI32.BitBlt(hdcDest, 0, 0, GDI32.GetDeviceCaps(hdcSrc, 8), GDI32.GetDeviceCaps(hdcSrc, 10), hdcSrc, 0, 0, &HCC0020)
			' Finally releases the DCs and the bitmap even when saving throws.
			Try
				SaveImageAs(hBitmap, fileName, imageFormat)
			Finally
				Cleanup(hBitmap, hdcSrc, hdcDest)
			End Try

		End Sub

		Public Sub CaptureWindow(ByVal fileName As String, ByVal imageFormat As System.Drawing.Imaging.ImageFormat, ByVal frm As System.Windows.Forms.Form)

			Dim hdcSrc As Integer = User32.GetWindowDC(frm.Handle)
			Dim hdcDest As Integer = GDI32.CreateCompatibleDC(hdcSrc)
			' Uses the form's outer Width and Height, matching the window DC, which covers the
			' whole window including its frame.
			Dim hBitmap As Integer = GDI32.CreateCompatibleBitmap(hdcSrc, frm.Width, frm.Height)

			GDI32.SelectObject(hdcDest, hBitmap)
			GDI32.BitBlt(hdcDest, 0, 0, frm.Width, frm.Height, hdcSrc, 0, 0, &HCC0020)
			Try
				SaveImageAs(hBitmap, fileName, imageFormat)
			Finally
				Cleanup(hBitmap, hdcSrc, hdcDest)
			End Try

		End Sub

		Public Sub CapturePB(ByVal fileName As String, ByVal imageFormat As System.Drawing.Imaging.ImageFormat, ByVal pb As System.Windows.Forms.PictureBox)

			Dim hdcSrc As Integer = User32.GetWindowDC(pb.Handle)
			Dim hdcDest As Integer = GDI32.CreateCompatibleDC(hdcSrc)
			Dim hBitmap As Integer = GDI32.CreateCompatibleBitmap(hdcSrc, pb.Width, pb.Height)

			GDI32.SelectObject(hdcDest, hBitmap)
			GDI32.BitBlt(hdcDest, 0, 0, pb.Width, pb.Height, hdcSrc, 0, 0, &HCC0020)
			Try
				SaveImageAs(hBitmap, fileName, imageFormat)
			Finally
				Cleanup(hBitmap, hdcSrc, hdcDest)
			End Try

		End Sub

		Private Sub Cleanup(ByVal hBitmap As Integer, ByVal hdcSrc As Integer, ByVal hdcDest As Integer)

			' The memory DC is deleted before the bitmap that was selected into it.
			User32.ReleaseDC(User32.GetDesktopWindow, hdcSrc)
			GDI32.DeleteDC(hdcDest)
			GDI32.DeleteObject(hBitmap)

		End Sub

		Private Sub SaveImageAs(ByVal hBitmap As Integer, ByVal fileName As String, ByVal imageFormat As System.Drawing.Imaging.ImageFormat)

			' FromHbitmap builds a GDI+ image from the handle, and the image is copied into a new
			' Bitmap for saving. Using disposes both, while the GDI handle stays with the caller
			' and is freed in Cleanup.
			Using img As Drawing.Image = Drawing.Image.FromHbitmap(New IntPtr(hBitmap))
				Using b As New System.Drawing.Bitmap(img, img.Width, img.Height)
					b.Save(fileName, imageFormat)
				End Using
			End Using

		End Sub
	End Class


End Namespace
