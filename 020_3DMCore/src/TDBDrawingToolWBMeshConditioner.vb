' A rectangle tool limited to MasonryPanel formats that also offers inherited formatters and
' modifying features; completing it only runs the elastic line's rectangle checks.
Imports BaseLyr

Public Class TDBDrawingToolWBMeshConditioner
    Inherits TDBDrawingToolRectangle

    Public Sub New(ByVal obj_ As TDB, ByVal button_ As ToolStripButton, ByVal menuitem_ As ToolStripMenuItem, ByVal term_ As ToolStripMenuItem, ByVal close_ As ToolStripMenuItem)
        MyBase.New(obj_, button_, menuitem_, term_, close_)
    End Sub

    Public Overrides Sub Completed()
        ' The base Completed is not called here, so none of the base completion steps run before
        ' these checks.
        Call Obj.ElasticLine.RectangleChecks()
    End Sub

    Public Overrides Function GetString() As String
        Return lang3dm.Language.GetFromDictionary("TDBDrawingToolWBMeshConditioner", "TDBDrawingToolWBMeshConditioner_Msg001")
    End Function

    Public Overrides Function GetFormatFilter() As formatType
        Return formatType.MasonryPanel
    End Function

    Public Overrides Function UseInheritedFormatters() As Boolean
        Return True
    End Function

    Public Overrides Function ShowModityingFeatures() As Boolean
        Return True
    End Function

End Class
