' Holds the checks run before an analysis, the Excel export of pushover results, and a few
' main-form helpers. Most methods first copy frmMain.model into the shared model field and then
' read the first wall's compound bodies, frames or traces. The check functions collect problems
' and ask through ShowMessage whether to go on; a False result means the analysis should not
' start. ExportReportTable starts Excel through late-bound COM and first calls
' ExportCapacityCurves, which reads the field without refreshing it. It then fills three summary
' sheets from the user push sets and saves the workbook.
Imports System.Drawing.Drawing2D
Imports System.Runtime.InteropServices
Imports ThemeManagementUI
Imports lang3dm
Imports System.IO

Public Class MainFormUtility
    ''' <summary>
    ''' Shared by all methods. ExportCapacityCurves does not set it, so it depends on
    ''' ExportReportTable having loaded the current model just before.
    ''' </summary>
    Private model As _3DMCore.Model

    ''' <summary>
    ''' Returns True unless at least one simple body of the first wall has ErrorState above zero and
    ''' the user answers No. When no body is in error, no message is shown.
    ''' </summary>
    Public Function SimpleBodyErrorStateCheck() As Boolean
        Dim ErrorString As String = ""
        model = frmMain.model

        For Each cb As _3DMCore.CompoundBody In model.Elements.Walls.WallCollection(0).Elements.CBodies
            For Each sb As _3DMCore.SimpleBody In cb.Elements
                If sb.ErrorState > 0 Then
                    ' Ids are joined with "; ". For example, bodies 4 and 7 give "4; 7; ".
                    ErrorString = ErrorString & sb.Id.ToString & "; "
                End If
            Next
        Next

        ' Drops the trailing "; " and closes the list with a period, so "4; 7; " becomes "4; 7.".
        ' An empty string skips this and stays empty, and the empty string is what suppresses the
        ' prompt below.
        If ErrorString.Length > 2 Then
            ErrorString = ErrorString.Remove(ErrorString.Length - 2)
            ErrorString = ErrorString & "."
        End If

        If ErrorString <> "" Then
            If ShowMessage.ShowMsg("I seguenti elementi di solai si trovano in stato d'errore: " & ErrorString & " Si consiglia di verificarli prima di lanciare le analisi. Vuoi lanciare comunque le analisi?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "3DMacro") = MsgBoxResult.No Then
                Return False
            End If
        End If
        Return True
    End Function

    ''' <summary>
    ''' Appends to the caller's s, keeping any text already in it. s must not be Nothing because its
    ''' Length is read at the end. The result is False when some slab edge with a positive download
    ''' coefficient has a loaded download element whose support line overlaps the edge neither on
    ''' model nodes nor on computational nodes. A body id is appended once per failing element, so
    ''' the same id can appear more than once.
    ''' </summary>
    Public Function DownloadElementsCheck(ByRef s As String) As Boolean
        Dim otherNode As _3DMCore.Node = Nothing
        model = frmMain.model
        ' Assigning to the function name sets the return value. It starts True and is only ever
        ' switched to False.
        DownloadElementsCheck = True


        For Each cb As _3DMCore.CompoundBody In model.Elements.Walls.WallCollection(0).Elements.CBodies
            For Each sb As _3DMCore.SimpleBody In cb.Elements
                For tIndex As Integer = 0 To sb.Edge.Count - 1
                    Dim t As _3DMCore.SimpleBodyEdge = sb.Edge(tIndex)

                    If t.DownloadCoefficient > 0 Then
                        For i As Integer = 0 To t.DownloadElements.Count - 1
                            If t.DownloadElements.DownloadElementCollection(i).Coefficient > 0 Then

                                ' Copies the wall element's nodes into a local array. At least two
                                ' nodes are needed because Node(1) is read right after.
                                Dim Node(CType(t.DownloadElements.DownloadElementCollection(i).Element, _3DMCore.WallElement).Node.Count - 1) As _3DMCore.Node
                                For k As Integer = 0 To Node.Length - 1
                                    Node(k) = CType(t.DownloadElements.DownloadElementCollection(i).Element, _3DMCore.WallElement).Node(k)
                                Next
                                Dim p0n As _3DMCore.Node = Node(0)
                                Dim p1n As _3DMCore.Node = Node(1)
                                ' With more than two nodes, the two highest nodes by z become the
                                ' support line, and identity checks keep p0n and p1n distinct.
                                ' Example with A(z0), B(z0), C(z3), D(z3): p0n=A and p1n=B at
                                ' first. C beats A, so p0n=C. D is not above C, but it beats B, so
                                ' p1n=D. The result is the top pair C–D.
                                If Node.Length > 2 Then
                                    For Each n0 As _3DMCore.Node In Node
                                        If Not n0 Is p1n And n0.z > p0n.z Then
                                            p0n = n0
                                        End If
                                        If Not n0 Is p0n And n0.z > p1n.z Then
                                            p1n = n0
                                        End If
                                    Next

                                    ' Two chosen nodes with the same x and y would form a vertical
                                    ' side. In that case the lower one is replaced by the first
                                    ' node that is neither of them. With equal z, neither is
                                    ' replaced.
                                    If p0n.x = p1n.x And p0n.y = p1n.y Then
                                        ' Because otherNode is declared outside the loop, it keeps
                                        ' the node on which Exit For fired.
                                        For Each otherNode In Node
                                            If Not otherNode Is p0n And Not otherNode Is p1n Then
                                                Exit For
                                            End If
                                        Next

                                        If p0n.z > p1n.z Then
                                            p1n = otherNode
                                        End If
                                        If p0n.z < p1n.z Then
                                            p0n = otherNode
                                        End If


                                    End If
                                End If

                                ' The first comparison uses the model nodes themselves. Only when
                                ' it finds no superposition is the test repeated on the first
                                ' computational node corresponding to each of the four nodes, with
                                ' a different last argument. Only a miss in both comparisons marks
                                ' the body as failing.
                                If _3DMCore.UtilModel.LinesSuperposition(t.Node0, t.Node1, p0n, p1n, 2) = BaseLyr.UtilBase.LinesSuperpositionCode.NoSuperposition Then
                                    If _3DMCore.UtilModel.LinesSuperposition(t.Node0.CorrespondingComputationalNodes.NodeCollection(0), t.Node1.CorrespondingComputationalNodes.NodeCollection(0), p0n.CorrespondingComputationalNodes.NodeCollection(0), p1n.CorrespondingComputationalNodes.NodeCollection(0), 1) = BaseLyr.UtilBase.LinesSuperpositionCode.NoSuperposition Then
                                        s = s & sb.Id.ToString & "; "
                                        DownloadElementsCheck = False
                                    End If
                                End If

                            End If
                        Next
                    End If
                Next
            Next
        Next

        ' Uses the same trimming as SimpleBodyErrorStateCheck: the last "; " is replaced with a
        ' period.
        If s.Length > 2 Then
            s = s.Remove(s.Length - 2)
            s = s & "."
        End If

    End Function

    ''' <summary>
    ''' Always returns False and touches no state.
    ''' </summary>
    Public Function UpdateBecauseAutoCorner() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Looks only at simple bodies whose structural behaviour is neither Undefined nor -1. For each
    ''' node that InfoProvider.IsNodeUsed reports as unused by the owning compound body, it shows a
    ''' Yes/No/Cancel prompt. Yes returns True and No returns False. Any other answer lets the scan
    ''' go on, so later unused nodes can prompt again. If the scan completes, the result is True.
    ''' </summary>
    Public Function SimpleBodyErrorNode() As Boolean
        Dim ErrorString As String = ""
        model = frmMain.model

        For Each cb As _3DMCore.CompoundBody In model.Elements.Walls.WallCollection(0).Elements.CBodies
            For Each sb As _3DMCore.SimpleBody In cb.Elements
                If sb.Format.StructuralBehaviour <> _3DMCore.FloorTemplate.StructuralType.Undefined And CInt(sb.Format.StructuralBehaviour) <> -1 Then
                    For Each n As _3DMCore.Node In sb.Node
                        If Not model.InfoProvider.IsNodeUsed(n, cb) Then
                            ' ErrorString is rebuilt for each node, so each message names only the
                            ' current node and its body.
                            ErrorString = n.Id.ToString & Language.GetFromDictionary("Messages", "SimpleBodyErrorNode1") & sb.Id.ToString
                            Select Case ShowMessage.ShowMsg(Language.GetFromDictionary("Messages", "SimpleBodyErrorNode2") & ErrorString & Language.GetFromDictionary("Messages", "SimpleBodyErrorNode3"), MsgBoxStyle.YesNoCancel + MsgBoxStyle.Exclamation, "3DMacro")
                                Case MsgBoxResult.Yes
                                    Return True
                                Case MsgBoxResult.No
                                    Return False
                            End Select
                        End If
                    Next

                End If
            Next
        Next

        Return True
    End Function

    ''' <summary>
    ''' A model with exactly one wall returns True at once, and the checks run only when the current
    ''' regulation is of type ITA18. First the SLD and SLC states with automatic criteria are
    ''' checked, then every enabled manual state that uses an all-piers criterion. When piers are
    ''' missing, the user is asked whether to find them. Yes or No return True, which skips the
    ''' remaining checks, and Cancel returns False. When piers exist, they are identified again
    ''' without a prompt and checking goes on.
    ''' </summary>
    Public Function CheckGroupElemetsForNTC18() As Boolean
        Dim sldResult As MsgBoxResult
        Dim slcResult As MsgBoxResult
        model = frmMain.model

        If model.Elements.Walls.Count = 1 Then
            Return True
        End If

        ' CurrentRegulation is used directly as the index into RegulationCollection.
        Dim r As _3DMCore.Regulation = model.Regulations.RegulationCollection(model.CurrentRegulation)

        If r.Type = _3DMCore.Regulation.RegulationType.ITA18 Then

            Dim SLDCriteria As _3DMCore.LimitStateDefinition
            ' The FindLimitState result is used without a Nothing check, so the regulation must
            ' define both SLD and SLC.
            SLDCriteria = r.LimitStateDefinitions.FindLimitState("SLD")
            If SLDCriteria.Enabled Then
                If SLDCriteria.Auto Then
                    ' Piers count as present only when automatic grouping is on for the model and
                    ' SomeWallsHasAutoGroups also reports at least one wall with groups.
                    If Not (model.AutomaticGroups AndAlso model.Elements.SomeWallsHasAutoGroups) Then
                        sldResult = (ShowMessage.ShowMsg("Attenzione: i criteri di attivazione dell'SLD che prevedono i controlli sui maschi murari risultano attivi, ma non è stata rilevata la presenza di maschi murari nel modello. " &
                        "Si consiglia di attivare la individuazione automatica dei maschi prima di avviare le analisi, altrimenti i criteri di normativa saranno ignorati. Vuoi individuare adesso i maschi? " &
                        "Clicca su ""No"" per ignorare la individuazione dei maschi e lanciare comunque le analisi.", MsgBoxStyle.YesNoCancel + MsgBoxStyle.Exclamation, "3DMacro"))
                        If sldResult = MsgBoxResult.Yes Then
                            ' The flag is set on the model and on every wall before
                            ' IdentifyMaschiFasce runs, so each wall takes part in the
                            ' identification.
                            model.AutomaticGroups = True
                            For Each w As _3DMCore.Wall In model.Elements.Walls
                                w.AutomaticGroups = True
                            Next
                            ModelManagement.ModelMesher.IdentifyMaschiFasce(model, False, , , True)
                            ' Clears the pending-update flag once the groups have been identified
                            ' and before returning.
                            model.IsToUpdate = False
                            'Abbiamo inserito muri muratura e bisogna rimeshare
                            Return True
                        ElseIf sldResult = MsgBoxResult.Cancel Then
                            Return False
                        ElseIf sldResult = MsgBoxResult.No Then
                            Return True
                        End If
                    Else
                        ' Groups already exist, so they are identified again without asking.
                        ' Execution then falls through to the SLC and manual-state checks, which
                        ' can repeat this call.
                        Call ModelManagement.ModelMesher.IdentifyMaschiFasce(model, False, , , True)
                    End If
                End If
            End If


            Dim SLCCriteria As _3DMCore.LimitStateDefinition
            SLCCriteria = r.LimitStateDefinitions.FindLimitState("SLC")
            If SLCCriteria.Enabled Then
                If SLCCriteria.Auto Then
                    If Not (model.AutomaticGroups AndAlso model.Elements.SomeWallsHasAutoGroups) Then
                        slcResult = (ShowMessage.ShowMsg("Attenzione: i criteri di attivazione dell'SLC che prevedono i controlli sui maschi murari risultano attivi, ma non è " &
                        "stata rilevata la presenza di maschi murari nel modello. Si consiglia di attivare la individuazione automatica dei maschi prima di avviare " &
                        "le analisi, altrimenti i criteri di normativa saranno ignorati. Vuoi individuare adesso i maschi? " &
                        "Clicca su ""No"" per ignorare la individuazione dei maschi e lanciare comunque le analisi.", MsgBoxStyle.YesNoCancel + MsgBoxStyle.Exclamation, "3DMacro"))
                        If slcResult = MsgBoxResult.Yes Then
                            model.AutomaticGroups = True
                            For Each w As _3DMCore.Wall In model.Elements.Walls
                                w.AutomaticGroups = True
                            Next
                            ModelManagement.ModelMesher.IdentifyMaschiFasce(model, False, , , True)
                            model.IsToUpdate = False
                            Return True
                        ElseIf slcResult = MsgBoxResult.Cancel Then
                            Return False
                        ElseIf slcResult = MsgBoxResult.No Then
                            Return True
                        End If
                    Else
                        Call ModelManagement.ModelMesher.IdentifyMaschiFasce(model, False, , , True)
                    End If
                End If
            End If


            ' A state needs piers only if it is enabled, manual, and uses any of the three
            ' all-piers criteria: shear strength, shear deformation or rotation.
            For Each ls As _3DMCore.LimitStateDefinition In r.LimitStateDefinitions
                If ls.Enabled Then
                    If ls.Auto = False Then
                        If ls.LimitDisplacementCriteria(_3DMCore.LimitStateDefinition.LDType.AllPiersShearStrength) OrElse ls.LimitDisplacementCriteria(_3DMCore.LimitStateDefinition.LDType.AllPiersShearDeformation) OrElse ls.LimitDisplacementCriteria(_3DMCore.LimitStateDefinition.LDType.AllPiersRotation) Then
                            If Not (model.AutomaticGroups AndAlso model.Elements.SomeWallsHasAutoGroups) Then
                                Select Case ShowMessage.ShowMsg("Attenzione: per lo " & ls.Name & " sono stati attivati i criteri che prevedono i controlli sui maschi murari, ma non è stata rilevata la " &
                                    "presenza di maschi murari nel modello. Si consiglia di attivare la individuazione automatica dei maschi prima di avviare " &
                                    "le analisi, altrimenti i criteri adottati saranno ignorati. Vuoi individuare adesso i maschi? " &
                                    "Clicca su ""No"" per ignorare la individuazione dei maschi e lanciare comunque le analisi.", MsgBoxStyle.YesNoCancel + MsgBoxStyle.Exclamation, "3DMacro")
                                    Case MsgBoxResult.Yes
                                        'Abbiamo inserito muri muratura e bisogna rimeshare
                                        model.AutomaticGroups = True
                                        For Each w As _3DMCore.Wall In model.Elements.Walls
                                            w.AutomaticGroups = True
                                        Next
                                        ModelManagement.ModelMesher.IdentifyMaschiFasce(model, False, , , True)
                                        model.IsToUpdate = False
                                        Return True
                                    Case MsgBoxResult.Cancel
                                        Return False
                                    Case MsgBoxResult.No
                                        Return True
                                End Select
                            Else
                                Call ModelManagement.ModelMesher.IdentifyMaschiFasce(model, False, , , True)
                            End If
                        End If
                    End If
                End If
            Next
        End If

        Return True

    End Function

    ''' <summary>
    ''' When the model has no analysis block level, an information message is shown but the export
    ''' goes on. A missing or empty set of user push sets stops the method before Excel is started.
    ''' CreateObject needs Excel to be installed. Each Worksheets.Add puts the new sheet before the
    ''' active one, so the three tables end up ahead of the capacity-curve sheets, in reverse order
    ''' of creation.
    ''' </summary>
    Public Sub ExportReportTable(ByVal FileName As String)
        model = frmMain.model

        If model.BlockLevel = _3DMCore.Model.BlockLevels.None Then
            Call ShowMessage.ShowMsg("No analysis available.", MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "3DMacro")
        End If
        If model.PostProcessor.UserPushSets Is Nothing OrElse model.PostProcessor.UserPushSets.Count = 0 Then
            Call ShowMessage.ShowMsg("No seismic analysis available.", MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "3DMacro")
            Return
        End If

        Dim Excel As Object
        Dim wbXl As Object
        Excel = CreateObject("Excel.Application")
        wbXl = Excel.Workbooks.Add
        Dim bookSheet1, bookSheet2, bookSheet3 As Microsoft.Office.Interop.Excel.Worksheet

        'Excel Styles to format the id style.
        Dim idStyle As Microsoft.Office.Interop.Excel.Style
        ' Two named styles are created once per workbook. idStyle, which is bold and grey, is for
        ' header rows; stepStyle, which is grey only, is for the symbol and unit rows.
        idStyle = wbXl.Styles.Add("style1")
        Dim stepStyle As Microsoft.Office.Interop.Excel.Style
        stepStyle = wbXl.Styles.Add("style2")

        With idStyle
            .Font.Bold = True
            ' ColorTranslator.ToOle turns the .NET color into the OLE integer that Excel's Color
            ' property expects.
            .Interior.Color = ColorTranslator.ToOle(Color.LightGray)
        End With
        With stepStyle
            .Interior.Color = ColorTranslator.ToOle(Color.LightGray)
        End With
        'PUSH SET graph
        ExportCapacityCurves(wbXl, idStyle)
        'PUSH SET table
        Dim PushTable As Integer
        ' These hold the column counts of the three tables. Every table uses rows 1 to 3 for
        ' headers and starts data at row 4.
        Dim LimitStateTable As Integer
        Dim VulnerabilityAssessmentTable As Integer
        Dim RowsCounter As Integer
        bookSheet1 = wbXl.Worksheets.Add
        bookSheet2 = wbXl.Worksheets.Add
        bookSheet3 = wbXl.Worksheets.Add
        ' kN-m-s supplies stiffness, period and force units; kN-cm-s supplies mass and
        ' displacement units. Both must exist in UnitSets.
        Dim UnitSet1 As BaseLyr.UnitSet = model.UnitSets.Find("kN", "m", "s")
        Dim UnitSet2 As BaseLyr.UnitSet = model.UnitSets.Find("kN", "cm", "s")
        ' Eight columns: the name, three columns for one group of results, Γ, and three columns
        ' for the bilinear group.
        PushTable = 8
        'Push set table
        With bookSheet1
            .Name = Language.GetFromDictionary("cGraphPushSet", "cGraphPushSet_Msg010")
            .Tab.ThemeColor = Microsoft.Office.Interop.Excel.XlThemeColor.xlThemeColorHyperlink
            .Range(.Cells(1, 1), .Cells(1, PushTable)).Style = idStyle
            .Range(.Cells(2, 1), .Cells(2, PushTable)).Style = stepStyle
            .Range(.Cells(3, 1), .Cells(3, PushTable)).Style = stepStyle
            .Cells.HorizontalAlignment = Microsoft.Office.Interop.Excel.XlHAlign.xlHAlignCenter
            .Cells.VerticalAlignment = Microsoft.Office.Interop.Excel.XlVAlign.xlVAlignCenter

            ' The name and Γ columns merge rows 1 to 3. The other groups merge their title across
            ' three columns in row 1, with symbols in row 2 and units in row 3.
            .Range(.Cells(1, 1), .Cells(3, 1)).Merge()
            .Cells(1, 1).Value = Language.GetFromDictionary("ModelPostProcessor", "ModelPostProcessor_Msg020")
            .Range(.Cells(1, 2), .Cells(1, 4)).Merge()
            .Cells(1, 2).Value = Language.GetFromDictionary("ModelPostProcessor", "ModelPostProcessor_Msg021")
            .Range(.Cells(1, 5), .Cells(3, 5)).Merge()
            .Cells(1, 5).Value = "Γ"
            .Range(.Cells(1, 6), .Cells(1, 8)).Merge()
            .Cells(1, 6).Value = Language.GetFromDictionary("ModelPostProcessor", "ModelPostProcessor_Msg028")

            .Cells(2, 2).Value = "m"
            .Cells(2, 3).Value = "Cb,max"
            .Cells(2, 4).Value = "δu"
            .Cells(2, 6).Value = "m"
            .Cells(2, 7).Value = "Cb,max"
            .Cells(2, 8).Value = "δu"

            .Cells(3, 2).Value = Trim(BaseLyr.DimensionalFiguresLibrary.dfMass.UnitText(UnitSet2, True, False, False))
            .Cells(3, 4).Value = Trim(BaseLyr.DimensionalFiguresLibrary.dfLen.UnitText(UnitSet2, True, False, False))
            .Cells(3, 6).Value = Trim(BaseLyr.DimensionalFiguresLibrary.dfMass.UnitText(UnitSet2, True, False, False))
            .Cells(3, 8).Value = Trim(BaseLyr.DimensionalFiguresLibrary.dfLen.UnitText(UnitSet2, True, False, False))

            For i As Integer = 0 To model.PostProcessor.UserPushSets.Count - 1

                Dim PushSet As _3DMCore.PushSet = model.PostProcessor.UserPushSets.PushSetCollection(i)
                ' The push set weight is both the divisor for the Cb,max ratios and the source of
                ' the first mass column.
                Dim Weight As Single = PushSet.GetWeight
                .Cells(4 + i, 1).value = PushSet.Name
                ' Mass is the weight divided by 980.7, converted from base units into the kN-cm-s
                ' mass unit.
                .Cells(4 + i, 2).value = UnitSet2.ConvertFromBase(Weight / 980.7F, BaseLyr.DimensionalFiguresLibrary.dfMass)
                ' Cb,max is the base shear at the last valid index of the displacement list,
                ' divided by the weight. For example, Vb 500 with weight 2000 gives 0.25.
                .Cells(4 + i, 3).value = PushSet.Vb.Data(PushSet.CPDispl.GetLastValid) / Weight
                .Cells(4 + i, 4).value = UnitSet2.ConvertFromBase(PushSet.CPDispl.Data(PushSet.CPDispl.GetLastValid), BaseLyr.DimensionalFiguresLibrary.dfLen)
                .Cells(4 + i, 5).value = PushSet.Gamma
                ' Without a bilinear fit, columns 6 to 8 stay empty for that row, and the borders
                ' still cover them.
                If Not PushSet.Bilinear Is Nothing Then
                    .Cells(4 + i, 6).value = UnitSet2.ConvertFromBase(PushSet.Bilinear.m, BaseLyr.DimensionalFiguresLibrary.dfMass)
                    ' Here the reduced curve's shear is taken at its maximum index, while the
                    ' displacement in the next column is taken at its last valid index.
                    .Cells(4 + i, 7).value = PushSet.Reduced.Vb.Data(PushSet.Reduced.Vb.DataMaxIndex) / Weight
                    .Cells(4 + i, 8).value = UnitSet2.ConvertFromBase(PushSet.Reduced.Displ.Data(PushSet.Reduced.Displ.GetLastValid), BaseLyr.DimensionalFiguresLibrary.dfLen)
                End If
                ' Tracks the last data row for the border range. With three push sets it ends at
                ' 6.
                RowsCounter = 4 + i
            Next

            .Columns.AutoFit()
            ' Border weight 2 is Excel's thin line.
            .Range(.Cells(1, 1), .Cells(RowsCounter, PushTable)).Borders.Weight = 2
        End With

        'Bilinear multilinear table
        LimitStateTable = 7
        ' This sheet writes one row per push set with its bilinear parameters; rows without a
        ' bilinear fit hold only the name. Header row 2 stays blank. μ* has no unit, and δy and
        ' δu* use centimetres from UnitSet2.
        With bookSheet2
            .Name = Language.GetFromDictionary("cGraphPushSet", "cGraphPushSet_Msg012")
            .Tab.ThemeColor = Microsoft.Office.Interop.Excel.XlThemeColor.xlThemeColorHyperlink
            .Range(.Cells(1, 1), .Cells(1, LimitStateTable)).Style = idStyle
            .Range(.Cells(2, 1), .Cells(2, LimitStateTable)).Style = stepStyle
            .Range(.Cells(3, 1), .Cells(3, LimitStateTable)).Style = stepStyle

            .Cells.HorizontalAlignment = Microsoft.Office.Interop.Excel.XlHAlign.xlHAlignCenter
            .Cells.VerticalAlignment = Microsoft.Office.Interop.Excel.XlVAlign.xlVAlignCenter

            .Range(.Cells(1, 1), .Cells(3, 1)).Merge()
            .Cells(1, 1).Value = Language.GetFromDictionary("ModelPostProcessor", "ModelPostProcessor_Msg029")
            .Cells(1, 2).Value = "K*"
            .Cells(1, 3).Value = "T*"
            .Cells(1, 4).Value = "Fy*"
            .Cells(1, 5).Value = "δy"
            .Cells(1, 6).Value = "δu*"
            .Cells(1, 7).Value = "μ*"

            .Cells(3, 2).Value = Trim(BaseLyr.DimensionalFiguresLibrary.dfStiffness.UnitText(UnitSet1, True, False, False))
            .Cells(3, 3).Value = Trim(BaseLyr.DimensionalFiguresLibrary.dfTime.UnitText(UnitSet1, True, False, False))
            .Cells(3, 4).Value = Trim(BaseLyr.DimensionalFiguresLibrary.dfForce.UnitText(UnitSet1, True, False, False))
            .Cells(3, 5).Value = Trim(BaseLyr.DimensionalFiguresLibrary.dfLen.UnitText(UnitSet2, True, False, False))
            .Cells(3, 6).Value = Trim(BaseLyr.DimensionalFiguresLibrary.dfLen.UnitText(UnitSet2, True, False, False))

            For i As Integer = 0 To model.PostProcessor.UserPushSets.Count - 1
                Dim PushSet1 As _3DMCore.PushSet = model.PostProcessor.UserPushSets.PushSetCollection(i)
                .Cells(4 + i, 1).value = PushSet1.Name
                If Not PushSet1.Bilinear Is Nothing Then
                    .Cells(4 + i, 2).value = UnitSet1.ConvertFromBase(PushSet1.Bilinear.k, BaseLyr.DimensionalFiguresLibrary.dfStiffness)
                    .Cells(4 + i, 3).value = UnitSet1.ConvertFromBase(PushSet1.Bilinear.T, BaseLyr.DimensionalFiguresLibrary.dfTime)
                    .Cells(4 + i, 4).value = UnitSet1.ConvertFromBase(PushSet1.Bilinear.Fy, BaseLyr.DimensionalFiguresLibrary.dfForce)
                    .Cells(4 + i, 5).value = UnitSet2.ConvertFromBase(PushSet1.Bilinear.uy, BaseLyr.DimensionalFiguresLibrary.dfLen)
                    .Cells(4 + i, 6).value = UnitSet2.ConvertFromBase(PushSet1.Bilinear.uc, BaseLyr.DimensionalFiguresLibrary.dfLen)
                    .Cells(4 + i, 7).value = PushSet1.Bilinear.mu
                End If
                RowsCounter = 4 + i
            Next


            .Columns.AutoFit()
            .Range(.Cells(1, 1), .Cells(RowsCounter, LimitStateTable)).Borders.Weight = 2
        End With

        'Vulnerability assessment table
        VulnerabilityAssessmentTable = 10
        ' Both variables are Integer. Limit counts rows already written, and RowsCounter1 is the
        ' last row for the borders.
        Dim Limit, RowsCounter1 As Integer
        With bookSheet3
            .Name = "Vulnerability assessment"
            .Tab.ThemeColor = Microsoft.Office.Interop.Excel.XlThemeColor.xlThemeColorHyperlink
            .Range(.Cells(1, 1), .Cells(1, VulnerabilityAssessmentTable)).Style = idStyle
            .Range(.Cells(2, 1), .Cells(2, VulnerabilityAssessmentTable)).Style = stepStyle
            .Range(.Cells(3, 1), .Cells(3, VulnerabilityAssessmentTable)).Style = stepStyle

            .Cells.HorizontalAlignment = Microsoft.Office.Interop.Excel.XlHAlign.xlHAlignCenter
            .Cells.VerticalAlignment = Microsoft.Office.Interop.Excel.XlVAlign.xlVAlignCenter

            .Range(.Cells(1, 1), .Cells(3, 1)).Merge()
            .Cells(1, 1).Value = Language.GetFromDictionary("ModelPostProcessor", "ModelPostProcessor_Msg035")
            .Range(.Cells(1, 2), .Cells(3, 2)).Merge()
            .Cells(1, 2).Value = Language.GetFromDictionary("ModelPostProcessor", "ModelPostProcessor_Msg036")
            .Range(.Cells(1, 3), .Cells(1, 8)).Merge()
            .Cells(1, 3).Value = Language.GetFromDictionary("ModelPostProcessor", "ModelPostProcessor_Msg037")
            .Cells(1, 9).Value = Language.GetFromDictionary("ModelPostProcessor", "ModelPostProcessor_Msg039")
            .Range(.Cells(1, 10), .Cells(3, 10)).Merge()
            .Cells(1, 10).Value = "α"

            .Cells(2, 3).Value = "PGA/g"
            .Cells(2, 4).Value = "S"
            .Cells(2, 5).Value = "q*"
            .Cells(2, 6).Value = "de*max"
            .Cells(2, 7).Value = "d*max"
            .Cells(2, 8).Value = "dmax"
            .Cells(2, 9).Value = "dsl"

            ' One row is written per limit state flagged ToBeConsidered, across all push sets, at
            ' row 4 + i + Limit.
            Limit = 0
            For i As Integer = 0 To model.PostProcessor.UserPushSets.Count - 1
                Dim PushSet As _3DMCore.PushSet = model.PostProcessor.UserPushSets.PushSetCollection(i)
                For Each LimitState As _3DMCore.LimitState In PushSet.LimitStates
                    If (LimitState.MustBeConsideredForAssessment = _3DMCore.LimitState.LDToBeConsidered.ToBeConsidered) Then
                        .Cells(4 + i + Limit, 1).value = PushSet.Name
                        .Cells(4 + i + Limit, 2).value = LimitState.Name
                        .Cells(4 + i + Limit, 3).value = LimitState.ag
                        .Cells(4 + i + Limit, 4).value = LimitState.LSD.S
                        .Cells(4 + i + Limit, 5).value = LimitState.qr
                        .Cells(4 + i + Limit, 6).value = LimitState.deMax
                        .Cells(4 + i + Limit, 7).value = LimitState.dMax
                        ' Both d*max and the limit displacement are multiplied by Γ to fill the
                        ' dmax and dsl columns.
                        .Cells(4 + i + Limit, 8).value = LimitState.dMax * PushSet.Gamma
                        .Cells(4 + i + Limit, 9).value = LimitState.LimitDisplacement * PushSet.Gamma
                        ' α is the limit displacement over d*max. For example, 2.4 / 2.0 gives
                        ' 1.2.
                        .Cells(4 + i + Limit, 10).value = LimitState.LimitDisplacement / LimitState.dMax
                        ' After each push set, Limit is reduced by one so the next set's larger i
                        ' lines up. For example, with two states in set 0, rows 4 and 5 are
                        ' written, Limit goes 2 then 1, and set 1 starts at 4+1+1 = 6.
                        Limit = Limit + 1
                    End If
                Next
                Limit = Limit - 1
                RowsCounter1 = 4 + i + Limit
            Next

            .Columns.AutoFit()
            .Range(.Cells(1, 1), .Cells(RowsCounter1, VulnerabilityAssessmentTable)).Borders.Weight = 2
        End With

        ' With alerts off, SaveAs overwrites an existing file without Excel's confirmation prompt.
        ' Alerts are switched back on right after.
        Excel.DisplayAlerts = False
        wbXl.SaveAs(FileName)
        Excel.DisplayAlerts = True

        ' Yes leaves Excel running, visible and under user control. Otherwise Excel is closed with
        ' Quit.
        If MsgBox("The tables have been successfully saved in: " & FileName & ". Do you want to open the file?", MsgBoxStyle.YesNo, "3DMacro") = MsgBoxResult.Yes Then
            Excel.Visible = True
            Excel.UserControl = True
        Else
            Excel.Quit()
        End If
    End Sub

    ''' <summary>
    ''' Walks the static analyses from last to first. Each one with a push set gets a data sheet
    ''' named after the analysis and a scatter chart sheet. i counts only the exported analyses and
    ''' drives alternating tab colors.
    ''' </summary>
    Private Sub ExportCapacityCurves(ByVal wbXl As Object, ByVal style As Microsoft.Office.Interop.Excel.Style)
        Dim bookSheet As Microsoft.Office.Interop.Excel.Worksheet
        Dim i As Integer = 0
        Dim ctr As Integer = 0

        For ctr = model.Elements.AUStatics.Count - 1 To 0 Step -1
            Dim ausc As _3DMCore.AUStatic = model.Elements.AUStatics.AUStaticCollection(ctr)
            If Not ausc.PushSet Is Nothing Then
                Dim Vb As BaseLyr.NumericList = ausc.PushSet.Vb
                Dim CPDispl As BaseLyr.NumericList = ausc.PushSet.CPDispl
                ' Uses the shorter of the two lists so every row has both a shear and a
                ' displacement.
                Dim NumeroPuntiCalcolati As Integer = Math.Min(Vb.data.Count, CPDispl.data.Count)
                bookSheet = wbXl.Worksheets.Add
                bookSheet.Name = ausc.Name
                bookSheet.Cells(1, 1).Value = "Cb=Vb/w"
                bookSheet.Cells(1, 2).Value = "displacement (cm)"
                bookSheet.Range(bookSheet.Cells(1, 1), bookSheet.Cells(1, 2)).Style = style
                ' Values are first placed in a 2-D object array and then written with one
                ' Range.Value assignment instead of one COM call per cell.
                Dim Tmp(NumeroPuntiCalcolati - 1, 1) As Object
                For j As Integer = 0 To NumeroPuntiCalcolati - 1
                    ' Cb is Vb divided by the analysis weight. For example, 300 / 1500 gives 0.2.
                    Tmp(j, 0) = Vb.NumericList(j) / ausc.Weight
                    Tmp(j, 1) = CPDispl.NumericList(j)
                Next
                ' With n points the range is A2:B(n+1). For example, 50 points fill A2:B51 below
                ' the header row.
                Dim AreaWorksheet As Microsoft.Office.Interop.Excel.Range = bookSheet.Range("A2", "B" & (NumeroPuntiCalcolati + 1).ToString)
                AreaWorksheet.Value = Tmp

                bookSheet.Columns.AutoFit()
                AreaWorksheet.Borders.Weight = 2

                Dim ChartCB As Microsoft.Office.Interop.Excel.Chart
                ' The chart is added to the workbook through the sheet's Parent, as a separate
                ' chart sheet.
                ChartCB = bookSheet.Parent.Charts.Add
                'GRAFICO
                If ausc.Direction <> _3DMCore.AUStatic.DirectionType.NC60 Then
                    ' Named from direction and shape suffix, except for the NC60 direction, which
                    ' uses the analysis name.
                    ChartCB.Name = "Graph_PO_" & ausc.DirectionName & "_" & ausc.ShapeSuffix
                Else
                    ChartCB.Name = "Graph_PO_" & ausc.Name
                End If
                ' Column A becomes the series values. The next lines set column B as X values, so
                ' displacement lies on the horizontal axis and Cb on the vertical one.
                ChartCB.ChartWizard(bookSheet.Range("A2", "A" & (NumeroPuntiCalcolati + 1).ToString), Microsoft.Office.Interop.Excel.XlChartType.xlXYScatterLines, , Microsoft.Office.Interop.Excel.XlRowCol.xlColumns)

                'Populate first series 
                Dim Series As Microsoft.Office.Interop.Excel.Series = ChartCB.SeriesCollection(1)
                Series.Name = ausc.Name
                Series.XValues = bookSheet.Range("B2", "B" & (NumeroPuntiCalcolati + 1).ToString)
                'Title 
                ChartCB.Axes(Microsoft.Office.Interop.Excel.XlAxisType.xlCategory, Microsoft.Office.Interop.Excel.XlAxisGroup.xlPrimary).HasTitle = True
                ChartCB.Axes(Microsoft.Office.Interop.Excel.XlAxisType.xlCategory, Microsoft.Office.Interop.Excel.XlAxisGroup.xlPrimary).AxisTitle.Text = "Displacement (cm)"
                ChartCB.Axes(Microsoft.Office.Interop.Excel.XlAxisType.xlValue, Microsoft.Office.Interop.Excel.XlAxisGroup.xlPrimary).HasTitle = True
                ChartCB.Axes(Microsoft.Office.Interop.Excel.XlAxisType.xlValue, Microsoft.Office.Interop.Excel.XlAxisGroup.xlPrimary).AxisTitle.Text = "Cb = Vb/w"
                'Legend 
                ChartCB.HasLegend = False
                ' The data sheet and its chart share a tab color, and the color alternates between
                ' consecutive exported analyses.
                If BaseLyr.UtilBase.IsEven(i) Then
                    bookSheet.Tab.ThemeColor = Microsoft.Office.Interop.Excel.XlThemeColor.xlThemeColorLight1
                    ChartCB.Tab.ThemeColor = Microsoft.Office.Interop.Excel.XlThemeColor.xlThemeColorLight1
                Else
                    bookSheet.Tab.ThemeColor = Microsoft.Office.Interop.Excel.XlThemeColor.xlThemeColorAccent6
                    ChartCB.Tab.ThemeColor = Microsoft.Office.Interop.Excel.XlThemeColor.xlThemeColorAccent6
                End If
                i += 1
            End If
        Next

    End Sub

    ''' <summary>
    ''' Switches the mouse manager between element selection and free rotation. The two toolbar
    ''' buttons are set so that exactly one is checked, matching the active mode.
    ''' </summary>
    Public Sub ActivateRotateViewFreeOrElementSelection(ByRef selectTSB As ToolStripButton, ByRef rotateTSB As ToolStripButton, ByVal selectmode As Boolean)
        model = frmMain.model
        If selectmode Then
            model.UI.MouseMgr.ActivateElementSelection(True)
        Else
            model.UI.MouseMgr.ActivateRotateViewFree()
        End If


        selectTSB.Checked = selectmode
        rotateTSB.Checked = Not selectmode

    End Sub

    ''' <summary>
    ''' Runs only while the ShowCheckScreenDpi setting is on, and warns only above 96 dpi. 120, 144
    ''' and 168 dpi are named as 125%, 150% and 175% of 96. Any other value gets a generic text.
    ''' </summary>
    Public Sub CheckScreenDpi(ByRef mainform As MainForm)
        If mainform.MainUISettings.ShowCheckScreenDpi Then
            Dim MsgResult As Boolean = False
            Using g As Graphics = mainform.CreateGraphics
                If Not g Is Nothing AndAlso g.DpiX > 96 Then
                    Dim percentage As String = ""
                    If g.DpiX = 120 Then
                        percentage = "al 125%"
                    ElseIf g.DpiX = 144 Then
                        percentage = "al 150%"
                    ElseIf g.DpiX = 168 Then
                        percentage = "al 175%"
                    Else
                        percentage = "maggiori del 100%"
                    End If

                    ShowMessage.ShowMsg("Attenzione: le dimensioni dei caratteri dello schermo sono impostate " & percentage & ". Questo può provocare dei " &
                                        "malfunzionamenti nell'aspetto di alcune finestre di 3DMacro. Consigliamo di ripristinare le dimensione dei " &
                                        "caratteri al 100%. Se il problema non si manifesta si consiglia di ingorare questo messaggio.", MsgBoxStyle.Critical, "3DMacro", MsgResult, True)
                    ' The setting becomes the negation of the flag passed to ShowMsg. When ShowMsg
                    ' returns True in it, later calls skip the check.
                    mainform.MainUISettings.ShowCheckScreenDpi = Not MsgResult
                End If
            End Using
        End If
    End Sub

    ''' <summary>
    ''' When any frame of the first wall has checkers, the regulation is ITA18, and GetModelRelease
    ''' is below 3, the user is warned. Then checkers and envelope checkers are cleared on every
    ''' frame. EnvelopeCheckers is cleared without a Nothing check, so it must exist on each frame.
    ''' </summary>
    Public Sub ClearFrameChecker()
        model = frmMain.model

        'Single One has to be sufficient
        Dim CheckersPresent As Boolean = False
        For Each frame As _3DMCore.Frame In model.Elements.Walls.WallCollection(0).Elements.Frames
            If Not frame.Checkers Is Nothing Then
                If frame.Checkers.Count > 0 Then
                    CheckersPresent = True
                    Exit For
                End If
            End If
        Next

        ' Uses And rather than AndAlso, so the regulation lookup runs even when no checkers were
        ' found.
        If CheckersPresent = True And model.Regulations.RegulationCollection(model.CurrentRegulation).Type = _3DMCore.Regulation.RegulationType.ITA18 Then
            If model.GetModelRelease < 3 Then
                ShowMessage.ShowMsg("Attenzione: a partire dalla release 4.7.0 3DMacro ha recepito le indicazioni delle nuove NTC18 sulle verifche a taglio delle aste in ca. " &
                                    "Pertanto le verifiche precedentemente salvate saranno eliminate e dovranno essere rieseguite.", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, "3DMacro", False)
                For Each frame As _3DMCore.Frame In model.Elements.Walls.WallCollection(0).Elements.Frames
                    If Not frame.Checkers Is Nothing Then frame.Checkers.Clear()
                    frame.EnvelopeCheckers.Clear()
                Next
            End If
        End If
    End Sub
    ''' <summary>
    ''' With a license, this starts the manager executable with the runas verb, which asks Windows
    ''' for elevation, and returns whether a start succeeded. Without a license, it clears the
    ''' stored key, saves settings, deletes the matching license file and, when a file was removed,
    ''' opens the account page in the default browser. That branch always returns True.
    ''' </summary>
    Public Function RunGSManager(ByVal LicenseActive As Boolean) As Boolean

        If LicenseActive Then
            Try
                ' Environment.SpecialFolder.ProgramFiles follows the bitness of the running
                ' process. The fixed path below covers the other install location.
                Dim FilePath As String = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles) & "\DrareVik\DrareVik Manager\"
                Dim processStartInfo As New ProcessStartInfo(FilePath & "DrareVikManager.exe")
                processStartInfo.Verb = "runas"
                processStartInfo.WorkingDirectory = FilePath
                Process.Start(processStartInfo)
                Return True
            Catch ex As Exception
                BaseLyr.Logger.Log(ex)
                ' Falls back to a fixed x86 Program Files path. This branch returns True when
                ' the second start succeeds.
                Try
                    Dim FilePath As String = "C:\Program Files (x86)\DrareVik\DrareVik Manager\"
                    Dim processStartInfo As New ProcessStartInfo(FilePath & "DrareVikManager.exe")
                    processStartInfo.Verb = "runas"
                    processStartInfo.WorkingDirectory = FilePath
                    Process.Start(processStartInfo)
                    Return True
                Catch ex2 As Exception
                    ex = ex2
                    ShowMessage.ShowMsg(Language.GetFromDictionary("MainForm", "MainForm_Msg031"), MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "3DMacro", False)
                End Try
                Return False
            End Try
        Else

            ' The key is cleared and settings are written before files are deleted, so the stored
            ' settings no longer hold a key even when no file matches.
            BaseLyr.BaseMain.newLicenseKey = Nothing
            BaseLyr.BaseMain.WriteSettings()
            Dim licRemove As Boolean = False
            Dim appdataPath As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "Root\\Users\\")
            If (Directory.Exists(appdataPath)) Then
                For Each licFilePath As String In FileIO.FileSystem.GetFiles(appdataPath)
                    ' A file matches when its name without extension equals the lower-cased result
                    ' of TeltaZo.StringUti.Encrypt64Url on the product id. The extension is
                    ' ignored, and every matching file is deleted.
                    If (Path.GetFileNameWithoutExtension(licFilePath) = TeltaZo.StringUti.Encrypt64Url(BaseLyr.BaseMain.productId, "DrareVik").ToLower) Then
                        File.Delete(licFilePath)
                        licRemove = True
                    End If
                Next
            End If


            If licRemove Then
                ShowMessage.ShowMsg(Language.GetFromDictionary("MainForm", "MainForm_Msg174"), MsgBoxStyle.Exclamation, "3DMacro", False)
                System.Diagnostics.Process.Start("https://www.drarevik.it/my-account/my-licenses/")
            End If

        End If

        Return True
    End Function

    ''' <summary>
    ''' Refuses to run on a blocked model. Otherwise it sets the attach type at both ends of every
    ''' geometry frame in the first trace of the first wall to None. Then it raises IsToUpdate,
    ''' calls frmMain.UpdateModel so the change is rebuilt, and clears the flag again.
    ''' </summary>
    Public Sub RemoveAllAttach()
        model = frmMain.model

        If model.BlockLevel <> _3DMCore.Model.BlockLevels.None Then
            ShowMessage.ShowMsg("Modello bloccato. Sbloccare e riprovare.", MsgBoxStyle.Exclamation, "Debug", False)
            Return
        End If
        'Single One has to be sufficient
        If Not model.Elements.Walls.WallCollection(0) Is Nothing AndAlso Not model.Elements.Walls.WallCollection(0).Traces.TraceCollection(0) Is Nothing Then
            For Each frame As _3DMCore.TDBGeometryFrame In model.Elements.Walls.WallCollection(0).Traces.TraceCollection(0).GFrames
                frame.AttachTypeNode0 = _3DMCore.Frame.AttachType.None
                frame.AttachTypeNode1 = _3DMCore.Frame.AttachType.None
            Next
        End If
        model.IsToUpdate = True
        frmMain.UpdateModel()
        model.IsToUpdate = False
    End Sub

End Class
