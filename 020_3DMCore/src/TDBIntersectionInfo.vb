' Models a corner marker on a floor plan: a point with an ammors mode, three quality factors, an
' optional masonry material and an optional list of per-line entries. Each entry links the corner
' to one plan line or wall trace that meets it. Consolidate turns that object link into a stored
' Angle, because only Angle and the flag are written to file. Unconsolidate uses that angle to
' find the matching line again. UpdatePoints builds the rectangle and the two zigzag halves that
' IsInterior, Intersects and Draw all use. Any change to Point or Ammors needs a new UpdatePoints
' call.
Imports System.Drawing
Imports BaseLyr

''' <summary>
''' One plan line or wall trace that meets the owning intersection. Angle stands in for that link in
''' the file, and an entry whose Ammors is False makes the owning corner count as advanced.
''' </summary>
Public Class TDBAdvancedIntersection
  ''' <summary>
  ''' These tags are only read inside this entry's own bracket, so they can reuse values that
  ''' TDBIntersectionInfo gives to its own tags.
  ''' </summary>
  Const BFILE_ANGLE As Byte = &H1
  Const BFILE_AMMORS As Byte = &H2
  Public PlanLine As TDBPlanLine
  Public Trace As Trace
  Public intersection As TDBIntersectionInfo
  Public Angle As Single
  Public Ammors As Boolean
  ''' <summary>
  ''' Used when reading from file: no PlanLine or Trace is set and Angle stays 0 until inSerialize
  ''' reads it, so the link can only come back through Unconsolidate.
  ''' </summary>
  Public Sub New(ByVal ii As TDBIntersectionInfo)
    intersection = ii
    PlanLine = Nothing
    Ammors = False
  End Sub
  Public Sub New(ByVal ii As TDBIntersectionInfo, ByVal pl As TDBPlanLine, ByVal ammors_ As Boolean)
    intersection = ii
    PlanLine = pl
    Ammors = ammors_
  End Sub
  ''' <summary>
  ''' Leaves PlanLine unset, so Consolidate takes only the trace branch for this entry.
  ''' </summary>
  Public Sub New(ByVal ii As TDBIntersectionInfo, ByVal pl As Trace, ByVal ammors_ As Boolean)
    intersection = ii
    Me.Trace = pl
    Ammors = ammors_
  End Sub
  ''' <summary>
  ''' Does not set intersection, because CopyFrom leaves it out; the owner has to assign it
  ''' afterwards, as TDBIntersectionInfo's copy constructor does.
  ''' </summary>
  Public Sub New(ByVal other As TDBAdvancedIntersection)
    CopyFrom(other)
  End Sub
  Sub CopyFrom(ByVal other As TDBAdvancedIntersection)
    PlanLine = other.PlanLine
    Ammors = other.Ammors
    Angle = other.Angle
    Trace = other.Trace
  End Sub
  ''' <summary>
  ''' Sets Angle to the direction that leaves the corner: from the endpoint nearer the intersection
  ''' toward the far one. Example: p0=(0,0), p1=(100,0), corner at (1,0) gives v=(100,0); with the
  ''' corner at (99,0), v=(-100,0). If both PlanLine and Trace are set, the trace angle overwrites
  ''' the plan line one. Equal distances take the Else branch.
  ''' </summary>
  Sub Consolidate()
    If PlanLine IsNot Nothing Then
      Dim v_x, v_y As Single
      ' Comparing squared distances gives the same nearer endpoint as true distances without
      ' taking a square root.
      If (UtilBase.SquaredDistanceBetween(PlanLine.p0.Point, intersection.Point.Point) < _
          UtilBase.SquaredDistanceBetween(PlanLine.p1.Point, intersection.Point.Point)) Then
        ' planline.p0 is nearer to intersection.point
        v_x = PlanLine.p1.x - PlanLine.p0.x
        v_y = PlanLine.p1.y - PlanLine.p0.y
      Else
        v_x = PlanLine.p0.x - PlanLine.p1.x
        v_y = PlanLine.p0.y - PlanLine.p1.y
      End If
      Angle = ComputeAngle(New Vector2F(v_x, v_y))
    End If
    If Trace IsNot Nothing Then
      Dim v_x, v_y As Single
      If (UtilBase.SquaredDistanceBetween(Trace.cs1.Point.GetAsVector2F, intersection.Point.Point) < _
          UtilBase.SquaredDistanceBetween(Trace.cs2.Point.GetAsVector2F, intersection.Point.Point)) Then
        v_x = Trace.cs2.Point.x - Trace.cs1.Point.x
        v_y = Trace.cs2.Point.y - Trace.cs1.Point.y
      Else
        v_x = Trace.cs1.Point.x - Trace.cs2.Point.x
        v_y = Trace.cs1.Point.y - Trace.cs2.Point.y
      End If
      Angle = ComputeAngle(New Vector2F(v_x, v_y))
    End If
  End Sub
  ''' <summary>
  ''' Re-links PlanLine by scanning the lines of the parent plan. The cast needs intersection.Parent
  ''' to be a TDBPlan. The first line that has an endpoint within 2 of the point and a leaving
  ''' direction within PI/20 of Angle wins. If nothing matches, PlanLine is cleared.
  ''' </summary>
  Sub UnconsolidateOld()
    Const TollMM As Single = 2.0F
    Const TollAngle As Single = System.Math.PI / 20.0F
    Dim p As TDBPoint = intersection.Point
    For Each pl As TDBPlanLine In CType(intersection.Parent, TDBPlan).Lines
      ' p0 is tested first, so a line with both endpoints near the point only has its p0-to-p1
      ' direction compared.
      If pl.p0.IsCoincidentWith(p, TollMM) Then
        Dim v_x, v_y, planline_angle As Single
        v_x = pl.p1.x - pl.p0.x
        v_y = pl.p1.y - pl.p0.y
        planline_angle = ComputeAngle(New Vector2F(v_x, v_y))
        ' The angles are compared as plain numbers with no wrap-around.
        If Math.Abs(Angle - planline_angle) < TollAngle Then
          PlanLine = pl
          Exit Sub
        End If
      ElseIf pl.p1.IsCoincidentWith(p, TollMM) Then
        Dim v_x, v_y, planline_angle As Single
        v_x = pl.p0.x - pl.p1.x
        v_y = pl.p0.y - pl.p1.y
        planline_angle = ComputeAngle(New Vector2F(v_x, v_y))
        If Math.Abs(Angle - planline_angle) < TollAngle Then
          PlanLine = pl
          Exit Sub
        End If
      End If
    Next
    PlanLine = Nothing
  End Sub
  ''' <summary>
  ''' Same matching as UnconsolidateOld, but over the wall traces of the model: the first trace with
  ''' an endpoint within 2 of the point and a leaving direction within PI/20 of Angle is linked.
  ''' Only Trace is set or cleared; PlanLine is left as it was.
  ''' </summary>
  Sub Unconsolidate()
    Const TollMM As Single = 2.0F
    Const TollAngle As Single = System.Math.PI / 20.0F
    Dim p As TDBPoint = intersection.Point
    Dim curmodel As Model = intersection.model
    ' An intersection without its own model falls back to its parent's model.
    If curmodel Is Nothing Then curmodel = intersection.Parent.model
    For Each curwall As Wall In curmodel.Elements.Walls
      ' Walls whose Id is zero or negative are never matched.
      If curwall.Id > 0 Then
        For Each t As Trace In curwall.Traces
          If t.cs1.Point.IsCoincidentWith(p, TollMM) Then
            Dim v_x, v_y, pl_angle As Single
            v_x = t.cs2.Point.x - t.cs1.Point.x
            v_y = t.cs2.Point.y - t.cs1.Point.y
            pl_angle = ComputeAngle(New Vector2F(v_x, v_y))
            If Math.Abs(Angle - pl_angle) < TollAngle Then
              Me.Trace = t
              Exit Sub
            End If
          ElseIf t.cs2.Point.IsCoincidentWith(p, TollMM) Then
            Dim v_x, v_y, pl_angle As Single
            v_x = t.cs1.Point.x - t.cs2.Point.x
            v_y = t.cs1.Point.y - t.cs2.Point.y
            pl_angle = ComputeAngle(New Vector2F(v_x, v_y))
            If Math.Abs(Angle - pl_angle) < TollAngle Then
              Me.Trace = t
              Exit Sub
            End If
          End If
        Next
      End If
    Next
    Me.Trace = Nothing
  End Sub
  ''' <summary>
  ''' Angle of v measured from the x axis (1,0). Consolidate and both Unconsolidate methods all use
  ''' this one function, so a stored angle and a recomputed angle can be compared.
  ''' </summary>
  Shared Function ComputeAngle(ByVal v As Vector2F) As Single
    Return UtilBase.AngleDeg(1.0F, 0.0F, v.x, v.y)
  End Function
  ''' <summary>
  ''' Writes only Angle and Ammors, not the line or trace itself. Consolidate must run before this
  ''' for Angle to be current, and Unconsolidate must run after reading to restore the link.
  ''' </summary>
  Sub Serialize(ByVal fs As System.IO.FileStream)
    Call BDataFileBracketAdd(fs)
    Call BinaryWrite(fs, BFILE_ANGLE, Angle)
    Call BinaryWrite(fs, BFILE_AMMORS, Ammors)
    Call BDataFileBracketClose(fs)
  End Sub
  ''' <summary>
  ''' Reads tagged values until the bracket close, in any order; a repeated tag keeps its last
  ''' value. Any tag other than these raises error 200.
  ''' </summary>
  Sub inSerialize(ByVal fs As System.IO.FileStream)
    Dim bc As Byte
    Call BFileCheckAdd(fs)
TryNext:
    bc = BinRead.GetCode(fs)
    Select Case bc
      Case FileUtilities.BDATAFILE_BRACKET_CLOSE
        ' The close marker takes two codes; this second read consumes the rest so the outer reader
        ' resumes at the next field.
        bc = BinRead.GetCode(fs)   ' reads BDEF_BDATAFILE_BRACKET_CLOSE
        Exit Sub

      Case BFILE_ANGLE
        Angle = BinRead.GetSingle(fs)
      Case BFILE_AMMORS
        Ammors = BinRead.GetBoolean(fs)

      Case Else
        Error 200
    End Select
    GoTo TryNext
  End Sub
End Class

Public Class TDBAdvancedIntersectionCollection
  Inherits System.Collections.CollectionBase
  Public Sub New()
  End Sub
  Public Sub New(ByVal other As TDBAdvancedIntersectionCollection)
    CopyFrom(other)
  End Sub
  Public Sub Add(ByVal TDBAdvancedIntersection As TDBAdvancedIntersection)
    Me.List.Add(TDBAdvancedIntersection)
  End Sub

  Default Public Property TDBAdvancedIntersectionCollection(ByVal index As Integer) As TDBAdvancedIntersection
    Get
      Return CType(Me.List(index), TDBAdvancedIntersection)
    End Get
    Set(ByVal Value As TDBAdvancedIntersection)
      Me.List(index) = Value
    End Set
  End Property
  ''' <summary>
  ''' Clears first, then clones each entry through the copy constructor, so the new entries have no
  ''' intersection until the caller sets one.
  ''' </summary>
  Sub CopyFrom(ByVal other As TDBAdvancedIntersectionCollection)
    List.Clear()
    For Each i As TDBAdvancedIntersection In other
      Add(New TDBAdvancedIntersection(i))
    Next
  End Sub
  ''' <summary>
  ''' Matches by reference with Is and returns the first hit. Passing Nothing returns the first
  ''' entry that has no PlanLine, such as a trace-only entry.
  ''' </summary>
  Function Find(ByVal pline As TDBPlanLine) As TDBAdvancedIntersection
    For Each i As TDBAdvancedIntersection In List
      If i.PlanLine Is pline Then Return i
    Next
    Return Nothing
  End Function
  Sub Consolidate()
    For Each i As TDBAdvancedIntersection In List
      i.Consolidate()
    Next
  End Sub
  Sub Unconsolidate()
    For Each i As TDBAdvancedIntersection In List
      i.Unconsolidate()
    Next
  End Sub
End Class

''' <summary>
''' A plan corner: the point where walls meet, with its joint settings, per-line entries and the
''' shapes used for drawing and hit-testing.
''' </summary>
Public Class TDBIntersectionInfo
  Inherits TDBObject
  Const BFILE_X As Byte = &H1
  Const BFILE_Y As Byte = &H2
  Const BFILE_CORNER As Byte = &H3
  Const BFILE_QUALITYTRACTION As Byte = &H4
  Const BFILE_QUALITYCOMPRESSION As Byte = &H5
  Const BFILE_QUALITYSLIDING As Byte = &H6
  Const BFILE_AMMORS As Byte = &H7
  Const BFILE_ADVANCED As Byte = &H8
  Const BFILE_MATERIAL As Byte = &H9
  ''' <summary>
  ''' Decimal 10 continues the sequence of hex tags above (&amp;HA).
  ''' </summary>
  Const BFILE_AUTOCORNER As Byte = 10

  ''' <summary>
  ''' Saved as its integer value through CInt and cast back on load.
  ''' </summary>
  Public Enum AmmorsEnum
    Ineffective = 0
    Perfect = 1
    Custom = -1
  End Enum

  Public Enum CornerEnum
    Auto = 0
    Never = 10
    Always = 20
  End Enum

  Public Point As TDBPoint
  Public Ammors As AmmorsEnum
  Public QualityTraction, QualityCompression, QualitySliding As Single
  Public Advanced As TDBAdvancedIntersectionCollection
  ''' <summary>
  ''' Derived from Point and Ammors by UpdatePoints; changing either without calling it leaves
  ''' drawing and hit tests on the old shape.
  ''' </summary>
  Public BackPoints As Vector2FCollection
  Public ForePoints1, ForePoints2 As Vector2FCollection
  Public AutoCorner As Boolean
  Public MasonryMaterial As MasonryMaterial = Nothing
  ''' <summary>
  ''' Fills defaults of Perfect ammors and 1.0 for each quality factor, then builds the shapes at
  ''' once.
  ''' </summary>
  Public Sub New(ByVal plan As TDBPlan, ByVal p As TDBPoint, Optional ByVal AutoCorner_ As Boolean = False)
    MyBase.New(plan)
    Point = New TDBPoint(p)
    Ammors = AmmorsEnum.Perfect
    QualityTraction = 1.0F
    QualityCompression = 1.0F
    QualitySliding = 1.0F
    Advanced = Nothing
    AutoCorner = AutoCorner_
    UpdatePoints()
  End Sub
  Public Sub New(ByVal m As Model, ByVal x As Single, ByVal y As Single, Optional ByVal AutoCorner_ As Boolean = False)
    MyBase.New(m)
    Point = New TDBPoint(x, y)
    Ammors = AmmorsEnum.Perfect
    QualityTraction = 1.0F
    QualityCompression = 1.0F
    QualitySliding = 1.0F
    Advanced = Nothing
    AutoCorner = AutoCorner_
    UpdatePoints()
  End Sub
  ''' <summary>
  ''' Unlike the other constructors this does not call UpdatePoints. Until inSerialize reaches the
  ''' close or UpdatePoints runs, Draw does nothing and IsInterior returns False.
  ''' </summary>
  Public Sub New(ByVal m As Model)
    MyBase.New(m)
    Point = New TDBPoint
    Ammors = AmmorsEnum.Perfect
    QualityTraction = 1.0F
    QualityCompression = 1.0F
    QualitySliding = 1.0F
    Advanced = Nothing
    AutoCorner = False
  End Sub
  ''' <summary>
  ''' Clones Advanced and points each clone's intersection back to this new object, because the
  ''' collection copy leaves it unset. MasonryMaterial is assigned, not cloned.
  ''' </summary>
  Public Sub New(ByVal other As TDBIntersectionInfo)
    MyBase.New(other.Parent)
    Point = New TDBPoint(other.Point)
    Ammors = other.Ammors
    QualityTraction = other.QualityTraction
    QualityCompression = other.QualityCompression
    QualitySliding = other.QualitySliding
    If other.Advanced IsNot Nothing Then
      Advanced = New TDBAdvancedIntersectionCollection(other.Advanced)
      For Each i As TDBAdvancedIntersection In Advanced
        i.intersection = Me
      Next
    Else
      Advanced = Nothing
    End If
    AutoCorner = other.AutoCorner
    MasonryMaterial = other.MasonryMaterial
    UpdatePoints()
  End Sub

  ''' <summary>
  ''' Advanced is written as a count followed by that many bracketed entries, and only when
  ''' non-empty. The material is written as its index, or -1 when there is none. Tag 3 is never
  ''' written.
  ''' </summary>
  Public Sub Serialize(ByVal fs As System.IO.FileStream)
    Call BDataFileBracketAdd(fs)
    Call BinaryWrite(fs, BFILE_X, Point.x)
    Call BinaryWrite(fs, BFILE_Y, Point.y)
    Call BinaryWrite(fs, BFILE_AMMORS, CInt(Ammors))
    Call BinaryWrite(fs, BFILE_QUALITYTRACTION, QualityTraction)
    Call BinaryWrite(fs, BFILE_QUALITYCOMPRESSION, QualityCompression)
    Call BinaryWrite(fs, BFILE_QUALITYSLIDING, QualitySliding)
    If Advanced IsNot Nothing AndAlso Advanced.Count > 0 Then
      BinaryWrite(fs, BFILE_ADVANCED, Advanced.Count)
      For Each i As TDBAdvancedIntersection In Advanced
        i.Serialize(fs)
      Next
    End If
    If MasonryMaterial IsNot Nothing Then
      BinaryWrite(fs, BFILE_MATERIAL, MasonryMaterial.Index)
    Else
      BinaryWrite(fs, BFILE_MATERIAL, -1)
    End If
    BinaryWrite(fs, BFILE_AUTOCORNER, AutoCorner)
    Call BDataFileBracketClose(fs)
  End Sub
  ''' <summary>
  ''' Fields can arrive in any order; the shapes are rebuilt only once the close marker is read,
  ''' after Point and Ammors have their final values.
  ''' </summary>
  Public Sub inSerialize(ByVal fs As System.IO.FileStream)
    Dim bc As Byte
    Call BFileCheckAdd(fs)
