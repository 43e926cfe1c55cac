' Runs step playback and localization for the element response form. The constructor sets default
' display state, calls InitializeComponent, then calls InitDictionary to fill control texts from
' lang3dm.Language. Every step change goes through CAnalysisBar1, whose StepSelected handler
' clamps the step, refreshes diagrams, graphs and the drift label, and ends in CompleteResults.
' tmrResults walks CompleteResults through segments of the force analysis and then the
' displacement analysis, keeping its place in TentativeSegmentIndex and TentativePhase between
' ticks. While LoadingInProgress is set, both paths return at once.
Imports BaseLyr

Imports VB = Microsoft.VisualBasic
Imports lang3dm.Language
Imports ThemeManagementUI

Partial Public Class frmElementResponse
    Inherits ThemeManagementUI.FormBase

    ''' <summary>
    ''' The values start at 1, so a field of this type left at its default of 0 matches none of the
    ''' named members.
    ''' </summary>
    Public Enum MouseModeEnum As Integer
        Diagram = 1
        SpringsAndHinges = 2
        Elements = 3
    End Enum

    ''' <summary>
    ''' DontShow is 0, so an unassigned field of this type means DontShow; the constructor sets
    ''' InterfaceSpringsMode to Point instead.
    ''' </summary>
    Public Enum SpringModeEnum As Integer
        DontShow = 0
        Normal = 1
        Point = 2
    End Enum

    ''' <summary>
    ''' None is 0 and is the default for an unassigned field; the constructor assigns Strength to
    ''' DiagonalSpringsMode.
    ''' </summary>
    Public Enum SpringValueEnum As Integer
        None = 0
        Elongation = 1
        Strength = 2
    End Enum

    ''' <summary>
    ''' Maximum is 0, so it is the value any field of this type holds until something assigns it.
    ''' </summary>
    Public Enum SummativeEnum As Integer
        Maximum = 0
        Volume = 1
    End Enum

    ''' <summary>
    ''' These delegate types fix only signatures. SubSetActiveSteps takes two Integers,
    ''' SubSetCurrentStep one Integer, SubSetUnitsControl_UpdateSpringResuls two Singles, and the
    ''' rest take no arguments.
    ''' </summary>
    Public Delegate Sub SubHideProgressBar()
    Public Delegate Sub SubIncrementProgressBar()
    Public Delegate Sub SubPrepareProgressBar()
    Public Delegate Sub SubResultsAvailable()
    Public Delegate Sub SubResultsNotAvailable()
    Public Delegate Sub SubSetActiveSteps(ByVal i As Integer, ByVal n As Integer)
    Public Delegate Sub SubSetCurrentStep(ByVal i As Integer)
    Public Delegate Sub SubRefreshForm()
    Public Delegate Sub SubSetUnitsControl_UpdateSpringResuls(ByVal Nsup As Single, ByVal Ninf As Single)

    ''' <summary>
    ''' Fields are assigned before InitializeComponent, and InitDictionary runs after it because it
    ''' writes into controls that InitializeComponent creates; calling it earlier would reach
    ''' controls that are still Nothing.
    ''' </summary>
    Public Sub New()
        ' Starts empty, so the menu handlers that loop over SelectedElements do nothing until
        ' something adds elements.
        SelectedElements = New ERObjectCollection()
        ' Starts False so that cbxForceOrStress changes rebuild the spring graph by default.
        SuspendCbxForceOrStress = False
        ' The four DimensionalFigure values are built once here and differ only in their first two
        ' arguments; all pass 1 cast to OverallMultiplierEnum as the last argument.
        DimensionLen = New BaseLyr.DimensionalFigure(1, 0, 0, CType(1, BaseLyr.DimensionalFigure.OverallMultiplierEnum))
        DimensionForce = New BaseLyr.DimensionalFigure(0, 1, 0, CType(1, BaseLyr.DimensionalFigure.OverallMultiplierEnum))
        DimensionForcePerLen = New BaseLyr.DimensionalFigure(1, 1, 0, CType(1, BaseLyr.DimensionalFigure.OverallMultiplierEnum))
        DimensionForcePerArea = New BaseLyr.DimensionalFigure(-2, 1, 0, CType(1, BaseLyr.DimensionalFigure.OverallMultiplierEnum))
        View = New TDBView(0, 0, 100, 100)
        PrevPointX = -1
        PrevPointY = -1
        FreeB = 60
        FreeH = 60
        NoVerifyUnstirrupSection = False
        ' Initial display choices; the menus built in InitializeComponent can change them later.
        InterfaceSpringsMode = SpringModeEnum.Point
        DiagonalSpringsMode = SpringValueEnum.Strength
        InitializeComponent()
        InitDictionary()
    End Sub

    ''' <summary>
    ''' Opens one non-modal frmDiagramData window, owned by this form, for each selected frame that
    ''' has a FrameHistory. With three such frames selected, three windows open; elements of other
    ''' types are skipped.
    ''' </summary>
    Private Sub DatiDelDiagrammaToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles DatiDelDiagrammaToolStripMenuItem.Click
        For Each eo As ERObject In SelectedElements
            Select Case eo.Type
                Case ERObject.ERType.Frame
                    ' This narrowing assignment is reached only when Type reports Frame. If an
                    ' object reporting Frame were not an ERFrameLine, the conversion would fail at
                    ' run time.
                    Dim AF As ERFrameLine = eo
                    ' A frame with no FrameHistory yet gets no window rather than an empty one.
                    If AF.FrameHistory IsNot Nothing Then
                        Dim fdd As New frmDiagramData
                        fdd.Prepare(AF.FrameHistory)
                        fdd.Show(Me)
                    End If
            End Select
        Next
    End Sub

    ''' <summary>
    ''' Segment defaults to -1 and DisplPhase to False, which is how StepSelected calls it.
    ''' tmrResults passes a segment start index and the current phase. Both histories are set before
    ''' UpdateAllDiagrams, so the redraw uses the new frame and panel data.
    ''' </summary>
    Public Sub CompleteResults(Optional ByVal Segment As Integer = -1, Optional ByVal DisplPhase As Boolean = False)
        SetFrameHistory(CurrentAnalysis, Segment, DisplPhase)
        SetPanelHistory(CurrentAnalysis, Segment, DisplPhase)
        UpdateAllDiagrams()
    End Sub

    ''' <summary>
    ''' Toggles FixScale and mirrors it in the button's checked state. The zoom buttons clear
    ''' FixScale only while they redraw, then put this value back.
    ''' </summary>
    Private Sub ToolStripButton14_Click(sender As Object, e As EventArgs) Handles ToolStripButton14.Click
        FixScale = Not FixScale
        ToolStripButton14.Checked = FixScale
    End Sub

    ''' <summary>
    ''' Central handler for every step change, whether it comes from nextBtn, prevBtn, trmAuto or
    ''' the bar itself. While LoadingInProgress is set, nothing is refreshed.
    ''' </summary>
    Private Sub CAnalysisBar1_StepSelected() Handles CAnalysisBar1.StepSelected
        If LoadingInProgress Then Exit Sub
        ' Out-of-range steps are pulled back into 0 to nSteps-1 and the handler exits without
        ' refreshing. For example, with nSteps = 10 a step of 10 becomes 9. With nSteps = 0, the
        ' second branch asks for step -1.
        If CAnalysisBar1.CurrentStep < 0 Then
            CAnalysisBar1.GoToStep(0)
            Exit Sub
        ElseIf CAnalysisBar1.CurrentStep >= CAnalysisBar1.nSteps Then
            CAnalysisBar1.GoToStep(CAnalysisBar1.nSteps - 1)
            Exit Sub
        End If

        Dim cs As Integer = CAnalysisBar1.CurrentStep
        ' The label is one-based: internal step 0 shows as "1". Str puts a leading space before
        ' non-negative numbers, and Trim removes it.
        Label16.Text = VB.Trim(Str(cs + 1))
        ' Resets the selection to the first entry on every step change. This needs ComboBox2 to
        ' hold at least one item, or setting the index throws ArgumentOutOfRangeException.
        ComboBox2.SelectedIndex = 0

        UpdateAllDiagrams()

        UpdateCurrentSpringGraph()
        UpdateCurrentHingeGraph()


        UpdateSpringsResults() '20/10/08

        ' Shows the value from ComputeMaxDrift, formatted by FormatStd, with a percent sign
        ' appended.
        Label10.Text = FormatStd(ComputeMaxDrift(), 3, False, False) & "%"


        ' Called with the default segment and the force phase, so the step view always rebuilds
        ' frame and panel histories from CurrentAnalysis before the final repaint.
        CompleteResults(-1, False)

        ' The domain window is told about the step only while it exists and is not disposed, so
        ' closing it does not break step navigation here.
        If frmDominium IsNot Nothing AndAlso Not frmDominium.IsDisposed Then
            frmDominium.CurrentStepChanged(cs)
        End If
        Refresh()
    End Sub

    ''' <summary>
    ''' Each tick shows one segment and then moves to the next. The first index of segment k is k
    ''' times NStepsInSegment. The force analysis is walked first, then the displacement analysis
    ''' when there is one, and then the walk starts over at segment 0 of the force phase.
    ''' </summary>
    Private Sub tmrResults_Tick(sender As Object, e As EventArgs) Handles tmrResults.Tick
        If LoadingInProgress Then Exit Sub
        If CurrentAnalysis Is Nothing Then Exit Sub
        ' Without a force analysis there is nothing to walk, and the position fields stay as they
        ' are.
        If CurrentAnalysis.ForceAnalysis Is Nothing Then Exit Sub

        Dim ns As Integer = CurrentAnalysis.ForceAnalysis.NStepsInSegment
        ' Example: with NStepsInSegment = 5 and nStep = 12, successive ticks give i = 0, 5 and 10.
        ' Segment 3 gives 15, which is past the end, so the walk wraps or changes phase. If
        ' NStepsInSegment is 0, i stays 0 on every tick and this phase never ends.
        Dim i As Integer = TentativeSegmentIndex * ns
        If Not TentativePhase Then
            If i >= CurrentAnalysis.ForceAnalysis.nStep Then
                ' With no displacement analysis, the force phase simply wraps to its first
                ' segment.
                If CurrentAnalysis.DisplacementAnalysis Is Nothing Then
                    i = 0
                    TentativeSegmentIndex = 0
                Else
                    ' Moves to the displacement phase and starts at its segment 0 on this same
                    ' tick.
                    TentativePhase = True
                    i = 0
                    TentativeSegmentIndex = 0
                End If
            End If
        Else
            ' If the displacement analysis has gone away while in that phase, the walk returns to
            ' the start of the force phase.
            If CurrentAnalysis.DisplacementAnalysis Is Nothing Then
                i = 0
                TentativeSegmentIndex = 0
                TentativePhase = False
            Else
                ' The displacement phase has its own segment length, so i is computed again with
                ' that length instead of the force one.
                ns = CurrentAnalysis.DisplacementAnalysis.NStepsInSegment
                i = TentativeSegmentIndex * ns
                ' Past the end of the displacement steps, the walk goes back to segment 0 of the
                ' force phase.
                If i >= CurrentAnalysis.DisplacementAnalysis.nStep Then
                    TentativePhase = False
                    i = 0
                    TentativeSegmentIndex = 0
                End If
            End If
        End If

        ' The index passed is the first step of the chosen segment, and TentativePhase tells
        ' CompleteResults which analysis it belongs to.
        CompleteResults(i, TentativePhase)

        ' Incremented after the call, so the segment just shown is segment k and the next tick
        ' computes segment k+1.
        TentativeSegmentIndex += 1

    End Sub

    ''' <summary>
    ''' The four Switch methods choose SlidingPanel1 pages by index 0 to 3. Changing the panel order
    ''' changes which view each method shows.
    ''' </summary>
    Public Sub SwitchToDiag()
        SlidingPanel1.ShowPanel(0)
    End Sub

    Public Sub SwitchToGraph()
        SlidingPanel1.ShowPanel(1)
    End Sub

    Public Sub SwitchToPanel()
        SlidingPanel1.ShowPanel(2)
    End Sub

    Public Sub SwitchToSection()
        SlidingPanel1.ShowPanel(3)
    End Sub

    Private Sub ToolStripButton17_Click(sender As Object, e As EventArgs) Handles ToolStripButton17.Click
        SelectAllFrames(True, True)
    End Sub

    ''' <summary>
    ''' Auto-play advances one step per tick through the same call as nextBtn, so StepSelected does
    ''' the clamping and the refresh.
    ''' </summary>
    Private Sub trmAuto_Tick(sender As Object, e As EventArgs) Handles trmAuto.Tick
        CAnalysisBar1.IncrementStep(True)
    End Sub


    ''' <summary>
    ''' PictureBox3 and Label24 share this handler, so clicking either starts or stops auto-play,
    ''' and the controls are then updated to match.
    ''' </summary>
    Private Sub PictureBox3_Click(sender As Object, e As EventArgs) Handles PictureBox3.Click, Label24.Click
        trmAuto.Enabled = Not trmAuto.Enabled
        UpdateTimerAutoControls()
    End Sub

    ''' <summary>
    ''' While auto-play runs, the label turns maroon and the pause icon is shown; while stopped, the
    ''' label turns gray and the play icon is shown. The text comes from message entries, which
    ''' replaces the Label24 text set by InitDictionary.
    ''' </summary>
    Private Sub UpdateTimerAutoControls()
        If trmAuto.Enabled Then
            Label24.ForeColor = Color.Maroon
            Label24.Text = lang3dm.Language.GetFromDictionary("frmElementResponse", "frmElementResponse_Msg039")
            PictureBox3.Image = My.Resources.sm_pause

        Else
            Label24.ForeColor = Color.Gray
            Label24.Text = lang3dm.Language.GetFromDictionary("frmElementResponse", "frmElementResponse_Msg040")
            PictureBox3.Image = My.Resources.sm_play
        End If
    End Sub

    ''' <summary>
    ''' Toggles the legend flag and repaints the form.
    ''' </summary>
    Private Sub LegendaToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LegendaToolStripMenuItem.Click
        ShowLegend = Not ShowLegend
        Refresh()
    End Sub



