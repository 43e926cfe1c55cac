' Records a link across a wall as two horizontal positions, x0 and x1. The positions come either
' from given values or from the mean x of two strips' first traces. A link serializes to the same
' bracketed, byte-tagged record layout as Strip, storing the wall as its model index. IsOn tests
' whether either end of the link falls inside a strip's first trace.
Option Strict Off
Option Explicit On

Imports System.IO
Imports BaseLyr

Public Class StripLink

    Const BFILE_WALL As Byte = 1
    Const BFILE_X0 As Byte = 2
    Const BFILE_X1 As Byte = 3

    Public model As Model

    Public Wall As Surface
    Public x0 As Single
    Public x1 As Single

    Public Sub New(ByVal w As Surface, ByVal x0_ As Single, ByVal x1_ As Single)
        MyBase.New()

        Wall = w
        model = Wall.model

        x0 = x0_
        x1 = x1_

    End Sub

    ''' <summary>
    ''' Both strips need at least one trace, because the first trace of each is read without a count
    ''' check; the wall is taken from the first strip only.
    ''' </summary>
    Public Sub New(ByVal Strip1 As Strip, ByVal Strip2 As Strip)
        MyBase.New()

        Wall = Strip1.Wall
        model = Wall.model

        x0 = CSng(0.5 * (Strip1.Traces.TraceCollection(0).pt1.x + Strip1.Traces.TraceCollection(0).pt2.x))
        x1 = CSng(0.5 * (Strip2.Traces.TraceCollection(0).pt1.x + Strip2.Traces.TraceCollection(0).pt2.x))

    End Sub

    ''' <summary>
    ''' Leaves the wall and positions unset so inSerialize can fill them; the model is needed to
    ''' look up the wall index.
    ''' </summary>
    Public Sub New(ByVal m As Model)
        MyBase.New()

        model = m

    End Sub


    '----------------------------------------------------------
    'Wall3DLink serialization
    Public Sub Serialize(ByVal nfile As FileStream)

        BaseLyr.FileUtilities.BDataFileBracketAdd(nfile)
        If Not (Wall Is Nothing) Then BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_WALL, Wall.ModelIndex)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_X0, x0)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_X1, x1)
        BaseLyr.FileUtilities.BDataFileBracketClose(nfile)

    End Sub

    Public Sub inSerialize(ByVal nfile As FileStream)

        Dim bcode As Byte

        FileUtilities.BFileCheckAdd(nfile)
        Do
            bcode = BinRead.GetCode(nfile)
            Select Case bcode
                Case FileUtilities.BDATAFILE_BRACKET_CLOSE
                    Exit Do
                Case BFILE_WALL
                    Wall = model.Elements.Walls.WallCollection(BinRead.GetInteger(nfile))
                Case BFILE_X0
                    x0 = BinRead.GetSingle(nfile)
                Case BFILE_X1
                    x1 = BinRead.GetSingle(nfile)
                Case Else
                    Throw New Exception(lang3dm.Language.GetFromDictionary("StripLink","StripLink_Msg001"))
            End Select
        Loop
        BinRead.GetCode(nfile)

    End Sub

    Public Function IsOn(ByVal strip As Strip) As Boolean

        If strip.Traces.Count = 0 Then Return False

        ' The bounds are strict: with a trace from x = 1 to 3, a link end at 3 is not on it, while
        ' one at 2 is.
        If x0 > strip.Traces.TraceCollection(0).pt1.x AndAlso x0 < strip.Traces.TraceCollection(0).pt2.x Then Return True
        If x1 > strip.Traces.TraceCollection(0).pt1.x AndAlso x1 < strip.Traces.TraceCollection(0).pt2.x Then Return True

        Return False

    End Function

End Class
