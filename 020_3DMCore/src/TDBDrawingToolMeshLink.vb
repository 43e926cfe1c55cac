' A line tool built on TDBDrawingToolLine: completing it runs the base step, resets the modified
' flags of a wall object, then clears the elastic line, and it never requires a snap.
Imports BaseLyr

Public Class TDBDrawingToolMeshLink
    Inherits TDBDrawingToolLine

    Public Sub New(ByVal obj_ As TDB, ByVal button_ As ToolStripButton, ByVal menuitem_ As ToolStripMenuItem, ByVal term_ As ToolStripMenuItem, ByVal close_ As ToolStripMenuItem)
        MyBase.New(obj_, button_, menuitem_, term_, close_, 0)
        Format = Nothing
    End Sub

    Public Overrides Sub Completed()

        Call MyBase.Completed()

        ' Only a Wall object reaches the flag reset; Plan and every other type skip it.
        If (Not Obj.Type() = TDB.TDBType.Plan) Then
            If (Obj.Type() = TDB.TDBType.Wall) Then
                Call Obj.SetModified(False, False, False)
            End If
        End If

        Call Obj.ElasticLine.Clear()

    End Sub

    Public Overrides Function GetString() As String
        Return lang3dm.Language.GetFromDictionary("TDBDrawingToolMeshLink", "TDBDrawingToolMeshLink_Msg001")
    End Function

    Public Overrides Function NoMandatorySnap() As Boolean
        Return True
    End Function

End Class
