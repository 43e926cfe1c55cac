''' <summary>
''' Reader of the old text formats (the .3dp model, the .3dg generated elements and the .ppa
''' pushover attachments). Only the key/value line reader PPDGet does real work: a .3dp import
''' reports failure, a .3dg is not processed (the user
''' is sent back to the old file) and there are no pushover attachments to read. The native .tdm
''' path calls GetAllPPAInfo too and loses nothing by it.
''' </summary>
Public Module ppdfile

    Public Enum ProcessingResult
        Processed
        GoFirstToOldFile
        Convert3DGToNativeFile
    End Enum

    ''' <summary>
    ''' Reads the next non-empty line of the text file open as nfile: ST is its first word (the key,
    ''' such as "*ELEMENT.TYPE") and SV the rest of the line, trimmed.
    ''' </summary>
    Public Sub PPDGet(ByVal nfile As Integer, ByRef ST As String, ByRef SV As String)
        Dim line As String = ""
        Do While Not EOF(nfile)
            line = Trim(LineInput(nfile))
            If line <> "" Then Exit Do
        Loop
        Dim p As Integer = line.IndexOfAny(New Char() {" "c, ControlChars.Tab})
        If p < 0 Then
            ST = line
            SV = ""
        Else
            ST = line.Substring(0, p)
            SV = Trim(line.Substring(p + 1))
        End If
    End Sub

    Public Function GetModelFromPPD(ByVal model As Model, ByVal FileName As String, ByVal frm As Object) As Boolean
        Return False
    End Function

    Public Sub Process3DG(ByVal model As Model, ByVal Path As String, ByVal frm As Object)
    End Sub

    Public Function Process3DGWithFileName(ByVal model As Model, ByVal FileName As String) As ProcessingResult
        Return ProcessingResult.GoFirstToOldFile
    End Function

    Public Sub GetAllPPAInfo(ByVal model As Model)
    End Sub

End Module
