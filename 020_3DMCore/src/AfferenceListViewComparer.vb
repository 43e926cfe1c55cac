''' <summary>
''' Sorts by columns 0 to 2 as text, then by column 3 as a number.
''' </summary>
Public Class AfferenceListViewComparer
    Implements System.Collections.IComparer

    ''' <summary>
    ''' Compares the first three columns as text in turn, moving on only on a tie, then the fourth
    ''' by number.
    ''' </summary>
    Public Overridable Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
        ' DirectCast throws InvalidCastException if either argument is not a ListViewItem.
        Dim col As ListViewItem = DirectCast(x, ListViewItem)
        Dim col1 As ListViewItem = DirectCast(y, ListViewItem)


        ' Items with fewer than four subitems compare equal to anything.
        If col.SubItems.Count < 4 Then Return 0
        If col1.SubItems.Count < 4 Then Return 0

        ' These text operators follow the project's Option Compare setting.
        If col.SubItems(0).Text < col1.SubItems(0).Text Then
            Return -1
        ElseIf col.SubItems(0).Text > col1.SubItems(0).Text Then
            Return 1
        ElseIf col.SubItems(1).Text < col1.SubItems(1).Text Then
            Return -1
        ElseIf col.SubItems(1).Text > col1.SubItems(1).Text Then
            Return 1
        ElseIf col.SubItems(2).Text < col1.SubItems(2).Text Then
            Return -1
        ElseIf col.SubItems(2).Text > col1.SubItems(2).Text Then
            Return 1
        ElseIf Val(col.SubItems(3).Text) < Val(col1.SubItems(3).Text) Then
            Return -1
        ElseIf Val(col.SubItems(3).Text) > Val(col1.SubItems(3).Text) Then
            Return 1
        End If

        ' Reached only when all four columns tie.
        Return 0
    End Function

End Class

''' <summary>
''' Sorts numerically by column 4 only. Items without that column compare equal.
''' </summary>
Public Class AfferenceListViewComparerGlobal
    Implements System.Collections.IComparer

    ''' <summary>
    ''' Applies the fourth-column numeric rule above to the fifth column alone.
    ''' </summary>
    Public Overridable Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
        ' Index 4 is the fifth subitem, so items need at least five.
        Dim idx As Integer = 4
        Dim col As ListViewItem = DirectCast(x, ListViewItem)
        Dim col1 As ListViewItem = DirectCast(y, ListViewItem)

        If col.SubItems.Count <= idx Then Return 0
        If col1.SubItems.Count <= idx Then Return 0

        ' Blank or non-numeric text reads as 0 and sorts among zeros.
        If Val(col.SubItems(idx).Text) < Val(col1.SubItems(idx).Text) Then
            Return -1
        ElseIf Val(col.SubItems(idx).Text) > Val(col1.SubItems(idx).Text) Then
            Return 1
        End If

        Return 0
    End Function

End Class
