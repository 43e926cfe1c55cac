' Handles the plan builder's menu and toolbar commands: copying content to other levels, point
' loads, beam direction, stepping between walls, deleting regions and line foundations, editing
' settlements, grouping foundations, and rebuilding the reinforcement submenus. The handlers share
' the form's model, utility (which holds WallSelected) and ElementsSelected state. Each
' reinforcement submenu is rebuilt on opening by first asking CheckCAMItem or CheckFiberItem
' whether the selected regular regions agree on a template. The foundation master set when
' grouping is what the settlements command later uses to collect the whole group.
Imports _3DMCore
Imports lang3dm
Imports ThemeManagementUI
Imports ModelManagement
Imports PushsetUI
Imports _3DMGeoUI
Imports TriStateTreeView
Imports Res3dm
Imports _3DMGeoCore.Utility

Partial Public Class frmPlanBuilder2
    Inherits FormBase

    'MENU/Oggetti/Componi Livelli
    Private Sub ToolStripMenuItem51_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RicopiaAlleAltreQuoteToolStripMenuItem1.Click, ToolStripMenuItem51.Click

        ' Copying needs a source level and at least one other level, so with a single level the
        ' command does nothing.
        If model.Levels.Count < 2 Then Return

        '-------------------------------------------
        'scelta dei livelli dove va copiato il contenuto
        '-------------------------------------------
        Dim f As New frmCopyToLevels2
        f.Prepare(model, utility)
        ' The dialog is modal, so f.WhereToCopy is read only after the user has closed it.
        f.ShowDialog(Me)

        ' CheckElementCrossing receives the traces and frames gathered in ModelDesigner.AddedTrs
        ' and AddedGFs together with the chosen target levels. The selection is cleared and
        ' ModelMesher recomputes the result only when it returns True.
        Dim UpdateModel As Boolean = utility.CheckElementCrossing(ModelDesigner.AddedTrs, ModelDesigner.AddedGFs, f.WhereToCopy)

        If UpdateModel Then
            utility.Deselect()
            ModelMesher.UpdateDeltaModelAndArretramenti(model, False, True) 'aggiorna il risultato
        End If
        'libera la memoria perchè l'array non servirà più

        ModelDesigner.AddedTrs.Clear()
        ' These lists are cleared on every path, whether or not the model was updated, so the next
        ' copy starts from empty lists.
        ModelDesigner.AddedGFs.Clear()
        ModelDesigner.Nodes.Clear()
        Refresh()

    End Sub

    'MENU su carichi puntuali
    Private Sub CarichiPuntualiEliminaToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CarichiPuntualiEliminaToolStripMenuItem.Click
        ' Deleting the selected point loads is handed to utility.Delete, keyed by the TDBPointLoad
        ' type, with the other arguments passed as they stand.
        utility.Delete(GetType(TDBPointLoad), True, 0, False)
    End Sub

    Private Sub CarichiPuntualiOrientamentoToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CarichiPuntualiOrientamentoToolStripMenuItem.Click
        ' The dialog gets the whole model and the current wall, and the form is repainted after it
        ' closes so that changed directions appear.
        Dim f As New frmPointLoadDirection2
        f.Prepare(model, utility.WallSelected)
        f.ShowDialog()
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Gestione iniziale del form
    ''' </summary>
    Private Sub frmPlanBuilder2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' MaximumSize is set to the working area of the screen containing the form before the form
        ' is maximised, so the maximised window is capped to that area.
        MaximumSize = System.Windows.Forms.Screen.FromRectangle(Bounds).WorkingArea.Size
        WindowState = FormWindowState.Maximized
        MessagePictureBox.Image = My.Resources.Resources._3dm.ToBitmap

    End Sub

    'MENU/Oggetti/Direziona
    Private Sub ToolStripMenuItem56_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem56.Click
        Dim BI As TDBGeometryFrameCollection = Nothing
        Dim selectedFrames As List(Of TDBGeometryFrame) = Nothing
        ' GetSelectedBeams returns the selected frames as a collection and also takes
        ' selectedFrames by reference. Only the returned collection is used here, and an empty one
        ' ends the command before any dialog opens.
        BI = GetSelectedBeams(selectedFrames)
        If BI.Count = 0 Then Exit Sub
        Dim f As New frmFrameAttach2
        f.Prepare(BI, utility.WallSelected)
        f.ShowDialog(Me)
        Refresh()
    End Sub


    ''' <summary>
    ''' Selects the previous wall, wrapping around. Only positions 1 to Count-1 of WallCollection
    ''' take part and position 0 is never reached, so with one wall there is nothing to cycle.
    ''' Example: with Count = 4 the positions are 1..3; from 1 it goes to 3, and from 3 it goes to
    ''' 2.
    ''' </summary>
    Private Sub ToolStripButton6_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton6.Click
        If model.Elements.Walls.Count = 1 Then Exit Sub
        utility.WallSelected.Selected = False
        Dim w As Wall = utility.WallSelected
        If w Is Nothing Then GoTo fine
        ' index stays -1 when the selected wall is not at positions 1..Count-1, for example the
        ' wall at position 0. The wall-specific updates are then skipped and the same wall is
        ' reselected at fine.
        Dim index As Int32 = -1
        For i As Int32 = 1 To model.Elements.Walls.Count - 1
            If w Is model.Elements.Walls.WallCollection(i) Then
                index = i
                Exit For
            End If
        Next
        If index < 0 Then GoTo fine
        If index = 1 Then
            'ho cliccato su precedente mentre l'elemento corrente è il primo:al primo elemento vado all'ultimo
            utility.WallSelected = model.Elements.Walls.WallCollection(model.Elements.Walls.Count - 1)
        ElseIf index <= model.Elements.Walls.Count - 1 AndAlso index > 1 Then
            utility.WallSelected = model.Elements.Walls.WallCollection(index - 1)
        End If

        ' After the wall changes, its intersecting guide lines, drawn frames and colouring are
        ' recalculated for the new wall. The single-wall computational model is rebuilt only while
        ' it is shown.
        GuideLineOperations.UpdateIntersectingWalls(utility.WallSelected)
        GFrameOperations.ToDrawWB(utility.WallSelected)
        utility.SetColorCriterion(ColorCriterion, False)
        If model.ShowComputationalModel Then utility.UpdateSingleWall()

' Every path ends here: the current wall is marked selected again, and the interface, wall combo,
' piers legend, groups grid (when that form is open) and picture box are refreshed before zooming
' to fit.
fine:
        utility.WallSelected.Selected = True
        UpdateInterfaceWallBuilder()

        updateComboBoxWall()

        utility.ShowPiersLegend(model)
        If frmGroups IsNot Nothing Then
            frmGroups.UpdateDataGridView1(utility.WallSelected)
        End If

        ExPictureBox1.Refresh()

        ZoomAll()

    End Sub


    ''' <summary>
    ''' Forward counterpart of the previous-wall button. With Count = 4: from 1 it goes to 2, from 2
    ''' to 3, and from the last position 3 back to 1. The search has no Exit For, but walls are
    ''' matched by reference, so the index found is the same.
    ''' </summary>
    Private Sub ToolStripButton8_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton8.Click
        If model.Elements.Walls.Count = 1 Then Exit Sub
        utility.WallSelected.Selected = False
        Dim w As Wall = utility.WallSelected
        If w Is Nothing Then GoTo fine
        Dim index As Int32 = -1
        For i As Int32 = 1 To model.Elements.Walls.Count - 1
            If w Is model.Elements.Walls.WallCollection(i) Then
                index = i
            End If
        Next
        If index < 0 Then GoTo fine
        If index < model.Elements.Walls.Count - 1 AndAlso index > 0 Then
            utility.WallSelected = model.Elements.Walls.WallCollection(index + 1)
        ElseIf index = model.Elements.Walls.Count - 1 Then
            utility.WallSelected = model.Elements.Walls.WallCollection(1)
        End If

        GuideLineOperations.UpdateIntersectingWalls(utility.WallSelected)
        GFrameOperations.ToDrawWB(utility.WallSelected)
        utility.SetColorCriterion(ColorCriterion, False)
        If model.ShowComputationalModel Then utility.UpdateSingleWall()
