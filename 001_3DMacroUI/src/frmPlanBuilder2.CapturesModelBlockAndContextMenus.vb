' Produces report images of the model and handles many plan-builder menu, toolbar and status-bar
' commands. CapturePlanImages, CaptureWallImages and CaptureSilhouette share one pattern: set the
' form's display flags and filter, call ExPictureBox1.PrepareForCapture to fit the view and get a
' bitmap size, Refresh, then paint to a file in ReportTempFolder or to an in-memory bitmap. Each
' capture records file names, sizes and view scale factors on the levels, walls or model so the
' report can place and scale the images later. Most other handlers toggle a display flag and then
' Refresh, or pass an element type to utility.Delete. SetModelBlockMode enables or disables the
' editing commands according to the model's block state.
Imports _3DMCore
Imports _3DMCore.Surface
Imports ModelManagement
Imports ThemeManagementUI
Imports ThemeManagementUI.ShowMessage
Imports System.Drawing.Drawing2D

Imports ModelManagement.ModelSelector
Imports _3DMCore.Utility
Imports _3DMCore.TDB
Imports ModelManagement.BodyModifier3D
Imports BaseLyr.BaseMain
Imports BaseLyr.GuiBuilder
Imports ModelManagement.SimpleBodyOperations
Imports MultiV.Surface_Function
Imports MultiV.FloorLine_Function
Imports MultiV.ModelCheck
Imports _3DMGeoCore.Geometry
Imports _3DMGeoCore.GeoObjects
Imports _3DMGeoCore.GeoObjects.SuperfluosPoint
Imports _3DMCore.Selector
Imports _3DMCore.Parse_Dxf
Imports _3DMCore.OpeningsManagement
Imports ModelManagement.BodyModifier3D.FunctionFor3DModel

Imports _3DMCore.Model
Imports _3DMCore.TDBGeometryFrame
Imports _3DMGeoCore.GeoObjects.SimpleBody
Imports _3DMCore.LineFoundation

Imports _3DMGeoCore
Imports _3DMGeoCore.Geometry.GroundEulerAnglesMovemets
Imports ModelManagement.BodyModifier3D.FunctionFor3DModel.BasicBuildFunctions
Imports MultiV
Imports _3DMCore.FormWait
Imports lang3dm

