Imports System.Windows.Forms
Imports Xunit
Imports _3DMCore

Public Class ControlPointAndFrameIdTests

    ' A pushover set takes its control points lowest first (PushSet: Reset, then GetMinimumH once
    ' per point). Levels 300.4 and 300.2 cm, the higher one first in the list, come out as 300.2,
    ' then 300.4.
    <Fact>
    Public Sub ControlPointsComeOutLowestFirst()
        Dim pts As New ModelPointCollection
        Dim upper As New ModelPoint(300.4F, 1)
        Dim lower As New ModelPoint(300.2F, 1)
        pts.Add(upper)
        pts.Add(lower)
        pts.Reset()
        Assert.Same(lower, pts.GetMinimumH())
        Assert.Same(upper, pts.GetMinimumH())
    End Sub

    ' A model with a frame of id 100 in wall 1 (a foundation beam, say): after the mesher rebuilds
    ' the id lists (ModelNumberer.UpdateIdLists), the next frame id is a free one, not 100 again.
    <Fact>
    Public Sub NewFrameIdIsNotOneAFrameOfAnotherWallHolds()
        Using f As New Form
            Dim m As Model = NewModel(f)
            m.DefaultModel()
            Dim w As Wall = m.Elements.AddWall(1, False)
            w.CreateReferenceSystem(0, 0, 0, 1, 0, 0, 0, 0, 1)
            Dim fr As Frame = w.AddFrame()
            fr.Id = 100
            ModelNumberer.UpdateIdLists(m, False)
            Assert.NotEqual(100, m.Numberer.GenerateNextFrameId())
        End Using
    End Sub

End Class
