' Builds the program's custom mouse cursors at run time from bitmaps with GDI+ and turns each
' result into a native cursor handle through the Win32 icon API. CreateCursorLibrary fills the
' public Cursor fields by calling CreateCursor. CreateCursor scales the base image, can merge a
' badge image or a text label, keys out a transparent colour, fades the image, adds a drop shadow
' and can overlay a system cursor. It then hands the final bitmap to CreateIconIndirect. The
' private helpers ImageTransp, ImageShadow and Compose, like GetImage, each return a new Bitmap
' and never draw onto their input.
Imports System.Drawing.Imaging

Public Module CustomCursors
	''' <summary>
	''' Every field below is Nothing until CreateCursorLibrary assigns it, so that call has to come
	''' before any control reads these cursors.
	''' </summary>
	Public CursorHand As Cursor
	Public CursorRotatePlan As Cursor
	Public CursorRotatePlanH As Cursor
	Public CursorRotateOutPlan As Cursor
	Public CursorRotateOutPlanH As Cursor
	Public CursorZoom As Cursor
	Public CursorDraw As Cursor
	Public CursorDrawPlanLine As Cursor
	Public CursorDrawPlanLineRectangle As Cursor
	Public CursorDrawFloorRectangle As Cursor
	Public CursorDrawFloorPolygon As Cursor
	Public CursorDrawFloorPick As Cursor
	Public CursorDragTree As Cursor
	Public CursorDragProps As Cursor
	Public CursorPasteFormat As Cursor
	Public CursorPasteFormatWait As Cursor
	Public CursorSelectDiagram As Cursor
	Public CursorSelectDiagramResize As Cursor
	Public CursorSelectElement As Cursor
	Public CursorSelectSpring As Cursor
	Public CursorDraw2 As Cursor
	Public CursorDrawPlanLine2 As Cursor
	Public CursorDrawFloorRectangle2 As Cursor
	Public CursorDrawPlanLineRectangle2 As Cursor
	Public CursorDrawFloorPolygon2 As Cursor
	Public CursorDrawFloorPick2 As Cursor
    Public CursorDrawOpening As Cursor

    ''' <summary>
    ''' CreateCursor calls CreateIconIndirect to build the cursor from a marshalled ICONINFO block,
    ''' then calls DeleteObject to release the two GDI bitmaps it passed in.
    ''' </summary>
    <System.Runtime.InteropServices.DllImport("user32.dll")>
    Private Function CreateIconIndirect(ByVal iconInfo As IntPtr) As IntPtr

    End Function

    <System.Runtime.InteropServices.DllImportAttribute("user32.dll", CharSet:=System.Runtime.InteropServices.CharSet.Auto)>
    Private Function DestroyIcon(ByVal handle As System.IntPtr) As Boolean

    End Function

    <System.Runtime.InteropServices.DllImportAttribute("gdi32.dll")>
    Private Function DeleteObject(ByVal hObject As System.IntPtr) As Boolean

    End Function

    ''' <summary>
    ''' Mirrors the Win32 ICONINFO layout field by field, so the field order and sequential layout
    ''' must stay as they are for Marshal.StructureToPtr; with fIcon False the hotspot fields are
    ''' honoured.
    ''' </summary>
    <System.Runtime.InteropServices.StructLayoutAttribute(System.Runtime.InteropServices.LayoutKind.Sequential)>
    Private Structure IconInfo
        Public fIcon As Boolean
        Public xHotspot As Integer
        Public yHotspot As Integer
        Public hbmMask As System.IntPtr
        Public hbmColor As System.IntPtr
    End Structure

	''' <summary>
	''' Chooses where CreateCursor puts the hotspot. The four corners and Center are measured on the
	''' scaled base bitmap, Point uses HotSpotPointX/Y, and FromCursor copies the overlaid cursor's
	''' hotspot shifted by dxcur/dycur.
	''' </summary>
	Public Enum HotSpotLocation
		UpperLeft = 0
		UpperRight = 1
		LowerLeft = 2
		LowerRight = 3
		Center = 10
		Point = 11
		FromCursor = 12
	End Enum

	''' <summary>
	''' Expects at least two controls, because controls(0) and controls(1) are snapshotted for the
	''' two drag cursors; with fewer arguments the call throws IndexOutOfRangeException.
	''' </summary>
	Public Sub CreateCursorLibrary(ParamArray controls() As Control)
		CursorHand = CreateCursor(My.Resources.Resources.cursors_hand, HotSpotLocation.Center, Color.White, True, 3, 2, 100, 255, 0, 0, Nothing, 0, 0, Nothing, 0, 0, True)
		CursorRotatePlan = CreateCursor(My.Resources.Resources.cursors_rotate1, HotSpotLocation.Center, Color.Magenta, True, 3, 2, 100, 255, 0, 0, Nothing, 0, 0, Nothing, 0, 0, True)
		CursorRotatePlanH = CreateCursor(My.Resources.Resources.cursors_rotate2, HotSpotLocation.Center, Color.Magenta, True, 3, 2, 100, 255, 0, 0, Nothing, 0, 0, Nothing, 0, 0, True)
		CursorRotateOutPlan = CreateCursor(My.Resources.Resources.cursors_rotate3, HotSpotLocation.Center, Color.Magenta, True, 3, 2, 100, 255, 0, 0, Nothing, 0, 0, Nothing, 0, 0, True)
		CursorRotateOutPlanH = CreateCursor(My.Resources.Resources.cursors_rotate4, HotSpotLocation.Center, Color.Magenta, True, 3, 2, 100, 255, 0, 0, Nothing, 0, 0, Nothing, 0, 0, True)
		CursorZoom = CreateCursor(My.Resources.Resources.cursors_zoom, HotSpotLocation.Center, Color.Magenta, True, 3, 2, 100, 255, 0, 0, Nothing, 0, 0, Nothing, 0, 0, True)
		' Drag cursors are a picture of the control on magenta, which is keyed out later, faded to
		' alpha 200. The system arrow is drawn on top at 0,0 and its hotspot is reused, so the
		' pointer tip stays where the plain arrow's would be.
		CursorDragTree = CreateCursor(GetImage(controls(0), 0, 0, Color.Magenta), HotSpotLocation.FromCursor, Color.Magenta, False, 3, 2, 100, 200, 0, 0, Nothing, 0, 0, Cursors.Arrow, 0, 0, True)
		CursorDragProps = CreateCursor(GetImage(controls(1), 0, 0, Color.Magenta), HotSpotLocation.FromCursor, Color.Magenta, False, 3, 2, 100, 200, 0, 0, Nothing, 0, 0, Cursors.Arrow, 0, 0, True)
		CursorDraw = CreateCursor(My.Resources.Resources.cursors_build, HotSpotLocation.UpperLeft, Color.Magenta, True, 3, 2, 100, 255, 0, 0, Nothing, 0, 0, Nothing, 0, 0, True)
		' The badge bitmap is composed 15 px right of the base image's left edge, level with its
		' top, before the shadow is added; the hotspot stays at the upper-left of the base image.
		CursorDrawPlanLine = CreateCursor(My.Resources.Resources.cursors_build, HotSpotLocation.UpperLeft, Color.Magenta, True, 3, 2, 100, 255, 0, 0, My.Resources.Resources.sm_planline_single, 15, 0, Nothing, 0, 0, True)
		CursorDrawFloorRectangle = CreateCursor(My.Resources.Resources.cursors_build, HotSpotLocation.UpperLeft, Color.Magenta, True, 3, 2, 100, 255, 0, 0, My.Resources.Resources.sm_floor, 15, 0, Nothing, 0, 0, True)
		CursorDrawPlanLineRectangle = CreateCursor(My.Resources.Resources.cursors_build, HotSpotLocation.UpperLeft, Color.Magenta, True, 3, 2, 100, 255, 0, 0, My.Resources.Resources.sm_planline_rect, 15, 0, Nothing, 0, 0, True)
		CursorDrawFloorPolygon = CreateCursor(My.Resources.Resources.cursors_build, HotSpotLocation.UpperLeft, Color.Magenta, True, 3, 2, 100, 255, 0, 0, My.Resources.Resources.sm_floor_poly, 15, 0, Nothing, 0, 0, True)
		CursorDrawFloorPick = CreateCursor(My.Resources.Resources.cursors_build, HotSpotLocation.UpperLeft, Color.Magenta, True, 3, 2, 100, 255, 0, 0, My.Resources.Resources.sm_floor_pick, 15, 0, Nothing, 0, 0, True)
		CursorPasteFormatWait = CreateCursor(My.Resources.Resources.cursors_format_wait, HotSpotLocation.LowerLeft, Color.Magenta, True, 3, 2, 100, 255, 0, 0, Nothing, 0, 0, Nothing, 0, 0, True)
		CursorPasteFormat = CreateCursor(My.Resources.Resources.cursors_format, HotSpotLocation.LowerLeft, Color.Magenta, True, 3, 2, 100, 255, 0, 0, Nothing, 0, 0, Nothing, 0, 0, True)
		' White is keyed out here, and the system cursor is laid over the image at 0,0 with its
		' own hotspot; the resize variant overlays NoMove2D instead of Default.
		CursorSelectDiagram = CreateCursor(My.Resources.Resources.cursors_diagram, HotSpotLocation.FromCursor, Color.White, True, 3, 2, 100, 255, 0, 0, Nothing, 0, 0, Cursors.Default, 0, 0, True)
		CursorSelectDiagramResize = CreateCursor(My.Resources.Resources.cursors_diagram, HotSpotLocation.FromCursor, Color.White, True, 3, 2, 100, 255, 0, 0, Nothing, 0, 0, Cursors.NoMove2D, 0, 0, True)
		CursorSelectElement = CreateCursor(My.Resources.Resources.cursors_elements, HotSpotLocation.FromCursor, Color.White, True, 3, 2, 100, 255, 0, 0, Nothing, 0, 0, Cursors.Default, 0, 0, True)
		CursorSelectSpring = CreateCursor(My.Resources.Resources.cursors_springs, HotSpotLocation.FromCursor, Color.White, True, 3, 2, 100, 255, 0, 0, Nothing, 0, 0, Cursors.Default, 0, 0, True)
		' Color.Transparent is passed as the key colour here, unlike the magenta key of the
		' cursors built from the same image below.
		CursorDraw2 = CreateCursor(My.Resources.Resources.puntatore_black, HotSpotLocation.UpperLeft, Color.Transparent, True, 3, 2, 100, 255, 0, 0, Nothing, 0, 0, Nothing, 0, 0, True)
		CursorDrawPlanLine2 = CreateCursor(My.Resources.Resources.puntatore_black, HotSpotLocation.UpperLeft, Color.Magenta, True, 3, 2, 100, 255, 0, 0, My.Resources.Resources.sm_planline_single, 15, 0, Nothing, 0, 0, True)
		CursorDrawFloorRectangle2 = CreateCursor(My.Resources.Resources.puntatore_black, HotSpotLocation.UpperLeft, Color.Magenta, True, 3, 2, 100, 255, 0, 0, My.Resources.Resources.sm_floor, 15, 0, Nothing, 0, 0, True)
		CursorDrawPlanLineRectangle2 = CreateCursor(My.Resources.Resources.puntatore_black, HotSpotLocation.UpperLeft, Color.Magenta, True, 3, 2, 100, 255, 0, 0, My.Resources.Resources.sm_planline_rect, 15, 0, Nothing, 0, 0, True)
		CursorDrawFloorPolygon2 = CreateCursor(My.Resources.Resources.puntatore_black, HotSpotLocation.UpperLeft, Color.Magenta, True, 3, 2, 100, 255, 0, 0, My.Resources.Resources.sm_floor_poly, 15, 0, Nothing, 0, 0, True)
		CursorDrawFloorPick2 = CreateCursor(My.Resources.Resources.puntatore_black, HotSpotLocation.UpperLeft, Color.Magenta, True, 3, 2, 100, 255, 0, 0, My.Resources.Resources.sm_floor_pick, 15, 0, Nothing, 0, 0, True)
        CursorDrawOpening = CreateCursor(My.Resources.Resources.puntatore_black, HotSpotLocation.UpperLeft, Color.Magenta, True, 3, 2, 100, 255, 0, 0, My.Resources.Resources.sm_plan_opening, 15, 0, Nothing, 0, 0, True)
	End Sub

	''' <summary>
	''' Runs a fixed pipeline: scale the image, fix the hotspot, merge bmp2 at (dx, dy), key out
	''' transparentColor, fade to CursorAlpha, add the shadow, then draw cur at (dxcur, dycur) in
	''' front or behind. Every step keeps the image at the canvas origin and only grows the canvas
	''' right and down. A hotspot computed from the scaled base image therefore still points at the
	''' same pixel in the final bitmap.
	''' </summary>
	Public Function CreateCursor(bmp As Bitmap, HotSpot As HotSpotLocation, transparentColor As Color, Optional Shadow As Boolean = True, Optional ShadowDeltaX As Integer = 3, Optional ShadowDeltaY As Integer = 2, Optional ShadowAlpha As Integer = 100, Optional CursorAlpha As Integer = 255,
	 Optional HotSpotPointX As Integer = 0, Optional HotSpotPointY As Integer = 0, Optional bmp2 As Bitmap = Nothing, Optional dx As Integer = 0, Optional dy As Integer = 0, Optional cur As Cursor = Nothing, Optional dxcur As Integer = 0, Optional dycur As Integer = 0, Optional CursorFront As Boolean = True, Optional ScaleFactor As Single = 1.0!) As Cursor
		' CInt rounds the scaled size: a 33 px wide image at ScaleFactor 1.5 gives 49.5, which
		' rounds to the even 50.
		Dim bmpTarget As Bitmap = New Bitmap(CInt(bmp.Width * ScaleFactor), CInt(bmp.Height * ScaleFactor))
		Dim g As Graphics = Graphics.FromImage(bmpTarget)
		g.DrawImage(bmp, 0, 0, bmpTarget.Width, bmpTarget.Height)
		g.Dispose()
		bmp = bmpTarget
		' bmp2 is scaled by the same factor, so the badge keeps its size relative to the base
		' image.
		If Not bmp2 Is Nothing Then
			Dim bmp2Target As Bitmap = New Bitmap(CInt(bmp2.Width * ScaleFactor), CInt(bmp2.Height * ScaleFactor))
			g = Graphics.FromImage(bmp2Target)
			g.DrawImage(bmp2, 0, 0, bmp2Target.Width + 1, bmp2Target.Height + 1)
			g.Dispose()
			bmp2 = bmp2Target
		End If
		Dim tmp As New IconInfo
		Dim T0 As Integer, T1 As Integer
		' Example with Center: a 32x32 image gives hotspot 16,16, and a 33 px side gives
		' CInt(16.5) = 16, since CInt rounds halves to even. The lower and right cases use the
		' full height or width, one past the last pixel row or column.
		Select Case HotSpot
			Case HotSpotLocation.Center
				T0 = CInt(bmp.Width * 0.5)
				T1 = CInt(bmp.Height * 0.5)
			Case HotSpotLocation.LowerLeft
				T0 = 0
				T1 = bmp.Height
			Case HotSpotLocation.LowerRight
				T0 = bmp.Width
				T1 = bmp.Height
			Case HotSpotLocation.UpperLeft
				T0 = 0
				T1 = 0
			Case HotSpotLocation.UpperRight
				T0 = bmp.Width
				T1 = 0
			Case HotSpotLocation.Point
				T0 = HotSpotPointX
				T1 = HotSpotPointY
			' With no cur, FromCursor leaves both coordinates at their initial 0, the upper-left
			' corner.
			Case HotSpotLocation.FromCursor
				If Not cur Is Nothing Then
					T0 = cur.HotSpot.X + dxcur
					T1 = cur.HotSpot.Y + dycur
				End If
		End Select
		tmp.xHotspot = T0
		tmp.yHotspot = T1
		' bmp2 has its key colour cleared before merging, and the merged bitmap is cleared again
		' below, so key-coloured pixels from both images end up transparent.
		If Not bmp2 Is Nothing Then
			bmp2.MakeTransparent(transparentColor)
			bmp = Compose(bmp, bmp2, dx, dy)
		End If
		bmp.MakeTransparent(transparentColor)
		' Fading is skipped at 255; below that, every pixel's alpha is multiplied by
		' CursorAlpha/255.
		If CursorAlpha < 255 Then
			bmp = ImageTransp(bmp, CursorAlpha)
		End If
		' The shadow is built from the already faded image, so a faded cursor also casts a fainter
		' shadow.
		If Shadow Then
			bmp = ImageShadow(bmp, ShadowDeltaX, ShadowDeltaY, ShadowAlpha)
		End If
		' The system cursor is drawn last, after the shadow, so it gets no shadow or fading of its
		' own.
		If Not cur Is Nothing Then
			bmp = Compose(bmp, cur, dxcur, dycur, CursorFront)
		End If
		tmp.fIcon = False
		' Both handles are GDI bitmaps of the final image, with fully transparent black behind it.
		tmp.hbmMask = bmp.GetHbitmap(Color.FromArgb(0, 0, 0, 0))
		tmp.hbmColor = bmp.GetHbitmap(Color.FromArgb(0, 0, 0, 0))
		' The structure is copied into unmanaged memory because CreateIconIndirect is declared to
		' take a raw pointer; the Finally block frees that memory whether the call succeeds or
		' throws.
		Dim ptr As IntPtr = System.Runtime.InteropServices.Marshal.AllocHGlobal(System.Runtime.InteropServices.Marshal.SizeOf(tmp))
		System.Runtime.InteropServices.Marshal.StructureToPtr(tmp, ptr, True)
		Dim iconHandle As System.IntPtr
		Try
			iconHandle = CreateIconIndirect(ptr)
			' CreateIconIndirect copies the bitmaps it is given, so the two GDI handles can be
			' released right after the call.
			DeleteObject(tmp.hbmMask)
			DeleteObject(tmp.hbmColor)
		Catch ex As Exception When TypeOf ex Is EntryPointNotFoundException OrElse TypeOf ex Is DllNotFoundException
			' Where user32 has no CreateIconIndirect (Mono), the system cursor stands in.
			Return Cursors.Default
		Finally
			System.Runtime.InteropServices.Marshal.FreeHGlobal(ptr)
		End Try
		Return (New System.Windows.Forms.Cursor(iconHandle))
	End Function

	''' <summary>
	''' Builds a swatch-and-text label with GetImage and passes it as bmp2 at (dx, dy), rounded to
	''' whole pixels, with no system cursor overlaid. The label is filled with transparentColor, so
	''' its background is keyed out.
	''' </summary>
	Public Function CreateCursor(bmp As Bitmap, HotSpot As HotSpotLocation, Color As Color, Text As String, dx As Single, dy As Single, transparentColor As Color, Optional Shadow As Boolean = True, Optional ShadowDeltaX As Integer = 3, Optional ShadowDeltaY As Integer = 2, Optional ShadowAlpha As Integer = 100, Optional CursorAlpha As Integer = 255,
	 Optional HotSpotPointX As Integer = 0, Optional HotSpotPointY As Integer = 0, Optional ScaleFactor As Single = 1.0!) As Cursor
		Dim bmp2 As Bitmap = GetImage(Color, Text, transparentColor, 0, 0)
		Return CreateCursor(bmp, HotSpot, transparentColor, Shadow, ShadowDeltaX, ShadowDeltaY, ShadowAlpha, CursorAlpha, HotSpotPointX, HotSpotPointY, bmp2, CInt(dx), CInt(dy), Nothing, 0, 0, True, ScaleFactor)
	End Function

	''' <summary>
	''' Returns a same-size copy whose alpha channel is multiplied by alpha/255. A new ColorMatrix
	''' is the identity, so only Matrix33 changes; for example, alpha 200 gives a factor of about
	''' 0.78.
	''' </summary>
	Private Function ImageTransp(image As Image, alpha As Integer) As Bitmap
		Dim alfa As Single = CSng(alpha / 255)
		Dim result As New Bitmap(image.Width, image.Height)
		Dim ia As New ImageAttributes
		Dim cm As New ColorMatrix
		cm.Matrix33 = alfa
		ia.SetColorMatrix(cm)
		Using g As Graphics = Graphics.FromImage(result)
			g.DrawImage(image, New Rectangle(0, 0, image.Width, image.Height), 0, 0, image.Width, image.Height, GraphicsUnit.Pixel, ia)
		End Using
		Return result
	End Function

	''' <summary>
	''' Makes a drop shadow. The colour rows of the matrix are zeroed, so every pixel turns black
	''' with its alpha scaled by alpha/255. That silhouette is drawn offset by (dx, dy) and the
	''' original is drawn over it at the origin. With the library's 3, 2 and 100, a 32x32 image
	''' becomes 35x34 with a shadow at about 39% of each pixel's alpha.
	''' </summary>
	Private Function ImageShadow(image As Image, dx As Integer, dy As Integer, alpha As Integer) As Bitmap
		Dim alfa As Single = CSng(alpha / 255)
		Dim result As New Bitmap(image.Width + dx, image.Height + dy)
		Dim ia As New ImageAttributes
		Dim cm As New ColorMatrix
		cm.Matrix00 = 0
		cm.Matrix01 = 0
		cm.Matrix02 = 0
		cm.Matrix10 = 0
		cm.Matrix11 = 0
		cm.Matrix12 = 0
		cm.Matrix20 = 0
		cm.Matrix21 = 0
		cm.Matrix22 = 0
		cm.Matrix33 = alfa
		ia.SetColorMatrix(cm)
		Using g As Graphics = Graphics.FromImage(result)
			g.DrawImage(image, New Rectangle(dx, dy, image.Width, image.Height), 0, 0, image.Width, image.Height, GraphicsUnit.Pixel, ia)
			g.DrawImage(image, New Rectangle(0, 0, image.Width, image.Height), 0, 0, image.Width, image.Height, GraphicsUnit.Pixel)
		End Using
		Return result
	End Function

	''' <summary>
	''' The canvas is the sum of both sizes, so image2 fits at any offset up to image's own size.
	''' For example, a 32x32 base with a 16x16 badge at (15, 0) gives a 48x48 bitmap with the badge
	''' in columns 15 to 30.
	''' </summary>
	Private Function Compose(image As Image, image2 As Image, dx As Integer, dy As Integer) As Bitmap
		Dim bmp As New Bitmap(image.Width + image2.Width, image.Height + image2.Height)
		Using g As Graphics = Graphics.FromImage(bmp)
			g.DrawImage(image, New Rectangle(0, 0, image.Width, image.Height), 0, 0, image.Width, image.Height, GraphicsUnit.Pixel)
			g.DrawImage(image2, New Rectangle(dx, dy, image2.Width, image2.Height), 0, 0, image2.Width, image2.Height, GraphicsUnit.Pixel)
		End Using
		Return bmp
	End Function

	''' <summary>
	''' When CursorFront is False the cursor is drawn before the image, so the image covers it;
	''' otherwise it is drawn after. The canvas is enlarged by the cursor's size.
	''' </summary>
	Private Function Compose(image As Image, cursor As Cursor, dx As Integer, dy As Integer, Optional CursorFront As Boolean = True) As Bitmap
		Dim bmp As New Bitmap(image.Width + cursor.Size.Width, image.Height + cursor.Size.Height)
		Using g As Graphics = Graphics.FromImage(bmp)
			If CursorFront = False Then
				cursor.Draw(g, New Rectangle(dx, dy, dx + cursor.Size.Width, dy + cursor.Size.Height))
			End If
			g.DrawImage(image, New Rectangle(0, 0, image.Width, image.Height), 0, 0, image.Width, image.Height, GraphicsUnit.Pixel)
			If CursorFront = True Then
				cursor.Draw(g, New Rectangle(dx, dy, dx + cursor.Size.Width, dy + cursor.Size.Height))
			End If
		End Using
		Return bmp
	End Function

	''' <summary>
	''' Measures the text on a throwaway 10x10 bitmap, then draws a square swatch whose side equals
	''' the text height, a 2 px gap, and a beige box holding the text. Example with dx, dy 0 and a
	''' measured size of 40x19: the bitmap is 19+2+40+2 = 63 wide and 21 high.
	''' </summary>
	Public Function GetImage(Color As Color, Text As String, bkColor As Color, dx As Integer, dy As Integer) As Bitmap
		Dim fnt As New Font("Segoe UI", 10.0!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
		Dim bmp As Bitmap = New Bitmap(10, 10)
		Dim size As SizeF
		Using g As Graphics = Graphics.FromImage(bmp)
			size = g.MeasureString(Text, fnt, New PointF, StringFormat.GenericDefault)
		End Using
		bmp = New Bitmap(dx + CInt(size.Height) + 2 + CInt(size.Width) + 2, dy + CInt(size.Height) + 2)
		Using g As Graphics = Graphics.FromImage(bmp)
			g.Clear(bkColor)
			Using br As New SolidBrush(Color)
				g.FillRectangle(br, dx, dy, size.Height, size.Height)
			End Using
			g.DrawRectangle(Pens.Black, dx, dy, size.Height, size.Height)
			g.FillRectangle(Brushes.Beige, dx + size.Height + 2, dy, size.Width, size.Height)
			g.DrawString(Text, fnt, Brushes.Black, dx + size.Height + 2, dy)
			g.DrawRectangle(Pens.Black, dx + size.Height + 2, dy, size.Width, size.Height)
		End Using
		fnt.Dispose()
		Return bmp
	End Function
	''' <summary>
	''' Snapshots a control with DrawToBitmap over a bkColor background, leaving dx by dy pixels
	''' free at the top-left; CreateCursorLibrary passes magenta, which CreateCursor then keys out.
	''' </summary>
	Private Function GetImage(control As Control, dx As Integer, dy As Integer, bkColor As Color) As Bitmap
		Dim bmp As New Bitmap(control.Width + dx, control.Height + dy)
		Using g As Graphics = Graphics.FromImage(bmp)
			g.Clear(bkColor)
			control.DrawToBitmap(bmp, New Rectangle(dx, dy, dx + control.Width, dy + control.Height))
		End Using
		Return bmp
	End Function

End Module
