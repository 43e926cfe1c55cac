' Groups the stress-checker panels or bodies of one block of a horizontal section cut and reduces
' them to the numbers a masonry check needs. ProcessPanels or ProcessBodies sums forces and
' geometry along the strip. RetrieveTransversalForces sums the kinematic blocks against the cut
' level. DoCheck then hands all these fields to a new OOPStressChecker. DrawBar later reads that
' checker's result to paint a labelled status bar. SectionCutBlockCollection reports check states
' over many blocks, and SectionCutCollection hands out cuts in ascending Level order through its
' mark flags.
Option Explicit On
Imports System.Drawing.Drawing2D
Imports BaseLyr
Imports BaseLyr.BaseMain
Imports BaseLyr.UtilDrawing
Imports BaseLyr.UtilBase
Imports lang3dm.Language
Imports lang3dm
Imports Microsoft.DirectX
Imports Microsoft.DirectX.Direct3D
Imports System.Collections
Imports ThemeManagementUI

Public Class SectionCutBlock

    ''' <summary>
    ''' The constructors set up only one of Panels and Bodies and leave the other Nothing, so
    ''' drawing code tests both; ProcessPanels reads Panels.Count without a test, so it expects a
    ''' panel-built block.
    ''' </summary>
    Public Panels As StressCheckerPanelCollection
    Public Bodies As StressCheckerBodyCollection
    Public SectionCut As SectionCut
    Public Selected As Boolean = False

    ''' <summary>
    ''' Filled by ProcessPanels or ProcessBodies: total force over the strip, its moment about x =
    ''' 0, and the force's resultant position (moment / force).
    ''' </summary>
    Public ProspectUpperForce As Single
    Public ProspectUpperMoment As Single
    Public ProspectUpperForcePosition As Single
    ''' <summary>
    ''' eLong is ProspectUpperForcePosition minus x0Long, the area-weighted centroid of the strip,
    ''' so it is the force's eccentricity along the strip.
    ''' </summary>
    Public eLong As Single
    Public x0Long As Single

    ''' <summary>
    ''' Filled by RetrieveTransversalForces from the kinematic blocks; arms are measured from
    ''' x0Transv, which that method reads but does not set.
    ''' </summary>
    Public SectionUpperForce As Single
    Public SectionUpperMoment As Single
    Public N1, N2 As Single
    Public N1d1, N2d2 As Single
    Public Mv As Single
    Public es1, es2 As Single
    Public ea As Single
    Public ev As Single
    Public x0Transv As Single

    ''' <summary>
    ''' Set by ProcessPanels or ProcessBodies; CheckStripX0 and CheckStripX1 are the smallest and
    ''' largest X of the block's points.
    ''' </summary>
    Public Area As Single
    Public AverageThickness As Single
    Public Length As Single
    Public CheckStripX0, CheckStripX1 As Single
    Public Checker As OOPStressChecker

    Public ID As Integer
    Public MasonryMaterial As MasonryMaterial
    ''' <summary>
    ''' Rectangle of the last bar drawn by DrawBar, in the coordinates of the Graphics passed to it.
    ''' </summary>
    Public BarPosition As RectangleF
    Public Kinematics As Kinematics
    Public ProgressBitmap As Bitmap
    ''' <summary>
    ''' Stays 1.0 unless ProcessPanels takes the value from the first panel's trace; ProcessBodies
    ''' leaves it unchanged.
    ''' </summary>
    Public rho_trace As Single = 1.0F

    Public Sub New(ByVal SectionCut_ As SectionCut,
                   ByVal id_ As Integer)

        ID = id_
        SectionCut = SectionCut_
        Panels = New StressCheckerPanelCollection
        Checker = Nothing
        Kinematics = Nothing
        PrepareProgressBitmap()

    End Sub

    Public Sub New(ByVal SectionCut_ As SectionCut,
                   ByVal id_ As Integer,
                   ByVal p As StressCheckerPanel)

        ID = id_
        PrepareProgressBitmap()

        SectionCut = SectionCut_
        Panels = New StressCheckerPanelCollection
        Checker = Nothing
        Kinematics = Nothing
        Add(p)

    End Sub

    Public Sub New(ByVal SectionCut_ As SectionCut,
                   ByVal id_ As Integer,
                   ByVal b As StressCheckerBody)

        ID = id_
        PrepareProgressBitmap()

        SectionCut = SectionCut_
        Bodies = New StressCheckerBodyCollection
        Checker = Nothing
        Kinematics = Nothing
        Add(b)

    End Sub

    Private Sub PrepareProgressBitmap()
    End Sub

    Public Sub New(ByVal other As SectionCutBlock,
                   ByVal SectionCut_ As SectionCut)

        ' All state, including ID, comes from other; only the SectionCut is taken from the
        ' argument.
        CopyFrom(other, SectionCut_)

    End Sub

    ''' <summary>
    ''' Panels, bodies and the checker are rebuilt through their copy constructors, while
    ''' ProgressBitmap, MasonryMaterial and Kinematics are assigned directly from other. Both
    ''' collections end up non-Nothing, possibly empty, even when other had one of them Nothing.
    ''' Returns Me so the call can be chained.
    ''' </summary>
    Public Function CopyFrom(ByVal other As SectionCutBlock,
                             ByVal SectionCut_ As SectionCut) As SectionCutBlock

        ' panels

        Panels = New StressCheckerPanelCollection

        If Not other.Panels Is Nothing Then

            For Each p As StressCheckerPanel In other.Panels
                Panels.Add(New StressCheckerPanel(p))
            Next p

        End If

        Bodies = New StressCheckerBodyCollection

        If Not other.Bodies Is Nothing Then

            For Each b As StressCheckerBody In other.Bodies
                Bodies.Add(New StressCheckerBody(b))
            Next

        End If

        ' The SectionCut comes from the argument rather than from other, so a copy can belong to a
        ' different cut.
        SectionCut = SectionCut_
        Selected = other.Selected

        ProspectUpperForce = other.ProspectUpperForce
        ProspectUpperMoment = other.ProspectUpperMoment
        ProspectUpperForcePosition = other.ProspectUpperForcePosition
        eLong = other.eLong
        x0Long = other.x0Long

        Area = other.Area
        AverageThickness = other.AverageThickness
        Length = other.Length
        SectionUpperForce = other.SectionUpperForce
        SectionUpperMoment = other.SectionUpperMoment

        N1 = other.N1
        N2 = other.N2
        N1d1 = other.N1d1
        N2d2 = other.N2d2
        Mv = other.Mv
        es1 = other.es1
        es2 = other.es2
        ea = other.ea
        ev = other.ev
        x0Transv = other.x0Transv
        rho_trace = other.rho_trace

        ProgressBitmap = other.ProgressBitmap

        CheckStripX0 = other.CheckStripX0
        CheckStripX1 = other.CheckStripX1


        If Not other.Checker Is Nothing Then
            Checker = New OOPStressChecker(other.Checker)
        Else
            Checker = Nothing
        End If

        MasonryMaterial = other.MasonryMaterial
        Kinematics = other.Kinematics
        ID = other.ID

        ' barra
        BarPosition = other.BarPosition

        Return Me

    End Function

    Public Sub Add(ByVal p As StressCheckerPanel)
        Panels.Add(p)
    End Sub

    Public Sub Add(ByVal b As StressCheckerBody)
        Bodies.Add(b)
    End Sub

    ''' <summary>
    ''' A selected block fills SteelBlue with a 2-wide black pen that the Using block disposes;
    ''' otherwise LightBlue with the stock Pens.Black, which is not disposed.
    ''' </summary>
    Public Sub Draw(ByVal gr As Graphics)
        '         Draw by panels
        If Not Panels Is Nothing Then

            If Selected Then

                Using selPen As New Pen(Brushes.Black, 2.0F)
                    For Each p As StressCheckerPanel In Panels
                        p.DrawSectionCut(gr, Brushes.SteelBlue, selPen)
                    Next p
                End Using

            Else

                For Each p As StressCheckerPanel In Panels
                    p.DrawSectionCut(gr, Brushes.LightBlue, Pens.Black)
                Next p

            End If
        End If

        ' Draw by bodies
        If Not Bodies Is Nothing Then
            If Selected Then

                Using selPen As New Pen(Brushes.Black, 2.0F)
                    For Each b As StressCheckerBody In Bodies
                        b.DrawSectionCut(gr, Brushes.SteelBlue, selPen)
                    Next b
                End Using

            Else

                For Each b As StressCheckerBody In Bodies
                    b.DrawSectionCut(gr, Brushes.LightBlue, Pens.Black)
                Next b

            End If

        End If

    End Sub

    ''' <summary>
    ''' Draws a bar one barheight tall (22 / zf, so 11 units when zf = 2) across the block's X
    ''' extent. It has a coloured square at the left, a label with force, eccentricity and x0, and,
    ''' once a check exists, the safety factor with a gauge. It ends by storing BarPosition.
    ''' </summary>
    Public Sub DrawBar(ByVal gr As Graphics, ByVal zf As Single)

        Dim fontsml As System.Drawing.Font = SectionCut.dObj.Adopt(SectionCut.dObj.smallFont, CSng(zf * 1.2))
        Dim font As System.Drawing.Font = SectionCut.dObj.Adopt(SectionCut.dObj.stdFont, zf)
        Dim x0, x1, barwidth As Single
        Dim couberta, bianco As Brush
        Dim barheight As Single = 22 / zf
        Dim y0 As Single = CSng(SectionCut.Level - (barheight * 0.5))
        Dim checkedcol As Pen
        Adopt(checkedcol, SectionCut.dObj.penNotChecked, SectionCut.dObj.penNotCheckedRW, zf)

        Dim init As Boolean = True

        ' Extent from the four WallPoints of each panel; with no panels and no bodies x0 and x1
        ' stay 0.
        If Not Panels Is Nothing Then
            For Each p As StressCheckerPanel In Panels
                If init Then
                    x0 = Min(p.WallPoints(0).X, p.WallPoints(1).X, p.WallPoints(2).X, p.WallPoints(3).X)
                    x1 = Max(p.WallPoints(0).X, p.WallPoints(1).X, p.WallPoints(2).X, p.WallPoints(3).X)
                    init = False
                Else
                    x0 = Min(p.WallPoints(0).X, p.WallPoints(1).X, p.WallPoints(2).X, p.WallPoints(3).X, x0)
                    x1 = Max(p.WallPoints(0).X, p.WallPoints(1).X, p.WallPoints(2).X, p.WallPoints(3).X, x1)
                End If
            Next p
        End If

        ' init is reset here, so when both collections hold items the bodies' extent replaces the
        ' panels' extent instead of widening it.
        init = True
        If Not Bodies Is Nothing Then
            For Each b As StressCheckerBody In Bodies
                If init Then
                    x0 = Min(b.WallPoints(0).X, b.WallPoints(1).X, b.WallPoints(2).X)
                    x1 = Max(b.WallPoints(0).X, b.WallPoints(1).X, b.WallPoints(2).X)
                    init = False
                Else
                    x0 = Min(b.WallPoints(0).X, b.WallPoints(1).X, b.WallPoints(2).X, x0)
                    x1 = Max(b.WallPoints(0).X, b.WallPoints(1).X, b.WallPoints(2).X, x1)


                End If
            Next b
        End If


        ' riempie con un colore in base allo stato di verifica
        Dim isChecked As Boolean = False
        Dim isNotOK As Boolean = False
        Dim ris As Single

        Dim sCheck As String = ""
        Dim sVC As String

        ' A NoForce result shows a dictionary message and sets only isChecked. Any other result
        ' shows the safety factor times 100 followed by "% " and also sets isNotOK, which turns on
        ' the gauge below.
        If Not Checker Is Nothing Then
            If Checker.Result.Result = OOPStressCheckResult.CheckResultEnum.NoForce Then
                sCheck = Language.GetFromDictionary("SectionCutBlock", "SectionCutBlock_Msg001")
                isChecked = True
            Else
                ris = Checker.Result.SafetyFactor
                sCheck = FormatStd(100 * ris, 4, False, False) & "% "
                isNotOK = True
                isChecked = True

            End If
        End If

        ' The middle figure is ProspectUpperForcePosition - x0Long, the same quantity
        ' ProcessPanels stores in eLong.
        sVC = "N = " & FormatUnits(ProspectUpperForce, DimensionalFiguresLibrary.dfForce, SectionCut.model.UnitskNcm, 3) &
            Language.GetFromDictionary("SectionCutBlock", "SectionCutBlock_Msg002") &
            FormatUnits((ProspectUpperForcePosition - x0Long), DimensionalFiguresLibrary.dfLen, SectionCut.model.UnitskNcm, 3) & "; " &
            "x₀ = " & FormatUnits(x0Transv, DimensionalFiguresLibrary.dfLen, SectionCut.model.UnitskNcm, 3)


        ' The bar is at least as wide as the square plus the label text, so a narrow block still
        ' fits its label.
        barwidth = Max(x1 - x0, barheight + gr.MeasureString(sVC, fontsml, 10000).Width)


        If Selected Then
            couberta = Brushes.Orange
            bianco = Brushes.BlanchedAlmond
        Else
            couberta = Brushes.Gray
            bianco = Brushes.LightGray
        End If


        ' The square is barheight by barheight at x0; the lighter fill covers the remaining
        ' barwidth - barheight.
        gr.FillRectangle(couberta, x0, y0, barheight, barheight)
        gr.FillRectangle(bianco, x0 + barheight, y0, barwidth - barheight, barheight)

        ' ESFORZO SULLA MURATURA

        If isNotOK Or isChecked Then

            ' Translucent pentagon (alpha 50) adjoining the bar's y0 edge: barheight - marg tall,
            ' aus = 150 / zf wide, plus a tip barheight * 0.6 further right at y0. The gauge and
            ' safety text below are drawn inside it.
            Dim aus As Single = 150 / zf
            Dim leftfurthest As SolidBrush

            If Selected Then
                leftfurthest = New SolidBrush(Color.FromArgb(50, Color.BlanchedAlmond))
            Else
                leftfurthest = New SolidBrush(Color.FromArgb(50, Color.Gray))
            End If


            Dim pointFs(4) As PointF
            Dim marg As Single = 2 / zf

            pointFs(0) = New PointF(x0 + marg, y0 - barheight + marg)
            pointFs(1) = New PointF(x0 + marg + aus, y0 - barheight + marg) ' left
            pointFs(2) = New PointF(CSng(x0 + marg + aus + barheight * 0.6), y0) ' middle
            pointFs(3) = New PointF(x0 + marg + aus, y0) ' right 
            pointFs(4) = New PointF(x0 + marg, y0) ' left

            ' riempie anche questo pezzo
            gr.FillPolygon(leftfurthest, pointFs)
            leftfurthest.Dispose()


        End If


        ' Graphics.Transform returns a copy, so gs keeps the caller's matrix untouched by the
        ' translate and scale and can be disposed once it is put back.
        Dim gs As Drawing2D.Matrix = gr.Transform
        ' Moves the origin to (x0, y0) and flips Y. The bar then spans local y 0 to -barheight, so
        ' -0.5 * barheight is its middle, and positive y such as yt lands in the pentagon outside
        ' the bar.
        gr.TranslateTransform(x0, y0)
        gr.ScaleTransform(1, -1)

        If SectionCut.Blocks.Count <> 1 Then
            ' The first character code of a dictionary string is offset by ID - 1, so ID 1 shows
            ' that character and ID 2 the next one; the letter is skipped when the cut has a
            ' single block.
            gr.DrawString(Chr(Asc(Language.GetFromDictionary("SectionCutBlock", "SectionCutBlock_Msg003")) + ID - 1), font, SectionCut.dObj.textBrush, 0.5 * barheight, -0.5 * barheight, sfCenter)
        End If

        gr.DrawString(sVC, fontsml, Brushes.Black, barheight, -0.5 * barheight, sfLeftCenter)


        If isNotOK Then  ' poco sopra sinistra

            ' Both sizes are at least 1, so a large zf still leaves a visible gauge.
            Dim efullscale As Integer = Math.Max(CInt(60 / zf), 1)
            Dim eheight As Integer = Math.Max(CInt(10 / zf), 1)
            Dim yt As Integer = CInt(4 / zf)

            gr.FillRectangle(Brushes.White, barheight, yt, efullscale, eheight)

            Dim rosso As Brush = New SolidBrush(Color.FromArgb(50, Color.Red))
            Dim rossochiaro As Brush = New SolidBrush(Color.FromArgb(20, Color.Red))
            Dim verde As Brush = New SolidBrush(Color.FromArgb(50, Color.Green))
            Dim giallo As Brush = New SolidBrush(Color.FromArgb(50, Color.DarkOrange))
            Dim giallochiaro As Brush = New SolidBrush(Color.FromArgb(50, Color.Orange))

            ' The gauge reaches full scale at a safety factor of 4: ris = 2 gives e = 0.5 and
            ' fills half of efullscale; ris = 0.5 gives e = 0.125.
            Dim e As Single = Min(ris / 4, 1.0F)

            ' VB's And binds tighter than Or. Orange appears when ValidPhiLong is false, or when
            ' ValidPhiTranv is false and IgnoreLimit is set. Otherwise red marks ris below 1 and
            ' green marks ris of 1 or more.
            If Not (Checker.ValidPhiLong) Or Not (Checker.ValidPhiTranv) And SectionCut.aus.IgnoreLimit Then
                gr.FillRectangle(giallochiaro, barheight, yt, efullscale, eheight)
                gr.FillRectangle(giallo, barheight, yt, CInt(efullscale * e), eheight)
            Else
                If ris < 1.0F Then
                    gr.FillRectangle(rossochiaro, barheight, yt, efullscale, eheight)
                    gr.FillRectangle(rosso, barheight, yt, CInt(efullscale * e), eheight)
                Else
                    gr.FillRectangle(verde, barheight, yt, CInt(efullscale * e), eheight)
                End If
            End If


            rosso.Dispose() : rossochiaro.Dispose() : verde.Dispose() : giallo.Dispose() : giallochiaro.Dispose()

            ' With the gauge present the text is pushed right past it by efullscale + 7 / zf;
            ' without it the text starts just after the square.
            If isChecked Then gr.DrawString(sCheck, fontsml, Brushes.Black, efullscale + 7 / zf + barheight, 1 / zf, sfLeftUp)  ' il valore di sicurezza

        Else
            If isChecked Then gr.DrawString(sCheck, fontsml, Brushes.Black, barheight, 1 / zf, sfLeftUp)  ' il valore di sicurezza
        End If

        gr.Transform = gs
        gs.Dispose()

        ' Contorni
        gr.DrawRectangle(checkedcol, x0, y0, barwidth, barheight)
        ' salvataggio della posizione
        BarPosition = New RectangleF(x0, y0, barwidth, barheight)

    End Sub

    ''' <summary>
    ''' Derives strip geometry from each panel's thickness times GetB and the midpoint of WallPoints
    ''' 0 and 2. Example: two panels with B = 100, thickness 30 and midpoints 50 and 150 give Area
    ''' 6000 and x0Long 100. Forces 10 at 50 and 30 at 150 then give position 125 and eLong 25.
    ''' </summary>
    Public Sub ProcessPanels()

        ' Material and rho are taken from the first panel only; later panels do not change them.
        If Panels.Count > 0 Then
            ' Assume homogeneus strip
            MasonryMaterial = Panels.StressCheckerPanelCollection(0).Panel.GetMasonryMaterial
            rho_trace = Panels.StressCheckerPanelCollection(0).Panel.Trace.rho
        End If

        Area = 0
        Length = 0
        Dim dF As Single
        Dim dArea As Single
        Dim Mx As Single
        Dim init As Boolean = True

        ProspectUpperForce = 0
        ProspectUpperMoment = 0
        For Each p As StressCheckerPanel In Panels
            dF = p.SectionCutForce(SectionCut)
            ProspectUpperForce += dF
            ProspectUpperMoment += dF * p.SectionCutForcePosition(SectionCut)

            ' Accumulate into polygon
            dArea = p.Panel.GetThickness * p.Panel.GetB
            Length += p.Panel.GetB
            Area += dArea
            Mx += dArea * 0.5F * (p.WallPoints(0).X + p.WallPoints(2).X)

            If init Then
                CheckStripX0 = Min(p.WallPoints(0).X, p.WallPoints(2).X)
                CheckStripX1 = Max(p.WallPoints(0).X, p.WallPoints(2).X)
                init = False
            Else
                CheckStripX0 = Min(CheckStripX0, p.WallPoints(0).X, p.WallPoints(2).X)
                CheckStripX1 = Max(CheckStripX1, p.WallPoints(0).X, p.WallPoints(2).X)
            End If
        Next p

        ' A zero total force gives position 0 rather than dividing by zero.
        If ProspectUpperForce <> 0 Then
            ProspectUpperForcePosition = ProspectUpperMoment / ProspectUpperForce
        Else
            ProspectUpperForcePosition = 0.0F
        End If
        If Area = 0 Then
            x0Long = 0
        Else
            x0Long = Mx / Area
        End If

        eLong = ProspectUpperForcePosition - x0Long
        ' With no panels Length is 0, and the Single division 0 / 0 yields NaN rather than raising
        ' an error.
        AverageThickness = Area / Length

    End Sub

    ''' <summary>
    ''' Same reduction as ProcessPanels, but each body's width is the X span of its three
    ''' SectionCutPoints and its centre is the middle of that span. Returns at once when Bodies is
    ''' Nothing.
    ''' </summary>
    Public Sub ProcessBodies()

        If Bodies Is Nothing Then Exit Sub
        If Bodies.Count > 0 Then
            ' Assume homogeneus strip
            MasonryMaterial = Bodies.StressCheckerBodyCollection(0).Body.GetMasonryMaterial
        End If

        Area = 0
        Length = 0
        Dim dF As Single
        Dim dArea As Single
        Dim Mx As Single
        Dim init As Boolean = True

        ProspectUpperForce = 0
        ProspectUpperMoment = 0
        For Each b As StressCheckerBody In Bodies


            If init Then
                CheckStripX0 = Min(b.SectionCutPoints(0).X, b.SectionCutPoints(1).X, b.SectionCutPoints(2).X)
                CheckStripX1 = Max(b.SectionCutPoints(0).X, b.SectionCutPoints(1).X, b.SectionCutPoints(2).X)
                init = False
            Else
                CheckStripX0 = Min(CheckStripX0, b.SectionCutPoints(0).X, b.SectionCutPoints(1).X, b.SectionCutPoints(2).X)
                CheckStripX1 = Max(CheckStripX1, b.SectionCutPoints(0).X, b.SectionCutPoints(1).X, b.SectionCutPoints(2).X)
            End If

            ' Force and moment use the same SectionCutForce and SectionCutForcePosition pair as
            ' the panel version, so ProspectUpperForcePosition keeps the same meaning.
            dF = b.SectionCutForce(SectionCut)
            ProspectUpperForce += dF
            ProspectUpperMoment += dF * b.SectionCutForcePosition(SectionCut)


            ' Accumulate into polygon
            Dim bx0 As Single = Min(b.SectionCutPoints(0).X, b.SectionCutPoints(1).X, b.SectionCutPoints(2).X)
            Dim bx1 As Single = Max(b.SectionCutPoints(0).X, b.SectionCutPoints(1).X, b.SectionCutPoints(2).X)
            dArea = b.Body.GetThickness * (bx1 - bx0)
            Length += (bx1 - bx0)
            Area += dArea
            Mx += dArea * 0.5F * (bx1 + bx0)


        Next b

        If ProspectUpperForce <> 0 Then
            ProspectUpperForcePosition = ProspectUpperMoment / ProspectUpperForce
        Else
            ProspectUpperForcePosition = 0.0F
        End If

        If Area = 0 Then
            x0Long = 0
        Else
            x0Long = Mx / Area
        End If

        eLong = ProspectUpperForcePosition - x0Long

        ' As in ProcessPanels, Length 0 gives NaN here.
        AverageThickness = Area / Length

    End Sub

    ''' <summary>
    ''' Sums the kinematic blocks against the cut level. When k is Nothing the sums are zeroed and
    ''' stored, but es1, es2, ea and ev keep their previous values.
    ''' </summary>
    Public Sub RetrieveTransversalForces(ByVal k As Kinematics)

        Kinematics = k
        SectionUpperForce = 0
        SectionUpperMoment = 0
        N1 = 0.0F : N2 = 0.0F
        N1d1 = 0.0F : N2d2 = 0.0F

        Mv = 0.0F

        Dim lF As Single

        If Not Kinematics Is Nothing Then
            For Each kb As kBlock In k.kBlocks

                ' Blocks with zG at or above the level contribute P + PointLoadZ to N1, with arm
                ' xG - x0Transv.
                If kb.zG >= SectionCut.Level Then
                    ' base della cassa

                    lF = kb.P + kb.PointLoadZ
                    SectionUpperForce += lF
                    N1 += lF
                    SectionUpperMoment += lF * (kb.xG - x0Transv)
                    N1d1 += lF * (kb.xG - x0Transv)
                End If
                ' This test is looser than the one above, so a block can add to both N1 and N2
                ' when Height is not negative; its N contributes with arm shifted by e.
                If kb.zG + kb.Height / 2.0F >= SectionCut.Level Then
                    ' sommità

                    lF = kb.N
                    SectionUpperForce += lF
                    N2 += lF
                    SectionUpperMoment += lF * (kb.xG + kb.e - x0Transv)

                    N2d2 += lF * (kb.xG + kb.e - x0Transv)

                End If

            Next kb

            Mv = Kinematics.ComputeMv(SectionCut.Level)
            ' Both eccentricities divide by the total N1 + N2: N1 = 10, N2 = 30 and N1d1 = 20 give
            ' es1 = 0.5. A zero total sets them to 0 instead of dividing.
            If N1 + N2 = 0 Then
                es1 = 0.0F
                es2 = 0.0F
            Else
                es1 = N1d1 / (N1 + N2)
                es2 = N2d2 / (N1 + N2)
            End If

            ' ea is h / 200, so h = 300 gives 1.5.
            ea = (SectionCut.h / 200.0F)
            If N1 + N2 = 0 Then
                ev = 0.0F
            Else
                ev = Mv / (N1 + N2)
            End If


        End If

    End Sub

    ''' <summary>
    ''' Each call builds a fresh checker that replaces the previous one. It reads values left by
    ''' ProcessPanels or ProcessBodies and by RetrieveTransversalForces, so those must run first or
    ''' zeros are passed on.
    ''' </summary>
    Public Function DoCheck() As OOPStressChecker

        Checker = New OOPStressChecker(SectionCut.model, SectionCut.Strips, SectionCut.aus, SectionCut.Level, ID, SectionCut.ID)

        Dim lcktype As OOPStressChecker.CheckTypeEnum
        ' A CheckType matching none of the cases leaves lcktype at its default zero value.
        Select Case SectionCut.CheckType
            Case SectionCut.CheckTypeEnum.Extrema

                lcktype = OOPStressChecker.CheckTypeEnum.CheckE1

            Case SectionCut.CheckTypeEnum.Interstorey

                lcktype = OOPStressChecker.CheckTypeEnum.CheckE2

            Case SectionCut.CheckTypeEnum.Worst

                lcktype = OOPStressChecker.CheckTypeEnum.Worst

        End Select

        Checker.DoCheck(ProspectUpperForce,
                        Mv,
                        es1,
                        es2,
                        ea,
                        ev,
                        AverageThickness,
                        Length,
                        Area,
                        SectionCut.h,
                        eLong,
                        MasonryMaterial,
                        lcktype,
                        rho_trace)

        Return Checker

    End Function


