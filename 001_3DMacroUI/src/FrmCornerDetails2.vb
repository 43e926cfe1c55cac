' Edits how a single wall corner behaves, showing it both on a plan view and as a grid of the wall
' traces that meet there. Prepare must run first: it stores the intersection info and copies its
' values into the controls. The Ammors choice, the quality sliders and the per-trace list are
' written back only when Button1 is clicked, while the masonry format is written as soon as it
' changes. The grid and the plan view mirror each other's selection, and two suspend flags stop
' each side's handler from echoing the change back to the other.
Imports _3DMCore
Imports lang3dm

Public Class frmCornerDetails2

    ''' <summary>
    ''' The object being edited, set by Prepare and read or written by most handlers afterwards.
    ''' </summary>
    Dim IntersectionInfo As TDBIntersectionInfo

    ''' <summary>
    ''' True while the per-trace grid is in use; it decides which panel UpdateControls shows and
    ''' whether Button1 stores a new advanced collection or clears it.
    ''' </summary>
    Private Advanced As Boolean
    ''' <summary>
    ''' Set while the grid is pushing its selection to the plan, so the plan's LineSelected handlers
    ''' ignore the resulting events.
    ''' </summary>
    Private SuspendLineSelectedEvents As Boolean
    ''' <summary>
    ''' Set while a plan click is selecting grid rows, so DataGridView1_SelectionChanged does not
    ''' push the selection back to the plan.
    ''' </summary>
    Private SuspendCellSelectedEvents As Boolean

    Public Sub Prepare(ByRef ii As TDBIntersectionInfo)

        InitDictionary()

        ' Assigned before the radio buttons are checked below, so handlers fired by those changes
        ' already see the new object.
        IntersectionInfo = ii

        ' Checking a button fires RadioButton4_CheckedChanged, which enables the sliders and
        ' format input only for Custom.
        Select Case ii.Ammors

            Case TDBIntersectionInfo.AmmorsEnum.Ineffective
                RadioButton4.Checked = True

            Case TDBIntersectionInfo.AmmorsEnum.Perfect
                RadioButton5.Checked = True

            Case TDBIntersectionInfo.AmmorsEnum.Custom
                RadioButton6.Checked = True

        End Select

        CFormatInput1.PrepareFIL(ii.Model, formatType.Masonry, ii.MasonryMaterial, Language.GetFromDictionary("FormatList", "Radio_4"))
        CFormatInput1.SetAllowNothing(True)

        ' Clamps each quality to 0..1 before it is scaled to a slider position; for example, 1.3
        ' becomes 1 and shows as 100. The clamped value is written into ii itself, so it stays
        ' even if the form is closed with Button2.
        If ii.QualityTraction > 1 Then ii.QualityTraction = 1
        If ii.QualityTraction < 0 Then ii.QualityTraction = 0
        If ii.QualityCompression > 1 Then ii.QualityCompression = 1
        If ii.QualityCompression < 0 Then ii.QualityCompression = 0
        If ii.QualitySliding > 1 Then ii.QualitySliding = 1
        If ii.QualitySliding < 0 Then ii.QualitySliding = 0

        ' Values are rounded to the nearest step, so 0.999 shows as 100.
        TrackBar1.Value = CInt(Math.Round(ii.QualityTraction * 100))
        TrackBar2.Value = CInt(Math.Round(ii.QualityCompression * 100))
        TrackBar3.Value = CInt(Math.Round(ii.QualitySliding * 100))

        ' When advanced, the rows are rebuilt with their stored check values kept; otherwise the
        ' stored advanced list is cleared on the object right away, before any confirmation.
        Advanced = IntersectionInfo.isAdvanced

        DataGridView1.Rows.Clear()
        If Advanced Then
            StartAdvanced(True)
        Else
            IntersectionInfo.Advanced = Nothing
        End If

        ' The plan view is prepared for the same model, shown at level 0, centred on the corner,
        ' and given the corner point.
        PlanControlCorner1.Prepare(ii.Model)
        PlanControlCorner1.GoToLevel(0)
        PlanControlCorner1.Centre(300, ii.Point.Point)
        PlanControlCorner1.Point = ii.Point.Point

        ' Runs after Advanced has its final value, so the correct panel and tab are shown.
        UpdateControls()

        If ThemeManagementUI.ColorManagement.ApplyCustomTheme = True Then
            Dim col As System.Windows.Forms.Control = Me
            ThemeManagementUI.ColorManagement.ApplyThemeToControl(col, True)
            Dim th = ThemeManagementUI.ColorManagement.Theme
        End If

    End Sub

    Private Sub InitDictionary()

        Button1.Text = Language.GetFromDictionary("frmCornerDetails", "Button1", "Text", "Controls")
        Button2.Text = Language.GetFromDictionary("frmCornerDetails", "Button2", "Text", "Controls")
        Button3.Text = Language.GetFromDictionary("frmCornerDetails", "Button3", "Text", "Controls")
        Button4.Text = Language.GetFromDictionary("frmCornerDetails", "Button4", "Text", "Controls")
        GroupBox2.Text = Language.GetFromDictionary("frmCornerDetails", "GroupBox2", "Text", "Controls")
        Label1.Text = Language.GetFromDictionary("frmCornerDetails", "Label1", "Text", "Controls")
        Label2.Text = Language.GetFromDictionary("frmCornerDetails", "Label2", "Text", "Controls")
        Label3.Text = Language.GetFromDictionary("frmCornerDetails", "Label3", "Text", "Controls")
        Label4.Text = Language.GetFromDictionary("frmCornerDetails", "Label4", "Text", "Controls")
        Label5.Text = Language.GetFromDictionary("frmCornerDetails", "Label5", "Text", "Controls")
        LinkLabel1.Text = Language.GetFromDictionary("frmCornerDetails", "LinkLabel1", "Text", "Controls")
        RadioButton4.Text = Language.GetFromDictionary("frmCornerDetails", "RadioButton4", "Text", "Controls")
        RadioButton5.Text = Language.GetFromDictionary("frmCornerDetails", "RadioButton5", "Text", "Controls")
        RadioButton6.Text = Language.GetFromDictionary("frmCornerDetails", "RadioButton6", "Text", "Controls")
        TabPage1.Text = Language.GetFromDictionary("frmCornerDetails", "TabPage1", "Text", "Controls")
        TabPage2.Text = Language.GetFromDictionary("frmCornerDetails", "TabPage2", "Text", "Controls")
        Me.Text = Language.GetFromDictionary("frmCornerDetails", "Text", "Text", "Controls")
        Linea.HeaderText = Language.GetFromDictionary("frmCornerDetails", "Linea", "Text", "Controls")
        Column1.HeaderText = Language.GetFromDictionary("frmCornerDetails", "Column1", "Text", "Controls")
        Label6.Text = Language.GetFromDictionary("frmCornerDetails", "Label6", "Text", "Controls")

    End Sub

    ''' <summary>
    ''' Closes without writing the choices back; changes already made by Prepare and by the format
    ''' input remain on IntersectionInfo.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Me.Dispose()

    End Sub

    ''' <summary>
    ''' Writes the form back and tracks in IsModified whether the Ammors choice or any quality
    ''' changed.
    ''' </summary>
    Private Sub Button1_Click_1(sender As Object, e As EventArgs) Handles Button1.Click

        Dim IsModified As Boolean = False
        With IntersectionInfo

            ' RadioButton6 is the fallback: if neither of the first two is checked, Custom is
            ' stored.
            If RadioButton4.Checked Then
                If .Ammors <> TDBIntersectionInfo.AmmorsEnum.Ineffective Then IsModified = True
                .Ammors = TDBIntersectionInfo.AmmorsEnum.Ineffective

            ElseIf RadioButton5.Checked Then
                If .Ammors <> TDBIntersectionInfo.AmmorsEnum.Perfect Then IsModified = True
                .Ammors = TDBIntersectionInfo.AmmorsEnum.Perfect

            Else
                If .Ammors <> TDBIntersectionInfo.AmmorsEnum.Custom Then IsModified = True
                .Ammors = TDBIntersectionInfo.AmmorsEnum.Custom

            End If

            ' The sliders are read only for Custom; for the other choices the stored qualities are
            ' left as they are.
            If .Ammors = TDBIntersectionInfo.AmmorsEnum.Custom Then
                ' Each stored quality is compared with slider/100, so a value off the 0.01 grid
                ' reads as changed even if untouched. For example, 0.754 shows as 75 and is saved
                ' as 0.75.
                If .QualityTraction <> (TrackBar1.Value / 100) Then IsModified = True
                .QualityTraction = TrackBar1.Value / 100
                If .QualityCompression <> (TrackBar2.Value / 100) Then IsModified = True
                .QualityCompression = TrackBar2.Value / 100
                If .QualitySliding <> (TrackBar3.Value / 100) Then IsModified = True
                .QualitySliding = TrackBar3.Value / 100

            End If

            ' The advanced collection is rebuilt from scratch from the row tags, each consolidated
            ' and its wall flagged for update; these changes do not set IsModified.
            If Advanced Then
                .Advanced = New TDBAdvancedIntersectionCollection
                For i = 0 To DataGridView1.Rows.Count - 1
                    CType(DataGridView1.Rows(i).Tag, TDBAdvancedIntersection).Consolidate()
                    CType(DataGridView1.Rows(i).Tag, TDBAdvancedIntersection).Trace.wall.IsToUpdate = True
                    .Advanced.Add(CType(DataGridView1.Rows(i).Tag, TDBAdvancedIntersection))
                Next
            Else
                .Advanced = Nothing
            End If

            ' Called after every field is set, so the update sees the final state.
            .UpdatePoints()

        End With

        ' The model is flagged only when Ammors or a quality actually changed.
        If IsModified Then IntersectionInfo.model.SomeToUpdate = True

        Me.Dispose()

    End Sub

    ''' <summary>
    ''' Setting one SplitContainer panel as collapsed expands the other, so only the panel for the
    ''' current mode shows; Button4, which leaves advanced mode, is enabled only inside it.
    ''' </summary>
    Private Sub UpdateControls()

        If Advanced Then
            SplitContainer1.Panel1Collapsed = True
            Button4.Enabled = True
            TabControl1.SelectedTab = TabControl1.TabPages(1)
        Else
            SplitContainer1.Panel2Collapsed = True
            Button4.Enabled = False
            TabControl1.SelectedTab = TabControl1.TabPages(0)
        End If

    End Sub

    ''' <summary>
    ''' Only switches to the second tab; it does not start advanced mode or build any rows.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        TabControl1.SelectedIndex = 1
    End Sub

    ''' <summary>
    ''' Shared by all three radio buttons; leaving Custom clears the format, which
    ''' SetAllowNothing(True) in Prepare permits.
    ''' </summary>
    Private Sub RadioButton4_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton4.CheckedChanged, RadioButton5.CheckedChanged, RadioButton6.CheckedChanged
        TrackBar1.Enabled = RadioButton6.Checked
        TrackBar2.Enabled = RadioButton6.Checked
        TrackBar3.Enabled = RadioButton6.Checked
        If RadioButton6.Checked Then
            CFormatInput1.Enabled = True
        Else
            CFormatInput1.SetFormat(Nothing, True)
            CFormatInput1.Enabled = False
        End If
    End Sub

    Private Sub LinkLabel1_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        StartAdvanced()
    End Sub

    ''' <summary>
    ''' Only flips the flag and the panels; the grid rows stay, and IntersectionInfo.Advanced is
    ''' cleared only when Button1 is clicked.
    ''' </summary>
    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        Advanced = False
        UpdateControls()
    End Sub

    ''' <summary>
    ''' Lists every trace of a wall with Id above 0 that has either end within tolerance 5 of the
    ''' corner point, one row each, tagged with a new TDBAdvancedIntersection and checked by
    ''' default. With Preserve, the stored entry for the same trace object supplies the check value.
    ''' For example, two walls meeting with one trace each give two rows. A trace with both ends at
    ''' the corner is still added once, because the two tests are joined by OrElse.
    ''' </summary>
    Private Sub StartAdvanced(Optional Preserve As Boolean = False)

        Dim RefPoint As TDBPoint = IntersectionInfo.Point

        DataGridView1.Rows.Clear()
        ' Clears the plan view's list in step with the grid, so both hold the same objects added
        ' below.
        PlanControlCorner1.Advancedints.Clear()

        For Each wallItem As Wall In IntersectionInfo.model.Elements.Walls
            If wallItem.Id > 0 Then
                For Each tr As Trace In wallItem.Traces

                    If tr.cs1.Point.isCoincidentWith(RefPoint, 5) _
                    OrElse tr.cs2.Point.isCoincidentWith(RefPoint, 5) Then
                        DataGridView1.Rows.Add()
                        Dim j As Integer = DataGridView1.Rows.Count - 1
                        ' Str puts a leading space before a positive number, for example " 12",
                        ' and Trim removes it before the wall Id is joined to the caption.
                        DataGridView1.Item(0, j).Value = Language.GetFromDictionary("frmCornerDetails", "frmCornerDetails_Msg001") & Trim(Str(tr.wall.Id))
                        DataGridView1.Item(0, j).ReadOnly = True
                        DataGridView1.Rows(j).Tag = New TDBAdvancedIntersection(IntersectionInfo, tr, True)
                        Dim t As Boolean = True
                        If Preserve Then
                            If IntersectionInfo.Advanced IsNot Nothing Then
                                For Each adInt As TDBAdvancedIntersection In IntersectionInfo.Advanced
                                    If adInt.Trace Is tr Then
                                        t = adInt.Ammors
                                        Exit For
                                    End If
                                Next

                            End If

                        End If
                        DataGridView1.Item(1, j).Value = t
                        DataGridView1.Item(1, j).ReadOnly = False
                        PlanControlCorner1.Advancedints.Add(DataGridView1.Rows(j).Tag)

                    End If
                Next

            End If

        Next

        Advanced = True

        UpdateControls()

    End Sub

    ''' <summary>
    ''' Only the check column of a data row is handled; a negative RowIndex would be the header. The
    ''' value goes to the row's object and the plan is repainted.
    ''' </summary>
    Private Sub DataGridView1_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellValueChanged

        If e.ColumnIndex = 1 And e.RowIndex >= 0 Then
            CType(DataGridView1.Rows(e.RowIndex).Tag, TDBAdvancedIntersection).Ammors = CBool(DataGridView1.Item(1, e.RowIndex).Value)
            PlanControlCorner1.Refresh()
        End If

    End Sub

    ''' <summary>
    ''' A checkbox cell normally commits only when the cell is left; committing while dirty makes
    ''' CellValueChanged fire as soon as the box is clicked.
    ''' </summary>
    Private Sub DataGridView1_CurrentCellDirtyStateChanged(sender As Object, e As EventArgs) Handles DataGridView1.CurrentCellDirtyStateChanged
        If DataGridView1.IsCurrentCellDirty Then
            DataGridView1.CommitEdit(DataGridViewDataErrorContexts.Commit)
        End If
    End Sub

    ''' <summary>
    ''' Selects the grid row whose trace is the same object as the clicked line's trace; the suspend
    ''' flag keeps SelectionChanged from sending the selection back to the plan.
    ''' </summary>
    Private Sub PlanControlCorner1_LineSelected(line As TDBPlanLine) Handles PlanControlCorner1.LineSelected

        If Not SuspendLineSelectedEvents Then

            SuspendCellSelectedEvents = True

            For i = 0 To DataGridView1.Rows.Count - 1
                DataGridView1.Rows(i).Selected = False
            Next

            For i = 0 To DataGridView1.Rows.Count - 1
                If CType(DataGridView1.Rows(i).Tag, TDBAdvancedIntersection).Trace Is line.Trace Then
                    DataGridView1.Rows(i).Selected = True
                    Exit For
                End If
            Next

            SuspendCellSelectedEvents = False

            Me.Refresh()

        End If

    End Sub

    ''' <summary>
    ''' Like a single click, but the row is matched with IsCorresponding and its check box is
    ''' toggled, which fires CellValueChanged and so updates that row's Ammors.
    ''' </summary>
    Private Sub PlanControlCorner1_LineDoubleClickSelected(line As TDBPlanLine) Handles PlanControlCorner1.LineDoubleClickSelected

        If Not SuspendLineSelectedEvents Then

            SuspendCellSelectedEvents = True

            For i = 0 To DataGridView1.Rows.Count - 1
                DataGridView1.Rows(i).Selected = False
            Next

            For i = 0 To DataGridView1.Rows.Count - 1
                If CType(DataGridView1.Rows(i).Tag, TDBAdvancedIntersection).PlanLine.IsCorresponding(line) Then
                    DataGridView1.Rows(i).Selected = True
                    DataGridView1.Item(1, i).Value = Not DataGridView1.Item(1, i).Value
                    Exit For
                End If
            Next

            SuspendCellSelectedEvents = False

            Me.Refresh()
        End If

    End Sub

    ''' <summary>
    ''' Pushes the grid selection to the plan and the model. With no cells selected, every trace of
    ''' the model's walls with Id above 0 is deselected. Otherwise, the first selected cell's row
    ''' selects the matching plan line and marks only that trace as selected in the model.
    ''' </summary>
    Private Sub DataGridView1_SelectionChanged(sender As Object, e As EventArgs) Handles DataGridView1.SelectionChanged

        If Not SuspendCellSelectedEvents Then

            SuspendLineSelectedEvents = True

            If DataGridView1.SelectedCells.Count = 0 Then

                For Each wallItem As Wall In IntersectionInfo.model.Elements.Walls
                    If wallItem.Id > 0 Then
                        For Each tr As Trace In wallItem.Traces
                            tr.Selected = False
                        Next
                    End If

                Next

            Else
                Dim i As Integer = DataGridView1.SelectedCells(0).RowIndex
                If i > -1 Then
                    If DataGridView1.Rows(i).Tag IsNot Nothing Then
                        For Each ln As TDBPlanLine In PlanControlCorner1.Plan.Lines
                            ln.Selected = False
                        Next
                        Dim toSel As Trace = CType(DataGridView1.Rows(i).Tag, TDBAdvancedIntersection).Trace
                        For Each ln As TDBPlanLine In PlanControlCorner1.Plan.Lines
                            If ln.Trace Is toSel Then
                                ln.Selected = True
                                Exit For
                            End If
                        Next

                        For Each wallItem As Wall In IntersectionInfo.model.Elements.Walls
                            If wallItem.Id > 0 Then
                                For Each tr As Trace In wallItem.Traces
                                    If tr Is toSel Then
                                        tr.Selected = True
                                    Else
                                        tr.Selected = False
                                    End If
                                Next
                            End If
                        Next


                    End If
                End If
            End If

            ' The plan is repainted before the flag is cleared, so line events raised while it
            ' refreshes are still ignored.
            Me.PlanControlCorner1.Refresh()
            SuspendLineSelectedEvents = False
        End If

    End Sub

    ''' <summary>
    ''' Writes the format at once, not on Button1, so closing with Button2 keeps the new value.
    ''' </summary>
    Private Sub CFormatInput1_ValueChanged() Handles CFormatInput1.ValueChanged
        IntersectionInfo.masonryMaterial = CFormatInput1.GetFormat
    End Sub

End Class
