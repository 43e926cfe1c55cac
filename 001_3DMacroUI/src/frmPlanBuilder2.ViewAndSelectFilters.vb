' Event handlers for the plan-builder ribbon menus: the "Visualizza" items toggle the model's
' Show* flags, and the "Seleziona" items toggle its Select* flags. Each kind of element has two
' menu items bound to one handler. A click flips only the item that was clicked, and the
' Update*FilterButtons methods copy the model flags back onto both items whenever a drop-down
' opens. While the mouse is over a drop-down, its AutoClose is turned off, so several filters can
' be toggled in one visit. The rest of the file opens the wall-selection panel, lists pier groups
' in the context menu, switches automatic grouping per wall, deletes mesh objects in bulk and
' unlocks a blocked model.
Imports ThemeManagementUI
Imports _3DMCore.Findings
Imports BaseLyr.BaseMain
Imports _3DMGeoUI
Imports mdlr3dm
Imports _3DMCore.FindingCriterias
Imports BaseLyr
Imports _3DMCore
Imports _3DMGeoCore
Imports _3DMGeoUI.frmLineBaseUI
Imports _3DMGeoUI.Utility
Imports _3DMGeoUI.frmPointBaseUI
Imports ModelManagement
Imports lang3dm

Partial Public Class frmPlanBuilder2
    Inherits FormBase