TryNext:
    bc = BinRead.GetCode(fs)
    Select Case bc
      Case FileUtilities.BDATAFILE_BRACKET_CLOSE
        bc = BinRead.GetCode(fs)   ' reads BDEF_BDATAFILE_BRACKET_CLOSE
        UpdatePoints()
        Exit Sub

      Case BFILE_MATERIAL
        Dim index As Integer = BinRead.GetInteger(fs)
        ' The index is resolved against the current model's materials. Example: -1, or an index
        ' equal to or greater than the count, leaves MasonryMaterial Nothing instead of failing.
        If 0 <= index AndAlso index < model.Elements.MasonryMaterials.Count Then
          MasonryMaterial = CType(model.Elements.MasonryMaterials.PastableFormatCollection(index), MasonryMaterial)
        Else
          MasonryMaterial = Nothing
        End If
      Case BFILE_X
        Point.x = BinRead.GetSingle(fs)
      Case BFILE_Y
        Point.y = BinRead.GetSingle(fs)
      ' Reads and discards the integer under tag 3, so files that contain it still parse.
      Case 3
        Dim CornerIgnored As Integer = BinRead.GetInteger(fs)
      Case BFILE_AMMORS
        Ammors = CType(BinRead.GetInteger(fs), AmmorsEnum)
      Case BFILE_QUALITYTRACTION
        QualityTraction = BinRead.GetSingle(fs)
      Case BFILE_QUALITYCOMPRESSION
        QualityCompression = BinRead.GetSingle(fs)
      Case BFILE_QUALITYSLIDING
        QualitySliding = BinRead.GetSingle(fs)
      ' Builds each entry with this object as its intersection before reading its bracket. A count
      ' of 0 or less gives an empty collection. The links stay empty until Unconsolidate.
      Case BFILE_ADVANCED
        Dim count As Integer = BinRead.GetInteger(fs)
        Advanced = New TDBAdvancedIntersectionCollection
        For i As Integer = 1 To count
          Dim j As New TDBAdvancedIntersection(Me)
          j.inSerialize(fs)
          Advanced.Add(j)
        Next
      Case BFILE_AUTOCORNER
        AutoCorner = BinRead.GetBoolean(fs)
      Case Else
        Error 200
    End Select
    GoTo TryNext
  End Sub
  ''' <summary>
  ''' True only when at least one entry has Ammors False; a Nothing or empty list gives False.
  ''' </summary>
  Function IsAdvanced() As Boolean
    If Advanced Is Nothing Then Return False
    If Advanced.Count = 0 Then Return False
    For Each i As TDBAdvancedIntersection In Advanced
      If Not i.Ammors Then Return True
    Next
    Return False
  End Function
  ''' <summary>
  ''' Does nothing when Advanced is Nothing.
  ''' </summary>
  Sub Consolidate()
    If Advanced IsNot Nothing Then Advanced.Consolidate()
  End Sub
  Sub Unconsolidate()
    If Advanced IsNot Nothing Then Advanced.Unconsolidate()
  End Sub
  ''' <summary>
  ''' With Perfect or Custom: corner_component=0, lx=ly=50, cornerline=50/6≈8.33, ammors_line=25.
  ''' Each half then zigzags between x-4.17 and x+4.17, so the two halves meet in interlocking
  ''' teeth. With Ineffective: lx=70 and ammors_line=(70-20)/2=25, so the left teeth reach x-5.83
  ''' and the right ones x+5.83, leaving a gap between them.
  ''' </summary>
  Sub UpdatePoints()
    Dim corner_component As Single
    If Ammors = AmmorsEnum.Ineffective Then
      corner_component = 20.0F
    Else
      corner_component = 0.0F
    End If

    Dim lx As Single
    Dim ly As Single
    lx = 50.0F + corner_component
    ly = 50.0F
    Dim ammors_line As Single
    Dim cornerline As Single
    cornerline = ly / 6.0F
    ammors_line = (lx - corner_component) / 2.0F

    ' Rectangle lx wide and ly tall centred on Point; its four corners go around in order, which
    ' Intersects relies on when it steps from vertex i to vertex i+1.
    BackPoints = New Vector2FCollection
    BackPoints.Add(New Vector2F(Point.x - lx / 2.0F, Point.y - ly / 2.0F))
    BackPoints.Add(New Vector2F(Point.x - lx / 2.0F, Point.y + ly / 2.0F))
    BackPoints.Add(New Vector2F(Point.x + lx / 2.0F, Point.y + ly / 2.0F))
    BackPoints.Add(New Vector2F(Point.x + lx / 2.0F, Point.y - ly / 2.0F))

    ' Starts at the left end of one edge and runs inward by ammors_line less half a tooth. It then
    ' steps six times by cornerline to the opposite edge, switching x by one tooth width each
    ' time, and closes along the left side.
    ForePoints1 = New Vector2FCollection
    ForePoints1.Add(New Vector2F(Point.x - lx / 2.0F, Point.y - ly / 2.0F))
    ForePoints1.Add(New Vector2F(Point.x - lx / 2.0F + ammors_line - cornerline / 2.0F, Point.y - ly / 2.0F))
    ForePoints1.Add(New Vector2F(Point.x - lx / 2.0F + ammors_line - cornerline / 2.0F, Point.y - ly / 2.0F + cornerline))
    ForePoints1.Add(New Vector2F(Point.x - lx / 2.0F + ammors_line + cornerline / 2.0F, Point.y - ly / 2.0F + cornerline))
    ForePoints1.Add(New Vector2F(Point.x - lx / 2.0F + ammors_line + cornerline / 2.0F, Point.y - ly / 2.0F + 2.0F * cornerline))
    ForePoints1.Add(New Vector2F(Point.x - lx / 2.0F + ammors_line - cornerline / 2.0F, Point.y - ly / 2.0F + 2.0F * cornerline))
    ForePoints1.Add(New Vector2F(Point.x - lx / 2.0F + ammors_line - cornerline / 2.0F, Point.y - ly / 2.0F + 3.0F * cornerline))
    ForePoints1.Add(New Vector2F(Point.x - lx / 2.0F + ammors_line + cornerline / 2.0F, Point.y - ly / 2.0F + 3.0F * cornerline))
    ForePoints1.Add(New Vector2F(Point.x - lx / 2.0F + ammors_line + cornerline / 2.0F, Point.y - ly / 2.0F + 4.0F * cornerline))
    ForePoints1.Add(New Vector2F(Point.x - lx / 2.0F + ammors_line - cornerline / 2.0F, Point.y - ly / 2.0F + 4.0F * cornerline))
    ForePoints1.Add(New Vector2F(Point.x - lx / 2.0F + ammors_line - cornerline / 2.0F, Point.y - ly / 2.0F + 5.0F * cornerline))
    ForePoints1.Add(New Vector2F(Point.x - lx / 2.0F + ammors_line + cornerline / 2.0F, Point.y - ly / 2.0F + 5.0F * cornerline))
    ForePoints1.Add(New Vector2F(Point.x - lx / 2.0F + ammors_line + cornerline / 2.0F, Point.y - ly / 2.0F + 6.0F * cornerline))
    ForePoints1.Add(New Vector2F(Point.x - lx / 2.0F, Point.y - ly / 2.0F + 6.0F * cornerline))

    ' Mirror of ForePoints1 taken from the right edge, with each x offset reversed.
    ForePoints2 = New Vector2FCollection
    ForePoints2.Add(New Vector2F(Point.x + lx / 2.0F, Point.y - ly / 2.0F))
    ForePoints2.Add(New Vector2F(Point.x + lx / 2.0F - ammors_line - cornerline / 2.0F, Point.y - ly / 2.0F))
    ForePoints2.Add(New Vector2F(Point.x + lx / 2.0F - ammors_line - cornerline / 2.0F, Point.y - ly / 2.0F + cornerline))
    ForePoints2.Add(New Vector2F(Point.x + lx / 2.0F - ammors_line + cornerline / 2.0F, Point.y - ly / 2.0F + cornerline))
    ForePoints2.Add(New Vector2F(Point.x + lx / 2.0F - ammors_line + cornerline / 2.0F, Point.y - ly / 2.0F + 2.0F * cornerline))
    ForePoints2.Add(New Vector2F(Point.x + lx / 2.0F - ammors_line - cornerline / 2.0F, Point.y - ly / 2.0F + 2.0F * cornerline))
    ForePoints2.Add(New Vector2F(Point.x + lx / 2.0F - ammors_line - cornerline / 2.0F, Point.y - ly / 2.0F + 3.0F * cornerline))
    ForePoints2.Add(New Vector2F(Point.x + lx / 2.0F - ammors_line + cornerline / 2.0F, Point.y - ly / 2.0F + 3.0F * cornerline))
    ForePoints2.Add(New Vector2F(Point.x + lx / 2.0F - ammors_line + cornerline / 2.0F, Point.y - ly / 2.0F + 4.0F * cornerline))
    ForePoints2.Add(New Vector2F(Point.x + lx / 2.0F - ammors_line - cornerline / 2.0F, Point.y - ly / 2.0F + 4.0F * cornerline))
    ForePoints2.Add(New Vector2F(Point.x + lx / 2.0F - ammors_line - cornerline / 2.0F, Point.y - ly / 2.0F + 5.0F * cornerline))
    ForePoints2.Add(New Vector2F(Point.x + lx / 2.0F - ammors_line + cornerline / 2.0F, Point.y - ly / 2.0F + 5.0F * cornerline))
    ForePoints2.Add(New Vector2F(Point.x + lx / 2.0F - ammors_line + cornerline / 2.0F, Point.y - ly / 2.0F + 6.0F * cornerline))
    ForePoints2.Add(New Vector2F(Point.x + lx / 2.0F, Point.y - ly / 2.0F + 6.0F * cornerline))
  End Sub
  ''' <summary>
  ''' Intersects the segment s1-s2 with edge i of BackPoints, which runs from vertex i to vertex
  ''' i+1; the last edge wraps to vertex 0. Example: with 4 points, i=3 gives the edge from vertex 3
  ''' to vertex 0. Returns Nothing when UtilBase.Intersection reports invalid. Needs UpdatePoints to
  ''' have run and 0 &lt;= i &lt; Count.
  ''' </summary>
  Function Intersects(ByVal i As Integer, ByVal s1 As Vector2F, ByVal s2 As Vector2F) As Vector2F
    Dim p0, p1 As Vector2F
    Dim i1 As Integer = i + 1
    If i1 = BackPoints.Count Then i1 = 0
    p0 = BackPoints.Vector2FCollection(i)
    p1 = BackPoints.Vector2FCollection(i1)
    Dim invalid As Boolean
    Dim int As Vector2F = UtilBase.Intersection(p0, p1, s1, s2, invalid)
    If invalid Then
      Return Nothing
    Else
      Return int
    End If
  End Function
  Function IsInterior(ByVal p As Vector2F) As Boolean
    If BackPoints Is Nothing Then Return False
    Return UtilBase.IsInterior(BackPoints, p)
  End Function

  ''' <summary>
  ''' Parent must be a TDBPlan for the casts. Parent.Adopt sets the Parent.Pen and Parent.Brush that
  ''' the later fill and draw calls use. ForePoints1 is filled with the adopted brush and
  ''' ForePoints2 with blackbrush_, so the two halves get different fills.
  ''' </summary>
  Sub Draw(ByVal gr As Drawing.Graphics, Optional ByVal Active As Boolean = True)
    If BackPoints Is Nothing OrElse ForePoints1 Is Nothing OrElse ForePoints2 Is Nothing Then
      Exit Sub
    End If

    Dim back(BackPoints.Count - 1) As System.Drawing.PointF
    Dim mf2d1(ForePoints1.Count - 1) As System.Drawing.PointF
    Dim mf2d2(ForePoints2.Count - 1) As System.Drawing.PointF
    For i As Integer = 0 To BackPoints.Count - 1
      back(i) = New PointF(BackPoints.Vector2FCollection(i).x, BackPoints.Vector2FCollection(i).y)
    Next
    For i As Integer = 0 To ForePoints1.Count - 1
      mf2d1(i) = New PointF(ForePoints1.Vector2FCollection(i).x, ForePoints1.Vector2FCollection(i).y)
    Next
    For i As Integer = 0 To ForePoints2.Count - 1
      mf2d2(i) = New PointF(ForePoints2.Vector2FCollection(i).x, ForePoints2.Vector2FCollection(i).y)
    Next
    Dim blackbrush_ As SolidBrush
    If Not Active Then
      blackbrush_ = CType(CType(Parent, TDBPlan).PlanLineInactiveOffsetBrush, SolidBrush)
      Parent.Adopt(CType(Parent, TDBPlan).PlanLineInactiveOffsetPen, CType(Parent, TDBPlan).PlanLineInactiveOffsetPenRW)
      Parent.Adopt(CType(Parent, TDBPlan).PlanLineInactiveOffsetBrush)
    Else

      ' The highlighted case draws everything itself and returns before the shared drawing at the
      ' end.
      If Highlighted Then

        Parent.Adopt(CType(Parent, TDBPlan).PlanLineHighlightedPen, CType(Parent, TDBPlan).PlanLineHighlightedPenRW)
        Parent.Adopt(Brushes.LightGoldenrodYellow)

        gr.FillPolygon(Parent.Brush, mf2d1)
        gr.FillPolygon(Brushes.LightYellow, mf2d2)

        gr.DrawPolygon(Parent.Pen, mf2d1)
        gr.DrawPolygon(Parent.Pen, mf2d2)

        ' The outlines are drawn a second time with the normal offset pen, on top of the
        ' highlighted pen.
        Parent.Adopt(CType(Parent, TDBPlan).PlanLineOffsetPen, CType(Parent, TDBPlan).PlanLineOffsetPenRW)

        gr.DrawPolygon(Parent.Pen, mf2d1)
        gr.DrawPolygon(Parent.Pen, mf2d2)

        Exit Sub
      End If

      If Selected Then
        blackbrush_ = CType(Brushes.HotPink, SolidBrush)
        Parent.Adopt(CType(Parent, TDBPlan).PlanLineSelectedPen, CType(Parent, TDBPlan).PlanLineSelectedPenRW)
        Parent.Adopt(Brushes.LightPink)
      Else
        blackbrush_ = CType(Brushes.Gray, SolidBrush)
        Parent.Adopt(CType(Parent, TDBPlan).PlanLineOffsetPen, CType(Parent, TDBPlan).PlanLineOffsetPenRW)
        Parent.Adopt(Brushes.LightGray)
      End If
    End If

    gr.FillPolygon(Parent.Brush, mf2d1)
    gr.FillPolygon(blackbrush_, mf2d2)

    gr.DrawPolygon(Parent.Pen, mf2d1)
    gr.DrawPolygon(Parent.Pen, mf2d2)
  End Sub

  ''' <summary>
  ''' The context argument is not used; the text is the same for every context.
  ''' </summary>
  Public Function GetUndoInfo(ByVal PreFilteringContext As BaseMain.PreFilterContextEnum) As String
    Return "Corner - " & Point.ToString
  End Function
