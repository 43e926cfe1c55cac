' Holds a set of masonry-improvement flags, a check flag and a localized description, and stores
' them as a tagged binary block. Serialize opens a bracket, writes each field after its one-byte
' code, then closes the bracket. inSerialize reads codes in a loop and assigns each value by its
' code until it meets the bracket-close code. Fields may therefore arrive in any order, and any
' field absent from the file keeps its current value.
Imports lang3dm
Imports BaseLyr
Public Class BaseTypologyMaterial
    Public IsChecked As Boolean

    Public GoodMortar As Boolean = False
    Public RicorsiListature As Boolean = False
    Public TransverslaConnection As Boolean = False
    Public MortarInietion As Boolean = False
    Public ReinfrcedPlaster As Boolean = False
    ''' <summary>
    ''' The text comes from the language dictionary when the object is built, and a stored
    ''' description replaces it on read.
    ''' </summary>
    Public Description As String = Language.GetFromDictionary("BaseTypologyMaterial", "BaseTypologyMaterial_Msg001")

    ''' <summary>
    ''' These codes tag values in the file, so changing a code breaks reading of existing files.
    ''' Each must also differ from the bracket-close code, which the reader tests first.
    ''' </summary>
    Private Const BFILE_ISCHECKED As Byte = 1
    Private Const BFILE_GOODMORTAR As Byte = 2
    Private Const BFILE_RICORSILISTATURE As Byte = 3
    Private Const BFILE_TRANSVERSLACONNECTION As Byte = 4
    Private Const BFILE_MORTARINIETION As Byte = 5
    Private Const BFILE_REINFRCEDPLASTER As Byte = 6
    Private Const BFILE_DESCRIPTION As Byte = 7

    Public Sub Serialize(nfile As IO.FileStream)
        FileUtilities.BDataFileBracketAdd(nfile)

        FileUtilities.BinaryWrite(nfile, BFILE_ISCHECKED, IsChecked)
        FileUtilities.BinaryWrite(nfile, BFILE_GOODMORTAR, GoodMortar)
        FileUtilities.BinaryWrite(nfile, BFILE_RICORSILISTATURE, RicorsiListature)
        FileUtilities.BinaryWrite(nfile, BFILE_TRANSVERSLACONNECTION, TransverslaConnection)
        FileUtilities.BinaryWrite(nfile, BFILE_MORTARINIETION, MortarInietion)
        FileUtilities.BinaryWrite(nfile, BFILE_REINFRCEDPLASTER, ReinfrcedPlaster)
        FileUtilities.BinaryWrite(nfile, BFILE_DESCRIPTION, Description)

        FileUtilities.BDataFileBracketClose(nfile)
    End Sub

    Public Sub inSerialize(nfile As IO.FileStream)
        FileUtilities.BFileCheckAdd(nfile)

        Do
            Select Case BinRead.GetCode(nfile)
                Case FileUtilities.BDATAFILE_BRACKET_CLOSE
                    '... niente... esco
                    Exit Do
                Case BFILE_ISCHECKED
                    IsChecked = BinRead.GetBoolean(nfile)
                Case BFILE_GOODMORTAR
                    GoodMortar = BinRead.GetBoolean(nfile)
                Case BFILE_RICORSILISTATURE
                    RicorsiListature = BinRead.GetBoolean(nfile)
                Case BFILE_TRANSVERSLACONNECTION
                    TransverslaConnection = BinRead.GetBoolean(nfile)
                Case BFILE_MORTARINIETION
                    MortarInietion = BinRead.GetBoolean(nfile)
                Case BFILE_REINFRCEDPLASTER
                    ReinfrcedPlaster = BinRead.GetBoolean(nfile)
                Case BFILE_DESCRIPTION
                    Description = BinRead.GetString(nfile, False)
                ' The block carries no length, so an unknown code cannot be skipped and the read
                ' stops with error 200.
                Case Else
                    Error 200
            End Select
        Loop

        ' The extra code after the close is consumed so the stream is left positioned after this
        ' block for the next reader.
        BinRead.GetCode(nfile)   'Letto il fs_eof)
    End Sub

End Class