#Region "Zoom"
    ''' <summary>
    ''' Zoom in doubles MouseScale, but any value below 1 jumps straight to 1: 0.25 becomes 1, then
    ''' 2, then 4. FixScale is cleared only while RefreshDiagrams runs, and the user's setting is
    ''' restored afterward.
    ''' </summary>
    Private Sub ToolStripButton21_Click(sender As Object, e As EventArgs) Handles ToolStripButton21.Click
        Dim currfixscale As Boolean = FixScale
        FixScale = False
        If MouseScale < 1 Then
            MouseScale = 1
        Else
            MouseScale *= 2
        End If

        RefreshDiagrams()

        FixScale = currfixscale
    End Sub

    ''' <summary>
    ''' Zoom out halves MouseScale while it is above 0.01; otherwise it sets 0.01. Because the check
    ''' comes before halving, 0.015 becomes 0.0075, and the next click sets it to 0.01. FixScale is
    ''' lifted and restored as in zoom in.
    ''' </summary>
    Private Sub ToolStripButton20_Click(sender As Object, e As EventArgs) Handles ToolStripButton20.Click
        Dim currfixscale As Boolean = FixScale
        FixScale = False
        If MouseScale > 0.01 Then
            MouseScale /= 2
        Else
            MouseScale = 0.01
        End If

        RefreshDiagrams()

        FixScale = currfixscale
    End Sub