#Region "Menu Ribbon Visualizza"
    ''' <summary>
    ''' Only the clicked item is flipped, and its value is written to the model, which is the source
    ''' of truth. The twin item is corrected from model.ShowSolai the next time
    ''' UpdateViewFilterButtons runs. sender is late-bound, so this needs Option Strict Off and a
    ''' sender that exposes Checked; every view and select toggle below follows the same pattern.
    ''' </summary>
    Private Sub SolaiToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles SolaiToolStripMenuItem.Click, SolaiToolStripMenuItem2.Click
        sender.Checked = Not sender.Checked
        model.ShowSolai = sender.Checked
        RefreshFrm()
    End Sub
    Private Sub ToolStripMenuItem59_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem63.Click, ApertureToolStripMenuItem.Click
        sender.Checked = Not sender.Checked
        model.ShowOpening = sender.Checked
        RefreshFrm()
    End Sub
    Private Sub AmmorsamentiDangoloToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AmmorsamentiDangoloToolStripMenuItem.Click, AmmorsamentiDAngoloToolStripMenuItem2.Click
        sender.Checked = Not sender.Checked
        model.ShowAmmorsamenti = sender.Checked
        RefreshFrm()
    End Sub
    Private Sub FondazioniToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles FondazioniToolStripMenuItem.Click, FondazioniToolStripMenuItem1.Click
        sender.Checked = Not sender.Checked
        model.ShowFondazioni = sender.Checked
        RefreshFrm()
    End Sub
    Private Sub MaschiToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MaschiToolStripMenuItem2.Click, MaschiToolStripMenuItem.Click
        sender.Checked = Not sender.Checked
        model.ShowMaschi = sender.Checked
        ' The pier legend is rebuilt from the model after the flag changes and before the repaint,
        ' so it matches what is now visible; the Fasce handler below does the same.
        utility.ShowPiersLegend(model)
        RefreshFrm()
    End Sub
    Private Sub FasceToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles FasceToolStripMenuItem.Click, FasceToolStripMenuItem2.Click
        sender.Checked = Not sender.Checked
        model.ShowFasce = sender.Checked
        utility.ShowPiersLegend(model)
        RefreshFrm()
    End Sub
    Private Sub VisualizzaTuttoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles VisualizzaTuttoToolStripMenuItem.Click, VisualizzaTuttoToolStripMenuItem1.Click
        ' Passing True turns every view flag on and re-syncs all paired checkmarks in one step.
        UpdateViewFilterStatus(True)
        RefreshFrm()
    End Sub

    ''' <summary>
    ''' Repaint path for view-filter changes. When colouring is by IfcClass, the criterion is
    ''' applied again (with False as its second argument) before repainting; any other criterion
    ''' just repaints. The select handlers call Me.Refresh directly and skip this step.
    ''' </summary>
    Private Sub RefreshFrm()
        If utility._frm.ColorCriterion = TDB.ColorCriteria.IfcClass Then utility.SetColorCriterion(TDB.ColorCriteria.IfcClass, False)
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Writes the same value to all eleven view flags and then pushes them to the menus, so both
    ''' items of every pair agree. In this file it is only called with True, from "Visualizza
    ''' tutto".
    ''' </summary>
    Public Sub UpdateViewFilterStatus(l As Boolean)
        model.ShowGuideLines = l
        model.ShowLineeDiPianta = l
        model.ShowFondazioni = l
        model.ShowPilastri = l
        model.ShowSolai = l
        model.ShowTravi = l
        model.ShowCatene = l
        model.ShowOpening = l
        model.ShowAmmorsamenti = l
        model.ShowMaschi = l
        model.ShowFasce = l

        UpdateViewFilterButtons()
    End Sub

    ''' <summary>
    ''' Model-to-menu sync only: it reads the flags and never writes them. Each flag drives both of
    ''' its menu items, which undoes any mismatch left by a click that flipped just one of them.
    ''' </summary>
    Public Sub UpdateViewFilterButtons()
        LineeGuidaToolStripMenuItem4.Checked = model.ShowGuideLines
        LineeGuidaToolStripMenuItem2.Checked = model.ShowGuideLines
        LineeDiPiantaToolStripMenuItem2.Checked = model.ShowLineeDiPianta
        LineeDiPiantaToolstrip3.Checked = model.ShowLineeDiPianta
        ApertureToolStripMenuItem.Checked = model.ShowOpening
        ToolStripMenuItem63.Checked = model.ShowOpening
        ToolStripMenuItem60.Checked = model.ShowCatene
        ToolStripMenuItem64.Checked = model.ShowCatene
        PilastriToolStripMenuItem.Checked = model.ShowPilastri
        PilastriToolStripMenuItem1.Checked = model.ShowPilastri
        AsteToolStripMenuItem1.Checked = model.ShowTravi
        TraviToolStripMenuItem1.Checked = model.ShowTravi
        FondazioniToolStripMenuItem.Checked = model.ShowFondazioni
        FondazioniToolStripMenuItem1.Checked = model.ShowFondazioni
        SolaiToolStripMenuItem.Checked = model.ShowSolai
        SolaiToolStripMenuItem2.Checked = model.ShowSolai
        AmmorsamentiDangoloToolStripMenuItem.Checked = model.ShowAmmorsamenti
        AmmorsamentiDAngoloToolStripMenuItem2.Checked = model.ShowAmmorsamenti
        MaschiToolStripMenuItem.Checked = model.ShowMaschi
        MaschiToolStripMenuItem2.Checked = model.ShowMaschi
        FasceToolStripMenuItem.Checked = model.ShowFasce
        FasceToolStripMenuItem2.Checked = model.ShowFasce
    End Sub

    ''' <summary>
    ''' "No filter" makes every listed element type selectable again.
    ''' </summary>
    Private Sub ToolStripMenuItem27_Click(sender As Object, e As EventArgs) Handles NessunFiltroToolStripMenuItem.Click, ToolStripMenuItem27.Click
        UpdateSelectFilterStatus(True)
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' The opposite of the handler above: all listed element types become unselectable.
    ''' </summary>
    Private Sub NienteToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles NienteToolStripMenuItem1.Click, NienteToolStripMenuItem2.Click
        UpdateSelectFilterStatus(False)
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Sets nine select flags to one value. SelectPuntiDiRiferimento is not among them, so after
    ''' "no filter" or "nothing" its two checkmarks still show whatever the model already held.
    ''' </summary>
    Public Sub UpdateSelectFilterStatus(l As Boolean)
        model.SelectGuideLines = l
        model.SelectLineeDiPianta = l
        model.SelectFondazioni = l
        model.SelectPilastri = l
        model.SelectSolai = l
        model.SelectTravi = l
        model.SelectCatene = l
        model.SelectOpening = l
        model.SelectAmmorsamenti = l
        UpdateSelectFilterButtons()
    End Sub

    ''' <summary>
    ''' Same role as UpdateViewFilterButtons, for the selection flags; it includes the
    ''' reference-point pair even though UpdateSelectFilterStatus does not change it.
    ''' </summary>
    Public Sub UpdateSelectFilterButtons()

        LineeGuidaToolStripMenuItem_.Checked = model.SelectGuideLines
        LineeGuidaToolStripMenuItem3.Checked = model.SelectGuideLines

        ToolStripMenuItem9.Checked = model.SelectLineeDiPianta
        LineeDiPiantaToolStripMenuItem1.Checked = model.SelectLineeDiPianta
        PuntiToolStripMenuItem.Checked = model.SelectPuntiDiRiferimento
        ToolStripMenuItem48.Checked = model.SelectPuntiDiRiferimento
        BeamToolStripMenuItem.Checked = model.SelectTravi
        ToolStripMenuItem20.Checked = model.SelectTravi
        ToolStripMenuItem22.Checked = model.SelectPilastri
        ColumnsToolStripMenuItem.Checked = model.SelectPilastri
        ToolStripMenuItem35.Checked = model.SelectOpening
        OpeningsToolStripMenuItem.Checked = model.SelectOpening
        ToolStripMenuItem26.Checked = model.SelectCatene
        CateneToolStripMenuItem.Checked = model.SelectCatene
        FoundationToolStripMenuItem.Checked = model.SelectFondazioni
        ToolStripMenuItem24.Checked = model.SelectFondazioni
        ToolStripMenuItem25.Checked = model.SelectSolai
        SolaiToolStripMenuItem1.Checked = model.SelectSolai
        ToolStripMenuItem57.Checked = model.SelectAmmorsamenti
        AmmorsamentiDangoloToolStripMenuItem1.Checked = model.SelectAmmorsamenti
    End Sub

    ''' <summary>
    ''' Re-reads the flags each time the drop-down opens, so checkmarks changed through the other
    ''' item of a pair are correct when shown.
    ''' </summary>
    Private Sub ToolStripDropDownButton3_DropDownOpened(sender As Object, e As EventArgs) Handles ToolStripDropDownButton3.DropDownOpened
        UpdateViewFilterButtons()
    End Sub
    Private Sub ToolStripMenuItem30_DropDownOpening(sender As Object, e As EventArgs) Handles ToolStripMenuItem30.DropDownOpening
        UpdateViewFilterButtons()
        ' These two items mirror one boolean in opposite senses, so exactly one of them is
        ' checked: out-of-filter elements are either hidden or drawn as inactive.
        NascondiToolStripMenuItem.Checked = ShowOutOfFilterHides
        VisualizzaComeInattiviToolStripMenuItem1.Checked = Not ShowOutOfFilterHides
    End Sub

    Private Sub VisualizzaTuttoToolStripMenuItem1_DragLeave(sender As Object, e As EventArgs) Handles VisualizzaTuttoToolStripMenuItem1.DragLeave, LineeGuidaToolStripMenuItem2.DragLeave, LineeDiPiantaToolstrip3.DragLeave,
            TraviToolStripMenuItem1.DragLeave, PilastriToolStripMenuItem1.DragLeave, FondazioniToolStripMenuItem1.DragLeave, SolaiToolStripMenuItem2.DragLeave,
            AmmorsamentiDAngoloToolStripMenuItem2.DragLeave, ApertureToolStripMenuItem.DragLeave, MaschiToolStripMenuItem.DragLeave, FasceToolStripMenuItem.DragLeave,
            NascondiTuttoToolStripMenuItem.DragLeave
        ' Dragging off any listed item closes the view drop-down explicitly, because the
        ' MouseEnter handler may have left AutoClose off.
        ToolStripDropDownButton3.DropDown.Close()
    End Sub
    Private Sub VisualizzaTuttoToolStripMenuItem1_MouseEnter(sender As Object, e As EventArgs) Handles VisualizzaTuttoToolStripMenuItem1.MouseEnter, LineeGuidaToolStripMenuItem2.MouseEnter, LineeDiPiantaToolstrip3.MouseEnter,
        TraviToolStripMenuItem1.MouseEnter, PilastriToolStripMenuItem1.MouseEnter, FondazioniToolStripMenuItem1.MouseEnter, SolaiToolStripMenuItem2.MouseEnter,
        AmmorsamentiDAngoloToolStripMenuItem2.MouseEnter, ApertureToolStripMenuItem.MouseEnter, MaschiToolStripMenuItem.MouseEnter, FasceToolStripMenuItem.MouseEnter,
        NascondiTuttoToolStripMenuItem.MouseEnter
        ' With AutoClose off, clicking an item toggles it without closing the drop-down, so the
        ' user can set several filters in a row.
        ToolStripDropDownButton3.DropDown.AutoClose = False
    End Sub
    Private Sub VisualizzaTuttoToolStripMenuItem1_MouseLeave(sender As Object, e As EventArgs) Handles VisualizzaTuttoToolStripMenuItem1.MouseLeave, LineeGuidaToolStripMenuItem2.MouseLeave, LineeDiPiantaToolstrip3.MouseLeave,
       TraviToolStripMenuItem1.MouseLeave, PilastriToolStripMenuItem1.MouseLeave, FondazioniToolStripMenuItem1.MouseLeave, SolaiToolStripMenuItem2.MouseLeave,
       AmmorsamentiDAngoloToolStripMenuItem2.MouseLeave, ApertureToolStripMenuItem.MouseLeave, MaschiToolStripMenuItem.MouseLeave, FasceToolStripMenuItem.MouseLeave,
       NascondiTuttoToolStripMenuItem.MouseLeave
        ' Restores normal behaviour once the pointer leaves an item, so a click elsewhere closes
        ' the drop-down again; the select drop-down below uses the same three handlers.
        ToolStripDropDownButton3.DropDown.AutoClose = True
    End Sub
