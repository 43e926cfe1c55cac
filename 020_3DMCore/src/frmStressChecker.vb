' Runs out-of-plane stress checks on one wall strip and shows them in three linked views: an
' elevation (prospect), a vertical section and a horizontal section cut. Prepare gathers the strip
' and every strip with the same positive GroupID, wraps their panels and bodies in checker objects
' and picks an analysis. SwitchToAnalysis then builds kinematics for each band between element
' levels, adds floor loads, reads interface spring forces and rebuilds stored checkers as section
' cuts. The views share ScaleFactor and pan offsets, and each Paint stores an inverse transform
' that later mouse handlers need, so a paint must come before any hit test. Mouse handlers create,
' drag, archive or remove cuts and then call UpdateSectionCut, DoCheck, UpdateDiagram and
' refreshPB.
Imports System.Math
Imports System.Drawing.Drawing2D
Imports BaseLyr
Imports slvr
Imports ThemeManagementUI
Imports lang3dm

Public Class frmStressChecker

    ''' <summary>
    ''' Set by Prepare from the strip and the caller, and read by every later step; nothing else
    ''' here assigns them.
    ''' </summary>
    Public model As Model
    Public localui As FormsCheckers
    Public FormatRepositories As FormatRepositories

    ''' <summary>
    ''' Wall is the wall of the strip passed to Prepare. StripPanels and StripBodies wrap only the
    ''' elements whose Trace belongs to one of Strips, and they are the elements that get checked
    ''' and loaded. Panels and Bodies wrap every element of Wall and are drawn in light gray as
    ''' background; Panels also sets the vertical range used by ZoomAll.
    ''' </summary>
    Public Wall As Surface
    Public Strips As StripCollection
    Public StripPanels As StressCheckerPanelCollection
    Public StripBodies As StressCheckerBodyCollection
    Public Panels As StressCheckerPanelCollection
    Public Bodies As StressCheckerBodyCollection
    ''' <summary>
    ''' Kept across Prepare calls and reused by both UpdateKinematics overloads to build kinematics
    ''' for a block's horizontal strip.
    ''' </summary>
    Public frmKinematics As frmOutOfPlaneChecks

    ''' <summary>
    ''' Pen is a working pen that UtilDrawing.Adopt fills from a template pen; each *RW field keeps
    ''' its template's width as created, and Adopt is given it together with ScaleFactor.
    ''' </summary>
    Public Pen As Pen
    Public StdPen As Pen
    Public StdPenRW As Single

    Public BrushSection As System.Drawing.Brush
    Public BrushProspect As System.Drawing.Brush
    Public BrushProspectCut As System.Drawing.Brush
    Public BrushProspectCutCurrent As System.Drawing.Brush

    Public SectionCutPen As Pen
    Public SectionCutPenRW As Single
    ''' <summary>
    ''' Translucent gray fill that marks the part of the wall below the current cut in the prospect
    ''' and section views.
    ''' </summary>
    Public SectionCutBrush As New SolidBrush(Color.FromArgb(70, Color.Gray))
    Public AveragePlanePen As Pen
    Public AveragePlanePenRW As Single

    ''' <summary>
    ''' One ScaleFactor serves all three views, so zooming in any view rescales all of them. PanY is
    ''' the vertical offset shared by prospect and section, so their heights line up. ProspectPanX
    ''' is shared by prospect and section cut, so their horizontal positions match.
    ''' </summary>
    Public ScaleFactor As Single = 1.0
    Public ProspectPanOriginX As Single = 0.0
    Public ProspectPanOriginY As Single = 0.0
    Public ProspectPanX As Single = 0.0
    Public SectionPanOriginX As Single = 0.0
    Public SectionPanOriginY As Single = 0.0
    Public SectionPanX As Single = 0.0
    Public PanY As Single = 0.0

    ''' <summary>
    ''' The section cut view keeps its own vertical offset, because its vertical axis is the wall's
    ''' thickness direction and not the wall height.
    ''' </summary>
    Public SectionCutPanOriginX As Single = 0.0
    Public SectionCutPanOriginY As Single = 0.0
    Public SectionCutPanY As Single = 0.0

    Public SectionCut As SectionCut
    ''' <summary>
    ''' Set only inside the Paint handlers, by inverting the paint transform; mouse handlers use
    ''' them to turn pixel positions into model coordinates, and they stay Nothing until the first
    ''' paint.
    ''' </summary>
    Public SectionInvTransform As System.Drawing.Drawing2D.Matrix
    Public ProspectInvTransform As System.Drawing.Drawing2D.Matrix

    ''' <summary>
    ''' MouseOnSectionCut is set by mouse moves when the pointer is within 15 model units of the
    ''' current cut's level. A left press in that state sets SectionCutCatched, which makes later
    ''' moves drag the level until MouseUp clears it.
    ''' </summary>
    Public MouseOnSectionCut As Boolean = False
    Public SectionCutCatched As Boolean = False

    Public ShowForcePosition As Boolean = True
    Public ShowForceOnElements As Boolean = False

    ''' <summary>
    ''' The block of the current cut whose kinematics, diagram and check details are shown; every
    ''' selection path clears Selected on the other blocks before setting it on this one.
    ''' </summary>
    Public CurrentSectionCutBlock As SectionCutBlock

    ''' <summary>
    ''' Archived cuts. RenumSectionCuts keeps their IDs at 1..n in order of level; an ID of 0 marks
    ''' the unsaved current cut.
    ''' </summary>
    Public SectionCuts As SectionCutCollection

    ''' <summary>
    ''' tolSectionCutSnap is compared with transformed points, so it is in model units;
    ''' SectionCutBarWidth is in pixels and is divided by ScaleFactor when drawn.
    ''' </summary>
    Dim tolSectionCutSnap As Single = 15
    Dim SectionCutBarWidth As Single = 150.0
    ''' <summary>
    ''' Filled in UpdateSectionCut with the Ids of the current block's panels, or of its bodies when
    ''' it has no panels; bkCounter ends as the number stored.
    ''' </summary>
    Dim bkPanels() As Integer
    Dim bkBodies() As Integer
    Dim bkCounter As Integer
    ''' <summary>
    ''' One entry per band between two element levels. Kinematics are computed once per analysis in
    ''' SwitchToAnalysis and pasted into any cut whose level falls in a band.
    ''' </summary>
    Dim TaggedKinematics As TaggedKinematicsCollection
    Dim aus As AUStatic
    ''' <summary>
    ''' Index of the last step of the force analysis; spring strength histories are read at this
    ''' index.
    ''' </summary>
    Dim nStep As Integer

    ''' <summary>
    ''' Diagram plots ComputeMv against height in the section view. ForceScale is doubled or halved
    ''' by the toolbar buttons and passed to the kinematics drawing.
    ''' </summary>
    Dim Diagram As Diagram
    Dim diagramBrush As New SolidBrush(Color.FromArgb(40, Color.Green))
    Dim diagramPen As New Pen(Color.FromArgb(80, Color.Green))
    Dim ForceScale As Single = 1.0

    ''' <summary>
    ''' One drawing buffer, created in Prepare and passed to every SectionCut built afterwards.
    ''' </summary>
    Public SectionCutDrawingObjects As SectionCutDrawingObjects
    ''' <summary>
    ''' Details window, reused while open and rebuilt once it has been disposed.
    ''' </summary>
    Public frmDetails As frmOOPStressCheckDetails

    ''' <summary>
    ''' Localizes the control texts first, then, when a custom theme is active, applies it and swaps
    ''' the toolbar images for theme icons.
    ''' </summary>
    Public Sub New()
        InitializeComponent()

        InitDictionary()

        If ColorManagement.ApplyCustomTheme = True Then
            Dim currentTheme As Theme
            Call ColorManagement.ApplyThemeToControl(Me, False, False)
            currentTheme = ColorManagement.Theme

            ' Clearing ImageTransparentColor stops the designer's transparency color key from
            ' being applied to the theme icon's pixels.
            ToolStripButton5.ImageTransparentColor = Nothing
            ToolStripButton5.Image = currentTheme.Close_Icon_16
            ToolStripLabel5.ImageTransparentColor = Nothing
            ToolStripLabel5.Image = currentTheme.WallBuilder_Icon_16
            ToolStripButton7.ImageTransparentColor = Nothing
            ToolStripButton7.Image = currentTheme.Search_Icon_16
            ToolStripDropDownButton1.ImageTransparentColor = Nothing
            ToolStripDropDownButton1.Image = currentTheme.Code_Icon_16
            Tabella45IIIToolStripMenuItem.ImageTransparentColor = Nothing
            Tabella45IIIToolStripMenuItem.Image = currentTheme.Dettagli_Analisi_Icon_16
            ToolStripButton4.ImageTransparentColor = Nothing
            ToolStripButton4.Image = currentTheme.Dettagli_Analisi_Icon_16
            ToolStripButton2.ImageTransparentColor = Nothing
            ToolStripButton2.Image = currentTheme.Minus_Icon_16
            ToolStripButton3.ImageTransparentColor = Nothing
            ToolStripButton3.Image = currentTheme.Plus_Icon_16
            ToolStripButton10.ImageTransparentColor = Nothing
            ToolStripButton10.Image = currentTheme.Search_Icon_16
            ToolStripButton8.ImageTransparentColor = Nothing
            ToolStripButton8.Image = currentTheme.Minus_Icon_16
            ToolStripButton9.ImageTransparentColor = Nothing
            ToolStripButton9.Image = currentTheme.Plus_Icon_16
            ToolStripLabel1.ImageTransparentColor = Nothing
            ToolStripLabel1.Image = currentTheme.Plan_Icon_16
            ToolStripButton6.ImageTransparentColor = Nothing
            ToolStripButton6.Image = currentTheme.Stress_Check_Play_Icon_16
            ToolStripButton11.ImageTransparentColor = Nothing
            ToolStripButton11.Image = currentTheme.Stress_Check_Play_Icon_16
            ToolStripLabel6.ImageTransparentColor = Nothing
            ToolStripLabel6.Image = currentTheme.Wall_Section_Icon_16
        End If
    End Sub
    ''' <summary>
    ''' Looks up each caption or tooltip by form name, control name and property name in the
    ''' "Controls" section of the language dictionary.
    ''' </summary>
    Private Sub InitDictionary()
        Me.EliminaToolStripMenuItem.Text = Language.GetFromDictionary("frmStressChecker", "EliminaToolStripMenuItem", "Text", "Controls")
        Me.EstremitàDellaPareteToolStripMenuItem.Text = Language.GetFromDictionary("frmStressChecker", "EstremitàDellaPareteToolStripMenuItem", "Text", "Controls")
        Me.InterpianoToolStripMenuItem.Text = Language.GetFromDictionary("frmStressChecker", "InterpianoToolStripMenuItem", "Text", "Controls")
        Me.LaPeggioreDelleDueToolStripMenuItem.Text = Language.GetFromDictionary("frmStressChecker", "LaPeggioreDelleDueToolStripMenuItem", "Text", "Controls")
        Me.Tabella45IIIToolStripMenuItem.Text = Language.GetFromDictionary("frmStressChecker", "Tabella45IIIToolStripMenuItem", "Text", "Controls")
        Me.Text = Language.GetFromDictionary("frmStressChecker", "Text", "Text", "Controls")
        Me.TipoDiVerificaToolStripMenuItem.Text = Language.GetFromDictionary("frmStressChecker", "TipoDiVerificaToolStripMenuItem", "Text", "Controls")
        Me.ToolStripButton1.Text = Language.GetFromDictionary("frmStressChecker", "ToolStripButton1", "Text", "Controls")
        Me.ToolStripButton11.Text = Language.GetFromDictionary("frmStressChecker", "ToolStripButton11", "Text", "Controls")
        Me.ToolStripButton12.Text = Language.GetFromDictionary("frmStressChecker", "ToolStripButton12", "Text", "Controls")
        Me.ToolStripButton4.Text = Language.GetFromDictionary("frmStressChecker", "ToolStripButton4", "Text", "Controls")
        Me.ToolStripButton5.Text = Language.GetFromDictionary("frmStressChecker", "ToolStripButton5", "Text", "Controls")
        Me.ToolStripButton6.Text = Language.GetFromDictionary("frmStressChecker", "ToolStripButton6", "Text", "Controls")
        Me.ToolStripButton7.Text = Language.GetFromDictionary("frmStressChecker", "ToolStripButton7", "Text", "Controls")
        Me.ToolStripButton8.ToolTipText = Language.GetFromDictionary("frmStressChecker", "ToolStripButton8", "ToolTipText", "Controls")
        Me.ToolStripButton9.ToolTipText = Language.GetFromDictionary("frmStressChecker", "ToolStripButton9", "ToolTipText", "Controls")
        Me.ToolStripLabel1.Text = Language.GetFromDictionary("frmStressChecker", "ToolStripLabel1", "Text", "Controls")
        Me.ToolStripLabel2.Text = Language.GetFromDictionary("frmStressChecker", "ToolStripLabel2", "Text", "Controls")
        Me.ToolStripLabel4.Text = Language.GetFromDictionary("frmStressChecker", "ToolStripLabel4", "Text", "Controls")
        Me.ToolStripLabel5.Text = Language.GetFromDictionary("frmStressChecker", "ToolStripLabel5", "Text", "Controls")
        Me.ToolStripLabel6.Text = Language.GetFromDictionary("frmStressChecker", "ToolStripLabel6", "Text", "Controls")
        Me.ToolStripButton2.ToolTipText = Language.GetFromDictionary("frmStressChecker", "ToolStripButton2", "ToolTipText", "Controls")
        Me.ToolStripButton3.ToolTipText = Language.GetFromDictionary("frmStressChecker", "ToolStripButton3", "ToolTipText", "Controls")
        Me.ToolStripButton10.ToolTipText = Language.GetFromDictionary("frmStressChecker", "ToolStripButton10", "ToolTipText", "Controls")
        Me.ToolStripButton8.ToolTipText = Language.GetFromDictionary("frmStressChecker", "ToolStripButton8", "ToolTipText", "Controls")
        Me.ToolStripButton9.ToolTipText = Language.GetFromDictionary("frmStressChecker", "ToolStripButton9", "ToolTipText", "Controls")

    End Sub

    ''' <summary>
    ''' Loads the form for a strip and returns False only when the kinematics form cannot be
    ''' prepared, after warning the user. With NoUI set, all work on combo boxes, pens, brushes,
    ''' selection and zoom is skipped, but collections, analysis state, stored cuts and the diagram
    ''' are still built. SelectSectionCut and SelectBlock choose which stored block is selected when
    ''' the form opens; SelectBlock is 1-based.
    ''' </summary>
    Public Function Prepare(strip_ As Strip, reps As FormatRepositories, localui_ As FormsCheckers, Optional aus_ As AUStatic = Nothing, Optional SelectSectionCut As Single = 0.0, Optional SelectBlock As Integer = Nothing, Optional NoUI As Boolean = Nothing) As Boolean

        Me.Text = Me.Text & " " & strip_.Wall.ToString

        ' Keeps the combo SelectedIndexChanged handlers from calling SwitchToAnalysis while the
        ' combos are filled and selected below; it is reset just before the final return.
        SuspendAnalysis = True

        Me.model = strip_.model
        localui = localui_
        Me.FormatRepositories = reps
        Wall = strip_.Wall

        ' The first combo lists only non-seismic analyses that are not generated themselves and
        ' are executed, incomplete or have generated children; generated analyses are picked
        ' through the second combo.
        If Not NoUI Then
            ToolStripComboBox1.Items.Clear()
            For Each AUAnalysis As AUStatic In model.Elements.AUStatics
                If AUAnalysis.AUAnalysisType = Analysis.AUAnalysisTypeEnum.NotSeismic And Not AUAnalysis.Generated Then
                    If AUAnalysis.CurrentState = Analysis.anExec Or AUAnalysis.CurrentState = Analysis.anIncomplete OrElse AUAnalysis.HasGenerated(True) Then

                        ToolStripComboBox1.Items.Add(AUAnalysis)

                    End If
                End If
            Next

        End If

        '''''''''''''''''''''''''
        'Choose right regulation
        '''''''''''''''''''''''''
        Dim StressCheckRegulationName As String

        ' Regulation type ITA18 gives the suffix " NTC18", and any other type gives " NTC08".
        StressCheckRegulationName = If(model.Regulations.RegulationCollection(model.CurrentRegulation).Type = Regulation.RegulationType.ITA18, " NTC18", " NTC08")

        ToolStripDropDownButton1.Text = Language.GetFromDictionary("frmStressChecker", "ToolStripDropDownButton1", "Text", "Controls") & StressCheckRegulationName

        'Buffer di disegno (TEST)
        SectionCutDrawingObjects = New SectionCutDrawingObjects()

        If aus_ Is Nothing Then
            If Not Wall.OOPStressCheckers Is Nothing Then
                For Each SCS As OOPStressCheckerSet In Wall.OOPStressCheckers

                    If SCS.AUStatic Is aus_ Then
                        aus_ = SCS.AUStatic
                        GoTo NOAUS
                    End If

                Next
            End If

        End If

        ' When no analysis was passed, falls back to the first non-seismic analysis that is
        ' executed or incomplete, and then to the first non-seismic one in any state; each GoTo
        ' NOAUS ends the search at the first match.
        If aus_ Is Nothing Then
            For Each AUSt As AUStatic In model.Elements.AUStatics
                If AUSt.AUAnalysisType = Analysis.AUAnalysisTypeEnum.NotSeismic And (AUSt.CurrentState = Analysis.anExec Or AUSt.CurrentState = Analysis.anIncomplete) Then
                    aus_ = AUSt
                    GoTo NOAUS
                End If
            Next
        End If
        If aus_ Is Nothing Then
            For Each AUSt As AUStatic In model.Elements.AUStatics
                If AUSt.AUAnalysisType = Analysis.AUAnalysisTypeEnum.NotSeismic Then
                    aus_ = AUSt
                    GoTo NOAUS
                End If
            Next
        End If
