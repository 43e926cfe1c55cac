' Draws and edits a single-precision grid value stored in base units, showing it converted into
' the column's current unit set with the unit label beside it. The owning UnitsColumn supplies the
' figure, units, validation and model: Paint reads them to format the value, and
' InitializeEditingControl passes them to the UnitsEditingControl. A digit, decimal point or space
' pressed on an idle cell is captured by KeyEntersEditMode into LastKey, which
' InitializeEditingControl then uses as the start of the edit and clears. While editing, SetValue
' takes the value from the editing control instead of the value handed in by the grid.
Imports System.Drawing.Drawing2D
Imports System.Collections.Generic
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.ComponentModel
Imports BaseLyr
Imports Microsoft.VisualBasic.CompilerServices
Imports ThemeManagementUI
Imports lang3dm

Public Class UnitsCell
    Inherits DataGridViewTextBoxCell


    ' Evidenzia il testo della casella con una barra di unità di misura
    Private Foreground As Brush = Brushes.Black
    ''' <summary>
    ''' Value text, units label and separator default to black, gray and gray; the constructor swaps
    ''' in theme colours when a custom theme is active.
    ''' </summary>
    Private ForegroundUnselected As Brush = Brushes.Gray
    Private BorderPen As Pen = Pens.Gray

    ''' <summary>
    ''' Calculator icon painted at the left edge of editable cells; under a custom theme it is
    ''' replaced by the theme's own image.
    ''' </summary>
    Private imageCalcolatrice As Image = My.Resources.sm_calc_datagrid

    ' Theme brushes and pens are shared by all cells, one per colour.
    Private Shared ReadOnly ThemeBrushes As New Dictionary(Of Color, Brush)
    Private Shared ReadOnly ThemePens As New Dictionary(Of Color, Pen)

    ''' <summary>
    ''' Returns the cached brush for a colour, creating and storing it on the first request, so
    ''' every cell that uses the same theme colour shares one SolidBrush instead of allocating its
    ''' own.
    ''' </summary>
    Private Shared Function ThemeBrush(ByVal c As Color) As Brush
        Dim b As Brush = Nothing
        If Not ThemeBrushes.TryGetValue(c, b) Then
            b = New SolidBrush(c)
            ThemeBrushes(c) = b
        End If
        Return b
    End Function

    ''' <summary>
    ''' Same lookup-or-create caching as ThemeBrush, used for the separator pen.
    ''' </summary>
    Private Shared Function ThemePen(ByVal c As Color) As Pen
        Dim p As Pen = Nothing
        If Not ThemePens.TryGetValue(c, p) Then
            p = New Pen(c)
            ThemePens(c) = p
        End If
        Return p
    End Function

    ''' <summary>
    ''' Text of the key that started editing, set by KeyEntersEditMode and consumed by
    ''' InitializeEditingControl; an empty string means the edit starts from the cell's stored
    ''' value.
    ''' </summary>
    Public LastKey As String


    Public Sub New()
        ' With a custom theme, the value text and separator share the alternate foreground, and
        ' the units label takes the selected foreground.
        If ColorManagement.ApplyCustomTheme Then
            With ColorManagement.Theme
                Me.Foreground = ThemeBrush(.AltForeground)
                BorderPen = ThemePen(.AltForeground)
                ForegroundUnselected = ThemeBrush(.SelectedForeground)
                imageCalcolatrice = .CalculatorOFF
            End With
        End If

    End Sub

    ' Initializes the CellEditingControl.
    Public Overloads Overrides Sub InitializeEditingControl( _
    ByVal rowIndex As Integer, ByVal initialFormattedValue As Object, _
    ByVal dataGridViewCellStyle As DataGridViewCellStyle)


        ' All configuration comes from the owning column, so the cast fails if the cell sits in
        ' any other column type.
        With DirectCast(DataGridView.Columns(ColumnIndex), UnitsColumn)

            Dim m As Model = .model

            ' A missing model only raises a warning; editing still proceeds and Nothing is passed
            ' on to Prepare.
            If m Is Nothing Then
                ShowMessage.ShowMsg(Language.GetFromDictionary("UnitsCell", "UnitsCell_Msg001"),
                MsgBoxStyle.Exclamation, "3DMacro", False)
            End If


            MyBase.InitializeEditingControl(rowIndex, initialFormattedValue, dataGridViewCellStyle)

            ' Display the current formatted value in the edit control.
            Dim ctl As UnitsEditingControl = DirectCast(Me.DataGridView.EditingControl, UnitsEditingControl)

            ' The grid reuses one editing control across edits, so the grid and cell links and the
            ' column settings are loaded again each time editing begins.
            ctl.EditingControlDataGridView = Me.DataGridView
            ctl.EditingControlCell = Me

            ctl.Prepare(m, .Figure, .Validation, .ValidationValue1, .ValidationValue2, .Description, "")

            ctl.SetUnits(DirectCast(Me.DataGridView.Columns(ColumnIndex), UnitsColumn).CurrentUnits)

            ' Example: pressing NumPad7 on an idle cell sets LastKey to "7", so the text box shows
            ' 7, Value becomes 7 and the caret sits after it. With no captured key, a String value
            ' is treated as 0 before Assign.
            If LastKey = "" Then
                ' Assegna il valore corrente della cella, convertendo in metri
                ctl.Assign(CSng(If(TypeOf Me.Value Is String, CObj(0.0), Me.Value)))
            Else
                ctl.ToolStripTextBox1.Text = LastKey
                ' Val reads only the leading number, so a captured "." gives 0.
                Me.Value = Val(LastKey)
                ctl.ToolStripTextBox1.SelectionStart = Len(ctl.ToolStripTextBox1.Text)
                ctl.ToolStripTextBox1.SelectionLength = 0
            End If

            ' Cleared so that the next edit not started by a typed key begins from the stored
            ' value.
            LastKey = ""
        End With

    End Sub

    Protected Overloads Overrides Function SetValue(ByVal rowIndex As Integer, ByVal value As Object) As Boolean
        ' In edit mode with an editing control present, the value passed by the grid is ignored
        ' and the control's GetValue(0) is stored instead; in every other case the passed value is
        ' stored unchanged.
        If Me.IsInEditMode Then
            If Not DataGridView Is Nothing Then


                If Not DataGridView.EditingControl Is Nothing Then
                    Dim ctl As UnitsEditingControl = DirectCast(DataGridView.EditingControl, UnitsEditingControl)
                    Return MyBase.SetValue(rowIndex, ctl.GetValue(0))
                Else
                    Return MyBase.SetValue(rowIndex, value)
                End If
            Else
                Return MyBase.SetValue(rowIndex, value)
            End If
        Else
            Return MyBase.SetValue(rowIndex, value)
        End If

    End Function


    ' Restituisce il tipo del CellEditingControl
    Public Overloads Overrides ReadOnly Property EditType() As Type
        Get
            Return GetType(UnitsEditingControl)
        End Get
    End Property

    ' Stabilisce il valore memorizzato dalla cella.
    Public Overloads Overrides ReadOnly Property ValueType() As Type
        Get
            Return GetType(Single)
        End Get
    End Property

    ' Stabilisce il valore iniziale della nuova cella quando si aggiunga
    Public Overloads Overrides ReadOnly Property DefaultNewRowValue() As Object
        Get
            ' A new row starts with no value; Paint then applies CSng, which turns Nothing into 0.
            Return Nothing
        End Get
    End Property


    ' disegno della casella
    Protected Overloads Overrides Sub Paint(ByVal graphics As Graphics,
        ByVal clipBounds As Rectangle, _
        ByVal cellBounds As Rectangle, _
        ByVal rowIndex As Integer, _
        ByVal cellState As DataGridViewElementStates, _
        ByVal value As Object, _
        ByVal formattedValue As Object, _
        ByVal errorText As String, _
        ByVal cellStyle As DataGridViewCellStyle, _
        ByVal advancedBorderStyle As DataGridViewAdvancedBorderStyle, _
        ByVal paintParts As DataGridViewPaintParts)

        ' Paint the base content.
        MyBase.Paint(graphics, clipBounds, cellBounds, _
           rowIndex, cellState, "", "", errorText, _
           cellStyle, advancedBorderStyle, (paintParts))


        ' The base paint above receives empty value strings, so it draws only the background,
        ' borders and error icon, and the text is drawn here. Nothing more is drawn until the
        ' column has both a figure and a unit set.
        With DirectCast(DataGridView.Columns(ColumnIndex), UnitsColumn)

            If Not .Figure Is Nothing AndAlso Not .CurrentUnits Is Nothing Then

                ' Calculate the area in which our unit gets painted.
                Dim x As Integer = cellBounds.X + CInt(0.6666667F * cellBounds.Width)

                ' The value ends at two-thirds of the cell width and the units start 5 pixels
                ' later, with the separator line midway. Example: a cell at X=10 with width 150
                ' gives x=110, the separator at 112 and the units text from 115.
                Dim separator As Integer = 5

                ' A String value is drawn as it is, right-aligned at x, with no conversion,
                ' separator, units label or calculator.
                If TypeOf value Is String Then
                    graphics.DrawString(CStr(value), DataGridView.Font, Me.Foreground,
                                    x, cellBounds.Y + cellBounds.Height \ 2,
                                      BaseMain.sfRightCenter)
                Else
                    ' Draw the Unit.
                    graphics.DrawString(UtilBase.FormatStd(.CurrentUnits.ConvertFromBase(CSng(value), .Figure)), DataGridView.Font, Me.Foreground,
                               x, cellBounds.Y + cellBounds.Height \ 2,
                                 BaseMain.sfRightCenter)

                    ' Draw separator
                    graphics.DrawLine(Me.BorderPen, x + (separator \ 2), cellBounds.Top + 4, x + (separator \ 2), cellBounds.Bottom - 4)


                    ' Draw Units symbol
                    graphics.DrawString(.UnitsText, DataGridView.Font, Me.ForegroundUnselected,
                               x + separator, cellBounds.Y + cellBounds.Height \ 2,
                              BaseMain.sfLeftCenter)

                    ' Draw Calculator
                    If Not DataGridView.ReadOnly AndAlso Not .ReadOnly Then
                        ' The icon is centred vertically; for example, a 22-pixel cell and a
                        ' 16-pixel image put its top 1 + 3 = 4 pixels below the cell top.
                        graphics.DrawImage(Me.imageCalcolatrice,
                               cellBounds.X + 1, cellBounds.Y + 1 + (cellBounds.Height - Me.imageCalcolatrice.Height) \ 2,
                                        Me.imageCalcolatrice.Width, Me.imageCalcolatrice.Height)
                    End If

                End If
            End If
        End With

    End Sub

    ''' <summary>
    ''' Returning True makes a key start editing. Each digit from the main row or the keypad, and
    ''' the decimal or period key, is remembered in LastKey for InitializeEditingControl. Space
    ''' starts editing with no remembered text, and any other key is refused.
    ''' </summary>
    Public Overrides Function KeyEntersEditMode(ByVal e As System.Windows.Forms.KeyEventArgs) As Boolean
        ' questo evento serve per prendere il tasto premuto su di una casella del DataGrid prima di andare in edit mode

        Select Case e.KeyCode

            Case Keys.D0, Keys.NumPad0
                LastKey = "0"
                Return True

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

            Case Keys.Space
                LastKey = ""
                Return True

            Case Keys.Decimal, Keys.OemPeriod
                LastKey = "."
                Return True

            Case Else
                Return False

        End Select

    End Function

End Class
