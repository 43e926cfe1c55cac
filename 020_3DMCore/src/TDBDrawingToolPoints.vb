''' <summary>
''' Defines the point-input drawing tool: it passes its controls to TDBDrawingTool in NewPoints
''' elastic-line mode and treats one entered point as enough input.
''' </summary>
Public Class TDBDrawingToolPoints
    Inherits TDBDrawingTool
    Public Sub New(ByVal obj_ As TDB, ByVal button_ As System.Windows.Forms.ToolStripButton, ByVal menuitem_ As System.Windows.Forms.ToolStripMenuItem, ByVal term_ As System.Windows.Forms.ToolStripMenuItem, ByVal close_ As System.Windows.Forms.ToolStripMenuItem)
        MyBase.New(obj_, button_, menuitem_, 0, TDBElasticLine.ElasticLineMode.NewPoints, False, term_, close_)
    End Sub
    Public Overrides Function MinPointsInput() As Integer
        Return 1
    End Function
End Class
