' Two drawing tools, one for beams and one for columns, take all their drawing behaviour from
' TDBDrawingToolWBFrame and differ only in their prompt text, the format filter they report and,
' for columns, a vertical restraint. Each constructor hands every toolbar and menu control
' straight to the base, and Completed adds nothing beyond the base call.
Imports BaseLyr
Imports lang3dm

Public Class TDBDrawingToolWBBeam
    Inherits TDBDrawingToolWBFrame
    Sub New(ByVal obj_ As TDB, ByVal button_ As ToolStripButton, ByVal menuitem_ As ToolStripMenuItem, ByVal term_ As ToolStripMenuItem, ByVal close_ As ToolStripMenuItem)
        MyBase.New(obj_, button_, menuitem_, term_, close_)

    End Sub

    Public Overrides Sub Completed()
        MyBase.Completed()
    End Sub
    Public Overrides Function GetString() As String
        Return Language.GetFromDictionary("TDBDrawingToolWBBeam", "TDBDrawingToolWBBeam_Msg001")
    End Function
    Public Overrides Function GetFormatFilter() As formatType
        Return formatType.FrameNotColumn
    End Function
End Class

Public Class TDBDrawingToolWBColumn
    Inherits TDBDrawingToolWBFrame
    Sub New(ByVal obj_ As TDB, ByVal button_ As ToolStripButton, ByVal menuitem_ As ToolStripMenuItem, ByVal term_ As ToolStripMenuItem, ByVal close_ As ToolStripMenuItem)
        MyBase.New(obj_, button_, menuitem_, term_, close_)

    End Sub
    Public Overrides Function GetString() As String
        Return Language.GetFromDictionary("TDBDrawingToolWBColumn", "TDBDrawingToolWBColumn_Msg001")
    End Function
    Public Overrides Sub Completed()
        MyBase.Completed()
    End Sub
    Public Overrides Function GetFormatFilter() As formatType
        Return formatType.FrameColumn
    End Function
    ''' <summary>
    ''' Only the column tool returns True here; the beam tool keeps whatever the base class returns.
    ''' </summary>
    Public Overrides Function VerticalRestraint() As Boolean
        Return True
    End Function


End Class
