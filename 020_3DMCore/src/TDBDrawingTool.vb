' Three drawing tools that each pass their toolbar button and menu items straight to an existing
' region or line tool. Each one supplies only its prompt text and a FormatType filter. The region
' tool for masonry panels also clears the object's modified flags once drawing is finished. The
' two line tools share the same construction and completion path and differ only in their filter
' and text.
Imports System.Windows.Forms

Public Class TDBDrawingToolWBBody
    Inherits TDBDrawingToolRegion

    Public Sub New(ByVal obj_ As TDB, ByVal button_ As ToolStripButton, ByVal menuitem_ As ToolStripMenuItem, ByVal term_ As ToolStripMenuItem, ByVal close_ As ToolStripMenuItem)
        MyBase.New(obj_, button_, menuitem_, term_, close_)
    End Sub

    ''' <summary>
    ''' Runs the base region completion first, then resets the three modified flags on Obj, so the
    ''' finished drawing does not leave the object marked as changed.
    ''' </summary>
    Public Overrides Sub Completed()
        MyBase.Completed()
        Obj.SetModified(False, False, False)
    End Sub

    Public Overrides Function GetString() As String
        Return lang3dm.Language.GetFromDictionary("TDBDrawingToolWBBody", "TDBDrawingToolWBBody_Msg001")
    End Function

    Public Overrides Function GetFormatFilter() As FormatType
        Return FormatType.MasonryPanel
    End Function
End Class

Public Class TDBDrawingToolWBLineLoad
    Inherits TDBDrawingToolLine

    Public Sub New(ByVal obj_ As TDB, ByVal button_ As ToolStripButton, ByVal menuitem_ As ToolStripMenuItem, ByVal term_ As ToolStripMenuItem, ByVal close_ As ToolStripMenuItem)
        ' Passes 0 as the line tool's extra constructor argument, the same value the NLink tool
        ' uses.
        MyBase.New(obj_, button_, menuitem_, term_, close_, 0)
    End Sub

    Public Overrides Sub Completed()
        MyBase.Completed()
    End Sub

    Public Overrides Function GetString() As String
        Return lang3dm.Language.GetFromDictionary("TDBDrawingToolWBLineLoad", "TDBDrawingToolWBLineLoad_Msg001")
    End Function

    Public Overrides Function GetFormatFilter() As FormatType
        ' Limits the formats offered by this tool to LoadSpan, while the panel tool offers
        ' MasonryPanel and the NLink tool offers NLink.
        Return FormatType.LoadSpan
    End Function
End Class

Public Class TDBDrawingToolWBNLink
    Inherits TDBDrawingToolLine

    Public Sub New(ByVal obj_ As TDB, ByVal button_ As ToolStripButton, ByVal menuitem_ As ToolStripMenuItem, ByVal term_ As ToolStripMenuItem, ByVal close_ As ToolStripMenuItem)
        MyBase.New(obj_, button_, menuitem_, term_, close_, 0)
    End Sub

    Public Overrides Sub Completed()
        MyBase.Completed()
    End Sub

    Public Overrides Function GetString() As String
        ' Returns a fixed literal instead of a dictionary lookup, so this prompt is the same in
        ' every language, unlike the two tools above.
        Return "NLink"
    End Function

    Public Overrides Function GetFormatFilter() As FormatType
        Return FormatType.NLink
    End Function
End Class
