''' <summary>
''' Reads and writes a binary library file made of records, each a Byte code from the BFILE_
''' constants followed by its payload. Serialize writes the name, description and format ID, then
''' the item headers, then a BEGINDATA record followed by every item's Format.nData Single values,
''' and finally EOF. inSerialize walks the same records in a loop to fill Name, Description and
''' Items, and can stop before the data block. RetrieveItem rebuilds a single item by reading past
''' the other headers and seeking straight to its data. Both readers need the ITEMS record before
''' BEGINDATA, because the data step uses the item count and the items read earlier.
''' </summary>
Public Class Library

    ''' <summary>
    ''' Each record starts with one of these codes, and the readers dispatch on it; any other code
    ''' raises error 200.
    ''' </summary>
    Public Const BFILE_NAME As Byte = 1
    Public Const BFILE_DESCRIPTION As Byte = 2
    Public Const BFILE_FORMAT As Byte = 3
    Public Const BFILE_ITEMS As Byte = 4
    Public Const BFILE_BEGINDATA As Byte = 5
    Public Const BFILE_EOF As Byte = 6

    ''' <summary>
    ''' Name and Description start as localized defaults and are overwritten when a file's NAME or
    ''' DESCRIPTION record is read.
    ''' </summary>
    Public Name As String = lang3dm.Language.GetFromDictionary("Library", "Library_Msg001")
    Public Description As String = lang3dm.Language.GetFromDictionary("Library", "Library_Msg002")
    Public Format As LibraryFormat
    Public Items As LibraryItemCollection

    Public Sub New(ByVal format_ As LibraryFormat)
        MyBase.New()
        Format = format_
        Items = New LibraryItemCollection()
    End Sub

    'Write in the file all the contents of the library
    Public Sub Serialize(ByVal FileName As String)

        Dim F As IO.FileStream
        Dim i As Integer

        ' FileMode.Create replaces any existing file of the same name.
        F = New IO.FileStream(FileName, IO.FileMode.Create, IO.FileAccess.Write)

        'Write instruction headers
        BaseLyr.FileUtilities.BinaryWrite(F, BFILE_NAME, Name)
        BaseLyr.FileUtilities.BinaryWrite(F, BFILE_DESCRIPTION, Description)
        BaseLyr.FileUtilities.BinaryWrite(F, BFILE_FORMAT, Format.ID)
        BaseLyr.FileUtilities.BinaryWrite(F, BFILE_ITEMS, Items.Count)
        ' Item headers are written without record codes, so a reader knows how many to expect only
        ' from the ITEMS count written just before.
        For Each TmpLibraryItem As LibraryItem In Items
            BaseLyr.FileUtilities.BinaryWrite(F, TmpLibraryItem.Name)
            BaseLyr.FileUtilities.BinaryWrite(F, TmpLibraryItem.Description)
            BaseLyr.FileUtilities.BinaryWrite(F, TmpLibraryItem.Code)
        Next

        'Write item/data header
        BaseLyr.FileUtilities.BinaryWrite(F, BFILE_BEGINDATA, 0)
        For Each TmpLibraryItem As LibraryItem In Items
            ' Exactly Format.nData values are written per item, in item order, so the data of item
            ' n starts n*nData values after the BEGINDATA record.
            For i = 0 To Format.nData - 1
                BaseLyr.FileUtilities.BinaryWrite(F, TmpLibraryItem.Data(i))
            Next
        Next

        'Write EOF header
        BaseLyr.FileUtilities.BinaryWrite(F, BFILE_EOF, 0)

        F.Close()

    End Sub

    'Reads a 3DMacros library file and produces a Library object
    Public Sub inSerialize(ByVal FileName As String, ByVal ReadData As Boolean)

        Dim F As IO.FileStream
        Dim k As Byte
        Dim nItems As Integer
        Dim i As Integer
        Dim temp_name As String
        Dim temp_descr As String
        Dim temp_code As Integer

        ' A missing file returns silently and leaves the library as it was.
        If Not IO.File.Exists(FileName) Then
            Exit Sub
        End If

        F = New IO.FileStream(FileName, IO.FileMode.Open, IO.FileAccess.Read)

' Each pass reads one record code and its payload. The loop ends only through the EOF or BEGINDATA
' branches, or through the error raised on an unknown code.
Openfile:
        k = BaseLyr.BinRead.GetCode(F)
        Select Case k
            Case BFILE_EOF
                ' EOF and BEGINDATA carry a dummy integer, written as 0, which must be consumed to
                ' keep the stream aligned.
                BaseLyr.BinRead.GetInteger(F)
                F.Close()
                Exit Sub
            Case BFILE_NAME
                Name = BaseLyr.BinRead.GetString(F, False)
            Case BFILE_DESCRIPTION
                Description = BaseLyr.BinRead.GetString(F, False)
            Case BFILE_FORMAT
                i = BaseLyr.BinRead.GetByte(F)
                ' A format mismatch only warns, and reading continues with this library's own
                ' Format and its nData.
                If Not Format.ID = i Then
                    ThemeManagementUI.ShowMessage.CustomBoxMsgs("Library_invaliformat", MsgBoxStyle.Exclamation, "3DMacro")
                End If
            Case BFILE_ITEMS
                'Opera un processo di creazione degli elemnto della libreria
                'It creates all the library items
                nItems = BaseLyr.BinRead.GetInteger(F)
                ' New items are appended to Items, and each gets its 0-based position in the file
                ' as Index.
                For i = 0 To nItems - 1
                    temp_name = BaseLyr.BinRead.GetString(F, False)
                    temp_descr = BaseLyr.BinRead.GetString(F, False)
                    temp_code = BaseLyr.BinRead.GetInteger(F)
                    Items.Add(New LibraryItem(temp_name, temp_descr, Format, temp_code, i))
                Next
            Case BFILE_BEGINDATA
                BaseLyr.BinRead.GetInteger(F)
                ' With ReadData False only the headers are loaded and the file is closed here, so
                ' each item's Data keeps the values it was allocated with.
                If ReadData Then
                    ' nItems comes from the earlier ITEMS record, and the values are read in the
                    ' same order Serialize wrote them.
                    For i = 0 To nItems - 1
                        For j As Integer = 0 To Format.nData - 1
                            Items(i).Data(j) = BaseLyr.BinRead.GetSingle(F)
                        Next
                    Next
                Else
                    F.Close()
                    Exit Sub
                End If
            Case Else
                Error 200
        End Select
        GoTo Openfile

    End Sub

    'Reads a 3DMacros library file and retrieves only a LibraryItem at given index
    Public Function RetrieveItem(ByVal FileName As String, ByVal ItemIndex As Integer) As LibraryItem

        ' Reads records like inSerialize but keeps only the header at ItemIndex, and returns
        ' Nothing after a warning if the file's format ID differs from Format.ID.
        Dim F As IO.FileStream, k As Byte
        Dim nItems As Integer, i As Integer, j As Integer, temp_name As String, temp_descr As String
        Dim temp_code As Integer
        Dim TmpSingle As Single
        Dim TmpLibraryItem As LibraryItem = Nothing

        F = New IO.FileStream(FileName, IO.FileMode.Open, IO.FileAccess.Read)

Openfile:

        k = BaseLyr.BinRead.GetCode(F)
        Select Case k
            Case BFILE_NAME
                Name = BaseLyr.BinRead.GetString(F, False)
            Case BFILE_DESCRIPTION
                Description = BaseLyr.BinRead.GetString(F, False)
            Case BFILE_FORMAT
                i = BaseLyr.BinRead.GetByte(F)
                If Not Format.ID = i Then
                    ThemeManagementUI.ShowMessage.CustomBoxMsgs("Library_invaliformat", MsgBoxStyle.Exclamation, "3DMacro")
                    F.Close()
                    Return Nothing
                End If
            Case BFILE_ITEMS
                'Opera un processo di creazione degli elemnto della libreria
                'It creates all the library items
                nItems = BaseLyr.BinRead.GetInteger(F)
                ' Headers before ItemIndex are read only to advance the stream.
                For i = 0 To ItemIndex - 1
                    temp_name = BaseLyr.BinRead.GetString(F, False)
                    temp_descr = BaseLyr.BinRead.GetString(F, False)
                    temp_code = BaseLyr.BinRead.GetInteger(F)
                Next
                temp_name = BaseLyr.BinRead.GetString(F, False)
                temp_descr = BaseLyr.BinRead.GetString(F, False)
                temp_code = BaseLyr.BinRead.GetInteger(F)
                TmpLibraryItem = New LibraryItem(temp_name, temp_descr, Format, temp_code, ItemIndex)
                ' The remaining headers are read the same way so that the stream reaches the
                ' BEGINDATA record.
                For i = ItemIndex + 1 To nItems - 1
                    temp_name = BaseLyr.BinRead.GetString(F, False)
                    temp_descr = BaseLyr.BinRead.GetString(F, False)
                    temp_code = BaseLyr.BinRead.GetInteger(F)
                Next
            Case BFILE_BEGINDATA
                BaseLyr.BinRead.GetInteger(F) ' nUnits == 0
                ' This is the byte size of one item's data. Len of a Single is 4, so with the
                ' section format's nData of 25 each item takes 100 bytes and ItemIndex 2 skips 200
                ' bytes. The seek assumes each value is stored as a plain 4-byte Single.
                Dim SingleLength As Integer = Len(TmpSingle) * Format.nData
                F.Position += SingleLength * ItemIndex
                For j = 0 To Format.nData - 1
                    TmpLibraryItem.Data(j) = BaseLyr.BinRead.GetSingle(F)
                Next
                ' The method returns as soon as the item's values are read, so records after them
                ' are never visited.
                F.Close()
                Return TmpLibraryItem
            Case Else
                Error 200
        End Select
        GoTo Openfile

    End Function

End Class
