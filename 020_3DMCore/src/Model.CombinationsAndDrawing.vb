' Adds to Model the generation of load-combination analyses, a set of frame consistency checks,
' and small helpers that forward requests to the UI, read view options and build spring pens.
' GenerateCombinationAnalyses refreshes each load condition's Used flag and renumbers its Index to
' match its position in the collection. It then counts or creates analyses by calling
' generate_fav_unfav_combinations, which enumerates favourable and unfavourable patterns as bits
' read by fav_or_unfav. Created analyses are appended to Elements.AUStatics and keep a link to the
' analysis they came from, so a later run can remove them before generating again. FramesTest
' walks walls, traces and geometry frames, reporting problems through AddWarning or dialogs, and
' removes items only when dialogs is set and the user answers Yes.
Imports _3DMCore.UI.Commands
Imports BaseLyr
Imports BaseLyr.UtilBase
Imports lang3dm
Imports ReportBase
Imports slvr
Imports BelleLio

Partial Public Class Model

#Region "Procedure  campioni Aste"
    ''' <summary>
    ''' Returns the frames that frmChk.seek_all_frames finds at step nstep but did not find at step
    ''' nstep - 1, matching by object reference rather than by value. ToBeRemove starts with room
    ''' for every frame of the later step and is then trimmed to the k matches found. With no
    ''' matches it shrinks to an empty array, and nothing is removed.
    ''' </summary>
    Private Function NextFrames(frmChk As frmChecks, aus As AUStatic, nstep As Integer) As FrameCollection
        Dim g0FC As FrameCollection = frmChk.seek_all_frames(aus, nstep - 1)
        Dim g1FC As FrameCollection = frmChk.seek_all_frames(aus, nstep)
        Dim ToBeRemove(g1FC.Count - 1) As Integer
        Dim k = 0
        Dim i = 0
        For i = 0 To g1FC.Count - 1
            For Each fr As Frame In g0FC
                ' Is compares references, so a Frame that is equal but a distinct object is kept.
                If g1FC.FrameCollection(i) Is fr Then
                    ToBeRemove(k) = i
                    k += 1
                End If
            Next fr
        Next i
        'ridimensiona array
        ReDim Preserve ToBeRemove(k - 1)
        ' Matched positions were recorded in ascending order, so removing from the last one
        ' backwards keeps each remaining recorded position pointing at the same frame. Example:
        ' with matches at 1 and 3, position 3 is removed first and then 1; in the other order the
        ' frame at 3 would shift to 2.
        For ir = ToBeRemove.Count - 1 To 0 Step -1
            g1FC.Remove(ToBeRemove(ir))
        Next

        Return g1FC
    End Function
#End Region

