Imports Xunit
Imports Res3dm

Public Class GBoxTests
    ' A properties box as ShowProps fills it: a group with two rows and a small note, then a second
    ' group. Items go to the last group added.
    Private Shared Function Filled(ByRef first As GBoxGroup, height As Integer) As GBox
        Dim box As New GBox With {.Size = New Size(238, height)}
        first = box.AddGroup("Maschio", "")
        box.AddItem("Id", "12")
        box.AddItem("Spessore", "30 cm")
        box.AddItem("nota", "", True)
        box.AddGroup("Materiale", "")
        box.AddItem("E", "1500")
        box.EditingCompleted()
        Return box
    End Function

    <Fact>
    Public Sub GroupsMeasureTheirRowsOpenAndOnlyTheTitleClosed()
        Dim first As GBoxGroup = Nothing
        Dim box = Filled(first, 225)
        Assert.Equal("Materiale", box.GetLastGroup().Title)
        Assert.Equal(3, first.Items.Count)
        Using bmp As New Bitmap(238, 225), gr = Graphics.FromImage(bmp)
            box.CompressAll()
            ' Closed: one title row (BetweenMargin + ItemH) plus the gap to the next group.
            Assert.Equal(4 + 8 + 26 + 8, first.Draw(gr, 4, True))
            box.expandAll()
            ' Open: the title margin, every row (two of ItemH, one of SmallItemH), the gap.
            Assert.Equal(4 + 24 + 26 + 26 + 15 + 8, first.Draw(gr, 4, True))
        End Using
    End Sub

    <Fact>
    Public Sub WheelScrollsTallContentButStopsAtTheTopAndAtTheEnd()
        Dim first As GBoxGroup = Nothing
        Dim box = Filled(first, 100)
        Using f As New Form
            f.Controls.Add(box)
            f.Show()
            box.expandAll()
            Wheel(box, 1)
            Assert.Equal(4, first.ymin)
            Wheel(box, -1)
            Assert.Equal(4 - 40, first.ymin)
            For i = 1 To 5
                Wheel(box, -1)
            Next
            ' The last group's bottom never rises above the bottom of the box.
            Assert.InRange(box.GetLastGroup().ymax, 100, 110)
        End Using
    End Sub

    ' The groups learn where they stand when the box paints.
    Private Shared Sub Wheel(box As GBox, delta As Integer)
        Application.DoEvents()
        box.ScrollMouseWheel(delta)
        Application.DoEvents()
    End Sub

    ' A point on the model settings' map of Italy picks the nearest region; once the close button
    ' has disposed the map, a point handed to it later does nothing.
    <Fact>
    Public Sub AClosedRegionMapIgnoresALaterPoint()
        Using f As New Form, cb As New ComboBox
            cb.Items.AddRange(Enumerable.Range(1, 20).Cast(Of Object).ToArray())
            cb.SelectedIndex = 0
            Dim map As New RegionSelector(cb)
            f.Controls.AddRange({cb, map})
            f.Show()
            Dim Friends = Function(name As String) map.GetType().GetProperty(name, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(map)
            Dim p As Point = map.PointToClient(CType(Friends("PictureBox1"), PictureBox).PointToScreen(map.PointsList(14)))
            map.ProcessPoint(p)
            Assert.Equal(14, cb.SelectedIndex)
            CType(Friends("ToolStripButton1"), ToolStripButton).PerformClick()
            map.ProcessPoint(p)
            Assert.True(map.IsDisposed)
        End Using
    End Sub

End Class
