' Describes how one degree of freedom is restrained: fixed, free or a spring with a stiffness,
' plus an integer foundation index. Serialize writes the three fields as tagged values between
' brackets, and inSerialize reads them back in any tag order until the close marker, rejecting
' unknown tags with error 200.
Imports BaseLyr
Public Class RestraintDOF
    Public Enum RestraintTypeEnum
        Fixed = 0
        Free = 1
        Spring = 2
    End Enum
    Public RestraintType As RestraintTypeEnum
    Public Stiffness As Single
    Public FoundationIndex As Integer

    Private Const BFILE_TYPE As Byte = 0
    Private Const BFILE_STIFFNESS As Byte = 1
    Private Const BFILE_FOUNDATION As Byte = 2

    ''' <summary>
    ''' Stiffness defaults to 0 when omitted.
    ''' </summary>
    Public Sub New(ByVal Type As RestraintTypeEnum, ByVal F As Integer, Optional ByVal St As Single = 0)
        RestraintType = Type
        Stiffness = St
        FoundationIndex = F
    End Sub
    ''' <summary>
    ''' This shorter form gives Fixed with a stiffness of 100 rather than 0.
    ''' </summary>
    Public Sub New(ByVal F As Integer)
        RestraintType = RestraintTypeEnum.Fixed
        Stiffness = 100
        FoundationIndex = F
    End Sub
    Public Sub CopyFrom(ByVal PF As RestraintDOF)
        RestraintType = PF.RestraintType
        Stiffness = PF.Stiffness
        FoundationIndex = PF.FoundationIndex
    End Sub
    Public Sub Serialize(ByVal nfile As System.IO.FileStream)
        BDataFileBracketAdd(nfile)

        BinaryWrite(nfile, BFILE_TYPE, CInt(RestraintType))
        BinaryWrite(nfile, BFILE_STIFFNESS, Stiffness)
        BinaryWrite(nfile, BFILE_FOUNDATION, FoundationIndex)

        BDataFileBracketClose(nfile)
    End Sub
    ''' <summary>
    ''' No return value is assigned, so it yields 0; after the close marker one more code is read
    ''' and discarded, as in Fiocchi.inSerialize.
    ''' </summary>
    Public Function inSerialize(ByVal nfile As System.IO.FileStream) As Byte
        BFileCheckAdd(nfile)
        Dim temp As Byte
        Do
            temp = BinRead.GetCode(nfile)
            Select Case temp
                Case FileUtilities.BDATAFILE_BRACKET_CLOSE
                    Exit Do
                Case BFILE_TYPE
                    RestraintType = CType(BinRead.GetInteger(nfile), RestraintTypeEnum)
                Case BFILE_STIFFNESS
                    Stiffness = BinRead.GetSingle(nfile)
                Case BFILE_FOUNDATION
                    FoundationIndex = BinRead.GetInteger(nfile)
                Case Else
                    Error 200
            End Select
        Loop
        BinRead.GetCode(nfile)
    End Function
End Class