Partial Public Class frmPlanBuilder2
    Inherits ThemeManagementUI.FormBase


    '---------------------------------------------------------------------------------------
    Public Sub SetColorCriterion(ByVal c As ColorCriteria, Optional ByVal FullLegend As Boolean = False)
        ' The criterion is kept both on the form and in utility so the two stay in step.
        ' FullLegend is only passed on to utility.
        ColorCriterion = c
        utility.SetColorCriterion(c, FullLegend)

    End Sub

    Private Sub CaricoToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CaricoToolStripMenuItem.Click
        ' Colours the drawing by the Load criterion.
        SetColorCriterion(ColorCriteria.Load)
    End Sub

    Private Sub ZoomPanToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ZoomPanToolStripMenuItem.Click

    End Sub

    '---------------------------------------------------------------------------------------
    Private Sub AggiornaIlModelloESalvaToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AggiornaIlModelloESalvaToolStripMenuItem.Click
        ' This menu item and ToolStripButton18 both route to UpdateAndSave, so a change to that
        ' method affects both.
        UpdateAndSave()
    End Sub

    '---------------------------------------------------------------------------------------
    Public Sub UpdateAndSave()

    End Sub 'UpdateAndSave

    '---------------------------------------------------------------------------------------
    Private Sub ToolStripButton18_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton18.Click
        UpdateAndSave()
    End Sub

    '---------------------------------------------------------------------------------------
    Private Sub IDDelleParetiToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IDDelleParetiToolStripMenuItem.Click
        ' Each click flips the wall ID labels, and Refresh redraws with the new setting.
        ShowWallID = Not ShowWallID
        Refresh()
    End Sub

    ''' <summary>
    ''' For each level with content, writes plan_&lt;i&gt;.bmp, and planload_&lt;i&gt;.bmp when the
    ''' level has model elements. The load legend is written once after the loop. Reference lines
    ''' are hidden during capture and restored at the end; guide lines are switched off and left
    ''' off.
    ''' </summary>
    Public Sub CapturePlanImages()
        Dim visibleruotetraves As Boolean
        ' Saves the reference-line visibility so it can be restored after the loop.
        visibleruotetraves = model.ShowRefLines
        model.ShowRefLines = False
        model.ShowGuideLines = False

        For i = 0 To Model.Levels.Count - 1
            ' Clearing both names first means a level skipped below keeps no file name from an
            ' earlier capture.
            model.Levels.Item(i).BitmapFile = ""
            model.Levels.Item(i).BitmapLoadFile = ""

            ' A level is captured when it has model elements or traces. Otherwise it is skipped,
            ' leaving its bitmap fields cleared.
            If Not (LevelContainsElements(model, model.Levels.Item(i).Level) OrElse TraceOperations.LevelContainsElements(model, model.Levels.Item(i).Level)) Then
                Continue For
            End If

            SetPlan(model.Levels.Item(i))
            ShowWallID = True
            ShowReferenceSystem = False
            ' All element types are selected, then Floors is subtracted. The subtraction clears
            ' just that flag because the preceding SetFilterAll call has set it.
            SetFilterAll(ShowFilter)
            ShowFilter = ShowFilter - ElementFilter.Floors

            ShowOutOfFilterHides = True

            ' PrepareForCapture returns the bitmap size for the current view. The tall-window
            ' check below may change that size.
            Dim sz As Drawing.Size = ExPictureBox1.PrepareForCapture(150)


            ' se la finestra di zoom è troppo alta 
            If sz.Height / sz.Width > 7 Then
                'traslo il punto centrale della finestra di zoom in modo da disporre per l'orientamento verticale
                ExPictureBox1.View.PanX += sz.Height / 2
                ' Only views more than seven times taller than wide are changed. For example, 100
                ' x 800 gives a ratio of 8, so PanX moves by 400 and the width becomes 800.
                ' Because VB's / gives a Double, a zero width with a nonzero height yields
                ' infinity and also takes this branch.
                sz.Width = sz.Height

            End If

            Dim ScaleFactorX As Single
            ' Divides the pixel width by the view scale factor to give the width in view units.
            ' For example, 1500 px at a scale factor of 3 gives 500.
            ScaleFactorX = (sz.Width) / ExPictureBox1.View.ScaleFactor

            Dim scf As Single

            ' The resolution factor compares ReportPageSize with that width and is capped at 2.
            ' For example, 800 / 500 gives 1.6, while 1200 / 500 gives 2.4, which is clamped to 2.
            scf = Model.ReportPageSize / ScaleFactorX
            If scf > 2 Then
                scf = 2
            End If

            ' se l'immagine originale non può essere cambiata le lascio la risiluzione originale
            ' ( valido solo quando l'immagine originale è  gia piccola ossia in presenza di ricarichi)
            If scf > 1 Then
                ' The view is prepared again with the factor, so the tall-window check must be
                ' repeated on the new size.
                sz = ExPictureBox1.PrepareForCapture(50, scf)


                ' se la finestra di zoom è troppo alta 
                If sz.Height / sz.Width > 7 Then
                    'traslo il punto centrale della finestra di zoom in modo da disporre per l'orientamento verticale
                    ExPictureBox1.View.PanX += sz.Height / 2
                    sz.Width = sz.Height

                End If
                ScaleFactorX = (sz.Width) / ExPictureBox1.View.ScaleFactor


            End If

            ' The redraw must follow the display and filter changes so the painted bitmap shows
            ' them.
            Refresh()

            ' Str puts a leading space before non-negative numbers and Trim removes it, so level 3
            ' gives "plan_3.bmp".
            Dim fname As String = "plan_" & Trim(Str(i)) & ".bmp"
            ' Set right before painting, so the standard plan image carries no colour criterion.
            SetColorCriterion(ColorCriteria.None)
            PaintOnBitmap(ReportTempFolder + fname, sz)

            ' Only the bare file name is stored; the file itself lives in ReportTempFolder. The
            ' size and scale factor let the report size the image and relate it to the drawing.
            model.Levels.Item(i).BitmapFile = fname
            model.Levels.Item(i).BitmapSize = sz
            model.Levels.Item(i).BitmapScaleFactor = ExPictureBox1.View.ScaleFactor
            ' The load image needs model elements on the level; a level with only traces gets just
            ' the standard image.
            If LevelContainsElements(model, model.Levels.Item(i).Level) Then

                ShowWallID = False
                ShowLevels = False
                ShowReferenceSystem = False
                ' The legend and notes are left out of the load image because the legend is drawn
                ' to its own bitmap after the loop.
                utility.HideLegendAndNotes = True
                SetColorCriterion(ColorCriteria.Load)
                SetFilterAll(ShowFilter)
                ShowFilter = ShowFilter - ElementFilter.Floors
                ShowOutOfFilterHides = True
                sz = ExPictureBox1.PrepareForCapture(120)

                ScaleFactorX = (sz.Width) / ExPictureBox1.View.ScaleFactor
                ' The extra factor of 10 pushes scf toward the cap. For example, 800 / 500 * 10 =
                ' 16, which is clamped to 2, so any ratio above 0.2 ends at 2.
                scf = Model.ReportPageSize / ScaleFactorX * 10
                If scf > 2 Then
                    scf = 2
                End If

                ' se l'immagine originale non può essere cambiata le lascio la risiluzione originale
                ' ( valido solo quando l'immagine originale è  gia piccola ossia in presenza di ricarichi)
                If scf > 1 Then
                    sz = ExPictureBox1.PrepareForCapture(120, scf)
                End If

                Refresh()
                fname = "planload_" & Trim(Str(i)) & ".bmp"
                PaintOnBitmap(ReportTempFolder + fname, sz)

                model.Levels.Item(i).BitmapLoadFile = fname
                model.Levels.Item(i).BitmapLoadSize = sz
                model.Levels.Item(i).BitmapLoadScaleFactor = ExPictureBox1.View.ScaleFactor

            End If

        Next
        ' The legend uses whatever state utility.Legend holds after the last load capture, laid
        ' out five items per row. Nothing is drawn when no legend exists, and BitmapLoadLegendsize
        ' is then left unchanged.
        Dim fnamel As String = "planloadlegend.bmp"
        If utility.Legend IsNot Nothing Then
            utility.Legend.HideTitle = 1
            utility.Legend.DisponeInRow(5)
            Dim szl As Drawing.Size = utility.Legend.DrawOnBitmap(ReportTempFolder & fnamel)
            model.BitmapLoadLegendsize = szl
        End If
        ' Only the reference-line flag is restored here; the form's display flags stay as set by
        ' the last capture.
        model.ShowRefLines = visibleruotetraves
    End Sub

    ''' <summary>
    ''' Works in two passes over the walls from index 1 upward, so the wall at index 0 is never
    ''' captured. The first pass measures every wall's print width so the report knows the widest.
    ''' The second pass writes wall_&lt;i&gt;.bmp and wallfmt_&lt;i&gt;.bmp for each wall, and the
    ''' format legends with the first wall.
    ''' </summary>
    Public Sub CaptureWallImages()
        Dim i As Integer
        Dim newfix As Single
        Dim maxfx As Single = 0

        Dim visibleruotetraves As Boolean
        visibleruotetraves = model.ShowRefLines
        model.ShowRefLines = False
        ' The upper limit is hidden during capture and switched back on unconditionally at the
        ' end.
        model.ShowUpperLimit = False


        ' With one wall or fewer this loop does not run, and ReportWBMaxPrintWidth becomes 0.
        For i = 1 To Model.Elements.Walls.Count - 1

            ' WallSelected must be set before PassaAWallBuilder so that call works on this wall.
            utility.WallSelected = model.Elements.Walls(i)

            PassaAWallBuilder()
            ShowWallID = True

            model.ShowComputationalModel = True
            model.ShowGuideLines = False
            ShowReferenceSystem = False
            SetFilterAll(ShowFilter)
            ShowFilter = ShowFilter - ElementFilter.Floors - ElementFilter.Slab

            ShowOutOfFilterHides = True
            Dim sz As Drawing.Size = ExPictureBox1.PrepareForCapture(20)
            ' Gives the wall's width in view units. For example, 600 px at a scale factor of 4
            ' gives 150. The largest such value becomes the model's maximum print width.
            newfix = sz.Width / ExPictureBox1.View.ScaleFactor
            If newfix > maxfx Then
                maxfx = newfix
            End If

            Model.Elements.Walls(i).BitmapPrintWidth = newfix
        Next
        model.ReportWBMaxPrintWidth = maxfx

        For i = 1 To Model.Elements.Walls.Count - 1
            FormWait.frmWait.SetString(Language.GetFromDictionary("frmPlanBuilder", "ImageCapure"), i, Model.Elements.Walls.Count - 2)
            utility.WallSelected = model.Elements.Walls(i)
            PassaAWallBuilder()
            ' Keeps the wall combo box showing the wall being captured.
            ComboBoxWall.SelectedItem = utility.WallSelected

            ShowWallID = True

            model.ShowComputationalModel = True
            ShowReferenceSystem = False
            SetFilterAll(ShowFilter)
            ShowFilter = ShowFilter - ElementFilter.Floors - ElementFilter.Slab

            ShowOutOfFilterHides = True
            ' The resolution factor comes from the model setting; for example, a
            ' ReportImagesResolution of 10 gives 2.
            Dim sz As Drawing.Size = ExPictureBox1.PrepareForCapture(20, model.ReportImagesResolution / 5)

            ' These model flags are switched off after PrepareForCapture and before the redraw,
            ' and they stay off when the method ends.
            model.ShowPiersID = False
            model.ShowMaschi = False
            model.ShowFasce = False
            model.ShowGuideLines = False

            Refresh()
            SetColorCriterion(ColorCriteria.None)


            Dim fname = "wall_" & Trim(Str(i)) & ".bmp"

            ' The standard image is painted before the colour criterion switches to Wall.
            PaintOnBitmap(ReportTempFolder + fname, sz)
            model.Elements.Walls(i).BitmapFileStandard = fname
            model.Elements.Walls(i).BitmapSize = sz
            model.Elements.Walls(i).BitmapScaleFactor = ExPictureBox1.View.ScaleFactor

            ' Only the first wall asks for the full legend, and the format legends drawn for that
            ' wall below use it.
            If i = 1 Then
                SetColorCriterion(ColorCriteria.Wall, True)
            Else
                SetColorCriterion(ColorCriteria.Wall)
            End If

            ' The format image reuses the same size sz, so it matches the standard image pixel for
            ' pixel but has no computational model and no legend or notes.
            model.ShowComputationalModel = False
            utility.HideLegendAndNotes = True

            fname = "wallfmt_" & Trim(Str(i)) & ".bmp"

            PaintOnBitmap(ReportTempFolder + fname, sz)
            model.Elements.Walls(i).BitmapFileFormats = fname

            ' The four format legends (panels, RC walls, frames, foundations, by k = 0 to 3) are
            ' drawn once, while the first wall's full legend is active.
            If i = 1 Then


                'disegno la legenda del tipo di formato mandando come parametro la lunghezza massima fra due elementi e il numero di elementi in una riga


                For k = 0 To 3

                    Dim Line As Integer = 5
                    ' The per-row count is the template count divided by 60, with a minimum of 5.
                    ' Convert.ToInt32 rounds halves to even, so 330 templates gives 5.5, rounded
                    ' to 6, and 150 gives 2.5, rounded to 2 and raised to 5.
                    If k = 0 Then Line = Math.Max(5, System.Convert.ToInt32(Model.Elements.PanelTemplates.Count / 60))
                    If k = 1 Then Line = Math.Max(5, System.Convert.ToInt32(Model.Elements.RCWallTemplates.Count / 60))
                    If k = 2 Then Line = Math.Max(5, System.Convert.ToInt32(Model.Elements.FrameTemplates.Count / 60))
                    If k = 3 Then Line = Math.Max(5, System.Convert.ToInt32(Model.Elements.FoundationTemplates.Count / 60))
                    model.BitmatWallFormatLegend(k) = "wallfmtlegend" & Trim(Str(k)) & ".bmp"
                    utility.Legend.HideTitle = 1
                    utility.Legend.DisponeInRow(Line)
                    Dim ne = utility.Legend.DrawOnBitmap(ReportTempFolder & model.BitmatWallFormatLegend(k), k, True)
                    ' One size field serves all four legends, so after the loop it holds the size
                    ' returned for k = 3.
                    model.BitmapWallFormatLegendSize = ne


                Next


            End If

        Next

        model.ShowRefLines = visibleruotetraves
        model.ShowUpperLimit = True

    End Sub

    ''' <summary>
    ''' Forwards to the picture box, which paints the current view into the named file at the given
    ''' size.
    ''' </summary>
    Public Sub PaintOnBitmap(ByVal FileName As String, ByVal sz As Drawing.Size)
        ExPictureBox1.PaintOnBitmap(FileName, sz)
    End Sub


    ''' <summary>
    ''' Captures the first level's plan into an in-memory bitmap stored as Model.Silhouette. It uses
    ''' the same fit, tall-window and resolution steps as the plan capture. Guide-line visibility is
    ''' restored afterwards, but the form is left hidden.
    ''' </summary>
    Public Sub CaptureSilhouette()

        Me.Visible = False
        If utility._PreFilterContext = BaseLyr.BaseMain.PreFilterContextEnum.Plan Then
            ' Switches to the plan builder only when the pre-filter context is Plan.
            PassaAPlanBuilder(False)
        End If
        ' Needs at least one level in the model, because level 0 is always used.
        utility._level = Model.Levels.Item(0)
        Model.DrawLevel = utility._level.Level
        ' Redraws with the new level before PrepareForCapture fits the view to it.
        ExPictureBox1.Refresh()
        Dim visibleitinerari As Boolean
        visibleitinerari = model.ShowGuideLines
        model.ShowGuideLines = False
        ShowWallID = False
        ShowReferenceSystem = False
        SetFilterAll(ShowFilter)
        ShowFilter = ShowFilter - ElementFilter.Floors

        ShowOutOfFilterHides = True
        Dim sz As Drawing.Size = ExPictureBox1.PrepareForCapture(20)


        ' se la finestra di zoom è troppo alta 
        If sz.Height / sz.Width > 7 Then
            'traslo il punto centrale della finestra di zoom in modo da disporre per l'orientamento verticale
            ExPictureBox1.View.PanX += sz.Height / 2
            sz.Width = sz.Height

        End If

        Dim ScaleFactorX As Single
        ScaleFactorX = (sz.Width) / ExPictureBox1.View.ScaleFactor

        Dim scf As Single

        ' Same clamp as the plan capture: the page-to-width ratio is capped at 2 and only applied
        ' when above 1.
        scf = Model.ReportPageSize / ScaleFactorX
        If scf > 2 Then
            scf = 2
        End If
        ' se l'immagine originale non può essere cambiata le lascio la risiluzione originale
        ' ( valido solo quando l'immagine originale è  gia piccola ossia in presenza di ricarichi)
        If scf > 1 Then
            sz = ExPictureBox1.PrepareForCapture(20, scf)


            ' se la finestra di zoom è troppo alta 
            If sz.Height / sz.Width > 7 Then
                'traslo il punto centrale della finestra di zoom in modo da disporre per l'orientamento verticale
                ExPictureBox1.View.PanX += sz.Height / 2
                sz.Width = sz.Height

            End If
            ScaleFactorX = (sz.Width) / ExPictureBox1.View.ScaleFactor


        End If
        Refresh()
        ' This overload returns the bitmap instead of writing a file, and the model keeps it
        ' together with its size.
        Model.Silhouette = ExPictureBox1.PaintOnBitmap(sz)
        model.SilhouetteSize = sz
        model.ShowGuideLines = visibleitinerari

    End Sub

    Private Sub AdmissionTestToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)


    End Sub

    Private Sub ControlloDelModelloToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ControlloDelModelloToolStripMenuItem.Click
        ' The checker settings dialog gets the model and is shown modally, owned by this form.
        Dim fr As New _3DMCore.frmPBModelingCheckerSettings
        fr.Prepare(model)
        fr.ShowDialog(Me)
    End Sub

    Private Sub EseguiAdmittanceTestEstesoToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EseguiAdmittanceTestEstesoToolStripMenuItem.Click
    End Sub

    Private Sub PrepareForCaptureToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrepareForCaptureToolStripMenuItem.Click
        Refresh()
    End Sub

    Private Sub ToolStripMenuItem23_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem23.Click
    End Sub

    Private Sub QuoteToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles QuoteToolStripMenuItem.Click
        ' Flips the level display, and Refresh redraws with the new setting.
        ShowLevels = Not ShowLevels
        Refresh()
    End Sub

    '---------------------------------------------------------------------------------------

    Private Sub VisualizzaToolStripMenuItem_Click_1(sender As Object, e As EventArgs) Handles VisualizzaToolStripMenuItem.Click

    End Sub

    Private Sub QuoteToolStripMenuItem_DropDownOpening(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles QuoteToolStripMenuItem.DropDownOpening

    End Sub

    '---------------------------------------------------------------------------------------
    Private Sub TestFramesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TestFramesToolStripMenuItem.Click
        xTestGFrames()
    End Sub

    '---------------------------------------------------------------------------------------
    Public Sub xTestGFrames()

        Dim nfr As Integer = 0
        Dim s As String = ""
        For Each w As Surface In model.Elements.Walls
            For Each fr As Frame In w.Elements.Frames
                If fr.TestG > 0 Then
                    nfr += 1
                    s &= Str(fr.Id)
                End If
            Next
        Next
        If nfr = 0 Then
            ShowMsg(Language.GetFromDictionary("frmPlanBuilder", "frmPlanBuilder_Msg152"), MsgBoxStyle.Information, "3DMacro", False, False, -1)
        Else
            ShowMsg(Trim(Str(nfr)) & Language.GetFromDictionary("frmPlanBuilder", "frmPlanBuilder_Msg153") & s, MsgBoxStyle.Exclamation, "3DMacro", False, False, -1)
        End If
    End Sub

    '---------------------------------------------------------------------------------------
    Private Sub LineeDiAiutoToolStripMenuItem1_DropDownOpening(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LineeDiAiutoToolStripMenuItem1.DropDownOpening
        ' Sets the check marks from the model each time the drop-down opens, so they show the
        ' current state however it was last changed.
        AsseXEAsseYOrthoToolStripMenuItem1.Checked = model.DirectionLinesOrtho
        ParallelaEPerpendicolareAlleLineeToolStripMenuItem1.Checked = model.DirectionLinesAlign
        AutoToolStripMenuItem.Checked = model.AutoGuideLines
    End Sub

    '---------------------------------------------------------------------------------------

    Private Sub LineeDiAiutoToolStripMenuItem_DropDownOpening(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LineeDiAiutoToolStripMenuItem.DropDownOpening
        AsseXEAsseYOrthoToolStripMenuItem.Checked = model.DirectionLinesOrtho
        ParallelaEPerpendicolareAlleLineeToolStripMenuItem.Checked = model.DirectionLinesAlign
        AutoToolStripMenuItem1.Checked = model.AutoGuideLines
    End Sub

    '---------------------------------------------------------------------------------------
    Private Sub AsseXEAsseYOrthoToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AsseXEAsseYOrthoToolStripMenuItem1.Click

        ' The menu items and status labels 6 and 7 each flip a model flag, then update the status
        ' labels and redraw.
        model.DirectionLinesOrtho = Not model.DirectionLinesOrtho
        UpdateDirectionLinesControls()
        Refresh()

    End Sub

    '---------------------------------------------------------------------------------------
    Private Sub ParallelaEPerpendicolareAlleLineeToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ParallelaEPerpendicolareAlleLineeToolStripMenuItem1.Click

        model.DirectionLinesAlign = Not model.DirectionLinesAlign
        UpdateDirectionLinesControls()
        Refresh()

    End Sub

    '---------------------------------------------------------------------------------------
    Private Sub ToolStripStatusLabel6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripStatusLabel6.Click

        model.DirectionLinesOrtho = Not model.DirectionLinesOrtho
        UpdateDirectionLinesControls()
        Refresh()

    End Sub

    '---------------------------------------------------------------------------------------
    Private Sub ToolStripStatusLabel7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripStatusLabel7.Click

        model.DirectionLinesAlign = Not model.DirectionLinesAlign
        UpdateDirectionLinesControls()
        Refresh()

    End Sub

    '---------------------------------------------------------------------------------------
    Private Sub UpdateDirectionLinesControls()

        ' Each status label shows its mode in orange-red when on and gray when off. Only the ortho
        ' and auto texts are fixed strings; the align text comes from the dictionary.
        If model.DirectionLinesOrtho Then
            ToolStripStatusLabel6.Text = "F8 Ortho: On "
            ToolStripStatusLabel6.ForeColor = Color.OrangeRed
        Else
            ToolStripStatusLabel6.Text = "F8 Ortho: Off"
            ToolStripStatusLabel6.ForeColor = Color.Gray
        End If

        If model.DirectionLinesAlign Then
            ToolStripStatusLabel7.Text = Language.GetFromDictionary("frmPlanBuilder", "frmPlanBuilder_Msg154")
            ToolStripStatusLabel7.ForeColor = Color.OrangeRed
        Else
            ToolStripStatusLabel7.Text = Language.GetFromDictionary("frmPlanBuilder", "frmPlanBuilder_Msg155")
            ToolStripStatusLabel7.ForeColor = Color.Gray
        End If

        If model.AutoGuideLines Then
            ToolStripStatusLabel8.Text = "F10 Auto: On "
            ToolStripStatusLabel8.ForeColor = Color.OrangeRed
        Else
            ToolStripStatusLabel8.Text = "F10 Auto: Off"
            ToolStripStatusLabel8.ForeColor = Color.Gray
        End If

    End Sub

    '---------------------------------------------------------------------------------------
    Private Sub VisualizzaAssiDeiPilastriToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VisualizzaAssiDeiPilastriToolStripMenuItem.Click

        ShowColumnsAxes = Not ShowColumnsAxes

        Refresh()

    End Sub

    '---------------------------------------------------------------------------------------
    Private Sub ImpostaTutteLeQuoteDiSommitàAlLivelloDiPianoToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    '---------------------------------------------------------------------------------------
    Public Sub SetModelBlockMode(ByVal enabled As Boolean)
        ' The block-mode text is appended to the title on every call, whatever the value of
        ' enabled.
        Text = Text & Language.GetFromDictionary("frmPlanBuilder", "frmPlanBuilder_Msg157")

        ToolStripSplitButton1.Enabled = enabled
        ToolStripButton9.Enabled = enabled
        ToolStripButton2.Enabled = enabled
        ToolStripDropDownButton4.Enabled = enabled
        ToolStripButton12.Enabled = enabled
        EditToolStripMenuItem.Enabled = enabled
        ToolStripMenuItem10.Enabled = enabled 'Sposta 
        AssegnaToolStripMenuItem.Enabled = enabled
        ToolStripButton18.Enabled = enabled
        ToolStripButton10.Enabled = enabled
        ImportaDaDXFToolStripMenuItem1.Enabled = enabled
        EliminaTutteToolStripMenuItem.Enabled = enabled

        AggiornaIlModelloESalvaToolStripMenuItem.Enabled = enabled

        ControlloDelModelloToolStripMenuItem.Enabled = enabled
        ToolStripButton7.Enabled = enabled

        ' SetModelBlockModeItem changes only the sub-items, so these menus still open while their
        ' commands follow enabled.
        SetModelBlockModeItem(LineeDiPianta0ToolStripMenuItem, enabled)
        SetModelBlockModeItem(RegioniPieneToollStripMenuItem, enabled)
        SetModelBlockModeItem(ToolStripMenuItem49, enabled)
        SetModelBlockModeItem(ElementiDiSolaioToolStripMenuItem, enabled)
        SetModelBlockModeItem(TraviToolStripMenuItem, enabled)
        SetModelBlockModeItem(Pilastri0ToolStripMenuItem, enabled)
        SetModelBlockModeItem(tdmiCorners, enabled)

        SetModelBlockModeItem(ToolStripMenuItem36, enabled)

        SetModelBlockModeItem(LineeGuidaToolStripMenuItem, enabled)
        SetModelBlockModeItem(LineeGuidaVerticali0ToolStripMenuItem, enabled)
        SetModelBlockModeItem(ToolStripMenuItem21, enabled)

        SetModelBlockModeItem(CarichiLineaToolStripMenuItem, enabled)
        SetModelBlockModeItem(CarichiPuntualiToolStripMenuItem, enabled)

        SetModelBlockModeItem(RinforziAmmaloramentiToolStripMenuItem, enabled)

        SetModelBlockModeItem(LineeDiTaglio0ToolStripMenuItem, enabled)
        SetModelBlockModeItem(CerottiToolStripMenuItem, enabled)

        ' This button is visible only while editing is blocked.
        ToolStripButton51.Visible = Not enabled

        ' Under FreezeEditing the items from here on stay enabled even when the method is called
        ' with enabled False.
        If Me.model.BlockLevel = BlockLevels.FreezeEditing Then
            enabled = True
        End If
        SetModelBlockModeItem(PanelToolStripMenuItem, enabled)
        SetModelBlockModeItem(BodyToolStripMenuItem, enabled)
        ' Deleting selected objects stays disabled in every mode.
        EliminaOggettiSelezionatiToolStripMenuItem.Enabled = False


        AggiornaIlModelloToolStripMenuItem.Enabled = enabled


        ' These info items are enabled in every mode. LineeDiTaglio0 itself stays enabled even
        ' when its sub-items were disabled above.
        InfoRegionToolStripMenuItem.Enabled = True
        LineeDiTaglio0ToolStripMenuItem.Enabled = True
        InfoMeshConditiorToolSMItem.Enabled = True
        InfoRegionToolStripMenuItem.Enabled = True
        ' Disabled whenever any kinematics exist in the model.
        ToolStripMenuItem41.Enabled = Not utility.SomeKinematicsExist(model)


    End Sub

    '---------------------------------------------------------------------------------------
    Public Sub SetModelBlockModeItem(ByVal tsmi As ToolStripMenuItem, ByVal enabled As Boolean)
        ' Only direct children are changed; nested sub-menus keep their own state.
        For Each it As ToolStripItem In tsmi.DropDownItems
            it.Enabled = enabled
        Next
    End Sub


    '*******************************************************************************************
    Private Sub UpdateFloorAmmors()


    End Sub 'UpdateFloorAmmors

    '---------------------------------------------------------------------------------------
    Private Sub VisualizzaLeCateneToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VisualizzaLeCateneToolStripMenuItem.Click
        ShowTies = Not ShowTies
        Refresh()
    End Sub

    '---------------------------------------------------------------------------------------
    Private Sub TESTProgrammaticPlanLineEditToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)


    End Sub

    '---------------------------------------------------------------------------------------

    Private Sub ToolStripButton19_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    '---------------------------------------------------------------------------------
    Private Sub SelectLevelPanelClose() Handles SelectLevelPanel.ClickOnClose

        ' Closing the level panel, and selecting a level and closing it, both clear PBLevelsMenu
        ' and dispose the panel.
        PBLevelsMenu = Nothing
        SelectLevelPanel.Dispose()

    End Sub
    '---------------------------------------------------------------------------------
    Private Sub SelectLevelPanelClick(ByVal level As Integer) Handles SelectLevelPanel.LevelSelected

    End Sub

    '---------------------------------------------------------------------------------
    Private Sub SelectLevelPanelClickAndClose(ByVal level As Integer) Handles SelectLevelPanel.LevelSelectedAndClose
        PBLevelsMenu = Nothing
        SelectLevelPanel.Dispose()

    End Sub

    '---------------------------------------------------------------------------------
    Public Sub RelocToolbars()

        ' Each strip's Y comes from the heights above it. For example, with a 24 px menu and a 25
        ' px plan toolbar, ToolStripPlan sits at 24, ToolStripWall at 25 and ToolStrip1 at 49.
        MenuStrip1.Location = New System.Drawing.Point(0, 0)
        ToolStripPlan.Location = New System.Drawing.Point(0, MenuStrip1.Height)
        ToolStripWall.Location = New System.Drawing.Point(0, ToolStripPlan.Height)
        ToolStrip1.Location = New System.Drawing.Point(0, ToolStripPlan.Location.Y + ToolStripPlan.Height)

    End Sub

    Private Sub TestRegions()


    End Sub

    Public Sub process_point_linearz(ByVal l As _3DMCore.Trace, ByVal p As TDBPoint, ByVal q1 As TDBPoint, ByVal v As TDBPoint, ByVal z1 As Single, ByVal z2 As Single, ByVal Le As Single, ByVal i As Integer)


    End Sub 'process_point_linearz


    '---------------------------------------------------------------------------------

    Public Sub UpdateReferenceLinesWarning()
    End Sub


    Private Sub ToolStripStatusLabel9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Hides the reference lines and redraws.
        model.ShowRefLines = False
        Refresh()

    End Sub

    Private Sub ToolStripMenuItem45_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem45.Click


    End Sub

    Private Sub EliminaToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EliminaToolStripMenuItem1.Click

    End Sub

    Private Sub EliminaToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EliminaToolStripMenuItem.Click
        ' Each delete handler passes utility.Delete the element type it acts on.
        utility.Delete(GetType(_3DMCore.SimpleBody))
    End Sub


    Private Sub AssegnaCaricoDiAreaToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AssegnaCaricoDiAreaToolStripMenuItem.Click

        ' Loads can only be assigned to selected SimpleBody elements; with none selected, a
        ' warning is shown and no dialog opens.
        Dim l As List(Of _3DMCore.SimpleBody) = GetListOfElementsSelected(Of _3DMCore.SimpleBody)()

        If l.Count = 0 Then
            CustomBoxMsgs("frmPlanBuilder_needselection1", MsgBoxStyle.Exclamation, "3DMacro")
            Exit Sub
        End If
        Dim frm = New frmSetLoad2
        frm.PrepareArea(model, l)
        frm.ShowDialog()

    End Sub

    Private Sub ModificaOrdituraToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ModificaOrdituraToolStripMenuItem.Click
        SwitchToEditMode()

    End Sub


    Private Sub ImpostamodificaSolaioInclinatoToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImpostamodificaSolaioInclinatoToolStripMenuItem.Click
        utility.ImpostaQuoteDiSommitàFloor()
    End Sub

    Private Sub EliminaToolStripMenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EliminaToolStripMenuItem2.Click
        utility.Delete(GetType(_3DMCore.Trace))

    End Sub


    '------------------------------------------------------------------------------------
    Private Sub OffsetPlaneLine_TSMI_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OffsetPlaneLine_TSMI.Click
        utility.OffsetToolStripMenuItem(False)
    End Sub

    Private Sub CaricoDaVentoToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem54.Click, CaricoDaVentoToolStripMenuItem.Click
        utility.SpintaToolStripMenuItem()
    End Sub

    Private Sub UnisciseparaFasceToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UnisciseparaFasceToolStripMenuItem.Click
        ' Acts only on exactly one selected trace, flipping StripsWallLinked on its wall.
        ' Selecting nothing does nothing, and selecting several shows a warning.
        Dim l = GetSelectedTraces()
        If l IsNot Nothing AndAlso l.Count <> 0 Then
            If l.Count > 1 Then
                ShowMsg(Language.GetFromDictionary("frmPlanBuilder", "MultiSelectionWarning"), MsgBoxStyle.Exclamation, "3DMacro", False, False, -1)
                Exit Sub
            End If
            l(0).wall.StripsWallLinked = Not l(0).wall.StripsWallLinked

        End If
    End Sub

    Private Sub ProspettoToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)


    End Sub


    Private Sub ImpostaQuoteDiSommitàToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImpostaQuoteDiSommitàToolStripMenuItem.Click
        utility.ImpostaQuoteDiSommità()

    End Sub

    Private Sub ToolStripMenuItem12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem12.Click
    End Sub

    Private Sub LinearizzaQuoteDiSommitàToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LinearizzaQuoteDiSommitàToolStripMenuItem.Click

    End Sub

    Private Sub VincoliInterniAllaTraveattachToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VincoliInterniAllaTraveattachToolStripMenuItem.Click
    End Sub


    Private Sub EliminaToolStripMenuItem3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EliminaToolStripMenuItem3.Click
        utility.Delete(GetType(TDBGuideLine))
    End Sub

    Private Sub EliminaToolStripMenuItem4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EliminaToolStripMenuItem4.Click
        utility.Delete(GetType(TDBGuideLine))
    End Sub

    Private Sub EliminaToolStripMenuItem5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EliminaToolStripMenuItem5.Click


    End Sub

    Private Sub EliminaTravecordoloToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EliminaTravecordoloToolStripMenuItem.Click
        utility.Delete(GetType(Frame))
    End Sub

    Private Sub EliminaFondazioneAllaBaseToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EliminaFondazioneAllaBaseToolStripMenuItem.Click
        utility.Delete(GetType(LineFoundation))
    End Sub

    Private Sub OffsetGuideLineH_TSMI_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OffsetGuideLineH_TSMI.Click
        utility.OffsetToolStripMenuItem(True)

    End Sub

    Private Sub OffsetGuideLineV_TSMI_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OffsetGuideLineV_TSMI.Click
        utility.OffsetToolStripMenuItem(True)
    End Sub

    Private Sub PilastroToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub RuotaToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RuotaTraveToolStripMenuItem.Click, RuotaToolStripMenuItem.Click, ToolStripMenuItem53.Click


        Dim fr As New frmFrameDirection2
        Dim cols As TDBGeometryFrameCollection = GetSelectedColumns()
        Dim bms As TDBGeometryFrameCollection = GetSelectedBeams()
        ' The dialog opens only if Prepare accepts the selected columns. Levels are shown and
        ' redrawn first so they are visible while the dialog is up, and the form is disposed
        ' either way.
        If fr.Prepare(cols, Me, True) Then
            ShowLevels = True
            Refresh()
            fr.ShowDialog(Me)
        End If
        fr.Dispose()

    End Sub

    Private Sub EliminaToolStripMenuItem6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EliminaToolStripMenuItem6.Click
        ' Same element type as the handler below, but called with the extra True argument.
        utility.Delete(GetType(TDBGeometryFrame), True)
    End Sub

    Private Sub ToolStripMenuItem52_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem52.Click
        utility.Delete(GetType(TDBGeometryFrame))
    End Sub

    '--------------------------------------------------------------------------------------------
    Private Function DeltaZ(ByVal p0 As TDBPoint, ByVal p1 As TDBPoint, ByVal p As TDBPoint) As Single

        Dim p10 As TDBPoint
        Dim l As Single
        Dim tz As Single


        p10 = New TDBPoint(p1, p0)
        l = p10.Point.Abs
        p10.Normalize()
        ' tz is the distance of p from p0 along the unit direction p10. For example, with p10
        ' running from p0 = (0,0) to p1 = (4,0) and p = (1,3), tz = 1, l = 4, and data values of
        ' 10 and 20 give 10 + 10 * 1 / 4 = 12.5.
        tz = p.Point.Subtracted(p0.Point).ScalarProduct(p10.Point)
        DeltaZ = p0.data + (p1.data - p0.data) * tz / l


    End Function

End Class
