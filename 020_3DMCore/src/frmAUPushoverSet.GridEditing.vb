' Applies in-place edits from the pushover analysis grid. A committed cell edit either changes the
' AUStatic object stored in that row's Tag or, for a row with no Tag yet, creates a new analysis
' in AUStaticsbk. Combo cells are read by comparing their text with localized dictionary strings
' or by the item's position in the cell's list, so list order must follow the matching enum order.
' A rejected choice shows a message and writes the object's current text back into the cell. The
' shared SuspendGridEvents flag mutes the handler while the form writes cells itself, and
' ShowAnalyses, ShowProperties and UpdateControl refresh the rest of the form.
Imports _3DMCore.Analysis
Imports lang3dm.Language
Imports ThemeManagementUI

Partial Public Class frmAUPushoverSet
    Inherits FormBase

    ''' <summary>
    ''' Runs for user edits and also for values the code assigns to cells, so any cell write below
    ''' that is not wrapped in SuspendGridEvents comes back through this handler for that cell's
    ''' column.
    ''' </summary>
    Private Sub DataGridView1_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellValueChanged
        ' The form sets SuspendGridEvents while it fills or restores cells, so those writes are
        ' not treated as user edits.
        If Not SuspendGridEvents Then
            ' A row index of -1 is the header row, which holds no analysis.
            If e.RowIndex >= 0 Then
                Dim cell As DataGridViewCell = Me.DataGridView1(e.ColumnIndex, e.RowIndex)
                Dim mNewUSStatic As AUStatic = New AUStatic(model, "", LoadCombination.CombinationTypeEnum.ProRalsalix)
                ' A row with a Tag is an existing analysis and the edit changes that object in
                ' place. A row without one is the grid's new row and leads to the Else branch,
                ' which creates an analysis.
                If DataGridView1.Rows(e.RowIndex).Tag IsNot Nothing Then
                    mNewUSStatic = CType(DataGridView1.Rows(e.RowIndex).Tag, AUStatic)
                    Select Case e.ColumnIndex
                        Case ColumnEnum.Name
                            ' The name is only reassigned when the text really differs, so a
                            ' repeated event with the same value leaves the object unchanged.
                            If mNewUSStatic.Name <> cell.Value Then
                                mNewUSStatic.Name = CType(cell.Value, String)
                            End If
                        Case ColumnEnum.type 'tipo di analisis: ralsalix o non ralsalix
                            ' The old type is kept so the grid is rebuilt only when SetType
                            ' actually changes it.
                            Dim mNewType As AUAnalysisTypeEnum = mNewUSStatic.AUAnalysisType
                            Dim cellvaluerefresh As String = cell.Value
                            ' Cell text is compared with the same localized strings used to fill
                            ' the list, so these keys must match the ones that populate the type
                            ' column. Text that matches none of the three leaves the type as it
                            ' was.
                            If cellvaluerefresh = GetFromDictionary("frmAUPushoverSet", "frmAUPushoverSet_Msg019") Then
                                mNewUSStatic.SetType(AUAnalysisTypeEnum.SeismicOrDynamic)
                                ' This write is not suspended, so it re-enters the handler for the
                                ' initial column, which then links the analysis through the
                                ' initial-column rules below.
                                Me.DataGridView1(ColumnEnum.initial, e.RowIndex).Value = "Vert"
                            ElseIf cellvaluerefresh = GetFromDictionary("frmAUPushoverSet", "frmAUPushoverSet_Msg020") Then
                                mNewUSStatic.SetType(AUAnalysisTypeEnum.NotSeismic)
                            ElseIf cellvaluerefresh = GetFromDictionary("frmAUPushoverSet", "frmAUPushoverSet_Msg021") Then
                                mNewUSStatic.SetType(AUAnalysisTypeEnum.Displacement)
                            End If
                            ' ShowAnalyses(False) rebuilds the rows, because a type change can
                            ' change what the other columns offer.
                            If mNewUSStatic.AUAnalysisType <> mNewType Then ShowAnalyses(False)
                        Case ColumnEnum.initial
                            ' The localized text tested here clears the initial analysis. Any
                            ' other text is looked up by name in AUStaticsbk, and the object found
                            ' there is linked as the starting analysis.
                            If CStr(cell.Value) = GetFromDictionary("frmAUPushoverSet", "frmAUPushoverSet_Msg022") Then
                                mNewUSStatic.SetInitial(Nothing)
                            Else
                                mNewUSStatic.SetInitial(AUStaticsbk.AUStaticCollection(AUStaticsbk.FindByName(CStr(cell.Value))))
                            End If
                        Case ColumnEnum.direction
                            Dim cellvaluerefresh As String = cell.Value
                            ' Directions are chosen by list position. Items 0 to 26 must appear in
                            ' exactly the order of these cases, and Select Case reads them only
                            ' until the first match.
                            Select Case cellvaluerefresh
                                Case CStr(CType(cell, DataGridViewComboBoxCell).Items(0))
                                    mNewUSStatic.SetDirection(AUStatic.DirectionType.PositiveX)
                                Case CStr(CType(cell, DataGridViewComboBoxCell).Items(1))
                                    mNewUSStatic.SetDirection(AUStatic.DirectionType.NegativeX)
                                Case CStr(CType(cell, DataGridViewComboBoxCell).Items(2))
                                    mNewUSStatic.SetDirection(AUStatic.DirectionType.PositiveY)
                                Case CStr(CType(cell, DataGridViewComboBoxCell).Items(3))
                                    mNewUSStatic.SetDirection(AUStatic.DirectionType.NegativeY)
                                Case CStr(CType(cell, DataGridViewComboBoxCell).Items(4))
                                    mNewUSStatic.SetDirection(AUStatic.DirectionType.OnXPos30Deg)
                                Case CStr(CType(cell, DataGridViewComboBoxCell).Items(5))
                                    mNewUSStatic.SetDirection(AUStatic.DirectionType.OnXPos45Deg)
                                Case CStr(CType(cell, DataGridViewComboBoxCell).Items(6))
                                    mNewUSStatic.SetDirection(AUStatic.DirectionType.OnXPos60Deg)
                                Case CStr(CType(cell, DataGridViewComboBoxCell).Items(7))
                                    mNewUSStatic.SetDirection(AUStatic.DirectionType.OnXPos120Deg)
                                Case CStr(CType(cell, DataGridViewComboBoxCell).Items(8))
                                    mNewUSStatic.SetDirection(AUStatic.DirectionType.OnXPos135Deg)
                                Case CStr(CType(cell, DataGridViewComboBoxCell).Items(9))
                                    mNewUSStatic.SetDirection(AUStatic.DirectionType.OnXPos150Deg)
                                Case CStr(CType(cell, DataGridViewComboBoxCell).Items(10))
                                    mNewUSStatic.SetDirection(AUStatic.DirectionType.OnXPos210Deg)
                                Case CStr(CType(cell, DataGridViewComboBoxCell).Items(11))
                                    mNewUSStatic.SetDirection(AUStatic.DirectionType.OnXPos225Deg)
                                Case CStr(CType(cell, DataGridViewComboBoxCell).Items(12))
                                    mNewUSStatic.SetDirection(AUStatic.DirectionType.OnXPos240Deg)
                                Case CStr(CType(cell, DataGridViewComboBoxCell).Items(13))
                                    mNewUSStatic.SetDirection(AUStatic.DirectionType.OnXPos300Deg)
                                Case CStr(CType(cell, DataGridViewComboBoxCell).Items(14))
                                    mNewUSStatic.SetDirection(AUStatic.DirectionType.OnXPos315Deg)
                                Case CStr(CType(cell, DataGridViewComboBoxCell).Items(15))
                                    mNewUSStatic.SetDirection(AUStatic.DirectionType.OnXPos330Deg)
                                Case CStr(CType(cell, DataGridViewComboBoxCell).Items(16))
                                    ' A custom direction is accepted only for an analysis in a
                                    ' group. Otherwise the user gets a message, the object's
                                    ' current direction text is written back and the edit is
                                    ' cancelled before anything changes.
                                    If Not mNewUSStatic.IsInGroup Then
                                        Dim mIsCancelled As Boolean = False
                                        ThemeManagementUI.ShowMessage.ShowMsg(GetFromDictionary("frmAUPushoverSet", "frmAUPushoverSet_Msg074"), MsgBoxStyle.Exclamation, "3DMacro", mIsCancelled, False, -1)
                                        ' This write is not wrapped in SuspendGridEvents, so it
                                        ' re-enters the handler with the restored text.
                                        Me.DataGridView1(ColumnEnum.direction, e.RowIndex).Value = mNewUSStatic.DirectionMenuText
                                        Me.DataGridView1.CancelEdit()
                                        Exit Sub
                                    End If
                                    mNewUSStatic.SetDirection(AUStatic.DirectionType.Custom)
                                Case CStr(CType(cell, DataGridViewComboBoxCell).Items(17))
                                    mNewUSStatic.SetDirection(AUStatic.DirectionType.NegativeZ)
                                Case CStr(CType(cell, DataGridViewComboBoxCell).Items(18))
                                    mNewUSStatic.SetDirection(AUStatic.DirectionType.OnXPos16_70Deg)
                                Case CStr(CType(cell, DataGridViewComboBoxCell).Items(19))
                                    mNewUSStatic.SetDirection(AUStatic.DirectionType.OnXPos73_30Deg)
                                Case CStr(CType(cell, DataGridViewComboBoxCell).Items(20))
                                    mNewUSStatic.SetDirection(AUStatic.DirectionType.OnXPos106_70Deg)
                                Case CStr(CType(cell, DataGridViewComboBoxCell).Items(21))
                                    mNewUSStatic.SetDirection(AUStatic.DirectionType.OnXPos163_30Deg)
                                Case CStr(CType(cell, DataGridViewComboBoxCell).Items(22))
                                    mNewUSStatic.SetDirection(AUStatic.DirectionType.OnXPos196_70Deg)
                                Case CStr(CType(cell, DataGridViewComboBoxCell).Items(23))
                                    mNewUSStatic.SetDirection(AUStatic.DirectionType.OnXPos253_30Deg)
                                Case CStr(CType(cell, DataGridViewComboBoxCell).Items(24))
                                    mNewUSStatic.SetDirection(AUStatic.DirectionType.OnXPos286_70Deg)
                                Case CStr(CType(cell, DataGridViewComboBoxCell).Items(25))
                                    mNewUSStatic.SetDirection(AUStatic.DirectionType.OnXPos343_30Deg)
                                Case CStr(CType(cell, DataGridViewComboBoxCell).Items(26))
                                    ' Leaving the direction unassigned is refused only when all
                                    ' four tests fail. It is allowed if the analysis is a static
                                    ' SLU/SLE one, is vertical, is in a group, or is of the
                                    ' displacement type.
                                    If Not mNewUSStatic.IsStaticSLUSLE And Not mNewUSStatic.IsVert And Not mNewUSStatic.IsInGroup And mNewUSStatic.AUAnalysisType <> AUAnalysisTypeEnum.Displacement Then
                                        Dim mIsCancelled As Boolean = False
                                        ThemeManagementUI.ShowMessage.ShowMsg(GetFromDictionary("frmAUPushoverSet", "frmAUPushoverSet_Msg075"), MsgBoxStyle.Exclamation, "3DMacro", mIsCancelled, False, -1)
                                        Me.DataGridView1(ColumnEnum.direction, e.RowIndex).Value = mNewUSStatic.DirectionMenuText
                                        Me.DataGridView1.CancelEdit()
                                        Exit Sub
                                    End If
                                    mNewUSStatic.SetDirection(AUStatic.DirectionType.NotAsigned)
                            End Select
                        Case ColumnEnum.shape
                            ' The item's index is cast straight to ShapeType, so the shape list
                            ' must follow that enum's order.
                            For mIndice As Integer = 0 To CType(cell, DataGridViewComboBoxCell).Items.Count - 1
                                If cell.Value = CType(cell, DataGridViewComboBoxCell).Items(mIndice) Then
                                    ' A shape is accepted if the analysis comes from the user or
                                    ' if the chosen shape is in the same group as its current one.
                                    ' Otherwise the old text is restored.
                                    If Not (mNewUSStatic.IsFromUser Or mNewUSStatic.IsSameGroup(cell.Value)) Then
                                        Dim mIsCancelled As Boolean = False
                                        ThemeManagementUI.ShowMessage.ShowMsg(GetFromDictionary("frmAUPushoverSet", "frmAUPushoverSet_Msg023"), MsgBoxStyle.Information, "3DMacro", mIsCancelled, False, -1)
                                        ' Events are suspended around the restore so that writing
                                        ' the old shape text does not re-run this Select as a new
                                        ' shape choice.
                                        SuspendGridEvents = True
                                        cell.Value = mNewUSStatic.ShapeMenuText
                                        Me.DataGridView1.CancelEdit()
                                        SuspendGridEvents = False
                                        Me.Refresh()
                                    Else
                                        '---
                                        mNewUSStatic.SetShape(CType(mIndice, AUStatic.ShapeType), mNewUSStatic.ShapeDetails)
                                        ' This relies on the shape details column sitting directly
                                        ' to the right of the shape column.
                                        Dim mCellDetail As DataGridViewCell = Me.DataGridView1(e.ColumnIndex + 1, e.RowIndex)
                                        CType(mCellDetail, DataGridViewComboBoxCell).Items.Clear()
                                        ' Group 1 variants get two detail choices, Group 2
                                        ' variants get one, and any other shape leaves the list
                                        ' empty.
                                        If mNewUSStatic.Shape = AUStatic.ShapeType.Group1 Or mNewUSStatic.Shape = AUStatic.ShapeType.Group1NegativeE Or mNewUSStatic.Shape = AUStatic.ShapeType.Group1PositiveE Then
                                            CType(mCellDetail, DataGridViewComboBoxCell).Items.Add(GetFromDictionary("frmAUPushoverSet", "frmAUPushoverSet_Msg012"))
                                            CType(mCellDetail, DataGridViewComboBoxCell).Items.Add(GetFromDictionary("frmAUPushoverSet", "frmAUPushoverSet_Msg013"))
                                        ElseIf mNewUSStatic.Shape = AUStatic.ShapeType.Group2 Or mNewUSStatic.Shape = AUStatic.ShapeType.Group2NegativeE Or mNewUSStatic.Shape = AUStatic.ShapeType.Group2PositiveE Then
                                            CType(mCellDetail, DataGridViewComboBoxCell).Items.Add(GetFromDictionary("frmAUPushoverSet", "frmAUPushoverSet_Msg069"))
                                        End If
                                        '---
                                        Exit For
                                    End If
                                End If
                            Next
                        Case ColumnEnum.shape_details
                            ' As with the shape column, the detail is stored as the item's index
                            ' in the list, not as its text.
                            For mIndice As Integer = 0 To CType(cell, DataGridViewComboBoxCell).Items.Count - 1 'Forma occupazione piano
                                If cell.Value = CType(cell, DataGridViewComboBoxCell).Items(mIndice) Then
                                    Dim mAssignIt As Boolean = True
                                    If mNewUSStatic.Shape = AUStatic.ShapeType.Group1 Or mNewUSStatic.Shape = AUStatic.ShapeType.Group1NegativeE Or mNewUSStatic.Shape = AUStatic.ShapeType.Group1PositiveE Then
                                        ' For Group 1 shapes, index 2 is refused with a message,
                                        ' and the current details text is put back without
                                        ' suspending events.
                                        If mIndice = 2 Then 'Triangular
                                            Dim mIsCancelled As Boolean = False
                                            ThemeManagementUI.ShowMessage.ShowMsg(GetFromDictionary("frmAUPushoverSet", "frmAUPushoverSet_Msg030"), MsgBoxStyle.Information, "3DMacro", mIsCancelled, False, -1)
                                            mAssignIt = False
                                            cell.Value = mNewUSStatic.ShapeMenuDetailsText
                                            Me.Refresh()
                                        End If
                                    End If
                                    If mNewUSStatic.Shape = AUStatic.ShapeType.Group2 Or mNewUSStatic.Shape = AUStatic.ShapeType.Group2NegativeE Or mNewUSStatic.Shape = AUStatic.ShapeType.Group2PositiveE Then
                                        ' For Group 2 shapes, index 1 is refused in the same way.
                                        If mIndice = 1 Then 'Trapezoidal
                                            Dim mIsCancelled As Boolean = False
                                            ThemeManagementUI.ShowMessage.ShowMsg(GetFromDictionary("frmAUPushoverSet", "frmAUPushoverSet_Msg031"), MsgBoxStyle.Information, "3DMacro", mIsCancelled, False, -1)
                                            mAssignIt = False
                                            cell.Value = mNewUSStatic.ShapeMenuDetailsText
                                            Me.Refresh()
                                        End If
                                    End If
                                    ' Only an accepted index is stored. The shape stays the same
                                    ' and only its detail index changes, after which UpdateControl
                                    ' refreshes the dependent controls.
                                    If mAssignIt Then
                                        mNewUSStatic.SetShape(mNewUSStatic.Shape, mIndice)
                                        UpdateControl()
                                        Exit For
                                    End If
                                End If
                            Next
                        Case ColumnEnum.Control
                            ' Item 0 always means Force. Any other item gives ForceAndDisplacement
                            ' only for seismic analyses. A not-seismic type gets a
                            ' message and falls back to Force, and other types keep their current
                            ' control.
                            If cell.Value = CType(cell, DataGridViewComboBoxCell).Items(0) Then
                                mNewUSStatic.Control = AUStatic.ControlType.Force
                            Else
                                If mNewUSStatic.AUAnalysisType = AUAnalysisTypeEnum.SeismicOrDynamic Then 'sismico
                                    mNewUSStatic.Control = AUStatic.ControlType.ForceAndDisplacement
                                ElseIf mNewUSStatic.AUAnalysisType = AUAnalysisTypeEnum.NotSeismic Then
                                    Dim mIsCancelled As Boolean = False
                                    ThemeManagementUI.ShowMessage.ShowMsg(GetFromDictionary("frmAUPushoverSet", "frmAUPushoverSet_Msg032"), MsgBoxStyle.Information, "3DMacro", mIsCancelled, False, -1)
                                    mNewUSStatic.Control = AUStatic.ControlType.Force
                                End If
                            End If
                            ' Both refreshes run after any Control edit, so the grid and the
                            ' property panel show the control value actually stored, including
                            ' when it fell back to Force.
                            ShowAnalyses(False)
                            ShowProperties()

                    End Select
                Else
                    ' The new analysis takes the text typed into the cell as its name, and its
                    ' defaults depend on the active filter. The X and Y seismic defaults differ in
                    ' direction and in the final constructor flag. The text is the cell's edited
                    ' value: Mono raises this event while the row is still the grid's new row, whose
                    ' Value reads empty.
                    If filter.ShowSeismicX Then
                        ' ShowSeismicX is tested first, so if several filter flags are set the X
                        ' default wins. The fallback default matches the X one except for the last
                        ' constructor flag.
                        mNewUSStatic = New AUStatic(model, CStr(cell.EditedFormattedValue), AUStatic.DirectionType.PositiveX, AUStatic.ShapeType.Group2, Nothing, 0, AUAnalysisTypeEnum.SeismicOrDynamic, True)
                    ElseIf filter.ShowSeismicY Then
                        mNewUSStatic = New AUStatic(model, CStr(cell.EditedFormattedValue), AUStatic.DirectionType.PositiveY, AUStatic.ShapeType.Group2, Nothing, 0, AUAnalysisTypeEnum.SeismicOrDynamic, False)
                    ElseIf filter.ShowNotSeismicSLUSLE Then
                        ' With the not-seismic SLU/SLE filter, the analysis is built from the SLU
                        ' combination type instead of a direction and shape.
                        mNewUSStatic = New AUStatic(model, CStr(cell.EditedFormattedValue), LoadCombination.CombinationTypeEnum.SLU)
                    Else
                        mNewUSStatic = New AUStatic(model, CStr(cell.EditedFormattedValue), AUStatic.DirectionType.PositiveX, AUStatic.ShapeType.Group2, Nothing, 0, AUAnalysisTypeEnum.SeismicOrDynamic, False)
                    End If
                    ' Adding the new analysis and then calling ShowAnalyses rebuilds the grid, so
                    ' the new row gets its AUStatic Tag and later edits take the first branch.
                    AUStaticsbk.Add(mNewUSStatic)
                    ' Clearing the selection raises SelectionChanged, which refreshes the property
                    ' panel before the grid is rebuilt.
                    Me.DataGridView1.ClearSelection()
                    ShowAnalyses(False)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Refreshes the property panel on every selection change, including one caused by
    ''' ClearSelection or by rebuilding the grid.
    ''' </summary>
    Private Sub DataGridView1_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridView1.SelectionChanged
        ShowProperties()
    End Sub


End Class
