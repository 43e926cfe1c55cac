' Builds solid cap geometry at the free ends of wall traces and stores the list of ends in the
' model's binary file. Each TraceCapItem names a trace and which of its two ends is capped.
' SetPoints first calls GenerateElements, which groups the wall panels touching those ends into
' height bands. It then projects every end onto both wall faces, orders the plan points and, for
' each band, builds a top face, a reversed bottom face and one side face per edge. Serialize and
' inSerialize store items by wall and trace index, so loading needs parentModel's walls and traces
' already in place.
Imports dxi
Imports BaseLyr
Imports System.IO
Imports System.Math


Public Class TraceCap
    ''' <summary>
    ''' Record codes that tag the item list and the restraint-level flag inside the bracketed binary
    ''' block; inSerialize dispatches on these values.
    ''' </summary>
    Const BFILE_ITEMS As Byte = 1
    Const BFILE_ATRESTRAINTLEVEL As Byte = 2
    ''' <summary>
    ''' Owner model: supplies the wall list when loading and is passed to every polygon built in
    ''' SetPoints.
    ''' </summary>
    Dim parentModel As Model
    Public Items As TraceCapItemCollection
    Public Points As TDBPointCollection
    Public AtRestraintLevel As Boolean
    ''' <summary>
    ''' Height band set by SetPoints; with several items, the last item processed decides the
    ''' values.
    ''' </summary>
    Public ZSup, ZInf As Single
    ''' <summary>
    ''' Height bands rebuilt by each GenerateElements call; Nothing until the first call.
    ''' </summary>
    Public Elements As TraceCapElementCollection
    Sub New(m As Model)
        parentModel = m
        Items = New TraceCapItemCollection
        Points = New TDBPointCollection
        AtRestraintLevel = False
    End Sub
    ''' <summary>
    ''' FirstPoint True caps the trace's cs1 end, False its cs2 end.
    ''' </summary>
    Sub Add(tr As Trace, FirstPoint As Boolean)
        Items.Add(New TraceCapItem(tr, FirstPoint))
    End Sub
    ''' <summary>
    ''' Recomputes Points and every element's polygons from scratch; call it again after changing
    ''' Items or AtRestraintLevel.
    ''' </summary>
    Sub SetPoints()
        Dim pl As New Vector3F
        Dim p1, p2 As Vector3F
        Points.Clear()
        ' Elements must exist before the polygon loop below iterates over them.
        GenerateElements()
        For Each tci As TraceCapItem In Items
            If tci.FirstPoint Then
                pl.Assign(tci.Trace.cs1.Point.Point)
            Else
                pl.Assign(tci.Trace.cs2.Point.Point)
            End If
            ' The plan point takes the trace's pt2.y as its height before projection.
            pl.z = tci.Trace.pt2.y
            Dim svector As Vector3F = UtilBase.RightHandTriad(tci.Trace.wall.GetReferenceSystem.DirX, tci.Trace.wall.GetReferenceSystem.DirY)
            ' Each capped end yields two points, one on face A and one on face B of its wall, so n
            ' is twice the item count.
            p1 = tci.Trace.wall.model.ProjectNode(pl, tci.Trace, tci.Trace.wall.GetReferenceSystem.DirX, svector, Model.ProjectOnType.FaceA, 0)
            p2 = tci.Trace.wall.model.ProjectNode(pl, tci.Trace, tci.Trace.wall.GetReferenceSystem.DirX, svector, Model.ProjectOnType.FaceB, 0)
            Points.Add(New TDBPoint(p1))
            Points.Add(New TDBPoint(p2))
            ' At restraint level the band is a fixed 50 units just below pt1.y; otherwise it runs
            ' from pt1.y up to pt2.y.
            If AtRestraintLevel Then
                Dim h As Single = 50.0F
                ZSup = tci.Trace.pt1.y
                ZInf = tci.Trace.pt1.y - h
            Else
                ZSup = pl.z
                ZInf = tci.Trace.pt1.y
            End If

        Next
        Dim n As Integer = Points.Count
        ' Fewer than three points cannot form a face, so with a single item no element gets
        ' polygons.
        If n >= 3 Then
            Dim ptt(n - 1) As TDBPoint
            Dim k As Integer = 0
            For i As Integer = 0 To n - 1
                ptt(k) = New TDBPoint(Points.Item(k))
                k += 1
            Next
            ' SortVertices fills np with indices into ptt; the code below walks ptt in that order.
            Dim np(n - 1) As Integer
            TDBUtil.SortVertices(n, ptt, np, False)
            Dim np1 As Integer = 1
            Dim iold As Integer = 0
            Dim epsilon As Single = 0.0001
            ' A point within 0.0001 in x and y of the last kept point is flagged -1 and dropped,
            ' and np1 counts the survivors. Example: four points where two consecutive ones
            ' coincide give np1 = 3.
            For i As Integer = 1 To n - 1
                If Abs(ptt(np(i)).x - ptt(np(iold)).x) > epsilon Or Abs(ptt(np(i)).y - ptt(np(iold)).y) > epsilon Then
                    np1 += 1
                    iold = i
                Else
                    np(i) = -1

                End If
            Next

            Dim x(np1 - 1) As Single
            Dim y(np1 - 1) As Single
            Dim z(np1 - 1) As Single
            ' Every band reuses the same plan outline, with its own ZSup for the top face and ZInf
            ' for the bottom face.
            For Each Elem As TraceCapElement In Elements
                k = 0
                For i As Integer = 0 To n - 1
                    If np(i) > -1 Then
                        x(k) = ptt(np(i)).x
                        y(k) = ptt(np(i)).y
                        z(k) = Elem.ZSup
                        k += 1
                    End If
                Next
                Dim x1(np1 - 1) As Single
                Dim y1(np1 - 1) As Single
                Dim z1(np1 - 1) As Single
                ' The bottom ring lists the top ring in reverse, so bottom index np1-1-j lies
                ' under top vertex j.
                For i As Integer = 0 To np1 - 1
                    x1(i) = x(np1 - i - 1)
                    y1(i) = y(np1 - i - 1)
                    z1(i) = Elem.ZInf
                Next

                Elem.PolygonUp = New Polygon(Polygon.PolygonType.Face, parentModel, Nothing, Polygon.WhatsInSourceElementType.ElementDrawing, np1, "", False, Color.Pink, Color.White, False)
                Elem.PolygonDown = New Polygon(Polygon.PolygonType.Face, parentModel, Nothing, Polygon.WhatsInSourceElementType.ElementDrawing, np1, "", False, Color.Pink, Color.White, False)
                Elem.SidePolygons = New PolygonCollection
                ' One four-corner side polygon per outline edge.
                For i As Integer = 0 To np1 - 1
                    Elem.SidePolygons.Add(New Polygon(Polygon.PolygonType.Face, parentModel, Nothing, Polygon.WhatsInSourceElementType.ElementDrawing, 4, "", False, Color.Pink, Color.White, False))
                Next

                    Elem.PolygonUp.Update(x, y, z, 1, 1, New Vector3F(0, 0, 1), Nothing, DXiView.MaterialEnum.NoMaterial, Nothing, False, False, Nothing, False, 100, True, True)
                    Elem.PolygonDown.Update(x1, y1, z1, 1, 1, New Vector3F(0, 0, -1), Nothing, DXiView.MaterialEnum.NoMaterial, Nothing, False, False, Nothing, False, 100, True, True)
                    ' Now side Panels
                    Dim rfrx(3) As Single
                    Dim rfry(3) As Single
                    Dim rfrz(3) As Single
                    Dim cp As Vector3F
                    ' cp is a reference point for orienting side normals: the centroid for a
                    ' triangle, the midpoint of diagonal 0-2 for a quadrilateral, the point itself
                    ' for one vertex, otherwise the midpoint of vertices 0 and 1.
                    If np1 = 3 Then
                        cp = New Vector3F((x(0) + x(1) + x(2)) / 3, (y(0) + y(1) + y(2)) / 3, (z(0) + z(1) + z(2)) / 3)
                    ElseIf np1 = 4 Then
                        cp = New Vector3F((x(0) + x(2)) * 0.5, (y(0) + y(2)) * 0.5, (z(0) + z(2)) * 0.5)
                    ElseIf np1 = 1 Then
                        cp = New Vector3F(x(0), y(0), z(0))
                    Else
                        cp = New Vector3F((x(0) + x(1)) * 0.5, (y(0) + y(1)) * 0.5, (z(0) + z(1)) * 0.5)
                    End If
                    ' k trails i by one vertex, starting at the last one, so the edge from k to i
                    ' also closes the ring. Corners go top i, top k, bottom k, bottom i; with np1
                    ' = 3, i = 0 and k = 2, x1(0) equals x(2).
                    k = np1 - 1
                    For i As Integer = 0 To np1 - 1
                        rfrx(0) = x(i)
                        rfry(0) = y(i)
                        rfrz(0) = z(i)
                        rfrx(1) = x(k)
                        rfry(1) = y(k)
                        rfrz(1) = z(k)
                        rfrx(2) = x1(np1 - k - 1)
                        rfry(2) = y1(np1 - k - 1)
                        rfrz(2) = z1(np1 - k - 1)
                        rfrx(3) = x1(np1 - i - 1)
                        rfry(3) = y1(np1 - i - 1)
                        rfrz(3) = z1(np1 - i - 1)
                        ' The side gets a panel's texture only when one of this band's side panels
                        ' has its trace aligned with this plan edge.
                        Dim s As Integer = FindSidePanel(Elem, x(i), y(i), x(k), y(k))
                        If s >= 0 Then
                            Elem.SidePolygons(i).SourceElement = Elem.SidePanels(s)
                            Dim d1 As Vector3F = New Vector3F(Elem.SidePanels(s).Trace.Normal)
                            Dim pm As New Vector3F(0.5 * (x(i) + x(k)), 0.5 * (y(i) + y(k)), 0.5 * (z(i) + z(k)))
                            pm.Subtr(cp)
                            ' The trace normal is flipped when it points from cp back toward the
                            ' edge midpoint, so the side face looks away from the cap.
                            If d1.ScalarProduct(pm) < 0 Then
                                d1.Multiply(-1)
                            End If
                            ' Texture extent: d is the band height and w is the edge length in
                            ' plan.
                            Dim d As Single = Abs(rfrz(0) - rfrz(2))
                            Dim w As Single = UtilBase.DistanceBetween2D(rfrx(0), rfry(0), rfrx(1), rfry(1))
                            Elem.SidePolygons(i).Update(rfrx, rfry, rfrz, w, d, d1, Elem.SidePanels(s).GetTexture, DXiView.MaterialEnum.Vision, Nothing, False, False, Nothing, False, 100, True, True)
                        Else
                        ' An edge without a matching panel gets an untextured face with a downward
                        ' normal.
                        Elem.SidePolygons(i).Update(rfrx, rfry, rfrz, 1, 1, New Vector3F(0, 0, -1), Nothing, DXiView.MaterialEnum.NoMaterial, Nothing, False, False, Nothing, False, 100, True, True)
                        End If
                        k = i
                    Next


            Next
        End If
    End Sub
    ''' <summary>
    ''' Adds one item per line of the plan cap, keeping each line's Point0 as its end flag.
    ''' </summary>
    Sub Add(lcap As TDBPlanLineCap)
        For Each lcapi As TDBPlanLineCapItem In lcap.Lines
            Add(lcapi.Line.Trace, lcapi.Point0)
        Next
    End Sub
    Sub Draw(dxview As DXModelView, drawingmode As MainModelDrawer.DrawingModeType)
    End Sub
    ''' <summary>
    ''' Writes a bracketed block: the item count, then for each item the wall's ModelIndex, the
    ''' trace index and 1 or 0 for the end, then the restraint flag. inSerialize reads them back in
    ''' this same order.
    ''' </summary>
    Sub Serialize(nfile As FileStream)
        FileUtilities.BDataFileBracketAdd(nfile)
        FileUtilities.BinaryWrite(nfile, BFILE_ITEMS, Items.Count)
        For Each tci As TraceCapItem In Items
            BinWrite.Put(nfile, tci.Trace.wall.ModelIndex)
            BinWrite.Put(nfile, tci.Trace.Index)
            If tci.FirstPoint Then
                BinWrite.Put(nfile, 1)
            Else
                BinWrite.Put(nfile, 0)
            End If
        Next
        FileUtilities.BinaryWrite(nfile, BFILE_ATRESTRAINTLEVEL, AtRestraintLevel)
        FileUtilities.BDataFileBracketClose(nfile)
    End Sub
    ''' <summary>
    ''' Appends to Items rather than replacing them, reading tagged records until the closing
    ''' bracket.
    ''' </summary>
    Sub inSerialize(nfile As FileStream)
        FileUtilities.BFileCheckAdd(nfile)
        While (True)
            Dim cd As Byte = BinRead.GetCode(nfile)
            Select Case cd
                Case FileUtilities.BDATAFILE_BRACKET_CLOSE
                    Exit While
                Case BFILE_ITEMS
                    ' n is the last item index, so the loop reads exactly the stored count of
                    ' items.
                    Dim n As Integer = BinRead.GetInteger(nfile) - 1
                    Dim i As Integer = 0
                    Do While i <= n
                        Dim m As Integer = BinRead.GetInteger(nfile)
                        Dim j As Integer = BinRead.GetInteger(nfile)
                        ' A wall or trace index beyond the current model skips that item, but its
                        ' end flag is still read below so the stream stays aligned.
                        If m < parentModel.Elements.Walls.Count AndAlso j < parentModel.Elements.Walls(m).Traces.Count Then
                            Dim tr As Trace = parentModel.Elements.Walls(m).Traces(j)
                            Dim b1 As Boolean
                            If BinRead.GetInteger(nfile) = 1 Then
                                b1 = True
                            Else
                                b1 = False
                            End If
                            Items.Add(New TraceCapItem(tr, b1))
                        Else
                            BinRead.GetInteger(nfile)
                        End If
                        i += 1
                    Loop
                Case BFILE_ATRESTRAINTLEVEL
                    AtRestraintLevel = BinRead.GetBoolean(nfile)
                Case Else
                    ' An unknown record code raises runtime error 200 and aborts the load.
                    Error 200
            End Select
        End While
        ' One more code is consumed after the closing bracket before returning.
        BinRead.GetCode(nfile)
    End Sub
    ''' <summary>
    ''' For each item, collects as z intervals the panels of its wall that touch the capped end. It
    ''' then groups the intervals into TraceCapElement bands.
    ''' </summary>
    Sub GenerateElements()
        Dim s1 As New SwitchIntervalCollection
        For i As Integer = 0 To Items.Count - 1
            Dim tci As TraceCapItem = Items.Item(i)
            Dim tr As Trace = tci.Trace
            Dim l As Surface = tr.wall
            For Each p As Panel In l.Elements.Panels
                Dim pnt As TDBPoint
                If tci.FirstPoint Then
                    pnt = tr.cs1.Point
                Else
                    pnt = tr.cs2.Point
                End If
                For j As Integer = 0 To 3
                    ' A panel counts when any of its four nodes is within 0.1 of the end in both x
                    ' and y; Exit For stops after the first match, so a panel is added at most
                    ' once per item.
                    If Abs(p.Node(j).x - pnt.x) < 0.1 And Abs(p.Node(j).y - pnt.y) < 0.1 Then
                        s1.Add(New SwitchInterval(p.MinZ, p.MaxZ, p, i))
                        Exit For
                    End If
                Next
            Next
        Next
        ' For-loop bounds are evaluated once when each loop starts, so intervals appended in this
        ' pass are compared later only as the j partner, never as i.
        For i As Integer = 0 To s1.Count - 1
            For j As Integer = i + 1 To s1.Count - 1
                ' When Intersects reports an overlap in either order, two intervals are appended,
                ' each running from one interval's end to the other's start, one for each panel.
                ' The interval that ends first is then cut back to the other's start.
                Select Case s1(i).Intersects(s1(j))
                    Case SwitchInterval.IntersectionType.FirstSecond
                        s1.Add(New SwitchInterval(s1(i).zEnd, s1(j).zStart, s1(i).Panel, s1(i).ItemIndex))
                        s1.Add(New SwitchInterval(s1(i).zEnd, s1(j).zStart, s1(j).Panel, s1(j).ItemIndex))
                        s1(i).zEnd = s1(j).zStart
                        s1(j).zStart = s1(i).zEnd
                    Case SwitchInterval.IntersectionType.SecondFirst
                        s1.Add(New SwitchInterval(s1(j).zEnd, s1(i).zStart, s1(i).Panel, s1(i).ItemIndex))
                        s1.Add(New SwitchInterval(s1(j).zEnd, s1(i).zStart, s1(j).Panel, s1(j).ItemIndex))
                        s1(j).zEnd = s1(i).zStart
                        s1(i).zStart = s1(j).zEnd
                    Case Else
                        ' Elementi non sovrapposti
                End Select
            Next
        Next
        ' Intervals with identical zStart form one band. Each band has one SidePanels slot per
        ' item, so a later interval for the same item overwrites the earlier panel. Example: items
        ' 0 and 1, each with a panel starting at z 0, share one element with slots 0 and 1 filled.
        Elements = New TraceCapElementCollection
        For i As Integer = 0 To s1.Count - 1
            If Not s1(i).Included Then
                Dim Element As New TraceCapElement(s1(i), Items.Count)
                Element.SidePanels(s1(i).ItemIndex) = s1(i).Panel
                Elements.Add(Element)
                s1(i).Included = True
                For j As Integer = i + 1 To s1.Count - 1
                    If Not s1(j).Included Then
                        If s1(j).zStart = s1(i).zStart Then
                            Element.SidePanels(s1(j).ItemIndex) = s1(j).Panel
                            s1(j).Included = True
                        End If
                    End If
                Next
            End If
        Next
    End Sub
    ''' <summary>
    ''' Returns the first item slot whose panel trace is aligned with the plan segment from (x1,y1)
    ''' to (x2,y2), tested at z 0, or -1 when none is. It relies on SidePanels having Items.Count
    ''' slots.
    ''' </summary>
    Private Function FindSidePanel(Element As TraceCapElement, x1 As Single, y1 As Single, x2 As Single, y2 As Single) As Integer
        For k1 As Integer = 0 To Items.Count - 1
            If Element.SidePanels(k1) IsNot Nothing AndAlso Element.SidePanels(k1).Trace IsNot Nothing AndAlso Element.SidePanels(k1).Trace.IsAlignedWith(New TDBPoint(x1, y1, 0, False), New TDBPoint(x2, y2, 0, False)) Then
                Return k1
            End If
        Next
        Return -1
    End Function
End Class

''' <summary>
''' Typed list of caps; the TraceCapCollection property is a settable alias of the default indexer.
''' </summary>
Public Class TraceCapCollection
    Inherits CollectionBase
    Public Sub Add(TraceCap As TraceCap)
        Me.List.Add(TraceCap)
    End Sub
    Public Sub Remove(index As Integer)
        ' An out-of-range index shows a localized message box instead of throwing, and nothing is
        ' removed.
        If index > Count - 1 Or index < 0 Then
            ThemeManagementUI.ShowMessage.MessageBox(lang3dm.Language.GetFromDictionary("TraceCapCollection", "TraceCapCollection_Msg001"), "3DMacro", MessageBoxButtons.OK)
        Else
            List.RemoveAt(index)
        End If
    End Sub

    Default Public ReadOnly Property Item(index As Integer) As TraceCap
        Get
            Return List.Item(index)
        End Get
    End Property
    Public Property TraceCapCollection(index As Integer) As TraceCap
        Get
            Return List.Item(index)
        End Get
        Set(value As TraceCap)
            List.Item(index) = value
        End Set
    End Property