NOAUS:

        If Not NoUI Then

            ' The *RW widths are read right after each pen is created so the drawing code can
            ' rescale from the original width on every paint.
            BrushSection = New SolidBrush(Color.Orange)
            BrushProspect = New SolidBrush(Color.Lavender)
            BrushProspectCut = New SolidBrush(Color.LightBlue)
            BrushProspectCutCurrent = New SolidBrush(Color.LightSteelBlue)

            StdPen = New Pen(Brushes.Brown)
            StdPenRW = StdPen.Width

            SectionCutPen = New Pen(Color.DarkGreen, 4)
            SectionCutPen.DashStyle = DashStyle.DashDot
            SectionCutPenRW = SectionCutPen.Width

            AveragePlanePen = New Pen(Color.Gray, 2)
            AveragePlanePen.DashStyle = DashStyle.DashDotDot
            AveragePlanePenRW = AveragePlanePen.Width

        End If

        ' strip_ is added first, so Strips(0) is always the strip passed in; SwitchToAnalysis uses
        ' Strips(0).GroupID to find stored checkers. A GroupID of 0 or less means only that strip
        ' is checked.
        Dim idRif = strip_.GroupID

        Strips = New StripCollection
        Strips.Add(strip_)
        If idRif > 0 Then
            For Each p As Strip In model.Strips
                If Not p Is strip_ Then
                    If p.GroupID = idRif Then
                        Strips.Add(p)
                    End If

                End If
            Next
        End If

        ' New collections on every call, so a second Prepare does not mix elements or cuts from an
        ' earlier strip.
        Panels = New StressCheckerPanelCollection
        Bodies = New StressCheckerBodyCollection
        StripPanels = New StressCheckerPanelCollection
        StripBodies = New StressCheckerBodyCollection
        CurrentSectionCutBlock = Nothing

        SectionCuts = New SectionCutCollection

        If frmKinematics Is Nothing Then frmKinematics = New frmOutOfPlaneChecks

        ' A failure here ends Prepare before any element is wrapped, so no analysis is loaded.
        If Not (frmKinematics.Prepare(model, Me.FormatRepositories, localui, model.Regulations.RegulationCollection(model.CurrentRegulation), True, True, False)) Then
            ShowMessage.ShowMsg(Language.GetFromDictionary("frmStressChecker", "frmStressChecker_Msg001"), MsgBoxStyle.Exclamation, "3DMacro")
            Return False
        End If

        ' Goes through every trace of every gathered strip and keeps the panels and bodies of that
        ' trace's wall whose Trace is that same trace object.
        For Each currentStrip As Strip In Strips
            For Each t As Trace In currentStrip.Traces
                For Each p As Panel In t.wall.Elements.Panels
                    If p.Trace Is t Then
                        StripPanels.Add(New StressCheckerPanel(p))
                    End If
                Next
                For Each b As Body In t.wall.Elements.Bodies
                    If b.Trace Is t Then
                        StripBodies.Add(New StressCheckerBody(b))
                    End If
                Next
            Next
        Next

        ' Every element of Wall is wrapped as well, including those of strips outside the group,
        ' so the whole wall can be drawn behind the strip.
        For Each p As Panel In Wall.Elements.Panels
            Panels.Add(New StressCheckerPanel(p))
        Next

        For Each bd As Body In Wall.Elements.Bodies
            Bodies.Add(New StressCheckerBody(bd))
        Next

        ' A generated analysis is not in the first combo, so its parent is selected there instead.
        If Not NoUI Then
            If aus_.Generated Then
                ToolStripComboBox1.SelectedItem = aus_.GeneratedFrom
            Else
                ToolStripComboBox1.SelectedItem = aus_
            End If
        End If

        ' Reload = True forces a full rebuild even when aus already equals aus_.
        SwitchToAnalysis(aus_, True)

        If Not NoUI Then
            ' The second combo gets one label per generated child, made by AddLeadingZerosUpTo(i,
            ' nGen) for i = 1..nGen, or a single "--" when the analysis is not generated;
            ' FindGenerationIndex then selects the child in use.
            If aus_.Generated Then
                Dim nGen = aus_.GeneratedFrom.CountGenerated
                For i = 1 To nGen
                    ToolStripComboBox2.Items.Add(UtilBase.AddLeadingZerosUpTo(i, nGen))
                Next
            Else
                ToolStripComboBox2.Items.Add("--")
            End If
            'Sistemo il combo delle analisi visualizzate
            If aus_.Generated Then
                ToolStripComboBox2.SelectedIndex = aus_.FindGenerationIndex
            Else
                ToolStripComboBox2.SelectedIndex = 0
            End If
        End If

        If Not NoUI Then
            For Each s In SectionCuts
                For Each b As SectionCutBlock In s.Blocks
                    b.Selected = False
                Next
            Next

            ' Selects the block of every cut whose level is within 1 unit of SelectSectionCut; for
            ' example SelectSectionCut = 250.4 matches a cut at 250, and SelectBlock = 2 selects
            ' Blocks(1).
            For Each s In SectionCuts
                If Abs(s.Level - SelectSectionCut) < 1 Then
                    s.Blocks(SelectBlock - 1).Selected = True
                    CurrentSectionCutBlock = s.Blocks(SelectBlock - 1)
                End If
            Next

            ZoomAll()
        End If

        UpdateDiagram()

        SuspendAnalysis = False
        Return True

    End Function

    ''' <summary>
    ''' Loads one analysis into the form: resets cuts, builds kinematics per level band, adds floor
    ''' loads, reads interface forces and restores the stored checkers of this analysis as archived
    ''' cuts. Without Reload it returns at once when the analysis is unchanged.
    ''' </summary>
    Public Sub SwitchToAnalysis(aus_ As AUStatic, Optional Reload As Boolean = False)
        If Not Reload And aus Is aus_ Then Exit Sub
        aus = aus_
        SectionCuts.Clear()

        ' Starts with an unsaved current cut at level 100 and ID 0; cuts with ID 0 are the only
        ' ones that can be dragged in the prospect view.
        SectionCut = New SectionCut(model, 100.0, 0, Strips, aus, False, SectionCutDrawingObjects)

        ' nStep is only updated when there is a force analysis; without one it keeps its previous
        ' value.
        If aus.ForceAnalysis IsNot Nothing Then nStep = aus.ForceAnalysis.nStep - 1
        TaggedKinematics = New TaggedKinematicsCollection

        ' Gathers the distinct vertical coordinates of panel corners 0 and 2 and body corners 0, 1
        ' and 2, passing model.MaxSectioncutDistance to AddIfNotPresent. FloorDownload is zeroed
        ' here because the floor loop below only adds to it.
        Dim Levels As New SingleCollection
        Dim Maximum = model.MaxSectioncutDistance
        For Each P As StressCheckerPanel In StripPanels
            Levels.AddIfNotPresent(P.WallPoints(0).Y, Maximum)
            Levels.AddIfNotPresent(P.WallPoints(2).Y, Maximum)
            P.FloorDownload = 0.0
        Next
        For Each b As StressCheckerBody In StripBodies
            Levels.AddIfNotPresent(b.WallPoints(0).Y, Maximum)
            Levels.AddIfNotPresent(b.WallPoints(1).Y, Maximum)
            Levels.AddIfNotPresent(b.WallPoints(2).Y, Maximum)
            b.FloorDownload = 0.0
        Next

        If Levels.Count = 0 Then GoTo SkipSectionCuts

        ' Successive GetMin calls give ylast and then each ynext, and the loop runs Count - 1
        ' times, once per gap between collected levels.
        Dim ylast = Levels.GetMin

        For i = 0 To Levels.Count - 2

            Dim ynext = Levels.GetMin

            ' Probes each band at its midpoint; for levels 0 and 300 the probe cut sits at 150.
            Dim y As Single = 0.5 * (ylast + ynext)

            Dim sc1 = New SectionCut(model, y, 0, Strips, aus, False, SectionCutDrawingObjects)

            ' A tympanum probe is skipped and ylast is not moved, so the next band starts lower.
            ' With levels 0, 300, 320 and 600 and a tympanum at 310, the bands are 0–300 and then
            ' 300–600, and the second is probed at 450.
            If sc1.IsTympanum(StripBodies) Then
            Else

                sc1.ProcessPanels(StripPanels)
                sc1.ProcessBodies(StripBodies)

                For Each block As SectionCutBlock In sc1.Blocks
                    UpdateKinematics(block)
                Next

                ' Stores the band limits with the probe cut so UpdateSectionCut can later find the
                ' band for any cut level and paste these kinematics.
                TaggedKinematics.Add(New TaggedKinematics(ylast, ynext, sc1))
                ylast = ynext

            End If
        Next

SkipSectionCuts:

        'FLOOR DOWNLOAD
        For Each solid As CompoundBody In model.Elements.Walls(0).Elements.CBodies
            For Each elementBody As SimpleBody In solid.Elements
                If Not elementBody.Load Is Nothing Then
                    Dim Fu As Single = 0.0
                    For Each item As LoadCombinationItem In aus.LoadCombination.Items
                        Dim nc As Integer = model.Finder.FindLoadConditionIndex(item.Condition)
                        Dim qu = elementBody.ConditionAreaLoad(nc, aus.LoadCombination.CombinationType, aus.LoadCombination.MainCondition, item.Favourable, True)
                        Fu += qu * elementBody.UserArea * item.Coefficient
                    Next

                    Dim qtot = Fu

                    ' Only edges lying on this wall pass load on. Each download element gets qtot
                    ' times its own coefficient times the edge's DownloadCoefficient, so 71 × 0.5
                    ' × 0.4 adds 14.2 to that element.
                    For i = 0 To elementBody.nNodes - 1
                        If elementBody.Edge(i).IsOnWall Is Wall Then
                            For Each dlE As DownloadElement In elementBody.Edge(i).DownloadElements
                                If dlE.Element.Type = ElementType.Panel Then
                                    For Each sp As StressCheckerPanel In StripPanels
                                        ' Matches the target wrapper by reference first and by Id
                                        ' second, and the GoTo stops at the first match so one
                                        ' download element is never counted twice.
                                        If sp.Panel Is dlE.Element Then
                                            sp.FloorDownload += qtot * dlE.Coefficient * elementBody.Edge(i).DownloadCoefficient
                                            GoTo NEXTDPNT
                                        ElseIf sp.Panel.Id = CType(dlE.Element, Panel).Id Then
                                            sp.FloorDownload += qtot * dlE.Coefficient * elementBody.Edge(i).DownloadCoefficient
                                            GoTo NEXTDPNT
                                        End If

                                    Next
                                End If
NEXTDPNT:
                                ' An element's type is either Panel or Body, so for a given
                                ' download element at most one of the two search blocks adds
                                ' anything.
                                If dlE.Element.Type = ElementType.Body Then
                                    For Each sb As StressCheckerBody In StripBodies
                                        If sb.Body Is dlE.Element Then
                                            sb.FloorDownload += qtot * dlE.Coefficient * elementBody.Edge(i).DownloadCoefficient
                                            GoTo NEXTDPNT1
                                        ElseIf sb.Body.Id = CType(dlE.Element, Body).Id Then
                                            sb.FloorDownload += qtot * dlE.Coefficient * elementBody.Edge(i).DownloadCoefficient
                                            GoTo NEXTDPNT1
                                        End If
                                    Next
                                End If
NEXTDPNT1:
                            Next
                        End If
                    Next
                End If
            Next
        Next


        ' Spring responses for both transverse spring sets are loaded at the analysis's last step
        ' before RetrieveForces reads them; without a force analysis the element forces are not
        ' recomputed.
        If aus.ForceAnalysis IsNot Nothing Then

            GetInterfaceSpringsResponse(aus.ForceAnalysis, Nothing, Model.SpringType.Transv0, 0, Nothing, True, aus.ForceAnalysis.nStep, Wall)
            GetInterfaceSpringsResponse(aus.ForceAnalysis, Nothing, Model.SpringType.Transv1, 0, Nothing, True, aus.ForceAnalysis.nStep, Wall)

            RetrieveForces()

        End If

        ' Rebuilds archived cuts from the wall's stored checkers of this strip group and analysis.
        ' The first checker with a given SectionCutID creates the cut at its level and block,
        ' makes it current so UpdateSectionCut and DoCheck can process it, and attaches itself;
        ' later checkers with the same ID are only attached. The last cut created here is left as
        ' the current cut.
        If Not Wall.OOPStressCheckers Is Nothing Then
            For Each SCS As OOPStressCheckerSet In Wall.OOPStressCheckers
                If SCS.StressCheckers(Strips(0).GroupID) IsNot Nothing Then
                    For Each Chk As OOPStressChecker In SCS.StressCheckers(Strips(0).GroupID)
                        If Chk.aus Is aus Then

                            Dim SC = SectionCuts.FindID(Chk.SectionCutID)

                            If SC Is Nothing Then
                                SC = New SectionCut(model, Chk.Level, Chk.BlockID, Strips, Chk.aus, False, SectionCutDrawingObjects)
                                SC.ID = Chk.SectionCutID
                                SC.CheckType = SectionCut.CheckTypeEnum.Worst
                                SectionCut = SC
                                UpdateSectionCut()
                                SC.DoCheck()

                                SC.WallCheckers.Add(Chk)
                                SectionCuts.Add(SC)
                            Else
                                SC.WallCheckers.Add(Chk)
                            End If

                        End If
                    Next
                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' Keeps MouseMove from running again before its previous call has finished.
    ''' </summary>
    Private SuspendMouseMove As Boolean = False
    ''' <summary>
    ''' Hit tests in a fixed order: middle button starts panning; otherwise archived cuts' remove
    ''' and unarchive buttons, then the current cut's remove and archive buttons, then archived
    ''' bars, then the current cut's block bars; last comes either grabbing the current cut's line
    ''' or adding a new cut. ProspectInvTransform must already be set by a paint.
    ''' </summary>
    Private Sub PictureBoxProspect_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBoxProspect.MouseDown

        If e.Button = Windows.Forms.MouseButtons.Middle Then
            PictureBoxProspect.Cursor = CustomCursors.CursorHand
            ProspectPanOriginX = e.X
            ProspectPanOriginY = e.Y
        Else

            Dim p1 As PointF() = {New Point(e.X, e.Y)}

            ProspectInvTransform.TransformPoints(p1)

            ' Archived cuts are tested from the last index down, so the one drawn last, which lies
            ' on top, is hit first.
            For IndexSectionCut As Integer = SectionCuts.Count - 1 To 0 Step -1

                Dim S As SectionCut = SectionCuts(IndexSectionCut)

                If S.bRemove IsNot Nothing AndAlso S.bRemove.PointOn(p1(0)) Then
                    If ShowMessage.ShowMsg(Language.GetFromDictionary("frmStressChecker", "frmStressChecker_Msg002") & vbCrLf & vbCrLf & Language.GetFromDictionary("frmStressChecker", "frmStressChecker_Msg003"), MsgBoxStyle.YesNo + MsgBoxStyle.Question, "3DMacro") = MsgBoxResult.Yes Then
                        ' When the removed cut is also the current one, the current cut is cleared
                        ' as well so nothing stale is drawn.
                        If SectionCut Is S Then
                            RemoveSectionCut(IndexSectionCut)
                            SectionCut = Nothing
                        Else
                            RemoveSectionCut(IndexSectionCut)
                        End If

                        refreshPB()
                    End If

                    Exit Sub
                ElseIf S.bUnarchive IsNot Nothing AndAlso S.bUnarchive.PointOn(p1(0)) Then

                    ' Unarchiving turns a copy into the editable current cut (ID 0) and removes
                    ' the archived one, together with its checkers on the wall.
                    SectionCut = New SectionCut(S)
                    SectionCut.ID = 0
                    RemoveSectionCut(IndexSectionCut)

                    refreshPB()

                    Exit Sub
                End If

            Next

            ' The remove button of the unsaved current cut only drops it, as it is not in
            ' SectionCuts and has no checkers on the wall; archive saves it through
            ' SaveSectionCut.
            If Not SectionCut Is Nothing Then
                Dim S = SectionCut
                If S.bRemove IsNot Nothing AndAlso S.bRemove.PointOn(p1(0)) Then
                    SectionCut = Nothing
                    Exit Sub
                ElseIf S.bArchive IsNot Nothing AndAlso S.bArchive.PointOn(p1(0)) Then
                    SaveSectionCut()
                    Exit Sub
                End If

            End If

            If Not SectionCuts Is Nothing AndAlso SectionCuts.Count > 0 Then
                ' Left click on an archived bar makes that cut current with its first block; right
                ' click opens the context menu, whose items act on the cut that MouseMove marked
                ' with Highlight.
                If e.Button = Windows.Forms.MouseButtons.Left Or e.Button = Windows.Forms.MouseButtons.Right Then

                    For Each S As SectionCut In SectionCuts
                        If S.BarPosition.Contains(p1(0)) Then
                            If e.Button = MouseButtons.Left Then
                                Me.SectionCut = S
                                If SectionCut.Blocks.Count > 0 Then
                                    CurrentSectionCutBlock = SectionCut.Blocks(0)
                                Else
                                    CurrentSectionCutBlock = Nothing
                                End If
                                refreshPB()
                            Else

                                ContextMenuStripSectionCut.Show(e.X, e.Y)

                            End If

                            ' Jumps past block selection, since clicking a bar has already handled
                            ' selection.
                            GoTo SkipBlockCheck
                        End If


                    Next

                End If

            End If

            'Verifica di un blocco

            If Not SectionCut Is Nothing And Not ProspectInvTransform Is Nothing Then
                If e.Button = MouseButtons.Left Or e.Button = Windows.Forms.MouseButtons.Right Then
                    If SectionCut.Blocks IsNot Nothing Then

                        For Each s As SectionCutBlock In SectionCut.Blocks
                            If s.BarPosition.Contains(p1(0)) Then
                                For Each p As SectionCutBlock In SectionCut.Blocks
                                    p.Selected = False
                                Next
                                CurrentSectionCutBlock = s
                                s.Selected = True
                                refreshPB()
                                Exit For
                            End If

                        Next
                    End If

                End If
            End If

