' Context-menu and toolbar handlers for the plan-builder form, covering guide lines, display
' toggles, out-of-plane restraints of plan lines, opening finishes, intersection details, line
' loads and the switch between plan-builder and wall-builder modes. They share the form's
' `utility` object (current context, selected wall, current level), the `model`, and the global
' selection in `ModelManagement.ModelSelector.ElementsSelected`. Most handlers either flip a
' display flag and repaint, or collect the current selection and hand it to a modal dialog before
' refreshing. The two mode-switch routines set the context in both `utility` and `BaseMain`, clear
' the undo list, and rewrite the selection. Going to the wall builder, traces become their
' regions; going back to the plan, regions add their traces and the level combo follows the
' highest selected element.
Imports System.Collections.Generic
Imports System.Data
Imports System.Drawing
Imports System.Windows.Forms
Imports _3DMacroUI.frmPlanBuilder2Utility
Imports _3DMCore
Imports _3DMCore.BSplineInterpolator
Imports BaseLyr
Imports lang3dm

Partial Public Class frmPlanBuilder2
    Inherits ThemeManagementUI.FormBase


#Region "GUIDELINEs "

    ''' <summary>
    ''' Adds a guide line at the last snapped point. In wall-builder context it is attached to the
    ''' selected wall; in plan-builder context it is attached to the current level. In any other
    ''' context nothing is added, but the form still repaints.
    ''' </summary>
    Private Sub OrizzontaleToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OrizzontaleToolStripMenuItem.Click
        If utility._PreFilterContext = PreFilterContextEnum.wallbuilder Then
            ' The X guide line is positioned by the snap point's y coordinate, not its x.
            ModelManagement.GuideLineOperations.TryAddWallGuideLineX(model, utility.WallSelected, ModelManagement.ModelDesigner.SnapFounded.Point.y, False)
        End If
        If utility._PreFilterContext = PreFilterContextEnum.planbuilder Then
            ModelManagement.GuideLineOperations.TryAddPlanGuideLineX(model, ModelManagement.ModelDesigner.SnapFounded.Point.y, utility._level, False)
        End If
        Refresh()
    End Sub

    ''' <summary>
    ''' Counterpart of the handler above: the Y guide line is positioned by the snap point's x
    ''' coordinate, again per wall or per level depending on the context.
    ''' </summary>
    Private Sub VerticaleToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VerticaleToolStripMenuItem.Click
        If utility._PreFilterContext = PreFilterContextEnum.wallbuilder Then
            ModelManagement.GuideLineOperations.TryAddWallGuideLineY(model, utility.WallSelected, ModelManagement.ModelDesigner.SnapFounded.Point.x, False, False, Nothing)
        End If
        If utility._PreFilterContext = PreFilterContextEnum.planbuilder Then
            ModelManagement.GuideLineOperations.TryAddPlanGuideLineY(model, ModelManagement.ModelDesigner.SnapFounded.Point.x, utility._level, False)
        End If
        Refresh()
    End Sub

    ''' <summary>
    ''' Adds both the X and the Y guide line through the same snapped point, so the two cross there.
    ''' </summary>
    Private Sub EntrambeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EntrambeToolStripMenuItem.Click
        If utility._PreFilterContext = PreFilterContextEnum.wallbuilder Then
            ModelManagement.GuideLineOperations.TryAddWallGuideLineX(model, utility.WallSelected, ModelManagement.ModelDesigner.SnapFounded.Point.y, False)
            ModelManagement.GuideLineOperations.TryAddWallGuideLineY(model, utility.WallSelected, ModelManagement.ModelDesigner.SnapFounded.Point.x, False, False, Nothing)
        ElseIf utility._PreFilterContext = PreFilterContextEnum.planbuilder Then
            ModelManagement.GuideLineOperations.TryAddPlanGuideLineX(model, ModelManagement.ModelDesigner.SnapFounded.Point.y, utility._level, False)
            ModelManagement.GuideLineOperations.TryAddPlanGuideLineY(model, ModelManagement.ModelDesigner.SnapFounded.Point.x, utility._level, False)
        End If
        Refresh()
    End Sub


    'questa funzione ritorna la quota da assegnare al Trace traslato durante il trascinamento con il corsore
    Private Function PreferredZCheck(currentLevel As Single, newLevel As Single, ByVal PreferredZ As TDBFloor.PreferredZEnum) As Single
        ' Chooses between two levels according to the floor's preferred Z. For example, with
        ' currentLevel 3.0 and newLevel 6.0, Higher gives 6.0 and Lower gives 3.0. Any other
        ' setting returns -1 instead of a level.
        Select Case PreferredZ
            Case TDBFloor.PreferredZEnum.Higher
                Return UtilBase.Max(currentLevel, newLevel) 'Livello Maggiore
            Case TDBFloor.PreferredZEnum.Lower
                Return UtilBase.Min(currentLevel, newLevel) 'Livello Minore
            Case Else
                Return -1
        End Select
    End Function

