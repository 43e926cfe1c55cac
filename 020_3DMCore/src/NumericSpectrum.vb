'*******************************************************
'* IMPLEMENTATION OF NUMERIC SPECTRUM CLASS
'*******************************************************
Imports System.IO
Imports BaseLyr
Imports BaseLyr.BaseMain
Imports BaseLyr.UtilBase
Imports BaseLyr.FileUtilities

''' <summary>
''' Holds matching lists of periods and accelerations plus a single CustomTC value and a flag. The
''' object is built empty and then partly restored from a binary stream by inSerialize.
''' </summary>
Public Class NumericSpectrum


    ' FUNCTION: FRAME SPECTRUM
    Public Periods As NumericList
    Public Accelerations As NumericList
    Public CustomTC As Single

    ''' <summary>
    ''' Starts True, so it stays True unless the stream holds a BFILE_USEREGVALUE entry.
    ''' </summary>
    Public UseRegValue As Boolean = True


    ''' <summary>
    ''' Tag bytes that mark which field follows in the binary block; they must match the codes used
    ''' when the block was written.
    ''' </summary>
    Private Const BFILE_CUSTOMTC As Byte = &H1
    Private Const BFILE_USEREGVALUE As Byte = &H2

    ''' <summary>
    ''' Both lists are built from the same nData argument, so periods and accelerations start with
    ''' matching size.
    ''' </summary>
    Public Sub New(ByVal nData As Integer)
        Me.Periods = New NumericList(nData)
        Me.Accelerations = New NumericList(nData)
    End Sub

    ''' <summary>
    ''' Reads tagged entries in any order until the closing-bracket code, overwriting only the
    ''' fields whose tags appear. Periods and Accelerations are not read here.
    ''' </summary>
    Public Sub inSerialize(ByVal nfile As FileStream)
        Dim code As Byte
        BFileCheckAdd(nfile)
        Do
            code = BinRead.GetCode(nfile)
            Select Case code
                Case FileUtilities.BDATAFILE_BRACKET_CLOSE
                    ' The byte after the closing bracket is read and discarded, so the stream is
                    ' left just past this block.
                    Call BinRead.GetCode(nfile)
                    Exit Sub
                Case BFILE_CUSTOMTC
                    Me.CustomTC = BinRead.GetSingle(nfile)
                Case BFILE_USEREGVALUE
                    Me.UseRegValue = BinRead.GetBoolean(nfile)
                Case Else
                    ' Any tag other than the known ones raises error 200 and stops reading.
                    Error 200

            End Select
        Loop

    End Sub
End Class