SkipBlockCheck:
            ' A left press on the current cut's line starts a drag. Any other press adds a new
            ' unsaved cut at the clicked height, replacing the current one, unless an archived bar
            ' is highlighted under the pointer.
            If e.Button = Windows.Forms.MouseButtons.Left And MouseOnSectionCut Then
                SectionCutCatched = True
            Else
                For Each s As SectionCut In SectionCuts
                    If s.Highlight Then GoTo NosectionCutAdded
                Next
                SectionCut = New SectionCut(model, p1(0).Y, 0, Strips, aus, False, SectionCutDrawingObjects)
                UpdateSectionCut(True)
                If Not SectionCut Is Nothing Then SectionCut.DoCheck()
NosectionCutAdded:
            End If

        End If
    End Sub

    ''' <summary>
    ''' Pans with the middle button, highlights buttons and bars under the pointer, sets the cursor,
    ''' and drags the current cut while it is caught.
    ''' </summary>
    Private Sub PictureBoxProspect_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBoxProspect.MouseMove

        If SuspendMouseMove Then Exit Sub
        SuspendMouseMove = True

        PictureBoxProspect.Cursor = Cursors.Arrow

        If e.Button = Windows.Forms.MouseButtons.Middle Then
            'button pressed, pan view
            PictureBoxProspect.Cursor = CustomCursors.CursorHand
            ' Adds the pointer's movement since the last event and then moves the origin to the
            ' pointer, so each event pans only by its own step: from 100 to 112 pans by 12.
            ProspectPanX += e.X - ProspectPanOriginX
            PanY += e.Y - ProspectPanOriginY
            ProspectPanOriginX = e.X
            ProspectPanOriginY = e.Y
            refreshPB()
        End If

        Dim p1 As PointF() = {New Point(e.X, e.Y)}

        If Not ProspectInvTransform Is Nothing Then
            ProspectInvTransform.TransformPoints(p1)
        End If

        ' Clears every button highlight first, so only the button under the pointer stays lit
        ' after the tests below.
        For Each S As SectionCut In SectionCuts
            If S.bRemove IsNot Nothing Then S.bRemove.Highlighted = False
            If S.bArchive IsNot Nothing Then S.bArchive.Highlighted = False
            If S.bUnarchive IsNot Nothing Then S.bUnarchive.Highlighted = False
        Next
        If Not SectionCut Is Nothing Then
            If SectionCut.bRemove IsNot Nothing Then SectionCut.bRemove.Highlighted = False
            If SectionCut.bArchive IsNot Nothing Then SectionCut.bArchive.Highlighted = False
            If SectionCut.bUnarchive IsNot Nothing Then SectionCut.bUnarchive.Highlighted = False
        End If


        For IndexSectionCut As Integer = SectionCuts.Count - 1 To 0 Step -1
            Dim S As SectionCut = SectionCuts(IndexSectionCut)
            If S.bRemove IsNot Nothing AndAlso S.bRemove.PointOn(p1(0)) Then
                S.bRemove.Highlighted = True
                GoTo dorefresh
            ElseIf S.bUnarchive IsNot Nothing AndAlso S.bUnarchive.PointOn(p1(0)) Then
                S.bUnarchive.Highlighted = True
                GoTo dorefresh
            End If
        Next

        ' When no button is under the pointer, control goes to the bar highlight and cut drag
        ' logic at nodorefresh.
        If SectionCut Is Nothing Then GoTo nodorefresh

        With SectionCut
            If .bRemove IsNot Nothing AndAlso .bRemove.PointOn(p1(0)) Then
                .bRemove.Highlighted = True
            ElseIf .bArchive IsNot Nothing AndAlso .bArchive.PointOn(p1(0)) Then
                .bArchive.Highlighted = True
            Else
                GoTo nodorefresh
            End If
        End With
dorefresh:
        PictureBoxProspect.Cursor = Cursors.Arrow

        refreshPB()
        GoTo nohighlight
nodorefresh:
        Dim highlightChanged As Boolean = False
        Dim Sprev, Si As SectionCut
        Sprev = Nothing
        Si = Nothing

        If Not SectionCuts Is Nothing AndAlso SectionCuts.Count > 0 AndAlso Not ProspectInvTransform Is Nothing Then

            ' Remembers which archived cut was highlighted, clears all, then highlights the first
            ' whose bar, widened by tolSectionCutSnap above and below, contains the pointer's
            ' height. Holding Shift turns this off. The views are repainted only when the
            ' highlighted cut changes.
            For Each S As SectionCut In SectionCuts
                If S.Highlight Then
                    Sprev = S
                End If
                S.Highlight = False
            Next


            For Each S As SectionCut In SectionCuts

                If Not My.Computer.Keyboard.ShiftKeyDown AndAlso (S.BarPosition.Y - tolSectionCutSnap <= p1(0).Y And S.BarPosition.Y + S.BarPosition.Height + tolSectionCutSnap >= p1(0).Y) Then
                    PictureBoxProspect.Cursor = Cursors.Hand
                    S.Highlight = True
                    Si = S
                    GoTo highLighted
                End If


            Next
highLighted:
            If Sprev IsNot Si Then highlightChanged = True
            If highlightChanged Then refreshPB()

        End If

        MouseOnSectionCut = False


        If Not SectionCut Is Nothing And Not ProspectInvTransform Is Nothing Then
            ' Within 15 model units of the current cut's level the cursor shows whether the cut
            ' can be moved: a vertical move cursor for an unsaved cut (ID 0), a "no" cursor for an
            ' archived one.
            If Abs(p1(0).Y - SectionCut.Level) < 15 Then
                If SectionCut.ID = 0 Then
                    PictureBoxProspect.Cursor = Cursors.NoMoveVert
                Else
                    PictureBoxProspect.Cursor = Cursors.No
                End If
                MouseOnSectionCut = True
            End If

            ' An archived cut is never moved: the user is told so and the drag is cancelled. An
            ' unsaved cut follows the pointer and its blocks are rebuilt on each move.
            If SectionCutCatched Then
                If SectionCut.ID > 0 Then
                    ShowMessage.ShowMsg(Language.GetFromDictionary("frmStressChecker", "frmStressChecker_Msg004"), MsgBoxStyle.Information, "3DMacro")
                    SectionCutCatched = False
                Else
                    SectionCut.Level = p1(0).Y
                    UpdateSectionCut(True)
                End If
            End If

        End If

        If Not SectionCut Is Nothing AndAlso Not ProspectInvTransform Is Nothing Then
            If Not SectionCut.Blocks Is Nothing Then
                For Each s As SectionCutBlock In SectionCut.Blocks
                    If s.BarPosition.Contains(p1(0)) Then
                        PictureBoxProspect.Cursor = Cursors.Hand
                    End If
                Next
            End If
        End If

