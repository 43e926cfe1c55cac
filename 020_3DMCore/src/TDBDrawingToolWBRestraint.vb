''' <summary>
''' A line-drawing tool built on the shared TDB object and its toolbar button and menu items,
''' passing 0 as the last base argument. Completed only defers to the base class, GetString returns
''' a localized prompt and GetFormatFilter ties the tool to the Foundation format.
''' </summary>
Public Class TDBDrawingToolWBRestraint
    Inherits TDBDrawingToolLine

    Public Sub New(ByVal obj_ As TDB, ByVal button_ As System.Windows.Forms.ToolStripButton, ByVal menuitem_ As System.Windows.Forms.ToolStripMenuItem, ByVal term_ As System.Windows.Forms.ToolStripMenuItem, ByVal close_ As System.Windows.Forms.ToolStripMenuItem)
        MyBase.New(obj_, button_, menuitem_, term_, close_, 0)
    End Sub

    Public Overrides Sub Completed()
        MyBase.Completed()
    End Sub
    Public Overrides Function GetString() As String
        Return lang3dm.Language.GetFromDictionary("TDBDrawingToolWBRestraint", "TDBDrawingToolWBRestraint_Msg001")
    End Function
    Public Overrides Function GetFormatFilter() As formatType
        Return formatType.Foundation
    End Function

End Class
