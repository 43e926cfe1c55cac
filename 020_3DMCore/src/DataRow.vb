' Holds a growable table of Single values. DataTable keeps its rows in a DataRowCollection, and
' each DataRow gets a Cells array sized from the table's column count. Rows are only appended at
' the end, and indices past the end get a localized message instead of an exception.
Imports System.Windows.Forms

Public Class DataRow
    Public nColumns As Integer
    Public Cells As Single()

    Public Sub New(ByVal nCols As Integer)
        nColumns = nCols
        Cells = New Single(nColumns - 1) {}
    End Sub
End Class

Public Class DataRowCollection
    Inherits System.Collections.CollectionBase

    Public Sub Add(ByVal DataRow As DataRow)
        List.Add(DataRow)
    End Sub

    Public Sub Remove(ByVal index As Integer)
        ' An out-of-range index shows a message box and leaves the list unchanged instead of
        ' throwing.
        If index > Count - 1 Or index < 0 Then
            ThemeManagementUI.ShowMessage.MessageBox(lang3dm.Language.GetFromDictionary("DataRowCollection", "DataRowCollection_Msg001"), "3DMacro", MessageBoxButtons.OK)
        Else
            List.RemoveAt(index)
        End If
    End Sub

    Default Public Property DataRowCollection(ByVal index As Integer) As DataRow
        Get
            Return CType(List(index), DataRow)
        End Get
        Set(ByVal Value As DataRow)
            List(index) = Value
        End Set
    End Property
End Class


Public Class DataTable
    Public nColumns As Integer
    Public Rows As DataRowCollection

    Public Sub New(ByVal nCols As Integer)
        nColumns = nCols
        Rows = New DataRowCollection()
    End Sub

    Public Sub Add()
        Rows.Add(New DataRow(nColumns))
    End Sub

    Default Public Property Value(ByVal r As Integer, ByVal c As Integer) As Single
        Get
            ' Row index equal to Count reads as 0 with no message, so the row one past the end
            ' acts as an empty row.
            If r > Rows.Count Then
                ThemeManagementUI.ShowMessage.ShowMsg(lang3dm.Language.GetFromDictionary("DataTable", "DataTable_Msg001"), vbExclamation, "3DMacro", False, False, -1)
                Return 0
            ElseIf r = Rows.Count Then
                Return 0
            Else
                Return Rows.DataRowCollection(r).Cells(c)
            End If
        End Get
        Set(ByVal Value As Single)
            If r > Rows.Count Then
                ThemeManagementUI.ShowMessage.ShowMsg(lang3dm.Language.GetFromDictionary("DataTable", "DataTable_Msg002"), vbExclamation, "3DMacro", False, False, -1)
                Exit Property
            ElseIf r = Rows.Count Then
                Add()
            End If
            Rows.DataRowCollection(r).Cells(c) = Value
        End Set
    End Property

    Public WriteOnly Property EnvelopeValue(r As Integer, c As Integer) As Single
        Set(v As Single)
            If r > Rows.Count Then
                ThemeManagementUI.ShowMessage.ShowMsg(lang3dm.Language.GetFromDictionary("DataTable", "DataTable_Msg003"), vbExclamation, "3DMacro", False, False, -1)
                Exit Property
            ElseIf r = Rows.Count Then
                Add()
            End If
            ' Keeps the value with the larger magnitude, sign included: with -3 stored, writing 2
            ' leaves -3 and writing -5 replaces it. A freshly appended row reads 0, so any nonzero
            ' v is written.
            Dim tempValue = Value(r, c)
            If Math.Abs(v) > Math.Abs(tempValue) Then
                Value(r, c) = v
            End If
        End Set
    End Property
End Class
