' Decodes bytes, integers, booleans, floats, vectors, colours, strings and arrays from a binary
' FileStream. Each reader takes its bytes from the stream's current position, so callers must call
' them in exactly the order the data was written. The composite readers are built on GetByte,
' GetInteger and GetSingle, and the counted readers read a length prefix first. The module-wide
' ReadDoubleFile flag decides whether every floating value takes 4 or 8 bytes, so it must be set
' before a file is read; it affects both GetSingle and the item size CheckCount expects.
Imports lang3dm
Imports ThemeManagementUI
Imports System.IO
Imports System.Runtime.InteropServices

Public Module BinRead
    Private Const IntSize As Integer = 4
    Private Const SingleSize As Integer = 4
    Private Const DoubleSize As Integer = 8
    ''' <summary>
    ''' Shared switch for the whole module. When True, each floating value occupies 8 bytes as a
    ''' Double and is narrowed to Single; otherwise it occupies 4 bytes. It stays set until changed,
    ''' so it also applies to any later file read.
    ''' </summary>
    Public ReadDoubleFile As Boolean
    ''' <summary>
    ''' The code that closes a record (FileUtilities.BDataFileBracketClose).
    ''' </summary>
    Public Const FILECODE_ENDBRACKET As Byte = FileUtilities.BDATAFILE_BRACKET_CLOSE

    'Verifica che un numero di elementi letto dal file sia contenuto nei byte rimanenti
    Private Function CheckCount(ByVal br As FileStream, ByVal count As Integer, ByVal itemSize As Integer) As Integer
        ' Rejects negative counts and counts whose bytes cannot fit in what remains of the stream,
        ' raising InvalidDataException. The product is taken as Long so a large count cannot
        ' overflow; for example, count 1000 with itemSize 8 needs 8000 bytes left after the
        ' current position.
        If count < 0 OrElse CLng(count) * itemSize > br.Length - br.Position Then
            Throw New InvalidDataException()
        End If
        Return count
    End Function

    Private Function SingleItemSize() As Integer
        ' Matches the byte width GetSingle will consume, so CheckCount sizes float lists correctly
        ' in both file modes.
        If ReadDoubleFile Then
            Return DoubleSize
        End If
        Return SingleSize
    End Function

    'Legge un byte su un file binario
    Public Function GetCode(ByVal br As FileStream) As Byte

        ' Record codes are single bytes, so this simply delegates to GetByte and shares its
        ' end-of-stream handling.
        Return GetByte(br)

    End Function

    'Legge un byte su un file binario
    Public Function GetByte(ByVal br As FileStream) As Byte

        Dim b As Integer = br.ReadByte

        ' ReadByte returns -1 at end of stream. The user sees a message before the exception, so a
        ' truncated file stops loading instead of yielding a zero byte.
        If b < 0 Then
            ShowMessage.ShowMsg(Language.GetFromDictionary("BinRead", "BinRead_Msg001"), MsgBoxStyle.Critical, "3DMacro", False, False, -1)
            Throw New InvalidDataException()
        End If

        Return CByte(b)

    End Function

    'Legge un Integer su un file binario
    Public Function GetInteger(ByVal br As FileStream) As Integer

        Dim buffer(IntSize - 1) As Byte
        br.Read(buffer, 0, IntSize)
        Return BitConverter.ToInt32(buffer, 0)

    End Function

    'Legge un boolean su un file binario
    Public Function GetBoolean(ByVal br As FileStream) As Boolean

        ' Booleans are stored as full 4-byte integers, and any non-zero value reads as True.
        If GetInteger(br) = 0 Then
            Return False
        Else
            Return True
        End If

    End Function

    'Legge un Single su un file binario
    Public Function GetSingle(ByVal br As FileStream) As Single
        Dim DoubleValue As Double
        Dim SingleValue As Single
        If ReadDoubleFile Then
            Dim buffer(DoubleSize - 1) As Byte
            br.Read(buffer, 0, DoubleSize)
            DoubleValue = BitConverter.ToDouble(buffer, 0)
            ' Magnitudes above 1e21 are replaced by 0 in both branches; a stored 3e25 comes back
            ' as 0, while 2.5 passes through unchanged. The Double is narrowed with CSng only
            ' after this check.
            If DoubleValue > 1 * 10 ^ 21 Or DoubleValue < -1 * 10 ^ 21 Then
                DoubleValue = 0
            End If
            Return CSng(DoubleValue)
        Else
            Dim buffer(SingleSize - 1) As Byte
            br.Read(buffer, 0, SingleSize)
            SingleValue = BitConverter.ToSingle(buffer, 0)
            If SingleValue > 1 * 10 ^ 21 Or SingleValue < -1 * 10 ^ 21 Then
                SingleValue = 0
            End If
            Return SingleValue
        End If


    End Function
    Private valueSingle As Single

    'Legge un Vector3F da un file binario
    Public Function GetVector3F(ByVal br As FileStream) As Vector3F

        ' Components are read in x, y, z order, each at the current ReadDoubleFile width, so a
        ' vector takes 12 or 24 bytes.
        Dim x As Single = GetSingle(br)
        Dim y As Single = GetSingle(br)
        Dim z As Single = GetSingle(br)
        GetVector3F = New Vector3F(x, y, z)

    End Function

    'Legge un Point da un file binario
    Public Function GetTDBPoint(ByVal br As FileStream) As Vector2F

        ' Only x and y come from the stream; the remaining constructor arguments are fixed.
        Dim x As Single = GetSingle(br)
        Dim y As Single = GetSingle(br)
        GetTDBPoint = New Vector2F(x, y, 0, False)

    End Function

    'Legge un Color su un file binario
    Public Function GetColor(ByVal br As FileStream) As System.Drawing.Color

        Dim r As Byte = GetByte(br)
        Dim g As Byte = GetByte(br)
        Dim b As Byte = GetByte(br)
        Dim A As Byte = GetByte(br)
        ' The four bytes go to FromArgb in read order, and FromArgb takes alpha, red, green, blue.
        ' So the first byte read lands in the alpha channel and the fourth in blue.
        GetColor = System.Drawing.Color.FromArgb(r, g, b, A)

    End Function

    Public Function GetNumericList(ByVal br As FileStream) As NumericList

        ' The count prefix is checked against the remaining bytes at the current float width
        ' before it is used to size the list.
        Dim Count As Integer = CheckCount(br, GetInteger(br), SingleItemSize())
        Dim List As NumericList = New NumericList(Count, False)
        Dim TmpValue As Single

        For i As Integer = 0 To Count - 1
            TmpValue = GetSingle(br)
            List.Add(TmpValue)
        Next

        GetNumericList = List

    End Function

    'Legge una string da un file binario
    Public Function GetString(ByVal br As FileStream, Optional ByVal LenIsByte As Boolean = False) As String

        Dim StrLen As Integer
        Dim Result As String = ""

        ' The length prefix is either one byte or a 4-byte integer, and the caller must match how
        ' the string was written. A one-byte prefix read at end of stream gives -1, which
        ' CheckCount rejects.
        If LenIsByte = True Then
            StrLen = br.ReadByte
        Else
            StrLen = GetInteger(br)
        End If

        StrLen = CheckCount(br, StrLen, 1)

        Dim buffer(StrLen - 1) As Byte
        br.Read(buffer, 0, StrLen)

        Result = ""

        For i As Integer = 0 To StrLen - 1
            ' Each byte becomes one character through Chr, so the text is one byte per character.
            ' A prefix of 0 gives an empty string.
            Result = Result & Chr(buffer(i))
        Next

        Return Result

    End Function

    ''' <summary>
    ''' Fills a caller-supplied array without resizing it, so arr must already hold at least the
    ''' stored count. That count is not checked against the stream.
    ''' </summary>
    Public Function GetIntArray(ByVal br As FileStream, ByRef arr() As Integer) As Integer

        Dim Count As Integer = 0

        Count = GetInteger(br)

        For i As Integer = 1 To Count
            arr(i - 1) = GetInteger(br)
        Next i

        Return Count

    End Function
    Public Function GetIntArrayDIM(ByVal br As FileStream, ByRef arr() As Integer) As Integer

        Dim Count As Integer = 0

        Count = CheckCount(br, GetInteger(br), IntSize)

        ' arr must not be Nothing because its Length is read. It is reallocated only when its size
        ' differs from the count, and a count of 0 yields an empty array.
        If arr.Length <> Count Then
            ReDim arr(Count - 1)
        End If

        For i As Integer = 1 To Count
            arr(i - 1) = GetInteger(br)
        Next i

        Return Count

    End Function

    ''' <summary>
    ''' No count prefix is read here; exactly n integers follow in the stream, and arr must hold at
    ''' least n items.
    ''' </summary>
    Public Function GetIntArray(ByVal br As FileStream, ByVal n As Integer, ByRef arr() As Integer) As Integer

        For i As Integer = 1 To n
            arr(i - 1) = GetInteger(br)
        Next i

        Return n

    End Function

    ''' <summary>
    ''' Same contract as the integer version: arr is not resized and must fit the stored count, and
    ''' each item uses the current float width.
    ''' </summary>
    Public Function GetSingleArray(ByVal br As FileStream, ByRef arr() As Single) As Integer

        Dim Count As Integer = 0

        Count = GetInteger(br)

        For i As Integer = 1 To Count
            arr(i - 1) = GetSingle(br)
        Next i

        Return Count

    End Function

    Public Function GetBooleanArray(ByVal br As FileStream, ByRef arr() As Boolean) As Integer

        Dim Count As Integer = 0

        Count = GetInteger(br)

        For i As Integer = 1 To Count
            If GetInteger(br) = 0 Then
                arr(i - 1) = False
            Else
                arr(i - 1) = True
            End If
        Next i

        Return Count

    End Function

    Public Function GetBooleanArray(ByVal br As FileStream, ByVal n As Integer, ByRef arr() As Boolean) As Integer

        Dim Count As Integer = 0

        ' The stored count is read only to move past it; exactly n values are then read, and n is
        ' returned regardless of the stored count.
        Count = GetInteger(br)
        For i As Integer = 1 To n
            If GetInteger(br) = 0 Then
                arr(i - 1) = False
            Else
                arr(i - 1) = True
            End If
        Next i

        Return n

    End Function

    Public Function GetSingleArrayDIM(ByVal br As FileStream, ByRef arr() As Single) As Integer

        ' The count is validated at the current float width, and arr is reallocated only when its
        ' length differs, so arr must not be Nothing.
        Dim Count As Integer = CheckCount(br, GetInteger(br), SingleItemSize())

        If arr.Length <> Count Then
            ReDim arr(Count - 1)
        End If
        For i As Integer = 1 To Count
            arr(i - 1) = GetSingle(br)
        Next i

        Return Count

    End Function

    Public Function GetSingleArray(ByVal br As FileStream, ByVal n As Integer, ByRef arr() As Single) As Integer

        ' Skips the stored count prefix, then reads exactly n floats.
        GetInteger(br)
        For i As Integer = 1 To n
            arr(i - 1) = GetSingle(br)
        Next i

        Return n

    End Function

    Public Function GetSingleFromBuffer(ByVal buffer As Byte(), ByRef pointer As Integer) As Single

        ' Works on an in-memory buffer rather than the stream and always reads 4-byte singles,
        ' whatever ReadDoubleFile says. pointer advances by the size of a Single, so consecutive
        ' calls walk the buffer at 0, 4, 8 and so on.
        Dim SingleValue As Single = BitConverter.ToSingle(buffer, pointer)
        Dim size As Integer = Marshal.SizeOf(SingleValue.GetType())
        pointer = pointer + size

        Return SingleValue

    End Function

End Module
