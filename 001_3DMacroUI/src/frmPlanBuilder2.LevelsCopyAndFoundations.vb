' Handles the plan builder form's menu, toolbar and combo-box events, and sets the picture box's
' zoom. It switches the interface between plan and wall contexts according to
' utility.PreFilterContext, steps through floor levels and opens modal dialogs for DXF import,
' guidelines, levels and simple grids. State is shared through model, utility and the form's Show
' flags. Most handlers change one of these and then call Refresh so ExPictureBox1 redraws with the
' new state. The current level is kept consistent across utility._level, model.DrawLevel,
' ToolStripComboBoxLevel and ToolStripTextBoxDrawLevel, with suspendEvent set around programmatic
' index changes so the combo box handler does not run again.
Imports ModelManagement
Imports _3DMCore
Imports BaseLyr
Imports lang3dm
Imports _3DMGeoCore
Imports ThemeManagementUI
Imports System.ComponentModel

Partial Public Class frmPlanBuilder2
    Inherits ThemeManagementUI.FormBase


    Private Sub ChiudiToolStripMenuItem_Click(sender As Object, e As EventArgs)
        Me.Close()
    End Sub

    ''' <summary>
    ''' Restores the form after a wait: the wait form is hidden before input is re-enabled and the
    ''' form repainted, so the user gets control back only once the wait display is gone.
    ''' </summary>
    Private Sub BackToMe()
        FormWait.HideFrmWait()
        Me.Enabled = True
        Me.Refresh()
    End Sub
    ''' <summary>
    ''' This function is called from FormModelUtility. It modifies the FormPlanBuilder2 interface
    ''' depending on the context (plan/wall builder).
    ''' </summary>
    Public Sub CheckIfPlanOrWallBuilder()
        ' Plan context: the floor and corner-bonding items are shown and the pier, band and group
        ' items are hidden. The wall branch below is its mirror image. A context matching neither
        ' branch leaves visibility as it was but still runs the filter and refresh calls at the
        ' end.
        If utility.PreFilterContext = BaseMain.PreFilterContextEnum.Plan Then
            ToolStrip1.Visible = False
            PassaAPlan.Enabled = False
            PassaAWall.Enabled = True
            ToolStripWall.Visible = False
            ToolStripPlan.Visible = True
            ModelloComputazionaleToolStripMenuItem.Visible = False
            ToolStrip1.Visible = True
            SolaiToolStripMenuItem2.Visible = True
            SolaiToolStripMenuItem.Visible = True
            AmmorsamentiDAngoloToolStripMenuItem2.Visible = True
            AmmorsamentiDangoloToolStripMenuItem.Visible = True
            MaschiToolStripMenuItem.Visible = False
            MaschiToolStripMenuItem2.Visible = False
            FasceToolStripMenuItem.Visible = False
            FasceToolStripMenuItem2.Visible = False
            SolaiToolStripMenuItem1.Visible = True
            ToolStripMenuItem25.Visible = True
            AmmorsamentiDangoloToolStripMenuItem1.Visible = True
            ToolStripMenuItem57.Visible = True
            IDSolaiToolStripMenuItem.Visible = True
            IdMaschiToolStripMenuItem.Visible = False
            NascondiLegendaMaschiToolStripMenuItem.Visible = False
            GruppiToolStripMenuItem.Visible = False
            GeneraMaschiToolStripMenuItem.Visible = False
            ' The plan and wall contexts take their titles from different dictionary keys ("this"
            ' and "thisWall") in the same section.
            TitleBox.Text = Language.GetFromDictionary("frmPlanBuilder", "this", "Text", "Controls")

        End If
        If utility.PreFilterContext = BaseMain.PreFilterContextEnum.Wall Then
            ToolStrip1.Visible = False
            PassaAWall.Enabled = False
            PassaAPlan.Enabled = True
            ToolStripWall.Visible = True
            ToolStripPlan.Visible = False
            ModelloComputazionaleToolStripMenuItem.Visible = True
            ToolStrip1.Visible = True
            SolaiToolStripMenuItem2.Visible = False
            AmmorsamentiDAngoloToolStripMenuItem2.Visible = False
            SolaiToolStripMenuItem.Visible = False
            AmmorsamentiDangoloToolStripMenuItem.Visible = False
            MaschiToolStripMenuItem.Visible = True
            MaschiToolStripMenuItem2.Visible = True
            FasceToolStripMenuItem.Visible = True
            FasceToolStripMenuItem2.Visible = True
            ToolStripMenuItem25.Visible = False
            SolaiToolStripMenuItem1.Visible = False
            AmmorsamentiDangoloToolStripMenuItem1.Visible = False
            ToolStripMenuItem57.Visible = False
            IDSolaiToolStripMenuItem.Visible = False
            TitleBox.Text = Language.GetFromDictionary("frmPlanBuilder", "thisWall", "Text", "Controls")
            IdMaschiToolStripMenuItem.Visible = True
            NascondiLegendaMaschiToolStripMenuItem.Visible = True
            GruppiToolStripMenuItem.Visible = True
            GeneraMaschiToolStripMenuItem.Visible = True
        End If
        ' Runs after the visibility changes so the view and selection filters, the wall builder
        ' interface and the wall combo box are rebuilt for the new context. The picture box is
        ' repainted last so it draws with all of them updated.
        UpdateViewFilterStatus(True)
        UpdateSelectFilterStatus(True)

        Me.UpdateInterfaceWallBuilder()

        updateComboBoxWall()
        ExPictureBox1.Refresh()
    End Sub

    '2.5.7
    Public Sub ClickOnRefPlan(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The menu item's Tag must hold a TDBPlan, or the cast throws. The plan's RefPlan flag
        ' always follows the item's new checked state, so the menu and the model cannot drift
        ' apart.
        CType(sender, ToolStripMenuItem).Checked = Not CType(sender, ToolStripMenuItem).Checked
        CType(CType(sender, ToolStripMenuItem).Tag, TDBPlan).RefPlan = CType(sender, ToolStripMenuItem).Checked
        Me.Refresh()
    End Sub
    Public Sub ClickOnFrameAtLevel(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The Tag holds the template attached to the menu item and is converted implicitly from
        ' Object. A Tag of another type makes the conversion throw before any work is done.
        Dim format As FrameTemplate = CType(sender, ToolStripMenuItem).Tag
        CreaTraveAllaQuotaCorrente(format)
    End Sub
    ''' <summary>
    ''' Same pattern as the frame handler: the FoundationTemplate stored in the clicked item's Tag
    ''' is passed on. The column and line variants below differ only in the routine they call.
    ''' </summary>
    Public Sub ClickOnFoundation(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim format As FoundationTemplate = CType(sender, ToolStripMenuItem).Tag
        SetFoundation(format)
    End Sub
    Public Sub ClickOnFoundationColumn(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim format As FoundationTemplate = CType(sender, ToolStripMenuItem).Tag
        SetFoundationColumn(format)
    End Sub
    Public Sub ClickOnFoundationLines(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim format As FoundationTemplate = CType(sender, ToolStripMenuItem).Tag
        SetFoundationLines(format)
    End Sub
    Private Sub frmPlanBuilder_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Dim index As Integer
        index = model.BlockLevel
    End Sub

    ''' <summary>
    ''' Returns True when the wheel event was used for zooming, so the caller can skip its own
    ''' handling, and False otherwise.
    ''' </summary>
    Public Function TryMouseWheelZoom(delta As Integer) As Boolean

        ' MousePosition is in screen coordinates, so the bounds test below compares it against the
        ' point SetPoint returns for the box's origin.
        Dim X_MouseScreen As Single = MousePosition.X
        Dim Y_MouseScreen As Single = MousePosition.Y

        Dim LeftTopPic As Point = ExPictureBox1.SetPoint(New Point(0, 0))
        ' The comparisons are strict, so a cursor exactly on the border counts as outside.
        ' Example: with the origin at (100,50) and a width of 400, x = 300 zooms but x = 100 or x
        ' = 500 returns False.
        If X_MouseScreen > LeftTopPic.X And
         X_MouseScreen < LeftTopPic.X + ExPictureBox1.GetWidth() And
         Y_MouseScreen > LeftTopPic.Y And
         Y_MouseScreen < LeftTopPic.Y + ExPictureBox1.GetHeight() Then

            ' Converts the cursor back to the box's client coordinates, because callMouseWheel
            ' receives the position in the box's own space together with the wheel delta.
            Dim LeftTopFormRelative As Point = ExPictureBox1.PointToClient(New Point(X_MouseScreen, Y_MouseScreen))
            ExPictureBox1.callMouseWheel(LeftTopFormRelative.X, LeftTopFormRelative.Y, delta)
            Return True
        End If
        Return False
    End Function

    Private Sub TerminaToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles TerminaToolStripMenuItem.Click
        utility.TerminaToolStripMenuItem()
    End Sub

    Private Sub AnnullaToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AnnullaToolStripMenuItem.Click
        ' Removes only the most recently entered point of the current input, then repaints so the
        ' shortened trace is shown at once.
        utility.RemoveLastPoint()
        Refresh()
    End Sub

    Private Sub AnnullaTuttiToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AnnullaTuttiToolStripMenuItem.Click
        utility.RemoveAllPoint()
        Refresh()
    End Sub

    Private Sub ToolStripMenuItem11_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem11.Click
    End Sub


    Private Sub CoordinateRelativeToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CoordinateRelativeToolStripMenuItem.Click
    End Sub
    Private Sub AsseXEAsseYOrthoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AsseXEAsseYOrthoToolStripMenuItem.Click
        ' The flag is toggled first so UpdateDirectionLinesControls reads the new value when it
        ' syncs the controls, and the repaint then shows the new guide behaviour.
        model.DirectionLinesOrtho = Not model.DirectionLinesOrtho
        UpdateDirectionLinesControls()
        Refresh()
    End Sub

    Private Sub ParallelaEPerpendicolareAlleLineeToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ParallelaEPerpendicolareAlleLineeToolStripMenuItem.Click
        model.DirectionLinesAlign = Not model.DirectionLinesAlign
        UpdateDirectionLinesControls()
        Refresh()
    End Sub

    ''' <summary>
    ''' Wired to three controls, two menu items and a status label, so each of them toggles the same
    ''' model.AutoGuideLines flag and refreshes the shared controls.
    ''' </summary>
    Private Sub ToolStripStatusLabel8_Click(sender As Object, e As EventArgs) Handles AutoToolStripMenuItem1.Click, ToolStripStatusLabel8.Click, AutoToolStripMenuItem.Click
        model.AutoGuideLines = Not model.AutoGuideLines
        UpdateDirectionLinesControls()
        Refresh()

    End Sub

    Private Sub VisualizzaToolStripMenuItem_DropDownOpening(sender As Object, e As EventArgs) Handles VisualizzaToolStripMenuItem.DropDownOpening

        ' Texts and check marks are rebuilt every time the menu opens instead of being updated
        ' when the state changes. In plan context the ID item shows wall IDs and is always
        ' enabled. In wall context it shows computational element IDs and is enabled only while
        ' the computational model is displayed.
        If utility.PreFilterContext = BaseMain.PreFilterContextEnum.Plan Then
            IDDelleParetiToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "IDDelleParetiToolStripMenuItem", "Text", "Controls")
            IDDelleParetiToolStripMenuItem.Enabled = True
            PianteDiRiferimentoToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "PianteDiRiferimentoToolStripMenuItem", "Text", "Controls")
        Else
            IDDelleParetiToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "Idelementicomputazionali", "Text", "Controls")
            IDDelleParetiToolStripMenuItem.Enabled = model.ShowComputationalModel
            PianteDiRiferimentoToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "Tracceparetiortogonali", "Text", "Controls")
        End If
        IDDelleParetiToolStripMenuItem.Checked = ShowWallID
        IDSolaiToolStripMenuItem.Checked = model.ShowFloorID

        QuoteToolStripMenuItem.Visible = True

        QuoteToolStripMenuItem.Checked = ShowLevels

        IdMaschiToolStripMenuItem.Checked = model.ShowPiersID
        ' The menu item means "hide", so its check mark is the inverse of model.ShowLegendaMaschi.
        NascondiLegendaMaschiToolStripMenuItem.Checked = Not model.ShowLegendaMaschi

        ' AndAlso stops evaluation when no wall is selected, so AutomaticGroups is read only on an
        ' existing wall. The item is enabled only for a selected wall with automatic groups.
        GeneraMaschiToolStripMenuItem.Enabled = (Not utility.WallSelected Is Nothing) AndAlso utility.WallSelected.AutomaticGroups

    End Sub
    Private Sub ToolStripButton1_Click(sender As Object, e As EventArgs) Handles ToolStripButton1.Click
        ' When leaving PipelineSurface mode the colour criterion is reset to None before
        ' switching, so colouring from that mode does not stay on the selection view.
        If utility.modeOfUseCurrent = ModeOfUseEnum.PipelineSurface Then
            utility.SetColorCriterion(TDB.ColorCriteria.None, False)
        End If

        utility.SetSelectionByClick()

        ToolStrip1.Refresh()

    End Sub


#Region "planes actions Subroutines"
    Public Sub CopyCurrentPlanTo(ByVal level1 As Integer, ByVal level2 As Integer, Optional ByVal IncludeOpenings As Boolean = False)

    End Sub
    Public Sub CopyCurrentPlanTo(ByVal level As Integer, Optional ByVal IncludeOpenings As Boolean = False)
        ' A single target level is treated as a range whose two bounds are both that level.
        CopyCurrentPlanTo(level, level, IncludeOpenings)
    End Sub
    Public Sub CopyCurrentPlanToAll()

    End Sub
    Public Sub CopyCurrentPlanToUp(Optional ByVal IncludeOpenings As Boolean = False)

    End Sub
    Public Sub CopyCurrentPlanToDown()

    End Sub
    Public Sub CopyCurrentPlanToAllUp(Optional ByVal IncludeOpenings As Boolean = False)

    End Sub
    Public Sub CopyCurrentPlanColumnsTo(ByVal level1 As Integer, ByVal level2 As Integer)

    End Sub
    Public Sub CopyCurrentPlanColumnsTo(ByVal level As Integer)

    End Sub
    Public Sub CopyCurrentPlanColumnsToAll()
    End Sub
    Public Sub CopyCurrentPlanColumnsToUp()

    End Sub
    Public Sub CopyCurrentPlanColumnsToDown()

    End Sub
    Public Sub CopyCurrentPlanColumnsToAllUp()

    End Sub
    Public Sub CopyCurrentPlanFloorTo(ByVal level1 As Integer, ByVal level2 As Integer)

    End Sub
    Public Sub CopyCurrentPlanFloorTo(ByVal level As Integer)

    End Sub
    Public Sub CopyCurrentPlanFloorToAll()

    End Sub
    Public Sub CopyCurrentPlanFloorToUp()

    End Sub
    Public Sub CopyCurrentPlanFloorToDown()

    End Sub
    Public Sub CopyCurrentPlanFloorToAllUp()

    End Sub
#End Region

    Private Sub ZoomTuttoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ZoomTuttoToolStripMenuItem.Click
        ZoomAll()
    End Sub

    Public Sub ZoomAll()
        ExPictureBox1.ZoomAll(False, False)
    End Sub

    ''' <summary>
    ''' Zooms to a window built from the element's two plan endpoints: the trace's cs1 and cs2
    ''' points for a geometry region, or V0 and V1 for a frame. Only x and y are used. Objects of
    ''' any other type leave the zoom unchanged.
    ''' </summary>
    Public Sub ZoomAtElementSelected(ByVal obj As Object)
        ''    ------------------- Aggiunto 2.0.7

        Dim view As New TDBView(0, 0, 100, 100)

        If TypeOf obj Is TDBGeometryRegion Then
            ''zoomo sulla finestra ->svuota lo zoom e forza a riscriverlo
            Dim g As TDBGeometryRegion = obj
            view.Extension.Include(g.Trace.cs1.Point.x, g.Trace.cs1.Point.y)
            view.Extension.Include(g.Trace.cs2.Point.x, g.Trace.cs2.Point.y)

            ExPictureBox1.ZoomWindow(view)
        ElseIf TypeOf obj Is TDBGeometryFrame Then
            ''zoomo sulla finestra ->svuota lo zoom e forza a riscriverlo
            Dim f As TDBGeometryFrame = obj


            view.Extension.Include(f.V0.x, f.V0.y)
            view.Extension.Include(f.V1.x, f.V1.y)

            ExPictureBox1.ZoomWindow(view)
        End If

    End Sub

    ''' <summary>
    ''' Runs once the user confirms a file. The import dialog gets the model, the utility, this form
    ''' and the chosen path. ZoomAll runs after the dialog closes whatever its result, because the
    ''' dialog result is not checked.
    ''' </summary>
    Private Sub OpenFileDialog1_FileOk(sender As Object, e As CancelEventArgs) Handles OpenFileDialog1.FileOk
        Dim frmDXFImport As New frmDXFImport2
        frmDXFImport.Prepare(model, utility, Me, OpenFileDialog1.FileName)
        frmDXFImport.ShowDialog(Me)

        ZoomAll()
    End Sub

    Private Sub ImportaDaDXFToolStripMenuItem_Click(sender As Object, e As EventArgs)
        OpenFileDialog1.ShowDialog()
    End Sub

    ''' <summary>
    ''' Enters PipelineSurface mode. The paste format is cleared before the mode buttons are
    ''' updated, so the buttons reflect a mode with no pending paste.
    ''' </summary>
    Private Sub ToolStripButton2_Click(sender As Object, e As EventArgs) Handles ToolStripButton2.Click
        utility.modeOfUseCurrent = BaseLyr.ModeOfUseEnum.PipelineSurface
        utility.SetPasteFormatMode(Nothing)
        utility.UpdateModeOfUseButtons(Nothing)
    End Sub
    Private Sub EditGuidelines()
        Dim f2 As New TDBGridEdit2
        ' The guideline editor gets the current context, level and selected wall, so it edits the
        ' guidelines of what is shown. It opens modally with no owner form.
        f2.Prepare(model, utility.PreFilterContext, utility._level, utility.WallSelected)
        f2.ShowDialog()
    End Sub

    Private Sub ToolStripButton9_Click(sender As Object, e As EventArgs) Handles ToolStripButton9.Click
        SwitchToEditMode()
    End Sub
    ''' <summary>
    ''' The order matters: the colour criterion is reset only when leaving PipelineSurface, because
    ''' the mode is changed just after. The coordinate container is hidden and move-and-stretch is
    ''' set before the buttons are updated, so the buttons reflect the final state.
    ''' </summary>
    Private Sub SwitchToEditMode()
        If utility.modeOfUseCurrent = ModeOfUseEnum.PipelineSurface Then
            utility.SetColorCriterion(TDB.ColorCriteria.None, False)
        End If
        utility.modeOfUseCurrent = BaseLyr.ModeOfUseEnum.EditDraw

        utility.HideCoordinateContainer()

        utility.SetMoveAndStretchMode()


        utility.UpdateModeOfUseButtons(Nothing)

    End Sub
    Public Sub ResetWalls()

    End Sub

    Private Sub ContattoSolaioparetiToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ContattoSolaioparetiToolStripMenuItem.Click
        ShowFloorContact = Not ShowFloorContact
        Refresh()
    End Sub

    Private Sub ToolStripComboBox4_Click(sender As Object, e As EventArgs)

    End Sub

    Private Sub GeneraFasceFullToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles GeneraFasceFullToolStripMenuItem.Click
        ' Band identification runs on the model with the selected wall. The piers legend is
        ' rebuilt afterwards so it lists the new result before the repaint.
        ModelMesher.IdentifyFasceFull(model, True, utility.WallSelected)
        utility.ShowPiersLegend(model)
        Refresh()
    End Sub

    Private Sub CreateTraceForLine(ByVal line As Trace, ByVal w As Surface, ByVal Origin As TDBPoint, ByVal DirPos As TDBPoint, ByVal upLevel As TDBFloorLevel)

    End Sub

#Region "Copy Into Slave Level"
    Private Sub CreateTraceForLine(ByVal line As Trace, ByVal slave As TDBSlaveLevel, ByVal w As Surface, ByVal Origin As TDBPoint, ByVal DirPos As TDBPoint, ByVal upLevel As TDBFloorLevel)

    End Sub

    Private Sub CreaTraveAllaQuotaCorrente(ByVal format As FrameTemplate)

    End Sub

#End Region


    Private Sub NascondiLegendaMaschiToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NascondiLegendaMaschiToolStripMenuItem.Click
        ' sender is used late-bound, so this relies on the sender being a menu item with a Checked
        ' property. A checked item means the legend is hidden, hence the inverted model flag.
        sender.Checked = Not sender.Checked
        model.ShowLegendaMaschi = Not sender.Checked


        ' The legend, notes and colour criterion are cleared before ShowPiersLegend runs, so it
        ' rebuilds from an empty state instead of mixing with the previous legend.
        utility.Legend = Nothing
        utility.VisualizationNotes = ""
        ColorCriterion = TDB.ColorCriteria.None
        utility.ShowPiersLegend(model)
        Refresh()
    End Sub

    Private Sub DebugToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DebugToolStripMenuItem.Click


    End Sub

    Private Sub ToolStripMenuItem9_Click(sender As Object, e As EventArgs)

    End Sub

    Private Sub ToolStripMenuItem4_Click(sender As Object, e As EventArgs)

    End Sub

    Private Function UpMasterLevel() As Boolean

    End Function
    Private Function DownMasterlevel(ByVal StartUp As Boolean) As Boolean

    End Function
    Private Function UpLevel() As Boolean

        ' Moving the combo box index raises SelectedIndexChanged, and that handler updates
        ' utility._level and the draw level. Only at the last item is UpMasterLevel called.
        ' Example: with 3 levels, index 1 moves to 2, while index 2 falls back to UpMasterLevel.
        If ToolStripComboBoxLevel.SelectedIndex < ToolStripComboBoxLevel.Items.Count - 1 Then
            ToolStripComboBoxLevel.SelectedIndex += 1
            Return True
        Else
            Return UpMasterLevel()
        End If

    End Function

    Private Function DownLevel() As Boolean

    End Function

    Private Sub SottoLaLineaDiPiantaToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SottoLaLineaDiPiantaToolStripMenuItem.Click
        ShowMeshDown = Not ShowMeshDown
        Refresh()
    End Sub

    Private Sub SopraLaLineaDiPiantaToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SopraLaLineaDiPiantaToolStripMenuItem.Click
        ShowMeshUp = Not ShowMeshUp
        Refresh()
    End Sub

    Private Sub VisualizzaToolStripMenuItem_Click(sender As Object, e As EventArgs)

    End Sub

    Private Sub PuntiToolStripMenuItem_Click(sender As Object, e As EventArgs)
        ToolStrip1.Refresh()

    End Sub

#Region "planes action subroutines"
    Public Sub CopiaATutteLeQuote(ByVal CopyLines As Boolean, ByVal CopyFloors As Boolean, ByVal CopyColumns As Boolean)

    End Sub

    Public Sub CopiaAllaQuotaSuperiore(ByVal CopyLines As Boolean, ByVal CopyFloors As Boolean, ByVal CopyColumns As Boolean, Optional ByVal Silent As Boolean = False, Optional ByVal IncludeOpenings As Boolean = False)

    End Sub

    Public Sub CopiaATutteLeQuoteSuperiori(ByVal CopyLines As Boolean, ByVal CopyFloors As Boolean, ByVal CopyColumns As Boolean, Optional ByVal IncludeOpenings As Boolean = False)

    End Sub

    Public Sub CopiaAllaQuotaInferiore(ByVal CopyLines As Boolean, ByVal CopyFloors As Boolean, ByVal CopyColumns As Boolean)

    End Sub

#End Region

    Private Sub LineeGuidaToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles LineeGuidaToolStripMenuItem1.Click
        EditGuidelines()
    End Sub

    Private Sub EliminaOggettiSelezionatiToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EliminaOggettiSelezionatiToolStripMenuItem.Click
        If utility._PreFilterContext = BaseMain.PreFilterContextEnum.Wall AndAlso model.ShowComputationalModel Then

            ShowMsg(Language.GetFromDictionary("frmPlanBuilder", "Undeletable"), MsgBoxStyle.Exclamation)
        Else
            utility.Delete(Nothing, False, 0, False)


        End If
    End Sub

    Private Sub CancellaToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CancellaToolStripMenuItem.Click
        utility.ButtonCancAndDelete(model)
    End Sub

    Private Sub ToolStripComboBox5_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ToolStripComboBoxLevel.SelectedIndexChanged
        Try
            ' suspendEvent is raised by code that sets the index itself, so those changes do not
            ' rerun this handler and overwrite values they have already set.
            If Not suspendEvent Then

                If utility Is Nothing Then Exit Sub
                If model Is Nothing Then Exit Sub

                ' No selection (-1) is forced to the first item, with events suspended so that
                ' assignment does not re-enter. With an empty list the assignment throws, and the
                ' Catch shows the exception text.
                If ToolStripComboBoxLevel.SelectedIndex = -1 Then
                    suspendEvent = True
                    ToolStripComboBoxLevel.SelectedIndex = 0
                    suspendEvent = False
                End If

                ' The combo box index is used directly on model.Levels.TDBFloorLevelCollection, so
                ' the combo box items must stay in the same order as that collection.
                utility._level = model.Levels.TDBFloorLevelCollection(ToolStripComboBoxLevel.SelectedIndex)


                ' Selecting a level by index always resets the draw elevation to that level's own
                ' value and writes it into the text box.
                model.DrawLevel = utility._level.Level
                ToolStripTextBoxDrawLevel.Text = utility._level.Level.ToString

                ExPictureBox1.Refresh()
            End If
        Catch ex As Exception
            ShowMsg(ex.ToString)
        End Try

    End Sub

    Private Sub ToolStripTextBoxDrawLevel_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ToolStripTextBoxDrawLevel.KeyUp
        ' Acts only on Enter. The box turns red when the text does not parse as a Single (current
        ' culture) or exceeds GetMaxLevel(model.BaseLevel). Otherwise it turns white before the
        ' level is looked up.
        If e.KeyCode = Keys.Enter Then
            Dim value As Single
            If Single.TryParse(ToolStripTextBoxDrawLevel.Text, value) Then
                If value <= model.Levels.GetMaxLevel(model.BaseLevel) Then

                    ToolStripTextBoxDrawLevel.BackColor = Color.White
                    Dim lev As Integer = GetLevelFromDrawLevel(value)
                    ' A negative result from GetLevelFromDrawLevel means no matching level. The
                    ' box stays white, but the selection and draw level stay unchanged.
                    If lev >= 0 Then

                        ' The index is set with events suspended so the combo box handler does not
                        ' replace the typed elevation with the level's own value. model.DrawLevel
                        ' therefore keeps exactly what was typed, for example 4.5 even if the
                        ' matched level sits at 3.
                        suspendEvent = True
                        ToolStripComboBoxLevel.SelectedIndex = lev
                        suspendEvent = False

                        model.DrawLevel = value
                        If Not utility Is Nothing Then
                            ' The combo box items are TDBFloorLevel objects, so the selected item
                            ' can be assigned to utility._level directly.
                            utility._level = ToolStripComboBoxLevel.SelectedItem

                            ExPictureBox1.Refresh()
                        End If
                    End If
                Else
                    ToolStripTextBoxDrawLevel.BackColor = Color.Red
                End If
            Else
                ToolStripTextBoxDrawLevel.BackColor = Color.Red
            End If
        End If

    End Sub


    Private Sub SetPlan(ByVal level As TDBFloorLevel)
        ' The draw elevation is set even when utility is Nothing. The current level and the
        ' repaint are changed only when utility exists.
        model.DrawLevel = level.Level
        If Not utility Is Nothing Then
            utility._level = level
            ExPictureBox1.Refresh()
        End If
    End Sub
    Private Sub ToolStripButton3_Click(sender As Object, e As EventArgs) Handles ToolStripButton3.Click
        ' LevelUp changes only utility._level, so the colour criterion is applied again for the
        ' new level and the combo box is rebuilt to show it. At the top level nothing moves, but
        ' both steps still run.
        LevelUp()
        utility.SetColorCriterion(ColorCriterion, False)
        updateComboBoxLevel()
    End Sub
    Private Sub ToolStripComboBox2_Click(sender As Object, e As EventArgs)

    End Sub

    Private Sub ToolStripComboBox2_SelectedIndexChanged(sender As Object, e As EventArgs)

    End Sub

    Private Sub ToolStripButton4_Click(sender As Object, e As EventArgs) Handles ToolStripButton4.Click
        LevelDown()
        utility.SetColorCriterion(ColorCriterion, False)
        updateComboBoxLevel()

    End Sub

    Private Sub ToolStripButton5_Click(sender As Object, e As EventArgs)
        'Sub level
        CustomBoxMsgs("frmPlanBuilder_nosecondlevel", MsgBoxStyle.Information, "3DMacro")
    End Sub

    Private Sub ToolStripButton6_Click(sender As Object, e As EventArgs)
        ' A False result from UpLevel means neither the combo box nor UpMasterLevel found a higher
        ' level, so the user gets a message instead.
        If Not UpLevel() Then
            CustomBoxMsgs("frmPlanBuilder_nosuplevel", MsgBoxStyle.Exclamation, "3DMacro")
        End If

    End Sub

    Private Sub ToolStripButton8_Click(sender As Object, e As EventArgs)
        If Not DownLevel() Then
            CustomBoxMsgs("frmPlanBuilder_nosuplevel", MsgBoxStyle.Exclamation, "3DMacro")
        End If

    End Sub

    Public Sub ClickOnUnits(ByVal sender As Object, ByVal e As System.EventArgs)
        ' While DoNotChangeUnits is set, a click on a unit item is ignored.
        If DoNotChangeUnits Then
        Else
            Dim formerUnits As UnitSet = model.CurrentUnits

            'Status: frmPlanBuilder2.ClickOnUnits() chiama Model.UnitsModified() che chiama ModelManagement.UnitsUsedChange() che chiama Language.GetWattString(WattActivePower_um), che chiama model.CurrentUnits.WattActivePower_umActive(08Aprile2021)
            'Per rendere più robusto il passaggio di dati fra parti diverse del codice si è scelto di cambiare Model.CurrentUnits prima di chiamare Model.UnitsModified()
            model.CurrentUnits = sender.tag

            model.UnitsModified()

            ToolStripDropDownButton2.Text = model.CurrentUnits.Name
        End If
    End Sub

    Private Sub CalcolatriceToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CalcolatriceToolStripMenuItem.Click
        Dim frmCalculator As New _3DMCore.frmCalculator
        frmCalculator.ShowDialog(Me)
    End Sub
    ''' <summary>
    ''' questa è una bozza non riuscita.
    ''' </summary>
    Private Sub ToolStripButton12_Click(sender As Object, e As EventArgs)
        MoveLevel()
    End Sub

    Public Sub MoveLevel()


    End Sub

    Private Sub LevelUp()
        ' Follows the level's LevelUp link. At the top level, where the link is Nothing, the
        ' current level stays as it is. LevelDown below works the same way toward lower levels.
        If Not utility._level.LevelUp Is Nothing Then

            utility._level = utility._level.LevelUp

        End If
    End Sub
    Private Sub LevelDown()
        If Not utility._level.LevelDown Is Nothing Then
            utility._level = utility._level.LevelDown
        End If
    End Sub
#Region "Elements of the model"
    Public Sub AddLevel()
    End Sub

#End Region

    Private Sub ToolStripButton10_Click(sender As Object, e As EventArgs) Handles ToolStripButton10.Click
        ' The levels dialog can change the level list, so the combo box is rebuilt after it
        ' closes. DoEvents then processes pending messages so the rebuilt list is painted.
        Dim Form As New frmLevels2
        Form.Prepare(model, False, utility)
        Form.ShowDialog(Me)
        updateComboBoxLevel()
        Application.DoEvents()
    End Sub

    Private Sub ToolStripButton11_Click(sender As Object, e As EventArgs)

    End Sub

    Private Sub NienteToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NienteToolStripMenuItem.Click
        ' Both colour menu items pass False as the second argument, as the toolbar handlers do.
        SetColorCriterion(TDB.ColorCriteria.None, False)
    End Sub

    Private Sub FormatoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles FormatoToolStripMenuItem.Click
        SetColorCriterion(TDB.ColorCriteria.Format, False)
    End Sub
    Public Sub SetFoundation(ByVal format As FoundationTemplate)

    End Sub
    Public Sub SetFoundationColumn(ByVal format As FoundationTemplate)
        Dim w As Surface
        For Each w In model.Elements.Walls
            ' The first wall of WallCollection is matched by reference with Is, and its traces are
            ' never visited.
            If w Is model.Elements.Walls.WallCollection(0) Then

            Else
                For Each l As Trace In w.Traces
                    Dim c As Integer
                    For c = l.GFrames.Count - 1 To 0 Step -1


                    Next
                Next


            End If
        Next

    End Sub
    Public Sub SetFoundationLines(ByVal format As FoundationTemplate)


    End Sub
    Public Function check_foundation_frame_superposition(ByVal l As Trace) As Boolean

    End Function
    Public Function check_frame_foundation_superposition(ByVal l As Trace) As Boolean
        Return True
    End Function

    Public Sub RemoveFoundation()

    End Sub

    Private Sub CreaGrigliaSempliceToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CreaGrigliaSempliceToolStripMenuItem.Click
        CreaGrigliaSemplice()
    End Sub

    Private Sub GrigliaSempliceToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles GrigliaSempliceToolStripMenuItem.Click
        CreaGrigliaSemplice()
    End Sub
    Private Sub CreaGrigliaSemplice()

        ' The level is read from the combo box's DataSource at the selected index, so a level must
        ' be selected. The dialog receives that level's elevation together with the selected wall
        ' and context, and ZoomAll runs after the dialog closes.
        Dim level As TDBFloorLevel = ToolStripComboBoxLevel.ComboBox.DataSource(ToolStripComboBoxLevel.ComboBox.SelectedIndex)
        Dim f As New frmSimpleGrid2
        f.Prepare(model, level.Level, utility.WallSelected, utility.PreFilterContext)
        f.ShowDialog()

        ZoomAll()

    End Sub

    ''' <summary>
    ''' Sums B × H over rectangular floors only. Each non-rectangular floor raises its own message
    ''' and adds nothing. Example: floors of 4×5 and 3×2 plus one irregular floor give 26 and one
    ''' message. An empty collection gives 0.
    ''' </summary>
    Private Function FloorsArea(ByVal floors As TDBFloorCollection) As Single
        Dim totArea As Single = 0
        For Each floor As TDBFloor In floors
            If Not floor.IsRectangle(-1) Then
                CustomBoxMsgs("frmPlanBuilder_noarea", MsgBoxStyle.Information, "3DMacro")
            Else
                totArea += floor.RectangleB * floor.RectangleH
            End If
        Next
        Return totArea
    End Function

    Private Sub DebugToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles DebugToolStripMenuItem1.Click

    End Sub

    Private Sub SpessoreToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SpessoreToolStripMenuItem.Click
        ShowPlanLineThickness = Not ShowPlanLineThickness
        Refresh()
    End Sub

    Private Sub ModelloToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ModelloToolStripMenuItem.Click
        ShowPlanLineModelPlane = Not ShowPlanLineModelPlane
        Refresh()
    End Sub

    Private Sub LineeDiPiantaToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LineeDiPiantaToolStripMenuItem.Click

    End Sub

    Private Sub LineeDiPiantaToolStripMenuItem_DropDownOpening(sender As Object, e As EventArgs) Handles LineeDiPiantaToolStripMenuItem.DropDownOpening
        ' Check marks are synced from the form's flags each time the submenu opens. Opening
        ' information can be toggled only while openings themselves are shown.
        SpessoreToolStripMenuItem.Checked = ShowPlanLineThickness
        VisualizzaLeApertureToolStripMenuItem.Checked = ShowPlanLineOpenings
        VisualizzaInformazioniSulleApertureToolStripMenuItem.Enabled = ShowPlanLineOpenings
        VisualizzaInformazioniSulleApertureToolStripMenuItem.Checked = ShowPlanLineOpeningsInfo
        ModelloToolStripMenuItem.Checked = ShowPlanLineModelPlane
        ' Without the out-of-plane add-on both the ties item and the restraint item are hidden.
        ' With it, the ties item still stays hidden while the restraint item is shown.
        If Not UserInfo.OutOfPlaneAddOn Then
            VisualizzaLeCateneToolStripMenuItem.Visible = False
            IndicaVincoliFuoriPianoToolStripMenuItem.Visible = False
        Else
            'rimuovo feature collassamento pareti
            VisualizzaLeCateneToolStripMenuItem.Visible = False
            VisualizzaLeCateneToolStripMenuItem.Checked = ShowTies
            IndicaVincoliFuoriPianoToolStripMenuItem.Visible = True
            IndicaVincoliFuoriPianoToolStripMenuItem.Checked = ShowOutOfPlaneRestraint
        End If
        ' AndAlso avoids reading Enabled when the model has no wind settings, so the item is
        ' enabled only when settings exist and are enabled.
        VisualizzaLesposizioneAlVentoToolStripMenuItem.Enabled = model.WindSettings IsNot Nothing AndAlso model.WindSettings.Enabled
        VisualizzaLesposizioneAlVentoToolStripMenuItem.Checked = ShowPlanLineWindExposition
        VisualizzaLeSpinteToolStripMenuItem.Checked = ShowPlanLineUserLateralLoads
        VisualizzaLeSpinteDelleTerreToolStripMenuItem.Checked = ShowPlanLineTerrainThrust
    End Sub

    Public Sub UpdatePlanLinesOffsets(Optional ByVal UpdateFromModel As Boolean = False)

    End Sub
End Class