End Class

Public Class TDBIntersectionInfoCollection
  Inherits TDBObjectCollection
  Default Public Property TDBIntersectionInfoCollection(ByVal index As Integer) As TDBIntersectionInfo
    Get
      Return CType(Me.List(index), TDBIntersectionInfo)
    End Get
    Set(ByVal Value As TDBIntersectionInfo)
      Me.List(index) = Value
    End Set
  End Property

  Public Sub Add(ByVal TDBIntersectionInfo As TDBIntersectionInfo)
    Me.List.Add(TDBIntersectionInfo)
  End Sub
  ''' <summary>
  ''' Returns the first stored intersection whose point lies within tol of p, default 3, so list
  ''' order decides between several close ones.
  ''' </summary>
  Function FindPoint(ByVal p As TDBPoint, Optional ByVal tol As Single = 3.0F) As TDBIntersectionInfo
    For Each int As TDBIntersectionInfo In List
      If int.Point.IsCoincidentSpeedy(p, tol) Then Return int
    Next
    Return Nothing
  End Function
  Sub Consolidate()
    For Each o As TDBIntersectionInfo In List
      o.Consolidate()
    Next
  End Sub
  ''' <summary>
  ''' Keeps the list in step with the Selected flags. A selected item that is found is removed and
  ''' deselected. A selected item that is not found is added. An unselected item is added and
  ''' selected.
  ''' </summary>
  Sub Toggle(ByVal f As TDBIntersectionInfo)
    If f.Selected Then
      Dim i As Integer = Me.Find(f)
      If i >= 0 Then
        f.Selected = False
        Me.Remove(i)
      Else
        Me.Add(f)
        f.Selected = True
      End If
    Else
      Me.Add(f)
      f.Selected = True
    End If
  End Sub
  ''' <summary>
  ''' Returns how many items have AutoCorner set, not a Boolean; an empty list gives 0.
  ''' </summary>
  Function ThereAreAutocorner() As Integer
    If List.Count = 0 Then Return 0
    Dim count As Integer = 0
    For Each corner As TDBIntersectionInfo In List
      If corner.AutoCorner Then count += 1
    Next
    Return count
  End Function
End Class
