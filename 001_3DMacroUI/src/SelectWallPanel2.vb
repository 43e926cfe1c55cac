Imports lang3dm
Imports ThemeManagementUI.ColorManagement

Public Class SelectWallPanel2

    ''' <summary>
    ''' Model whose walls fill the list and whose DrawLevel and selected wall drive the drawing and
    ''' button texts; set by Prepare, which must run before any handler here uses it.
    ''' </summary>
    Public model As _3DMCore.Model
    Public Plans As _3DMCore.TDBPlanCollection
    Public Plan As _3DMCore.TDBPlan
    ''' <summary>
    ''' Tracks whether Compact or Expand was last applied, so callers can tell the panel's current
    ''' size state.
    ''' </summary>
    Public IsCompact As Boolean
    ''' <summary>
    ''' Helper bound to this panel's picture box; it holds the selected wall and the current level
    ''' shown here.
    ''' </summary>
    Public utility As frmPlanBuilder2Utility
    Public frmPlanBuilder As frmPlanBuilder2

    ''' <summary>
    ''' While True, ListBox1_SelectedIndexChanged does nothing, so a selection made in code
    ''' (WallChanged) does not unselect the model or switch the main form to its wall builder.
    ''' </summary>
    Private suspendEvent As Boolean

    Public Event ClickOnClose()
    Public Event WallSelected(w As _3DMCore.Surface)
    Public Event ClickOnViewOnlySelectedOnItsPlaneView()
    Public Event ClickOnViewOnlySelectedOnCurrentView()
    Public Event ClickOnShowHideSelected()
    Public Event ShowViewOptionsForm()

    Public Sub New()

        ' Chiamata richiesta da Progettazione componenti.
        InitializeComponent()

        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().
        ' Creazione dizionario
        Call InitDictionary()


    End Sub


    ''' <summary>
    ''' Each text is looked up under the section SelectWallPanel by control name and the Text
    ''' property, so renaming a control needs a matching dictionary entry.
    ''' </summary>
    Private Sub InitDictionary()
        'Definizione stringhe menu' contestuale
        NellaVistaCorrenteToolStripMenuItem.Text = Language.GetFromDictionary("SelectWallPanel", "NellaVistaCorrenteToolStripMenuItem", "Text", "Controls")
        NellaVistaPianaToolStripMenuItem.Text = Language.GetFromDictionary("SelectWallPanel", "NellaVistaPianaToolStripMenuItem", "Text", "Controls")
        ToolStripButton1.Text = Language.GetFromDictionary("SelectWallPanel", "ToolStripButton1", "Text", "Controls")
        ToolStripButton2.Text = Language.GetFromDictionary("SelectWallPanel", "ToolStripButton2", "Text", "Controls")
        ToolStripButton3.Text = Language.GetFromDictionary("SelectWallPanel", "ToolStripButton3", "Text", "Controls")
        ToolStripButton4.Text = Language.GetFromDictionary("SelectWallPanel", "ToolStripButton4", "Text", "Controls")
        ToolStripButton5.Text = Language.GetFromDictionary("SelectWallPanel", "ToolStripButton5", "Text", "Controls")
        ToolStripButton6.Text = Language.GetFromDictionary("SelectWallPanel", "ToolStripButton6", "Text", "Controls")
        ToolStripButton7.Text = Language.GetFromDictionary("SelectWallPanel", "ToolStripButton7", "Text", "Controls")
        ToolStripButton8.Text = Language.GetFromDictionary("SelectWallPanel", "ToolStripButton8", "Text", "Controls")
        ToolStripLabel1.Text = Language.GetFromDictionary("SelectWallPanel", "ToolStripLabel1", "Text", "Controls")
        ToolStripStatusLabel1.Text = Language.GetFromDictionary("SelectWallPanel", "ToolStripStatusLabel1", "Text", "Controls")
    End Sub
    ''' <summary>
    ''' Order matters: the utility is created and attached to the picture box before the wall
    ''' selection is copied from the main form, and the level is resolved before DrawLevel and the
    ''' status text are read from it.
    ''' </summary>
    Public Sub Prepare(m As _3DMCore.Model, frm As frmPlanBuilder2)

        model = m
        frmPlanBuilder = frm

        utility = New frmPlanBuilder2Utility(model, ExPictureBox1, Me)
        ExPictureBox1.utility = utility

        utility.modeOfUseCurrent = BaseLyr.ModeOfUseEnum.ModeOfUseEnum_B_Build_WallBuilder2

        suspendEvent = False

        ToolStripButton5.Visible = True
        ToolStripSeparator1.Visible = True

        ToolStripButton7.Visible = False
        ToolStripButton6.Visible = False
        ToolStripLabel1.Visible = True
        ToolStripButton8.Visible = False

        ListBox1.Items.Clear()

        Dim i As Integer
        ' Adds the walls at indices 1 through Count - 1 of WallCollection as list items; the items
        ' are the Surface objects, so later comparisons are by reference.
        For i = 1 To model.Elements.Walls.Count - 1
            ListBox1.Items.Add(model.Elements.Walls.WallCollection(i))
        Next

        ' The panel and the main form now refer to the same wall object, so the builder form must
        ' already have a selected wall or the next line fails on Nothing.
        utility.WallSelected = frmPlanBuilder.utility.WallSelected


        utility.WallSelected.Selected = True
        ' Puts the list on the shared wall with events suspended, so this first selection does not
        ' go back to the main form.
        WallChanged(utility.WallSelected)

        utility.UpDateCurrentLevel(model, True)


        model.DrawLevel = utility._level.Level

        ToolStripStatusLabel1.Text = Language.GetFromDictionary("SelectWallPanel", "SelectWallPanel_Msg001") & " " & utility._level.Level.ToString & " cm"

        ExPictureBox1.ZoomAll(False, False)

        ApplyThemeToControl(Me, False, False)
        If ApplyCustomTheme Then
            With Theme
                Me.ToolStripButton2.ImageTransparentColor = Nothing : ToolStripButton2.Image = .Search_Icon_16
                Me.ToolStripButton3.ImageTransparentColor = Nothing : ToolStripButton3.Image = .SolDown_Icon_22
                Me.ToolStripButton4.ImageTransparentColor = Nothing : ToolStripButton4.Image = .SolUp_Icon_16
                ' The custom theme replaces only these four images after the general theme pass.
                Me.ToolStripStatusLabel1.ImageTransparentColor = Nothing : ToolStripStatusLabel1.Image = .Sol_Icon_16
            End With
        End If
        UpdateButtonStatus()
    End Sub
    ''' <summary>
    ''' Converts the screen cursor position to picture box coordinates, so a wheel event caught by
    ''' another control can zoom here around the cursor.
    ''' </summary>
    Public Sub DoMouseWheel(Delta As Integer)
        Dim p As Point = ExPictureBox1.PointToClient(MousePosition)
        ExPictureBox1.callMouseWheel(p.X, p.Y, Delta)
    End Sub
    Private Sub ToolStripButton2_Click(sender As Object, e As EventArgs) Handles ToolStripButton2.Click
        ExPictureBox1.ZoomAll(True, True)
    End Sub
    Private Sub ToolStripButton1_Click(sender As Object, e As EventArgs) Handles ToolStripButton1.Click
        RaiseEvent ClickOnClose()
    End Sub
    ''' <summary>
    ''' Acts only when a wall is already selected and the user picked a different item; the old wall
    ''' is unselected, the new one is set in both utilities so panel and main form agree, and the
    ''' main form switches to its wall builder.
    ''' </summary>
    Private Sub ListBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListBox1.SelectedIndexChanged
        If suspendEvent = False Then
            If utility.WallSelected IsNot Nothing Then
                If utility.WallSelected IsNot ListBox1.SelectedItem Then
                    ModelManagement.ModelSelector.Unselect()
                    utility.WallSelected.Selected = False

                    utility.WallSelected = ListBox1.SelectedItem
                    utility.WallSelected.Selected = True
                    frmPlanBuilder.utility.WallSelected = ListBox1.SelectedItem

                    frmPlanBuilder.PassaAWallBuilder()
                    ExPictureBox1.Refresh()
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' A negative Id clears the list selection; otherwise the same object is selected if present.
    ''' suspendEvent is reset afterwards so later user picks are handled again.
    ''' </summary>
    Public Sub WallChanged(w As _3DMCore.Surface)
        suspendEvent = True
        If w.Id < 0 Then
            ListBox1.SelectedIndex = -1
        Else
            ListBox1.SelectedItem = w
        End If
        suspendEvent = False
    End Sub
    Public Sub GenerateCloseEvent()
        RaiseEvent ClickOnClose()
    End Sub
    Public Function MouseOn() As Boolean
        Dim p As Point = Me.PointToClient(MousePosition)
        Return ClientRectangle.Contains(p)
    End Function
    ''' <summary>
    ''' True while the cursor is inside the panel or anywhere above its top edge, whatever its X;
    ''' for example a client point (-50, -3) returns True, and (10, 500) on a 450-high panel returns
    ''' False.
    ''' </summary>
    Public Function MouseExpand() As Boolean
        Dim p As Point = Me.PointToClient(MousePosition)
        If ClientRectangle.Contains(p) Then
            Return True
        Else
            'Controlla se in alto e fuori, con attenzione che il titolo del tab è sotto la toolstrip
            If p.Y < 0 Then
                Return True
            End If
        End If
        Return False
    End Function
    Private Sub ToolStripButton6_Click(sender As Object, e As EventArgs)
        Compact()
    End Sub
    Public Sub Compact()
        IsCompact = True
        StatusStrip1.Visible = False
        ' The client area shrinks to the toolstrip's height, so only the toolbar stays visible.
        Me.ClientSize = New Size(Me.Width, ToolStrip1.Height)
    End Sub
    Public Sub Expand()
        StatusStrip1.Visible = True
        IsCompact = False
        ' Expanding always restores a fixed 600 by 450 size, whatever size the panel had before
        ' Compact.
        Me.Size = New Size(600, 450)
    End Sub
    Private Sub ToolStripButton6_Click_1(sender As Object, e As EventArgs) Handles ToolStripButton6.Click
        ' VB raises the event to its handlers before returning, so the button texts refreshed next
        ' already show the state the handlers set.
        RaiseEvent ClickOnShowHideSelected()
        UpdateButtonStatus()
    End Sub

    Private Sub NellaVistaPianaToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NellaVistaPianaToolStripMenuItem.Click
        RaiseEvent ClickOnViewOnlySelectedOnItsPlaneView()
        UpdateButtonStatus()
    End Sub

    Private Sub NellaVistaCorrenteToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NellaVistaCorrenteToolStripMenuItem.Click
        RaiseEvent ClickOnViewOnlySelectedOnCurrentView()
        UpdateButtonStatus()
    End Sub
    ''' <summary>
    ''' Both buttons are disabled with a "no selection" text when the model has no selected wall;
    ''' otherwise button 6 offers hide or show depending on Show, and both texts end with the wall's
    ''' element name.
    ''' </summary>
    Private Sub UpdateButtonStatus()

        If model.SelectedWall(False) Is Nothing Then
            ToolStripButton6.Enabled = False
            ToolStripButton6.Text = Language.GetFromDictionary("SelectWallPanel", "SelectWallPanel_Msg004") 'Nessuna selezione"
        Else
            Dim s As _3DMCore.Surface = model.SelectedWall(False)
            If s.Show = True Then
                ToolStripButton6.Text = Language.GetFromDictionary("SelectWallPanel", "SelectWallPanel_Msg005") & s.ElementName(False) 'Nascondi "
            Else
                ToolStripButton6.Text = Language.GetFromDictionary("SelectWallPanel", "SelectWallPanel_Msg006") & s.ElementName(False) 'Rendi visibili tutte le " 
            End If
            ToolStripButton6.Enabled = True
        End If

        If model.SelectedWall(False) Is Nothing Then
            ToolStripButton7.Text = Language.GetFromDictionary("SelectWallPanel", "SelectWallPanel_Msg007") 'Nessuna selezione
            ToolStripButton7.Enabled = False
        Else
            ToolStripButton7.Text = Language.GetFromDictionary("SelectWallPanel", "SelectWallPanel_Msg008") & model.SelectedWall(False).ElementName(False) 'Vedi solo la selezione
            ToolStripButton7.Enabled = True
        End If


        Me.Refresh()
    End Sub

    Private Sub ToolStripButton8_Click(sender As Object, e As EventArgs) Handles ToolStripButton8.Click
        RaiseEvent ShowViewOptionsForm()
    End Sub

    Private Sub frmWallNavigator_MouseWheel(sender As Object, e As MouseEventArgs) Handles MyBase.MouseWheel
        ExPictureBox1.callMouseWheel(e)
    End Sub

    ''' <summary>
    ''' Flips the X mirroring of the main form's view and zooms all on the main form's picture box,
    ''' not on this panel's.
    ''' </summary>
    Private Sub ToolStripButton5_Click(sender As Object, e As EventArgs) Handles ToolStripButton5.Click
        frmPlanBuilder.utility.InvertedX = Not frmPlanBuilder.utility.InvertedX
        frmPlanBuilder.ExPictureBox1.ZoomAll(False, False)
    End Sub

    ''' <summary>
    ''' Moves up one level only if one exists; the status text is rewritten either way, so at the
    ''' top level it shows the same value again, e.g. still 300 cm.
    ''' </summary>
    Private Sub ToolStripButton4_Click(sender As Object, e As EventArgs) Handles ToolStripButton4.Click
        If utility._level.LevelUp IsNot Nothing Then
            utility._level = utility._level.LevelUp

            model.DrawLevel = utility._level.Level

        End If


        ToolStripStatusLabel1.Text = Language.GetFromDictionary("SelectWallPanel", "SelectWallPanel_Msg001") & " " & utility._level.Level.ToString & " cm"

        ExPictureBox1.Refresh()
    End Sub
    ''' <summary>
    ''' Same as the level-up handler but downward: at the lowest level the level and DrawLevel stay
    ''' unchanged and only the text and view are refreshed.
    ''' </summary>
    Private Sub ToolStripButton3_Click(sender As Object, e As EventArgs) Handles ToolStripButton3.Click
        If utility._level.LevelDown IsNot Nothing Then
            utility._level = utility._level.LevelDown

            model.DrawLevel = utility._level.Level

        End If
        ToolStripStatusLabel1.Text = Language.GetFromDictionary("SelectWallPanel", "SelectWallPanel_Msg001") & " " & utility._level.Level.ToString & " cm"

        ExPictureBox1.Refresh()
    End Sub

    Private Sub ExPictureBox1_Paint(sender As Object, e As PaintEventArgs) Handles ExPictureBox1.Paint

    End Sub
End Class
