Imports System.IO
Imports Xunit

Public Class RelocTests

    ' A temporary program folder with an "@reloc" staging folder, as an update leaves it.
    <Fact>
    Public Sub RelocFilesPlacesUpdatesAndRemovesStagingFolder()
        Dim root As String = Path.Combine(Path.GetTempPath(), "3dminit_" & Guid.NewGuid().ToString("N"))
        Dim reloc As String = Path.Combine(root, "@reloc")
        Directory.CreateDirectory(Path.Combine(root, "res"))
        Directory.CreateDirectory(reloc)
        File.WriteAllText(Path.Combine(root, "res", "a.dat"), "old")
        File.WriteAllText(Path.Combine(reloc, "a.dat@res@.3dmupdate"), "new")   ' into the sub folder res
        File.WriteAllText(Path.Combine(reloc, "b.dll@@.3dmupdate"), "top")      ' into the program folder
        File.WriteAllText(Path.Combine(reloc, "c.dll@@.3dmtemp"), "skip")       ' not an update: dropped
        Try
            Using f As New _3DMInit.InitMain()
                f.ApplicationDataFolder = root
                f.RelocFiles()
            End Using
            Assert.Equal("new", File.ReadAllText(Path.Combine(root, "res", "a.dat")))
            Assert.Equal("top", File.ReadAllText(Path.Combine(root, "b.dll")))
            Assert.False(File.Exists(Path.Combine(root, "c.dll")))
            Assert.False(Directory.Exists(reloc))
        Finally
            Directory.Delete(root, True)
        End Try
    End Sub

End Class
