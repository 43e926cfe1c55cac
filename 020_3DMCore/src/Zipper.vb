' Writes files into a single uncompressed container. ByteCopy copies one file verbatim, and
' ZipFiles writes a header table for several files followed by their raw contents in input order.
' Both stream in 102400-byte chunks, create or overwrite the target, and close the output in a
' Finally block.
Imports System.IO
Imports BaseLyr

Public Class Zipper

    Public Sub New()
    End Sub

    ''' <summary>
    ''' The buffer declared with bound bufferSize has one spare byte, since reads request at most
    ''' bufferSize. The loop ends once the copied count reaches the length the source stream
    ''' reports.
    ''' </summary>
    Public Sub ByteCopy(ByVal zipfile As String, ByVal sourcefile As String)
        Dim bufferSize As Integer = 102400
        Dim buffer(bufferSize) As Byte
        Dim bytesRead As Integer
        Dim fout As New FileStream(zipfile, FileMode.Create, FileAccess.Write)
        Try
        Dim fin As New FileStream(sourcefile, FileMode.Open, FileAccess.Read)
        Try
        Dim total As Integer = 0
        Do While total < fin.Length
            bytesRead = fin.Read(buffer, 0, bufferSize)
            fout.Write(buffer, 0, bytesRead)
            total = total + bytesRead
        Loop
        Finally
        fin.Close()
        End Try
        Finally
        fout.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Each header entry is one byte for the name length, the name one byte per character via Asc,
    ''' then offset and length as 4-byte BitConverter integers. No file count is written, and CByte
    ''' throws for names longer than 255 characters.
    ''' </summary>
    Public Sub ZipFiles(ByVal zipfile As String, ByVal sourcefiles() As String)
        Dim bytesRead, offset As Integer
        Dim fout As New FileStream(zipfile, FileMode.Create, FileAccess.Write)
        Try
        Dim s As Integer = sourcefiles.GetUpperBound(0) + 1
        Dim names(s - 1) As String
        Dim offsets(s - 1) As Integer
        Dim lengths(s - 1) As Integer
        offset = 0
        Dim fin As FileStream
        Dim bytes() As Byte
        Dim bufferSize As Integer
        Dim buffer() As Byte

        ' This first pass only measures. offset adds 1 + name length before each file and the data
        ' length after it, so two 5-character names with lengths 100 and 200 give offsets 6 and
        ' 112.
        For i As Integer = 0 To sourcefiles.GetUpperBound(0)
            fin = New FileStream(sourcefiles(i), FileMode.Open, FileAccess.Read)
            names(i) = UtilBase.FileNameOnly(sourcefiles(i))
            offset = offset + (1 + Len(names(i)))
            offsets(i) = offset
            lengths(i) = CInt(fin.Length)
            offset = offset + lengths(i)
            fin.Close()
        Next

        bytes = New Byte(3) {}
        For i As Integer = 0 To sourcefiles.GetUpperBound(0)
            fout.WriteByte(CByte(Len(names(i))))
            For j As Integer = 0 To Len(names(i)) - 1
                fout.WriteByte(CByte(Asc(names(i).Chars(j))))
            Next
            bytes = BitConverter.GetBytes(offsets(i))
            fout.Write(bytes, 0, 4)
            bytes = BitConverter.GetBytes(lengths(i))
            fout.Write(bytes, 0, 4)
        Next

        bufferSize = 102400
        buffer = New Byte(bufferSize) {}
        ' Data follows directly after the last header entry, with each file copied whole in the
        ' same order as the headers.
        For i As Integer = 0 To sourcefiles.GetUpperBound(0)
            fin = New FileStream(sourcefiles(i), FileMode.Open, FileAccess.Read)
            offset = 0
            Do While offset < fin.Length
                bytesRead = fin.Read(buffer, 0, bufferSize)
                fout.Write(buffer, 0, bytesRead)
                offset = offset + bytesRead
            Loop
            fin.Close()
        Next
        Finally
        fout.Close()
        End Try
    End Sub

End Class
