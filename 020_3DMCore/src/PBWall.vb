''' <summary>
''' Planbar object
''' pb wall
''' </summary>
''' <remarks></remarks>
Public Class PBWall
    Public Enum AdmittanceTestToleranceModeEnum
        WallAdmittance
        LargeCheck
    End Enum

    Public Wall As Surface = Nothing
    ' Nuova versione del muro, inserita durante l'aggiornamento del modello
    Public NewWall As Surface = Nothing

    Public ID As Integer
    Public Origin As TDBPoint
    Public CosA As Single
    Public SinA As Single
    Public DirX As TDBPoint
    Public p0 As TDBPoint
    Public p1 As TDBPoint
    Public Pen As Drawing.Pen
    Public Brush As Drawing.Brush

    Public Sub New(ByVal l As TDBPlanLine)
        CosA = l.CosA
        ' SinA takes its sign from the y order of the ends. CosA 0.6 gives SinA 0.8, or −0.8 when
        ' p0.y > p1.y.
        SinA = Math.Sqrt(1 - CosA ^ 2)
        If l.p0.y > l.p1.y Then SinA *= -1
        DirX = New TDBPoint(l.p1, l.p0)
        DirX.Normalize()
        Origin = New TDBPoint(l.p0)

        p0 = New TDBPoint(l.p0)
        p1 = New TDBPoint(l.p1)

        Pen = New Drawing.Pen(Drawing.Color.Red)

        ' IsUsed finds this wall through this back-link, as it does for lines added by AddLine.
        l.PBWall = Me

        Brush = New Drawing.SolidBrush(GetColorFromId())
    End Sub

    Public Sub New(ByVal w As Surface)
        Wall = w

        DirX = New TDBPoint(Wall.GetReferenceSystem.DirX.x, Wall.GetReferenceSystem.DirX.y, 0)
        Origin = New TDBPoint(Wall.GetReferenceSystem.Origin.x, Wall.GetReferenceSystem.Origin.y, 0)

        CosA = DirX.x
        SinA = DirX.y

        w.PBWall = Me

        p0 = New TDBPoint(Origin)
        ' The extent starts as Origin to Origin + DirX, and AddLine widens it.
        p1 = New TDBPoint(p0)
        p1.Sum(DirX)

        Pen = New Drawing.Pen(Drawing.Color.Red)

        Brush = New Drawing.SolidBrush(GetColorFromId())
    End Sub

    Private Function GetColorFromId() As Drawing.Color
        Dim c As Drawing.Color
        ' IDs cycle through six colours: 1 red, 2 blue, 3 green, 4 yellow, 5 magenta, 6 brown, 7
        ' red again. ID 0, which no code changes, gets brown as 6 does.
        Select Case (ID + 5) Mod 6
            Case 0
                c = Drawing.Color.Red
            Case 1
                c = Drawing.Color.Blue
            Case 2
                c = Drawing.Color.Green
            Case 3
                c = Drawing.Color.Yellow
            Case 4
                c = Drawing.Color.Magenta
            Case 5
                c = Drawing.Color.Brown
        End Select
        Return c
    End Function

    Public Sub AddLine(ByVal l As TDBPlanLine)
        ' Rende lo yz di p coerente con il sistema di coordinate del muro
        Dim d0 As New TDBPoint(l.p0, Origin)
        Dim ds0 As Single = d0.ScalarProduct(DirX)
        Dim d1 As New TDBPoint(l.p1, Origin)
        Dim ds1 As Single = d1.ScalarProduct(DirX)


        Dim xp0 As New TDBPoint(p0, Origin)
        Dim xsp0 As Single = xp0.ScalarProduct(DirX)
        Dim xp1 As New TDBPoint(p1, Origin)
        Dim xsp1 As Single = xp1.ScalarProduct(DirX)

        ' Ricalcola punto sommità
        If ds0 < xsp0 Then xsp0 = ds0
        If ds1 > xsp1 Then xsp1 = ds1

        ' Both ends are rebuilt on the axis, so any sideways offset of the earlier points is
        ' dropped.
        p0.Assign(DirX)
        p0.MultiplyBy(xsp0)
        p0.Sum(Origin)
        p1.Assign(DirX)
        p1.MultiplyBy(xsp1)
        p1.Sum(Origin)

        l.PBWall = Me
    End Sub

    Public Function Project(ByVal p As TDBPoint) As TDBPoint
        Dim r As New TDBPoint
        Dim d As New TDBPoint(p, Origin)
        Dim s As Single = d.ScalarProduct(DirX)

        ' This is the foot of the perpendicular only when DirX has unit length.
        r.Assign(DirX)
        r.MultiplyBy(s)
        r.Sum(Origin)

        Return r
    End Function

    Public Function GetDescription() As String
        Dim s As String
        If Wall Is Nothing Then
            s = "PBWall=" & Trim(Str(ID))
        Else
            s = "PBWall=" & Trim(Str(ID)) & lang3dm.Language.GetFromDictionary("PBWall", "PBWall_Msg001") & Wall.ElementIdString
        End If
        Return s
    End Function

    ''' <summary>
    ''' Distanza di p dalla linea
    ''' </summary>
    ''' <param name="p"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Distance(ByVal p As TDBPoint) As Single
        ' Perpendicular distance from the line through Origin. It is exact only when CosA² + SinA²
        ' = 1.
        Return Math.Abs(CosA * (p.y - Origin.y) - SinA * (p.x - Origin.x))
    End Function

    ''' <summary>
    ''' Verifica che le estremità del muro siano abbastanza vicine a l
    ''' </summary>
    ''' <param name="l"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AdmittanceTest(ByVal l As TDBPlanLine, ByVal ToleranceMode As AdmittanceTestToleranceModeEnum) As Boolean
        ' WallAdmittance allows 0.01 rad (about 0.57°) and 0.5 units of offset. LargeCheck allows
        ' 0.1 rad and 20.
        If ToleranceMode = AdmittanceTestToleranceModeEnum.WallAdmittance Then
            Return admittance_test_core(l, 0.01, 0.5)
        Else
            Return admittance_test_core(l, 0.1, 20)
        End If
    End Function

    Private Function admittance_test_core(ByVal l As TDBPlanLine, ByVal tolAngle As Single, ByVal tolPos As Single) As Boolean
        Const Pi As Single = Math.PI
        Dim a As Single
        a = BaseLyr.UtilBase.AngleRad(CosA, SinA, l.p1.x - l.p0.x, l.p1.y - l.p0.y)
        Dim b As Single
        b = BaseLyr.UtilBase.AngleRad(CosA, SinA, -(l.p1.x - l.p0.x), -(l.p1.y - l.p0.y))
        ' a is the angle of the line against the wall direction and b that of the reversed line,
        ' so a line drawn either way can pass. The ±2π terms let an angle near a full turn count
        ' as near zero.
        If BaseLyr.UtilBase.Min(Math.Abs(b), Math.Abs(b + 2 * Pi), Math.Abs(b - 2 * Pi), _
                        Math.Abs(a), Math.Abs(a + 2 * Pi), Math.Abs(a - 2 * Pi)) > tolAngle Then
            Return False
        End If

        ' Approssimazione mm
        If Me.Distance(l.p0) < tolPos Then
            Return True
        End If

        If Me.Distance(l.p1) < tolPos Then
            Return True
        End If

        Return False
    End Function

    ''' <summary>
    ''' Verifica che p sia abbastanza vicino alla linea
    ''' </summary>
    ''' <param name="p"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AdmittanceTest(ByVal p As TDBPoint, ByVal ToleranceMode As AdmittanceTestToleranceModeEnum) As Boolean
        ' The point tolerance here is 0.1, tighter than the 0.5 used for lines.
        If ToleranceMode = AdmittanceTestToleranceModeEnum.WallAdmittance Then
            Return admittance_test_core(p, 0.1)
        Else
            Return admittance_test_core(p, 20)
        End If
    End Function

    Private Function admittance_test_core(ByVal p As TDBPoint, ByVal tolPos As Single) As Boolean
        If Me.Distance(p) < tolPos Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Disegna il muro sul piano passato
    ''' </summary>
    ''' <param name="gr"></param>
    ''' <remarks></remarks>
    Public Sub Draw(ByVal gr As System.Drawing.Graphics)
        gr.DrawLine(Pen, CSng(p0.x), CSng(p0.y), CSng(p1.x), CSng(p1.y))
    End Sub

    ''' <summary>
    ''' True se esiste almeno una linea sul piano p che è associata a questo PBWall
    ''' </summary>
    ''' <param name="p"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function IsUsed(ByVal p As TDBPlan) As Boolean
        For Each l As TDBPlanLine In p.Lines
            If l.PBWall Is Me Then Return True
        Next
        Return False
    End Function

    Public Sub ComputeModelPlane()
        Dim mK As Single = 0 ' m del modello
        Dim qK As Single = 0 ' q del modello
        Dim Dir As New TDBPoint(p1, p0)
        Dim r As Single = qK / mK
    End Sub
End Class
Public Class PBWallCollection
    Inherits CollectionBase
    Public Sub New()
    End Sub
    Public Sub Add(ByVal PBWall As PBWall)
        List.Add(PBWall)
    End Sub
    ''' <summary>
    ''' Esegue l'add del muro solo se non è presente
    ''' </summary>
    ''' <param name="PBWall"></param>
    ''' <remarks></remarks>
    Public Sub AddIfNotPresent(ByVal PBWall As PBWall)
        ' Matches by reference, not by value.
        For Each w As PBWall In List
            If w Is PBWall Then Return
        Next
        List.Add(PBWall)
    End Sub

    Default Public Property PBWallCollection(ByVal index As Integer) As PBWall
        Get
            Return DirectCast(List(index), PBWall)
        End Get
        Set(ByVal Value As PBWall)
            List(index) = Value
        End Set
    End Property
End Class
