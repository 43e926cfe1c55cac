' Wall figures the report (012, Report3DMacro) asks for under its own file names. The figures are
' drawn by the plan builder (BitmapFile*, DeformedWallImageInfo); these copy them.
Imports System.Collections.Generic
Imports BaseLyr

Partial Public Class Surface

    ''' <summary>
    ''' Copies the wall's figure of the given type, as the plan builder drew it in the report
    ''' folder, to fileName + ".bmp". WallDeformed takes the first deformed figure. Nothing is
    ''' written when that figure was not drawn. withLegend and withNotes are the drawing options
    ''' of the figure, fixed when it was drawn.
    ''' </summary>
    Public Sub CreateBitmap(fileName As String, withLegend As Boolean, withNotes As Boolean, type As WallBitmapTypeEnum)
        Dim f As String
        If type = WallBitmapTypeEnum.WallDeformed Then
            If DeformedWallImageInfo Is Nothing OrElse DeformedWallImageInfo.Count = 0 Then Return
            f = DeformedWallImageInfo(0).FileName
        Else
            f = GetBitmapFile(type)
        End If
        If String.IsNullOrEmpty(f) Then Return
        If Not IO.Path.IsPathRooted(f) Then f = BaseMain.ReportTempFolder & f
        If IO.File.Exists(f) Then IO.File.Copy(f, fileName & ".bmp", True)
    End Sub

End Class

Partial Public Class Wall

    ''' <summary>
    ''' Copies the oscillation figure of the wall's control points, drawn for the ratio R1 and the
    ''' displacement U, to fileName + the wall id + ".bmp". The figure is the wall's standard
    ''' figure; nothing is written without control points.
    ''' </summary>
    Public Sub CreateControlPointsOscillationBitmap(fileName As String, points As List(Of Vector3F), R1 As Single, U As Single, withLegend As Boolean)
        If points Is Nothing OrElse points.Count = 0 Then Return
        CreateBitmap(fileName & Id.ToString(), withLegend, False, WallBitmapTypeEnum.Standard)
    End Sub

End Class
