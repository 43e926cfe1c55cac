' Describes one accelerogram applied in an analysis: a file name, a scale factor, and a direction
' held both as a vector and as a name. Serialize writes these as a bracketed block of coded
' fields, and inSerialize reads them back, dispatching on each code until the close bracket.
Imports BaseLyr

Public Class Accelerogram
    Private Const BFILE_INDEX As Byte = 1
    Private Const BFILE_ACCFILENAME As Byte = 2
    Private Const BFILE_MULT As Byte = 3
    Private Const BFILE_DIRECTION As Byte = 4
    Private Const BFILE_DIRECTIONNAME As Byte = 5
    Private Const BFILE_ID As Byte = 6
    Public Id As Integer
    Public Index As Integer
    Public AccFileName As String
    Public Mult As Single = 1.0F
    Public Direction As BaseLyr.Vector3F
    Public DirectionName As String = "+X"
    Public DirEnum As DirectionType

    ''' <summary>
    ''' The defaults describe a +X record at scale 1, which matches the DirectionName initialiser.
    ''' </summary>
    Public Sub New()
        Direction = New BaseLyr.Vector3F(1.0F, 0.0F, 0.0F)
        Index = 1
    End Sub
    Public Enum DirectionType
        PositiveX
        PositiveY
        NegativeX
        NegativeY
        Custom
    End Enum
    Public Sub Serialize(ByVal nfile As System.IO.FileStream)
        BaseLyr.FileUtilities.BDataFileBracketAdd(nfile)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_INDEX, Index)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_ID, Id)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_ACCFILENAME, AccFileName)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_MULT, Mult)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_DIRECTION, Direction)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_DIRECTIONNAME, DirectionName)
        BaseLyr.FileUtilities.BDataFileBracketClose(nfile)
    End Sub

    ''' <summary>
    ''' Any code other than the six that Serialize writes raises error 200. After the close bracket,
    ''' one more code is read and dropped, as in AUDynamic.inSerialize.
    ''' </summary>
    Public Sub inSerialize(ByVal nfile As System.IO.FileStream)
        Dim bcode As Byte
NewCode:
        bcode = BaseLyr.BinRead.GetCode(nfile)
        Select Case bcode
            Case FileUtilities.BDATAFILE_BRACKET_CLOSE : GoTo EndSub
            Case BFILE_ID : Id = BaseLyr.BinRead.GetInteger(nfile)
            Case BFILE_INDEX : Index = BaseLyr.BinRead.GetInteger(nfile)
            Case BFILE_ACCFILENAME : AccFileName = BaseLyr.BinRead.GetString(nfile, False)
            Case BFILE_MULT : Mult = BaseLyr.BinRead.GetSingle(nfile)
            Case BFILE_DIRECTION : Direction = BaseLyr.BinRead.GetVector3F(nfile)
            Case BFILE_DIRECTIONNAME : DirectionName = BaseLyr.BinRead.GetString(nfile, False)
            Case Else : GoTo UnknownCode
        End Select
        GoTo NewCode
UnknownCode:
        Error 200
EndSub:
        bcode = BaseLyr.BinRead.GetCode(nfile)
    End Sub

    ''' <summary>
    ''' Only the four axis names set a vector; any other string changes DirectionName but keeps the
    ''' previous Direction.
    ''' </summary>
    Public Sub SetDirection(ByVal direction_ As String)
        DirectionName = direction_
        Select Case DirectionName
            Case "+X" : Direction = New Vector3F(1, 0, 0)
            Case "+Y" : Direction = New Vector3F(0, 1, 0)
            Case "-X" : Direction = New Vector3F(-1, 0, 0)
            Case "-Y" : Direction = New Vector3F(0, -1, 0)
        End Select
    End Sub

End Class
