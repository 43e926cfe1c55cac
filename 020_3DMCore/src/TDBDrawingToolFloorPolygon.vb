''' <summary>
''' TDBDrawingToolFloorPolygon is a polygon tool that draws a floor on a plan. When drawing
''' completes, it checks whether the last points retrace the first ones. If they do, the repeated
''' tail is removed; if the tail does not match in order, a warning is shown and the drawing is
''' discarded. The remaining points become a new floor named "temp".
''' </summary>
Public Class TDBDrawingToolFloorPolygon
    Inherits TDBDrawingToolRegion

    Public Sub New(ByVal obj_ As TDB, ByVal button_ As System.Windows.Forms.ToolStripButton, ByVal menuitem_ As ToolStripMenuItem, ByVal term_ As ToolStripMenuItem, ByVal close_ As System.Windows.Forms.ToolStripMenuItem)
        MyBase.New(obj_, button_, menuitem_, term_, close_)
        Format = CType(Obj, TDBPlan).CurrentFloorFormat
    End Sub

    Public Overrides Sub Completed()
        MyBase.Completed()
        CType(Obj, TDBPlan).CurrentFloorFormat = Format
        ' Distance tolerance passed to IsCoincidentWith for every point comparison below.
        Dim d As Single = 0.1
        Dim m As Integer = Obj.ElasticLine.Points.Count
        ' Looks for the first point, scanning from the start, that coincides with the last point.
        For i1 As Integer = 0 To Obj.ElasticLine.Points.Count - 2
            If Obj.ElasticLine.Points.TDBPointCollection(i1).IsCoincidentWith(Obj.ElasticLine.Points.TDBPointCollection(m - 1), d) Then
                For k1 As Integer = 0 To i1
                    ' Points 0..i1 must match the last i1+1 points in order. For example, with m =
                    ' 6 and i1 = 1, point 0 is compared with point 4 and point 1 with point 5.
                    If Not Obj.ElasticLine.Points.TDBPointCollection(k1).IsCoincidentWith(Obj.ElasticLine.Points.TDBPointCollection(m - 1 - i1 + k1), d) Then
                        ThemeManagementUI.ShowMessage.ShowMsg(lang3dm.Language.GetFromDictionary("TDBDrawingToolFloorPolygon", "TDBDrawingToolFloorPolygon_Msg001"), MsgBoxStyle.Exclamation, "3DMacro", False, False, -1)
                        Obj.ElasticLine.Clear()
                        Obj.RemoveTemps()
                        Obj.SetModified(False, False, False)
                        Return
                    End If
                Next
                ' Removes the last i1+1 points from the end backwards; with m = 6 and i1 = 1,
                ' points 5 and then 4 are removed.
                For k1 As Integer = m - 1 To m - 1 - i1 Step -1
                    Obj.ElasticLine.Points.RemoveAt(k1)
                Next
                Exit For
            End If
        Next
        Call CType(Obj, TDBPlan).AddFloor("temp", Obj.ElasticLine.Points, False, False)
        Obj.ElasticLine.Clear()
        Obj.RemoveTemps()
        Obj.SetModified(False, False, False)
    End Sub

    Public Overrides Function GetString() As String
        Return lang3dm.Language.GetFromDictionary("TDBDrawingToolFloorPolygon", "TDBDrawingToolFloorPolygon_Msg002")
    End Function
    Public Overrides Function GetFormatFilter() As formatType
        Return formatType.Floor
    End Function
    ''' <summary>
    ''' The region tool needs at least 3 points before it can complete.
    ''' </summary>
    Public Overrides Function MinPointsInput() As Integer
        Return 3
    End Function
    Public Overrides Function Cursor() As System.Windows.Forms.Cursor
        Return ThemeManagementUI.CustomCursors.CursorDrawFloorPolygon
    End Function
End Class
