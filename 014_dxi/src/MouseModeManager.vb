' Turns mouse input on a drawing control into camera moves and interaction modes for a DXiView:
' zoom at a point, orbit around the view point, panning and element selection. MouseMode holds the
' lasting mode, which the Activate/Attiva methods set, and MouseModeOnFly lays a temporary pan on
' top of it; the DXMouseDown, DXMouseMove, DXMouseUp and DXMouseWheel handlers dispatch on both.
' drawOrbit computes the screen orbit centre, the two radii and the 3D pivot, which xInsideCircle
' and the orbit code in DXMouseMove then read. Subclasses add behaviour through the overridable
' pre_/post_ hooks, ElementSelection, ZoomAll, RigeneraTutto and UpdateLocalToolbar, which are
' empty here.
Imports System.Drawing


Public Class MouseModeManager


    ''' <summary>
    ''' The default value 0 is not a member of MouseModeType; AttivaMouseMode treats 0 like
    ''' ZoomPoint.
    ''' </summary>
    Public MouseMode As MouseModeType

    ''' <summary>
    ''' While this is not None, DXMouseDown ignores presses entirely. A middle-button release resets
    ''' it through OnFlyNone.
    ''' </summary>
    Public MouseModeOnFly As MouseModeOnFlyType

    Public MouseElementSelect As MouseElementSelectType

    Public SelectionWindow As Region
    Public SelectionRect As Rectangle

    Protected PictureBox As Control
    ''' <summary>
    ''' May be Nothing, and every use checks for that first.
    ''' </summary>
    Protected ToolStripLabel As ToolStripLabel

    Protected Camera_ As Camera
    Protected DXView_ As DXiView

    Protected modeller As Modeller

    ''' <summary>
    ''' The orbit and window vectors start as new default vectors. RVGrip2 and RVCurrentRadius are
    ''' later changed in place with Assign, while drawOrbit replaces RVOrbitCenter and RV3DCenter.
    ''' </summary>
    Sub New(ByVal pc As Control, ByVal label As ToolStripLabel, ByVal dxv As DXiView, ByVal cam As Camera)
        PictureBox = pc
        ToolStripLabel = label
        DXView_ = dxv
        Camera_ = cam
        RVGrip2 = New BaseLyr.Vector3F
        RVOrbitCenter = New BaseLyr.Vector3F
        RV3DCenter = New BaseLyr.Vector3F
        RVCurrentRadius = New BaseLyr.Vector3F
        WindowFirstPoint2 = New BaseLyr.Vector3F
        WindowSecondPoint2 = New BaseLyr.Vector3F
        SelectionRect = New Rectangle(0, 0, 1, 1)
        SelectionWindow = Nothing
    End Sub

    ''' <summary>
    ''' In this mode DXMouseDown zooms in by 1.5 on a left click and out by 1.5 on a right click,
    ''' centred on the click point.
    ''' </summary>
    Sub AttivaZoomPunto()
        MouseMode = MouseModeType.ZoomPoint

        PictureBox.Cursor = Cursors.Cross
        UpdateToolBarButtonsStatus()
    End Sub


    ''' <summary>
    ''' This and AttivaZoomFinestraSecondo leave MouseMode unchanged, so AttivaMouseMode with either
    ''' window-zoom mode keeps the current mode.
    ''' </summary>
    Sub AttivaZoomFinestraPrimo()
    End Sub

    Sub AttivaZoomFinestraSecondo()
    End Sub


    ''' <summary>
    ''' The hook runs before MouseMode changes, so an override still sees the old mode. DXMouseUp
    ''' also returns here when a left-drag rotation ends.
    ''' </summary>
    Sub ActivateRotateViewFree()

        pre_ActivateRotateViewFree()

        MouseMode = MouseModeType.RotateViewFree
        ' Pointer in the ring between the inner and outer radius gives CursorRotateOutPlan,
        ' outside the outer circle gives CursorRotatePlan, and inside the inner disc gives
        ' CursorZoom.
        Select Case xInsideCircle()
            Case CirclePositionEnum.Inside
                PictureBox.Cursor = ThemeManagementUI.CustomCursors.CursorRotateOutPlan

            Case CirclePositionEnum.Outside
                PictureBox.Cursor = ThemeManagementUI.CustomCursors.CursorRotatePlan

            Case CirclePositionEnum.InsideInner
                PictureBox.Cursor = ThemeManagementUI.CustomCursors.CursorZoom
        End Select
        UpdateToolBarButtonsStatus()
    End Sub

    Protected Overridable Sub pre_ActivateRotateViewFree()
    End Sub

    ''' <summary>
    ''' DXMouseDown calls this on a left press in RotateViewFree. A press inside the inner disc
    ''' calls ZoomAll and returns, without changing the mode or recording a grip point.
    ''' </summary>
    Sub ActivateRotateViewPressed(ByVal x2 As Single, ByVal y2 As Single)

        Select Case xInsideCircle()
            Case CirclePositionEnum.Inside
                PictureBox.Cursor = ThemeManagementUI.CustomCursors.CursorRotateOutPlanH

            Case CirclePositionEnum.Outside
                PictureBox.Cursor = ThemeManagementUI.CustomCursors.CursorRotatePlanH

            Case CirclePositionEnum.InsideInner
                PictureBox.Cursor = ThemeManagementUI.CustomCursors.CursorZoom
                ZoomAll()
                Exit Sub
        End Select

        ' A call made while in Modelling3DBuilding keeps that mode, whose right-drag orbit
        ' DXMouseMove handles; any other mode becomes RotateViewPressed.
        If MouseMode = MouseModeType.Modelling3DBuilding Then
        Else
            MouseMode = MouseModeType.RotateViewPressed
        End If

        ' The press point becomes the start of the drag. DXMouseMove measures each move against it
        ' and then advances it to the new point.
        RVGrip2.Assign(x2, y2, 0.5)

        UpdateToolBarButtonsStatus()
    End Sub

    ''' <summary>
    ''' Unlike the other activators, this does not call UpdateToolBarButtonsStatus.
    ''' </summary>
    Sub ActivateElementSelection(Optional ByVal SetCursor As Boolean = True)

        pre_ActivateElementSelection()

        MouseMode = MouseModeType.ElementSelect
        MouseElementSelect = MouseElementSelectType.Standard
        If SetCursor Then
            PictureBox.Cursor = Cursors.Hand
        End If
    End Sub

    Protected Overridable Sub pre_ActivateElementSelection()
    End Sub

    Sub ActivateModelling3DSelection()

        pre_ActivateModelling3DSelection()

        MouseMode = MouseModeType.Modelling3DSelection
        MouseElementSelect = MouseElementSelectType.Standard
        PictureBox.Cursor = Cursors.Hand
        UpdateToolBarButtonsStatus()
    End Sub
    Protected Overridable Sub pre_ActivateModelling3DSelection()
    End Sub

    Sub ActivateSelectWindow()
    End Sub

    Public PrevMouseMode As MouseModeType
    Overridable Sub ActivateModelling3DBuilding()
        ' Remembered so RipristinaMouseMode can return to it. Calling this twice in a row keeps
        ' the mode from before the first call.
        If MouseMode <> MouseModeType.Modelling3DBuilding Then PrevMouseMode = MouseMode
        MouseMode = MouseModeType.Modelling3DBuilding

        PictureBox.Cursor = Cursors.Hand
        UpdateToolBarButtonsStatus()
        ' RigeneraTutto is empty here; an override runs only after the mode and cursor are already
        ' set.
        RigeneraTutto() 'azzera eventuali Sele
    End Sub

    ''' <summary>
    ''' If ActivateModelling3DBuilding was never called, PrevMouseMode is still 0, which
    ''' AttivaMouseMode maps to ZoomPoint.
    ''' </summary>
    Public Sub RipristinaMouseMode()
        AttivaMouseMode(PrevMouseMode)
    End Sub

    ''' <summary>
    ''' DragNode and DragNode2 are accepted but do nothing. Any other unlisted value, such as
    ''' RotateViewPressed, ElementSelectWindow or PointInput, raises run-time error 200 through the
    ''' Error statement.
    ''' </summary>
    Public Sub AttivaMouseMode(ByVal mode As MouseModeType)
        Select Case mode
            Case 0, MouseModeType.ZoomPoint
                AttivaZoomPunto()
            Case MouseModeType.ElementSelect
                ActivateElementSelection()
            Case MouseModeType.ZoomWindowFirst
                AttivaZoomFinestraPrimo()
            Case MouseModeType.ZoomWindowSecond
                AttivaZoomFinestraSecondo()
            Case MouseModeType.RotateViewFree
                ActivateRotateViewFree()

            Case MouseModeType.Modelling3DSelection
                ActivateModelling3DSelection()

            Case MouseModeType.Modelling3DBuilding
                ActivateModelling3DBuilding()


            Case MouseModeType.DragNode
            Case MouseModeType.DragNode2

            Case Else
                Error 200
        End Select
    End Sub

    ''' <summary>
    ''' OnFlyPan saves the cursor and status text that were showing before a pan, and OnFlyNone
    ''' restores them.
    ''' </summary>
    Public OnFlyPrevCursor As Cursor

    Public OnFlyPrevStatusString As String
    Sub OnFlyNone()
        MouseModeOnFly = MouseModeOnFlyType.None
        PictureBox.Cursor = OnFlyPrevCursor

        If ToolStripLabel Is Nothing Then
        Else
            ToolStripLabel.Text = OnFlyPrevStatusString

        End If
    End Sub

    Public OnFlyPanBaseX As Single
    Public OnFlyPanBaseY As Single
    ''' <summary>
    ''' This runs both when a pan starts and again on every move during it, so it must not overwrite
    ''' the saved state with the pan's own state.
    ''' </summary>
    Sub OnFlyPan(ByVal x As Single, ByVal y As Single)
        ' Only the first call of a pan saves the status text; later calls see Pan already set.
        Dim AlreadyPanning As Boolean = (MouseModeOnFly = MouseModeOnFlyType.Pan)
        MouseModeOnFly = MouseModeOnFlyType.Pan

        ' The cursor is saved only when it is not already the pan hand, so repeated calls keep the
        ' cursor from before the pan.
        If PictureBox.Cursor Is ThemeManagementUI.CustomCursors.CursorHand Then Else OnFlyPrevCursor = PictureBox.Cursor

        If ToolStripLabel Is Nothing Then
        ElseIf Not AlreadyPanning Then
            OnFlyPrevStatusString = ToolStripLabel.Text

        End If

        PictureBox.Cursor = ThemeManagementUI.CustomCursors.CursorHand

        If ToolStripLabel Is Nothing Then
        Else
            ToolStripLabel.Text = lang3dm.Language.GetFromDictionary("MouseModeManager", "MouseModeManager_Msg001")
        End If

        ' The base point moves to the current point, so the next DXPan shifts only by the motion
        ' since this event.
        OnFlyPanBaseX = x
        OnFlyPanBaseY = y
    End Sub


    Public Sub SetModeller(ByVal mdlr As Modeller)
        modeller = mdlr
    End Sub


    ''' <summary>
    ''' Holds the last screen point of a rotation drag, at depth 0.5.
    ''' </summary>
    Public RVGrip2 As BaseLyr.Vector3F

    Public RVOrbit As Boolean 'indica se fare l'orbit

    ''' <summary>
    ''' The screen vector from the orbit centre to the pointer, flipped so x is never negative and
    ''' with y negated.
    ''' </summary>
    Public RVCurrentRadius As BaseLyr.Vector3F
    Public RVCurrentDistance As Single

    ''' <summary>
    ''' Filled by drawOrbit: the screen projection of Camera.ViewPoint with z forced to 0.
    ''' </summary>
    Public RVOrbitCenter As BaseLyr.Vector3F
    ''' <summary>
    ''' Set to 35% of the smaller client dimension, with the inner radius at a quarter of that; both
    ''' stay 0 until drawOrbit runs.
    ''' </summary>
    Public RVOrbitRadius As Single
    Public RVOrbitInnerRadius As Single

    ''' <summary>
    ''' The world point under the orbit centre, used as the pivot for both camera rotations.
    ''' </summary>
    Public RV3DCenter As BaseLyr.Vector3F
    ''' <summary>
    ''' Order per event: refresh the cursor, run the pre hook, apply any on-fly pan, apply any orbit
    ''' drag, then run the post hook.
    ''' </summary>
    Public Overridable Sub DXMouseMove(ByVal e As System.Windows.Forms.MouseEventArgs)

        SetCursor()

        pre_DXMouseMove(e)

        ' The camera moves by the world offset between the last base point and the pointer, and
        ' the base is then reset to the pointer.
        If MouseModeOnFly = MouseModeOnFlyType.Pan Then
            DXPan(OnFlyPanBaseX, OnFlyPanBaseY, e.X, e.Y)
            OnFlyPan(e.X, e.Y)
        End If

        If MouseMode = MouseModeType.RotateViewPressed Or MouseMode = MouseModeType.Modelling3DBuilding Then

            Camera.ViewDir.Normalize()
            ' Orbiting is a left drag in RotateViewPressed or a right drag in Modelling3DBuilding.
            If (MouseMode = MouseModeType.RotateViewPressed And e.Button = MouseButtons.Left) Or (MouseMode = MouseModeType.Modelling3DBuilding And e.Button = MouseButtons.Right) Then

                ' A selected grid line or a highlighted snap blocks rotation by leaving the
                ' method, so post_DXMouseMove is skipped for that event.
                If modeller IsNot Nothing AndAlso modeller.GridLines.IsSelected IsNot Nothing Then
                    Exit Sub
                ElseIf modeller IsNot Nothing AndAlso modeller.SnapsManager.HighlightedSnap IsNot Nothing Then
                    Exit Sub
                Else

                    ' Both the previous grip and the current pointer are taken relative to the
                    ' orbit centre in screen pixels.
                    Dim Grip2 As New BaseLyr.Vector3F(e.X, e.Y, 0.5)
                    Dim dyp As Single = RVGrip2.y - RVOrbitCenter.y
                    Dim dxp As Single = RVGrip2.x - RVOrbitCenter.x
                    Dim dy As Single = Grip2.y - RVOrbitCenter.y
                    Dim dx As Single = Grip2.x - RVOrbitCenter.x
                    Dim disp As Single = Math.Sqrt(dyp ^ 2 + dxp ^ 2)
                    Dim dis As Single = Math.Sqrt(dy ^ 2 + dx ^ 2)

                    RVCurrentDistance = dis
                    RVCurrentRadius.Assign(dx, dy, 0)
                    ' Example: an offset of (-30, 40) flips to (30, -40), then the y negation
                    ' gives (30, 40).
                    If RVCurrentRadius.x < 0 Then
                        RVCurrentRadius.Multiply(-1)

                    End If

                    RVCurrentRadius.y *= -1

                    RVOrbit = True
                    Dim sign As Single = 1
                    ' Angle is the tilt from radial motion: a change of 2*RVOrbitRadius gives pi.
                    ' With radius 100, a move from distance 50 to 70 gives pi*20/200, about 0.314
                    ' rad, negated when the previous grip was right of centre.
                    If dxp > 0 Then sign = -1
                    Dim Angle As Double = sign * Math.PI * (dis - disp) / (2 * RVOrbitRadius)
                    ' Angle2 is the turn around the orbit centre, wrapped to between -pi and pi
                    ' and signed opposite to Angle's sign.
                    Dim Angle2 As Single = -sign * AngleDifference(dy, dx, dyp, dxp)
                    Dim cross As New BaseLyr.Vector3F

                    ' The tilt axis is the radius vector turned a quarter turn in the screen plane.

                    cross.x = RVCurrentRadius.y
                    cross.y = -RVCurrentRadius.x
                    cross.z = 0

                    ' Both rotations pivot on RV3DCenter: first a tilt about the in-screen axis
                    ' perpendicular to the radius, then a twist about the radius vector itself.
                    Camera.RotateAbout(cross, RV3DCenter, Angle)
                    Camera.RotateAbout(RVCurrentRadius, RV3DCenter, Angle2)

                    DXView.CameraRender(0, True)

                    ' The grip advances, so the next move rotates only by the motion since this
                    ' event.
                    RVGrip2.Assign(Grip2)

                End If

            End If


        End If

        post_DXMouseMove(e)
    End Sub

    Protected Overridable Sub pre_DXMouseMove(ByVal e As System.Windows.Forms.MouseEventArgs)
    End Sub


    Protected Overridable Sub post_DXMouseMove(ByVal e As System.Windows.Forms.MouseEventArgs)
    End Sub

    ''' <summary>
    ''' During an on-fly pan, presses are ignored entirely, so the hooks do not run either.
    ''' </summary>
    Public Overridable Sub DXMouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)
        If MouseModeOnFly <> MouseModeOnFlyType.None Then
            Exit Sub
        End If

        pre_DXMouseDown(e)

        Select Case MouseMode
            Case MouseModeType.ZoomPoint

                If e.Button = MouseButtons.Left Then
                    DXZoomIn(e.X, e.Y, 1.5)
                ElseIf e.Button = MouseButtons.Right Then
                    ZoomOut(e.X, e.Y, 1.5)
                End If
            Case MouseModeType.ElementSelect, MouseModeType.Modelling3DSelection
                ElementSelection(e.X, e.Y, e.Button)

            ' In free rotation, the left button starts a drag and the right button selects.
            Case MouseModeType.RotateViewFree
                If e.Button = MouseButtons.Left Then
                    ActivateRotateViewPressed(e.X, e.Y)
                End If
                If e.Button = MouseButtons.Right Then
                    ElementSelection(e.X, e.Y, e.Button)

                End If

            Case MouseModeType.Modelling3DBuilding

                If e.Button = MouseButtons.Right Then
                    ElementSelection(e.X, e.Y, e.Button)

                End If
        End Select

        post_DXMouseDown(e)
    End Sub

    Protected Overridable Sub pre_DXMouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)
    End Sub

    Protected Overridable Sub post_DXMouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)

    End Sub

    Protected Overridable Sub ElementSelection(ByVal x As Integer, ByVal y As Integer, ByVal Button As MouseButtons)
    End Sub

    ''' <summary>
    ''' Only the sign of delta matters: a positive value zooms in by 1.5, and zero or a negative
    ''' value zooms by 1/1.5.
    ''' </summary>
    Public Overridable Sub DXMouseWheel(ByVal x As Single, ByVal y As Single, ByVal delta As Integer)
        Dim Factor As Single
        If delta > 0 Then
            Factor = 1.5
        Else
            Factor = 1 / 1.5
        End If
        DXZoomIn(x, y, Factor)
    End Sub

    ''' <summary>
    ''' A left release ends a rotation drag and returns to free rotation. A middle release always
    ''' calls OnFlyNone, whether or not a pan was active.
    ''' </summary>
    Public Overridable Sub DXMouseUp(ByVal e As System.Windows.Forms.MouseEventArgs)

        Select Case e.Button
            Case MouseButtons.Left
                If MouseMode = MouseModeType.RotateViewPressed Then
                    ActivateRotateViewFree()
                End If
            Case MouseButtons.Middle
                OnFlyNone()
        End Select
    End Sub

    Public Sub UpdateToolBarButtonsStatus()
        UpdateLocalToolbar()
    End Sub

    ''' <summary>
    ''' Example: an 800x600 client area gives an orbit radius of 210 and an inner radius of 52.5.
    ''' The inner circle is drawn only when no rotation drag is in progress.
    ''' </summary>
    Public Sub drawOrbit()
        If MouseModeOnFly = MouseModeOnFlyType.Pan Then
            Exit Sub
        End If

        ' The view point's screen position, taken at depth 0, is unprojected to give the 3D pivot
        ' on the same screen ray.
        RVOrbitCenter = DXView.Project(Camera.ViewPoint)
        RVOrbitCenter.z = 0
        RV3DCenter = DXView.Unproject(RVOrbitCenter)

        RVOrbitRadius = 0.35 * BaseLyr.UtilBase.Min(PictureBox.ClientSize.Width, PictureBox.ClientSize.Height)
        RVOrbitInnerRadius = 0.25 * RVOrbitRadius

        DXView.drawScreenCircle(RVOrbitRadius, RVOrbitCenter, System.Drawing.Color.Gray)
        If MouseMode <> MouseModeType.RotateViewPressed Then DXView.drawScreenCircle(RVOrbitInnerRadius, RVOrbitCenter, System.Drawing.Color.Gray)
    End Sub


    Private Sub drawDirectionScreen(ByVal dirScr As BaseLyr.Vector3F, ByVal col As RGBAColor)
    End Sub

    ''' <summary>
    ''' The parameters are untyped, so they arrive as Object. The result is the angle of (dxb, dyb)
    ''' minus that of (dxa, dya), wrapped into -pi to pi; for example, 170 degrees minus -170
    ''' degrees is 340 degrees, which becomes -20 degrees.
    ''' </summary>
    Private Function AngleDifference(ByVal dyb, ByVal dxb, ByVal dya, ByVal dxa) As Single
        Dim a As Single
        a = Math.Atan2(dya, dxa)
        AngleDifference = CSng(Math.Atan2(dyb, dxb)) - a
        Do While AngleDifference > Math.PI
            AngleDifference = AngleDifference - 2 * Math.PI
        Loop
        Do While AngleDifference < -Math.PI
            AngleDifference = AngleDifference + 2 * Math.PI
        Loop
    End Function

    Private Function AngleDifference(ByVal drb As Single, ByVal dra As Single, ByVal R As Single, ByVal dxb As Single, ByVal dxa As Single) As Single
        Dim a As Single
        a = Math.Acos(dra / R)

        AngleDifference = CSng(Math.Acos(drb / R)) - a
    End Function

    ''' <summary>
    ''' Returns Camera_, or Nothing when none was given. Every camera use in this class goes through
    ''' this call, so an override can supply a different camera.
    ''' </summary>
    Public Overridable Function Camera() As Camera

        If Camera_ IsNot Nothing Then
            Return Camera_
        Else
            Return Nothing

        End If
    End Function

    ''' <summary>
    ''' drawWindow passes these two corners, with a fixed reddish grey, to drawRectangleScreen,
    ''' which is empty here.
    ''' </summary>
    Public WindowFirstPoint2 As BaseLyr.Vector3F
    Public WindowSecondPoint2 As BaseLyr.Vector3F

    Public Sub drawWindow()
        Dim c As New RGBAColor(0.7, 0.5, 0.5, 1)
        drawRectangleScreen(WindowFirstPoint2, WindowSecondPoint2, c)
    End Sub

    Private Sub drawRectangleScreen(ByVal s0 As BaseLyr.Vector3F, ByVal s2 As BaseLyr.Vector3F, ByVal col As RGBAColor)
    End Sub

    ''' <summary>
    ''' Uses the live cursor position converted to client coordinates, not an event's coordinates,
    ''' and compares squared distances. A point exactly on the outer radius counts as Outside, and a
    ''' point exactly on the inner radius counts as InsideInner.
    ''' </summary>
    Private Function xInsideCircle() As CirclePositionEnum
        Dim mousePoint As Point
        mousePoint = PictureBox.PointToClient(Control.MousePosition)
        Dim CurrentPoint As New BaseLyr.Vector3F(mousePoint.X, mousePoint.Y, 0.5)
        Dim dy As Single = CurrentPoint.y - RVOrbitCenter.y
        Dim dx As Single = CurrentPoint.x - RVOrbitCenter.x
        Dim uquadro As Single = dy ^ 2 + dx ^ 2
        If uquadro < RVOrbitRadius ^ 2 Then
            If uquadro > RVOrbitInnerRadius ^ 2 Then
                xInsideCircle = CirclePositionEnum.Inside
            Else
                xInsideCircle = CirclePositionEnum.InsideInner
            End If
        Else
            xInsideCircle = CirclePositionEnum.Outside
        End If
    End Function

    ''' <summary>
    ''' Called at the start of every mouse move. In RotateViewPressed the inner disc shows the
    ''' rotate-out cursor rather than the zoom cursor.
    ''' </summary>
    Public Sub SetCursor()
        Select Case MouseMode
            Case MouseModeType.RotateViewFree
                Dim Where As CirclePositionEnum = xInsideCircle()
                Select Case Where
                    Case CirclePositionEnum.Inside
                        PictureBox.Cursor = ThemeManagementUI.CustomCursors.CursorRotateOutPlan
                    Case CirclePositionEnum.Outside
                        PictureBox.Cursor = ThemeManagementUI.CustomCursors.CursorRotatePlan
                    Case CirclePositionEnum.InsideInner
                        PictureBox.Cursor = ThemeManagementUI.CustomCursors.CursorZoom
                End Select
            Case MouseModeType.RotateViewPressed
                Dim Where As CirclePositionEnum = xInsideCircle()
                Select Case Where
                    Case CirclePositionEnum.Inside
                        PictureBox.Cursor = ThemeManagementUI.CustomCursors.CursorRotateOutPlanH
                    Case CirclePositionEnum.Outside
                        PictureBox.Cursor = ThemeManagementUI.CustomCursors.CursorRotatePlanH
                    Case CirclePositionEnum.InsideInner
                        PictureBox.Cursor = ThemeManagementUI.CustomCursors.CursorRotateOutPlanH
                End Select
            Case MouseModeType.ZoomPoint
                PictureBox.Cursor = Cursors.Cross
            Case MouseModeType.ElementSelect, MouseModeType.Modelling3DSelection
                PictureBox.Cursor = Cursors.Hand
            Case Else
                ' Every other mode resets the cursor to the arrow on each mouse move.
                PictureBox.Cursor = Cursors.Arrow
        End Select
    End Sub

    Public Overridable Sub RigeneraTutto()
    End Sub
    Public Overridable Sub RidisegnaTutto()
    End Sub
    Public Overridable Sub ZoomAll()
    End Sub

    ''' <summary>
    ''' Keeps the point under (centerx, centery) fixed while zooming. After Camera.Zoom, the camera
    ''' position's screen offset from that point is divided by factor and unprojected at the same
    ''' depth, and the camera is moved there; for example, with factor 1.5 an offset of 90 px
    ''' becomes 60 px.
    ''' </summary>
    Public Sub DXZoomIn(ByVal centerx As Single, ByVal centery As Single, ByVal factor As Single)
        Dim x0 As Single, y0 As Single, z0 As Single
        DXView.Unproject(centerx, centery, 0.5, x0, y0, z0)


        Camera.Zoom(factor)
        Dim SPx0 As Single, SPy0 As Single, SPz0 As Single
        Dim SPx1 As Single, SPy1 As Single, SPz1 As Single

        DXView.Project(0, 0, 0, SPx1, SPy1, SPz1)
        DXView.Project(Camera.Position.x, Camera.Position.y, Camera.Position.z, SPx0, SPy0, SPz0)

        Dim dx0 As Single, dy0 As Single

        dx0 = SPx0 - centerx
        dy0 = SPy0 - centery

        SPx0 = centerx + dx0 / factor
        SPy0 = centery + dy0 / factor
        DXView.Unproject(SPx0, SPy0, SPz0, x0, y0, z0)


        Camera.Position.x = x0
        Camera.Position.y = y0
        Camera.Position.z = z0

        DXView.CameraRender(0, False)
    End Sub

    ''' <summary>
    ''' Zooms out by passing the reciprocal, so a factor of 1.5 becomes 1/1.5.
    ''' </summary>
    Public Sub ZoomOut(ByVal centerx As Single, ByVal centery As Single, ByVal factor As Single)
        DXZoomIn(centerx, centery, 1 / factor)
    End Sub

    ''' <summary>
    ''' Both screen points are unprojected at depth 0. Position and ViewPoint shift by the same
    ''' world offset, so the view direction is unchanged and the scene follows the pointer.
    ''' </summary>
    Public Sub DXPan(ByVal xs1 As Single, ByVal ys1 As Single, ByVal xs2 As Single, ByVal ys2 As Single)
        Dim x1 As Single, y1 As Single, z1 As Single
        DXView.Unproject(xs1, ys1, 0, x1, y1, z1)

        Dim x2 As Single, y2 As Single, z2 As Single
        DXView.Unproject(xs2, ys2, 0, x2, y2, z2)

        Camera.Position.x += (-x2 + x1)
        Camera.Position.y += (-y2 + y1)
        Camera.Position.z += (-z2 + z1)

        Camera.ViewPoint.x += (-x2 + x1)
        Camera.ViewPoint.y += (-y2 + y1)
        Camera.ViewPoint.z += (-z2 + z1)

        DXView.CameraRender(0, False)
    End Sub


    Public Overridable Sub UpdateLocalToolbar()
    End Sub


    Public Overridable Function DXView() As DXiView
        If DXView_ IsNot Nothing Then
            Return DXView_
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' The later aliases share values with the earlier modes, so any Select Case treats an alias
    ''' and its mode the same.
    ''' </summary>
    Public Enum MouseModeType
        ZoomPoint = 10
        RotateViewFree = 20
        RotateViewPressed = 21
        ElementSelect = 30
        ElementSelectWindow = 31
        Modelling3DBuilding = 50
        Modelling3DSelection = 51

        ZoomWindowFirst = 11
        ZoomWindowSecond = 12
        PointInput = 40
        DragNode = 60
        DragNode2 = 61

        ' Other names the callers use: the first seven stand for the modes above.
        ZoomDynamic = ZoomPoint
        ZoomRegion = ZoomWindowFirst
        FreeRotation = RotateViewFree
        RotateView = RotateViewPressed
        ElementSelection = ElementSelect
        Modeller = Modelling3DBuilding
        Points = PointInput
        Selec3DM = 52
        ImpostaNodiSuPanello = 62
        Body = 70
        mmtFst_Free = 71
        PanX = 80
    End Enum


    ''' <summary>
    ''' Pan's value, 100, lies outside the range of MouseModeType values.
    ''' </summary>
    Public Enum MouseModeOnFlyType ' temporaneo
        None = 0
        Pan = 100
    End Enum

    Public Enum MouseElementSelectType
        Standard
        InFormEditNodes
    End Enum

    Public Enum CirclePositionEnum
        Outside
        Inside
        InsideInner
    End Enum

    Public Overridable Function GetModellerForm() As Form
        Return Nothing
    End Function
End Class
