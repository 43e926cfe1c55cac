Imports System.IO
Imports System.Globalization

''' <summary>
''' Writers of the two files the program makes: the tagged binary model file (.tdm and the other
''' binary files read back through BinRead) and the solver's text data file.
'''
''' Binary layout, as BinRead and the loaders read it back:
''' - a section starts with 255 and its one-byte code (BDataFileStartBlock); a section that
'''   carries a count adds 252 and the count as a 4-byte Integer;
''' - a record opens with 254 (BDataFileBracketAdd, checked by BFileCheckAdd) and closes with
'''   253 followed by 254 (BDataFileBracketClose), which is why the readers take one more code
'''   after 253;
''' - a field is its one-byte tag followed by its value (BinaryWrite): Integer and Boolean as
'''   4 bytes (a Boolean is 0 or 1), Single as 4 bytes (8 when BinRead.ReadDoubleFile is set),
'''   String as a 4-byte length and one byte per character, Byte as one byte, Color as the
'''   bytes A, R, G, B, Vector3F as three Singles, Vector2F as two, NumericList as its count and
'''   its Singles, arrays as the count and their items;
''' - 251 alone is an empty record (BDataFileVoidBlock).
'''
''' Text data file layout (DataFile*): a block is a blank line and its name in square brackets;
''' a command opens with its name and " {" on one line and closes with "}"; each value is one
''' line "    key = value", a list is written in round brackets, a file name in double quotes;
''' numbers use the invariant culture.
''' </summary>
Public Module FileUtilities

    Public Const BFILE_ELEMENTORIENTATION As Byte = 251
    Public Const BDATAFILE_VOID_BLOCK As Byte = 251
    Public Const BDATAFILE_COUNT As Byte = 252
    Public Const BDATAFILE_BRACKET_CLOSE As Byte = 253
    Public Const BDATAFILE_BRACKET_OPEN As Byte = 254
    Public Const BDATAFILE_START_BLOCK As Byte = 255

    Public Const BFILE_ENDBRACKET As Byte = BDATAFILE_BRACKET_CLOSE
    Public Const BFILE_EOD As Byte = BDATAFILE_BRACKET_CLOSE
    Public Const BINN_LIST_CLOSURE_CODE As Byte = BDATAFILE_BRACKET_CLOSE
    Public Const endOfDocument As Byte = BDATAFILE_BRACKET_CLOSE
    Public Const endOfClass As Byte = BFILE_ELEMENTORIENTATION

#Region "Binary file"

    ''' <summary>
    ''' Nothing when the file cannot be created.
    ''' </summary>
    Public Function BDataFileOpenWrite(ByVal FileName As String) As FileStream
        Try
            Return New FileStream(FileName, FileMode.Create, FileAccess.Write)
        Catch ex As Exception
            Logger.Log(ex, FileName, DebugLevel.WARNING, False)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Nothing when the file cannot be opened.
    ''' </summary>
    Public Function BDataFileOpenRead(ByVal FileName As String) As FileStream
        Try
            Return New FileStream(FileName, FileMode.Open, FileAccess.Read)
        Catch ex As Exception
            Logger.Log(ex, FileName, DebugLevel.WARNING, False)
            Return Nothing
        End Try
    End Function

    Public Sub BDataFileStartBlock(ByVal nfile As FileStream, ByVal code As Byte)
        nfile.WriteByte(BDATAFILE_START_BLOCK)
        nfile.WriteByte(code)
    End Sub

    Public Sub BDataFileStartBlock(ByVal nfile As FileStream, ByVal code As Byte, ByVal count As Integer)
        BDataFileStartBlock(nfile, code)
        nfile.WriteByte(BDATAFILE_COUNT)
        BinWrite.Put(nfile, count)
    End Sub

    Public Sub BDataFileBracketAdd(ByVal nfile As FileStream)
        nfile.WriteByte(BDATAFILE_BRACKET_OPEN)
    End Sub

    Public Sub BDataFileBracketClose(ByVal nfile As FileStream)
        nfile.WriteByte(BDATAFILE_BRACKET_CLOSE)
        nfile.WriteByte(BDATAFILE_BRACKET_OPEN)
    End Sub

    Public Sub BDataFileVoidBlock(ByVal nfile As FileStream)
        nfile.WriteByte(BDATAFILE_VOID_BLOCK)
    End Sub

    ''' <summary>
    ''' Reads the code that opens a record; any other code is error 200, as in the loaders.
    ''' </summary>
    Public Sub BFileCheckAdd(ByVal nfile As FileStream)
        If BinRead.GetCode(nfile) <> BDATAFILE_BRACKET_OPEN Then Error 200
    End Sub

    ''' <summary>
    ''' Reads the two codes that close a record.
    ''' </summary>
    Public Sub BFileCheckBrClose(ByVal nfile As FileStream)
        If BinRead.GetCode(nfile) <> BDATAFILE_BRACKET_CLOSE Then Error 200
        BinRead.GetCode(nfile)
    End Sub

    Public Sub BinaryWrite(ByVal nfile As FileStream, ByVal code As Byte, ByVal value As Integer)
        nfile.WriteByte(code)
        BinaryWrite(nfile, value)
    End Sub

    Public Sub BinaryWrite(ByVal nfile As FileStream, ByVal code As Byte, ByVal value As Single)
        nfile.WriteByte(code)
        BinaryWrite(nfile, value)
    End Sub

    Public Sub BinaryWrite(ByVal nfile As FileStream, ByVal code As Byte, ByVal value As Boolean)
        nfile.WriteByte(code)
        BinaryWrite(nfile, value)
    End Sub

    Public Sub BinaryWrite(ByVal nfile As FileStream, ByVal code As Byte, ByVal value As String)
        nfile.WriteByte(code)
        BinaryWrite(nfile, value)
    End Sub

    Public Sub BinaryWrite(ByVal nfile As FileStream, ByVal code As Byte, ByVal value As Byte)
        nfile.WriteByte(code)
        nfile.WriteByte(value)
    End Sub

    ''' <summary>
    ''' Written A, R, G, B: BinRead.GetColor passes the four bytes in read order to
    ''' Color.FromArgb(alpha, red, green, blue).
    ''' </summary>
    Public Sub BinaryWrite(ByVal nfile As FileStream, ByVal code As Byte, ByVal value As Color)
        nfile.WriteByte(code)
        nfile.WriteByte(value.A)
        nfile.WriteByte(value.R)
        nfile.WriteByte(value.G)
        nfile.WriteByte(value.B)
    End Sub

    Public Sub BinaryWrite(ByVal nfile As FileStream, ByVal code As Byte, ByVal value As Vector3F)
        nfile.WriteByte(code)
        BinaryWrite(nfile, value.x)
        BinaryWrite(nfile, value.y)
        BinaryWrite(nfile, value.z)
    End Sub

    Public Sub BinaryWrite(ByVal nfile As FileStream, ByVal code As Byte, ByVal value As Vector2F)
        nfile.WriteByte(code)
        BinaryWrite(nfile, value.x)
        BinaryWrite(nfile, value.y)
    End Sub

    Public Sub BinaryWrite(ByVal nfile As FileStream, ByVal code As Byte, ByVal value As NumericList)
        nfile.WriteByte(code)
        BinaryWrite(nfile, value.NumOfData)
        For i As Integer = 0 To value.NumOfData - 1
            BinaryWrite(nfile, value.Data(i))
        Next
    End Sub

    Public Sub BinaryWrite(ByVal nfile As FileStream, ByVal code As Byte, ByVal n As Integer, ByVal values() As Integer)
        nfile.WriteByte(code)
        BinaryWrite(nfile, n)
        For i As Integer = 0 To n - 1
            BinaryWrite(nfile, values(i))
        Next
    End Sub

    Public Sub BinaryWrite(ByVal nfile As FileStream, ByVal code As Byte, ByVal n As Integer, ByVal values() As Single)
        nfile.WriteByte(code)
        BinaryWrite(nfile, n)
        For i As Integer = 0 To n - 1
            BinaryWrite(nfile, values(i))
        Next
    End Sub

    Public Sub BinaryWrite(ByVal nfile As FileStream, ByVal code As Byte, ByVal n As Integer, ByVal values() As Boolean)
        nfile.WriteByte(code)
        BinaryWrite(nfile, n)
        For i As Integer = 0 To n - 1
            BinaryWrite(nfile, values(i))
        Next
    End Sub

    Public Sub BinaryWrite(ByVal nfile As FileStream, ByVal value As Integer)
        BinWrite.Put(nfile, value)
    End Sub

    Public Sub BinaryWrite(ByVal nfile As FileStream, ByVal value As Single)
        BinWrite.Put(nfile, value)
    End Sub

    Public Sub BinaryWrite(ByVal nfile As FileStream, ByVal value As Boolean)
        BinWrite.Put(nfile, If(value, 1, 0))
    End Sub

    ''' <summary>
    ''' Length first, as BinRead.GetString reads it; each character becomes the byte that Chr
    ''' turns back into it (a character with no such byte is written as "?").
    ''' </summary>
    Public Sub BinaryWrite(ByVal nfile As FileStream, ByVal value As String)
        If value Is Nothing Then value = ""
        BinWrite.Put(nfile, value.Length)
        For Each c As Char In value
            Dim b As Integer = Asc(c)
            If b < 0 OrElse b > 255 Then b = Asc("?"c)
            nfile.WriteByte(CByte(b))
        Next
    End Sub

#End Region

#Region "Text data file"

    ''' <summary>
    ''' Nothing when the file cannot be created.
    ''' </summary>
    Public Function DataFileOpenWrite(ByVal FileName As String) As StreamWriter
        Try
            Return New StreamWriter(FileName, False)
        Catch ex As Exception
            Logger.Log(ex, FileName, DebugLevel.WARNING, False)
            Return Nothing
        End Try
    End Function

    Public Sub DataFileClose(ByVal nfile As StreamWriter)
        nfile.Close()
    End Sub

    Public Sub DataFileStartBlock(ByVal nfile As StreamWriter, ByVal name As String)
        nfile.WriteLine()
        nfile.WriteLine("[" & name & "]")
    End Sub

    Public Sub DataFileBracketOpen(ByVal nfile As StreamWriter, ByVal name As String)
        nfile.WriteLine(name & " {")
    End Sub

    Public Sub DataFileBracketOpen(ByRef buffer As String, ByVal name As String)
        buffer &= name & " {" & Environment.NewLine
    End Sub

    Public Sub DataFileBracketClose(ByVal nfile As StreamWriter)
        nfile.WriteLine("}")
    End Sub

    Public Sub DataFileBracketClose(ByRef buffer As String)
        buffer &= "}" & Environment.NewLine
    End Sub

    ''' <summary>
    ''' IsList puts the value in round brackets ("Nu = (1.5,2.5)"), IsFile in double quotes.
    ''' </summary>
    Public Sub DataFileAssign(ByVal nfile As StreamWriter, ByVal name As String, ByVal value As Object, Optional ByVal IsList As Boolean = False, Optional ByVal IsFile As Boolean = False)
        nfile.WriteLine(AssignLine(name, value, IsList, IsFile))
    End Sub

    Public Sub DataFileAssign(ByRef buffer As String, ByVal name As String, ByVal value As Object, Optional ByVal IsList As Boolean = False, Optional ByVal IsFile As Boolean = False)
        buffer &= AssignLine(name, value, IsList, IsFile) & Environment.NewLine
    End Sub

    Private Function AssignLine(ByVal name As String, ByVal value As Object, ByVal IsList As Boolean, ByVal IsFile As Boolean) As String
        Dim s As String = Trim(Convert.ToString(value, CultureInfo.InvariantCulture))
        If IsList Then s = "(" & s & ")"
        If IsFile Then s = Chr(34) & s & Chr(34)
        Return "    " & name & " = " & s
    End Function

    Public Sub PrintLine(ByVal nfile As StreamWriter)
        nfile.WriteLine()
    End Sub

    Public Sub PrintLine(ByVal nfile As StreamWriter, ByVal s As String)
        nfile.WriteLine(s)
    End Sub

    Public Sub PrintLine(ByVal nfile As StreamWriter, ByVal value As Integer)
        nfile.WriteLine(value.ToString(CultureInfo.InvariantCulture))
    End Sub

    ''' <summary>
    ''' The Visual Basic file-number forms, which these names would otherwise hide.
    ''' </summary>
    Public Sub PrintLine(ByVal fileNumber As Integer, ByVal ParamArray output() As Object)
        Microsoft.VisualBasic.FileSystem.PrintLine(fileNumber, output)
    End Sub

    Public Sub Print(ByVal fileNumber As Integer, ByVal ParamArray output() As Object)
        Microsoft.VisualBasic.FileSystem.Print(fileNumber, output)
    End Sub

    ''' <summary>
    ''' Writes the text as it is, with no line end of its own.
    ''' </summary>
    Public Sub Print(ByVal nfile As StreamWriter, ByVal s As String)
        nfile.Write(s)
    End Sub

#End Region

End Module
