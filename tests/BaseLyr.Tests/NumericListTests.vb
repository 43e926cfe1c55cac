Imports Xunit
Imports BaseLyr

Public Class NumericListTests

    ' A list made for n steps keeps its n slots; Add fills them from NextEntry (moved by SetPos)
    ' and grows the list past the last one.
    <Fact>
    Public Sub AddFillsSlotsFromNextEntryAndGrows()
        Dim l As New NumericList(3, False)
        l.Add(5) : l.Add(6)
        Assert.Equal(3, l.NumOfData)
        l.SetPos(1)
        l.Add(7) : l.Add(8) : l.Add(9)
        Assert.Equal(4, l.NumOfData)
        Assert.Equal(New Single() {5, 7, 8, 9}, Enumerable.Take(l.Data, 4).ToArray())
    End Sub

    ' Values past the valid range are left out of the valid maximum and marked as an invalid range.
    <Fact>
    Public Sub RestrictedValidityLimitsValidMax()
        Dim l As New NumericList(0, False)
        For Each v As Single In New Single() {1, 4, 2, 9}
            l.Add(v)
        Next
        l.RestrictValidityUntil(2)
        Assert.Equal(2, l.GetLastValid)
        Assert.True(l.HasInvalidRange)
        Assert.Equal(4.0F, l.ComputeValidMax)
        l.SetAllValid()
        Assert.Equal(9.0F, l.ComputeValidMax)
    End Sub

End Class
