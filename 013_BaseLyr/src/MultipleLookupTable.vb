' Holds a two-way table: FirstColumn gives the row keys, FirstRow the column keys and Columns(j)
' the values of column j, each column limited to a valid row range in ValidColumns. Once the Set
' methods have filled it, LookUp interpolates down the two columns that bracket the column key via
' LookForRow, then interpolates between those two results, reporting extrapolation and the cells
' used. ShowIn copies the table into a grid.
Imports System.Drawing
Imports System.Windows.Forms

'''<summary>
''' Classe per la gestione delle lookup table
''' con una sola riga ed una sola colonna
''' e più colonne
'''</summary>
Public Class MultipleLookupTable
    Public nRows As Integer
    Public nColumns As Integer
    Public FirstRow As NumericList
    Public FirstColumn As NumericList
    Public Columns As NumericList()
    ''' <summary>
    ''' Per column, the range of row indexes holding usable values; it stays 0 to 0 until SetColumns
    ''' sets it.
    ''' </summary>
    Public ValidColumns As IntInterval()
    Public Enum RangeEnum
        Inside
        LessThanMin
        LargerThanMax
        LessThanValid
        LargerThanValid
    End Enum
    ''' <summary>
    ''' The Set methods clear these lists and refill them with Add, so they must run before any
    ''' lookup.
    ''' </summary>
    Public Sub New(nRows_ As Integer, nCols_ As Integer)
        nRows = nRows_ : nColumns = nCols_
        FirstRow = New NumericList(nColumns, False)
        FirstColumn = New NumericList(nRows, False)
        ReDim Columns(nColumns - 1)
        ReDim ValidColumns(nColumns - 1)
        For j = 0 To nColumns - 1
            Columns(j) = New NumericList(nRows, False)
            ValidColumns(j) = New IntInterval(0, 0)
        Next
    End Sub
    Public Sub SetFirstRow(data As Single())
        FirstRow.Clear()
        For j = 0 To nColumns - 1
            FirstRow.Add(data(j))
        Next
    End Sub
    Public Sub SetFirstColumn(data As Single())
        FirstColumn.Clear()
        For j = 0 To nRows - 1
            FirstColumn.Add(data(j))
        Next
    End Sub
    ''' <summary>
    ''' data is column-major: with 3 rows and 2 columns, {a0,a1,a2,b0,b1,b2} fills column 0 with the
    ''' a values and column 1 with the b values.
    ''' </summary>
    Public Sub SetColumns(data As Single(), Optional validity As IntInterval() = Nothing)
        Dim indmx As Integer = 0
        For j = 0 To nColumns - 1
            Columns(j).Clear()
            For i = 0 To nRows - 1
                Columns(j).Add(data(indmx))
                indmx += 1
            Next
        Next
        ' Without validity every row of every column counts as valid; a given array must hold at
        ' least nColumns intervals.
        If validity Is Nothing Then
            ' Tutta la tabella è valida
            For j = 0 To nColumns - 1
                ValidColumns(j) = New IntInterval(0, nRows - 1)
            Next
        Else
            For j = 0 To nColumns - 1
                ValidColumns(j) = validity(j)
            Next
        End If
    End Sub
    ''' <summary>
    ''' FirstColumn must ascend. Outside the whole key range, or outside the column's valid rows,
    ''' the nearest end value is returned with the matching Range; row receives the lower bracketing
    ''' row only when interpolating and is -1 otherwise.
    ''' </summary>
    Public Function LookForRow(rowValue As Single, colIndex As Integer, Optional ByRef Range As RangeEnum = RangeEnum.Inside, Optional ByRef row As Integer = -1) As Single
        row = -1
        'Applica interpolazione lineare
        If rowValue < FirstColumn.Data(0) Then
            Range = RangeEnum.LessThanMin
            Return Columns(colIndex).Data(0)
        End If
        If rowValue > FirstColumn.Data(nRows - 1) Then
            Range = RangeEnum.LargerThanMax
            Return Columns(colIndex).Data(nRows - 1)
        End If
        If rowValue < FirstColumn.Data(ValidColumns(colIndex).First) Then
            Range = RangeEnum.LessThanValid
            Return Columns(colIndex).Data(ValidColumns(colIndex).First)
        End If
        If rowValue > FirstColumn.Data(ValidColumns(colIndex).Last) Then
            Range = RangeEnum.LargerThanValid
            Return Columns(colIndex).Data(ValidColumns(colIndex).Last)
        End If

        ' Example: keys {1,2,4}, values {10,20,60}, rowValue 3 stops at i 2, sets row 1 and
        ' returns 20 + 1*40/2 = 40.
        For i = 1 To nRows - 1
            If rowValue <= FirstColumn.Data(i) Then
                Range = RangeEnum.Inside
                row = i - 1
                Return Columns(colIndex).Data(i - 1) + (rowValue - FirstColumn.Data(i - 1)) * (Columns(colIndex).Data(i) - Columns(colIndex).Data(i - 1)) / (FirstColumn.Data(i) - FirstColumn.Data(i - 1))
            End If
        Next
        Return 0 'Non ci deve essere mai l'uscita senza valore, solo se rowValue < FirstColumn.Data(0) o > FirstColumn.Data(nRows - 1) ma questi casi li abbiamo già trattati
    End Function
    ''' <summary>
    ''' A Find result of -1 falls back to the last column pair, flagged as extrapolated only when
    ''' colValue exceeds the last key; a result of 0 falls back to the first pair and is always
    ''' flagged.
    ''' </summary>
    Public Function LookUp(rowValue As Single, colValue As Single, Optional ByRef Extrapolated As Boolean = False, Optional ByRef rowHighlight1 As Integer = -1, Optional ByRef rowHighlight2 As Integer = -1, Optional ByRef colHighlight1 As Integer = -1, Optional ByRef colHighlight2 As Integer = 1) As Single
        ' Resetting every output here means the default of 1 for colHighlight2 never reaches the
        ' caller.
        Extrapolated = False : rowHighlight1 = -1 : rowHighlight2 = -1 : colHighlight1 = -1 : colHighlight2 = -1
        Dim indmxcol As Integer = FirstRow.Find(colValue)
        If indmxcol = -1 Then
            indmxcol = nColumns - 1
            If colValue > FirstRow.Data(nColumns - 1) Then Extrapolated = True
        ElseIf indmxcol = 0 Then
            indmxcol = 1
            Extrapolated = True
        End If
        Dim rg1 As RangeEnum, rg2 As RangeEnum
        Dim curColIndex1 As Integer = indmxcol - 1
        Dim y1 As Single = Me.LookForRow(rowValue, curColIndex1, rg1, rowHighlight1)
        Dim y2 As Single = Me.LookForRow(rowValue, indmxcol, rg2)
        ' The second row and column highlights are set only when the value lies strictly past the
        ' lower key, so an exact key hit marks one row or one column.
        colHighlight1 = curColIndex1 : If colValue > FirstRow.Data(curColIndex1) Then colHighlight2 = indmxcol
        If rowHighlight1 > -1 Then
            If rowValue > FirstColumn.Data(rowHighlight1) Then
                rowHighlight2 = rowHighlight1 + 1
            End If
        End If
        ' Row extrapolation in the upper column counts only when colValue gives that column some
        ' weight.
        If Extrapolated = False Then
            If rg1 <> RangeEnum.Inside Then
                Extrapolated = True
            Else
                If colValue > FirstRow.Data(curColIndex1) AndAlso rg2 <> RangeEnum.Inside Then Extrapolated = True
            End If
        End If
        ' Interp divides by x2 - x1, so neighbouring FirstRow keys must differ.
        Return Interp(FirstRow.NumericList(curColIndex1), FirstRow.NumericList(indmxcol), y1, y2, colValue)
    End Function
    Private Function Interp(x1 As Single, x2 As Single, y1 As Single, y2 As Single, x As Single) As Single
        Return y1 + (x - x1) * (y2 - y1) / (x2 - x1)
    End Function
    Public Function IsValid(col As Integer, row As Integer) As Object
        Return ValidColumns(col).Contains(row)
    End Function
    ''' <summary> Shows the content of the matrix into a DataGridView </summary>
    Public Sub ShowIn(grid As DataGridView)
        ' Grid column 0 holds the row keys; grid column j shows Columns(j - 1), with "--" on grey
        ' outside that column's valid rows.
        With grid
            .Rows.Clear()
            .Columns.Clear()
            'PlotColumns
            .Columns.Add("lambda", "lambda")
            For i = 0 To nColumns - 1
                .Columns.Add("m = " & UtilBase.FormatStd(FirstRow.NumericList(i)), "m = " & UtilBase.FormatStd(FirstRow.NumericList(i)))
            Next
            'PlotRows
            For i = 0 To nRows - 1
                .Rows.Add()
            Next
            'fill the table
            For i = 0 To nRows - 1
                .Item(0, i).Value = UtilBase.FormatStd(FirstColumn.Data(i))
                .Item(0, i).Style.BackColor = Color.FromKnownColor(KnownColor.Control)
                .Item(0, i).Style.ForeColor = Color.Black
                For j = 1 To nColumns
                    If IsValid((j - 1), i) Then
                        .Item(j, i).Value = UtilBase.FormatStd(Columns((j - 1)).Data(i))
                    Else
                        .Item(j, i).Value = "--"
                        .Item(j, i).Style.BackColor = Color.Gray
                    End If
                    .Item(j, i).Style.ForeColor = Color.Black
                Next
            Next
        End With
    End Sub
End Class
