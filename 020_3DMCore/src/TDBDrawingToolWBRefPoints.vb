''' <summary>
''' A point tool whose completion first runs the base step, then clears the object's elastic line,
''' removes its temporaries and resets its modified flags with all three arguments False; its prompt
''' comes from the language dictionary.
''' </summary>
Public Class TDBDrawingToolWBRefPoints
    Inherits TDBDrawingToolPoints

    Public Sub New(ByVal obj_ As TDB, ByVal button_ As ToolStripButton, ByVal menuitem_ As ToolStripMenuItem, ByVal term_ As ToolStripMenuItem, ByVal close_ As ToolStripMenuItem)
        MyBase.New(obj_, button_, menuitem_, term_, close_)
    End Sub

    Public Overrides Sub Completed()
        Call MyBase.Completed()

        Call Obj.ElasticLine.Clear()
        Call Obj.RemoveTemps()
        Call Obj.SetModified(False, False, False)

    End Sub

    Public Overrides Function GetString() As String
        Return lang3dm.Language.GetFromDictionary("TDBDrawingToolWBRefPoints", "TDBDrawingToolWBRefPoints_Msg001")
    End Function

End Class
