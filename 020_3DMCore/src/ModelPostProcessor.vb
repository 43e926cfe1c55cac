' Keeps the model's list of pushover curves (push sets) and fills it from executed static seismic
' analyses, from single walls, or from text files, then derives the lowest capacity values per
' direction over those curves. Every import reads its file twice: the first pass counts lines to
' size a PushSet, and the second subtracts a baseline row (or interpolates rows), fills base
' values and per-point displacements, and calls Compute. InitPushSets is the main entry point: it
' builds or rebuilds one push set per seismic AUStatic and then runs that set's assessment under
' the current regulation. MinDisplacementCapacity and MinForceCapacity read those results and
' lower the limit-state capacity fields. The serialization methods write the defaults as a tagged
' block and write each push set in turn. Loading fills the model's control-point and
' customized-capacity arrays, which InitPushSets and DefaultPushSets later consume.
Option Explicit On

Imports System.Drawing.Drawing2D
Imports System.Windows.Forms
Imports System.Runtime.InteropServices
Imports System.Globalization
Imports System.IO
Imports BaseLyr
Imports ThemeManagementUI

Public Class ModelPostProcessor

    Inherits ModelPostProcessorBase

    'variabili per il salvataggio dei file binari
    Const BFILE_VULN_DEFAULT_CONTROLPOINT As Byte = 1
    ''' <summary>
    ''' Together with the tag above, these byte codes label each default inside the block written by
    ''' SerializeGeneralData, and inSerializeGeneralData switches on them, so each value must stay
    ''' distinct and unchanged for saved files to load.
    ''' </summary>
    Const BFILE_VULN_DEFAULT_PHISHAPE As Byte = 2
    Const BFILE_VULN_DEFAULT_BILINEARTANGENT As Byte = 3
    Const BFILE_VULN_DEFAULT_ESTIMATIONMETHOD As Byte = 4

    'user info relative al licensing
    Friend UserInfo As UserInfo


    'Pushover
    Public DefaultModelPointLevel As Integer
    ''' <summary>
    ''' Read back by inSerializeGeneralData, where any value above 1 becomes 0, so the constructor's
    ''' 3 survives only until a load.
    ''' </summary>
    Public DefaultPhiShape As Integer
    Public DefaultBilinearTangent As Boolean
    Public DefaultEstimationMethod As Integer
    ''' <summary>
    ''' Every creation and import method here appends to this collection (NewPushSet and
    ''' AddUserPushset aside, the latter adds directly); counting, removal, T1 range and capacity
    ''' minima all iterate it.
    ''' </summary>
    Public UserPushSets As PushSetcollection '(usato dalla versione 1.1_up)


    Sub New(ByVal m As Model)
        Model = m

        'user info relative al licensing
        UserInfo = New _3DMCore.UserInfo
        UserInfo.CheckVersion()

        'pushover
        DefaultModelPointLevel = 0
        DefaultPhiShape = 3 'data by a combination of Phi^1 and Phi^3 modal shapes
        DefaultBilinearTangent = False

        DefaultEstimationMethod = 1 'elastic behavior of structure

        'push collection
        UserPushSets = New PushSetcollection


    End Sub

    ''' <summary>
    ''' Builds an empty push set with the given name and no analysis attached, then appends it to
    ''' UserPushSets.
    ''' </summary>
    Public Sub AddUserPushset(ByVal name As String)

        Dim pst As PushSet


        pst = New PushSet(Me, False)
        pst.Name = name
        UserPushSets.Add(pst)


    End Sub
    ''' <summary>
    ''' The new set starts with zero points and zero samples; callers attach it where needed, as
    ''' CreateDefaultPushSet does.
    ''' </summary>
    Public Function CreatePushSet(ByVal PushName As String) As PushSet

        Dim psC As PushSet


        psC = New PushSet(PushName, 0, 0, Me, Nothing)
        UserPushSets.Add(psC)

        CreatePushSet = psC

    End Function
    ''' <summary>
    ''' Names the set after the analysis and assigns it to An.PushSet, so the AUStatic and
    ''' UserPushSets share the same object.
    ''' </summary>
    Public Sub CreateDefaultPushSet(ByVal An As AUStatic)


        'add PushSet and nodes on control points
        Dim pstN As String

        pstN = An.Name
        An.PushSet = CreatePushSet(pstN)


    End Sub
    ''' <summary>
    ''' A not-executed analysis gets nothing, and aus.PushSet keeps whatever it held; otherwise the
    ''' analysis-based set replaces it and is also appended to UserPushSets.
    ''' </summary>
    Public Sub CreatePushSet(ByVal aus As AUStatic)


        If aus.CurrentState = Analysis.anNotExec Then Exit Sub

        aus.PushSet = New PushSet(aus, Me, Nothing)
        UserPushSets.Add(aus.PushSet)

    End Sub

    ''' <summary>
    ''' Returns Nothing for a not-executed analysis; otherwise the same set is placed both in the
    ''' analysis's WallPushSets and in UserPushSets, so removal and counting see it.
    ''' </summary>
    Public Function CreateWallPushSet(ByVal aus As AUStatic, ByVal wall As Surface)
        If aus.CurrentState = Analysis.anNotExec Then Exit Function

        Dim psh As PushSet
        psh = New PushSet(aus, Me, wall)
        CType(aus.WallPushSets, PushSetcollection).Add(psh)
        UserPushSets.Add(psh)
        Return psh

    End Function

    Public Function PushOverDataSet(ByVal p As PushSet, ByVal force As NumericList, ByVal force2 As NumericList, ByVal cpListView As ListView, ByVal pb As ProgressBar, ByVal An1 As StaticAnalysis, ByVal An2 As StaticAnalysis, Optional ByVal tspb As ToolStripProgressBar = Nothing) As PushSet
        Error 200
    End Function

    ''' <summary>
    ''' Column import for N control points: the list view rows supply each point's two ModelPoint
    ''' values from sub-items 2 and 3, ColCb selects the base column and ColCP(i) the column of
    ''' point i. The first pass counts every line, including the baseline row, to size the set.
    ''' </summary>
    Public Function ImportPushOver(ByVal pushname As String, ByVal filename As String, ByVal ColCb As Integer, ByVal N As Integer, ByVal ColCP() As Integer, ByVal lw As ListView) As PushSet
        Dim i As Integer
        Dim Np As Integer = 50
        Dim fn As Integer = 0
        Dim d() As Single
        Dim d0() As Single
        Dim psetC As PushSet

        ' File number 1 is fixed here and ReadColumns also reads from 1, so no other file may be
        ' open on that number during the import.
        FileOpen(1, filename, OpenMode.Input)
        Do While Not EOF(1)
            LineInput(1)
            fn += 1
        Loop
        FileClose(1)

        psetC = New PushSet(pushname, N, fn, Me, Nothing)
        UserPushSets.Add(psetC)
        For i = 0 To N - 1
            psetC.Add(New ModelPoint(Val(lw.Items(i).SubItems(2).Text), Val(lw.Items(i).SubItems(3).Text)))
        Next
        ' ReDim to Np gives 51 slots (0 to 50), the maximum number of columns a row may hold.
        ReDim d(Np), d0(Np)
        FileOpen(1, filename, OpenMode.Input)
        Try

        'cdisp iniziale
        Call ReadColumns(1, d0)

        ' The first sample is zero for the base value and every point, because the baseline row
        ' read just above is subtracted from all later rows.
        psetC.Vb.Add(0)
        For i = 0 To N - 1
            psetC.Displ(i).Add(0)
        Next

        Do While Not EOF(1)
            Call ReadColumns(1, d)

            ' Example: base column 12.5 on a row and 2.5 on the baseline gives a stored value of
            ' 10.
            psetC.Vb.Add(d(ColCb) - d0(ColCb))
            For i = 0 To N - 1
                ' Abs keeps displacements non-negative whichever way the structure moves.
                psetC.Displ(i).Add(Math.Abs(d(ColCP(i)) - d0(ColCP(i))))
            Next
        Loop
        Finally
            FileClose(1)
        End Try

        ' nTracks must be set before Compute, which works on the filled samples.
        psetC.nTracks = N
        psetC.Compute()
        Return psetC


    End Function

    ''' <summary>
    ''' Single-point variant: the point is built from H_mp and M_mp, and the base column difference
    ''' is scaled by G = M_mp × 980.7.
    ''' </summary>
    Public Function ImportPushOver(ByVal pushname As String, ByVal filename As String, ByVal ColCb As Integer, ByVal ColCP As Integer, ByVal H_mp As Single, ByVal M_mp As Single) As PushSet
        Dim i As Integer
        Dim Np As Integer = 2
        Dim G As Single = M_mp * 980.7 'kg
        Dim fn As Integer = 0
        Dim d(Np), d0(Np) As Single
        Dim psetC As PushSet = Nothing

        FileOpen(1, filename, OpenMode.Input)
        Do While Not EOF(1)
            LineInput(1)
            fn += 1
        Loop
        FileClose(1)

        psetC = New PushSet(pushname, 1, fn, Me, Nothing)
        UserPushSets.Add(psetC)


        psetC.Add(New ModelPoint(H_mp, M_mp))

        FileOpen(1, filename, OpenMode.Input)
        Try

        'cdisp iniziale
        Call ReadColumns(1, d0)

        psetC.Vb.Add(0)
        psetC.Displ(0).Add(0)
        Do While Not EOF(1)
            Call ReadColumns(1, d)

            ' Example: with M_mp = 10, G = 9807; a base column going from 0.02 to 0.05 stores 0.03
            ' × 9807 ≈ 294.2.
            psetC.Vb.Add((d(ColCb) - d0(ColCb)) * G)
            psetC.Displ(0).Add(Math.Abs(d(ColCP) - d0(ColCP)))
        Loop
        Finally
            FileClose(1)
        End Try


        psetC.nTracks = 1

        psetC.Compute()
        Return psetC


    End Function

    ''' <summary>
    ''' The first three rows hold one value per point for the three ModelPoint arguments; the count
    ''' read from the third row (lt) fixes the number of points, and each row may carry at most 11
    ''' values.
    ''' </summary>
    Public Function ImportPushOver_old(ByVal pushname As String, ByVal filename As String) As PushSet
        'starting from 17.5, this format is deprecated
        'we get here for compatibility reasons
        Dim i, lt As Integer
        Dim n As Integer = 10
        Dim k(n), m(n), W(n) As Single
        Dim tem1(), tem2() As Single
        Dim cb As Single
        Dim fn As Integer = 0
        Dim psetC As PushSet = Nothing

        FileOpen(1, filename, OpenMode.Input)
        Call ReadColumns(1, k)
        Call ReadColumns(1, m)
        lt = ReadColumns(1, W)
        Do While Not EOF(1)
            LineInput(1)
            fn += 1
        Loop
        FileClose(1)

        psetC = New PushSet(pushname, lt, fn, Me, Nothing)
        UserPushSets.Add(psetC)
        For i = 0 To lt - 1
            psetC.Add(New ModelPoint(CStr(k(i)), Val(m(i)), Val(W(i))))
            ' Each point's displacement list starts at zero, matching the zero base value added
            ' after the baseline is read.
            psetC.Displ(i).Add(0)
            cb = cb + (Val(W(i)) * 980.7)
        Next

        ' Every point gets a fresh joint, and its H is registered as a model level.
        For Each mp As ModelPoint In psetC.ModelPoints
            mp.MJ = New AnalysisModelJoint
            Model.AddLevel(mp.H)
        Next


        'lettura dello spostamento
        ReDim tem1(lt + 1), tem2(lt + 1)


        ' The second pass reads the three header rows and then the baseline row into tem2; only
        ' the last of these reads survives as the baseline.
        FileOpen(1, filename, OpenMode.Input)
        Try

        'cdisp iniziale
        Call ReadColumns(1, tem2)
        Call ReadColumns(1, tem2)
        Call ReadColumns(1, tem2)
        Call ReadColumns(1, tem2)

        psetC.Vb.Add(0)
        Do While Not EOF(1)
            Call ReadColumns(1, tem1)

            ' Column 0 is the base value, and columns 1 to lt map to Displ(0) to Displ(lt-1),
            ' hence the buffers sized lt + 2.
            psetC.Vb.Add(tem1(0) - tem2(0))
            For i = 1 To lt
                psetC.Displ(i - 1).Add(Math.Abs(tem1(i) - tem2(i)))
            Next
        Loop
        Finally
            FileClose(1)
        End Try


        psetC.nTracks = lt

        psetC.Compute()
        Return psetC


    End Function

    '************************************************************************************
    '	import PushOver DATA FILE with decoupled displacements
    '   Filename: nome del file di testo
    '************************************************************************************
    Public Function ImportPushOver(ByVal pushname As String, ByVal filename As String, ByVal camp As Integer) As PushSet
        ' Fields split on tabs or single spaces, and each "." is swapped for the current culture's
        ' decimal separator before Convert.ToSingle, so "1.25" parses even where the separator is
        ' a comma.
        Dim delimiters As String = "."
        Dim sepdec As String = NumberFormatInfo.CurrentInfo.NumberDecimalSeparator
        Dim n As Integer = 0
        Dim row As Integer = 0
        Dim PoLoadDir As New List(Of String)
        Dim PoNodes As New List(Of Single)
        Dim PoCPs As New List(Of Single)
        Dim PoVb As New List(Of Single)
        Dim PoDsp() As List(Of Single)
        Dim Pset As PushSet = Nothing

        Using parser As New Microsoft.VisualBasic.FileIO.TextFieldParser(filename)
            parser.TextFieldType = FileIO.FieldType.Delimited
            parser.SetDelimiters(vbTab, " ")
            Dim currentRow As String()

            ' The first row gives one entry per point, and its field count n fixes the number of
            ' points; later rows must carry n + 1 fields.
            currentRow = parser.ReadFields
            n = currentRow.Count
            ReDim PoDsp(n - 1)
            For idx = 0 To currentRow.Count - 1
                PoLoadDir.Add(currentRow(idx))
            Next

            ' The second and third rows give the numeric second and third ModelPoint arguments, in
            ' the same order as the first row.
            currentRow = parser.ReadFields
            For idx = 0 To currentRow.Count - 1
                PoNodes.Add(Convert.ToSingle(currentRow(idx).Replace(delimiters, sepdec)))
            Next

            currentRow = parser.ReadFields
            For idx = 0 To currentRow.Count - 1
                PoCPs.Add(Convert.ToSingle(currentRow(idx).Replace(delimiters, sepdec)))
            Next

            ' Each data row holds the base value in column 0 and the values of points 1 to n after
            ' it; row counts the data rows.
            While Not parser.EndOfData
                currentRow = parser.ReadFields
                PoVb.Add(Convert.ToSingle(currentRow(0).Replace(delimiters, sepdec)))

                For idx = 1 To n
                    If PoDsp(idx - 1) Is Nothing Then PoDsp(idx - 1) = New List(Of Single)
                    PoDsp(idx - 1).Add(Convert.ToSingle(currentRow(idx).Replace(delimiters, sepdec)))
                Next
                row += 1
            End While
            parser.Close()
        End Using

        ' The sample count is the first row plus camp samples per later interval. Example: 4 rows
        ' with camp 3 give 4 × 3 − 3 + 1 = 10.
        Pset = New PushSet(pushname, n, row * camp - camp + 1, Me, Nothing)
        UserPushSets.Add(Pset)

        For idx = 0 To n - 1
            Pset.Add(New ModelPoint(PoLoadDir(idx), PoNodes(idx), PoCPs(idx)))
        Next

        For Each mp As ModelPoint In Pset.ModelPoints
            mp.MJ = New AnalysisModelJoint
            Model.AddLevel(mp.H)
        Next

        ' With camp above 1, camp − 1 evenly spaced values are inserted before each row after the
        ' first. Example: values 0 then 6 with camp 3 give NV 2, so 2 and 4 are inserted and then
        ' 6.
        For i = 0 To PoVb.Count - 1
            If i > 0 AndAlso camp > 1 Then
                Dim NV As Single = (PoVb.Item(i) - PoVb.Item(i - 1)) / camp
                For j = 1 To camp - 1
                    Pset.Vb.Add(PoVb.Item(i - 1) + NV * j)
                Next
            End If
            Pset.Vb.Add(PoVb.Item(i))
            ' Each point's displacements are interpolated the same way, so every list stays the
            ' same length as Vb.
            For idx = 0 To n - 1
                If i > 0 AndAlso camp > 1 Then
                    Dim NV As Single = (PoDsp(idx)(i) - PoDsp(idx)(i - 1)) / camp
                    For j = 1 To camp - 1
                        Pset.Displ(idx).Add(PoDsp(idx)(i - 1) + NV * j)
                    Next
                End If
                Pset.Displ(idx).Add(PoDsp(idx)(i))
            Next
        Next
        Pset.nTracks = n
        Pset.Compute()
        Return Pset
    End Function
    ''' <summary>
    ''' Unlike the other creators, this one does not add the set to UserPushSets; it only links the
    ''' analysis.
    ''' </summary>
    Public Function NewPushSet(ByVal aus As AUStatic, ByVal temp As Boolean) As PushSet

        NewPushSet = New PushSet(Me, temp)
        NewPushSet.AUStatic = aus


    End Function

    ''' <summary>
    ''' Gives a default set only to analyses whose force analysis exists and was run and that still
    ''' lack one; existing sets are left untouched.
    ''' </summary>
    Public Sub UpdatePushSets()
        For Each aus As AUStatic In Model.Elements.AUStatics
            If Not aus.ForceAnalysis Is Nothing Then
                If Not aus.ForceAnalysis.CurrentState = Analysis.anNotExec Then
                    If aus.PushSet Is Nothing Then CreateDefaultPushSet(aus)
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Scans each set's bilinear period T. With no sets it returns False and leaves both ByRef
    ''' values as they were. Example: T values 0.4, 0.7, 0.5 give 0.4 and 0.7.
    ''' </summary>
    Public Overrides Function GetT1MinMax(ByRef T1min As Single, ByRef T1max As Single) As Boolean
        Dim frs As Boolean = True
        For Each pst As PushSet In UserPushSets
            Dim TT As Single = pst.Bilinear.T
            If frs Then
                T1min = TT
                T1max = TT
                frs = False
            Else
                If TT < T1min Then
                    T1min = TT
                End If
                If TT > T1max Then
                    T1max = TT
                End If
            End If
        Next
        If frs = True Then
            Return False
        Else
            Return True
        End If

    End Function

    Public Overrides Function GetPushsetsCount() As Integer
        If UserPushSets Is Nothing Then
            Return 0
        Else
            Return UserPushSets.Count
        End If
    End Function

    Public Overrides Sub RemovePushSet(ByVal PushSet As PushSetBase)
        ' Walking backwards keeps RemoveAt from shifting unvisited items, so every entry that is
        ' this same object is removed.
        For i = UserPushSets.Count - 1 To 0 Step -1
            If UserPushSets(i) Is PushSet Then UserPushSets.RemoveAt(i)
        Next
    End Sub

    ''' <summary>
    ''' Only sets with no analysis (imported) or with an executed or incomplete analysis take part.
    ''' Capacities here only ever decrease, so whatever the fields held before the call acts as the
    ''' upper bound.
    ''' </summary>
    Public Overrides Sub MinDisplacementCapacity()


        Dim curlvl As Single
        Dim ltmp As Single = 0
        Dim actmp As Single

        For Each Ps As PushSet In UserPushSets
            If Ps.AUStatic Is Nothing OrElse Ps.AUStatic.CurrentState = Analysis.anExec OrElse Ps.AUStatic.CurrentState = Analysis.anIncomplete Then
                If Not Ps.LimitStates Is Nothing Then
                    For Each LS As LimitState In Ps.LimitStates
                        curlvl = LS.CapacityDisplacement_ag(ltmp)

                        ' The push direction picks the slot: X uses names index 0, Y uses 1, any
                        ' other direction uses 2, and each slot also keeps ltmp as found after the
                        ' call.
                        If model.pushdir(Ps, Model.DirEnum.X) Then
                            If curlvl < LS.LSD.Capacity_agX Then
                                LS.LSD.Capacity_agX = curlvl
                                ' The stored label shortens the set name, so "Pushover X+" becomes
                                ' "PO  X+".
                                LS.LSD.CapacityAnalysisName(0) = Replace(Ps.Name, "Pushover", "PO ")
                                LS.LSD.CapacityTretX = ltmp
                            End If

                        ElseIf model.pushdir(Ps, Model.DirEnum.Y) Then
                            If curlvl < LS.LSD.Capacity_agY Then
                                LS.LSD.Capacity_agY = curlvl
                                LS.LSD.CapacityAnalysisName(1) = Replace(Ps.Name, "Pushover", "PO ")
                                LS.LSD.CapacityTretY = ltmp
                            End If
                        Else
                            If curlvl < LS.LSD.Capacity_agCustomDir Then
                                LS.LSD.Capacity_agCustomDir = curlvl
                                LS.LSD.CapacityAnalysisName(2) = Replace(Ps.Name, "Pushover", "PO ")
                                LS.LSD.CapacityTretCustomDir = ltmp
                            End If
                        End If
                    Next
                End If
            End If
        Next

    End Sub
    ''' <summary>
    ''' Per set, only the highest-order limit state of the current regulation is compared, with the
    ''' same direction slots as MinDisplacementCapacity; values only decrease.
    ''' </summary>
    Public Overrides Sub MinForceCapacity()

        Dim curlvl As Single
        Dim ltmp As Single

        For Each Ps As PushSet In UserPushSets
            If Ps.AUStatic Is Nothing OrElse Ps.AUStatic.CurrentState = Analysis.anExec OrElse Ps.AUStatic.CurrentState = Analysis.anIncomplete Then
                If Not Ps.LimitStates Is Nothing Then
                    Dim Lss As LimitState = Ps.LimitStates.GetHigherOrder(model.Regulations(model.CurrentRegulation))
                    curlvl = Lss.CapacityForcePGA(False)
                    If model.pushdir(Ps, Model.DirEnum.X) Then
                        If curlvl < Lss.LSD.CapacityForce_agX Then
                            Lss.LSD.CapacityForce_agX = curlvl
                            Lss.LSD.CapacityForceAnalysisName(0) = Replace(Ps.Name, "Pushover", "PO ")
                        End If
                    ElseIf model.pushdir(Ps, Model.DirEnum.Y) Then
                        If curlvl < Lss.LSD.CapacityForce_agY Then
                            Lss.LSD.CapacityForce_agY = curlvl
                            Lss.LSD.CapacityForceAnalysisName(1) = Replace(Ps.Name, "Pushover", "PO ")
                        End If
                    Else
                        If curlvl < Lss.LSD.CapacityForce_agCustomDir Then
                            Lss.LSD.CapacityForce_agCustomDir = curlvl
                            Lss.LSD.CapacityForceAnalysisName(2) = Replace(Ps.Name, "Pushover", "PO ")
                        End If
                    End If
                    ' Under the ITA18 regulation the limit state named "SLV" is also compared,
                    ' even when it is not the highest-order one.
                    If model.Regulations(model.CurrentRegulation).Type = Regulation.RegulationType.ITA18 Then
                        Lss = Ps.LimitStates(Ps.LimitStates.FindIndex("SLV"))
                        If Not Lss Is Nothing Then
                            curlvl = Lss.CapacityForcePGA(False)
                            If model.pushdir(Ps, Model.DirEnum.X) Then
                                If curlvl < Lss.LSD.CapacityForce_agX Then
                                    Lss.LSD.CapacityForce_agX = curlvl
                                    Lss.LSD.CapacityForceAnalysisName(0) = Replace(Ps.Name, "Pushover", "PO ")
                                End If
                            ElseIf model.pushdir(Ps, Model.DirEnum.Y) Then
                                If curlvl < Lss.LSD.CapacityForce_agY Then
                                    Lss.LSD.CapacityForce_agY = curlvl
                                    Lss.LSD.CapacityForceAnalysisName(1) = Replace(Ps.Name, "Pushover", "PO ")
                                End If
                            Else
                                If curlvl < Lss.LSD.CapacityForce_agCustomDir Then
                                    Lss.LSD.CapacityForce_agCustomDir = curlvl
                                    Lss.LSD.CapacityForceAnalysisName(2) = Replace(Ps.Name, "Pushover", "PO ")
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Rebuilds the sets silently, then reapplies the customized capacity steps recorded by
    ''' InSerializePushsets, matching each set by name and each limit state by its stored index.
    ''' </summary>
    Public Overrides Sub DefaultPushSets()
        InitPushSets(Nothing, True)
        For i = 0 To model.nCCPushsets - 1
            Dim p As PushSet = CType(model.PostProcessor, ModelPostProcessor).UserPushSets.Find(model.CCPushsetName(i))
            If Not p Is Nothing Then
                If Not p.LimitStates Is Nothing Then
                    If p.LimitStates.Count > 0 Then
                        p.LimitStates(model.CCPushsetLSIndex(i)).CustomizedCapacity = True
                        p.LimitStates(model.CCPushsetLSIndex(i)).nStepCapacity = model.CCPushsetCustomStep(i)
                        p.LimitStates(model.CCPushsetLSIndex(i)).CustomizedCapacityStep = model.CCPushsetCustomStep(i)
                    End If
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' With SingleWall given, only a missing wall set is created for each seismic analysis.
    ''' Otherwise each seismic analysis gets its main set, and with ExectutedNowOnly only the
    ''' just-executed analyses are rebuilt. Returns False, with a message unless Silent, when no set
    ''' exists at all.
    ''' </summary>
    Public Overrides Function InitPushSets(Optional ByVal SingleWall As Surface = Nothing, Optional ByVal Silent As Boolean = False, Optional ByVal ExectutedNowOnly As Boolean = False, Optional currentpush As PushSetBase = Nothing) As Boolean
        Dim newanalysis As Boolean = False
        For Each aus As AUStatic In model.Elements.AUStatics

            If Not SingleWall Is Nothing Then
                If aus.WallPushSets Is Nothing Then aus.WallPushSets = New PushSetcollection
            End If
            ' newanalysis is true when either the force analysis or the displacement analysis of
            ' this AUStatic was executed in this run.
            newanalysis = False
            If Not aus.ForceAnalysis Is Nothing Then
                If aus.ForceAnalysis.ExecutedNow Then newanalysis = True
            End If
            If Not aus.DisplacementAnalysis Is Nothing Then
                If aus.DisplacementAnalysis.ExecutedNow Then newanalysis = True
            End If

            If (Not ExectutedNowOnly Or newanalysis) AndAlso aus.AUAnalysisType = Analysis.AUAnalysisTypeEnum.SeismicOrDynamic Then
                ' A just-executed analysis has its old set dropped from UserPushSets and detached,
                ' so a fresh set is built from the new results below.
                If ExectutedNowOnly Then
                    If Not aus.PushSet Is Nothing Then
                        For i = CType(model.PostProcessor, ModelPostProcessor).UserPushSets.Count - 1 To 0 Step -1
                            If CType(model.PostProcessor, ModelPostProcessor).UserPushSets(i) Is aus.PushSet Then CType(model.PostProcessor, ModelPostProcessor).UserPushSets.RemoveAt(i)
                        Next
                        aus.PushSet = Nothing
                    End If

                End If

                If SingleWall Is Nothing Then
                    If Not aus.PushSet Is Nothing Then
                        If aus.PushSet.AUStatic Is Nothing Then  'the pushset has already been created but has no AUStatic
                            ' The old set is kept so that its shape and user mass and gamma
                            ' settings can be carried into the rebuilt one.
                            Dim bpset As PushSet = aus.PushSet
                            CType(model.PostProcessor, ModelPostProcessor).CreatePushSet(aus)
                            'keep old parameters
                            If bpset.PhiType > -1 Then
                                CType(aus.PushSet, PushSet).PhiType = bpset.PhiType
                                CType(aus.PushSet, PushSet).Mode = bpset.Mode
                                CType(aus.PushSet, PushSet).UserMassAndGamma = bpset.UserMassAndGamma
                                CType(aus.PushSet, PushSet).UserGammaValue = bpset.UserGammaValue
                                CType(aus.PushSet, PushSet).UserMassValue = bpset.UserMassValue
                                CType(aus.PushSet, PushSet).Gamma = bpset.UserGammaValue
                                CType(aus.PushSet, PushSet).MassEffective = bpset.UserMassValue
                            End If
                            ' Control points loaded from file are restored only for analyses that
                            ' were not just re-executed; the first name match in CPPushsetName
                            ' wins, and a Nothing entry stops the search.
                            If (Not model.ControlPoints Is Nothing AndAlso model.ControlPoints.Count > 0 AndAlso aus.CurrentState <> Analysis.anNotExec) And Not newanalysis Then
                                'for one element only one (first) control point!!
                                For j = 0 To model.ControlPoints.Count - 1
                                    If aus.PushSet Is CType(model.PostProcessor, ModelPostProcessor).UserPushSets.Find(model.CPPushsetName(j)) Then
                                        If model.ControlPoints(j) Is Nothing Then Exit For
                                        CType(aus.PushSet, PushSet).ControlPoint = model.ControlPoints(j)
                                        Exit For
                                    End If
                                Next
                            End If

                        End If
                    End If

                    If aus.PushSet Is Nothing Then
                        CType(model.PostProcessor, ModelPostProcessor).CreatePushSet(aus)

                        'for one element only one (first) control point!!
                        If (Not model.ControlPoints Is Nothing AndAlso model.ControlPoints.Count > 0 AndAlso aus.CurrentState <> Analysis.anNotExec) And Not newanalysis Then
                            For j = 0 To model.ControlPoints.Count - 1
                                If aus.PushSet Is CType(model.PostProcessor, ModelPostProcessor).UserPushSets.Find(model.CPPushsetName(j)) Then
                                    If model.ControlPoints(j) Is Nothing Then Exit For
                                    CType(aus.PushSet, PushSet).ControlPoint = model.ControlPoints(j)
                                    Exit For
                                End If
                            Next

                        End If
                    End If
                Else
                    ' A wall set is created only once per wall; its control point is cleared
                    ' because the shared control points belong to the main sets.
                    If CType(aus.WallPushSets, PushSetcollection).FindWall(SingleWall) Is Nothing Then
                        Dim wp As PushSet = CType(model.PostProcessor, ModelPostProcessor).CreateWallPushSet(aus, SingleWall)
                        If Not wp Is Nothing Then wp.ControlPoint = Nothing
                    End If
                End If
            End If

        Next

        If CType(model.PostProcessor, ModelPostProcessor).UserPushSets.Count = 0 Then
            If Not Silent Then ShowMessage.CustomBoxMsgs("frmPOvr_noseismicresult", MsgBoxStyle.Exclamation, "3DMacro")
            Return False
        End If

        Dim pStaticSismic As PushSet = Nothing
        For Each aus As AUStatic In model.Elements.AUStatics

            If aus.PushSet Is Nothing Then
            Else
                If pStaticSismic Is Nothing Then
                    pStaticSismic = aus.PushSet
                End If
                newanalysis = False
                If Not aus.ForceAnalysis Is Nothing Then
                    If aus.ForceAnalysis.ExecutedNow Then newanalysis = True
                End If
                If Not aus.DisplacementAnalysis Is Nothing Then
                    If aus.DisplacementAnalysis.ExecutedNow Then newanalysis = True
                End If
                ' Assessment runs for every set with ExectutedNowOnly off, or only for sets of
                ' just-executed analyses with it on; ITA18 uses the NTC18 procedure.
                If Not ExectutedNowOnly Or (newanalysis) Then


                    If model.Regulations(model.CurrentRegulation).Type <> Regulation.RegulationType.ITA18 Then
                        aus.PushSet.AssessmentProcess(True)

                    Else
                        'currentpush is Nothing in new analysis :non deve deselezionare l'eventuale attraversamento
                        aus.PushSet.AssessmentProcessNTC18(Not currentpush Is aus.PushSet)

                    End If
                End If
            End If
        Next
        Return True

    End Function

    'legge le colonne su uno stesso rigo buffer deve puntare ad un vettore dello stesso ordine delle colonne senza spazi intermedi 
    'es Px Py ecc...
    Private Function ReadColumns(ByVal filen As Integer, ByRef buffer() As Single) As Integer

        Dim str As String
        Dim p1 As Integer
        Dim p2, i As Integer
        Dim bf As Single

        ' Example: "1.5 2 3" finds a blank at 4, reads "1.5", then Mid from 4 gives " 2" (Val
        ' skips the blank), and the tail " 3" is read after the loop; the return value is 3.
        str = NoMultipleSpaces(LineInput(1))
        p1 = 1
        i = 0
        p2 = InStr(str, " ")
        ' Each token runs from p1, the previous blank, to the next blank. The buffer must have
        ' room for every column on the line.
        Do While p2 > 0
            bf = CDbl(Val(Mid(str, p1, p2 - p1)))
            buffer(i) = bf
            p1 = p2
            p2 = InStr(p1 + 1, str, " ")
            i += 1
        Loop
        ' The last token has no blank after it, so it is read here. At this point p1 sits on the
        ' blank that precedes it, or on 1 when the line holds a single value.
        If Len(str) >= p1 Then
            bf = CDbl(Val(Mid(str, p1)))
            buffer(i) = bf
            i += 1
        End If

        Return i

    End Function

    ''' <summary>
    ''' Trims the line, turns tabs into spaces and keeps a space only when the next character is
    ''' neither a space nor a tab, so "a  \tb" becomes "a b"; an empty or all-blank line returns "".
    ''' </summary>
    Private Function NoMultipleSpaces(ByVal s As String) As String
        Dim temp As String
        Dim i As Integer
        Dim a As String
        Dim ch As String
        temp = Trim(s)
        If temp = "" Then
            NoMultipleSpaces = ""
            Exit Function
        End If

        a = ""
        For i = 1 To Len(temp) - 1
            ch = Mid(temp, i, 1)
            If ch = vbTab Then
                Mid(temp, i, 1) = " "
                ch = " "
            End If
            If ch <> " " OrElse (Mid(temp, i + 1, 1) <> " " AndAlso Mid(temp, i + 1, 1) <> vbTab) Then
                a = a + ch
            End If
        Next i
        ' The loop stops one short of the end because it looks ahead one character, so the final
        ' character is appended here unconditionally.
        a = a + Right(temp, 1)
        NoMultipleSpaces = a
    End Function

#Region "Serialization"
    ''' <summary>
    ''' Writes the four defaults as tagged values inside one bracket; the tags let
    ''' inSerializeGeneralData read them in any order.
    ''' </summary>
    Public Overrides Sub SerializeGeneralData(ByVal nfile As FileStream)
        'save default settings for push setting
        FileUtilities.BDataFileBracketAdd(nfile)

        FileUtilities.BinaryWrite(nfile, BFILE_VULN_DEFAULT_CONTROLPOINT, DefaultModelPointLevel)
        FileUtilities.BinaryWrite(nfile, BFILE_VULN_DEFAULT_PHISHAPE, DefaultPhiShape)
        FileUtilities.BinaryWrite(nfile, BFILE_VULN_DEFAULT_BILINEARTANGENT, DefaultBilinearTangent)
        FileUtilities.BinaryWrite(nfile, BFILE_VULN_DEFAULT_ESTIMATIONMETHOD, DefaultEstimationMethod)

        FileUtilities.BDataFileBracketClose(nfile)

    End Sub
    Public Overrides Sub inSerializeGeneralData(ByVal nfile As FileStream)
        FileUtilities.BFileCheckAdd(nfile)

        ' Reading stops at the closing bracket code; any unknown tag raises error 200 and aborts
        ' the load.
        While 1 = 1
            Select Case BinRead.GetCode(nfile)
                Case FileUtilities.BDATAFILE_BRACKET_CLOSE
                    Exit While

                Case BFILE_VULN_DEFAULT_CONTROLPOINT
                    DefaultModelPointLevel = BinRead.GetInteger(nfile)

                Case BFILE_VULN_DEFAULT_PHISHAPE
                    DefaultPhiShape = BinRead.GetInteger(nfile)
                    If DefaultPhiShape > 1 Then DefaultPhiShape = 0  '1 nuova 18-1a versione, 0 compatibilità restante

                Case BFILE_VULN_DEFAULT_BILINEARTANGENT
                    DefaultBilinearTangent = BinRead.GetBoolean(nfile)

                Case BFILE_VULN_DEFAULT_ESTIMATIONMETHOD
                    DefaultEstimationMethod = BinRead.GetInteger(nfile)

                Case Else
                    Error 200

            End Select
        End While
        '' chiude la parentesi BDataFileBracket asciuga BinRead lo "spreme" tutto 
        BinRead.GetCode(nfile)
    End Sub
    ''' <summary>
    ''' Each set writes itself in turn; InSerializePushsets expects a leading count before these
    ''' records.
    ''' </summary>
    Public Overrides Sub SerializePushSets(ByVal nfile As IO.FileStream)
        For Each pst As PushSet In CType(model.PostProcessor, ModelPostProcessor).UserPushSets
            pst.Serialize(nfile, True)
        Next
    End Sub

    ''' <summary>
    ''' The leading integer gives the number of sets, and the control-point and name arrays are
    ''' resized to it, one slot per set.
    ''' </summary>
    Public Overrides Sub InSerializePushsets(ByVal nfile As IO.FileStream)
        Dim cm As Integer = BinRead.GetInteger(nfile)
        Dim pst As PushSet
        Model.ControlPoints = New ControlPoint(cm - 1) {}
        Model.CPPushsetName = New String(cm - 1) {}
        For i = 1 To cm
            FileUtilities.BFileCheckAdd(nfile)
            pst = New PushSet(CType(model.PostProcessor, ModelPostProcessor), False)

            ' In Seismic3DMacro the sets go straight into UserPushSets. Otherwise each set is
            ' attached to the AUStatic of the same name, and its control point, name and
            ' customized capacities are recorded for InitPushSets and DefaultPushSets to reapply.
            If BaseMain.ThisSoftware = BaseMain.SoftwareEnum.Seismic3DMacro Then 'seismic3DMacro
                UserPushSets.Add(pst)
                pst.inSerialize(nfile)
            Else
                pst.inSerialize(nfile)
                For k = 0 To pst.LimitStates.Count - 1
                    If pst.LimitStates(k).CustomizedCapacity Then
                        ' Each limit state with a customized capacity adds one entry, with set
                        ' name, limit-state index and step, and nCCPushsets counts them.
                        Model.CCPushsetName(model.nCCPushsets) = pst.Name
                        Model.CCPushsetLSIndex(model.nCCPushsets) = k

                        Model.CCPushsetCustomStep(model.nCCPushsets) = pst.LimitStates(k).CustomizedCapacityStep
                        Model.nCCPushsets += 1
                    End If
                Next

                Model.ControlPoints(i - 1) = pst.ControlPoint
                Model.CPPushsetName(i - 1) = pst.Name
                Dim au As Integer = Model.Elements.AUStatics.FindByName(pst.Name)
                If au > -1 Then Model.Elements.AUStatics(au).PushSet = pst

            End If

        Next
    End Sub
#End Region

    ''' <summary>
    ''' Writes a record only when the modal analysis ran; only seismic analyses whose force analysis
    ''' is executed or incomplete contribute.
    ''' </summary>
    Public Overrides Sub WriteFileModP2(ByVal model As Model)

        Dim nfile As System.IO.FileStream
        Dim Gamma As Single
        Dim Meff As Single
        Dim nummodes As Integer

        If model.Elements.AUModal Is Nothing Then Exit Sub
        If Not model.Elements.AUModal.CurrentState = Analysis.anExec Then Exit Sub
        nfile = FileUtilities.BDataFileOpenWrite(_3DOutFile.GetFileName(model.Elements.AUModal, "ModP2", -1))

        nummodes = model.Elements.AUModal.GetNumModes

        For Each aus As AUStatic In model.Elements.AUStatics
            If Not aus.AUAnalysisType = Analysis.AUAnalysisTypeEnum.SeismicOrDynamic Then Continue For
            If Not aus.ForceAnalysis.CurrentState = Analysis.anExec And Not aus.ForceAnalysis.CurrentState = Analysis.anIncomplete Then Continue For

            For i = 1 To nummodes
                ' Gamma and effective mass are taken for mode i in the direction of the analysis's
                ' push set, so that set must already exist.
                _3DOutFile.GetGammaAndMassEff(model.Elements.AUModal, CType(aus.PushSet, PushSet).Direction, i, Gamma, Meff, True, "")
                For Each mp As AnalysisModelJoint In aus.ModelPoints
                    ' Record layout, one per mode and model joint: analysis index, joint ID, mode
                    ' number, effective mass, gamma.
                    FileUtilities.BinaryWrite(nfile, aus.PushSet.AUStatic.Index)
                    FileUtilities.BinaryWrite(nfile, mp.ID)
                    FileUtilities.BinaryWrite(nfile, i)
                    FileUtilities.BinaryWrite(nfile, Meff)
                    FileUtilities.BinaryWrite(nfile, Gamma)
                Next
            Next

        Next
        nfile.Close()
    End Sub
End Class