#End Region

#Region "FrameAttach"
    Private Sub InLineaPienaToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InLineaPienaToolStripMenuItem.Click

    End Sub

    Private Sub InLineaVuotaToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InLineaVuotaToolStripMenuItem.Click

    End Sub

    Private Sub InLineaTelaioToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InLineaTelaioToolStripMenuItem.Click

    End Sub
#End Region

#Region "Edit Geometry"
    Private Sub EditaGliOggettiSelezionatiToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditaGliOggettiSelezionatiToolStripMenuItem.Click
        SwitchToEditMode()
    End Sub

    Private Sub MostraParetiAdiacentiToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MostraParetiAdiacentiToolStripMenuItem.Click

    End Sub

    Private Sub DisassamentoToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DisassamentoToolStripMenuItem.Click

    End Sub
#End Region

#Region "COLUMN"
    Private Sub EliminaFondazioneAllaBaseToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EliminaFondazioneAllaBaseToolStripMenuItem1.Click
        RemoveColumnFoundation()
    End Sub

    Public Sub RemoveColumnFoundation()
        ModelManagement.PointFoundationOperations.Remove(Nothing)
    End Sub


    Public Function ColumnAdmittance(ByVal c As TDBColumn) As WallCollection

    End Function


#End Region


#Region "Link walls "
    Private Sub VincoliInterniattachToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VincoliInterniattachToolStripMenuItem.Click
        ' The frame-attach dialog opens only when at least one column is selected. Because
        ' ShowDialog is modal, the Refresh that follows runs after the dialog has closed and shows
        ' its changes.
        Dim cols As TDBGeometryFrameCollection = ModelManagement.ModelSelector.GetSelectedColumns(Nothing)
        If cols.Count() > 0 Then
            Dim frm As New frmFrameAttach2
            frm.Prepare(cols, utility.WallSelected)
            frm.ShowDialog(Me)
            Refresh()
        End If
    End Sub

#End Region

#Region "COLUMNS "
    Private Sub Pilastri0ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Pilastri0ToolStripMenuItem.Click

    End Sub
#End Region

#Region "COLUMN FIXATION"
    Private Sub VisualizzaAncoraggiDeiPilastriToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VisualizzaAncoraggiDeiPilastriToolStripMenuItem.Click
        ' Flips the flag for drawing column anchorages; the Refresh makes the change visible at
        ' once.
        ShowColumnsInsertion = Not ShowColumnsInsertion
        Refresh()
    End Sub
#End Region

#Region "Set Origin "
    Private Sub PortaQuestoPuntoSullorigineToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PortaQuestoPuntoSullorigineToolStripMenuItem.Click

    End Sub

    Private Sub PortaLorigineQuiToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PortaLorigineQuiToolStripMenuItem.Click

    End Sub
#End Region

