' Writes report text through one module-wide StreamWriter and builds text in caller-held string
' buffers. Every swPrint call first goes through SetTextFile, which resolves the requested name to
' a full path (with a _N suffix when IndFileCurrent is above zero) and decides whether to keep the
' open writer, reopen it appending, or start the file afresh; GetNewStreamWriter then opens it
' with an encoding chosen by extension. Because nfile and nfileNameCurrent are shared, one file is
' open at a time, and naming another file closes the previous one. The sPrint helpers and
' HTMLStylesTabulati append to a string instead, while HTMLStyles writes CSS style blocks straight
' to the file.
Imports System.IO
Imports System.Text
Imports lang3dm

Public Module TextFile

    ''' <summary>
    ''' The single writer the module holds; every swPrint call writes through it, and SetTextFile
    ''' treats it as closed when its BaseStream is Nothing.
    ''' </summary>
    Dim nfile As StreamWriter
    ''' <summary>
    ''' Name of the file nfile was last opened for, set by GetNewStreamWriter; SetTextFile compares
    ''' each resolved request with it and falls back to it when given an empty or missing name.
    ''' </summary>
    Dim nfileNameCurrent As String = ""

    ''' <summary>
    ''' When IndFileCurrent differs from IndFilePrevious, the next write to the same file closes it,
    ''' reopens it truncated and syncs the two; a positive IndFileCurrent also makes GetNewFileName
    ''' add a _N suffix. Both go back to 0 whenever a different file is opened.
    ''' </summary>
    Dim IndFileCurrent As Integer = 0
    Dim IndFilePrevious As Integer = 0
    Public MaxSize As Integer = 100000000

    ''' <summary>
    ''' Returns the full path of nfileName, with _IndFileCurrent inserted before the extension when
    ''' the index is positive, by replacing the file-name part of the path. For example rep.txt in
    ''' folder out with index 2 becomes out\rep_2.txt as a full path; with index 0 it is just the
    ''' full path of out\rep.txt.
    ''' </summary>
    Private Function GetNewFileName(ByVal nfileName As String) As String
        Dim nfileNameNew As String
        Dim nfileNamePath As String
        nfileNamePath = System.IO.Path.GetFullPath(nfileName)
        If IndFileCurrent > 0 Then
            Dim Extension1 As String = System.IO.Path.GetExtension(nfileName)
            Dim nfileName1 As String = System.IO.Path.GetFileNameWithoutExtension(nfileName)
            Dim nfileNameDir As String = System.IO.Path.GetFileName(nfileName)
            nfileNameNew = nfileNamePath.Replace(nfileNameDir, nfileName1 + "_" + IndFileCurrent.ToString + Extension1)
        Else
            nfileNameNew = nfileNamePath
        End If
        Return nfileNameNew
    End Function

    ''' <summary>
    ''' Records the requested name as current, resolves it again through GetNewFileName and opens a
    ''' new writer that appends or overwrites as asked. The extension test is case-sensitive, so
    ''' only a lowercase .rtf gets ISO-8859-1; every other name, including .RTF, uses Windows code
    ''' page 1252.
    ''' </summary>
    Private Sub GetNewStreamWriter(ByVal nfileName As String, ByVal append As Boolean)
        Dim enc As Encoding
        nfileNameCurrent = nfileName
        nfileName = GetNewFileName(nfileName)
        If System.IO.Path.GetExtension(nfileName).Equals(".rtf") Then
            enc = Encoding.GetEncoding("iso-8859-1")
            nfile = New StreamWriter(nfileName, append, enc)
        Else
            enc = Encoding.GetEncoding(1252)
            nfile = New StreamWriter(nfileName, append, enc)
        End If
    End Sub

    ''' <summary>
    ''' Flushes and closes the shared writer; any failure, including there being no writer at all,
    ''' is logged with the current file name at CRITICAL level instead of being thrown, so the
    ''' caller carries on.
    ''' </summary>
    Public Sub CloseFile()
        Try
            nfile.Flush()
            nfile.Close()
        Catch ex As Exception
            Logger.Log(ex, "nfileNameCurrent = " + nfileNameCurrent, DebugLevel.CRITICAL, True)
        End Try
    End Sub

    ''' <summary>
    ''' Decides how the shared writer must be opened before a write. Example: a first swPrintLine on
    ''' rep.txt resolves to a full path that differs from the empty current name and the file does
    ''' not exist, so it is created with append False. A second call on the same name finds the same
    ''' path, an existing file, equal indices and an open writer, so with append True the writer is
    ''' reused and lines accumulate; with append False it is closed and reopened, emptying the file.
    ''' </summary>
    Private Sub SetTextFile(ByVal nfileName As String, ByVal append As Boolean)
        ' An empty or missing name means keep writing to the current file.
        If IsNothing(nfileName) OrElse nfileName = "" Then
            nfileName = nfileNameCurrent
        End If
        Dim Extension As String = System.IO.Path.GetExtension(nfileName)
        nfileName = GetNewFileName(nfileName)

        ' A different resolved path, or a current file that no longer exists on disk, leads to a
        ' fresh open; otherwise the current writer is kept or reopened below.
        If Not nfileName.Equals(nfileNameCurrent) Or Not IO.File.Exists(nfileName) Then
            ' Closes the previous writer only when one exists and is still open, because flushing
            ' a closed writer would throw inside CloseFile and only be logged.
            If Not nfile Is Nothing AndAlso Not nfile.BaseStream Is Nothing Then CloseFile()
            ' A newly opened file starts its part numbering over.
            IndFileCurrent = 0
            IndFilePrevious = 0
            ' Only .$ files honour the caller's append flag here; other files are appended to when
            ' they already exist and created otherwise, so append False never empties an existing
            ' file on this path.
            If Extension = ".$" Then 'si attribuisce l'estensione .$ ai file della tabathafile
                GetNewStreamWriter(nfileName, append)
            ElseIf IO.File.Exists(nfileName) Then
                GetNewStreamWriter(nfileName, True)
            Else 'primo accesso al file
                GetNewStreamWriter(nfileName, False)
            End If
        Else
            'i miei accessi al file al primo accesso viene resettato al secondo no
            If System.IO.File.Exists(nfileName) Then
                ' The part index changed since the last open: start the file over empty and mark
                ' the index as handled.
                If IndFileCurrent <> IndFilePrevious Then
                    CloseFile()
                    IndFilePrevious = IndFileCurrent
                    GetNewStreamWriter(nfileName, False)
                ElseIf nfile.BaseStream Is Nothing Then
                    GetNewStreamWriter(nfileName, append)
                Else
                    ' Same file with an open writer: appending writes keep using it, while a
                    ' non-append write closes it and recreates the file empty before writing.
                    If Not append Then
                        CloseFile()
                        GetNewStreamWriter(nfileName, append)
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Writes line plus a line terminator once SetTextFile has prepared the shared writer; append
    ''' defaults to True, so consecutive calls add to the same file. Text stays buffered in the
    ''' writer until CloseFile or a reopen flushes it.
    ''' </summary>
    Public Sub swPrintLine(ByVal nfileName As String, ByVal line As String, Optional append As Boolean = True)
        SetTextFile(nfileName, append)
        nfile.WriteLine(line)
    End Sub
    ''' <summary>
    ''' i1 and i2 go to TextWriter.WriteLine with index and count, so i2 is a number of characters,
    ''' not an end index; if either is negative, as with the default -1, the whole array is written.
    ''' </summary>
    Public Sub swPrintLineChar(ByVal nfileName As String, ByVal line() As Char, Optional ByVal i1 As Integer = -1, Optional ByVal i2 As Integer = -1, Optional append As Boolean = True)
        SetTextFile(nfileName, append)
        If i1 >= 0 AndAlso i2 >= 0 Then
            nfile.WriteLine(line, i1, i2)
        Else
            nfile.WriteLine(line)
        End If

    End Sub
    ''' <summary>
    ''' Same as swPrintLine but without a line terminator, so the next write continues on the same
    ''' line.
    ''' </summary>
    Public Sub swPrint(ByVal nfileName As String, ByVal line As String, Optional append As Boolean = True)
        SetTextFile(nfileName, append)
        nfile.Write(line)
    End Sub

    ''' <summary>
    ''' Plain concatenation onto the caller's buffer; no line break is added, so consecutive calls
    ''' run together.
    ''' </summary>
    Public Sub sPrintLine(ByRef buffer As String, ByVal string_to_add As String)
        buffer += string_to_add
    End Sub

    ''' <summary>
    ''' Appends only when rtf is True; with False the buffer is left unchanged.
    ''' </summary>
    Public Sub sPrintLineRtf(ByRef buffer As String, ByVal string_to_add As String, ByVal rtf As Boolean)
        If rtf Then
            buffer += string_to_add
        End If
    End Sub

    ''' <summary>
    ''' Appends five paragraph classes and the TableStyle table, header and cell rules to buffer,
    ''' each wrapped in its own style element. Because sPrintLine adds no separators, the whole
    ''' block lands in buffer as one unbroken string.
    ''' </summary>
    Public Sub HTMLStylesTabulati(ByRef buffer As String)

        sPrintLine(buffer, "<style type=" + Chr(34) + "text/css" + Chr(34) + ">")
        sPrintLine(buffer, "p.NormalStyle {")
        sPrintLine(buffer, "font-family: " + Chr(34) + "times new roman" + Chr(34) + ";")
        sPrintLine(buffer, "font-weight: normal;")
        sPrintLine(buffer, "font-size: small;")
        sPrintLine(buffer, "text-align: justify;")
        sPrintLine(buffer, "line-height: 1pt;")
        sPrintLine(buffer, "}")
        sPrintLine(buffer, "</style>")

        sPrintLine(buffer, "<style type=" + Chr(34) + "text/css" + Chr(34) + ">")
        sPrintLine(buffer, "p.TitleTabStyle {")
        sPrintLine(buffer, "font-family: " + Chr(34) + "times new roman" + Chr(34) + ";")
        sPrintLine(buffer, "font-weight: bold;")
        sPrintLine(buffer, "font-size: 11pt;")
        sPrintLine(buffer, "text-align: justify;")
        sPrintLine(buffer, "line-height: 1pt;")
        sPrintLine(buffer, "}")
        sPrintLine(buffer, "</style>")

        sPrintLine(buffer, "<style type=" + Chr(34) + "text/css" + Chr(34) + ">")
        sPrintLine(buffer, "p.TitleStyle {")
        sPrintLine(buffer, "font-family: " + Chr(34) + "times new roman" + Chr(34) + ";")
        sPrintLine(buffer, "font-weight: bold;")
        sPrintLine(buffer, "font-size: medium;")
        sPrintLine(buffer, "text-align: center;")
        sPrintLine(buffer, "}")
        sPrintLine(buffer, "</style>")

        sPrintLine(buffer, "<style type=" + Chr(34) + "text/css" + Chr(34) + ">")
        sPrintLine(buffer, "p.TitleStyleMax {")
        sPrintLine(buffer, "font-family: " + Chr(34) + "times new roman" + Chr(34) + ";")
        sPrintLine(buffer, "font-weight: bold;")
        sPrintLine(buffer, "font-size: 20pt;")
        sPrintLine(buffer, "text-align: center;")
        sPrintLine(buffer, "}")
        sPrintLine(buffer, "</style>")

        sPrintLine(buffer, "<style type=" + Chr(34) + "text/css" + Chr(34) + ">")
        sPrintLine(buffer, "p.TitleSxStyle {")
        sPrintLine(buffer, "font-family: " + Chr(34) + "times new roman" + Chr(34) + ";")
        sPrintLine(buffer, "font-weight: bold;")
        sPrintLine(buffer, "font-size: medium;")
        sPrintLine(buffer, "text-align: left;")
        sPrintLine(buffer, "}")
        sPrintLine(buffer, "</style>")

        ' Header cells get LightGray and data cells White. Str puts a leading space before
        ' non-negative numbers, so Trim is needed: LightGray's red value 211 comes back from Str
        ' with a leading space and is trimmed to 211, giving rgb(211, 211, 211).
        Dim Color1 As Color = System.Drawing.Color.LightGray
        Dim Color2 As Color = System.Drawing.Color.White
        Dim Color1String = "rgb(" + Trim(Str(Color1.R)) + ", " + Trim(Str(Color1.G)) + ", " + Trim(Str(Color1.B)) + ")"
        Dim Color2String = "rgb(" + Trim(Str(Color2.R)) + ", " + Trim(Str(Color2.G)) + ", " + Trim(Str(Color2.B)) + ")"
        sPrintLine(buffer, "<style type=" + Chr(34) + "text/css" + Chr(34) + ">")
        sPrintLine(buffer, "table.TableStyle {")
        sPrintLine(buffer, "border-width: 1px 1px 1px 1px;")
        sPrintLine(buffer, "border-spacing: 1px;")
        sPrintLine(buffer, "border-style: solid solid solid solid;")
        sPrintLine(buffer, "border-color: black black black black;")
        sPrintLine(buffer, "border-collapse: collapse;")
        sPrintLine(buffer, "background-color: white;")
        sPrintLine(buffer, "}")
        sPrintLine(buffer, "table.TableStyle th {")
        sPrintLine(buffer, "border-width: 1px 1px 1px 1px;")
        sPrintLine(buffer, "padding: 1px 1px 1px 1px;")
        sPrintLine(buffer, "border-style: inset inset inset inset;")
        sPrintLine(buffer, "border-color: gray gray gray gray;")
        sPrintLine(buffer, "background-color: " + Color1String + ";")
        sPrintLine(buffer, "-moz-border-radius: 0px 0px 0px 0px;")
        sPrintLine(buffer, "font-family: " + Chr(34) + "courier new" + Chr(34) + ";")
        sPrintLine(buffer, "font-weight: bold;")
        sPrintLine(buffer, "font-size: xx-small;")
        sPrintLine(buffer, "}")
        sPrintLine(buffer, "table.TableStyle td {")
        sPrintLine(buffer, "border-width: 1px 1px 1px 1px;")
        sPrintLine(buffer, "padding: 1px 1px 1px 1px;")
        sPrintLine(buffer, "border-style: inset inset inset inset;")
        sPrintLine(buffer, "border-color: gray gray gray gray;")
        sPrintLine(buffer, "background-color: " + Color2String + ";")
        sPrintLine(buffer, "-moz-border-radius: 0px 0px 0px 0px;")
        sPrintLine(buffer, "font-family: " + Chr(34) + "courier new" + Chr(34) + ";")
        sPrintLine(buffer, "font-weight: normal;")
        sPrintLine(buffer, "font-size: xx-small;")
        sPrintLine(buffer, "line-height: 5pt;")
        sPrintLine(buffer, "}")
        sPrintLine(buffer, "</style>")

    End Sub

    ''' <summary>
    ''' Writes the style definitions line by line to nfileName through swPrintLine, so each line
    ''' passes through SetTextFile with append True and lands after whatever the file already holds.
    ''' Besides the classes written by HTMLStylesTabulati it adds NormalStyleC, zero margins and a
    ''' Normale rule. Several lines, and the start of each style opening line, come from
    ''' Language.GetFromDictionary, so their text depends on the loaded dictionary.
    ''' </summary>
    Public Sub HTMLStyles(ByVal nfileName As String)

        swPrintLine(nfileName, Language.GetFromDictionary("TextFile", "TextFile_Msg035") + Chr(34) + "text/css" + Chr(34) + ">")
        swPrintLine(nfileName, "p.NormalStyle {")
        swPrintLine(nfileName, "font-family: " + Chr(34) + "times new roman" + Chr(34) + ";")
        swPrintLine(nfileName, "font-weight: normal;")
        swPrintLine(nfileName, "font-size: small;")
        swPrintLine(nfileName, "text-align: justify;")
        swPrintLine(nfileName, "margin-top: 0pt;")
        swPrintLine(nfileName, "margin-bottom: 0pt;")
        swPrintLine(nfileName, "line-height: single;")
        swPrintLine(nfileName, "}")
        swPrintLine(nfileName, Language.GetFromDictionary("TextFile", "TextFile_Msg039"))

        swPrintLine(nfileName, Language.GetFromDictionary("TextFile", "TextFile_Msg035") + Chr(34) + "text/css" + Chr(34) + ">")
        swPrintLine(nfileName, "p.NormalStyleC {")
        swPrintLine(nfileName, "font-family: " + Chr(34) + "times new roman" + Chr(34) + ";")
        swPrintLine(nfileName, "font-weight: normal;")
        swPrintLine(nfileName, "font-size: small;")
        swPrintLine(nfileName, "text-align: center;")
        swPrintLine(nfileName, "margin-top: 0pt;")
        swPrintLine(nfileName, "margin-bottom: 0pt;")
        swPrintLine(nfileName, "line-height: single;")
        swPrintLine(nfileName, "}")
        swPrintLine(nfileName, Language.GetFromDictionary("TextFile", "TextFile_Msg039"))

        swPrintLine(nfileName, Language.GetFromDictionary("TextFile", "TextFile_Msg040") + Chr(34) + "text/css" + Chr(34) + ">")
        swPrintLine(nfileName, "p.TitleTabStyle {")
        swPrintLine(nfileName, "font-family: " + Chr(34) + "times new roman" + Chr(34) + ";")
        swPrintLine(nfileName, "font-weight: bold;")
        swPrintLine(nfileName, "font-size: 11pt;")
        swPrintLine(nfileName, Language.GetFromDictionary("TextFile", "TextFile_Msg041"))
        swPrintLine(nfileName, "line-height: 1pt;")
        swPrintLine(nfileName, "margin-bottom: 7pt;")
        swPrintLine(nfileName, "}")
        swPrintLine(nfileName, Language.GetFromDictionary("TextFile", "TextFile_Msg042"))

        swPrintLine(nfileName, Language.GetFromDictionary("TextFile", "TextFile_Msg043") + Chr(34) + "text/css" + Chr(34) + ">")
        swPrintLine(nfileName, "p.TitleStyle {")
        swPrintLine(nfileName, "font-family: " + Chr(34) + "times new roman" + Chr(34) + ";")
        swPrintLine(nfileName, "font-weight: bold;")
        swPrintLine(nfileName, Language.GetFromDictionary("TextFile", "TextFile_Msg044"))
        swPrintLine(nfileName, "text-align: center;")
        swPrintLine(nfileName, "}")
        swPrintLine(nfileName, Language.GetFromDictionary("TextFile", "TextFile_Msg045"))

        swPrintLine(nfileName, Language.GetFromDictionary("TextFile", "TextFile_Msg046") + Chr(34) + "text/css" + Chr(34) + ">")
        swPrintLine(nfileName, "p.TitleStyleMax {")
        swPrintLine(nfileName, "font-family: " + Chr(34) + "times new roman" + Chr(34) + ";")
        swPrintLine(nfileName, "font-weight: bold;")
        swPrintLine(nfileName, "font-size: 20pt;")
        swPrintLine(nfileName, "text-align: center;")
        swPrintLine(nfileName, "}")
        swPrintLine(nfileName, Language.GetFromDictionary("TextFile", "TextFile_Msg047"))

        swPrintLine(nfileName, Language.GetFromDictionary("TextFile", "TextFile_Msg048") + Chr(34) + "text/css" + Chr(34) + ">")
        swPrintLine(nfileName, "p.TitleSxStyle {")
        swPrintLine(nfileName, "font-family: " + Chr(34) + "times new roman" + Chr(34) + ";")
        swPrintLine(nfileName, "font-weight: bold;")
        swPrintLine(nfileName, Language.GetFromDictionary("TextFile", "TextFile_Msg049"))
        swPrintLine(nfileName, "text-align: left;")
        swPrintLine(nfileName, "}")
        swPrintLine(nfileName, Language.GetFromDictionary("TextFile", "TextFile_Msg050"))

        ' Same colour strings as in HTMLStylesTabulati: rgb(211, 211, 211) for th cells and
        ' rgb(255, 255, 255) for td cells.
        Dim Color1 As Color = System.Drawing.Color.LightGray
        Dim Color2 As Color = System.Drawing.Color.White
        Dim Color1String = "rgb(" + Trim(Str(Color1.R)) + ", " + Trim(Str(Color1.G)) + ", " + Trim(Str(Color1.B)) + ")"
        Dim Color2String = "rgb(" + Trim(Str(Color2.R)) + ", " + Trim(Str(Color2.G)) + ", " + Trim(Str(Color2.B)) + ")"
        swPrintLine(nfileName, Language.GetFromDictionary("TextFile", "TextFile_Msg051") + Chr(34) + "text/css" + Chr(34) + ">")
        swPrintLine(nfileName, "table.TableStyle {")
        swPrintLine(nfileName, Language.GetFromDictionary("TextFile", "TextFile_Msg052"))
        swPrintLine(nfileName, "border-spacing: 1px;")
        swPrintLine(nfileName, Language.GetFromDictionary("TextFile", "TextFile_Msg053"))
        swPrintLine(nfileName, Language.GetFromDictionary("TextFile", "TextFile_Msg054"))
        swPrintLine(nfileName, Language.GetFromDictionary("TextFile", "TextFile_Msg055"))
        swPrintLine(nfileName, Language.GetFromDictionary("TextFile", "TextFile_Msg056"))
        swPrintLine(nfileName, "margin-top: 0pt;")
        swPrintLine(nfileName, "margin-bottom: 0pt;")
        swPrintLine(nfileName, "line-height: single;")
        swPrintLine(nfileName, "}")
        swPrintLine(nfileName, "table.TableStyle th {")
        swPrintLine(nfileName, Language.GetFromDictionary("TextFile", "TextFile_Msg057"))
        swPrintLine(nfileName, Language.GetFromDictionary("TextFile", "TextFile_Msg058"))
        swPrintLine(nfileName, Language.GetFromDictionary("TextFile", "TextFile_Msg059"))
        swPrintLine(nfileName, Language.GetFromDictionary("TextFile", "TextFile_Msg060"))
        swPrintLine(nfileName, "background-color: " + Color1String + ";")
        swPrintLine(nfileName, Language.GetFromDictionary("TextFile", "TextFile_Msg061"))
        swPrintLine(nfileName, Language.GetFromDictionary("TextFile", "TextFile_Msg062"))
        swPrintLine(nfileName, "font-weight: bold;")
        swPrintLine(nfileName, "font-size: xx-small;")
        swPrintLine(nfileName, "}")
        swPrintLine(nfileName, "table.TableStyle td {")
        swPrintLine(nfileName, Language.GetFromDictionary("TextFile", "TextFile_Msg063"))
        swPrintLine(nfileName, Language.GetFromDictionary("TextFile", "TextFile_Msg064"))
        swPrintLine(nfileName, Language.GetFromDictionary("TextFile", "TextFile_Msg065"))
        swPrintLine(nfileName, Language.GetFromDictionary("TextFile", "TextFile_Msg066"))
        swPrintLine(nfileName, "background-color: " + Color2String + ";")
        swPrintLine(nfileName, Language.GetFromDictionary("TextFile", "TextFile_Msg067"))
        swPrintLine(nfileName, "font-family: " + Chr(34) + "courier new" + Chr(34) + ";")
        swPrintLine(nfileName, Language.GetFromDictionary("TextFile", "TextFile_Msg068"))
        swPrintLine(nfileName, "font-size: xx-small;")
        swPrintLine(nfileName, "}")
        swPrintLine(nfileName, Language.GetFromDictionary("TextFile", "TextFile_Msg069"))

        swPrintLine(nfileName, Language.GetFromDictionary("TextFile", "TextFile_Msg035") + Chr(34) + "text/css" + Chr(34) + ">")
        swPrintLine(nfileName, "Normale {")
        swPrintLine(nfileName, "font-family: " + Chr(34) + "times new roman" + Chr(34) + ";")
        swPrintLine(nfileName, "font-weight: normal;")
        swPrintLine(nfileName, "font-size: small;")
        swPrintLine(nfileName, "text-align: justify;")
        swPrintLine(nfileName, "margin-top: 0pt;")
        swPrintLine(nfileName, "margin-bottom: 0pt;")
        swPrintLine(nfileName, "line-height: single;")
        swPrintLine(nfileName, "}")
        swPrintLine(nfileName, Language.GetFromDictionary("TextFile", "TextFile_Msg069"))
    End Sub

    Private Sub ReadFile(ByVal Filename As String)
        Using ObjectReader As New StreamReader("file.txt")
            Dim Line As String
            Line = ObjectReader.ReadLine()
        End Using
    End Sub

End Module
