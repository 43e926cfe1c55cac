' Computes a 2D axis-aligned bounding box by widening a min/max range per axis as points are
' added. Each axis has its own validity flag: the first inclusion on an axis sets both its min and
' max to that value, and later inclusions only widen them. The constructors and Reset clear the
' flags, so any starting bounds are replaced by the first real point. Every domain-object overload
' turns its object into one or more coordinate pairs and passes them to Include(x, y). The
' guide-line overload is the exception: it touches a single axis directly.
Imports BaseLyr

Public Class Extension2D
    Public XMin As Single
    Public YMin As Single
    Public XMax As Single
    Public YMax As Single
    Public XValid As Boolean
    Public YValid As Boolean
    ''' <summary>
    ''' The given bounds are placeholders only, because the flags stay False. The first Include on
    ''' each axis overwrites them, so they matter only if read before that or widened through
    ''' IncludeX/IncludeY.
    ''' </summary>
    Public Sub New(ByVal unvalidX0 As Single, ByVal unvalidY0 As Single, ByVal unvalidX1 As Single, ByVal unvalidY1 As Single)
        Me.Reset()
        XMin = unvalidX0
        XMax = unvalidX1
        YMin = unvalidY0
        YMax = unvalidY1
    End Sub
    ''' <summary>
    ''' Until something is included, the box is -1..1 on both axes, so XExtent and YExtent return 2.
    ''' </summary>
    Public Sub New()
        Me.Reset()
        XMin = -1
        XMax = 1
        YMin = -1
        YMax = 1
    End Sub
    ''' <summary>
    ''' Only the flags are cleared and the old numbers stay in place. The next Include on each axis
    ''' replaces them instead of widening them.
    ''' </summary>
    Public Sub Reset()
        XValid = False
        YValid = False
    End Sub
    ''' <summary>
    ''' For example, on a fresh instance Include(3,5) gives X 3..3 and Y 5..5. A later Include(1,7)
    ''' gives X 1..3 and Y 5..7. The axes are handled independently, so one can be valid while the
    ''' other is not.
    ''' </summary>
    Public Sub Include(ByVal x As Single, ByVal y As Single)
        If XValid Then
            If x < XMin Then
                XMin = x
            End If
            If x > XMax Then
                XMax = x
            End If
        Else
            XMin = x
            XMax = x
            XValid = True
        End If
        If YValid Then
            If y < YMin Then
                YMin = y
            End If
            If y > YMax Then
                YMax = y
            End If
        Else
            YMin = y
            YMax = y
            YValid = True
        End If

    End Sub
    Public Sub Include(ByVal point As Vector2F)
        Include(point.x, point.y)
    End Sub
    ''' <summary>
    ''' Widens against the current XMin/XMax without checking or setting XValid. On a default
    ''' instance IncludeX(0.5) leaves -1..1, and a later Include(x,y) still overwrites the X range.
    ''' </summary>
    Public Sub IncludeX(ByVal x As Single)
        If XMin > x Then XMin = x
        If XMax < x Then XMax = x
    End Sub
    Public Sub IncludeY(ByVal y As Single)
        If YMin > y Then YMin = y
        If YMax < y Then YMax = y
    End Sub

    ''' <summary>
    ''' Include a rebar to the extension
    ''' </summary>
    ''' <param name="s">Rebar</param>
    ''' <remarks></remarks>
    Public Sub Include(ByVal s As SBRebar)
        ' The rebar is treated as a square of side phi centred on (x,y). With x=10 and phi=2, X
        ' spans 9..11.
        Include(s.x - (s.phi / 2), s.y - (s.phi / 2))
        Include(s.x + (s.phi / 2), s.y + (s.phi / 2))
    End Sub
    Public Sub Include(ByVal r As SBRegion)
        For Each p As Vector2F In r.Points
            Include(p.x, p.y)
        Next
    End Sub
    Public Sub Include(ByVal r As TDBObjectRegion)
        For Each p As TDBPoint In r.Points
            Include(p.x, p.y)
        Next
    End Sub

    ''' <summary>
    ''' The abscissa range is used as X and the Z range as Y, and all four corners of that rectangle
    ''' are added.
    ''' </summary>
    Public Sub Include(ByVal sh As TDBShadedRegion)
        Include(sh.AbscissaMin, sh.Zmin)
        Include(sh.AbscissaMin, sh.Zmax)
        Include(sh.AbscissaMax, sh.Zmin)
        Include(sh.AbscissaMax, sh.Zmax)

    End Sub

    ''' <summary>
    ''' Include a TDBPlanLine to the extension
    ''' </summary>
    ''' <param name="pl">TDBPlanLine</param>
    ''' <param name="NoOffsets">True: exclude eccentricities</param>
    ''' <remarks></remarks>
    Public Sub Include(pl As TDBPlanLine, NoOffsets As Boolean)
        Include(pl.p0.Point)
        Include(pl.p1.Point)
        ' Offsets count only when OffsetPoint0a exists. The other three offset points are then
        ' read without their own Nothing check, so they must be present together with it.
        If Not NoOffsets And pl.OffsetPoint0a IsNot Nothing Then
            Include(pl.OffsetPoint0a.Point)
            Include(pl.OffsetPoint0b.Point)
            Include(pl.OffsetPoint1a.Point)
            Include(pl.OffsetPoint1b.Point)

        End If
    End Sub


    Public Sub Include(c As TDBColumn)
        Include(c.InsertionPoint.Point)
        ' The insertion point is always added, while the outline points are optional.
        If c.Points IsNot Nothing Then
            For Each p As TDBPoint In c.Points
                Include(p.Point)
            Next
        End If
    End Sub

    Public Sub Include(ByVal r As TDBObjectLine)
        Include(r.p0.x, r.p0.y)
        Include(r.p1.x, r.p1.y)
    End Sub
    Public Sub Include(ByVal r As TDBReferenceLine, Optional ExcludeUnlimited As Boolean = False)
        Dim x0 As Single = r.p0.x
        Dim x1 As Single = r.p1.x
        Dim y0 As Single = r.p0.y
        Dim y1 As Single = r.p1.y
        ' Any coordinate whose magnitude exceeds 1000 becomes 0 instead of stretching the box. For
        ' example, p0=(-5000,3) is counted as (0,3).
        If ExcludeUnlimited Then
            If Math.Abs(x0) > 1000 Then x0 = 0
            If Math.Abs(x1) > 1000 Then x1 = 0
            If Math.Abs(y0) > 1000 Then y0 = 0
            If Math.Abs(y1) > 1000 Then y1 = 0
        End If
        Include(x0, y0)
        Include(x1, y1)
    End Sub
    Public Sub Include(f As SBFR)
        ' b and h act as half-sizes around (x,y), so the covered width is 2b and the covered
        ' height is 2h.
        Include(f.x - f.b, f.y - f.h)
        Include(f.x + f.b, f.y + f.h)
    End Sub
    Public Sub Include(f As SBFRGroup)
        ' Only the first and last items of the group are used, so the group must hold at least one
        ' item. With one item, it is simply included twice.
        Include(f.FRs.SBFRCollection(0))
        Include(f.FRs.SBFRCollection(f.FRs.Count - 1))
    End Sub
    ''' <summary>
    ''' Include a guide line to the extension
    ''' </summary>
    ''' <param name="g">Guide-line from the GuideLineGrid archive</param>
    ''' <remarks></remarks>
    Public Sub Include(ByVal g As TDBGuideLine)
        ' A non-horizontal guide line affects only X and a horizontal one only Y. Each uses the
        ' same first-sets/later-widens rule as Include(x,y).
        If Not g.Horizontal Then
            If XValid Then
                If g.Position < XMin Then
                    XMin = g.Position
                End If
                If g.Position > XMax Then
                    XMax = g.Position
                End If
            Else
                XMin = g.Position
                XMax = g.Position
                XValid = True
            End If
        Else
            If YValid Then
                If g.Position < YMin Then
                    YMin = g.Position
                End If
                If g.Position > YMax Then
                    YMax = g.Position
                End If
            Else
                YMin = g.Position
                YMax = g.Position
                YValid = True
            End If
        End If
    End Sub
    ''' <summary>
    ''' Meaningful once X has been included; otherwise it reflects the placeholder bounds.
    ''' </summary>
    Public Function XExtent() As Single
        Return XMax - XMin
    End Function

    Public Function YExtent() As Single
        Return YMax - YMin
    End Function


End Class
