' Dialog that edits an imposed displacement profile on a set of foundation lines, shown as a grid
' of displacement (column 0), position (column 1) and a keep flag (column 2). Prepare must run
' first: it reads the selected wall and the lines, lists the displacement load conditions, fills
' rows from the existing point loads and appends suggested rows at panel nodes lying on the lines.
' The first line's LineFondationMaster selects one of two modes. Group mode uses row Tags that
' hold lists of line Ids, and single-line mode uses Tags that mark suggested rows and the two
' ends. The accept button validates the grid and rewrites each line's PointLoad collection, and
' both exits dispose the form, while SuspendValueChanged keeps programmatic grid writes from
' counting as user edits.
Imports System.ComponentModel
Imports System.Data.SqlTypes
Imports BaseLyr
Imports ThemeManagementUI
Imports lang3dm

Public Class frmImposedFoundationDisplacement2

    Dim Modified As Boolean
    Private model As _3DMCore.Model
    ''' <summary>
    ''' Wall taken from the utility's selection; its Elements.Panels supply the nodes used for
    ''' suggested rows.
    ''' </summary>
    Dim Wall As _3DMCore.Wall
    ''' <summary>
    ''' The lines being edited. The first one decides the mode, the relative flag and the initial
    ''' load condition.
    ''' </summary>
    Dim Restraints As _3DMCore.LineFoundationCollection
    Dim SuspendCheckBox As Boolean
    ''' <summary>
    ''' While True, CellValueChanged leaves row Tags and colours alone and RowsAdded does not
    ''' re-blank the last row. It is set around programmatic fills so that only user edits reset a
    ''' row.
    ''' </summary>
    Private SuspendValueChanged As Boolean
    ''' <summary>
    ''' Wall-based x of the first line's start.
    ''' </summary>
    Dim x0 As Single
    ''' <summary>
    ''' Set by SetScale to the summed line lengths when the first line is relative, otherwise 1.
    ''' </summary>
    Dim scale As Single
    Dim utility As frmPlanBuilder2Utility
    ''' <summary>
    ''' Handlers are suppressed while the designer code and the dictionary texts run, so grid events
    ''' raised during setup do not blank cells. With the custom theme on, the four toolbar buttons
    ''' get theme icons and their transparent colour is cleared.
    ''' </summary>
    Public Sub New()
        SuspendValueChanged = True
        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        ' Aggiungere le altre istruzioni di inizializzazione dopo la chiamata a InitializeComponent().
        InitDictionary()
        SuspendValueChanged = False


        'App theme
        If ColorManagement.ApplyCustomTheme Then
            Dim initialTheme As Theme = ColorManagement.Theme
            ColorManagement.ApplyThemeToControl(Me, True, True)
            ToolStripButton1.ImageTransparentColor = Nothing
            ToolStripButton1.Image = initialTheme.Close_Icon_16
            ToolStripButton2.ImageTransparentColor = Nothing
            ToolStripButton2.Image = initialTheme.Accept_Icon_16
            ToolStripButton4.ImageTransparentColor = Nothing
            ToolStripButton4.Image = initialTheme.Delete_Icon
            ToolStripButton3.ImageTransparentColor = Nothing
            ToolStripButton3.Image = initialTheme.SelectDelete_Icon_16
        End If
    End Sub
    ''' <summary>
    ''' Sets captions from the language dictionary under the frmImposedFoundationDisplacement
    ''' section. Only grid columns 0 and 1 get translated headers, and RichTextBox1 reads the Label5
    ''' entry.
    ''' </summary>
    Sub InitDictionary()

        Me.CheckBox4.Text = Language.GetFromDictionary("frmImposedFoundationDisplacement", "CheckBox4", "Text", "Controls")
        Me.Label3.Text = Language.GetFromDictionary("frmImposedFoundationDisplacement", "Label3", "Text", "Controls")
        Me.RichTextBox1.Text = Language.GetFromDictionary("frmImposedFoundationDisplacement", "Label5", "Text", "Controls")
        Me.RadioButton1.Text = Language.GetFromDictionary("frmImposedFoundationDisplacement", "RadioButton1", "Text", "Controls")
        Me.RadioButton2.Text = Language.GetFromDictionary("frmImposedFoundationDisplacement", "RadioButton2", "Text", "Controls")
        Me.Text = Language.GetFromDictionary("frmImposedFoundationDisplacement", "Text", "Text", "Controls")

        Me.ToolStripButton1.Text = Language.GetFromDictionary("frmImposedFoundationDisplacement", "ToolStripButton1", "Text", "Controls")
        Me.ToolStripButton2.Text = Language.GetFromDictionary("frmImposedFoundationDisplacement", "ToolStripButton2", "Text", "Controls")
        Me.ToolStripButton3.Text = Language.GetFromDictionary("frmImposedFoundationDisplacement", "ToolStripButton3", "Text", "Controls")
        Me.ToolStripButton4.Text = Language.GetFromDictionary("frmImposedFoundationDisplacement", "ToolStripButton4", "Text", "Controls")
        Me.DataGridView2.Columns.Item(0).HeaderText = Language.GetFromDictionary("frmImposedFoundationDisplacement", "DataGridView2Column0", "Text", "Controls")
        Me.DataGridView2.Columns.Item(1).HeaderText = Language.GetFromDictionary("frmImposedFoundationDisplacement", "DataGridView2Column1", "Text", "Controls")
    End Sub
    ''' <summary>
    ''' Loads the dialog from the wall selected in utility_ and the given lines; with a null or
    ''' empty collection no grid or combo is filled, yet later handlers index the first line without
    ''' checking. The radio buttons are set before the grid columns. Rows are then built from
    ''' existing loads, suggestions are appended, and the load condition is picked last.
    ''' </summary>
    Sub Prepare(restraints_ As _3DMCore.LineFoundationCollection, utility_ As frmPlanBuilder2Utility)
        Wall = utility_.WallSelected
        Restraints = restraints_
        model = Wall.model
        UtilUI2.SetModelInUnitsColumns(model, Me)
        If Not Restraints Is Nothing AndAlso Not Restraints.Count = 0 Then
            x0 = Restraints.LineFoundationCollection(0).p0.x
            Dim model_ As _3DMCore.Model
            Dim l As _3DMCore.LineFoundation
            ' Load conditions come from the first line's model, falling back to the wall's model
            ' when the line has none.
            If Not Restraints.LineFoundationCollection(0).model Is Nothing Then
                model_ = Restraints.LineFoundationCollection(0).model
            Else
                model_ = Wall.model
            End If

            If Not model_ Is Nothing Then
                Me.SuspendCheckBox = True
                Me.ComboBox2.Items.Clear()
                ' Only Displacement and UserDisplacement conditions are offered.
                For Each lc As _3DMCore.LoadCondition In model_.Elements.LoadConditions
                    If lc.ConditionType = _3DMCore.LoadCondition.TypeCodeEnum.Displacement Or lc.ConditionType = _3DMCore.LoadCondition.TypeCodeEnum.UserDisplacement Then
                        Me.ComboBox2.Items.Add(lc)
                    End If
                Next
                ' Selects the last listed condition; with an empty list this is -1, meaning no
                ' selection.
                Me.ComboBox2.SelectedIndex = Me.ComboBox2.Items.Count - 1
                Me.SimpleUnitsControl1.PrepareLen(model_)
                ' Setting Checked can raise RadioButton1_CheckedChanged, which copies the first
                ' line's IsRelative to every line and rescales any Single positions already in the
                ' grid.
                Me.RadioButton1.Checked = Restraints.LineFoundationCollection(0).IsRelative
                Me.RadioButton2.Checked = Not Restraints.LineFoundationCollection(0).IsRelative
                ' In group mode (a master line is set) the user cannot switch to relative
                ' positions.
                Me.RadioButton1.Enabled = Restraints.LineFoundationCollection(0).LineFondationMaster Is Nothing

                Me.SuspendValueChanged = True


                ' Column 0 holds a displacement in length units. Column 1 is a pure number for
                ' relative positions (fractions of the length) or a length otherwise.
                CType(Me.DataGridView2.Columns(0), _3DMCore.UnitsColumn).Prepare(BaseLyr.DimensionalFiguresLibrary.dfLen, Me.SimpleUnitsControl1.CurrentUnits, 0, 0, 1, "")
                If Me.RadioButton1.Checked Then
                    CType(Me.DataGridView2.Columns(1), _3DMCore.UnitsColumn).Prepare(BaseLyr.DimensionalFiguresLibrary.dfPure, Me.SimpleUnitsControl1.CurrentUnits, 0, 0, 1, "")
                Else
                    CType(Me.DataGridView2.Columns(1), _3DMCore.UnitsColumn).Prepare(BaseLyr.DimensionalFiguresLibrary.dfLen, Me.SimpleUnitsControl1.CurrentUnits, 0, 0, 1, "")
                End If
                Dim index As Integer = 0
                Dim x As Single = 0
                SetScale()

                Me.DataGridView2.Rows.Clear()
                ' In group mode x is the line start measured from the wall origin. A load at
                ' Position 50 on a line with p0.x 300 and WBOrigin.x 100 therefore shows at 250.
                ' In single mode x stays 0, and the stored Position is shown unchanged.
                For Each l In Restraints
                    If Not l.LineFondationMaster Is Nothing Then
                        x = l.p0.x - l.Wall.WBOrigin.x
                    End If
                    For Each pl As _3DMCore.PointLoad In l.PointLoad
                        If Not pl Is Nothing Then

                            Dim IdList As New List(Of Integer)
                            IdList.Add(l.Id)

                            Me.DataGridView2.Rows.Add()
                            ' Group rows carry a one-element Id list naming their line, which
                            ' WritePointload uses to route the row back. Single-mode rows carry
                            ' the PointLoad itself, which only marks them as not suggested.
                            If Not l.LineFondationMaster Is Nothing Then
                                Me.DataGridView2.Rows.Item(index).Tag = IdList
                            Else
                                Me.DataGridView2.Rows.Item(index).Tag = pl
                            End If

                            ' The grid shows the sign-flipped ZValue and the writers negate it
                            ' again, so a stored -2 shows as 2 and is written back as -2.
                            Me.DataGridView2.Item(0, index).Value = -pl.ZValue
                            Me.DataGridView2.Item(1, index).Value = pl.Position + x

                            Me.DataGridView2.Item(2, index).Value = True
                            index += 1
                        End If
                    Next
                Next


                ' Group mode suggests nodes for every line and then merges coincident rows. Single
                ' mode suggests only along the first line and also ensures rows at both ends.
                If Not Restraints.LineFoundationCollection(0).LineFondationMaster Is Nothing Then

                    For Each l In Restraints
                        AddSuggestPointload(l, True)
                    Next
                    Me.UpdateDatagridView2(True)
                Else
                    AddSuggestPointloadForOne(Restraints.LineFoundationCollection(0), True)
                End If

                ' Re-enabled before the writes below, so they also reset the last row's Tag and
                ' colour through CellValueChanged. Data loops elsewhere stop at Rows.Count - 2 to
                ' skip this blank last row.
                Me.SuspendValueChanged = False
                Me.DataGridView2.Item(0, Me.DataGridView2.Rows.Count - 1).Value = ""
                Me.DataGridView2.Item(1, Me.DataGridView2.Rows.Count - 1).Value = ""
                Me.DataGridView2.Item(2, Me.DataGridView2.Rows.Count - 1).Value = True


                ' The initial load condition follows the first line's first stored load, falling
                ' back to the first listed item when there is none.
                If Restraints.LineFoundationCollection(0).PointLoad.Count > 0 Then
                    If Not Restraints.LineFoundationCollection(0).PointLoad.Item(0) Is Nothing Then
                        Me.ComboBox2.SelectedItem = Restraints.LineFoundationCollection(0).PointLoad.Item(0).LoadCondition
                    ElseIf Me.ComboBox2.Items.Count > 0 Then
                        Me.ComboBox2.SelectedItem = Me.ComboBox2.Items(0)
                    End If
                ElseIf Me.ComboBox2.Items.Count > 0 Then
                    Me.ComboBox2.SelectedItem = Me.ComboBox2.Items(0)
                End If

                Me.utility = utility_
                Me.SuspendCheckBox = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Accept writes through the writer that matches the mode and closes only on success, so a
    ''' validation message leaves the dialog open.
    ''' </summary>
    Private Sub ToolStripButton2_Click(sender As Object, e As EventArgs) Handles ToolStripButton2.Click

        If Not Me.Restraints.LineFoundationCollection(0).LineFondationMaster Is Nothing Then
            If Not WritePointload() Then
                Return
            End If
        Else
            If Not WritePointloadForOne() Then
                Return
            End If
        End If

        Me.Dispose()

    End Sub

    ''' <summary>
    ''' Cancel disposes without writing, although the lines' IsRelative may already have been
    ''' changed by RadioButton1_CheckedChanged.
    ''' </summary>
    Private Sub ToolStripButton1_Click(sender As Object, e As EventArgs) Handles ToolStripButton1.Click
        Me.Dispose()
    End Sub

    Private Sub DataGridView2_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView2.CellContentClick
        SetDatagridCheckbox()

    End Sub
    ''' <summary>
    ''' Gives the last row's checkbox a Boolean False when it is empty, since DeleteSugestion reads
    ''' column 2 with Not.
    ''' </summary>
    Private Sub SetDatagridCheckbox()
        If Me.DataGridView2.Item(2, Me.DataGridView2.Rows.Count - 1).Value Is Nothing Then
            Me.DataGridView2.Item(2, Me.DataGridView2.Rows.Count - 1).Value = False
        End If
    End Sub

    ''' <summary>
    ''' A user edit clears the row's Tag and suggestion colour. In group mode WritePointload then
    ''' reassigns the row to the line whose span contains its position. In single mode the row stops
    ''' being removable as a suggestion.
    ''' </summary>
    Private Sub DataGridView2_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView2.CellValueChanged
        If e.RowIndex >= 0 Then
            Dim row As Integer = e.RowIndex
            Dim col As Integer = e.ColumnIndex
            If Not SuspendValueChanged Then
                Me.DataGridView2.Rows(e.RowIndex).Tag = Nothing
                Me.DataGridView2.Rows(e.RowIndex).DefaultCellStyle.BackColor = Control.DefaultBackColor
            End If
        End If
    End Sub
    ''' <summary>
    ''' Commits each edit at once, so a checkbox toggle raises CellValueChanged immediately instead
    ''' of when the cell is left.
    ''' </summary>
    Private Sub DataGridView2_CurrentCellDirtyStateChanged(sender As Object, e As EventArgs) Handles DataGridView2.CurrentCellDirtyStateChanged
        If (Me.DataGridView2.IsCurrentCellDirty) Then
            Me.DataGridView2.CommitEdit(DataGridViewDataErrorContexts.Commit)
        End If
    End Sub
    ''' <summary>
    ''' Switches both unit columns to the newly chosen units and repaints; cell values are not
    ''' changed here.
    ''' </summary>
    Private Sub SimpleUnitsControl1_UnitsClick(ByVal CurrUnits As UnitSet) Handles SimpleUnitsControl1.UnitsClick
        CType(Me.DataGridView2.Columns(0), _3DMCore.UnitsColumn).CurrentUnits = SimpleUnitsControl1.CurrentUnits
        CType(Me.DataGridView2.Columns(1), _3DMCore.UnitsColumn).CurrentUnits = SimpleUnitsControl1.CurrentUnits
        Refresh()
    End Sub

    ''' <summary>
    ''' Whenever handlers are not suspended, each added row re-blanks the last row: empty value
    ''' cells and a checked keep box.
    ''' </summary>
    Private Sub DataGridView2_RowsAdded(sender As Object, e As DataGridViewRowsAddedEventArgs) Handles DataGridView2.RowsAdded
        If Not SuspendValueChanged Then
            Me.DataGridView2.Item(0, Me.DataGridView2.Rows.Count - 1).Value = ""
            Me.DataGridView2.Item(1, Me.DataGridView2.Rows.Count - 1).Value = ""
            Me.DataGridView2.Item(2, Me.DataGridView2.Rows.Count - 1).Value = True
        End If
    End Sub

    Private Sub DataGridView2_RowsRemoved(sender As Object, e As DataGridViewRowsRemovedEventArgs) Handles DataGridView2.RowsRemoved
        Dim Row As Integer = e.RowCount
    End Sub
    ''' <summary>
    ''' Imposed value
    ''' </summary>
    Private Sub RadioButton1_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton1.CheckedChanged
        ' Switching between relative and absolute updates IsRelative on every line and converts
        ' each Single position by the total length, so with a total of 500, 250 becomes 0.5 and
        ' back again. Blank string cells are left as they are.
        If Not Restraints Is Nothing Then
            For Each lf As _3DMCore.LineFoundation In Restraints
                lf.IsRelative = RadioButton1.Checked
            Next

            If RadioButton1.Checked Then
                If Me.DataGridView2.Columns.Count > 0 Then
                    CType(Me.DataGridView2.Columns(1), _3DMCore.UnitsColumn).Prepare(BaseLyr.DimensionalFiguresLibrary.dfPure, Me.SimpleUnitsControl1.CurrentUnits, 0, 0, 1, "")
                End If
                For Each r As DataGridViewRow In Me.DataGridView2.Rows
                    If TypeOf Me.DataGridView2(1, r.Index).Value Is Single Then
                        Me.DataGridView2(1, r.Index).Value /= Me.Restraints.GetTotalLength
                    End If
                Next
            Else
                If Me.DataGridView2.Columns.Count > 0 Then
                    CType(Me.DataGridView2.Columns(1), _3DMCore.UnitsColumn).Prepare(BaseLyr.DimensionalFiguresLibrary.dfLen, Me.SimpleUnitsControl1.CurrentUnits, 0, 0, 1, "")
                End If
                For Each r As DataGridViewRow In Me.DataGridView2.Rows
                    If TypeOf Me.DataGridView2(1, r.Index).Value Is Single Then
                        Me.DataGridView2(1, r.Index).Value *= Me.Restraints.GetTotalLength
                    End If
                Next
            End If
            Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Checked removes suggested rows, meaning unchecked rows in group mode or rows tagged "" in
    ''' single mode, and unchecked adds them again. The group path passes FromPrepare False, so
    ''' nodes already holding a load are suggested again and left to UpdateDatagridView2 to merge.
    ''' </summary>
    Private Sub CheckBox4_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox4.CheckedChanged


        If Me.CheckBox4.Checked Then
            Me.CheckBox4.Text = Language.GetFromDictionary("frmImposedFoundationDisplacement", "frmImposedFoundationDisplacement_Msg016")
            If Not Restraints.LineFoundationCollection(0).LineFondationMaster Is Nothing Then
                DeleteSugestion()
            Else
                DeleteSugestionForOne()
            End If
        Else
            Me.CheckBox4.Text = Language.GetFromDictionary("frmImposedFoundationDisplacement", "frmImposedFoundationDisplacement_Msg017")
            If Not Restraints.LineFoundationCollection(0).LineFondationMaster Is Nothing Then

                For Each l In Restraints
                    AddSuggestPointload(l, False)
                Next
                Me.UpdateDatagridView2(True)

            Else

                AddSuggestPointloadForOne(Restraints.LineFoundationCollection(0), True)

            End If
        End If

    End Sub
    ''' <summary>
    ''' Empties the grid and blanks the first remaining row; any exception, such as no row being
    ''' left, is only logged.
    ''' </summary>
    Private Sub ToolStripButton4_Click(sender As Object, e As EventArgs) Handles ToolStripButton4.Click
        Try
            Me.DataGridView2.Rows.Clear()
            Me.DataGridView2.Item(0, 0).Value = ""
            Me.DataGridView2.Item(1, 0).Value = ""

        Catch ex As Exception
            Logger.Log(ex, "", 2, False)
        End Try
    End Sub

    ''' <summary>
    ''' Removes the selected rows one at a time. A row that cannot be removed, such as the
    ''' uncommitted entry row, only produces a log entry.
    ''' </summary>
    Private Sub ToolStripButton3_Click(sender As Object, e As EventArgs) Handles ToolStripButton3.Click
        For Each Drow As DataGridViewRow In Me.DataGridView2.SelectedRows
            Try
                Me.DataGridView2.Rows.Remove(Drow)
            Catch ex As Exception
                Logger.Log(ex, "", 2, False)
            End Try
        Next
    End Sub


    ''' <summary>
    ''' Group writer. For each line it validates, empties the PointLoad collection, sorts the grid,
    ''' assigns untagged rows to a line by position, then adds one load per row whose Id list names
    ''' the line. Every line uses the condition selected in ComboBox2.
    ''' </summary>
    Private Function WritePointload() As Boolean

        SetScale()

        ' Each line is validated before its loads are cleared. A rejection returns with earlier
        ' lines already rewritten and this line untouched.
        For Each l As _3DMCore.LineFoundation In Restraints
            If Not Me.ValidateGroup(l) Then

                Return False
            End If
            If Not l.PointLoad Is Nothing Then
                l.PointLoad.Clear()
            End If
            Dim LoadCondition As _3DMCore.LoadCondition = CType(Me.ComboBox2.SelectedItem, _3DMCore.LoadCondition)
            Me.TrySortDatagridview(Me.DataGridView2)
            'For loop with group
            For i = 0 To Me.DataGridView2.RowCount - 2
                'Check if tag is null or list of integer
                If Not Me.DataGridView2.Rows(i).Tag Is Nothing Then
                    Continue For
                End If
                ' An untagged row gets the Id of a line whose span, measured from the wall origin,
                ' contains its position. Each match creates a new list, so a position on the
                ' shared end of two lines keeps the last matching line.
                For Each line As _3DMCore.LineFoundation In Restraints
                    If Me.DataGridView2(1, i).Value >= line.p0.x - line.Wall.WBOrigin.x AndAlso
                           Me.DataGridView2(1, i).Value <= line.p1.x - line.Wall.WBOrigin.x Then

                        Me.DataGridView2.Rows(i).Tag = New List(Of Integer)
                        ' Suspended so that writing the keep flag does not clear the Tag just set.
                        Me.SuspendValueChanged = True
                        Me.DataGridView2.Rows(i).Tag.add(line.Id)
                        Me.DataGridView2.Item(2, i).Value = True
                        Me.SuspendValueChanged = False
                    End If
                Next
            Next

            ' n_pnt indexes the load just added, since the collection was cleared before this
            ' loop.
            Dim n_pnt As Integer = 0
            For i = 0 To Me.DataGridView2.RowCount - 2
                ' A row belongs to this line when its first Id matches or, for a merged shared
                ' node, its second one does. A grid value of 250 with p0.x 300 and WBOrigin.x 100
                ' gives Position 50.
                If l.Id = Me.DataGridView2.Rows(i).Tag(0) Then
                    l.PointLoad.add(New _3DMCore.PointLoad(l.model, LoadCondition, 0, 0, -Me.DataGridView2.Item(0, i).Value, True))
                    l.PointLoad.Item(n_pnt).Position = Me.DataGridView2.Item(1, i).Value - l.p0.x + l.Wall.WBOrigin.x
                    n_pnt = n_pnt + 1
                ElseIf CType(Me.DataGridView2.Rows(i).Tag, List(Of Integer)).Count > 1 AndAlso l.Id = Me.DataGridView2.Rows(i).Tag(1) Then
                    l.PointLoad.add(New _3DMCore.PointLoad(l.model, LoadCondition, 0, 0, -Me.DataGridView2.Item(0, i).Value, True))
                    l.PointLoad.Item(n_pnt).Position = Me.DataGridView2.Item(1, i).Value - l.p0.x + l.Wall.WBOrigin.x
                    n_pnt = n_pnt + 1
                End If
            Next

            ' Zero loads are appended at any line end without a load, so the written profile
            ' reaches 0 and the line length (or 1 when relative).
            Me.IncludeExtreme(l, LoadCondition)
            If Me.DataGridView2.RowCount < 1 Then
                l.PointLoad.Item(0) = New _3DMCore.PointLoad(l.model, LoadCondition, 0, 0, 0, True)
            End If
            ' Marks the line as carrying a profile and makes nPointLoad match the collection.
            l.IsProfile = True
            l.nPointLoad = l.PointLoad.Count
        Next

        Return True


    End Function

    ''' <summary>
    ''' Suggests one row per panel node lying on line r. Only panels sharing r's Trace are scanned,
    ''' and a node counts when IsAlignedWith returns 1 against r's two end nodes. Rows get a
    ''' wall-based position, no displacement, an unchecked keep box and the AliceBlue suggestion
    ''' colour, so DeleteSugestion removes them unless the user ticks them.
    ''' </summary>
    Private Sub AddSuggestPointload(r As _3DMCore.LineFoundation, FromPrepare As Boolean)

        SetScale()

        Dim listPointload As New List(Of _3DMCore.TDBPoint)
        For Each p As _3DMCore.Panel In Me.Wall.Elements.Panels
            If p.Trace Is r.Trace Then
                For Each n As _3DMCore.Node In p.Node
                    If UtilBase.IsAlignedWith(n.GetAsVector3F, r.Node(0).GetAsVector3F, r.Node(1).GetAsVector3F, 1) = 1 Then
                        Dim wbpoint As _3DMCore.TDBPoint = Wall.ConvertFromGlobalToWB(n.GetAsVector3F)
                        ' When building from existing loads, a node within 0.001 of a stored
                        ' Position (measured from p0.x) is skipped, so loads already shown are not
                        ' suggested twice.
                        If FromPrepare Then
                            For Each pl As _3DMCore.PointLoad In r.PointLoad
                                If Not pl Is Nothing Then
                                    'PointLoad already exists into line
                                    If Math.Abs(pl.Position - (wbpoint.x - r.p0.x)) < 0.001 Then
                                        ' Jumps past the Add to the next node.
                                        GoTo ErrorNode
                                    End If
                                End If
                            Next

                        End If
                        listPointload.Add(wbpoint)
                    End If
ErrorNode:
                Next
            End If
        Next

        If listPointload.Count > 0 Then
            For Each pnt As _3DMCore.TDBPoint In listPointload
                Dim IdList As New List(Of Integer)
                Dim index As Integer = Me.DataGridView2.Rows.Add
                IdList.Add(r.Id)
                ' Shown relative to the wall origin, like the group rows built in Prepare.
                Me.DataGridView2.Item(1, index).Value = pnt.x - r.Wall.WBOrigin.x
                Me.DataGridView2.Item(2, index).Value = False
                Me.DataGridView2.Rows(index).DefaultCellStyle.BackColor = Color.AliceBlue
                ' A one-Id list ties the row to r. The same node reached from several panels
                ' yields duplicate rows, which UpdateDatagridView2 merges.
                Me.DataGridView2.Rows.Item(index).Tag = IdList
            Next

        End If
    End Sub

    ''' <summary>
    ''' Linear interpolation of column 0 at row i between the first row and the last data row
    ''' (Rows.Count - 2), with column 1 as abscissa: with (0, 2) and (400, 6), a row at 100 gets 3.
    ''' It returns 0 for the first row or when FromPrepare is False. It also returns 0 on a NaN
    ''' result or when blank cells make the late-bound arithmetic throw.
    ''' </summary>
    Private Function InterpoledValue(i As Integer, FromPrepare As Boolean) As Single
        Try
            If FromPrepare And i > 0 Then
                If Not Me.DataGridView2.Item(0, 0) Is Nothing And Not Me.DataGridView2.Item(0, Me.DataGridView2.RowCount - 2) Is Nothing Then

                    Dim value As Single = (Me.DataGridView2.Item(0, Me.DataGridView2.RowCount - 2).Value - Me.DataGridView2.Item(0, 0).Value) * (Me.DataGridView2.Item(1, i).Value - Me.DataGridView2.Item(1, 0).Value) / (Me.DataGridView2.Item(1, Me.DataGridView2.RowCount - 2).Value - Me.DataGridView2.Item(1, 0).Value) + Me.DataGridView2.Item(0, 0).Value
                    If Single.IsNaN(value) Then
                        Return 0
                    Else
                        Return value
                    End If
                Else
                    Return 0
                End If
            Else
                Return 0
            End If
        Catch ex As Exception
            Return 0
        End Try
    End Function
    ''' <summary>
    ''' After sorting, merges rows whose positions differ by under 0.0001. If row i continues the
    ''' previous row's line and the next row is on another line, the next row's Id is appended to
    ''' row i and the next row is dropped. A duplicate on the same line drops the next row, and any
    ''' other case drops row i. Positions 200 tagged {1} and 200 tagged {2} become one row tagged
    ''' {1, 2}.
    ''' </summary>
    Private Sub UpdateDatagridView2(FromPrepare As Boolean)

        Me.TrySortDatagridview(Me.DataGridView2)
        If FromPrepare Then
            Dim ListValueDeleted As New List(Of Integer)
            With Me.DataGridView2.Rows

                For i = 0 To Me.DataGridView2.Rows.Count - 3

                    ' Rows are compared only when the previous row has a Tag, so untagged user
                    ' rows break a run. The loop ends at Count - 3, so i + 1 stays on a data row.
                    If i = 0 OrElse .Item(i - 1).Tag IsNot Nothing Then
                        If .Item(i).Tag IsNot Nothing AndAlso .Item(i + 1).Tag IsNot Nothing Then
                            If Math.Abs(Me.DataGridView2(1, i).Value - Me.DataGridView2(1, i + 1).Value) < 0.0001 Then

                                If i = 0 OrElse .Item(i).Tag(0) = .Item(i - 1).Tag(0) Then
                                    If .Item(i).Tag(0) <> .Item(i + 1).Tag(0) Then
                                        .Item(i).Tag.add(.Item(i + 1).Tag(0))
                                        ListValueDeleted.add(i + 1)
                                        Continue For
                                    End If
                                End If

                                If i = 0 OrElse .Item(i).Tag(0) <> .Item(i - 1).Tag(0) Then
                                    If .Item(i).Tag(0) = .Item(i + 1).Tag(0) Then
                                        ListValueDeleted.add(i + 1)
                                        Continue For
                                    End If
                                End If

                                ListValueDeleted.add(i)

                            End If
                        End If
                    End If

                Next
            End With
            ' Removal runs from the highest index down, so the indices still to remove stay valid.
            For Each i In ListValueDeleted.OrderByDescending(Function(n As Integer) n)
                Me.DataGridView2.Rows.RemoveAt(i)
            Next
            Me.TrySortDatagridview(Me.DataGridView2)

        End If

    End Sub
    ''' <summary>
    ''' Removes every row whose keep box is unchecked, collected first and removed in a second pass
    ''' so the enumeration is not disturbed. It stops once one row remains, so the grid is never
    ''' emptied.
    ''' </summary>
    Public Sub DeleteSugestion()

        If Not Me.DataGridView2.Rows.Count < 2 Then

            ' Sized for every row; unused slots stay Nothing and are skipped.
            Dim RowDeleted(Me.DataGridView2.Rows.Count - 1) As DataGridViewRow

            Dim i As Integer = 0
            For Each r As DataGridViewRow In Me.DataGridView2.Rows
                'Not Checked
                If Not r.Cells(2).Value Then
                    RowDeleted(i) = r
                    i = i + 1
                End If
            Next

            For Each r As DataGridViewRow In RowDeleted
                If Me.DataGridView2.Rows.Count < 2 Then
                    Exit For
                End If
                If Not r Is Nothing Then
                    Me.DataGridView2.Rows.Remove(r)

                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' Checks every data row's position against the range 0 to f.GetTotalLength and rejects two
    ''' rows with exactly equal positions. At the first problem it shows a message and returns
    ''' False. The length message always appends " cm".
    ''' </summary>
    Private Function ValidateGroup(f As _3DMCore.LineFoundation) As Boolean

        Dim TotalLen As Single = f.GetTotalLength
        Dim unit As String = " cm"
        Dim lenspace As String = " " & lang3dm.Language.GetFromDictionary("frmImposedFoundationDisplacement", "frmImposedFoundationDisplacement_Msg004")

        For i As Integer = 0 To Me.DataGridView2.RowCount - 2
            If Me.DataGridView2.Item(1, i).Value < 0 Then
                Dim message As String = lang3dm.Language.GetFromDictionary("frmImposedFoundationDisplacement", "frmImposedFoundationDisplacement_Msg005") & lenspace & lang3dm.Language.GetFromDictionary("frmImposedFoundationDisplacement", "frmImposedFoundationDisplacement_Msg006")
                Dim fontType As Integer = MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation
                Dim title As String = "3DMacro"
                Dim defResp As Boolean = False
                ShowMessage.ShowMsg(message, fontType, title, defResp, False, -1)

                Return False
            ElseIf Me.DataGridView2.Item(1, i).Value > TotalLen Then
                Dim message As String = lang3dm.Language.GetFromDictionary("frmImposedFoundationDisplacement", "frmImposedFoundationDisplacement_Msg007") & lenspace & lang3dm.Language.GetFromDictionary("frmImposedFoundationDisplacement", "frmImposedFoundationDisplacement_Msg008") & " " & TotalLen.ToString & unit & lang3dm.Language.GetFromDictionary("frmImposedFoundationDisplacement", "frmImposedFoundationDisplacement_Msg009")
                Dim fontType As Integer = MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation
                Dim title As String = "3DMacro"
                Dim defResp As Boolean = False
                ShowMessage.ShowMsg(message, fontType, title, defResp, False, -1)

                Return False
            End If
            For j As Integer = i + 1 To Me.DataGridView2.RowCount - 2
                If Me.DataGridView2.Item(1, i).Value = Me.DataGridView2.Item(1, j).Value Then
                    Dim message As String = lang3dm.Language.GetFromDictionary("frmImposedFoundationDisplacement", "frmImposedFoundationDisplacement_Msg010")
                    Dim fontType As Integer = MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation
                    Dim title As String = "3DMacro"
                    Dim defResp As Boolean = False
                    ShowMessage.ShowMsg(message, fontType, title, defResp, False, -1)

                    Return False
                End If
            Next
        Next
        Return True
    End Function
    ''' <summary>
    ''' Single-mode suggestions, where positions are measured from p0.x and divided by coeff, the
    ''' line length when relative: on a 400-long relative line a node 100 past p0.x becomes 0.25.
    ''' Nodes within 0.0001 of an existing row are skipped. Each new row is sorted into place and
    ''' gets an interpolated displacement, Tag "" and the suggestion colour.
    ''' </summary>
    Private Sub AddSuggestPointloadForOne(r As _3DMCore.LineFoundation, FromPrepare As Boolean)
        Dim coeff As Single = 1F
        If r.IsRelative Then coeff = r.GetLength
        'Add Generic pointload
        Dim listPointload As New List(Of _3DMCore.TDBPoint)
        For Each p As _3DMCore.Panel In Me.Wall.Elements.Panels
            If p.Trace Is r.Trace Then
                For Each n As _3DMCore.Node In p.Node
                    If UtilBase.IsAlignedWith(n.GetAsVector3F, r.Node(0).GetAsVector3F, r.Node(1).GetAsVector3F, 1) = 1 Then
                        Dim wbpoint As _3DMCore.TDBPoint = Wall.ConvertFromGlobalToWB(n.GetAsVector3F)
                        For i As Integer = 0 To Me.DataGridView2.Rows.Count - 2
                            If Math.Abs((wbpoint.x - r.p0.x) / coeff - Me.DataGridView2.Item(1, i).Value) < 0.0001 Then
                                GoTo ErrorNode
                            End If

                        Next
                        Dim index As Integer = Me.DataGridView2.Rows.Add
                        Dim newRow As DataGridViewRow = Me.DataGridView2.Rows(index)
                        Me.DataGridView2.Item(1, index).Value = (wbpoint.x - r.p0.x) / coeff
                        ' Sorting moves the new row, so it is found again by reference below
                        ' rather than by index.
                        Me.TrySortDatagridview(Me.DataGridView2)

                        'Interpolate points
                        For Each row As DataGridViewRow In Me.DataGridView2.Rows
                            ' Only the row just added gets a value interpolated from its
                            ' neighbours; rows edited by the user keep theirs. Its Tag is set to
                            ' "", which marks it for DeleteSugestionForOne.
                            If row Is newRow AndAlso row.Tag Is Nothing AndAlso row.Index < Me.DataGridView2.Rows.Count - 1 Then
                                Me.DataGridView2.Item(0, row.Index).Value = Me.InterpoledValueForOne(row.Index, FromPrepare)
                                row.Tag = ""
                                row.DefaultCellStyle.BackColor = Color.AliceBlue
                            End If
                        Next
                    End If