fine:

        utility.WallSelected.Selected = True
        UpdateInterfaceWallBuilder()

        updateComboBoxWall()
        utility.ShowPiersLegend(model)
        If frmGroups IsNot Nothing Then
            frmGroups.UpdateDataGridView1(utility.WallSelected)
        End If

        ExPictureBox1.Refresh()
        ZoomAll()

    End Sub


    Private Sub ComboBoxWall_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' suspendEvent stops re-entry. When nothing is selected the handler sets index 0 itself, which
    ''' raises this event again; the flag makes that nested call return at once, and the outer call
    ''' then carries on with the first entry.
    ''' </summary>
    Private Sub ComboBoxWall_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxWall.SelectedIndexChanged
        Try
            If suspendEvent OrElse utility Is Nothing Then Exit Sub

            If ComboBoxWall.SelectedIndex = -1 Then
                suspendEvent = True
                ComboBoxWall.SelectedIndex = 0
                suspendEvent = False
            End If
            utility.WallSelected = ComboBoxWall.SelectedItem
            GuideLineOperations.UpdateIntersectingWalls(utility.WallSelected)
            GFrameOperations.ToDrawWB(utility.WallSelected)
            ExPictureBox1.Refresh()
            ZoomAll()

        Catch ex As Exception
            ' Any exception while switching walls is shown with its full text instead of escaping
            ' the event handler.
            ShowMsg(ex.ToString, MsgBoxStyle.OkOnly, "3DMacro")
        End Try

    End Sub

    'MENU
    Private Sub ToolStripMenuItem40_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem40.Click
        ' Region deletion is delegated to utility.Delete, keyed by TDBGeometryRegion.
        utility.Delete(GetType(TDBGeometryRegion), False, 1, False)
    End Sub

    'MENU
    Private Sub RinforzoCAMToolStripMenuItem_DropDownOpening(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RinforzoCAMToolStripMenuItem.DropDownOpening
        ' Each reinforcement submenu is rebuilt every time it opens, so its entries and check
        ' marks match the templates and the selection at that moment.
        updateCamRinforzoToolstrip()
    End Sub

    Private Sub RinforzoConFibreToolStripMenuItem_DropDownOpening(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RinforzoConFibreToolStripMenuItem.DropDownOpening
        updateFibreRinforzoToolstrip()
    End Sub

    Private Sub MuraturaArmataToolStripMenuItem_DropDownOpening(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MuraturaArmataToolStripMenuItem.DropDownOpening
        updateMuraturaArmataToolstrip()
    End Sub

    Private Sub RinforzoArmoxToolStripMenuItem_DropDownOpening(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RinforzoArmoxToolStripMenuItem.DropDownOpening
        updateRinforzoArmoxToolstrip()
    End Sub

    ''' <summary>
    ''' Builds a "none" entry with Tag Nothing, wired to ClickOnCAMNone, followed by one entry per
    ''' CAM template with the template in Tag, wired to ClickOnCAM. The none entry is checked when
    ''' the selected regular regions all have no CAM, and a template entry when they all share that
    ''' template. Nothing is checked when they are mixed or none are selected.
    ''' </summary>
    Public Sub updateCamRinforzoToolstrip()
        Dim CheckNone As Boolean = False
        Dim CheckItem As CAMStripesTemplate = Nothing
        Dim oCheckNone As Boolean = False
        Dim oCheckItem As CAMStripesTemplate = Nothing
        Dim notHomogeneous As Boolean = False

        CheckCAMItem(CheckNone, CheckItem, oCheckNone, oCheckItem, notHomogeneous)

        ' The old entries are removed first; otherwise the entries would pile up each time the
        ' menu opens.
        RinforzoCAMToolStripMenuItem.DropDownItems.Clear()

        Dim ctsm As ToolStripMenuItem = New ToolStripMenuItem(Language.GetFromDictionary("frmWallBuilder", "frmWallBuilder_Msg087"), NoCamImage)
        AddHandler ctsm.Click, AddressOf utility.ClickOnCAMNone
        ctsm.ImageTransparentColor = Color.Magenta
        ctsm.ImageScaling = ToolStripItemImageScaling.None
        ctsm.Tag = Nothing
        ctsm.Checked = CheckNone And Not notHomogeneous
        Me.RinforzoCAMToolStripMenuItem.DropDownItems.Add(ctsm)

        For Each s As CAMStripesTemplate In model.Elements.CAMStripes
            ctsm = New ToolStripMenuItem(s.ToString, CamImage)
            AddHandler ctsm.Click, AddressOf utility.ClickOnCAM
            ctsm.Tag = s
            ctsm.Checked = s Is CheckItem And Not notHomogeneous
            ctsm.ImageTransparentColor = Color.Magenta
            ctsm.ImageScaling = ToolStripItemImageScaling.None
            Me.RinforzoCAMToolStripMenuItem.DropDownItems.Add(ctsm)
        Next

    End Sub

    ''' <summary>
    ''' model.Elements.Fibers is shared with the reinforced-masonry and Armox menus, so this menu
    ''' lists only templates of other reinforce types. CheckFiberItem runs without a type filter, so
    ''' regions carrying those two types count as none here.
    ''' </summary>
    Public Sub updateFibreRinforzoToolstrip()
        Dim CheckNone As Boolean = False
        Dim CheckItem As FibersTemplate = Nothing
        Dim oCheckNone As Boolean = False
        Dim oCheckItem As FibersTemplate = Nothing
        Dim notHomogeneous As Boolean = False
        CheckFiberItem(CheckNone, CheckItem, oCheckNone, oCheckItem, notHomogeneous)

        RinforzoConFibreToolStripMenuItem.DropDownItems.Clear()

        Dim item As ToolStripMenuItem = New ToolStripMenuItem(Language.GetFromDictionary("frmWallBuilder", "frmWallBuilder_Msg089"), NoFibersImage)
        AddHandler item.Click, AddressOf utility.ClickOnFibersNone
        item.ImageTransparentColor = Color.Magenta
        item.ImageScaling = ToolStripItemImageScaling.None
        item.Tag = Nothing
        item.Checked = CheckNone And Not notHomogeneous
        Me.RinforzoConFibreToolStripMenuItem.DropDownItems.Add(item)

        For Each s As FibersTemplate In model.Elements.Fibers
            If s.ReinforceType <> FibersTemplate.ReinforceTypeEnum.MuraturaArmata AndAlso s.ReinforceType <> FibersTemplate.ReinforceTypeEnum.Armox Then
                item = New ToolStripMenuItem(s.ToString, FibersImage)
                AddHandler item.Click, AddressOf utility.ClickOnFibers
                item.Tag = s
                item.Checked = s Is CheckItem And Not notHomogeneous
                item.ImageTransparentColor = Color.Magenta
                item.ImageScaling = ToolStripItemImageScaling.None
                Me.RinforzoConFibreToolStripMenuItem.DropDownItems.Add(item)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Lists only MuraturaArmata templates and reuses ClickOnFibersNone and the fibre menu's none
    ''' caption. CheckFiberItem is filtered to MuraturaArmata, so a region with any other fibre type
    ''' counts as none in this menu.
    ''' </summary>
    Public Sub updateMuraturaArmataToolstrip()
        Dim CheckNone As Boolean = False
        Dim CheckItem As FibersTemplate = Nothing
        Dim oCheckNone As Boolean = False
        Dim oCheckItem As FibersTemplate = Nothing
        Dim notHomogeneous As Boolean = False
        CheckFiberItem(CheckNone, CheckItem, oCheckNone, oCheckItem, notHomogeneous, FibersTemplate.ReinforceTypeEnum.MuraturaArmata)

        MuraturaArmataToolStripMenuItem.DropDownItems.Clear()

        Dim item As ToolStripMenuItem = New ToolStripMenuItem(Language.GetFromDictionary("frmWallBuilder", "frmWallBuilder_Msg089"), NoMasonrySeelImage)
        AddHandler item.Click, AddressOf utility.ClickOnFibersNone
        item.ImageTransparentColor = Color.Magenta
        item.ImageScaling = ToolStripItemImageScaling.None
        item.Tag = Nothing
        item.Checked = CheckNone And Not notHomogeneous
        Me.MuraturaArmataToolStripMenuItem.DropDownItems.Add(item)

        For Each s As FibersTemplate In model.Elements.Fibers
            If s.ReinforceType = FibersTemplate.ReinforceTypeEnum.MuraturaArmata Then
                item = New ToolStripMenuItem(s.ToString, MasonrySeelImage)
                AddHandler item.Click, AddressOf utility.ClickOnFibers
                item.Tag = s
                item.Checked = s Is CheckItem And Not notHomogeneous
                item.ImageTransparentColor = Color.Magenta
                item.ImageScaling = ToolStripItemImageScaling.None
                Me.MuraturaArmataToolStripMenuItem.DropDownItems.Add(item)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Same scheme as the reinforced-masonry menu, restricted to Armox templates and filtered on
    ''' the Armox type.
    ''' </summary>
    Public Sub updateRinforzoArmoxToolstrip()
        Dim CheckNone As Boolean = False
        Dim CheckItem As FibersTemplate = Nothing
        Dim oCheckNone As Boolean = False
        Dim oCheckItem As FibersTemplate = Nothing
        Dim notHomogeneous As Boolean = False
        CheckFiberItem(CheckNone, CheckItem, oCheckNone, oCheckItem, notHomogeneous, FibersTemplate.ReinforceTypeEnum.Armox)

        RinforzoArmoxToolStripMenuItem.DropDownItems.Clear()

        Dim item As ToolStripMenuItem = New ToolStripMenuItem(Language.GetFromDictionary("frmWallBuilder", "frmWallBuilder_Msg089"), NoArmoxImage)
        AddHandler item.Click, AddressOf utility.ClickOnFibersNone
        item.ImageTransparentColor = Color.Magenta
        item.ImageScaling = ToolStripItemImageScaling.None
        item.Tag = Nothing
        item.Checked = CheckNone And Not notHomogeneous
        Me.RinforzoArmoxToolStripMenuItem.DropDownItems.Add(item)

        For Each s As FibersTemplate In model.Elements.Fibers
            If s.ReinforceType = FibersTemplate.ReinforceTypeEnum.Armox Then
                item = New ToolStripMenuItem(s.ToString, ArmoxImage)
                AddHandler item.Click, AddressOf utility.ClickOnFibers
                item.Tag = s
                item.Checked = s Is CheckItem And Not notHomogeneous
                item.ImageTransparentColor = Color.Magenta
                item.ImageScaling = ToolStripItemImageScaling.None
                Me.RinforzoArmoxToolStripMenuItem.DropDownItems.Add(item)
            End If
        Next

    End Sub

    ''' <summary>
    ''' Only selected TDBGeometryRegion objects with IsFillRegular are examined; everything else is
    ''' ignored. A region counts as none when it has no overriding features, does not override CAM,
    ''' or has no CAM; otherwise its template is taken. With no qualifying region, all outputs keep
    ''' the caller's starting values.
    ''' </summary>
    Private Sub CheckCAMItem(ByRef CheckNone As Boolean, ByRef CheckItem As CAMStripesTemplate, _
    ByRef oCheckNone As Boolean, ByRef oCheckItem As CAMStripesTemplate, ByRef notHomogeneous As Boolean)
        Dim first As Boolean = True
        'controllo se tutto selezionato omogeneo

        For Each obj In ElementsSelected
            If TypeOf obj Is TDBGeometryRegion AndAlso DirectCast(obj, TDBGeometryRegion).IsFillRegular Then
                Dim r As TDBGeometryRegion = DirectCast(obj, TDBGeometryRegion)
                If r.OverridingFeatures Is Nothing Then
                    oCheckNone = True
                ElseIf Not r.OverridingFeatures.OverrideCAM Then
                    oCheckNone = True
                ElseIf r.OverridingFeatures.CAM Is Nothing Then
                    oCheckNone = True
                Else
                    oCheckItem = r.OverridingFeatures.CAM
                End If
                ' The first qualifying region sets the reference values. Any later mismatch flags
                ' the selection as mixed and stops the scan. Example: if the first region has
                ' template T1 (CheckNone False) and the next has no override, oCheckNone becomes
                ' True, the pair no longer matches, and notHomogeneous is set.
                If first Then
                    CheckNone = oCheckNone
                    CheckItem = oCheckItem
                    first = False
                ElseIf Not (CheckNone = oCheckNone And CheckItem Is oCheckItem) Then
                    notHomogeneous = True
                    Exit Sub
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' The default reinforceType of -1 means no filter; the comparisons against -1 below pick
    ''' between filtered and unfiltered mode.
    ''' </summary>
    Private Sub CheckFiberItem(ByRef CheckNone As Boolean, ByRef CheckItem As FibersTemplate, ByRef oCheckNone As Boolean, ByRef oCheckItem As FibersTemplate, _
                 ByRef notHomogeneous As Boolean, Optional reinforceType As FibersTemplate.ReinforceTypeEnum = -1)
        Dim first As Boolean = True
        'controllo se tutto selezionato omogeneo

        For Each obj In ElementsSelected
            If TypeOf obj Is TDBGeometryRegion AndAlso DirectCast(obj, TDBGeometryRegion).IsFillRegular Then
                Dim r As TDBGeometryRegion = DirectCast(obj, TDBGeometryRegion)
                If r.OverridingFeatures Is Nothing OrElse Not r.OverridingFeatures.OverrideFibers OrElse r.OverridingFeatures.Fibers Is Nothing Then
                    oCheckNone = True
                ElseIf reinforceType > -1 AndAlso r.OverridingFeatures.Fibers.ReinforceType <> reinforceType Then
                    oCheckNone = True
                Else
                    ' Without a filter, MuraturaArmata and Armox fibres belong to their own menus.
                    ' They therefore count as none, and the jump to fine skips recording the
                    ' template.
                    If reinforceType = -1 Then
                        If r.OverridingFeatures.Fibers.ReinforceType = FibersTemplate.ReinforceTypeEnum.MuraturaArmata OrElse _
                            r.OverridingFeatures.Fibers.ReinforceType = FibersTemplate.ReinforceTypeEnum.Armox Then
                            oCheckNone = True
                            GoTo fine
                        End If
                    End If
                    oCheckItem = r.OverridingFeatures.Fibers
                End If
fine:

                ' Same homogeneity test as CheckCAMItem: the first region sets the reference, and
                ' the first mismatch sets notHomogeneous and ends the scan.
                If first Then
                    CheckNone = oCheckNone
                    CheckItem = oCheckItem
                    first = False
                ElseIf Not (CheckNone = oCheckNone And CheckItem Is oCheckItem) Then
                    notHomogeneous = True
                    Exit Sub
                End If
            End If
        Next
    End Sub

    'MENU
    Private Sub EliminaToolStripMenuItem7_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EliminaToolStripMenuItem7.Click
        ' Line-foundation deletion is delegated to utility.Delete, keyed by LineFoundation.
        utility.Delete(GetType(LineFoundation), False, 0, True)
    End Sub

    'MENU
    Private Sub CedimentiToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CedimentiToolStripMenuItem.Click
        ' An empty selection is rejected with its own message before the foundation count is
        ' checked.
        If ElementsSelected.Count = 0 Then
            CustomBoxMsgs("frmWallBuilder_needrestraintsselection", MsgBoxStyle.Exclamation, "3DMacro")
            Exit Sub
        End If

        ' Settlements are edited for one foundation or one group at a time. Selecting no
        ' foundation or more than one foundation is rejected.
        If GetListOfElementsSelected(GetType(LineFoundation), False, False).Count <> 1 Then
            ' The count shown in the message is ElementsSelected.Count, meaning all selected
            ' elements, not only foundations.
            ShowMsg(Language.GetFromDictionary("frmWallBuilder", "frmWallBuilder_Msg120") & " " & ElementsSelected.Count & _
                    Language.GetFromDictionary("frmWallBuilder", "frmWallBuilder_Msg121"), MsgBoxStyle.Exclamation, "3DMacro")
            Exit Sub
        End If
        Dim lf As LineFoundation = GetListOfElementsSelected(GetType(LineFoundation), False, False)(0)

        Dim cedDist As New LineFoundationCollection
        Dim tmp As New List(Of LineFoundation)

        ' A foundation with a master is part of a group. Grouping makes the leftmost member the
        ' master of every member, itself included. The master is therefore added first, and the
        ' IsNot test stops it being added a second time when its own trace is reached. The other
        ' members are found among the traces of lf's wall that share the same master.
        If lf.LineFondationMaster IsNot Nothing Then
            tmp.Add(lf.LineFondationMaster)
            For Each t As Trace In lf.Wall.Traces
                If t.Foundation IsNot Nothing AndAlso t.Foundation.LineFondationMaster Is lf.LineFondationMaster AndAlso lf.LineFondationMaster IsNot t.Foundation Then tmp.Add(t.Foundation)
            Next
            ' Sorting by p0.x passes the group to the dialog from left to right, the order used
            ' when the group was formed. Example: members at x = 5, 0 and 3 are passed as 0, 3, 5.
            For Each l As LineFoundation In From ll As LineFoundation In tmp Order By ll.p0.x
                cedDist.Add(l)
            Next
        Else
            ' An ungrouped foundation is edited on its own.
            cedDist.Add(lf)
        End If
        Dim frm As New frmImposedFoundationDisplacement2
        frm.Prepare(cedDist, utility)
        frm.ShowDialog()
    End Sub

    ''' <summary>
    ''' Groups the selected foundations wall by wall, skipping the wall with Id 0. Foundations on
    ''' different walls are never put in the same group. A wall gets a group only when at least two
    ''' of its foundations are selected and IsGroupable accepts them.
    ''' </summary>
    Private Sub RaggruppaToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RaggruppaToolStripMenuItem.Click
        Dim selectedFoundations As List(Of LineFoundation) = GetListOfElementsSelected(Of LineFoundation)()
        For Each currentWall As Wall In model.Elements.Walls
            If currentWall.Id = 0 Then Continue For
            Dim GroupError, TraceError, ForitureError, ContiguityError As String
            ' The four messages start empty for each wall, so only messages produced for this wall
            ' are shown. They stay empty when fewer than two foundations on it are selected.
            GroupError = ""
            TraceError = ""
            ForitureError = ""
            ContiguityError = ""
            ' lfs is a deferred query that is evaluated again by Count, ToList and lfs(0). It
            ' filters only on Wall, so assigning masters in the loop below does not change what it
            ' returns.
            Dim lfs As IEnumerable(Of LineFoundation) = From lf As LineFoundation In selectedFoundations Where lf.Wall Is currentWall Order By lf.p0.x Select lf
            If lfs.Count > 1 Then
                If IsGroupable(lfs.ToList, TraceError, ForitureError, GroupError, ContiguityError) Then
                    ' The leftmost foundation becomes master of every member, itself included, and
                    ' IsRelative is cleared on all of them. Example: with members at x = 4, 1 and
                    ' 7, the one at x = 1 is the master.
                    Dim m As LineFoundation = lfs(0)
                    For Each l As LineFoundation In lfs
                        l.LineFondationMaster = m
                        l.IsRelative = False
                    Next
                End If
            End If
            ' Each kind of error gets its own caption and is shown once per wall, after that wall
            ' has been processed.
            If GroupError <> "" Then ShowMsg(GroupError, MsgBoxStyle.Critical, "3DMacro - Gruppi esistenti")
            If TraceError <> "" Then ShowMsg(TraceError, MsgBoxStyle.Exclamation, "3DMacro - Formati incompatibili")
            If ForitureError <> "" Then ShowMsg(ForitureError, MsgBoxStyle.Exclamation, "3DMacro - Stratigrafie incompatibili")
            If ContiguityError <> "" Then ShowMsg(ContiguityError, MsgBoxStyle.Exclamation, "3DMacro - Elementi non contigui")
        Next
    End Sub

End Class
