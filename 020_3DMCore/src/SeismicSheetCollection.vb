' Defines typed lists, a seismic limit-state record with binary save and load, bitmap details for
' reports, and an HTML report builder. SeismicSheetCollection and ReportTagCollection wrap
' CollectionBase with casting indexers. SeismicSheetLimitState writes its Single fields as
' code-tagged values between FileUtilities brackets and reads them back in any order. ReportMaker
' collects name/value tags through AddTag. MakeSismaBonusOnFileHtml then copies an .htm template
' to .html, replacing $$$name$$$ markers with tag values and prefixing src=" attributes with the
' output path. It steps through the text using a .dat segment table in the layout that
' MakeSegmentLenghts writes for the same template.
Imports BaseLyr

Imports ThemeManagementUI
Imports lang3dm
''' <summary>
''' Typed list of SeismicSheet objects; the indexer casts stored items back to SeismicSheet and,
''' unlike Remove, lets the underlying list's out-of-range exception through.
''' </summary>
Public Class SeismicSheetCollection
Inherits CollectionBase
    ' Methods   
    Public Sub Add(ByVal SeismicSheet As SeismicSheet)
        Me.List.Add(SeismicSheet)
    End Sub

    ''' <summary>
    ''' An index outside 0..Count-1 only shows a localized message box and removes nothing, so
    ''' callers get no exception and must not assume Count dropped.
    ''' </summary>
    Public Sub Remove(ByVal index As Integer)
        ' Check to see if there is a SeismicSheet at the supplied index.
        If index > (Me.Count - 1) Or index < 0 Then
            ShowMessage.MessageBox(Language.GetFromDictionary("SeismicSheetCollection", "SeismicSheetCollection_Msg001"), "3DMacro", MessageBoxButtons.OK)
        Else
            Me.List.RemoveAt(index)
        End If
    End Sub

    ' Properties   
    Default Public Property SeismicSheetCollection(ByVal index As Integer) As SeismicSheet
        Get
            Return CType(Me.List.Item(index), SeismicSheet)
        End Get
        Set(ByVal Value As SeismicSheet)
            Me.List.Item(index) = Value
        End Set
    End Property

End Class

