''' <summary>
''' Holds three heights, two widths and optional left and right distances with their use flags. The
''' two-argument Sett uses h for the first and third heights, zero for the second and b1 for both
''' widths; both Sett forms clear the use flags but keep the distances. Serialize writes every field
''' under a byte tag inside a bracket, and inSerialize accepts those tags in any order until the
''' close code, reads one more code after it, and raises error 200 on an unknown tag. IsAtFloorLevel
''' holds only when all three heights lie within 0.1 of zero.
''' </summary>
Public Class TympanumGeometry
    Const BFILE_H1 As Byte = 1 '''' Fusto salita scala
    Const BFILE_B1 As Byte = 2 '''' Fusto salita scala
    Const BFILE_H2 As Byte = 3 '''' muretto salita scala
    Const BFILE_H3 As Byte = 4 '''' Altezza totale + fusto
    Const BFILE_B2 As Byte = 5 '''' Fusto salita scala
    Const BFILE_USEDLEFT As Byte = 6
    Const BFILE_USEDRIGHT As Byte = 7
    Const BFILE_DLEFT As Byte = 8 '''' variazione senza appoggio in sinistra
    Const BFILE_DRIGHT As Byte = 9 '''' variazione senza appoggio in destra

    '''' Altezze dal muro nelle diverse posizioni
    Public Heigth1 As Single = 0
    Public Heigth2 As Single = 0
    Public Heigth3 As Single = 0

    '''' Larghezze occupate
    Public WidthC1 As Single = 0
    Public WidthC2 As Single = 0

    Public UseDistanceLeft As Boolean = False
    Public UseDistanceRight As Boolean = False

    Public DistanceLeft As Single
    Public DistanceRight As Single

    Public Sub Sett(ByVal h As Single, ByVal b1 As Single)
        Heigth1 = h
        Heigth2 = 0
        Heigth3 = h
        WidthC1 = b1
        WidthC2 = b1
        UseDistanceLeft = False
        UseDistanceRight = False
    End Sub

    Public Sub Sett(ByVal h1 As Single, ByVal h2 As Single, ByVal h3 As Single, ByVal b1 As Single, ByVal b2 As Single)
        Heigth1 = h1
        Heigth2 = h2
        Heigth3 = h3
        WidthC1 = b1
        WidthC2 = b2
        UseDistanceLeft = False
        UseDistanceRight = False
    End Sub

    Public Overloads Sub Serialize(ByVal nfile As System.IO.FileStream)
        Call BaseLyr.FileUtilities.BDataFileBracketAdd(nfile)
        Call BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_H1, Heigth1)
        Call BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_H2, Heigth2)
        Call BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_H3, Heigth3)

        Call BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_B1, WidthC1)
        Call BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_B2, WidthC2)

        Call BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_USEDLEFT, UseDistanceLeft)
        Call BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_USEDRIGHT, UseDistanceRight)

        Call BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_DLEFT, DistanceLeft)
        Call BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_DRIGHT, DistanceRight)

        Call BaseLyr.FileUtilities.BDataFileBracketClose(nfile)
    End Sub

    Public Sub inSerialize(ByVal nfile As System.IO.FileStream)
        Call BaseLyr.FileUtilities.BFileCheckAdd(nfile)
        Dim n As Byte
        Dim key As Byte = 0

nextbline:
        key = BaseLyr.BinRead.GetCode(nfile)
        If key = BaseLyr.FileUtilities.BDATAFILE_BRACKET_CLOSE Then
            n = BaseLyr.BinRead.GetCode(nfile)
            Exit Sub
        End If
        Select Case key
            Case BFILE_B1
                WidthC1 = BaseLyr.BinRead.GetSingle(nfile)
                GoTo nextbline
            Case BFILE_B2
                WidthC2 = BaseLyr.BinRead.GetSingle(nfile)
                GoTo nextbline

            Case BFILE_H1
                Heigth1 = BaseLyr.BinRead.GetSingle(nfile)
                GoTo nextbline
            Case BFILE_H2
                Heigth2 = BaseLyr.BinRead.GetSingle(nfile)
                GoTo nextbline
            Case BFILE_H3
                Heigth3 = BaseLyr.BinRead.GetSingle(nfile)
                GoTo nextbline

            Case BFILE_USEDLEFT
                UseDistanceLeft = BaseLyr.BinRead.GetBoolean(nfile)
                GoTo nextbline
            Case BFILE_USEDRIGHT
                UseDistanceRight = BaseLyr.BinRead.GetBoolean(nfile)
                GoTo nextbline
            Case BFILE_DLEFT
                DistanceLeft = BaseLyr.BinRead.GetSingle(nfile)
                GoTo nextbline
            Case BFILE_DRIGHT
                DistanceRight = BaseLyr.BinRead.GetSingle(nfile)
                GoTo nextbline

            Case Else
                Error 200

        End Select

    End Sub

    Public Function IsAtFloorLevel() As Boolean
        Dim tolerance As Single = 0.1

        If Math.Abs(Heigth1) > tolerance Then Return False
        If Math.Abs(Heigth2) > tolerance Then Return False
        If Math.Abs(Heigth3) > tolerance Then Return False

        Return True
    End Function
End Class
