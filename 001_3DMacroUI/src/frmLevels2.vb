' Edits a model's floor levels through a working copy and writes the result back to the model.
' Prepare copies each level of model.Levels into modelLevelCurrent and links each copy to its
' source through oldLevel. ShowLevels then draws a base-level row followed by one row per copy.
' Adding and editing change only the copies until CompleteModifyLevels runs, on OK or on a units
' click. There it adds unlinked copies to the model and moves linked ones. Deleting acts on the
' model at once and triggers a model update. Prepare must run before the form is shown.
Imports _3DMCore
Imports ModelManagement
Imports BaseLyr

Public Class frmLevels2

    ''' <summary>
    ''' The model given to Prepare; commits, deletions and updates all act on it.
    ''' </summary>
    Private model As Model
    Private CurrentMaxX As Single
    Private CurrentMaxY As Single
    Private CurrentDX As Single
    Private CurrentDY As Single

    ''' <summary>
    ''' Working copies of the model levels: copies made in Prepare point to their source through
    ''' oldLevel, while copies added here keep oldLevel Nothing until CompleteModifyLevels adds them
    ''' to the model.
    ''' </summary>
    Private modelLevelCurrent As TDBFloorLevelCollection

    ''' <summary>
    ''' Set by Prepare and consumed once by the Shown handler.
    ''' </summary>
    Private ToShowAddLevel As Boolean

    ''' <summary>
    ''' These icons start from resources; applyTheme may replace them before Prepare adds them to
    ''' ImageList1.
    ''' </summary>
    Private sm_level_base As Image = My.Resources.Resources.sm_level_base
    Private sm_level As Image = My.Resources.Resources.sm_level
    Private sm_level_not_seismic As Image = My.Resources.Resources.sm_level_not_seismic
    Private utility As frmPlanBuilder2Utility

    ''' <summary>
    ''' Starts True and turns False after a deletion has already updated the model;
    ''' CompleteModifyLevels copies it to model.IsToUpdate for each modified level.
    ''' </summary>
    Private IsToUpdate As Boolean = True

    ''' <summary>
    ''' Base level seen at Prepare or at the last commit; a difference from model.BaseLevel means
    ''' the base level was changed while the form was open.
    ''' </summary>
    Private oldBaseLevel As Single

    Public Sub Prepare(ByVal m As Model, Optional ByVal ShowAddLevel As Boolean = False, Optional ByVal utility_ As frmPlanBuilder2Utility = Nothing)
        InitDictionary()
        ' Theming runs before the images are added, so the themed icons are the ones that go into
        ' the list.
        applyTheme()
        model = m
        ToShowAddLevel = ShowAddLevel
        UnitControlUnitàDiMisura.PrepareLen(model)
        ToolStripLevelbuttons.Visible = True

        ' The order of these adds fixes the image indexes ShowLevels uses: 0 base, 1 seismic, 2
        ' not seismic.
        Me.ImageList1.Images.Add(sm_level_base)
        Me.ImageList1.Images.Add(sm_level)
        Me.ImageList1.Images.Add(sm_level_not_seismic)

        modelLevelCurrent = New TDBFloorLevelCollection
        Dim lv As TDBFloorLevel
        Dim CurlV As TDBFloorLevel
        For Each lv In model.Levels
            ' A new TDBFloorLevel with the same values, so edits leave the model level untouched
            ' until commit.
            CurlV = New TDBFloorLevel(lv.model, lv.Level, lv.Comment, lv.Seismic, lv.meshDivide)
            CurlV.oldLevel = lv
            modelLevelCurrent.Add(CurlV)
        Next
        ShowLevels()


        ' Level buttons are usable only when the model has no block level set.
        If model.BlockLevel = Model.BlockLevels.None Then
            ToolStripLevelbuttons.Enabled = True
        Else
            ToolStripLevelbuttons.Enabled = False
        End If

        If BaseLyr.BaseMain.ExecutionMode = BaseLyr.BaseMain.ExecutionModeType.AutoDev Then
            ButtonCancellaModello.Visible = True
            SeparatorCancellaModello.Visible = True
        Else
            ButtonCancellaModello.Visible = False
            SeparatorCancellaModello.Visible = False
        End If

        Me.utility = utility_
        Me.oldBaseLevel = model.BaseLevel

    End Sub

    ''' <summary>
    ''' Sets the captions from the dictionary section "frmLevels"; ButtonCancellaModello reads the
    ''' key "ToolStripButton4".
    ''' </summary>
    Public Sub InitDictionary()
        Me.ColumnHeader1.Text = lang3dm.Language.GetFromDictionary("frmLevels", "ColumnHeader1", "Text", "Controls")
        Me.ColumnHeader2.Text = lang3dm.Language.GetFromDictionary("frmLevels", "ColumnHeader2", "Text", "Controls")
        Me.ColumnHeader3.Text = lang3dm.Language.GetFromDictionary("frmLevels", "ColumnHeader3", "Text", "Controls")


        Me.Label1.Text = lang3dm.Language.GetFromDictionary("frmLevels", "Label1", "Text", "Controls")
        Me.Text = lang3dm.Language.GetFromDictionary("frmLevels", "this", "Text", "Controls")

        Me.ToolStripButton1.Text = lang3dm.Language.GetFromDictionary("frmLevels", "ToolStripButton1", "Text", "Controls")
        Me.ToolStripButton2.Text = lang3dm.Language.GetFromDictionary("frmLevels", "ToolStripButton2", "Text", "Controls")
        Me.ToolStripButton3.Text = lang3dm.Language.GetFromDictionary("frmLevels", "ToolStripButton3", "Text", "Controls")
        Me.ButtonCancellaModello.Text = lang3dm.Language.GetFromDictionary("frmLevels", "ToolStripButton4", "Text", "Controls")

    End Sub

    ''' <summary>
    ''' Rebuilds the list from scratch, so any change to the copies or to the units needs another
    ''' call. Row 0 is always the base level and gets no Tag, and the other rows follow the
    ''' collection order.
    ''' </summary>
    Private Sub ShowLevels()
        ListViewModelLevels.Items.Clear()
        Dim i As Integer

        ' Heights are formatted in the unit control's current units, which is why a units click
        ' redraws the list.
        Dim lvItem As New ListViewItem("  " & BaseLyr.UtilBase.FormatUnits(model.BaseLevel, BaseLyr.DimensionalFiguresLibrary.dfLen, UnitControlUnitàDiMisura.CurrentUnits))
        lvItem.SubItems.Add(lang3dm.Language.GetFromDictionary("frmLevels", "frmLevels_Msg001")) ' "Piano di base"
        lvItem.SubItems.Add("")
        lvItem.ImageIndex = 0
        lvItem.ForeColor = Color.DarkGoldenrod
        ListViewModelLevels.Items.Add(lvItem)

        If modelLevelCurrent.Count > 0 Then
            For i = 0 To modelLevelCurrent.Count - 1
                lvItem = New ListViewItem("  " & BaseLyr.UtilBase.FormatUnits(modelLevelCurrent.TDBFloorLevelCollection(i).Level, BaseLyr.DimensionalFiguresLibrary.dfLen, UnitControlUnitàDiMisura.CurrentUnits))
                If modelLevelCurrent.TDBFloorLevelCollection(i).Seismic = True Then
                    lvItem.SubItems.Add(lang3dm.Language.GetFromDictionary("frmLevels", "frmLevels_Msg002")) '"Solaio Tipo"
                    lvItem.ImageIndex = 1
                Else
                    lvItem.SubItems.Add(lang3dm.Language.GetFromDictionary("frmLevels", "frmLevels_Msg003")) '"Solaio"
                    lvItem.ImageIndex = 2
                End If
                ' An empty comment is shown as a single space.
                If modelLevelCurrent.TDBFloorLevelCollection(i).Comment = "" Then
                    lvItem.SubItems.Add(" ")
                Else
                    lvItem.SubItems.Add(modelLevelCurrent.TDBFloorLevelCollection(i).Comment)
                End If
                ' The Tag holds the working copy itself, so edit and delete reach the collection
                ' entry through the selected row.
                lvItem.Tag = modelLevelCurrent.TDBFloorLevelCollection(i)

                ListViewModelLevels.Items.Add(lvItem)

            Next
        End If
        ' A width of -2 makes the ListView size each column automatically.
        ListViewModelLevels.Columns(0).Width = -2
        ListViewModelLevels.Columns(1).Width = -2
        ListViewModelLevels.Columns(2).Width = -2

        If ThemeManagementUI.ColorManagement.ApplyCustomTheme = True Then
            ThemeManagementUI.ColorManagement.ApplyThemeToListView(Me, True, False)
        End If


    End Sub


    ''' <summary>
    ''' Swaps icon fields and button images only when a custom theme is active; otherwise the
    ''' designer images stay.
    ''' </summary>
    Public Sub applyTheme()
        If ThemeManagementUI.ColorManagement.ApplyCustomTheme = True Then
            Dim mColorTheme = ThemeManagementUI.ColorManagement.Theme
            ThemeManagementUI.ColorManagement.ApplyThemeToControl(Me, False, False)
            Me.sm_level_base = mColorTheme.SolaioGround_Icon_16
            Me.sm_level = mColorTheme.Solaio2_Icon_16
            Me.sm_level_not_seismic = mColorTheme.SolaioNotSeismic_Icon_16

            'CommandButton
            Me.ToolStripButton1.ImageTransparentColor = Nothing
            Me.ToolStripButton1.Image = mColorTheme.SolAdd_Icon_22

            Me.ToolStripButton3.ImageTransparentColor = Nothing
            Me.ToolStripButton3.Image = mColorTheme.SolDel_Icon_16

            Me.ButtonCancellaModello.ImageTransparentColor = Nothing
            Me.ButtonCancellaModello.Image = mColorTheme.Alert_Icon_16

            Me.ToolStripButton2.ImageTransparentColor = Nothing
            Me.ToolStripButton2.Image = mColorTheme.SolaioMove_Icon_16

        End If
    End Sub


    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        CompleteModifyLevels()
        ' Closed, not hidden: under Mono a modal form only hidden leaves its owner disabled.
        ' ShowDialog does not dispose it, so the instance stays usable after it returns.
        Me.Close()
    End Sub

    ''' <summary>
    ''' Closes without committing, so copies added or edited since the last commit never reach the
    ''' model, but deletions already have.
    ''' </summary>
    Private Sub ButtonChiudi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonChiudi.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Commits the base level first, then each copy in collection order: an unlinked copy is added
    ''' to the model, and a linked one has its model level moved to the copy's values.
    ''' </summary>
    Private Sub CompleteModifyLevels()
        ' Example: base moved from 0 to -50 gives ModifyHeightOfBaseLevel the old value 0;
        ' oldBaseLevel then becomes -50, so a second commit does not apply it again.
        If Me.oldBaseLevel <> model.BaseLevel Then
            ModelOperations.ModifyHeightOfBaseLevel(model, Me.oldBaseLevel)
            Me.oldBaseLevel = model.BaseLevel
        End If

        Dim lv As TDBFloorLevel
        For Each lv In Me.modelLevelCurrent
            If lv.oldLevel Is Nothing Then
                ModelManagement.LevelOperations.AddLevel(model, lv, lv.meshDivide)
                For Each ml As TDBFloorLevel In model.Levels
                    ' Links the new copy to the model level of equal height, so a later commit,
                    ' such as units click then OK, modifies it instead of adding it twice.
                    ' Matching uses exact Single equality; without a match the copy stays
                    ' unlinked.
                    If ml.Level = lv.Level Then lv.oldLevel = ml
                Next
            Else
                ModelManagement.ModelOperations.ModifyHeightOfLevel(model, lv.oldLevel, lv)
                model.IsToUpdate = IsToUpdate
            End If
        Next
    End Sub

    Private Sub SimpleUnitsControl1_UnitsClick(ByVal NewUnits As UnitSet) Handles UnitControlUnitàDiMisura.UnitsClick
        ShowLevels()
    End Sub

    ''' <summary>
    ''' Commits pending edits to the model whenever the units control is clicked, before any OK.
    ''' </summary>
    Private Sub SimpleUnitsControl1_UnitsJustClick(ByVal PrevUnits As UnitSet) Handles UnitControlUnitàDiMisura.UnitsJustClick
        CompleteModifyLevels()
    End Sub

    Private Sub ToolStripButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton2.Click

        ' Editing needs exactly one selected row.
        If ListViewModelLevels.SelectedItems.Count = 0 Then
            ThemeManagementUI.ShowMessage.CustomBoxMsgs("frmLevels_nolevelselection1", MsgBoxStyle.Exclamation, "3DMacro")
            Exit Sub
        End If

        If ListViewModelLevels.SelectedItems.Count > 1 Then
            ThemeManagementUI.ShowMessage.CustomBoxMsgs("frmLevels_levelselection", MsgBoxStyle.Exclamation, "3DMacro")
            Exit Sub
        End If

        EditLevel()

    End Sub

    ''' <summary>
    ''' Opens frmEditLevel2 on the selected row, passing the whole collection, and redraws the list
    ''' afterwards whatever the dialog returned.
    ''' </summary>
    Private Sub EditLevel()
        Dim f As New frmEditLevel2
        Dim editedLevel As TDBFloorLevel
        If ListViewModelLevels.SelectedItems.Count > 0 Then
            editedLevel = ListViewModelLevels.SelectedItems(0).Tag
            ' Row 0 is the base level and is edited by passing Nothing.
            If ListViewModelLevels.SelectedIndices(0) = 0 Then
                f.Prepare(Nothing, model, modelLevelCurrent)
            Else
                Dim Level = editedLevel.Level
                f.Prepare(editedLevel, model, modelLevelCurrent)
            End If
            f.ShowDialog(Me)

            ShowLevels()
        End If

    End Sub

    ''' <summary>
    ''' Asks frmNewLevel2 for a height, comment, seismic flag and mesh flag, and appends a copy only
    ''' when the height is not below the current top and not already present.
    ''' </summary>
    Private Sub AddLevel()
        Dim f As New frmNewLevel2
        f.Prepare(model, UnitControlUnitàDiMisura.CurrentUnits, False, False, False, modelLevelCurrent)
        f.ShowDialog(Me)

        If f.ToCreate = True Then
            Dim findLevel As Single
            Dim NewLevel_LevelComment As String
            Dim NewLevel_LevelSeismic As Boolean
            Dim NewLevel_meshDivide As Boolean

            findLevel = f.NewLevel
            NewLevel_LevelComment = f.NewLevelComment
            NewLevel_LevelSeismic = f.NewLevelSeismic
            NewLevel_meshDivide = f.meshDivide

            ' Example: with copies at 300 and 600, 450 is refused with a message, 600 is silently
            ' skipped as a duplicate, and 900 is appended and the collection reordered.
            If findLevel < modelLevelCurrent.GetMaxLevel(model.BaseLevel) Then
                ThemeManagementUI.ShowMessage.CustomBoxMsgs("frmLevels_addlevel", MsgBoxStyle.Exclamation, "3DMacro")
                Exit Sub
            End If

            Dim NewLevel = New TDBFloorLevel(model, findLevel, NewLevel_LevelComment, NewLevel_LevelSeismic, NewLevel_meshDivide)

            Dim AddLevelOperation As Boolean = True
            Dim lv As TDBFloorLevel
            For Each lv In modelLevelCurrent
                ' The duplicate test uses exact equality of heights.
                If lv.Level = findLevel Then
                    AddLevelOperation = False
                End If
            Next
            If AddLevelOperation = True Then
                modelLevelCurrent.Add(NewLevel)
                LevelOperations.ReorderLevel(modelLevelCurrent)
            End If

            ShowLevels()

        End If

    End Sub

    ''' <summary>
    ''' Deletes one level. The base row, whose Tag is Nothing, is refused, and so is any level below
    ''' the top, because only the highest level can go.
    ''' </summary>
    Private Sub ToolStripButton3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton3.Click
        Dim SelectedLevel As TDBFloorLevel
        Dim cancel As MsgBoxResult
        If ListViewModelLevels.SelectedItems.Count <> 1 Then
            ThemeManagementUI.ShowMessage.CustomBoxMsgs("frmLevels_levelselection", MsgBoxStyle.Exclamation, "3DMacro")
            Exit Sub
        End If

        SelectedLevel = ListViewModelLevels.SelectedItems(0).Tag
        If SelectedLevel Is Nothing Then
            ThemeManagementUI.ShowMessage.CustomBoxMsgs("frmLevels_imperasebaselevel", MsgBoxStyle.Exclamation, "3DMacro")
            Exit Sub
        End If

        If SelectedLevel.Level >= modelLevelCurrent.GetMaxLevel(model.BaseLevel) Then

            cancel = ThemeManagementUI.ShowMessage.CustomBoxMsgs("Model_levelerase1", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "3DMacro", {SelectedLevel.Level})

        Else

            Dim msg As String
            msg = "Imposibile eliminare una quota intermedia."
            ThemeManagementUI.ShowMessage.ShowMsg(msg, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "3DMacro", False, False, -1)
            Exit Sub
        End If

        If cancel = MsgBoxResult.Yes Then
            ' The form stays disabled during removal and the model update; the last line
            ' re-enables it on both the Yes and No paths.
            Me.Enabled = False
            ' The model level is removed right away rather than at commit; the copy is then found
            ' again by height and removed.
            LevelOperations.RemoveLevel(model, SelectedLevel, False)
            modelLevelCurrent.Remove(modelLevelCurrent.FindLevel(SelectedLevel.Level, False))
            LevelOperations.ReorderLevel(modelLevelCurrent)

            ShowLevels()

            ' Updates through the utility when Prepare was given one, otherwise directly through
            ' ModelMesher.
            If utility IsNot Nothing Then
                utility.UpdateModel(False, True, False, True)
            Else
                ModelMesher.UpdateModel(model, False, True, False, True, False)
            End If

            ' Later commits will pass False to model.IsToUpdate, since the model was just updated
            ' here.
            Me.IsToUpdate = False

        End If
        Me.Enabled = True
    End Sub


    Private Sub frmLevels_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' Opens the add dialog once, on first show, when Prepare asked for it; the flag is cleared
        ' so later Shown events do nothing.
        If ToShowAddLevel = True Then
            ToShowAddLevel = False
            AddLevel()
        End If
    End Sub


    Private Sub ToolStripButton1_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton1.Click
        AddLevel()
    End Sub
End Class
