Imports System.Windows.Forms

''' <summary>
''' A list of values, one per step, filled in order through NextEntry. NumOfData is the number
''' of slots; NextEntry is the slot the next Add writes. DataOrigin names the data and
''' DataOrigin1/DataOrigin2 say where it comes from (parameter id and sub id).
''' </summary>
Public Class DataList
    Public DataOrigin As String = ""
    Public DataOrigin1 As Integer
    Public DataOrigin2 As Integer
    Public NextEntry As Integer
    Public Property NumOfData As Integer

    Public Sub New()
    End Sub

    Public Overridable Function GetNumeric(ByVal index As Integer) As Single
        Return 0
    End Function

    Public Overridable Function GetString(ByVal index As Integer) As String
        Return UtilBase.FormatStd(GetNumeric(index))
    End Function

    Public ReadOnly Property Data(ByVal index As Integer) As Single
        Get
            Return GetNumeric(index)
        End Get
    End Property

    Public Overridable Function IsSafe(ByVal i As Integer) As Boolean
        Return i >= 0 AndAlso i < NumOfData
    End Function

    ''' <summary>
    ''' The next Add writes slot pos.
    ''' </summary>
    Public Sub SetPos(ByVal pos As Integer)
        NextEntry = pos
    End Sub

    Public Sub Rewind()
        NextEntry = 0
    End Sub

    ''' <summary>
    ''' dest becomes a new list holding every value times mult.
    ''' </summary>
    Public Sub CopyDataToAnotherDataList(ByRef dest As NumericList, Optional ByVal mult As Single = 1)
        dest = New NumericList(NumOfData, False)
        For i As Integer = 0 To NumOfData - 1
            dest.Add(GetNumeric(i) * mult)
        Next
    End Sub

    ''' <summary>
    ''' Appends every value to dest, from dest's NextEntry on.
    ''' </summary>
    Public Sub AddDataToAnotherDataList(ByVal dest As NumericList)
        For i As Integer = 0 To NumOfData - 1
            dest.Add(GetNumeric(i))
        Next
    End Sub

    ''' <summary>
    ''' With ColumnX each value starts a new row; otherwise each value is added as a column of
    ''' the row with its index, and rows are added where the table is shorter.
    ''' </summary>
    Public Sub CopyDataToTable(ByVal lw As ListView, ByVal ColumnX As Boolean)
        For i As Integer = 0 To NumOfData - 1
            If ColumnX OrElse i >= lw.Items.Count Then
                Dim it As ListViewItem = lw.Items.Add(If(ColumnX, GetString(i), ""))
                If Not ColumnX Then it.SubItems.Add(GetString(i))
            Else
                lw.Items(i).SubItems.Add(GetString(i))
            End If
        Next
    End Sub
End Class
