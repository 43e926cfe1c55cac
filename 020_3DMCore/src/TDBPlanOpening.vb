' Models an opening on a plan line and draws it in the plan's top view. The opening's two
' endpoints are kept projected onto its PlanLine: Offset finds the line again after a move, and
' PrepareForReplacing snapshots the line and endpoints so that a later ReplaceOpening can carry
' the same along-line distances onto another line. An opening whose LockedTo is set draws with,
' and hands replacement to, that other opening's geometry. TDBPlanOpeningPreview computes a
' tentative position from a distance and width along the line and draws it in red over the
' opening; SetFromPreview copies that position back. TDBPlanOpeningCollection stores openings and
' finds the first one on a given plan line.
Imports System.Drawing.Drawing2D
Imports BaseLyr

Public Class TDBPlanOpening
    Inherits TDBObjectLine

    ''' <summary>
    ''' Line the opening sits on; when Nothing, Draw falls back to offsets of +30/-30 and the error
    ''' brush.
    ''' </summary>
    Public PlanLine As TDBPlanLine
    Public H As Single 'altezza
    ''' <summary>
    ''' Backing value for Elevation; Door reads as true exactly when this is 0.
    ''' </summary>
    Private Elevation_ As Single 'quota
    Public Preview As TDBPlanOpeningPreview
    Public Finishment As OpeningFinishment
    ''' <summary>
    ''' Reused by every Draw call for the four corners of the opening's band.
    ''' </summary>
    Dim points(3) As PointF
    ''' <summary>
    ''' When set, Draw takes this opening's endpoints and perpendicular, and PrepareForReplacing and
    ''' ReplaceOpening pass the work on to it.
    ''' </summary>
    Public LockedTo As TDBPlanOpening
    Public ChildrenOpenings As TDBPlanOpeningCollection
    ''' <summary>
    ''' Snapshot written by PrepareForReplacing and read by ReplaceOpening, so the two must be
    ''' called in that order.
    ''' </summary>
    Dim p0original As Vector2F
    Dim p1original As Vector2F
    Dim LineP0original As Vector2F
    Dim LineP1original As Vector2F
    ''' <summary>
    ''' Set by ReplaceOpening when the target line is too short or the moved endpoints fall off it;
    ''' Draw then uses the error brush.
    ''' </summary>
    Public ErrorState As Boolean
    Public Name_ As String

    Public Sub New(ByVal m As Model)
        MyBase.New(m)
        Preview = Nothing
        Finishment = New OpeningFinishment(model)
        ErrorState = False
        LockedTo = Nothing
    End Sub


    ''' <summary>
    ''' Endpoints are projected onto the plan line so the opening lies on it. A given finishment is
    ''' copied, so the caller's instance is not shared, and Name goes through the Name setter into
    ''' Name_.
    ''' </summary>
    Public Sub New(ByVal Parent As TDB, ByVal x0 As Single, ByVal y0 As Single, ByVal x1 As Single, ByVal y1 As Single, ByVal planline_ As TDBPlanLine, ByVal H_ As Single, ByVal Elevation_ As Single, ByVal Finishment_ As OpeningFinishment, Optional n As String = "")
        'Sets all common to all components properties and adds the component to the viewer
        MyBase.New(Parent, x0, y0, x1, y1)

        PlanLine = planline_
        LockedTo = Nothing

        If PlanLine IsNot Nothing Then
            p0.Assign(PlanLine.pointProjectPoint(p0.Point))
            p1.Assign(PlanLine.pointProjectPoint(p1.Point))
        End If

        Me.H = H_
        Me.Elevation = Elevation_
        Me.Preview = Nothing
        If Finishment_ IsNot Nothing Then
            Me.Finishment = New OpeningFinishment(Finishment_)
        Else
            Me.Finishment = New OpeningFinishment(model)
        End If

        Name = n
        ErrorState = False

        ModifiedState.SetNew()


    End Sub

    Public Sub New(ByVal other As TDBPlanOpening)
        MyBase.New(other.Parent, other.p0.x, other.p0.y, other.p1.x, other.p1.y)

        ' CopyFrom takes position, height and elevation only, so the copy starts without a plan
        ' line, finishment or preview.
        CopyFrom(other)

    End Sub

    Public Sub CopyFrom(ByVal other As TDBPlanOpening)
        Parent = other.Parent
        p0.Assign(other.p0)
        p1.Assign(other.p1)
        ' Clearing PlanLine makes the copy draw with the error brush until a line is assigned
        ' again.
        PlanLine = Nothing
        ErrorState = False
        Preview = Nothing
        Me.H = other.H
        Me.Elevation = other.Elevation
        Me.Finishment = Nothing

    End Sub

    Public Overloads Sub Draw(ByVal gr As Drawing.Graphics)
        'The graphic shape depends on the type of opening

        Dim p0v, p1v As Vector2F
        ' A locked opening is drawn at its LockedTo opening's position, not its own.
        If LockedTo Is Nothing Then
            p0v = New Vector2F(p0.Point)
            p1v = New Vector2F(p1.Point)
        Else
            p0v = New Vector2F(LockedTo.p0.Point)
            p1v = New Vector2F(LockedTo.p1.Point)
        End If

        Dim pl As TDBPlan = CType(Parent, TDBPlan)

        'PlanLine definitions and offsets
        Dim osA, osB As Single
        If PlanLine IsNot Nothing Then
            osA = PlanLine.OffsetA
            osB = PlanLine.OffsetB
        Else
            osA = 30
            osB = -30
        End If

        ' Unit direction along the opening from p0 toward p1, used to extend the finishment shapes
        ' past the ends.
        Dim diff As New Vector2F(p1v, p0v)
        diff.Normalize()
        Dim absz As Single
        Dim sign As Single
        absz = 0
        sign = 1
        If PlanLine IsNot Nothing Then
            ' sign is +1 when the opening runs the same way as its plan line and -1 when it runs
            ' against it. It is 0 when the two are perpendicular or the opening has no length, and
            ' then the band collapses onto the line.
            sign = Math.Sign(diff.ScalarProduct(New Vector2F(PlanLine.p1.Point, PlanLine.p0.Point)))
        End If


        'The opening is rendered with thickness also visible in top view
        Dim pp As Vector2F
        If LockedTo Is Nothing Then
            pp = Me.GetPerp()
        Else
            pp = LockedTo.GetPerp()

        End If

        ' Multiplying the offsets by -sign ties them to the plan line's orientation. Example: with
        ' osA=30, osB=-30 and sign=1, osAP=-30 and osBP=30, so the corners are p0-30pp, p1-30pp,
        ' p1+30pp and p0+30pp.
        Dim osAP As Single = -osA * sign
        Dim osBP As Single = -osB * sign
        points(0) = New PointF(p0v.x + osAP * pp.x - absz * pp.x, p0v.y + osAP * pp.y - absz * pp.y)
        points(1) = New PointF(p1v.x + osAP * pp.x - absz * pp.x, p1v.y + osAP * pp.y - absz * pp.y)
        points(2) = New PointF(p1v.x + osBP * pp.x + absz * pp.x, p1v.y + osBP * pp.y + absz * pp.y)
        points(3) = New PointF(p0v.x + osBP * pp.x + absz * pp.x, p0v.y + osBP * pp.y + absz * pp.y)
        'Apply color

        If Selected Then
            Adopt(pl.PlanLineSelectedOffsetPen, pl.PlanLineSelectedOffsetPenRW)
            Adopt(pl.PlanLineSelectedBrush)
        ElseIf Highlighted Then
            Adopt(pl.PlanLineHighlightedOffsetBrush)
            Adopt(pl.PlanLineOpeningHighlightedPen, pl.PlanLineOpeningHighlightedPenRW)
        Else

            If LockedTo IsNot Nothing Then
                'current opening highlighted
                Adopt(pl.PlanLineOffsetPen, pl.PlanLineOffsetPenRW)
                Adopt(Brushes.White)
            Else
                'Not selected not highlighted 
                Adopt(pl.PlanLineOffsetPen, pl.PlanLineOffsetPenRW)

                If ErrorState Then
                    Adopt(pl.PlanLineErrorOffsetBrush)
                Else
                    If PlanLine Is Nothing Then
                        Adopt(pl.PlanLineErrorOffsetBrush)
                    Else
                        'Not errado
                        If Door Then
                            Adopt(Brushes.Gray)
                        Else
                            Adopt(Brushes.LightGray)
                        End If
                    End If
                End If

            End If


        End If

        ' Every later line and outline uses whichever Pen was adopted last, including the one
        ' adopted just below for highlighted openings.
        gr.FillPolygon(Brush, points)

        gr.DrawPolygon(Pen, points)
        ' For a highlighted opening the outline is drawn a second time with the plain offset pen
        ' over the highlight pen.
        If Highlighted Then
            Adopt(pl.PlanLineOffsetPen, pl.PlanLineOffsetPenRW)
            gr.DrawPolygon(Pen, points)
        End If


        'Adds a line representing the opening under the blueprint
        If Door Then
            ' The door mark runs across the band at mid-opening, pulled 20 in from each face. With
            ' faces at -30 and +30 it spans from -10 to +10 along pp.
            Dim dooropeningoffset As Single = 20
            gr.DrawLine(Pen, 0.5F * (points(0).X + points(1).X) + dooropeningoffset * sign * pp.x, 0.5F * (points(0).Y + points(1).Y) + dooropeningoffset * sign * pp.y, 0.5F * (points(2).X + points(3).X) - dooropeningoffset * sign * pp.x, 0.5F * (points(2).Y + points(3).Y) - dooropeningoffset * sign * pp.y)
        End If
        ' Two lines parallel to the opening, 2 either side of the midline between the two offset
        ' faces; with offsets of +30/-30 that midline is the p0-p1 line itself.
        Dim middleoffset As Single = 2
        gr.DrawLine(Pen, 0.5F * (points(0).X + points(3).X) - middleoffset * pp.x, 0.5F * (points(0).Y + points(3).Y) - middleoffset * pp.y, 0.5F * (points(2).X + points(1).X) - middleoffset * pp.x, 0.5F * (points(2).Y + points(1).Y) - middleoffset * pp.y)
        gr.DrawLine(Pen, 0.5F * (points(0).X + points(3).X) + middleoffset * pp.x, 0.5F * (points(0).Y + points(3).Y) + middleoffset * pp.y, 0.5F * (points(2).X + points(1).X) + middleoffset * pp.x, 0.5F * (points(2).Y + points(1).Y) + middleoffset * pp.y)

        'Adds the shape associated to the opening's finishment

        If Finishment IsNot Nothing Then
            Select Case Finishment.Finishment
                Case OpeningFinishment.FinishmentEnum.Architrave
                    ' The architrave outline reaches past p0 by ammorsl and past p1 by ammorsr
                    ' along diff, and 5 (sporgenza) beyond each face. Example: with faces at
                    ' -30/+30 it spans -35 to +35 across the band.
                    Dim ammorsl As Single = UtilBase.Max(Finishment.ArchitraveAmmorsLeft, 5)
                    Dim ammorsr As Single = UtilBase.Max(Finishment.ArchitraveAmmorsRight, 5)
                    Dim sporgenza As Single = 5
                    Dim pointsArchitrave(3) As PointF
                    pointsArchitrave(0) = New PointF(p0v.x + (osAP - sign * sporgenza) * pp.x + diff.x * -ammorsl, p0v.y + (osAP - sign * sporgenza) * pp.y + diff.y * -ammorsl)
                    pointsArchitrave(1) = New PointF(p0v.x + (osBP + sign * sporgenza) * pp.x + diff.x * -ammorsl, p0v.y + (osBP + sign * sporgenza) * pp.y + diff.y * -ammorsl)
                    pointsArchitrave(2) = New PointF(p1v.x + (osBP + sign * sporgenza) * pp.x + diff.x * ammorsr, p1v.y + (osBP + sign * sporgenza) * pp.y + diff.y * ammorsr)
                    pointsArchitrave(3) = New PointF(p1v.x + (osAP - sign * sporgenza) * pp.x + diff.x * ammorsr, p1v.y + (osAP - sign * sporgenza) * pp.y + diff.y * ammorsr)
                    Adopt(pl.PlanLineArchitravePen, pl.PlanLineArchitravePenRW)
                    gr.DrawPolygon(Pen, pointsArchitrave)
                Case OpeningFinishment.FinishmentEnum.Surrounding
                    ' Two filled squares, one centred on each end, each reaching 10 along diff
                    ' either way and spanning the band's thickness. They get dark gray only in the
                    ' plain state, which also overrides the white used for locked openings.
                    Dim surroundingsize As Single = 20
                    If Not (Selected Or Highlighted Or ErrorState Or PlanLine Is Nothing) Then
                        Adopt(Brushes.DarkGray)
                    End If
                    Dim PointsSurrounding(3) As PointF
                    PointsSurrounding(0) = New PointF(p0v.x + osAP * pp.x + diff.x * (-surroundingsize * 0.5) - absz * pp.x, p0v.y + osAP * pp.y + diff.y * (-surroundingsize * 0.5) - absz * pp.y)
                    PointsSurrounding(1) = New PointF(p0v.x + osAP * pp.x + diff.x * (surroundingsize * 0.5) - absz * pp.x, p0v.y + osAP * pp.y + diff.y * (surroundingsize * 0.5) - absz * pp.y)
                    PointsSurrounding(2) = New PointF(p0v.x + osBP * pp.x + diff.x * (surroundingsize * 0.5) + absz * pp.x, p0v.y + osBP * pp.y + diff.y * (surroundingsize * 0.5) + absz * pp.y)
                    PointsSurrounding(3) = New PointF(p0v.x + osBP * pp.x + diff.x * (-surroundingsize * 0.5) + absz * pp.x, p0v.y + osBP * pp.y + diff.y * (-surroundingsize * 0.5) + absz * pp.y)
                    gr.FillPolygon(Brush, PointsSurrounding)
                    gr.DrawPolygon(Pen, PointsSurrounding)
                    'second border
                    PointsSurrounding(0) = New PointF(p1v.x + osAP * pp.x + diff.x * (-surroundingsize * 0.5) - absz * pp.x, p1v.y + osAP * pp.y + diff.y * (-surroundingsize * 0.5) - absz * pp.y)
                    PointsSurrounding(1) = New PointF(p1v.x + osAP * pp.x + diff.x * (surroundingsize * 0.5) - absz * pp.x, p1v.y + osAP * pp.y + diff.y * (surroundingsize * 0.5) - absz * pp.y)
                    PointsSurrounding(2) = New PointF(p1v.x + osBP * pp.x + diff.x * (surroundingsize * 0.5) + absz * pp.x, p1v.y + osBP * pp.y + diff.y * (surroundingsize * 0.5) + absz * pp.y)
                    PointsSurrounding(3) = New PointF(p1v.x + osBP * pp.x + diff.x * (-surroundingsize * 0.5) + absz * pp.x, p1v.y + osBP * pp.y + diff.y * (-surroundingsize * 0.5) + absz * pp.y)
                    gr.FillPolygon(Brush, PointsSurrounding)
                    gr.DrawPolygon(Pen, PointsSurrounding)
                Case OpeningFinishment.FinishmentEnum.ArchOnTop
                    'Two parametric equations required to draw a circle
                    Dim len As Single = New Vector2F(p1v, p0v).Abs()
                    Dim pl1, pl2 As PointF
                    Dim dy As Single

                    Dim xmiddle As Single = 0.5F * (p0v.x + p1v.x)
                    Dim ymiddle As Single = 0.5F * (p0v.y + p1v.y)
                    Dim i As Single = -0.5
                    Do
                        dy = 0.5F * len * Math.Sin(i * Math.PI)
                        pl1 = New PointF(xmiddle + osAP * pp.x + diff.x * dy, ymiddle + osAP * pp.y + diff.y * dy)
                        pl2 = New PointF(xmiddle + osBP * pp.x + diff.x * dy, ymiddle + osBP * pp.y + diff.y * dy)
                        gr.DrawLine(Pen, pl1, pl2)
                        i = i + (1 / 11)
                    Loop Until i > 0.5
            End Select
        End If

        ' The preview is painted last so it lies on top of the opening.
        If Preview IsNot Nothing Then Preview.Draw(gr)

    End Sub

    Public Overrides Sub Offset(ByVal dx As Single, ByVal dy As Single)
        ' After the base move, the opening re-attaches to the line that contains both endpoints
        ' and snaps onto it. If no line contains them, PlanLine becomes Nothing and the opening
        ' draws as an error.
        MyBase.Offset(dx, dy)

        PlanLine = CType(Parent, TDBPlan).Lines.FindContainsPoints(p0.Point, p1.Point)
        If PlanLine IsNot Nothing Then
            p0.Assign(PlanLine.pointProjectPoint(p0.Point))
            p1.Assign(PlanLine.pointProjectPoint(p1.Point))
        End If

    End Sub

    ''' <summary>
    ''' Distance from the plan line's start point to p0; 0 when the opening has no line.
    ''' </summary>
    Public Function GetDistance() As Single
        If PlanLine Is Nothing Then
            Return 0
        End If
        Return UtilBase.DistanceBetween(p0.Point, PlanLine.p0.Point)
    End Function

    ''' <summary>
    ''' Width of the opening, measured between its two endpoints.
    ''' </summary>
    Public Function GetB() As Single
        Return UtilBase.DistanceBetween(p0.Point, p1.Point)
    End Function

    Public Function GetH() As Single
        Return H
    End Function

    Public Function GetElevation() As Single

        Return Elevation
    End Function

    ''' <summary>
    ''' A door is any opening at elevation exactly 0. Setting True puts the elevation at 0, while
    ''' setting False leaves the elevation unchanged.
    ''' </summary>
    Public Property Door() As Boolean
        Get
            'return true if the elevation is 0
            Return Elevation = 0
        End Get
        Set(ByVal value As Boolean)
            If value Then Elevation = 0
        End Set
    End Property
    ''' <summary>
    ''' The preview is created on first use, repositioned from distance and width, and the form is
    ''' refreshed so it shows.
    ''' </summary>
    Public Sub SetPreview(ByVal distance As Single, ByVal width As Single)
        If Preview Is Nothing Then Preview = New TDBPlanOpeningPreview(Me)
        Me.Preview.Sett(distance, width)
        Me.Parent.RefreshForm()
    End Sub
    ''' <summary>
    ''' Copies the preview's endpoints as they are, with no new projection onto the plan line; does
    ''' nothing if no preview exists.
    ''' </summary>
    Public Sub SetFromPreview()
        If Preview IsNot Nothing Then
            p0.Assign(Preview.p0)
            p1.Assign(Preview.p1)
        End If
    End Sub

    Public Overloads Property Elevation() As Single
        Get
            Return Elevation_
        End Get
        Set(ByVal value As Single)
            Elevation_ = value
        End Set
    End Property

    ''' <summary>
    ''' Index 0 gives the kind label, then "width x height cm", plus "@ elevation cm" for non-doors.
    ''' Index 1 gives the finishment text unless it is None, and any other index gives "".
    ''' </summary>
    Public Function GetInfoString(ByVal i As Integer)
        Dim s As String = ""
        Select Case i
            Case 0

                If Door Then
                    s = lang3dm.Language.GetFromDictionary("TDBPlanOpening", "TDBPlanOpening_Msg001")
                Else
                    s = lang3dm.Language.GetFromDictionary("TDBPlanOpening", "TDBPlanOpening_Msg002")
                End If
                s = s & UtilBase.FormatStd(Me.GetB()) & " x " & UtilBase.FormatStd(Me.GetH()) & " cm "
                If Not Door Then s = s & "@ " & UtilBase.FormatStd(Me.Elevation) & " cm"

            Case 1
                'Finishment
                If Finishment IsNot Nothing AndAlso Finishment.Finishment <> OpeningFinishment.FinishmentEnum.None Then s = Finishment.ToString()

        End Select
        Return s
    End Function

    Public Function HasArchitrave() As Boolean
        If Finishment Is Nothing Then Return False
        Return Finishment.IsArchitrave()
    End Function

    Public Function HasSurrounding() As Boolean
        If Finishment Is Nothing Then Return False
        Return Finishment.IsSurrounding()
    End Function

    Public Function HasArchOnTop() As Boolean
        If Finishment Is Nothing Then Return False
        Return Finishment.IsArchOnTop()
    End Function

    ''' <summary>
    ''' Checks in a fixed order: no finishment object first, then architrave, surrounding and arch
    ''' on top; anything else returns the last message.
    ''' </summary>
    Public Function GetFinishmentText() As String
        If Finishment Is Nothing Then Return lang3dm.Language.GetFromDictionary("TDBPlanOpening", "TDBPlanOpening_Msg003")
        If HasArchitrave() Then Return lang3dm.Language.GetFromDictionary("TDBPlanOpening", "TDBPlanOpening_Msg004")
        If HasSurrounding() Then Return lang3dm.Language.GetFromDictionary("TDBPlanOpening", "TDBPlanOpening_Msg005")
        If HasArchOnTop() Then Return lang3dm.Language.GetFromDictionary("TDBPlanOpening", "TDBPlanOpening_Msg006")
        Return lang3dm.Language.GetFromDictionary("TDBPlanOpening", "TDBPlanOpening_Msg007")
    End Function

    ''' <summary>
    ''' This and the next three menu-text getters each pick one of four messages, depending on which
    ''' finishment is currently set (architrave, surrounding, arch on top, or none).
    ''' </summary>
    Public Function GetArchitraveMenuText() As String
        If HasArchitrave() Then
            Return lang3dm.Language.GetFromDictionary("TDBPlanOpening", "TDBPlanOpening_Msg008")
        ElseIf HasSurrounding() Then
            Return lang3dm.Language.GetFromDictionary("TDBPlanOpening", "TDBPlanOpening_Msg009")
        ElseIf HasArchOnTop() Then
            Return lang3dm.Language.GetFromDictionary("TDBPlanOpening", "TDBPlanOpening_Msg010")
        Else
            Return lang3dm.Language.GetFromDictionary("TDBPlanOpening", "TDBPlanOpening_Msg011")
        End If
    End Function

    Public Function GetSurroundingMenuText() As String
        If HasArchitrave() Then
            Return lang3dm.Language.GetFromDictionary("TDBPlanOpening", "TDBPlanOpening_Msg012")
        ElseIf HasSurrounding() Then
            Return lang3dm.Language.GetFromDictionary("TDBPlanOpening", "TDBPlanOpening_Msg013")
        ElseIf HasArchOnTop() Then
            Return lang3dm.Language.GetFromDictionary("TDBPlanOpening", "TDBPlanOpening_Msg014")
        Else
            Return lang3dm.Language.GetFromDictionary("TDBPlanOpening", "TDBPlanOpening_Msg015")
        End If
    End Function

    Public Function GetArchOnTopMenuText() As String
        If HasArchitrave() Then
            Return lang3dm.Language.GetFromDictionary("TDBPlanOpening", "TDBPlanOpening_Msg016")
        ElseIf HasSurrounding() Then
            Return lang3dm.Language.GetFromDictionary("TDBPlanOpening", "TDBPlanOpening_Msg017")
        ElseIf HasArchOnTop() Then
            Return lang3dm.Language.GetFromDictionary("TDBPlanOpening", "TDBPlanOpening_Msg018")
        Else
            Return lang3dm.Language.GetFromDictionary("TDBPlanOpening", "TDBPlanOpening_Msg019")
        End If
    End Function

    Public Function GetRemoveMenuText() As String
        If HasArchitrave() Then
            Return lang3dm.Language.GetFromDictionary("TDBPlanOpening", "TDBPlanOpening_Msg020")
        ElseIf HasSurrounding() Then
            Return lang3dm.Language.GetFromDictionary("TDBPlanOpening", "TDBPlanOpening_Msg021")
        ElseIf HasArchOnTop() Then
            Return lang3dm.Language.GetFromDictionary("TDBPlanOpening", "TDBPlanOpening_Msg022")
        Else
            Return lang3dm.Language.GetFromDictionary("TDBPlanOpening", "TDBPlanOpening_Msg023")
        End If
    End Function

    ''' <summary>
    ''' Must run before ReplaceOpening. A locked opening snapshots its LockedTo opening instead, and
    ''' without a plan line only the line snapshot is cleared while the endpoint snapshot is left as
    ''' it was.
    ''' </summary>
    Public Sub PrepareForReplacing()

        If LockedTo IsNot Nothing Then
            LockedTo.PrepareForReplacing()
            Return
        End If

        If Me.PlanLine Is Nothing Then
            Me.LineP0original = Nothing
            Me.LineP1original = Nothing
            Return
        End If
        Me.LineP0original = New Vector2F(Me.PlanLine.p0.Point)
        Me.LineP1original = New Vector2F(Me.PlanLine.p1.Point)
        p0original = New Vector2F(p0.Point)
        p1original = New Vector2F(p1.Point)
    End Sub

    ''' <summary>
    ''' Defaults to the current plan line and does nothing if there is none. Work is handed to
    ''' LockedTo when it is set, and a line shorter than sqrt(10) (about 3.16) only marks the
    ''' opening as an error.
    ''' </summary>
    Public Sub ReplaceOpening(Optional ByVal xPlanLine As TDBPlanLine = Nothing)

        If xPlanLine Is Nothing Then
            xPlanLine = Me.PlanLine
        End If


        If xPlanLine Is Nothing Then Return

        If LockedTo IsNot Nothing Then
            LockedTo.ReplaceOpening(xPlanLine)
            Return
        End If

        If UtilBase.SquaredDistanceBetween(xPlanLine.p0.Point, xPlanLine.p1.Point) < 10 Then
            Me.ErrorState = True
            Return
        End If


        'Assume that the planline is vertical or horizontal
        Dim diff As Vector2F = New Vector2F(Me.LineP1original, Me.LineP0original)  'vector positioning to PlanLine's origin
        diff.Normalize()
        Dim dirTarget As Vector2F = xPlanLine.GetVersor()

        'Distances positive when the opening stays on the same side of the line planline0
        Dim d0 As Single = New Vector2F(Me.p0original, Me.LineP0original).ScalarProduct(diff)
        Dim d1 As Single = New Vector2F(Me.p1original, Me.LineP0original).ScalarProduct(diff)
        'Position of the point being shifted from PlanLine0

        Me.p0.Assign(xPlanLine.p0)
        Me.p0.Sum(dirTarget.MultipliedBy(d0))
        Me.p1.Assign(xPlanLine.p0)
        Me.p1.Sum(dirTarget.MultipliedBy(d1))
        Me.ErrorState = False

        ' An endpoint farther than tolerance 1 from the new line, for example because the line is
        ' shorter than d1, marks the opening as an error.
        If Not p0.IsOn(xPlanLine, 1) OrElse Not p1.IsOn(xPlanLine, 1) Then
            Me.ErrorState = True
        End If
    End Sub

    ''' <summary>
    ''' The getter always returns ""; the setter only stores the value in Name_.
    ''' </summary>
    Public Overrides Property Name() As String
        Get
            Return ""
        End Get
        Set(ByVal value As String)
            Name_ = value
        End Set
    End Property

