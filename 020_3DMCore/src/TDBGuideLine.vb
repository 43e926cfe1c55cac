' Models one guide line on a plan view: a line that runs the full width or height of the view at
' one coordinate, either horizontal or vertical. It is built from a coordinate, a point or another
' guide line. Draw picks a pen from the Highlighted, Selected, Temp, AutoTimed, Cutter and
' IntersectingWall states, and for a partial cutter it also draws a cut span between x0 and x1.
' IsPointNear and the Intersection overloads hit-test the line and intersect it with lines and
' segments. Serialize and inSerialize share the BFILE_ tag bytes, and inSerialize needs the model
' already set so it can resolve plan levels and walls.
Imports BaseLyr.FileUtilities

Public Class TDBGuideLine
  Inherits TDBObject

  ''' <summary>
  ''' Tag bytes that come before each field in the binary block. Serialize and inSerialize must
  ''' agree on these values: inSerialize raises error 200 on any code it does not know, so
  ''' renumbering a tag makes existing data unreadable.
  ''' </summary>
  Private Const BFILE_NAME As Byte = 1
  Private Const BFILE_HORIZONTAL As Byte = 2
  Private Const BFILE_POSITION As Byte = 3
  Private Const BFILE_VISIBLE As Byte = 4
  Private Const BFILE_TEMP As Byte = 5
  Private Const BFILE_CUTTER As Byte = 6
  Private Const BFILE_PARTIALCUTTER As Byte = 7
  Private Const BFILE_X0 As Byte = 8
  Private Const BFILE_X1 As Byte = 9
  Private Const BFILE_GLOBAL As Byte = 10
  Private Const BFILE_ACTIVE As Byte = 11
  Private Const BFILE_PLANLEVEL As Byte = 12
  Private Const BFILE_WALL As Byte = 13

  ''' <summary>
  ''' True means the line runs along x at y = Position. False means it runs along y at x = Position.
  ''' </summary>
  Public Horizontal As Boolean
  Public Position As Single
  Public Visible As Boolean
  Public Temp As Boolean
  ''' <summary>
  ''' Coordinate along the line, set only by the point constructor and by the copy constructor. Draw
  ''' centres the fading segments of a temporary line on it.
  ''' </summary>
  Public OtherCoordinate As Single
  Public AutoTimed As Boolean
  Public Timer As Integer
  ''' <summary>
  ''' VB runs field initialisers after MyBase.New, so this value is already 4 when a constructor
  ''' assigns Timer for an auto-timed line.
  ''' </summary>
  Public DefaultTimer As Integer = 4
  Public Cutter_ As Boolean
  Public PartialCutter As Boolean
  ''' <summary>
  ''' Ends of the cut span measured along the line: x for a horizontal line, y for a vertical one.
  ''' Draw uses them only when PartialCutter is set.
  ''' </summary>
  Public x0, x1 As Single
  Public Level As TDBFloorLevel
  Public GlobalLine As Boolean
  Public LinkToGlobal As TDBGuideLine
  Public Active As Boolean
  Public IntersectingWall As Boolean
  Public WallIntersected As Surface
  ' USO SOLO PER WALL BUILDER'
  Public PlanLevel As Single
  Public Wall As Surface
  ' used only to store SourceGap by CMD_CreateNewProjectTriPart
  Public SourceX0 As Single
  Public SourceX1 As Single

  ' ########################################################
  ' costruttore 1
  ' ########################################################
  Public Sub New(parent_ As TDB, hor As Boolean, pos As Single, name_ As String, Optional temp_ As Boolean = Nothing, Optional AutoTimed_ As Boolean = Nothing)
    MyBase.New(parent_)
    Name = name_
    Horizontal = hor
    Position = pos
    Visible = True
    Temp = temp_
    AutoTimed = AutoTimed_
    If AutoTimed Then Timer = DefaultTimer
    Highlighted = False
    Selected = False
    Cutter = False
    GlobalLine = False
    LinkToGlobal = Nothing
    Level = Nothing
    IntersectingWall = False
  End Sub

  ' ########################################################
  ' costruttore 2
  ' ########################################################
  Public Sub New(parent_ As TDB, hor As Boolean, p As TDBPoint, name_ As String, Optional temp_ As Boolean = Nothing, Optional AutoTimed_ As Boolean = Nothing)
    MyBase.New(parent_)
    Name = name_
    Horizontal = hor
    If Horizontal Then
      Position = p.y
      OtherCoordinate = p.x
    Else
      Position = p.x
      OtherCoordinate = p.y
    End If
    Visible = True
    Temp = temp_
    AutoTimed = AutoTimed_
    If AutoTimed Then Timer = DefaultTimer
    Highlighted = False
    Selected = False
    Cutter = False
    GlobalLine = False
    LinkToGlobal = Nothing
    IntersectingWall = False
    Level = Nothing
  End Sub

  ' ########################################################
  ' costruttore 1
  ' ########################################################
  Public Sub New(model_ As Model, hor As Boolean, pos As Single, name_ As String, Optional temp_ As Boolean = Nothing, Optional AutoTimed_ As Boolean = Nothing)
    ' Sets the same state as the TDB overload, but passes model_ to the base constructor;
    ' OtherCoordinate stays 0.
    MyBase.New(model_)
    Name = name_
    Horizontal = hor
    Position = pos
    Visible = True
    Temp = temp_
    AutoTimed = AutoTimed_
    If AutoTimed Then Timer = DefaultTimer
    Highlighted = False
    Selected = False
    Cutter = False
    GlobalLine = False
    LinkToGlobal = Nothing
    IntersectingWall = False
    Level = Nothing
  End Sub

  ' ########################################################
  ' costruttore 3
  ' ########################################################
  Public Sub New(source As TDBGuideLine, parent_ As TDB)
    ' Object fields such as LinkToGlobal, Wall and Level end up referring to the same instances as
    ' in source. IntersectingWall starts again at False, and when no parent is given the model is
    ' taken from source.
    MyBase.New(parent_)
    Name = source.Name
    Horizontal = source.Horizontal
    Position = source.Position
    Visible = source.Visible
    Temp = source.Temp
    AutoTimed = source.AutoTimed
    Timer = source.Timer
    Highlighted = source.Highlighted
    Selected = source.Selected
    Cutter = source.Cutter
    GlobalLine = source.GlobalLine
    LinkToGlobal = source.LinkToGlobal
    PartialCutter = source.PartialCutter
    x0 = source.x0
    x1 = source.x1
    Wall = source.Wall
    PlanLevel = source.PlanLevel
    Active = source.Active
    OtherCoordinate = source.OtherCoordinate
    IntersectingWall = False
    Level = source.Level
    If parent_ Is Nothing Then model = source.model
  End Sub

  ' ########################################################
  ' Property Cutter
  ' ########################################################
  Public Property Cutter As Boolean
    Get
      ' Reads the public backing field Cutter_, which other code can also write directly.
      Cutter = Cutter_
    End Get
    Set(value As Boolean)
      ' non utilizzare questa, ma
    End Set
  End Property


  ' ########################################################
  ' Draw
  ' usa le coordinate viste all'OpenGL
  ' ########################################################
  Public Sub Draw(gr As Graphics)
    ' Works in world coordinates: p(0) and p(1) are where the line meets the edges of the current
    ' viewing rectangle, so the line always crosses the whole view.
    Dim p(1) As PointF
    Dim dx As Single
    Dim dy As Single
    Dim m As Drawing2D.Matrix
    Dim txt As String
    ' Temporary lines appear only while model.DirectionLinesOrtho is on. If any view extent is
    ' larger than 1E+10 in magnitude, nothing is drawn.
    If Temp And Not model.DirectionLinesOrtho Then Exit Sub
    If Math.Abs(Parent.PictureBox.ViewingXMin) > 1.0E+10 Or Math.Abs(Parent.PictureBox.ViewingXMax) > 1.0E+10 Or Math.Abs(Parent.PictureBox.ViewingYMin) > 1.0E+10 Or Math.Abs(Parent.PictureBox.ViewingYMax) > 1.0E+10 Then Exit Sub

    If Horizontal Then
      p(0) = New PointF(Parent.PictureBox.ViewingXMin, Position)
      p(1) = New PointF(Parent.PictureBox.ViewingXMax, Position)
    Else
      p(0) = New PointF(Position, Parent.PictureBox.ViewingYMin)
      p(1) = New PointF(Position, Parent.PictureBox.ViewingYMax)
    End If

    ' The highlight pen draws first, so the state pen chosen below draws over it along the same
    ' points.
    If Highlighted Then
      Adopt(Parent.GuideLineHighlightedPen, Parent.GuideLineHighlightedPenRW, False, -1)
      gr.DrawLine(Pen, p(0), p(1))
    End If

    ' inizializza
    If Selected Then
      If Cutter Then
        Adopt(Parent.GuideLineSelectedCutterPen, Parent.GuideLineSelectedCutterPenRW, False, -1)
      Else
        Adopt(Parent.GuideLineSelectedPen, Parent.GuideLineSelectedPenRW, False, -1)
      End If
    Else
      ' An unselected, non-timed temporary line fades along its length. The full line is drawn
      ' with Gradient3, then segments centred on OtherCoordinate with half-lengths 3/8, 2/8 and
      ' 1/8 of the view span use Gradient2, Gradient1 and Temp, each over the last. With a span of
      ' 80 they run ±30, ±20 and ±10. The early exit skips the partial span and label steps.
      If Temp And Not AutoTimed Then
        Adopt(Parent.GuideLineTempGradient3Pen, Parent.GuideLineTempPenGradient3RW, False, -1)
        gr.DrawLine(Pen, p(0), p(1))
        If Horizontal Then
          dx = p(1).X - p(0).X
          Adopt(Parent.GuideLineTempGradient2Pen, Parent.GuideLineTempPenGradient2RW, False, -1)
          gr.DrawLine(Pen, CSng(OtherCoordinate - 0.375 * dx), Position, CSng(OtherCoordinate + 3 * dx / 8), Position)
          Adopt(Parent.GuideLineTempGradient1Pen, Parent.GuideLineTempPenGradient1RW, False, -1)
          gr.DrawLine(Pen, CSng(OtherCoordinate - 0.25 * dx), Position, CSng(OtherCoordinate + 2 * dx / 8), Position)
          Adopt(Parent.GuideLineTempPen, Parent.GuideLineTempPenRW, False, -1)
          gr.DrawLine(Pen, CSng(OtherCoordinate - 0.125 * dx), Position, CSng(OtherCoordinate + 1 * dx / 8), Position)
        Else
          dy = p(1).Y - p(0).Y
          Adopt(Parent.GuideLineTempGradient2Pen, Parent.GuideLineTempPenGradient2RW, False, -1)
          gr.DrawLine(Pen, Position, CSng(OtherCoordinate - 0.375 * dy), Position, CSng(OtherCoordinate + 3 * dy / 8))
          Adopt(Parent.GuideLineTempGradient1Pen, Parent.GuideLineTempPenGradient1RW, False, -1)
          gr.DrawLine(Pen, Position, CSng(OtherCoordinate - 0.25 * dy), Position, CSng(OtherCoordinate + 2 * dy / 8))
          Adopt(Parent.GuideLineTempPen, Parent.GuideLineTempPenRW, False, -1)
          gr.DrawLine(Pen, Position, CSng(OtherCoordinate - 0.125 * dy), Position, CSng(OtherCoordinate + 1 * dy / 8))
        End If
        Exit Sub
      End If
      ' Order sets precedence among the unselected states: AutoTimed wins over Cutter, which wins
      ' over IntersectingWall; anything else uses the normal pen.
      If AutoTimed Then
        Adopt(Parent.AutoTimedGuideLinePen, Parent.AutoTimedGuidelinePenRW, False, -1)
      ElseIf Cutter Then
        Adopt(Parent.GuideLineCutterPen, Parent.GuideLineCutterPenRW, False, -1)
      ElseIf IntersectingWall Then
        Adopt(Parent.GuideLineWallPen, Parent.GuideLineWallPenRW, False, -1)
      Else
        Adopt(Parent.GuideLineNormalPen, Parent.GuideLineNormalPenRW, False, -1)
      End If
    End If

    gr.DrawLine(Pen, p(0), p(1))

    ' se limitata disegna anche le zone tagliate
    If PartialCutter Then
      If Horizontal Then
        p(0) = New PointF(x0, Position)
        p(1) = New PointF(x1, Position)
      Else
        p(0) = New PointF(Position, x0)
        p(1) = New PointF(Position, x1)
      End If
      If Selected Then
        Adopt(Parent.GuideLineSelectedCutterPen, Parent.GuideLineSelectedCutterPenRW, False, -1)
      Else
        Adopt(Parent.GuideLineCutterPen, Parent.GuideLineCutterPenRW, False, -1)
      End If
      gr.DrawLine(Pen, p(0), p(1))
    End If

    ' Saves the current transform, then scales by 1/ScaleFactor with y flipped. It builds the
    ' label " | Name" (empty when Name is empty) and picks the selected or plain text brush.
    ' Finally it puts the saved matrix back, so later drawing is not scaled, before disposing of
    ' it.
    If Highlighted Or Selected Then
      m = gr.Transform
      gr.ScaleTransform(1 / Parent.PictureBox.View.ScaleFactor, -1 / Parent.PictureBox.View.ScaleFactor, Drawing2D.MatrixOrder.Prepend)
      txt = ""
      If Name <> "" Then txt = " | " & Name
      If Selected Then
        Adopt(Parent.GLTextSelectedBrush)
      Else
        Adopt(Parent.GLTextBrush)
      End If
      gr.Transform = m
      m.Dispose()
    End If
  End Sub


  ' ########################################################
  ' IsPointNear:
  ' WORKS WITH OPENGL COORDINATES in screen coordinates
  ' ########################################################
  Public Function IsPointNear(x As Single, y As Single, Optional tol As Single = 5) As Boolean
    ' Only the distance across the line counts, measured in screen units after View.ToScreen maps
    ' the line's coordinate. The test is strict: with the line at screen y 100 and tol 5, y 104
    ' hits and y 105 misses.
    Dim p As TDBPoint
    If Horizontal Then
      p = New TDBPoint(Parent.PictureBox.View.ToScreen(0, Position))
      If Math.Abs(y - p.y) < tol Then Return True
    Else
      p = New TDBPoint(Parent.PictureBox.View.ToScreen(Position, 0))
      If Math.Abs(x - p.x) < tol Then Return True
    End If
    Return False
  End Function


  ' ########################################################
  ' Intersection[0]
  ' ########################################################
  Public Function Intersection(gl As TDBGuideLine, ByRef p As TDBPoint) As Boolean
    ' Returns False at once for a temporary line, and also for two parallel lines, leaving p
    ' untouched. For perpendicular lines, p takes x from the vertical line and y from the
    ' horizontal one.
    Intersection = False
    If Temp Then Exit Function
    If Horizontal And Not gl.Horizontal Then
      Intersection = True
      p = New TDBPoint(gl.Position, Position, 0, False)
    ElseIf Not Horizontal And gl.Horizontal Then
      Intersection = True
      p = New TDBPoint(Position, gl.Position, 0, False)
    End If
  End Function


  ' ########################################################
  ' Intersection[1]
  ' ########################################################
  Public Function Intersection(p1 As TDBPoint, p2 As TDBPoint) As TDBPoint
    Dim dx As Single
    Dim dy As Single
    ' A missing endpoint, or a segment parallel to the line, gives Nothing before any division.
    ' The line must fall strictly between the endpoint coordinates, so a segment that ends exactly
    ' on it gives Nothing. Example: horizontal line at 5, p1 (0,0), p2 (10,10): x = 0 +
    ' (5-0)·10/10 = 5, giving (5,5).
    If p1 Is Nothing Then Return Nothing
    If p2 Is Nothing Then Return Nothing
    dx = p2.x - p1.x
    dy = p2.y - p1.y
    If Horizontal Then
      If dy = 0 Then Return Nothing
      ' And binds tighter than Or, so this accepts Position between the endpoints whichever
      ' endpoint is lower.
      If Position > p1.y And Position < p2.y Or Position > p2.y And Position < p1.y Then
        Return New TDBPoint(p1.x + (Position - p1.y) * dx / dy, Position, 0, False)
      Else
        Return Nothing
      End If
    Else
      If dx = 0 Then Return Nothing
      If Position > p1.x And Position < p2.x Or Position > p2.x And Position < p1.x Then
        Return New TDBPoint(Position, p1.y + (Position - p1.x) * dy / dx, 0, False)
      Else
        Return Nothing
      End If
    End If
  End Function


  ' ########################################################
  ' Intersection[2]
  ' ########################################################
  Public Function Intersection(line As TDBObjectLine) As TDBPoint
    ' Treats the object line as the segment p0 to p1, with the same strict-crossing rule.
    Return Intersection(line.p0, line.p1)
  End Function


  ' ########################################################
  ' SetPartialCutter
  ' ########################################################
  Public Sub SetPartialCutter(x0_ As Single, x1_ As Single)
    Cutter = False
    ' Records the cut span. x0_ and x1_ need not be in order, because Draw simply joins the two
    ' points.
    PartialCutter = True
    x0 = x0_
    x1 = x1_
  End Sub


  ' ########################################################
  ' SetCutter
  ' ########################################################
  Public Sub SetCutter(c As Boolean)
    Cutter = c
  End Sub


  ' ########################################################
  ' Serialize
  ' ########################################################
  Public Sub Serialize(nfile As System.IO.FileStream)
    ' Writes one bracketed block of tag/value pairs. Level is not written, because inSerialize
    ' rebuilds it from PlanLevel. Wall is written as its ModelIndex only when set, so a block may
    ' have no BFILE_WALL tag.
    BDataFileBracketAdd(nfile)
    BinaryWrite(nfile, BFILE_NAME, Name)
    BinaryWrite(nfile, BFILE_HORIZONTAL, Horizontal)
    BinaryWrite(nfile, BFILE_POSITION, Position)
    BinaryWrite(nfile, BFILE_VISIBLE, Visible)
    BinaryWrite(nfile, BFILE_TEMP, Temp)
    BinaryWrite(nfile, BFILE_CUTTER, Cutter)
    BinaryWrite(nfile, BFILE_PARTIALCUTTER, PartialCutter)
    BinaryWrite(nfile, BFILE_X0, x0)
    BinaryWrite(nfile, BFILE_X1, x1)
    BinaryWrite(nfile, BFILE_GLOBAL, GlobalLine)
    BinaryWrite(nfile, BFILE_ACTIVE, Active)
    BinaryWrite(nfile, BFILE_PLANLEVEL, PlanLevel)
    If Wall IsNot Nothing Then BinaryWrite(nfile, BFILE_WALL, Wall.ModelIndex)
    BDataFileBracketClose(nfile)
  End Sub


  ' ########################################################
  ' inSerialize
  ' ########################################################
  Public Sub inSerialize(nfile As System.IO.FileStream)
    Dim code As Byte
    Dim i As Integer

    ' Reads tag/value pairs in any order until the closing bracket. A field whose tag is absent
    ' keeps the value it already had.
    Do
      code = BaseLyr.BinRead.GetCode(nfile)
      Select Case code
        Case BaseLyr.FileUtilities.BDATAFILE_BRACKET_CLOSE
          ' Reads one more code after the closing bracket before leaving the loop.
          BaseLyr.BinRead.GetCode(nfile)
          Exit Do
        Case BFILE_NAME
          Name = BaseLyr.BinRead.GetString(nfile, False)
        Case BFILE_HORIZONTAL
          Horizontal = BaseLyr.BinRead.GetBoolean(nfile)
        Case BFILE_POSITION
          Position = BaseLyr.BinRead.GetSingle(nfile)
        Case BFILE_VISIBLE
          Visible = BaseLyr.BinRead.GetBoolean(nfile)
        Case BFILE_TEMP
          Temp = BaseLyr.BinRead.GetBoolean(nfile)
        Case BFILE_CUTTER
          Cutter = BaseLyr.BinRead.GetBoolean(nfile)
        Case BFILE_PARTIALCUTTER
          PartialCutter = BaseLyr.BinRead.GetBoolean(nfile)
        Case BFILE_X0
          x0 = BaseLyr.BinRead.GetSingle(nfile)
        Case BFILE_X1
          x1 = BaseLyr.BinRead.GetSingle(nfile)
        Case BFILE_GLOBAL
          GlobalLine = BaseLyr.BinRead.GetBoolean(nfile)
        Case BFILE_ACTIVE
          Active = BaseLyr.BinRead.GetBoolean(nfile)
        Case BFILE_PLANLEVEL
          PlanLevel = BaseLyr.BinRead.GetSingle(nfile)
          ' A NaN plan level leaves Level as it was. Otherwise FindLevel supplies the index of the
          ' floor level that matches PlanLevel.
          If Not Single.IsNaN(PlanLevel) Then
            Level = model.Levels.TDBFloorLevelCollection(model.Levels.FindLevel(PlanLevel, False))
          End If
        Case BFILE_WALL
          i = BaseLyr.BinRead.GetInteger(nfile)
          ' An index past the wall count only adds a warning and leaves Wall unchanged. Trim$
          ' drops the leading space that Str$ puts before non-negative numbers, so 12 appears as
          ' "12".
          If i >= model.Elements.Walls.Count Then
            model.AddWarning(lang3dm.Language.GetFromDictionary("TDBGuideLine", "TDBGuideLine_Msg001") & Trim$(Str$(i)) & ".")
          Else
            Wall = model.Elements.Walls.WallCollection(i)
            ' When the slot is empty, a warning is added and the wall at index 1 is used if there
            ' is more than one wall; otherwise Wall stays Nothing.
            If Wall Is Nothing Then
              model.AddWarning(lang3dm.Language.GetFromDictionary("TDBGuideLine", "TDBGuideLine_Msg002"))
              If model.Elements.Walls.Count > 1 Then Wall = model.Elements.Walls.WallCollection(1)
            End If
          End If
        Case Else
          ' Any tag not listed raises error 200, so the reader cannot step over fields it does not
          ' recognise.
          Error 200
      End Select
    Loop
  End Sub


  ' ########################################################
  ' SameGlobal
  ' ########################################################
  Public Function SameGlobal(gl As TDBGuideLine) As Boolean
    ' Compares only orientation and exact Single equality of Position. Name, cutter state and the
    ' other fields are ignored, and positions that differ by any rounding amount count as
    ' different.
    If Horizontal <> gl.Horizontal Then Return False
    If Position <> gl.Position Then Return False
    Return True
  End Function


End Class
