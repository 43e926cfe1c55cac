' Models a plan reference line between two endpoints. Each Draw call picks its pen by lock,
' highlight and selection state through Adopt. DrawLines stretches long lines across the visible
' area. The line is stored as four tagged coordinates inside a bracket.
Imports System.Drawing
Imports BaseLyr
Imports BaseLyr.FileUtilities
Imports BaseLyr.BinRead
Public Class TDBReferenceLine
    Inherits TDBObjectLine
    Private Const BFILE_P0_X As Byte = 1
    Private Const BFILE_P0_Y As Byte = 2
    Private Const BFILE_P1_X As Byte = 3
    Private Const BFILE_P1_Y As Byte = 4

    Public Sub New(ByVal parent_ As TDB, ByVal x0 As Single, ByVal y0 As Single, ByVal x1 As Single, ByVal y1 As Single)
        MyBase.New(parent_, x0, y0, x1, y1)
    End Sub

    ''' <summary>
    ''' This gives a zero-length line at the origin; inSerialize then overwrites whichever endpoint
    ''' coordinates appear in the stream.
    ''' </summary>
    Public Sub New(ByVal m As Model)
        MyBase.New(m, 0, 0, 0, 0)
    End Sub

    Public Overrides Function Type() As TDBObjectType
        Return _3DMCore.TDBObject.TDBObjectType.RefLine
    End Function

    Public Sub DrawLines(ByVal gr As Drawing.Graphics, ByVal ViewingXMax As Single, ByVal ViewingYMax As Single)
        ' A line longer than 10000 is drawn through its midpoint, extending Scaled units each way
        ' along its direction, e.g. p0 (0,0) and p1 (20000,0) with view maxima of 5000 draw from
        ' (5000,0) to (15000,0); the draw is symmetric, so the sign of v does not matter.
        If UtilBase.DistanceBetween(p0.Point, p1.Point) > 10000 Then
            Dim v As New Vector2F(p1.Point, p0.Point)
            v.Normalize()
            Dim Scaled As Int32 = CType(Math.Max(Math.Abs(ViewingXMax), Math.Abs(ViewingYMax)), Int32)
            Dim mx As Single = (p1.x + p0.x) / 2
            Dim my As Single = (p1.y + p0.y) / 2
            gr.DrawLine(Pen, mx - Scaled * v.x, my - Scaled * v.y, mx + Scaled * v.x, my + Scaled * v.y)
            Exit Sub
        End If
        gr.DrawLine(Pen, p0.x, p0.y, p1.x, p1.y)
    End Sub

    Public Sub Draw(ByVal gr As Drawing.Graphics)
        If model Is Nothing Then Exit Sub
        ' A lock on the model's reference lines overrides both highlight and selection, so those
        ' states are not shown while it is set.
        If model.LockRefLines Then
            Adopt(Parent.RefLineLockedPen, Parent.RefLineLockedPenRW, False, -1)
            gr.DrawLine(Pen, p0.x, p0.y, p1.x, p1.y)
            Exit Sub
        End If
        ' The highlight stroke is drawn first and the selected or normal pen then draws over the
        ' same segment, so the highlight shows only where its pen reaches beyond the second one.
        If Highlighted Then
            Adopt(Parent.RefLineHighlightedPen, Parent.RefLineHighlightedPenRW, False, -1)
            gr.DrawLine(Pen, p0.x, p0.y, p1.x, p1.y)
        End If
        If Selected Then
            Adopt(Parent.RefLineSelectedPen, Parent.RefLineSelectedPenRW, False, -1)
        Else
            Adopt(Parent.RefLineNormalPen, Parent.RefLineNormalPenRW, False, -1)
        End If
        gr.DrawLine(Pen, p0.x, p0.y, p1.x, p1.y)
    End Sub

    Public Sub Serialize(ByVal nfile As System.IO.FileStream)
        BDataFileBracketAdd(nfile)
        BinaryWrite(nfile, BFILE_P0_X, p0.x)
        BinaryWrite(nfile, BFILE_P0_Y, p0.y)
        BinaryWrite(nfile, BFILE_P1_X, p1.x)
        BinaryWrite(nfile, BFILE_P1_Y, p1.y)
        BDataFileBracketClose(nfile)
    End Sub

    Public Sub inSerialize(ByVal nfile As System.IO.FileStream)
        BFileCheckAdd(nfile)
        ' Codes are read until the closing bracket, an unknown code raises error 200, and a
        ' coordinate that is absent keeps its current value.
        While True
            Dim c As Byte = GetCode(nfile)
            Select Case c
                Case FileUtilities.BDATAFILE_BRACKET_CLOSE : Exit While
                Case BFILE_P0_X : p0.x = GetSingle(nfile)
                Case BFILE_P0_Y : p0.y = GetSingle(nfile)
                Case BFILE_P1_X : p1.x = GetSingle(nfile)
                Case BFILE_P1_Y : p1.y = GetSingle(nfile)
                Case Else : Error 200
            End Select
        End While
        GetCode(nfile)
    End Sub

End Class