nohighlight:
        refreshPB()
        SuspendMouseMove = False
    End Sub

    ''' <summary>
    ''' In the section view a left press catches the cut only when MouseOnSectionCut was set by this
    ''' view's own MouseMove.
    ''' </summary>
    Private Sub PictureBoxSection_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBoxSection.MouseDown

        If e.Button = Windows.Forms.MouseButtons.Middle Then
            'button pressed, pan view
            PictureBoxSection.Cursor = CustomCursors.CursorHand
            SectionPanOriginX = e.X
            SectionPanOriginY = e.Y
        ElseIf e.Button = Windows.Forms.MouseButtons.Left And MouseOnSectionCut Then
            SectionCutCatched = True
        End If

    End Sub


    ''' <summary>
    ''' Pans with the middle button, drags the current cut while it is caught, and highlights the
    ''' first kinematics vector under the pointer.
    ''' </summary>
    Private Sub PictureBoxSection_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBoxSection.MouseMove

        PictureBoxSection.Cursor = Cursors.Arrow

        If e.Button = Windows.Forms.MouseButtons.Middle Then
            'button pressed, pan view
            PictureBoxSection.Cursor = CustomCursors.CursorHand
            ' Vertical panning changes PanY, which the prospect view shares, so both views scroll
            ' together.
            SectionPanX += e.X - SectionPanOriginX
            PanY += e.Y - SectionPanOriginY

            SectionPanOriginX = e.X
            SectionPanOriginY = e.Y

            refreshPB()
        End If

        If Not SectionInvTransform Is Nothing Then

            Dim p1 As PointF() = {New Point(e.X, e.Y)}

            SectionInvTransform.TransformPoints(p1)

            MouseOnSectionCut = False


            If Not SectionCut Is Nothing And Not SectionInvTransform Is Nothing Then
                If Abs(p1(0).Y - SectionCut.Level) < 15 Then
                    PictureBoxSection.Cursor = Cursors.HSplit
                    MouseOnSectionCut = True
                End If

                If SectionCutCatched Then
                    SectionCut.Level = p1(0).Y
                    UpdateSectionCut(True)
                End If
            End If

            If Not CurrentSectionCutBlock Is Nothing Then

                If Not CurrentSectionCutBlock.Kinematics Is Nothing Then
                    If Not CurrentSectionCutBlock.Kinematics.vInfo Is Nothing Then
                        For Each V As VectorInfo In CurrentSectionCutBlock.Kinematics.vInfo
                            V.Highlight = False
                        Next
                        ToolTip1.Hide(Me)

                        For Each V As VectorInfo In CurrentSectionCutBlock.Kinematics.vInfo
                            ' IsAlignedWith is called with a tolerance of 5 and must return 1;
                            ' only the first matching vector is highlighted, and the tooltip is
                            ' hidden on every move.
                            If UtilBase.IsAlignedWith(New Vector2F(p1(0).X, p1(0).Y, 0, False), V.PointTail, V.PointArrow, 5) = 1 Then
                                V.Highlight = True
                                Exit For
                            End If
                        Next
                    End If

                End If
            End If

            refreshPB()

        End If

    End Sub

    ''' <summary>
    ''' Zooms by 1.5 in or 1/1.5 out around the pointer. ScaleFactor only grows while below 14 and
    ''' only shrinks while above 0.05.
    ''' </summary>
    Private Sub ProspectViewMouseWheel(x As Single, y As Single, delta As Integer)
        Dim zoomArea As Single
        If delta > 0 Then
            zoomArea = 1.5
        Else
            zoomArea = 1.0 / 1.5
        End If

        If delta > 0 AndAlso ScaleFactor < 14 Then
            ScaleFactor *= zoomArea
        ElseIf delta < 0 AndAlso ScaleFactor > 0.05 Then
            ScaleFactor *= zoomArea
        End If

        Dim tx As Single = ProspectPanX
        Dim ty As Single = PanY

        ' Moving the pan by (pointer − pan)(zoom − 1) keeps the model point under the pointer
        ' fixed. With pan 100, pointer 400 and zoom 1.5, dx = 150 and the pan becomes −50, so that
        ' point is drawn at −50 + 300 × 1.5 = 400 again.
        Dim dx As Single = (x - tx) * (zoomArea - 1)
        Dim dy As Single = (y - ty) * (zoomArea - 1)

        ProspectPanX -= dx
        PanY -= dy

        ' Centres the section cut view's range ySecMin..ySecMax vertically at the new scale.
        SectionCutPanY = ySecMax * ScaleFactor + (PictureBoxSectionCut.ClientRectangle.Height - (ySecMax - ySecMin) * ScaleFactor) * 0.5

        refreshPB()


    End Sub

    ''' <summary>
    ''' Same zoom about the pointer as the prospect view, but with no scale limits, and it moves
    ''' SectionPanX and the shared PanY.
    ''' </summary>
    Private Sub SectionViewMouseWheel(x As Single, y As Single, delta As Integer)

        Dim zoomArea As Single
        If delta > 0 Then
            zoomArea = 1.5
        Else
            zoomArea = 1.0 / 1.5
        End If

        ScaleFactor *= zoomArea
        Dim dx As Single = (x - SectionPanX) * (zoomArea - 1)
        Dim dy As Single = (y - PanY) * (zoomArea - 1)

        SectionPanX -= dx
        PanY -= dy

        SectionCutPanY = ySecMax * ScaleFactor + (PictureBoxSectionCut.ClientRectangle.Height - (ySecMax - ySecMin) * ScaleFactor) * 0.5

        refreshPB()

    End Sub

    ''' <summary>
    ''' Zooms about the pointer using ProspectPanX, so the prospect view shifts sideways with it,
    ''' and SectionCutPanY.
    ''' </summary>
    Private Sub SectionCutViewMouseWheel(x As Single, y As Single, delta As Integer)
        Dim zoomArea As Single
        If delta > 0 Then
            zoomArea = 1.5
        Else
            zoomArea = 1.0 / 1.5
        End If

        ScaleFactor *= zoomArea
        Dim dx As Single = (x - ProspectPanX) * (zoomArea - 1)
        Dim dy As Single = (y - SectionCutPanY) * (zoomArea - 1)

        ProspectPanX -= dx
        SectionCutPanY -= dy

        refreshPB()
    End Sub

    ''' <summary>
    ''' Vertical range of the section cut view, set by ZoomAll and used to centre that view after
    ''' zooming.
    ''' </summary>
    Dim ySecMin, ySecMax As Single

    ''' <summary>
    ''' Picks one ScaleFactor that fits the strip into the prospect view and the cut range into the
    ''' section cut view, then centres each view. The range defaults to −100..100 when there is no
    ''' current cut.
    ''' </summary>
    Public Sub ZoomAll()
        ySecMin = -100
        ySecMax = 100

        Dim defined = True
        Dim UminX, UminY, UmaxX, UmaxY As Single
        Dim deltax, deltay, deltay2 As Single
        Dim fac1, fac3, fac2 As Single

        If Not SectionCut Is Nothing Then

            ' The cut range comes from corners 0 and 2 of the SectionCutPoints of all wall panels,
            ' seeded from the first panel.
            For Each p As StressCheckerPanel In Panels
                If defined Then
                    ySecMin = p.SectionCutPoints(0).Y
                    ySecMax = p.SectionCutPoints(0).Y
                    defined = False
                End If
                If p.SectionCutPoints(0).Y < ySecMin Then
                    ySecMin = p.SectionCutPoints(0).Y
                End If
                If p.SectionCutPoints(2).Y < ySecMin Then
                    ySecMin = p.SectionCutPoints(2).Y
                End If
                If p.SectionCutPoints(0).Y > ySecMax Then
                    ySecMax = p.SectionCutPoints(0).Y
                End If
                If p.SectionCutPoints(2).Y > ySecMax Then
                    ySecMax = p.SectionCutPoints(2).Y
                End If

            Next
        End If

        deltay2 = ySecMax - ySecMin

        defined = True

        ' Only UminX and UmaxX are seeded from the first strip panel. UminY and UmaxY start at 0,
        ' so the vertical extent always includes Y = 0.
        For Each p As StressCheckerPanel In StripPanels
            If defined Then
                UminX = p.WallPoints(0).X
                UmaxX = p.WallPoints(0).X
                defined = False
            End If
            If p.WallPoints(0).X < UminX Then
                UminX = p.WallPoints(0).X
            End If
            If p.WallPoints(2).X < UminX Then
                UminX = p.WallPoints(2).X
            End If
            If p.WallPoints(0).X > UmaxX Then
                UmaxX = p.WallPoints(0).X
            End If
            If p.WallPoints(2).X > UmaxX Then
                UmaxX = p.WallPoints(2).X
            End If

            If p.WallPoints(0).Y < UminY Then
                UminY = p.WallPoints(0).Y
            End If
            If p.WallPoints(2).Y < UminY Then
                UminY = p.WallPoints(2).Y
            End If

            If p.WallPoints(0).Y > UmaxY Then
                UmaxY = p.WallPoints(0).Y
            End If
            If p.WallPoints(2).Y > UmaxY Then
                UmaxY = p.WallPoints(2).Y
            End If

        Next

        deltax = UmaxX - UminX
        deltay = UmaxY - UminY

        ' Extents under 50 are raised to 50, so a tiny or empty strip does not produce a huge
        ' scale.
        If deltax < 50 Then
            deltax = 50
        End If
        If deltay < 50 Then
            deltay = 50
        End If

        ' Each factor fits an extent into 90 % of its view, with the bar column taken off the
        ' prospect width. With width 950 and extent 400 that gives 1.8, height 600 over 500 gives
        ' 1.08, and 200 over 100 gives 1.8, so ScaleFactor = 1.08.
        fac1 = (PictureBoxProspect.ClientRectangle.Width - SectionCutBarWidth) / deltax * 0.9
        fac3 = PictureBoxProspect.ClientRectangle.Height / deltay * 0.9

        fac2 = PictureBoxSectionCut.ClientRectangle.Height / deltay2 * 0.9

        ScaleFactor = UtilBase.Min(fac1, fac3, fac2)

        ' Puts the strip's left edge after the bar column, centred in the remaining width. PanY
        ' starts from UmaxY because the Y axis is flipped, so the top of the strip maps to the top
        ' margin.
        ProspectPanX = -UminX * ScaleFactor + SectionCutBarWidth + (PictureBoxProspect.ClientRectangle.Width - SectionCutBarWidth - deltax * ScaleFactor) * 0.5
        PanY = UmaxY * ScaleFactor + (PictureBoxProspect.ClientRectangle.Height - deltay * ScaleFactor) * 0.5

        SectionPanX = -ySecMin * ScaleFactor + (PictureBoxSection.ClientRectangle.Width - deltay2 * ScaleFactor) * 0.5

        SectionCutPanY = ySecMax * ScaleFactor + (PictureBoxSectionCut.ClientRectangle.Height - deltay2 * ScaleFactor) * 0.5

        refreshPB()

    End Sub
    ''' <summary>
    ''' Draws storey bands, the ground, the current block's kinematics and mean plane, the shaded
    ''' current cut and the moment diagram in model coordinates with Y upward.
    ''' </summary>
    Private Sub PictureBoxSection_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBoxSection.Paint
        e.Graphics.ResetTransform()
        e.Graphics.TranslateTransform(SectionPanX, PanY)
        e.Graphics.ScaleTransform(ScaleFactor, -ScaleFactor)

        e.Graphics.Clear(Color.White)

        ' Stores the inverse of the paint transform for the section view's mouse handlers.
        SectionInvTransform = e.Graphics.Transform.Clone
        SectionInvTransform.Invert()

        ' Visible model window: x0 is the left edge and y0 the top, for example PanY 500 and scale
        ' 2 give y0 = 250; y is the bottom edge, y0 − h0.
        Dim x0 = -SectionPanX / ScaleFactor
        Dim w0 = PictureBoxSection.Width / ScaleFactor
        Dim y0 = PanY / ScaleFactor
        Dim h0 = PictureBoxSection.Height / ScaleFactor

        Dim x As Single = x0 + w0
        Dim y As Single = y0 - h0

        'Background piani
        Try


            Dim y00 As Single = model.BaseLevel
            Dim IsAlone As Boolean
            ' Shading alternates per level from base level upward, starting with light gray
            ' because IsAlone starts False.
            For i As Integer = 0 To model.Levels.Count - 1
                If IsAlone Then
                    e.Graphics.FillRectangle(New SolidBrush(Color.FromArgb(50, Color.Gray)), -200.0F, y00, 400.0F, model.Levels(i).Level)
                Else
                    e.Graphics.FillRectangle(New SolidBrush(Color.FromArgb(50, Color.LightGray)), -200.0F, y00, 400.0F, model.Levels(i).Level)
                End If
                y00 = model.Levels(i).Level
                IsAlone = Not IsAlone
            Next


            ' Ground fill from the bottom of the view up to Y = 0; with y = −100 the height −y is
            ' 100.
            e.Graphics.FillRectangle(New SolidBrush(Color.FromArgb(100, Color.SaddleBrown)), x0, y, x - x0, -y)
            If Not CurrentSectionCutBlock Is Nothing Then
                If Not CurrentSectionCutBlock.Kinematics Is Nothing Then

                    ' Tooltip anchor is the mouse position offset by (50, −5); ForceScale scales
                    ' the drawn forces.
                    CurrentSectionCutBlock.Kinematics.Draw(e.Graphics, 0.0, 1.0, 0.0, 0.0, -1, False, ShowForcePosition, False, System.Drawing.Point.Add(Control.MousePosition, New Size(50, -5)), ForceScale)
                End If
            End If

            If Not CurrentSectionCutBlock Is Nothing Then
                UtilDrawing.Adopt(Pen, AveragePlanePen, AveragePlanePenRW, ScaleFactor)
                e.Graphics.DrawLine(Pen, CurrentSectionCutBlock.x0Transv, y, CurrentSectionCutBlock.x0Transv, y0)
            End If

            If Not SectionCut Is Nothing Then
                UtilDrawing.Adopt(Pen, SectionCutPen, SectionCutPenRW, ScaleFactor)
                ' Shades from the bottom of the view up to the cut level and draws the cut line
                ' across the whole width.
                e.Graphics.FillRectangle(SectionCutBrush, x0, y, w0, -y + SectionCut.Level)
                e.Graphics.DrawLine(Pen, x0, SectionCut.Level, x, SectionCut.Level)
            End If

            'diagramma
            If Not Diagram Is Nothing Then
                Diagram.Draw(e.Graphics, diagramPen, diagramBrush, diagramBrush, 0)
            End If

        Catch ex As Exception
            Logger.Log(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Handles mouse up in both prospect and section views: ends a drag, may snap to an archived
    ''' cut, re-checks the dragged cut and keeps the same block selected by ID. Runs on every
    ''' release, so it always refreshes the details form, the views and the diagram.
    ''' </summary>
    Private Sub PictureBoxProspect_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBoxProspect.MouseUp, PictureBoxSection.MouseUp
        Dim catched As Boolean
        catched = SectionCutCatched
        SectionCutCatched = False
        ' The current block's ID is read before anything changes, because the dragged cut's blocks
        ' may have been rebuilt and are found again by ID.
        Dim ID As Integer
        If Not CurrentSectionCutBlock Is Nothing Then
            ID = CurrentSectionCutBlock.ID
        Else
            ID = 0
        End If

        If Not My.Computer.Keyboard.ShiftKeyDown Then
            ' After a drag without Shift, releasing within tolSectionCutSnap of an archived bar
            ' makes that archived cut current in place of the dragged one.
            If catched AndAlso Not SectionCut Is Nothing AndAlso Not SectionCuts Is Nothing AndAlso SectionCuts.Count > 0 Then
                Dim p1 As PointF() = {New Point(e.X, e.Y)}

                ProspectInvTransform.TransformPoints(p1)

                For Each S As SectionCut In SectionCuts
                    If S.BarPosition.Y - tolSectionCutSnap <= p1(0).Y And S.BarPosition.Y + S.BarPosition.Height + tolSectionCutSnap >= p1(0).Y Then
                        SectionCut = S
                        refreshPB()
                        Exit For
                    End If
                Next
            End If

        End If
        ' Blocks are only checked again after a drag, since a moved cut has new geometry.
        If catched And Not SectionCut Is Nothing Then
            For Each B As SectionCutBlock In SectionCut.Blocks
                B.DoCheck()
            Next
        End If

        If Not SectionCut Is Nothing AndAlso Not SectionCut.Blocks Is Nothing Then
            For Each s As SectionCutBlock In SectionCut.Blocks
                If s.ID = ID Then
                    For Each p As SectionCutBlock In SectionCut.Blocks
                        p.Selected = False
                    Next
                    CurrentSectionCutBlock = s
                    s.Selected = True
                End If
            Next
        End If

        ShowCurrentBlockCheck()

        refreshPB()
        UpdateDiagram()

    End Sub

    ''' <summary>
    ''' Draws the elevation in layers, each over the previous one: ground, archived cut lines,
    ''' background elements, strip panels, cut panels and the current block's panels, point loads,
    ''' forces, block arrows, mean plane lines, the bar column and the current cut's shading and
    ''' bars.
    ''' </summary>
    Private Sub PictureBoxProspect_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBoxProspect.Paint


        e.Graphics.ResetTransform()
        e.Graphics.TranslateTransform(ProspectPanX, PanY)
        e.Graphics.ScaleTransform(ScaleFactor, -ScaleFactor)

        e.Graphics.Clear(Color.BlanchedAlmond)

        ' Stores the inverse transform that the prospect and section cut mouse handlers use to map
        ' pixels to model coordinates.
        ProspectInvTransform = e.Graphics.Transform.Clone
        ProspectInvTransform.Invert()

        Dim currentWall = Me.Wall

        Dim x0 = -ProspectPanX / ScaleFactor
        Dim w0 = PictureBoxProspect.Width / ScaleFactor
        Dim y0 = PanY / ScaleFactor
        Dim h0 = PictureBoxProspect.Height / ScaleFactor

        Dim x As Single = x0 + w0
        Dim y As Single = y0 - h0

        Try

            e.Graphics.FillRectangle(New SolidBrush(Color.FromArgb(100, Color.SaddleBrown)), x0, y, x - x0, -y)
            UtilDrawing.Adopt(Pen, StdPen, StdPenRW, ScaleFactor)

            If Not SectionCuts Is Nothing Then
                For Each S As SectionCut In SectionCuts
                    e.Graphics.DrawLine(Pens.Gray, x0 + SectionCutBarWidth / ScaleFactor, S.Level, x, S.Level)
                Next
            End If

            'Disegno Panelli

            For Each p As StressCheckerPanel In Panels
                p.DrawProspect(e.Graphics, Brushes.LightGray, Pen)
            Next

            For Each p As StressCheckerPanel In StripPanels
                p.DrawProspect(e.Graphics, BrushProspect, Pen)
            Next

            For Each b As StressCheckerBody In Bodies
                b.DrawProspect(e.Graphics, Brushes.LightGray, Pen)
            Next

            ' A current cut that crosses no elements is dropped here, so the code below and the
            ' other views see Nothing.
            If Not SectionCut Is Nothing AndAlso SectionCut.IsEmpty Then

                SectionCut = Nothing
            End If

            If Not SectionCut Is Nothing Then

                If Not SectionCut.Panels Is Nothing Then
                    For Each p As StressCheckerPanel In SectionCut.Panels
                        p.DrawProspect(e.Graphics, BrushProspectCut, Pen)
                    Next
                End If

                If Not CurrentSectionCutBlock Is Nothing Then

                    If Not CurrentSectionCutBlock.Panels Is Nothing Then
                        For Each p As StressCheckerPanel In CurrentSectionCutBlock.Panels
                            p.DrawProspect(e.Graphics, BrushProspectCutCurrent, Pen)
                        Next
                    End If

                End If

            End If


            For Each pointLoad As TDBPointLoad In Wall.PointLoads
                pointLoad.Draw(e.Graphics, True)
            Next


            'Disegno sollecitazioni sollecitazioni agli elementi
            Dim PadForcescale As Single = 5.0 'ha priorita sullo scaleFactor
            Dim PadForcescale0 As Single = 10.0

            Dim pos As Single
            Dim panelItem As Panel

            If ShowForceOnElements Then

                For Each sp As StressCheckerPanel In StripPanels
                    panelItem = sp.Panel
                    If sp.LowerForce <> 0 Then
                        ' Divides by ScaleFactor so the arrow keeps a constant size on screen: a
                        ' force of 100 at scale 2 gives 25 model units, which is 50 pixels.
                        pos = Abs(sp.LowerForce) * PadForcescale / PadForcescale0 / ScaleFactor
                        UtilDrawing.DrawArrow(e.Graphics, New Vector2F(sp.LowerForcePosition, panelItem.GetLowerZ - pos, 0, False), New Vector2F(sp.LowerForcePosition, panelItem.GetLowerZ, 0, False), 0.3, -0.3, -0.1, Brushes.Green, Pens.White)
                        ' The label is drawn with a local translation and a Y flip so the text is
                        ' not mirrored, and the saved matrix is put back afterwards.
                        Dim matrix0 As Drawing2D.Matrix = e.Graphics.Transform.Clone
                        e.Graphics.TranslateTransform(sp.LowerForcePosition, panelItem.GetLowerZ - pos * 0.5)
                        e.Graphics.ScaleTransform(1, -1)
                        e.Graphics.DrawString(sp.LowerForce, Me.Font, Brushes.Black, New PointF(0, 0))
                        e.Graphics.Transform = matrix0
                    End If
                    If sp.UpperForce <> 0 Then
                        pos = Abs(sp.UpperForce) * PadForcescale / PadForcescale0 / ScaleFactor
                        UtilDrawing.DrawArrow(e.Graphics, New Vector2F(sp.UpperForcePosition, panelItem.GetLowerZ + panelItem.GetH + pos, 0, False), New Vector2F(sp.UpperForcePosition, panelItem.GetLowerZ + panelItem.GetH, 0, False), 0.3, -0.3, -0.1, Brushes.Blue, Pens.White)
                        Dim matrix0 As Drawing2D.Matrix = e.Graphics.Transform.Clone
                        e.Graphics.TranslateTransform(sp.UpperForcePosition, panelItem.GetLowerZ + panelItem.GetH + 0.5 * pos)
                        e.Graphics.ScaleTransform(1, -1)
                        e.Graphics.DrawString(sp.UpperForce, Me.Font, Brushes.Black, New PointF(0, 0))
                        e.Graphics.Transform = matrix0
                    End If
                Next
            End If

            For Each sp As StressCheckerPanel In StripPanels
                sp.DrawProspectForces(e.Graphics)
            Next

            For Each b As StressCheckerBody In StripBodies
                b.DrawProspectForces(e.Graphics)
            Next

            Dim block As SectionCutBlock

            If Not SectionCut Is Nothing Then


                ' Block arrows use the force value itself as their length in model units; lengths
                ' above 1e6 are drawn as 100, and arrows start 18 units above the cut level.
                PadForcescale = 1.0
                PadForcescale0 = 1.0
                If Not SectionCut.Blocks Is Nothing Then

                    For Each block In SectionCut.Blocks
                        If Not block.ProspectUpperForce = 0 Then
                            pos = Abs(block.ProspectUpperForce) * PadForcescale / PadForcescale0
                            If pos > 1000000.0 Then pos = 100
                            UtilDrawing.DrawArrow(e.Graphics, New Vector2F(block.ProspectUpperForcePosition, SectionCut.Level + pos + 18, 0, False), New Vector2F(block.ProspectUpperForcePosition, SectionCut.Level + 18, 0, False), 0.3, -0.3, -0.1, Brushes.Orange, Pens.White)
                        End If

                    Next

                End If

            End If

            If Not SectionCut Is Nothing AndAlso Not SectionCut.Blocks Is Nothing Then

                UtilDrawing.Adopt(Pen, AveragePlanePen, AveragePlanePenRW, ScaleFactor)
                For Each block In SectionCut.Blocks
                    If Not block.ProspectUpperForce = 0 Then
                        ' Mean plane lines are drawn only for blocks with a non-zero upper force.
                        e.Graphics.DrawLine(Pen, block.x0Long, y, block.x0Long, y0)
                    End If

                Next

            End If

            ' The bar column is SectionCutBarWidth pixels wide at any zoom, because the width is
            ' divided by ScaleFactor.
            e.Graphics.FillRectangle(Brushes.Wheat, x0, y, SectionCutBarWidth / ScaleFactor, y0 - y)
            e.Graphics.DrawLine(Pens.LightSalmon, x0 + SectionCutBarWidth / ScaleFactor, y, x0 + SectionCutBarWidth / ScaleFactor, y0)

            If Not SectionCuts Is Nothing Then

                For Each S As SectionCut In SectionCuts

                    If S.IsEmpty Then
                        S = Nothing
                        Continue For
                    Else
                        S.DrawBar(e.Graphics, -ProspectPanX / ScaleFactor, True, SectionCutBarWidth / ScaleFactor, ScaleFactor)
                    End If
                Next

            End If

            If Not SectionCut Is Nothing Then

                UtilDrawing.Adopt(Pen, SectionCutPen, SectionCutPenRW, ScaleFactor)
                ' Shades below the current cut down to the bottom of the view but not below the
                ' model base level.
                e.Graphics.FillRectangle(SectionCutBrush, x0 + SectionCutBarWidth / ScaleFactor, UtilBase.Max(y, model.BaseLevel), w0 - SectionCutBarWidth / ScaleFactor, -UtilBase.Max(y, model.BaseLevel) + SectionCut.Level)
                e.Graphics.DrawLine(Pen, x0 + SectionCutBarWidth / ScaleFactor, SectionCut.Level, x, SectionCut.Level)

                ' Also shades above the cut outside the current block's
                ' CheckStripX0..CheckStripX1, so only the strip under check stays clear.
                If Not CurrentSectionCutBlock Is Nothing Then
                    e.Graphics.FillRectangle(SectionCutBrush, x0 + SectionCutBarWidth / ScaleFactor, SectionCut.Level, CurrentSectionCutBlock.CheckStripX0 - (x0 + SectionCutBarWidth / ScaleFactor), y0 - SectionCut.Level)
                    e.Graphics.FillRectangle(SectionCutBrush, UtilBase.Max(x0 + SectionCutBarWidth / ScaleFactor, CurrentSectionCutBlock.CheckStripX1), SectionCut.Level, x - UtilBase.Max(x0 + SectionCutBarWidth / ScaleFactor, CurrentSectionCutBlock.CheckStripX1), y0 - SectionCut.Level)
                End If

                SectionCut.DrawBar(e.Graphics, x0, False, SectionCutBarWidth / ScaleFactor, ScaleFactor)
                If Not SectionCut.Blocks Is Nothing Then
                    For Each block In SectionCut.Blocks
                        block.DrawBar(e.Graphics, ScaleFactor)
                    Next
                End If

                If Not CurrentSectionCutBlock Is Nothing Then
                    CurrentSectionCutBlock.DrawBar(e.Graphics, ScaleFactor)
                End If

            End If

        Catch ex As Exception
            Logger.Log(ex)
        End Try

    End Sub

    ''' <summary>
    ''' A left click selects the first block that has a panel whose cut span contains the clicked X,
    ''' with either corner order accepted. ProspectInvTransform gives the right X because this view
    ''' shares ProspectPanX and ScaleFactor with the prospect; its Y is not used.
    ''' </summary>
    Private Sub PictureBoxSectionCut_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBoxSectionCut.MouseDown
        If e.Button = MouseButtons.Middle Then
            'button pressed, pan view
            PictureBoxProspect.Cursor = CustomCursors.CursorHand
            SectionCutPanOriginX = e.X
            SectionCutPanOriginY = e.Y
        ElseIf e.Button = Windows.Forms.MouseButtons.Left AndAlso Not SectionCut Is Nothing AndAlso SectionCut.Blocks IsNot Nothing Then

            Dim p1 As PointF() = {New Point(e.X, e.Y)}
            ProspectInvTransform.TransformPoints(p1)
            Dim X1 As Single = p1(0).X

            For Each block As SectionCutBlock In Me.SectionCut.Blocks
                For Each p As StressCheckerPanel In block.Panels
                    If X1 >= p.SectionCutPoints(0).X And X1 <= p.SectionCutPoints(2).X OrElse X1 <= p.SectionCutPoints(0).X And X1 >= p.SectionCutPoints(2).X Then
                        For Each b As SectionCutBlock In SectionCut.Blocks
                            b.Selected = False
                        Next
                        block.Selected = True
                        CurrentSectionCutBlock = block
                        ShowCurrentBlockCheck()
                        refreshPB()
                        Exit Sub

                    End If
                Next

            Next

        End If
    End Sub
    ''' <summary>
    ''' Middle drag pans this view vertically and the shared horizontal offset, so the prospect view
    ''' moves sideways too.
    ''' </summary>
    Private Sub PictureBoxSectionCut_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBoxSectionCut.MouseMove

        PictureBoxSectionCut.Cursor = Cursors.Arrow

        If e.Button = System.Windows.Forms.MouseButtons.Middle Then
            'button pressed, pan view
            PictureBoxSectionCut.Cursor = CustomCursors.CursorHand
            ProspectPanX += e.X - SectionCutPanOriginX
            SectionCutPanY += e.Y - SectionCutPanOriginY

            SectionCutPanOriginX = e.X
            SectionCutPanOriginY = e.Y

            refreshPB()
        End If

    End Sub
    ''' <summary>
    ''' Draws the current cut's blocks, the admissible eccentricity rectangle and the force axes;
    ''' the view is cleared to gray when there is no cut.
    ''' </summary>
    Private Sub PictureBoxSectionCut_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBoxSectionCut.Paint
        Try

            e.Graphics.ResetTransform()
            e.Graphics.TranslateTransform(ProspectPanX, SectionCutPanY)
            e.Graphics.ScaleTransform(ScaleFactor, -ScaleFactor)

            If SectionCut Is Nothing Then
                e.Graphics.Clear(Color.Gray)
                Exit Sub
            End If

            e.Graphics.Clear(Color.White)

            Dim currentWall = Me.Wall

            If Not SectionCut.Blocks Is Nothing Then
                For Each block As SectionCutBlock In SectionCut.Blocks
                    block.Draw(e.Graphics)
                Next
            End If

            If Not CurrentSectionCutBlock Is Nothing AndAlso Not SectionCut.Blocks Is Nothing AndAlso Not CurrentSectionCutBlock.Checker Is Nothing Then
                Dim Xlong = CurrentSectionCutBlock.Checker.GetAdmissibleELong
                Dim Xtrans = CurrentSectionCutBlock.Checker.GetAdmissibleETransv
                ' The rectangle is centred on (x0Long, x0Transv) with half sides
                ' GetAdmissibleELong and GetAdmissibleETransv; with 10 and 5 around (200, 0) it
                ' covers 190..210 by −5..5.
                e.Graphics.FillRectangle(New SolidBrush(Color.FromArgb(100, Color.White)), CurrentSectionCutBlock.x0Long - Xlong, CurrentSectionCutBlock.x0Transv - Xtrans, 2 * Xlong, 2 * Xtrans)
            End If

            If Not SectionCut Is Nothing AndAlso Not SectionCut.Blocks Is Nothing Then
                For Each block As SectionCutBlock In SectionCut.Blocks
                    If Not block.ProspectUpperForce = 0 Then
                        e.Graphics.DrawLine(Pens.Black, block.x0Long, -1000, block.x0Long, +1000)
                        e.Graphics.DrawLine(Pens.Black, -1000, block.x0Transv, +1000, block.x0Transv)

                    End If
                Next
            End If



            If Not CurrentSectionCutBlock Is Nothing Then
                e.Graphics.DrawLine(Pens.DarkOrange, CurrentSectionCutBlock.ProspectUpperForcePosition, -1000, CurrentSectionCutBlock.ProspectUpperForcePosition, +1000)

                If Not CurrentSectionCutBlock.Checker Is Nothing Then
                    ' The orange lines mark the current block's upper force position and its
                    ' transverse position x0Transv + eTransv.
                    e.Graphics.DrawLine(Pens.DarkOrange, -1000, CurrentSectionCutBlock.x0Transv + CurrentSectionCutBlock.Checker.eTransv, +1000, CurrentSectionCutBlock.x0Transv + CurrentSectionCutBlock.Checker.eTransv)
                End If

            End If


        Catch ex As Exception
            Logger.Log(ex)
        End Try

    End Sub
    Public Sub RetrieveForces()
        RetrieveForcesPanels(StripPanels)
        RetrieveForcesBodies(StripBodies)

    End Sub
    ''' <summary>
    ''' For each panel, sums spring forces on its lower and upper interfaces at step nStep and finds
    ''' where each resultant acts along the wall. The upper sum starts from the floor load placed at
    ''' the panel's mean X. Any point load is combined over the load combination into AppliedForceX
    ''' and AppliedForceZ.
    ''' </summary>
    Public Sub RetrieveForcesPanels(Strip As StressCheckerPanelCollection)

        Dim FLower As Single
        Dim FUpper As Single
        Dim FL As Single
        Dim MLower, MUpper As Single
        Dim n As Integer
        Dim LoadFactor As Single
        Dim pos As Vector2F

        For Each sp As StressCheckerPanel In Strip

            FLower = 0
            MLower = 0

            FUpper = sp.FloorDownload
            MUpper = FUpper * sp.GetMeanX

            If Not sp.Panel.AppliedForcesSource Is Nothing Then
                sp.AppliedForceLevel = sp.Panel.AppliedForcesSource.p0.y
                LoadFactor = 0
                ' LoadFactor adds each condition's point load value times the item coefficient. Z
                ' takes the negated Y of the load direction.
                For Each item As LoadCombinationItem In aus.LoadCombination.Items
                    n = model.Finder.FindLoadConditionIndex(item.Condition)
                    LoadFactor += CType(sp.Panel.AppliedForcesSource.Format, LoadPoint).GetCondition(n, aus.LoadCombination.CombinationType, aus.LoadCombination.MainCondition, item.Favourable) * item.Coefficient
                Next
                sp.AppliedForceX = LoadFactor * sp.Panel.AppliedForcesSource.Dir.x
                sp.AppliedForceZ = -LoadFactor * sp.Panel.AppliedForcesSource.Dir.y
            Else
                sp.AppliedForceLevel = 0.0
                sp.AppliedForceX = 0
                sp.AppliedForceZ = 0
            End If

            Dim m As Integer

            For Each e As InterfaceEdge In sp.Panel.Interfaces

                ' m is the panel's side of the interface, 0 or 1; an interface that refers to
                ' neither element raises runtime error 200.
                If e.Interf.Element(0) Is sp.Panel Then
                    m = 0
                ElseIf e.Interf.Element(1) Is sp.Panel Then
                    m = 1
                Else
                    Error 200
                End If

                ' Each spring sits at pos.x + Distance(m) × dotp, where pos is the interface's
                ' first node in wall coordinates and dotp is the cosine between the interface
                ' direction and the wall X axis. Pos 200 and distance 30 give 230 with dotp 1 and
                ' 170 with dotp −1.
                pos = New Vector2F(sp.Panel.Wall.GetReferenceSystem().ConvertFromGlobal(e.Interf.Node(0).GetAsVector3F()))

                Dim Dir As New Vector3F(e.Interf.Node(1).GetAsVector3F, e.Interf.Node(0).GetAsVector3F)
                Dir.Normalize()
                Dim dotp As Single = Dir.ScalarProduct(sp.Panel.Wall.GetReferenceSystem.DirX)


                If e.IsLower Then

                    If m = 0 Then

                        ' The spring set of the panel's own side is used first and the other set
                        ' only when the first is missing or empty: Transv0 then Transv1 for m = 0,
                        ' the reverse for m = 1.
                        If Not e.Interf.SpringsTransversal0 Is Nothing AndAlso e.Interf.SpringsTransversal0.Count > 0 Then
                            For i = 0 To e.Interf.SpringsTransversal0.Count - 1
                                FL = -e.Interf.SpringResponsesTransv0(i).Strength.Data(nStep)
                                FLower += FL
                                MLower += FL * (e.Interf.SpringsTransversal0(i).Distance(m) * dotp + pos.x)
                            Next
                        ElseIf Not e.Interf.SpringsTransversal1 Is Nothing AndAlso e.Interf.SpringsTransversal1.Count > 0 Then
                            For i = 0 To e.Interf.SpringsTransversal1.Count - 1
                                FL = -e.Interf.SpringResponsesTransv1(i).Strength.Data(nStep)
                                FLower += FL
                                MLower += FL * (e.Interf.SpringsTransversal1(i).Distance(m) * dotp + pos.x)
                            Next
                        End If

                    Else

                        If Not e.Interf.SpringsTransversal1 Is Nothing AndAlso e.Interf.SpringsTransversal1.Count > 0 Then
                            For i = 0 To e.Interf.SpringsTransversal1.Count - 1
                                FL = -e.Interf.SpringResponsesTransv1(i).Strength.Data(nStep)
                                FLower += FL
                                MLower += FL * (e.Interf.SpringsTransversal1(i).Distance(m) * dotp + pos.x)
                            Next
                        ElseIf Not e.Interf.SpringsTransversal0 Is Nothing AndAlso e.Interf.SpringsTransversal0.Count > 0 Then
                            For i = 0 To e.Interf.SpringsTransversal0.Count - 1
                                FL = -e.Interf.SpringResponsesTransv0(i).Strength.Data(nStep)
                                FLower += FL
                                MLower += FL * (e.Interf.SpringsTransversal0(i).Distance(m) * dotp + pos.x)
                            Next
                        End If
                    End If


                ElseIf e.IsUpper Then

                    If m = 0 Then
                        If Not e.Interf.SpringsTransversal0 Is Nothing AndAlso e.Interf.SpringsTransversal0.Count > 0 Then
                            For i = 0 To e.Interf.SpringsTransversal0.Count - 1
                                FL = -e.Interf.SpringResponsesTransv0(i).Strength.Data(nStep)
                                FUpper += FL
                                MUpper += FL * (e.Interf.SpringsTransversal0(i).Distance(m) * dotp + pos.x)
                            Next
                        ElseIf Not e.Interf.SpringsTransversal1 Is Nothing AndAlso e.Interf.SpringsTransversal1.Count > 0 Then

                            For i = 0 To e.Interf.SpringsTransversal1.Count - 1
                                FL = -e.Interf.SpringResponsesTransv1(i).Strength.Data(nStep)
                                FUpper += FL
                                MUpper += FL * (e.Interf.SpringsTransversal1(i).Distance(m) * dotp + pos.x)
                            Next
                        End If

                    Else
                        If Not e.Interf.SpringsTransversal1 Is Nothing AndAlso e.Interf.SpringsTransversal1.Count > 0 Then
                            For i = 0 To e.Interf.SpringsTransversal1.Count - 1
                                FL = -e.Interf.SpringResponsesTransv1(i).Strength.Data(nStep)
                                FUpper += FL
                                MUpper += FL * (e.Interf.SpringsTransversal1(i).Distance(m) * dotp + pos.x)
                            Next
                        ElseIf Not e.Interf.SpringsTransversal0 Is Nothing AndAlso e.Interf.SpringsTransversal0.Count > 0 Then

                            For i = 0 To e.Interf.SpringsTransversal0.Count - 1
                                FL = -e.Interf.SpringResponsesTransv0(i).Strength.Data(nStep)
                                FUpper += FL
                                MUpper += FL * (e.Interf.SpringsTransversal0(i).Distance(m) * dotp + pos.x)
                            Next
                        End If
                    End If
                End If

            Next
            ' Position is moment over force: 10 at x 100 plus 30 at x 200 gives F = 40, M = 7000
            ' and a position of 175. Below 1e-10 the midpoint of corners 0 and 2 is used to avoid
            ' dividing by zero.
            sp.LowerForce = FLower
            If Abs(FLower) < 10 ^ -10 Then
                sp.LowerForcePosition = 0.5 * (sp.WallPoints(0).X + sp.WallPoints(2).X)
            Else
                sp.LowerForcePosition = MLower / FLower
            End If
            sp.UpperForce = FUpper
            If Abs(FUpper) < 10 ^ -10 Then
                sp.UpperForcePosition = 0.5 * (sp.WallPoints(0).X + sp.WallPoints(2).X)
            Else
                sp.UpperForcePosition = MUpper / FUpper
            End If


        Next

    End Sub

    ''' <summary>
    ''' Same force and position computation as for panels, applied to the strip's bodies and their
    ''' interfaces.
    ''' </summary>
    Public Sub RetrieveForcesBodies(Strip As StressCheckerBodyCollection)

        Dim FLower As Single
        Dim FUpper As Single
        Dim FL As Single
        Dim MLower, MUpper As Single
        Dim n As Integer
        Dim LoadFactor As Single
        Dim pos As Vector2F

        For Each sp As StressCheckerBody In Strip

            FLower = 0
            MLower = 0

            FUpper = sp.FloorDownload
            MUpper = FUpper * sp.GetMeanX

            If Not sp.Body.AppliedForcesSource Is Nothing Then
                sp.AppliedForceLevel = sp.Body.AppliedForcesSource.p0.y
                LoadFactor = 0
                For Each item As LoadCombinationItem In aus.LoadCombination.Items
                    n = model.Finder.FindLoadConditionIndex(item.Condition)
                    LoadFactor += CType(sp.Body.AppliedForcesSource.Format, LoadPoint).GetCondition(n, aus.LoadCombination.CombinationType, aus.LoadCombination.MainCondition, item.Favourable) * item.Coefficient
                Next
                sp.AppliedForceX = LoadFactor * sp.Body.AppliedForcesSource.Dir.x
                sp.AppliedForceZ = -LoadFactor * sp.Body.AppliedForcesSource.Dir.y
            Else
                sp.AppliedForceLevel = 0.0
                sp.AppliedForceX = 0
                sp.AppliedForceZ = 0
            End If
            Dim m As Integer

            For Each e As InterfaceEdge In sp.Body.Interfaces

                If e.Interf.Element(0) Is sp.Body Then
                    m = 0
                ElseIf e.Interf.Element(1) Is sp.Body Then
                    m = 1
                Else
                    Error 200
                End If

                pos = New Vector2F(sp.Body.Wall.GetReferenceSystem().ConvertFromGlobal(e.Interf.Node(0).GetAsVector3F()))

                Dim Dir As New Vector3F(e.Interf.Node(1).GetAsVector3F, e.Interf.Node(0).GetAsVector3F)
                Dir.Normalize()
                Dim dotp As Single = Dir.ScalarProduct(sp.Body.Wall.GetReferenceSystem.DirX)

                If e.IsLower Then

                    If m = 0 Then

                        If Not e.Interf.SpringsTransversal0 Is Nothing AndAlso e.Interf.SpringsTransversal0.Count > 0 Then
                            For i = 0 To e.Interf.SpringsTransversal0.Count - 1
                                FL = -e.Interf.SpringResponsesTransv0(i).Strength.Data(nStep)
                                FLower += FL
                                MLower += FL * (e.Interf.SpringsTransversal0(i).Distance(m) * dotp + pos.x)
                            Next
                        ElseIf Not e.Interf.SpringsTransversal1 Is Nothing AndAlso e.Interf.SpringsTransversal1.Count > 0 Then
                            For i = 0 To e.Interf.SpringsTransversal1.Count - 1
                                FL = -e.Interf.SpringResponsesTransv1(i).Strength.Data(nStep)
                                FLower += FL
                                MLower += FL * (e.Interf.SpringsTransversal1(i).Distance(m) * dotp + pos.x)
                            Next
                        End If

                    Else

                        If Not e.Interf.SpringsTransversal1 Is Nothing AndAlso e.Interf.SpringsTransversal1.Count > 0 Then
                            For i = 0 To e.Interf.SpringsTransversal1.Count - 1
                                FL = -e.Interf.SpringResponsesTransv1(i).Strength.Data(nStep)
                                FLower += FL
                                MLower += FL * (e.Interf.SpringsTransversal1(i).Distance(m) * dotp + pos.x)
                            Next
                        ElseIf Not e.Interf.SpringsTransversal0 Is Nothing AndAlso e.Interf.SpringsTransversal0.Count > 0 Then
                            For i = 0 To e.Interf.SpringsTransversal0.Count - 1
                                FL = -e.Interf.SpringResponsesTransv0(i).Strength.Data(nStep)
                                FLower += FL
                                MLower += FL * (e.Interf.SpringsTransversal0(i).Distance(m) * dotp + pos.x)
                            Next
                        End If
                    End If


                ElseIf e.IsUpper Then

                    If m = 0 Then
                        If Not e.Interf.SpringsTransversal0 Is Nothing AndAlso e.Interf.SpringsTransversal0.Count > 0 Then
                            For i = 0 To e.Interf.SpringsTransversal0.Count - 1
                                FL = -e.Interf.SpringResponsesTransv0(i).Strength.Data(nStep)
                                FUpper += FL
                                MUpper += FL * (e.Interf.SpringsTransversal0(i).Distance(m) * dotp + pos.x)
                            Next
                        ElseIf Not e.Interf.SpringsTransversal1 Is Nothing AndAlso e.Interf.SpringsTransversal1.Count > 0 Then

                            For i = 0 To e.Interf.SpringsTransversal1.Count - 1
                                FL = -e.Interf.SpringResponsesTransv1(i).Strength.Data(nStep)
                                FUpper += FL
                                MUpper += FL * (e.Interf.SpringsTransversal1(i).Distance(m) * dotp + pos.x)
                            Next
                        End If

                    Else

                        If Not e.Interf.SpringsTransversal1 Is Nothing AndAlso e.Interf.SpringsTransversal1.Count > 0 Then
                            For i = 0 To e.Interf.SpringsTransversal1.Count - 1
                                FL = -e.Interf.SpringResponsesTransv1(i).Strength.Data(nStep)
                                FUpper += FL
                                MUpper += FL * (e.Interf.SpringsTransversal1(i).Distance(m) * dotp + pos.x)
                            Next
                        ElseIf Not e.Interf.SpringsTransversal0 Is Nothing AndAlso e.Interf.SpringsTransversal0.Count > 0 Then

                            For i = 0 To e.Interf.SpringsTransversal0.Count - 1
                                FL = -e.Interf.SpringResponsesTransv0(i).Strength.Data(nStep)
                                FUpper += FL
                                MUpper += FL * (e.Interf.SpringsTransversal0(i).Distance(m) * dotp + pos.x)
                            Next
                        End If
                    End If
                End If

            Next
            sp.LowerForce = FLower
            If Abs(FLower) < 10 ^ -10 Then
                sp.LowerForcePosition = 0.5 * (sp.WallPoints(0).X + sp.WallPoints(2).X)
            Else
                sp.LowerForcePosition = MLower / FLower
            End If
            sp.UpperForce = FUpper
            If Abs(FUpper) < 10 ^ -10 Then
                sp.UpperForcePosition = 0.5 * (sp.WallPoints(0).X + sp.WallPoints(2).X)
            Else
                sp.UpperForcePosition = MUpper / FUpper
            End If


        Next

    End Sub


    ''' <summary>
    ''' Routes a wheel step to the view under the screen pointer and returns False when the pointer
    ''' is over none of them; edge pixels count as outside because the comparisons are strict.
    ''' </summary>
    Public Function TryMouseWheelZoom(delta As Integer) As Boolean

        Dim x As Single = System.Windows.Forms.Control.MousePosition.X
        Dim y As Single = System.Windows.Forms.Control.MousePosition.Y

        Dim p As Point = PictureBoxProspect.PointToScreen(New Point(0, 0))

        If x > p.X And x < p.X + PictureBoxProspect.ClientRectangle.Width And y > p.Y And y < p.Y + PictureBoxProspect.ClientRectangle.Height Then
            Dim pp As Point = PictureBoxProspect.PointToClient(New Point(x, y))
            ProspectViewMouseWheel(pp.X, pp.Y, delta)
            Return True
        End If

        p = PictureBoxSection.PointToScreen(New Point(0, 0))
        If x > p.X And x < p.X + PictureBoxSection.ClientRectangle.Width And y > p.Y And y < p.Y + PictureBoxSection.ClientRectangle.Height Then
            Dim pp As Point = PictureBoxSection.PointToClient(New Point(x, y))
            SectionViewMouseWheel(pp.X, pp.Y, delta)
            Return True
        End If

        p = PictureBoxSectionCut.PointToScreen(New Point(0, 0))
        If x > p.X And x < p.X + PictureBoxSectionCut.ClientRectangle.Width And y > p.Y And y < p.Y + PictureBoxSectionCut.ClientRectangle.Height Then
            Dim pp As Point = PictureBoxSectionCut.PointToClient(New Point(x, y))
            SectionCutViewMouseWheel(pp.X, pp.Y, delta)
            Return True
        End If

        Return False

    End Function


    Private Sub ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton1.Click

        UpdateSectionCut()

    End Sub

    ''' <summary>
    ''' Re-cuts the strip's elements at the current level and keeps the current block if it still
    ''' exists, else the block with the same ID, else the first block, else Nothing. It then pastes
    ''' band kinematics and refreshes transverse data. InaCycle = True skips the diagram and repaint
    ''' for batch runs.
    ''' </summary>
    Public Sub UpdateSectionCut(Optional ByVal Silent As Boolean = False, Optional InaCycle As Boolean = False)

        SectionCut.ProcessPanels(StripPanels)
        SectionCut.ProcessBodies(StripBodies)

        If CurrentSectionCutBlock Is Nothing Then
            If SectionCut.Blocks.Count > 0 Then
                CurrentSectionCutBlock = SectionCut.Blocks(0)
                CurrentSectionCutBlock.Selected = True
            End If
        ElseIf Not SectionCut.Contains(CurrentSectionCutBlock) Then
            Dim idOld = CurrentSectionCutBlock.ID
            If SectionCut.Blocks.Count > 0 Then
                For Each b As SectionCutBlock In SectionCut.Blocks
                    b.Selected = False
                Next
                For Each b As SectionCutBlock In SectionCut.Blocks
                    If b.ID = idOld Then
                        CurrentSectionCutBlock = b
                        CurrentSectionCutBlock.Selected = True
                        GoTo END_DELTA
                    End If
                Next
                CurrentSectionCutBlock = SectionCut.Blocks(0)
                CurrentSectionCutBlock.Selected = True
            Else
                CurrentSectionCutBlock = Nothing
            End If
        End If
END_DELTA:

        If Not TaggedKinematics Is Nothing Then
            ' Kinematics come from the band in TaggedKinematics that contains this cut, so a cut
            ' gets the kinematics computed for its band in SwitchToAnalysis.
            Dim tk = TaggedKinematics.Find(SectionCut)
            If Not tk Is Nothing Then
                tk.PasteTo(SectionCut)
            End If
        End If

        For Each block As SectionCutBlock In SectionCut.Blocks


            If Not block.Kinematics Is Nothing Then

                ' Each block's transverse reference is read from its kinematics at the cut level
                ' before its transverse forces are taken from them.
                block.x0Transv = block.Kinematics.x0AtLevel(SectionCut.Level)
                block.RetrieveTransversalForces(block.Kinematics)

            End If
        Next

        bkCounter = 0
        If Not CurrentSectionCutBlock Is Nothing Then
            If Not CurrentSectionCutBlock.Panels Is Nothing Then
                ReDim bkPanels(0 To CurrentSectionCutBlock.Panels.Count)
                For Each p As StressCheckerPanel In CurrentSectionCutBlock.Panels
                    bkPanels(bkCounter) = p.Panel.Id
                    bkCounter += 1
                Next
            ElseIf Not CurrentSectionCutBlock.Bodies Is Nothing Then
                ReDim bkBodies(0 To CurrentSectionCutBlock.Bodies.Count)
                For Each p As StressCheckerBody In CurrentSectionCutBlock.Bodies
                    bkBodies(bkCounter) = p.Body.Id
                    bkCounter += 1
                Next
            End If
        End If

        If Not InaCycle Then
            UpdateDiagram()
            refreshPB()
        End If

    End Sub
    Private Sub ToolStripButton5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton5.Click
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' Checks the current block, but only after a cut and a block are both present.
    ''' </summary>
    Private Sub ToolStripButton6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton6.Click
        If Me.SectionCut Is Nothing Then
            ShowMessage.ShowMsg(Language.GetFromDictionary("frmStressChecker", "frmStressChecker_Msg006"), MsgBoxStyle.Exclamation, "3DMacro")
            Exit Sub
        End If
        If Me.CurrentSectionCutBlock Is Nothing Then
            ShowMessage.ShowMsg(Language.GetFromDictionary("frmStressChecker", "frmStressChecker_Msg007"), MsgBoxStyle.Exclamation, "3DMacro")
            Exit Sub
        End If

        CurrentSectionCutBlock.DoCheck()
        ShowCurrentBlockCheck()

    End Sub

    ''' <summary>
    ''' Opens the details window, or brings back a closed one, and shows the current block's check
    ''' in the first panel, collapsing the second; with no checker the first panel is collapsed.
    ''' </summary>
    Private Sub ShowCurrentBlockCheck()

        If frmDetails Is Nothing OrElse frmDetails.IsDisposed Then

            frmDetails = New frmOOPStressCheckDetails()
            frmDetails.Prepare(model, Me)

        End If

        If SectionCut Is Nothing OrElse CurrentSectionCutBlock Is Nothing Then
            frmDetails.SplitContainer1.Panel1Collapsed = True
        Else
            Dim chk As OOPStressChecker = CurrentSectionCutBlock.Checker
            If chk Is Nothing Then
                frmDetails.SplitContainer1.Panel1Collapsed = True
            Else
                frmDetails.SplitContainer1.Panel2Collapsed = True
                frmDetails.ShowCheck(chk)
            End If
        End If

        ' The window is placed at the bottom-right of the working area only when it becomes
        ' visible, so a position the user chose is kept while it stays open.
        If Not frmDetails.Visible Then
            frmDetails.Show(Me)
            frmDetails.Location = New Point(My.Computer.Screen.WorkingArea.Right - frmDetails.Width, My.Computer.Screen.WorkingArea.Bottom - frmDetails.Height)
        End If
    End Sub

    Private Sub ToolStripButton7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton7.Click
        ZoomAll()
    End Sub

    ''' <summary>
    ''' Opens the table for the given values, taking PhiTable from a checker built with zero
    ''' parameters for the current strips and analysis.
    ''' </summary>
    Public Sub ShowTable(la As Single, m As Single)
        Dim ft As New frmOutOfPlaneStressCheckTable
        Dim chk As New OOPStressChecker(model, Strips, aus, 0, 0, 0)
        ft.Prepare(chk.PhiTable, la, m)
        ft.Show(Me)
    End Sub

    Public Sub ShowTable(chk As OOPStressChecker, Transversal As Boolean)
        Dim ft As New frmOutOfPlaneStressCheckTable
        Dim chk0 As New OOPStressChecker(model, Strips, aus, 0, 0, 0)
        ft.Prepare(chk, Transversal)
        ft.Show(Me)
    End Sub

    Private Sub Tabella45IIIToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Tabella45IIIToolStripMenuItem.Click
        ShowTable(0.0, 0.0)
    End Sub

    ''' <summary>
    ''' Archives a copy of the current cut: it gets ID Count + 1, is checked, its blocks are added
    ''' to the wall's checkers, and the copy becomes current. Renumbering then reorders IDs by
    ''' level, and the copy, now with an ID above 0, can no longer be dragged.
    ''' </summary>
    Public Sub SaveSectionCut()
        Dim SC As New SectionCut(SectionCut)

        SC.ID = SectionCuts.Count + 1
        SectionCuts.Add(SC)
        SC.DoCheck()

        For Each b As SectionCutBlock In SC.Blocks
            Me.Wall.AddStressChecker(b)
        Next
        Me.SectionCut = SC
        RenumSectionCuts()

    End Sub

    Private Sub ToolStripButton10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        SaveSectionCut()
    End Sub
    Private Sub ToolStripButton11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton11.Click
        GenerateDefaultSectionCuts(False)
    End Sub
    ''' <summary>
    ''' Replaces all archived cuts with defaults: one just above base level, then for each storey
    ''' the worst of several probe cuts and one cut just below the storey's top level. Each cut is
    ''' checked and its checkers are added to the wall.
    ''' </summary>
    Public Sub GenerateDefaultSectionCuts(Optional NoUI As Boolean = False)
        Dim ID As Integer = 1
        SectionCuts.Clear()
        Dim SC = New SectionCut(model, model.BaseLevel + 1.0, ID, Strips, aus, NoUI, SectionCutDrawingObjects)
        SC.CheckType = SectionCut.CheckTypeEnum.Worst
        SectionCut = SC
        UpdateSectionCut(, True)
        SC.DoCheck()
        SectionCuts.Add(SC)

        ID += 1
        For Each b As SectionCutBlock In SC.Blocks
            Me.Wall.AddStressChecker(b)
        Next

        Dim deltaY, sectioncutdistance As Single
        Dim checkY As Single

        'Cerco le sezioni di verifica
        'Metodo Brutale
        Dim NEW_EPS As Integer = 4
        Dim Best As OOPStressChecker
        Dim BestCut As SectionCut
        Dim FindFirst As Boolean

        Dim y0 As Single

        For i = 0 To model.Levels.Count - 1

            If i = 0 Then
                deltaY = model.Levels(i).Level - model.BaseLevel
                y0 = model.BaseLevel
            Else
                deltaY = model.Levels(i).Level - model.Levels(i - 1).Level
                y0 = model.Levels(i - 1).Level
            End If

            ' Each storey is split into NEW_EPS parts and probed inside it; a storey from 0 to 300
            ' gives a spacing of 75 and probes at 75, 150 and 225. The upper bound deltaY −
            ' spacing/10 keeps rounding from adding a probe at the top level.
            sectioncutdistance = deltaY / NEW_EPS
            FindFirst = True

            For checkY = sectioncutdistance To deltaY - sectioncutdistance / 10.0 Step sectioncutdistance

                SC = New SectionCut(model, y0 + checkY, ID, Strips, aus, NoUI, SectionCutDrawingObjects)

                If Not SC.IsTympanum(StripBodies) Then
                    SectionCut = SC
                    UpdateSectionCut(, True)
                    SC.DoCheck()
                    ' The first non-tympanum probe of a storey is always taken, and later probes
                    ' replace it only when their worst checker IsWorstThan the kept one.
                    If FindFirst OrElse Best Is Nothing OrElse Not (SC.GetWorstChecker() Is Nothing) AndAlso SC.GetWorstChecker().IsWorstThan(Best) Then

                        Best = SC.GetWorstChecker()
                        BestCut = SC
                        FindFirst = False

                    End If

                End If

            Next


            If Not Best Is Nothing Then

                SectionCuts.Add(BestCut)
                ID += 1
                For Each b As SectionCutBlock In BestCut.Blocks
                    Me.Wall.AddStressChecker(b.Checker)
                Next

            End If

            ' The top cut sits 1 unit below the storey level and is left out when it falls on a
            ' tympanum.
            SC = New SectionCut(model, model.Levels(i).Level - 1, ID, Strips, aus, NoUI, SectionCutDrawingObjects)
            If SC.IsTympanum(StripBodies) Then
                SC = New SectionCut(model, model.Levels(i).Level - 1, ID, Strips, aus, NoUI, SectionCutDrawingObjects)
                If SC.IsTympanum(StripBodies) Then
                    Continue For
                End If
            End If

            SectionCut = SC
            UpdateSectionCut(, True)
            SC.DoCheck()
            SectionCuts.Add(SC)
            ID += 1
            For Each b As SectionCutBlock In SC.Blocks
                Me.Wall.AddStressChecker(b.Checker)
            Next

        Next

        If Not NoUI Then refreshPB()

    End Sub


    ''' <summary>
    ''' Removes the cut's checkers from the wall, last first, then removes the cut and renumbers the
    ''' rest by level.
    ''' </summary>
    Private Sub RemoveSectionCut(i As Integer)
        Dim sctt = SectionCuts(i)
        If Not sctt.WallCheckers Is Nothing AndAlso sctt.WallCheckers.Count > 0 Then
            For b = sctt.WallCheckers.Count - 1 To 0 Step -1
                Me.Wall.RemoveStressChecker(sctt.WallCheckers(b))
            Next
        End If
        SectionCuts.RemoveAt(i)
        RenumSectionCuts()
    End Sub

    ''' <summary>
    ''' Acts on the highlighted cut, the one whose bar was under the pointer when the context menu
    ''' opened.
    ''' </summary>
    Private Sub EliminaToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EliminaToolStripMenuItem.Click
        For i = SectionCuts.Count - 1 To 0 Step -1
            If SectionCuts(i).Highlight Then

                RemoveSectionCut(i)


                Exit For
            End If
        Next
        refreshPB()
    End Sub
    ''' <summary>
    ''' Ticks the check type of the highlighted cut when the menu opens.
    ''' </summary>
    Private Sub TipoDiVerificaToolStripMenuItem_DropDownOpening(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TipoDiVerificaToolStripMenuItem.DropDownOpening
        For Each r As SectionCut In SectionCuts
            If r.Highlight Then
                EstremitàDellaPareteToolStripMenuItem.Checked = r.CheckType = SectionCut.CheckTypeEnum.Extrema
                InterpianoToolStripMenuItem.Checked = r.CheckType = SectionCut.CheckTypeEnum.Interstorey
                LaPeggioreDelleDueToolStripMenuItem.Checked = r.CheckType = SectionCut.CheckTypeEnum.Worst
                Exit Sub
            End If
        Next
    End Sub

    ''' <summary>
    ''' Each check type item sets the type on the highlighted cut and checks it again at once.
    ''' </summary>
    Private Sub EstremitàDellaPareteToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EstremitàDellaPareteToolStripMenuItem.Click
        For Each r As SectionCut In SectionCuts
            If r.Highlight Then
                r.CheckType = SectionCut.CheckTypeEnum.Extrema
                r.DoCheck()
                refreshPB()
                Exit Sub
            End If
        Next
    End Sub

    Private Sub InterpianoToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InterpianoToolStripMenuItem.Click
        For Each r As SectionCut In SectionCuts
            If r.Highlight Then
                r.CheckType = SectionCut.CheckTypeEnum.Interstorey
                r.DoCheck()
                refreshPB()
                Exit Sub
            End If
        Next
    End Sub
    Private Sub LaPeggioreDelleDueToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LaPeggioreDelleDueToolStripMenuItem.Click
        For Each r As SectionCut In SectionCuts
            If r.Highlight Then
                r.CheckType = SectionCut.CheckTypeEnum.Worst
                r.DoCheck()
                refreshPB()
                Exit Sub
            End If
        Next
    End Sub

    Private Sub ToolStripButton12_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripButton12.Click
        ShowForceOnElements = Not ShowForceOnElements
        ToolStripButton12.Checked = ShowForceOnElements
        refreshPB()

    End Sub

    ''' <summary>
    ''' Builds kinematics for the current block's strip CheckStripX0..CheckStripX1 and the vector
    ''' info used for highlighting and tooltips in the section view.
    ''' </summary>
    Private Sub UpdateKinematics()

        If Not CurrentSectionCutBlock Is Nothing Then
            CurrentSectionCutBlock.Kinematics = frmKinematics.GenerateKinematicsA(Strips, aus, True, CurrentSectionCutBlock.CheckStripX0, CurrentSectionCutBlock.CheckStripX1, True, False, True)
        End If

        If Not CurrentSectionCutBlock Is Nothing AndAlso Not CurrentSectionCutBlock.Kinematics Is Nothing Then
            CurrentSectionCutBlock.Kinematics.GenerateVInfo(ToolTip1, Me)
        End If

        refreshPB()

    End Sub

    ''' <summary>
    ''' Same as the overload above for a given block, without repainting; SwitchToAnalysis calls it
    ''' for every block of each probe cut.
    ''' </summary>
    Private Sub UpdateKinematics(block As SectionCutBlock)

        block.Kinematics = frmKinematics.GenerateKinematicsA(Strips, aus, True, block.CheckStripX0, block.CheckStripX1, True, False, True)

        If Not block.Kinematics Is Nothing Then
            block.Kinematics.GenerateVInfo(ToolTip1, Me)
        End If


    End Sub

    ''' <summary>
    ''' Samples ComputeMv at five evenly spaced heights per kinematic block, from its bottom to its
    ''' top, with each height divided by the topmost block's zG. A block from 0 with height 300
    ''' gives samples 0, 75, 150, 225 and 300.
    ''' </summary>
    Public Sub UpdateDiagram()
        UpdateKinematics()

        If CurrentSectionCutBlock Is Nothing OrElse CurrentSectionCutBlock.Kinematics Is Nothing OrElse CurrentSectionCutBlock.Kinematics.kBlocks.Count = 0 Then
            Exit Sub
        End If

        Dim delta As Integer = 4
        Dim len = CurrentSectionCutBlock.Kinematics.kBlocks.Count * (1 + delta)
        Dim H As Single

        H = CurrentSectionCutBlock.Kinematics.kBlocks(CurrentSectionCutBlock.Kinematics.kBlocks.Count - 1).zG

        Diagram = New Diagram(len, model, "", Nothing, Nothing, Diagram.ResultantTypeEnum.DiagramArea)
        Diagram.SetPosition(New Vector3F(0, 0, 0), New Vector3F(0, H, 0), New Vector3F(1, 0, 0))

        Dim y As Integer

        With CurrentSectionCutBlock.Kinematics
            For i = 0 To CurrentSectionCutBlock.Kinematics.kBlocks.Count - 1
                For j = 0 To delta

                    ' y is an Integer, so each sample height is rounded before use; touching
                    ' blocks add their shared boundary twice.
                    y = .kBlocks(i).LowerLeft.y + .kBlocks(i).Height * j / delta
                    Diagram.Abscissa.Add(y / H)
                    Diagram.Data.Add(.ComputeMv(y))
                Next
            Next
        End With
        Diagram.UpdatePoints(0.02)
        DiagramAutoScale()

    End Sub

    Private Sub ToolStripButton3_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton3.Click
        ForceScale *= 2
        refreshPB()
    End Sub

    Private Sub ToolStripButton2_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton2.Click
        ForceScale /= 2
        refreshPB()
    End Sub

    Private Sub frmStressChecker_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Shown
        ZoomAll()
    End Sub

    Private Sub ToolStripButton4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton4.Click
        ShowCurrentBlockCheck()
    End Sub

    Private Sub ToolStripButton8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim naus As AUStatic
        If aus Is model.Elements.AUStatics(0) Then
            naus = model.Elements.AUStatics(33)
        Else
            naus = model.Elements.AUStatics(0)
        End If

        SwitchToAnalysis(naus)
    End Sub

    ''' <summary>
    ''' True while Prepare fills and selects the combos, so their change handlers do nothing.
    ''' </summary>
    Private SuspendAnalysis As Boolean
    ''' <summary>
    ''' Rebuilds the child list for the chosen analysis and selects index 0, which triggers the
    ''' second handler and so the actual switch.
    ''' </summary>
    Private Sub ToolStripComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripComboBox1.SelectedIndexChanged

        If SuspendAnalysis Then Exit Sub

        Dim naus As AUStatic = ToolStripComboBox1.SelectedItem

        Dim nGen As Integer

        ToolStripComboBox2.Items.Clear()

        If naus.HasGenerated(False) Then

            nGen = naus.CountGenerated()

            For i = 1 To nGen
                ToolStripComboBox2.Items.Add(UtilBase.AddLeadingZerosUpTo(i, nGen))
            Next

        Else
            ToolStripComboBox2.Items.Add("--")
        End If

        ToolStripComboBox2.SelectedIndex = 0

    End Sub

    ''' <summary>
    ''' Switches to the child at the selected index when the analysis has generated children,
    ''' otherwise to the chosen analysis itself.
    ''' </summary>
    Private Sub ToolStripComboBox2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripComboBox2.SelectedIndexChanged
        If SuspendAnalysis Then Exit Sub
        Dim naus As AUStatic = ToolStripComboBox1.SelectedItem
        If naus.HasGenerated(False) Then
            Dim naus1 As AUStatic
            naus1 = naus.FindGenerated(ToolStripComboBox2.SelectedIndex)
            SwitchToAnalysis(naus1)
        Else
            SwitchToAnalysis(naus)
        End If

    End Sub

    ''' <summary>
    ''' Refresh repaints at once, so all three inverse transforms are up to date when this returns.
    ''' </summary>
    Private Sub refreshPB()
        PictureBoxProspect.Refresh()
        PictureBoxSection.Refresh()
        PictureBoxSectionCut.Refresh()

    End Sub

    ''' <summary>
    ''' Reset followed by repeated GetMinZ gives the cuts from lowest upward; levels 300, 50 and 600
    ''' get IDs 2, 1 and 3. The new ID is also copied to the checkers' SectionCutID so
    ''' SwitchToAnalysis can regroup them by ID later.
    ''' </summary>
    Private Sub RenumSectionCuts()
        Dim s0 As SectionCut
        Dim Minimum = 1
        SectionCuts.Reset()
        For j = 0 To SectionCuts.Count - 1
            s0 = SectionCuts.GetMinZ
            s0.ID = Minimum
            If Not s0.WallCheckers Is Nothing Then
                For Each chk As OOPStressChecker In s0.WallCheckers
                    chk.SectionCutID = Minimum
                Next
            End If

            Minimum += 1

        Next
    End Sub

    ''' <summary>
    ''' Divides the diagram scale by 10 and rebuilds its points; the next button multiplies it by 10
    ''' the same way.
    ''' </summary>
    Private Sub ToolStripButton8_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton8.Click
        If Not Diagram Is Nothing Then
            Diagram.Scale /= 10
            Diagram.UpdatePoints(Diagram.Scale)
            Refresh()
        End If
    End Sub

    Private Sub ToolStripButton9_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripButton9.Click
        If Not Diagram Is Nothing Then
            Diagram.Scale *= 10
            Diagram.UpdatePoints(Diagram.Scale)
            Refresh()
        End If

    End Sub

    Private Sub ToolStripButton10_Click_1(sender As System.Object, e As System.EventArgs) Handles ToolStripButton10.Click
        DiagramAutoScale()
    End Sub

    ''' <summary>
    ''' Fits the diagram into the section view: negative values into the SectionPanX pixels to the
    ''' left of the axis and positive values into the width to its right.
    ''' </summary>
    Public Sub DiagramAutoScale()

        If Diagram Is Nothing Then
            Return
        End If

        If Diagram.Points.Count = 0 Then
            Diagram.UpdatePoints(1.0)
        End If

        If Diagram.Points.Count = 0 Then
            Return
        End If

        Dim ymax = Diagram.Points(0).x
        Dim ymin = Diagram.Points(0).x
        For i = 1 To Diagram.Points.Count - 1
            If Diagram.Points(i).x > ymax Then
                ymax = Diagram.Points(i).x
            End If
            If Diagram.Points(i).x < ymin Then
                ymin = Diagram.Points(i).x
            End If

        Next

        Dim es1 = SectionPanX
        Dim es2 = PictureBoxSection.ClientRectangle.Width - SectionPanX

        Dim f1, f2, f As Single

        ' With Scale 1, SectionPanX 200, width 600, ymin −50, ymax 100 and ScaleFactor 2, both
        ' factors are 2, so the points are rebuilt at 1.9. A zero extreme gives Infinity, which
        ' Min passes over; if both are infinite, 1 is used.
        f1 = Diagram.Scale * es1 / Abs(ymin) / ScaleFactor
        f2 = Diagram.Scale * es2 / Abs(ymax) / ScaleFactor
        f = UtilBase.Min(f1, f2)

        If f <= 0 Then
            Exit Sub
        End If
        If Single.IsInfinity(f) Then
            f = 1.0
        End If


        Diagram.UpdatePoints(f * 0.95)

        PictureBoxSection.Refresh()

    End Sub

End Class
