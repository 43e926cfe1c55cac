' Reads a restraint template record made of six code values and six stiffness values, plus a
' boolean under tag 5, after the base PastableFormat record. Each value goes into the local
' val_out, read with the reader for its own type so that the stream stays aligned for the next
' tag. Loading stops at the closing bracket code, and any other unknown tag raises error 200.
Imports System.IO
Imports BaseLyr
Imports lang3dm

Public Class RestraintTemplate
    Inherits PastableFormat
#Region "Costanti"
    ''' <summary>
    ''' Code tags run from 10 to 15 and stiffness tags from 16 to 21, in the order X, Y, Z, RX, RY,
    ''' RZ.
    ''' </summary>
    Private Const BFILE_XCODE As Byte = 10
    Private Const BFILE_YCODE As Byte = 11
    Private Const BFILE_ZCODE As Byte = 12
    Private Const BFILE_RXCODE As Byte = 13
    Private Const BFILE_RYCODE As Byte = 14
    Private Const BFILE_RZCODE As Byte = 15

    Private Const BFILE_XSTIFFNESS As Byte = 16
    Private Const BFILE_YSTIFFNESS As Byte = 17
    Private Const BFILE_ZSTIFFNESS As Byte = 18
    Private Const BFILE_RXSTIFFNESS As Byte = 19
    Private Const BFILE_RYSTIFFNESS As Byte = 20
    Private Const BFILE_RZSTIFFNESS As Byte = 21

#End Region
#Region "Inizializzazione / Creazione / Distruzione"
    Public Sub New(ByVal name_ As String, ByVal m As Model, Optional ByVal txt1 As String = "", Optional ByVal txt2 As String = "")
        MyBase.New(m)
    End Sub
#End Region
#Region "Gestione Serializzazione Modello"
    Public Overrides Function inSerialize(ByVal nfile As FileStream) As Byte
        Dim i2 As Byte = MyBase.inSerialize(nfile)
        Dim val_out As Integer
        Do
            Select Case i2
                ' Tag 5 comes back from the base reader like the other tags and carries a boolean
                ' value.
                Case 5
                    val_out = BinRead.GetBoolean(nfile)
                Case BFILE_XCODE : val_out = BinRead.GetInteger(nfile)
                Case BFILE_YCODE : val_out = BinRead.GetInteger(nfile)
                Case BFILE_ZCODE : val_out = BinRead.GetInteger(nfile)
                Case BFILE_RXCODE : val_out = BinRead.GetInteger(nfile)
                Case BFILE_RYCODE : val_out = BinRead.GetInteger(nfile)
                Case BFILE_RZCODE : val_out = BinRead.GetInteger(nfile)
                ' Stiffness values are read as Single so that the right number of bytes is
                ' consumed before the next GetCode.
                Case BFILE_XSTIFFNESS : val_out = BinRead.GetSingle(nfile)
                Case BFILE_YSTIFFNESS : val_out = BinRead.GetSingle(nfile)
                Case BFILE_ZSTIFFNESS : val_out = BinRead.GetSingle(nfile)
                Case BFILE_RXSTIFFNESS : val_out = BinRead.GetSingle(nfile)
                Case BFILE_RYSTIFFNESS : val_out = BinRead.GetSingle(nfile)
                Case BFILE_RZSTIFFNESS : val_out = BinRead.GetSingle(nfile)
                ' Consumes the closing code and ends the read.
                Case FileUtilities.BDATAFILE_BRACKET_CLOSE : BinRead.GetCode(nfile) : Exit Do
                Case Else : Error 200
            End Select
            i2 = BinRead.GetCode(nfile)
        Loop
    End Function
#End Region
End Class
