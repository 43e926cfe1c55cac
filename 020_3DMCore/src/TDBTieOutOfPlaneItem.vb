' Describes a tie placed along a plan line or a wall trace: its position along the line, its level
' and side, and either a steel type with a bar section or a given force. SetPoints derives the
' plan points p0 and p1 from the line, the position and Verse. It is rerun whenever Position
' changes, after CopyFrom and after inSerialize. ComputeForceY derives the yield force from steel
' strength and section area when the tie is given by steel and section. GetKeyPosition and
' GetKeyVertices place a square marker in 3D from the trace, Level and the trace's side offsets.
Imports BaseLyr
Imports lang3dm

Public Class TDBTieOutOfPlaneItem
	Inherits TDBOutOfPlaneItem

    Public Enum TieSpecEnum
        SteelAndSection = 0
        Force = 1
    End Enum

    ''' <summary>
    ''' Tag bytes that inSerialize dispatches on; their values must stay stable and distinct.
    ''' </summary>
    Private Const BFILE_ID As Byte = 1
    Private Const BFILE_POSITION As Byte = 2
    Private Const BFILE_LEVEL As Byte = 3
    Private Const BFILE_VERSE As Byte = 4
    Private Const BFILE_TIESPEC As Byte = 5
    Private Const BFILE_SECTION As Byte = 6
    Private Const BFILE_STEEL As Byte = 7
    Private Const BFILE_FY As Byte = 8
    Private Const BFILE_FORCEY As Byte = 9

    Public model As Model
    Public Id As Integer
    Public PlanLine As TDBPlanLine
    Public Trace As Trace
    ''' <summary>
    ''' Distance along the line from its start point; set it through Position so that p0 and p1
    ''' follow.
    ''' </summary>
    Private position_ As Single
    Public Level As Single
    Public Verse As Boolean
    Public TieSpec As TieSpecEnum
    Public Section As BarSection
    Public SteelType As TieSteelTypes.SteelTypeEnum
    Public fy As Single
    Public ForceY As Single
    ''' <summary>
    ''' Supplies the yield strength for each steel type.
    ''' </summary>
    Private TieSteelTypes As New TieSteelTypes()

    ''' <summary>
    ''' Plan points of the tie, rebuilt by SetPoints; Nothing when there is no plan line.
    ''' </summary>
    Public p0 As TDBPoint
    Public p1 As TDBPoint
    Public DrawingP0 As Vector3F
    Public DrawingP1 As Vector3F
    Public DrawingP2 As Vector3F
    Public DrawingP3 As Vector3F
    Public DrawingP4 As Vector3F
    Public DrawingP5 As Vector3F
    Public DrawingRadius As Single

    Public Sub New(ByVal id_ As Integer, ByVal pl As TDBPlanLine)
        Id = id_
        PlanLine = pl
        Trace = Nothing
        model = PlanLine.model
        ' The tie starts at the middle of the plan line.
        position_ = pl.GetLength / 2.0F
        Level = pl.ParentPlan.Level
        ' Lines taller than 100 put the tie 50 below the plan level; example: level 300 and height
        ' 280 give 250.
        If pl.GetHeight > 100 Then
            Level -= 50
        End If
        Verse = True
        TieSpec = TieSpecEnum.SteelAndSection
        ' The default section is a phi 20 bar, so ForceY follows from its area and the strength of
        ' B450A.
        Section = New BarSection(BarSection.BarSectionTypeEnum.Phi, 20.0F,0.0F,-1.0F)
        SteelType = tieSteelTypes.SteelTypeEnum.B450A
        ComputeForceY()
        SetPoints()
    End Sub

    Public Sub New(ByVal m As Model)
        model = m
        ' Value fields set to Nothing become zero; Section stays Nothing, so it must be set, as
        ' inSerialize does, before ComputeForceY or Serialize.
        Id = Nothing
        PlanLine = Nothing
        Trace = Nothing
        position_ = Nothing
        Level = Nothing
        Verse = True
        TieSpec = TieSpecEnum.SteelAndSection
        Section = Nothing
        SteelType = tieSteelTypes.SteelTypeEnum.B450A
        fy = Nothing
        ForceY = Nothing
    End Sub

    Public Overrides Function ToString() As String
        ' Trim removes the leading space that Str puts before non-negative numbers.
        Return Language.GetFromDictionary( "TDBTieOutOfPlaneItem", "TDBTieOutOfPlaneItem_Msg001") & Trim(Str(Id))
    End Function

    Public Sub CopyFrom(ByVal tie As TDBTieOutOfPlaneItem)
        Id = tie.Id
        position_ = tie.position_
        Level = tie.Level
        Verse = tie.Verse
        TieSpec = tie.TieSpec
        ' A new BarSection is built from the source's, so the two items never share one Section
        ' object; PlanLine and Trace are not copied, and SetPoints uses this item's own line.
        Section = New BarSection(tie.Section)
        SteelType = tie.SteelType
        fy = tie.fy
        ForceY = tie.ForceY
        SetPoints()
    End Sub

    Public Function Clone() As TDBTieOutOfPlaneItem
        ' Id 0 and the constructor's defaults are overwritten by CopyFrom.
        Dim tienew As New TDBTieOutOfPlaneItem(0, PlanLine)
        tienew.CopyFrom(Me)
        Return tienew
    End Function

    Public Property Position() As Single
        Get
            Return position_
        End Get
        Set(ByVal Value As Single)
            position_ = Value
            SetPoints()
        End Set
    End Property

    Public Sub SetPoints()
        If PlanLine Is Nothing Then
            p0 = Nothing
            p1 = Nothing
            Return
        End If
        ' p0 is the line start moved by position_ along the normalized line direction; p1 lies 100
        ' units off the line along the perpendicular, on the side chosen by Verse.
        Dim workingdv As New TDBPoint(PlanLine.p1, PlanLine.p0)
        workingdv.Normalize()
        Dim workdirpp As New TDBPoint()
        workdirpp.Point.SetPerp(workingdv.Point)
        p0 = New TDBPoint(PlanLine.p0)
        p0.Sum(workingdv.MultipliedBy(position_))
        If Verse Then
            p1 = New TDBPoint(p0)
            p1.Sum(workdirpp.MultipliedBy(100.0F))
        Else
            p1 = New TDBPoint(p0)
            p1.Sum(workdirpp.MultipliedBy(-100.0F))
        End If
    End Sub

    Private Sub ComputeFy()
        ' A steel type whose enum value is 0 leaves fy unchanged.
        If SteelType <> 0 Then
            fy = TieSteelTypes.GetSteelTypeFy(SteelType)
        End If
    End Sub
    Public Sub ComputeForceY()
        ComputeFy()
        ' Only for SteelAndSection, after the area is recomputed; with Force the entered ForceY is
        ' kept. Example: fy 400 and area 3 give ForceY 1200.
        If TieSpec = 0 Then
            Section.ComputeArea()
            ForceY = fy * Section.Area
        End If
    End Sub

    Public Sub Serialize(ByVal nfile As System.IO.FileStream)
        FileUtilities.BDataFileBracketAdd(nfile)
        FileUtilities.BinaryWrite(nfile, BFILE_ID, Id)
        ' p0, p1, PlanLine and the drawing points are not written; inSerialize rebuilds the points
        ' with SetPoints.
        FileUtilities.BinaryWrite(nfile, BFILE_POSITION, position_)
        FileUtilities.BinaryWrite(nfile, BFILE_LEVEL, Level)
        FileUtilities.BinaryWrite(nfile, BFILE_VERSE, Verse)
        FileUtilities.BinaryWrite(nfile, BFILE_TIESPEC, CType(TieSpec, Integer))
        FileUtilities.BinaryWrite(nfile, BFILE_STEEL, CType(SteelType, Integer))
        FileUtilities.BinaryWrite(nfile, BFILE_FY, fy)
        ' The section tag is followed by an integer 0 and then the section's own data.
        FileUtilities.BinaryWrite(nfile, BFILE_SECTION, CType(0, Integer))
        Section.Serialize(nfile)
        FileUtilities.BinaryWrite(nfile, BFILE_FORCEY, ForceY)
        FileUtilities.BDataFileBracketClose(nfile)
    End Sub

    Public Sub inSerialize(ByVal nfile As System.IO.FileStream)
        FileUtilities.BFileCheckAdd(nfile)
        Dim ok As Boolean = False
        Do While Not ok
            Select Case BinRead.GetCode(nfile)
                Case FileUtilities.BDATAFILE_BRACKET_CLOSE
                    ok = True
                Case BFILE_ID
                    Id = BinRead.GetInteger(nfile)
                Case BFILE_POSITION
                    position_ = BinRead.GetSingle(nfile)
                Case BFILE_LEVEL
                    Level = BinRead.GetSingle(nfile)
                Case BFILE_VERSE
                    Verse = BinRead.GetBoolean(nfile)
                Case BFILE_TIESPEC
                    TieSpec = CType(BinRead.GetInteger(nfile), TieSpecEnum)
                Case BFILE_STEEL
                    SteelType = CType(BinRead.GetInteger(nfile), TieSteelTypes.SteelTypeEnum)
                Case BFILE_FY
                    fy = BinRead.GetSingle(nfile)
                Case BFILE_FORCEY
                    ForceY = BinRead.GetSingle(nfile)
                Case BFILE_SECTION
                    ' Reads the integer written after the section tag before the section reads its
                    ' own fields.
                    Dim ver As Byte = BinRead.GetInteger(nfile)
                    Section = New BarSection()
                    Section.inSerialize(nfile)
                Case Else
                    ' Any unknown tag raises runtime error 200.
                    Error 200
            End Select
        Loop
        ' Reads one more code past the closing bracket.
        Call BinRead.GetCode(nfile)

        SetPoints()
    End Sub

    Public Function GetKeyPosition(Optional ByVal shiftx As Single = 0.0F, Optional ByVal shifty As Single = 0.0F, Optional ByVal shiftz As Single = 0.0F) As Vector3F
        ' Needs Trace set. The coordinate along the trace is Position plus the trace's pt1.x plus
        ' shiftx, converted to global; the height is then replaced by Level plus shiftz.
        Dim ris As Vector3F = Trace.ConvertToGlobal(New TDBPoint(Position + Trace.pt1.x + shiftx, 0.0F, 0.0F, False))
        ris.z = Level + shiftz
        Dim yy As Single
        ' The offset across the trace is DeltaB + 1 with Verse and DeltaA + 1 without, plus
        ' shifty, and Verse also flips the sign; example: Verse True, DeltaB 15 and shifty 0 move
        ' the point 16 against the trace normal.
        If Verse Then
            yy = Trace.DeltaB + 1.0F
        Else
            yy = Trace.DeltaA + 1.0F
        End If
        Dim sgn As Single = 1
        If Verse Then sgn = -1
        ris.Sum(Trace.Normal.ScaledTo(sgn * (shifty + yy)))
        Return ris
    End Function

    Public Sub GetKeyVertices(ByRef x() As Single, ByRef y() As Single, ByRef z() As Single)
        ' Fills indices 0 to 3 of each array, which must hold at least four items, with the
        ' corners of a 40 by 40 square centred on the key position; the corners are offset along
        ' the trace and in height by (+20,-20), (+20,+20), (-20,+20) and (-20,-20).
        Dim L1 As Single = 40.0F
        Dim L2 As Single = 40.0F
        GetKeyPosition(0.5F * L1, 0.0F, -0.5F * L2).SetTo(x(0), y(0), z(0))
        GetKeyPosition(0.5F * L1, 0.0F, 0.5F * L2).SetTo(x(1), y(1), z(1))
        GetKeyPosition(-0.5F * L1, 0.0F, 0.5F * L2).SetTo(x(2), y(2), z(2))
        GetKeyPosition(-0.5F * L1, 0.0F, -0.5F * L2).SetTo(x(3), y(3), z(3))
    End Sub

End Class
