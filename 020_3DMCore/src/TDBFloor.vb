' Models a floor region of a plan: its outline points, a separate set of user points with their
' own area, drawing, the split of the floor's load among its edges, and the fitting of heights for
' sloped (tympanum) floors. The plan supplies every brush and pen when a floor is built. When the
' points change, UpdateAfterPoints resets the per-point preferences and the texture.
' UpdateDownloadCoefficients then fills each edge's DownloadCoefficient from the texture type.
' CompleteZ must succeed before IsCoplanar, since it stores the EquationAC and EquationBC values
' that IsCoplanar reads.
Option Strict Off
Option Explicit On
Imports BaseLyr.UtilBase
Imports ThemeManagementUI
Public Class TDBFloor
    Inherits TDBObjectRegion
    ''' <summary>
    ''' Kept apart from Points; SetUserPoints and ComputeUserArea use it only to derive UserArea.
    ''' </summary>
    Public UserPoints As TDBPointCollection
    Public ParentPlan As TDBPlan
    Public CompoundBody As CompoundBody
    Public SimpleBody As SimpleBody
    Public Texture As TDBFloorTexture
    Public Load As FLArea
    ''' <summary>
    ''' Result codes written by CompleteZ through its ByRef argument; Success is set first and is
    ''' replaced only when the fit is rejected.
    ''' </summary>
    Public Enum CompleteZFailCaseEnum
        Success
        TooLow
        TooHigh
        NoPlaneDefined
    End Enum
    Public BeenGrouped As Boolean
    ''' <summary>
    ''' Area enclosed by UserPoints; Draw marks floors whose value is below 2500 with an error
    ''' square.
    ''' </summary>
    Public UserArea As Single
    Public TympanumDeltaZ As New BaseLyr.SingleCollection
    Public Enum PreferredZEnum
        Higher
        Lower
    End Enum
    ''' <summary>
    ''' One entry per outline point, reset to Higher whenever the points are rebuilt or copied.
    ''' </summary>
    Public PreferredZ() As PreferredZEnum
    ''' <summary>
    ''' Set only by a successful CompleteZ; IsCoplanar refuses to compare while it is False.
    ''' </summary>
    Public EquationComputed As Boolean
    Public EquationAC As Single
    Public EquationBC As Single
    Public Sub New(ByVal parent_ As TDB, ByVal n As String)
        MyBase.new(parent_, n)
        UserPoints = New TDBPointCollection
        ' Parent is converted to TDBPlan here without a cast, which Option Strict Off allows; the
        ' brush and pen lines below need ParentPlan to be set first.
        ParentPlan = Parent
        Texture = New TDBFloorTexture(Me)
        Load = Nothing
        SimpleBody = Nothing
        SelectedBrush = ParentPlan.FloorSelectedBrush
        HighlightedBrush = ParentPlan.FloorHighlightedBrush
        NormalBrush = ParentPlan.FloorNormalBrush
        SelectedPen = ParentPlan.FloorSelectedPen
        HighlightedPen = ParentPlan.FloorHighlightedPen
        NormalPen = ParentPlan.FloorNormalPen
        ' The error pen reuses the plan's normal floor pen, while the error fills have their own
        ' brushes.
        ErrorPen = ParentPlan.FloorNormalPen
        ErrorBrush = ParentPlan.FloorErrorBrush
        ErrorSelectedBrush = ParentPlan.FloorErrorSelectedBrush
        SelectedPenRW = ParentPlan.FloorSelectedPenRW
        HighlightedPenRW = ParentPlan.FloorHighlightedPenRW
        NormalPenRW = ParentPlan.FloorNormalPenRW
        ErrorPenRW = ParentPlan.FloorNormalPenRW
        EquationComputed = False
    End Sub
    ''' <summary>
    ''' Copies a floor: outline and user points become new TDBPoint objects filled by Assign, so
    ''' moving the copy leaves the source untouched, and the texture settings are copied across.
    ''' </summary>
    Public Sub New(ByVal source As TDBFloor)
        MyBase.New(source.Parent, source.Name)
        ParentPlan = Parent
        Texture = New TDBFloorTexture(Me)
        Load = Nothing
        SimpleBody = Nothing
        Format = source.Format
        SelectedBrush = ParentPlan.FloorSelectedBrush
        HighlightedBrush = ParentPlan.FloorHighlightedBrush
        NormalBrush = ParentPlan.FloorNormalBrush
        SelectedPen = ParentPlan.FloorSelectedPen
        HighlightedPen = ParentPlan.FloorHighlightedPen
        NormalPen = ParentPlan.FloorNormalPen
        ErrorPen = ParentPlan.FloorNormalPen

        ErrorBrush = ParentPlan.FloorErrorBrush
        ErrorSelectedBrush = ParentPlan.FloorErrorSelectedBrush

        SelectedPenRW = ParentPlan.FloorSelectedPenRW
        HighlightedPenRW = ParentPlan.FloorHighlightedPenRW
        NormalPenRW = ParentPlan.FloorNormalPenRW
        ErrorPenRW = ParentPlan.FloorNormalPenRW
        '
        Dim c_pt As TDBPoint
        Points = New TDBPointCollection
        For i = 0 To source.Points.Count - 1
            c_pt = New TDBPoint
            c_pt.Assign(source.Points.Item(i))
            Points.Add(c_pt)
        Next
        UserPoints = New TDBPointCollection
        For i = 0 To source.UserPoints.Count - 1
            c_pt = New TDBPoint
            c_pt.Assign(source.UserPoints.Item(i))
            UserPoints.Add(c_pt)
        Next
        UserArea = source.UserArea
        ' Recomputed from the copied points, not taken from the source.
        UpdateGCentre()

        Me.Texture.CopyFrom(source.Texture)
        ReDim PreferredZ(Points.Count - 1)
        For i = 0 To Points.Count - 1
            PreferredZ(i) = PreferredZEnum.Higher
        Next i
        ' The plane fit is not carried over, so CompleteZ must run again on the copy before
        ' IsCoplanar will work.
        EquationComputed = False
    End Sub
    ''' <summary>
    ''' Stores the same point objects found in pc, not copies, then refreshes UserArea.
    ''' </summary>
    Public Sub SetUserPoints(ByVal pc As TDBPointCollection)
        Dim c_pt As TDBPoint
        UserPoints.Clear()
        For Each c_pt In pc
            UserPoints.Add(c_pt)
        Next
        ComputeUserArea()
    End Sub
    ''' <summary>
    ''' Invalid if any two distinct outline points lie within 0.01 of each other, or if the outline
    ''' is interlaced. Each pair is checked in both orders.
    ''' </summary>
    Public Overrides Function HasValidShape() As Boolean
        Dim tol As Single = 0.01
        For Each pt1 As TDBPoint In Points
            For Each pt2 As TDBPoint In Points
                If pt2 Is pt1 Then
                    'Nothing
                Else
                    If pt1.IsCoincidentWith(pt2, tol) Then
                        Return False
                    End If
                End If
            Next
        Next
        If Me.IsInterlaced Then
            Return False
        End If
        Return True
    End Function
    Public Overrides Sub Draw(gr As Drawing.Graphics, shadow As Boolean, shadowbrush As Drawing.Brush, Optional BrushIsNotRectangular As Drawing.Brush = Nothing, Optional CutBorders As Single = -1, Optional PenScaleFactor As Single = -1, Optional ByVal Inactive As Boolean = False, Optional Kinematics As Boolean = False)
        Dim pt(3) As System.Drawing.PointF
        Dim delta As Single
        If Points.Count > 2 Then
            ' A floor whose user area is small gets a filled error square of side 100 centred on
            ' its first point, e.g. a first point at (200, 300) gives corners from (150, 250) to
            ' (250, 350).
            If Me.UserArea < 2500 Then
                delta = 50
                pt(0) = New System.Drawing.PointF(Points.Item(0).x - delta, Points.Item(0).y - delta)
                pt(1) = New System.Drawing.PointF(Points.Item(0).x - delta, Points.Item(0).y + delta)
                pt(2) = New System.Drawing.PointF(Points.Item(0).x + delta, Points.Item(0).y + delta)
                pt(3) = New System.Drawing.PointF(Points.Item(0).x + delta, Points.Item(0).y - delta)
                Adopt(ErrorPen, ErrorPenRW, False, PenScaleFactor)
                Adopt(Me.ErrorBrush)
                gr.FillPolygon(Brush, pt)
                gr.DrawPolygon(Pen, pt)
            End If
            Dim LoadedContact As Boolean = False
            Dim i As Integer
            Dim ek As TDBEdge.EdgeContactType
            Dim sd As Single
            MyBase.Draw(gr, False, Nothing, Nothing, -1, PenScaleFactor)
            For i = 0 To Edges.Count - 1
                If LoadedContact Then
                    ek = TDBEdge.EdgeContactType.NoContact
                    If Edges.Item(i).IsOnPlanLines.Count > 0 Then
                        If Edges.Item(i).DownloadCoefficient > 0 Then
                            ek = TDBEdge.EdgeContactType.LoadedContact
                        Else
                            ek = TDBEdge.EdgeContactType.UnloadedContact
                        End If
                    End If
                    Edges.Item(i).Draw(gr, ek, PenScaleFactor)
                Else
                    ek = TDBEdge.EdgeContactType.NoContact
                End If
            Next
            Texture.Draw(gr)
            If Me.Highlighted Then
                ' Dividing by the view scale keeps the marker the same size on screen, e.g. a
                ' scale factor of 2 gives sd 2.5 and squares 5 units wide.
                sd = 5 / Parent.PictureBox.View.ScaleFactor
                Adopt(Parent.SnapPointNormalBrush)
                Adopt(Parent.SnapPointNormalPen, Parent.SnapPointNormalPenRW, False, PenScaleFactor)
                For Each sp As TDBEdge In Edges
                    For Each mp As TDBPoint In sp.MeshPoints
                        gr.FillRectangle(Brush, mp.x - sd, mp.y - sd, 2 * sd, 2 * sd)
                        gr.DrawRectangle(Pen, mp.x - sd, mp.y - sd, 2 * sd, 2 * sd)
                    Next
                Next
            End If
        End If
    End Sub
    Public Overrides Function Type() As TDBObjectType
        Return TDBObjectType.Floor
    End Function

    ''' <summary>
    ''' Any change to the points discards the per-point Z preferences and returns the texture to its
    ''' default.
    ''' </summary>
    Public Overrides Sub UpdateAfterPoints()
        Dim i As Integer
        MyBase.UpdateAfterPoints()
        ReDim PreferredZ(Points.Count - 1)
        For i = 0 To Points.Count - 1
            PreferredZ(i) = PreferredZEnum.Higher
        Next i
        Texture.SetDefault()
    End Sub
    ''' <summary>
    ''' Needs at least four points. It takes the midpoints of the four sides and feeds the two pairs
    ''' of opposite midpoints to m. An infinite first value gives 1, an infinite second value gives
    ''' 0, and otherwise the smaller absolute value picks the index.
    ''' </summary>
    Public Function FindNearXAxis() As Integer
        Dim mp01 As New TDBPoint
        Dim mp02 As New TDBPoint
        Dim mp03 As New TDBPoint
        Dim mp04 As New TDBPoint
        '
        mp01.AssignToMidPoint(Points.Item(0), Points.Item(1), 0.5)
        mp02.AssignToMidPoint(Points.Item(1), Points.Item(2), 0.5)
        mp03.AssignToMidPoint(Points.Item(2), Points.Item(3), 0.5)
        mp04.AssignToMidPoint(Points.Item(3), Points.Item(0), 0.5)
        Dim ai As Single = Math.Abs(m(mp03.Point, mp01.Point))
        Dim bi As Single = Math.Abs(m(mp04.Point, mp02.Point))
        If System.Single.IsInfinity(ai) Then
            Return 1
        ElseIf System.Single.IsInfinity(bi) Then
            Return 0
        Else
            If ai < bi Then
                Return 0
            Else
                Return 1
            End If
        End If
    End Function
    Public Sub GetLoadFrom(sb As SimpleBody)
        Me.Load = sb.Load
    End Sub
    ''' <summary>
    ''' Splits the floor's load among its edges according to the texture type, then flags the
    ''' texture if a loaded edge has nothing to pass its load to. The area-based types need exactly
    ''' four points; any other count sets every coefficient to zero.
    ''' </summary>
    Public Sub UpdateDownloadCoefficients()
        Dim el As TDBEdge
        Dim i As Integer
        Dim SumLen As Integer
        Dim t0 As Single
        Dim t2 As Single
        Dim t1 As Single
        Dim t3 As Single
        Dim a01 As Single
        Dim a10 As Single
        Dim a13 As Single
        Dim a31 As Single
        Dim tTot As Single

        Select Case Texture.Type

            Case FloorTexture.TextureTypes.Single02  ' 1 is assigned 0% , 3 is assigned 0%,  0 and 2 assigned according to area
                If Points.Count <> 4 Then
                    For i = 0 To Points.Count - 1
                        Edges.Item(i).DownloadCoefficient = 0
                    Next
                Else
                    t0 = EdgeSingleArea(0)
                    t2 = EdgeSingleArea(2)
                    ' Each of the two loaded edges gets its share of their combined area, e.g. t0
                    ' = 3 and t2 = 1 give 0.75 and 0.25.
                    Edges.Item(0).DownloadCoefficient = t0 / (t0 + t2)
                    Edges.Item(1).DownloadCoefficient = 0
                    Edges.Item(2).DownloadCoefficient = t2 / (t0 + t2)
                    Edges.Item(3).DownloadCoefficient = 0
                End If

            Case FloorTexture.TextureTypes.Single13  ' 0 and 2 is assigned 0% , 1 and 3 assigned according to area
                If Points.Count <> 4 Then
                    For i = 0 To Points.Count - 1
                        Edges.Item(i).DownloadCoefficient = 0
                    Next
                Else
                    t1 = EdgeSingleArea(1)
                    t3 = EdgeSingleArea(3)
                    Edges.Item(0).DownloadCoefficient = 0
                    Edges.Item(1).DownloadCoefficient = t1 / (t1 + t3)
                    Edges.Item(2).DownloadCoefficient = 0
                    Edges.Item(3).DownloadCoefficient = t3 / (t1 + t3)
                End If

            Case FloorTexture.TextureTypes.Uniform02, FloorTexture.TextureTypes.Uniform13 'segue lo stile con il 13 perch tanto il  02 va sicuramente bene anche come nuova scelta...
                If Points.Count <> 4 Then
                    For i = 0 To Points.Count - 1
                        Edges.Item(i).DownloadCoefficient = 0
                    Next
                Else
                    ' Each edge's triangle towards GCentre is weighted by its share of the
                    ' four-triangle total; a square gives four equal triangles and 0.25 each.
                    a01 = EdgeDoubleArea(0)
                    a31 = EdgeDoubleArea(2)
                    a10 = EdgeDoubleArea(1)
                    a13 = EdgeDoubleArea(3)
                    tTot = a01 + a10 + a31 + a13
                    Edges.Item(0).DownloadCoefficient = a01 / tTot
                    Edges.Item(1).DownloadCoefficient = a10 / tTot
                    Edges.Item(2).DownloadCoefficient = a31 / tTot
                    Edges.Item(3).DownloadCoefficient = a13 / tTot
                End If

            Case FloorTexture.TextureTypes.Custom
                SumLen = 0
                If Texture.NewSetting Then
                    ' Proportional mode shares by length alone, e.g. edges of length 3 and 1 get
                    ' 0.75 and 0.25.
                    If Texture.ProportionalEdge Then
                        For i = 0 To Edges.Count - 1
                            SumLen = SumLen + Edges.Item(i).Len
                        Next
                        For i = 0 To Edges.Count - 1
                            Edges.Item(i).DownloadCoefficient = Edges.Item(i).Len / SumLen
                        Next
                    Else
                        For i = 0 To Edges.Count - 1
                            Edges.Item(i).DownloadCoefficient = Texture.EdgeQuota(i)
                        Next
                    End If
                Else
                    ' Without NewSetting, each quota is weighted by its edge length and then
                    ' normalised. Quotas 1 and 2 on lengths 4 and 2 give 4 and 4 out of 8, so 0.5
                    ' each.
                    For i = 0 To Edges.Count - 1
                        SumLen = SumLen + Texture.EdgeQuota(i) * Edges.Item(i).Len
                    Next
                    For i = 0 To Edges.Count - 1
                        Edges.Item(i).DownloadCoefficient = Texture.EdgeQuota(i) * Edges.Item(i).Len / SumLen
                    Next
                End If
        End Select
        ' Cleared first, so it ends True only when some edge found below carries load with no
        ' download element.
        Texture.ErrorState = False
        For Each el In Edges
            If el.DownloadCoefficient <> 0 Then
                Dim edgeError As Boolean = Not el.HasDownloadElement
                ' An edge without its own download element is accepted when the simple body has an
                ' edge with the same endpoints, in either direction, that has download elements.
                ' Endpoints must match exactly, and this check runs only when some elements come
                ' from the 3D model.
                If Not (SimpleBody Is Nothing) And model.Elements.SomeElemensFrom3D Then
                    For Each bSE In Me.SimpleBody.Edge
                        If edgeError = False Then
                            Exit For
                        End If
                        If (el.p0.x = bSE.Node0.x And el.p0.y = bSE.Node0.y And _
                        el.p1.x = bSE.Node1.x And el.p1.y = bSE.Node1.y) Then
                            If bSE.DownloadElements.Count > 0 Then
                                edgeError = False
                            End If
                        End If
                        If (el.p0.x = bSE.Node1.x And el.p0.y = bSE.Node1.y And _
                        el.p1.x = bSE.Node0.x And el.p1.y = bSE.Node0.y) Then
                            If bSE.DownloadElements.Count > 0 Then
                                edgeError = False
                            End If
                        End If
                    Next
                End If
                If edgeError Then
                    Texture.ErrorState = True
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Returns 0 unless there are exactly four points. The four lengths are edge i, half of each of
    ''' the two edges next to it, and the distance between those edges' midpoints. They are combined
    ''' with a Brahmagupta-style formula: the square root of the product of (s minus each length),
    ''' where s is half their sum.
    ''' </summary>
    Public Function EdgeSingleArea(ByVal i As Integer) As Single
        If Points.Count <> 4 Then
            Return 0
        End If
        Dim a As Single
        Dim l0 As Single
        Dim l1 As Single
        Dim s As Single
        Dim a0 As Single
        a = Edges.Item(i).Len
        l0 = 0.5 * Edges.Item(nxt(i)).Len
        l1 = 0.5 * Edges.Item(prv(i)).Len
        a0 = DistanceBetween(Edges.Item(nxt(i)).MidPoint.Point, Edges.Item(prv(i)).MidPoint.Point)
        s = 0.5 * (a + l0 + l1 + a0)
        Return CSng(System.Math.Sqrt((s - a) * (s - l0) * (s - l1) * (s - a0)))
    End Function
    ''' <summary>
    ''' Heron's formula on the triangle formed by edge i and GCentre. For example, sides 3, 4 and 5
    ''' give s = 6 and an area of sqrt(6·3·2·1) = 6. With other than four points it shows a warning
    ''' and returns 0.
    ''' </summary>
    Public Function EdgeDoubleArea(ByVal i As Integer) As Single
        If Points.Count <> 4 Then
            ThemeManagementUI.ShowMessage.ShowMsg(lang3dm.Language.GetFromDictionary("TDBFloor", "TDBFloor_Msg001"), MsgBoxStyle.Exclamation, "3DMacro", False, False, -1)
            Return 0
        Else
            Dim a As Single = Edges.Item(i).Len
            Dim b As Single = DistanceBetween(Points.Item(i).Point, GCentre.Point)
            Dim c As Single = DistanceBetween(Points.Item(nxt(i)).Point, GCentre.Point)
            Dim s As Single = (a + b + c) / 2
            Return CSng(Math.Sqrt(s * (s - a) * (s - b) * (s - c)))

        End If
    End Function
    ''' <summary>
    ''' Builds one line per edge, ended by vbCr. Each line holds the edge's number from 1, its load
    ''' share as a percentage, its mesh point count, and its panel and beam counts; the down panels
    ''' and beams add their full-line counterparts.
    ''' </summary>
    Public Function MeshReport() As String

        Dim s As String = ""
        Dim el As TDBEdge
        For i = 0 To Edges.Count - 1
            el = Edges.Item(i)
            s =
                s & lang3dm.Language.GetFromDictionary("TDBFloor", "TDBFloor_Msg002") & Trim(Str(i + 1)) & lang3dm.Language.GetFromDictionary("TDBFloor", "TDBFloor_Msg003") & Trim(Str(el.DownloadCoefficient * 100)) & "%): " & Trim(Str(el.MeshPoints.Count) & lang3dm.Language.GetFromDictionary("TDBFloor", "TDBFloor_Msg004")) & ", " & Trim(Str(el.PanelsDown.Count + el.PanelsDownFullLines.Count)) & lang3dm.Language.GetFromDictionary("TDBFloor", "TDBFloor_Msg005") & Trim(Str(el.PanelsUp.Count)) & lang3dm.Language.GetFromDictionary("TDBFloor", "TDBFloor_Msg006") & Trim(Str(el.FloorBeams.Count + el.FloorBeamsFullLines.Count)) & lang3dm.Language.GetFromDictionary("TDBFloor", "TDBFloor_Msg007") & vbCr
        Next
        Return s
    End Function
    ''' <summary>
    ''' An edge is bold exactly when its texture quota is positive.
    ''' </summary>
    Public Function UpdateEdgesBold() As Object
        Dim i As Integer
        For i = 0 To Edges.Count - 1
            If Texture.EdgeQuota(i) > 0 Then
                Edges.Item(i).Bold = True
            Else
                Edges.Item(i).Bold = False
            End If
        Next
    End Function
    ''' <summary>
    ''' The base moves the region. The user points, GCentre and the texture's Points1st are shifted
    ''' here by the same amount, so the texture stays aligned without being rebuilt.
    ''' </summary>
    Public Overrides Sub Offset(dx As Single, dy As Single)
        MyBase.Offset(dx, dy)
        For Each up As TDBPoint In UserPoints
            up.x += dx
            up.y += dy
        Next
        GCentre.x += dx
        GCentre.y += dy
        '
        If Not (Texture Is Nothing) Then
            Dim XX, YY As Single
            For i = 0 To Texture.Points1st.Length - 1
                XX = Texture.Points1st(i).X + dx
                YY = Texture.Points1st(i).Y + dy
                Texture.Points1st(i) = New System.Drawing.PointF(XX, YY)
            Next i
        End If
    End Sub
    ''' <summary>
    ''' Fewer than three user points, or none at all, give an area of zero.
    ''' </summary>
    Public Sub ComputeUserArea()
        If UserPoints Is Nothing Then
            UserArea = 0
            Exit Sub
        End If
        If UserPoints.Count < 3 Then
            UserArea = 0
            Exit Sub
        End If
        UserArea = Area(UserPoints.GetVector2FCollection, 1)
    End Sub
    ''' <summary>
    ''' The load colour applies only while the plan colours objects by load.
    ''' </summary>
    Public Overrides Function MustApplyLoadColor() As Boolean
        If Me.Parent.ColorCriterion <> TDB.ColorCriteria.Load Then
            Return False
        End If
        Return True
    End Function
    Public Overrides Sub AdoptLoadBrush()
        ' A floor with no load assigned is painted with the plan's no-format brush.
        If Load Is Nothing Then
            Adopt(Parent.NoFormatBrush)
        Else
            Adopt(Load.ObjectBrush)
        End If
    End Sub

    ''' <summary>
    ''' With Classify, both floors need a format and both formats must be rigid FloorTemplates. Each
    ''' format is converted to FloorTemplate, so another format type fails at that conversion. The
    ''' remaining rules are the same in both modes.
    ''' </summary>
    Public Function FloorCanBeGroupedWith(fl As TDBFloor, ByVal Classify As Boolean) As Boolean
        If Classify Then
            If Format Is Nothing Then
                Return False
            End If
            If fl.Format Is Nothing Then
                Return False
            End If
            If (CType(Format, FloorTemplate)).StructuralBehaviour <> FloorTemplate.StructuralType.Rigid Then
                Return False
            End If
            If (CType(fl.Format, FloorTemplate)).StructuralBehaviour <> FloorTemplate.StructuralType.Rigid Then
                Return False
            End If
            Return can_be_grouped(fl)
        Else
            Return can_be_grouped(fl)
        End If
    End Function
    ''' <summary>
    ''' Grouping needs the base check to pass. A tympanum can group only with another tympanum that
    ''' is coplanar with it within 1. Every other path reaches the end and returns False, the
    ''' Boolean default.
    ''' </summary>
    Private Function can_be_grouped(fl As TDBFloor) As Boolean
        If CanBeGroupedWith(fl) Then
            If Me.IsTympanum Or fl.IsTympanum Then
                If Me.IsTympanum And fl.IsTympanum Then
                    If Me.IsCoplanar(fl, 1) Then
                        Return True
                    End If
                End If
            Else
                Return True
            End If
        End If
    End Function
    ''' <summary>
    ''' data (vs) boolData: boolData is True ONLY if a problem was imposted by the system;
    '''data is the result of an imposition: it is either user imposed or set by the system
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function CompleteZ(ByRef FailCase As CompleteZFailCaseEnum) As Boolean
        ' Fixed heights come from points with boolData set or IsFromfrmPLT, up to ten of them. bz
        ' holds the first such height, and it stays 0 when no point is fixed.
        FailCase = CompleteZFailCaseEnum.Success
        EquationComputed = False
        Dim NumPoint As Integer = 10
        Dim x(NumPoint) As Single
        Dim y(NumPoint) As Single
        Dim z(NumPoint) As Single
        Dim nf As Integer = 0
        Dim bz As Single
        For i = 0 To Points.Count - 1
            If Points.Item(i).boolData Or Points.Item(i).IsFromfrmPLT Then
                If nf = 0 Then
                    bz = Points.Item(i).data
                End If
                If nf >= NumPoint Then
                    Exit For
                End If
                x(nf) = Points.Item(i).x
                y(nf) = Points.Item(i).y
                z(nf) = Points.Item(i).data
                nf += 1
            End If
        Next
        ' With fewer than three fixed points, points without boolData are added at height bz, so
        ' one fixed height gives a level plane at that height.
        If nf < 3 Then
            For i = 0 To Points.Count - 1
                If Not Points.Item(i).boolData Then
                    If nf >= NumPoint Then
                        Exit For
                    End If
                    x(nf) = Points.Item(i).x
                    y(nf) = Points.Item(i).y
                    z(nf) = bz
                    nf += 1
                End If
            Next
        End If

        ' The first three samples give three coefficients from Det2 over their x, y and z
        ' differences; ci uses only plan coordinates.
        Dim ai As Single = Det2(y(1) - y(0), z(1) - z(0), y(2) - y(0), z(2) - z(0))
        Dim bi As Single = Det2(x(1) - x(0), z(1) - z(0), x(2) - x(0), z(2) - z(0))
        Dim ci As Single = Det2(x(1) - x(0), y(1) - y(0), x(2) - x(0), y(2) - y(0))
        Dim np As Integer
        ' A ci of zero means the first three samples give no plane in plan. The search keeps the
        ' first two samples and tries each later one as the third; if none gives a non-zero ci, no
        ' plane is defined.
        If ci = 0 Then
            For np = 3 To nf - 1
                ci = Det2(x(1) - x(0), y(1) - y(0), x(np) - x(0), y(np) - y(0))
                If ci <> 0 Then GoTo skipi
            Next
            FailCase = CompleteZFailCaseEnum.NoPlaneDefined
            Return False
