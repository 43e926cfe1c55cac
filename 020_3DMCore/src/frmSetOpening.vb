' Dialog that edits an opening in a plan: its distance x, width B, height H and elevation. Prepare
' must run first, since it stores the opening and loads the four unit inputs. Changes to x or B
' are pushed to the opening's preview as they happen. The confirm button writes H and the
' elevation back, applies the preview and saves the opening as the parent plan's default. Closing
' the form clears the preview.
Imports BelleLio
Imports BaseLyr
Imports lang3dm
Imports ThemeManagementUI.ColorManagement
Imports ThemeManagementUI.ShowMessage
Public Class frmSetOpening
    Inherits ThemeManagementUI.FormBase
    ''' <summary>
    ''' Set only by Prepare; every handler below dereferences it without a null check.
    ''' </summary>
    Public Opening As TDBPlanOpening
    '
    Public Sub New()
        '
        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()
        ' Must follow InitializeComponent, because it writes into controls that are created there.
        InitDictionary()
        '
        ' Aggiungere il codice di inizializzazione dopo la chiamata InitializeComponent().
        ApplyThemeToControl(Me, False, False)
        ' The theme is applied again to each UnitsControl found among the form's controls, on top
        ' of the call on the form itself.
        For Each ctrl As UnitsControl In BaseLyr.UtilBase.GetAll(Me, GetType(UnitsControl))
            ApplyThemeToControl(ctrl, False, False)
        Next
    End Sub
    ''' <summary>
    ''' Inizializza tutte le stringhe leggendole dal dizionario
    ''' </summary>
    Private Sub InitDictionary()
        ' Each string is looked up by form name, control name and property, so renaming a control
        ' also needs a dictionary entry under the new name.
        CheckBox1.Text = Language.GetFromDictionary("frmSetOpening", "CheckBox1", "Text", "Controls")
        Label1.Text = Language.GetFromDictionary("frmSetOpening", "Label1", "Text", "Controls")
        Label2.Text = Language.GetFromDictionary("frmSetOpening", "Label2", "Text", "Controls")
        Label3.Text = Language.GetFromDictionary("frmSetOpening", "Label3", "Text", "Controls")
        Label4.Text = Language.GetFromDictionary("frmSetOpening", "Label4", "Text", "Controls")
        Me.Text = Language.GetFromDictionary("frmSetOpening", "Text", "Text", "Controls")
        ToolStripButton1.Text = Language.GetFromDictionary("frmSetOpening", "ToolStripButton1", "Text", "Controls")
        ToolStripButton2.Text = Language.GetFromDictionary("frmSetOpening", "ToolStripButton2", "Text", "Controls")
        '
    End Sub
    ''' <summary>
    ''' x, B, H and elevation are loaded from op. x and elevation may be zero, while B and H must be
    ''' positive.
    ''' </summary>
    Public Sub Prepare(ByVal op As TDBPlanOpening)
        '
        ToolStripButton2.Image = My.Resources.Resources.sm_plan_opening
        ToolStripButton2.ImageScaling = ToolStripItemImageScaling.None
        ToolStripButton2.ImageTransparentColor = Color.Magenta
        '
        Opening = op
        ' UnitsControl4 is x and UnitsControl3 the elevation, so these two accept zero;
        ' UnitsControl1 (B) and UnitsControl2 (H) reject it.
        UnitsControl4.PrepareLen(Opening.model, UnitsControl.ValidationType.PositiveOrZero, 0.0F, 1.0F, "", Nothing, Nothing)
        UnitsControl1.PrepareLen(Opening.model, UnitsControl.ValidationType.Positive, 0.0F, 1.0F, "", Nothing, Nothing)
        UnitsControl2.PrepareLen(Opening.model, UnitsControl.ValidationType.Positive, 0.0F, 1.0F, "", Nothing, Nothing)
        UnitsControl3.PrepareLen(Opening.model, UnitsControl.ValidationType.PositiveOrZero, 0.0F, 1.0F, "", Nothing, Nothing)
        '
        UnitsControl4.Assign(Opening.GetDistance, True, 6)
        UnitsControl1.Assign(Opening.GetB, True, 6)
        UnitsControl2.Assign(Opening.H, True, 6)
        UnitsControl3.Assign(Opening.Elevation, True, 6)
        '
    End Sub

    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        ' When checked, the elevation field is disabled and the confirm button stores 0 instead of
        ' reading it; Refresh repaints the sketch for the new state.
        UnitsControl3.Enabled = Not CheckBox1.Checked
        Me.Refresh()
        '
    End Sub

    Private Sub ToolStripButton1_Click(sender As Object, e As EventArgs) Handles ToolStripButton1.Click
        '
        If CheckBox1.Checked Then
            ' The two branches differ only in where the elevation comes from; H is always read
            ' from UnitsControl2.
            Opening.Elevation = 0
        Else
            Opening.Elevation = UnitsControl3.GetValue(0)
        End If
        ' x and B are not written here; they reach the opening only through SetFromPreview, which
        ' relies on the preview set by Preview.
        Opening.H = UnitsControl2.GetValue(0)
        '
        Opening.SetFromPreview()
        '
        DirectCast(Opening.Parent, TDBPlan).SaveDefault(Opening)
        '
        MyBase.Dispose()
    End Sub

    ''' <summary>
    ''' Centres the opening on its plan line by writing a new x into UnitsControl4.
    ''' </summary>
    Private Sub ToolStripButton2_Click(sender As Object, e As EventArgs) Handles ToolStripButton2.Click
        Dim L As Single, X As Single
        '
        If Opening.PlanLine Is Nothing Then
            ' Without a plan line there is no length to centre on, so the user gets a warning and
            ' nothing changes.
            ShowMsg(Language.GetFromDictionary("frmSetOpening", "frmSetOpening_Msg001"), MsgBoxStyle.Exclamation, "3DMacro")
            Exit Sub
        End If
        '
        L = Opening.PlanLine.GetLength
        If Opening.SameVerse(Opening.PlanLine) = True Then
            ' Example: L = 5 and B = 1 give X = 2 when the directions agree, and X = 3 in the
            ' other branch, which adds B.
            X = (L - UnitsControl1.GetValue) / 2
        Else
            X = (L - UnitsControl1.GetValue) / 2 + UnitsControl1.GetValue
        End If
        ' This assignment may in turn fire ValueChanged on UnitsControl4, which refreshes the
        ' preview.
        UnitsControl4.Assign(X)
        '
    End Sub
    '
    Public Sub Preview()
        ' Called whenever x or B changes.
        Opening.SetPreview(UnitsControl4.GetValue(0), UnitsControl1.GetValue(0))
    End Sub

    Private Sub UnitsControl4_ValueChanged() Handles UnitsControl4.ValueChanged
        Preview()
    End Sub

    Private Sub UnitsControl1_ValueChanged() Handles UnitsControl1.ValueChanged
        Preview()
    End Sub

    Private Sub frmSetOpening_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        '
        Opening.Preview = Nothing
    End Sub

    Private Sub PictureBox1_Paint(sender As Object, e As PaintEventArgs) Handles PictureBox1.Paint
        '
        e.Graphics.Clear(SystemColors.Control)
        ' Fixed-size schematic: the wall spans 300 by 160 pixels and the opening 100 pixels wide,
        ' starting at x = 100.
        e.Graphics.FillRectangle(Brushes.DarkOrange, 0, 0, 300, 160)
        e.Graphics.DrawRectangle(Pens.Orange, 0, 0, 300, 160)
        If CheckBox1.Checked Then
            ' With the box checked, the opening reaches the bottom edge and the single H dimension
            ' spans its full height.
            e.Graphics.FillRectangle(Brushes.LightGray, 100, 25, 100, 135)
            e.Graphics.DrawRectangle(Pens.Black, 100, 25, 100, 135)
            e.Graphics.DrawLine(Pens.Black, 85, 25, 95, 25)
            e.Graphics.DrawLine(Pens.Black, 85, 160, 95, 160)
            e.Graphics.DrawLine(Pens.Black, 90, 25, 90, 160)
            e.Graphics.DrawString("H", Me.Font, Brushes.Black, 85, 92.5, BaseMain.sfRightCenter)
        Else
            ' Otherwise the opening is 100 pixels tall and a second dimension, from 125 to 160,
            ' carries the dictionary label beneath H.
            e.Graphics.FillRectangle(Brushes.LightGray, 100, 25, 100, 100)
            e.Graphics.DrawRectangle(Pens.Black, 100, 25, 100, 100)
            e.Graphics.DrawLine(Pens.Black, 85, 25, 95, 25)
            e.Graphics.DrawLine(Pens.Black, 85, 125, 95, 125)
            e.Graphics.DrawLine(Pens.Black, 85, 160, 95, 160)
            e.Graphics.DrawLine(Pens.Black, 90, 25, 90, 125)
            e.Graphics.DrawLine(Pens.Black, 90, 125, 90, 160)
            e.Graphics.DrawString("H", Me.Font, Brushes.Black, 85, 75, BaseMain.sfRightCenter)
            e.Graphics.DrawString(Language.GetFromDictionary("frmSetOpening", "frmSetOpening_Msg002"), Me.Font, Brushes.Black, 85, 142.5, BaseMain.sfRightCenter)
        End If
        ' Top dimension lines: B spans from 100 to 200 and x from 0 to 100.
        e.Graphics.DrawLine(Pens.Black, 100, 10, 100, 20)
        e.Graphics.DrawLine(Pens.Black, 200, 10, 200, 20)
        e.Graphics.DrawLine(Pens.Black, 100, 15, 200, 15)
        e.Graphics.DrawString("B", Me.Font, Brushes.Black, 150, 15, BaseMain.sfCenterDown)
        e.Graphics.DrawLine(Pens.Black, 0, 10, 0, 20)
        e.Graphics.DrawLine(Pens.Black, 100, 10, 100, 20)
        e.Graphics.DrawLine(Pens.Black, 0, 15, 100, 15)
        e.Graphics.DrawString("x", Me.Font, Brushes.Black, 50, 15, BaseMain.sfCenterDown)
        '
    End Sub
End Class
