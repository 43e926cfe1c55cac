''' <summary>
''' Turns a borderless form into a window that hosts a supplied UserControl, with its own title bar,
''' caption buttons and resize grip. The constructor removes the frame and applies the theme. It
''' then sets up the buttons and resizing, adds the content and centers the window on its screen.
''' Moving uses the drag flag and the cursor offset, shared by the TitleBox and Panel1 handlers.
''' Resizing uses GripDrag and the size stored by the Grid handlers. Button placement depends on
''' call order, since SetMaximizable and SetCloseButton both move MinimizeButton.
''' </summary>
Public Class CustomForm : Inherits FormBase
    Dim drag As Boolean
    Dim mousex As Integer
    Dim mousey As Integer
    Dim GripDrag As Boolean
    Dim InitialSizeX, InitialSizeY As Integer
    Dim _maximizable As Boolean = True
    Dim _minimizable As Boolean = True
    Dim _resizable As Boolean = True

    Public Sub New(ByRef content As UserControl, Optional title As String = "3DMacro", Optional maximizable As Boolean = True, Optional minimizable As Boolean = True, Optional resizable As Boolean = True, Optional showclosebutton As Boolean = True)
        FormBorderStyle = Windows.Forms.FormBorderStyle.None
        ' This call is required by the designer.
        InitializeComponent()
        applyTheme()

        ' Add any initialization after the InitializeComponent() call.
        SetMaximizable(maximizable)
        SetMinimizable(minimizable)
        SetCloseButton(showclosebutton, maximizable)
        SetResizable(resizable)
        PanelContainer.Controls.Add(content)
        PanelContainer.Dock = DockStyle.Fill
        PanelContainer.Show()
        TitleBox.Text = title
        Text = title

        ' Centering runs last, so it uses the size the form has after setup.
        centerWindow()

    End Sub
    Private Sub MaximizeButton_Click(sender As Object, e As EventArgs) Handles MaximizeButton.Click
        If WindowState = FormWindowState.Normal Then
            WindowState = FormWindowState.Maximized
        Else
            WindowState = FormWindowState.Normal
        End If
    End Sub
    Private Sub CloseButton_Click(sender As Object, e As EventArgs) Handles CloseButton.Click
        Close()
    End Sub
    Private Sub MinimizeButton_Click(sender As Object, e As EventArgs) Handles MinimizeButton.Click
        Me.WindowState = FormWindowState.Minimized
    End Sub
    Private Sub TitleBox_MouseDown(sender As Object, e As MouseEventArgs) Handles TitleBox.MouseDown, Panel1.MouseDown
        drag = True
        ' The offset is the cursor's distance from the form's top-left corner, in screen
        ' coordinates. With the cursor at (500, 300) and the form at (400, 250), it stores (100,
        ' 50), and MouseMove keeps that point under the cursor. Any mouse button starts a drag.
        mousex = Windows.Forms.Cursor.Position.X - Left
        mousey = Windows.Forms.Cursor.Position.Y - Top
    End Sub

    Private Sub TitleBox_MouseUp(sender As Object, e As MouseEventArgs) Handles TitleBox.MouseUp, Panel1.MouseUp
        drag = False
    End Sub

    Private Sub TitleBox_MouseMove(sender As Object, e As MouseEventArgs) Handles TitleBox.MouseMove, Panel1.MouseMove
        If drag Then
            ' Cursor.Position is used instead of e.Location, because e is relative to a control
            ' that moves with the form.
            Top = Windows.Forms.Cursor.Position.Y - mousey
            Left = Windows.Forms.Cursor.Position.X - mousex
        End If
    End Sub

    Private Sub TitleBox_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles TitleBox.MouseDoubleClick, Panel1.MouseDoubleClick
        ' When the form is not maximizable, a double-click does nothing, matching the hidden
        ' maximize button.
        If _maximizable Then
            If WindowState = FormWindowState.Normal Then
                WindowState = FormWindowState.Maximized
            Else
                WindowState = FormWindowState.Normal
            End If
        End If
    End Sub
    Private Sub Grid_MouseDown(sender As Object, e As MouseEventArgs) Handles Grid.MouseDown
        If e.Button = MouseButtons.Left Then
            GripDrag = True
            InitialSizeX = Width
            InitialSizeY = Height
        End If
    End Sub

    Private Sub Grid_MouseMove(sender As Object, e As MouseEventArgs) Handles Grid.MouseMove
        If GripDrag = True Then
            'set new height/width
            Width = InitialSizeX + (Windows.Forms.Cursor.Position.X - (Width + Location.X))
            Height = InitialSizeY + (Windows.Forms.Cursor.Position.Y - (Height + Location.Y))
            ' The stored size is updated after each step, so the next move is measured from the
            ' new edge.
            InitialSizeX = Width
            InitialSizeY = Height
            'tell the app to redraw the form
            Refresh()
        End If
    End Sub

    Private Sub Grid_MouseUp(sender As Object, e As MouseEventArgs) Handles Grid.MouseUp
        GripDrag = False
    End Sub
    Private Sub SetMaximizable(maximizable As Boolean)
        _maximizable = maximizable

        If maximizable Then
            MaximizeButton.Enabled = True
            MaximizeButton.Visible = True
        Else
            MaximizeButton.Enabled = False
            MaximizeButton.Visible = False

            ' The minimize button takes the maximize button's place so that no gap is left.
            ' MaximumSize is pinned to the current size, so the grip cannot make the form larger
            ' than it is now.
            MinimizeButton.Location = MaximizeButton.Location
            MaximumSize = Size
        End If
    End Sub
    Private Sub SetMinimizable(minimizable As Boolean)
        _minimizable = minimizable

        If minimizable Then
            MinimizeButton.Enabled = True
            MinimizeButton.Visible = True
        Else
            MinimizeButton.Enabled = False
            MinimizeButton.Visible = False
        End If
    End Sub
    Private Sub SetResizable(resizable As Boolean)
        _resizable = resizable

        If Not resizable Then
            ' When resizable is True, nothing is changed and the layout stays as the designer set
            ' it.
            SplitContainer2.Panel2Collapsed = True
        End If
    End Sub
    Private Sub SetCloseButton(showclosebutton As Boolean, maximizable As Boolean)
        CloseButton.Visible = showclosebutton
        CloseButton.Enabled = showclosebutton

        ' Each remaining button shifts one slot toward the close button's place. Without maximize,
        ' MinimizeButton goes straight there.
        If Not showclosebutton Then
            If maximizable Then
                MinimizeButton.Location = MaximizeButton.Location
                MaximizeButton.Location = CloseButton.Location
            Else
                MinimizeButton.Location = CloseButton.Location
            End If

        End If
    End Sub
    Public Sub SetMinimumSize(s As Size)
        MinimumSize = s
        ' A new minimum can enlarge the form, so the window is centered again.
        centerWindow()
    End Sub
    Private Sub applyTheme()
        ' When ApplyCustomTheme is False, the designer's colors and images are kept.
        If ColorManagement.ApplyCustomTheme Then
            Dim t As Theme = ColorManagement.Theme

            ColorManagement.ApplyThemeToControl(Me, False, False)

            MinimizeButton.Image = t.Minimize_Icon_16
            MaximizeButton.Image = t.Maximize_Icon_16
            CloseButton.Image = t.Close_Icon_16
            Grid.Image = t.Scale_Icon_16
        End If
    End Sub
    Private Sub centerWindow()
        ' Screen.FromControl gives the screen that holds the largest part of the form.
        Dim screenX As Integer = Screen.FromControl(Me).Bounds.Width
        Dim screenY As Integer = Screen.FromControl(Me).Bounds.Height

        Dim sizeX As Integer = screenX - Width
        Dim sizeY As Integer = screenY - Height

        ' The Bounds origin is added. For a 1920x1080 screen at (0, 0) and a 652x487 form this gives (634,
        ' 296), since CInt rounds 296.5 to even.
        Location = New Drawing.Point(Screen.FromControl(Me).Bounds.X + CInt(sizeX / 2), Screen.FromControl(Me).Bounds.Y + CInt(sizeY / 2))
    End Sub
End Class
