' Models one column on a plan as an insertion point plus a delta offset, where the column centre
' GCentrePoint always equals InsertionPoint minus (DeltaX, DeltaY), and builds its plan outline
' from the frame template's section. The constructor derives the centre from the insertion point
' and then calls UpdatePolygons. PostModifiedGeometry works the other way, rebuilding the
' insertion point from the centre and the deltas. Other code uses IsInterior for hit-testing near
' the centre, Intersects for clipping a segment against one outline edge, and IsAttachedTo to find
' plan lines, for which AddTempGuidelines adds direction lines.
Imports BaseLyr
Public Class TDBColumn
	Inherits TDBObject

       Public InsertionPoint As TDBPoint
       Public DeltaX As Single
       Public DeltaY As Single
       Public AutoPositioning As Boolean
       Public GCentrePoint As TDBPoint
       Public WBFrame As TDBGeometryFrame
       Public Frame As Frame
       ''' <summary>
       ''' The constructor always overwrites this initial value with its plumbing_ argument.
       ''' </summary>
       Public Plumbing As TDBDrawingTool.PlumbingType = TDBDrawingTool.PlumbingType.ColCentre
       Public Orientation As Frame.SectionOrientationEnum
       Public Bias As Single
       Public HeadLevel As Single
       Public PositionX As Single
       Public PositionY As Single
       Public Points As TDBPointCollection
       Public AfferenceWalls As WallCollection
       Public Foundation As FoundationTemplate
       Public AttachUp As Frame.AttachType
       Public AttachDown As Frame.AttachType

       Public Sub New(ByVal Plan As TDBPlan, ByVal p As TDBPoint, ByVal frmt As FrameTemplate, ByVal plumbing_ As TDBDrawingTool.PlumbingType, ByVal deltax_ As Single, ByVal deltay_ As Single)
           MyBase.New(Plan)
           Name = ""
           Selected = False
           Highlighted = False
           Format = frmt
           Plumbing = plumbing_
           InsertionPoint = New TDBPoint(p)
           DeltaX = deltax_
           DeltaY = deltay_
           AutoPositioning = True
           ' Example: an insertion point of (1000, 500) with deltas (20, -10) gives a centre of
           ' (980, 510).
           GCentrePoint = New TDBPoint(InsertionPoint)
           GCentrePoint.Sum(New TDBPoint(-DeltaX, -DeltaY, 0, False))
           WBFrame = Nothing
           Orientation = _3DMCore.Frame.SectionOrientationEnum.Axis3
           Bias = 0
           Points = New TDBPointCollection()
           AfferenceWalls = New WallCollection()
           Foundation = Nothing
           ' This must run last because UpdatePolygons reads Format, Plumbing and InsertionPoint,
           ' which are all set above.
           UpdatePolygons()
       End Sub

       Public Overrides Function Type() As TDBObjectType
           Return _3DMCore.TDBObject.TDBObjectType.Column
       End Function

       Public Sub UpdatePolygons()
           Dim sec As Section = Nothing
           If Not Format Is Nothing Then
               sec = CType(Format, FrameTemplate).GetSection
           End If
           Dim delp As TDBPoint
           If Not sec Is Nothing Then
               ' The plumbing offset moves the section origin away from the insertion point; with
               ' no section, a zero offset leaves the position equal to the insertion point.
               delp = sec.GetDeltaPlumbing(Plumbing)
           Else
               delp = New TDBPoint(0, 0, 0, False)
           End If
           PositionX = InsertionPoint.x - delp.x
           PositionY = InsertionPoint.y - delp.y
           ' Points is rebuilt from scratch on each call, and the points of every region are
           ' appended into one flat collection, so region boundaries are not kept.
           Points = New TDBPointCollection()
           If Not sec Is Nothing Then
               For Each sr As SectionRegion In sec.Regions
                   For Each p As Vector2F In sr.Points
                       Points.Add(New TDBPoint(p.x + PositionX, p.y + PositionY, 0, False))
                   Next
               Next
           Else
               Points.Add(New TDBPoint(PositionX, PositionY, 0, False))
           End If
       End Sub

       Public Function IsInterior(ByVal p As TDBPoint) As Boolean
           ' The reference point works out to GCentrePoint, so a point within 50 units of the
           ' centre (50² = 2500) counts as interior, e.g. a point 30 and 40 away gives 900 + 1600
           ' = 2500, which is not strictly less.
           If UtilBase.SquaredDistanceBetween(p.Point, InsertionPoint.Point.Summed(New Vector2F(-DeltaX, -DeltaY, 0, False))) < 2500 Then Return True
           Return False
       End Function

       Public Function Intersects(ByVal i As Int32, ByVal s1 As TDBPoint, ByVal s2 As TDBPoint) As TDBPoint
           Dim parallel As Boolean
           Dim i1 As Int32 = i + 1
           ' The last index wraps to 0, so edge i of an outline with n points runs from point i to
           ' point (i+1) mod n, which closes the polygon; i must lie in 0..Count-1.
           If i1 = Points.Count Then i1 = 0
           Dim p1 As TDBPoint = Points(i)
           Dim p2 As TDBPoint = Points(i1)
           Dim ip As TDBPoint = UtilModel.SafeTDBPoint(UtilBase.Intersection(p1.Point, p2.Point, s1.Point, s2.Point, parallel, 0.001F))
           If parallel Then Return Nothing
           Return ip
       End Function

       Public Overrides Sub PostModifiedGeometry(Optional ByVal meshShift As Single = 0)
           ' The plan receives the centre and the delta fields, and the insertion point is then
           ' rebuilt as centre plus deltas to keep the constructor's relation.
           CType(Parent, TDBPlan).SetColumnDelta(GCentrePoint, DeltaX, DeltaY, False)
           InsertionPoint = New TDBPoint(GCentrePoint)
           InsertionPoint.Sum(New TDBPoint(DeltaX, DeltaY, 0, False))
       End Sub

       Public Overrides Sub AddTempGuidelines()
           MyBase.AddTempGuidelines()
           Dim p As TDBPlan = CType(Parent, TDBPlan)
           Dim dl As TDBDirectionLine
           For Each l As TDBPlanLine In p.Lines
               ' Each plan line accepted by ColumnAdmittance with the "both" point specification
               ' gets a direction line carrying this column's deltas.
               If Me.IsAttachedTo(l) Then
                   dl = New TDBDirectionLine(p, l, True, False, DeltaX, DeltaY)
                   p.DirectionLines.Add(dl, False)
               End If
           Next
       End Sub

       Public Function IsAttachedTo(ByVal l As TDBPlanLine) As Boolean
           Return l.ColumnAdmittance(Me, TDBObjectLine.LinePointSpecification.both)
       End Function

   End Class