''' <summary>
''' Limit-state parameters held as public Single fields, each tagged in the binary file by one of
''' the one-byte BFILE codes below.
''' </summary>
Public Class SeismicSheetLimitState
    Public Pvr As Single
    Public ag As Single
    Public Fo As Single
    Public T_c As Single
    Public T_d As Single
    Public Ss As Single
    Public Tc As Single
    Public PGAdlc As Single
    Public PGAdlv As Single
    Public PGAdld As Single
    Public PGAdlo As Single
    Public Trdlc As Single
    Public Trdlv As Single
    Public Trdld As Single
    Public Trdlo As Single


    '#Region "BinarySerialization"

    Const BFILE_PVR As Byte = 1
    ''' <summary>
    ''' These numbers are stored in files and matched on load, so changing one sends existing data
    ''' to the wrong field; each must also differ from FileUtilities.BDATAFILE_BRACKET_CLOSE, which
    ''' inSerialize tests first.
    ''' </summary>
    Const BFILE_AG As Byte = 2
    Const BFILE_FO As Byte = 3
    Const BFILE_T_C As Byte = 4
    Const BFILE_T_D As Byte = 5
    Const BFILE_SS As Byte = 6
    Const BFILE_TC As Byte = 7
    Const BFILE_PGADLC As Byte = 8
    Const BFILE_PGADLV As Byte = 9
    Const BFILE_PGADLD As Byte = 10
    Const BFILE_PGADLO As Byte = 11
    Const BFILE_TRDLC As Byte = 12
    Const BFILE_TRDLV As Byte = 13
    Const BFILE_TRDLD As Byte = 14
    Const BFILE_TRDLO As Byte = 15

    ''' <summary>
    ''' Pvr starts at 0.05 and every other field at 0; inSerialize only overwrites fields whose code
    ''' appears in the file, so these stay for any field a file omits.
    ''' </summary>
    Sub New()
        Pvr = 0.05
        ag = 0
        Fo = 0
        T_c = 0
        T_d = 0
        Ss = 0
        Tc = 0
        PGAdlc = 0
        PGAdlv = 0
        PGAdld = 0
        PGAdlo = 0
        Trdlc = 0
        Trdlv = 0
        Trdld = 0
        Trdlo = 0
    End Sub
    ''' <summary>
    ''' Writes an opening bracket, then each field as its code followed by its Single value, then a
    ''' closing bracket; inSerialize dispatches on the code, so the write order here is free.
    ''' </summary>
    Public Sub Serialize(ByVal nfile As System.IO.FileStream)

        FileUtilities.BDataFileBracketAdd(nfile)

        FileUtilities.BinaryWrite(nfile, BFILE_PVR, Pvr)
        FileUtilities.BinaryWrite(nfile, BFILE_AG, ag)
        FileUtilities.BinaryWrite(nfile, BFILE_FO, Fo)
        FileUtilities.BinaryWrite(nfile, BFILE_T_C, T_c)
        FileUtilities.BinaryWrite(nfile, BFILE_T_D, T_d)
        FileUtilities.BinaryWrite(nfile, BFILE_SS, Ss)
        FileUtilities.BinaryWrite(nfile, BFILE_TC, Tc)
        FileUtilities.BinaryWrite(nfile, BFILE_PGADLC, PGAdlc)
        FileUtilities.BinaryWrite(nfile, BFILE_PGADLV, PGAdlv)
        FileUtilities.BinaryWrite(nfile, BFILE_PGADLD, PGAdld)
        FileUtilities.BinaryWrite(nfile, BFILE_PGADLO, PGAdlo)
        FileUtilities.BinaryWrite(nfile, BFILE_TRDLC, Trdlc)
        FileUtilities.BinaryWrite(nfile, BFILE_TRDLV, Trdlv)
        FileUtilities.BinaryWrite(nfile, BFILE_TRDLD, Trdld)
        FileUtilities.BinaryWrite(nfile, BFILE_TRDLO, Trdlo)


        FileUtilities.BDataFileBracketClose(nfile)
    End Sub

    Public Sub inSerialize(ByVal nfile As System.IO.FileStream)

        FileUtilities.BFileCheckAdd(nfile)

        Do
            ' One code per pass, each followed by the Single it tags, until the closing bracket
            ' code ends the loop.
            Select Case BinRead.GetCode(nfile)
                Case FileUtilities.BDATAFILE_BRACKET_CLOSE
                    Exit Do

                Case BFILE_PVR
                    Pvr = BinRead.GetSingle(nfile)
                Case BFILE_AG
                    ag = BinRead.GetSingle(nfile)
                Case BFILE_FO
                    Fo = BinRead.GetSingle(nfile)
                Case BFILE_T_C
                    T_c = BinRead.GetSingle(nfile)
                Case BFILE_T_D
                    T_d = BinRead.GetSingle(nfile)
                Case BFILE_SS
                    Ss = BinRead.GetSingle(nfile)
                Case BFILE_TC
                    Tc = BinRead.GetSingle(nfile)
                Case BFILE_PGADLC
                    PGAdlc = BinRead.GetSingle(nfile)
                Case BFILE_PGADLV
                    PGAdlv = BinRead.GetSingle(nfile)
                Case BFILE_PGADLD
                    PGAdld = BinRead.GetSingle(nfile)
                Case BFILE_PGADLO
                    PGAdlo = BinRead.GetSingle(nfile)
                Case BFILE_TRDLC
                    Trdlc = BinRead.GetSingle(nfile)
                Case BFILE_TRDLV
                    Trdlv = BinRead.GetSingle(nfile)
                Case BFILE_TRDLD
                    Trdld = BinRead.GetSingle(nfile)
                Case BFILE_TRDLO
                    Trdlo = BinRead.GetSingle(nfile)
                ' Any code not listed above raises run-time error 200, so a field added to
                ' Serialize needs a matching Case here.
                Case Else
                    Error 200

            End Select

        Loop

        ' Reads and discards one more code after the closing bracket before returning.
        BinRead.GetCode(nfile)
    End Sub


    '#End Region 'Binary Serialization

	
End Class

Public Class DeformedWallImageInfo
    Public FileName As String
    Public BitmapSize As SizeF
    Public ScaleFactor As Single
    Public PrintWidth As Single
    Public BitmapIncluded As Boolean

    Public AnName As String
    Public LSName As String
    Public StepName As String

    Sub New(ByVal filename_ As String, ByVal size_ As SizeF, ByVal zoomfactor_ As Single, ByVal printwidth_ As Single)

        FileName = filename_
        BitmapSize = New SizeF(size_.Width, size_.Height)
        ScaleFactor = zoomfactor_
        PrintWidth = printwidth_
        BitmapIncluded = False

    End Sub

    ''' <summary>
    ''' Sets only the names and size, widening the integer Size to SizeF; ScaleFactor and PrintWidth
    ''' stay 0 and BitmapIncluded stays False.
    ''' </summary>
    Sub New(ByVal filename_ As String, ByVal AnName_ As String, ByVal LSName_ As String, ByVal StepName_ As String, ByVal sz As Size)

        FileName = filename_
        AnName = AnName_
        LSName = LSName_
        StepName = StepName_

        BitmapSize = New SizeF(sz.Width, sz.Height)


    End Sub
End Class

Public Class ReportMaker
    Public model As Model
    Public Tags As ReportTagCollection

    Public Sub New(ByVal m As Model)

        model = m

        Tags = New ReportTagCollection

    End Sub


    Public Sub AddTag(ByVal tag As String, ByVal value As String)

        Tags.Add(New ReportTag(tag, value))

    End Sub

    ''' <summary>
    ''' The number is turned into text at once through UtilBase.FormatTab with nd (default 2), so
    ''' later changes to the value do not reach the report.
    ''' </summary>
    Public Sub AddTag(ByVal tag As String, ByVal value As Single, Optional ByVal nd As Integer = 2)

        Tags.Add(New ReportTag(tag, UtilBase.FormatTab(value, nd, False)))

    End Sub


    ''' <summary>
    ''' Works in two passes: the template is walked segment by segment into a temporary .$ file with
    ''' tags expanded and each src=" prefixed with OutputPath, then that file is copied line by line
    ''' into the .html. Last, the template's _file folder is copied beside it with overwrite on,
    ''' which fails if that folder is missing.
    ''' </summary>
    Public Sub MakeSismaBonusOnFileHtml(ByVal InputPath As String, ByVal OutputPath As String, ByVal file As String, ByVal m As Model)

        model = m

        Dim Text As String = My.Computer.FileSystem.ReadAllText(InputPath & file & ".htm", System.Text.Encoding.GetEncoding(1252))
        Dim Buffer As String = ""
        Dim nTag As String = ""
        Dim InTag As Boolean = False
        Dim tag As String
        Dim TagPrefix As String = ""
        Dim i As Integer = 1
        Dim taglen As String = Space(5)
        Dim DatFile As String = InputPath & file & ".dat"
        Dim tlen As Integer
        Dim fn As Integer = FreeFile()


        ' The .dat holds an Integer n, then n+1 segment lengths; a length above 1 is a run copied
        ' verbatim, a 1 is a character examined on its own.
        FileOpen(fn, DatFile, OpenMode.Binary, OpenAccess.Read)

        'legge lunghezzza del buffer dei tags
        FileGet(fn, tlen)

        'legge lung delle sequenze processabili, da scartare se <=1
        Dim tLen2(tlen + 1) As Integer
        For t As Integer = 0 To tlen
            FileGet(fn, tLen2(t))
        Next t

        FileClose(fn)

        Dim file2 As String = OutputPath & TagPrefix & file & ".$"

        '
        ' create temp file to store the file with tags resolved
        '
        TextFile.swPrint(file2, "", False)

        tlen = 0


        Dim accept As Boolean = False

        ' i is the 1-based position in Text and tlen, reused from here on, indexes the current
        ' segment in tLen2; both must advance in step with the .dat entries.
        Do While i <= Len(Text)
            ' Just after an SRC=" match the flush is skipped once, so the inserted OutputPath and
            ' the segment that follows reach the same FlushBuffer write.
            If accept Then
                accept = False
            Else
                FlushBuffer(file2, False, Buffer)
            End If


            tag = Mid(Text, i, tLen2(tlen))
            If tLen2(tlen) > 1 Then
                Buffer = Buffer & tag
                i = i + tLen2(tlen)
            ElseIf tag = "$" And i < Len(Text) - 1 AndAlso (Mid(Text, i + 1, 1) = "$" And Mid(Text, i + 2, 1) = "$") Then 'facilita il riconoscimento dei tags
                InTag = Not InTag
                If InTag Then
                    nTag = ""
                Else
                    Buffer = Buffer & Tags.FindTag(nTag)
                End If
                i = i + 3
                tlen = tlen + 2
            ElseIf InTag Then
                nTag = nTag & tag
                i = i + 1
            Else
                Buffer = Buffer & tag
                ' taglen keeps the last five characters upper-cased, so SRC=" matches in any
                ' letter case; MakeSegmentLenghts gives those five characters single entries so
                ' they arrive here one at a time.
                taglen = Right(taglen & UCase(tag), 5)

                If taglen = "SRC=""" Then
                    Buffer = Buffer & OutputPath
                    accept = True
                End If

                i = i + 1
            End If
            tlen = tlen + 1
        Loop

        FlushBuffer(file2, False, Buffer)

        TextFile.CloseFile()


        ' create final output file
        ' transfer temp file to final file

        Dim out As String = OutputPath & TagPrefix & file & ".html"

        ' An existing .html is deleted first, and DoEvents lets pending window messages run before
        ' the file is recreated.
        If UtilBase.FileExists(out) Then My.Computer.FileSystem.DeleteFile(out)
        System.Windows.Forms.Application.DoEvents()

        TextFile.swPrint(out, "", False)

        Dim r As IO.StreamReader = My.Computer.FileSystem.OpenTextFileReader(file2, System.Text.Encoding.GetEncoding(1252))

        Do While Not r.EndOfStream
            Text = r.ReadLine()
            TextFile.swPrintLine(out, Text, True)

        Loop

        r.Close()

        TextFile.CloseFile()


        My.Computer.FileSystem.CopyDirectory(InputPath & file & "_file", OutputPath & file & "_file", True)

    End Sub

    ''' <summary>
    ''' Writes and clears the buffer only when it holds more than six characters; shorter buffers
    ''' are kept and keep growing on later passes.
    ''' </summary>
    Public Sub FlushBuffer(ByVal nfile As String, ByVal RTF As Boolean, ByRef buffer As String)

        If buffer.Length > 6 Then
            TextFile.swPrintLine(nfile, buffer, True)
            buffer = ""
        End If

    End Sub


    ''' <summary>
    ''' Builds the segment table for MakeSismaBonusOnFileHtml: plain text is counted into runs,
    ''' while $$$ and ^^ markers after &lt;BODY, characters inside $$$ tags, each SRC=" and the
    ''' first &lt;HEAD&gt; get entries of 1.
    ''' </summary>
    Public Sub MakeSegmentLenghts(ByVal InputFileName As String, ByVal SegLenFileName As String)

        Dim Str As String = My.Computer.FileSystem.ReadAllText(InputFileName, System.Text.Encoding.GetEncoding(1252))
        Dim InTag As Boolean = False
        Dim Tag As String
        Dim TagBuf As String = Space(6)
        Dim InHead As Boolean = False
        Dim s As Integer = 1

        Dim InBodyTag As Boolean = False

        Dim tbuffer(Str.Length + 1) As Integer
        Dim bptr As Integer = 0

        Do While s <= Len(Str)
            Tag = Mid(Str, s, 1)
            ' InBodyTag turns on once the five characters before s read <BODY in any case; markers
            ' earlier than that are counted as plain text.
            If Not InBodyTag AndAlso s > 5 AndAlso UCase(Mid(Str, s - 5, 5)) = "<BODY" Then
                InBodyTag = True
            End If
            If InBodyTag And Tag = "$" And s < Len(Str) - 1 Then
                If Mid(Str, s + 1, 1) = "$" And Mid(Str, s + 2, 1) = "$" Then
                    InTag = Not InTag
                    ' A non-empty run is closed by moving to a new slot, an empty one is reused;
                    ' the marker then gets three entries of 1 and a fresh zero run follows.
                    If tbuffer(bptr) > 0 Then bptr += 1
                    tbuffer(bptr) = 1
                    tbuffer(bptr + 1) = 1
                    tbuffer(bptr + 2) = 1
                    bptr += 3
                    tbuffer(bptr) = 0
                    s = s + 3
                    Continue Do
                End If
            End If

            ' ^^^ and ^^- get the same three single entries as $$$ but do not toggle InTag, so the
            ' reader copies them one character at a time.
            If InBodyTag And Tag = "^" And s < Len(Str) - 1 Then
                If Mid(Str, s + 1, 1) = "^" And (Mid(Str, s + 2, 1) = "^" Or Mid(Str, s + 2, 1) = "-") Then

                    If tbuffer(bptr) > 0 Then bptr += 1
                    tbuffer(bptr) = 1
                    tbuffer(bptr + 1) = 1
                    tbuffer(bptr + 2) = 1
                    bptr += 3
                    tbuffer(bptr) = 0
                    s = s + 3
                    Continue Do
                End If
            End If

            ' Inside a tag each character gets its own entry of 1, which the reader appends to the
            ' tag name.
            If InTag Then
                tbuffer(bptr) = 1
                bptr += 1
                tbuffer(bptr) = 0
                s = s + 1
            Else
                tbuffer(bptr) += 1
                ' When this character completes SRC=" its five characters are taken out of the run
                ' and listed as five 1s; e.g. a run of 12 ending in SRC=" becomes 7,1,1,1,1,1 and
                ' a new run starts at 0.
                If Right(TagBuf & UCase(Tag), 5) = "SRC=""" Then
                    tbuffer(bptr) -= 5
                    tbuffer(bptr + 1) = 1
                    tbuffer(bptr + 2) = 1
                    tbuffer(bptr + 3) = 1
                    tbuffer(bptr + 4) = 1
                    tbuffer(bptr + 5) = 1
                    tbuffer(bptr + 6) = 0
                    bptr += 6
                End If

                TagBuf = Right(TagBuf & UCase(Tag), 6)
                ' Only the first <HEAD> is split this way into six entries of 1; InHead stops
                ' later matches.
                If Not InHead And TagBuf = "<HEAD>" Then
                    tbuffer(bptr) -= 6
                    tbuffer(bptr + 1) = 1
                    tbuffer(bptr + 2) = 1
                    tbuffer(bptr + 3) = 1
                    tbuffer(bptr + 4) = 1
                    tbuffer(bptr + 5) = 1
                    tbuffer(bptr + 6) = 1
                    tbuffer(bptr + 7) = 0
                    bptr += 7
                    InHead = True
                End If
                s = s + 1
            End If
        Loop

        ' Writes in binary to file number 1: bptr, then entries 0 to bptr; FileClose with no
        ' argument closes every file opened through FileOpen.
        FileSystem.FileOpen(1, SegLenFileName, OpenMode.Binary)
        FileSystem.FilePut(1, bptr)
        For i As Integer = 0 To bptr
            FileSystem.FilePut(1, tbuffer(i))
        Next
        FileSystem.FileClose()

    End Sub

