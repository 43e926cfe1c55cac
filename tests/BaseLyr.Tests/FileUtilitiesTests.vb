Imports System.IO
Imports Xunit
Imports BaseLyr

Public Class FileUtilitiesTests

    ' A model file as ModelSerializer writes it: leading section with one record of tagged fields,
    ' a counted section with one record, then the closing section 12. It is read back the way
    ' ModelSerializer.inSerialize and the element loaders read it.
    <Fact>
    Public Sub TdmSectionsAndRecordsReadBackThroughBinRead()
        Dim fn As String = Path.GetTempFileName()
        Dim nl As New NumericList(2, False)
        nl.Add(1.5F) : nl.Add(-2)
        Using f As FileStream = FileUtilities.BDataFileOpenWrite(fn)
            FileUtilities.BDataFileStartBlock(f, 11)
            FileUtilities.BDataFileBracketAdd(f)
            FileUtilities.BinaryWrite(f, CByte(1), "Casa 2")
            FileUtilities.BinaryWrite(f, CByte(26), 0.25F)
            FileUtilities.BinaryWrite(f, CByte(64), True)
            FileUtilities.BinaryWrite(f, CByte(4), Color.FromArgb(10, 20, 30, 40))
            FileUtilities.BinaryWrite(f, CByte(5), New Vector3F(1, 2, 3))
            FileUtilities.BinaryWrite(f, CByte(6), nl)
            FileUtilities.BinaryWrite(f, CByte(28), 2, New Integer() {7, 9})
            FileUtilities.BDataFileBracketClose(f)
            FileUtilities.BDataFileStartBlock(f, 94, 1)
            FileUtilities.BDataFileBracketAdd(f)
            FileUtilities.BinaryWrite(f, CByte(3), 42)
            FileUtilities.BDataFileBracketClose(f)
            FileUtilities.BDataFileStartBlock(f, 12)
        End Using
        Try
            Using f As FileStream = FileUtilities.BDataFileOpenRead(fn)
                Assert.Equal(255, BinRead.GetCode(f))
                Assert.Equal(11, BinRead.GetCode(f))
                FileUtilities.BFileCheckAdd(f)
                Assert.Equal(1, BinRead.GetCode(f)) : Assert.Equal("Casa 2", BinRead.GetString(f))
                Assert.Equal(26, BinRead.GetCode(f)) : Assert.Equal(0.25F, BinRead.GetSingle(f))
                Assert.Equal(64, BinRead.GetCode(f)) : Assert.True(BinRead.GetBoolean(f))
                Assert.Equal(4, BinRead.GetCode(f)) : Assert.Equal(Color.FromArgb(10, 20, 30, 40), BinRead.GetColor(f))
                Assert.Equal(5, BinRead.GetCode(f)) : Assert.Equal(3.0F, BinRead.GetVector3F(f).z)
                Assert.Equal(6, BinRead.GetCode(f)) : Assert.Equal(-2.0F, BinRead.GetNumericList(f).Data(1))
                Dim arr(1) As Integer
                Assert.Equal(28, BinRead.GetCode(f)) : Assert.Equal(2, BinRead.GetIntArray(f, arr)) : Assert.Equal(9, arr(1))
                Assert.Equal(FileUtilities.BFILE_ENDBRACKET, BinRead.GetCode(f))
                BinRead.GetCode(f)                                   ' the code after 253, as the loaders skip it
                Assert.Equal(255, BinRead.GetCode(f))
                Assert.Equal(94, BinRead.GetCode(f))
                Assert.Equal(252, BinRead.GetCode(f))
                Assert.Equal(1, BinRead.GetInteger(f))
                FileUtilities.BFileCheckAdd(f)
                Assert.Equal(3, BinRead.GetCode(f)) : Assert.Equal(42, BinRead.GetInteger(f))
                FileUtilities.BFileCheckBrClose(f)
                Assert.Equal(255, BinRead.GetCode(f))
                Assert.Equal(12, BinRead.GetCode(f))
                Assert.Equal(f.Length, f.Position)
            End Using
        Finally
            File.Delete(fn)
        End Try
    End Sub

    ' A record that does not open with the bracket code fails the load with error 200.
    <Fact>
    Public Sub RecordWithoutOpeningBracketIsError200()
        Dim fn As String = Path.GetTempFileName()
        File.WriteAllBytes(fn, New Byte() {1, 0, 0, 0, 0})
        Try
            Using f As FileStream = FileUtilities.BDataFileOpenRead(fn)
                Dim ex = Assert.ThrowsAny(Of Exception)(Sub() FileUtilities.BFileCheckAdd(f))
                Assert.Equal(200, Microsoft.VisualBasic.Information.Err().Number)
            End Using
        Finally
            File.Delete(fn)
        End Try
    End Sub

    ' The solver data file: a block, a command with its values, a list and a file name.
    <Fact>
    Public Sub SolverDataFileLines()
        Dim fn As String = Path.GetTempFileName()
        Using w As StreamWriter = FileUtilities.DataFileOpenWrite(fn)
            FileUtilities.DataFileStartBlock(w, "FrameSections")
            FileUtilities.DataFileBracketOpen(w, "Add")
            FileUtilities.DataFileAssign(w, "EA", 2700.5F)
            FileUtilities.DataFileAssign(w, "Nu", "1.5,-2", True)
            FileUtilities.DataFileAssign(w, "file", "acc 1.txt", False, True)
            FileUtilities.DataFileBracketClose(w)
            FileUtilities.DataFileClose(w)
        End Using
        Try
            Assert.Equal(New String() {"", "[FrameSections]", "Add {", "    EA = 2700.5", "    Nu = (1.5,-2)", "    file = ""acc 1.txt""", "}"},
                         File.ReadAllLines(fn))
        Finally
            File.Delete(fn)
        End Try
    End Sub

End Class