#End Region

#Region "Menu Ribbon Seleziona"
    ''' <summary>
    ''' Select-filter toggles: same pattern as the view toggles, but they only repaint and leave the
    ''' legend and colouring untouched.
    ''' </summary>
    Private Sub ToolStripMenuItem4_Click_1(sender As Object, e As EventArgs) Handles LineeGuidaToolStripMenuItem_.Click, LineeGuidaToolStripMenuItem3.Click
        sender.Checked = Not sender.Checked
        model.SelectGuideLines = sender.Checked
        Me.Refresh()
    End Sub
    Private Sub LineeDiPiantaToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles LineeDiPiantaToolStripMenuItem1.Click, ToolStripMenuItem9.Click
        sender.Checked = Not sender.Checked
        model.SelectLineeDiPianta = sender.Checked
        Me.Refresh()
    End Sub
    Private Sub PilastriToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem22.Click, ColumnsToolStripMenuItem.Click
        sender.Checked = Not sender.Checked
        model.SelectPilastri = sender.Checked
        Me.Refresh()
    End Sub
    Private Sub TraviToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem20.Click, BeamToolStripMenuItem.Click
        sender.Checked = Not sender.Checked
        model.SelectTravi = sender.Checked
        Me.Refresh()
    End Sub
    Private Sub SolaiToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SolaiToolStripMenuItem1.Click, ToolStripMenuItem25.Click
        sender.Checked = Not sender.Checked
        model.SelectSolai = sender.Checked
        Me.Refresh()
    End Sub
    Private Sub FondazioniToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem24.Click, FoundationToolStripMenuItem.Click
        sender.Checked = Not sender.Checked
        model.SelectFondazioni = sender.Checked
        Me.Refresh()
    End Sub
    Private Sub AmmorsamentiToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles AmmorsamentiDangoloToolStripMenuItem1.Click, ToolStripMenuItem57.Click
        sender.Checked = Not sender.Checked
        model.SelectAmmorsamenti = sender.Checked
        Me.Refresh()
    End Sub
    Private Sub ToolStripMenuItem57_Click(sender As Object, e As EventArgs) Handles CateneToolStripMenuItem.Click, ToolStripMenuItem26.Click
        sender.Checked = Not sender.Checked
        model.SelectCatene = sender.Checked
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Both the ribbon drop-down and the "by type" submenu resync the selection checkmarks as they
    ''' open.
    ''' </summary>
    Private Sub ToolStripDropDownButton5_DropDownOpening(sender As Object, e As EventArgs) Handles ToolStripDropDownButton5.DropDownOpening, InBaseAlTipoToolStripMenuItem.DropDownOpening
        UpdateSelectFilterButtons()
    End Sub
    Private Sub NienteToolStripMenuItem1_DragLeave(sender As Object, e As EventArgs) Handles ToolStripMenuItem57.DragLeave, ToolStripMenuItem48.DragLeave, NienteToolStripMenuItem1.DragLeave, ToolStripMenuItem35.DragLeave,
        ToolStripMenuItem27.DragLeave, ToolStripMenuItem26.DragLeave, ToolStripMenuItem25.DragLeave, ToolStripMenuItem24.DragLeave, ToolStripMenuItem22.DragLeave,
        ToolStripMenuItem20.DragLeave, ToolStripMenuItem9.DragLeave, LineeGuidaToolStripMenuItem_.DragLeave
        ' Same role as the view drop-down handlers, for ToolStripDropDownButton5 and its items.
        ToolStripDropDownButton5.DropDown.Close()
    End Sub
    Private Sub NienteToolStripMenuItem1_MouseEnter(sender As Object, e As EventArgs) Handles ToolStripMenuItem57.MouseEnter, ToolStripMenuItem48.MouseEnter, NienteToolStripMenuItem1.MouseEnter, ToolStripMenuItem35.MouseEnter,
        ToolStripMenuItem27.MouseEnter, ToolStripMenuItem26.MouseEnter, ToolStripMenuItem25.MouseEnter, ToolStripMenuItem24.MouseEnter, ToolStripMenuItem22.MouseEnter,
        ToolStripMenuItem20.MouseEnter, ToolStripMenuItem9.MouseEnter, LineeGuidaToolStripMenuItem_.MouseEnter
        ToolStripDropDownButton5.DropDown.AutoClose = False
    End Sub
    Private Sub NienteToolStripMenuItem1_MouseLeave(sender As Object, e As EventArgs) Handles ToolStripMenuItem57.MouseLeave, ToolStripMenuItem48.MouseLeave, NienteToolStripMenuItem1.MouseLeave, ToolStripMenuItem35.MouseLeave,
        ToolStripMenuItem27.MouseLeave, ToolStripMenuItem26.MouseLeave, ToolStripMenuItem25.MouseLeave, ToolStripMenuItem24.MouseLeave, ToolStripMenuItem22.MouseLeave,
        ToolStripMenuItem20.MouseLeave, ToolStripMenuItem9.MouseLeave, LineeGuidaToolStripMenuItem_.MouseLeave
        ToolStripDropDownButton5.DropDown.AutoClose = True
    End Sub

    Private Sub ToolStripMenuItem35_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem35.Click, OpeningsToolStripMenuItem.Click
        sender.Checked = Not sender.Checked
        model.SelectOpening = sender.Checked
        Me.Refresh()
    End Sub