skipi:
            ai = Det2(y(1) - y(0), z(1) - z(0), y(np) - y(0), z(np) - z(0))
            bi = Det2(x(1) - x(0), z(1) - z(0), x(np) - x(0), z(np) - z(0))
        End If
        Dim xc As Single = ai / ci
        Dim yc As Single = bi / ci

        ' Only points without boolData receive a computed height. If one is rejected, points
        ' handled before it keep their new heights.
        For i = 0 To Points.Count - 1
            If Not Points.Item(i).boolData Then
                Dim zi_hp As Single = z(0) - xc * Points.Item(i).x + yc * Points.Item(i).y + xc * x(0) - yc * y(0)
                '
                If Math.Round(zi_hp, 3) > 0 Then
                    FailCase = CompleteZFailCaseEnum.TooHigh
                    Return False
                End If
                If Math.Round(zi_hp, 3) < ParentPlan.GetLevelDown - ParentPlan.Level Then
                    FailCase = CompleteZFailCaseEnum.TooLow
                    Return False
                End If

                Points.Item(i).data = zi_hp
                Points.Item(i).boolData = True
            End If
        Next
        '
        EquationComputed = True
        ' Stored for IsCoplanar, which rebuilds this floor's equation from them and its first
        ' point.
        EquationAC = xc
        EquationBC = yc
        '
        Return True
    End Function
    ''' <summary>
    ''' Evaluates this floor's stored equation, anchored at its own first point, at every point of
    ''' the other floor. It returns False when any result differs from that point's height by more
    ''' than tol.
    ''' </summary>
    Public Function IsCoplanar(other As TDBFloor, tol As Single) As Boolean
        If Not EquationComputed Then
            ThemeManagementUI.ShowMessage.ShowMsg(lang3dm.Language.GetFromDictionary("TDBFloor", "TDBFloor_Msg008"), MsgBoxStyle.Exclamation, "3DMacro", False, False, -1)
            Return False
        End If
        ' verify if exists at least 1 point of another floor that haven't z assigned to it
        If Not Points.Item(0).boolData Then
            If Not Points.Item(0).IsFromfrmPLT Then
                ThemeManagementUI.ShowMessage.ShowMsg(lang3dm.Language.GetFromDictionary("TDBFloor", "TDBFloor_Msg009"), MsgBoxStyle.Exclamation, "3DMacro", False, False, -1)
                Return False
                'this is just an error check in program
            End If
        End If
        For i = 0 To other.Points.Count - 1
            If Not other.Points.Item(i).boolData Then
                ' An unset height on the other floor is accepted only when this floor's first
                ' point IsFromfrmPLT; otherwise a warning is shown and the comparison fails.
                If Not Points.Item(0).IsFromfrmPLT Then
                    ThemeManagementUI.ShowMessage.ShowMsg(lang3dm.Language.GetFromDictionary("TDBFloor", "TDBFloor_Msg010"), MsgBoxStyle.Exclamation, "3DMacro", False, False, -1)
                    Return False
                End If
            End If
            If System.Math.Abs(Points.Item(0).data - EquationAC * other.Points.Item(i).x + EquationBC * other.Points.Item(i).y + EquationAC * Points.Item(0).x - EquationBC * Points.Item(0).y - other.Points.Item(i).data) > tol Then
                Return False
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' Any point with a non-zero height makes the floor a tympanum; an empty or all-zero outline
    ''' does not.
    ''' </summary>
    Public Function IsTympanum() As Boolean
        For i = 0 To Points.Count - 1
            If Points.Item(i).data <> 0 Then
                Return True
            End If
        Next
        Return False
    End Function
    ''' <summary>
    ''' Tolerance 1. An edge matching the plan line's endpoints in either direction wins over any
    ''' edge that merely intersects it. Returns -1 when none qualifies.
    ''' </summary>
    Public Function FindEdgeOn(pl As TDBPlanLine) As Integer
        Dim tol As Single = 1
        For i = 0 To Edges.Count - 1
            If Edges.Item(i).p0.IsCoincidentWith(pl.p0, tol) And Edges.Item(i).p1.IsCoincidentWith(pl.p1, tol) Then
                Return i
            End If
            'This is to accept also reversed pl directions    
            If Edges.Item(i).p1.IsCoincidentWith(pl.p0, tol) And Edges.Item(i).p0.IsCoincidentWith(pl.p1, tol) Then
                Return i
            End If
        Next
        For i = 0 To Edges.Count - 1
            If TheyIntersect(Edges.Item(i).p0.Point, Edges.Item(i).p1.Point, pl.p0.Point, pl.p1.Point, tol) Then
                Return i
            End If
        Next
        Return -1
    End Function
    ''' <summary>
    ''' Matches by object identity. The loop runs over the point count, one edge per point.
    ''' </summary>
    Public Function FindEdge(ed As TDBEdge) As Integer
        For i = 0 To Points.Count - 1
            If Edges.Item(i) Is ed Then
                Return i
            End If
        Next
        Return -1
    End Function
    ''' <summary>
    ''' Tolerance 0, so only exactly coincident endpoints are replaced. Each edge then shares the
    ''' outline's point objects, and later changes to a point show through its edges.
    ''' </summary>
    Public Sub PointsSincronization()
        For Each p As TDBPoint In Points
            For Each e As TDBEdge In Edges
                If p.IsCoincidentWith(e.p0, 0) Then
                    e.p0 = p
                End If
                If p.IsCoincidentWith(e.p1, 0) Then
                    e.p1 = p
                End If
            Next
        Next
    End Sub
    ''' <summary>
    ''' An exact endpoint match in either direction returns a one-item list at once. Otherwise every
    ''' intersecting edge is listed, and an empty list means none was found.
    ''' </summary>
    Public Function FindAllEdgesOn(pl As TDBPlanLine) As List(Of Integer)
        Dim idList As New List(Of Integer)
        Dim tol As Single = 1
        For i = 0 To Edges.Count - 1
            If Edges.Item(i).p0.IsCoincidentWith(pl.p0, tol) And Edges.Item(i).p1.IsCoincidentWith(pl.p1, tol) Then
                idList.Add(i)
                Return idList
            End If
            'This is to accept also reversed pl directions    
            If Edges.Item(i).p1.IsCoincidentWith(pl.p0, tol) And Edges.Item(i).p0.IsCoincidentWith(pl.p1, tol) Then
                idList.Add(i)
                Return idList
            End If
        Next
        For i = 0 To Edges.Count - 1
            If TheyIntersect(Edges.Item(i).p0.Point, Edges.Item(i).p1.Point, pl.p0.Point, pl.p1.Point, tol) Then
                idList.Add(i)
            End If
        Next
        Return idList
    End Function
End Class
