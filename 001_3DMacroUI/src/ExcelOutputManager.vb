' Exports structural analysis results from the in-memory model to an Excel workbook through COM
' interop, with one worksheet per requested table. CreateExcelFile stores the model, the chosen
' analysis steps and the element groups in fields. It creates a workbook with as many sheets as
' tables, then sends each table kind to its CreateTable method together with a 1-based sheet
' index. Each table walks the analysis steps, makes each step current through GetAnStep, and
' appends rows with AddRowData through a row counter passed by reference. The masonry tables first
' sort a group's boundary interfaces into four sides plus internal horizontal levels with
' GetInterfacesOnEdge, then sum their forces with GetStressOnEdgeOfGroupOfInterfaces. Progress
' updates are sent to the controls' thread with Invoke, and at the end the file is saved, Excel is
' quit and the file is opened through the shell.
Imports Excel = Microsoft.Office.Interop.Excel


Partial Public Class ExcelOutputManager
    ''' <summary>
    ''' Excel instance created by CreateWorkBook; CreateExcelFile quits it and sets it back to
    ''' Nothing after saving, so each export starts a fresh hidden instance.
    ''' </summary>
    Private excelApp As Excel.Application = Nothing
    ''' <summary>
    ''' Workbook owned by excelApp; GetWorkSheet fetches its sheets by index and Save writes it to
    ''' disk.
    ''' </summary>
    Private workBook As Excel.Workbook = Nothing
    ''' <summary>
    ''' Model set at the start of every export; GetAnStep assigns its CurrentAn, and all response
    ''' lookups go through its Response.WallResponses.
    ''' </summary>
    Private model As _3DMCore.Model
    ''' <summary>
    ''' Steps to export. A StepAnalysis of zero or more means a single step; a negative value makes
    ''' the tables loop over every step of the item's static analysis.
    ''' </summary>
    Private outputAnalyses As List(Of AnStepItem)
    ''' <summary>
    ''' Groups visited for every step; each table filters them by TypeGroup or by whether they hold
    ''' masonry panels.
    ''' </summary>
    Private groups As List(Of _3DMCore.ElementGroup)

    ''' <summary>
    ''' Runs the whole export: fields first, then the workbook, then one table per entry in tables,
    ''' then save, close and open. Any exception in these steps is logged by the outer Catch and not
    ''' rethrown, so the caller gets no result or error value. Sheet indices follow the order of
    ''' tables, and every entry uses up one index even if its kind matches no Case.
    ''' </summary>
    Public Sub CreateExcelFile(ByVal model As _3DMCore.Model, ByVal path As String, ByVal outputAnalyses As List(Of AnStepItem), ByVal groups As List(Of _3DMCore.ElementGroup), ByVal tables As List(Of TableEnum), ByVal ProgressBar1 As ProgressBar, ByVal LabelInfo As Label)
        ' Show progress Bar

        ProgressBar1.Invoke(Sub()
                                ' Invoke runs the lambda on the thread that owns the control and
                                ' waits for it to finish, so the progress bar can be updated from
                                ' whichever thread runs the export.
                                ProgressBar1.Value = 0
                            End Sub)

        Try
            Me.model = model
            Me.outputAnalyses = outputAnalyses
            Me.groups = groups


            ' Setting the sheet count to tables.Count makes sure a sheet exists for every index
            ' that the loop below passes to GetWorkSheet.
            Me.CreateWorkBook(tables.Count)

            ' idTable is incremented before each dispatch, so the first table goes to sheet 1,
            ' which matches Excel's 1-based Sheets collection.
            Dim idTable As Integer = 0
            ' Each table renames its sheet to a fixed name. Two entries of the same kind would
            ' therefore try to give two sheets the same name, which Excel refuses, and the error
            ' would end in the outer Catch.
            For Each tab As TableEnum In tables
                idTable = idTable + 1
                Select Case tab
                    Case TableEnum.MaschiFasce
                        Me.CreateTableMaschi(idTable, ProgressBar1, LabelInfo)
                    Case TableEnum.SollecitazioniLati
                        Me.CreateTableSollecitazioniLati(idTable, ProgressBar1, LabelInfo)
                    Case TableEnum.SollecitazioniTaglio
                        Me.CreateTableSollecitazioniTaglio(idTable, ProgressBar1, LabelInfo)
                    Case TableEnum.Travi
                        ' The two beam tables take no label and update only the progress bar.
                        Me.CreateTableTravi(idTable, ProgressBar1)
                    Case TableEnum.TraviHinge
                        Me.CreateTableTraviHinge(idTable, ProgressBar1)
                    Case TableEnum.Displacements
                        Me.CreateTableDisplacementNodes(idTable, ProgressBar1, LabelInfo)
                    Case TableEnum.Drift
                        Me.CreateTableDriftNodes(idTable, ProgressBar1, LabelInfo)
                End Select
            Next

            ProgressBar1.Invoke(Sub()
                                    ' Marquee style shows activity while SaveAs runs, because the
                                    ' save reports no progress of its own.
                                    ProgressBar1.Style = ProgressBarStyle.Marquee
                                End Sub)
            ' Save file
            Me.Save(path)

            ProgressBar1.Invoke(Sub()
                                    ProgressBar1.Style = ProgressBarStyle.Continuous
                                End Sub)

            ' The workbook is closed and Excel quit only after Save returns, whether or not the
            ' user gave up on saving.
            Me.workBook.Close()
            Me.excelApp.Quit()
            Me.workBook = Nothing
            Me.excelApp = Nothing

            Try
                ' Process.Start on a file path opens it with the application associated with its
                ' extension. If that fails, for example because the file was never saved, the
                ' error is only logged.
                Process.Start(path)
            Catch ex As Exception
                BaseLyr.Logger.Log("Errore nell'apertura del file " + path, BaseLyr.DebugLevel.Exception, True)
            End Try

        Catch ex As Exception
            BaseLyr.Logger.Log(ex, "", BaseLyr.DebugLevel.Exception, True)
        End Try
    End Sub

    ''' <summary>
    ''' Holds the seven results for one horizontal level of interfaces. Its fields are passed ByRef
    ''' straight into GetStressOnEdgeOfGroupOfInterfaces, which VB allows for class fields. NumData
    ''' equals the count of the value fields above it.
    ''' </summary>
    Private Class InfoSollLato
        Public N As Single
        Public V As Single
        Public M As Single
        Public Vu As Single
        Public Ac As Single
        Public xc As Single
        Public xt As Single
        Public NumData As Integer = 7
    End Class

#Region "SollLati"

    ''' <summary>
    ''' Builds an AnStep for the item's analysis and step with every output parameter enabled,
    ''' passes False to SetTo, and installs it as model.CurrentAn. Every table calls this before it
    ''' reads results for a step, so the model holds that step's state when the groups are visited.
    ''' Callers ignore the returned value.
    ''' </summary>
    Public Function GetAnStep(ByVal it As AnStepItem) As _3DMCore.AnStep
        Dim aStep As New _3DMCore.AnStep(Me.model)
        Dim filter As New _3DMCore.OutParameterFilter
        filter.SetAll()
        aStep.SetTo(it.Analysis, it.StepAnalysis, filter, False)
        Me.model.CurrentAn = aStep

        Return aStep
    End Function

    ''' <summary>
    ''' Overload used by the beam tables with the item's analysis and an explicit step number.
    ''' Unlike the other overload it passes True to SetTo and does not assign model.CurrentAn.
    ''' </summary>
    Public Function GetAnStep(ByVal aus As _3DMCore.AUStatic, ByVal stp As Integer) As _3DMCore.AnStep
        Dim aStep As New _3DMCore.AnStep(Me.model)
        Dim filter As New _3DMCore.OutParameterFilter
        filter.SetAll()
        aStep.SetTo(aus, stp, filter, True)

        Return aStep
    End Function

    ''' <summary>
    ''' Writes the SollLati sheet. Each row holds N, V, M, Vu, Ac, xc and xt summed over the
    ''' interfaces of each of the four boundary sides of a masonry group. After those columns come
    ''' blocks of eight columns, one for each internal horizontal level of the group. Only static
    ''' items are exported, either for their single step or for every step from 1 to GetTotalSteps.
    ''' </summary>
    Private Sub CreateTableSollecitazioniLati(ByRef idTable As Integer, ByVal ProgressBar1 As ProgressBar, ByVal LabelInfo As Label)

        Dim riga As Integer = 0
        ' 31 = 3 identifying columns + 4 sides × 7 values. Level blocks start right after this
        ' column.
        Dim ncolumns As Integer = 31
        ' Largest number of horizontal levels seen in any group at any step. Headers for the level
        ' blocks are written once at the end, wide enough for the widest row.
        Dim maxPunti As Integer = 0
        Dim tot As Double = 0
        Dim nGr As Integer = Me.groups.Count

        Dim ws As Excel.Worksheet = Me.GetWorkSheet(idTable, "SollLati", ncolumns)

        ' AddRowData increments riga before writing, so starting from 0 this header goes to row 1
        ' and the units below go to row 2.
        Me.AddRowData(ws, riga, "Analisi", "Step", "Group", _
                      "N1", "V1", "M1", "Vu1", "Ac1", "xc1", "xt1", _
                      "N2", "V2", "M2", "Vu2", "Ac2", "xc2", "xt2", _
                      "N3", "V3", "M3", "Vu3", "Ac3", "xc3", "xt3", _
                      "N4", "V4", "M4", "Vu4", "Ac4", "xc4", "xt4")

        Me.AddRowData(ws, riga, " ", " ", " ", _
                      "kN", "kN", "kN*cm", "kN", "cm²", " ", " ", _
                      "kN", "kN", "kN*cm", "kN", "cm²", " ", " ", _
                      "kN", "kN", "kN*cm", "kN", "cm²", " ", " ", _
                      "kN", "kN", "kN*cm", "kN", "cm²", " ", " ")

        ' These lists are ByRef outputs of GetInterfacesOnEdge. Each call replaces them with new
        ' lists, so nothing carries over from one group to the next.
        Dim theHorizontalInterfaces As SortedList(Of Single, SortedList(Of Single, _3DMCore.InterfaceEdge))
        Dim theInterfaces1 As SortedList(Of Single, _3DMCore.InterfaceEdge)
        Dim theInterfaces2 As SortedList(Of Single, _3DMCore.InterfaceEdge)
        Dim theInterfaces3 As SortedList(Of Single, _3DMCore.InterfaceEdge)
        Dim theInterfaces4 As SortedList(Of Single, _3DMCore.InterfaceEdge)


        For Each it As AnStepItem In Me.outputAnalyses

            ' Non-static items produce nothing in this table.
            If Not it.IsStatic() Then Continue For

            ' A non-negative step means one step; a negative one means every step of the item's
            ' AUStatic, handled in the Else branch.
            If it.StepAnalysis >= 0 Then


                Me.GetAnStep(it)
                tot = 0
                For Each group As _3DMCore.ElementGroup In Me.groups
                    tot = tot + 1
                    ProgressBar1.Invoke(Sub()
                                            ' Percent of groups done, e.g. the 2nd of 3 groups
                                            ' gives 66.67, which is rounded to 67 when assigned to
                                            ' Value. Because Invoke is synchronous, the lambda
                                            ' reads tot and group while they still hold this
                                            ' iteration's values.
                                            ProgressBar1.Value = 100 * tot / nGr
                                            LabelInfo.Text = it.Analysis.Name + " (" + it.StepAnalysis.ToString() + "), " + group.Name + ", Writing Table SollLati.."
                                        End Sub)


                    ' Groups with no masonry panels produce no row and are not counted in
                    ' maxPunti.
                    If group.Panels.CountMasonry > 0 Then


                        ' The side lists must be rebuilt after GetAnStep for each group, because
                        ' the Write call below reads responses for the step that is currently set.
                        Me.GetInterfacesOnEdge(group, theInterfaces1, theInterfaces2, theInterfaces3, theInterfaces4, theHorizontalInterfaces)

                        Me.WriteResponseStressOnEdgeOfGroupOfInterfaces(ws, riga, it, group,
                                                                        theInterfaces1, theInterfaces2, theInterfaces3, theInterfaces4,
                                                                        theHorizontalInterfaces)


                        ' Counts the levels that GetInterfacesOnEdge found; only levels where at
                        ' least one interface matched are included.
                        maxPunti = Math.Max(maxPunti, theHorizontalInterfaces.Count)

                    End If
                Next


            Else


                Dim aus As _3DMCore.AUStatic
                Dim t1, t0 As Integer
                Dim [step] As Integer

                aus = it.Austatic
                ' Steps are numbered from 1; step 0 is not exported in this branch.
                t0 = 1
                t1 = aus.GetTotalSteps()

                ' With no groups the whole step loop is skipped, including GetAnStep for each
                ' step.
                If Me.groups.Count > 0 Then

                    tot = 0

                    ' One AnStepItem is reused for every step. Only Analysis and StepAnalysis are
                    ' set, and GetAnStep and the row writers read only these two.
                    Dim nextStep As New AnStepItem()
                    nextStep.Analysis = it.Analysis

                    For [step] = t0 To t1

                        tot = tot + 1
                        ProgressBar1.Invoke(Sub()
                                                ' Here progress counts steps instead of groups, e.g.
                                                ' step 10 of 40 gives 25.
                                                ProgressBar1.Value = 100 * tot / t1
                                                LabelInfo.Text = it.Analysis.Name + " (" + [step].ToString() + "), Writing Table SollLati.."
                                            End Sub)

                        nextStep.StepAnalysis = [step]
                        Me.GetAnStep(nextStep)

                        For Each group As _3DMCore.ElementGroup In Me.groups

                            If group.Panels.CountMasonry > 0 Then

                                Me.GetInterfacesOnEdge(group, theInterfaces1, theInterfaces2, theInterfaces3, theInterfaces4,
                                                       theHorizontalInterfaces)
                                ' The order here differs from the single-step branch, but maxPunti
                                ' only reads the list that was just built, so the result is the
                                ' same.
                                maxPunti = Math.Max(maxPunti, theHorizontalInterfaces.Count)

                                Me.WriteResponseStressOnEdgeOfGroupOfInterfaces(ws, riga, nextStep, group,
                                                                                theInterfaces1, theInterfaces2, theInterfaces3, theInterfaces4,
                                                                                theHorizontalInterfaces)

                            End If
                        Next
                    Next
                End If
            End If
        Next

        ' ADD COLUMNS FOR MORE POINTS

        If maxPunti > 0 Then
            ' AddRowData2 writes at column index + i, so starting from 31 the first block fills
            ' columns 32 to 39. Each block is 8 wide (Z plus seven values). With maxPunti = 2 the
            ' blocks span columns 32 to 47 and ncolumns becomes 47.
            Dim column As Integer = ncolumns
            For i As Integer = 1 To maxPunti
                ' Rows 1 and 2 are passed as literals; AddRowData2 does not change its row or
                ' column arguments.
                Me.AddRowData2(ws, column, 1, "Z", "N", "V", "M", "Vu", "Ac", "xc", "xt")
                Me.AddRowData2(ws, column, 2, "cm", "kN", "kN", "kN*cm", "kN", "cm²", " ", " ")
                column = column + 8
            Next
            ncolumns = ncolumns + maxPunti * 8

        End If

        ' GetWorkSheet formatted only the first 31 header columns, so both header rows are
        ' formatted again over the widened range after the level blocks have been added.
        Me.AutoFit(ws, ncolumns)
        Me.FormatRow(ws, 1, ncolumns, System.Drawing.Color.Green, True)
        Me.FormatRow(ws, 2, ncolumns, System.Drawing.Color.LightGreen, False)

    End Sub

    ''' <summary>
    ''' Sets Gamma, Phi, DriftH and DriftB to the per-panel values with the largest magnitude,
    ''' keeping their sign. For example, DriftH values of 0.002, -0.005 and 0.003 give DriftH =
    ''' -0.005. Because the test is a strict less-than, the first of two equal magnitudes is kept,
    ''' and all-zero values leave 0. H and B are the group's vertical extent and its x extent in the
    ''' reference system.
    ''' </summary>
    Private Sub GetGamma2(ByVal group As _3DMCore.ElementGroup, ByRef Gamma As Single, ByRef Phi As Single, ByRef H As Single, ByRef B As Single, ByRef DriftH As Single, ByRef DriftB As Single)

        Gamma = 0
        Phi = 0
        H = 0
        B = 0
        DriftH = 0
        DriftB = 0

        Dim refSys As _3DMCore.ReferenceSystem

        ' The reference system of the first panel's wall is used to convert the nodes of every
        ' panel in the group.
        refSys = group.Panels.First.GetAsPanel().Wall.GetReferenceSystem

        Dim DriftMaxH As Single = 0
        Dim DriftMaxB As Single = 0
        Dim GammaMax As Single = 0
        Dim PhiMax As Single = 0
        Dim tempDriftH As Single = 0
        Dim tempDriftB As Single = 0
        Dim tempGamma As Single = 0
        Dim tempPhi As Single = 0
        Dim ZMin, ZMax As Single
        Dim XMin, XMax As Single

        If group.Panels.Count > 0 Then
            For Each pan1 As _3DMCore.Panel In group.Panels
                tempDriftH = pan1.CurrentDriftH
                tempDriftB = pan1.CurrentDriftB
                tempGamma = pan1.CurrentGamma
                tempPhi = pan1.CurrentPhi
                If DriftMaxH < Math.Abs(tempDriftH) Then
                    DriftMaxH = Math.Abs(tempDriftH)
                    DriftH = tempDriftH
                End If
                If DriftMaxB < Math.Abs(tempDriftB) Then
                    DriftMaxB = Math.Abs(tempDriftB)
                    DriftB = tempDriftB
                End If

                If GammaMax < Math.Abs(tempGamma) Then
                    GammaMax = Math.Abs(tempGamma)
                    Gamma = tempGamma
                End If
                If PhiMax < Math.Abs(tempPhi) Then
                    PhiMax = Math.Abs(tempPhi)
                    Phi = tempPhi
                End If
            Next

        End If

        ZMin = group.Panels.Cast(Of _3DMCore.Panel)().[Select](Function(p) p.MinZ()).Min
        ZMax = group.Panels.Cast(Of _3DMCore.Panel)().[Select](Function(p) p.MaxZ()).Max()

        ' SelectMany pairs each panel with each of its nodes and keeps only the converted x. The
        ' query is deferred, so Max and Min each enumerate it again.
        Dim xCoords = group.Panels.Cast(Of _3DMCore.Panel).SelectMany(Function(p) p.Node, Function(p, n) refSys.ConvertToParent(n.GetAsVector3F()).x)
        XMax = xCoords.Max
        XMin = xCoords.Min


        B = Math.Abs(XMax - XMin)
        H = Math.Abs(ZMax - ZMin)

    End Sub

    ''' <summary>
    ''' Derives the group's drift from averaged corner deformations. Horizontal local deformation is
    ''' averaged at the bottom corners (index 1 at XMax, 0 at XMin) and at the top corners (2 at
    ''' XMax, 3 at XMin). Vertical local deformation is averaged along the right edge (2 at top, 1
    ''' at bottom) and the left edge (3 at top, 0 at bottom). Then DriftH = (XpMax - XpMin)/H,
    ''' DriftB = (YpMax - YpMin)/B, Gamma = |DriftH + DriftB| and Phi = 0.5·|DriftH - DriftB|. For
    ''' example, XpMax 0.6, XpMin 0.1, H 250, YpMax 0.3, YpMin 0.1 and B 100 give DriftH 0.002,
    ''' DriftB 0.002, Gamma 0.004 and Phi 0.
    ''' </summary>
    Private Sub GetGamma(ByVal group As _3DMCore.ElementGroup, ByRef Gamma As Single, ByRef Phi As Single, ByRef H As Single, ByRef B As Single, ByRef DriftH As Single, ByRef DriftB As Single)

        Gamma = 0
        Phi = 0
        H = 0
        B = 0


        ' The sums start at 0, so a corner group with no matching panel contributes 0 to the
        ' differences below.
        Dim XpMin As Single = 0
        Dim YpMax As Single = 0
        Dim XpMax As Single = 0
        Dim YpMin As Single = 0
        Dim indexp As Integer = 0

        Dim XMin, XMax As Single
        Dim refSys As _3DMCore.ReferenceSystem
        Dim ZpMin As Single
        Dim ZpMax As Single

        refSys = group.Panels.First.GetAsPanel().Wall.GetReferenceSystem

        ' The x extent uses every node of every panel converted with the first panel's reference
        ' system. IsAtX later tests against these same values.
        Dim xCoords = group.Panels.Cast(Of _3DMCore.Panel).SelectMany(Function(p) p.Node, Function(p, n) refSys.ConvertToParent(n.GetAsVector3F()).x)
        XMax = xCoords.Max
        XMin = xCoords.Min

        ZpMin = group.Panels.Cast(Of _3DMCore.Panel).[Select](Function(p) p.MinZ()).Min

        ' The exact Single comparison works because ZpMin was taken from the same MinZ values.
        Dim pMinZ = From p As _3DMCore.Panel In group.Panels Where p.MinZ() = ZpMin Select p

        indexp = 0
        For Each pan As _3DMCore.Panel In pMinZ
            ' A panel that touches both XMin and XMax, as in a one-panel group, adds both of its
            ' bottom corners and counts twice in indexp.
            If pan.IsAtX(XMax, refSys) Then
                XpMin = XpMin + pan.CurrentXLocalDeformation(1)
                indexp = indexp + 1
            End If
            If pan.IsAtX(XMin, refSys) Then
                XpMin = XpMin + pan.CurrentXLocalDeformation(0)
                indexp = indexp + 1

            End If
        Next
        ' Averaging happens only when at least one corner matched; otherwise XpMin stays 0.
        If indexp > 0 Then XpMin = XpMin / indexp

        ZpMax = group.Panels.Cast(Of _3DMCore.Panel)().[Select](Function(p) p.MaxZ()).Max()

        Dim pMaxZ = From p As _3DMCore.Panel In group.Panels Where p.MaxZ() = ZpMax Select p

        indexp = 0
        For Each pan As _3DMCore.Panel In pMaxZ
            If pan.IsAtX(XMax, refSys) Then
                XpMax = XpMax + pan.CurrentXLocalDeformation(2)
                indexp = indexp + 1
            End If
            If pan.IsAtX(XMin, refSys) Then
                XpMax = XpMax + pan.CurrentXLocalDeformation(3)
                indexp = indexp + 1
            End If
        Next
        If indexp > 0 Then XpMax = XpMax / indexp


        ' The right-edge panels contribute their top corner if they reach ZpMax and their bottom
        ' corner if they start at ZpMin; a panel that spans the full height contributes both.
        Dim pMaxX = From p As _3DMCore.Panel In group.Panels Where p.IsAtX(XMax, refSys) Select p

        indexp = 0
        For Each pan As _3DMCore.Panel In pMaxX
            If pan.Zmax = ZpMax Then
                YpMax = YpMax + pan.CurrentYLocalDeformation(2) ' pdy
                indexp = indexp + 1
            End If
            If pan.MinZ = ZpMin Then
                YpMax = YpMax + pan.CurrentYLocalDeformation(1) ' pdy
                indexp = indexp + 1
            End If

        Next
        If indexp > 0 Then YpMax = YpMax / indexp

        Dim pMinX = From p As _3DMCore.Panel In group.Panels Where p.IsAtX(XMin, refSys) Select p
        indexp = 0
        For Each pan As _3DMCore.Panel In pMinX
            If pan.Zmax = ZpMax Then
                YpMin = YpMin + pan.CurrentYLocalDeformation(3) ' pdy
                indexp = indexp + 1
            End If
            If pan.MinZ = ZpMin Then
                YpMin = YpMin + pan.CurrentYLocalDeformation(0) ' pdy
                indexp = indexp + 1
            End If

        Next
        If indexp > 0 Then YpMin = YpMin / indexp


        B = Math.Abs(XMax - XMin)
        ' With Single arithmetic, a group with zero height or width makes the divisions below give
        ' infinity or NaN instead of throwing.
        H = Math.Abs(ZpMax - ZpMin)

        Phi = 0.5F * Math.Abs((XpMax - XpMin) / H + (YpMin - YpMax) / B)
        Gamma = Math.Abs((XpMax - XpMin) / H + (YpMax - YpMin) / B)

        DriftH = (XpMax - XpMin) / H
        DriftB = (YpMax - YpMin) / B

    End Sub

    ''' <summary>
    ''' Variant of GetGamma that reads raw translations from each panel's PanelResponse, using
    ''' Data(0) of ugdl entries 0 to 3. It averages them over every panel on the bottom, top, right
    ''' and left boundaries instead of over matching corners, and returns DriftH and DriftB as
    ''' absolute values. Locals that are not initialized start at 0, as VB locals do.
    ''' </summary>
    Private Sub GetGammaOld(ByVal group As _3DMCore.ElementGroup, ByRef Gamma As Single, ByRef Phi As Single, ByRef H As Single, ByRef B As Single, ByRef DriftH As Single, ByRef DriftB As Single)

        Gamma = 0
        Phi = 0
        H = 0
        B = 0


        Dim XMin, XMax As Single

        Dim refSys As _3DMCore.ReferenceSystem
        Dim XpMin As Single
        Dim YpMax As Single
        Dim XpMax As Single
        Dim YpMin As Single
        Dim ZpMin As Single
        Dim ZpMax As Single
        Dim indexp As Integer = 0

        refSys = group.Panels.First.GetAsPanel().Wall.GetReferenceSystem

        ZpMin = group.Panels.Cast(Of _3DMCore.Panel).[Select](Function(p) p.MinZ()).Min

        Dim pMinZ = From p As _3DMCore.Panel In group.Panels Where p.MinZ() = ZpMin Select p

        indexp = pMinZ.Count
        If indexp > 0 Then
            For Each pan As _3DMCore.Panel In pMinZ

                ' The response arrays are indexed by the wall's ModelIndex and then by the panel's
                ' WallIndex within that wall.
                Dim pr As _3DMCore.PanelResponse = Me.model.Response.WallResponses(pan.Wall.ModelIndex).PanelResponses(pan.WallIndex)

                XpMin = XpMin + pr.ugdl(0).Data(0)
            Next
            XpMin = XpMin / indexp
        End If


        ZpMax = group.Panels.Cast(Of _3DMCore.Panel)().[Select](Function(p) p.MaxZ()).Max()

        Dim pMaxZ = From p As _3DMCore.Panel In group.Panels Where p.MaxZ() = ZpMax Select p

        indexp = pMaxZ.Count
        If indexp > 0 Then


            For Each pan As _3DMCore.Panel In pMaxZ

                Dim pr As _3DMCore.PanelResponse = Me.model.Response.WallResponses(pan.Wall.ModelIndex).PanelResponses(pan.WallIndex)


                XpMax = XpMax + pr.ugdl(2).Data(0)

            Next
            XpMax = XpMax / indexp
        End If


        Dim xCoords = group.Panels.Cast(Of _3DMCore.Panel)().SelectMany(Function(p) p.Node, Function(p, n) refSys.ConvertToParent(n.GetAsVector3F()).x)
        ' xCoords is a deferred query, so XMax here and XMin further down each enumerate the nodes
        ' again.
        XMax = xCoords.Max

        Dim pMaxX = From p As _3DMCore.Panel In group.Panels Where p.IsAtX(XMax, refSys) Select p

        indexp = pMaxX.Count
        If indexp > 0 Then
            For Each pan As _3DMCore.Panel In pMaxX

                Dim pr As _3DMCore.PanelResponse = Me.model.Response.WallResponses(pan.Wall.ModelIndex).PanelResponses(pan.WallIndex)

                YpMax = YpMax + pr.ugdl(1).Data(0)
            Next
            YpMax = YpMax / indexp

        End If

        XMin = xCoords.Min

        Dim pMinX = From p As _3DMCore.Panel In group.Panels Where p.IsAtX(XMin, refSys) Select p

        indexp = pMinX.Count
        If indexp > 0 Then

            For Each pan As _3DMCore.Panel In pMinX
                Dim pr As _3DMCore.PanelResponse = Me.model.Response.WallResponses(pan.Wall.ModelIndex).PanelResponses(pan.WallIndex)
                YpMin = YpMin + pr.ugdl(3).Data(0)
            Next
            YpMin = YpMin / indexp

        End If


        B = Math.Abs(XMax - XMin)
        H = Math.Abs(ZpMax - ZpMin)

        Phi = 0.5F * Math.Abs((XpMax - XpMin) / H + (YpMin - YpMax) / B)
        Gamma = Math.Abs((XpMax - XpMin) / H + (YpMax - YpMin) / B)

        DriftH = Math.Abs((XpMax - XpMin) / H)
        DriftB = Math.Abs((YpMax - YpMin) / B)

    End Sub

    ' Collect interface on a edge of group and assign to up-left-right-down
    Private Sub GetInterfacesOnEdge(ByVal group As _3DMCore.ElementGroup,
                                     ByRef theInterfaces1 As SortedList(Of Single, _3DMCore.InterfaceEdge),
                                     ByRef theInterfaces2 As SortedList(Of Single, _3DMCore.InterfaceEdge),
                                     ByRef theInterfaces3 As SortedList(Of Single, _3DMCore.InterfaceEdge),
                                     ByRef theInterfaces4 As SortedList(Of Single, _3DMCore.InterfaceEdge),
                                     ByRef theHorizontalInterfaces As SortedList(Of Single, SortedList(Of Single, _3DMCore.InterfaceEdge)))

        ' Fills four side lists and a per-level dictionary from the group's masonry panels.
        ' theInterfaces1 holds the bottom edge keyed by x, theInterfaces4 the left (XMin) edge
        ' keyed by y, theInterfaces3 the top edge keyed by x, and theInterfaces2 the right (XMax)
        ' edge keyed by y. Keys are the coordinates of edge.G() after ConvertInParent, so each
        ' list is sorted along its side. SortedList.Add throws on a duplicate key, so two
        ' interfaces sharing a coordinate on one side raise an exception that ends in
        ' CreateExcelFile's Catch.
        theInterfaces1 = New SortedList(Of Single, _3DMCore.InterfaceEdge)
        theInterfaces2 = New SortedList(Of Single, _3DMCore.InterfaceEdge)
        theInterfaces3 = New SortedList(Of Single, _3DMCore.InterfaceEdge)
        theInterfaces4 = New SortedList(Of Single, _3DMCore.InterfaceEdge)
        theHorizontalInterfaces = New SortedList(Of Single, SortedList(Of Single, _3DMCore.InterfaceEdge))

        Dim pNodeH As _3DMCore.Node()
        Dim zLevel As Single
        Dim XMin As Single
        Dim ZMax As Single
        Dim XMax As Single
        Dim refSys As _3DMCore.ReferenceSystem
        Dim N0 As BaseLyr.Vector3F
        Dim N1 As BaseLyr.Vector3F

        ' Get coordinate Z-lower
        zLevel = group.Panels.Cast(Of _3DMCore.Panel)().[Select](Function(p) p.ComputationalMinZ()).Min

        ' Get panels at Z-lower
        Dim theP1 = From p As _3DMCore.Panel In group.Panels Where p.ComputationalMinZ() = zLevel Select p

        ' Get all interface at Z-lower >>> Side 0
        If theP1.Count > 0 Then

            ' The bottom side uses the reference system of the first bottom panel's wall for every
            ' bottom panel.
            refSys = theP1.First().Wall.GetReferenceSystem()

            For Each pan As _3DMCore.Panel In theP1

                ' GetNodeAtZ returns two nodes of the panel at that height. CheckInterface keeps
                ' the panel interfaces whose end nodes both line up with these two nodes.
                pNodeH = pan.GetNodeAtZ(zLevel, refSys)
                N0 = pNodeH(0).GetAsVector3F()
                N1 = pNodeH(1).GetAsVector3F()

                Dim theIE = (From ie As _3DMCore.InterfaceEdge In pan.Interfaces
                             Where CheckInterface(ie, N0, N1)
                             Select ie)

                For Each edge As _3DMCore.InterfaceEdge In theIE
                    ' The sort key is taken from the converted point, so interfaces of different
                    ' panels along one side merge into one ordered sequence.
                    Dim iComputeNode As BaseLyr.Vector3F = edge.G()
                    iComputeNode = refSys.ConvertInParent(iComputeNode)
                    ' CORRETTO
                    theInterfaces1.Add(iComputeNode.x, edge)
                Next
            Next
        End If


        ' Get refsystem of group
        refSys = group.Panels.First().GetAsPanel().Wall.GetReferenceSystem()
        ' Get coordinate X-min
        XMin = group.Panels.Cast(Of _3DMCore.Panel)().SelectMany(Function(p) p.ComputationalNode, Function(p, n) refSys.ConvertInParent(n.GetAsVector3F()).x).Min

        ' Get panels at X-min
        Dim theP2 = From p As _3DMCore.Panel In group.Panels Where p.IsAtX(XMin, refSys) Select p

        ' Get all interface at X-min >>> Side 3
        If theP2.Count > 0 Then

            ' The left side switches to the reference system of the first panel found at XMin.
            refSys = theP2.First().Wall.GetReferenceSystem()

            For Each pan As _3DMCore.Panel In theP2

                ' GetNodeAtX gives the panel's two nodes on the vertical line at XMin, and the
                ' interface test then proceeds as for the bottom side.
                pNodeH = pan.GetNodeAtX(XMin, refSys)
                N0 = pNodeH(0).GetAsVector3F()
                N1 = pNodeH(1).GetAsVector3F()

                Dim theIE = (From ie As _3DMCore.InterfaceEdge In pan.Interfaces
                             Where CheckInterface(ie, N0, N1)
                             Select ie)

                For Each edge As _3DMCore.InterfaceEdge In theIE
                    Dim iComputeNode As BaseLyr.Vector3F = edge.G()
                    iComputeNode = refSys.ConvertInParent(iComputeNode)
                    ' CORRETTO
                    theInterfaces4.Add(iComputeNode.y, edge)
                Next


            Next
        End If


        ' Get coordinate Z-upper
        ZMax = group.Panels.Cast(Of _3DMCore.Panel)().[Select](Function(p) p.ComputationalMaxZ()).Max

        ' Get panels at Z-upper
        Dim theP3 = From p As _3DMCore.Panel In group.Panels Where p.ComputationalMaxZ() = ZMax Select p

        ' Get all interface at Z-upper >>> Side 2
        If theP3.Count > 0 Then

            ' The top side uses the reference system of the first panel at the highest
            ' computational Z.
            refSys = theP3.First().Wall.GetReferenceSystem()

            For Each pan As _3DMCore.Panel In theP3

                pNodeH = pan.GetNodeAtZ(ZMax, refSys)
                N0 = pNodeH(0).GetAsVector3F()
                N1 = pNodeH(1).GetAsVector3F()

                Dim theIE = (From ie As _3DMCore.InterfaceEdge In pan.Interfaces
                             Where CheckInterface(ie, N0, N1)
                             Select ie)

                For Each edge As _3DMCore.InterfaceEdge In theIE
                    Dim iComputeNode As BaseLyr.Vector3F = edge.G()
                    iComputeNode = refSys.ConvertInParent(iComputeNode)
                    ' CORRETTO
                    theInterfaces3.Add(iComputeNode.x, edge)
                Next

            Next
        End If


        ' Get coordinate X-max
        XMax = group.Panels.Cast(Of _3DMCore.Panel)().SelectMany(Function(p) p.ComputationalNode, Function(p, n) refSys.ConvertInParent(n.GetAsVector3F()).x).Max
        ' Get refsystem of group
        refSys = group.Panels.First().GetAsPanel().Wall.GetReferenceSystem()

        ' Get panels at X-max
        Dim theP4 = From p As _3DMCore.Panel In group.Panels Where p.IsAtX(XMax, refSys) Select p

        ' Get all interface at X-max >>> Side 1
        If theP4.Count > 0 Then


            ' XMax above was computed with the reference system left by the top-side block, before
            ' refSys was reset to the first panel's wall; membership and node lookups here use the
            ' reset one.
            For Each pan As _3DMCore.Panel In theP4

                pNodeH = pan.GetNodeAtX(XMax, refSys)
                N0 = pNodeH(0).GetAsVector3F()
                N1 = pNodeH(1).GetAsVector3F()
                Dim theIE = (From ie As _3DMCore.InterfaceEdge In pan.Interfaces
                             Where CheckInterface(ie, N0, N1)
                             Select ie)

                For Each edge As _3DMCore.InterfaceEdge In theIE

                    Dim iComputeNode As BaseLyr.Vector3F = edge.G()
                    iComputeNode = refSys.ConvertInParent(iComputeNode)

                    ' CORRETTO
                    theInterfaces2.Add(iComputeNode.y, edge)

                Next

            Next
        End If


        ' ********** ELABORATE HORIZONTAL INTERFACES


        Dim pminZ = From p As _3DMCore.Panel In group.Panels Order By p.ComputationalMinZ Select p.ComputationalMinZ
        ' Distinct computational bottom heights in ascending order; the SortedList removes
        ' repeated values.
        Dim slice As New SortedList(Of Single, Single)
        For Each z As Single In pminZ
            If Not slice.ContainsKey(z) Then
                slice.Add(z, z)
            End If
        Next


        ' The lowest height is the group's bottom edge, already stored in theInterfaces1, so it is
        ' removed. For example, panel bottoms at 0, 0, 300, 300 and 600 leave levels 300 and 600.
        slice.RemoveAt(0)
        For Each kvp As KeyValuePair(Of Single, Single) In slice

            'Get Zpanels
            zLevel = kvp.Value

            'Get panels Zpanels
            Dim thePanels = From p As _3DMCore.Panel In group.Panels Where p.ComputationalMinZ() = zLevel Select p

            ' Only panels that start at this level give interfaces for it.
            If thePanels.Count > 0 Then

                refSys = thePanels.First().Wall.GetReferenceSystem()

                'Get all interfaces Zpanels
                For Each pan As _3DMCore.Panel In thePanels
                    pNodeH = pan.GetNodeAtZ(zLevel, refSys)
                    N0 = pNodeH(0).GetAsVector3F()
                    N1 = pNodeH(1).GetAsVector3F()

                    Dim theIE = (From ie As _3DMCore.InterfaceEdge In pan.Interfaces
                                 Where CheckInterface(ie, N0, N1)
                                 Select ie)

                    For Each edge As _3DMCore.InterfaceEdge In theIE

                        Dim iComputeNode As BaseLyr.Vector3F = edge.G()
                        iComputeNode = refSys.ConvertInParent(iComputeNode)
                        ' The inner list is created only when an interface matches, so a level
                        ' with no matching interface is missing from the result and does not count
                        ' toward maxPunti.
                        If Not theHorizontalInterfaces.ContainsKey(zLevel) Then
                            theHorizontalInterfaces.Add(zLevel, New SortedList(Of Single, _3DMCore.InterfaceEdge))
                        End If
                        theHorizontalInterfaces(zLevel).Add(iComputeNode.x, edge)

                    Next

                Next

            End If

        Next


    End Sub

    ''' <summary>
    ''' Returns True only when both end nodes of the interface line up with the segment n0 to n1,
    ''' according to AlignNodes returning a positive code when called with 1 and Nothing as its last
    ''' arguments. The second node is tested only if the first passes.
    ''' </summary>
    Private Function CheckInterface(ByVal ie As _3DMCore.InterfaceEdge,
                                     ByVal n0 As BaseLyr.Vector3F, ByVal n1 As BaseLyr.Vector3F) As Boolean

        Dim P00 As BaseLyr.Vector3F
        Dim P01 As BaseLyr.Vector3F
        Dim P10 As BaseLyr.Vector3F
        Dim P11 As BaseLyr.Vector3F
        Dim rc As Integer

        P00 = ie.Interf.Node(0).GetAsVector3F()
        P01 = ie.Interf.Node(1).GetAsVector3F()
        P10 = n0
        P11 = n1

        rc = 0
        rc = ModelManagement.ModelOperations.AlignNodes(P00, P10, P11, 1, Nothing)
        If rc > 0 Then
            rc = ModelManagement.ModelOperations.AlignNodes(P01, n0, n1, 1, Nothing)
            Return rc > 0
        End If

        Return False

    End Function


    ''' <summary>
    ''' Writes one SollLati row for a group at the current step. The four side lists fill columns
    ''' N1..xt1 through N4..xt4, in the order bottom, right, top, left. The same row then gets one
    ''' eight-column block per horizontal level in ascending Z.
    ''' </summary>
    Private Sub WriteResponseStressOnEdgeOfGroupOfInterfaces(ByVal ws As Excel.Worksheet,
                                                              ByRef riga As Integer,
                                                              ByVal it As AnStepItem,
                                                              ByVal group As _3DMCore.ElementGroup,
                                                              ByVal theInterfaces1 As SortedList(Of Single, _3DMCore.InterfaceEdge),
                                                              ByVal theInterfaces2 As SortedList(Of Single, _3DMCore.InterfaceEdge),
                                                              ByVal theInterfaces3 As SortedList(Of Single, _3DMCore.InterfaceEdge),
                                                              ByVal theInterfaces4 As SortedList(Of Single, _3DMCore.InterfaceEdge),
                                                              ByVal theHorizontalInterfaces As SortedList(Of Single, SortedList(Of Single, _3DMCore.InterfaceEdge)))

        Dim NInterfSide0 As Single
        Dim VInterfSide0 As Single
        Dim MInterfSide0 As Single
        Dim VuInterfSide0 As Single
        Dim AcInterfSide0 As Single
        Dim xcInterfSide0 As Single
        Dim xtInterfSide0 As Single


        Dim NInterfSide1 As Single
        Dim VInterfSide1 As Single
        Dim MInterfSide1 As Single
        Dim VuInterfSide1 As Single
        Dim AcInterfSide1 As Single
        Dim xcInterfSide1 As Single
        Dim xtInterfSide1 As Single


        Dim NInterfSide2 As Single
        Dim VInterfSide2 As Single
        Dim MInterfSide2 As Single
        Dim VuInterfSide2 As Single
        Dim AcInterfSide2 As Single
        Dim xcInterfSide2 As Single
        Dim xtInterfSide2 As Single


        Dim NInterfSide3 As Single
        Dim VInterfSide3 As Single
        Dim MInterfSide3 As Single
        Dim VuInterfSide3 As Single
        Dim AcInterfSide3 As Single
        Dim xcInterfSide3 As Single
        Dim xtInterfSide3 As Single


        ' If all four sides are empty, nothing is written and riga is left unchanged, so the group
        ' leaves no blank line.
        If theInterfaces1.Count + theInterfaces2.Count + theInterfaces3.Count + theInterfaces4.Count > 0 Then

            Me.GetStressOnEdgeOfGroupOfInterfaces(it, group, theInterfaces1, NInterfSide0, VInterfSide0, MInterfSide0, VuInterfSide0, AcInterfSide0, xcInterfSide0, xtInterfSide0)
            Me.GetStressOnEdgeOfGroupOfInterfaces(it, group, theInterfaces2, NInterfSide1, VInterfSide1, MInterfSide1, VuInterfSide1, AcInterfSide1, xcInterfSide1, xtInterfSide1)
            Me.GetStressOnEdgeOfGroupOfInterfaces(it, group, theInterfaces3, NInterfSide2, VInterfSide2, MInterfSide2, VuInterfSide2, AcInterfSide2, xcInterfSide2, xtInterfSide2)
            Me.GetStressOnEdgeOfGroupOfInterfaces(it, group, theInterfaces4, NInterfSide3, VInterfSide3, MInterfSide3, VuInterfSide3, AcInterfSide3, xcInterfSide3, xtInterfSide3)


            ' The step is passed as a number, so AddRowData right-aligns it, while the names are
            ' centred.
            Me.AddRowData(ws, riga, it.Analysis.Name, it.StepAnalysis, group.Name,
                                NInterfSide0, VInterfSide0, MInterfSide0, VuInterfSide0, AcInterfSide0, xcInterfSide0, xtInterfSide0,
                                NInterfSide1, VInterfSide1, MInterfSide1, VuInterfSide1, AcInterfSide1, xcInterfSide1, xtInterfSide1,
                                NInterfSide2, VInterfSide2, MInterfSide2, VuInterfSide2, AcInterfSide2, xcInterfSide2, xtInterfSide2,
                                NInterfSide3, VInterfSide3, MInterfSide3, VuInterfSide3, AcInterfSide3, xcInterfSide3, xtInterfSide3)


            ' INFO ON HORIZONTAL INTERFACE

            Dim dataInfo As New SortedList(Of Single, InfoSollLato)
            ' Matches the header layout: the first level block starts at column 32 and each later
            ' block is 8 columns further, e.g. the third level fills columns 48 to 55.
            Dim nDataFix As Integer = 31

            For Each kvp As KeyValuePair(Of Single, SortedList(Of Single, _3DMCore.InterfaceEdge)) In theHorizontalInterfaces

                Dim i As New InfoSollLato

                ' Each level is summed exactly like a side, using its interfaces sorted by x.
                Me.GetStressOnEdgeOfGroupOfInterfaces(it, group, kvp.Value, i.N, i.V, i.M, i.Vu, i.Ac, i.xc, i.xt)
                dataInfo.Add(kvp.Key, i)

                ' riga was already advanced by the AddRowData above, so the level blocks land on
                ' the same row as the side values.
                Me.AddRowData2(ws, nDataFix, riga, kvp.Key, i.N, i.V, i.M, i.Vu, i.Ac, i.xc, i.xt)
                nDataFix = nDataFix + 8

            Next

        End If

    End Sub

    ''' <summary>
    ''' Sums the responses of one sorted list of interfaces. lenEdge becomes the largest of the four
    ''' distances between the end nodes of the first and last interface, which is the span of the
    ''' side. centerBariPoint is the midpoint from ComputeForceCentre. For each interface, GetNM
    ''' gives the axial force and the moment about that point, and GetT gives the shear. For panel
    ''' elements it also adds the compressed area Ac, the shear capacity Vu and the xc and xt
    ''' lengths scaled to the span. An empty list leaves every output at 0.
    ''' </summary>
    Private Sub GetStressOnEdgeOfGroupOfInterfaces(ByVal it As AnStepItem,
                                                   ByVal group As _3DMCore.ElementGroup, ByVal theInterfaces As SortedList(Of Single, _3DMCore.InterfaceEdge),
                                                   ByRef N As Single, ByRef V As Single, ByRef M As Single, ByRef Vu As Single, ByRef Ac As Single, ByRef xc As Single, ByRef xt As Single)

        N = 0
        V = 0
        M = 0
        Vu = 0
        xc = 0
        xt = 0
        Ac = 0

        If 1 = 1 Then


            Dim NzR_ As Single
            Dim VR_ As Single
            Dim MR_ As Single
            Dim lenEdge As Single
            Dim lenInterfaceEdge As Single
            Dim pr As _3DMCore.InterfaceResponse
            Dim savePan As _3DMCore.WallElement
            Dim forcePoint As BaseLyr.Vector3F
            Dim i1 As Integer
            Dim i2 As Integer
            Dim I As Integer
            Dim nX As Integer
            ' These receive values from GetNAbscissa and GetPrFlessString; only the pFlex result
            ' of that chain feeds the totals.
            Dim par1, par2, par3, par4, par5, par6 As Single
            Dim n21 As String
            Dim n22 As String
            Dim n23 As String

            If theInterfaces.Count > 0 Then

                Dim centerBariPoint As New BaseLyr.Vector3F()
                Dim i_kvp As KeyValuePair(Of Single, _3DMCore.InterfaceEdge)
                Dim iESt As _3DMCore.InterfaceEdge
                Dim iEEnd As _3DMCore.InterfaceEdge

                i_kvp = theInterfaces.First()
                iESt = i_kvp.Value

                i_kvp = theInterfaces.Last()
                iEEnd = i_kvp.Value

                ' Station
                i1 = 0
                ' End Station
                i2 = 1

                ' Begins with the first node of the first interface and the second node of the
                ' last one; the three checks below switch to another pair whenever it is farther
                ' apart. For example, with nodes at x 0 and 50 on the first interface and 150 and
                ' 200 on the last, the pair 0 to 200 wins and lenEdge = 200.
                lenEdge = (iESt.Interf.Node(i1).GetAsVector3F()).Subtr((iEEnd.Interf.Node(i2).GetAsVector3F())).Abs()

                If lenEdge < (iESt.Interf.Node(0).GetAsVector3F().Subtr((iEEnd.Interf.Node(0).GetAsVector3F())).Abs()) Then
                    i1 = 0
                    i2 = 0
                    lenEdge = (iESt.Interf.Node(i1).GetAsVector3F()).Subtr((iEEnd.Interf.Node(i2).GetAsVector3F())).Abs()
                End If
                If lenEdge < (iESt.Interf.Node(1).GetAsVector3F().Subtr((iEEnd.Interf.Node(0).GetAsVector3F())).Abs()) Then
                    i1 = 1
                    i2 = 0
                    lenEdge = (iESt.Interf.Node(i1).GetAsVector3F()).Subtr((iEEnd.Interf.Node(i2).GetAsVector3F())).Abs()
                End If
                If lenEdge < (iESt.Interf.Node(1).GetAsVector3F().Subtr((iEEnd.Interf.Node(1).GetAsVector3F())).Abs()) Then
                    i1 = 1
                    i2 = 1
                    lenEdge = (iESt.Interf.Node(i1).GetAsVector3F()).Subtr((iEEnd.Interf.Node(i2).GetAsVector3F())).Abs()
                End If

                ' With True, ComputeForceCentre returns only the midpoint of the same farthest
                ' pair, so moments are taken about the centre of the side.
                centerBariPoint = Me.ComputeForceCentre(theInterfaces, True)

                N = 0
                M = 0
                V = 0
                Vu = 0
                Ac = 0
                Dim NInterfSideStep As Single = 0


                Dim listXc As New List(Of Single)
                Dim listXt As New List(Of Single)


                ' The loop variable is the i_kvp already declared above; it is overwritten here,
                ' after First and Last were read.
                For Each i_kvp In theInterfaces
                    Dim [interface] As _3DMCore.InterfaceEdge = i_kvp.Value
                    ' The response belongs to the wall of the panel that owns the edge and is
                    ' indexed by the interface's WallIndex in that wall.
                    pr = Me.model.Response.WallResponses([interface].Owner.Wall.ModelIndex).InterfaceResponses([interface].Interf.WallIndex)

                    I = 0
                    savePan = [interface].Interf.Element(I)

                    ' An interface between two non-masonry elements is skipped and adds nothing.
                    If Not savePan.IsMasonryElement Then
                        I = 1
                        savePan = [interface].Interf.Element(I)
                        If Not savePan.IsMasonryElement Then Continue For

                    End If

                    ' i1 is the element edge that the interface lies on, and i2 the next node,
                    ' wrapping to 0 after the last one: edge 3 of a four-node panel pairs with
                    ' node 0.
                    i1 = [interface].Interf.ElementEdge(I)
                    i2 = i1 + 1
                    If i2 > savePan.ComputationalNode.Count - 1 Then
                        i2 = 0
                    End If

                    ' The return value is the axial force, and MR_ receives the moment about
                    ' centerBariPoint.
                    NzR_ = pr.GetNM(savePan, i1, centerBariPoint, MR_, I, forcePoint)
                    VR_ = pr.GetT(savePan, [interface], I)

                    If TypeOf (savePan) Is _3DMCore.Panel Then

                        Dim pan As _3DMCore.Panel
                        pan = savePan
                        ' Moments on lower and upper edges are negated, while those on side edges
                        ' keep their sign.
                        If pan.EdgePosition(i1) = _3DMCore.Panel.EdgePositionEnum.Lower Or pan.EdgePosition(i1) = _3DMCore.Panel.EdgePositionEnum.Upper Then
                            MR_ = -MR_
                        Else
                            MR_ = MR_
                        End If

                        lenInterfaceEdge = [interface].Interf.GetLength()
                        nX = pr.GetNAbscissa(savePan, par1, par2, par3, par4, par5, par6)
                        Dim pFlex As Single
                        pFlex = pr.GetPrFlessString(nX, lenInterfaceEdge, par5, par6, par1, par2, par3, par4, n21, n22, n23)
                        pr.GetLenghtFlex(savePan, xc, xt, I)
                        ' xc and xt double as scratch outputs of GetLenghtFlex. Each is scaled by
                        ' the share of this interface in the side, e.g. a 50-long interface on a
                        ' 200 span keeps 0.25 of its value, and the totals are assigned after the
                        ' loop.
                        xc = xc * (lenInterfaceEdge / lenEdge)
                        xt = xt * (lenInterfaceEdge / lenEdge)
                        listXc.Add(xc)
                        listXt.Add(xt)


                        Dim theAc As Single
                        theAc = pFlex * pan.GetThickness()

                        Dim lenInterface As Single

                        lenInterface = lenInterfaceEdge * [interface].Interf.GetThickness()

                        Dim pVu As Single
                        ' Capacity of this interface: (sliding_c + sliding_mu × N / (length ×
                        ' thickness)) × Ac. For example, c 0.01, mu 0.4, N 20 and length ×
                        ' thickness 1500 give 0.01533 × Ac. The CType calls throw if the panel
                        ' format is not a MasonryWallTemplate.
                        pVu = (CType(pan.Format, _3DMCore.MasonryWallTemplate).MasonryMaterial.sliding_c + CType(pan.Format, _3DMCore.MasonryWallTemplate).MasonryMaterial.sliding_mu * NzR_ / (lenInterface)) * theAc
                        Vu = Vu + pVu
                        Ac = Ac + theAc

                    End If

                    ' N, M and V include every masonry element, while Vu, Ac, xc and xt come only
                    ' from Panel elements.
                    N = N + NzR_
                    M = M + MR_
                    V = V + VR_
                Next

                ' Sum of an empty list is 0, so a side without panel interfaces reports xc and xt
                ' as 0.
                xc = listXc.Sum()
                xt = listXt.Sum()

            End If

        End If


    End Sub

    ''' <summary>
    ''' Reduced form used by the SollTaglio sheet. It chooses interfaces, masonry sides and the
    ''' moment centre the same way as the full overload, but returns only the summed axial force and
    ''' shear.
    ''' </summary>
    Private Sub GetStressOnEdgeOfGroupOfInterfaces(ByVal it As AnStepItem,
                                                   ByVal group As _3DMCore.ElementGroup, ByVal theInterfaces As SortedList(Of Single, _3DMCore.InterfaceEdge),
                                                   ByRef N As Single, ByRef V As Single)

        N = 0
        V = 0
        If 1 = 1 Then


            Dim NzR_ As Single
            Dim VR_ As Single
            Dim MR_ As Single
            Dim lenEdge As Single
            Dim pr As _3DMCore.InterfaceResponse
            Dim savePan As _3DMCore.WallElement
            Dim forcePoint As BaseLyr.Vector3F
            Dim i1 As Integer
            Dim i2 As Integer
            Dim I As Integer

            If theInterfaces.Count > 0 Then

                Dim centerBariPoint As New BaseLyr.Vector3F()
                Dim i_kvp As KeyValuePair(Of Single, _3DMCore.InterfaceEdge)
                Dim iESt As _3DMCore.InterfaceEdge
                Dim iEEnd As _3DMCore.InterfaceEdge

                i_kvp = theInterfaces.First()
                iESt = i_kvp.Value

                i_kvp = theInterfaces.Last()
                iEEnd = i_kvp.Value

                ' Station
                i1 = 0
                ' End Station
                i2 = 1

                lenEdge = (iESt.Interf.Node(i1).GetAsVector3F()).Subtr((iEEnd.Interf.Node(i2).GetAsVector3F())).Abs()

                If lenEdge < (iESt.Interf.Node(0).GetAsVector3F().Subtr((iEEnd.Interf.Node(0).GetAsVector3F())).Abs()) Then
                    i1 = 0
                    i2 = 0
                    lenEdge = (iESt.Interf.Node(i1).GetAsVector3F()).Subtr((iEEnd.Interf.Node(i2).GetAsVector3F())).Abs()
                End If
                If lenEdge < (iESt.Interf.Node(1).GetAsVector3F().Subtr((iEEnd.Interf.Node(0).GetAsVector3F())).Abs()) Then
                    i1 = 1
                    i2 = 0
                    lenEdge = (iESt.Interf.Node(i1).GetAsVector3F()).Subtr((iEEnd.Interf.Node(i2).GetAsVector3F())).Abs()
                End If
                If lenEdge < (iESt.Interf.Node(1).GetAsVector3F().Subtr((iEEnd.Interf.Node(1).GetAsVector3F())).Abs()) Then
                    i1 = 1
                    i2 = 1
                    lenEdge = (iESt.Interf.Node(i1).GetAsVector3F()).Subtr((iEEnd.Interf.Node(i2).GetAsVector3F())).Abs()
                End If


                centerBariPoint = Me.ComputeForceCentre(theInterfaces, True)

                N = 0


                For Each i_kvp In theInterfaces
                    Dim [interface] As _3DMCore.InterfaceEdge = i_kvp.Value
                    pr = Me.model.Response.WallResponses([interface].Owner.Wall.ModelIndex).InterfaceResponses([interface].Interf.WallIndex)

                    I = 0
                    savePan = [interface].Interf.Element(I)

                    If Not savePan.IsMasonryElement Then
                        I = 1
                        savePan = [interface].Interf.Element(I)
                        If Not savePan.IsMasonryElement Then Continue For

                    End If

                    i1 = [interface].Interf.ElementEdge(I)
                    ' The moment output is required by GetNM, but this overload does not add it to
                    ' any result.
                    NzR_ = pr.GetNM(savePan, i1, centerBariPoint, MR_, I, forcePoint)
                    VR_ = pr.GetT(savePan, [interface], I)
                    N = N + NzR_
                    V = V + VR_

                Next


            End If
        End If

    End Sub
#End Region

#Region "Maschi-Fasce"

    ''' <summary>
    ''' Writes the Maschi-Fasce sheet with one row per static step for each MaschioMurario or
    ''' FasciaMuraria group that has masonry panels. WriteSollMaschiFasce chooses the two end sides
    ''' from the group type and works out the row values and the status text.
    ''' </summary>
    Private Sub CreateTableMaschi(ByRef idTable As Integer, ByVal ProgressBar1 As ProgressBar, ByVal LabelInfo As Label)

        Dim riga As Integer = 0
        Dim ncolumns As Integer = 12
        Dim tot As Double = 0
        Dim nGr As Integer = Me.groups.Count

        Dim ws As Excel.Worksheet = Me.GetWorkSheet(idTable, "Maschi-Fasce", ncolumns)

        Me.AddRowData(ws, riga, "Analisi", "Step", "Group",
                      "Ni", "Nj", "V", "Mi", "Mj", "Drift", "Status", "Vi", "Vj")

        Me.AddRowData(ws, riga, " ", " ", " ",
                      "kN", "kN", "kN", "kNmm", "kNmm", " ", " ", "kN", "kN")

        Dim Ni(3), Nj(3) As Single


        Dim theHorizontalInterfaces As SortedList(Of Single, SortedList(Of Single, _3DMCore.InterfaceEdge))
        Dim theInterfaces1 As SortedList(Of Single, _3DMCore.InterfaceEdge)
        Dim theInterfaces2 As SortedList(Of Single, _3DMCore.InterfaceEdge)
        Dim theInterfaces3 As SortedList(Of Single, _3DMCore.InterfaceEdge)
        Dim theInterfaces4 As SortedList(Of Single, _3DMCore.InterfaceEdge)


        For Each it As AnStepItem In Me.outputAnalyses

            If Not it.IsStatic() Then Continue For

            If it.StepAnalysis >= 0 Then


                Me.GetAnStep(it)
                tot = 0

                For Each group As _3DMCore.ElementGroup In Me.groups


                    ' Progress here counts only the groups that match this filter.
                    If group.TypeGroup = _3DMCore.ElementGroup.TypeGroupEnum.MaschioMurario OrElse group.TypeGroup = _3DMCore.ElementGroup.TypeGroupEnum.FasciaMuraria Then

                        tot = tot + 1
                        ProgressBar1.Invoke(Sub()
                                                ProgressBar1.Value = 100 * tot / nGr
                                                LabelInfo.Text = it.Analysis.Name + " (" + it.StepAnalysis.ToString() + "), " + group.Name + ", Writing Table Maschi/Fasce.."
                                            End Sub)


                        If group.Panels.CountMasonry > 0 Then


                            ' The horizontal levels are built as well, but only the four side
                            ' lists are passed on.
                            Me.GetInterfacesOnEdge(group, theInterfaces1, theInterfaces2, theInterfaces3, theInterfaces4, theHorizontalInterfaces)

                            Me.WriteSollMaschiFasce(ws, riga, it, group,
                                                    theInterfaces1, theInterfaces2, theInterfaces3, theInterfaces4)

                        End If


                    End If

                Next


            Else


                Dim aus As _3DMCore.AUStatic
                Dim t1, t0 As Integer
                Dim [step] As Integer

                aus = it.Austatic
                t0 = 1
                t1 = aus.GetTotalSteps()

                If Me.groups.Count > 0 Then

                    Dim nextStep As New AnStepItem()
                    nextStep.Analysis = it.Analysis

                    tot = 0

                    For [step] = t0 To t1

                        tot = tot + 1
                        ProgressBar1.Invoke(Sub()
                                                ProgressBar1.Value = 100 * tot / t1
                                                LabelInfo.Text = it.Analysis.Name + " (" + [step].ToString() + "), Writing Table Maschi/Fasce.."
                                            End Sub)


                        nextStep.StepAnalysis = [step]
                        Me.GetAnStep(nextStep)

                        For Each group As _3DMCore.ElementGroup In Me.groups

                            If group.TypeGroup = _3DMCore.ElementGroup.TypeGroupEnum.MaschioMurario OrElse group.TypeGroup = _3DMCore.ElementGroup.TypeGroupEnum.FasciaMuraria Then

                                If group.Panels.CountMasonry > 0 Then

                                    Me.GetInterfacesOnEdge(group, theInterfaces1, theInterfaces2, theInterfaces3, theInterfaces4, theHorizontalInterfaces)

                                    Me.WriteSollMaschiFasce(ws, riga, nextStep, group,
                                                                   theInterfaces1, theInterfaces2, theInterfaces3, theInterfaces4)

                                End If

                            End If
                        Next
                    Next
                End If
            End If
        Next

        Me.AutoFit(ws, ncolumns)

    End Sub

    ''' <summary>
    ''' Writes the SollTaglio sheet with one row per static step for each group with masonry panels,
    ''' whatever its type. WriteSollTaglio computes Nx, Ny, V, Vu, the drift values from GetGamma
    ''' and a three-state status.
    ''' </summary>
    Private Sub CreateTableSollecitazioniTaglio(ByRef idTable As Integer, ByVal ProgressBar1 As ProgressBar, ByVal LabelInfo As Label)

        Dim riga As Integer = 0
        Dim ncolumns As Integer = 10
        Dim tot As Double = 0
        Dim nGr As Integer = Me.groups.Count

        Dim ws As Excel.Worksheet = Me.GetWorkSheet(idTable, "SollTaglio", ncolumns)

        Me.AddRowData(ws, riga, "Analisi", "Step", "Group",
                      "Nx", "Ny", "V", "Vu", "Gamma", "Phi", "DriftH", "DriftB", "Status")

        ' Only Nx, Ny, V and Vu get unit labels; the following header cells stay empty.
        Me.AddRowData(ws, riga, " ", " ", " ",
                      "kN", "kN", "kN", "kN")

        Dim Ni(3), Nj(3) As Single


        Dim theHorizontalInterfaces As SortedList(Of Single, SortedList(Of Single, _3DMCore.InterfaceEdge))
        Dim theInterfaces1 As SortedList(Of Single, _3DMCore.InterfaceEdge)
        Dim theInterfaces2 As SortedList(Of Single, _3DMCore.InterfaceEdge)
        Dim theInterfaces3 As SortedList(Of Single, _3DMCore.InterfaceEdge)
        Dim theInterfaces4 As SortedList(Of Single, _3DMCore.InterfaceEdge)


        For Each it As AnStepItem In Me.outputAnalyses

            If Not it.IsStatic() Then Continue For

            If it.StepAnalysis >= 0 Then


                Me.GetAnStep(it)
                tot = 0

                For Each group As _3DMCore.ElementGroup In Me.groups


                    tot = tot + 1
                    ProgressBar1.Invoke(Sub()
                                            ProgressBar1.Value = 100 * tot / nGr
                                            LabelInfo.Text = it.Analysis.Name + " (" + it.StepAnalysis.ToString() + "), " + group.Name + ", Writing Table SollTaglio.."
                                        End Sub)


                    If group.Panels.CountMasonry > 0 Then


                        ' Only the side lists are used by WriteSollTaglio; the horizontal levels
                        ' are computed and then dropped.
                        Me.GetInterfacesOnEdge(group, theInterfaces1, theInterfaces2, theInterfaces3, theInterfaces4, theHorizontalInterfaces)

                        Me.WriteSollTaglio(ws, riga, it, group,
                                            theInterfaces1, theInterfaces2, theInterfaces3, theInterfaces4)

                    End If

                Next


            Else


                Dim aus As _3DMCore.AUStatic
                Dim t1, t0 As Integer
                Dim [step] As Integer

                aus = it.Austatic
                t0 = 1
                t1 = aus.GetTotalSteps()

                If Me.groups.Count > 0 Then

                    Dim nextStep As New AnStepItem()
                    nextStep.Analysis = it.Analysis

                    tot = 0

                    For [step] = t0 To t1

                        tot = tot + 1
                        ProgressBar1.Invoke(Sub()
                                                ProgressBar1.Value = 100 * tot / t1
                                                LabelInfo.Text = it.Analysis.Name + " (" + [step].ToString() + "), Writing Table SollTaglio.."
                                            End Sub)


                        nextStep.StepAnalysis = [step]
                        Me.GetAnStep(nextStep)

                        For Each group As _3DMCore.ElementGroup In Me.groups

                            If group.Panels.CountMasonry > 0 Then


                                Me.GetInterfacesOnEdge(group, theInterfaces1, theInterfaces2, theInterfaces3, theInterfaces4, theHorizontalInterfaces)

                                Me.WriteSollTaglio(ws, riga, nextStep, group,
                                                              theInterfaces1, theInterfaces2, theInterfaces3, theInterfaces4)

                            End If
                        Next
                    Next
                End If
            End If
        Next

        Me.AutoFit(ws, ncolumns)

    End Sub

    ''' <summary>
    ''' Builds one Maschi-Fasce row. maschio is 0 for MaschioMurario (and any type other than
    ''' FasciaMuraria) and 1 for FasciaMuraria. It picks the end sides: index 0 and 2 (bottom and
    ''' top) or index 1 and 3 (right and left). Ni, Nj and V average the side results, the status
    ''' comes from the diagonal spring states together with Phi and the xt sums, and DriftH or
    ''' DriftB goes in the Drift column.
    ''' </summary>
    Private Sub WriteSollMaschiFasce(ByVal ws As Excel.Worksheet,
                                     ByRef riga As Integer,
                                     ByVal it As AnStepItem,
                                     ByVal group As _3DMCore.ElementGroup,
                                     ByVal theInterfaces1 As SortedList(Of Single, _3DMCore.InterfaceEdge),
                                             ByVal theInterfaces2 As SortedList(Of Single, _3DMCore.InterfaceEdge),
                                             ByVal theInterfaces3 As SortedList(Of Single, _3DMCore.InterfaceEdge),
                                             ByVal theInterfaces4 As SortedList(Of Single, _3DMCore.InterfaceEdge))

        Dim NInterfSide(3) As Single
        Dim VInterfSide(3) As Single
        Dim MInterfSide(3) As Single
        Dim xcInterfSide(3) As Single
        Dim xtInterfSide(3) As Single


        Dim maschio As Integer = 0
        If group.TypeGroup = _3DMCore.ElementGroup.TypeGroupEnum.FasciaMuraria Then
            maschio = 1
        End If

        ' These take Vu and Ac from each call, and each call overwrites the previous values.
        Dim dmy_Vu As Single
        Dim dmy_Ac As Single


        Me.GetStressOnEdgeOfGroupOfInterfaces(it, group, theInterfaces1, NInterfSide(0), VInterfSide(0), MInterfSide(0), dmy_Vu, dmy_Ac, xcInterfSide(0), xtInterfSide(0))
        Me.GetStressOnEdgeOfGroupOfInterfaces(it, group, theInterfaces2, NInterfSide(1), VInterfSide(1), MInterfSide(1), dmy_Vu, dmy_Ac, xcInterfSide(1), xtInterfSide(1))
        Me.GetStressOnEdgeOfGroupOfInterfaces(it, group, theInterfaces3, NInterfSide(2), VInterfSide(2), MInterfSide(2), dmy_Vu, dmy_Ac, xcInterfSide(2), xtInterfSide(2))
        Me.GetStressOnEdgeOfGroupOfInterfaces(it, group, theInterfaces4, NInterfSide(3), VInterfSide(3), MInterfSide(3), dmy_Vu, dmy_Ac, xcInterfSide(3), xtInterfSide(3))


        Dim Ni As Single
        Dim Nj As Single
        ' The end-side axial forces are averaged and negated, e.g. -40 and -30 give Ni = 35. Nj
        ' does the same for the other pair of sides.
        Ni = -0.5 * (NInterfSide(maschio) + NInterfSide(maschio + 2))
        Nj = -0.5 * (NInterfSide(1 - maschio) + NInterfSide(3 - maschio))
        Dim V As Single
        V = 0.5 * (VInterfSide(2 + maschio) + VInterfSide(maschio))
        Dim Gamma As Single
        Dim Phi As Single
        Dim H As Single
        Dim B As Single
        Dim DriftH As Single
        Dim DriftB As Single


        ' H and B are computed but not written; Gamma and Phi feed only the status.
        Call Me.GetGamma(group, Gamma, Phi, H, B, DriftH, DriftB)

        Phi = Math.Abs(Phi)

        Dim status As String

        Dim nMaxStatus As Integer

        nMaxStatus = 0

        ' Panels are iterated as Object, so SpringsDiagonal, Wall and WallIndex are resolved at
        ' run time through late binding.
        For Each p As Object In group.Panels
            Dim pr As _3DMCore.PanelResponse = Me.model.Response.WallResponses(p.Wall.ModelIndex).PanelResponses(p.WallIndex)
            Dim state As Object = p.SpringsDiagonal(0).CurrentState
            ' Ranks each panel's first diagonal spring as 0 for undefined, empty or elastic
            ' states, 1 for the listed cracking, sliding and max-force states, and 2 for any other
            ' state. The group keeps the highest rank.
            If state = _3DMCore.SpringState.SPRING_UNDEFINED OrElse state = _3DMCore.SpringState.SPRING_EMPTY _
                OrElse state = _3DMCore.SpringState.SPRING_ELASTIC OrElse state = _3DMCore.SpringState.SPRING_ELASTIC_MAXFORCE Then
                nMaxStatus = Math.Max(nMaxStatus, 0)
            ElseIf state = _3DMCore.SpringState.SPRING_ELASTIC_SHEAR_CRACKING OrElse state = _3DMCore.SpringState.SPRING_ELASTIC_ROCKING_MAXFORCE OrElse
                state = _3DMCore.SpringState.SPRING_ELASTOPLASTIC_MAXFORCE OrElse state = _3DMCore.SpringState.SPRING_ELASTOPLASTIC_PLASTIC_SLIPPING OrElse
                state = _3DMCore.SpringState.SPRING_ELASTOPLASTIC_ROCKING_MAXFORCE OrElse state = _3DMCore.SpringState.SPRING_ELASTOPLASTIC_FAILURE_SHEAR_CRACKING Then
                nMaxStatus = Math.Max(nMaxStatus, 1)
            Else
                nMaxStatus = Math.Max(nMaxStatus, 2)
            End If
        Next

        Dim N0 As Single
        Dim N1 As Single

        N0 = 0
        N1 = 0

        ' Each non-empty end side adds 0.1 to N0 and 1 to N1, so with both ends present the limits
        ' are 0.2 and 2.
        If maschio = 0 Then
            If theInterfaces1.Count > 0 Then
                N0 = N0 + 0.1F
                N1 = N1 + 1
            End If
            If theInterfaces3.Count > 0 Then
                N0 = N0 + 0.1F
                N1 = N1 + 1
            End If
        Else
            If theInterfaces2.Count > 0 Then
                N0 = N0 + 0.1F
                N1 = N1 + 1
            End If
            If theInterfaces4.Count > 0 Then
                N0 = N0 + 0.1F
                N1 = N1 + 1
            End If
        End If

        Dim minGamma As Single

        minGamma = 0.006

        Dim VuTot As Single

        ' The sum of the xt values of the two end sides is what gets compared with the N0 and N1
        ' limits.
        VuTot = xtInterfSide(maschio) + xtInterfSide(maschio + 2)

        ' The first match wins: a negative Ni gives T-P. Below N0 the status follows the spring
        ' rank. Between N0 and N1 it follows the rank and Phi compared with 0.006; for example,
        ' rank 0 and Phi 0.004 give PF-P, and rank 1 with Phi ≥ 0.006 falls to "**". At or above
        ' N1 the status is "***".
        If Ni < 0 Then
            status = "T-P"
        ElseIf VuTot < N0 Then
            If nMaxStatus = 0 Then
                status = "E"
            ElseIf nMaxStatus = 1 Then
                status = "V-P"
            ElseIf nMaxStatus = 2 Then
                status = "R(V)-P"
            Else
                status = "*"
            End If
        ElseIf N0 <= VuTot AndAlso VuTot < N1 Then
            If nMaxStatus = 0 AndAlso Phi < minGamma Then
                status = "PF-P"
            ElseIf nMaxStatus = 0 AndAlso Phi >= minGamma Then
                status = "R(PF)-P"
            ElseIf nMaxStatus = 1 AndAlso Phi < minGamma Then
                status = "MISTA-P"
            ElseIf nMaxStatus = 2 AndAlso Phi >= minGamma Then
                status = "MISTA-R"
            ElseIf nMaxStatus = 2 AndAlso Phi < minGamma Then
                status = "R(V)-P"
            Else
                status = "**"
            End If
        Else
            status = "***"
        End If

        If group.TypeGroup = _3DMCore.ElementGroup.TypeGroupEnum.MaschioMurario Then
            ' Moments are multiplied by 10 to match the kNmm header, whereas SollLati labels the
            ' same sums kN*cm.
            Me.AddRowData(ws, riga, it.Analysis.Name, it.StepAnalysis, group.Name,
                            NInterfSide(maschio), NInterfSide(maschio + 2), V, MInterfSide(maschio) * 10, MInterfSide(maschio + 2) * 10, DriftH, status,
                            VInterfSide(maschio), VInterfSide(maschio + 2))
        Else
            Me.AddRowData(ws, riga, it.Analysis.Name, it.StepAnalysis, group.Name,
                            NInterfSide(maschio), NInterfSide(maschio + 2), V, MInterfSide(maschio) * 10, MInterfSide(maschio + 2) * 10, DriftB, status,
                            VInterfSide(maschio), VInterfSide(maschio + 2))

        End If

    End Sub

    ''' <summary>
    ''' Builds one SollTaglio row with maschio fixed at 0. Ny averages the bottom and top forces, Nx
    ''' the right and left ones, both negated. V adds half the top-minus-bottom shear to half the
    ''' right-minus-left shear: V0 -10, V2 12, V1 4 and V3 -2 give 11 + 3 = 14.
    ''' </summary>
    Private Sub WriteSollTaglio(ByVal ws As Excel.Worksheet,
                                ByRef riga As Integer,
                                ByVal it As AnStepItem,
                                ByVal group As _3DMCore.ElementGroup,
                                ByVal theInterfaces1 As SortedList(Of Single, _3DMCore.InterfaceEdge),
                                ByVal theInterfaces2 As SortedList(Of Single, _3DMCore.InterfaceEdge),
                                ByVal theInterfaces3 As SortedList(Of Single, _3DMCore.InterfaceEdge),
                                ByVal theInterfaces4 As SortedList(Of Single, _3DMCore.InterfaceEdge))

        Dim NInterfSide(3) As Single
        Dim VInterfSide(3) As Single
        Dim maschio As Integer = 0
        Dim Nx As Single
        Dim Ny As Single
        Dim V As Single


        Me.GetStressOnEdgeOfGroupOfInterfaces(it, group, theInterfaces1, NInterfSide(0), VInterfSide(0))
        Me.GetStressOnEdgeOfGroupOfInterfaces(it, group, theInterfaces2, NInterfSide(1), VInterfSide(1))
        Me.GetStressOnEdgeOfGroupOfInterfaces(it, group, theInterfaces3, NInterfSide(2), VInterfSide(2))
        Me.GetStressOnEdgeOfGroupOfInterfaces(it, group, theInterfaces4, NInterfSide(3), VInterfSide(3))

        Ny = -0.5 * (NInterfSide(maschio) + NInterfSide(maschio + 2))
        Nx = -0.5 * (NInterfSide(1 - maschio) + NInterfSide(3 - maschio))
        V = 0.5 * (VInterfSide(2 + maschio) - VInterfSide(maschio))
        V = V + 0.5 * (VInterfSide(1 - maschio) - VInterfSide(3 - maschio))


        Dim Gamma As Single
        Dim Phi As Single
        Dim H As Single
        Dim B As Single
        Dim DriftH As Single
        Dim DriftB As Single

        ' Gamma, Phi, DriftH and DriftB are written as they come from GetGamma; B also feeds Vu
        ' below.
        Call Me.GetGamma(group, Gamma, Phi, H, B, DriftH, DriftB)

        Dim status As String

        Dim pan As _3DMCore.Panel = group.Panels.First()
        ' Assigning Format to a MasonryWallTemplate variable is a run-time conversion, which
        ' throws if the first panel's format is of another type.
        Dim fmt As _3DMCore.MasonryWallTemplate = pan.Format

        Dim Vu As Single
        ' Capacity from the first panel's material: tau0 × B × thickness + mu × (Nx + Ny), with B
        ' being the group width from GetGamma.
        Vu = fmt.MasonryMaterial.tau0 * B * pan.Format.Thickness + fmt.MasonryMaterial.mu * (Nx + Ny)


        Dim nStatus As Integer = 0
        ' This reuses the pan variable, so after the loop it refers to the last panel.
        For Each pan In group.Panels
            Dim pr As _3DMCore.PanelResponse = model.Response.WallResponses(pan.Wall.ModelIndex).PanelResponses(pan.WallIndex)
            ' Same three ranks as in WriteSollMaschiFasce, mapped here to EL, SN and RT.
            Select Case CInt(pan.SpringsDiagonal(0).CurrentState)
                Case _3DMCore.SpringState.SPRING_UNDEFINED, _3DMCore.SpringState.SPRING_EMPTY, _3DMCore.SpringState.SPRING_ELASTIC, _3DMCore.SpringState.SPRING_ELASTIC_MAXFORCE
                    nStatus = Math.Max(nStatus, 0)
                Case _3DMCore.SpringState.SPRING_ELASTIC_SHEAR_CRACKING, _3DMCore.SpringState.SPRING_ELASTIC_ROCKING_MAXFORCE, _3DMCore.SpringState.SPRING_ELASTOPLASTIC_MAXFORCE,
                        _3DMCore.SpringState.SPRING_ELASTOPLASTIC_PLASTIC_SLIPPING, _3DMCore.SpringState.SPRING_ELASTOPLASTIC_ROCKING_MAXFORCE, _3DMCore.SpringState.SPRING_ELASTOPLASTIC_FAILURE_SHEAR_CRACKING
                    nStatus = Math.Max(nStatus, 1)
                Case Else
                    nStatus = Math.Max(nStatus, 2)
            End Select
        Next

        Select Case nStatus
            Case 0 : status = "EL"
            Case 1 : status = "SN"
            Case 2 : status = "RT"
        End Select

        Me.AddRowData(ws, riga, it.Analysis.Name, it.StepAnalysis, group.Name,
                        Nx, Ny, V, Vu, Gamma, Phi, DriftH, DriftB, status)

    End Sub

    ''' <summary>
    ''' Finds the midpoint of the side spanned by the sorted interfaces, using the farthest-apart
    ''' pair of end nodes of the first and last interface, and returns it when BaricentricPoint is
    ''' True. Otherwise it sums the interface forces, takes -moment/axial as an offset, and moves
    ''' the midpoint by that amount along the unit direction from the last end node to the first. An
    ''' empty list makes Values.First throw, so callers check Count first.
    ''' </summary>
    Public Function ComputeForceCentre(ByVal theInterfaces As SortedList(Of Single, _3DMCore.InterfaceEdge), ByVal BaricentricPoint As Boolean) As BaseLyr.Vector3F

        ' compute the barycenter
        Dim centerBariPoint As New BaseLyr.Vector3F()
        Dim i1 As Integer
        Dim i2 As Integer
        Dim i3 As Integer
        Dim pr As _3DMCore.InterfaceResponse


        Dim first As _3DMCore.InterfaceEdge = theInterfaces.Values.First
        Dim last As _3DMCore.InterfaceEdge = theInterfaces.Values.Last
        ' Station
        i1 = 0
        ' End Station
        i2 = 1

        Dim lenEdge As Single

        lenEdge = (first.Interf.Node(i1).GetAsVector3F()).Subtr((last.Interf.Node(i2).GetAsVector3F())).Abs()

        If lenEdge < (first.Interf.Node(0).GetAsVector3F().Subtr((last.Interf.Node(0).GetAsVector3F())).Abs()) Then
            i1 = 0
            i2 = 0
            lenEdge = (first.Interf.Node(i1).GetAsVector3F()).Subtr((last.Interf.Node(i2).GetAsVector3F())).Abs()
        End If
        If lenEdge < (first.Interf.Node(1).GetAsVector3F().Subtr((last.Interf.Node(0).GetAsVector3F())).Abs()) Then
            i1 = 1
            i2 = 0
            lenEdge = (first.Interf.Node(i1).GetAsVector3F()).Subtr((last.Interf.Node(i2).GetAsVector3F())).Abs()
        End If
        If lenEdge < (first.Interf.Node(1).GetAsVector3F().Subtr((last.Interf.Node(1).GetAsVector3F())).Abs()) Then
            i1 = 1
            i2 = 1
            lenEdge = (first.Interf.Node(i1).GetAsVector3F()).Subtr((last.Interf.Node(i2).GetAsVector3F())).Abs()
        End If


        ' Fills centerBariPoint from the two chosen end nodes; this is the point every caller in
        ' this class uses as the moment centre.
        _3DMCore.UtilModel.AssignVectorToMidPoint(centerBariPoint, first.Interf.Node(i1), last.Interf.Node(i2), 0.5)

        If BaricentricPoint Then
            Return centerBariPoint
        End If

        Dim Gamma As Single
        Dim NzR_ As Single
        Dim MR As Single
        Dim VR_ As Single
        Dim N0 As Single
        Dim M As Single
        Dim V As Single
        Dim safeCounter As Integer
        Dim [interface] As _3DMCore.InterfaceEdge
        Dim savePan As _3DMCore.WallElement
        Dim forcePoint As BaseLyr.Vector3F

        ' compute the line 
        Dim N1 As BaseLyr.Vector3F
        ' set the direction of the line as the perpendicular direction of the line that begins from the baricentric point of the edge


        ' begin of the loop
        VR_ = 0
        MR = 0
        NzR_ = 0
        V = 0
        N0 = 0
        M = 0

        ' The direction is taken from the node pair chosen above, before the loop overwrites i1
        ' and i2.
        N1 = (first.Interf.Node(i1).GetAsVector3F()).Subtr(last.Interf.Node(i2).GetAsVector3F())
        N1.Normalize()

        safeCounter = 0

        For Each interf1 As _3DMCore.InterfaceEdge In theInterfaces.Values
            ' Any exception from one interface is discarded and that interface adds nothing to the
            ' sums.
            Try
                [interface] = interf1
                pr = Me.model.Response.WallResponses([interface].Owner.Wall.ModelIndex).InterfaceResponses([interface].Interf.WallIndex)

                i3 = 0
                savePan = [interface].Interf.Element(i3)

                If Not savePan.IsMasonryElement Then
                    i3 = 1
                    savePan = [interface].Interf.Element(i3)
                    If Not savePan.IsMasonryElement Then Continue For

                End If


                i1 = [interface].Interf.ElementEdge(i3)
                i2 = i1 + 1
                If i2 > savePan.ComputationalNode.Count - 1 Then
                    i2 = 0
                End If

                VR_ = pr.GetT(savePan, [interface], i3)
                ' GetNM returns the axial force, which lands in MR, and its ByRef output is the
                ' moment, which lands in NzR_. M below therefore sums moments and N0 sums axial
                ' forces.
                MR = pr.GetNM(savePan, i1, centerBariPoint, NzR_, i3, forcePoint)

                M = M + NzR_

                N0 = N0 + MR
                V = V + VR_
                safeCounter = safeCounter + 1
            Catch ex As Exception

            End Try


        Next

        ' The offset is -M/N, e.g. M -500 and N 100 move the centre 5 units along N1. A zero axial
        ' sum gives infinity or NaN in Single arithmetic.
        Gamma = -M / N0

        Dim verso As New BaseLyr.Vector3F(N1)
        verso.Multiply(Gamma)
        Dim centerPoint As New BaseLyr.Vector3F(centerBariPoint)
        centerPoint.Sum(verso)
        Return centerPoint

    End Function
#End Region

#Region "Respons displacemet Pinned"

    ''' <summary>
    ''' Writes the Spostamenti sheet, calling WriteTableDispl for every group at each chosen step.
    ''' Unlike the masonry and beam tables, it does not skip non-static items; a negative step uses
    ''' the item's Austatic to loop over steps 1 to GetTotalSteps.
    ''' </summary>
    Private Sub CreateTableDisplacementNodes(ByRef idTable As Integer, ByVal ProgressBar1 As ProgressBar, ByVal LabelInfo As Label)

        Dim riga As Integer = 0
        Dim ncolumns As Integer = 12
        Dim tot As Double = 0
        Dim nGr As Integer = Me.groups.Count

        Dim ws As Excel.Worksheet = Me.GetWorkSheet(idTable, "Spostamenti", ncolumns)

        Me.AddRowData(ws, riga, "Analisi", "Step", "Group", "Element", "ID", "Node",
                                "X", "Y", "Z",
                                "Ux", "Uy", "Uz")

        Me.AddRowData(ws, riga, " ", " ", " ", " ", " ", " ",
                                "cm", "cm", "cm",
                                "cm", "cm", "cm")
        For Each it As AnStepItem In Me.outputAnalyses

            If it.StepAnalysis >= 0 Then

                Me.GetAnStep(it)
                tot = 0

                For Each group As _3DMCore.ElementGroup In Me.groups
                    tot = tot + 1
                    ProgressBar1.Invoke(Sub()
                                            ProgressBar1.Value = 100 * tot / nGr
                                            LabelInfo.Text = it.Analysis.Name + " (" + it.StepAnalysis.ToString() + "), " + group.Name + ", Writing Table Spostamenti.."
                                        End Sub)


                    Me.WriteTableDispl(ws, riga, it, group)

                Next

            Else

                Dim aus As _3DMCore.AUStatic
                Dim t1, t0 As Integer
                Dim [step] As Integer

                aus = it.Austatic
                t0 = 1
                t1 = aus.GetTotalSteps()

                If Me.groups.Count > 0 Then

                    Dim nextStep As New AnStepItem()
                    nextStep.Analysis = it.Analysis
                    tot = 0
                    For [step] = t0 To t1

                        tot = tot + 1
                        ProgressBar1.Invoke(Sub()
                                                ProgressBar1.Value = 100 * tot / t1
                                                LabelInfo.Text = it.Analysis.Name + " (" + [step].ToString() + "), Writing Table Spostamenti.."
                                            End Sub)
                        nextStep.StepAnalysis = [step]
                        Me.GetAnStep(nextStep)

                        For Each group As _3DMCore.ElementGroup In Me.groups

                            Me.WriteTableDispl(ws, riga, nextStep, group)

                        Next
                    Next

                End If


            End If
        Next

        Me.AutoFit(ws, ncolumns)

    End Sub

    ''' <summary>
    ''' Writes the Drift sheet with the same step handling as the displacement table, calling
    ''' WriteTableDrift for every group.
    ''' </summary>
    Private Sub CreateTableDriftNodes(ByRef idTable As Integer, ByVal ProgressBar1 As ProgressBar, ByVal LabelInfo As Label)

        Dim riga As Integer = 0
        Dim ncolumns As Integer = 14
        Dim tot As Double = 0
        Dim nGr As Integer = Me.groups.Count

        Dim ws As Excel.Worksheet = Me.GetWorkSheet(idTable, "Drift", ncolumns)

        Me.AddRowData(ws, riga, "Analisi", "Step", "Group", "Node0",
                                "X0", "Y0", "Z0", "Node1",
                                "X1", "Y1", "Z1", "ΔZ",
                                "Drift_X", "Drift_Y")

        Me.AddRowData(ws, riga, " ", " ", " ", " ",
                                "cm", "cm", "cm", " ",
                                "cm", "cm", "cm", "cm",
                                " ", " ")
        For Each it As AnStepItem In Me.outputAnalyses

            If it.StepAnalysis >= 0 Then

                Me.GetAnStep(it)
                tot = 0

                For Each group As _3DMCore.ElementGroup In Me.groups
                    tot = tot + 1
                    ProgressBar1.Invoke(Sub()
                                            ProgressBar1.Value = 100 * tot / nGr
                                            LabelInfo.Text = it.Analysis.Name + " (" + it.StepAnalysis.ToString() + "), " + group.Name + ", Writing Table Drift.."
                                        End Sub)


                    Me.WriteTableDrift(ws, riga, it, group)

                Next

            Else

                Dim aus As _3DMCore.AUStatic
                Dim t1, t0 As Integer
                Dim [step] As Integer

                aus = it.Austatic
                t0 = 1
                t1 = aus.GetTotalSteps()

                If Me.groups.Count > 0 Then

                    Dim nextStep As New AnStepItem()
                    nextStep.Analysis = it.Analysis
                    tot = 0
                    For [step] = t0 To t1

                        tot = tot + 1
                        ProgressBar1.Invoke(Sub()
                                                ProgressBar1.Value = 100 * tot / t1
                                                LabelInfo.Text = it.Analysis.Name + " (" + [step].ToString() + "), Writing Table Drift.."
                                            End Sub)
                        nextStep.StepAnalysis = [step]
                        Me.GetAnStep(nextStep)

                        For Each group As _3DMCore.ElementGroup In Me.groups

                            Me.WriteTableDrift(ws, riga, nextStep, group)

                        Next
                    Next

                End If


            End If
        Next

        Me.AutoFit(ws, ncolumns)

    End Sub

#End Region

#Region "Travi"

    ''' <summary>
    ''' Writes the Travi sheet. For each static step, every non-foundation frame in a Trave or
    ''' Colonna group gives two rows, one for ComputationalNode(0) and one for ComputationalNode(1).
    ''' The hinge text comes from the first segment for node 0 and from the last segment for node 1,
    ''' and "E" stays when no hinge object is returned. The columns filled depend on behaviour: F3D
    ''' fills all of them, BH a planar subset, and other behaviours only the axial values with "-"
    ''' elsewhere.
    ''' </summary>
    Private Sub CreateTableTravi(ByRef idTable As Integer, ByVal ProgressBar1 As ProgressBar)

        Dim riga As Integer = 0
        Dim ncolumns As Integer = 16
        Dim tot As Double = 0
        Dim nGr As Integer = Me.groups.Count

        Dim ws As Excel.Worksheet = Me.GetWorkSheet(idTable, "Travi", ncolumns)

        Me.AddRowData(ws, riga, "Analisi", "Step", "Group", "Frame", "Nodo",
                                "Ux", "Uy", "Uz", "Ry", "Rz",
                                "N", "Vy", "Vz", "My", "Mz", "Stato")

        Me.AddRowData(ws, riga, " ", " ", " ", " ", " ",
                                "cm", "cm", "cm", "rad", "rad",
                                "kN", "kN", "kN", "kNcm", "kNcm")

        Dim ph1 As _3DMCore.PlasticHinge
        ' The same vector is passed to every CreatePlasticHinge call.
        Dim centerPoint As New BaseLyr.Vector3F()
        Dim hinge As String

        For Each it As AnStepItem In Me.outputAnalyses

            If it.IsStatic() Then


                If it.StepAnalysis >= 0 Then

                    tot = 0
                    Me.GetAnStep(it)

                    For Each group As _3DMCore.ElementGroup In Me.groups

                        tot = tot + 1
                        ProgressBar1.Invoke(Sub()
                                                ProgressBar1.Value = 100 * tot / nGr
                                            End Sub)


                        If group.TypeGroup = _3DMCore.ElementGroup.TypeGroupEnum.Trave OrElse group.TypeGroup = _3DMCore.ElementGroup.TypeGroupEnum.Colonna Then

                            For Each frame As _3DMCore.Frame In group.Frames

                                If Not frame.FoundationBeam Then

                                    Dim i As Integer = 0

                                    ' The Do loop runs exactly twice, for i = 0 and i = 1, because
                                    ' the test comes after the body.
                                    Do

                                        hinge = "E"

                                        If i = 0 Then
                                            ph1 = frame.CreatePlasticHinge(0, centerPoint)
                                        Else
                                            ph1 = frame.CreatePlasticHinge(frame.nSegment - 1, centerPoint)
                                        End If

                                        If ph1 IsNot Nothing Then
                                            hinge = ph1.GetString()
                                        End If

                                        If frame.GetBehaviour() = _3DMCore.FrameTemplate.BehaviourType.F3D Then
                                            Me.AddRowData(ws, riga, it.Analysis.Name, it.StepAnalysis, group.Name,
                                                            frame.Id, frame.ComputationalNode(i).Id,
                                                            frame.CurrentXAxialExternal(i), frame.CurrentYShearingExternal(i), frame.CurrentZShearingExternal(i),
                                                            frame.CurrentYBendingExternal(i), frame.CurrentZBendingExternal(i),
                                                            frame.CurrentForceXAxialExternal(i), frame.CurrentForceYShearingExternal(i), frame.CurrentForceZShearingExternal(i),
                                                            frame.CurrentMomentYBendingExternal(i), frame.CurrentMomentZBendingExternal(i),
                                                            hinge)

                                        ElseIf frame.GetBehaviour() = _3DMCore.FrameTemplate.BehaviourType.BH Then
                                            Me.AddRowData(ws, riga, it.Analysis.Name, it.StepAnalysis, group.Name,
                                                            frame.Id, frame.ComputationalNode(i).Id,
                                                            frame.CurrentXAxialExternal(i), frame.CurrentYShearingExternal(i), "-",
                                                            "-", frame.CurrentZBendingExternal(i),
                                                            frame.CurrentForceXAxialExternal(i), frame.CurrentForceYShearingExternal(i), "-",
                                                            "-", frame.CurrentMomentZBendingExternal(i),
                                                            hinge)

                                        Else

                                            Me.AddRowData(ws, riga, it.Analysis.Name, it.StepAnalysis, group.Name,
                                                            frame.Id, frame.ComputationalNode(i).Id,
                                                            frame.CurrentXAxialExternal(i), "-", "-",
                                                            "-", "-",
                                                            frame.CurrentForceXAxialExternal(i), "-", "-",
                                                            "-", "-",
                                                            hinge)

                                        End If
                                        i = i + 1
                                    Loop While i <= 1


                                End If

                            Next

                        End If

                    Next

                Else

                    Dim aus As _3DMCore.AUStatic
                    Dim t1, t0 As Integer
                    Dim [step] As Integer

                    aus = it.Austatic
                    t0 = 1
                    t1 = aus.GetTotalSteps()
                    tot = 0
                    For [step] = t0 To t1

                        tot = tot + 1
                        ProgressBar1.Invoke(Sub()
                                                ProgressBar1.Value = 100 * tot / t1
                                            End Sub)

                        ' This branch uses the AUStatic overload, so model.CurrentAn is not
                        ' reassigned for these steps.
                        Me.GetAnStep(it.Analysis, [step])

                        For Each group As _3DMCore.ElementGroup In Me.groups

                            If group.TypeGroup = _3DMCore.ElementGroup.TypeGroupEnum.Trave OrElse group.TypeGroup = _3DMCore.ElementGroup.TypeGroupEnum.Colonna Then

                                hinge = "E"

                                For Each frame As _3DMCore.Frame In group.Frames

                                    If Not frame.FoundationBeam Then

                                        Dim i As Integer = 0

                                        Do

                                            hinge = "E"

                                            ' Here hinges are looked up only for behaviours
                                            ' ordered after Truss in FrameTemplate.BehaviourType; other
                                            ' frames keep "E".
                                            If frame.GetBehaviour() > _3DMCore.FrameTemplate.BehaviourType.Truss Then

                                                If i = 0 Then
                                                    ph1 = frame.CreatePlasticHinge(0, centerPoint)
                                                Else
                                                    ph1 = frame.CreatePlasticHinge(frame.nSegment - 1, centerPoint)
                                                End If

                                                If ph1 IsNot Nothing Then
                                                    hinge = ph1.GetString()
                                                End If

                                            End If

                                            If frame.GetBehaviour() = _3DMCore.FrameTemplate.BehaviourType.F3D Then
                                                Me.AddRowData(ws, riga, it.Analysis.Name, it.StepAnalysis, group.Name,
                                                                frame.Id, frame.ComputationalNode(i).Id,
                                                                frame.CurrentXAxialExternal(i), frame.CurrentYShearingExternal(i), frame.CurrentZShearingExternal(i),
                                                                frame.CurrentYBendingExternal(i), frame.CurrentZBendingExternal(i),
                                                                frame.CurrentForceXAxialExternal(i), frame.CurrentForceYShearingExternal(i), frame.CurrentForceZShearingExternal(i),
                                                                frame.CurrentMomentYBendingExternal(i), frame.CurrentMomentZBendingExternal(i),
                                                                hinge)

                                            ElseIf frame.GetBehaviour() = _3DMCore.FrameTemplate.BehaviourType.BH Then
                                                Me.AddRowData(ws, riga, it.Analysis.Name, it.StepAnalysis, group.Name,
                                                                frame.Id, frame.ComputationalNode(i).Id,
                                                                frame.CurrentXAxialExternal(i), frame.CurrentYShearingExternal(i), "-",
                                                                "-", frame.CurrentZBendingExternal(i),
                                                                frame.CurrentForceXAxialExternal(i), frame.CurrentForceYShearingExternal(i), "-",
                                                                "-", frame.CurrentMomentZBendingExternal(i),
                                                                hinge)

                                            Else

                                                Me.AddRowData(ws, riga, it.Analysis.Name, it.StepAnalysis, group.Name,
                                                                frame.Id, frame.ComputationalNode(i).Id,
                                                                frame.CurrentXAxialExternal(i), "-", "-",
                                                                "-", "-",
                                                                frame.CurrentForceXAxialExternal(i), "-", "-",
                                                                "-", "-",
                                                                hinge)

                                            End If

                                            i = i + 1

                                        Loop While i <= 1

                                    End If

                                Next

                            End If
                        Next
                    Next
                End If
            End If
        Next


        Me.AutoFit(ws, ncolumns)

    End Sub

    ''' <summary>
    ''' Writes the TraviHinge sheet with one row per Trave or Colonna group for each static step. It
    ''' scans every segment of each non-foundation frame and keeps the hinge with the highest
    ''' HingeType together with its position. ph1 is declared once before the loops and is never
    ''' reset, so each comparison runs against the highest hinge found since the table started. When
    ''' ph1 is Nothing, only four cells are written, ending in "E".
    ''' </summary>
    Private Sub CreateTableTraviHinge(ByRef idTable As Integer, ByVal ProgressBar1 As ProgressBar)
        Dim riga As Integer = 0
        Dim ncolumns As Integer = 7
        Dim tot As Double = 0
        Dim nGr As Integer = Me.groups.Count

        Dim ws As Excel.Worksheet = Me.GetWorkSheet(idTable, "TraviHinge", ncolumns)
        Me.AddRowData(ws, riga, "id", "Analisi", "Step", "Stato", "X-Hinge", "Y-Hinge", "Z-Hinge")
        Me.AddRowData(ws, riga, " ", " ", " ", " ", "cm", "cm", "cm")

        Dim ph1 As _3DMCore.PlasticHinge = Nothing
        Dim ph2 As _3DMCore.PlasticHinge
        Dim centerPoint As New BaseLyr.Vector3F()
        Dim hinge As String


        For Each it As AnStepItem In Me.outputAnalyses

            If it.IsStatic() Then

                If it.StepAnalysis >= 0 Then

                    tot = 0
                    Me.GetAnStep(it)

                    For Each group As _3DMCore.ElementGroup In Me.groups

                        tot = tot + 1
                        ProgressBar1.Invoke(Sub()
                                                ProgressBar1.Value = 100 * tot / nGr
                                            End Sub)

                        If group.TypeGroup = _3DMCore.ElementGroup.TypeGroupEnum.Trave OrElse group.TypeGroup = _3DMCore.ElementGroup.TypeGroupEnum.Colonna Then
                            hinge = "E"
                            For Each frame As _3DMCore.Frame In group.Frames
                                If Not frame.FoundationBeam Then
                                    For i As Integer = 0 To frame.nSegment - 1
                                        ph2 = frame.CreatePlasticHinge(i, centerPoint)
                                        If ph2 IsNot Nothing Then
                                            If ph1 Is Nothing Then
                                                ph1 = ph2    'setting first value for hinge
                                            End If
                                            ' A strict less-than keeps the earlier hinge when two
                                            ' have the same HingeType.
                                            If ph1.HingeType < ph2.HingeType Then
                                                ph1 = ph2 ' save worst hinge condition
                                            End If
                                        End If
                                    Next


                                End If
                            Next
                            If ph1 IsNot Nothing Then
                                hinge = ph1.GetString()
                                Me.AddRowData(ws, riga, it.Analysis.Name, it.StepAnalysis, group.Name, hinge, ph1.Position.x, ph1.Position.y, ph1.Position.z)
                            Else
                                Me.AddRowData(ws, riga, it.Analysis.Name, it.StepAnalysis, group.Name, hinge)

                            End If

                        End If

                    Next

                Else

                    Dim aus As _3DMCore.AUStatic
                    Dim t1, t0 As Integer
                    Dim [step] As Integer

                    aus = it.Austatic

                    t0 = 1
                    t1 = aus.GetTotalSteps()
                    tot = 0
                    For [step] = t0 To t1

                        tot = tot + 1
                        ProgressBar1.Invoke(Sub()
                                                ProgressBar1.Value = 100 * tot / t1
                                            End Sub)

                        Me.GetAnStep(it.Analysis, [step])

                        For Each group As _3DMCore.ElementGroup In Me.groups

                            If group.TypeGroup = _3DMCore.ElementGroup.TypeGroupEnum.Trave OrElse group.TypeGroup = _3DMCore.ElementGroup.TypeGroupEnum.Colonna Then
                                hinge = "E"
                                For Each frame As _3DMCore.Frame In group.Frames
                                    If Not frame.FoundationBeam Then
                                        For i As Integer = 0 To frame.nSegment - 1
                                            ph2 = frame.CreatePlasticHinge(i, centerPoint)
                                            If ph2 IsNot Nothing Then
                                                If ph1 Is Nothing Then
                                                    ph1 = ph2    'setting first value for hinge
                                                End If
                                                If ph1.HingeType < ph2.HingeType Then
                                                    ph1 = ph2 ' save worst hinge condition
                                                End If
                                            End If
                                        Next


                                    End If
                                Next
                                If ph1 IsNot Nothing Then
                                    hinge = ph1.GetString()
                                    Me.AddRowData(ws, riga, it.Analysis.Name, it.StepAnalysis, group.Name, hinge, ph1.Position.x, ph1.Position.y, ph1.Position.z)
                                Else
                                    Me.AddRowData(ws, riga, it.Analysis.Name, it.StepAnalysis, group.Name, hinge)

                                End If

                            End If

                        Next
                    Next

                End If
            End If
        Next

        Me.AutoFit(ws, ncolumns)

    End Sub

#End Region

#Region "Aux"

    ''' <summary>
    ''' Writes a four-column Colonne sheet with fixed sample values. AddRowData increments its row
    ''' argument before writing, so the literals 1, 2 and 3 land on rows 2, 3 and 4.
    ''' </summary>
    Private Sub CreateTableColonne(ByRef idTable As Integer)
        Dim ncolumns As Integer = 4
        Dim ws As Excel.Worksheet = Me.GetWorkSheet(idTable, "Colonne", ncolumns)
        Me.AddRowData(ws, 1, "id", "stato", "U", "F")
        Me.AddRowData(ws, 2, " ", " ", "cm", "kN")
        Me.AddRowData(ws, 3, 1, "E", 1.25, 100.2)

    End Sub

    ''' <summary>
    ''' Starts a hidden Excel instance with alerts turned off and one new sheet per table, then
    ''' stores and returns the new workbook. With alerts off, SaveAs replaces an existing file
    ''' without asking.
    ''' </summary>
    Private Function CreateWorkBook(ByVal nWorkSheet As Integer) As Excel.Workbook


        Me.excelApp = New Excel.Application
        Me.excelApp.DisplayAlerts = False
        Me.excelApp.Visible = False
        Me.excelApp.SheetsInNewWorkbook = nWorkSheet
        Me.workBook = Me.excelApp.Workbooks.Add()

        Return Me.workBook

    End Function

    Private Function GetWorkSheet(ByVal idWorkSheet As Integer, ByVal name As String, ByVal nData As Integer) As Excel.Worksheet

        ' Sheets is 1-based, and the returned object is converted to Worksheet at run time.
        Dim ws As Excel.Worksheet = Me.workBook.Sheets(idWorkSheet)
        ' Sheet names must be unique in the workbook, so each table kind uses its own fixed name.
        ws.Name = name

        ws.Cells.Font.Name = "Segoe UI"
        ws.Cells.Font.Size = 10

        ' Header rows 1 and 2 are coloured before any data is written; the values written later
        ' keep this formatting.
        Me.FormatRow(ws, 1, nData, System.Drawing.Color.Green, True)
        Me.FormatRow(ws, 2, nData, System.Drawing.Color.LightGreen, False)

        Return ws

    End Function

    ''' <summary>
    ''' Appends one row: rowIndex is incremented first and then the values fill columns 1 to n.
    ''' Strings are centred and every other value is right-aligned, so numbers stay numeric cells.
    ''' For example, riga 5 writes row 6 and leaves riga at 6 for the next caller.
    ''' </summary>
    Private Function AddRowData(ByVal workSheet As Excel.Worksheet, ByRef rowIndex As Integer, ByVal ParamArray array() As Object) As Excel.Worksheet

        rowIndex = rowIndex + 1
        For i As Integer = 1 To array.Count
            workSheet.Cells(rowIndex, i) = array(i - 1)

            If TypeOf array(i - 1) Is String Then
                workSheet.Cells(rowIndex, i).HorizontalAlignment = Excel.XlHAlign.xlHAlignCenter
            Else
                workSheet.Cells(rowIndex, i).HorizontalAlignment = Excel.XlHAlign.xlHAlignRight
            End If

        Next

    End Function
    ''' <summary>
    ''' Writes values into an existing row starting at column columnIndex + 1 without changing
    ''' either index, e.g. columnIndex 31 with eight values fills columns 32 to 39. It uses the same
    ''' alignment rule as AddRowData.
    ''' </summary>
    Private Function AddRowData2(ByVal workSheet As Excel.Worksheet, ByRef columnIndex As Integer, ByRef rowIndex As Integer, ByVal ParamArray array() As Object) As Excel.Worksheet

        For i As Integer = 1 To array.Count
            workSheet.Cells(rowIndex, i + columnIndex) = array(i - 1)

            If TypeOf array(i - 1) Is String Then
                workSheet.Cells(rowIndex, i + columnIndex).HorizontalAlignment = Excel.XlHAlign.xlHAlignCenter
            Else
                workSheet.Cells(rowIndex, i + columnIndex).HorizontalAlignment = Excel.XlHAlign.xlHAlignRight
            End If

        Next

    End Function

    ''' <summary>
    ''' Auto-fits columns 1 to n one at a time; columns beyond n keep their default width.
    ''' </summary>
    Private Sub AutoFit(ByVal workSheet As Excel.Worksheet, ByVal n As Integer)
        For i As Integer = 1 To n
            Dim col As Excel.Range = workSheet.Columns(i)
            workSheet.Columns(i).AutoFit()

        Next
    End Sub

    ''' <summary>
    ''' Formats cells 1 to n of one row: centred text, the given fill colour and optional bold.
    ''' ColorTranslator.ToOle turns the .NET colour into the OLE colour value that Excel's
    ''' Interior.Color expects.
    ''' </summary>
    Private Sub FormatRow(ByVal workSheet As Excel.Worksheet, ByVal rowIndex As Integer, ByVal n As Integer, ByVal color As System.Drawing.Color, ByVal fontBold As Boolean)

        With workSheet.Range(workSheet.Cells(rowIndex, 1), workSheet.Cells(rowIndex, n))
            .HorizontalAlignment = Excel.XlHAlign.xlHAlignCenter

            Dim col As Object
            col = .Interior.Color
            col = System.Drawing.ColorTranslator.ToOle(color)
            .Interior.Color = col

            .Font.Bold = fontBold

        End With

    End Sub

    ''' <summary>
    ''' Saves as an Open XML workbook and retries for as long as SaveAs throws and the user answers
    ''' Yes. If the user answers No, the loop ends with no file written, and CreateExcelFile still
    ''' closes the workbook and tries to open the path.
    ''' </summary>
    Private Function Save(ByVal path As String) As Excel.Workbook

        Dim tryAgain As Boolean = True

        While tryAgain

            Try


                ' Argument order: file name, format, no passwords, not read-only recommended, no
                ' backup, unchanged access mode, user conflict resolution, add to recent files,
                ' then defaults for the rest.
                Me.workBook.SaveAs(path, Excel.XlFileFormat.xlOpenXMLWorkbook, System.Reflection.Missing.Value, System.Reflection.Missing.Value, False, False, Excel.XlSaveAsAccessMode.xlNoChange, _
                 Excel.XlSaveConflictResolution.xlUserResolution, True, _
                 System.Reflection.Missing.Value, System.Reflection.Missing.Value, System.Reflection.Missing.Value)
                tryAgain = False

            Catch e As Exception
                ' Any exception from SaveAs shows the same prompt, which tells the user to close
                ' the file if it is open.
                tryAgain = MessageBox.Show("Impossibile salvare il file su disco: se il file è aperto chiuderlo. Vuoi riprovare a salvare?",
                                       "3DMacro", MessageBoxButtons.YesNo, MessageBoxIcon.Error) = DialogResult.Yes
            End Try
        End While

    End Function
#End Region

End Class