#End Region


#Region "Menu Ribbon Tools"


    Private Sub frmPlanBuilder2_Deactivate(sender As Object, e As EventArgs) Handles Me.Deactivate
    End Sub

    ''' <summary>
    ''' Recomputes the tympanum line of every trace of each wall whose Id is greater than zero;
    ''' walls with an Id of 0 or less are skipped. The two numeric arguments are the same fixed
    ''' values for every trace.
    ''' </summary>
    Private Sub UpdateAllTypanumLineToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles UpdateAllTypanumLineToolStripMenuItem.Click
        For Each elem As _3DMCore.Wall In model.Elements.Walls
            If elem.Id > 0 Then
                For Each ptg As _3DMCore.Trace In elem.Traces
                    TraceOperations.UpdateTympanumLine(ptg, 0.1F, -1.0F)
                Next
            End If
        Next

    End Sub

#End Region

#Region "Wall Panel"
    ''' <summary>
    ''' Clears WBWallMenu before disposing the panel so no reference to a disposed control remains.
    ''' It then re-enables the opening button, which stays disabled while a panel is open so that
    ''' only one exists at a time. Finally it resets InvertedX and re-zooms the main view.
    ''' </summary>
    Private Sub SelectWallPanelClose() Handles SelectWallPanel.ClickOnClose
        WBWallMenu = Nothing
        SelectWallPanel.Dispose()
        ToolStripButton19.Enabled = True
        utility.InvertedX = False
        ExPictureBox1.ZoomAll(False, False)
    End Sub
    ''' <summary>
    ''' A new panel is built on each open and prepared with the model before it is added to the
    ''' form. Its position is 25 px right of the button's left edge and below the owning toolstrip,
    ''' shifted by the panel's own toolbar height: a button at Left 300, a toolstrip Bottom of 60
    ''' and a toolbar Height of 25 give (325, 85). The size is fixed at 600x450, and BringToFront
    ''' keeps the panel above the drawing.
    ''' </summary>
    Private Sub ToolStripButton19_Click_1(sender As Object, e As EventArgs) Handles ToolStripButton19.Click
        SelectWallPanel = New SelectWallPanel2
        SelectWallPanel.Prepare(model, Me)
        ToolStripButton19.Enabled = False

        Me.Controls.Add(SelectWallPanel)
        SelectWallPanel.Location = New System.Drawing.Point(ToolStripButton19.Bounds.Left + 25, ToolStripButton19.Owner.Bottom + SelectWallPanel.ToolStrip1.Height)
        SelectWallPanel.Size = New System.Drawing.Size(600, 450)
        SelectWallPanel.BringToFront()
        SelectWallPanel.ExPictureBox1.ZoomAll(False, False)
        WBWallMenu = SelectWallPanel
    End Sub

    Private Sub LineFoundation_Click(sender As Object, e As EventArgs) Handles LineFoundationToolStripMunuItem.Click, ToolStripMenuItem65.Click
        ' Line foundations can only be drawn in the plan context; in any other pre-filter context
        ' the click does nothing.
        If utility.PreFilterContext = PreFilterContextEnum.Piante Then SelectDesignTool(ModeOfUseEnum.DesignLineFoundation, LineFoundationToolStripMunuItem, PlumbingType.LinePlumbing, formatType.Foundation, formatType.Pilastro)
    End Sub


#End Region

    ''' <summary>
    ''' Each selected geometry region with a regular fill sets the four reinforcement items: enabled
    ''' when its format is Parete, disabled otherwise. Because every such region overwrites the
    ''' state, the last one in the selection decides. If no region qualifies, the items keep their
    ''' earlier state. The Armox item's visibility depends only on the model, and it is only updated
    ''' when the selection has at least one element.
    ''' </summary>
    Private Sub RegioniPieneToollStripMenuItem_DropDownOpening(sender As Object, e As EventArgs) Handles RegioniPieneToollStripMenuItem.DropDownOpening
        For Each elem In ModelManagement.ModelSelector.ElementsSelected
            If TypeOf elem Is TDBGeometryRegion Then
                Dim d_region = TryCast(elem, TDBGeometryRegion)
                If d_region.IsFillRegular Then
                    If d_region.Format.FormatType = formatType.Parete Then
                        Me.RinforzoCAMToolStripMenuItem.Enabled = True
                        Me.RinforzoConFibreToolStripMenuItem.Enabled = True
                        Me.MuraturaArmataToolStripMenuItem.Enabled = True
                        Me.RinforzoArmoxToolStripMenuItem.Enabled = True
                    Else
                        Me.RinforzoCAMToolStripMenuItem.Enabled = False
                        Me.RinforzoConFibreToolStripMenuItem.Enabled = False
                        Me.MuraturaArmataToolStripMenuItem.Enabled = False
                        Me.RinforzoArmoxToolStripMenuItem.Enabled = False
                    End If

                End If
            End If
            Me.RinforzoArmoxToolStripMenuItem.Visible = FibersTemplate.ArmoXAddOn(model)
        Next
    End Sub

    Private Sub ToolStripMenuItem69_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem69.Click
        'cancella tutte le linee divisorie
        utility.Delete(GetType(TDBMeshDividerLine), False, 0, False)
    End Sub

    Private Sub ToolStripMenuItem55_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem55.Click
        utility.Delete(GetType(TDBMeshLink), False, 0, False)
    End Sub

    ''' <summary>
    ''' Same bulk-delete call as for divider lines and mesh links, but for geometry regions and with
    ''' 2 as the third argument instead of 0.
    ''' </summary>
    Private Sub ToolStripMenuItem67_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem67.Click
        utility.Delete(GetType(TDBGeometryRegion), False, 2, False)
    End Sub

    ''' <summary>
    ''' The context menu is hidden before the modal dialog opens. The proposed name counts every
    ''' existing group, not only piers: with 3 groups it offers "Maschio 4". The name is read back
    ''' after the dialog closes, since the user may change it. The group is only created when the
    ''' dialog returns Ok, and the dialog is disposed in either case.
    ''' </summary>
    Private Sub CreaNuovoMaschioToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CreaNuovoMaschioToolStripMenuItem.Click
        ContextMenuObject.Hide()
        If TypeOf sender Is System.Windows.Forms.ToolStripMenuItem Then
            Dim name As String = "Maschio " & (model.Elements.ElementGroups.Count + 1).ToString
            Dim d_form = New frmNewGroup
            d_form.PrepareWB(model, name)
            d_form.ShowDialog(Me)
            name = d_form._Name
            If d_form.Ok Then
                Dim group = model.Elements.AddElementGroup(name)
                group.TypeGroup = d_form.TypeGroup
                If d_form.AddElement Then
                    utility.AddSelectedPanelToGroup(group)
                End If
            End If
            d_form.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the pier-group submenu from scratch. The first entry is "none" (Tag Nothing),
    ''' followed by one entry per MaschioMurario group with the group as its Tag and its name minus
    ''' spaces as the item Name.
    ''' </summary>
    Public Sub AddElementGroupsInContextMenu()
        ContextMenuObject.Hide()
        Dim AddNone As Boolean = False
        Dim selGroup As _3DMCore.ElementGroup = Nothing
        Dim multipleGroups As Boolean = False
        ' The three locals start as False, Nothing and False and are handed to
        ' CheckGroupElementItem. The values they hold afterwards decide which single entry, if
        ' any, is checked.
        utility.CheckGroupElementItem(AddNone, selGroup, multipleGroups)
        ' Old entries are cleared first so that opening the menu repeatedly does not stack
        ' duplicates.
        ToolStripMenuItem66.DropDownItems.Clear()
        Dim stripMenuItem = New ToolStripMenuItem() With {.Text = Language.GetFromDictionary("frmWallBuilder", "frmWallBuilder_Msg089"), .Tag = Nothing}
        AddHandler stripMenuItem.Click, AddressOf utility.ClickOnGroupNone
        stripMenuItem.Checked = AddNone And Not multipleGroups
        ToolStripMenuItem66.DropDownItems.Add(stripMenuItem)

        For Each group As _3DMCore.ElementGroup In model.Elements.ElementGroups
            If group.TypeGroup = _3DMCore.ElementGroup.TypeGroupEnum.MaschioMurario Then
                stripMenuItem = New ToolStripMenuItem() With {.Text = group.Name, .Name = group.Name.Replace(" ", ""), .Tag = group}
                AddHandler stripMenuItem.Click, AddressOf utility.ElementGroupMenuItemClickHandler
                ' No entry is checked when the selection spans several groups, so the menu never
                ' claims one group for a mixed selection.
                stripMenuItem.Checked = group Is selGroup And Not multipleGroups
                ToolStripMenuItem66.DropDownItems.Add(stripMenuItem)
            End If
        Next
        ToolStripMenuItem66.Enabled = ToolStripMenuItem66.DropDownItems.Count > 0
        For Each group_item As ToolStripDropDownItem In ToolStripMenuItem66.DropDownItems
            ' Group entries stay clickable only while the model is unblocked or merely frozen for
            ' editing; any other block level greys them out.
            group_item.Enabled = (model.BlockLevel = _3DMCore.Model.BlockLevels.None) OrElse (model.BlockLevel = _3DMCore.Model.BlockLevels.FreezeEditing)
        Next
    End Sub

    Private Sub ToolStripButton51_Click(sender As Object, e As EventArgs) Handles ToolStripButton51.Click
        Me.AskToUnlockModel()
    End Sub

    ''' <summary>
    ''' Does nothing unless the user answers Yes. The three DoEvents calls let the wait form and its
    ''' message paint before SetBlockNone runs on the UI thread. SetModelBlockMode(True) then brings
    ''' the form in line with the unlocked model before the wait form is hidden.
    ''' </summary>
    Public Sub AskToUnlockModel()
        If ShowMessage.CustomBoxMsgs("MainForm_sblocco1", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "3DMacro") = MsgBoxResult.Yes Then
            FormWait.ShowFrmWait(Me, True, "3DMacro", 100, Nothing, False)
            FormWait.frmWait.SetString(Language.GetFromDictionary("MainForm", "AskToUnlockModelMsg01"), 0, -1)
            Application.DoEvents()
            Application.DoEvents()
            Application.DoEvents()
            model.SetBlockNone(False, False)
            SetModelBlockMode(True)
            FormWait.HideFrmWait()
        End If
    End Sub

    ''' <summary>
    ''' Acts only when a wall is selected. The flag and IsToUpdate always change, but groups are
    ''' only rebuilt in the wall (Pareti) context. Turning automatic groups off removes the wall's
    ''' non-custom groups and keeps custom ones. Turning them on removes every group of the wall,
    ''' custom ones included, then regenerates piers and spandrels.
    ''' </summary>
    Private Sub ToolStripMenuItem58_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem58.Click
        If Not utility.WallSelected Is Nothing Then
            sender.Checked = Not sender.Checked
            utility.WallSelected.AutomaticGroups = sender.Checked
            utility.WallSelected.IsToUpdate = True
            If PreFilteringContext = PreFilterContextEnum.Pareti Then
                If Not utility.WallSelected.AutomaticGroups Then
                    ' Iterates backwards so RemoveAt never shifts an index not yet visited: with 5
                    ' groups, removing index 3 moves old index 4 down to 3, which has already been
                    ' checked.
                    For i = model.Elements.ElementGroups.Count - 1 To 0 Step -1
                        Dim group = model.Elements.ElementGroups.ElementGroupCollection(i)
                        If Not group.Custom AndAlso group.BelongsToWall(utility.WallSelected) Then
                            model.Elements.ElementGroups.RemoveAt(i)
                        End If
                    Next
                Else
                    For i = model.Elements.ElementGroups.Count - 1 To 0 Step -1
                        If model.Elements.ElementGroups.ElementGroupCollection(i).BelongsToWall(utility.WallSelected) Then
                            model.Elements.ElementGroups.RemoveAt(i)
                        End If
                    Next
                    utility.UpdateSingleWall()
                    ' The wall geometry is updated before the piers and spandrels are identified
                    ' again for this wall alone, so the new groups are built on current geometry.
                    ModelManagement.ModelMesher.IdentifyMaschiFasce(model, True, utility.WallSelected, -1, True)
                End If
                utility.ShowPiersLegend(model)
                Me.Refresh()
            End If
        End If
    End Sub

    ''' <summary>
    ''' The checkmark shows the selected wall's flag, or the model default when no wall is selected.
    ''' The item is enabled only when automatic groups are on for the model, the context is Pareti
    ''' and the model is not blocked, which matches the branch the toggle above relies on.
    ''' </summary>
    Private Sub ToolStripMenuItem31_DropDownOpened(sender As Object, e As EventArgs) Handles ToolStripMenuItem31.DropDownOpened
        If Not (utility.WallSelected Is Nothing) Then
            Me.ToolStripMenuItem58.Checked = utility.WallSelected.AutomaticGroups
        Else
            Me.ToolStripMenuItem58.Checked = model.AutomaticGroups
        End If
        Me.ToolStripMenuItem58.Enabled = model.AutomaticGroups AndAlso PreFilteringContext = PreFilterContextEnum.Pareti AndAlso model.BlockLevel = _3DMCore.Model.BlockLevels.None
        ' Shows the model-wide auto-cutting setting.
        Me.ToolStripMenuItem42.Checked = model.AutoCuttingElement
    End Sub

    ''' <summary>
    ''' Opens a new modeless groups window, owned by this form, for the current wall (which may be
    ''' Nothing). If the computational model is hidden, it is switched on.
    ''' </summary>
    Private Sub ToolStripMenuItem59_Click_1(sender As Object, e As EventArgs) Handles GruppiToolStripMenuItem.Click
        frmGroups = New frmGroups
        frmGroups.Prepare(model, utility.WallSelected, Me)
        frmGroups.Show(Me)
        If Not model.ShowComputationalModel Then
            ShowComputationalModel()
        End If
    End Sub


End Class