End Class

Public Class TDBPlanOpeningCollection
    Inherits TDBObjectLineCollection

    Public Sub Add(ByVal TDBPlanOpening As TDBPlanOpening)
        List.Add(TDBPlanOpening)
    End Sub

    Default Public Property TDBPlanOpeningCollection(ByVal index As Integer) As TDBPlanOpening
        Get
            Return List(index)
        End Get
        Set(ByVal Value As TDBPlanOpening)
            List(index) = Value
        End Set
    End Property

    ''' <summary>
    ''' Compares by reference and returns the first match, or Nothing if no opening uses that line.
    ''' </summary>
    Public Function FindPlanLine(ByVal pl As TDBPlanLine) As TDBPlanOpening
        'find the first planline

        For Each po As TDBPlanOpening In List
            If po.PlanLine Is pl Then Return po
        Next
        Return Nothing

    End Function

End Class

Public Class TDBPlanOpeningPreview
    Public p0, p1 As Vector2F
    Public parent As TDBPlanOpening
    ''' <summary>
    ''' Semi-transparent red (alpha 100) used for the preview body.
    ''' </summary>
    Public brush As Object

    Public Sub New(ByVal parent_ As TDBPlanOpening)
        Me.parent = parent_
        Me.p0 = New Vector2F(parent.p0.Point)
        Me.p1 = New Vector2F(parent.p1.Point)
        Me.brush = New SolidBrush(Color.FromArgb(100, Color.Red))
    End Sub

    ''' <summary>
    ''' Does nothing without a plan line. Both ends are measured from the line's start point along
    ''' its unit direction.
    ''' </summary>
    Public Sub Sett(ByVal dist As Single, ByVal wid As Single)
        If Me.parent.PlanLine Is Nothing Then Return
        Dim dir As New Vector2F(Me.parent.PlanLine.p1.Point, Me.parent.PlanLine.p0.Point) 'keeping opening on the same side

        dir.Normalize()

        Dim dir0 As New Vector2F(dir)
        Dim dir1 As New Vector2F(dir)

        dir0.MultiplyBy(dist)
        ' sign follows the parent's orientation relative to the line. Example: line (0,0)-(200,0),
        ' dist=50, wid=80: a parent running the same way gives (50,0)-(130,0), one running against
        ' it gives (50,0)-(-30,0), and a perpendicular parent gives p1=p0.
        Dim sign As Single = Math.Sign(
            New Vector2F(Me.parent.p1.Point, Me.parent.p0.Point).ScalarProduct(dir))

        dir1.MultiplyBy(dist + sign * wid)


        'to avoid rounding errors
        Me.p0.Assign(Me.parent.PlanLine.p0.Point)
        Me.p0.Sum(dir0)
        Me.p1.Assign(Me.parent.PlanLine.p0.Point)
        Me.p1.Sum(dir1)

    End Sub

    Public Sub Draw(ByVal gr As Graphics)
        'Same as dl but without the walls and new->messy stuff

        Dim pl As TDBPlan = CType(Me.parent.Parent, TDBPlan)

        'PlanLine definitions and offsets

        Dim osA, osB As Single
        If Me.parent.PlanLine IsNot Nothing Then
            osA = Me.parent.PlanLine.OffsetA
            osB = Me.parent.PlanLine.OffsetB
        Else
            osA = 30
            osB = -30
        End If

        Dim diff As New Vector2F(Me.p1, Me.p0)
        ' A zero-length preview is skipped, which also keeps GetPerp from dividing by zero.
        If diff.Abs() = 0 Then Return
        diff.Normalize()
        ' diff is scaled to length 10, the length of the solid red strip drawn at the p0 end.
        diff.MultiplyBy(10)
        Dim sign As Single = 1
        If Me.parent.PlanLine IsNot Nothing Then sign = Math.Sign(diff.ScalarProduct(New Vector2F(Me.parent.PlanLine.p1.Point, Me.parent.PlanLine.p0.Point)))


        'The Planline (recalculated if line against wall)
        Dim pp As Vector2F = Me.GetPerp()

        Dim osAP As Single = -osA * sign
        Dim osBP As Single = -osB * sign
        Dim points(3) As PointF
        points(0) = New PointF(Me.p0.x + osAP * pp.x, Me.p0.y + osAP * pp.y)
        points(1) = New PointF(Me.p1.x + osAP * pp.x, Me.p1.y + osAP * pp.y)
        points(2) = New PointF(Me.p1.x + osBP * pp.x, Me.p1.y + osBP * pp.y)
        points(3) = New PointF(Me.p0.x + osBP * pp.x, Me.p0.y + osBP * pp.y)
        ' Side effect: the parent's current brush becomes the preview brush.
        Me.parent.Adopt(CType(Me.brush, Brush))

        gr.FillPolygon(CType(Me.brush, Brush), points)


        ' Moving corners 1 and 2 to 10 along from p0 turns the polygon into a short strip that
        ' marks the preview's starting end.
        points(1) = New PointF(Me.p0.x + osAP * pp.x + diff.x, Me.p0.y + osAP * pp.y + diff.y)
        points(2) = New PointF(Me.p0.x + osBP * pp.x + diff.x, Me.p0.y + osBP * pp.y + diff.y)
        gr.FillPolygon(Brushes.Red, points)


    End Sub

    Private Function GetPerp() As Vector2F
        'Calculates the normal of dir and returns it as a versor
        Dim dir As New Vector2F(p1.x - p0.x, p1.y - p0.y, 0, False)
        ' Normalises p1-p0 by its length before taking the perpendicular; the length must not be
        ' zero.
        Dim mod_ As Single = Math.Sqrt((Math.Pow(dir.x, 2) + Math.Pow(dir.y, 2)))
        dir.x /= mod_
        dir.y /= mod_
        Dim retval As New Vector2F
        retval.SetPerp(dir)
        Return retval
    End Function

End Class
