Imports System.IO
Imports BaseLyr
Imports dxi

Public Class CameraFileTests
    Private Function NewCamera() As Camera
        Return New Camera(New Control, New Timer, New CameraSettings, False)
    End Function

    <Fact>
    Public Sub SavedViewLoadsBackIntoAnotherCamera()
        Dim path As String = IO.Path.GetTempFileName()
        Dim a As Camera = NewCamera()
        a.SetName("Front") : a.Description = "front view" : a.FPS = 2 : a.MCDuration = 3
        a.Set3D() : a.Position.Assign(10, 20, 30) : a.CoordinateW = 0.5
        a.IncludeInReport = True : a.ZoomFactor = 4
        Using f As New FileStream(path, FileMode.Create)
            a.Serialize(f)
        End Using

        Dim b As Camera = NewCamera()
        b.ZoomFactor = 7
        Using f As New FileStream(path, FileMode.Open)
            b.inSerialize(f)
        End Using
        File.Delete(path)
        Assert.Equal("Front", b.Name)
        Assert.Equal("front view", b.Description)
        Assert.Equal(2.0F, b.FPS)
        Assert.Equal(3.0F, b.MCDuration)
        Assert.Equal(New Single() {10, 20, 30}, New Single() {b.Position.x, b.Position.y, b.Position.z})
        Assert.Equal(New Single() {-1, 1, -1}, New Single() {b.ViewDir.x, b.ViewDir.y, b.ViewDir.z})
        Assert.Equal(New Single() {-0.5, 0.5, 1}, New Single() {b.UpVector.x, b.UpVector.y, b.UpVector.z})
        Assert.Equal(0.5F, b.CoordinateW)
        Assert.True(b.IncludeInReport)
        Assert.False(b.IncludeInAnimatedSequence)
        ' The zoom is not part of a saved view.
        Assert.Equal(7.0F, b.ZoomFactor)
    End Sub

    <Fact>
    Public Sub UnknownTagInAViewIsAnError()
        Dim path As String = IO.Path.GetTempFileName()
        Using f As New FileStream(path, FileMode.Create)
            FileUtilities.BDataFileBracketAdd(f)
            FileUtilities.BinaryWrite(f, CByte(99), 1.0F)
            FileUtilities.BDataFileBracketClose(f)
        End Using
        Using f As New FileStream(path, FileMode.Open)
            Assert.ThrowsAny(Of Exception)(Sub() NewCamera().inSerialize(f))
        End Using
        File.Delete(path)
    End Sub
End Class
