''' <summary>
''' Reference-line drawing tool. When the user completes a line, the base line-tool completion runs
''' first. If the target object is a plan, the plan then creates a reference line, and the elastic
''' preview line is always cleared afterwards.
''' </summary>
Public Class TDBDrawingToolRefLine
    Inherits TDBDrawingToolLine
    Public Sub New(ByVal obj_ As TDB, ByVal button_ As ToolStripButton, ByVal menuitem_ As ToolStripMenuItem, ByVal term_ As ToolStripMenuItem, ByVal close_ As ToolStripMenuItem)
        MyBase.New(obj_, button_, menuitem_, term_, close_, 0)
        Format = Nothing
    End Sub
    Public Overrides Sub Completed()
        MyBase.Completed()
        If Obj.Type = TDB.TDBType.Plan Then
            DirectCast(Obj, TDBPlan).CreateRefLine(True, Nothing, Nothing)
        Else
            Select Case Obj.Type
            End Select
        End If
        Obj.ElasticLine.Clear()
    End Sub

    Public Overrides Function GetString() As String
        GetString = lang3dm.Language.GetFromDictionary("TDBDrawingToolRefLine", "TDBDrawingToolRefLine_Msg001")
    End Function
End Class
