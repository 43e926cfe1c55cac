' Drawing tool that collects clicked points on a plan and turns them into floor picks once input
' completes. The constructor takes the plan's current floor format, and completion writes that
' format back before the picks are created from the elastic line's points. Snapping is switched
' off, and a single point is enough to finish.
Imports BaseLyr
Imports ThemeManagementUI
Imports lang3dm

Public Class TDBDrawingToolFloorPick
  Inherits TDBDrawingTool

  Public Sub New(ByVal obj_ As TDB, ByVal button_ As ToolStripButton, ByVal menuitem_ As ToolStripMenuItem, ByVal term_ As ToolStripMenuItem, ByVal close_ As ToolStripMenuItem)
    MyBase.New(obj_, button_, menuitem_, 1, TDBElasticLine.ElasticLineMode.NewPoints, False, term_, close_)
    ' Obj must be a TDBPlan here and in Completed, or CType throws InvalidCastException.
    Format = CType(Obj, TDBPlan).CurrentFloorFormat
  End Sub

  Public Overrides Sub Completed()
    MyBase.Completed()

    ' Writing the format back first means the new picks use whatever format the user selected
    ' while the tool was active.
    CType(Obj, TDBPlan).CurrentFloorFormat = Format
    ' The picks must be added before the elastic line is cleared on the next line, or their points
    ' would be lost.
    CType(Obj, TDBPlan).AddFloorPicks("temp", Obj.ElasticLine.Points, False)
    Obj.ElasticLine.Clear()
    Obj.RemoveTemps()
    Obj.SetModified(False, False, False)
  End Sub

  Public Overrides Function GetString() As String
    Return Language.GetFromDictionary("TDBDrawingToolFloorPick", "TDBDrawingToolFloorPick_Msg001")
  End Function

  Public Overrides Function GetFormatFilter() As formatType
    Return formatType.Floor
  End Function

  Public Overrides Function MinPointsInput() As Integer
    Return 1
  End Function

  Public Overrides Function Cursor() As System.Windows.Forms.Cursor
    Return CustomCursors.CursorDrawFloorPick
  End Function

  Public Overrides Function NoMandatorySnap() As Boolean
    Return True
  End Function

  Public Overrides Function DisableSnaps() As Boolean
    Return True
  End Function
End Class
