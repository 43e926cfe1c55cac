' Copies elements of the current floor level to the level below, the level above, or every upper
' level, and reports which of these was chosen through WhereToCopy. The caller must construct the
' form and then call Prepare before showing it. Prepare stores the model and resolves the current
' level, then runs the Segnatutti handler once to set the six category flags. The menu handlers
' flip those flags and the SelectionOnly scope. Each copy button hands the flags to ModelCopy,
' refreshes the mesh model, records the direction and disposes the form.
Imports _3DMCore
Imports ModelManagement
Imports BaseLyr
Imports lang3dm
Imports ThemeManagementUI

Public Class frmCopyToLevels2
    Inherits ThemeManagementUI.FormBase

    Public Enum WhereToCopyEnum
        DownLevel
        Uplevel
        AllUpperlevel
        ' no copy: the element-crossing check of a newly drawn element
        Undefined
    End Enum

    ''' <summary>
    ''' Source level for every copy; assigned only in Prepare, from the utility's _level.
    ''' </summary>
    Dim currentLevel As TDBFloorLevel
    Dim model As Model
    ''' <summary>
    ''' Six per-category flags, passed straight to the ModelCopy calls in the order openings, mesh
    ''' modifiers, traces, simple bodies, beams, columns.
    ''' </summary>
    Dim CopyOpenings As Boolean
    Dim CopyMeshModifier As Boolean
    Dim CopyTraces As Boolean
    Dim CopySimpleBody As Boolean
    Dim CopyBeams As Boolean
    Dim CopyColumns As Boolean
    Dim CollOpenings As TDBWallRegionCollection
    Dim CollMeshModifier As TDBWallRegionCollection
    Dim CollTraces As TraceCollection
    Dim CollSimpleBody As SimpleBodyCollection
    Dim CollBeams As TDBGeometryFrameCollection
    Dim CollColumns As TDBGeometryFrameCollection
    ''' <summary>
    ''' Copy scope: False copies everything on the level, True copies only the selection. It starts
    ''' False until SelezioneToolStripMenuItem is clicked.
    ''' </summary>
    Dim SelectionOnly As Boolean
    Dim IncludeOpenings As Boolean
    ''' <summary>
    ''' Bold variant of the form font, built in Prepare and used to highlight the active scope item
    ''' when its drop-down opens.
    ''' </summary>
    Dim FontBold As Font
    ''' <summary>
    ''' Read by the caller after the form is disposed. Closing with ToolStripButton1 never assigns
    ''' it, and a field that was never assigned holds the first member, DownLevel.
    ''' </summary>
    Public WhereToCopy As WhereToCopyEnum
    Dim utility As frmPlanBuilder2Utility
    ''' <summary>
    ''' Default light-bulb images for ToolStripButton2, replaced by the theme's images when a custom
    ''' theme is active.
    ''' </summary>
    Public ideaImageON As Image = My.Resources.Resources.sm_suggestion
    Public ideaImageOFF As Image = My.Resources.Resources.sm_suggestion_inact

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        InitDictionary()


        'Bottoni
        If ColorManagement.ApplyCustomTheme Then
            Dim aTheme As Theme = ColorManagement.Theme

            ' Assigning Nothing to a Color property gives Color.Empty, so no colour is treated as
            ' transparent in the themed icons.
            ToolStripButton4.ImageTransparentColor = Nothing
            ToolStripButton4.Image = aTheme.CopyPianoAll_Icon_22
            ToolStripButton5.ImageTransparentColor = Nothing
            ToolStripButton5.Image = aTheme.SolCopy_Icon_22
            ToolStripButton6.ImageTransparentColor = Nothing
            ToolStripButton6.Image = aTheme.CopyPianoDown_Icon_22
            ToolStripButton1.ImageTransparentColor = Nothing
            ToolStripButton1.Image = aTheme.Close_Icon_16

            TuttiToolStripMenuItem.ImageTransparentColor = Nothing
            TuttiToolStripMenuItem.Image = aTheme.CopyAllObj_Icon_16
            SelezioneToolStripMenuItem.ImageTransparentColor = Nothing
            SelezioneToolStripMenuItem.Image = aTheme.CopySelObj_Icon_16
            ToolStripDropDownButton1.ImageTransparentColor = Nothing
            ToolStripDropDownButton1.Image = aTheme.img21_Icon_16
            ToolStripDropDownButton2.ImageTransparentColor = Nothing
            ToolStripDropDownButton2.Image = aTheme.CopyAllObj_Icon_16

            ToolStripButton2.ImageTransparentColor = Nothing
            ideaImageOFF = aTheme.LightOFF
            ideaImageON = aTheme.LightON
            ' Picks the initial bulb image from the designer's Checked state, because the click
            ' handler only updates it on later clicks.
            If ToolStripButton2.Checked Then
                ToolStripButton2.Image = ideaImageON
            Else
                ToolStripButton2.Image = ideaImageOFF
            End If
        End If

        ' Applied whether or not a custom theme is active.
        ThemeManagementUI.ColorManagement.ApplyThemeToControl(Me, False, False)


    End Sub

    ''' <summary>
    ''' Must be called before the form is shown. The copy buttons use model and currentLevel, and
    ''' the scope drop-down uses FontBold, all of which are set only here.
    ''' </summary>
    Public Sub Prepare(ByRef _model As Model, ByRef utility_ As frmPlanBuilder2Utility)
        FontBold = New Drawing.Font(Font, FontStyle.Bold)

        model = _model
        CollOpenings = ModelManagement.ModelSelector.GetSelectedOpenings(False)
        CollMeshModifier = ModelManagement.ModelSelector.GetSelectedMeshConditioner(False)
        CollTraces = ModelManagement.ModelSelector.GetSelectedTraces()
        CollSimpleBody = ModelManagement.ModelSelector.GetSelectedSimpleBody()
        CollBeams = ModelManagement.ModelSelector.GetSelectedBeams
        CollColumns = ModelManagement.ModelSelector.GetSelectedColumns
        ' Each flag queries the selector again and is True when at least one element of that
        ' category is selected.
        CopyOpenings = ModelManagement.ModelSelector.GetSelectedOpenings(False).Count > 0
        CopyMeshModifier = ModelManagement.ModelSelector.GetSelectedMeshConditioner(False).Count > 0
        CopyTraces = ModelManagement.ModelSelector.GetSelectedTraces().Count > 0
        CopySimpleBody = ModelManagement.ModelSelector.GetSelectedSimpleBody().Count > 0
        CopyBeams = ModelManagement.ModelSelector.GetSelectedBeams().Count > 0
        CopyColumns = ModelManagement.ModelSelector.GetSelectedColumns().Count > 0

        ' When the pre-filter context is CurrentLevel, the utility's level is refreshed first, so
        ' the _level read two lines below reflects the model's current level.
        If utility_.PreFilterContext = BaseLyr.BaseMain.PreFilterContextEnum.CurrentLevel Then
            utility_.UpDateCurrentLevel(model, True)
        End If
        currentLevel = utility_._level
        IncludeOpenings = False
        utility = utility_

        'configurazione iniziale
        LineeDiPiantaESolaiToolStripMenuItem_Click(Nothing, Nothing)

    End Sub

    ''' <summary>
    ''' Loads localized captions by control name from the "frmCopyToLevels" dictionary section.
    ''' ToolStripDropDownButton2 reuses the key of TuttiToolStripMenuItem, matching its default
    ''' scope of everything.
    ''' </summary>
    Private Sub InitDictionary()
        CopiaAncheLeApertureToolStripMenuItem.Text = Language.GetFromDictionary("frmCopyToLevels", "CopiaAncheLeApertureToolStripMenuItem", "Text", "Controls")
        Label1.Text = Language.GetFromDictionary("frmCopyToLevels", "Label1", "Text", "Controls")
        Label2.Text = Language.GetFromDictionary("frmCopyToLevels", "Label2", "Text", "Controls")
        Segnatutti.Text = Language.GetFromDictionary("frmCopyToLevels", "LineeDiPiantaESolaiToolStripMenuItem", "Text", "Controls")
        LineeDiPiantaToolStripMenuItem.Text = Language.GetFromDictionary("frmCopyToLevels", "LineeDiPiantaToolStripMenuItem", "Text", "Controls")
        NonCopiareLeApertureToolStripMenuItem.Text = Language.GetFromDictionary("frmCopyToLevels", "NonCopiareLeApertureToolStripMenuItem", "Text", "Controls")
        PilastriToolStripMenuItem.Text = Language.GetFromDictionary("frmCopyToLevels", "PilastriToolStripMenuItem", "Text", "Controls")
        SelezioneToolStripMenuItem.Text = Language.GetFromDictionary("frmCopyToLevels", "SelezioneToolStripMenuItem", "Text", "Controls")
        SolaiToolStripMenuItem.Text = Language.GetFromDictionary("frmCopyToLevels", "SolaiToolStripMenuItem", "Text", "Controls")
        Me.Text = Language.GetFromDictionary("frmCopyToLevels", "this", "Text", "Controls")
        ToolStripButton1.Text = Language.GetFromDictionary("frmCopyToLevels", "ToolStripButton1", "Text", "Controls")
        ToolStripButton3.Text = Language.GetFromDictionary("frmCopyToLevels", "ToolStripButton3", "Text", "Controls")
        ToolStripButton4.Text = Language.GetFromDictionary("frmCopyToLevels", "ToolStripButton4", "Text", "Controls")
        ToolStripButton5.Text = Language.GetFromDictionary("frmCopyToLevels", "ToolStripButton5", "Text", "Controls")
        ToolStripButton6.Text = Language.GetFromDictionary("frmCopyToLevels", "ToolStripButton6", "Text", "Controls")
        ToolStripDropDownButton1.Text = Language.GetFromDictionary("frmCopyToLevels", "ToolStripDropDownButton1", "Text", "Controls")
        ToolStripDropDownButton3.Text = Language.GetFromDictionary("frmCopyToLevels", "ToolStripDropDownButton3", "Text", "Controls")
        ToolStripLabel1.Text = Language.GetFromDictionary("frmCopyToLevels", "ToolStripLabel1", "Text", "Controls")
        TuttiToolStripMenuItem.Text = Language.GetFromDictionary("frmCopyToLevels", "TuttiToolStripMenuItem", "Text", "Controls")
        ToolStripDropDownButton2.Text = Language.GetFromDictionary("frmCopyToLevels", "TuttiToolStripMenuItem", "Text", "Controls")
        ToolStripButton2.Text = Language.GetFromDictionary("frmCopyToLevels", "ToolStripButton2", "Text", "Controls")
        TraviToolStripMenuItem.Text = Language.GetFromDictionary("frmCopyToLevels", "TraviToolStripMenuItem", "Text", "Controls")
        AmmaloramentiRinforziToolStripMenuItem.Text = Language.GetFromDictionary("frmCopyToLevels", "AmmaloramentiRinforziToolStripMenuItem", "Text", "Controls")
        ApertureToolStripMenuItem.Text = Language.GetFromDictionary("frmCopyToLevels", "ApertureToolStripMenuItem", "Text", "Controls")

    End Sub

    ''' <summary>
    ''' Each category handler flips its flag, mirrors it into the item's checkmark and shows the
    ''' drop-down again so it stays visible after the click. The handlers do not touch
    ''' Segnatutti.Checked.
    ''' </summary>
    Private Sub LineeDiPiantaToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LineeDiPiantaToolStripMenuItem.Click
        CopyTraces = Not CopyTraces
        LineeDiPiantaToolStripMenuItem.Checked = CopyTraces
        ToolStripDropDownButton1.DropDown.Show()
    End Sub

    Private Sub SolaiToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SolaiToolStripMenuItem.Click
        CopySimpleBody = Not CopySimpleBody
        SolaiToolStripMenuItem.Checked = CopySimpleBody
        ToolStripDropDownButton1.DropDown.Show()
    End Sub

    Private Sub PilastriToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PilastriToolStripMenuItem.Click
        CopyColumns = Not CopyColumns
        PilastriToolStripMenuItem.Checked = CopyColumns
        ToolStripDropDownButton1.DropDown.Show()
    End Sub

    Private Sub TraviToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles TraviToolStripMenuItem.Click
        CopyBeams = Not CopyBeams
        TraviToolStripMenuItem.Checked = CopyBeams
        ToolStripDropDownButton1.DropDown.Show()
    End Sub

    Private Sub AmmaloramentiRinforziToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AmmaloramentiRinforziToolStripMenuItem.Click
        CopyMeshModifier = Not CopyMeshModifier
        AmmaloramentiRinforziToolStripMenuItem.Checked = CopyMeshModifier
        ToolStripDropDownButton1.DropDown.Show()
    End Sub

    Private Sub ApertureToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ApertureToolStripMenuItem.Click
        CopyOpenings = Not CopyOpenings
        ApertureToolStripMenuItem.Checked = CopyOpenings
        ToolStripDropDownButton1.DropDown.Show()
    End Sub

    ''' <summary>
    ''' Sets all six flags and checkmarks to the new Segnatutti state. Because single toggles leave
    ''' Segnatutti alone, it can disagree with them. For example, with Segnatutti checked and traces
    ''' then switched off, the next click unchecks Segnatutti and clears all six flags rather than
    ''' restoring traces.
    ''' </summary>
    Private Sub LineeDiPiantaESolaiToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles Segnatutti.Click
        Segnatutti.Checked = Not Segnatutti.Checked
        If Segnatutti.Checked Then
            CopyTraces = True
            CopySimpleBody = True
            CopyColumns = True
            CopyBeams = True
            CopyMeshModifier = True
            CopyOpenings = True
        Else
            CopyTraces = False
            CopySimpleBody = False
            CopyColumns = False
            CopyBeams = False
            CopyMeshModifier = False
            CopyOpenings = False
        End If
        LineeDiPiantaToolStripMenuItem.Checked = CopyTraces
        SolaiToolStripMenuItem.Checked = CopySimpleBody
        PilastriToolStripMenuItem.Checked = CopyColumns
        TraviToolStripMenuItem.Checked = CopyBeams
        AmmaloramentiRinforziToolStripMenuItem.Checked = CopyMeshModifier
        ApertureToolStripMenuItem.Checked = CopyOpenings
    End Sub

    ''' <summary>
    ''' All three copy buttons follow the same order: set silent mode, copy, refresh, record the
    ''' direction, dispose. Silent mode is on when ToolStripButton2 is unchecked. The refresh runs
    ''' after the copy so that it sees the copied elements. WhereToCopy is assigned before Dispose
    ''' so the caller finds it set once the form is gone.
    ''' </summary>
    Private Sub ToolStripButton4_Click(sender As Object, e As EventArgs) Handles ToolStripButton4.Click
        ModelCopy._silent = Not ToolStripButton2.Checked
        ModelCopy.CopiaAllaTutteLeQuoteSuperiori(model, currentLevel, SelectionOnly, CopyOpenings, CopyMeshModifier, CopyTraces, CopySimpleBody, CopyBeams, CopyColumns)
        ModelMesher.UpdateDeltaModelAndArretramenti(model, False, True)
        WhereToCopy = WhereToCopyEnum.AllUpperlevel
        Dispose()
    End Sub

    ''' <summary>
    ''' Same sequence as ToolStripButton4, but copies only to the level directly above currentLevel.
    ''' </summary>
    Private Sub ToolStripButton5_Click(sender As Object, e As EventArgs) Handles ToolStripButton5.Click
        ModelCopy._silent = Not ToolStripButton2.Checked
        ModelCopy.CopiaAllaQuotaSuperiore(model, currentLevel, SelectionOnly, CopyOpenings, CopyMeshModifier, CopyTraces, CopySimpleBody, CopyBeams, CopyColumns)
        ModelMesher.UpdateDeltaModelAndArretramenti(model, False, True)
        WhereToCopy = WhereToCopyEnum.Uplevel
        Dispose()
    End Sub

    ''' <summary>
    ''' Same sequence, copying to the level directly below currentLevel.
    ''' </summary>
    Private Sub ToolStripButton6_Click(sender As Object, e As EventArgs) Handles ToolStripButton6.Click
        ModelCopy._silent = Not ToolStripButton2.Checked
        ModelCopy.CopiaAllaQuotaInferiore(model, currentLevel, SelectionOnly, CopyOpenings, CopyMeshModifier, CopyTraces, CopySimpleBody, CopyBeams, CopyColumns)
        ModelMesher.UpdateDeltaModelAndArretramenti(model, False, True)
        WhereToCopy = WhereToCopyEnum.DownLevel
        Dispose()
    End Sub

    ''' <summary>
    ''' Closes without copying and without assigning WhereToCopy.
    ''' </summary>
    Private Sub ToolStripButton1_Click(sender As Object, e As EventArgs) Handles ToolStripButton1.Click
        Dispose()
    End Sub

    ''' <summary>
    ''' Re-syncs the checkmarks and bold font from SelectionOnly each time the menu opens, so the
    ''' menu always matches the current scope.
    ''' </summary>
    Private Sub ToolStripDropDownButton2_DropDownOpening(sender As Object, e As EventArgs) Handles ToolStripDropDownButton2.DropDownOpening
        TuttiToolStripMenuItem.Checked = Not SelectionOnly
        SelezioneToolStripMenuItem.Checked = SelectionOnly
        If Not SelectionOnly Then
            TuttiToolStripMenuItem.Font = FontBold
            SelezioneToolStripMenuItem.Font = Font
        Else
            TuttiToolStripMenuItem.Font = Font
            SelezioneToolStripMenuItem.Font = FontBold
        End If
    End Sub

    ''' <summary>
    ''' Copies the item's caption and icon settings onto ToolStripDropDownButton2 so the closed
    ''' button shows the active scope, then selects the whole-level scope.
    ''' </summary>
    Private Sub TuttiToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles TuttiToolStripMenuItem.Click
        Dim item As ToolStripDropDownItem = TuttiToolStripMenuItem
        ToolStripDropDownButton2.Text = item.Text
        ToolStripDropDownButton2.Image = item.Image
        ToolStripDropDownButton2.ImageScaling = item.ImageScaling
        ToolStripDropDownButton2.ImageTransparentColor = item.ImageTransparentColor
        SelectionOnly = False
    End Sub

    ''' <summary>
    ''' Mirror of the Tutti handler, selecting the selection-only scope.
    ''' </summary>
    Private Sub SelezioneToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SelezioneToolStripMenuItem.Click
        Dim item As ToolStripDropDownItem = SelezioneToolStripMenuItem
        ToolStripDropDownButton2.Text = item.Text
        ToolStripDropDownButton2.Image = item.Image
        ToolStripDropDownButton2.ImageScaling = item.ImageScaling
        ToolStripDropDownButton2.ImageTransparentColor = item.ImageTransparentColor
        SelectionOnly = True
    End Sub

    ''' <summary>
    ''' Updates only the caption and bulb image from the Checked state. The copy buttons read that
    ''' state when they set ModelCopy._silent.
    ''' </summary>
    Private Sub ToolStripButton2_Click(sender As Object, e As EventArgs) Handles ToolStripButton2.Click
        If ToolStripButton2.Checked Then
            ToolStripButton2.Text = Language.GetFromDictionary("frmCopyToLevels", "ToolStripButton2", "Text", "Controls")
            ToolStripButton2.Image = ideaImageON
        Else
            ToolStripButton2.Text = Language.GetFromDictionary("frmCopyToLevels", "ToolStripButton2No", "Text", "Controls")
            ToolStripButton2.Image = ideaImageOFF
        End If
    End Sub
End Class
