' Shows a 2D plan drawing inside PictureBox1 through the world-to-pixel transform held in View,
' and forwards mouse and key input to the frmPlanBuilder2Utility object in utility, which does the
' actual editing and drawing. Mouse handlers turn pixel positions into world points: PreviousPoint
' at press and CurrentPoint on move. The utility and the selection-rectangle overlay both read
' these points. Zoom and pan state lives only in View, changed by wheel, middle-drag, ZoomAll,
' ZoomWindow and PrepareForCapture. PaintOnBitmap reuses the same utility.Draw path on an
' offscreen bitmap. Most handlers return early while utility is Nothing, so it must be assigned
' before input has any effect.
Imports BaseLyr
Imports _3DMCore
Imports System.Windows.Forms


Public Class ExPictureBox2
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' When True, the double-click, press, enter, leave, move and wheel handlers return at once
    ''' without touching state.
    ''' </summary>
    Public SuspendEvents As Boolean
    ''' <summary>
    ''' Last mouse pixel position, used as the anchor for middle-drag panning and for the DragLine
    ''' distance test; MouseMove overwrites it on every move.
    ''' </summary>
    Public PanStartX As Integer, PanStartY As Integer

    ''' <summary>
    ''' World point of the last button press, converted without X inversion; it and CurrentPoint are
    ''' the opposite corners of the selection rectangle.
    ''' </summary>
    Public PreviousPoint As New TDBPoint
    Public CurrentPoint As New TDBPoint

    ''' <summary>
    ''' Holds scale and pan; every pixel/world conversion and every Graphics transform in this
    ''' control goes through it.
    ''' </summary>
    Public View As New TDBView(0, 0, 100, 100)

    ''' <summary>
    ''' Filled only by UpdateViewingLimits: Min comes from pixel (0,0) and Max from the control's
    ''' bottom-right pixel, so which is numerically smaller depends on View's axis directions.
    ''' </summary>
    Public ViewingXMin As Single
    Public ViewingXMax As Single
    Public ViewingYMin As Single
    Public ViewingYMax As Single

    Public utility As frmPlanBuilder2Utility

    ''' <summary>
    ''' Raised at the end of each MouseUp that reaches the utility, after any rectangle selection
    ''' has been applied.
    ''' </summary>
    Shadows Event MouseIsUp()

    ''' <summary>
    ''' The info and progress methods below act only while these are not Nothing.
    ''' </summary>
    Private InfoLabel As ToolStripStatusLabel, ProgressBar As ToolStripProgressBar

    Private CM As ContextMenuStrip
    Private CMEdit As ContextMenuStrip


    Public TTtext As String = ""
    Public TTcounter As Integer = 0

    ''' <summary>
    ''' Tracks whether the pointer is over the picture box; callMouseWheel zooms only while this is
    ''' True.
    ''' </summary>
    Public MouseIn As Boolean

    Public SelectionWindow As Boolean


#Region "Form"



    Private Sub PictureBox1_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles PictureBox1.MouseDoubleClick
        If utility Is Nothing Then Exit Sub
        If SuspendEvents Then Exit Sub


        utility.MouseDoubleClick()

    End Sub

    Private _timeStart As DateTime

    ''' <summary>
    ''' Records the press time, updates the cursor and stores the world press point before
    ''' dispatching by button, so the utility and DrawRectangle see the new corner.
    ''' </summary>
    Private Sub PictureBox1_MouseDown(sender As Object, e As MouseEventArgs) Handles PictureBox1.MouseDown
        If utility Is Nothing Then Exit Sub
        If SuspendEvents Then Exit Sub


        _timeStart = DateTime.Now
        SetCursor()

        PreviousPoint.Assign(View.ToWorld(e.X, e.Y, False))

        ' Middle press only sets the pan anchor and exits, skipping the paste-format check and the
        ' repaint.
        If e.Button = Windows.Forms.MouseButtons.Middle Then
            PanStartX = e.X : PanStartY = e.Y
            Exit Sub
        ElseIf e.Button = Windows.Forms.MouseButtons.Left Then
            utility.MouseLeftPressed(PreviousPoint)
        ElseIf e.Button = Windows.Forms.MouseButtons.Right Then
            ' Delete and Deselect are made visible before the utility handles the right press.
            Call SetContextMenu()
            utility.MouseRightPressed(New Point(e.X, e.Y))
        End If

        ' Runs for any non-middle button once the button's own handling is done.
        If utility.modeOfUseCurrent = ModeOfUseEnum.PasteFormat Then
            utility.ClickPasteFormatChecks()
        End If

        Refresh()

    End Sub

    Sub SetContextMenu()

        Me.DeleteToolStripMenuItem.Visible = True
        Me.DeselectToolStripMenuItem.Visible = True

    End Sub

    Private Sub PictureBox1_MouseEnter(sender As Object, e As EventArgs) Handles PictureBox1.MouseEnter
        If SuspendEvents Then Exit Sub

        MouseIn = True

    End Sub

    Private Sub PictureBox1_MouseLeave(sender As Object, e As EventArgs) Handles PictureBox1.MouseLeave
        If SuspendEvents Then Exit Sub

        MouseIn = False
        ToolTip1.Hide(Me)


    End Sub

    ''' <summary>
    ''' Mouse event of the last repaint and the squared pixel distance below which a move does not
    ''' repaint.
    ''' </summary>
    Dim e_prev As MouseEventArgs = Nothing
    Dim tol As Single = 2

    Private Sub PictureBox1_MouseMove(sender As Object, e As MouseEventArgs) Handles PictureBox1.MouseMove
        If SuspendEvents Then Exit Sub

        ' Moves that arrive while the parent plan form is closing are ignored, so the utility is
        ' not called during teardown.
        If TypeOf (Me.ParentForm) Is frmPlanBuilder2 Then
            If DirectCast(Me.ParentForm, frmPlanBuilder2).IsClosing Then Exit Sub
        End If

        If utility Is Nothing Then Exit Sub

        ' Unlike MouseDown, the move point honours utility.InvertedX.
        CurrentPoint.Assign(View.ToWorld(e.X, e.Y, utility.InvertedX))
        If e.Button = MouseButtons.Left Then
            If utility.modeOfUseCurrent = ModeOfUseEnum.DragLine Then
                ' The squared distance is taken from the previous move position, so a jump from
                ' (0,0) to (8,7) gives 64+49=113 > 100 and turns a DragLine into a rectangle
                ' selection.
                If (e.X - PanStartX) ^ 2 + (e.Y - PanStartY) ^ 2 > 100 Then
                    utility.modeOfUseCurrent = ModeOfUseEnum.SelectByRect
                End If
            End If

        ElseIf e.Button = MouseButtons.Middle Then
            ' Pans by the pixel delta since the last move, so the drawing follows the cursor.
            View.Pan(e.X - PanStartX, e.Y - PanStartY)
            PanStartX = e.X : PanStartY = e.Y
        End If
        PanStartX = e.X : PanStartY = e.Y
        SetCursor()



        ' The utility receives every move before the throttle below, so only the repaint is
        ' skipped, never the move itself.
        utility.MouseMove(CurrentPoint)

        ' Pixel coordinates are integers, so tol 0.02 skips only repeated positions. In DragLine,
        ' tol 2 also skips single-pixel straight steps (distance 1) but not a diagonal step
        ' (1+1=2).
        If utility.modeOfUseCurrent <> ModeOfUseEnum.DragLine Then
            tol = 0.02
        Else
            tol = 2
        End If

        If Not (e_prev Is Nothing) Then
            If (e_prev.X - e.X) ^ 2 + (e_prev.Y - e.Y) ^ 2 < tol Then
                Exit Sub
            End If
        End If

        ' e_prev is updated only when a repaint happens, so small steps add up until they pass the
        ' tolerance.
        e_prev = e
        Refresh()

    End Sub

    Private Function PointSnapCheck(p As Vector2F, MoveElasticLineVertex As Boolean) As Boolean
        Return False
    End Function


    Private Sub PictureBox1_MouseUp(sender As Object, e As MouseEventArgs) Handles PictureBox1.MouseUp
        If utility Is Nothing Then Exit Sub

        ' Only a rectangle selection does work on release: items between the press and current
        ' world points are selected, then the click-selection state is applied.
        Select Case utility.modeOfUseCurrent

            Case ModeOfUseEnum.SelectByRect
                utility.SelectByRect(PreviousPoint, CurrentPoint)
                utility.SetSelectionByClick()

        End Select

        RaiseEvent MouseIsUp()

    End Sub

    ''' <summary>
    ''' Background is gray with no utility, dim gray in ZoomWindow under the custom theme, otherwise
    ''' white.
    ''' </summary>
    Private Sub PictureBox1_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles PictureBox1.Paint

        If utility Is Nothing Then
            PictureBox1.BackColor = Color.Gray
            Exit Sub
        End If
        If utility.modeOfUseCurrent = ModeOfUseEnum.ZoomWindow AndAlso ThemeManagementUI.ColorManagement.ApplyCustomTheme Then
            PictureBox1.BackColor = Color.DimGray
        Else
            PictureBox1.BackColor = Color.White
        End If

        ' X inversion is applied to the drawing only in the FrontView pre-filter context.
        Dim InvertedX As Boolean = False
        If utility._PreFilterContext = BaseLyr.BaseMain.PreFilterContextEnum.FrontView Then
            InvertedX = utility.InvertedX
        End If

        View.SetTransform(e.Graphics, InvertedX)

        ' PaintOnBitmap sets IsPaintOnBmp to True; screen painting clears it here except in
        ' ZoomWindow mode.
        If utility.modeOfUseCurrent <> ModeOfUseEnum.ZoomWindow Then
            utility._frm.model.IsPaintOnBmp = False
        End If

        '*************** HERE IS THE PLAN VIEW DRAWING **************
        utility.Draw(e.Graphics)

        '************************************************************

        Call DrawRectangle(e.Graphics)


    End Sub


    ''' <summary>
    ''' A zero width or height falls back to the control's size. The image is rendered at 24 bpp and
    ''' 96 dpi with no X inversion and saved as BMP. Unlike the function overload, it does not draw
    ''' the selection rectangle.
    ''' </summary>
    Sub PaintOnBitmap(FileName As String, sz As Size)
        Dim bmp As Bitmap
        Dim PxWidth As Integer, PxHeight As Integer

        If sz.Width = 0 Or sz.Height = 0 Then
            PxWidth = Me.Width
            PxHeight = Me.Height
        Else
            PxWidth = sz.Width
            PxHeight = sz.Height
        End If
        bmp = New Bitmap(PxWidth, PxHeight, Imaging.PixelFormat.Format24bppRgb)
        bmp.SetResolution(96, 96)
        Dim gr As Graphics = Graphics.FromImage(bmp)


        gr.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
        gr.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
        gr.PixelOffsetMode = Drawing2D.PixelOffsetMode.HighQuality
        gr.CompositingQuality = Drawing2D.CompositingQuality.HighQuality

        If utility Is Nothing Then
            PictureBox1.BackColor = Color.Gray
            gr.Clear(Color.Gray)
        Else
            gr.Clear(Color.White)


            View.SetTransform(gr, False)

            utility._frm.model.IsPaintOnBmp = True
            utility.Draw(gr)

        End If

        bmp.Save(FileName, System.Drawing.Imaging.ImageFormat.Bmp)

    End Sub

    ''' <summary>
    ''' Same rendering as the file overload, plus the selection rectangle; the caller receives the
    ''' new bitmap.
    ''' </summary>
    Public Function PaintOnBitmap(sz As Size) As Bitmap
        Dim bmp As Bitmap
        Dim PxWidth As Integer, PxHeight As Integer

        If sz.Width = 0 Or sz.Height = 0 Then
            PxWidth = Me.Width
            PxHeight = Me.Height
        Else
            PxWidth = sz.Width
            PxHeight = sz.Height
        End If
        bmp = New Bitmap(PxWidth, PxHeight, Imaging.PixelFormat.Format24bppRgb)
        bmp.SetResolution(96, 96)
        Dim gr As Graphics = Graphics.FromImage(bmp)

        gr.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
        gr.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
        gr.PixelOffsetMode = Drawing2D.PixelOffsetMode.HighQuality
        gr.CompositingQuality = Drawing2D.CompositingQuality.HighQuality

        If utility Is Nothing Then
            PictureBox1.BackColor = Color.Gray
            gr.Clear(Color.Gray)
            Return bmp
        End If
        gr.Clear(Color.White)


        View.SetTransform(gr, False)

        utility._frm.model.IsPaintOnBmp = True
        utility.Draw(gr)


        DrawRectangle(gr)

        Return bmp


    End Function

    ''' <summary>
    ''' Draws only in SelectByRect mode: red when dragging rightwards (current x greater than press
    ''' x), blue otherwise. The pen width is divided by ScaleFactor to stay about 3 pixels wide
    ''' after the transform, e.g. ScaleFactor 1.5 gives a pen of 2 world units.
    ''' </summary>
    Private Sub DrawRectangle(gr As Graphics)
        If utility.modeOfUseCurrent = ModeOfUseEnum.SelectByRect Then
            Dim p As Pen
            If CurrentPoint.x > PreviousPoint.x Then
                p = New Pen(Brushes.Red, 3 / View.ScaleFactor)
            Else
                p = New Pen(Brushes.Blue, 3 / View.ScaleFactor)
            End If

            p.DashStyle = Drawing2D.DashStyle.Dash

            ' Corners go press, (press x, current y), current, (current x, press y), which closes
            ' an axis-aligned rectangle.
            Dim points() As PointF = New PointF(3) {}
            points(0) = PreviousPoint.GetAsPointF
            points(1) = PreviousPoint.GetAsPointF
            points(1).Y = CurrentPoint.y
            points(2) = CurrentPoint.GetAsPointF
            points(3) = CurrentPoint.GetAsPointF
            points(3).Y = PreviousPoint.y

            gr.DrawPolygon(p, points)

        End If
    End Sub

    ''' <summary>
    ''' Zooms about the cursor. With PanX 100, cursor X 300 and a 1.5 zoom-in, DeltaPanX = 200 × 0.5
    ''' = 100, so the pan shifts by −100 and the point under the cursor stays put. 0.6666667 is
    ''' roughly 1/1.5, so zooming in and back out returns close to the same scale.
    ''' </summary>
    Public Sub callMouseWheel(ByVal Xi As Integer, Yi As Integer, Delta As Integer)
        If SuspendEvents Then Exit Sub
        If Not MouseIn Then Exit Sub

        Dim X As Single = Xi
        Dim Y As Single = Yi

        Dim ScaleFactor As Single
        If Delta > 0 Then
            ScaleFactor = 1.5
        Else
            ScaleFactor = 0.6666667
        End If

        View.ScaleFactor *= ScaleFactor
        Dim PreviousPanX = View.PanX, PreviousPanY As Single = View.PanY

        Dim DeltaPanX = (X - PreviousPanX) * (ScaleFactor - 1)
        Dim DeltaPanY = (Y - PreviousPanY) * (ScaleFactor - 1)

        View.Pan(-DeltaPanX, -DeltaPanY)

        Me.Refresh()

    End Sub

    Public Sub callMouseWheel(ByVal e As System.Windows.Forms.MouseEventArgs)

        callMouseWheel(e.X, e.Y, e.Delta)

    End Sub


    Private Sub ExPictureBox_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles PictureBox1.KeyDown

        utility.KeyDown(sender, e)
        Refresh()

    End Sub

    Private Sub ExPictureBox2_KeyUp(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles PictureBox1.KeyUp

        utility.KeyUp(sender, e)
        Refresh()

    End Sub

    Public Sub ProcessKeyDown(ByVal e As System.Windows.Forms.KeyEventArgs)

    End Sub

    ''' <summary>
    ''' Fits the model extension, as computed by the utility, into 80% of the tighter axis. Example:
    ''' X 0..200, Y 0..100 in a 400×300 box gives scales 2 and 3, so ScaleFactor = 1.6, PanX = 200 −
    ''' 1.6×100 = 40 and PanY = 150 + 1.6×50 = 230. An empty extent gives infinity or NaN, and the
    ''' factor falls back to 1.
    ''' </summary>
    Public Sub ZoomAll(ByVal OnlyStructure As Boolean, NoOffsets As Boolean)
        If utility Is Nothing Then Exit Sub
        utility.ComputeExtension(View, OnlyStructure, NoOffsets)

        Dim sign As Single = 1
        If utility.InvertedX Then sign = -1

        Dim XExt = View.Extension.XExtent
        Dim YExt = View.Extension.YExtent
        ' With InvertedX the center's X is negated to match the mirrored transform.
        Dim XCenter = sign * (XExt / 2 + View.Extension.XMin)
        Dim YCenter = YExt / 2 + View.Extension.YMin
        Dim ScaleX = PictureBox1.Width / XExt
        Dim ScaleY = PictureBox1.Height / YExt

        Dim ScaleFactor As Single
        If ScaleX > ScaleY Then
            ScaleFactor = ScaleY * 0.8
        Else
            ScaleFactor = ScaleX * 0.8
        End If

        If Single.IsInfinity(ScaleFactor) Or Single.IsNaN(ScaleFactor) Then ScaleFactor = 1

        View.ScaleFactor = ScaleFactor
        View.PanX = PictureBox1.Width / 2 - ScaleFactor * XCenter
        ' PanY adds the scaled center, so the world center lands at mid-height on the Y-flipped
        ' screen.
        View.PanY = PictureBox1.Height / 2 + ScaleFactor * YCenter

        Me.Refresh()

    End Sub

    ''' <summary>
    ''' Same fitting as ZoomAll, but uses the given view's extension and applies no X inversion.
    ''' </summary>
    Public Sub ZoomWindow(_view As TDBView)
        Dim XExt = _view.Extension.XExtent
        Dim YExt = _view.Extension.YExtent
        Dim XCenter = XExt / 2 + _view.Extension.XMin
        Dim YCenter = YExt / 2 + _view.Extension.YMin
        Dim ScaleX = PictureBox1.Width / XExt
        Dim ScaleY = PictureBox1.Height / YExt

        Dim ScaleFactor As Single
        If ScaleX > ScaleY Then
            ScaleFactor = ScaleY * 0.8
        Else
            ScaleFactor = ScaleX * 0.8
        End If

        If Single.IsInfinity(ScaleFactor) Or Single.IsNaN(ScaleFactor) Then ScaleFactor = 1

        View.ScaleFactor = ScaleFactor
        View.PanX = PictureBox1.Width / 2 - ScaleFactor * XCenter
        View.PanY = PictureBox1.Height / 2 + ScaleFactor * YCenter

        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Fits the structure, applies Magnify, then pans so the extension's XMin/YMax corner sits
    ''' margin pixels in. The returned size fits the whole extent, e.g. a 200×100 extent at scale
    ''' 1.6 with margin 10 gives 340×180, truncated by Int.
    ''' </summary>
    Public Function PrepareForCapture(margin As Integer, Optional Magnify As Single = 1) As Size
        ZoomAll(True, False)


        View.ScaleFactor *= Magnify
        View.PanX = -View.Extension.XMin * View.ScaleFactor + margin
        View.PanY = View.Extension.YMax * View.ScaleFactor + margin
        Return New Size(CInt(Int(View.Extension.XExtent * View.ScaleFactor) + 2 * margin), _
        CInt(Int(View.Extension.YExtent * View.ScaleFactor) + 2 * margin))

    End Function

    Public Sub UpdateViewingLimits()
        Dim PtMin = View.ToWorld(0, 0, False)
        Dim PtMax = View.ToWorld(PictureBox1.Width, PictureBox1.Height, False)

        ViewingXMin = PtMin.x : ViewingXMax = PtMax.x
        ViewingYMin = PtMin.y : ViewingYMax = PtMax.y


    End Sub

    ''' <summary>
    ''' DoEvents lets the label repaint while the caller is still busy on the UI thread.
    ''' </summary>
    Public Sub SetInfoLabel(text As String)

        If Not InfoLabel Is Nothing Then
            InfoLabel.Visible = True
            InfoLabel.Text = text
            Application.DoEvents()
        End If

    End Sub

    Public Sub HideInfolabel()
        If Not InfoLabel Is Nothing Then

            InfoLabel.Visible = False

        End If
    End Sub


    Public Sub SetProgressBar(v As Integer)

        If Not ProgressBar Is Nothing Then
            Application.DoEvents()
        End If
    End Sub

    ''' <summary>
    ''' Sets the range and shows the bar; it does nothing when no bar is attached.
    ''' </summary>
    Public Sub SetProgressRange(min As Integer, max As Integer)
        If Not ProgressBar Is Nothing Then
            ProgressBar.Minimum = min : ProgressBar.Maximum = max

            SetProgressBar(0)
            ProgressBar.Visible = True
        End If
    End Sub

    Public Sub HideProgressBar()
        If Not ProgressBar Is Nothing Then
            ProgressBar.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' While the middle button is held the hand cursor wins and the mode is not checked; otherwise
    ''' the cursor starts as the arrow and is replaced per mode.
    ''' </summary>
    Private Sub SetCursor()
        If MouseButtons = Windows.Forms.MouseButtons.Middle Then
            Me.Cursor = ThemeManagementUI.CustomCursors.CursorHand : Exit Sub
        Else
            Me.Cursor = Cursors.Arrow
        End If

        If utility Is Nothing Then Exit Sub

        Select Case utility.modeOfUseCurrent
            Case ModeOfUseEnum.DRAWPLANLine, ModeOfUseEnum.DRAWPLANPoint, ModeOfUseEnum.DrawPlanLineInsideFloor, ModeOfUseEnum.DrawLineTapeMeasure, ModeOfUseEnum.DrawPlanLineDimensioning, ModeOfUseEnum.DrawPlanLineDimensioningAngular, ModeOfUseEnum.DrawPlanLineWithAngleConstraint, ModeOfUseEnum.DrawPlanArc, ModeOfUseEnum.DrawPlanLineOffset, ModeOfUseEnum.DrawPlanLineExtension
                Me.Cursor = ThemeManagementUI.CustomCursors.CursorDrawPlanLine2
            Case ModeOfUseEnum.DRAWPLANLineRectangle
                Me.Cursor = ThemeManagementUI.CustomCursors.CursorDrawPlanLineRectangle2
            Case ModeOfUseEnum.DrawPlanPolygon, ModeOfUseEnum.DrawPlanPolygonHole
                Me.Cursor = ThemeManagementUI.CustomCursors.CursorDrawFloorPolygon2
            Case ModeOfUseEnum.DRAW
                Me.Cursor = ThemeManagementUI.CustomCursors.CursorDraw2
            Case ModeOfUseEnum.DesignOpening
                Me.Cursor = ThemeManagementUI.CustomCursors.CursorDrawOpening
            ' Shows the waiting cursor until a format has been captured into CurrentFormat.
            Case ModeOfUseEnum.PasteFormat
                If utility.CurrentFormat Is Nothing Then
                    Me.Cursor = ThemeManagementUI.CustomCursors.CursorPasteFormatWait
                Else
                    Me.Cursor = ThemeManagementUI.CustomCursors.CursorPasteFormat
                End If
            Case ModeOfUseEnum.DrawParallelLine
                Me.Cursor = ThemeManagementUI.CustomCursors.CursorDrawPlanLine
            Case ModeOfUseEnum.DrawWallFromSectionLine, ModeOfUseEnum.WallCut
                Me.Cursor = ThemeManagementUI.CustomCursors.CursorDrawPlanLine
            Case ModeOfUseEnum.DrawTwinWalls, ModeOfUseEnum.DrawTwinWallsCut
                Me.Cursor = ThemeManagementUI.CustomCursors.CursorDrawPlanLine
            Case Else
                Me.Cursor = Cursors.Arrow
        End Select

    End Sub

    ''' <summary>
    ''' Converts a point in picture-box client coordinates to screen coordinates.
    ''' </summary>
    Function SetPoint(point As Point) As Point

        Return PictureBox1.PointToScreen(point)

    End Function

    Function GetWidth() As Integer

        Return PictureBox1.ClientRectangle.Width

    End Function

    Function GetHeight() As Integer

        Return PictureBox1.ClientRectangle.Height

    End Function


    Private Sub PictureBox1_RegionChanged(sender As Object, e As EventArgs) Handles PictureBox1.RegionChanged

    End Sub

    ''' <summary>
    ''' Calls the utility's Delete with fixed arguments.
    ''' </summary>
    Private Sub DeleteToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DeleteToolStripMenuItem.Click
        utility.Delete(Nothing, False, 0, False)
    End Sub


#End Region

    Private Sub ExPictureBox2_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress

    End Sub

    Public Sub New()
        InitializeComponent()

    End Sub

#Region "Events"

#End Region


End Class