ErrorNode:
                Next
            End If
        Next
        'Add first and last point if not exist
        Dim FirstPresent As Boolean = False
        Dim LastPresent As Boolean = False
        Dim iFirst As Integer
        ' Both ends must exist. A row exactly at 0 and one within 0.001 of the length (1 when
        ' relative) are tagged "First" and "Last" and lose the suggestion colour, and missing ones
        ' are added with an empty displacement. These tags keep DeleteSugestionForOne from
        ' removing them.
        For iFirst = 0 To Me.DataGridView2.Rows.Count - 2
            If Me.DataGridView2.Item(1, iFirst).Value = 0 Then
                FirstPresent = True
                Exit For
            End If
        Next
        Dim iLast As Integer
        For iLast = 0 To Me.DataGridView2.Rows.Count - 2
            If Math.Abs(Me.DataGridView2.Item(1, iLast).Value - (r.GetLength / coeff)) < 0.001 Then
                LastPresent = True
                Exit For
            End If
        Next

        If Not FirstPresent Then
            Dim index As Integer = Me.DataGridView2.Rows.Add
            Me.DataGridView2.Item(1, index).Value = 0F
            Me.DataGridView2.Rows.Item(index).Tag = "First"
            Me.DataGridView2.Rows(index).DefaultCellStyle.BackColor = Control.DefaultBackColor
        Else
            Me.DataGridView2.Rows.Item(iFirst).Tag = "First"
            Me.DataGridView2.Rows(iFirst).DefaultCellStyle.BackColor = Control.DefaultBackColor
        End If
        If Not LastPresent Then
            Dim index As Integer = Me.DataGridView2.Rows.Add
            Me.DataGridView2.Item(1, index).Value = r.GetLength / coeff
            Me.DataGridView2.Rows.Item(index).Tag = "Last"
            Me.DataGridView2.Rows(index).DefaultCellStyle.BackColor = Control.DefaultBackColor
        Else
            Me.DataGridView2.Rows.Item(iLast).Tag = "Last"
            Me.DataGridView2.Rows(iLast).DefaultCellStyle.BackColor = Control.DefaultBackColor
        End If
        ' Sorted again so that added end rows take their place by position.
        Me.TrySortDatagridview(Me.DataGridView2)

    End Sub

    ''' <summary>
    ''' Interpolates column 0 at row i linearly between neighbours i - 1 and i + 1: with (0.2, 1.0)
    ''' and (0.6, 3.0), a row at 0.3 gets 1.5. Returns 0 for the first row, when FromPrepare is
    ''' False, or on a NaN result. It also returns 0 when a blank neighbour, such as the entry row,
    ''' makes the late-bound arithmetic throw.
    ''' </summary>
    Private Function InterpoledValueForOne(i As Integer, FromPrepare As Boolean) As Single
        Try
            If FromPrepare And i > 0 Then
                If Not Me.DataGridView2.Item(0, i - 1) Is Nothing And Not Me.DataGridView2.Item(0, i + 1) Is Nothing Then
                    Dim value As Single = (Me.DataGridView2.Item(0, i + 1).Value - Me.DataGridView2.Item(0, i - 1).Value) * (Me.DataGridView2.Item(1, i).Value - Me.DataGridView2.Item(1, i - 1).Value) / (Me.DataGridView2.Item(1, i + 1).Value - Me.DataGridView2.Item(1, i - 1).Value) + Me.DataGridView2.Item(0, i - 1).Value
                    If Single.IsNaN(value) Then
                        Return 0
                    Else
                        Return value
                    End If
                Else
                    Return 0
                End If
            Else

                Return 0
            End If
        Catch ex As Exception
            Return 0
        End Try
    End Function
    ''' <summary>
    ''' Single-mode writer that gives every line in the collection the same profile. Each line is
    ''' validated before its loads are cleared. Then one load per data row is added in sorted order,
    ''' with the displacement negated back and the grid position stored unchanged (a fraction when
    ''' relative). IncludeExtreme fills any missing ends.
    ''' </summary>
    Private Function WritePointloadForOne() As Boolean

        For Each l As _3DMCore.LineFoundation In Restraints

            If Not Me.ValidateForOne(l) Then
                Return False
            End If
            Dim LoadCondition As _3DMCore.LoadCondition = CType(Me.ComboBox2.SelectedItem, _3DMCore.LoadCondition)
            If Not l.PointLoad Is Nothing Then
                l.PointLoad.Clear()
            End If
            Me.TrySortDatagridview(Me.DataGridView2)
            'For loop with group

            For i = 0 To Me.DataGridView2.RowCount - 2
                l.PointLoad.add(New _3DMCore.PointLoad(l.model, LoadCondition, 0, 0, -Me.DataGridView2.Item(0, i).Value, True))
                l.PointLoad.Item(i).Position = Me.DataGridView2.Item(1, i).Value
            Next

            Me.IncludeExtreme(l, LoadCondition)
            If Me.DataGridView2.RowCount < 1 Then
                l.PointLoad.Item(0) = New _3DMCore.PointLoad(l.model, LoadCondition, 0, 0, 0, True)
            End If
            l.IsProfile = True
            l.nPointLoad = l.PointLoad.Count
        Next

        Return True
    End Function

    ''' <summary>
    ''' Rejects blank value or position cells, which are still strings, then checks positions
    ''' against 0..1 when relative or 0..f.GetLength otherwise, with 0.001 slack above, and rejects
    ''' exact duplicates. f.IsRelative is set from the radio button before these range checks, so a
    ''' later rejection still leaves the line's mode changed.
    ''' </summary>
    Private Function ValidateForOne(f As _3DMCore.LineFoundation) As Boolean

        Dim FirstPoint As Boolean = False
        Dim SecondPoint As Boolean = False
        For i As Integer = 0 To Me.DataGridView2.Rows.Count - 2
            If TypeOf Me.DataGridView2.Item(0, i).Value Is String Then
                Dim message As String = lang3dm.Language.GetFromDictionary("frmImposedFoundationDisplacement", "frmImposedFoundationDisplacement_Msg001")
                Dim fontType As Integer = MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation
                Dim title As String = "3DMacro"
                Dim defResp As Boolean = False
                ShowMessage.ShowMsg(message, fontType, title, defResp, False, -1)

                Return False
            End If
            If TypeOf Me.DataGridView2.Item(1, i).Value Is String Then
                Dim message As String = lang3dm.Language.GetFromDictionary("frmImposedFoundationDisplacement", "frmImposedFoundationDisplacement_Msg002")
                Dim fontType As Integer = MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation
                Dim title As String = "3DMacro"
                Dim defResp As Boolean = False
                ShowMessage.ShowMsg(message, fontType, title, defResp, False, -1)

                Return False
            End If
        Next

        Dim TotalLen As Single
        Dim unit As String
        Dim lenspace As String

        If Me.RadioButton1.Checked Then
            TotalLen = 1
            unit = ""
            lenspace = " " & lang3dm.Language.GetFromDictionary("frmImposedFoundationDisplacement", "frmImposedFoundationDisplacement_Msg003")
            f.IsRelative = True
        Else
            TotalLen = f.GetLength
            unit = " cm"
            lenspace = " " & lang3dm.Language.GetFromDictionary("frmImposedFoundationDisplacement", "frmImposedFoundationDisplacement_Msg004")
            f.IsRelative = False
        End If

        ' A row at exactly 0 and one within 0.0001 of the end are both required.
        For i As Integer = 0 To Me.DataGridView2.RowCount - 2
            If Me.DataGridView2.Item(1, i).Value = 0 Then
                FirstPoint = True
            End If
            If Math.Abs(Me.DataGridView2.Item(1, i).Value - TotalLen) < 0.0001 Then
                SecondPoint = True
            End If
            If Me.DataGridView2.Item(1, i).Value < 0 Then
                Dim message As String = lang3dm.Language.GetFromDictionary("frmImposedFoundationDisplacement", "frmImposedFoundationDisplacement_Msg005") & lenspace & lang3dm.Language.GetFromDictionary("frmImposedFoundationDisplacement", "frmImposedFoundationDisplacement_Msg006")
                Dim fontType As Integer = MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation
                Dim title As String = "3DMacro"
                Dim defResp As Boolean = False
                ShowMessage.ShowMsg(message, fontType, title, defResp, False, -1)

                Return False
            ElseIf Me.DataGridView2.Item(1, i).Value - TotalLen > 0.001 Then
                Dim message As String = lang3dm.Language.GetFromDictionary("frmImposedFoundationDisplacement", "frmImposedFoundationDisplacement_Msg007") & lenspace & lang3dm.Language.GetFromDictionary("frmImposedFoundationDisplacement", "frmImposedFoundationDisplacement_Msg008") & " " & TotalLen.ToString & unit & lang3dm.Language.GetFromDictionary("frmImposedFoundationDisplacement", "frmImposedFoundationDisplacement_Msg009")
                Dim fontType As Integer = MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation
                Dim title As String = "3DMacro"
                Dim defResp As Boolean = False
                ShowMessage.ShowMsg(message, fontType, title, defResp, False, -1)

                Return False
            End If
            For j As Integer = i + 1 To Me.DataGridView2.RowCount - 2
                If Me.DataGridView2.Item(1, i).Value = Me.DataGridView2.Item(1, j).Value Then
                    Dim message As String = lang3dm.Language.GetFromDictionary("frmImposedFoundationDisplacement", "frmImposedFoundationDisplacement_Msg010")
                    Dim fontType As Integer = MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation
                    Dim title As String = "3DMacro"
                    Dim defResp As Boolean = False
                    ShowMessage.ShowMsg(message, fontType, title, defResp, False, -1)

                    Return False
                End If
            Next
        Next

        ' Having both ends accepts. A grid holding only the entry row asks Yes/No and accepts an
        ' empty profile on Yes, and any other gap is reported and rejected.
        If (SecondPoint And FirstPoint) Then
            Return True
        ElseIf Me.DataGridView2.RowCount < 2 Then
            Dim message As String = lang3dm.Language.GetFromDictionary("frmImposedFoundationDisplacement", "frmImposedFoundationDisplacement_Msg011")
            Dim fontType As Integer = MsgBoxStyle.YesNo
            Dim title As String = "3DMacro"
            Dim defResp As Boolean = False
            Return ShowMessage.ShowMsg(message, fontType, title, defResp, False, -1) = MsgBoxResult.Yes

        Else
            Dim message As String = lang3dm.Language.GetFromDictionary("frmImposedFoundationDisplacement", "frmImposedFoundationDisplacement_Msg012")

            Dim fontType As Integer = MsgBoxStyle.OkOnly
            Dim title As String = "3DMacro"
            Dim defResp As Boolean = False
            ShowMessage.ShowMsg(message, fontType, title, defResp, False, -1)

            Return False
        End If

    End Function
    ''' <summary>
    ''' Removes rows carrying the "" marker from AddSuggestPointloadForOne. Edited rows (Tag
    ''' cleared), stored loads and the First/Last rows stay, and rows are collected first and
    ''' removed in a second pass.
    ''' </summary>
    Public Sub DeleteSugestionForOne()

        Dim RowDeleted(Me.DataGridView2.Rows.Count - 1) As DataGridViewRow

        Dim i As Integer = 0
        For Each r As DataGridViewRow In Me.DataGridView2.Rows
            If r.Tag Is "" Then
                RowDeleted(i) = r
                i = i + 1
            End If
        Next

        For Each r As DataGridViewRow In RowDeleted
            If Not r Is Nothing Then
                Me.DataGridView2.Rows.Remove(r)
            End If
        Next

    End Sub

    ''' <summary>
    ''' Sorts ascending by position; any exception from Sort is logged and not rethrown, so callers
    ''' carry on.
    ''' </summary>
    Private Sub TrySortDatagridview(dg As DataGridView)
        Try
            dg.Sort(dg.Columns(1), System.ComponentModel.ListSortDirection.Ascending)
        Catch ex As Exception
            Logger.Log(ex, "", 2, False)
        End Try
    End Sub

    ''' <summary>
    ''' Follows the first line's IsRelative: the summed line lengths when relative, e.g. 300 + 200 =
    ''' 500, or 1 for absolute positions.
    ''' </summary>
    Private Sub SetScale()
        scale = 0
        If Restraints.LineFoundationCollection(0).IsRelative Then
            For Each l As _3DMCore.LineFoundation In Restraints
                scale += l.GetLength
            Next
        Else
            scale = 1
        End If
    End Sub
    ''' <summary>
    ''' Adds a zero load at position 0 when no load sits exactly there. It also adds one at the end
    ''' (1 when f is relative, f.GetLength otherwise) when no load is within 0.001 of it. A 400-long
    ''' absolute line with loads at 0 and 150 gains a zero load at 400.
    ''' </summary>
    Private Sub IncludeExtreme(f As _3DMCore.LineFoundation, loadcondition As _3DMCore.LoadCondition)

        Dim l As Single
        Dim Filo_alto As Boolean = False
        Dim Filo_basso As Boolean = False
        l = 1
        If Not f.IsRelative Then
            l = f.GetLength
        End If

        For Each pointload As _3DMCore.PointLoad In f.PointLoad
            If pointload.Position = 0 Then
                Filo_alto = True
            End If
            If Math.Abs(pointload.Position - l) < 0.001 Then
                Filo_basso = True
            End If
        Next

        If Not Filo_alto Then
            f.PointLoad.add(New _3DMCore.PointLoad(f.model, loadcondition, 0, 0, 0, True))
            f.PointLoad.Item(f.PointLoad.Count - 1).Position = 0
        End If

        If Not Filo_basso Then
            f.PointLoad.add(New _3DMCore.PointLoad(f.model, loadcondition, 0, 0, 0, True))
            f.PointLoad.Item(f.PointLoad.Count - 1).Position = l
        End If
    End Sub
    Private Sub CB_interp_CheckedChanged(sender As Object, e As EventArgs) Handles CB_interp.CheckedChanged

    End Sub
End Class
