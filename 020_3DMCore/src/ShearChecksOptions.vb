' Holds the user's options for shear checks and saves or restores them as a tagged binary block.
' Serialize writes each option as a one-byte code followed by its value, between the bracket
' calls. inSerialize reads codes until the bracket-close code and assigns each value to its field.
' Fields whose codes are absent from the stream keep their defaults. Reading must start at the
' point where Serialize began writing.
Imports BaseLyr.BinRead
Imports BaseLyr.FileUtilities
Imports System.IO
Public Class ShearChecksOptions

#Region "Private Field"
    '' Costanti x Bin-File
    Public Const BFILE_UNSTIRRUP As Byte = 1 'DoNotCheckUnstirrupSections
    Public Const BFILE_BEAMS As Byte = 2 'DoNotCheckBeams
    Public Const BFILE_INTERACTING As Byte = 3 'DoNotCheckInteractingFrames
    Public Const BFILE_NODE As Byte = 4 'ExcludeNodeDimension
    Public Const BFILE_MININUM As Byte = 5  'CheckRegulationMinimum
    Public Const BFILE_LvEvaluation As Byte = 6 'LvEvaluation
    Public Const BFILE_LvRatio As Byte = 7    'LvRatio
    Public Const BFILE_RemoveNedRebar As Byte = 8    'RemoveNedRebar
#End Region
#Region "Public Properties"
    Public LvRatio As Single = 0.5
    Public DoNotCheckUnstirrupSections As Boolean = True
    Public DoNotCheckBeams As Boolean = False
    Public DoNotCheckInteractingFrames As Boolean = False
    Public ExcludeNodeDimension As Boolean = False
    Public CheckRegulationMinimum As Boolean = True
    Public LvEvaluation As LvEvaluationEnum = LvEvaluationEnum.CustomRatio
    Public RemoveNedRebar As Boolean = False
#End Region

    ''' <summary>
    ''' Writes all eight options in a fixed order; inSerialize does not rely on that order because
    ''' it dispatches on each code it reads.
    ''' </summary>
    Public Sub Serialize(nfile As FileStream, Optional OnlyCustomizedCapacity As Boolean = False)
        BDataFileBracketAdd(nfile)
        BinaryWrite(nfile, BFILE_UNSTIRRUP, DoNotCheckUnstirrupSections)
        BinaryWrite(nfile, BFILE_BEAMS, DoNotCheckBeams)
        BinaryWrite(nfile, BFILE_INTERACTING, DoNotCheckInteractingFrames)
        BinaryWrite(nfile, BFILE_NODE, ExcludeNodeDimension)
        BinaryWrite(nfile, BFILE_MININUM, CheckRegulationMinimum)
        ' The enum is stored as an Integer and cast back on read, so its member values must not be
        ' renumbered.
        BinaryWrite(nfile, BFILE_LvEvaluation, CInt(LvEvaluation))
        BinaryWrite(nfile, BFILE_LvRatio, LvRatio)
        BinaryWrite(nfile, BFILE_RemoveNedRebar, RemoveNedRebar)
        BDataFileBracketClose(nfile)
    End Sub

    Public Sub inSerialize(nfile As FileStream)

        BFileCheckAdd(nfile)
        Do
            Dim nCode As Byte = GetCode(nfile)
            ' The close code ends the block; any byte that equals it is taken as the end.
            If nCode = BaseLyr.FileUtilities.BDATAFILE_BRACKET_CLOSE Then Exit Do
            Select Case nCode
                Case BFILE_UNSTIRRUP : DoNotCheckUnstirrupSections = GetBoolean(nfile)
                Case BFILE_BEAMS : DoNotCheckBeams = GetBoolean(nfile)
                Case BFILE_INTERACTING : DoNotCheckInteractingFrames = GetBoolean(nfile)
                Case BFILE_NODE : ExcludeNodeDimension = GetBoolean(nfile)
                Case BFILE_MININUM : CheckRegulationMinimum = GetBoolean(nfile)
                Case BFILE_LvEvaluation : LvEvaluation = CType(GetInteger(nfile), LvEvaluationEnum)
                Case BFILE_LvRatio : LvRatio = GetSingle(nfile)
                Case BFILE_RemoveNedRebar : RemoveNedRebar = GetBoolean(nfile)
                Case Else
                    ' A code not listed above raises error 200 instead of being skipped.
                    Error 200
            End Select
        Loop

        Dim nCode2 As Byte = GetCode(nfile)

    End Sub

End Class
