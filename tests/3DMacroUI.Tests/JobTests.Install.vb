Imports Xunit

Partial Public Class JobTests

    <Fact>
    Public Sub ThreeDMInitRegistersTheProgramForEveryFileTypeItChecks()
        Dim f As Facts = Run("FileTypes")
        Assert.StartsWith("""" & IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "3DMacro.exe"" "), f("open").Replace("\", "/"))
        Assert.Equal("", f("failing"))
    End Sub

End Class
