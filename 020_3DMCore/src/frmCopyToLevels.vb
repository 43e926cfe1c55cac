' Runs a dialog where the user picks which element kinds of a TDBPlan (lines, floors, columns) are
' flagged for copying, whether only the plan's selected elements or all of them are counted, and
' whether openings are included. Prepare must be called with the plan before the form is used: it
' seeds the kind flags from the current selection, sets the drop-down captions and calls
' RefreshButton. Each menu click changes one of the private flags and then calls RefreshButton,
' which recounts the elements, writes a summary caption and enables the four action buttons only
' when the count is above zero. The action buttons adjust the plan's selection or the flags and
' then dispose the form.
Imports System.Windows.Forms
Imports ThemeManagementUI.ColorManagement

Public Class frmCopyToLevels
    Inherits ThemeManagementUI.FormBase

    Sub New()

        ' La chiamata è richiesta dalla finestra di progettazione.
        InitializeComponent()

        ' Aggiungere il codice di inizializzazione dopo la chiamata a InitializeComponent
        Call InitDictionary()
    End Sub

    ''' <summary>
    ''' Set only by Prepare; RefreshButton and the action buttons read it, so a menu click before
    ''' Prepare would fail on a Nothing plan.
    ''' </summary>
    Private Plan As TDBPlan

    ''' <summary>
    ''' Kind flags: each one is toggled by its own menu item, and RefreshButton combines them to
    ''' pick the message and total.
    ''' </summary>
    Dim CopyLines As Boolean
    Dim CopyFloors As Boolean
    Dim CopyColumns As Boolean
    ''' <summary>
    ''' True when counts come from the plan's Selected collections, False when they come from the
    ''' full Lines, Floors and Columns collections.
    ''' </summary>
    Dim SelectionOnly As Boolean

    Dim IncludeOpenings As Boolean
    ''' <summary>
    ''' Bold copy of the form font, created in Prepare and used to mark the active menu entries when
    ''' a drop-down opens.
    ''' </summary>
    Dim FontBold As Font

    Public Sub Prepare(pl As TDBPlan)
        Plan = pl
        FontBold = New Font(Me.Font, FontStyle.Bold)
        ' A kind starts switched on only when at least one element of it is selected; with nothing
        ' selected all three start off, the scope falls to all elements, and RefreshButton
        ' disables the action buttons until a kind is chosen.
        CopyLines = (pl.SelectedLines.Count > 0)
        CopyFloors = (pl.SelectedFloors.Count > 0)
        CopyColumns = (pl.SelectedColumns.Count > 0)

        Dim LinesFloorText As ToolStripDropDownItem
        Dim SelectionItem As ToolStripDropDownItem
        Dim TutteItem As ToolStripDropDownItem

        If CopyLines Or CopyFloors Or CopyColumns Then
            ' ToolStripDropDownButton2 shows the chosen scope by copying the text and image of the
            ' matching menu item, the same way the scope click handlers do.
            SelectionItem = SelezioneToolStripMenuItem
            Me.ToolStripDropDownButton2.Text = SelectionItem.Text
            Me.ToolStripDropDownButton2.Image = SelectionItem.Image
            Me.ToolStripDropDownButton2.ImageScaling = SelectionItem.ImageScaling
            Me.ToolStripDropDownButton2.ImageTransparentColor = SelectionItem.ImageTransparentColor
            SelectionOnly = True
        Else
            TutteItem = TuttiToolStripMenuItem
            Me.ToolStripDropDownButton2.Text = TutteItem.Text
            Me.ToolStripDropDownButton2.Image = TutteItem.Image
            Me.ToolStripDropDownButton2.ImageScaling = TutteItem.ImageScaling
            Me.ToolStripDropDownButton2.ImageTransparentColor = TutteItem.ImageTransparentColor
            SelectionOnly = False
        End If

        ' Openings default to off, so the openings button is made to show the not-copy item to
        ' match IncludeOpenings below.
        LinesFloorText = NonCopiareLeApertureToolStripMenuItem
        Me.ToolStripDropDownButton3.Text = LinesFloorText.Text
        Me.ToolStripDropDownButton3.Image = LinesFloorText.Image
        Me.ToolStripDropDownButton3.ImageScaling = LinesFloorText.ImageScaling
        Me.ToolStripDropDownButton3.ImageTransparentColor = LinesFloorText.ImageTransparentColor

        IncludeOpenings = False
        ' Needs Plan and SelectionOnly set above, since it counts elements from the plan according
        ' to the scope.
        RefreshButton()

        ApplyThemeToControl(Me, False, False)
    End Sub

    ''' <summary>
    ''' Each text is looked up by form name, control name, property and the "Controls" section;
    ''' ToolStripDropDownButton1 and ToolStripDropDownButton3 are later overwritten by RefreshButton
    ''' and Prepare.
    ''' </summary>
    Private Sub InitDictionary()
        Me.CopiaAncheLeApertureToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("frmCopyToLevels", "CopiaAncheLeApertureToolStripMenuItem", "Text", "Controls")
        Me.Label1.Text = lang3dm.Language.GetFromDictionary("frmCopyToLevels", "Label1", "Text", "Controls")
        Me.Label2.Text = lang3dm.Language.GetFromDictionary("frmCopyToLevels", "Label2", "Text", "Controls")
        Me.LineeDiPiantaESolaiToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("frmCopyToLevels", "LineeDiPiantaESolaiToolStripMenuItem", "Text", "Controls")
        Me.LineeDiPiantaToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("frmCopyToLevels", "LineeDiPiantaToolStripMenuItem", "Text", "Controls")
        Me.NonCopiareLeApertureToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("frmCopyToLevels", "NonCopiareLeApertureToolStripMenuItem", "Text", "Controls")
        Me.PilastriToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("frmCopyToLevels", "PilastriToolStripMenuItem", "Text", "Controls")
        Me.SelezioneToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("frmCopyToLevels", "SelezioneToolStripMenuItem", "Text", "Controls")
        Me.SolaiToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("frmCopyToLevels", "SolaiToolStripMenuItem", "Text", "Controls")
        Me.Text = lang3dm.Language.GetFromDictionary("frmCopyToLevels", "this", "Text", "Controls")
        Me.ToolStripButton1.Text = lang3dm.Language.GetFromDictionary("frmCopyToLevels", "ToolStripButton1", "Text", "Controls")
        Me.ToolStripButton3.Text = lang3dm.Language.GetFromDictionary("frmCopyToLevels", "ToolStripButton3", "Text", "Controls")
        Me.ToolStripButton4.Text = lang3dm.Language.GetFromDictionary("frmCopyToLevels", "ToolStripButton4", "Text", "Controls")
        Me.ToolStripButton5.Text = lang3dm.Language.GetFromDictionary("frmCopyToLevels", "ToolStripButton5", "Text", "Controls")
        Me.ToolStripButton6.Text = lang3dm.Language.GetFromDictionary("frmCopyToLevels", "ToolStripButton6", "Text", "Controls")
        Me.ToolStripDropDownButton1.Text = lang3dm.Language.GetFromDictionary("frmCopyToLevels", "ToolStripDropDownButton1", "Text", "Controls")
        Me.ToolStripDropDownButton3.Text = lang3dm.Language.GetFromDictionary("frmCopyToLevels", "ToolStripDropDownButton3", "Text", "Controls")
        Me.ToolStripLabel1.Text = lang3dm.Language.GetFromDictionary("frmCopyToLevels", "ToolStripLabel1", "Text", "Controls")
        Me.TuttiToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("frmCopyToLevels", "TuttiToolStripMenuItem", "Text", "Controls")
    End Sub

    ''' <summary>
    ''' The three kind items toggle their flag on each click, so clicking twice restores the earlier
    ''' state.
    ''' </summary>
    Private Sub LineeDiPiantaToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles LineeDiPiantaToolStripMenuItem.Click
        CopyLines = Not (CopyLines)
        Call RefreshButton()
    End Sub

    Private Sub SolaiToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles SolaiToolStripMenuItem.Click
        CopyFloors = Not (CopyFloors)
        Call RefreshButton()
    End Sub

    Private Sub PilastriToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles PilastriToolStripMenuItem.Click
        CopyColumns = Not (CopyColumns)
        Call RefreshButton()
    End Sub

    ''' <summary>
    ''' Unlike the toggles, this item switches on all three kinds, columns included, regardless of
    ''' their current state.
    ''' </summary>
    Private Sub LineeDiPiantaESolaiToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles LineeDiPiantaESolaiToolStripMenuItem.Click
        CopyLines = True
        CopyFloors = True
        CopyColumns = True
        Call RefreshButton()
    End Sub

    ''' <summary>
    ''' Switching scope changes which collections RefreshButton counts, so the caption and button
    ''' states are recomputed.
    ''' </summary>
    Private Sub TuttiToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles TuttiToolStripMenuItem.Click
        Dim SelectionItem As ToolStripDropDownItem = TuttiToolStripMenuItem
        Me.ToolStripDropDownButton2.Text = SelectionItem.Text
        Me.ToolStripDropDownButton2.Image = SelectionItem.Image
        Me.ToolStripDropDownButton2.ImageScaling = SelectionItem.ImageScaling
        Me.ToolStripDropDownButton2.ImageTransparentColor = SelectionItem.ImageTransparentColor
        SelectionOnly = False
        Call RefreshButton()
    End Sub

    Private Sub SelezioneToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles SelezioneToolStripMenuItem.Click
        Dim SelectionItem As ToolStripDropDownItem = SelezioneToolStripMenuItem
        Me.ToolStripDropDownButton2.Text = SelectionItem.Text
        Me.ToolStripDropDownButton2.Image = SelectionItem.Image
        Me.ToolStripDropDownButton2.ImageScaling = SelectionItem.ImageScaling
        Me.ToolStripDropDownButton2.ImageTransparentColor = SelectionItem.ImageTransparentColor
        SelectionOnly = True
        Call RefreshButton()
    End Sub

    ''' <summary>
    ''' In all-elements mode the plan's selection is cleared; in selection mode each kind with
    ''' nothing selected is switched off, so the flags match what is actually selected. The form is
    ''' then disposed.
    ''' </summary>
    Private Sub ToolStripButton3_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripButton3.Click
        If (SelectionOnly = False) Then
            Plan.UnselectAll()
        Else
            If Plan.SelectedLines.Count = 0 Then CopyLines = False
            If Plan.SelectedColumns.Count = 0 Then CopyColumns = False
            If Plan.SelectedFloors.Count = 0 Then CopyFloors = False
        End If

        MyBase.Dispose()
    End Sub

    ''' <summary>
    ''' Same steps as ToolStripButton3.
    ''' </summary>
    Private Sub ToolStripButton4_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripButton4.Click
        If (SelectionOnly = False) Then
            Plan.UnselectAll()
        Else
            If Plan.SelectedLines.Count = 0 Then CopyLines = False
            If Plan.SelectedColumns.Count = 0 Then CopyColumns = False
            If Plan.SelectedFloors.Count = 0 Then CopyFloors = False
        End If

        MyBase.Dispose()
    End Sub

    ''' <summary>
    ''' Same steps as ToolStripButton3.
    ''' </summary>
    Private Sub ToolStripButton5_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripButton5.Click
        If (SelectionOnly = False) Then
            Plan.UnselectAll()
        Else
            If Plan.SelectedLines.Count = 0 Then CopyLines = False
            If Plan.SelectedColumns.Count = 0 Then CopyColumns = False
            If Plan.SelectedFloors.Count = 0 Then CopyFloors = False
        End If

        MyBase.Dispose()
    End Sub

    ''' <summary>
    ''' Clears the selection in all-elements mode like the other action buttons, but leaves the kind
    ''' flags untouched in selection mode.
    ''' </summary>
    Private Sub ToolStripButton6_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripButton6.Click
        If (SelectionOnly = False) Then
            Plan.UnselectAll()
        End If

        MyBase.Dispose()
    End Sub

    ''' <summary>
    ''' Closes the form without touching the plan's selection or any flag.
    ''' </summary>
    Private Sub ToolStripButton1_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripButton1.Click

        MyBase.Dispose()
    End Sub

    ''' <summary>
    ''' Recomputes the summary caption and the enabled state of the four action buttons from the
    ''' kind flags and the counts for the current scope.
    ''' </summary>
    Private Sub RefreshButton()
        Dim MsgCopyThis As String = lang3dm.Language.GetFromDictionary("frmCopyToLevels", "frmCopyToLevels_Msg001")
        Dim Enabled As Boolean = True

        ' The openings choice applies only to lines, so its button is shown only while lines are
        ' flagged.
        ToolStripDropDownButton3.Visible = CopyLines

        Dim tot As Integer

        Dim tlin As Integer
        Dim tflo As Integer
        Dim tcol As Integer
        If (SelectionOnly = True) Then
            tlin = Plan.SelectedLines.Count
            tflo = Plan.SelectedFloors.Count
            tcol = Plan.SelectedColumns.Count
        Else
            tlin = Plan.Lines.Count
            tflo = Plan.Floors.Count
            tcol = Plan.Columns.Count
        End If
        ' Branches go from all three kinds down to single kinds; each message is a localized
        ' prefix followed by the counts and a closing parenthesis. Example: selection scope with 3
        ' lines, 0 floors and 2 columns selected and only lines and columns flagged reaches the
        ' lines-and-columns branch, giving tot = 3 + 2 = 5, so the buttons stay enabled.
        If CopyLines And CopyFloors And CopyColumns Then
            MsgCopyThis = lang3dm.Language.GetFromDictionary("frmCopyToLevels", "frmCopyToLevels_Msg002") & CStr(tlin) & lang3dm.Language.GetFromDictionary("frmCopyToLevels", "frmCopyToLevels_Msg003") & CStr(tcol) & lang3dm.Language.GetFromDictionary("frmCopyToLevels", "frmCopyToLevels_Msg004") & CStr(tflo) & ")"

            tot = tlin + tflo + tcol
        ElseIf CopyLines And CopyFloors Then
            MsgCopyThis = lang3dm.Language.GetFromDictionary("frmCopyToLevels", "frmCopyToLevels_Msg005") & CStr(tlin) & lang3dm.Language.GetFromDictionary("frmCopyToLevels", "frmCopyToLevels_Msg006") & CStr(tflo) & ")"

            tot = tlin + tflo
        ElseIf CopyLines And CopyColumns Then
            MsgCopyThis = lang3dm.Language.GetFromDictionary("frmCopyToLevels", "frmCopyToLevels_Msg007") & CStr(tlin) & lang3dm.Language.GetFromDictionary("frmCopyToLevels", "frmCopyToLevels_Msg008") & CStr(tcol) & ") "

            tot = tlin + tcol
        ElseIf CopyFloors And CopyColumns Then
            MsgCopyThis = lang3dm.Language.GetFromDictionary("frmCopyToLevels", "frmCopyToLevels_Msg009") & CStr(tcol) & lang3dm.Language.GetFromDictionary("frmCopyToLevels", "frmCopyToLevels_Msg010") & CStr(tflo) & ")"

            tot = tflo + tcol
        ElseIf CopyLines Then
            MsgCopyThis = lang3dm.Language.GetFromDictionary("frmCopyToLevels", "frmCopyToLevels_Msg011") & CStr(tlin) & ")"

            tot = tlin
        ElseIf CopyColumns Then
            MsgCopyThis = lang3dm.Language.GetFromDictionary("frmCopyToLevels", "frmCopyToLevels_Msg012") & CStr(tcol) & ")"

            tot = tcol
        ElseIf CopyFloors Then
            MsgCopyThis = lang3dm.Language.GetFromDictionary("frmCopyToLevels", "frmCopyToLevels_Msg013") & CStr(tflo) & ")"

            tot = tflo
        Else
            MsgCopyThis = lang3dm.Language.GetFromDictionary("frmCopyToLevels", "frmCopyToLevels_Msg014")
            Enabled = False

        End If
        ' Also disables the buttons when the flagged kinds have no elements, e.g. only floors
        ' flagged in selection scope with 0 selected floors gives tot = 0.
        If tot = 0 Then Enabled = False
        ToolStripButton4.Enabled = Enabled
        ToolStripButton5.Enabled = Enabled
        ToolStripButton3.Enabled = Enabled
        ToolStripButton6.Enabled = Enabled
        Me.ToolStripDropDownButton1.Text = MsgCopyThis
    End Sub

    ''' <summary>
    ''' The kind flags change through clicks elsewhere, so the checked or unchecked images and the
    ''' bold font are reapplied each time the menu opens.
    ''' </summary>
    Private Sub ToolStripDropDownButton1_DropDownOpening(sender As System.Object, e As System.EventArgs) Handles ToolStripDropDownButton1.DropDownOpening
        If (CopyLines = True) Then
            LineeDiPiantaToolStripMenuItem.Image = My.Resources.copy_planline_checked
            LineeDiPiantaToolStripMenuItem.Font = FontBold
        Else
            LineeDiPiantaToolStripMenuItem.Image = My.Resources.copy_planline_unchecked
            LineeDiPiantaToolStripMenuItem.Font = Me.Font
        End If

        If (CopyFloors = True) Then
            SolaiToolStripMenuItem.Image = My.Resources.copy_floor_checked
            SolaiToolStripMenuItem.Font = FontBold
        Else
            SolaiToolStripMenuItem.Image = My.Resources.copy_floor_unchecked
            SolaiToolStripMenuItem.Font = Me.Font
        End If
        If (CopyColumns = True) Then
            PilastriToolStripMenuItem.Image = My.Resources.copy_column_checked
            PilastriToolStripMenuItem.Font = FontBold
        Else
            PilastriToolStripMenuItem.Image = My.Resources.copy_column_unchecked
            PilastriToolStripMenuItem.Font = Me.Font
        End If

    End Sub

    ''' <summary>
    ''' Marks the active scope with a check and bold font; the two items are always set opposite to
    ''' each other.
    ''' </summary>
    Private Sub ToolStripDropDownButton2_DropDownOpening(sender As System.Object, e As System.EventArgs) Handles ToolStripDropDownButton2.DropDownOpening
        TuttiToolStripMenuItem.Checked = Not (SelectionOnly)
        SelezioneToolStripMenuItem.Checked = SelectionOnly
        If (SelectionOnly = True) Then
            TuttiToolStripMenuItem.Font = Me.Font
            SelezioneToolStripMenuItem.Font = FontBold
        Else
            TuttiToolStripMenuItem.Font = FontBold
            SelezioneToolStripMenuItem.Font = Me.Font
        End If
    End Sub

    ''' <summary>
    ''' Stores the openings choice and mirrors the chosen item on ToolStripDropDownButton3, like the
    ''' scope handlers do for ToolStripDropDownButton2.
    ''' </summary>
    Private Sub CopiaAncheLeApertureToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles CopiaAncheLeApertureToolStripMenuItem.Click
        Dim dlfsr As ToolStripDropDownItem = CopiaAncheLeApertureToolStripMenuItem
        Me.ToolStripDropDownButton3.Text = dlfsr.Text
        Me.ToolStripDropDownButton3.Image = dlfsr.Image
        Me.ToolStripDropDownButton3.ImageScaling = dlfsr.ImageScaling
        Me.ToolStripDropDownButton3.ImageTransparentColor = dlfsr.ImageTransparentColor
        IncludeOpenings = True
        Call RefreshButton()
    End Sub

    Private Sub NonCopiareLeApertureToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles NonCopiareLeApertureToolStripMenuItem.Click
        Dim dlfsr As ToolStripDropDownItem = NonCopiareLeApertureToolStripMenuItem
        Me.ToolStripDropDownButton3.Text = dlfsr.Text
        Me.ToolStripDropDownButton3.Image = dlfsr.Image
        Me.ToolStripDropDownButton3.ImageScaling = dlfsr.ImageScaling
        Me.ToolStripDropDownButton3.ImageTransparentColor = dlfsr.ImageTransparentColor
        IncludeOpenings = False
        Call RefreshButton()
    End Sub

End Class
