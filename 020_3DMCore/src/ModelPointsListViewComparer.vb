''' <summary>
''' Sorts list view items by the H value of the ModelPoint stored in each item's Tag, in ascending
''' order. Items whose H values are equal compare as 0, and their relative order is left to the
''' sort.
''' </summary>
Public Class ModelPointsListViewComparer
    Implements IComparer

    Public Overridable Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
        Dim item1 As ListViewItem = CType(x, ListViewItem)
        Dim item2 As ListViewItem = CType(y, ListViewItem)

        Dim piano1 As Single = (CType(item1.Tag, ModelPoint)).H
        Dim piano2 As Single = (CType(item2.Tag, ModelPoint)).H

        If piano1 < piano2 Then
            Return -1
        ElseIf piano1 > piano2 Then
            Return 1
        Else
            Return 0
        End If
    End Function
End Class
