' A point-load drawing tool is built on the line tool, created with 0 as the base's extra argument
' and with no format. After the base completes, it marks Wall objects modified and clears the
' elastic line for every object type.
Imports BaseLyr
Imports lang3dm

Public Class TDBDrawingToolPointLoad
    Inherits TDBDrawingToolLine
    Sub New(ByVal obj_ As TDB, ByVal button_ As ToolStripButton, ByVal menuitem_ As ToolStripMenuItem, ByVal term_ As ToolStripMenuItem, ByVal close_ As ToolStripMenuItem)
        MyBase.New(obj_, button_, menuitem_, term_, close_, 0)
        Me.Format = Nothing

    End Sub
    Public Overrides Sub Completed()
        MyBase.Completed()
        If Obj.Type <> TDB.TDBType.Plan AndAlso Obj.Type = TDB.TDBType.Wall Then
            Obj.SetModified(False, False)
        End If
        Obj.ElasticLine.Clear()
    End Sub

    Public Overrides Function GetString() As String
        Return Language.GetFromDictionary("TDBDrawingToolPointLoad", "TDBDrawingToolPointLoad_Msg001")
    End Function
End Class