#Region "Procedure  Generate AUSCombinations"

    ''' <summary>
    ''' Returns the number of combination analyses. When OnlyCounting is True they are only counted,
    ''' against the analysis returned by FindSLU(True), which is also handed back through
    ''' AnalysisCounted. Otherwise they are created for every analysis whose load combination is
    ''' marked ToGenerate. In both modes, only load conditions that are variable, used and flagged
    ''' AlternatePrincipalInCombinations act as the main condition, and each one adds the valid
    ''' patterns counted by generate_fav_unfav_combinations.
    ''' </summary>
    Public Function GenerateCombinationAnalyses(Optional ByRef OnlyCounting As Boolean = False, Optional ByRef AnalysisCounted As AUStatic = Nothing) As Integer

        'simulate the algorithm of binary additive
        Dim numberOfCombinations As Integer = 0
        Dim ThereAreFavourableLoadConditions As Boolean = False
        Dim firstLoadConditionVariable As LoadCondition = Nothing

        ' Used is recomputed from Keeper on every run, overwriting any earlier value, and the
        ' first variable condition in collection order is remembered as a fallback.
        For Each lc As LoadCondition In Elements.LoadConditions

            lc.Used = Keeper.IsUsedLoadCondition(lc)
            If firstLoadConditionVariable Is Nothing And lc.IsVariable Then
                firstLoadConditionVariable = lc
            End If

            If lc.Used And lc.IsVariable Then
                ThereAreFavourableLoadConditions = True
            End If

        Next
        'se non ho lc favorevole, allora prendo quella variaile che sarà la principale 
        If Not ThereAreFavourableLoadConditions Then
            'devo controllare se l'utente ha specificato che la lc variabile puo fungere da principale 
            Dim lc As LoadCondition = firstLoadConditionVariable
            ' When no variable condition is used, the first variable one is forced to Used so that
            ' there is still a main condition to combine. If there is no variable condition at
            ' all, nothing changes, no condition qualifies in the loops below, and the result is
            ' 0.
            If lc IsNot Nothing Then
                lc.Used = True
                'se una lc è favorevole ed usata, posso generare le combinazioni !
            End If
        End If

        ' assegno a LC un indice voluto dall'utente
        Dim n As Integer = Elements.LoadConditions.Count - 1
        ' Index must equal the position in LoadConditionCollection.
        ' generate_fav_unfav_combinations tests bit k for the condition at position k, and sets
        ' each item's Favourable from the bit at lci.Condition.Index, so both must read the same
        ' bit.
        For i = 0 To n
            Elements.LoadConditions.LoadConditionCollection(i).Index = i
        Next

        'if only counting
        If OnlyCounting Then

            ' Counting uses a single analysis; if FindSLU(True) finds none, AnalysisCounted is set
            ' to Nothing and the count is 0.
            Dim aus As AUStatic = Elements.AUStatics.FindSLU(True)
            AnalysisCounted = aus
            If aus Is Nothing Then
                Return 0
            End If

            n = Elements.LoadConditions.Count - 1
            For ilc = 0 To n
                'solo per carichi variabili e favorevoli
                If Elements.LoadConditions.LoadConditionCollection(ilc).IsVariable And Elements.LoadConditions.LoadConditionCollection(ilc).Used Then
                    If Elements.LoadConditions.LoadConditionCollection(ilc).AlternatePrincipalInCombinations Then
                        numberOfCombinations = numberOfCombinations + generate_fav_unfav_combinations(aus, ilc, OnlyCounting)
                    End If
                End If
            Next ilc
            Return numberOfCombinations
        End If

        'else, meaning that onlyCounting is false, generated analysis will be created
        Dim n_ As Integer
        If Not OnlyCounting Then
            'cancella quelli vecchi solo se ho generato delle combinazioni, quali non siano state tutte create
            n_ = Elements.AUStatics.Count - 1
            ' Walks analyses from the end. For each one that has a load combination, with
            ' HasGenerated(True) False and HasGenerated(False) True, every analysis marked
            ' Generated whose GeneratedFrom is that same object is removed before the creation
            ' loop below runs.
            For i = n_ To 0 Step -1
                Dim aus As AUStatic = Elements.AUStatics.AUStaticCollection(i)
                If aus.LoadCombination IsNot Nothing Then
                    If Not aus.HasGenerated(True) Then
                        If aus.HasGenerated(False) Then
                            'cancella quelli vecchi che derivano da  aus
                            'la collezione va guardata a ritroso!
                            'se almeno uno degli aus non è stato generato allora cancello tutti quelli generati precedentemente
                            For k = Elements.AUStatics.Count - 1 To 0 Step -1
                                ' This inner scan also runs backwards, so RemoveAt(k) never shifts
                                ' an element that still has to be checked.
                                Dim aus1 As AUStatic = Elements.AUStatics.AUStaticCollection(k)
                                If aus1.Generated Then
                                    If aus1.GeneratedFrom Is aus Then
                                        Elements.AUStatics.RemoveAt(k)
                                    End If
                                End If
                            Next k

                        End If
                    End If
                End If
            Next

        End If

        'creo AS
        n_ = Elements.AUStatics.Count - 1
        ' n_ is read after the removals, and VB evaluates a For upper bound only once, so analyses
        ' appended by generate_fav_unfav_combinations during this loop are not visited as sources
        ' themselves.
        For i = 0 To n_
            Dim aus As AUStatic = Elements.AUStatics.AUStaticCollection(i)
            If aus.LoadCombination IsNot Nothing Then
                If Not aus.HasGenerated(True) Then
                    ' Only analyses that have a load combination, report HasGenerated(True) as
                    ' False and are marked ToGenerate get expanded; each qualifying main condition
                    ' adds its own batch of copies.
                    If aus.LoadCombination.ToGenerate Then

                        'LC non varia=> non considerare analisi in quanto altrimenti usare la proprietà "il carico principale" delle LC non varie
                        n = Elements.LoadConditions.Count - 1
                        For ilc = 0 To n
                            'solo per carichi variabili e favorevoli
                            If Elements.LoadConditions.LoadConditionCollection(ilc).IsVariable And Elements.LoadConditions.LoadConditionCollection(ilc).Used Then
                                If Elements.LoadConditions.LoadConditionCollection(ilc).AlternatePrincipalInCombinations Then
                                    numberOfCombinations = numberOfCombinations + generate_fav_unfav_combinations(aus, ilc, OnlyCounting)
                                End If
                            End If
                        Next ilc

                    End If

                End If
            End If
        Next i

        Return numberOfCombinations


    End Function
    ''' <summary>
    ''' Enumerates every pattern from 0 to 2^n - 1, where n is the number of items in
    ''' aus.LoadCombination and bit k marks the load condition at position k as favourable. A
    ''' pattern is kept only if every load condition passes the two tests below. Kept patterns are
    ''' counted and, unless OnlyCounting is set, each one becomes a new analysis copied from aus.
    ''' </summary>
    Private Function generate_fav_unfav_combinations(aus As AUStatic, mainIndex As Integer, Optional ByRef OnlyCounting As Boolean = False) As Integer

        Dim numberofItems As Integer = aus.LoadCombination.Items.Count
        ' Example: 3 items give 2 ^ 3 = 8 patterns, numbered 0 to 7. The check loop covers all
        ' load conditions, not only the items, so conditions at positions 3 and above always see a
        ' clear bit.
        Dim numberOfCombinations As Integer = 2 ^ numberofItems
        Dim numberOfValidCombination As Integer = 0
        Dim actualCombination As Integer
        For actualCombination = 0 To numberOfCombinations - 1
            'controllo la combinazione è accettabile
            Dim k As Integer
            For k = 0 To Elements.LoadConditions.Count - 1
                'We know we will scane for positive condition loadconditions only,
                'but we ask this condition after because if analysis has some
                'inactiveloadcondition we avoid case where all items are unfav
                'but inactive
                'To made this work correct, we must start analysing positive inactive loadcondition
                'and after negative inactive loadcondition as we do in the following two IfThen block
                If fav_or_unfav(actualCombination, k) Then
                    ' A set bit requires the condition to be both favourable and used; otherwise
                    ' the whole pattern is skipped.
                    If Not Elements.LoadConditions.LoadConditionCollection(k).IsFavourable Or Not Elements.LoadConditions.LoadConditionCollection(k).Used Then
                        GoTo goTONxtCombination
                    End If
                Else
                    ' A clear bit is rejected only for a used condition that is not unfavourable,
                    ' so an unused condition never blocks a clear bit. Example with two
                    ' conditions: pattern 2 (binary 10) passes only if condition 1 is favourable
                    ' and used, and condition 0 is unfavourable or unused.
                    If Not Elements.LoadConditions.LoadConditionCollection(k).IsUnfavourable And Elements.LoadConditions.LoadConditionCollection(k).Used Then
                        GoTo goTONxtCombination
                    End If
                End If
            Next
            'non controllo se il risultato della combinazione generata è già presente tra i risultati
            'caso per ora imposssibile
            'non lo genero piu in quanto generate quando tutte le aus sono calcolati
            numberOfValidCombination = numberOfValidCombination + 1
            If Not OnlyCounting Then
                ' The copy is marked Generated and linked to its source through GeneratedFrom;
                ' GenerateCombinationAnalyses uses that link to find and remove it on a later run.
                Dim aus_ As New AUStatic(aus)
                aus_.Generated = True
                aus_.GeneratedFrom = aus
                ' The name appends the main condition index and the pattern number, each passed
                ' through AddLeadingZerosUpTo with an upper bound. For the index the bound is the
                ' larger of the condition count and 10; for the pattern it is the pattern count.
                aus_.Name = aus.Name & " # " & UtilBase.AddLeadingZerosUpTo(mainIndex, UtilBase.Max(Elements.LoadConditions.Count, 10)) _
                         & "-" & UtilBase.AddLeadingZerosUpTo(actualCombination, numberOfCombinations)
                aus_.LoadCombination.SetMain(Elements.LoadConditions.LoadConditionCollection(mainIndex))
                For Each lci As LoadCombinationItem In aus_.LoadCombination.Items
                    ' Each item reads the bit at its condition's Index, which
                    ' GenerateCombinationAnalyses set equal to the collection position tested
                    ' above.
                    lci.Favourable = fav_or_unfav(actualCombination, lci.Condition.Index)
                Next

                Elements.AUStatics.Add(aus_)

            End If

