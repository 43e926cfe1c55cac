' Provides a DataGridView cell and its editing control for entering strings that
' UtilBase.ProcessRebarString checks. The cell paints its value itself: black text when the check
' passes, red text plus a marker when it fails, and remove, paste and copy icons at the left that
' ButtonClick hit-tests with the same offsets. KeyEntersEditMode stores a typed key in LastKey,
' which InitializeEditingControl then uses as the starting text of the edit. While editing, the
' control reports changes through NotifyCurrentCellDirty, and SetValue reads the typed text back
' from it. Copy and paste go through BaseMain.RebarClipBoard, so content can move between any of
' these cells.
Imports BaseLyr
Imports lang3dm

Imports ThemeManagementUI

Public Class ReinforcementCell
    Inherits System.Windows.Forms.DataGridViewTextBoxCell

    ' Size of the buttons shown in the cell
    Private buttonWidth As Integer = My.Resources.sm_copy_white15.Width
    Private buttonHeight As Integer = My.Resources.sm_copy_white15.Height

    ' Margin value between the button and the cell's border.
    Private buttonMargin As Integer = 1
    ''' <summary>
    ''' Starting text set by KeyEntersEditMode and cleared by InitializeEditingControl; an empty
    ''' value means the edit starts from the cell's current value.
    ''' </summary>
    Public LastKey As String

    ''' <summary>
    ''' Links the editing control to the grid and this cell; PrepareEditingControlForEdit and
    ''' OnValidated read those links. When a key started the edit, its text replaces the content and
    ''' the caret goes to the end, so pressing NumPad3 leaves "3" with the caret at position 1 and
    ''' further typing appends.
    ''' </summary>
    Public Overrides Sub InitializeEditingControl(ByVal rowIndex As Integer, ByVal initialFormattedValue As Object, ByVal dataGridViewCellStyle As DataGridViewCellStyle)
        Dim ctl As ReinforcementEditingControl
        MyBase.InitializeEditingControl(rowIndex, initialFormattedValue, dataGridViewCellStyle)
        ' EditType returns ReinforcementEditingControl, so this cast matches the control the grid
        ' creates for this cell.
        ctl = CType(DataGridView.EditingControl, ReinforcementEditingControl)
        ctl.EditingControlDataGridView = DataGridView
        ctl.EditingControlCell = Me
        If LastKey = "" Then
            ctl.Assign(Value)
        Else
            ctl.ToolStripTextBox1.Text = LastKey
            ' Updates the cell value at once so it agrees with the text box before any change
            ' event fires.
            Value = LastKey
            ctl.ToolStripTextBox1.SelectionStart = Len(ctl.ToolStripTextBox1.Text)
            ctl.ToolStripTextBox1.SelectionLength = 0
        End If
        ' Cleared so that a later edit started by mouse or F2 loads the existing value instead of
        ' an old key.
        LastKey = ""
    End Sub

    ''' <summary>
    ''' While in edit mode the passed value is ignored and the untrimmed text of the editing control
    ''' is stored; outside edit mode, or with no editing control, the passed value is stored as is.
    ''' </summary>
    Protected Overrides Function SetValue(ByVal rowIndex As Integer, ByVal value As Object) As Boolean
        Dim ctl As ReinforcementEditingControl
        If IsInEditMode Then
            If DataGridView IsNot Nothing AndAlso DataGridView.EditingControl IsNot Nothing Then
                ctl = CType(DataGridView.EditingControl, ReinforcementEditingControl)
                Return MyBase.SetValue(rowIndex, ctl.GetValue())
            Else
                Return MyBase.SetValue(rowIndex, value)
            End If
        Else
            Return MyBase.SetValue(rowIndex, value)
        End If
    End Function

    Public Overrides ReadOnly Property EditType() As System.Type
        Get
            Return GetType(ReinforcementEditingControl)
        End Get
    End Property

    'Set the value type to a valid format for the 
    '        editing control.
    Public Overrides ReadOnly Property ValueType() As System.Type
        Get
            ' Return the type of the value that textBox.column contains.
            Return GetType(String)
        End Get
    End Property

    ''' <summary>
    ''' An empty string matches ValueType and makes Paint skip all custom drawing on the new row.
    ''' </summary>
    Public Overrides ReadOnly Property DefaultNewRowValue() As Object
        Get
            Return ""
        End Get
    End Property

    ''' <summary>
    ''' Paint passes empty value and formatted value to the base call so only background, borders
    ''' and selection come from the default cell; all text and icons are drawn below, and only for a
    ''' non-empty string.
    ''' </summary>
    Protected Overrides Sub Paint(ByVal graphics As Drawing.Graphics, ByVal clipBounds As Drawing.Rectangle, ByVal cellBounds As Drawing.Rectangle, ByVal rowIndex As Integer, ByVal cellState As System.Windows.Forms.DataGridViewElementStates, ByVal value As Object, ByVal formattedValue As Object, ByVal errorText As String, ByVal cellStyle As System.Windows.Forms.DataGridViewCellStyle, ByVal advancedBorderStyle As System.Windows.Forms.DataGridViewAdvancedBorderStyle, ByVal paintParts As System.Windows.Forms.DataGridViewPaintParts)
        Dim d As ReinforcementColumn
        Dim w, x, y As Integer
        Dim cnt As Integer

        ' Paint the default background
        MyBase.Paint(graphics, clipBounds, cellBounds, rowIndex, cellState, "", "", errorText, cellStyle, advancedBorderStyle, (paintParts))
        d = CType(DataGridView.Columns(ColumnIndex), ReinforcementColumn)

        If TypeOf value Is String AndAlso CType(value, String).Length > 0 Then
            ' The text's right edge sits at 85% of the cell width; for a width of 200, w = 30 and
            ' x = X + 170, while 0.15 * 210 = 31.5 rounds to 32 when stored in the Integer.
            w = 0.15 * cellBounds.Width
            x = cellBounds.X + cellBounds.Width - w
            ' draw the Paste and Copy button in the cell
            Dim buttonAreaX As Integer = DataGridView.GetColumnDisplayRectangle(ColumnIndex, False).X + buttonMargin
            Dim buttonAreaX2 As Integer = buttonAreaX + buttonWidth + buttonMargin
            Dim buttonAreaX3 As Integer = buttonAreaX2 + buttonWidth + buttonMargin
            ' points(4) gives five points: a white tab behind the three icons whose right side
            ' ends in a tip half an icon wide at mid-height.
            Dim points(4) As Point
            points(0) = New Point(buttonAreaX - buttonMargin, cellBounds.Y)
            points(1) = New Point(buttonAreaX - buttonMargin + 5 * buttonMargin + 3 * buttonWidth, cellBounds.Y)
            points(2) = New Point(buttonAreaX - buttonMargin + 5 * buttonMargin + 3 * buttonWidth + buttonWidth \ 2, cellBounds.Y + (cellBounds.Height - 1) \ 2)
            points(3) = New Point(buttonAreaX - buttonMargin + 5 * buttonMargin + 3 * buttonWidth, cellBounds.Y + cellBounds.Height - 1)
            points(4) = New Point(buttonAreaX - buttonMargin, cellBounds.Y + cellBounds.Height - 1)
            graphics.FillPolygon(Brushes.White, points)

            ' The result of the check chooses black or red drawing; cnt is filled by the call but
            ' not read here.
            If UtilBase.ProcessRebarString(value, cnt, Nothing, Nothing, False) Then
                graphics.DrawString(ReinforcementInput.FormatString(value), d.DefaultCellStyle.Font, Brushes.Black, CSng(x), CSng(cellBounds.Y + cellBounds.Height \ 2), BaseMain.sfRightCenter)
                ' The remove and copy icons test the cell's Value property, not the value
                ' parameter passed to Paint.
                If Not Value = "" Then
                    graphics.DrawImage(My.Resources.sm_remove_white15, CSng(buttonAreaX), CSng(cellBounds.Y + (cellBounds.Height - buttonHeight) \ 2))
                End If

                graphics.DrawImage(My.Resources.sm_paste_white15, CSng(buttonAreaX2), CSng(cellBounds.Y + (cellBounds.Height - buttonHeight) \ 2))

                If Not Value = "" Then
                    graphics.DrawImage(My.Resources.sm_copy_white15, CSng(buttonAreaX3), CSng(cellBounds.Y + (cellBounds.Height - buttonHeight) \ 2))
                End If
            Else
                ' When the check fails, the remove and paste icons are drawn but not the copy
                ' icon, and the red marker starts 3 pixels right of the text's right edge.
                graphics.DrawString(ReinforcementInput.FormatString(value), d.DefaultCellStyle.Font, Brushes.Red, CSng(x), CSng(cellBounds.Y + cellBounds.Height \ 2), BaseMain.sfRightCenter)

                graphics.DrawImage(My.Resources.sm_remove_white15, CSng(buttonAreaX), CSng(cellBounds.Y + (cellBounds.Height - buttonHeight) \ 2))
                graphics.DrawImage(My.Resources.sm_paste_white15, CSng(buttonAreaX2), CSng(cellBounds.Y + (cellBounds.Height - buttonHeight) \ 2))
                graphics.DrawImage(My.Resources.sm_value_red, CSng(x + 3), CSng(cellBounds.Y + (cellBounds.Height - My.Resources.sm_value_red.Height) \ 2))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Digits 1 to 9 from either key row, and D, F, O, period and the keypad decimal key start
    ''' editing and set LastKey; every other key, including 0, returns False and does not start an
    ''' edit.
    ''' </summary>
    Public Overrides Function KeyEntersEditMode(ByVal e As System.Windows.Forms.KeyEventArgs) As Boolean
        Select Case e.KeyCode
            Case Keys.D1, Keys.NumPad1
                LastKey = "1"
                Return True
            Case Keys.D2, Keys.NumPad2
                LastKey = "2"
                Return True
            Case Keys.D3, Keys.NumPad3
                LastKey = "3"
                Return True
            Case Keys.D4, Keys.NumPad4
                LastKey = "4"
                Return True
            Case Keys.D5, Keys.NumPad5
                LastKey = "5"
                Return True
            Case Keys.D6, Keys.NumPad6
                LastKey = "6"
                Return True
            Case Keys.D7, Keys.NumPad7
                LastKey = "7"
                Return True
            Case Keys.D8, Keys.NumPad8
                LastKey = "8"
                Return True
            Case Keys.D9, Keys.NumPad9
                LastKey = "9"
                Return True
            Case Keys.D, Keys.F, Keys.O, Keys.OemPeriod, Keys.Decimal
                ' These keys preset the text to "1" followed by the character with code 216.
                LastKey = "1" & Chr(216)
                Return True
            Case Else
                Return False
        End Select
    End Function

    ' Click event passed from dataGridView Control
    Function ButtonClick(ByVal x As Integer,
                         ByVal y As Integer) As Boolean
        Dim dataGridViewCurCell As DataGridViewCell
        dataGridViewCurCell = Me.DataGridView.CurrentCell()

        Dim xc As Integer
        Dim yc As Integer
        xc = Me.DataGridView.GetColumnDisplayRectangle(Me.DataGridView.CurrentCell.ColumnIndex, False).X + x

        Dim colidx As Integer
        colidx = Me.ColumnIndex
        Dim buttonarea As Integer
        buttonarea = Me.DataGridView.GetColumnDisplayRectangle(colidx, False).Width()
        Dim buttonAreaX As Integer = Me.DataGridView.GetColumnDisplayRectangle(colidx, False).X + buttonMargin
        Dim buttonAreaX2 As Integer = buttonAreaX + buttonWidth + buttonMargin
        Dim buttonAreaX3 As Integer = buttonAreaX2 + buttonWidth + buttonMargin

        If xc >= buttonAreaX And xc <= buttonAreaX2 Then
            RemoveContent()
            Return True
        ElseIf xc >= buttonAreaX2 And xc <= buttonAreaX3 Then
            PasteClip()
            Return True
        ElseIf xc >= buttonAreaX3 And xc <= buttonAreaX3 + My.Resources.sm_paste_white15.Width + 3 Then
            CopyClip()
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Stores the value in the shared BaseMain.RebarClipBoard for any cell to paste; an empty cell
    ''' shows a localized information message instead.
    ''' </summary>
    Private Sub CopyClip()
        If Not Value = "" Then
            BaseMain.RebarClipBoard = Value
        Else
            ShowMessage.ShowMsg(Language.GetFromDictionary("ReinforcementCell", "ReinforcementCell_Msg001"), MsgBoxStyle.DefaultButton1 + MsgBoxStyle.Information, "3DMacro", False, False, -1)
        End If
    End Sub

    ''' <summary>
    ''' Replaces the cell value with the shared clipboard; an empty clipboard shows a localized
    ''' message and leaves the value unchanged.
    ''' </summary>
    Private Sub PasteClip()
        If Not BaseMain.RebarClipBoard = "" Then
            Value = BaseMain.RebarClipBoard
        Else
            ShowMessage.ShowMsg(Language.GetFromDictionary("ReinforcementCell", "ReinforcementCell_Msg002"), MsgBoxStyle.DefaultButton1 + MsgBoxStyle.Information, "3DMacro", False, False, -1)
        End If
    End Sub

    Private Sub RemoveContent()
        Value = ""
        ' Repaints the grid at once so the cleared text and the remove and copy icons disappear.
        DataGridView.Refresh()
    End Sub

End Class

''' <summary>
''' Editing control built on ReinforcementInput; ToolStripTextBox1 holds the text that the cell
''' reads back through GetValue.
''' </summary>
Public Class ReinforcementEditingControl
    Inherits ReinforcementInput
    Implements IDataGridViewEditingControl

    ''' <summary>
    ''' Set through EditingControlDataGridView and EditingControlCell by the cell's
    ''' InitializeEditingControl; PrepareEditingControlForEdit and OnValidated use both.
    ''' </summary>
    Dim dataGridViewControl As DataGridView
    Dim dataGridViewCell As ReinforcementCell
    Dim valueIsChanged As Boolean = False
    Dim rowIndexNum As Integer

    ''' <summary>
    ''' Returns the raw text without trimming; SetValue stores this, while
    ''' GetEditingControlFormattedValue trims it.
    ''' </summary>
    Public Function GetValue() As String
        Return ToolStripTextBox1.Text
    End Function

    Public Property EditingControlFormattedValue As Object Implements System.Windows.Forms.IDataGridViewEditingControl.EditingControlFormattedValue
        Get
            Return ToolStripTextBox1.Text
        End Get
        Set(ByVal value As Object)
            ' Non-string values are ignored and the text stays as it was; strings are trimmed
            ' before being shown.
            If TypeOf value Is String Then
                ToolStripTextBox1.Text = Trim(value)
            End If
        End Set
    End Property

    Public Function GetEditingControlFormattedValue(ByVal context As DataGridViewDataErrorContexts) As Object Implements System.Windows.Forms.IDataGridViewEditingControl.GetEditingControlFormattedValue
        Return Trim(GetValue())
    End Function

    'Implements the IDataGridViewEditingControl.ApplyCellStyleToEditingControl 
    '    method.
    Public Sub ApplyCellStyleToEditingControl(ByVal dataGridViewCellStyle As System.Windows.Forms.DataGridViewCellStyle) Implements System.Windows.Forms.IDataGridViewEditingControl.ApplyCellStyleToEditingControl
    End Sub

    'Implements the IDataGridViewEditingControl.EditingControlRowIndex 
    '    property.            
    Public Property EditingControlRowIndex As Integer Implements System.Windows.Forms.IDataGridViewEditingControl.EditingControlRowIndex
        Get
            Return rowIndexNum
        End Get
        Set(ByVal value As Integer)
            rowIndexNum = value
        End Set
    End Property

    'Implements the IDataGridViewEditingControl.EditingControlWantsInputKey 
    '    method.
    Public Function EditingControlWantsInputKey(ByVal key As System.Windows.Forms.Keys, ByVal dataGridViewWantsInputKey As Boolean) As Boolean Implements System.Windows.Forms.IDataGridViewEditingControl.EditingControlWantsInputKey
        ' Masking with Keys.KeyCode drops modifiers, so Shift+Left is kept too. Arrows, Home, End
        ' and the decimal keys stay in the control; every other key returns False and is left to
        ' the grid, whatever dataGridViewWantsInputKey says.
        Select Case key And Keys.KeyCode
            Case Keys.Left, Keys.Up, Keys.Down, Keys.Right, Keys.Home, Keys.End, Keys.Decimal, Keys.OemPeriod
                Return True
            Case Else
                Return False
        End Select
    End Function

    'Implements the IDataGridViewEditingControl.PrepareEditingControlForEdit
    '    method.
    Public Sub PrepareEditingControlForEdit(ByVal selectAll As Boolean) Implements System.Windows.Forms.IDataGridViewEditingControl.PrepareEditingControlForEdit
        ' Matches the control's colors to the text box, then sizes everything to the cell: for a
        ' 200 by 22 cell the button becomes 20 by 20 and the text box 145 wide and 20 high.
        ' selectAll is not used.
        BackColor = ToolStripTextBox1.BackColor
        ToolStrip1.BackColor = ToolStripTextBox1.BackColor
        ''' questo va fatto quando si imposta il control
        ToolStripButton1.Width = dataGridViewCell.Size.Height - 2
        ToolStripButton1.Height = dataGridViewCell.Size.Height - 2
        ToolStripTextBox1.BorderStyle = BorderStyle.None

        ToolStripTextBox1.Width = dataGridViewCell.Size.Width - ToolStripButton1.Width - 35

        ToolStripTextBox1.Height = dataGridViewCell.Size.Height - 2
        ' Uses the column's default font, the same font Paint uses, so text keeps its look when
        ' entering edit mode.
        ToolStripTextBox1.Font = dataGridViewControl.Columns(dataGridViewCell.ColumnIndex).DefaultCellStyle.Font
    End Sub

    'Implements the IDataGridViewEditingControl 
    '    .RepositionEditingControlOnValueChange property.

    ' funziona con true ma lento
    Public ReadOnly Property RepositionEditingControlOnValueChange() As Boolean Implements System.Windows.Forms.IDataGridViewEditingControl.RepositionEditingControlOnValueChange
        Get
            ' The grid does not reposition the control when the value changes.
            Return False
        End Get
    End Property

    'Implements the 
    '    IDataGridViewEditingControl.EditingControlDataGridView property.
    Public Property EditingControlDataGridView As System.Windows.Forms.DataGridView Implements System.Windows.Forms.IDataGridViewEditingControl.EditingControlDataGridView
        Get
            Return dataGridViewControl
        End Get
        Set(ByVal value As System.Windows.Forms.DataGridView)
            dataGridViewControl = value
        End Set
    End Property

    'Property to store the DataGridView cell that contains the 
    '    editing control.
    Public Property EditingControlCell As ReinforcementCell
        Get
            Return dataGridViewCell
        End Get
        Set(ByVal value As ReinforcementCell)
            dataGridViewCell = value
        End Set
    End Property

    'Implements the IDataGridViewEditingControl.EditingControlValueChanged 
    '    property.
    Public Property EditingControlValueChanged As Boolean Implements System.Windows.Forms.IDataGridViewEditingControl.EditingControlValueChanged
        Get
            Return valueIsChanged
        End Get
        Set(ByVal value As Boolean)
            valueIsChanged = value
        End Set
    End Property

    'Implements the IDataGridViewEditingControl.EditingControlCursor 
    '    property.
    Public ReadOnly Property EditingPanelCursor As System.Windows.Forms.Cursor Implements System.Windows.Forms.IDataGridViewEditingControl.EditingPanelCursor
        Get
            Return MyBase.Cursor
        End Get
    End Property

    ''' <summary>
    ''' Marks the value changed and flags the current cell dirty, so the grid commits through the
    ''' cell's SetValue when the edit ends.
    ''' </summary>
    Public Overrides Sub OnValueChanged()
        valueIsChanged = True
        If Not EditingControlDataGridView Is Nothing Then EditingControlDataGridView.NotifyCurrentCellDirty(True)
        MyBase.OnValueChanged()
    End Sub

    Protected Overloads Overrides Sub OnValidated(ByVal e As System.EventArgs)
        MyBase.OnValidated(e)
        ' Copies the typed text to the column's CurrentValue; this needs the grid and cell links
        ' set and the column to be a ReinforcementColumn.
        CType(dataGridViewControl.Columns(dataGridViewCell.ColumnIndex), ReinforcementColumn).CurrentValue = ToolStripTextBox1.Text
        dataGridViewControl.Refresh()
    End Sub

    Public Sub Me_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.GotFocus
        ' Forwards focus to the inner text box so keystrokes reach it rather than the container.
        ToolStripTextBox1.Focus()
    End Sub

End Class
