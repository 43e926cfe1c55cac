' Links a floor body edge to a plan line or a wall trace and holds the restraint settings for that
' edge: edge index, AmmorsLen and its coefficient, restraint type and side, and friction. The
' plan-line constructor finds the floor edge lying on the line and computes the level offset. The
' trace constructor takes the edge index directly. Both constructors set Verse from the side of
' the line on which the body centre lies, then set defaults and derive AmmorsCoefficient.
' GetAutoRestraint later turns the edge's download coefficient into a restraint. Serialize and
' inSerialize store the settings as tagged binary fields between bracket markers.
Imports BaseLyr
Imports lang3dm
Imports ThemeManagementUI

Public Class TDBFloorOutOfPlaneItem
    Inherits TDBOutOfPlaneItem
	Public Enum RestraintEnum
		Free = 0
		Rigid = 1
		Friction = 2
	End Enum
    Public Enum RestraintSideEnum
        NoRestraint = 0
        Left = 1
        Right = 2
        Both = 3
    End Enum

    ''' <summary>
    ''' Tag bytes written before each field in the binary file; inSerialize dispatches on them, so
    ''' their values must stay stable and distinct.
    ''' </summary>
    Private Const BFILE_SIMPLEBODY As Byte = 1
    Private Const BFILE_AMMORSLEN As Byte = 2
    Private Const BFILE_VERSE As Byte = 3
    Private Const BFILE_EDGE As Byte = 4
    Private Const BFILE_AUTORESTRAINT As Byte = 5
    Private Const BFILE_RESTRAINTTYPE As Byte = 6
    Private Const BFILE_FRICTION As Byte = 7
    Private Const BFILE_AUTOAMMORS As Byte = 8
    Private Const BFILE_AMMORSCOEFF As Byte = 9
    Private Const BFILE_WALL_INDEX As Byte = 10
    Private Const BFILE_TRACE_INDEX As Byte= 11

    Public model As Model
    Public Trace As Trace
    Public PlanLine As TDBPlanLine
    Public Floor As TDBFloor
	Public SimpleBody As SimpleBody
    ''' <summary>
    ''' Index of the body edge used by this item; nextEdge is the following index, wrapping to 0
    ''' after the last floor point.
    ''' </summary>
    Public Edge As Integer
	Public nextEdge As Integer
    Public AmmorsLen As Single
    Public Verse As Boolean
    Public AutoRestraint As Boolean
    Public RestraintType As RestraintEnum
    Public RestraintSide As RestraintSideEnum
    Public Friction As Single
    Public AutoAmmors As Boolean
    Public AmmorsCoefficient As Single

    Public JustUse As Boolean

    ''' <summary>
    ''' Mean level of the edge's two ends minus the plan level, set by UpdateDelatalevel; the trace
    ''' constructor fixes it at 0.
    ''' </summary>
    Public DeltaLevel As Single

    ''' <summary>
    ''' Four-element array, indices 0 to 3.
    ''' </summary>
    Public point(3) As System.Drawing.PointF

    Public Sub New(ByVal pl As TDBPlanLine, ByVal fl As TDBFloor)
        model = pl.model
        Floor = fl
        SimpleBody = Floor.SimpleBody
        PlanLine = pl
        AmmorsLen = pl.GetThickness
        ' FindEdgeOn gives -1 when no floor edge lies on the plan line; the user is warned with
        ' the plan level, the line's end points and the body id, and edge 0 is used so
        ' construction can go on.
        Edge = Floor.FindEdgeOn(PlanLine)
        If Edge = -1 Then
			Dim msg As String = Language.GetFromDictionary( "TDBFloorOutOfPlaneItem", "TDBFloorOutOfPlaneItem_Msg001")
			msg = msg & vbCrLf & Language.GetFromDictionary( "TDBFloorOutOfPlaneItem", "TDBFloorOutOfPlaneItem_Msg002") & BaseLyr.UtilBase.FormatStd(pl.ParentPlan.Level) & Language.GetFromDictionary( "TDBFloorOutOfPlaneItem", "TDBFloorOutOfPlaneItem_Msg003") & pl.p0.GetAsString() & Language.GetFromDictionary( "TDBFloorOutOfPlaneItem", "TDBFloorOutOfPlaneItem_Msg004") & pl.p1.GetAsString() & Language.GetFromDictionary( "TDBFloorOutOfPlaneItem", "TDBFloorOutOfPlaneItem_Msg005") & Floor.SimpleBody.Id & "."
			ShowMessage.ShowMsg(msg, MsgBoxStyle.Exclamation, "3DMacro", False, False, -1)
            Edge = 0
        End If
		' Example: with 4 floor points and Edge 3, nextEdge becomes 4 and wraps to 0.
		nextEdge = Edge + 1
		If nextEdge >= Floor.Points.Count Then nextEdge = 0

        ' Needs Edge and nextEdge already set, since both index the body's edges and input points.
        UpdateDelatalevel()

        'verso
        Dim TempTDBPoint As New TDBPoint(Floor.GCentre, PlanLine.p0)
        Dim dirpl As New TDBPoint(PlanLine.p1, PlanLine.p0)
        Dim perppl As New TDBPoint(dirpl.Point.Perpendicular)
        ' Both vectors are built with the same argument order, so Verse is True when the floor
        ' centroid lies on the side the perpendicular of the line direction points to; a centroid
        ' on the line gives a zero dot and False.
        If TempTDBPoint.Point.Dot(perppl.Point) > 0 Then
            Verse = True
        Else
            Verse = False
        End If
        AutoRestraint = True
        RestraintType = RestraintEnum.Rigid
        RestraintSide = RestraintSideEnum.Left
        Friction = 0.4F
        AutoAmmors = True
        ' AmmorsLen was just set to the plan line thickness, so with a nonzero thickness the
        ' coefficient starts at 1.
        UpdateAmmorsCoefficient()
        Me.Trace = pl.Trace
    End Sub

    Public Sub New(ByVal tr As Trace, ByVal sb As SimpleBody, ByVal index As Integer)
        model = tr.model
        SimpleBody = sb
        Me.Trace = tr
        Floor = Nothing
        PlanLine = Nothing
        ' Without a trace format AmmorsLen stays 0, and UpdateAmmorsCoefficient then sets the
        ' coefficient to 1.
        If tr.Format IsNot Nothing Then AmmorsLen = tr.Format.Thickness
        Edge = index
        Dim nextEdge As Integer = Edge + 1
        Dim Maxedge As Integer = sb.Edge.Count
        DeltaLevel = 0.0F

        Dim TempTDBPoint As New TDBPoint(sb.G, tr.cs1.Point.GetAsVector3F)
        Dim dirpl As New TDBPoint(tr.cs2.Point, tr.cs1.Point)
        Dim perppl As New TDBPoint(dirpl.Point.Perpendicular)
        ' Same side test as the plan-line constructor, using the body centre against the direction
        ' from cs1 to cs2.
        If TempTDBPoint.Point.Dot(perppl.Point) > 0 Then
            Verse = True
        Else
            Verse = False
        End If
        AutoRestraint = True
        RestraintType = RestraintEnum.Rigid
        RestraintSide = RestraintSideEnum.Left
        Friction = 0.4F
        AutoAmmors = True
        UpdateAmmorsCoefficient()
    End Sub

    ''' <summary>
    ''' Leaves every other field at its default for inSerialize to fill.
    ''' </summary>
    Public Sub New(ByVal m As Model)
        model = m
    End Sub

    ''' <summary>
    ''' Copies the edge and restraint settings but keeps this item's own Verse, RestraintSide, Trace
    ''' and nextEdge.
    ''' </summary>
    Public Sub CopyFrom( ByVal fli As TDBFloorOutOfPlaneItem)
        model = fli.model
        PlanLine = fli.PlanLine
        Floor = fli.Floor
        SimpleBody = fli.SimpleBody
        AmmorsLen = fli.AmmorsLen
        AmmorsCoefficient = fli.AmmorsCoefficient
        AutoAmmors = fli.AutoAmmors
        Edge = fli.Edge
        AutoRestraint = fli.AutoRestraint
        RestraintType = fli.RestraintType
        Friction = fli.Friction
    End Sub

    Public Function Clone() As TDBFloorOutOfPlaneItem
        ' The constructor recomputes edge, side and defaults, which CopyFrom then overwrites with
        ' this item's values.
        Dim flinew As New TDBFloorOutOfPlaneItem(PlanLine, Floor)
        flinew.CopyFrom(Me)
        Return flinew
    End Function

    Public Sub UpdateDelatalevel()
		' When either computational node of the edge is missing, the input point data at Edge and
		' nextEdge are averaged instead.
		If Floor.SimpleBody.Edge( Edge ).ComputationalNode0 Is Nothing OrElse Floor.SimpleBody.Edge( Edge ).ComputationalNode1 Is Nothing Then
			DeltaLevel = (Floor.SimpleBody.InputPoints.Vector2FCollection(Edge).data + Floor.SimpleBody.InputPoints.Vector2FCollection(nextEdge).data) / 2.0F - Floor.ParentPlan.Level
		Else
            ' Example: node levels 320 and 300 on a plan at 280 give (320 + 300) / 2 - 280 = 30.
            DeltaLevel = (Floor.SimpleBody.Edge( Edge ).ComputationalNode0.z + Floor.SimpleBody.Edge( Edge ).ComputationalNode1.z) / 2.0F - Floor.ParentPlan.Level
		End If
    End Sub

    Public Overrides Function ToString() As String
        Dim SimpleBodystr As String = " "
        ' The id follows a space; without a body the text ends in that space.
        If SimpleBody IsNot Nothing Then SimpleBodystr += SimpleBody.Id.ToString
        Return Language.GetFromDictionary( "TDBFloorOutOfPlaneItem", "TDBFloorOutOfPlaneItem_Msg006") + SimpleBodystr
    End Function
    Public Sub Serialize(ByVal nfile As System.IO.FileStream)
        ' Fields go out as tag and value pairs inside a bracket; Trace is stored as its wall id
        ' and then its trace index, in that order because inSerialize needs the wall before the
        ' index.
        FileUtilities.BDataFileBracketAdd(nfile)
        If SimpleBody IsNot Nothing Then FileUtilities.BinaryWrite(nfile, BFILE_SIMPLEBODY, SimpleBody.Id)
        If Trace IsNot Nothing Then
            FileUtilities.BinaryWrite(nfile, BFILE_WALL_INDEX, Trace.wall.Id)
            FileUtilities.BinaryWrite(nfile, BFILE_TRACE_INDEX, Trace.Index)
        End If
        FileUtilities.BinaryWrite(nfile, BFILE_EDGE, Edge)
        FileUtilities.BinaryWrite(nfile, BFILE_AMMORSLEN, AmmorsLen)
        FileUtilities.BinaryWrite(nfile, BFILE_VERSE, Verse)
        FileUtilities.BinaryWrite(nfile, BFILE_AUTORESTRAINT, AutoRestraint)
        ' Enums are stored as their integer value.
        FileUtilities.BinaryWrite(nfile, BFILE_RESTRAINTTYPE, CType(RestraintType, Integer))
        FileUtilities.BinaryWrite(nfile, BFILE_FRICTION, Friction)
        FileUtilities.BinaryWrite(nfile, BFILE_AUTOAMMORS, AutoAmmors)
        FileUtilities.BinaryWrite(nfile, BFILE_AMMORSCOEFF, AmmorsCoefficient)
        FileUtilities.BDataFileBracketClose(nfile)
    End Sub
    Public Sub inSerialize(ByVal nfile As System.IO.FileStream)
        Dim TempWall As Wall
        ' TempWall stays Nothing until a wall tag is read, so a trace index with no wall before
        ' it, or past the wall's trace count, leaves Trace unchanged.
        FileUtilities.BFileCheckAdd(nfile)
        Dim ok As Boolean = False
        Do While Not ok
            Select Case BinRead.GetCode(nfile)
                Case FileUtilities.BDATAFILE_BRACKET_CLOSE
                    ok = True
                Case BFILE_SIMPLEBODY
                    Dim lng As Integer = BinRead.GetInteger(nfile)
                    ' Ids are resolved through the model's finder, so model must already be set,
                    ' as every constructor does.
                    SimpleBody = model.Finder.FindSimpleBody(lng)
                Case BFILE_WALL_INDEX
                    Dim lng As Integer = BinRead.GetInteger(nfile)
                    TempWall = model.Finder.FindWall(lng)
                Case BFILE_TRACE_INDEX
                    Dim lng As Integer = BinRead.GetInteger(nfile)
                    If TempWall IsNot Nothing AndAlso TempWall.Traces.Count > lng Then
                        Trace = TempWall.Traces(lng)
                    End If
                Case BFILE_EDGE
                    Edge = BinRead.GetInteger(nfile)
                Case BFILE_AMMORSLEN
                    AmmorsLen = BinRead.GetSingle(nfile)
                Case BFILE_VERSE
                    Verse = BinRead.GetBoolean(nfile)
                Case BFILE_AUTORESTRAINT
                    AutoRestraint = BinRead.GetBoolean(nfile)
                Case BFILE_RESTRAINTTYPE
                    RestraintType = CType (BinRead.GetInteger(nfile), RestraintEnum)
                Case BFILE_FRICTION
                    Friction = BinRead.GetSingle(nfile)
                Case BFILE_AUTOAMMORS
                    AutoAmmors = BinRead.GetBoolean(nfile)
                Case BFILE_AMMORSCOEFF
                    AmmorsCoefficient = BinRead.GetSingle(nfile)
                Case Else
                    ' Any unknown tag raises runtime error 200 and stops the read.
                    Error 200
            End Select
        Loop
        ' Reads one more code past the closing bracket.
        Call BinRead.GetCode(nfile)
    End Sub
    Public Sub UpdateAmmorsCoefficient()
		' The coefficient is AmmorsLen over the plan line thickness, else over the trace format
		' thickness; example: AmmorsLen 45 on a 30 thick line gives 1.5. With AutoAmmors off, or
		' with neither line nor trace, the stored value is kept.
		If AutoAmmors Then
            If PlanLine IsNot Nothing Then
                AmmorsCoefficient = AmmorsLen / PlanLine.GetThickness
            Else If Trace IsNot Nothing Then
                If Trace.Format Is Nothing Then
                    AmmorsCoefficient = 1.0F
                Else
                    AmmorsCoefficient = AmmorsLen / Trace.Format.Thickness
                End If
            End If
        End If
    End Sub

    Public Function GetAutoRestraint(ByRef resSide As TDBFloorOutOfPlaneItem.RestraintSideEnum) As TDBFloorOutOfPlaneItem.RestraintEnum
        ' Plate floors are always Free; whenever the result is Free, resSide is left as the caller
        ' passed it.
        If CType(Floor.Format, FloorTemplate).StructuralBehaviour = FloorTemplate.StructuralType.Plate Then
			Return RestraintEnum.Free
		Else
			Dim c As Single
			If Floor.SimpleBody Is Nothing Then
				If Floor.Edges.Count > Edge Then
                    c = Floor.Edges(Edge).DownloadCoefficient
                Else
					c = 0		 ' nulla di piu semplice
					Logger.Log("Indice del lato del Floor errato! Floor.Edges.Count=" & Floor.Edges.Count.ToString & "; Edge=" & Edge.ToString & ".", DebugLevel.Red, model.GetOneOfUs)
				End If
			Else
				' When Edge is out of range for the body and the plan line matches an edge, Edge
				' is replaced by that match, changing the item itself.
				Dim EE As Integer = Floor.FindEdgeOn(PlanLine)
				If Edge >= Floor.SimpleBody.Edge.Count AndAlso EE >= 0 Then
					Edge = EE
				End If
                ' An index still out of range gives c = 0, which is logged and leads to a Free
                ' result.
                If Floor.SimpleBody.Edge.Count > Edge Then
                    c = Floor.SimpleBody.Edge(Edge).DownloadCoefficient
                Else
					c = 0		' nulla di piu semplice
					Logger.Log("Indice del lato del SimpleBody errato! SimpleBody.Edge.Count=" & Floor.SimpleBody.Edge.Count.ToString & "; Edge=" & Edge.ToString & ".", DebugLevel.Red, model.GetOneOfUs)
				End If
			End If
			' Any positive download coefficient gives a Rigid restraint, on the Left side when
			' Verse is True and on the Right side otherwise.
			If c > 0.0F Then
                Dim ris As RestraintEnum = RestraintEnum.Rigid
                If Verse Then
                    resSide = RestraintSideEnum.Left
                Else
                    resSide = RestraintSideEnum.Right
                End If
				Return ris
			Else
				Return RestraintEnum.Free
			End If
		End If
    End Function
End Class