#End Region


    ''' <summary>
    ''' Only sets the label. Its starting text comes from the lblDiagramTitle dictionary entry in
    ''' InitDictionary.
    ''' </summary>
    Private Sub set_diagram_title(ByVal s As String)
        lblDiagramTitle.Text = s
    End Sub

    ''' <summary>
    ''' Every lookup uses the form name, a control key, a property name and the "Controls" section.
    ''' Label10, Label16 and Label24 are overwritten later by step changes and by the auto-play
    ''' display.
    ''' </summary>
    Public Sub InitDictionary()
        AstaToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("frmElementResponse", "AstaToolStripMenuItem", "Text", "Controls")
        AsteToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("frmElementResponse", "AsteToolStripMenuItem", "Text", "Controls")
        DatiDelDiagrammaToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("frmElementResponse", "DatiDelDiagrammaToolStripMenuItem", "Text", "Controls")
        DeformazioneDiagonaleToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("frmElementResponse", "DeformazioneDiagonaleToolStripMenuItem", "Text", "Controls")
        DeformazioneInterfacceToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("frmElementResponse", "DeformazioneInterfacceToolStripMenuItem", "Text", "Controls")
        DeselezionaTuttoToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("frmElementResponse", "DeselezionaTuttoToolStripMenuItem", "Text", "Controls")
        Diagramma11sforzoNormaleToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("frmElementResponse", "Diagramma11sforzoNormaleToolStripMenuItem", "Text", "Controls")
        Diagramma22taglioToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("frmElementResponse", "Diagramma22taglioToolStripMenuItem", "Text", "Controls")
        Diagramma33taglioToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("frmElementResponse", "Diagramma33taglioToolStripMenuItem", "Text", "Controls")
        DiagrammaDelleCaratteroisticheDellaSollecitazioneToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("frmElementResponse", "DiagrammaDelleCaratteroisticheDellaSollecitazioneToolStripMenuItem", "Text", "Controls")
        DiagrammaDelloSpostamentoToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("frmElementResponse", "DiagrammaDelloSpostamentoToolStripMenuItem", "Text", "Controls")
        Direzione11assialeToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("frmElementResponse", "Direzione11assialeToolStripMenuItem", "Text", "Controls")
        Direzione22taglianteToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("frmElementResponse", "Direzione22taglianteToolStripMenuItem", "Text", "Controls")
        Direzione33taglianteToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("frmElementResponse", "Direzione33taglianteToolStripMenuItem", "Text", "Controls")
        DominioMNToolStripMenuItem1.Text = lang3dm.Language.GetFromDictionary("frmElementResponse", "DominioMNToolStripMenuItem1", "Text", "Controls")
        EvidenziaDiagrammiToolStripMenuItem1.Text = lang3dm.Language.GetFromDictionary("frmElementResponse", "EvidenziaDiagrammiToolStripMenuItem1", "Text", "Controls")
        EvidenziaDiagrammiToolStripMenuItem2.Text = lang3dm.Language.GetFromDictionary("frmElementResponse", "EvidenziaDiagrammiToolStripMenuItem2", "Text", "Controls")
        EvidenziaElementiToolStripMenuItem1.Text = lang3dm.Language.GetFromDictionary("frmElementResponse", "EvidenziaElementiToolStripMenuItem1", "Text", "Controls")
        EvidenziaElementiToolStripMenuItem2.Text = lang3dm.Language.GetFromDictionary("frmElementResponse", "EvidenziaElementiToolStripMenuItem2", "Text", "Controls")
        EvidenziaMolleToolStripMenuItem1.Text = lang3dm.Language.GetFromDictionary("frmElementResponse", "EvidenziaMolleToolStripMenuItem1", "Text", "Controls")
        EvidenziaMolleToolStripMenuItem2.Text = lang3dm.Language.GetFromDictionary("frmElementResponse", "EvidenziaMolleToolStripMenuItem2", "Text", "Controls")
        IDDegliElementiToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("frmElementResponse", "IDDegliElementiToolStripMenuItem", "Text", "Controls")
        Label1.Text = lang3dm.Language.GetFromDictionary("frmElementResponse", "Label1", "Text", "Controls")
        Label10.Text = lang3dm.Language.GetFromDictionary("frmElementResponse", "Label10", "Text", "Controls")

        Label11.Text = lang3dm.Language.GetFromDictionary("frmElementResponse", "Label11", "Text", "Controls")
        Label12.Text = lang3dm.Language.GetFromDictionary("frmElementResponse", "Label12", "Text", "Controls")
        Label13.Text = lang3dm.Language.GetFromDictionary("frmElementResponse", "Label13", "Text", "Controls")
        Label14.Text = lang3dm.Language.GetFromDictionary("frmElementResponse", "Label14", "Text", "Controls")
        Label140.Text = lang3dm.Language.GetFromDictionary("frmElementResponse", "Label140", "Text", "Controls")
        Label141.Text = lang3dm.Language.GetFromDictionary("frmElementResponse", "Label141", "Text", "Controls")
        Label142.Text = lang3dm.Language.GetFromDictionary("frmElementResponse", "Label142", "Text", "Controls")
        Label143.Text = lang3dm.Language.GetFromDictionary("frmElementResponse", "Label143", "Text", "Controls")
        Label15.Text = lang3dm.Language.GetFromDictionary("frmElementResponse", "Label15", "Text", "Controls")
        Label16.Text = lang3dm.Language.GetFromDictionary("frmElementResponse", "Label16", "Text", "Controls")
        Label17.Text = lang3dm.Language.GetFromDictionary("frmElementResponse", "Label17", "Text", "Controls")
        Label18.Text = lang3dm.Language.GetFromDictionary("frmElementResponse", "Label18", "Text", "Controls")

        Label19.Text = lang3dm.Language.GetFromDictionary("frmElementResponse", "Label19", "Text", "Controls")
        Label2.Text = lang3dm.Language.GetFromDictionary("frmElementResponse", "Label2", "Text", "Controls")
        Label20.Text = lang3dm.Language.GetFromDictionary("frmElementResponse", "Label20", "Text", "Controls")
        Label21.Text = lang3dm.Language.GetFromDictionary("frmElementResponse", "Label21", "Text", "Controls")
        Label22.Text = lang3dm.Language.GetFromDictionary("frmElementResponse", "Label22", "Text", "Controls")
        Label23.Text = lang3dm.Language.GetFromDictionary("frmElementResponse", "Label23", "Text", "Controls")
        Label24.Text = lang3dm.Language.GetFromDictionary("frmElementResponse", "Label24", "Text", "Controls")
        ' ToolStripLabel7 reads the Label3 entry, so changing that dictionary entry changes this
        ' label.
        ToolStripLabel7.Text = lang3dm.Language.GetFromDictionary("frmElementResponse", "Label3", "Text", "Controls")

        Label5.Text = lang3dm.Language.GetFromDictionary("frmElementResponse", "Label5", "Text", "Controls")
        Label6.Text = lang3dm.Language.GetFromDictionary("frmElementResponse", "Label6", "Text", "Controls")
        Label7.Text = lang3dm.Language.GetFromDictionary("frmElementResponse", "Label7", "Text", "Controls")
        Label8.Text = lang3dm.Language.GetFromDictionary("frmElementResponse", "Label8", "Text", "Controls")
        Label9.Text = lang3dm.Language.GetFromDictionary("frmElementResponse", "Label9", "Text", "Controls")
        lblDebug.Text = lang3dm.Language.GetFromDictionary("frmElementResponse", "lblDebug", "Text", "Controls")
        lblDiagramTitle.Text = lang3dm.Language.GetFromDictionary("frmElementResponse", "lblDiagramTitle", "Text", "Controls")
        LegendaToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("frmElementResponse", "LegendaToolStripMenuItem", "Text", "Controls")
        MolleDiagonaliToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("frmElementResponse", "MolleDiagonaliToolStripMenuItem", "Text", "Controls")
        MolleDiInterfacciaToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("frmElementResponse", "MolleDiInterfacciaToolStripMenuItem", "Text", "Controls")
        MomentoFlettenteautoToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("frmElementResponse", "MomentoFlettenteautoToolStripMenuItem", "Text", "Controls")
        MomentoFlettentedirezione22ToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("frmElementResponse", "MomentoFlettentedirezione22ToolStripMenuItem", "Text", "Controls")
        MomentoFlettentedirezione33ToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("frmElementResponse", "MomentoFlettentedirezione33ToolStripMenuItem", "Text", "Controls")
        NessunoToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("frmElementResponse", "NessunoToolStripMenuItem", "Text", "Controls")
        NessunValoreToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("frmElementResponse", "NessunValoreToolStripMenuItem", "Text", "Controls")
        NonVisualizzareToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("frmElementResponse", "NonVisualizzareToolStripMenuItem", "Text", "Controls")
        PannelloToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("frmElementResponse", "PannelloToolStripMenuItem", "Text", "Controls")
        RichTextBox1.Text = lang3dm.Language.GetFromDictionary("frmElementResponse", "RichTextBox1", "Text", "Controls")
        RotazioneFlessionaledirezione2ToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("frmElementResponse", "RotazioneFlessionaledirezione2ToolStripMenuItem", "Text", "Controls")
        RotazioneFlessionaledirezione33ToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("frmElementResponse", "RotazioneFlessionaledirezione33ToolStripMenuItem", "Text", "Controls")
        RotazioneFlessionalenelPianoToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("frmElementResponse", "RotazioneFlessionalenelPianoToolStripMenuItem", "Text", "Controls")
        SelezionaTutteLeAsteToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("frmElementResponse", "SelezionaTutteLeAsteToolStripMenuItem", "Text", "Controls")
        SelezionaTuttiIPannelliToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("frmElementResponse", "SelezionaTuttiIPannelliToolStripMenuItem", "Text", "Controls")
        SforzoDiagonaleToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("frmElementResponse", "SforzoDiagonaleToolStripMenuItem", "Text", "Controls")
        SforzoInterfacceToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("frmElementResponse", "SforzoInterfacceToolStripMenuItem", "Text", "Controls")
        SpostamentoTrasversalenelPianoToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("frmElementResponse", "SpostamentoTrasversalenelPianoToolStripMenuItem", "Text", "Controls")
        TabPage1.Text = lang3dm.Language.GetFromDictionary("frmElementResponse", "TabPage1", "Text", "Controls")
        TabPage2.Text = lang3dm.Language.GetFromDictionary("frmElementResponse", "TabPage2", "Text", "Controls")
        TabPage5.Text = lang3dm.Language.GetFromDictionary("frmElementResponse", "TabPage5", "Text", "Controls")
        TabPage6.Text = lang3dm.Language.GetFromDictionary("frmElementResponse", "TabPage6", "Text", "Controls")
        TabPage7.Text = lang3dm.Language.GetFromDictionary("frmElementResponse", "TabPage7", "Text", "Controls")
        TabPage8.Text = lang3dm.Language.GetFromDictionary("frmElementResponse", "TabPage8", "Text", "Controls")
        TabPage9.Text = lang3dm.Language.GetFromDictionary("frmElementResponse", "TabPage9", "Text", "Controls")
        TaglioautoToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("frmElementResponse", "TaglioautoToolStripMenuItem", "Text", "Controls")
        ' Sets the form's own caption.
        Text = lang3dm.Language.GetFromDictionary("frmElementResponse", "Text", "Text", "Controls")
        ToolStripButton1.Text = lang3dm.Language.GetFromDictionary("frmElementResponse", "ToolStripButton1", "Text", "Controls")
        ToolStripButton10.Text = lang3dm.Language.GetFromDictionary("frmElementResponse", "ToolStripButton10", "Text", "Controls")
        ToolStripButton11.Text = lang3dm.Language.GetFromDictionary("frmElementResponse", "ToolStripButton11", "Text", "Controls")
        ' Some buttons also get a localized tooltip from an entry with the same key and the
        ' "ToolTipText" property.
        ToolStripButton11.ToolTipText = lang3dm.Language.GetFromDictionary("frmElementResponse", "ToolStripButton11", "ToolTipText", "Controls")
        ToolStripButton12.Text = lang3dm.Language.GetFromDictionary("frmElementResponse", "ToolStripButton12", "Text", "Controls")
        ToolStripButton12.ToolTipText = lang3dm.Language.GetFromDictionary("frmElementResponse", "ToolStripButton12", "ToolTipText", "Controls")
        ToolStripButton13.Text = lang3dm.Language.GetFromDictionary("frmElementResponse", "ToolStripButton13", "Text", "Controls")
        ToolStripButton13.ToolTipText = lang3dm.Language.GetFromDictionary("frmElementResponse", "ToolStripButton13", "ToolTipText", "Controls")
        ToolStripButton14.Text = lang3dm.Language.GetFromDictionary("frmElementResponse", "ToolStripButton14", "Text", "Controls")
        ToolStripButton15.Text = lang3dm.Language.GetFromDictionary("frmElementResponse", "ToolStripButton15", "Text", "Controls")
        ToolStripButton15.ToolTipText = lang3dm.Language.GetFromDictionary("frmElementResponse", "ToolStripButton15", "ToolTipText", "Controls")
        ToolStripButton16.Text = lang3dm.Language.GetFromDictionary("frmElementResponse", "ToolStripButton16", "Text", "Controls")
        ToolStripButton16.ToolTipText = lang3dm.Language.GetFromDictionary("frmElementResponse", "ToolStripButton16", "ToolTipText", "Controls")
        ToolStripButton17.Text = lang3dm.Language.GetFromDictionary("frmElementResponse", "ToolStripButton17", "Text", "Controls")
        ToolStripButton18.Text = lang3dm.Language.GetFromDictionary("frmElementResponse", "ToolStripButton18", "Text", "Controls")
        ToolStripButton18.ToolTipText = lang3dm.Language.GetFromDictionary("frmElementResponse", "ToolStripButton18", "ToolTipText", "Controls")
        ToolStripButton19.Text = lang3dm.Language.GetFromDictionary("frmElementResponse", "ToolStripButton19", "Text", "Controls")
        ToolStripButton2.Text = lang3dm.Language.GetFromDictionary("frmElementResponse", "ToolStripButton2", "Text", "Controls")
        ToolStripButton20.Text = lang3dm.Language.GetFromDictionary("frmElementResponse", "ToolStripButton20", "Text", "Controls")
        ToolStripButton21.Text = lang3dm.Language.GetFromDictionary("frmElementResponse", "ToolStripButton21", "Text", "Controls")
        ToolStripButton3.Text = lang3dm.Language.GetFromDictionary("frmElementResponse", "ToolStripButton3", "Text", "Controls")
        ToolStripButton3.ToolTipText = lang3dm.Language.GetFromDictionary("frmElementResponse", "ToolStripButton3", "ToolTipText", "Controls")
        ToolStripButton4.Text = lang3dm.Language.GetFromDictionary("frmElementResponse", "ToolStripButton4", "Text", "Controls")
        ToolStripButton4.ToolTipText = lang3dm.Language.GetFromDictionary("frmElementResponse", "ToolStripButton4", "ToolTipText", "Controls")
        ToolStripButton5.Text = lang3dm.Language.GetFromDictionary("frmElementResponse", "ToolStripButton5", "Text", "Controls")
        ToolStripButton5.ToolTipText = lang3dm.Language.GetFromDictionary("frmElementResponse", "ToolStripButton5", "ToolTipText", "Controls")
        ToolStripButton6.Text = lang3dm.Language.GetFromDictionary("frmElementResponse", "ToolStripButton6", "Text", "Controls")
        ToolStripButton7.Text = lang3dm.Language.GetFromDictionary("frmElementResponse", "ToolStripButton7", "Text", "Controls")
        ToolStripButton8.Text = lang3dm.Language.GetFromDictionary("frmElementResponse", "ToolStripButton8", "Text", "Controls")
        ToolStripButton9.Text = lang3dm.Language.GetFromDictionary("frmElementResponse", "ToolStripButton9", "Text", "Controls")
        ToolStripLabel1.Text = lang3dm.Language.GetFromDictionary("frmElementResponse", "ToolStripLabel1", "Text", "Controls")
        ToolStripLabel2.Text = lang3dm.Language.GetFromDictionary("frmElementResponse", "ToolStripLabel2", "Text", "Controls")
        ToolStripLabel3.Text = lang3dm.Language.GetFromDictionary("frmElementResponse", "ToolStripLabel3", "Text", "Controls")
        ToolStripLabel4.Text = lang3dm.Language.GetFromDictionary("frmElementResponse", "ToolStripLabel4", "Text", "Controls")
        ToolStripLabel6.Text = lang3dm.Language.GetFromDictionary("frmElementResponse", "ToolStripLabel6", "Text", "Controls")
        ToolStripMenuItem1.Text = lang3dm.Language.GetFromDictionary("frmElementResponse", "ToolStripMenuItem1", "Text", "Controls")
        ToolStripMenuItem5.Text = lang3dm.Language.GetFromDictionary("frmElementResponse", "ToolStripMenuItem5", "Text", "Controls")
        ToolStripStatusLabel1.Text = lang3dm.Language.GetFromDictionary("frmElementResponse", "ToolStripStatusLabel1", "Text", "Controls")
        ToolStripStatusLabel10.Text = lang3dm.Language.GetFromDictionary("frmElementResponse", "ToolStripStatusLabel10", "Text", "Controls")
        ToolStripStatusLabel2.Text = lang3dm.Language.GetFromDictionary("frmElementResponse", "ToolStripStatusLabel2", "Text", "Controls")
        ToolStripStatusLabel3.Text = lang3dm.Language.GetFromDictionary("frmElementResponse", "ToolStripStatusLabel3", "Text", "Controls")
        ToolStripStatusLabel4.Text = lang3dm.Language.GetFromDictionary("frmElementResponse", "ToolStripStatusLabel4", "Text", "Controls")
        ToolStripStatusLabel5.Text = lang3dm.Language.GetFromDictionary("frmElementResponse", "ToolStripStatusLabel5", "Text", "Controls")
        ToolStripStatusLabel6.Text = lang3dm.Language.GetFromDictionary("frmElementResponse", "ToolStripStatusLabel6", "Text", "Controls")
        ToolStripStatusLabel7.Text = lang3dm.Language.GetFromDictionary("frmElementResponse", "ToolStripStatusLabel7", "Text", "Controls")
        ToolStripStatusLabel8.Text = lang3dm.Language.GetFromDictionary("frmElementResponse", "ToolStripStatusLabel8", "Text", "Controls")
        ToolStripStatusLabel9.Text = lang3dm.Language.GetFromDictionary("frmElementResponse", "ToolStripStatusLabel9", "Text", "Controls")
        VisualizzaAllungamentoToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("frmElementResponse", "VisualizzaAllungamentoToolStripMenuItem", "Text", "Controls")
        VisualizzaComePuntiToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("frmElementResponse", "VisualizzaComePuntiToolStripMenuItem", "Text", "Controls")
        VisualizzaSforzoToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("frmElementResponse", "VisualizzaSforzoToolStripMenuItem", "Text", "Controls")
        VisualizzaToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("frmElementResponse", "VisualizzaToolStripMenuItem", "Text", "Controls")
        VisualizzazioneNormaleToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("frmElementResponse", "VisualizzazioneNormaleToolStripMenuItem", "Text", "Controls")
        ZoomTuttoToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("frmElementResponse", "ZoomTuttoToolStripMenuItem", "Text", "Controls")
        ZoomTuttoToolStripMenuItem1.Text = lang3dm.Language.GetFromDictionary("frmElementResponse", "ZoomTuttoToolStripMenuItem1", "Text", "Controls")
        ' Grid headers are set by position, so dgvDiagramData needs at least two columns when this
        ' runs.
        dgvDiagramData.Columns(0).HeaderText = lang3dm.Language.GetFromDictionary("frmElementResponse", "dgvDiagramData_item1", "Text", "Controls")
        dgvDiagramData.Columns(1).HeaderText = lang3dm.Language.GetFromDictionary("frmElementResponse", "dgvDiagramData_item2", "Text", "Controls")
    End Sub


    ''' <summary>
    ''' inPicture is set when the pointer enters PictureBox1 and cleared when it leaves, so it
    ''' tracks whether the pointer is over that picture.
    ''' </summary>
    Private Sub PictureBox1_MouseEnter(sender As Object, e As EventArgs) Handles PictureBox1.MouseEnter
        inPicture = True
    End Sub

    Private Sub PictureBox1_MouseLeave(sender As Object, e As EventArgs) Handles PictureBox1.MouseLeave
        inPicture = False
    End Sub

    ''' <summary>
    ''' Hovering over TabControl1 is enough to give it focus, as is entering it by keyboard.
    ''' </summary>
    Private Sub TabControl1_MouseEnter(sender As Object, e As EventArgs) Handles TabControl1.MouseEnter
        TabControl1.Focus()
    End Sub

    Private Sub TabControl1_Enter(sender As Object, e As EventArgs) Handles TabControl1.Enter
        TabControl1.Focus()
    End Sub

    ''' <summary>
    ''' Setting SuspendCbxForceOrStress lets code change this selection without rebuilding the
    ''' spring graph.
    ''' </summary>
    Private Sub cbxForceOrStress_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbxForceOrStress.SelectedIndexChanged
        If SuspendCbxForceOrStress Then Exit Sub
        UpdateCurrentSpringGraph()
    End Sub

    ''' <summary>
    ''' Both step buttons go through CAnalysisBar1, so the new step is handled by StepSelected like
    ''' any other step change.
    ''' </summary>
    Private Sub nextBtn_Click(sender As Object, e As EventArgs) Handles nextBtn.Click
        CAnalysisBar1.IncrementStep(True)
    End Sub

    Private Sub prevBtn_Click(sender As Object, e As EventArgs) Handles prevBtn.Click
        CAnalysisBar1.DecrementStep(True)
    End Sub

    ''' <summary>
    ''' The icon follows the checked state: the lock icon when checked, the unlock icon otherwise,
    ''' both from ColorManagement.Theme.
    ''' </summary>
    Private Sub ToolStripButton22_CheckedChanged(sender As Object, e As EventArgs) Handles ToolStripButton22.CheckedChanged
        If ToolStripButton22.Checked Then
            ToolStripButton22.Image = ColorManagement.Theme.Lock_Icon_16
        Else
            ToolStripButton22.Image = ColorManagement.Theme.UnLock_Icon_16
        End If
    End Sub


End Class