' Rejected patterns jump here, skipping both the count and the creation.
goTONxtCombination:
        Next actualCombination

        Return numberOfValidCombination
    End Function
    ''' <summary>
    ''' Returns whether bit idxCondition of idxCombination is set. Example: idxCombination 5 (binary
    ''' 101) gives True for idxCondition 0 and 2, and False for 1, since 5 And 2 is 0.
    ''' </summary>
    Private Function fav_or_unfav(idxCombination As Integer, idxCondition As Integer) As Boolean
        If (idxCombination And 2 ^ idxCondition) > 0 Then
            Return True
        Else
            Return False
        End If
    End Function
#End Region
#Region "Various methods"
    ''' <summary>
    ''' The warning is not stored here; the text is posted as an AddWarning order on the UI order
    ''' list, for the UI side to handle.
    ''' </summary>
    Public Sub AddWarning(ByVal s As String)
        UI.MainUISettings.UIOrders.AddOrder(UIOrders.UIOrdersEnum.AddWarning, s)

    End Sub
    Public Sub ClearWarnings()
        UI.MainUISettings.UIOrders.AddOrder(UIOrders.UIOrdersEnum.ClearWarnings)
    End Sub

    Public Function FrameDiagramsAreShown() As Boolean
        ' Always returns False, so callers treat frame diagrams as hidden.
        Return False  'for future use
    End Function



    Public Sub Refresh()
        UIForm.Refresh()
    End Sub

    Public Sub RigeneraTutto(Optional ByVal _ShowfrmwaitRegenAll As Boolean = False)
        ' The flag is stored on the model before the RegenAll order is posted, so it is already
        ' set when that order is handled.
        ShowfrmwaitRegenAll = _ShowfrmwaitRegenAll
        UI.MainUISettings.UIOrders.AddOrder(UIOrders.UIOrdersEnum.RegenAll)

    End Sub

    Public Sub RidisegnaTutto()
        ' Drawing is skipped while the view has no parent control.
        If UI.DXView.Parent IsNot Nothing Then
            UI.DXView.DrawScene()
        End If
    End Sub
    Public Sub UpdatePropertyBox(ByVal tn As System.Windows.Forms.TreeNode)
        ' The tree node travels with the order as its argument.
        UI.MainUISettings.UIOrders.AddOrder(UIOrders.UIOrdersEnum.UpdatePropertyBox, tn)
    End Sub
    Public Sub UpdatePropertyBoxForTreeView()
        UI.MainUISettings.UIOrders.AddOrder(UIOrders.UIOrdersEnum.UpdatePropertyBoxForTreeView)


    End Sub


    ''' <summary>
    ''' This and the next two helpers read the matching ViewOptions flag on every call.
    ''' </summary>
    Public Function DrawVectorialDwgOnPanels() As Boolean
        Return ViewOptions.DrawVectorialDwgOnPanels
    End Function

    Public Function DrawVectorialDwgOnVertexes() As Boolean
        Return ViewOptions.DrawVectorialDwgOnVertexes
    End Function

    Public Function DrawVectorialDwgOnQuads() As Boolean
        Return ViewOptions.DrawVectorialDwgOnQuads
    End Function
    Public Function TreeView1() As System.Windows.Forms.TreeView
        Return UI.ModelTreeView
    End Function

    Public Function DefScaleTotal() As Single
        ' ReportScale chooses between the report scale and the normal total scale, both taken from
        ' ViewOptions.
        If ReportScale Then
            Return ViewOptions.DefReportScale
        Else
            Return ViewOptions.DefScaleTotal
        End If
    End Function

#End Region
#Region "Prop Carichi orografici"
    ''' <summary>
    ''' Rebuilds every spring pen and brush and the spring font, in two colour families ending in T
    ''' and C, with three colours numbered 0 to 2 in each. Pens come in widths 1, 6 (always yellow)
    ''' and 3; the TK pens multiply those widths by zoom, giving 4, 24 and 12.
    ''' </summary>
    Private Sub CreateSpringPens()
        Dim zoom As Integer = 4

        'Penne Traslazionali(Curve)
        PenSpring0T = New Pen(SpringColorT0, 1.0)
        PenSpring1T = New Pen(SpringColorT1, 1.0)
        PenSpring2T = New Pen(SpringColorT2, 1.0)

        PenSpring0HT = New Pen(Color.Yellow, 6.0)
        PenSpring1HT = New Pen(Color.Yellow, 6.0)
        PenSpring2HT = New Pen(Color.Yellow, 6.0)

        PenSpring0ST = New Pen(SpringColorT0, 3.0)
        PenSpring1ST = New Pen(SpringColorT1, 3.0)
        PenSpring2ST = New Pen(SpringColorT2, 3.0)

        'Penne Flessionali(Curve)
        PenTKSpring0T = New Pen(SpringColorT0, 1 * zoom)
        PenTKSpring1T = New Pen(SpringColorT1, 1 * zoom)
        PenTKSpring2T = New Pen(SpringColorT2, 1 * zoom)

        PenTKSpring0HT = New Pen(Color.Yellow, 6 * zoom)
        PenTKSpring1HT = New Pen(Color.Yellow, 6 * zoom)
        PenTKSpring2HT = New Pen(Color.Yellow, 6 * zoom)

        PenTKSpring0ST = New Pen(SpringColorT0, 3 * zoom)
        PenTKSpring1ST = New Pen(SpringColorT1, 3 * zoom)
        PenTKSpring2ST = New Pen(SpringColorT2, 3 * zoom)


        'Penne Traslazionali(Curve)
        PenSpring0C = New Pen(SpringColorC0, 1.0)
        PenSpring1C = New Pen(SpringColorC1, 1.0)
        PenSpring2C = New Pen(SpringColorC2, 1.0)

        PenSpring0HC = New Pen(Color.Yellow, 6.0)
        PenSpring1HC = New Pen(Color.Yellow, 6.0)
        PenSpring2HC = New Pen(Color.Yellow, 6.0)

        PenSpring0SC = New Pen(SpringColorC0, 3.0)
        PenSpring1SC = New Pen(SpringColorC1, 3.0)
        PenSpring2SC = New Pen(SpringColorC2, 3.0)

        'Penne Flessionali(Curve)
        PenTKSpring0C = New Pen(SpringColorC0, 1 * zoom)
        PenTKSpring1C = New Pen(SpringColorC1, 1 * zoom)
        PenTKSpring2C = New Pen(SpringColorC2, 1 * zoom)

        PenTKSpring0HC = New Pen(Color.Yellow, 6 * zoom)
        PenTKSpring1HC = New Pen(Color.Yellow, 6 * zoom)
        PenTKSpring2HC = New Pen(Color.Yellow, 6 * zoom)

        PenTKSpring0SC = New Pen(SpringColorC0, 3 * zoom)
        PenTKSpring1SC = New Pen(SpringColorC1, 3 * zoom)
        PenTKSpring2SC = New Pen(SpringColorC2, 3 * zoom)

        ' Brushes use the same colours as the matching pens, except the H brushes, which are
        ' yellow.
        BrushSpring0C = New SolidBrush(SpringColorC0)
        BrushSpring1C = New SolidBrush(SpringColorC1)
        BrushSpring2C = New SolidBrush(SpringColorC2)

        BrushSpring0HC = New SolidBrush(Color.Yellow)
        BrushSpring1HC = New SolidBrush(Color.Yellow)
        BrushSpring2HC = New SolidBrush(Color.Yellow)

        BrushSpring0SC = New SolidBrush(SpringColorC0)
        BrushSpring1SC = New SolidBrush(SpringColorC1)
        BrushSpring2SC = New SolidBrush(SpringColorC2)

        BrushSpring0T = New SolidBrush(SpringColorT0)
        BrushSpring1T = New SolidBrush(SpringColorT1)
        BrushSpring2T = New SolidBrush(SpringColorT2)

        BrushSpring0HT = New SolidBrush(Color.Yellow)
        BrushSpring1HT = New SolidBrush(Color.Yellow)
        BrushSpring2HT = New SolidBrush(Color.Yellow)

        BrushSpring0ST = New SolidBrush(SpringColorT0)
        BrushSpring1ST = New SolidBrush(SpringColorT1)
        BrushSpring2ST = New SolidBrush(SpringColorT2)

        SpringFont = New Font("Segoe UI", 14, FontStyle.Bold)

    End Sub

#End Region

#Region "SavedViews"
    ''' <summary>
    ''' Tries Vista1, Vista2 and so on, and returns the first name that SavedViews.Find does not
    ''' match. Trim is needed because Str puts a leading space before a positive number.
    ''' </summary>
    Public Function GenerateNewSavedViewName() As String
        Dim baseName As String
        Dim v As Integer = 1
        baseName = "Vista" & Trim(Str(v))
        Do While SavedViews.Find(baseName) IsNot Nothing
            v += 1
            baseName = "Vista" & Trim(Str(v))
        Loop
        Return baseName
    End Function
#End Region

#Region "View ViewOptions"
    ''' <summary>
    ''' Maps an element type code to the ViewOptions flag that decides whether it is drawn. Codes 1
    ''' and 7 share DrawPanels, and any code that is not listed returns False.
    ''' </summary>
    Public Function DrawElement(ByVal eltype As Integer) As Boolean
        Select Case eltype
            Case 99
                Return ViewOptions.DrawNodes
            Case 1
                Return ViewOptions.DrawPanels
            Case 102
                Return ViewOptions.DrawQuads
            Case 103
                Return ViewOptions.DrawVertexes
            Case 7
                Return ViewOptions.DrawPanels
            Case 6
                Return ViewOptions.DrawFrames
            Case 101
                Return ViewOptions.DrawCorners
            Case 4
                Return ViewOptions.DrawRestraints
            Case 5
                Return ViewOptions.DrawInterfaces
            ' Cases 2, 3 and 100 have no body, and VB does not fall through to the next Case, so
            ' these codes reach Return False.
            Case 2
            Case 3
            Case 100
            ' Earlier cases are matched first, so if ElemSimpleBody or ElemSimpleBody + 1 equals a
            ' code listed above, that earlier case wins.
            Case ElemSimpleBody, ElemSimpleBody + 1
                Return ViewOptions.DrawFloors
        End Select
        Return False
    End Function
#End Region

#Region "Frame tests"
    ''' <summary>
    ''' Runs a series of checks over walls, frames and geometry frames, posting most findings
    ''' through AddWarning. When dialogs is set, problems are also shown to the user, and only an
    ''' answer of Yes removes the offending frame or geometry frame. With dialogs left False,
    ''' nothing is removed.
    ''' </summary>
    Public Function FramesTest(Optional ByVal dialogs As Boolean = False) As Boolean

        'Controlla che ogni frame abbia un frame di TDBGometry associata
        'Se lo ha lambda sia maggiore di zero e minore di 1

        Dim warnmessage As String
        Dim info As Integer = 0
        Dim warnings As Integer = 0

        Dim gframe As TDBGeometryFrame
        Dim refberg As Vector3F


        For Each ws As Surface In Elements.Walls
            ' Frames are visited from the last, so if the removal below takes the frame out of
            ' this collection, the positions still to be visited stay valid.
            For ifr = ws.Elements.Frames.Count - 1 To 0 Step -1
                Dim fr As Frame = ws.Elements.Frames.FrameCollection(ifr)

                ' A frame with Modeler3D set is skipped, and the test goes on with the next
                ' frame.
                If fr.Modeler3D Then
                    Continue For
                End If

                ' Only a positive TestG result counts as a warning, and the value itself is
                ' appended to the message.
                info = fr.TestG
                If info > 0 Then
                    warnings = warnings + 1
                    warnmessage = Language.GetFromDictionary("Model", "Model_Msg180") & Trim(Str(fr.Id)) & Language.GetFromDictionary("Model", "Model_Msg181") & Trim(Str(ws.Id)) & Language.GetFromDictionary("Model", "Model_Msg182") & Trim(Str(info)) & ")."
                    Me.AddWarning(warnmessage)
                    If dialogs Then
                        If ThemeManagementUI.ShowMessage.ShowMsg(warnmessage & vbCrLf & vbCrLf & Language.GetFromDictionary("Model", "Model_Msg183"), MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo, Language.GetFromDictionary("Model", "Model_Msg184")) = MsgBoxResult.Yes Then

                            ' Before the frame is removed, its own geometry frame is taken out of
                            ' the trace's GFrames list, scanning backwards so that RemoveAt does
                            ' not disturb the indices still to be checked.
                            For i = fr.Trace.GFrames.Count - 1 To 0 Step -1
                                If fr.GeometryFrame Is fr.Trace.GFrames.TDBGeometryFrameCollection(i) Then
                                    Logger.Log("Model>FramesTest>Warn1: remove GFrame (" & i.ToString & ", " & fr.GeometryFrame.ToString & ") in wall(" & ws.Id.ToString & ") trace (" & fr.Trace.Index.ToString & ")", DebugLevel.OnlyLogFile _
                                                , True)
                                    fr.Trace.GFrames.RemoveAt(i)
                                End If
                            Next i
                            ws.RemoveFrame(fr, True, False, False)
                        End If
                    End If
                End If
            Next ifr
        Next

        ' The summary dialog counts only the warnings from the TestG check above; the later checks
        ' do not add to the warnings count.
        If warnings = 0 Then
            If dialogs Then
                ThemeManagementUI.ShowMessage.ShowMsg(Language.GetFromDictionary("Model", "Model_Msg185") _
                                                      , vbInformation, Language.GetFromDictionary("Model", "Model_Msg186"))
            End If
        Else
            If dialogs Then
                ThemeManagementUI.ShowMessage.ShowMsg(Trim(Str(warnings)) & Language.GetFromDictionary("Model", "Model_Msg187"), vbExclamation, Language.GetFromDictionary("Model", "Model_Msg188"))
            End If

        End If

        ' Wall 0 is indexed directly, so this check and the later check of wall 0 frames need at
        ' least one wall in Elements.Walls.
        For fri = Elements.Walls.WallCollection(0).Elements.Frames.Count - 1 To 0 Step -1
            Dim fr As Frame = Elements.Walls.WallCollection(0).Elements.Frames.FrameCollection(fri)
            ' Frames of wall 0 with behaviour 2 are reported and may be removed, except those of
            ' the 3D modeler, which may carry a 2D format there.
            If fr.GetBehaviour = 2 AndAlso Not fr.Modeler3D Then
                warnmessage = Language.GetFromDictionary("Model", "Model_Msg189") & fr.ElementName(False) & "."
                Me.AddWarning(warnmessage)
                If dialogs Then
                    If ThemeManagementUI.ShowMessage.ShowMsg(warnmessage &
                                                             Language.GetFromDictionary("Model", "Model_Msg190"), MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo, Language.GetFromDictionary("Model", "Model_Msg191")) = MsgBoxResult.Yes Then

                        For i = fr.Trace.GFrames.Count - 1 To 0 Step -1
                            If fr.GeometryFrame Is fr.Trace.GFrames.TDBGeometryFrameCollection(i) Then
                                Logger.Log("Model>FramesTest>Warn2: remove GFrame (" & i.ToString & ", " & fr.GeometryFrame.ToString & ") in wall(" & fr.Trace.wall.Id.ToString & ") trace (" & fr.Trace.Index.ToString & ")", DebugLevel.OnlyLogFile _
                                                , True)
                                fr.Trace.GFrames.RemoveAt(i)
                            End If
                        Next i
                        Elements.Walls.WallCollection(0).RemoveFrame(fr, True, False, False)
                    End If
                End If
            End If
        Next


        For Each s As Surface In Elements.Walls
            If s.ModelIndex > 0 Then
                For Each tr As Trace In s.Traces
                    Dim i As Integer
                    For i = tr.GFrames.Count - 1 To 0 Step -1
                        gframe = tr.GFrames.TDBGeometryFrameCollection(i)
                        ' A geometry frame with an empty mesh is not posted as a warning; it is
                        ' only offered for removal when dialogs is set.
                        If gframe.Mesh.Count = 0 Then
                            If dialogs AndAlso ThemeManagementUI.ShowMessage.CustomBoxMsgs("MainForm_nomeshframe", MsgBoxStyle.YesNo, "3DMacro - Debug") = MsgBoxResult.Yes Then
                                Logger.Log("Model>FramesTest>Warn3: remove GFrame (" & i.ToString & ", " & gframe.ToString & ") in wall(" & s.Id.ToString & ") trace (" & tr.Index.ToString & ")", DebugLevel.OnlyLogFile _
                        , True)
                                tr.GFrames.RemoveAt(i)
                            End If
                        Else

                            Dim n As Integer = 0
                            For Each gf As TDBMeshFrame In gframe.Mesh
                                If gf.Frame Is Nothing Then
                                    n = n + 1
                                End If
                            Next
                            ' n counts mesh entries with no linked frame. If every entry is
                            ' unlinked, the geometry frame is offered for removal as a whole;
                            ' otherwise the message also lists the Ids of the frames that are
                            ' still linked.
                            If n > 0 Then
                                Dim a As String = tr.GFrames.TDBGeometryFrameCollection(i).GetDescription
                                If n = gframe.Mesh.Count Then
                                    If dialogs AndAlso ThemeManagementUI.ShowMessage.ShowMsg(Language.GetFromDictionary("Model", "Model_Msg192") & a & Language.GetFromDictionary("Model", "Model_Msg193"), MsgBoxStyle.YesNo, "3DMacro - Debug") = MsgBoxResult.Yes Then
                                        Logger.Log("Model>FramesTest>Warn4: remove GFrame (" & i.ToString & ", " & gframe.ToString & ") in wall(" & s.Id.ToString & ") trace (" & tr.Index.ToString & ")", DebugLevel.OnlyLogFile _
                                        , True)
                                        tr.GFrames.RemoveAt(i)
                                    End If
                                Else
                                    Dim t As String = ""
                                    For Each X As TDBMeshFrame In gframe.Mesh
                                        If X.Frame IsNot Nothing Then t = t & Trim(Str(X.Frame.Id)) & " "
                                    Next
                                    If dialogs AndAlso ThemeManagementUI.ShowMessage.ShowMsg(Trim(Str(n)) & Language.GetFromDictionary("Model", "Model_Msg194") & a & Language.GetFromDictionary("Model", "Model_Msg195") & t & "." & Language.GetFromDictionary("Model", "Model_Msg196"), MsgBoxStyle.YesNo, "3DMacro - Debug") = MsgBoxResult.Yes Then
                                        Logger.Log("Model>FramesTest>Warn5: remove GFrame (" & i.ToString & ", " & gframe.ToString & ") in wall(" & s.Id.ToString & ") trace (" & tr.Index.ToString & ")", DebugLevel.OnlyLogFile _
                                        , True)
                                        tr.GFrames.RemoveAt(i)
                                    End If
                                End If
                            End If
                        End If

                    Next
                Next
            End If
        Next

        'Controlla i bersagli verticali
        For Each fr As Frame In Elements.Walls.WallCollection(0).Elements.Frames
            ' A vector built from node 0 and node 1 is normalized and compared with the GlobalX
            ' axis of the frame's reference system, and a warning follows when the absolute cosine
            ' differs from 1 by more than 0.1. Example: an aligned frame gives a cosine of 1 and
            ' passes, while a frame at 90 degrees gives 0 and is reported.
            refberg = New Vector3F(fr.Node(0).GetAsVector3F, fr.Node(1).GetAsVector3F)
            refberg.Normalize()
            If Math.Abs(Math.Abs(fr.GetReferenceSystem.GlobalX.ScalarProduct(refberg)) - 1) > 0.1 Then
                Me.AddWarning(Language.GetFromDictionary("Model", "Model_Msg197") & Trim(Str(fr.Id)) & ".")
            End If
        Next

        'global check
        For Each wallItem As Wall In Elements.Walls
            ' Every frame not made by the 3D modeler must have its GeometryFrame, matched by
            ' reference, in its trace's GFrames; a frame without a trace fails this check as well.
            For i = wallItem.Elements.Frames.Count - 1 To 0 Step -1
                Dim wfr As Frame = wallItem.Elements.Frames.FrameCollection(i)

                If Not wfr.Modeler3D Then
                    If wfr.Trace IsNot Nothing Then
                        For Each g As TDBGeometryFrame In wfr.Trace.GFrames
                            If wfr.GeometryFrame Is g Then
                                ' A match jumps to nextFr, which skips the report for this frame.
                                GoTo nextFr
                            End If
                        Next
                    End If

                    ' With dialogs set, the user may remove the frame through
                    ' Elements.RemoveFrame; without dialogs, it is only reported as a warning.
                    If dialogs Then
                        If ThemeManagementUI.ShowMessage.ShowMsg(Language.GetFromDictionary("Model", "Model_Msg198"), MsgBoxStyle.YesNo, wfr.ElementName(False)) = MsgBoxResult.Yes Then
                            Elements.RemoveFrame(wfr, True, False)
                        End If
                    Else
                        Me.AddWarning(wfr.ElementName(False) & Language.GetFromDictionary("Model", "Model_Msg199"))
                    End If
                End If
nextFr:
            Next i
        Next wallItem

    End Function

#End Region
End Class
