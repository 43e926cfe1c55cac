' Edits a rectangular opening placed along a trace: its offset x along the trace, width B, height
' H and bottom elevation, with a checkbox that pins the bottom elevation to zero. A caller fills
' the form through one of two Prepare overloads, either from an existing region or from loose
' values. After the form closes, the caller checks save and reads the results back through
' GetDist, GetB, GetHbot and GetHtop. The centring button depends on Tracelenght, which only
' Prepare sets, and the preview picture redraws to follow the checkbox.
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms
Imports _3DMCore
Imports _3DMCore.Utilities

Public Class frmSetOpening2
    Inherits ThemeManagementUI.FormBase
    ''' <summary>
    ''' Set only by Prepare(op); the value-based Prepare overload leaves it Nothing.
    ''' </summary>
    Public Opening As TDBGeometryRegion
    ''' <summary>
    ''' Only the accept button sets this to True, so it lets a caller tell accepting apart from
    ''' closing.
    ''' </summary>
    Public save As Boolean = False
    ''' <summary>
    ''' Stays 0 if Prepare(op) finds no trace, and centring then gives x = -B / 2.
    ''' </summary>
    Public Tracelenght As Single

    Public Sub New()

        ' La chiamata è richiesta da Progettazione Windows Form.
        InitializeComponent()

        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().
        InitDictionary()
    End Sub

    ''' <summary>
    ''' All strings come from the "frmSetOpening" dictionary section, except the close button, which
    ''' reuses the "frmAngularScanSet" entry.
    ''' </summary>
    Private Sub InitDictionary()
        Me.CheckBox1.Text = lang3dm.Language.GetFromDictionary("frmSetOpening", "CheckBox1", "Text", "Controls")
        Me.Label1.Text = lang3dm.Language.GetFromDictionary("frmSetOpening", "Label1", "Text", "Controls")
        Me.Label2.Text = lang3dm.Language.GetFromDictionary("frmSetOpening", "Label2", "Text", "Controls")
        Me.Label3.Text = lang3dm.Language.GetFromDictionary("frmSetOpening", "Label3", "Text", "Controls")
        Me.Label4.Text = lang3dm.Language.GetFromDictionary("frmSetOpening", "Label4", "Text", "Controls")
        Me.Text = lang3dm.Language.GetFromDictionary("frmSetOpening", "Text", "Text", "Controls")
        Me.ToolStripButton1.Text = lang3dm.Language.GetFromDictionary("frmSetOpening", "ToolStripButton1", "Text", "Controls")
        Me.ToolStripButton2.Text = lang3dm.Language.GetFromDictionary("frmSetOpening", "ToolStripButton2", "Text", "Controls")
        Me.ToolStripButton4.Text = lang3dm.Language.GetFromDictionary("frmAngularScanSet", "ToolStripButton4", "Text", "Controls")
    End Sub

    ''' <summary>
    ''' Each UnitsControl is prepared with the region's model before it is assigned a value. B and H
    ''' are validated as positive, while x and the elevation are not validated.
    ''' </summary>
    Public Sub Prepare(op As TDBGeometryRegion)
        ToolStripButton2.Image = My.Resources.Resources.sm_plan_opening
        ToolStripButton2.ImageScaling = ToolStripItemImageScaling.None
        ToolStripButton2.ImageTransparentColor = Color.Magenta
        Opening = op
        UnitsControl4.PrepareLen(Opening.model, UnitsControl.ValidationType.None, 0, 1, "", Nothing, Nothing) 'ascissa
        UnitsControl1.PrepareLen(Opening.model, UnitsControl.ValidationType.positive, 0, 1, "", Nothing, Nothing) 'B
        UnitsControl2.PrepareLen(Opening.model, UnitsControl.ValidationType.positive, 0, 1, "", Nothing, Nothing) 'H
        UnitsControl3.PrepareLen(Opening.model, UnitsControl.ValidationType.None, 0, 1, "", Nothing, Nothing)
        UnitsControl4.Assign(Opening.GetDistance, True, 6)
        UnitsControl1.Assign(Opening.GetB, True, 6)
        ' If this changes Checked, CheckedChanged fires, which zeroes and disables the elevation
        ' field. The Assign that follows then writes the region's elevation, which is always 0
        ' whenever the box is checked.
        CheckBox1.Checked = (Opening.GetElevation = 0)
        UnitsControl2.Assign(Opening.GetH, True, 6)
        UnitsControl3.Assign(Opening.GetElevation, True, 6)
        ' Without a trace, Tracelenght keeps whatever value it already had.
        If Opening.Trace IsNot Nothing Then Tracelenght = Opening.Trace.Len
        applyTheme()
    End Sub

    ''' <summary>
    ''' Both Prepare overloads call this last, so a custom theme replaces the magenta-keyed plan
    ''' image with the themed icon. Clearing ImageTransparentColor keeps the themed images from
    ''' being keyed on a colour.
    ''' </summary>
    Public Sub applyTheme()
        If ThemeManagementUI.ColorManagement.ApplyCustomTheme Then
            Dim t As ThemeManagementUI.Theme = ThemeManagementUI.ColorManagement.Theme
            ThemeManagementUI.ColorManagement.ApplyThemeToControl(Me, False, False)
            ToolStripButton4.ImageTransparentColor = Nothing
            ToolStripButton4.Image = t.Close_Icon_16
            ToolStripButton1.ImageTransparentColor = Nothing
            ToolStripButton1.Image = t.Accept_Icon_16
            ToolStripButton2.ImageTransparentColor = Nothing
            ToolStripButton2.Image = t.Opening_Plan_24
        End If
    End Sub

    ''' <summary>
    ''' Fills the form from plain values, for an opening that has no region yet. The door flag sets
    ''' the checkbox directly, and the close button is hidden here.
    ''' </summary>
    Public Sub Prepare(m As Model, dist As Single, B As Single, H As Single, elev As Single, door As Boolean, Tracelenght_ As Single)
        ToolStripButton2.Image = My.Resources.Resources.sm_plan_opening
        ToolStripButton2.ImageScaling = ToolStripItemImageScaling.None
        ToolStripButton2.ImageTransparentColor = Color.Magenta
        UnitsControl4.PrepareLen(m, UnitsControl.ValidationType.None, 0, 1, "", Nothing, Nothing) 'ascissa
        UnitsControl1.PrepareLen(m, UnitsControl.ValidationType.positive, 0, 1, "", Nothing, Nothing) 'B
        UnitsControl2.PrepareLen(m, UnitsControl.ValidationType.positive, 0, 1, "", Nothing, Nothing) 'H
        UnitsControl3.PrepareLen(m, UnitsControl.ValidationType.None, 0, 1, "", Nothing, Nothing)
        UnitsControl4.Assign(dist, True, 6)
        UnitsControl1.Assign(B, True, 6)
        CheckBox1.Checked = door
        UnitsControl2.Assign(H, True, 6)
        UnitsControl3.Assign(elev, True, 6)
        ToolStripButton4.Visible = False
        Tracelenght = Tracelenght_
        applyTheme()
    End Sub

    ''' <summary>
    ''' A checked box forces the elevation to 0 and locks that field. Refresh repaints the preview
    ''' so it matches the new state.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox1.CheckedChanged
        If CheckBox1.Checked Then UnitsControl3.Assign(0, True, 6)
        UnitsControl3.Enabled = Not CheckBox1.Checked
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Disposing the form closes it, and save stays True for the caller to read.
    ''' </summary>
    Private Sub ToolStripButton1_Click(sender As Object, e As EventArgs) Handles ToolStripButton1.Click
        save = True
        Me.Dispose()
    End Sub

    Private Sub ToolStripButton2_Click(sender As Object, e As EventArgs) Handles ToolStripButton2.Click
        ' Centres the opening on the trace: x = (Tracelenght - B) / 2, e.g. a 5.0 trace and B =
        ' 1.2 give x = 1.9. Prepare(op) takes Tracelenght from the opening's trace.
        UnitsControl4.Assign((Tracelenght - UnitsControl1.GetValue(0)) / 2, True, 6)
    End Sub

    ''' <summary>
    ''' Draws a fixed schematic that is not scaled to the entered values. The orange band is the
    ''' wall, 160 px tall, and the grey rectangle is the opening at x = 100 px. When the box is
    ''' checked, the opening reaches the base and H spans 25 to 160. Otherwise the opening is 100 px
    ''' tall, and a second dimension from 125 to 160 carries the dictionary label.
    ''' </summary>
    Private Sub PictureBox1_Paint(sender As Object, e As PaintEventArgs) Handles PictureBox1.Paint
        e.Graphics.Clear(SystemColors.Control)
        e.Graphics.FillRectangle(Brushes.DarkOrange, 0, 0, PictureBox1.Width, 160)
        e.Graphics.DrawRectangle(Pens.Orange, 0, 0, PictureBox1.Width, 160)
        If CheckBox1.Checked Then
            e.Graphics.FillRectangle(Brushes.LightGray, 100, 25, 100, 135)
            e.Graphics.DrawRectangle(Pens.Black, 100, 25, 100, 135)
            e.Graphics.DrawLine(Pens.Black, 85, 25, 95, 25)
            e.Graphics.DrawLine(Pens.Black, 85, 160, 95, 160)
            e.Graphics.DrawLine(Pens.Black, 90, 25, 90, 160)
            e.Graphics.DrawString("H", Font, Brushes.Black, 85.0F, 92.5F, BaseLyr.BaseMain.sfRightCenter)
        Else
            e.Graphics.FillRectangle(Brushes.LightGray, 100, 25, 100, 100)
            e.Graphics.DrawRectangle(Pens.Black, 100, 25, 100, 100)
            e.Graphics.DrawLine(Pens.Black, 85, 25, 95, 25)
            e.Graphics.DrawLine(Pens.Black, 85, 125, 95, 125)
            e.Graphics.DrawLine(Pens.Black, 85, 160, 95, 160)
            e.Graphics.DrawLine(Pens.Black, 90, 25, 90, 125)
            e.Graphics.DrawLine(Pens.Black, 90, 125, 90, 160)
            e.Graphics.DrawString("H", Font, Brushes.Black, 85.0F, 75.0F, BaseLyr.BaseMain.sfRightCenter)
            e.Graphics.DrawString(lang3dm.Language.GetFromDictionary("frmSetOpening", "frmSetOpening_Msg002"), Font, Brushes.Black, 85.0F, 142.5F, BaseLyr.BaseMain.sfRightCenter)
        End If
        ' These lines draw the B dimension from 100 to 200 px, then the x dimension from 0 to 100
        ' px, and finally an arrow along the base line.
        e.Graphics.DrawLine(Pens.Black, 100, 10, 100, 20)
        e.Graphics.DrawLine(Pens.Black, 200, 10, 200, 20)
        e.Graphics.DrawLine(Pens.Black, 100, 15, 200, 15)
        e.Graphics.DrawString("B", Font, Brushes.Black, 150.0F, 15.0F, BaseLyr.BaseMain.sfCenterDown)
        e.Graphics.DrawLine(Pens.Black, 0, 10, 0, 20)
        e.Graphics.DrawLine(Pens.Black, 100, 10, 100, 20)
        e.Graphics.DrawLine(Pens.Black, 0, 15, 100, 15)
        e.Graphics.DrawString("x", Font, Brushes.Black, 50.0F, 15.0F, BaseLyr.BaseMain.sfCenterDown)
        e.Graphics.DrawLine(Pens.Black, 0, 160, 30, 160)
        e.Graphics.DrawLine(Pens.Black, 30, 160, 20, 155)
        e.Graphics.DrawLine(Pens.Black, 30, 160, 20, 165)
    End Sub

    ''' <summary>
    ''' Returns 0 whenever the box is checked, whatever the elevation field holds.
    ''' </summary>
    Public Function GetHbot() As Single
        If CheckBox1.Checked Then Return 0
        Return UnitsControl3.GetValue(0)
    End Function

    ''' <summary>
    ''' For example, H = 2.1 with an elevation of 0.9 gives 3.0, and with the box checked it gives
    ''' 2.1.
    ''' </summary>
    Public Function GetHtop() As Single
        Return UnitsControl2.GetValue(0) + GetHbot()
    End Function

    Public Function GetDist() As Single
        Return UnitsControl4.GetValue(0)
    End Function

    Public Function GetB() As Single
        Return UnitsControl1.GetValue(0)
    End Function

    ''' <summary>
    ''' Closes the form without setting save, so the caller sees False.
    ''' </summary>
    Private Sub ToolStripButton4_Click(sender As Object, e As EventArgs) Handles ToolStripButton4.Click
        Me.Dispose()
    End Sub
End Class
