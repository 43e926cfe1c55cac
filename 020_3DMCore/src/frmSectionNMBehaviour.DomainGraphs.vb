' Draws a section's axial-force and bending interaction domain in 2D and 3D graphs, and works out
' the section state at a chosen curvature. Generate2DDominium fills the N-M3, N-M2 and M3-M2
' graphs from Section.InteractionDominium, and AddContourM adds the constant-moment level lines.
' Generate3DDominium then maps those same 2D graphs into the 3D view and builds a surface from the
' M3-M2 contours tagged 10, so it needs Generate2DDominium to have run first. UpdateFixedKi is
' driven by a button, a click on CGraph1 and the toolbar buttons; the two axis buttons set
' AnalizedAxis2, which picks the bending axis it uses.
Imports BaseLyr
Imports ThemeManagementUI

Partial Public Class frmSectionNMBehaviour
    Inherits ThemeManagementUI.FormBase

    Public Sub Generate2DDominium()
        ' Every later step reads Section.InteractionDominium, so without a computed domain a
        ' warning is shown and the graphs are left untouched, not even cleared.
        If Section.InteractionDominium Is Nothing Then
            ShowMessage.CustomBoxMsgs("frmSectionNMBehaviour_nocalcdominium", MsgBoxStyle.Exclamation, "3DMacro")
            Exit Sub
        End If

        Dim SolidWhite As New Drawing.SolidBrush(Color.White)
        ' Old fill polygons are cleared before new ones are added below; each BeginUpdate here is
        ' paired with an EndUpdate near the end of the method.
        CGraphNM3.Polygons.Clear()
        CGraphNM2.Polygons.Clear()
        CGraphM3M2.Polygons.Clear()


        CGraphNM2.BeginUpdate()
        CGraphNM3.BeginUpdate()
        CGraphM3M2.BeginUpdate()

        CGraphNM2.ShowPointAndSeries = True
        CGraphNM3.ShowPointAndSeries = True
        CGraphM3M2.ShowPointAndSeries = True

        ' All three graphs report the hovered point and series to the same status label that
        ' CGraph1_MouseMove writes to.
        CGraphNM2.ShowPointAndSeriesDestination = ToolStripStatusLabel2
        CGraphNM3.ShowPointAndSeriesDestination = ToolStripStatusLabel2
        CGraphM3M2.ShowPointAndSeriesDestination = ToolStripStatusLabel2

        CGraphNM2.CirculateColors = False
        CGraphNM3.CirculateColors = False
        CGraphM3M2.CirculateColors = False

        'XN-M3-----
        Dim Diagramma As BaseLyr.ListCouple
        ' Both boundary branches of the N-M3 domain are resampled at 100 points between
        ' Section.PlasticNormalNeg and PlasticNormalPos. List1 holds the N values plotted on X and
        ' List2 the moments plotted on Y.
        Diagramma = Section.InteractionDominium.InterpolatedData(InteractionDominium.DominiumEnum.NM3pos, Section.PlasticNormalNeg, Section.PlasticNormalPos, 100)
        Dim DiagrammaNegM As BaseLyr.ListCouple
        DiagrammaNegM = Section.InteractionDominium.InterpolatedData(InteractionDominium.DominiumEnum.NM3neg, Section.PlasticNormalNeg, Section.PlasticNormalPos, 100)

        CGraphNM3.Reset()
        CGraphNM3.Area.Title = ""
        CGraphNM3.Area.XAxis.Label = "N (kN)"
        CGraphNM3.Area.YAxis.Label = "M3 (kNcm)"

        ' The constant-M2 level lines sit at 20, 40, 50, 80, 90 and 99 percent of each extreme.
        ' For example, M2min = -5000 kNcm puts the pink lines at -1000, -2000, -2500, -4000, -4500
        ' and -4950. The min side is drawn pink at thickness 4 and the max side black at thickness
        ' 2, all over the N values in Diagramma.List1.
        Dim M2max As Single
        Dim M2min As Single
        M2max = Section.InteractionDominium.M2pos.Max
        M2min = Section.InteractionDominium.M2neg.Min

        'grafici M2 costante------
        AddContourM(InteractionDominium.MomentEnum.M2, 0.2 * M2min, Diagramma.List1, Nothing, BaseLyr.cGraph.cGraphColor.Pink, False, 4)
        AddContourM(InteractionDominium.MomentEnum.M2, 0.4 * M2min, Diagramma.List1, Nothing, BaseLyr.cGraph.cGraphColor.Pink, False, 4)
        AddContourM(InteractionDominium.MomentEnum.M2, 0.5 * M2min, Diagramma.List1, Nothing, BaseLyr.cGraph.cGraphColor.Pink, False, 4)
        AddContourM(InteractionDominium.MomentEnum.M2, 0.8 * M2min, Diagramma.List1, Nothing, BaseLyr.cGraph.cGraphColor.Pink, False, 4)
        AddContourM(InteractionDominium.MomentEnum.M2, 0.9 * M2min, Diagramma.List1, Nothing, BaseLyr.cGraph.cGraphColor.Pink, False, 4)
        AddContourM(InteractionDominium.MomentEnum.M2, 0.99 * M2min, Diagramma.List1, Nothing, BaseLyr.cGraph.cGraphColor.Pink, False, 4)

        AddContourM(InteractionDominium.MomentEnum.M2, 0.2 * M2max, Diagramma.List1, Nothing, BaseLyr.cGraph.cGraphColor.Black, False, 2)
        AddContourM(InteractionDominium.MomentEnum.M2, 0.4 * M2max, Diagramma.List1, Nothing, BaseLyr.cGraph.cGraphColor.Black, False, 2)
        AddContourM(InteractionDominium.MomentEnum.M2, 0.5 * M2max, Diagramma.List1, Nothing, BaseLyr.cGraph.cGraphColor.Black, False, 2)
        AddContourM(InteractionDominium.MomentEnum.M2, 0.8 * M2max, Diagramma.List1, Nothing, BaseLyr.cGraph.cGraphColor.Black, False, 2)
        AddContourM(InteractionDominium.MomentEnum.M2, 0.9 * M2max, Diagramma.List1, Nothing, BaseLyr.cGraph.cGraphColor.Black, False, 2)
        AddContourM(InteractionDominium.MomentEnum.M2, 0.99 * M2max, Diagramma.List1, Nothing, BaseLyr.cGraph.cGraphColor.Black, False, 2)

        'grafico principale
        Dim cg1, cg2 As OutputPlotSeries, Ch As OutputPlotSeries


        ' cg1 and cg2 are kept because AddPolygon fills the area between them further down. The
        ' red series after them plot the computed domain points as markers only, over the
        ' interpolated curves.
        cg1 = CGraphNM3.Add(lang3dm.Language.GetFromDictionary("frmSectionNMBehaviour", "frmSectionNMBehaviour_Msg007"), Diagramma.List1, Diagramma.List2, BaseLyr.cGraph.cGraphColor.Black, 1, 1, False, "", Nothing, 0, 4, -1, -1, 0, Nothing, "", Nothing, True)
        cg2 = CGraphNM3.Add(lang3dm.Language.GetFromDictionary("frmSectionNMBehaviour", "frmSectionNMBehaviour_Msg008"), DiagrammaNegM.List1, DiagrammaNegM.List2, BaseLyr.cGraph.cGraphColor.Black, 1, 1, False, "", Nothing, 0, 4, -1, -1, 0, Nothing, "", Nothing, True)

        Ch = CGraphNM3.Add(lang3dm.Language.GetFromDictionary("frmSectionNMBehaviour", "frmSectionNMBehaviour_Msg009"), Section.InteractionDominium.N, Section.InteractionDominium.M3pos, BaseLyr.cGraph.cGraphColor.Red, 1, 1, False, "", Nothing, 0, 4, -1, -1, 3, Nothing, "", Nothing, True)
        Ch.ValuePoints = True
        Ch.ValuePointsOnly = True

        Ch = CGraphNM3.Add(lang3dm.Language.GetFromDictionary("frmSectionNMBehaviour", "frmSectionNMBehaviour_Msg010"), Section.InteractionDominium.N, Section.InteractionDominium.M3neg, BaseLyr.cGraph.cGraphColor.Red, 1, 1, False, "", Nothing, 0, 4, -1, -1, 3, Nothing, "", Nothing, True)
        Ch.ValuePoints = True
        Ch.ValuePointsOnly = True
        ' The same SecantNmin and SecantNmax pair later limits which M3-M2 contours
        ' Generate3DDominium stacks into its surface.
        CGraphNM3.AddThreshold(cGraphThreshold.ConditionEnum.AboveLimit, SecantNmin, ThresholdType.Nmin)
        CGraphNM3.AddThreshold(cGraphThreshold.ConditionEnum.BelowLimit, SecantNmax, ThresholdType.Nmax)


        CGraphNM3.AddPolygon(cg1, cg2, Color.FromArgb(100, Color.GreenYellow))

        AddHingeHistoryToGraph(PMMPlane.PlaneNM3)

        '-----xN-M2
        Diagramma = Section.InteractionDominium.InterpolatedData(InteractionDominium.DominiumEnum.NM2pos, Section.PlasticNormalNeg, Section.PlasticNormalPos, 100)
        ' Diagramma and DiagrammaNegM are reused, so from here on they hold the N-M2 boundaries
        ' and no longer the N-M3 ones.
        DiagrammaNegM = Section.InteractionDominium.InterpolatedData(InteractionDominium.DominiumEnum.NM2neg, Section.PlasticNormalNeg, Section.PlasticNormalPos, 100)


        CGraphNM2.Reset()
        CGraphNM2.Area.Title = ""
        CGraphNM2.Area.XAxis.Label = "N (kN)"
        CGraphNM2.Area.YAxis.Label = "M2 (kNcm)"

        ' Without M3pos the N-M2 graph keeps only the reset and axis labels above, with no
        ' contours, boundaries, thresholds or hinge history. The contours inside are at constant
        ' M3, which AddContourM routes to this graph.
        If Section.InteractionDominium.M3pos IsNot Nothing Then
            Dim M3max As Single
            Dim M3min As Single
            M3max = Section.InteractionDominium.M3pos.Max()
            M3min = Section.InteractionDominium.M3neg.Min()

            'grafici M3 costante------
            AddContourM(InteractionDominium.MomentEnum.M3, 0.2 * M3min, Diagramma.List1, Nothing, BaseLyr.cGraph.cGraphColor.Pink, False, 4)
            AddContourM(InteractionDominium.MomentEnum.M3, 0.4 * M3min, Diagramma.List1, Nothing, BaseLyr.cGraph.cGraphColor.Pink, False, 4)
            AddContourM(InteractionDominium.MomentEnum.M3, 0.5 * M3min, Diagramma.List1, Nothing, BaseLyr.cGraph.cGraphColor.Pink, False, 4)
            AddContourM(InteractionDominium.MomentEnum.M3, 0.8 * M3min, Diagramma.List1, Nothing, BaseLyr.cGraph.cGraphColor.Pink, False, 4)
            AddContourM(InteractionDominium.MomentEnum.M3, 0.9 * M3min, Diagramma.List1, Nothing, BaseLyr.cGraph.cGraphColor.Pink, False, 4)
            AddContourM(InteractionDominium.MomentEnum.M3, 0.99 * M3min, Diagramma.List1, Nothing, BaseLyr.cGraph.cGraphColor.Pink, False, 4)

            AddContourM(InteractionDominium.MomentEnum.M3, 0.2 * M3max, Diagramma.List1, Nothing, BaseLyr.cGraph.cGraphColor.Black, False, 2)
            AddContourM(InteractionDominium.MomentEnum.M3, 0.4 * M3max, Diagramma.List1, Nothing, BaseLyr.cGraph.cGraphColor.Black, False, 2)
            AddContourM(InteractionDominium.MomentEnum.M3, 0.5 * M3max, Diagramma.List1, Nothing, BaseLyr.cGraph.cGraphColor.Black, False, 2)
            AddContourM(InteractionDominium.MomentEnum.M3, 0.8 * M3max, Diagramma.List1, Nothing, BaseLyr.cGraph.cGraphColor.Black, False, 2)
            AddContourM(InteractionDominium.MomentEnum.M3, 0.9 * M3max, Diagramma.List1, Nothing, BaseLyr.cGraph.cGraphColor.Black, False, 2)
            AddContourM(InteractionDominium.MomentEnum.M3, 0.99 * M3max, Diagramma.List1, Nothing, BaseLyr.cGraph.cGraphColor.Black, False, 2)


            cg1 = CGraphNM2.Add(lang3dm.Language.GetFromDictionary("frmSectionNMBehaviour", "frmSectionNMBehaviour_Msg011"), Diagramma.List1, Diagramma.List2, BaseLyr.cGraph.cGraphColor.Black, 1, 1, False, "", Nothing, 0, 4, -1, -1, 0, Nothing, "", Nothing, True)
            cg2 = CGraphNM2.Add(lang3dm.Language.GetFromDictionary("frmSectionNMBehaviour", "frmSectionNMBehaviour_Msg012"), DiagrammaNegM.List1, DiagrammaNegM.List2, BaseLyr.cGraph.cGraphColor.Black, 1, 1, False, "", Nothing, 0, 4, -1, -1, 0, Nothing, "", Nothing, True)

            Dim CCh As OutputPlotSeries
            CCh = CGraphNM2.Add(lang3dm.Language.GetFromDictionary("frmSectionNMBehaviour", "frmSectionNMBehaviour_Msg013"), Section.InteractionDominium.N, Section.InteractionDominium.M2pos, BaseLyr.cGraph.cGraphColor.Red, 1, 1, False, "", Nothing, 0, 4, -1, -1, 3, Nothing, "", Nothing, True)
            CCh.ValuePoints = True
            CCh.ValuePointsOnly = True
            CCh = CGraphNM2.Add(lang3dm.Language.GetFromDictionary("frmSectionNMBehaviour", "frmSectionNMBehaviour_Msg014"), Section.InteractionDominium.N, Section.InteractionDominium.M2neg, BaseLyr.cGraph.cGraphColor.Red, 1, 1, False, "", Nothing, 0, 4, -1, -1, 3, Nothing, "", Nothing, True)
            CCh.ValuePoints = True
            CCh.ValuePointsOnly = True

            CGraphNM2.AddThreshold(cGraphThreshold.ConditionEnum.AboveLimit, SecantNmin, ThresholdType.Nmin)
            CGraphNM2.AddThreshold(cGraphThreshold.ConditionEnum.BelowLimit, SecantNmax, ThresholdType.Nmax)


            CGraphNM2.AddPolygon(cg1, cg2, Color.FromArgb(100, Color.LightPink))

            AddHingeHistoryToGraph(PMMPlane.PlaneNM2)
        End If

        '-----------m3m2-----
        CGraphM3M2.Reset()
        CGraphM3M2.Area.Title = ""
        CGraphM3M2.Area.XAxis.Label = "M3 (kNcm)"
        CGraphM3M2.Area.YAxis.Label = "M2 (kNcm)"

        Dim VectM2 As NumericList
        Dim VectM3 As NumericList
        Dim Nmin As Single = Section.InteractionDominium.N.Min
        Dim Nmax As Single = Section.InteractionDominium.N.Max
        ' The M3-M2 plane shows cuts of the domain at N levels one tenth of the N range apart. For
        ' example, Nmin = -1000 and Nmax = 500 give DeltaN = 150. The negative loop then draws
        ' -1000, -850 … -100, and 0 is skipped because it is not on that step grid. The second
        ' loop draws 0, 150, 300 and 450, and 500 is added on its own.
        Dim DeltaN As Single = (Nmax - Nmin) / 10
        Dim Clr1 As BaseLyr.cGraph.cGraphColor = BaseLyr.cGraph.cGraphColor.LightBlue
        Dim Clr2 As BaseLyr.cGraph.cGraphColor = BaseLyr.cGraph.cGraphColor.Black

        ' Each N level is added twice. First comes a white-brushed FillingOnly series tagged 10,
        ' which Generate3DDominium uses for its surface. Then comes an outline tagged 1 for
        ' positive N (light blue) or 2 for negative N (black). All fills are added before any
        ' outline.
        If (Nmin < 0 And Nmax > 0) Then
            Dim N As Single
            For N = Nmin To 0 Step DeltaN
                ' Each ContourN call samples 50 points and overwrites VectM2 and VectM3; M3 is
                ' plotted on X and M2 on Y.
                Section.InteractionDominium.ContourN(N, 50, VectM2, VectM3)
                CGraphM3M2.Add("", VectM3, VectM2, Clr2, 1, 1, False, "N = " & FormatStd(N) & " kN", Brushes.White, N, 2, -1, -1, 10, Nothing, "", Nothing, True).FillingOnly = True
            Next

            ' The bound stops a tenth of a step short of Nmax, so a step landing exactly on Nmax
            ' is not drawn here as well as by the explicit Nmax lines that follow.
            For N = 0 To Nmax - 0.1 * DeltaN Step DeltaN
                Section.InteractionDominium.ContourN(N, 50, VectM2, VectM3)
                CGraphM3M2.Add("", VectM3, VectM2, Clr1, 1, 1, False, "N = " & FormatStd(N) & " kN", Brushes.White, N, 2, -1, -1, 10, Nothing, "", Nothing, True).FillingOnly = True
            Next
            N = Nmax
            Section.InteractionDominium.ContourN(N, 50, VectM2, VectM3)
            CGraphM3M2.Add("", VectM3, VectM2, Clr1, 1, 1, False, "N = " & FormatStd(N) & " kN", Brushes.White, N, 2, -1, -1, 10, Nothing, "", Nothing, True).FillingOnly = True
            ' The outline pass repeats the same N levels as the fill pass above, in the same
            ' order, with no brush.
            For N = 0 To Nmax - 0.1 * DeltaN Step DeltaN

                Section.InteractionDominium.ContourN(N, 50, VectM2, VectM3)
                CGraphM3M2.Add("", VectM3, VectM2, Clr1, 1, 1, False, "N = " & FormatStd(N) & " kN", Nothing, N, 2, -1, -1, 1, Nothing, "", Nothing, True)
            Next
            N = Nmax
            Section.InteractionDominium.ContourN(N, 50, VectM2, VectM3)
            CGraphM3M2.Add("", VectM3, VectM2, Clr1, 1, 1, False, "N = " & FormatStd(N) & " kN", Nothing, N, 2, -1, -1, 1, Nothing, "", Nothing, True)

            For N = Nmin To 0 Step DeltaN
                Section.InteractionDominium.ContourN(N, 50, VectM2, VectM3)
                CGraphM3M2.Add("", VectM3, VectM2, Clr2, 1, 1, False, "N = " & FormatStd(N) & " kN", Nothing, N, 2, -1, -1, 2, Nothing, "", Nothing, True)
            Next

        ElseIf (Nmin > 0) Then
            Dim N As Single
            For N = Nmin To Nmax + 0.1 * DeltaN Step DeltaN
                Section.InteractionDominium.ContourN(N, 50, VectM2, VectM3)
                CGraphM3M2.Add("", VectM3, VectM2, Clr1, 1, 1, False, "N = " & FormatStd(N) & " kN", Brushes.White, N, 2, -1, -1, 10, Nothing, "", Nothing, True).FillingOnly = True
            Next

            For N = Nmin To Nmax + 0.1 * DeltaN Step DeltaN
                Section.InteractionDominium.ContourN(N, 50, VectM2, VectM3)
                CGraphM3M2.Add("", VectM3, VectM2, Clr1, 1, 1, False, "N = " & FormatStd(N) & " kN", Nothing, N, 2, -1, -1, 1, Nothing, "", Nothing, True)
            Next
        Else
            ' This branch covers Nmax not above zero and Nmin exactly zero; every level is then
            ' black and its outline tagged 2.
            Dim N As Single
            For N = Nmin To Nmax + 0.1 * DeltaN Step DeltaN
                Section.InteractionDominium.ContourN(N, 50, VectM2, VectM3)
                CGraphM3M2.Add("", VectM3, VectM2, Clr2, 1, 1, False, "N = " & FormatStd(N) & " kN", Brushes.White, N, 2, -1, -1, 10, Nothing, "", Nothing, True).FillingOnly = True
            Next

            For N = Nmin To Nmax + 0.1 * DeltaN Step DeltaN
                Section.InteractionDominium.ContourN(N, 50, VectM2, VectM3)
                CGraphM3M2.Add("", VectM3, VectM2, Clr2, 1, 1, False, "N = " & FormatStd(N) & " kN", Nothing, N, 2, -1, -1, 2, Nothing, "", Nothing, True)
            Next
        End If


        AddHingeHistoryToGraph(PMMPlane.PlaneM3M2)

        ' ScaleFit runs after all three EndUpdate calls, so each graph is fitted to its complete
        ' set of series.
        CGraphNM3.EndUpdate()
        CGraphNM2.EndUpdate()
        CGraphM3M2.EndUpdate()

        CGraphNM3.ScaleFit()
        CGraphNM2.ScaleFit()
        CGraphM3M2.ScaleFit()

        UpdateContourSeries()

    End Sub

    ''' <summary>
    ''' Adds one domain level line at fixed moment M as two series, one for the Positive and one for
    ''' the Negative branch returned by ContourM over the N values in NList. A fixed M2 goes on the
    ''' N-M3 graph and a fixed M3 on the N-M2 graph. For the N-M2 case the series datum is stored as
    ''' -M, so M3 = 2000 gives -2000 while M2 = 2000 gives 2000.
    ''' </summary>
    Private Sub AddContourM(ByVal WhichMFixed As InteractionDominium.MomentEnum, ByVal M As Single, ByVal NList As NumericList, ByVal brush As Drawing.Brush, ByVal color As BaseLyr.cGraph.cGraphColor, Optional ByVal dashed As Boolean = False, Optional ByVal thickness As Single = 2)

        Dim StartIdx, EndIdx As Single
        Dim NewListA As NumericList
        Dim NewListB As NumericList
        Dim name As String
        Dim graph As cGraphS
        Dim mmult As Single

        If WhichMFixed = InteractionDominium.MomentEnum.M2 Then
            name = "M2"
            graph = CGraphNM3
            mmult = 1
        Else
            name = "M3"
            graph = CGraphNM2
            mmult = -1
        End If

        ' Each branch gets its own copy of the N values, so whatever ContourM does to the list
        ' passed to it reaches neither the other branch nor the caller's list.
        NewListA = New NumericList(NList.NumOfData, False)
        NewListB = New NumericList(NList.NumOfData, False)

        For i = 0 To NList.NumOfData - 1
            NewListA.Add(NList.Data(i))
            NewListB.Add(NList.Data(i))
        Next

        Dim spindex As Integer

        ' An M of exactly zero takes index 2, the same as a negative M.
        If M > 0 Then spindex = 1 Else spindex = 2

        ' Arguments are evaluated left to right, so StartIdx and EndIdx later in this call are
        ' read after ContourM, earlier in the same list, has run; the second call reuses the same
        ' two variables.
        graph.Add(name & " = " & FormatStd(M) & " kNcm", NewListA, Section.InteractionDominium.ContourM(WhichMFixed, M, InteractionDominium.SignEnum.Positive, NewListA, StartIdx, EndIdx), color, 1, 1, dashed, "", brush, mmult * M, thickness, StartIdx, EndIdx, spindex, Nothing, "", Nothing, True)
        graph.Add(name & " = " & FormatStd(M) & " kNcm", NewListB, Section.InteractionDominium.ContourM(WhichMFixed, M, InteractionDominium.SignEnum.Negative, NewListB, StartIdx, EndIdx), color, 1, 1, dashed, "", brush, mmult * M, thickness, StartIdx, EndIdx, spindex, Nothing, "", Nothing, True)

    End Sub

    ''' <summary>
    ''' Rebuilds the 3D view from the three 2D graphs, with M3 on X, M2 on Y and N on Z, as the
    ''' AddSeries direction vectors show. Passing NoZoom skips ZoomAll so the current view is kept.
    ''' </summary>
    Public Sub Generate3DDominium(Optional ByVal NoZoom As Boolean = False)

        Dim maxs As Single
        ' After the division below, X and Y scale stay at 1 and Z becomes the larger moment range
        ' over the N range. For example, moment ranges of 2000 and 1500 kNcm with an N range of
        ' 400 kN give ScaleZ = 2000 / 400 = 5, so N spans as far as the wider moment axis.
        maxs = Max(Section.InteractionDominium.M3pos.Max - Section.InteractionDominium.M3neg.Min, Section.InteractionDominium.M2pos.Max - Section.InteractionDominium.M2neg.Min)
        Me.CGraphNMM.ScaleX = 1 / maxs
        Me.CGraphNMM.ScaleY = 1 / maxs
        Me.CGraphNMM.ScaleZ = 1 / (Section.InteractionDominium.N.Max - Section.InteractionDominium.N.Min)

        Dim ortscal As Single
        ortscal = Me.CGraphNMM.ScaleX
        Me.CGraphNMM.ScaleX /= ortscal
        Me.CGraphNMM.ScaleY /= ortscal
        Me.CGraphNMM.ScaleZ /= ortscal

        CGraphNMM.Series.Clear()

        CGraphNMM.Surfaces.Clear()

        CGraphNMM.Lines.Clear()

        If IsoM2 Then
            ' The N-M3 graph maps its X (N) to Z and its Y (M3) to X. The N-M2 graph maps its Y
            ' (M2) to Y, and the M3-M2 graph maps straight onto X and Y.
            CGraphNMM.AddSeries(CGraphNM3, New Vector3F(0, 0, 1), New Vector3F(1, 0, 0), False, True, 1, 1, dxi.DXiView.MaterialEnum.DarkGreenLine, -1, 1, 2)
        End If

        If IsoM3 Then
            CGraphNMM.AddSeries(CGraphNM2, New Vector3F(0, 0, 1), New Vector3F(0, 1, 0), False, True, 1, 1, dxi.DXiView.MaterialEnum.BrownLine, -1, 1, 2)
        End If

        If IsoN Then
            CGraphNMM.AddSeries(CGraphM3M2, New Vector3F(1, 0, 0), New Vector3F(0, 1, 0), False, False, 1, 1, dxi.DXiView.MaterialEnum.BlueAxis, -1, 1, 2)
        End If

        ' The surface is coloured along Z between the minimum and maximum computed N.
        If CGraphM3M2.Series.Count > 0 Then
            Dim NewSurface As DXPlotSurface
            NewSurface = CGraphNMM.AddSurface()
            NewSurface.SetColorZ(Section.InteractionDominium.N.Min, Section.InteractionDominium.N.Max)

            Dim NumberOfData As Integer

            ' NumberOfData counts the series tagged 10 whose N lies within SecantNmin..SecantNmax.
            ' At least three such levels are needed, plus a first tagged series with data, and
            ' StartBuilding receives that count and the first series' point count.
            NumberOfData = CGraphM3M2.Series.CountCondition(SecantNmin, SecantNmax, 10)
            If NumberOfData > 2 AndAlso CGraphM3M2.Series.FindMark(10).XData IsNot Nothing AndAlso NewSurface.StartBuilding(NumberOfData, CGraphM3M2.Series.FindMark(10).XData.NumOfData) Then
                Dim Cont As Integer = 0

                For Each RefSeries As OutputPlotSeries In CGraphM3M2.Series
                    ' Type 0 is required as well as the mark and N range; a level whose point
                    ' count differs from the surface's nPoints is skipped rather than built.
                    If RefSeries.Type = 0 And RefSeries.mark = 10 And RefSeries.SeriesDatum <= SecantNmax And RefSeries.SeriesDatum >= SecantNmin Then
                        If RefSeries.XData.NumOfData = NewSurface.nPoints Then
                            NewSurface.Build(RefSeries)
                            Cont += 1
                        End If
                    End If
                Next

                NewSurface.EndBuilding()
            End If
        End If

        AddHingeHistoryToGraph(PMMPlane.ThreeDimensional)

        CGraphNMM.ShowAxesValues = ShowValues
        CGraphNMM.ScaleFit()

        If ShowPlanes Then
            ' The three grid planes are placed at coordinate 0.
            CGraphNMM.AddXYGrid(0, dxi.DXiView.MaterialEnum.GrayLine)
            CGraphNMM.AddXZGrid(0, dxi.DXiView.MaterialEnum.GrayLine)
            CGraphNMM.AddYZGrid(0, dxi.DXiView.MaterialEnum.GrayLine)
        End If

        If Not NoZoom Then
            CGraphNMM.ZoomAll()
        End If
    End Sub

    Private Sub ToolStripButton3_Click(sender As Object, e As EventArgs) Handles Asse2ToolSBtn.Click

        ' Asse2ToolSBtn.Click is also handled by ToolStripButton5_Click, so besides setting the
        ' axis flag and button checks, a click triggers the recalculation there.
        AnalizedAxis2 = True
        Asse2ToolSBtn.Checked = True
        Asse3ToolSBtn.Checked = False
    End Sub

    Private Sub ToolStripButton4_Click(sender As Object, e As EventArgs) Handles Asse3ToolSBtn.Click

        AnalizedAxis2 = False
        Asse2ToolSBtn.Checked = False
        Asse3ToolSBtn.Checked = True
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        UpdateFixedKi()
    End Sub

    ''' <summary>
    ''' Computes the section state at the curvature in TextBox1 under the axial load in
    ''' ToolStripTextBox1. It shows the neutral axis, the extreme strains and stresses and the
    ''' moment, then marks that moment on CGraph1.
    ''' </summary>
    Private Sub UpdateFixedKi()

        ' Val returns 0 for non-numeric text and always reads "." as the decimal separator,
        ' whatever the culture. The axial load box is read as UpdateMChi reads it.
        Dim Ki As Single = Val(TextBox1.Text)
        Dim trialM As Single = CSng(ParseAxialLoad(ToolStripTextBox1.Text))

        ' The calculation runs on a new frmSectionBuilder with Section imported. ProcessNUltimate
        ' is called before FindNeutral, which searches for curvature Ki and load trialM about the
        ' axis set by AnalizedAxis2.
        Dim newsection As New frmSectionBuilder
        newsection.ImportSection(Section)
        Dim M As Single
        newsection.ProcessNUltimate()

        newsection.Section.FindNeutral(Ki, trialM, AnalizedAxis2, ListView1)

        AsseNeutroLabel.Text = FormatUnits(newsection.Section.TentativeNeutral, DimensionalFiguresLibrary.dfLen, currentUnits)

        Dim myeps As Single
        Dim mysigma As Single

        ' Each Min/Max call refills myeps and mysigma, so every label pair must be written before
        ' the next call.
        newsection.Section.MinRegionEpsilon(myeps, mysigma)

        ' The strain is shown as a percentage, so 0.0035 becomes "0.35 %".
        epsMaxClsLabel.Text = FormatStd(myeps * 100) & " %"
        sigmaMaxClsLabel.Text = FormatUnits(mysigma, DimensionalFiguresLibrary.dfTension, currentUnits)

        newsection.Section.MinRebarEpsilon(myeps, mysigma)

        epsMinAccLabel.Text = FormatStd(myeps * 100) & " %"
        sigmaMinAccLabel.Text = FormatUnits(mysigma, DimensionalFiguresLibrary.dfTension, currentUnits)

        newsection.Section.MaxRebarEpsilon(myeps, mysigma)

        epsMaxAccLabel.Text = FormatStd(myeps * 100) & " %"
        sigmaMaxAccLabel.Text = FormatUnits(mysigma, DimensionalFiguresLibrary.dfTension, currentUnits)

        newsection.Section.MaxFiberEpsilon(myeps, mysigma)

        epsMaxReinfLabel.Text = FormatStd(myeps * 100) & " %"
        sigmaMaxReinfLabel.Text = FormatUnits(mysigma, DimensionalFiguresLibrary.dfTension, currentUnits)

        ' Axis 2 reads MomentY; otherwise MomentX is used.
        If AnalizedAxis2 Then M = newsection.Section.MomentY Else M = newsection.Section.MomentX
        currentMomentLabel.Text = FormatUnits(M, DimensionalFiguresLibrary.dfMoment, currentUnits)

        Me.CGraph1.RemoveSeries(lang3dm.Language.GetFromDictionary("frmSectionNMBehaviour", "frmSectionNMBehaviour_Msg015"))

        ' Draws a vertical red line from (Ki, 0) up to (Ki, M); for example Ki = 0.0002 and M =
        ' 3000 mark the moment at that curvature on the moment-curvature plot.
        CGraph1.AddLine(lang3dm.Language.GetFromDictionary("frmSectionNMBehaviour", "frmSectionNMBehaviour_Msg016"), Ki, 0, Ki, M, BaseLyr.cGraph.cGraphColor.Red, 4, 1, 1, False, False, "", 0, 0, -2)
    End Sub

    Private Sub CGraph1_MouseDown(sender As Object, e As MouseEventArgs) Handles CGraph1.MouseDown
        ' The clicked X becomes the curvature text, which UpdateFixedKi then reads back with Val.
        TextBox1.Text = BaseLyr.FormatStd(CGraph1.XCurrent)
        UpdateFixedKi()
    End Sub

    Private Sub CGraph1_MouseMove(sender As Object, e As MouseEventArgs) Handles CGraph1.MouseMove
        ' The cursor position is shown as curvature and moment in the current units.
        ToolStripStatusLabel2.Text = lang3dm.Language.GetFromDictionary("frmSectionNMBehaviour", "frmSectionNMBehaviour_Msg017") & BaseLyr.FormatUnits(CGraph1.XGraph, BaseLyr.DimensionalFiguresLibrary.dfCurvature, currentUnits) & "; " + lang3dm.Language.GetFromDictionary("frmSectionNMBehaviour", "Label1", "Text", "Controls") & " = " & BaseLyr.FormatUnits(CGraph1.YGraph, BaseLyr.DimensionalFiguresLibrary.dfMoment, currentUnits)
    End Sub


    ''' <summary>
    ''' UpdateMChi runs before UpdateFixedKi, and both axis buttons also trigger this pair.
    ''' </summary>
    Private Sub ToolStripButton5_Click(sender As Object, e As EventArgs) Handles ToolStripButton5.Click, Asse3ToolSBtn.Click, Asse2ToolSBtn.Click
        UpdateMChi()
        UpdateFixedKi()
    End Sub

End Class