End Class

''' <summary>
''' Tag names are stored upper-cased so FindTag matches them in any case; the value is kept as
''' given.
''' </summary>
Public Class ReportTag
    Public Tag As String
    Public Value As String

    Sub New(ByVal tag_ As String, ByVal value_ As String)
        Tag = UCase(tag_)
        Value = value_
    End Sub
End Class

Public Class ReportTagCollection
Inherits CollectionBase
    ' Methods   
    Public Sub Add(ByVal ReportTag As ReportTag)
        Me.List.Add(ReportTag)
    End Sub

    Public Sub Remove(ByVal index As Integer)
        ' Check to see if there is a ReportTag at the supplied index.
        If index > (Me.Count - 1) Or index < 0 Then
            ShowMessage.MessageBox(Language.GetFromDictionary("ReportTagCollection", "ReportTagCollection_Msg001"), "3DMacro", MessageBoxButtons.OK)
        Else
            Me.List.RemoveAt(index)
        End If
    End Sub

    ' Properties   
    Default Public Property ReportTagCollection(ByVal index As Integer) As ReportTag
        Get
            Return CType(Me.List.Item(index), ReportTag)
        End Get
        Set(ByVal Value As ReportTag)
            Me.List.Item(index) = Value
        End Set
    End Property

    ''' <summary>
    ''' Upper-cases the name and returns the first matching entry's value, so a duplicate added
    ''' later is never reached. A missing name yields a bracketed localized message quoting the
    ''' name, which then appears in the report text.
    ''' </summary>
    Function FindTag(ByVal tag As String) As String
        Dim msg As String
        tag = UCase(tag)
        
        For Each t As ReportTag In List
            If t.Tag = tag Then
                Return (t.Value)
            End If
        Next
        msg = Language.GetFromDictionary("ReportTagCollection", "ReportTagCollection_Msg002") + """" + tag + """" + lang3dm.Language.GetFromDictionary("ReportTagCollection", "ReportTagCollection_Msg003")
        Return ("[" & msg & "]")
    End Function
End Class
