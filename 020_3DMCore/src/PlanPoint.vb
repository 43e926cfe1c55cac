' Records a point of a plan with its intersection type and the walls that meet there, and keeps
' such points in a typed list. A point built from a TDBPoint first collects the plan walls of its
' lines. SetConnectedWalls then replaces them with the model walls they produced, and only those
' are saved. The model-only constructor is used for loading: inSerialize reads tagged fields until
' the closing bracket and adds each stored wall index to an empty ConnectedWalls.
Imports System
Imports System.Collections.Generic
Imports BaseLyr
Imports BaseLyr.FileUtilities

Public Class PlanPoint
    Private Const BFILE_X As Byte = 1
    Private Const BFILE_Y As Byte = 2
    Private Const BFILE_INTERSECTIONTYPE As Byte = 3
    Private Const BFILE_CONNECTEDWALLS As Byte = 4
    Dim model As Model
    Public Point As TDBPoint
    Public IntersectionType As TDBPlan.IntersectionTypeEnum
    Public ConnectedPBWalls As PBWallCollection
    Public ConnectedWalls As WallCollection

    ''' <summary>
    ''' Z is set to 0. ConnectedWalls stays Nothing until SetConnectedWalls runs, and Serialize
    ''' before then writes a wall count of 0.
    ''' </summary>
    Public Sub New(ByVal m As Model, ByVal pt As TDBPoint)
        model = m
        Point = New TDBPoint(pt.x, pt.y, 0)
        IntersectionType = pt.IntersectionType
        ConnectedPBWalls = New PBWallCollection
        For Each line As TDBPlanLine In pt.singles
            ConnectedPBWalls.Add(line.PBWall)
        Next
        ConnectedWalls = Nothing
    End Sub
    Public Sub New(ByVal m As Model)
        model = m
        Point = New TDBPoint
        ConnectedWalls = New WallCollection
    End Sub
    ''' <summary>
    ''' Plan walls with no model wall are skipped and repeated walls are added once. The plan list
    ''' is then released, so a second call does nothing.
    ''' </summary>
    Public Sub SetConnectedWalls()
        If ConnectedPBWalls Is Nothing = False Then
            ConnectedWalls = New WallCollection
            For Each pbw As PBWall In ConnectedPBWalls
                If pbw.Wall Is Nothing = False Then ConnectedWalls.AddIfNotPresent(pbw.Wall)
            Next
            ConnectedPBWalls = Nothing
        End If
    End Sub
    Public Sub Serialize(ByVal nfile As System.IO.FileStream)
        BDataFileBracketAdd(nfile)

        BinaryWrite(nfile, BFILE_X, Point.x)
        BinaryWrite(nfile, BFILE_Y, Point.y)
        BinaryWrite(nfile, BFILE_INTERSECTIONTYPE, IntersectionType)
        If ConnectedWalls Is Nothing Then
            BinaryWrite(nfile, BFILE_CONNECTEDWALLS, 0)
        Else
            BinaryWrite(nfile, BFILE_CONNECTEDWALLS, ConnectedWalls.Count)
            ' Wall indices follow the count without their own tags, matching the count loop in
            ' inSerialize.
            For Each w As Surface In ConnectedWalls
                BinaryWrite(nfile, w.ModelIndex)
            Next
        End If
        BDataFileBracketClose(nfile)
    End Sub
    Public Sub inSerialize(ByVal nfile As System.IO.FileStream)
        Dim code As Byte
        Dim cw As Integer
        BFileCheckAdd(nfile)
        Do
            code = BinRead.GetCode(nfile)
            Select Case code
                Case FileUtilities.BDATAFILE_BRACKET_CLOSE
                Case BFILE_X
                    Point.x = BinRead.GetSingle(nfile)
                Case BFILE_Y
                    Point.y = BinRead.GetSingle(nfile)
                Case BFILE_INTERSECTIONTYPE
                    IntersectionType = CType(BinRead.GetInteger(nfile), TDBPlan.IntersectionTypeEnum)
                Case BFILE_CONNECTEDWALLS
                    Dim cnt As Integer = BinRead.GetInteger(nfile)
                    ' Reads exactly cnt untagged indices. ConnectedWalls must already exist, which
                    ' the model-only constructor ensures.
                    For i As Integer = 1 To cnt
                        cw = BinRead.GetInteger(nfile)
                        ConnectedWalls.Add(model.Elements.Walls.WallCollection(cw))
                    Next
                Case Else
                    ' An unknown tag stops loading with error 200.
                    Err.Raise(200)

            End Select
        Loop Until code = FileUtilities.BDATAFILE_BRACKET_CLOSE
        ' One more code is read after the closing bracket before returning.
        BinRead.GetCode(nfile)
    End Sub

End Class
Public Class PlanPointCollection
    Inherits System.Collections.CollectionBase

    Public Sub Add(ByVal PlanPoint As PlanPoint)
        List.Add(PlanPoint)
    End Sub
    Default Public Property PlanPointCollection(ByVal index As Integer) As PlanPoint
        Get
            Return CType(List(index), PlanPoint)
        End Get
        Set(ByVal Value As PlanPoint)
            List(index) = Value
        End Set
    End Property
End Class
