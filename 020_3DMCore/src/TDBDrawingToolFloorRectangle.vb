''' <summary>
''' TDBDrawingToolFloorRectangle is a rectangle tool that draws a floor on a plan. When drawing
''' completes, it stores the chosen format as the plan's current floor format, adds a floor named
''' "temp" from the drawn points, and clears the temporary drawing. The plan is marked modified with
''' the third flag set only when a floor was actually created.
''' </summary>
Public Class TDBDrawingToolFloorRectangle
    Inherits TDBDrawingToolRectangle

    Public Sub New(ByVal obj_ As TDB, ByVal button_ As System.Windows.Forms.ToolStripButton, ByVal menuitem_ As ToolStripMenuItem, ByVal term_ As ToolStripMenuItem, ByVal close_ As System.Windows.Forms.ToolStripMenuItem)
        MyBase.New(obj_, button_, menuitem_, term_, close_)
        Format = CType(Obj, TDBPlan).CurrentFloorFormat
    End Sub

    Public Overrides Sub Completed()
        MyBase.Completed()
        CType(Obj, TDBPlan).CurrentFloorFormat = Format
        Dim tt As _3DMCore.TDBFloor = CType(Obj, TDBPlan).AddFloor("temp", Obj.ElasticLine.Points, False, False)
        Obj.ElasticLine.Clear()
        Obj.RemoveTemps()
        ' AddFloor can return Nothing; in that case the plan is not marked modified.
        If Not tt Is Nothing Then
            Obj.SetModified(False, False, True)
        End If
    End Sub

    Public Overrides Function GetString() As String
        Return lang3dm.Language.GetFromDictionary("TDBDrawingToolFloorRectangle", "TDBDrawingToolFloorRectangle_Msg001")
    End Function
    Public Overrides Function GetFormatFilter() As formatType
        Return formatType.Floor
    End Function
    Public Overrides Function Cursor() As System.Windows.Forms.Cursor
        Return ThemeManagementUI.CustomCursors.CursorDrawFloorRectangle
    End Function

End Class