End Class

Public Class SectionCutBlockCollection

    Inherits CollectionBase

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub Add(ByVal SectionCutBlock As SectionCutBlock)
        List.Add(SectionCutBlock)
    End Sub

    Public Sub Remove(ByVal index As Integer)
        ' An out-of-range index shows a message instead of throwing, and the list is left as it
        ' was.
        If index > Count - 1 Or index < 0 Then
            ShowMessage.MessageBox(Language.GetFromDictionary("SectionCutBlockCollection", "SectionCutBlockCollection_Msg001"), "3DMacro", MessageBoxButtons.OK)
        Else
            List.RemoveAt(index)
        End If
    End Sub

    Default Public Property SectionCutBlockCollection(ByVal index As Integer) As SectionCutBlock
        Get
            Return CType(List(index), SectionCutBlock)
        End Get
        Set(ByVal Value As SectionCutBlock)
            List(index) = Value
        End Set
    End Property

    ''' <summary>
    ''' True as soon as any block has no checker; an empty collection gives False.
    ''' </summary>
    Public Function SomeNotChecked() As Boolean ' restituisce true se ce ne sono di non verificate

        For Each b As SectionCutBlock In List
            If b.Checker Is Nothing Then
                Return True
            End If
        Next

        Return False

    End Function

    ''' <summary>
    ''' Only blocks with a checker are tested; a safety factor below 1 counts as unsatisfied,
    ''' whatever the result kind.
    ''' </summary>
    Public Function SomeNotSatisfied() As Boolean ' restituisce true se ce ne sono di non verificate

        For Each b As SectionCutBlock In List
            If Not (b.Checker Is Nothing) Then
                If b.Checker.Result.SafetyFactor < 1.0F Then
                    Return True
                End If
            End If
        Next

        Return False

    End Function

    ''' <summary>
    ''' Flags a block when either phi flag is false; unlike DrawBar, IgnoreLimit plays no part here.
    ''' </summary>
    Public Function SomeNotValid() As Boolean ' restituisce true se ce ne sono di non verificate

        For Each b As SectionCutBlock In List
            If Not (b.Checker Is Nothing) Then
                If Not (b.Checker.ValidPhiLong) Or Not (b.Checker.ValidPhiTranv) Then
                    Return True
                End If
            End If
        Next

        Return False

    End Function