End Class
''' <summary>
''' One capped end: the trace, and whether it is the cs1 end (True) or the cs2 end.
''' </summary>
Public Class TraceCapItem
    Public Trace As Trace
    Public FirstPoint As Boolean
    Sub New(tr As Trace, firstpoint_ As Boolean)
        Trace = tr
        Me.FirstPoint = firstpoint_
    End Sub
End Class

Public Class TraceCapItemCollection
    Inherits CollectionBase
    '''' <summary>
    ''''  Add - Adds selection collectionton.
    ''''  </summary>
    ''''  <param name="TraceCapItem">the selection collectionts.</param>
    Public Sub Add(TraceCapItem As TraceCapItem)
        Me.List.Add(TraceCapItem)
    End Sub
    ''''  Remove - Removes selection collectionton by index.
    ''''  <param name="index">the selection collectionts.</param>
    Public Sub Remove(index As Integer)
        ' Same out-of-range handling as TraceCapCollection.Remove: a message box and no exception.
        If index > Count - 1 Or index < 0 Then
            ThemeManagementUI.ShowMessage.MessageBox(lang3dm.Language.GetFromDictionary("TraceCapItemCollection", "TraceCapItemCollection_Msg001"), "3DMacro", MessageBoxButtons.OK)
        Else
            List.RemoveAt(index)
        End If
    End Sub
    ''''  Item - Returns a Item by its index number.
    ''''  <param name="index">the selection collectionts.</param>
    Default Public ReadOnly Property Item(index As Integer) As TraceCapItem
        Get
            Return List.Item(index)
        End Get
    End Property
    Public Property TraceCapCollection(index As Integer) As TraceCapItem
        Get
            Return List.Item(index)
        End Get
        Set(value As TraceCapItem)
            List.Item(index) = value
        End Set
    End Property

End Class