#Region "Allinea"


    Private Sub SinistraToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SinistraToolStripMenuItem.Click
        ' The three alignment items differ only in the plumbing type passed to
        ' utility.ApplyPlumbingWall: left/internal, middle, right/external.
        utility.ApplyPlumbingWall(TDBDrawingTool.PlumbingType.LeftOrInternal)
    End Sub

    Private Sub CentroToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CentroToolStripMenuItem.Click
        utility.ApplyPlumbingWall(TDBDrawingTool.PlumbingType.Middle)
    End Sub

    Private Sub DestraToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DestraToolStripMenuItem.Click
        utility.ApplyPlumbingWall(TDBDrawingTool.PlumbingType.RightOrExternal)
    End Sub

    Private Sub FiloFissoToolStripMenuItem_DropDownOpening(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FiloFissoToolStripMenuItem.DropDownOpening

    End Sub

    Private Sub AllineaAllaLineaDiPiantaToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AllineaAllaLineaDiPiantaToolStripMenuItem.Click

    End Sub

    Private Sub NessunaToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NessunaToolStripMenuItem.Click

    End Sub

    Private Sub EntrambeILatiToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EntrambeILatiToolStripMenuItem.Click

    End Sub

    Private Sub Lato1ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Lato1ToolStripMenuItem.Click

    End Sub

    Private Sub AutomaticaToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AutomaticaToolStripMenuItem.Click

    End Sub

    Private Sub Lato2ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Lato2ToolStripMenuItem.Click

    End Sub
#End Region

#Region "WIND"
    Private Sub ToolStripMenuItem37_DropDownOpening(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem37.DropDownOpening

    End Sub


    Private Sub VisualizzaLesposizioneAlVentoToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VisualizzaLesposizioneAlVentoToolStripMenuItem.Click

    End Sub

    Private Sub ToolStripMenuItem37_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem37.Click

    End Sub
#End Region

#Region "RESULTS"
    Private Sub ModelloComputazionaleToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ModelloComputazionaleToolStripMenuItem.Click
        ShowComputationalModel()
    End Sub

    ''' <summary>
    ''' Toggles the computational-model view. Switching it on rebuilds the selected wall's data and
    ''' shows the piers legend. Switching it off clears the legend, the notes and the colour
    ''' criterion, so nothing from that view remains on screen.
    ''' </summary>
    Private Sub ShowComputationalModel()


        model.ShowComputationalModel = Not model.ShowComputationalModel
        If model.ShowComputationalModel = True Then

            utility.UpdateSingleWall()


            utility.ShowPiersLegend(model)

        Else
            utility.Legend = Nothing
            utility.VisualizationNotes = ""
            Me.ColorCriterion = TDB.ColorCriteria.None
        End If

        ' Invalidate followed by Refresh forces an immediate repaint of the picture box, not just
        ' a queued one.
        ExPictureBox1.Invalidate()
        ExPictureBox1.Refresh()
    End Sub


    Private Sub ToolStripMenuItem36_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub DebugFilletLinesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DebugFilletLinesToolStripMenuItem.Click

    End Sub

    Private Sub VisualizzaLeSpinteToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VisualizzaLeSpinteToolStripMenuItem.Click

    End Sub

#End Region

#Region "LINEE DI PIANTA"

    ''' <summary>
    ''' Toggles the out-of-plane restraint of the selected plan lines. The new value is the opposite
    ''' of the first selected trace's value and is applied to every selected trace. With a mixed
    ''' selection (first true, second false), both end up false.
    ''' </summary>
    Private Sub ToolStripMenuItem41_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem41.Click

        ' Needed before reading index 0 below; with nothing selected the handler does nothing.
        If ModelManagement.ModelSelector.GetSelectedTraces().Count = 0 Then Return
        Dim oldVal As Boolean = ModelManagement.ModelSelector.GetSelectedTraces(0).OutOfPlaneRestraint

        For Each tr As Trace In ModelManagement.ModelSelector.GetSelectedTraces()
            tr.OutOfPlaneRestraint = Not oldVal
        Next

        ' Walls owning a selected trace are gathered without duplicates, so each wall is asked
        ' about at most once.
        Dim surfaces As System.Collections.Generic.List(Of Wall) = New System.Collections.Generic.List(Of Wall)


        For Each tr As Trace In ModelManagement.ModelSelector.GetSelectedTraces()
            ' A wall with a single trace is skipped, because that trace was already changed above.
            If tr.wall.Traces.Count > 1 AndAlso Not surfaces.Contains(tr.wall) Then
                surfaces.Add(tr.wall)
            End If
        Next

        Dim appo As String = ""
        ' When the restraint is being removed (old value true), " non" is inserted into the
        ' question so that it reads as a negation.
        If oldVal Then appo = " non"

        For Each s As Wall In surfaces
            ' The message is two dictionary fragments wrapped around the wall id and the optional
            ' negation.
            Dim strmsg As String = Language.GetFromDictionary("frmPlanBuilder", "OOPRestaint") & s.Id.ToString & appo & Language.GetFromDictionary("frmPlanBuilder", "OOPRestaint2")

            ' Answering Yes applies the new value to every trace of that wall, including traces
            ' that were not selected. Answering No leaves those other traces as they were.
            If ThemeManagementUI.ShowMessage.ShowMsg(strmsg, MsgBoxStyle.YesNo + MsgBoxStyle.Exclamation + MsgBoxStyle.DefaultButton1, "3DMacro", False, False, -1) = MsgBoxResult.Yes Then

                For Each tr As Trace In s.Traces
                    tr.OutOfPlaneRestraint = Not oldVal
                Next

            End If
        Next

        ' Turns the restraint display on so the user sees the result even if it was hidden.
        ShowOutOfPlaneRestraint = True

        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Updates the plan-line menu just before it opens, so its check marks and texts match the
    ''' current selection.
    ''' </summary>
    Private Sub LineeDiPianta0ToolStripMenuItem_DropDownOpening(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LineeDiPianta0ToolStripMenuItem.DropDownOpening

        ' Starts as true, so an empty selection shows the restraint item as checked.
        Dim allRestrained As Boolean = True

        For Each t As Trace In ModelManagement.ModelSelector.GetSelectedTraces
            If t.OutOfPlaneRestraint = False Then
                allRestrained = False
                Exit For
            End If
        Next

        ToolStripMenuItem41.Checked = allRestrained
        ToolStripMenuItem41.ImageScaling = ToolStripItemImageScaling.None
        ToolStripMenuItem41.ImageTransparentColor = Color.Magenta

        If allRestrained Then
            ToolStripMenuItem41.Image = OutOfPlaneRestraintImageYES
            ToolStripMenuItem41.Text = lang3dm.Language.GetFromDictionary("frmPlanBuilder", "ToolStripMenuItem41", "Text", "Controls")
        Else
            ToolStripMenuItem41.Image = OutOfPlaneRestraintImageNO
            ToolStripMenuItem41.Text = lang3dm.Language.GetFromDictionary("frmPlanBuilder", "ToolStripMenuItem41_NO", "Text", "Controls")
        End If

        Dim coll As TraceCollection = ModelManagement.ModelSelector.GetSelectedTraces()

        ' Merging or splitting strips works on one wall only. The item is disabled unless exactly
        ' one trace is selected.
        If coll.Count <> 1 Then
            UnisciseparaFasceToolStripMenuItem.Enabled = False
            UnisciseparaFasceToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("frmPlanBuilder", "UnisciseparaFasceToolStripMenuItem", "Text", "Controls")

        Else
            ' Even with a single trace selected, the item is enabled only when the model's
            ' BlockLevel is None.
            UnisciseparaFasceToolStripMenuItem.Enabled = model.BlockLevel = Model.BlockLevels.None
            ' The check mark is the inverse of StripsWallLinked, and the text gets the wall id
            ' appended so the user knows which wall is affected.
            UnisciseparaFasceToolStripMenuItem.Checked = Not coll(0).wall.StripsWallLinked
            UnisciseparaFasceToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("frmPlanBuilder", "UnisciseparaFasceToolStripMenuItem", "Text", "Controls") & " " & coll(0).wall.Id.ToString
        End If


    End Sub

    Private Sub IndicaVincoliFuoriPianoToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IndicaVincoliFuoriPianoToolStripMenuItem.Click
        ' This handler and the two below only flip a plan-line display flag and repaint.
        ShowOutOfPlaneRestraint = Not ShowOutOfPlaneRestraint
        Me.Refresh()
    End Sub

    Private Sub VisualizzaLeSpinteDelleTerreToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VisualizzaLeSpinteDelleTerreToolStripMenuItem.Click
        ShowPlanLineTerrainThrust = Not ShowPlanLineTerrainThrust
        Me.Refresh()
    End Sub

    Private Sub VisualizzaLeApertureToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VisualizzaLeApertureToolStripMenuItem.Click
        ShowPlanLineOpenings = Not ShowPlanLineOpenings
        Me.Refresh()
    End Sub

#End Region

#Region "OPENINGS"

    Private Sub EliminaToolStripMenuItem8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EliminaToolStripMenuItem8.Click
        utility.Delete(GetType(TDBGeometryRegion), False, 3, False)
    End Sub

    Private Sub ModificaToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ModificaToolStripMenuItem.Click
        utility.SetOpening()
    End Sub

    Private Sub EliminaToolStripMenuItem7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' One handler serves the lintel, surround and arch items. The sender is mapped to type code 0,
    ''' 1 or 2, which is passed to frmOpeningFinishment2. If the sender matches none of the three,
    ''' type keeps its default of 0.
    ''' </summary>
    Private Sub CreaArchitraveToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CreaArchitraveToolStripMenuItem.Click, CreaCerchiaturaToolStripMenuItem.Click, CreaArcoToolStripMenuItem.Click
        Dim type As Integer

        Dim openingCollection As TDBWallRegionCollection = ModelManagement.ModelSelector.GetSelectedOpenings(True)



        ' Proceeds when exactly one opening is selected, or when UserInfo.OneOfUs is set, whatever
        ' the count.
        If Me.UserInfo.OneOfUs OrElse openingCollection.Count = 1 Then


            If sender Is CreaArchitraveToolStripMenuItem Then
                type = 0
            ElseIf sender Is CreaCerchiaturaToolStripMenuItem Then
                type = 1
            ElseIf sender Is CreaArcoToolStripMenuItem Then
                type = 2
            End If

            ' The dialog gets the whole opening collection but takes its width from the first
            ' region. IsMerge can veto the dialog, after showing its own message.
            If Not (IsMerge(openingCollection.WBRegionCollection(0))) Then
                Dim frm As New frmOpeningFinishment2
                frm.Prepare(Me, openingCollection, openingCollection.WBRegionCollection(0).Width, type)
                frm.ShowDialog()
            End If

        End If
    End Sub

    ''' <summary>
    ''' Compares the region's Name_ with localized dictionary names. On a match it shows an
    ''' information message and returns True, so the caller skips its action. The first check
    ''' applies only when isarch is True; the only call shown leaves it False, so there only the
    ''' second name check applies.
    ''' </summary>
    Private Function IsMerge(ByVal r As TDBGeometryRegion, Optional isarch As Boolean = False) As Boolean

        If isarch = True AndAlso r.Name_ = Language.GetFromDictionary("frmWallBuilder", "frmWallBuilder_Msg093") Then
            ThemeManagementUI.ShowMessage.ShowMsg(Language.GetFromDictionary("frmWallBuilder", "frmWallBuilder_Msg094"), MsgBoxStyle.OkOnly + MsgBoxStyle.Information + MsgBoxStyle.DefaultButton1, "3DMacro", False, False, -1)
            Return True
        End If

        If r.Name_ = Language.GetFromDictionary("frmWallBuilder", "frmWallBuilder_Msg095") Then
            ThemeManagementUI.ShowMessage.ShowMsg(Language.GetFromDictionary("frmWallBuilder", "frmWallBuilder_Msg096"), MsgBoxStyle.OkOnly + MsgBoxStyle.Information + MsgBoxStyle.DefaultButton1, "3DMacro", False, False, -1)
            Return True
        End If
        Return False
    End Function

    Private Sub InPrimoPianoToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InPrimoPianoToolStripMenuItem.Click
        ' Flips whether reference lines are drawn on top and keeps the menu check mark in step
        ' with the model flag.
        model.RefLinesOnTop = Not model.RefLinesOnTop
        InPrimoPianoToolStripMenuItem.Checked = model.RefLinesOnTop

        Refresh()

    End Sub

#Region "FINISHMENT"


    Public Sub CreateArchitrave(ByVal data As ArchitraveData)

    End Sub

    Public Sub CreateSurround(ByVal data As SurroundingData)

    End Sub


    Public Sub CreateArchOnTop(ByVal data As ArchData)

    End Sub


#End Region

    Private Sub EliminaOggettoAssociatoToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EliminaOggettoAssociatoToolStripMenuItem.Click

    End Sub

    Private Sub VisualizzaInformazioniSulleApertureToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VisualizzaInformazioniSulleApertureToolStripMenuItem.Click
        ' Flips the opening-info display flag and repaints.
        ShowPlanLineOpeningsInfo = Not ShowPlanLineOpeningsInfo
        Refresh()
    End Sub

#End Region

#Region "GROUPS"
    Private Sub ToolStripMenuItem47_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem47.Click
        CreateOrEditIntersection(False)
    End Sub


    ''' <summary>
    ''' Opens the corner-details dialog for the first selected intersection only; any further
    ''' selected intersections are ignored. Nothing happens when none is selected.
    ''' </summary>
    Private Sub CreateOrEditIntersection(ByVal editing As Boolean)

        Dim pointOrMember As List(Of Object) = ModelManagement.ModelSelector.GetListOfElementsSelected(GetType(TDBIntersectionInfo), False, False)

        If pointOrMember.Count > 0 Then
            Dim frm As New frmCornerDetails2
            frm.Prepare(pointOrMember(0))
            frm.ShowDialog(Me)
            Refresh()
        End If

    End Sub

    Private Sub InBaseAlTipoToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InBaseAlTipoToolStripMenuItem.Click

    End Sub

    Private Sub EliminaToolStripMenuItem9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EliminaToolStripMenuItem9.Click
        ' Deletes the selected intersections through the shared utility delete routine.
        utility.Delete(GetType(TDBIntersectionInfo), False, 0, False)
    End Sub

    Private Sub ModificaToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ModificaToolStripMenuItem1.Click
        CreateOrEditIntersection(True)
    End Sub



#End Region

    Private Sub frmPlanBuilder2_SizeChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        ' Refits the drawing to the window on every resize.
        ZoomAll()
    End Sub

    Private Sub ToolStripMenuItem39_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PassaAWall.Click
        PassaAWallBuilder()
    End Sub

    ''' <summary>
    ''' Switches the form to wall-builder mode for utility.WallSelected; with no wall selected, only
    ''' InvertedX is reset. Any exception is logged and swallowed, so steps that ran before it stay
    ''' applied.
    ''' </summary>
    Sub PassaAWallBuilder()

        Dim w As Wall = utility.WallSelected

        utility.InvertedX = False

        Try
            If w IsNot Nothing Then

                ModelManagement.GFrameOperations.ToDrawWB(w)
                ' The undo list is cleared on the mode change, so an undo cannot reach objects
                ' added in the other mode.
                ModelManagement.UndoAndRedoOperations.UndoAddedObj.Clear()

                ' The context is set both on utility and on BaseMain, which keeps the two in
                ' agreement.
                utility.PreFilterContext = PreFilterContextEnum.wallbuilder
                BaseMain.PreFilteringContext = PreFilterContextEnum.wallbuilder

                'Imposto il selection by click in materalist
                utility.SetSelectionByClick()

                utility.UpdateSingleWall()
                UpdateVisibilityButtons()

                utility.SetColorCriterion(ColorCriterion, False)
                utility.UpdateModeOfUseButtons(PL_WB_LineaDiPiantaToolStripMenuItem)
                ZoomAll()

                CheckIfPlanOrWallBuilder()

                AssegnaToolStripMenuItem.Visible = True

                'Se in PlanBuilder ci sono degli elementi selezionati, seleziono le aperture dei Traces selezionati
                If ModelManagement.ModelSelector.ElementsSelected.Count > 0 Then
                    Dim tempList As List(Of Object) = New List(Of Object)


                    ' Walks the selection backwards because traces are removed from it inside the
                    ' loop. Counting down keeps the indices of the items not yet visited valid.
                    For ind As Integer = ModelManagement.ModelSelector.ElementsSelected.Count - 1 To 0 Step -1
                        If TypeOf ModelManagement.ModelSelector.ElementsSelected.Item(ind) Is Trace Then
                            Dim tr As Trace = ModelManagement.ModelSelector.ElementsSelected.Item(ind)
                            For Each reg As TDBGeometryRegion In tr.Regions
                                ' Only fill-regular regions of each selected trace are selected in
                                ' their place; the trace itself is deselected and removed from the
                                ' selection.
                                If reg.IsFillRegular Then
                                    reg.Selected = True
                                    tempList.Add(reg)
                                End If
                                tr.Selected = False
                                ModelManagement.ModelSelector.ElementsSelected.Remove(tr)
                            Next
                        End If
                    Next


                    ' The regions are added only after the index loop has finished, so that loop
                    ' runs over the original items only. Contains prevents duplicates.
                    For Each el In tempList
                        If Not ModelManagement.ModelSelector.ElementsSelected.Contains(el) Then
                            ModelManagement.ModelSelector.ElementsSelected.Add(el)
                        End If
                    Next

                End If

                ModelManagement.GuideLineOperations.UpdateIntersectingWalls(w)

                'Assegno il parent wall anche alle eventuali GuideLineLibere
                For Each gl As TDBGuideLine In model.Elements.WBGuidelines
                    If gl.Wall Is Nothing Then gl.Wall = w
                Next

                utility.ShowPiersLegend(model)


                ' The groups window, if open, is refreshed for the newly selected wall.
                If Not frmGroups Is Nothing Then frmGroups.UpdateDataGridView1(utility.WallSelected)
                Me.Refresh()

                model.DSA_autoattach = False

            End If
        Catch ex As Exception
            Logger.Log(ex, "", DebugLevel.Error, False)
        End Try

    End Sub


    Private Sub ToolStripMenuItem40_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PassaAPlan.Click
        PassaAPlanBuilder(True)
    End Sub

#Region "PIANTA"
    ''' <summary>
    ''' Switches back to plan-builder mode. updatemodel controls whether utility.UpdateModel runs
    ''' first; the menu handler passes True. The selection is then converted from regions to traces,
    ''' and the level combo is moved to the highest selected element.
    ''' </summary>
    Private Sub PassaAPlanBuilder(ByVal updatemodel As Boolean)

        utility.InvertedX = False

        ModelManagement.UndoAndRedoOperations.UndoAddedObj.Clear()
        utility.PreFilterContext = PreFilterContextEnum.planbuilder
        BaseMain.PreFilteringContext = PreFilterContextEnum.planbuilder

        UpdateVisibilityButtons()
        utility.SetColorCriterion(ColorCriterion, False)

        If updatemodel = True Then
            utility.UpdateModel(False, False, False, True)
        End If

        removeVoidWalls()

        utility.SetSelectionByClick()

        ToolStripPlan.Visible = True
        CheckIfPlanOrWallBuilder()

        utility.UpdateModeOfUseButtons(PL_WB_LineaDiPiantaToolStripMenuItem)

        AssegnaToolStripMenuItem.Visible = False

        If ModelManagement.ModelSelector.ElementsSelected.Count > 0 Then

            ' Starts at the model's base level, so the result is never below it. For example,
            ' traces reaching 3.2 and a frame at 6.0 with base 0 give 6.0.
            Dim maxDrawLevel As Single = model.BaseLevel
            Dim tempList As List(Of Object) = New List(Of Object)
            For Each el In ModelManagement.ModelSelector.ElementsSelected
                ' Each selected region adds its trace to the selection. The regions themselves
                ' stay selected. WallSelected ends up as the wall of the last region visited.
                If TypeOf el Is TDBGeometryRegion Then
                    Dim reg As TDBGeometryRegion = CType(el, _3DMCore.TDBGeometryRegion)
                    reg.Trace.Selected = True
                    tempList.Add(reg.Trace)
                    utility.WallSelected = reg.Trace.wall
                End If

            Next

            For Each tempEl In tempList
                If Not ModelManagement.ModelSelector.ElementsSelected.Contains(tempEl) Then
                    ModelManagement.ModelSelector.ElementsSelected.Add(tempEl)
                End If
            Next

            For Each el In ModelManagement.ModelSelector.ElementsSelected
                If TypeOf el Is _3DMCore.Trace Then
                    Dim tr As _3DMCore.Trace = CType(el, _3DMCore.Trace)
                    maxDrawLevel = Math.Max(maxDrawLevel, tr.GetMaximumLevel)
                End If
                If TypeOf el Is _3DMCore.TDBGeometryFrame Then
                    Dim f As _3DMCore.TDBGeometryFrame = CType(el, TDBGeometryFrame)
                    maxDrawLevel = Math.Max(maxDrawLevel, f.Level)
                End If
            Next


            ' A result of -1 means no level band contains the height. In that case the combo,
            ' DrawLevel and the text box are left untouched, but the view still zooms to the
            ' selection.
            Dim level As Integer = GetLevelFromDrawLevel(maxDrawLevel)
            If level >= 0 Then
                ' suspendEvent is raised only while the combo index is changed from code and is
                ' cleared right after.
                suspendEvent = True
                Me.ToolStripComboBoxLevel.SelectedIndex = level
                suspendEvent = False
                model.DrawLevel = maxDrawLevel
                ' The Single is converted implicitly to the text shown in the box.
                Me.ToolStripTextBoxDrawLevel.Text = maxDrawLevel
                If Not utility Is Nothing Then
                    utility._level = Me.ToolStripComboBoxLevel.SelectedItem

                    ExPictureBox1.Refresh()
                End If

            End If

            ' Zooms to the first selected element. Without a selection, the selected wall is
            ' cleared and the whole model is shown.
            ZoomAtElementSelected(ModelManagement.ModelSelector.ElementsSelected(0))
        Else
            utility.WallSelected = Nothing
            ZoomAll()
        End If


        ' The groups window is disposed on leaving the wall builder; in wall-builder mode it is
        ' updated per wall instead.
        If Not frmGroups Is Nothing Then

            frmGroups.Dispose()
        End If

        Me.Refresh()

    End Sub

#End Region


    Private Sub mouseIsUpInPictureBox() Handles ExPictureBox1.MouseIsUp
        ExPictureBox1.Refresh()
    End Sub

    Private Sub ToolStripMenuItem46_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WB_Muro4ClickMenuItem.Click

        ' An active colour-criterion mode is cleared first, so the new drawing tool does not start
        ' with colouring on.
        If utility.modeOfUseCurrent = ModeOfUseEnum.colorCriterion Then
            utility.SetColorCriterion(TDB.ColorCriteria.None, False)
        End If

        ' The four-click wall tool is only set up in wall-builder context. It selects the design
        ' tool, resets plumbing to None, and sets the design mode to a wall in free format.
        Select Case utility.PreFilterContext
            Case PreFilterContextEnum.wallbuilder
                utility.DesignTool(ModeOfUseEnum.DesignTraceWB4Click)
                utility.UpdateModeOfUseButtons(WB_Muro4ClickMenuItem)
                ToolStripSplitButton1.Select()
                utility.Plumbing = BaseLyr.PlumbingType.None
                utility.SetDesignMode(WB_Muro4ClickMenuItem, formatType.wall, formatType.free)
        End Select

    End Sub

    ''' <summary>
    ''' Returns the index of the first level whose band contains drawLevel. The band runs from just
    ''' above the level below up to the level itself, with 0.01 of tolerance at the top; the lowest
    ''' level has no level below, so its floor is 0. With levels 3.0 and 6.0: 3.0 and 3.005 give 0,
    ''' 4.5 gives 1, while 0, negative values and 7.0 give -1.
    ''' </summary>
    Public Function GetLevelFromDrawLevel(ByVal drawLevel As Single) As Integer
        For i As Integer = 0 To model.Levels.Count - 1
            Dim smallerLevel As Single
            If model.Levels.TDBFloorLevelCollection(i).LevelDown Is Nothing Then
                smallerLevel = 0
            Else
                smallerLevel = model.Levels.TDBFloorLevelCollection(i).LevelDown.Level
            End If
            ' The lower bound is strict, so a height exactly at the level below never falls into
            ' this band. It is caught by the previous level's top instead.
            If drawLevel > smallerLevel Then
                If (Math.Abs(drawLevel - model.Levels.TDBFloorLevelCollection(i).Level) < 0.01) OrElse (drawLevel < model.Levels.TDBFloorLevelCollection(i).Level) Then
                    Return i
                End If
            End If
        Next
        Return -1
    End Function

    Private Sub AggiornaIlModelloToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AggiornaIlModelloToolStripMenuItem.Click
        ' Rebuilds the model through utility.UpdateModel, with a different flag set from the one
        ' used when switching to the plan.
        utility.UpdateModel(False, True, False, True)
    End Sub



#Region "NODI"

    Private Sub ShowNodiTextToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShowNodiTextToolStripMenuItem.Click
        ' Flips the mesher's node-text flag. No Refresh follows, so the change appears on the next
        ' repaint.
        ModelManagement.ModelMesher.showNodiText = Not ModelManagement.ModelMesher.showNodiText
    End Sub
#End Region


    Private Sub AssegnaCaricoDiLinea_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AssegnaCaricoDiLinea.Click
        Dim frm As frmSetLoad2
        Dim beams As New List(Of TDBGeometryFrame)

        ' GetSelectedBeams fills the list passed in rather than returning one.
        ModelManagement.ModelSelector.GetSelectedBeams(beams)

        ' With no beams selected, a localized warning is shown and no dialog opens.
        If beams.Count = 0 Then
            ThemeManagementUI.ShowMessage.CustomBoxMsgs("frmPlanBuilder_needselection1", MsgBoxStyle.Exclamation, "3DMacro")
            Return
        End If

        frm = New frmSetLoad2
        ' The load dialog gets the model and the selected beams, and is shown modally.
        frm.PrepareLineFrame(model, beams)
        frm.ShowDialog()
    End Sub


End Class
