' Lets the user measure the distance between two points by drawing an open elastic line that needs
' at least two points. When input completes, the base completion runs first. The elastic line and
' the temporary objects are removed only afterwards, so the base step still sees the entered
' points.
Imports lang3dm
''' <summary>
''' Tool che permette di misurare la distanza tra due punti
''' </summary>
Public Class TDBDrawingToolMeasureDistance
    Inherits TDBDrawingTool
    Sub New(ByVal obj_ As TDB, ByVal button_ As System.Windows.Forms.ToolStripButton, ByVal menuitem_ As System.Windows.Forms.ToolStripMenuItem, ByVal term_ As ToolStripMenuItem, ByVal close_ As ToolStripMenuItem)
        ' The base tool gets 0 and open-line mode here, and the remaining flag and the two menu
        ' items pass through unchanged.
        MyBase.New(obj_, button_, menuitem_, 0, TDBElasticLine.ElasticLineMode.NewOpenLine, False, term_, close_)
    End Sub
    Public Overrides Sub Completed()
        MyBase.Completed()
        Obj.ElasticLine.Clear()
        Obj.RemoveTemps()
    End Sub
    Public Overrides Function GetString() As String
        Return Language.GetFromDictionary("TDBDrawingToolMeasureDistance", "TDBDrawingToolMeasureDistance_Msg001")
    End Function
    Public Overrides Function MinPointsInput() As Integer
        Return 2
    End Function
    Public Overrides Function Image() As System.Drawing.Image
        Return My.Resources.Resources.Distance
    End Function
End Class
