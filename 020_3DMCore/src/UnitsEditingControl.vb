' Adapts UnitsControl to serve as the DataGridView editing control for UnitsCell.
' UnitsCell.InitializeEditingControl sets the grid and cell links and loads the value and units.
' While the user types, OnValueChanged marks the cell dirty so the grid commits it, and
' UnitsCell.SetValue then reads GetValue(0). When the control validates, the units the user
' selected are copied to the column and the grid is redrawn, so every cell in that column switches
' to them.
Imports System.Drawing
Imports System.Windows.Forms

Public Class UnitsEditingControl
    Inherits UnitsControl
    Implements IDataGridViewEditingControl

    Private dataGridViewControl As DataGridView
    Private dataGridViewCell As UnitsCell
    Private valueIsChanged As Boolean = False
    Private rowIndexNum As Integer

    ''' <summary>
    ''' Styles the embedded tool strip for use inside a cell: white backgrounds, a borderless text
    ''' box and a button image scaled to fit.
    ''' </summary>
    Public Sub New()

        ToolStripButton1.ImageScaling = ToolStripItemImageScaling.SizeToFit

        ToolStripTextBox1.BorderStyle = BorderStyle.None

        Me.BackColor = System.Drawing.Color.White
        ToolStrip1.BackColor = System.Drawing.Color.White
        ToolStripDropDownButton1.BackColor = System.Drawing.Color.White

    End Sub


    ' Implements the IDataGridViewEditingControl.EditingControlFormattedValue 
    ' property.
    Public Property EditingControlFormattedValue() As Object _
        Implements IDataGridViewEditingControl.EditingControlFormattedValue
        Get
            ' The formatted value is the control's numeric value, not text.
            Return GetValue(0)

        End Get
        Set(ByVal value As Object)
            ' Strings go through Val, which takes the leading number and skips blanks, so "2.5 m"
            ' assigns 2.5 and non-numeric text assigns 0.
            If TypeOf value Is String Then
                Assign(CSng(Val(value)))
            Else
                Assign(CSng(value))
            End If
        End Set
    End Property

    ' Implements the 
    ' IDataGridViewEditingControl.GetEditingControlFormattedValue method.
    Function GetEditingControlFormattedValue(ByVal context As  _
        DataGridViewDataErrorContexts) As Object _
        Implements IDataGridViewEditingControl.GetEditingControlFormattedValue

        ' Converts from base into the current units. Str always uses a period as the decimal
        ' separator and puts a space before non-negative numbers, which Trim removes; for example,
        ' 2.5 gives "2.5".
        Return (Trim(Str(CurrentUnits.ConvertFromBase(GetValue(0), Figure))))
    End Function

    ' Implements the IDataGridViewEditingControl.ApplyCellStyleToEditingControl
    ' method.
    Sub ApplyCellStyleToEditingControl(ByVal dataGridViewCellStyle As  _
        DataGridViewCellStyle) Implements  _
        IDataGridViewEditingControl.ApplyCellStyleToEditingControl
        Me.Font = dataGridViewCellStyle.Font
    End Sub

    ' Implements the IDataGridViewEditingControl.EditingControlRowIndex 
    ' property.
    Public Property EditingControlRowIndex() As Integer _
        Implements IDataGridViewEditingControl.EditingControlRowIndex
        Get
            Return rowIndexNum
        End Get
        Set(ByVal value As Integer)
            rowIndexNum = value
        End Set
    End Property

    ' Implements the IDataGridViewEditingControl.EditingControlWantsInputKey 
    ' method.
    Function EditingControlWantsInputKey(ByVal key As Keys, _
        ByVal dataGridViewWantsInputKey As Boolean) As Boolean _
        Implements IDataGridViewEditingControl.EditingControlWantsInputKey

        ' Let the editing control handle the keys listed.
        Select Case key And Keys.KeyCode
            ' Arrow, Home, End and decimal keys stay in the control for moving and typing within
            ' the text. Every other key returns False, so the grid may handle it.
            Case Keys.Left, Keys.Up, Keys.Down, Keys.Right,
                Keys.Home, Keys.End, Keys.Decimal,
                Keys.OemPeriod
                Return True

            Case Else
                Return False
        End Select
    End Function

    ' Implements the IDataGridViewEditingControl.PrepareEditingControlForEdit 
    ' method.
    Sub PrepareEditingControlForEdit(ByVal selectAll As Boolean) Implements _
        IDataGridViewEditingControl.PrepareEditingControlForEdit
    End Sub

    ' Implements the IDataGridViewEditingControl.RepositionEditingControlOnValueChange 
    ' property.
    Public ReadOnly Property RepositionEditingControlOnValueChange() As _
        Boolean Implements  _
        IDataGridViewEditingControl.RepositionEditingControlOnValueChange
        Get
            ' The control keeps its position when the value changes.
            Return False
        End Get
    End Property

    ' Implements the IDataGridViewEditingControl.EditingControlDataGridView 
    ' property.
    Public Property EditingControlDataGridView() As DataGridView _
        Implements IDataGridViewEditingControl.EditingControlDataGridView
        Get
            Return dataGridViewControl
        End Get
        Set(ByVal value As DataGridView)
            dataGridViewControl = value
        End Set
    End Property

    ' Assigns a DataGridViewCell that owns an editing control.
    Public Property EditingControlCell() As UnitsCell
        Get
            Return dataGridViewCell
        End Get
        Set(ByVal Value As UnitsCell)
            dataGridViewCell = Value
        End Set

    End Property


    ' Implements the IDataGridViewEditingControl.EditingControlValueChanged 
    ' property.
    Public Property EditingControlValueChanged() As Boolean _
        Implements IDataGridViewEditingControl.EditingControlValueChanged
        Get
            Return valueIsChanged
        End Get
        Set(ByVal value As Boolean)
            valueIsChanged = value
        End Set
    End Property

    ' Implements the IDataGridViewEditingControl.EditingPanelCursor property.
    Public ReadOnly Property EditingPanelCursor() As Cursor _
        Implements IDataGridViewEditingControl.EditingPanelCursor
        Get
            Return MyBase.Cursor
        End Get
    End Property

    ''' <summary>
    ''' Sets the changed flag before notifying, so the grid sees a dirty cell and commits through
    ''' UnitsCell.SetValue when editing ends. Without a grid, only the flag and the base handler
    ''' run.
    ''' </summary>
    Public Overrides Sub OnValueChanged()
        '  Inform the DataGridView that the value in the editor has changed 
        '  by calling NotifyCurrentCellDirty.
        valueIsChanged = True
        If Me.EditingControlDataGridView IsNot Nothing Then
            Me.EditingControlDataGridView.NotifyCurrentCellDirty(True)
        End If
        MyBase.OnValueChanged()
    End Sub

    Protected Overrides Sub OnValidated(e As EventArgs)
        ' After base validation, the units chosen here become the column's units, which also
        ' rebuilds the column's label. The whole grid then repaints so that every cell in the
        ' column shows its value in those units. This needs the grid and cell links set by
        ' UnitsCell when editing began.
        MyBase.OnValidated(e)


        ' commit the new units
        DirectCast(dataGridViewControl.Columns(dataGridViewCell.ColumnIndex), UnitsColumn).CurrentUnits = Me.CurrentUnits
        dataGridViewControl.Refresh()

    End Sub

    Public Overrides Sub UnitsControl_GotFocus(sender As Object, e As EventArgs) Handles Me.GotFocus

        ' Focus entering the control is passed to the text box, so typing goes straight into it.
        Me.ToolStripTextBox1.Focus()

    End Sub

End Class