End Class

Public Class SectionCutCollection

    Inherits CollectionBase

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub Add(ByVal SectionCut As SectionCut)
        List.Add(SectionCut)
    End Sub

    ''' <summary>
    ''' Same out-of-range handling as SectionCutBlockCollection.Remove.
    ''' </summary>
    Public Sub Remove(ByVal index As Integer)
        If index > Count - 1 Or index < 0 Then
            ShowMessage.MessageBox(Language.GetFromDictionary("SectionCutCollection", "SectionCutCollection_Msg001"), "3DMacro", MessageBoxButtons.OK)
        Else
            List.RemoveAt(index)
        End If
    End Sub

    Default Public Property SectionCutCollection(ByVal index As Integer) As SectionCut
        Get
            Return CType(List(index), SectionCut)
        End Get
        Set(ByVal Value As SectionCut)
            List(index) = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns the first cut with a matching ID, or Nothing.
    ''' </summary>
    Public Function FindID(ByVal id As Integer) As SectionCut

        For Each o As SectionCut In List
            If o.ID = id Then
                Return o
            End If
        Next

        Return Nothing

    End Function

    ''' <summary>
    ''' Clears every mark so GetMinZ can start a new pass over all cuts.
    ''' </summary>
    Public Sub Reset()

        For Each o As SectionCut In List
            o.mark = False
        Next

    End Sub

    ''' <summary>
    ''' Returns the unmarked cut with the lowest Level and marks it, so Reset followed by repeated
    ''' calls yields cuts in ascending Level. On equal Levels the strict &lt; keeps the earlier one.
    ''' With no unmarked cut, zMin stays Nothing and setting its mark throws, so callers stop after
    ''' Count calls.
    ''' </summary>
    Public Function GetMinZ() As SectionCut

        Dim first As Boolean = True
        Dim zMin As SectionCut = Nothing

        For Each o As SectionCut In List
            If Not o.mark Then
                If first OrElse o.Level < zMin.Level Then
                    zMin = o
                    first = False
                End If
            End If
        Next

        zMin.mark = True
        Return zMin

    End Function

End Class
