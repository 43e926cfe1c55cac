' Holds version, solver and release strings and moves them through a tagged binary block.
' Serialize opens a bracket, writes each string after its one-byte code and closes the bracket.
' inSerialize reads codes in any order and fills the matching field, stopping at the close code.
Imports System.IO
' CLASSE PER LA SCRITTURA DELLA VERSIONE CORRENTE
Public Class CurrentVersion

    Const BFILE_CURRENTVERSION As Byte = 1
    Const BFILE_CURRENTSOLVER As Byte = 2
    Const BFILE_CURRENTRELEASE As Byte = 3
    Public CurrentVersion As String
    Public CurrentSolver As String
    Public CurrentRelease As String

    Public Sub New(ByVal CurrentVersion_ As String, ByVal Currentsolver_ As String, ByVal CurrentRelease_ As String)
        CurrentVersion = CurrentVersion_
        CurrentSolver = Currentsolver_
        CurrentRelease = CurrentRelease_
    End Sub

    Public Sub Serialize(ByVal nfile As FileStream)
        BDataFileBracketAdd(nfile)
        BinaryWrite(nfile, BFILE_CURRENTVERSION, CurrentVersion)
        BinaryWrite(nfile, BFILE_CURRENTSOLVER, CurrentSolver)
        BinaryWrite(nfile, BFILE_CURRENTRELEASE, CurrentRelease)
        BDataFileBracketClose(nfile)
    End Sub
    Public Sub inSerialize(ByVal nfile As FileStream)
        BFileCheckAdd(nfile)
        Do
            Select Case GetCode(nfile)
                Case BDATAFILE_BRACKET_CLOSE
                    ' One further code is read and dropped, so the whole closing marker is
                    ' consumed before the caller continues.
                    GetCode(nfile) ' Valore 0 seguente
                    Exit Do
                Case BFILE_CURRENTVERSION
                    CurrentVersion = GetString(nfile, False)
                Case BFILE_CURRENTSOLVER
                    CurrentSolver = GetString(nfile, False)
                Case BFILE_CURRENTRELEASE
                    CurrentRelease = GetString(nfile, False)
                Case Else
                    ' An unrecognized code raises runtime error 200 rather than being skipped.
                    Error 200
            End Select
        Loop

    End Sub
End Class
