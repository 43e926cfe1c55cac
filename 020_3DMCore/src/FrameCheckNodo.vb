' Computes and stores the beam-column joint check of one node along one direction at one analysis
' step: joint geometry, axial force and shear, principal tensile and compressive stresses with
' their limits, an optional FRP contribution, anchor counts and infill-interaction widths.
' RunCheck2 walks the chosen nodes, enabled analyses and limit-state steps, loading frame forces
' when the check is not progressive, and RunVerificaNodo sends each direction of a node to
' RunVerifica or RunVerificaNodeReinf. Both call ComputeDataNode for every step they evaluate,
' keep the step with the lowest safety ratio, append the record to model.Elements.FrameCheckNodes
' and finish with RunVerificaTamponature. The shared progressive and fcm_user values are written
' by RunCheck2 and read by every later step, so they must be set first. Serialize and inSerialize
' persist a record as tagged fields and rebuild its references through the model given to the
' constructor.
Imports System.Windows.Forms
Imports BaseLyr
Imports BaseLyr.FileUtilities
Imports BaseLyr.UtilBase
Imports lang3dm

Public Class FrameCheckNodo
    ''' <summary>
    ''' Tag codes of the binary record: each prefixes one field in Serialize and selects the
    ''' matching branch in inSerialize, so every code must stay unique, must differ from
    ''' FileUtilities.BFILE_EOD and must keep its value for files already written; a code the reader
    ''' does not list makes it throw.
    ''' </summary>
    Const BFILE_Analysis As Byte = 1
    Const BFILE_CurrentStep As Byte = 2
    Const BFILE_LimitState As Byte = 3
    Const BFILE_Nodo As Byte = 4
    Const BFILE_Direction As Byte = 5
    Const BFILE_Frames As Byte = 6
    Const BFILE_ReinforcementNode As Byte = 7
    Const BFILE_InternalNode As Byte = 8
    Const BFILE_DirIndex As Byte = 9
    Const BFILE_SupColumn As Byte = 10
    Const BFILE_bc As Byte = 11
    Const BFILE_hc As Byte = 12
    Const BFILE_bb As Byte = 13
    Const BFILE_hb As Byte = 14
    Const BFILE_bj As Byte = 15
    Const BFILE_hjc As Byte = 16
    Const BFILE_N As Byte = 17
    Const BFILE_Vj As Byte = 18
    Const BFILE_Sigma_jt_Rd As Byte = 19
    Const BFILE_Sigma_jt As Byte = 20
    Const BFILE_Vrd As Byte = 21
    Const BFILE_Vsd As Byte = 22
    Const BFILE_Sigma_jc_Rd As Byte = 23
    Const BFILE_Sigma_jc As Byte = 24
    Const BFILE_ptf As Byte = 25
    Const BFILE_Num_anc_b As Byte = 26
    Const BFILE_Num_anc_c As Byte = 27
    Const BFILE_w_FRP As Byte = 28
    Const BFILE_w_max As Byte = 29
    Const BFILE_StepMin As Byte = 30
    Const BFILE_IsMinimum As Byte = 31

    ''' <summary>
    ''' The analysis whose results were checked; it is stored as its position in
    ''' model.Elements.AUStatics and resolved back by that index.
    ''' </summary>
    Public Analysis As AUStatic
    ''' <summary>
    ''' One-based step the check was requested for; frame forces for it are loaded with CurrentStep
    ''' - 1.
    ''' </summary>
    Public CurrentStep As Integer
    ''' <summary>
    ''' Either the caller's limit-state string or the ToString text of a limit-state step, as passed
    ''' down by RunCheck2. Serialize skips it when empty, so a reloaded record then leaves it
    ''' Nothing.
    ''' </summary>
    Public LimitState As String
    Public Nodo As Node
    ''' <summary>
    ''' Vector taken from Nodo.listaDir at DirIndex; GetDirection turns it into an axis letter when
    ''' it lies exactly on a global axis.
    ''' </summary>
    Public Direction As BaseLyr.Vector3F
    ''' <summary>
    ''' Copy of the node's frame list for this direction, made when the check is built; only the
    ''' frame ids go to disk.
    ''' </summary>
    Public Frames As Generic.List(Of Frame)
    ''' <summary>
    ''' Template applied at the node in this direction, set only by the reinforced path; Nothing is
    ''' written as -1.
    ''' </summary>
    Public ReinforcementNode As ReinforcementNodeTemplate
    Public InternalNode As Boolean
    ''' <summary>
    ''' Index into the node's parallel per-direction lists (listaDir, listaFramesInDir,
    ''' InteractingNode, listaPanelsInDir), which the infill methods read through it.
    ''' </summary>
    Public DirIndex As Integer
    ''' <summary>
    ''' True when exactly two of this direction's frames are columns.
    ''' </summary>
    Public SupColumn As Boolean
    ''' <summary>
    ''' Step at which the governing ratio was found; it stays 0 when no evaluated step gives a
    ''' finite ratio. When a step's ratio drops below 1 the search stops and StepMin records that
    ''' step.
    ''' </summary>
    Public StepMin As Integer
    ''' <summary>Larghezza colonna normale alla trave</summary>
    Public bc As Single
    ''' <summary>Altrezza colonna normale alla trave</summary>
    Public hc As Single
    ''' <summary>Larghezza trave</summary>
    Public bb As Single
    ''' <summary>Altrezza trave</summary>
    Public hb As Single
    ''' <summary>Larghezza collaborante nodo</summary>
    Public bj As Single
    ''' <summary>Altrezza collaborante nodo[m]</summary>
    Public hjc As Single
    ''' <summary>
    ''' Joint axial force: the global z component of the end force of the last column, in list
    ''' order, whose far end lies above the node.
    ''' </summary>
    Public N As Single
    ''' <summary>
    ''' Joint shear: the global force sum projected on the direction, or the largest capacity-based
    ''' value, depending on Model.GlobalNodeCheckWay.
    ''' </summary>
    Public Vj As Single
    ''' <summary>
    ''' Tensile resistance 0.3·√fc, stored divided by 10 like every stress field; GetSigmaNT_Rd
    ''' multiplies back for display.
    ''' </summary>
    Public Sigma_jt_Rd As Single
    ''' <summary>
    ''' Magnitude of the principal tensile stress; values below 1e-6 are stored as 0 so its ratio
    ''' becomes +Infinity.
    ''' </summary>
    Public Sigma_jt As Single
    ''' <summary>
    ''' Vrd and Vsd are computed only by RunVerificaNodeReinf_old and are read by SigmaTArm_RatioX.
    ''' </summary>
    Public Vrd As Single
    Public Vsd As Single
    ''' <summary>
    ''' Compressive resistance 0.5·fc, filled whether or not compression is checked.
    ''' </summary>
    Public Sigma_jc_Rd As Single
    ''' <summary>
    ''' Principal compressive stress, left at 0 when Model.CheckCompressionNodeCheck is off so it
    ''' cannot govern SafetyRatio.
    ''' </summary>
    Public Sigma_jc As Single
    ''' <summary>
    ''' FRP stress contribution added to Sigma_jt_Rd in the reinforced ratio; it is computed only
    ''' for fiber reinforcement.
    ''' </summary>
    Public ptf As Single

    ''' <summary>
    ''' Anchor counts for the beam and column sides from RunDesignFiocchi, rounded up to whole
    ''' anchors; they stay 0 when the template has no anchor settings.
    ''' </summary>
    Public Num_anc_b As Integer
    Public Num_anc_c As Integer
    ''' <summary>
    ''' Required and available FRP strip widths for infill interaction, filled by
    ''' RunVerificaTamponature; TampCheckerSR divides w_max by w_FRP.
    ''' </summary>
    Public w_FRP As Single
    Public w_max As Single

    ''' <summary>
    ''' Used by inSerialize to resolve analysis indices, node and frame ids and template indices, so
    ''' it must be set before loading.
    ''' </summary>
    Public model As Model

    ''' <summary>
    ''' When True every step from 1 up to the requested one is evaluated with its own forces and the
    ''' worst is kept; when False only the requested step is checked, with forces RunCheck2 has
    ''' already loaded.
    ''' </summary>
    Public Shared progressive As Boolean
    ''' <summary>
    ''' When greater than 0 it replaces, divided by 10, the minimum concrete strength that
    ''' ComputeDataNode would take from the frames.
    ''' </summary>
    Public Shared fcm_user As Single '[hN/cm²]

    Public IsMinimum As Boolean = False
    ''' <summary>Costruttore, richiede sempre il model</summary>
    Sub New(ByVal m As Model)
        ' inSerialize depends on this reference to turn stored indices and ids back into objects.
        model = m
    End Sub
    ''' <summary>
    ''' Copies every field; reference fields such as Frames, Nodo and ReinforcementNode are shared
    ''' with src, not duplicated, so editing the contents of src.Frames afterwards also changes the
    ''' copy's list.
    ''' </summary>
    Sub New(ByVal src As FrameCheckNodo)
        Me.Analysis = src.Analysis
        Me.CurrentStep = src.CurrentStep
        Me.LimitState = src.LimitState
        Me.Nodo = src.Nodo
        Me.Direction = src.Direction
        Me.Frames = src.Frames
        Me.ReinforcementNode = src.ReinforcementNode
        Me.InternalNode = src.InternalNode
        Me.DirIndex = src.DirIndex
        Me.SupColumn = src.SupColumn
        Me.StepMin = src.StepMin
        Me.bc = src.bc
        Me.hc = src.hc
        Me.bb = src.bb
        Me.hb = src.hb
        Me.bj = src.bj
        Me.hjc = src.hjc
        Me.N = src.N
        Me.Vj = src.Vj
        Me.Sigma_jt_Rd = src.Sigma_jt_Rd
        Me.Sigma_jt = src.Sigma_jt
        Me.Vrd = src.Vrd
        Me.Vsd = src.Vsd
        Me.Sigma_jc_Rd = src.Sigma_jc_Rd
        Me.Sigma_jc = src.Sigma_jc
        Me.ptf = src.ptf

        Me.Num_anc_b = src.Num_anc_b
        Me.Num_anc_c = src.Num_anc_c
        Me.w_FRP = src.w_FRP
        Me.w_max = src.w_max

        Me.model = src.model

        Me.IsMinimum = src.IsMinimum
    End Sub
    ''' <summary>
    ''' Writes one record as tag/value pairs between BDataFileBracketAdd and BDataFileBracketClose;
    ''' inSerialize accepts the tags in any order, but each value's type must match what the reader
    ''' reads for that tag.
    ''' </summary>
    Sub Serialize(ByVal nfile As System.IO.FileStream)
        BDataFileBracketAdd(nfile)

        ' Analysis and Nodo must be set before saving, because their Index and Id are read
        ' directly.
        BinaryWrite(nfile, BFILE_Analysis, Analysis.Index)
        BinaryWrite(nfile, BFILE_CurrentStep, CurrentStep)
        If LimitState <> "" Then BinaryWrite(nfile, BFILE_LimitState, LimitState)
        BinaryWrite(nfile, BFILE_Nodo, Nodo.Id)
        BinaryWrite(nfile, BFILE_Direction, Me.Direction)
        ' The count carries a tag, but the frame ids after it are bare integers; the reader reads
        ' exactly that many integers after the tag, so both loops must stay in step.
        BinaryWrite(nfile, BFILE_Frames, Me.Frames.Count)
        For i = 0 To Me.Frames.Count - 1
            BinWrite.Put(nfile, Me.Frames(i).Id)
        Next
        ' -1 marks no reinforcement, and the reader leaves the field Nothing for it.
        BinaryWrite(nfile, BFILE_ReinforcementNode, If(ReinforcementNode IsNot Nothing, ReinforcementNode.Index, -1))
        BinaryWrite(nfile, BFILE_InternalNode, InternalNode)
        BinaryWrite(nfile, BFILE_DirIndex, DirIndex)
        BinaryWrite(nfile, BFILE_SupColumn, SupColumn)
        BinaryWrite(nfile, BFILE_bc, bc)
        BinaryWrite(nfile, BFILE_hc, hc)
        BinaryWrite(nfile, BFILE_bb, bb)
        BinaryWrite(nfile, BFILE_hb, hb)
        BinaryWrite(nfile, BFILE_bj, bj)
        BinaryWrite(nfile, BFILE_hjc, hjc)
        BinaryWrite(nfile, BFILE_N, N)
        BinaryWrite(nfile, BFILE_Vj, Vj)
        BinaryWrite(nfile, BFILE_Sigma_jt_Rd, Sigma_jt_Rd)
        BinaryWrite(nfile, BFILE_Sigma_jt, Sigma_jt)
        BinaryWrite(nfile, BFILE_Vrd, Vrd)
        BinaryWrite(nfile, BFILE_Vsd, Vsd)
        BinaryWrite(nfile, BFILE_Sigma_jc_Rd, Sigma_jc_Rd)
        BinaryWrite(nfile, BFILE_Sigma_jc, Sigma_jc)
        BinaryWrite(nfile, BFILE_ptf, ptf)
        BinaryWrite(nfile, BFILE_Num_anc_b, Num_anc_b)
        BinaryWrite(nfile, BFILE_Num_anc_c, Num_anc_c)
        BinaryWrite(nfile, BFILE_w_FRP, w_FRP)
        BinaryWrite(nfile, BFILE_w_max, w_max)
        BinaryWrite(nfile, BFILE_StepMin, StepMin)
        BinaryWrite(nfile, BFILE_IsMinimum, IsMinimum)

        BDataFileBracketClose(nfile)
    End Sub
    ''' <summary>
    ''' Reads tag codes until FileUtilities.BFILE_EOD and assigns each value to its field; fields
    ''' whose tag is absent keep the values they had before loading, so a record written without
    ''' some tags still loads.
    ''' </summary>
    Sub inSerialize(ByVal nfile As System.IO.FileStream)
        BFileCheckAdd(nfile)

        Do
            Dim request_code As Byte = BinRead.GetCode(nfile)
            Select Case request_code
                Case FileUtilities.BFILE_EOD : Exit Do
                ' Resolved by position, so model.Elements.AUStatics must already be loaded in the
                ' order it had when the record was saved.
                Case BFILE_Analysis : Analysis = model.Elements.AUStatics(BinRead.GetInteger(nfile))
                Case BFILE_CurrentStep : CurrentStep = BinRead.GetInteger(nfile)
                Case BFILE_LimitState : LimitState = BinRead.GetString(nfile)
                ' The node and the frames are looked up by id through model.Finder, which must
                ' already know them.
                Case BFILE_Nodo : Nodo = model.Finder.FindComputationalNode(BinRead.GetInteger(nfile))
                Case BFILE_Direction : Me.Direction = BinRead.GetVector3F(nfile)
                Case BFILE_Frames
                    Dim count = BinRead.GetInteger(nfile)
                    ' A fresh list replaces any existing one before the ids are read.
                    Frames = New List(Of Frame)
                    For i As Integer = 0 To count - 1
                        Me.Frames.Add(model.Finder.FindFrame(BinRead.GetInteger(nfile)))
                    Next
                Case BFILE_ReinforcementNode
                    Dim indice As Integer = BinRead.GetInteger(nfile)
                    ' Negative indices and indices past the end of ReinforcementNodeTemplates both
                    ' leave ReinforcementNode as it was instead of failing.
                    If indice <= -1 Then
                    ElseIf indice >= model.Elements.ReinforcementNodeTemplates.Count Then
                    Else
                        ReinforcementNode = model.Elements.ReinforcementNodeTemplates(indice)
                    End If
                Case BFILE_InternalNode : InternalNode = BinRead.GetBoolean(nfile)
                Case BFILE_DirIndex : DirIndex = BinRead.GetInteger(nfile)
                Case BFILE_SupColumn : SupColumn = BinRead.GetBoolean(nfile)
                Case BFILE_bc : bc = BinRead.GetSingle(nfile)
                Case BFILE_hc : hc = BinRead.GetSingle(nfile)
                Case BFILE_bb : bb = BinRead.GetSingle(nfile)
                Case BFILE_hb : hb = BinRead.GetSingle(nfile)
                Case BFILE_bj : bj = BinRead.GetSingle(nfile)
                Case BFILE_hjc : hjc = BinRead.GetSingle(nfile)
                Case BFILE_N : N = BinRead.GetSingle(nfile)
                Case BFILE_Vj : Vj = BinRead.GetSingle(nfile)
                Case BFILE_Sigma_jt_Rd : Sigma_jt_Rd = BinRead.GetSingle(nfile)
                Case BFILE_Sigma_jt : Sigma_jt = BinRead.GetSingle(nfile)
                Case BFILE_Vrd : Vrd = BinRead.GetSingle(nfile)
                Case BFILE_Vsd : Vsd = BinRead.GetSingle(nfile)
                Case BFILE_Sigma_jc_Rd : Sigma_jc_Rd = BinRead.GetSingle(nfile)
                Case BFILE_Sigma_jc : Sigma_jc = BinRead.GetSingle(nfile)
                Case BFILE_ptf : ptf = BinRead.GetSingle(nfile)
                Case BFILE_Num_anc_b : Num_anc_b = BinRead.GetInteger(nfile)
                Case BFILE_Num_anc_c : Num_anc_c = BinRead.GetInteger(nfile)
                Case BFILE_w_FRP : w_FRP = BinRead.GetSingle(nfile)
                Case BFILE_w_max : w_max = BinRead.GetSingle(nfile)
                Case BFILE_StepMin : StepMin = BinRead.GetInteger(nfile)
                Case BFILE_IsMinimum : IsMinimum = BinRead.GetBoolean(nfile)
                ' Any tag not listed above throws and stops loading the record.
                Case Else : Throw New System.Exception
            End Select
        Loop
        ' Reads and discards one more code after the end marker before returning, so the next read
        ' starts after it.
        BinRead.GetCode(nfile)
    End Sub

    ''' <summary>
    ''' Uses exact comparison with 1.0, testing X, then Y, then Z: (0, -1, 0) gives "Y", while a
    ''' vector a rounding error away from an axis, or a diagonal such as (0.707, 0.707, 0), falls
    ''' through to Direction.ToString.
    ''' </summary>
    Function GetDirection() As String
        Dim DirString As String

        If Math.Abs(Direction.X) = 1.0 Then
            DirString = "X"
        ElseIf Math.Abs(Direction.Y) = 1.0 Then
            DirString = "Y"
        ElseIf Math.Abs(Direction.Z) = 1.0 Then
            DirString = "Z"
        Else
            DirString = Direction.ToString
        End If

        Return DirString

    End Function

    ''' <summary>
    ''' The stresses are stored divided by 10 in RunVerifica; these four getters multiply by 10
    ''' again before formatting, so a stored 0.15 is shown as 1.5.
    ''' </summary>
    Function GetSigmaNT() As String
        GetSigmaNT = (Sigma_jt * 10).ToString
    End Function
    Function GetSigmaNC() As String
        GetSigmaNC = (Sigma_jc * 10).ToString
    End Function
    Function GetSigmaNT_Rd() As String
        GetSigmaNT_Rd = (Sigma_jt_Rd * 10).ToString
    End Function
    Function GetSigmaNC_Rd() As String
        GetSigmaNC_Rd = (Sigma_jc_Rd * 10).ToString
    End Function

    ''' <summary>
    ''' Capacity over demand for the unreinforced tensile stress: 0.15 over 0.1 gives 1.5. Zero
    ''' demand returns +Infinity, so this ratio can then never be the minimum.
    ''' </summary>
    Function SigmaNT_SafetyRatioUnReinf() As Single
        If Me.Sigma_jt = 0 Then
            SigmaNT_SafetyRatioUnReinf = Single.PositiveInfinity
        Else
            SigmaNT_SafetyRatioUnReinf = Me.Sigma_jt_Rd / Me.Sigma_jt
        End If
    End Function
    ''' <summary>
    ''' Adds ptf to the resistance: (0.1 + 0.05) / 0.12 = 1.25, against 0.83 without it.
    ''' </summary>
    Function SigmaNT_SafetyRatioFRP() As Single
        If Me.Sigma_jt = 0 Then
            SigmaNT_SafetyRatioFRP = Single.PositiveInfinity
        Else
            SigmaNT_SafetyRatioFRP = (Me.Sigma_jt_Rd + Me.ptf) / Me.Sigma_jt
        End If
    End Function

    ''' <summary>
    ''' Sigma_jc is forced to 0 when compression is not checked, which makes this +Infinity and
    ''' leaves the tensile ratio in charge.
    ''' </summary>
    Function SigmaNC_SafetyRatio() As Single
        If Me.Sigma_jc = 0 Then
            SigmaNC_SafetyRatio = Single.PositiveInfinity
        Else
            SigmaNC_SafetyRatio = Me.Sigma_jc_Rd / Me.Sigma_jc
        End If
    End Function

    ''' <summary>
    ''' Depends only on Vrd and Vsd, which only RunVerificaNodeReinf_old computes.
    ''' </summary>
    Function SigmaTArm_RatioX() As Single
        If Me.Vsd = 0 Then
            SigmaTArm_RatioX = Single.PositiveInfinity
        Else
            SigmaTArm_RatioX = Me.Vrd / Me.Vsd
        End If
    End Function

    ''' <summary>
    ''' Reinforced joints are judged by the FRP tensile ratio alone, unreinforced ones by the
    ''' smaller of the compressive and tensile ratios, e.g. Min(2.0, 1.3) = 1.3; the step searches
    ''' treat a value below 1 as a failed joint.
    ''' </summary>
    Public Function SafetyRatio(Optional ByVal IsReinfNode As Boolean = False) As Single

        If IsReinfNode Then
            SafetyRatio = SigmaNT_SafetyRatioFRP()
        Else
            SafetyRatio = Min(SigmaNC_SafetyRatio(), SigmaNT_SafetyRatioUnReinf())
        End If

    End Function


    ''' <summary>
    ''' Stores the shared settings, optionally empties the model's node checks, then for each listed
    ''' node runs every enabled analysis at one explicit step, at the last step (limitState "step"),
    ''' or at the demand and capacity steps of each matching limit state. _step is zero-based, while
    ''' RunVerificaNodo always receives a one-based step.
    ''' </summary>
    Public Shared Sub RunCheck2(ByVal ClearAllChecks As Boolean, ByVal model As Model, _
       ByVal analisiSelected As Generic.SortedList(Of String, Boolean), _
       ByVal limitState As String, _
       ByVal listaNodi As Generic.List(Of Node), _
       ByVal onlySelected As Boolean, _
       ByVal exDgv As ExDataGridView, _
       ByVal _progressive As Boolean, _
       ByVal _fcm As Single, _
       Optional ByVal _step As Integer = -1)


        ' Kept in shared fields because RunVerifica, RunVerificaNodeReinf and ComputeDataNode read
        ' them instead of receiving them as parameters; every check computed afterwards uses these
        ' values until the next call.
        FrameCheckNodo.progressive = _progressive
        FrameCheckNodo.fcm_user = _fcm

        ' Without clearing, new checks are appended after those already in the list, and earlier
        ' checks for the same node and direction remain.
        If ClearAllChecks Then model.Elements.FrameCheckNodes.Clear()

        For j = 0 To listaNodi.Count - 1

            Dim co = listaNodi(j)

            ' Confined nodes are never checked.
            If co.Confined Then Continue For


            '' Se il nodo deve essere verificato solo nelle direzioni selezionate
            '' nella tabella che contiene tutti i nodi (1 riga per nodo, 1 colonna per direzione)
            '' le elenco tutte in "DirectionChecked"
            Dim DirectionChecked = New Generic.List(Of Integer)
            If onlySelected Then
                ' Grid rows carry a pair in Tag: Tag(0) is the node and Tag(1) the direction
                ' index, and the Boolean in cell 0 marks that direction as selected.
                Dim righe =
                From r As DataGridViewRow In exDgv.Rows.Cast(Of Object)
                Where r.Tag(0) Is co
                Select r
                For Each r As DataGridViewRow In righe
                    If (CType(r.Cells(0).Value, Boolean) = True) Then DirectionChecked.Add(CType(r.Tag(1), Integer))
                Next
                'se nessuna selezionata continuo
                If DirectionChecked.Count = 0 Then Continue For

            End If

            For i = 0 To model.Elements.AUStatics.Count - 1

                Dim aus As AUStatic = model.Elements.AUStatics(i)
                ' An analysis runs only when its name is in analisiSelected with value True; names
                ' that are missing are skipped.
                If Not analisiSelected.ContainsKey(aus.Name) OrElse Not analisiSelected(aus.Name) Then Continue For

                If _step <> -1 Then 'verifichiamo solo uno step (anche se SLD/SLV)
                    ' The explicit step is zero-based: _step = 4 loads the forces at index 4 and
                    ' passes 5 as the check step.
                    Dim step0 = _step
                    ' In non-progressive mode the forces of the single step are loaded here for
                    ' every wall; in progressive mode RunVerifica reloads each step itself, so
                    ' nothing is loaded here.
                    If Not progressive Then
                        For Each w As Wall In model.Elements.Walls
                            _3DOutFile.GetFramesForcesAtStep(aus, w, step0)
                        Next
                    End If
                    FrameCheckNodo.RunVerificaNodo(model, co, aus, step0 + 1, limitState, onlySelected, DirectionChecked)
                ElseIf limitState = "step" Then 'verifichiamo solo l'ultimo step dell'analisi
                    ' The last step has index GetTotalSteps - 1 and is passed on as GetTotalSteps.
                    If Not progressive Then
                        For Each w As Wall In model.Elements.Walls
                            _3DOutFile.GetFramesForcesAtStep(aus, w, aus.GetTotalSteps - 1)
                        Next
                    End If
                    FrameCheckNodo.RunVerificaNodo(model, co, aus, aus.GetTotalSteps, limitState, onlySelected, DirectionChecked)
                Else 'verifichiamo tutti gli step (SLD/SLV)
                    ' A limit state runs when limitState is "all" or equals its limit-state name;
                    ' an analysis with no limit states produces no checks here.
                    If Not aus.LimitStates Is Nothing Then
                        For Each ls As AnalysisLimitStateStep In aus.LimitStates
                            Dim runCheck As Boolean = False
                            If limitState = "all" OrElse ls.LimitState.LSD.Name = limitState Then runCheck = True

                            If runCheck AndAlso Not ls Is Nothing Then
                                '' domanda
                                Dim type = ls.StepType
                                ' Demand and capacity steps are one-based here as well; a negative
                                ' value means that part is absent and is skipped.
                                If ls.nStepDemand >= 0 Then
                                    If Not progressive Then
                                        For Each w As Wall In model.Elements.Walls
                                            _3DOutFile.GetFramesForcesAtStep(aus, w, ls.nStepDemand - 1)
                                        Next
                                    End If
                                    ' StepType is changed before ls.ToString is called, so the
                                    ' label is produced with Demand in place; the original type
                                    ' saved in type is put back once both runs are done.
                                    ls.StepType = AnalysisLimitStateStep.AnalysisLimitStateStepType.Demand
                                    FrameCheckNodo.RunVerificaNodo(model, co, aus, ls.nStepDemand, ls.ToString, onlySelected, DirectionChecked)
                                End If
                                '' capacity
                                If ls.nStepCapacity >= 0 Then
                                    If Not progressive Then
                                        For Each w As Wall In model.Elements.Walls
                                            _3DOutFile.GetFramesForcesAtStep(aus, w, ls.nStepCapacity - 1)
                                        Next
                                    End If
                                    ' Same as for the demand step, with Capacity set while the
                                    ' label is produced.
                                    ls.StepType = AnalysisLimitStateStep.AnalysisLimitStateStepType.Capacity
                                    FrameCheckNodo.RunVerificaNodo(model, co, aus, ls.nStepCapacity, ls.ToString, onlySelected, DirectionChecked)
                                End If

                                ls.StepType = type
                            End If

                        Next
                    End If
                End If
            Next


        Next
    End Sub


    ''' <summary>
    ''' For each direction of the node, passes the width of the narrowest beam to the plain or
    ''' reinforced check; every direction evaluated appends one record and marks the model as
    ''' needing to be saved.
    ''' </summary>
    Private Shared Sub RunVerificaNodo(ByVal Model As Model, ByVal Nodo As Node, ByVal aus As AUStatic, ByVal _step As Integer, ByVal LimitState As String, ByVal onlyselected As Boolean, ByVal DirIndex As Generic.List(Of Integer))
        ' Bbeam is reset per direction, so each direction uses the narrowest beam among its own
        ' frames. With no beam it stays Single.MaxValue.
        Dim Bbeam As Single = Single.MaxValue

        'se richiesto, analizzo solo
        'le direzioni selezionate
        Dim listaDir As Generic.List(Of Integer) = DirIndex

        ' i indexes listaDir and the parallel per-direction lists; with onlyselected, DirIndex
        ' holds the chosen indices and the others are skipped.
        For i = 0 To Nodo.listaDir.Count - 1
            If onlyselected AndAlso Not listaDir.Contains(i) Then
                Continue For
            End If
            'larghezza minima delle travi
            Bbeam = Single.MaxValue
            For Each f As Frame In Nodo.listaFramesInDir(i)
                If Not f.Column Then
                    ' Columns are excluded, so a direction with only columns keeps
                    ' Single.MaxValue, which the width formula in ComputeDataNode turns into bw +
                    ' hw/2.
                    Bbeam = Min(Bbeam, f.GetSection.GetB)
                End If
            Next
            ' Directions with a reinforcement applied use the FRP ratio and the anchor design; the
            ' others use the plain check.
            If Nodo.AppliedReinforcementNode(i) Then
                RunVerificaNodeReinf(Model, Nodo, aus, _step, LimitState, Bbeam, i)
            Else
                RunVerifica(Model, Nodo, aus, _step, LimitState, Bbeam, i)
            End If
            Model.ModelModified_NeedToSave = True
        Next

    End Sub

    ''' <summary>
    ''' Evaluates the unreinforced joint over steps sincrono to _step, reusing the one object c and
    ''' keeping a copy whenever the ratio improves; the search ends at the first step whose ratio is
    ''' below 1. Example, progressive, _step 3, ratios 1.8, 1.4, 1.6: the copy of step 2 (ratio 1.4)
    ''' replaces c after the loop. If step 2 gave 0.9 instead, the loop stops there and c, holding
    ''' step 2, is kept.
    ''' </summary>
    Private Shared Sub RunVerifica(ByVal Model As Model, ByVal Nodo As Node, ByVal aus As AUStatic, ByVal _step As Integer, ByVal LimitState As String, ByVal Bbeam As Single, ByVal i As Integer)
        Dim c As New FrameCheckNodo(Model)
        Dim sincrono As Integer = 1
        Dim sr_min As Single = Single.PositiveInfinity

        c.StepMin = 0 'vedi sotto

        If Not FrameCheckNodo.progressive Then
            ' Non-progressive mode runs the loop once, for _step alone, with the forces RunCheck2
            ' has already loaded.
            sincrono = _step
        End If

        Dim ch_best As FrameCheckNodo = Nothing

        For step0 = sincrono To _step
            ' Reset for each step: hb must start at Single.MaxValue because ComputeDataNode
            ' applies Math.Min to it, and Aj at 0 because the largest column area wins.
            Dim bc As Single = Single.MaxValue
            Dim hc As Single = Single.MaxValue
            Dim hb As Single = Single.MaxValue
            Dim bj As Single
            Dim hjc As Single
            Dim Aj As Single = 0
            Dim fc As Single
            Dim fcm As Single = Single.MaxValue
            Dim N_Ed As Single
            Dim V_jed As Single


            'dati di input
            If FrameCheckNodo.progressive Then
                ' step0 is one-based, so the forces at index step0 - 1 are loaded for every wall
                ' before the node's frames are read.
                For Each w As Wall In Model.Elements.Walls
                    _3DOutFile.GetFramesForcesAtStep(aus, w, step0 - 1)
                Next
            End If

            ' Geometry, strengths, axial force and shear all come back through ByRef arguments.
            ComputeDataNode(Nodo, Nodo.listaFramesInDir(i), Nodo.listaDir(i), Bbeam, bc, hc, hb, bj, hjc, Aj, fc, fcm, N_Ed, V_jed)

            c.bc = bc
            c.hc = hc
            c.bb = Bbeam
            c.hb = hb
            c.bj = bj
            c.hjc = hjc
            ' Strengths are multiplied by 10 here and every stored stress is divided by 10 below;
            ' the two scalings belong together, and the display getters undo the second.
            fc = fc * 10
            fcm = fcm * 10
            c.N = N_Ed
            c.Vj = V_jed

            ' Principal stresses from the mean normal stress N/(2·Aj) and the shear stress Vj/Aj:
            ' σ = N/(2Aj) ∓ √((N/(2Aj))² + (Vj/Aj)²). With N/(2Aj) = 1 and Vj/Aj = 2 the root is
            ' 2.236, giving a tensile magnitude of 1.236 and a compressive value of 3.236 before
            ' the division by 10.
            Dim Nd2Vjj As Single = c.N / (2 * Aj) * 10
            Dim Nd2Vjj2 As Single = Nd2Vjj ^ 2
            Dim Vjj2Vjj As Single = (c.Vj / Aj * 10) ^ 2
            ' Example: fc = 25 after scaling gives 0.3·5 = 1.5, stored as 0.15.
            c.Sigma_jt_Rd = 0.3F * Math.Sqrt(fc) / 10
            c.Sigma_jt = Math.Abs(Nd2Vjj - Math.Sqrt(Nd2Vjj2 + Vjj2Vjj)) / 10

            ' Near-zero demand becomes exactly 0, so the tensile ratio becomes +Infinity instead
            ' of a huge finite number.
            If c.Sigma_jt < 0.000001 Then c.Sigma_jt = 0
            ' With compression off only the resistance is filled and Sigma_jc stays 0, so
            ' SafetyRatio reduces to the tensile ratio.
            If Model.CheckCompressionNodeCheck Then
                c.Sigma_jc_Rd = 0.5F * fc / 10
                c.Sigma_jc = (Nd2Vjj + Math.Sqrt(Nd2Vjj2 + Vjj2Vjj)) / 10
                If Math.Abs(c.Sigma_jc) < 0.000001 Then
                    c.Sigma_jc = 0
                End If
            Else
                c.Sigma_jc_Rd = 0.5F * fc / 10
                c.Sigma_jc = 0
            End If

            ' Strict comparison: a later step with an equal ratio does not replace the earlier
            ' copy, and a step with a +Infinity ratio never creates one.
            If sr_min > c.SafetyRatio(False) Then
                sr_min = c.SafetyRatio(False)
                c.StepMin = step0
                ' Costruisci il nuovo check
                ch_best = New FrameCheckNodo(c)

            End If

            ' nodo non verificato: interrompo
            If sr_min < 1 Then
                c.StepMin = step0
                Exit For
            End If

        Next

        ' When the last evaluated step still passes (ratio above 1), the copy of the worst step
        ' replaces c; when the loop stopped on a failure, c already holds that failing step.
        If ch_best IsNot Nothing AndAlso c.SafetyRatio(False) > 1 Then c = ch_best ' copy from best one until now
        'definizione dei checkNodo
        c.Analysis = aus
        ' These fields are set after the choice above, so they go onto whichever object is kept.
        c.CurrentStep = _step
        c.Direction = Nodo.listaDir(i)
        c.DirIndex = i
        ' A new list, so later changes to the node's list do not alter the stored check.
        c.Frames = New List(Of Frame)
        For Each item As Frame In Nodo.listaFramesInDir(i)
            c.Frames.Add(item)
        Next
        c.Nodo = Nodo
        c.LimitState = LimitState
        c.InternalNode = Nodo.InternalNode(i)
        ' True for exactly two columns in this direction, for example one above and one below the
        ' node.
        c.SupColumn = (Nodo.listaFramesInDir(i).Where(Function(x) x.Column).Select(Function(x) x).Count = 2)

        Model.Elements.FrameCheckNodes.Add(c)

        ' Runs after the record is added and fills its infill-interaction widths when the node has
        ' FRP data for this direction.
        RunVerificaTamponature(c)

    End Sub
    ''' <summary>
    ''' Reinforced variant of RunVerifica with the same step search, adding the FRP contribution ptf
    ''' to the ratio and designing the anchors with RunDesignFiocchi afterwards.
    ''' </summary>
    Private Shared Sub RunVerificaNodeReinf(ByVal Model As Model, ByVal Nodo As Node, ByVal aus As AUStatic, ByVal _step As Integer, ByVal LimitState As String, ByVal Bbeam As Single, ByVal i As Integer)
        ' Declared outside the step loop so that afterwards they still hold the last evaluated
        ' step's scaled strengths, which RunDesignFiocchi receives.
        Dim fcm As Single
        Dim fc As Single
        Dim c As New FrameCheckNodo(Model)
        Dim sincrono As Integer = 1
        Dim sr_min As Single = Single.PositiveInfinity

        c.StepMin = 0 'vedi sotto

        If Not FrameCheckNodo.progressive Then
            sincrono = _step
        End If

        Dim ch_best As FrameCheckNodo = Nothing

        For step0 = sincrono To _step
            Dim Aj As Single = 0
            fcm = Single.MaxValue
            fc = Single.MaxValue
            Dim Ned_centrale As New Vector3F
            Dim Vj_centrale As New Vector3F
            ' hb_pil must start at Single.MaxValue because ComputeDataNode applies Math.Min to it.
            Dim hb_pil As Single = Single.MaxValue
            Dim hc_pil As Single = Single.MaxValue
            Dim bc_pil As Single = Single.MaxValue
            Dim bj_pil As Single
            Dim hj_pil As Single
            Dim Ned As Single
            Dim Vj As Single


            'dati di input
            If FrameCheckNodo.progressive Then
                For Each w As Wall In Model.Elements.Walls
                    _3DOutFile.GetFramesForcesAtStep(aus, w, step0 - 1)
                Next
            End If

            ComputeDataNode(Nodo, Nodo.listaFramesInDir(i), Nodo.listaDir(i), Bbeam, bc_pil, hc_pil, hb_pil, bj_pil, hj_pil, Aj, fc, fcm, Ned, Vj)

            c.bc = bc_pil
            c.hc = hc_pil
            c.bb = Bbeam
            c.hb = hb_pil
            c.bj = bj_pil
            c.hjc = hj_pil
            fc = fc * 10
            fcm = fcm * 10
            c.N = Ned
            c.Vj = Vj

            Dim Nd2Vjj As Single = c.N / (2 * Aj) * 10
            Dim Nd2Vjj2 As Single = Nd2Vjj ^ 2
            Dim Vjj2Vjj As Single = (c.Vj / Aj * 10) ^ 2

            ' Only fiber reinforcement sets ptf; stirrup, none and CAM leave it at 0, so their
            ' ratio equals the unreinforced tensile ratio.
            Select Case Nodo.ReinforcementNodeLista(i).ReinforcementType
                Case ReinforcementNodeTemplate.ReinforcementTypeEnum.Stirrup
                Case ReinforcementNodeTemplate.ReinforcementTypeEnum.Fiber
                    ' The angle passed is the one whose tangent is beam height over column depth:
                    ' hb = hc = 0.5 gives π/4.
                    c.ptf = Nodo.ReinforcementNodeLista(i).Compute_ptf(fcm, hc_pil, bc_pil, Math.Atan(hb_pil / hc_pil))
                Case ReinforcementNodeTemplate.ReinforcementTypeEnum.None
                Case ReinforcementNodeTemplate.ReinforcementTypeEnum.CAM
            End Select

            c.Sigma_jt_Rd = 0.3F * Math.Sqrt(fc) / 10
            c.Sigma_jt = Math.Abs(Nd2Vjj - Math.Sqrt(Nd2Vjj2 + Vjj2Vjj)) / 10
            ' ptf gets the same division by 10 as the stresses, so Sigma_jt_Rd + ptf adds values
            ' on one scale.
            c.ptf /= 10
            If Model.CheckCompressionNodeCheck Then
                c.Sigma_jc_Rd = 0.5F * fc / 10
                c.Sigma_jc = (Nd2Vjj + Math.Sqrt(Nd2Vjj2 + Vjj2Vjj)) / 10
                If Math.Abs(c.Sigma_jc) < 0.000001 Then
                    c.Sigma_jc = 0
                End If
            Else
                c.Sigma_jc_Rd = 0.5F * fc / 10
                c.Sigma_jc = 0
            End If

            ' SafetyRatio(True) includes ptf, so the step search here uses the reinforced ratio.
            If sr_min > c.SafetyRatio(True) Then
                sr_min = c.SafetyRatio(True)
                c.StepMin = step0
                ' Costruisci il nuovo check
                ch_best = New FrameCheckNodo(c)

            End If

            ' nodo non verificato: interrompo
            If sr_min < 1 Then
                c.StepMin = step0
                Exit For
            End If

        Next

        ' Same choice as in RunVerifica, made with the reinforced ratio.
        If ch_best IsNot Nothing AndAlso c.SafetyRatio(True) > 1 Then c = ch_best ' copy from best one until now


        'definizione dei checkNodo
        c.Analysis = aus
        c.CurrentStep = _step
        c.Direction = Nodo.listaDir(i)
        c.DirIndex = i
        c.Frames = New List(Of Frame)
        For Each item As Frame In Nodo.listaFramesInDir(i)
            c.Frames.Add(item)
        Next
        c.Nodo = Nodo
        c.LimitState = LimitState
        c.InternalNode = Nodo.InternalNode(i)
        c.ReinforcementNode = Nodo.ReinforcementNodeLista(i)

        Dim listaColonne As Generic.List(Of Frame) = Nodo.listaFramesInDir(i)
        ' The column count splits the column-side anchors in RunDesignFiocchi.
        Dim nColumns As Integer = (listaColonne.Where(Function(x) x.Column).Select(Function(x) x).Count)

        ' fcm is passed for both the beam-side and column-side strengths.
        RunDesignFiocchi(c, fc, fcm, fcm, nColumns)


        c.SupColumn = (listaColonne) _
                    .Where(Function(x) x.Column) _
                    .Select(Function(x) x).Count = 2

        Model.Elements.FrameCheckNodes.Add(c)

        RunVerificaTamponature(c)

    End Sub

    ''' <summary>
    ''' Collects the joint data for one direction from the frames meeting at the node, reading each
    ''' frame's section at the end that touches it. Columns supply the geometry (the one with the
    ''' largest bj·hjc governs) and the axial force. Beams supply either end-moment couples
    ''' (Model.GlobalNodeCheckWay) or rebar and plastic-moment data for the capacity formulas. On
    ''' entry hb must be Single.MaxValue and Aj 0.
    ''' </summary>
    Private Overloads Shared Sub ComputeDataNode(ByVal Nodo As Node, ByVal listaFrames As Generic.List(Of Frame), ByVal ex As Vector3F, ByVal Bbeam As Single,
            ByRef bc As Single, ByRef hc As Single, ByRef hb As Single, ByRef bj As Single, ByRef hjc As Single,
            ByRef Aj As Single, ByRef fc As Single, ByRef fcm As Single,
            ByRef Ned As Single, ByRef Vj As Single)

        Dim M As New Vector3F, N As New Vector3F, V As New Vector3F, Sum As New Vector3F
        Dim As1_sup, As1_inf, As2_sup, As2_inf As Single
        Dim Acp_tot As Single = Single.MaxValue
        Dim lb2poss As Single = 0
        Dim Mb_poss As Single = 0
        Dim Mpl1, Mpl2 As Single
        Dim lc2poss As Single = 0
        Dim Lb1, Lb2, Hb1, Hb2, d1, d2 As Single
        Dim count_mc1 As Integer = 0
        Dim count_mc2 As Integer = 0
        fcm = Single.MaxValue

        For Each fr As Frame In listaFrames

            fr.CalculateDirection()

            Dim rs As ReferenceSystem = fr.MainReferenceSystem

            ' Abscissa 0 when the frame starts at this node, otherwise 1, so the section at the
            ' joint end is used.
            Dim s As Section = If(fr.ComputationalNode(0) Is Nodo, fr.GetSectionAtAbscissa(0), fr.GetSectionAtAbscissa(1.0F))

            ' The minimum fc over the frames is used unless fcm_user is positive, in which case
            ' fcm_user / 10 replaces it for every frame.
            fcm = If(fcm_user > 0, fcm_user / 10, Math.Min(fcm, CType(s.Material, ConcreteMaterial).fc))
            ' Recomputed for each frame with that frame's Gamma1, so the last frame in the list
            ' sets the factor.
            fc = fcm / CType(s.Material, ConcreteMaterial).Gamma1

            ' Acp_tot keeps the smallest fyk of the reinforcing steel among the frames and is used
            ' below as the steel strength in the capacity shears.
            Acp_tot = Math.Min(Acp_tot, CType(s.MaterialReinforcement, SteelMaterial).fyk)

            If fr.Column Then
                Dim bj_curr, hjc_curr, hc_curr, bc_curr As Single 'dimensioni colonna

                ' Chooses which section axis supplies the dimensions: axis 3 when the direction
                ' projects more on the frame's GlobalZ than on its GlobalY, otherwise axis 2.
                If Math.Abs(ex.ScalarProduct(rs.GlobalY)) < Math.Abs(ex.ScalarProduct(rs.GlobalZ)) Then
                    hjc_curr = CType(s.Shape.ShearDimension(s, SectionShape.ShearDimensionEnum.dd, 3), Single)
                    hc_curr = CType(s.Shape.ShearDimension(s, SectionShape.ShearDimensionEnum.hw, 3), Single)
                    bc_curr = CType(s.Shape.ShearDimension(s, SectionShape.ShearDimensionEnum.bw, 3), Single)
                    ' Effective joint width: the larger of column and beam widths, capped at the
                    ' smaller plus half the column depth. A 0.3 × 0.4 column with a 0.25 beam
                    ' gives Min(0.3, 0.25 + 0.2) = 0.3; with no beam Bbeam is Single.MaxValue and
                    ' the result is 0.3 + 0.2 = 0.5.
                    bj_curr = Min(Max(CType(s.Get_bw(3), Single), Bbeam), Min(s.Get_bw(3), Bbeam) + s.Get_hw(3) / 2)
                    ' In the capacity method the columns' positive plastic moments about the
                    ' chosen axis are summed into lb2poss.
                    If Not fr.model.GlobalNodeCheckWay Then lb2poss += s.GetPlasticMoment2Pos
                Else
                    hjc_curr = CType(s.Shape.ShearDimension(s, SectionShape.ShearDimensionEnum.dd, 2), Single)
                    hc_curr = CType(s.Shape.ShearDimension(s, SectionShape.ShearDimensionEnum.hw, 2), Single)
                    bc_curr = CType(s.Shape.ShearDimension(s, SectionShape.ShearDimensionEnum.bw, 2), Single)
                    bj_curr = Min(Max(CType(s.Get_bw(2), Single), Bbeam), Min(s.Get_bw(2), Bbeam) + s.Get_hw(2) / 2)
                    If Not fr.model.GlobalNodeCheckWay Then lb2poss += s.GetPlasticMoment3Pos
                End If

                ' Only the column with the largest joint area sets bj, hjc, hc, bc and Aj.
                If Aj < bj_curr * hjc_curr Then
                    bj = bj_curr
                    hjc = hjc_curr
                    Aj = bj * hjc
                    hc = hc_curr
                    bc = bc_curr
                End If



                ' Only a column whose other end is higher than the node, the column above, adds
                ' its end force; V keeps the last such force and later gives Ned.
                If fr.ComputationalNode(0) Is Nodo Then
                    If fr.ComputationalNode(1).z > Nodo.z Then
                        V = fr.FrameResponse.GetNodeForce(0)
                        V = rs.ConvertDispToGlobal(V)
                        Sum.Sum(V)
                    End If
                Else
                    If fr.ComputationalNode(0).z > Nodo.z Then
                        V = fr.FrameResponse.GetNodeForce(1)
                        V = rs.ConvertDispToGlobal(V)
                        Sum.Sum(V)
                    End If
                End If

                ' Column lengths are summed and counted so their mean can be taken after the loop.
                lc2poss += fr.GeometryFrame.GetLength

                count_mc2 += 1
            Else
                ' Moment method: the beam end moment M.z becomes a force along the beam's local x
                ' over the lever arm 0.9·d; M.z = 90 with d = 0.5 gives -200, which is turned into
                ' global axes and added to Sum.
                If fr.model.GlobalNodeCheckWay Then
                    If fr.ComputationalNode(0) Is Nodo Then
                        M = fr.FrameResponse.GetNodeMoment(0)
                    Else
                        M = fr.FrameResponse.GetNodeMoment(1)
                    End If
                    Dim H_heigth As Single = 0.9 * s.GetAltezzaUtile

                    N.x = -M.z / H_heigth
                    N.y = 0
                    N.z = 0
                    N = rs.ConvertDispToGlobal(N)
                    Sum.Sum(N)

                    ' hb keeps the smallest beam section height.
                    hb = Math.Min(hb, fr.GetSection.GetH)

                Else 'applicazione del metodo NTC2008
                    ' Capacity method: the first beam fills set 1 and each later beam overwrites
                    ' set 2, so with three beams only the first and last enter the formulas, while
                    ' Mb_poss sums the plastic moments of all of them.
                    If count_mc1 = 0 Then
                        As1_sup = s.RebarSets(1).RebarsArea
                        As1_inf = s.RebarSets(0).RebarsArea
                        Lb1 = fr.GeometryFrame.GetLength
                        Hb1 = fr.GetSection.GetH
                        d1 = s.GetAltezzaUtile
                        Mpl1 = s.GetPlasticMoment3Pos()
                    Else
                        As2_sup = s.RebarSets(1).RebarsArea
                        As2_inf = s.RebarSets(0).RebarsArea
                        Lb2 = fr.GeometryFrame.GetLength
                        Hb2 = fr.GetSection.GetH
                        d2 = s.GetAltezzaUtile
                        Mpl2 = s.GetPlasticMoment3Pos()
                    End If
                    count_mc1 += 1
                    Mb_poss += s.GetPlasticMoment3Pos()
                End If
            End If
        Next

        ' With the moment method the joint shear is the summed force projected on the direction.
        If Nodo.model.GlobalNodeCheckWay Then
            Vj = Sum.ScalarProduct(ex)
        Else
            ' Mean column length; count_mc2 is the number of columns in this direction.
            lc2poss /= count_mc2
            ' Column shear from the plastic moments of both beams, each scaled by 1 / (1 - hc /
            ' (2·Lb)) for its beam length.
            Dim Mpos As Single = Mpl1 / 2 / lc2poss / (1 - hc / (2 * Lb1)) +
                                 Mpl2 / 2 / lc2poss / (1 - hc / (2 * Lb2))
            ' One capacity shear per sway sense: 1.2 times a steel area pair (top of one beam with
            ' bottom of the other) times the steel strength, minus the column shear Mpos.
            Dim VkjA1 As Single = 1.2 * (As1_sup + As2_inf) * Acp_tot - Mpos
            Dim VkjA2 As Single = 1.2 * (As1_inf + As2_sup) * Acp_tot - Mpos
            ' Averages over the beams: with one beam set 2 is still 0, so dividing by count_mc1 =
            ' 1 leaves set 1 unchanged; with two beams it is the mean.
            hb = (Hb2 + Hb1) / count_mc1
            Dim d_med As Single = (d2 + d1) / count_mc1
            Dim Lb_med As Single = (Lb2 + Lb1) / count_mc1

            ' Third candidate, from the smaller of the column and beam plastic-moment sums spread
            ' over the total beam length.
            Dim Mpos2 As Single = Math.Min(lb2poss, Mb_poss) / (Lb1 + Lb2) / 6 * ((Lb1 + Lb2) / 6 - hc / 2)

            Dim VkjB As Single = Mpos2 / (0.9 * d_med) - Mpos2 / (Lb_med / 3 + hc / 2) * Lb_med / 3 / lc2poss

            ' The largest of the three capacity shears governs.
            Vj = Max(VkjA1, VkjA2, VkjB)

        End If


        ' V.z is taken from the last column above the node found in the loop.
        Ned = V.z

    End Sub

    ''' <summary>
    ''' Moment-method computation of the same outputs, reading fr.GetSection instead of the section
    ''' at the node end. A column's axis is chosen only when the direction is perpendicular, within
    ''' ProductParallelTolerance, to its GlobalY or GlobalZ; otherwise the dimensions held from the
    ''' previous column, declared outside the loop, are reused.
    ''' </summary>
    Private Overloads Shared Sub ComputeDataNode_old(ByVal Nodo As Node, ByVal listaFrames As Generic.List(Of Frame), ByVal ex As Vector3F, ByVal Bbeam As Single,
            ByRef bc As Single, ByRef hc As Single, ByRef hb As Single, ByRef bj As Single, ByRef hjc As Single,
            ByRef Aj As Single, ByRef fc As Single, ByRef fcm As Single,
            ByRef Ned As Single, ByRef Vj As Single)
        Const ProductParallelTolerance As Single = 0.0001
        Dim M As New Vector3F, N As New Vector3F, V As New Vector3F, Sum As New Vector3F
        fcm = Single.MaxValue
        Dim bj_curr, hjc_curr, hc_curr, bc_curr As Single

        For Each fr As Frame In listaFrames

            fr.CalculateDirection()
            Dim rs As ReferenceSystem = fr.MainReferenceSystem
            Dim s As Section = fr.GetSection

            fcm = If(fcm_user > 0, fcm_user / 10, Math.Min(fcm, CType(s.Material, ConcreteMaterial).fc))
            fc = fcm / CType(s.Material, ConcreteMaterial).Gamma1

            If fr.Column Then
                If Math.Abs(ex.ScalarProduct(rs.GlobalY)) < ProductParallelTolerance Then
                    hjc_curr = CType(s.Shape.ShearDimension(s, SectionShape.ShearDimensionEnum.dd, 3), Single)
                    hc_curr = CType(s.Shape.ShearDimension(s, SectionShape.ShearDimensionEnum.hw, 3), Single)
                    bc_curr = CType(s.Shape.ShearDimension(s, SectionShape.ShearDimensionEnum.bw, 3), Single)
                    bj_curr = Min(Max(CType(s.Get_bw(3), Single), Bbeam), Min(s.Get_bw(3), Bbeam) + s.Get_hw(3) / 2)
                ElseIf Math.Abs(ex.ScalarProduct(rs.GlobalZ)) < ProductParallelTolerance Then
                    hjc_curr = CType(s.Shape.ShearDimension(s, SectionShape.ShearDimensionEnum.dd, 2), Single)
                    hc_curr = CType(s.Shape.ShearDimension(s, SectionShape.ShearDimensionEnum.hw, 2), Single)
                    bc_curr = CType(s.Shape.ShearDimension(s, SectionShape.ShearDimensionEnum.bw, 2), Single)
                    bj_curr = Min(Max(CType(s.Get_bw(2), Single), Bbeam), Min(s.Get_bw(2), Bbeam) + s.Get_hw(3) / 2)
                End If

                If Aj < bj_curr * hjc_curr Then
                    bj = bj_curr
                    hjc = hjc_curr
                    Aj = bj * hjc
                    hc = hc_curr
                    bc = bc_curr
                End If

                If fr.ComputationalNode(0) Is Nodo Then
                    If fr.ComputationalNode(1).z > Nodo.z Then
                        V = fr.FrameResponse.GetNodeForce(0)
                        V = rs.ConvertDispToGlobal(V)
                        Sum.Sum(V)
                    End If
                Else
                    If fr.ComputationalNode(0).z > Nodo.z Then
                        V = fr.FrameResponse.GetNodeForce(1)
                        V = rs.ConvertDispToGlobal(V)
                        Sum.Sum(V)
                    End If
                End If
            Else
                If fr.ComputationalNode(0) Is Nodo Then
                    M = fr.FrameResponse.GetNodeMoment(0)
                Else
                    M = fr.FrameResponse.GetNodeMoment(1)
                End If
                Dim H_heigth As Single = 0.9 * s.GetAltezzaUtile

                N.x = -M.z / H_heigth
                N.y = 0
                N.z = 0
                N = rs.ConvertDispToGlobal(N)
                Sum.Sum(N)

                hb = Math.Min(hb, fr.GetSection.GetH)

            End If

        Next

        ' Ned comes from the last column above the node; Vj is the projection of the sum of column
        ' forces and beam couples.
        Ned = V.z
        Vj = Sum.ScalarProduct(ex)

    End Sub
    ''' <summary>
    ''' Percentage gain in tensile resistance from the FRP: ptf 0.03 on Sigma_jt_Rd 0.15 gives 20.
    ''' </summary>
    Function ComputeCapacityIncrease() As Single
        Return Me.ptf / Me.Sigma_jt_Rd * 100
    End Function
    ''' <summary>
    ''' Designs the anchors when the template has anchor settings; otherwise the counts stay as they
    ''' are. The anchor force Npo comes from the template's Af and Ef and a bond stress tau0 built
    ''' from fcd, and each side's count is Npo divided by that side's Nmin, rounded up.
    ''' </summary>
    Private Shared Sub RunDesignFiocchi(ByVal check As FrameCheckNodo, _
                                ByVal fcd As Single, ByVal fcm_b As Single, ByVal fcm_c As Single, ByVal n_pil As Integer)
        If check.ReinforcementNode IsNot Nothing AndAlso check.ReinforcementNode.FiocchiSettings IsNot Nothing Then
            Dim Af = check.ReinforcementNode.Af
            Dim Ef = check.ReinforcementNode.Ef

            Dim tau0 As Single = 34 * (fcd ^ (2 / 3) / Af / Ef / 1000) ^ 0.6
            Dim Npo As Single = Af * Ef * tau0 * 1000

            Dim Nmin_b As Single = Compute_Nmin(fcm_b, check.ReinforcementNode.FiocchiSettings)
            Dim Nmin_c As Single = Compute_Nmin(fcm_c, check.ReinforcementNode.FiocchiSettings)

            check.Num_anc_b = Npo / Nmin_b
            ' Assigning a Single to an Integer rounds to the nearest whole number, so one is added
            ' when the rounded value is below the exact quotient, which yields a ceiling: 3.4
            ' becomes 3 then 4, while 3.6 becomes 4 and stays.
            If check.Num_anc_b < (Npo / Nmin_b) Then check.Num_anc_b += 1

            ' The column-side total is shared among the n_pil columns: 6.6 with two columns gives
            ' 3.3, rounded up to 4.
            check.Num_anc_c = (Npo / Nmin_c) / n_pil
            If check.Num_anc_c < (Npo / Nmin_c) / n_pil Then check.Num_anc_c += 1
        End If
    End Sub
    ''' <summary>
    ''' Smallest resisting force of one anchor among a bond term m1, a term m2 whose coefficient
    ''' switches at fcm 20, and the Npo, Nsd and Vfr values of the settings; the three Compute calls
    ''' run before those values are read.
    ''' </summary>
    Public Shared Function Compute_Nmin(ByVal fcm As Single, ByVal fiocchi As Fiocchi)
        Dim m1 As Single = 9.68 * (fiocchi.L_ingh * 10) ^ (3 / 2) * Math.Sqrt(fcm)
        Dim m2 As Single
        If fcm < 20 Then
            m2 = 14.514158059584844 * fiocchi.phi_fiocco * fiocchi.L_ingh * 100
        Else
            m2 = 28.494245368059424 * fiocchi.phi_fiocco * fiocchi.L_ingh * 100
        End If
        fiocchi.Compute_Npo()
        fiocchi.Compute_Nsd()
        fiocchi.Compute_Vfr()
        Dim Me1 = Min(m1, m2, fiocchi.Npo * 1000, fiocchi.Nsd, fiocchi.Vfr)
        Return Me1
    End Function
    ''' <summary>
    ''' Computes infill-interaction widths for every check already in the model from the masonry of
    ''' the panels around each interacting node. For each panel hw and lw come from the beam sharing
    ''' an interface with it, and hc_red, Em and IpE from the columns. d_max is the smaller of a
    ''' sliding and a strut-crushing resistance, and w_FRP keeps the largest width needed over the
    ''' panels.
    ''' </summary>
    Private Shared Sub RunVerificaTamponature(ByVal m As Model, ByVal f_fd As Single, ByVal gamma As Single, ByVal tf As Single)
        Dim alfaRM As Single = 1

        Dim hw As Single = 0
        Dim lw As Single
        Dim tau0 As Single

        Dim fm_cm As Single
        Dim tp As Single
        Dim alfa As Single
        Dim Gmas2Emas As Single
        Dim Em As Single
        Dim IpE As Single
        Dim hc_red As Single
        Dim w_max_max As Single
        Dim d_max As Single

        For Each ch As FrameCheckNodo In m.Elements.FrameCheckNodes
            Dim index As Integer = ch.DirIndex
            If Not ch.Nodo.InteractingNode(index) Then Continue For

            ch.w_FRP = 0

            For Each p As Panel In ch.Nodo.listaPanelsInDir(index)
                Dim mas As MasonryMaterial = p.GetMasonryMaterial

                If mas Is Nothing Then Continue For

                tau0 = mas.tau0 * 10
                fm_cm = mas.fm * 10

                Gmas2Emas = 1000 * fm_cm

                For Each frmeta As Frame In ch.Nodo.listaFramesInDir(index)
                    If Not frmeta.Column Then
                        For Each ifr As InterfaceEdge In frmeta.Interfaces
                            ' The panel may sit on either side of the interface.
                            If (TypeOf ifr.Interf.Element(0) Is Panel AndAlso ifr.Interf.Element(0) Is p) OrElse
                               (TypeOf ifr.Interf.Element(1) Is Panel AndAlso ifr.Interf.Element(1) Is p) Then
                                hw = frmeta.GeometryFrame.GetLength * 10
                                lw = frmeta.GetSection.Get_hw(2) * 10
                            End If
                        Next
                        ' Beams stop here, so the column part below runs for columns only.
                        Continue For
                    End If

                    ' Column clear height is the column length minus the beam depth lw found
                    ' above, so the current panel's lw is used only when its beam comes before the
                    ' column in the list.
                    hc_red = frmeta.GeometryFrame.GetLength * 10 - lw
                    Em = frmeta.GetSection.Material.E * 10
                    IpE = CType(frmeta.GetSection.I2() * 10 ^ 4, Single)
                Next


                tp = p.GetThickness * 10

                ' Strut angle atan(hc_red / hw), 0 when no beam length was found.
                alfa = If(hw > 0, Math.Atan(hc_red / hw), 0)

                d_max = Math.Min(tau0 * hw * tp / 0.6 / alfaRM, (0.8 * fm_cm / alfaRM) * Math.Cos(alfa) ^ 2 * (Em / Gmas2Emas * IpE * hc_red * tp ^ 3) ^ (1 / 4))
                ' Required width: the larger of half d_max and d_max reduced by 0.4·N, divided by
                ' cos(gamma) and by the design strength.
                w_max_max = CSng(Math.Max(d_max / 2, d_max - 0.4 * ch.N)) / Math.Cos(gamma) / (f_fd * 10)
                ch.w_FRP = Math.Max(ch.w_FRP, (w_max_max / (tf * 10)))

            Next
            ' Available width hc·10·cos(π/2 − gamma), which equals hc·10·sin(gamma).
            ch.w_max = ch.hc * 10 * Math.Cos(Math.PI / 2 - gamma)

        Next

    End Sub
    ''' <summary>
    ''' Fills w_FRP and w_max for one check from the FRP data stored on the node for its direction;
    ''' nothing changes when the node does not interact in that direction or has no FRP data there.
    ''' </summary>
    Private Shared Sub RunVerificaTamponature(ByVal ch As FrameCheckNodo)
        If Not ch.Nodo.InteractingNode(ch.DirIndex) Then Exit Sub

        If ch.Nodo.AppliedFRPOnNodeInteracting(ch.DirIndex) Then
            Dim f_fd = ch.Nodo.listaInteractingFRPData(ch.DirIndex).f_fd
            Dim tf = ch.Nodo.listaInteractingFRPData(ch.DirIndex).tf
            ' gamma is held in degrees and converted to radians for Math.Cos.
            Dim gamma As Single = ch.Nodo.listaInteractingFRPData(ch.DirIndex).gamma * Math.PI / 180
            Dim H0 As Single() = ch.Nodo.listaInteractingFRPData(ch.DirIndex).H0
            Dim w_max_max As Single
            ch.w_FRP = 0
            For i As Integer = 0 To ch.Nodo.listaPanelsInDir(ch.DirIndex).Count - 1
                ' H0 holds one value per panel in this direction and must be at least as long as
                ' that list. Example: H0 = 100, N = 50, gamma = 0, f_fd = 2, tf = 0.1 gives
                ' Max(50, 80) = 80, then 80 / 20 = 4, then 4 / 1 = 4, stored as 0.4 after the
                ' final division.
                w_max_max = CSng(Math.Max(H0(i) / 2, H0(i) - 0.4 * ch.N)) / Math.Cos(gamma) / (f_fd * 10)
                ch.w_FRP = Math.Max(ch.w_FRP, (w_max_max / (tf * 10)))
            Next
            ' hc = 0.4 and gamma = 30° give 0.4·10·0.5 = 2, stored as 0.2; both widths are divided
            ' by 10, so their ratio is unchanged.
            ch.w_max = ch.hc * 10 * Math.Cos(Math.PI / 2 - gamma)
            ch.w_FRP /= 10
            ch.w_max /= 10
        End If
    End Sub
    ''' <summary>
    ''' "-" when the node does not interact with infills in this direction, a dictionary message
    ''' when no FRP is applied there, otherwise "OK" only when w_max exceeds w_FRP.
    ''' </summary>
    Function GetTampChecker() As String
        If Not Nodo.InteractingNode(DirIndex) Then Return "-"

        If Not Nodo.AppliedFRPOnNodeInteracting(DirIndex) Then Return Language.GetFromDictionary("OverridingReinforce", "OverridingReinforce_Msg002")
        Return If(TampCheckerSR() > 1, "OK", "NO")

    End Function
    ''' <summary>
    ''' Single division: w_FRP = 0 gives +Infinity, or NaN when w_max is also 0, and NaN &gt; 1 is
    ''' False, so GetTampChecker then reports "NO".
    ''' </summary>
    Function TampCheckerSR() As Single
        Return w_max / w_FRP
    End Function

    ''' <summary>
    ''' Builds and adds a check straight from the frames. Frames without results first get the
    ''' step's forces through their first afference wall. Columns give an area whose size along the
    ''' direction is capped by Bbeam, beams give moment couples, and the stresses use the same
    ''' principal-stress formulas as RunVerifica, with forces ×1000 and areas ×100.
    ''' </summary>
    Private Shared Sub RunVerifica_old(ByVal Model As Model, ByVal Nodo As Node, ByVal listaFrames As Generic.List(Of Frame), ByVal aus As AUStatic, ByVal _step As Integer, ByVal LimitState As String, ByVal ex As Vector3F, ByVal Bbeam As Single)
        Const ProductOrthTolerance As Single = 0.0001
        Dim Acp_tot As Single = 0
        Dim totalAcd As Single = 0
        Dim fcd As Single = Single.MaxValue
        Dim Forza As New Vector3F
        Dim Momento3 As New Vector3F
        Dim Mzed As New Vector3F
        Dim Sum As New Vector3F

        For Each fr As Frame In listaFrames
            fr.CalculateDirection()
            Dim rs As ReferenceSystem = fr.MainReferenceSystem


            If fr.FrameResponse Is Nothing AndAlso Not fr.GeometryFrame Is Nothing AndAlso fr.GeometryFrame.AfferenceWalls.Count > 0 Then
                _3DOutFile.GetFramesForcesAtStep(aus, fr.GeometryFrame.AfferenceWalls(0), _step - 1)
            End If

            fcd = Math.Min(fcd, CType(fr.GetSection.Material, ConcreteMaterial).fc)

            If fr.Column Then
                'largh altezza colonna
                Dim lc As Single = fr.GetSection.GetB
                Dim hcm As Single = fr.GetSection.GetH
                Dim Acp As Single = lc * hcm

                'definire axis
                If Math.Abs(ex.ScalarProduct(rs.DirY)) < ProductOrthTolerance Then
                    hcm = Min(Bbeam, hcm)
                ElseIf Math.Abs(ex.ScalarProduct(rs.DirZ)) < ProductOrthTolerance Then
                    lc = Min(Bbeam, lc)
                End If

                Acp_tot = Max(Acp_tot, lc * hcm)
                ' Ratio of the largest capped area so far to the current column's full area; it
                ' scales the normal-stress term.
                totalAcd = Acp_tot / Acp

                If fr.ComputationalNode(0) Is Nodo Then
                    If fr.ComputationalNode(1).z > Nodo.z Then
                        Forza = fr.FrameResponse.GetNodeForce(0)
                        Forza = rs.ConvertDispToGlobal(Forza)
                        Sum.Sum(Forza)

                    End If
                Else
                    If fr.ComputationalNode(0).z > Nodo.z Then
                        Forza = fr.FrameResponse.GetNodeForce(1)
                        Forza = rs.ConvertDispToGlobal(Forza)
                        Sum.Sum(Forza)
                    End If
                End If
            Else
                'travi
                If fr.ComputationalNode(0) Is Nodo Then
                    Momento3 = fr.FrameResponse.GetNodeMoment(0)
                Else
                    Momento3 = fr.FrameResponse.GetNodeMoment(1)
                End If
                Dim Mdz As Single = 0.9 * fr.GetSection.GetAltezzaUtile()

                Mzed.x = -Momento3.z / Mdz
                Mzed.y = 0
                Mzed.z = 0
                Mzed = rs.ConvertDispToGlobal(Mzed)
                Sum.Sum(Mzed)
            End If
        Next

        Dim check As New FrameCheckNodo(Model)
        Dim Ac As Single = Acp_tot * 100
        Dim fcd1 As Single = fcd * 10
        Dim Ned As Single = Forza.z * 1000
        Dim Vjed As Single = Sum.ScalarProduct(ex) * 1000
        Dim Nd2Vjj As Single = totalAcd * Ned / (2 * Ac)
        Dim Nd2Vjj2 As Single = Nd2Vjj ^ 2
        Dim Vjj2Vjj As Single = (Vjed / Ac) ^ 2
        check.Sigma_jt_Rd = 0.3F * Math.Sqrt(fcd1) / 10
        check.Sigma_jt = Math.Abs(Nd2Vjj - Math.Sqrt(Nd2Vjj2 + Vjj2Vjj)) / 10
        check.Sigma_jc_Rd = 0.5F * fcd1 / 10
        check.Sigma_jc = (Nd2Vjj + Math.Sqrt(Nd2Vjj2 + Vjj2Vjj)) / 10

        check.Analysis = aus
        check.CurrentStep = _step
        check.Direction = ex
        check.Frames = New List(Of Frame)
        For Each item As Frame In listaFrames
            check.Frames.Add(item)
        Next
        check.Nodo = Nodo
        check.LimitState = LimitState
        Model.Elements.FrameCheckNodes.Add(check)
    End Sub
    ''' <summary>
    ''' Shear check for a reinforced joint: the demand Vsd comes from the beams' rebar areas and
    ''' steel strength, reduced by the normalised axial force, and is compared with Vrd from the
    ''' template. Internal nodes read the column above and use top plus bottom rebar; other nodes
    ''' read the column below and use bottom rebar only.
    ''' </summary>
    Private Shared Sub RunVerificaNodeReinf_old(ByVal Model As Model, ByVal Nodo As Node, ByVal listaFramesInDir As Generic.List(Of Frame), ByVal aus As AUStatic, ByVal _step As Integer, ByVal LimitState As String, ByVal ex As Vector3F, ByVal ReinforcementNode As ReinforcementNodeTemplate, ByVal _InternalNode As Boolean)
        Dim Acp_tot As Single = 0
        Dim Acp_sup_tot As Single = Single.MaxValue

        Dim fywd As Single = Single.MaxValue, Acp_tot_inf As Single = Single.MaxValue
        Dim hb As Single = Single.MaxValue
        Dim fcd As Single = Single.MaxValue
        Dim Momento3 As New Vector3F

        Dim InternalNode As Boolean = _InternalNode

        For Each fr As Frame In listaFramesInDir
            fr.CalculateDirection()
            Dim rs As ReferenceSystem = fr.MainReferenceSystem

            If fr.FrameResponse Is Nothing AndAlso Not fr.GeometryFrame Is Nothing AndAlso fr.GeometryFrame.AfferenceWalls.Count > 0 Then
                _3DOutFile.GetFramesForcesAtStep(aus, fr.GeometryFrame.AfferenceWalls(0), _step)
            End If
            ' For new materials other than aluminium alloy fy is used as it is; otherwise fy is
            ' divided by Gamma. The minimum over the frames is kept.
            If CType(fr.GetSection.MaterialReinforcement, SteelMaterial).NewMaterial Then
                If CType(fr.GetSection.MaterialReinforcement, SteelMaterial).SteelType <> SteelMaterial.SteelTypeEnum.Allumino_Lega Then
                    fywd = Math.Min(fywd, CType(fr.GetSection.MaterialReinforcement, SteelMaterial).fy)
                Else
                    fywd = Math.Min(fywd, CType(fr.GetSection.MaterialReinforcement, SteelMaterial).fy / CType(fr.GetSection.MaterialReinforcement, SteelMaterial).Gamma)
                End If
            Else
                fywd = Math.Min(fywd, CType(fr.GetSection.MaterialReinforcement, SteelMaterial).fy / CType(fr.GetSection.MaterialReinforcement, SteelMaterial).Gamma)
            End If

            fcd = Math.Min(fcd, CType(fr.GetSection.Material, ConcreteMaterial).fc / CType(fr.GetSection.Material, ConcreteMaterial).Gamma1)

            If fr.Column Then
                'largh altezza colonna
                Dim lc As Single = fr.GetSection.GetB
                Dim hcm As Single = fr.GetSection.GetH
                Acp_tot = lc * hcm


                If InternalNode Then
                    If fr.ComputationalNode(0) Is Nodo Then
                        If fr.ComputationalNode(1).z > Nodo.z Then
                            Momento3 = fr.FrameResponse.GetNodeForce(0)
                            Momento3 = rs.ConvertDispToGlobal(Momento3)
                        End If
                    Else
                        If fr.ComputationalNode(0).z > Nodo.z Then
                            Momento3 = fr.FrameResponse.GetNodeForce(1)
                            Momento3 = rs.ConvertDispToGlobal(Momento3)
                        End If
                    End If
                Else
                    If fr.ComputationalNode(0) Is Nodo Then
                        If fr.ComputationalNode(1).z < Nodo.z Then
                            Momento3 = fr.FrameResponse.GetNodeForce(0)
                            Momento3 = rs.ConvertDispToGlobal(Momento3)
                        End If
                    Else
                        If fr.ComputationalNode(0).z < Nodo.z Then
                            Momento3 = fr.FrameResponse.GetNodeForce(1)
                            Momento3 = rs.ConvertDispToGlobal(Momento3)
                        End If
                    End If
                End If
            Else
                'travi
                Acp_sup_tot = Math.Min(Acp_sup_tot, fr.GetSection.RebarSets(1).GetArea)
                Acp_tot_inf = Math.Min(Acp_sup_tot, fr.GetSection.RebarSets(0).GetArea)
                hb = Math.Min(hb, fr.GetSection.GetH)
            End If
        Next

        Dim check As New FrameCheckNodo(Model)

        Acp_tot = Acp_tot * 100
        fcd = fcd * 10
        ' Normalised axial force ν = N / (A·fcd) after scaling, used as Vsd = 1.2·As·fywd·(1 −
        ' 0.8ν).
        Dim Nd2Vjj As Single = Momento3.z * 1000 / (Acp_tot * fcd)

        If InternalNode Then
            check.Vsd = 1.2 * (Acp_sup_tot + Acp_tot_inf) * fywd * (1 - 0.8 * Nd2Vjj)
        Else
            check.Vsd = 1.2 * Acp_tot_inf * fywd * (1 - 0.8 * Nd2Vjj)
        End If
        ' Stirrups get Vrd from ComputeVrd(0) and fiber from the smallest beam height; none and
        ' CAM leave Vrd at 0.
        Select Case ReinforcementNode.ReinforcementType
            Case ReinforcementNodeTemplate.ReinforcementTypeEnum.Stirrup
                check.Vrd = ReinforcementNode.ComputeVrd(0)
            Case ReinforcementNodeTemplate.ReinforcementTypeEnum.Fiber
                check.Vrd = ReinforcementNode.ComputeVrd(hb)
            Case ReinforcementNodeTemplate.ReinforcementTypeEnum.None
            Case ReinforcementNodeTemplate.ReinforcementTypeEnum.CAM
        End Select

        check.Analysis = aus
        check.CurrentStep = _step
        check.Direction = ex
        check.Frames = New List(Of Frame)
        For Each item As Frame In listaFramesInDir
            check.Frames.Add(item)
        Next
        check.Nodo = Nodo
        check.LimitState = LimitState

        check.ReinforcementNode = ReinforcementNode

        Model.Elements.FrameCheckNodes.Add(check)
    End Sub

    ''' <summary>
    ''' Shared event, so a handler attached once receives progress raised by every instance.
    ''' </summary>
    Public Shared Event Progress(ByVal sender As Object, ByVal e As FrameCheckNodo.ProgressEventArgs)
    Public Class ProgressEventArgs : Inherits System.EventArgs
        Public Sender As Object = New Object
        Public Value As Single = Nothing
    End Class
    ''' <summary>
    ''' Raises Progress with this instance as sender and val, converted to Single, as Value.
    ''' </summary>
    Friend Overridable Sub OnProgress(ByVal val As Integer, ByVal text As String)
        Dim args As New FrameCheckNodo.ProgressEventArgs
        args.Sender = Me
        args.Value = val
        RaiseEvent Progress(Me, args)
    End Sub

End Class
