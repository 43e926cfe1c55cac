' Builds a pushover capacity curve from a static analysis and checks seismic limit states against
' it. A constructor gathers base shear Vb, storey shears VStorey and one displacement series per
' model point in Displ, joining force-analysis steps and then displacement-analysis steps into one
' step sequence, optionally for a single wall; Compute then derives drift ratios from them.
' AssessmentProcess and DoAssesment run a fixed order: control-point displacement CPDispl, shape
' Phi with Gamma and effective mass, the reduced curve (ComputeReduced), its bilinear fit
' (ComputeBilinear), each limit state's capacity step (ComputeLimitDisplacement) and its spectral
' demand, giving the ratio R. Displ, RelDispl and ModelPoints share one point index, and Vb,
' Displ, RelDispl and CPDispl share one step index bounded by nData. Serialize and inSerialize
' store this state as tagged binary records, and the export methods write text files.
Imports Res3dm
Imports BaseLyr
Imports System.Math
Imports System.Drawing
Imports lang3dm
Imports System.IO
Imports ThemeManagementUI

''' <summary>
''' Classe per la rappresentazione di una curva di pushover.
''' </summary>
Public Class PushSet
    Inherits PushSetBase


    ''' <summary>
    ''' Tag bytes for the binary records: Serialize writes each tag before its value and inSerialize
    ''' dispatches on it. A tag's number and the type read after it must stay matched in both
    ''' methods, since inSerialize raises error 200 for any tag it does not know.
    ''' </summary>
    Const BFILE_NAME As Byte = 1
    Const BFILE_DIRECTION As Byte = 2
    Const BFILE_NDATA As Byte = 3
    Const BFILE_NTRACKS As Byte = 4
    Const BFILE_VB As Byte = 5
    Const BFILE_DISPL As Byte = 6
    Const BFILE_RELDISPL As Byte = 7
    Const BFILE_USERWEIGHT As Byte = 8
    Const BFILE_USERWEIGHTAUTO As Byte = 9
    Const BFILE_MODELPOINTS As Byte = 10
    Const BFILE_SINGLEWALL As Byte = 11
    Const BFILE_USERMASSANDGAMMA As Byte = 12
    Const BFILE_USERMASSVALUE As Byte = 13
    Const BFILE_CUSTOMIZEDULTIMATESTEP As Byte = 14
    Const BFILE_CUSTOMIZEDULTIMATELSINDEX As Byte = 15
    Const BFILE_USERGAMMAVALUE As Byte = 16
    Const BFILE_CONTROLPOINT As Byte = 17
    Const BFILE_PHITYPE As Byte = 18
    Const BFILE_MODE As Byte = 19
    Const BFILE_CUSTOMIZEDSPECTRUMINDEX As Byte = 20
    Const BFILE_CUSTOMIZEDSPECTRUMFILENAME As Byte = 21


#Region "Costruttori"

    ''' <summary>
    ''' Costruttore del set di spinte con esplicita definizione di nome, numero di punti di controllo e numero di acquisizioni.
    ''' </summary>
    ''' <param name="PushName"></param>
    ''' <param name="ncp"></param>
    ''' <param name="N"></param>
    ''' <param name="pp"></param>
    ''' <param name="single_wall"></param>
    ''' <remarks></remarks>
    Public Sub New(PushName As String, ncp As Integer, N As Integer, pp As ModelPostProcessor, Optional ByVal single_wall As Surface = Nothing)

        ' Modal shape is the default here; name, wall and model are set before Sett and before
        ' AddModelLimitStates, which reads the model's current regulation to create one limit
        ' state per definition.
        PhiType = Model.PhiTypeEnum.Modal
        Name = PushName
        SingleWall = single_wall
        PostProc = pp
        model = pp.model
        ' Sett recreates Vb, CPDispl and one Displ list per point, all sized from N, empties
        ' ModelPoints and sets nTracks to ncp.
        Sett(ncp, N)

        ' A fresh collection is needed before AddModelLimitStates appends to it; both
        ' vulnerability flags start False, so the script export skips its vulnerability plots
        ' until a computation sets them.
        LimitStates = New LimitStateCollection
        CalculatedDisplacementVulnerability = False
        CalculatedPGAVulnerability = False

        AddModelLimitStates()

        ' reg is read later by Displacement_ag, IterpoletionProcedure and ScaleSpectrumParameter
        ' to choose their regulation-specific branch.
        reg = model.GetCurrentRegulation

    End Sub

    ''' <summary>
    ''' Costruttore del set di spinte senza esplicita definizione di nome, numero di punti di controllo e numero di acquisizioni (utilizzato per definire curve 
    ''' con strategie di analisi modale)
    ''' </summary>
    ''' <param name="pp"></param>
    ''' <remarks></remarks>
    Public Sub New(pp As ModelPostProcessor, Optional ByVal temp As Boolean = False)

        ' This constructor calls no Sett, so Vb, Displ and ModelPoints stay Nothing until other
        ' code such as inSerialize fills them; AssessmentProcess returns early while Vb is
        ' Nothing.
        PostProc = pp
        model = pp.model
        LimitStates = New LimitStateCollection
        ' Only this constructor sets UserAutoWeight True; the others leave it False.
        UserAutoWeight = True

        ' temp is passed down to AddLimitState, where True keeps the capacity analysis names on
        ' each definition instead of clearing them.
        AddModelLimitStates(temp)

        reg = model.GetCurrentRegulation

    End Sub


    ''' <summary>
    ''' Costruttore del set di spinte con definizione da analisi di tipo sisma-statica.
    ''' </summary>
    ''' <param name="aus"></param>
    ''' <param name="pp"></param>
    ''' <remarks></remarks>
    Public Sub New(aus As AUStatic, pp As ModelPostProcessor, Optional ByVal single_wall As Surface = Nothing)

        ' For a single wall the wall's element name is appended after " - ", so a push named "X+"
        ' on a wall named "W3" becomes "X+ - W3".
        Name = aus.Name
        SingleWall = single_wall
        If Not single_wall Is Nothing Then Name &= " - " & single_wall.ElementName()

        PostProc = pp
        model = pp.model
        ' Direction is built as a new vector from the analysis direction; SetFirstMode, PushDir
        ' and the modal Gamma lookup all project onto it.
        Direction = New Vector3F(aus.DirectionVector)

        Me.AUStatic = aus


        'tipologia di calcolo della forma
        'di con modello FEM calcola i modi, si usa la forma modale 
        'all'ultimo step del link model, con non lineare statico si usa la forma tangente
        'altrimenti(analisi lineari) in tutti gli step si utilizza la forma elastica
        '
        If model.BlockLevel = Model.BlockLevels.None Then
            ' With no block level the model's default shape type is used; otherwise that default
            ' applies only once the modal analysis has been executed, and the modal type is used
            ' in every other case.
            PhiType = model.PhiTypeDefault

        Else
            If Not model.Elements.AUModal Is Nothing AndAlso model.Elements.AUModal.CurrentState = Analysis.anExec Then
                PhiType = model.PhiTypeDefault
            Else
                'default modale
                PhiType = Model.PhiTypeEnum.Modal
            End If
        End If

        'parcheggio la forma sull'edificio
        If Not model.Elements.AUModal Is Nothing Then
            ' When neither participating-mass array is loaded, the modal results are read through
            ' GetModP, so SetFirstMode can pick a mode from them.
            If model.Elements.AUModal.ParticipatingMassPercentX Is Nothing And model.Elements.AUModal.ParticipatingMassPercentY Is Nothing Then
                _3DOutFile.GetModP(model.Elements.AUModal)
            End If
        End If

        ' First mode as default
        SetFirstMode()

        If Not aus.AnalysisResponse Is Nothing Then Error 200

        'Valuto il numero di dati minimo
        'oppure il minore tra la legge di reazione di ogni pannello diviso nelle due direzioni
        'per il momento con sisma solo in direzione x: può essere che la forza frontale mi dia un numero di tracce (dipende dall'input e dagli stip)
        'decisamente piccolo mentre le altre grandezze hanno un numero alto

        nData = 0
        ' nData sums the step counts of the force and the displacement analyses: for a Y direction
        ' only the Vy count is used, for X only the Vx count, otherwise the smaller of the two.
        ' For example 40 force steps plus 60 displacement steps give nData = 100, the size used
        ' for every list below.
        If Not aus.ForceAnalysis Is Nothing AndAlso Not aus.ForceAnalysis.AnalysisResponse Is Nothing Then
            If aus.Direction = AUStatic.DirectionType.PositiveY Or aus.Direction = AUStatic.DirectionType.PositiveY Then 'per gestire criterio scat terremoto
                nData += aus.ForceAnalysis.AnalysisResponse.Vy.NumOfData
            ElseIf aus.Direction = AUStatic.DirectionType.PositiveX Or aus.Direction = AUStatic.DirectionType.PositiveX Then
                nData += aus.ForceAnalysis.AnalysisResponse.Vx.NumOfData
            Else
                nData += Math.Min(aus.ForceAnalysis.AnalysisResponse.Vx.NumOfData, aus.ForceAnalysis.AnalysisResponse.Vy.NumOfData)
            End If
        End If


        ' The displacement analysis contributes only when its response and its Vx series both
        ' exist.
        If Not aus.DisplacementAnalysis Is Nothing AndAlso Not aus.DisplacementAnalysis.AnalysisResponse Is Nothing AndAlso Not aus.DisplacementAnalysis.AnalysisResponse.Vx Is Nothing Then
            If aus.Direction = AUStatic.DirectionType.PositiveY Or aus.Direction = AUStatic.DirectionType.PositiveY Then 'per gestire criterio scat terremoto
                nData += aus.DisplacementAnalysis.AnalysisResponse.Vy.NumOfData
            ElseIf aus.Direction = AUStatic.DirectionType.PositiveX Or aus.Direction = AUStatic.DirectionType.PositiveX Then
                nData += aus.DisplacementAnalysis.AnalysisResponse.Vx.NumOfData
            Else
                nData += Math.Min(aus.DisplacementAnalysis.AnalysisResponse.Vx.NumOfData, aus.DisplacementAnalysis.AnalysisResponse.Vy.NumOfData)
            End If
        End If

        'Se ha definito qualche step
        If nData Then

            ' ncp counts all analysis model points or, for a single wall, only those whose GetWall
            ' is that wall; it sizes temp_displ, Displ and LevelForce.
            Dim ncp = aus.ModelPoints.Count

            If Not single_wall Is Nothing Then
                ' calcoli relativi ai singoli wall
                ncp = 0
                For Each mp As AnalysisModelJoint In aus.ModelPoints
                    If mp.GetWall Is single_wall Then ncp += 1
                Next
            End If


            Vb = New BaseLyr.NumericList(nData, False)


            If single_wall Is Nothing Then
                ' Base shear is projected on the push direction at each step as Vx·dx + Vy·dy,
                ' over the steps both components have; direction (0.6, 0.8) with Vx = 10 and Vy =
                ' 20 gives 22.
                For k = 0 To Math.Min(aus.ForceAnalysis.AnalysisResponse.Vx.NumOfData, aus.ForceAnalysis.AnalysisResponse.Vy.NumOfData) - 1
                    Vb.Add(aus.ForceAnalysis.AnalysisResponse.Vx.NumericList(k) * aus.DirectionVector.x + aus.ForceAnalysis.AnalysisResponse.Vy.NumericList(k) * aus.DirectionVector.y)
                Next

                ' Displacement-analysis steps are appended after the force-analysis steps, so step
                ' k of Vb matches step k of every Displ and VStorey series built the same way
                ' below.
                If Not aus.DisplacementAnalysis Is Nothing AndAlso Not aus.DisplacementAnalysis.AnalysisResponse Is Nothing AndAlso
                    Not aus.DisplacementAnalysis.AnalysisResponse.Vx Is Nothing AndAlso Not aus.DisplacementAnalysis.AnalysisResponse.Vy Is Nothing Then

                    'Il vero limite risulta dall'INTERSEZIONE dei dati, non dall'union.
                    For k = 0 To Math.Min(aus.DisplacementAnalysis.AnalysisResponse.Vx.NumOfData, aus.DisplacementAnalysis.AnalysisResponse.Vy.NumOfData) - 1
                        Vb.Add(aus.DisplacementAnalysis.AnalysisResponse.Vx.NumericList(k) * aus.DirectionVector.x + aus.DisplacementAnalysis.AnalysisResponse.Vy.NumericList(k) * aus.DirectionVector.y)
                    Next
                End If
            Else
                ' For a single wall the wall series VxWall and VyWall are taken at ModelIndex - 1,
                ' and the step count comes from VxWall alone.
                For k = 0 To aus.ForceAnalysis.AnalysisResponse.VxWall(single_wall.ModelIndex - 1).NumOfData - 1
                    Vb.Add(aus.ForceAnalysis.AnalysisResponse.VxWall(single_wall.ModelIndex - 1).NumericList(k) * aus.DirectionVector.x + aus.ForceAnalysis.AnalysisResponse.VyWall(single_wall.ModelIndex - 1).NumericList(k) * aus.DirectionVector.y)
                Next

                If Not aus.DisplacementAnalysis Is Nothing AndAlso Not aus.DisplacementAnalysis.AnalysisResponse Is Nothing AndAlso
                    Not aus.DisplacementAnalysis.AnalysisResponse.Vx Is Nothing AndAlso Not aus.DisplacementAnalysis.AnalysisResponse.Vy Is Nothing Then

                    'Il vero limite risulta dall'INTERSEZIONE dei dati, non dall'union.
                    For k = 0 To aus.DisplacementAnalysis.AnalysisResponse.VxWall(single_wall.ModelIndex - 1).NumOfData - 1
                        Vb.Add(aus.DisplacementAnalysis.AnalysisResponse.VxWall(single_wall.ModelIndex - 1).NumericList(k) * aus.DirectionVector.x + aus.DisplacementAnalysis.AnalysisResponse.VyWall(single_wall.ModelIndex - 1).NumericList(k) * aus.DirectionVector.y)
                    Next
                End If

            End If


            'Correzione base taglio secondo l'Ordinanza P.C.M. 3274/2003
            Dim vb0 As Single
            ' The first value is subtracted from every step so the curve starts at zero, e.g. 3,
            ' 5, 9 becomes 0, 2, 6.
            vb0 = Vb.Data(0)
            For i As Integer = 0 To Vb.NumOfData - 1
                Vb.Data(i) -= vb0
            Next


            'Inversione se negativo: dopo 5 dati
            Dim ndata_vb_positive As Integer = 5
            ' The sign is judged at step 5, or at the last step when fewer exist (4 steps check
            ' index 3); a negative value there flips the whole curve so the shear grows positive.
            If Vb.NumOfData - 1 < ndata_vb_positive Then ndata_vb_positive = Vb.NumOfData - 1

            If Vb.Data(ndata_vb_positive) < 0 Then Vb.Multiply(-1)


            Dim numlevel As Integer
            ' Only seismic levels are counted; their number sizes VStorey, and each
            ' VxStorey/VyStorey index is taken in this seismic-level order.
            For i As Integer = 0 To model.Levels.Count - 1
                If model.Levels.TDBFloorLevelCollection(i).Seismic Then numlevel += 1
            Next

            ' Without a seismic level the constructor stops here, leaving Vb filled but no model
            ' points, displacements or control point.
            If numlevel = 0 Then
                ShowMessage.CustomBoxMsgs("PushSet_err1", MsgBoxStyle.Exclamation, "3DMacro")
                Exit Sub
            End If

            ReDim VStorey(numlevel - 1)
            For numiter = 0 To numlevel - 1
                ' Each storey list joins force and displacement steps exactly as Vb does,
                ' projected on the push direction.
                VStorey(numiter) = New BaseLyr.NumericList(nData, False)

                For k = 0 To Math.Min(aus.ForceAnalysis.AnalysisResponse.VxStorey(numiter).NumOfData, aus.ForceAnalysis.AnalysisResponse.VyStorey(numiter).NumOfData) - 1
                    VStorey(numiter).Add(aus.ForceAnalysis.AnalysisResponse.VxStorey(numiter).NumericList(k) * aus.DirectionVector.x + aus.ForceAnalysis.AnalysisResponse.VyStorey(numiter).NumericList(k) * aus.DirectionVector.y)
                Next

                If Not aus.DisplacementAnalysis Is Nothing AndAlso Not aus.DisplacementAnalysis.AnalysisResponse Is Nothing AndAlso
                Not aus.DisplacementAnalysis.AnalysisResponse.VxStorey Is Nothing AndAlso Not aus.DisplacementAnalysis.AnalysisResponse.VyStorey Is Nothing Then
                    'Il vero limite risulta dall'INTERSEZIONE dei dati, non dall'union.
                    For k = 0 To Math.Min(aus.DisplacementAnalysis.AnalysisResponse.VxStorey(numiter).NumOfData, aus.DisplacementAnalysis.AnalysisResponse.VyStorey(numiter).NumOfData) - 1
                        VStorey(numiter).Add(aus.DisplacementAnalysis.AnalysisResponse.VxStorey(numiter).NumericList(k) * aus.DirectionVector.x + aus.DisplacementAnalysis.AnalysisResponse.VyStorey(numiter).NumericList(k) * aus.DirectionVector.y)
                    Next
                End If
            Next

            ' temp_mj and temp_displ hold the selected points and their series in analysis order,
            ' before the reordering that fills ModelPoints.
            Dim temp_mj As New ModelPointCollection
            Dim temp_displ(ncp - 1) As NumericList

            Dim count = 0
            For i As Integer = 0 To aus.ModelPoints.Count - 1
                ' A point is kept when it is virtual, has no BelongsTo owner, is its own owner, or
                ' is user-defined; for a single wall it must also lie on that wall.
                If aus.ModelPoints.FLNamedCollection(i).Virtual Or
                    aus.ModelPoints.FLNamedCollection(i).BelongsTo Is Nothing Or
                    aus.ModelPoints.FLNamedCollection(i) Is aus.ModelPoints.FLNamedCollection(i).BelongsTo Or
                    aus.ModelPoints.FLNamedCollection(i).IsUserDefined Then
                    If single_wall Is Nothing Or aus.ModelPoints.FLNamedCollection(i).GetWall Is single_wall Then
                        ' mp.Index records the point's slot in temp_mj, which equals count and so
                        ' its slot in temp_displ; the reordering below uses it to pair each point
                        ' with its series.
                        Dim mp As New ModelPoint(aus.ModelPoints.FLNamedCollection(i))
                        mp.Index = temp_mj.Count
                        temp_mj.Add(mp)
                        temp_displ(count) = New NumericList(nData, False)
                        ' The point's force-analysis displacements are copied into its series
                        ' first and the displacement-analysis ones appended after, matching the
                        ' step order of Vb.
                        aus.ForceAnalysis.AnalysisResponse.mjDisp(i).AddDataToAnotherDataList(temp_displ(count))
                        If Not aus.DisplacementAnalysis Is Nothing AndAlso Not aus.DisplacementAnalysis.AnalysisResponse Is Nothing AndAlso Not aus.DisplacementAnalysis.AnalysisResponse.mjDisp Is Nothing Then
                            aus.DisplacementAnalysis.AnalysisResponse.mjDisp(i).AddDataToAnotherDataList(temp_displ(count))
                        End If
                        count += 1
                    End If
                End If
            Next


            'Assegno i campi di spostamento e forza d piano per punto di controllo
            If temp_mj.Count Then

                ' ModelPoints is rebuilt by calling GetMinimumH on temp_mj after Reset, once per
                ' point, and Displ(i) is looked up through cp.Index, so Displ stays aligned with
                ' ModelPoints. lower_indices, SetControlPoint(q) and the drift code compare
                ' heights by index and rely on this order.
                ModelPoints = New ModelPointCollection
                ReDim Displ(ncp - 1)
                ReDim LevelForce(ncp - 1)
                temp_mj.Reset()
                For i = 0 To temp_mj.Count - 1
                    Dim cp = temp_mj.GetMinimumH()
                    ModelPoints.Add(cp)
                    Displ(i) = temp_displ(cp.Index)
                Next


                'Calcolo della massa effetiva con metodo semplificato
                If single_wall Is Nothing Then
                    Dim Wt As Single = AUStatic.Weight / 980.7F
                    Dim wtemp As Single = 0
                    For Each mp As ModelPoint In ModelPoints
                        wtemp += mp.Mass
                    Next
                    Dim MassEff As Single = wtemp / Wt
                End If

                ' The control point is the first model point whose joint is flagged Control, with
                ' weight 1 split as 0.5 and 0.5 on the same index; the GoTo skips the fallback to
                ' the last point.
                For i = 0 To ModelPoints.Count - 1
                    If ModelPoints.ModelPointCollection(i).MJ.Control Then
                        SetControlPoint(1, i)
                        GoTo eseguo
                    End If
                Next

                'se non li trova prende l'ultimo
                SetControlPoint(1, ModelPoints.Count - 1)
eseguo:
                ' Seismic levels are computed on demand, the control point is tied to the top
                ' seismic level, and PointIndex -1 marks that the index refers to a level rather
                ' than a point.
                If model.NSeismicLevels = 0 Then model.GetSeismicLevels()
                ControlPoint.LevelIndex = model.NSeismicLevels - 1 'si mette l'ultimo
                ControlPoint.PointIndex = -1 'qui metto -1 per indicare che l'indice è per piani e non punto
                ' nTracks must equal ModelPoints.Count, because Serialize and the assessment loops
                ' run over Displ and RelDispl up to nTracks - 1.
                nTracks = ModelPoints.Count
                ' CPDispl is recreated for nData steps and filled later by ControlPointDispl;
                ' Compute then derives the drift data from Displ.
                CPDispl = New NumericList("CP", 0, 0, nData, False)
                Compute()

                ' Limit states are recreated and both flags cleared, so the set ends with one
                ' fresh limit state per definition of the current regulation.
                LimitStates = New LimitStateCollection
                AddModelLimitStates()
                CalculatedDisplacementVulnerability = False
                CalculatedPGAVulnerability = False

                reg = model.GetCurrentRegulation
            End If

        End If
    End Sub

#End Region


#Region "Attributi Pubblici"

    ''' <summary>
    ''' Nome del set di spinte.
    ''' </summary>
    ''' <remarks></remarks>
    Public Name As String

    ''' <summary>
    ''' Riferimento al modello.
    ''' </summary>
    ''' <remarks></remarks>
    Public model As Model
    ''' <summary>
    ''' Supplies the model and the user information read by the assessment guards.
    ''' </summary>
    Private PostProc As ModelPostProcessor


    ''' <summary>
    ''' Parete singola (eventuale) a cui è riferita la curva.
    ''' </summary>
    ''' <remarks></remarks>
    Public SingleWall As Surface

    ''' <summary>
    ''' Direzione della spinta.
    ''' </summary>
    ''' <remarks></remarks>
    Public Direction As Vector3F


    ''' <summary>
    ''' Base taglio.
    ''' </summary>
    ''' <remarks></remarks>
    Public Vb As NumericList


    ''' <summary>
    ''' Reazione di piano per ogni storia.
    ''' Vstorey(0) rappresenta la reazione del primo piano (il piano automatico 1, attaccato ai piloni)
    ''' </summary>
    ''' <remarks></remarks>
    Public VStorey As BaseLyr.NumericList()

    ''' <summary>
    ''' Descrive il campo di spostamenti in ogni punto del modello.
    ''' </summary>
    ''' <remarks></remarks>
    Public Displ As BaseLyr.NumericList()

    ''' <summary>
    ''' Backing store of the overridden nData property; ComputeBilinear reads it directly.
    ''' </summary>
    Private nData_ As Integer
    ''' <summary>
    ''' Number of displacement tracks; the loops over Displ and RelDispl in Serialize and in the
    ''' assessment methods run to nTracks - 1.
    ''' </summary>
    Public nTracks As Integer 'numero di controlpoints

    'Valori per il calcolo dell'accelerazione effettiva e per il modo
    'fondamentale

    Public ForceGroup As ElementGroup
    Public ForceParameter As String

    Public LevelForce As NumericList()

    Public ModelPoints As ModelPointCollection
    ''' <summary>
    ''' Per point and step, the drift ratio against the points of the level below, filled by
    ''' Compute_RelDispl.
    ''' </summary>
    Public RelDispl As NumericList() 'spostamenti degli story relativi allo storie a seguire

    ''' <summary>
    ''' Per step, the largest drift ratio that Compute finds over all points.
    ''' </summary>
    Public MaxRelDispl() As Single
    ''' <summary>
    ''' Per step, the "upper,lower" joint descriptions of the pair giving MaxRelDispl; GetMaxDrift
    ''' splits them at the comma.
    ''' </summary>
    Public MJ_CoupleToMaxRelDispl() As String

    ''' <summary>
    ''' Last step whose Vb reaches 0.99999 of the peak magnitude, set by SetMaxCb; the
    ''' AllPiersShearStrength criterion reads the reduced shear at this step.
    ''' </summary>
    Public MaxCb As Integer


    Private ControlPoint_ As ControlPoint

    ''' <summary>
    ''' Control-point displacement per step, built by ControlPointDispl as a weighted combination of
    ''' two Displ series.
    ''' </summary>
    Public CPDispl As NumericList

    'Calcolo della massa effettiva: [2.50]
    Public SumMPhi
    ''' <summary>
    ''' Σ m·φ and Σ m·φ² over the model points, set by PhiCalculations.
    ''' </summary>
    Public sumMPhi2

    ''' <summary>
    ''' Participation factor; ComputeReduced divides both reduced series by it, so it must be
    ''' non-zero before that call.
    ''' </summary>
    Public Gamma As Single
    ''' <summary>
    ''' Effective mass from PhiCalculations or from the modal output; GetMassEffective returns it
    ''' unless UserMassAndGamma is set.
    ''' </summary>
    Public MassEffective As Single

    ''' <summary>
    ''' When True, GetMassEffective returns UserMassValue instead of MassEffective.
    ''' </summary>
    Public UserMassAndGamma As Boolean
    Public UserGammaValue As Single
    Public UserMassValue As Single

    Public LimitStates As LimitStateCollection

    ''' <summary>
    ''' Backing store of Reduced, the curve shifted to start at zero and divided by Gamma.
    ''' </summary>
    Private Reduced_ As ReducedSystem

    ''' <summary>
    ''' Bilinear fit of the reduced curve; the demand formulas read its T, Fy, uy and m, and the
    ''' capacity shear reads Vby, Vbc, uy and uc.
    ''' </summary>
    Public Bilinear As BilinearSystem


    ''' <summary>
    ''' The displacement flag is set True by doComputeDisplacementVulnerability; ExportMATLAB writes
    ''' each group of vulnerability plots only when its flag is True.
    ''' </summary>
    Public CalculatedDisplacementVulnerability As Boolean
    Public CalculatedPGAVulnerability As Boolean


    ''' <summary>
    ''' Riferimento all'analisi d'origine (statica) per ottenere eventualmente i risultati
    ''' </summary>
    ''' <remarks></remarks>
    Private AUStatic_ As AUStatic
    ''' <summary>
    ''' Analyses chosen by SetSingleAnalysis or SetAnalyses, which also look up the matching
    ''' AUStatic.
    ''' </summary>
    Public Analysis1 As Analysis
    Public Analysis2 As Analysis
    Public AnalysisDataMode As Integer

    ''' <summary>
    ''' -1 until a constructor or inSerialize assigns a shape type.
    ''' </summary>
    Public PhiType As Integer = -1 'Assegno un valore di default idoneo, che sarà modificato da procedura

    ''' <summary>
    ''' 1-based mode number used for Gamma and effective mass in the modal case; SetFirstMode
    ''' replaces it.
    ''' </summary>
    Public Mode As Integer = 1


    ''' <summary>
    ''' Added to the sum of point weights by GetWeight when model.Software is not
    ''' SoftwareEnum.A3Muri.
    ''' </summary>
    Public UserWeight As Single = 1
    Public UserAutoWeight As Boolean

    Public PushBitmapW, PushBitmapH As Single

    ''' <summary>
    ''' Cleared when ComputeBilinear fails.
    ''' </summary>
    Public ShowFormVulnerabilty As Boolean = True


    ''' <summary>
    ''' Regulation taken at construction; several demand methods branch on its Type.
    ''' </summary>
    Public reg As Regulation

#End Region


#Region "Sub e Function"

    ''' <summary>
    ''' Sizes the curve for ncp points and N steps; Add must then be called once per point so that
    ''' ModelPoints matches nTracks and Displ.
    ''' </summary>
    Public Sub Sett(ncp As Integer, N As Integer)
        ' nData is set first because every list below is created from it.
        nData = N
        ModelPoints = New ModelPointCollection
        ReDim Displ(ncp - 1)
        ReDim LevelForce(ncp - 1)
        Vb = New NumericList("Vb", 0, 0, nData, False)
        nTracks = ncp
        For i = 0 To ncp - 1
            ' Each displacement list is labelled with the dictionary text and its 1-based point
            ' number.
            Displ(i) = New NumericList(Language.GetFromDictionary("PushSet", "PushSet_Msg001"), i + 1, 0, nData, False)
        Next
        CPDispl = New NumericList("CP", 0, 0, nData, False)
    End Sub

    ''' <summary>
    ''' aggiunge un punto di controllo
    ''' </summary>
    ''' <param name="cp"></param>
    ''' <remarks></remarks>
    Public Sub Add(cp As ModelPoint)
        ' Appends only to ModelPoints; Displ and nTracks are not changed, so the caller keeps them
        ' in step.
        ModelPoints.Add(cp)
    End Sub

    ''' <summary>
    ''' dopo l'acquisizione dei dati e dopo che è stato fissato un punto di controllo 
    ''' si definisce la curva di capacità in termini di Vb-CPDispl
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Compute()

        ' SetMaxCb first updates the peak step from Vb; Compute_RelDispl then fills RelDispl, and
        ' the loop below finds per step the largest drift over all points.
        SetMaxCb()

        Dim v_diff As Single 'differenza h

        Try

            Compute_RelDispl()

            ' The per-step arrays are recreated when missing or of another length.
            If MaxRelDispl Is Nothing OrElse MaxRelDispl.Count <> nData Then ReDim MaxRelDispl(nData)
            If MJ_CoupleToMaxRelDispl Is Nothing OrElse MJ_CoupleToMaxRelDispl.Count <> nData Then ReDim MJ_CoupleToMaxRelDispl(nData)

            ' For step j each point k is compared with the points m1..m2 that lower_indices
            ' returns for the level below; drift is |Δdisplacement| / Δheight, so 3 cm at H = 600
            ' against 1 cm at H = 300 gives 2/300 ≈ 0.0067.
            For j = 0 To nData - 1
                Dim DispMaxDriftJoint As Single = 0
                ' "-" and the base-level text are the defaults for the upper and lower joint, kept
                ' when no comparison raises the maximum.
                Dim mpMaxDriftCouple As String = "-"

                ' in modo da avere niente quando non trova niente
                MJ_CoupleToMaxRelDispl(j) = "Livello Base " & model.BaseLevel.ToString & " m"

                For k = 0 To ModelPoints.Count - 1

                    Dim m1, m2 As Integer
                    lower_indices(k, m1, m2)

                    ' A point with nothing below is measured against the base level, using its own
                    ' displacement.
                    If m1 = -1 Then 'non trova nessuno sotto

                        'Il loop è stato modificato rispetto a quello per le storie perchè in altri casi il
                        'riferimento è lo stesso nodo (k=ristretto)
                        v_diff = ModelPoints.ModelPointCollection(k).H - model.BaseLevel


                        If Abs(Displ(k).Data(j) / v_diff) > DispMaxDriftJoint Then
                            DispMaxDriftJoint = Abs(Displ(k).Data(j) / v_diff)

                            If Not ModelPoints.ModelPointCollection(k).MJ Is Nothing Then
                                mpMaxDriftCouple = ModelPoints.ModelPointCollection(k).MJ.GetDescription(True)
                            End If

                        End If
                    Else

                        ' The height difference is taken once from m1 and used for every point of
                        ' the range.
                        v_diff = ModelPoints.ModelPointCollection(k).H - ModelPoints.ModelPointCollection(m1).H

                        For m As Integer = m1 To m2
                            ' Each lower point in the range is tried; the pair with the largest
                            ' ratio so far records both joint descriptions.
                            If Abs((Displ(k).Data(j) - Displ(m).Data(j)) / v_diff) > DispMaxDriftJoint Then
                                DispMaxDriftJoint = Abs((Displ(k).Data(j) - Displ(m).Data(j)) / v_diff)


                                If Not ModelPoints.ModelPointCollection(k).MJ Is Nothing Then
                                    mpMaxDriftCouple = ModelPoints.ModelPointCollection(k).MJ.GetDescription(True)
                                End If


                                If Not ModelPoints.ModelPointCollection(m).MJ Is Nothing Then
                                    MJ_CoupleToMaxRelDispl(j) = ModelPoints.ModelPointCollection(m).MJ.GetDescription(True)
                                End If
                            End If
                        Next
                    End If

                Next

                MaxRelDispl(j) = DispMaxDriftJoint

                ' Stored as "upper,lower" for GetMaxDrift to split.
                MJ_CoupleToMaxRelDispl(j) = mpMaxDriftCouple & "," & MJ_CoupleToMaxRelDispl(j)

            Next

            'Se hai 0 piani e più di uno un punto, e la più piccola distanza tra i nodi consecutivi è inferiore a 5 cm...
            If 0 And model.Levels.Count > 1 And ModelPoints.Count > 1 And v_diff < 5 Then
                ShowMessage.ShowMsg("Attenzione, rilevata altezza di piano inferiore a 5 cm.", MsgBoxStyle.Critical, "Debug")
            End If

        Catch ex As Exception
            ' On any exception the error is logged and a message shown; arrays filled so far are
            ' kept.
            Logger.Log(ex)
            ShowMessage.CustomBoxMsgs("PushSet_err2", MsgBoxStyle.Exclamation, "3DMacro")
        End Try

    End Sub

    ''' <summary>
    ''' Calcola gli spostamenti relativi di ogni punto rispetto ai punti del livello inferiore.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Compute_RelDispl()

        ' RelDispl is recreated with one list per model point when missing or of another count.
        If RelDispl Is Nothing OrElse RelDispl.Count <> ModelPoints.Count Then ReDim RelDispl(ModelPoints.Count - 1)

        RelDispl(0) = New NumericList(nData, False)

        Dim m1, m2 As Integer
        Dim v_diff As Single

        For j = 0 To nData - 1
            ' Point 0 is measured against the base level without Abs, e.g. 1.2 cm at H = 300 over
            ' base 0 gives 0.004.
            RelDispl(0).Add(Displ(0).Data(j) / (ModelPoints.ModelPointCollection(0).H - model.BaseLevel))
        Next

        For k = 1 To ModelPoints.Count - 1
            RelDispl(k) = New NumericList(nData, False)
            lower_indices(k, m1, m2)

            ' Other points with nothing below use their own displacement over point 0's height
            ' above base, as an absolute value.
            If m1 = -1 Then
                v_diff = ModelPoints.ModelPointCollection(0).H - model.BaseLevel
                For j = 0 To nData - 1
                    RelDispl(k).Add(Abs(Displ(k).Data(j) / v_diff))
                Next
            Else
                ' Otherwise the drift is taken against m1 only, the first point of the lower
                ' range.
                v_diff = ModelPoints.ModelPointCollection(k).H - ModelPoints.ModelPointCollection(m1).H
                For j = 0 To nData - 1
                    RelDispl(k).Add(Abs((Displ(k).Data(j) - Displ(m1).Data(j)) / v_diff))
                Next
            End If
        Next

    End Sub


    ''' <summary>
    ''' Reminder: this function does not remove from CPDisp and Vb the data corresponding to the deleted steps
    ''' </summary>
    ''' <param name="rd"></param>
    ''' <param name="crit"></param>
    ''' <remarks></remarks>
    Public Sub TrimOrExtendTo(rd As Single, crit As Integer)

        'funzione che riporta a 0 tutti i valori superiori ad un
        'fattore dato (es 95% di Vb o di rd...)

        Select Case crit

            ' Criterion 0 limits the curve by drift ratio rd; here a point's drift is its
            ' displacement minus that of the previous point, divided by the point's full height H.
            Case 0
                Dim ncp As Integer = ModelPoints.Count

                Dim Cb_sup(ncp - 1) As Single
                Dim dmax(ncp - 1) As Single
                Dim Vbmax_sup As Single
                Dim Drmax_sup(ncp - 1) As Single
                Dim sup(ncp - 1) As Single


                Dim i As Single
                Dim dh, sp As Single
                Dim first As Boolean = True
                Dim bypass_r As Boolean = False


                'INIZIO nuovo codice per trovare primo indice con rd maggiore di soglia
                Dim rd_max As Single

                ' The last step is tested first: if any point exceeds rd there, the curve is cut
                ' at the first step where some point reaches rd.
                For i = 0 To ncp - 1
                    If i = 0 Then
                        rd_max = Displ(0).Data(nData - 1) / ModelPoints.ModelPointCollection(0).H
                    Else
                        rd_max = (Displ(i).Data(nData - 1) - Displ(i - 1).Data(nData - 1)) / ModelPoints.ModelPointCollection(i).H
                    End If
                    If rd_max > rd Then
                        bypass_r = True
                        Exit For
                    End If
                Next

                If bypass_r Then


                    Dim modmax_rd As Integer = 0
                    ' Steps are scanned in order and points within each step, so the earliest step
                    ' wins.
                    For j = 0 To nData - 1
                        For i = 0 To ncp - 1
                            If i = 0 Then
                                rd_max = Displ(0).Data(j) / ModelPoints.ModelPointCollection(0).H
                            Else
                                rd_max = (Displ(i).Data(j) - Displ(i - 1).Data(j)) / ModelPoints.ModelPointCollection(i).H
                            End If
                            If rd_max >= rd Then
                                modmax_rd = j
                                GoTo trovato
                            End If
                        Next
                    Next
trovato:

                    ' Vb and every Displ are trimmed at that step; nData follows Vb after the
                    ' Select.
                    Vb.Trim(modmax_rd)

                    For i = 0 To ncp - 1
                        Displ(i).Trim(modmax_rd)
                    Next

                Else

                    'FINE nuovo codice per trovare primo indice con rd maggiore di soglia


                    'estraggo punto max
                    'vediamo quale punto mi porta Vb max
                    dmax(0) = rd * ModelPoints.ModelPointCollection(0).H
                    ' When no point exceeds rd at the end, the last step is moved instead: each
                    ' point's last-segment slope sup(h) = ΔVb/ΔDispl gives the shear at which its
                    ' drift would equal rd.
                    Vbmax_sup = Vb.Data(nData - 1)
                    Drmax_sup(0) = Displ(0).Data(nData - 1)
                    ' For point 0, last shears 100 and 95 with displacements 2.0 and 1.5 give
                    ' slope 10; with rd·H = 1.2 the candidate shear is 100 + 10·(1.2 − 2.0) = 92.
                    sup(0) = (Vb.Data(nData - 1) - Vb.Data(nData - 2)) / (Displ(0).Data(nData - 1) - Displ(0).Data(nData - 2)) 'tg della retta per trovare Vb


                    'calcolo del minimo
                    Cb_sup(0) = Vbmax_sup + sup(0) * (dmax(0) - Drmax_sup(0))
                    Dim vbx As Integer = 0
                    For h = 1 To ncp - 1
                        dmax(h) = rd * ModelPoints.ModelPointCollection(0).H
                        Drmax_sup(h) = Displ(h).Data(nData - 1)
                        sup(h) = (Vb.Data(nData - 1) - Vb.Data(nData - 2)) / (Displ(h).Data(nData - 1) - Displ(h).Data(nData - 2))

                        dh = ModelPoints.ModelPointCollection(h).H - ModelPoints.ModelPointCollection(h - 1).H 'definisco la variazione di quota tra i due punti rispetto al terreno

                        sp = Abs(Displ(h).Data(nData - 1) - Displ(h - 1).Data(nData - 1))

                        ' Higher points combine the two adjacent slopes, sup(h)·sup(h−1)/|sup(h−1)
                        ' − sup(h)|, times the remaining storey drift rd·dh − sp.
                        Cb_sup(h) = Vbmax_sup + sup(h) * sup(h - 1) / Abs(sup(h - 1) - sup(h)) * (rd * dh - sp)
                        'in modo da capire quale fra le infinite rette quella più limitante
                        'Compare quella che è minore
                        If h < ncp - 1 Or (Not first And Cb_sup(h) < Cb_sup(vbx)) Then
                            vbx = h
                        End If
                    Next

                    'operazione se trova un minimo
                    Vb.Data(nData - 1) = Cb_sup(vbx)
                    Vb.UpdateMinMax()
                    For h = 0 To ncp - 1
                        ' The last step of each point slides along its own slope to the chosen
                        ' shear, e.g. 2.0 + (92 − 100)/10 = 1.2.
                        Displ(h).Data(nData - 1) = Drmax_sup(h) + (Cb_sup(vbx) - Vbmax_sup) / sup(h)
                        Displ(h).UpdateMinMax()
                    Next
                End If

            ' Criterion 1 cuts after the peak: at the first step after the maximum shear where Vb
            ' falls below rd times that maximum, e.g. peak 200 at step 10 with rd = 0.8 cuts at
            ' the first later step under 160.
            Case 1

                'spostamento taglio massimo
                Dim moddist, modmax, i As Integer
                For i = 0 To nData - 1
                    If Vb.Data(i) = Vb.Max Then Exit For
                Next
                moddist = i

                'vado avanti anche distrugge i dati successivi al punto
                'di massimo in cui si raggiunge il rapporto percentuale
                For i = moddist To nData - 1
                    If Vb.Data(i) < Vb.Max * rd Then
                        modmax = i
                        GoTo azzer
                    End If
                Next
                ' Without such a step the routine returns unchanged, skipping the nData update and
                ' Compute.
                Exit Sub
azzer:
                Dim ncp As Integer = ModelPoints.Count
                Vb.Trim(modmax)
                For j = 0 To ncp - 1
                    Displ(j).Trim(modmax)
                Next

        End Select

        ' nData follows the trimmed Vb, CPDispl is cut to the same length and Compute rebuilds the
        ' drift data for the shorter curve.
        nData = Vb.NumOfData

        CPDispl.Trim(nData)

        Compute()
    End Sub

    Public Sub ComputeReduced(ByRef _reduced As ReducedSystem)

        ' The reduced curve starts at zero and is divided by Gamma: CPDispl 0.1, 1.1, 2.1 with
        ' Gamma 1.25 becomes 0, 0.8, 1.6, and Vb is treated the same way; CPDispl must already
        ' hold the control-point series.
        _reduced = New ReducedSystem(nData)

        ' considerare il contributo iniziale
        Dim du As Single = CPDispl.Data(0)
        Dim vb0 As Single = Vb.Data(0)


        CPDispl.CopyDataToAnotherDataList(_reduced.Displ, 1)
        _reduced.Displ.Subtract(du)
        _reduced.Displ.Multiply(1 / Gamma)

        Vb.CopyDataToAnotherDataList(_reduced.Vb)
        _reduced.Vb.Subtract(vb0)
        _reduced.Vb.Multiply(1 / Gamma)

        ' Both reduced series are valid only as far as Vb, so later reads through GetLastValid
        ' stop at the same step.
        _reduced.Vb.SetValidUntil(Vb)
        _reduced.Displ.SetValidUntil(Vb)

    End Sub

    Public Sub ComputeBilinear(_reduced As ReducedSystem, ByRef _bilinear As BilinearSystem)

        Dim Cbmax As Single
        Dim d03, cd03 As Single
        Dim d_min As Single

        Try
            'Calcolo della energia elastica assorbita
            '
            '    Parametri della bilineare equivalente:
            '    L'idea è di tenere due fattori di rigidezza
            '       m= rapporto tra rigidezza inziale e finale 
            '
            Dim Ahc As Single
            Dim iy As Integer

            ' iy is the number of valid Vb steps; Ahc is the trapezoid area under the reduced
            ' curve over them, e.g. displacements 0, 1, 2 with shears 0, 10, 12 give 5 + 11 = 16.
            iy = Vb.GetLastValid + 1
            For i As Integer = 1 To iy - 1
                Dim DD As Single = _reduced.Displ.Data(i) - _reduced.Displ.Data(i - 1)
                Dim VV1 As Single = _reduced.Vb.Data(i - 1)
                Dim VV2 As Single = _reduced.Vb.Data(i)
                Ahc += 0.5 * DD * (VV1 + VV2)
            Next

            Dim rdef As Single
            ' The regulation's strategy picks how the bilinear points are derived; an unknown
            ' strategy shows a message and leaves the values at zero.
            Select Case model.Regulations.RegulationCollection(model.CurrentRegulation).GetBilinearStrategy
                Case Regulation.BilinearStrategy.Ord3274
                    ' Ord3274: d03 is the last valid displacement and cd03 is chosen so the
                    ' elastic-plastic area equals Ahc; with Ahc = 16, d03 = 2 and peak 12, cd03 =
                    ' 4 − 32/12 ≈ 1.33, and 12·1.33/2 + 12·0.67 = 16.
                    d03 = _reduced.Displ.Data(iy - 1)

                    Cbmax = _reduced.Vb.ComputeValidMax
                    cd03 = 2 * d03 - 2 * Ahc / Cbmax
                    d_min = Cbmax

                Case Regulation.BilinearStrategy.NTC2008

                    ' rdef is the secant stiffness to 60% of the peak reduced shear; Interp
                    ' returns the displacement where the reduced shear reaches that value.
                    Dim Max60Cb As Single = 0.6 * _reduced.Vb.ComputeValidMax
                    Dim DispMax60Cb As Single = _reduced.Vb.Interp(_reduced.Displ, Max60Cb)
                    rdef = Max60Cb / DispMax60Cb

                    ' NTC2008 takes d03 one step past the last valid one, or the last stored step
                    ' when iy reaches nData_.
                    If iy >= nData_ Then
                        d03 = _reduced.Displ.Data(nData_ - 1)
                    Else
                        d03 = _reduced.Displ.Data(iy)
                    End If

                    ' Cbmax solves F² − 2·rdef·d03·F + 2·rdef·Ahc = 0, equal area under the
                    ' bilinear; rdef = 20, d03 = 2 and Ahc = 16 give 40 − √960 ≈ 9.02 and cd03 ≈
                    ' 0.45. A negative discriminant is clamped to 0, giving F = rdef·d03.
                    Dim sd1 As Single = (rdef ^ 2 * d03 ^ 2 - 2 * rdef * Ahc)
                    If sd1 < 0 Then sd1 = 0
                    Cbmax = rdef * d03 - Math.Sqrt(sd1)
                    d_min = Cbmax
                    cd03 = d_min / rdef

                Case Regulation.BilinearStrategy.NTC2018

                    Dim Max60Cb As Single
                    ' NTC2018 uses 60% of the peak for existing buildings and 70% otherwise, and
                    ' takes d03 at the last valid step.
                    If model.ExistingBuilding Then
                        Max60Cb = 0.6 * _reduced.Vb.ComputeValidMax
                    Else
                        Max60Cb = 0.7 * _reduced.Vb.ComputeValidMax
                    End If

                    Dim DispMax60Cb As Single = _reduced.Vb.Interp(_reduced.Displ, Max60Cb)
                    rdef = Max60Cb / DispMax60Cb

                    If iy >= nData_ Then
                        d03 = _reduced.Displ.Data(nData_ - 1)
                    Else
                        d03 = _reduced.Displ.Data(iy - 1)
                    End If

                    Dim sd1 As Single = (rdef ^ 2 * d03 ^ 2 - 2 * rdef * Ahc)
                    If sd1 < 0 Then sd1 = 0
                    Cbmax = rdef * d03 - Math.Sqrt(sd1)
                    d_min = Cbmax
                    cd03 = d_min / rdef


                Case Regulation.BilinearStrategy.EUC

                    ' EUC: the peak reduced shear is Cbmax, and cd03 = 2·(C03 − AhcMax/Cbd1) uses
                    ' the area only up to the peak step.
                    Dim Cbd1 As Single = _reduced.Vb.ComputeValidMax
                    Dim C03 As Single = _reduced.Displ.Data(_reduced.Vb.DataMaxIndex)

                    Dim AhcMax As Single
                    For i As Integer = 1 To _reduced.Vb.DataMaxIndex
                        Dim DD As Single = _reduced.Displ.Data(i) - _reduced.Displ.Data(i - 1)
                        Dim VV1 As Single = _reduced.Vb.Data(i - 1)
                        Dim VV2 As Single = _reduced.Vb.Data(i)
                        AhcMax += 0.5 * DD * (VV1 + VV2)
                    Next

                    cd03 = 2 * (C03 - AhcMax / Cbd1)
                    If iy >= nData_ Then
                        d03 = _reduced.Displ.Data(nData_ - 1)
                    Else
                        d03 = _reduced.Displ.Data(iy)
                    End If

                    d_min = Cbd1
                    Cbmax = Cbd1

                Case Else
                    ShowMessage.CustomBoxMsgs("PushSet_normnovulnerability", MsgBoxStyle.Exclamation, "3DMacro")

            End Select


            ' An existing object is reused and re-set; callers set Bilinear to Nothing first when
            ' a new one is wanted.
            If _bilinear Is Nothing Then
                _bilinear = New BilinearSystem(980.7, model.CurrentUnits)
            End If

            ' Sett receives d03, Cbmax, cd03, d_min, the mass from GetMassEffective and the
            ' weight, in that order.
            _bilinear.Sett(d03, Cbmax, cd03, d_min, GetMassEffective(), GetWeight(), model.CurrentUnits)


        Catch ex As Exception
            ' On any exception the error is logged, the vulnerability form is disabled and a new
            ' bilinear with fixed values 2, 1, 1, 1 is set, so later reads of Bilinear find an
            ' object.
            Logger.Log(ex)
            ShowMessage.CustomBoxMsgs("PushSet_bilinearerr", MsgBoxStyle.Exclamation, "3DMacro")
            ShowFormVulnerabilty = False

            _bilinear = New BilinearSystem(980.7, model.CurrentUnits)
            _bilinear.Sett(2, 1, 1, 1, MassEffective, GetWeight(), model.CurrentUnits)

        End Try
    End Sub

    Public Sub ExportPushover(FileName As String)

        ' Writes a header " Cb, Disp1, Disp2 ..." and then one row per step: Vb divided by
        ' GetWeight followed by each point's displacement, comma separated. File number 1 is used,
        ' so no other file may hold that number meanwhile.
        FileOpen(1, FileName, OpenMode.Output)

        Dim j, i As Integer
        Dim ncp As Integer = ModelPoints.Count

        Dim Serparatore, spt As String
        Serparatore = ", "
        Print(1, " Cb" + Serparatore)
        For j = 0 To ncp - 1
            If j < ncp - 1 Then
                spt = Serparatore
            Else
                spt = ""
            End If
            Print(1, "Disp" + CStr(j + 1) + spt)
        Next
        PrintLine(1, " ")
        For i = 0 To nData - 1
            Print(1, Str(Vb.Data(i) / GetWeight) + Serparatore)
            For j = 0 To ncp - 1
                If j < ncp - 1 Then
                    spt = Serparatore
                Else
                    spt = ""
                End If
                Print(1, Str(Displ(j).Data(i)) + spt)
            Next
            PrintLine(1, " ")
        Next
        FileClose(1)
    End Sub

    Public Sub ExportMATLAB(listw As ListView, FileName As String)

        ' Writes a script: header comments, scalars, heights h, Cb = Vb/weight, one Displ column
        ' per point, LevelForce, CPDispl, the reduced series when present, then plot commands
        ' built from dictionary texts; Finally closes file number 1 even when writing fails.
        FileOpen(1, FileName, OpenMode.Output)
        Try
        Dim j, i, ncp As Integer
        ncp = ModelPoints.Count
        Dim marker_size As Integer = 4

        PrintLine(1, "% ==============================================================")
        PrintLine(1, Language.GetFromDictionary("PushSet", "PushSet_Msg002") & Name)
        PrintLine(1, Language.GetFromDictionary("PushSet", "PushSet_Msg003"))
        PrintLine(1, Language.GetFromDictionary("PushSet", "PushSet_Msg004"))
        PrintLine(1, "% ==============================================================")
        PrintLine(1, "nData=" & Trim(Str(nData)) & ";")
        PrintLine(1, Language.GetFromDictionary("PushSet", "PushSet_Msg005") & Trim(Str(ncp)) & ";")
        PrintLine(1, Language.GetFromDictionary("PushSet", "PushSet_Msg006"))
        PrintLine(1, "MarkerSize=15;")
        PrintLine(1, "TextDX=0.05")
        PrintLine(1, Language.GetFromDictionary("PushSet", "PushSet_Msg007"))
        PrintLine(1, "g=" & Trim(Str(980.7F)) & ";")
        PrintLine(1, "W=" & Trim(Str(GetWeight)) & ";")
        PrintLine(1, "h=[")
        For i = 0 To ncp - 1
            PrintLine(1, Str(ModelPoints.ModelPointCollection(i).H))
        Next
        PrintLine(1, "];")

        ' Bilinear shears are written over the bilinear's own weight, not GetWeight.
        If Not Bilinear Is Nothing Then
            PrintLine(1, "SSEuy=" & Trim(Str(Bilinear.uy)) + ";")
            PrintLine(1, "SSEuc=" & Trim(Str(Bilinear.uc)) + ";")
            PrintLine(1, "SSECby=" & Trim(Str(Bilinear.Vby / Bilinear.Weigth)) + ";")
            PrintLine(1, "SSECbc=" & Trim(Str(Bilinear.Vbc / Bilinear.Weigth)) + ";")
        End If

        ' Per limit state its capacity displacement, capacity shear, demand dMax and CbPGA,
        ' numbered from 1 as the script indexes arrays.
        PrintLine(1, "NLimitStates=" & Trim(Str(LimitStates.Count)) + ";")
        For II = 0 To LimitStates.Count - 1
            PrintLine(1, "LimitStateDisp(" & Trim(Str(II + 1)) & ")=" & Trim(Str(LimitStates.LimitStateCollection(II).LimitDisplacement)) & ";")
            PrintLine(1, "LimitStateCb(" & Trim(Str(II + 1)) & ")=" & Trim(Str(LimitStates.LimitStateCollection(II).LimitVb)) & ";")
            PrintLine(1, "LimitStateDMax(" & Trim(Str(II + 1)) & ")=" & Trim(Str(LimitStates.LimitStateCollection(II).dMax)) & ";")
            PrintLine(1, "LimitStateCbPGA(" & Trim(Str(II + 1)) & ")=" & Trim(Str(LimitStates.LimitStateCollection(II).CbPGA)) & ";")
        Next
        PrintLine(1, "Cb=[")
        For i = 0 To nData - 1
            PrintLine(1, Str(Vb.Data(i) / GetWeight))
        Next
        PrintLine(1, "];")

        For k = 0 To ncp - 1
            PrintLine(1, "Displ(:," & Trim(Str(k + 1)) & ")=[")
            For i = 0 To nData - 1
                PrintLine(1, Str(Displ(k).Data(i)))
            Next
            PrintLine(1, "];")
        Next


        For k = 0 To ncp - 1
            ' A missing or Nothing storey list is written as a column of zeros, so the matrix keeps one
            ' column per point.
            If k < VStorey.Length AndAlso Not VStorey(k) Is Nothing Then
                PrintLine(1, "LevelForce(:," & Trim(Str(k + 1)) & ")=[")
                For i = 0 To nData - 1
                    PrintLine(1, Str(VStorey(k).Data(i)))
                Next
            Else
                'Caso in cui il punto di controllo non è punto di una pianta
                PrintLine(1, "LevelForce(:," & Trim(Str(k + 1)) & ")=[")
                For i = 0 To nData - 1
                    PrintLine(1, Str(0))
                Next
            End If
            PrintLine(1, "];")
        Next

        PrintLine(1, "CPDispl=[")
        For i = 0 To nData - 1
            PrintLine(1, Str(CPDispl.Data(i)))
        Next
        PrintLine(1, "];")

        ' Reduced series are written over all nData steps, including any beyond their valid range.
        If Not Reduced Is Nothing Then
            PrintLine(1, "RedCb=[")
            For i = 0 To nData - 1
                PrintLine(1, Str(Reduced.Vb.Data(i) / GetWeight))
            Next
            PrintLine(1, "];")

            PrintLine(1, "RedDispl=[")
            For i = 0 To nData - 1
                PrintLine(1, Str(Reduced.Displ.Data(i)))
            Next
            PrintLine(1, "];")
        End If


        ' One colour letter per point from this five-letter string; Mid past its end returns an
        ' empty string, so points after the fifth get no colour letter.
        Dim color = "rbkmc"
        Dim markersize = Language.GetFromDictionary("PushSet", "PushSet_Msg008") & Trim(Str(marker_size))
        Dim legend_str = ""

        ' Legend entries are joined with commas, none after the last.
        For j = 1 To ncp
            legend_str &= Language.GetFromDictionary("PushSet", "PushSet_Msg009") & Trim(Str(j)) & "'"
            If j < ncp Then
                legend_str &= ","
            End If
        Next


        'Diagrammi
        PrintLine(1, Language.GetFromDictionary("PushSet", "PushSet_Msg010"))
        PrintLine(1, Language.GetFromDictionary("PushSet", "PushSet_Msg011"))
        For j = 1 To ncp
            PrintLine(1, Language.GetFromDictionary("PushSet", "PushSet_Msg012") & Trim(Str(j)) & "),Cb,'" & Mid(color, j, 1) & "'," & markersize & ")")
        Next
        PrintLine(1, Language.GetFromDictionary("PushSet", "PushSet_Msg013"))
        PrintLine(1, Language.GetFromDictionary("PushSet", "PushSet_Msg014"))
        PrintLine(1, Language.GetFromDictionary("PushSet", "PushSet_Msg015"))
        PrintLine(1, "legend(" & legend_str & ")")
        PrintLine(1, "grid on")


        'TAN
        PrintLine(1, Language.GetFromDictionary("PushSet", "PushSet_Msg016"))
        PrintLine(1, Language.GetFromDictionary("PushSet", "PushSet_Msg017"))
        PrintLine(1, Language.GetFromDictionary("PushSet", "PushSet_Msg018") & Mid(color, 1, 1) & "'," & markersize & ")")
        ' The second plot uses (Displ(j) − Displ(j−1))/h(j), each point's displacement over the
        ' previous one divided by its full height, the same measure TrimOrExtendTo uses.
        For j = 2 To ncp
            PrintLine(1, Language.GetFromDictionary("PushSet", "PushSet_Msg019") & Trim(Str(j)) & ")-Displ(:," & Trim(Str(j - 1)) & "))/h(" & Trim(Str(j)) & "),Cb,'" & Mid(color, j, 1) & "'," & markersize & ")")
        Next

        PrintLine(1, Language.GetFromDictionary("PushSet", "PushSet_Msg020"))
        PrintLine(1, Language.GetFromDictionary("PushSet", "PushSet_Msg021"))
        PrintLine(1, Language.GetFromDictionary("PushSet", "PushSet_Msg022"))
        PrintLine(1, "legend(" & legend_str & ")")
        PrintLine(1, "grid on")


        'Relative
        PrintLine(1, Language.GetFromDictionary("PushSet", "PushSet_Msg023"))
        PrintLine(1, Language.GetFromDictionary("PushSet", "PushSet_Msg024"))
        PrintLine(1, Language.GetFromDictionary("PushSet", "PushSet_Msg025") & Mid(color, 1, 1) & "'," & markersize & ")")

        ' The third plot pairs that measure with LevelForce column j − 1.
        For j = 2 To ncp
            PrintLine(1, Language.GetFromDictionary("PushSet", "PushSet_Msg026") & Trim(Str(j)) & ")-Displ(:," & Trim(Str(j - 1)) & "))/h(" & Trim(Str(j)) & "),LevelForce(:," & Trim(Str(j - 1)) & "),'" & Mid(color, j, 1) & "'," & markersize & ")")
        Next

        PrintLine(1, Language.GetFromDictionary("PushSet", "PushSet_Msg027"))
        PrintLine(1, Language.GetFromDictionary("PushSet", "PushSet_Msg028"))
        PrintLine(1, Language.GetFromDictionary("PushSet", "PushSet_Msg029"))
        PrintLine(1, "legend(" & legend_str & ")")
        PrintLine(1, "grid on")

        'Curve di vulnerabilità

        If CalculatedDisplacementVulnerability Then
            PrintLine(1, Language.GetFromDictionary("PushSet", "PushSet_Msg030"))
            PrintLine(1, Language.GetFromDictionary("PushSet", "PushSet_Msg031"))
            PrintLine(1, Language.GetFromDictionary("PushSet", "PushSet_Msg032") & markersize & ")")
            ' An extra line is written only when Gamma differs from 1.
            If Gamma <> 1 Then
                PrintLine(1, Language.GetFromDictionary("PushSet", "PushSet_Msg033") & markersize & ")")
            End If
            PrintLine(1, Language.GetFromDictionary("PushSet", "PushSet_Msg034") & markersize & ")")

            PrintLine(1, Language.GetFromDictionary("PushSet", "PushSet_Msg035"))
            PrintLine(1, "for i=1:NLimitStates")
            PrintLine(1, Language.GetFromDictionary("PushSet", "PushSet_Msg036"))
            PrintLine(1, "end")
            For i = 0 To LimitStates.Count - 1
                PrintLine(1, Language.GetFromDictionary("PushSet", "PushSet_Msg037") & Trim(Str(i + 1)) & Language.GetFromDictionary("PushSet", "PushSet_Msg038") & LimitStates.LimitStateCollection(i).Name & "');")
                PrintLine(1, Language.GetFromDictionary("PushSet", "PushSet_Msg039"))
                PrintLine(1, Language.GetFromDictionary("PushSet", "PushSet_Msg040") & Trim(Str(i + 1)) & ")+TextDX,LimitStateCb(" & Trim(Str(i + 1)) & Language.GetFromDictionary("PushSet", "PushSet_Msg041") & LimitStates.LimitStateCollection(i).Name & "');")
                PrintLine(1, Language.GetFromDictionary("PushSet", "PushSet_Msg042"))
            Next

            If Gamma = 1 Then
                PrintLine(1, Language.GetFromDictionary("PushSet", "PushSet_Msg043"))
            Else
                PrintLine(1, Language.GetFromDictionary("PushSet", "PushSet_Msg044"))

            End If
            PrintLine(1, Language.GetFromDictionary("PushSet", "PushSet_Msg045"))
            PrintLine(1, Language.GetFromDictionary("PushSet", "PushSet_Msg046"))
            PrintLine(1, Language.GetFromDictionary("PushSet", "PushSet_Msg047"))
            PrintLine(1, "grid on")
        End If

        If CalculatedPGAVulnerability Then
            PrintLine(1, Language.GetFromDictionary("PushSet", "PushSet_Msg048"))
            PrintLine(1, Language.GetFromDictionary("PushSet", "PushSet_Msg049"))
            PrintLine(1, Language.GetFromDictionary("PushSet", "PushSet_Msg050") & markersize & ")")
            If Gamma <> 1 Then
                PrintLine(1, Language.GetFromDictionary("PushSet", "PushSet_Msg051") & markersize & ")")
            End If
            PrintLine(1, Language.GetFromDictionary("PushSet", "PushSet_Msg052") & markersize & ")")

            PrintLine(1, Language.GetFromDictionary("PushSet", "PushSet_Msg053"))
            PrintLine(1, "for i=1:NLimitStates")
            PrintLine(1, Language.GetFromDictionary("PushSet", "PushSet_Msg054"))
            PrintLine(1, "end")
            For i = 0 To LimitStates.Count - 1
                PrintLine(1, Language.GetFromDictionary("PushSet", "PushSet_Msg055") & Trim(Str(i + 1)) & Language.GetFromDictionary("PushSet", "PushSet_Msg056") & LimitStates.LimitStateCollection(i).Name & "');")
                PrintLine(1, Language.GetFromDictionary("PushSet", "PushSet_Msg057"))
                PrintLine(1, Language.GetFromDictionary("PushSet", "PushSet_Msg058") & Trim(Str(i + 1)) & ")+TextDX,LimitStateCb(" & Trim(Str(i + 1)) & Language.GetFromDictionary("PushSet", "PushSet_Msg059") & LimitStates.LimitStateCollection(i).Name & "');")
                PrintLine(1, Language.GetFromDictionary("PushSet", "PushSet_Msg060"))
            Next
            If Gamma = 1 Then
                PrintLine(1, Language.GetFromDictionary("PushSet", "PushSet_Msg061"))
            Else
                PrintLine(1, Language.GetFromDictionary("PushSet", "PushSet_Msg062"))

            End If
            PrintLine(1, Language.GetFromDictionary("PushSet", "PushSet_Msg063"))
            PrintLine(1, Language.GetFromDictionary("PushSet", "PushSet_Msg064"))
            PrintLine(1, Language.GetFromDictionary("PushSet", "PushSet_Msg065"))
            PrintLine(1, "grid on")
        End If
        Finally
            FileClose(1)
        End Try
    End Sub


    ''' <summary>
    ''' Normalizza l'abbattimento di quota a controllo pari a 1.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub NormalizePhi()

        ' Every Phi is divided by the control point's Phi so the control point gets 1, e.g. 2 and
        ' 4 with the control point on the second become 0.5 and 1; a zero control Phi makes the
        ' single-precision division give infinities or NaN.
        Dim H_cp As Single = ControlPointPhi() 'punto di controllo

        For Each mp As ModelPoint In ModelPoints
            mp.Phi /= H_cp
        Next

    End Sub


    ''' <summary>
    ''' Calcola il fattore di partecipazione e la massa efficace a partire dalla forma dei punti modello.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub PhiCalculations()

        ' Gamma = Σm·φ / Σm·φ² and effective mass = Σm·φ; masses 1 and 2 with φ 0.5 and 1 give
        ' Gamma 2.5/2.25 ≈ 1.11 and mass 2.5.
        SumMPhi = 0
        sumMPhi2 = 0

        'Inizio calcolo coefficienti d'influenza
        For j = 0 To ModelPoints.Count - 1
            SumMPhi += ModelPoints.ModelPointCollection(j).GetMass * ModelPoints.ModelPointCollection(j).Phi
            sumMPhi2 += ModelPoints.ModelPointCollection(j).GetMass * ModelPoints.ModelPointCollection(j).Phi ^ 2
        Next

        Gamma = SumMPhi / sumMPhi2
        MassEffective = SumMPhi
    End Sub

#Region "Punto di Controllo"

    ''' <summary>
    ''' Metodi per la gestione unificata del punto di controllo. 
    ''' </summary>
    ''' <param name="c1"></param>
    ''' <param name="mp1"></param>
    ''' <param name="c2"></param>
    ''' <param name="mp2"></param>
    ''' <remarks></remarks>
    Public Sub SetControlPoint(c1 As Single, mp1 As Integer, c2 As Single, mp2 As Integer)
        ' Replaces the control point; ControlPointDispl, ControlPointPhi and GetControlPointLevel
        ' read its two indices and weights.
        ControlPoint = New ControlPoint(c1, mp1, c2, mp2)
    End Sub

    ''' <summary>
    ''' only one coefficient value
    ''' </summary>
    ''' <param name="c1"></param>
    ''' <param name="mp1"></param>
    ''' <remarks></remarks>
    Public Sub SetControlPoint(c1 As Single, mp1 As Integer)
        ' Both halves point at mp1, so ModelPoint1 equals ModelPoint2 and GetControlPointLevel
        ' returns that point's height directly.
        ControlPoint = New ControlPoint(0.5 * c1, mp1, 0.5 * c1, mp1)
    End Sub

    ''' <summary>
    ''' SET THE CONTROL POINT TO A HEIGHT (LATER DOES NOT CONSIDERS ANYMORE SINGLE MODEL POINTS BUT ANYTHING 
    ''' BETWEEN THE BASE LEVEL AND THE UPPERMOST IS CONSIDERD AS A CONVENTIONAL MODEL POINT ARE THE BOUNDARY OF THE KEY ELEMENTS CONSTITUTING A PIER OR 
    ''' CONVERGING TO A NODE)
    ''' </summary>
    ''' <param name="q"></param>
    ''' <remarks></remarks>
    Public Sub SetControlPoint(q As Single)
        ' Places the control point at height q by linear interpolation between the two
        ' neighbouring model points, scanning indices in order.
        Dim k As Integer
        Dim _i, _j As Integer
        Dim coeff1, coeff2 As Single

        'search the upper ms
        For k = 0 To ModelPoints.Count - 1
            ' k becomes the first point above q, or the last point when none is.
            If ModelPoints.ModelPointCollection(k).H > q Then GoTo trovato
        Next
        k = ModelPoints.Count - 1
trovato:

        If k > 0 Then
            'modelpoints exists below
            _j = k - 1
            _i = k

            ' Weights split by position: points at 300 and 600 with q = 400 give 0.667 on the
            ' lower and 0.333 on the upper.
            coeff1 = 1 - (q - ModelPoints.ModelPointCollection(_j).H) / (ModelPoints.ModelPointCollection(_i).H - ModelPoints.ModelPointCollection(_j).H)
            coeff2 = (q - ModelPoints.ModelPointCollection(_j).H) / (ModelPoints.ModelPointCollection(_i).H - ModelPoints.ModelPointCollection(_j).H)

            ControlPoint = New ControlPoint(coeff1, _j, coeff2, _i)

        Else

            ' Below the first point the base level takes the lower role, and the lower index is
            ' −1.
            _j = k - 1
            _i = k

            coeff1 = 1 - (q - model.BaseLevel) / (ModelPoints.ModelPointCollection(_i).H - model.BaseLevel)
            coeff2 = (q - model.BaseLevel) / (ModelPoints.ModelPointCollection(_i).H - model.BaseLevel)

            ControlPoint = New ControlPoint(coeff1, _j, coeff2, _i)
        End If
    End Sub

    Public Function ControlPointPhi() As Single
        ' An index beyond the point list falls back to the last point's Phi on both sides.
        If Me.ControlPoint.ModelPoint1 >= ModelPoints.Count OrElse Me.ControlPoint.ModelPoint2 >= ModelPoints.Count Then
            Return Me.ControlPoint.Combine(ModelPoints.ModelPointCollection(ModelPoints.Count - 1).Phi, _
                                           ModelPoints.ModelPointCollection(ModelPoints.Count - 1).Phi)
        End If
        ' Otherwise the two points' Phi are merged by the control point's Combine with its
        ' weights.
        Return ControlPoint.Combine(ModelPoints.ModelPointCollection(Me.ControlPoint.ModelPoint1).Phi, _
                                    ModelPoints.ModelPointCollection(Me.ControlPoint.ModelPoint2).Phi)
    End Function

#End Region


    ''' <summary>
    ''' Calcola i dati della pushover (CPDispl) a partire da media ponderata degli spostamenti dei punti.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub ControlPointDispl()
        ' Nothing happens without a control point, displacements or the two selected series.
        If ControlPoint Is Nothing OrElse Displ Is Nothing Then Exit Sub

        Dim k, i1, i2 As Integer
        Dim cpDispl1, cpDispl2 As Single

        i1 = ControlPoint.ModelPoint1
        i2 = ControlPoint.ModelPoint2

        If Displ(i1) Is Nothing OrElse Displ(i2) Is Nothing Then Exit Sub


        ' CPDispl is rewound and refilled with Combine of the two series at each step.
        CPDispl.Rewind()
        For k = 0 To nData - 1
            cpDispl1 = Displ(i1).Data(k)
            cpDispl2 = Displ(i2).Data(k)
            CPDispl.Add(ControlPoint.Combine(cpDispl1, cpDispl2))
        Next

        ' Its validity follows Vb, so a restricted Vb also restricts the control-point series.
        CPDispl.SetValidUntil(Vb)

    End Sub



    ''' <summary>
    ''' Aggiunge una definizione di stato limite.
    ''' </summary>
    ''' <param name="name">Nome del LimitState</param>
    ''' <param name="ag"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AddLimitState(name As String, ag As Single) As LimitState
        ' The new LimitState receives this set and is returned, so the caller can chain
        ' SetDefinition.
        Return LimitStates.Add(New LimitState(name, ag, Me))
    End Function

    ''' <summary>
    ''' Aggiunge una definizione di stato limite a partire dalla normativa indicata.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub AddLimitState(lsd As LimitStateDefinition, factor As Single, Optional ByVal temp As Boolean = False)

        Dim newname As String
        ' A factor other than 1 is appended as a percentage, e.g. "SLV" with 0.5 becomes "SLV50".
        If factor = 1 Then
            newname = lsd.Name
        Else
            newname = lsd.Name & Trim(Str(factor * 100))
        End If


        'Azzero tutti identificativi della capacità.
        If Not temp Then
            ' Unless temp, the first three capacity analysis names of the shared definition are
            ' cleared.
            Array.Clear(lsd.CapacityAnalysisName, 0, 3)
            Array.Clear(lsd.CapacityForceAnalysisName, 0, 3)
        End If

        ' ag is scaled by factor before the definition is attached.
        AddLimitState(newname, factor * lsd.ag).SetDefinition(lsd, factor)

    End Sub

    Public Function AddModelLimitStates(Optional ByVal temp As Boolean = False)
        ' One limit state per definition of the current regulation, at factor 1.
        For Each lsd As LimitStateDefinition In model.Regulations.RegulationCollection(model.CurrentRegulation).LimitStateDefinitions
            AddLimitState(lsd, 1, temp)
        Next

    End Function


    Public Sub RemoveLimitState(ls As LimitState)
        ' Removes only the first entry that is this exact object.
        For k = 0 To LimitStates.Count - 1
            If LimitStates.LimitStateCollection(k) Is ls Then
                LimitStates.Remove(k)
                Exit Sub
            End If
        Next
    End Sub

    ''' <summary>
    ''' Calcola le vulnerabilità (3Muri) e le capacità di ogni stato limite.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub ComputeDisplacementVulnerability(IsSLC As Boolean)

        Dim ls As LimitState
        Dim UpperLimitDisplacement As Single = Single.PositiveInfinity

        'Calcola innanzitutto la capacità di ogni Stato Limite (applicando eventualmente lo smorzamento PGA)
        If AUStatic IsNot Nothing Then
            ' The analysis's list of limit-state steps (read by the step slider, the checks and the
            ' geotechnics) is rebuilt on every call; a push set of no analysis has none.
            AUStatic.LimitStates = New AnalysisLimitStateStepCollection
        End If


        ' Capacities run from the last limit state to the first, each one's limit displacement
        ' becoming the cap of the one before; a last state at 3.0 cm caps its predecessor, whose
        ' own 3.5 cm would be cut to 3.0.
        For i = LimitStates.Count - 1 To 0 Step -1
            ls = LimitStates.LimitStateCollection(i)
            ' States marked for assessment get capacity and demand; the others only their limit
            ' displacement, which is still passed on as the next cap.
            If ls.MustBeConsideredForAssessment = LimitState.LDToBeConsidered.ToBeConsidered Then
                ls.ComputeDisplacementVulnerability(UpperLimitDisplacement, IsSLC)
            Else
                ls.ComputeLimitDisplacement(UpperLimitDisplacement, True, False, True)
            End If
            UpperLimitDisplacement = ls.LimitDisplacement

        Next

        ' Steps are added in forward order only after all capacities exist, one per state marked
        ' for assessment.
        For i = 0 To LimitStates.Count - 1
            ls = LimitStates.LimitStateCollection(i)
            If ls.MustBeConsideredForAssessment = LimitState.LDToBeConsidered.ToBeConsidered AndAlso AUStatic IsNot Nothing Then

                AUStatic.LimitStates.Add(New AnalysisLimitStateStep(ls, AUStatic))

            End If
        Next
    End Sub

    Public Sub SetMaxCb()

        ' The threshold is 0.99999 of the larger of Vb.Max and |Vb.Min|; scanning back from the
        ' end, MaxCb is the last step at or above it, so 0, 50, 100, 100, 90 gives 3. Without such
        ' a step it is the last index.
        Vb.UpdateMinMax()

        Dim cbmax As Single
        'set the max cb to 1/10000 of the highest value for both traction and compression
        If Vb.Max > Abs(Vb.Min) Then
            cbmax = Vb.Max * 0.99999
        Else
            cbmax = Abs(Vb.Min) * 0.99999
        End If


        For i = nData - 1 To 0 Step -1
            If Vb.Data(i) >= cbmax Then
                MaxCb = i
                Exit Sub
            End If
        Next

        MaxCb = nData - 1

    End Sub

    ''' <summary>
    ''' Restituisce l'indice del diagramma corrispondente all'inizio del ramo plastico, definito come Vbmax*vbPercent/100.
    ''' </summary>
    ''' <returns>Indice dello step corrispondete all'inizio ramo plastico</returns>
    ''' <remarks></remarks>
    Public Function GetCbIndex(vbPercent As Single) As Integer

        Dim j As Integer


        ' A non-positive percentage means 100.
        If vbPercent <= 0 Then vbPercent = 100

        Vb.UpdateMinMax()

        'prende il Vb massimo
        Dim vbmax As Single = Vb.Max 'attenzione Vb.Min ritorna in valore ASSOLUTO

        'definisce sigla snervamento So
        Dim Sn As Single = (vbPercent / 100) * vbmax

        ' Returns the step before the first one reaching the threshold: 0, 40, 80, 100 at 80%
        ' gives 1; a first step already above gives −1, and no step gives nData.
        For j = 0 To nData - 1
            If Vb.Data(j) >= Sn Then
                GetCbIndex = j - 1
                Exit Function
            End If
        Next

        GetCbIndex = nData
    End Function

    ''' <summary>
    ''' Calcola l'indice del diagramma corrispondente all'inizio della contrazione (raggiungimento del rapporto % fra spostamento 
    '''  relativo massimo e altezza interpiano indicato.
    ''' </summary>
    ''' <param name="rdPercent">Rapporto % spostamento relativo/altezza dell'interpiano, Riferito a 3Muri.Valore standard = 4%.</param>
    ''' <returns>indice del dati della Pushover corrispondente all'inizio della contrazione.</returns>
    ''' <remarks></remarks>
    Public Function MaxRelative(rdPercent As Single) As Integer

        ' rdPercent is a percentage, so 0.4 becomes 0.004.
        Dim rd As Single = rdPercent / 100

        Dim i, j As Integer
        Dim v_diff As Single

        ' Steps are scanned in order and points within each; the first step at which any drift
        ' reaches rd returns the previous step (0 at step 0), and nData when none does.
        For i = 0 To nData - 1
            For a = 0 To nTracks - 1
                Dim m1, m2 As Integer
                lower_indices(a, m1, m2)

                ' Points with nothing below test Displ(0) over point 0's height above base.
                If m1 = -1 Then
                    v_diff = ModelPoints.ModelPointCollection(0).H - model.BaseLevel
                Else
                    v_diff = ModelPoints.ModelPointCollection(a).H - ModelPoints.ModelPointCollection(m1).H
                End If

                If m1 = -1 Then
                    If Displ(0).Data(i) / v_diff >= rd Then
                        If i > 0 Then
                            MaxRelative = i - 1
                        Else
                            MaxRelative = i
                        End If
                        GoTo ciclofinito
                    End If
                Else
                    For j = m1 To m2
                        If (Displ(a).Data(i) - Displ(j).Data(i)) / v_diff >= rd Then
                            If i > 0 Then
                                MaxRelative = i - 1
                            Else
                                MaxRelative = i
                            End If
                            GoTo ciclofinito
                        End If
                    Next
                End If
            Next

        Next

        MaxRelative = nData
ciclofinito:
    End Function


    Public Function VbReduction(vbPercent As Single) As Integer

        'dovrebbe restituire il valore di spostamento max corrispondente ad un taglio
        'max dato

        Vb.UpdateMinMax()

        ' Searches only after the peak step: the first step with Vb at or below the percentage of
        ' the peak is returned, e.g. peak 200 at 80% returns the first later step at or under 160,
        ' and nData when none is.
        Dim j As Integer
        'prende il Vb massimo
        Dim vbmax As Single = Vb.Max 'attenzione Vb.Min ritorna in valore ASSOLUTO

        'definisce sigla snervamento So
        Dim Sn As Single = (vbPercent / 100) * vbmax

        For j = Vb.DataMaxIndex + 1 To nData - 1
            If Vb.Data(j) <= Sn Then
                VbReduction = j
                Exit Function
            End If
        Next

        VbReduction = nData
    End Function

    ''' <summary>
    ''' trova il minimo tra tutti step in ogni step
    ''' </summary>
    ''' <param name="vPercent"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function VStoreyReduction(vPercent As Single) As Integer
        ' Returns the smallest reduction step over all storeys; min_step starts at 1000, so
        ' without storeys the result is 1000.
        Dim min_step = 1000
        Dim s As Integer

        For numlevel = 0 To VStorey.Count - 1
            s = single_storey_VStoreyRedution(vPercent, numlevel)
            If s < min_step Then min_step = s
        Next

        Return min_step

    End Function


    ''' <summary>
    ''' corregge il taglio massimo prendendo il massimo precedente che sia minore della media min max
    ''' fra il vb max stesso e il piano 0.75
    ''' </summary>
    ''' <param name="vPercent"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function single_storey_VStoreyRedution(vPercent As Single, i As Integer)
        ' Per storey, j is the first step above the midpoint between the storey peak and the
        ' target, and the result is the first later step at or below the target; peak 100 at 80%
        ' gives target 80 and midpoint 90.
        VStorey(i).UpdateMinMax()

        Dim Sn As Single = VStorey(i).Max
        Dim cbtarget As Single = (vPercent / 100) * Sn

        Dim j, k As Integer

        For j = 0 To nData - 1
            If VStorey(i).Data(j) > (Sn + cbtarget) / 2 Then Exit For
        Next

        'if VStorey(i).Data(0) is the maximum then this function is false
        If j = nData - 1 Then
            ' If j is the last index, or no step passed the midpoint, no later step exists and
            ' nData is returned.
            Return nData
        End If


        For k = j + 1 To nData - 1
            If VStorey(i).Data(k) <= cbtarget Then
                Return k
            End If
        Next

        Return nData
    End Function

    ''' <summary>
    ''' For point i, returns in a..b the run of points just below i in index order that lie on the
    ''' next lower floor level, each found through FindLevel on its height; a = b = −1 when i is 0
    ''' or no lower level exists.
    ''' </summary>
    Private Sub lower_indices(i As Integer, ByRef a As Integer, ByRef b As Integer)
        'A capire il loop bisogna eseguire l'algoritmo al contrario.

        If i = 0 Then
            a = -1
            b = -1
            Exit Sub
        End If

        'Primo loop
        a = -1
        ' b is the nearest index below i whose floor level is lower than i's.
        For b = i - 1 To 0 Step -1
            If model.Levels.TDBFloorLevelCollection(model.Levels.FindLevel(ModelPoints.ModelPointCollection(b).H, False)).Level < model.Levels.TDBFloorLevelCollection(model.Levels.FindLevel(ModelPoints.ModelPointCollection(i).H, False)).Level Then
                a = 0
                Exit For
            End If
        Next

        If a = -1 Then
            b = -1
            Exit Sub
        End If

        ' a moves down from b while points share b's level; heights 300, 300, 600, 600, 900 give
        ' 2..3 for i = 4 and 0..1 for i = 2.
        For aa = b - 1 To 0 Step -1
            If model.Levels.TDBFloorLevelCollection(model.Levels.FindLevel(ModelPoints.ModelPointCollection(aa).H, False)).Level < model.Levels.TDBFloorLevelCollection(model.Levels.FindLevel(ModelPoints.ModelPointCollection(b).H, False)).Level Then
                a = aa + 1
                Exit For
            End If
        Next
    End Sub


    ''' <summary>
    ''' Visualizza sul listview i dati della pushover.
    ''' </summary>
    ''' <param name="lw"></param>
    ''' <param name="CLEAR"></param>
    ''' <remarks></remarks>
    Public Sub ShowPushoverData(lw As ListView, Optional ByVal CLEAR As Boolean = False)
        If CLEAR Then lw.Items.Clear()
        ' Adds a "push" group with the peak shear up to the last valid control-point step, the
        ' weight, their ratio and the peak control-point displacement.
        Dim g1 As ListViewGroup = lw.Groups.Add("push", Language.GetFromDictionary("PushSet", "PushSet_Msg067"))

        'Universo geometrico dati per listwiev
        LWAdd(lw, g1, Language.GetFromDictionary("PushSet", "PushSet_Msg068"), Vb.ComputeMaxUntilStep(CPDispl.GetLastValid), model.CurrentUnits, DimensionalFiguresLibrary.dfForce)
        LWAdd(lw, g1, Language.GetFromDictionary("PushSet", "PushSet_Msg069"), GetWeight, model.CurrentUnits, DimensionalFiguresLibrary.dfForce)
        LWAdd(lw, g1, Language.GetFromDictionary("PushSet", "PushSet_Msg070"), Vb.ComputeMaxUntilStep(CPDispl.GetLastValid) / GetWeight, model.CurrentUnits)
        LWAdd(lw, g1, Language.GetFromDictionary("PushSet", "PushSet_Msg071"), CPDispl.ComputeMaxUntilStep(CPDispl.GetLastValid), model.CurrentUnits, DimensionalFiguresLibrary.dfLen)
    End Sub


    Public Sub ShowReducedData(lw As ListView, Optional ByVal Clear As Boolean = False)
        ' Same figures for the reduced curve; Reduced must already be computed.
        If Clear Then lw.Items.Clear()

        Dim g1 As ListViewGroup = lw.Groups.Add(Language.GetFromDictionary("PushSet", "PushSet_Msg072"), Language.GetFromDictionary("PushSet", "PushSet_Msg073"))

        'Universo geometrico dati per listwiev
        LWAdd(lw, g1, Language.GetFromDictionary("PushSet", "PushSet_Msg068"), Reduced_.Vb.ComputeMaxUntilStep(Reduced_.Displ.GetLastValid), model.CurrentUnits, DimensionalFiguresLibrary.dfForce)
        LWAdd(lw, g1, Language.GetFromDictionary("PushSet", "PushSet_Msg070"), Reduced_.Vb.ComputeMaxUntilStep(Reduced_.Displ.GetLastValid) / GetWeight, model.CurrentUnits)
        LWAdd(lw, g1, Language.GetFromDictionary("PushSet", "PushSet_Msg071"), Reduced_.Displ.ComputeMaxUntilStep(Reduced_.Displ.GetLastValid), model.CurrentUnits, DimensionalFiguresLibrary.dfLen)

    End Sub


    Public Sub SetSingleAnalysis(an As Analysis)
        ' Picks the AUStatic whose force or displacement analysis is an, or Nothing when none
        ' matches.
        Analysis1 = an
        Analysis2 = Nothing

        AUStatic = Nothing
        For Each aus As AUStatic In model.Elements.AUStatics
            If aus.ForceAnalysis Is an Then
                AUStatic = aus
                Exit Sub
            End If
            If aus.DisplacementAnalysis Is an Then
                AUStatic = aus
                Exit Sub
            End If
        Next

    End Sub


    Public Sub SetAnalyses(an1 As Analysis, an2 As Analysis)
        Analysis1 = an1
        Analysis2 = an2

        AUStatic = Nothing
        ' Each AUStatic is tested against both analyses before the next one, so the first AUStatic
        ' matching either wins.
        For Each aus As AUStatic In model.Elements.AUStatics
            If aus.ForceAnalysis Is an1 Then
                AUStatic = aus
                Exit Sub
            End If
            If aus.DisplacementAnalysis Is an1 Then
                AUStatic = aus
                Exit Sub
            End If
            If aus.ForceAnalysis Is an2 Then
                AUStatic = aus
                Exit Sub
            End If
            If aus.DisplacementAnalysis Is an2 Then
                AUStatic = aus
                Exit Sub
            End If
        Next
    End Sub


    Public Function GetControlPointLevel() As Single

        ' Returns 0 without a control point; with a single index it returns that point's height,
        ' clamped to the last point, otherwise the weighted sum of the two heights.
        If ControlPoint Is Nothing Then Return 0

        If ControlPoint.ModelPoint1 = ControlPoint.ModelPoint2 Then

            If ControlPoint.ModelPoint1 >= ModelPoints.Count Then Return ModelPoints.ModelPointCollection(ModelPoints.Count - 1).H

            Return ModelPoints.ModelPointCollection(ControlPoint.ModelPoint1).H
        Else
            Return ModelPoints.ModelPointCollection(ControlPoint.ModelPoint1).H * ControlPoint.Coefficient1 + _
                   ModelPoints.ModelPointCollection(ControlPoint.ModelPoint2).H * ControlPoint.Coefficient2
        End If

    End Function


    Public Function ModelPointToLevel(mjindex As Integer) As Integer

        ' With SoftwareEnum.A3Muri, returns the position among seismic levels of the level whose
        ' elevation is within 1 of the point's height, and 0 when none matches; otherwise the
        ' point index itself.
        If model.Software = BaseLyr.BaseMain.SoftwareEnum.A3Muri Then


            Dim count As Integer = 0

            For i = 0 To model.Levels.Count - 1
                If model.Levels.TDBFloorLevelCollection(i).Seismic Then

                    If Math.Abs(ModelPoints.ModelPointCollection(mjindex).H - model.Levels.TDBFloorLevelCollection(i).Level) < 1 Then Return count


                    count += 1

                End If

            Next

        Else

            Return mjindex

        End If

    End Function

    Public Sub CheckLimitStatesSameValues(checkCapacity As Boolean, checkDemand As Boolean)

        'PROPAGATE if  the code do not consider the same criterium but the same value. It happens an analysis does not reach a an important value like the peak.

        If Not LimitStates Is Nothing Then

            ' Each index counts the earlier states sharing the same value, so limit displacements
            ' 2.0, 2.0, 3.0 give 0, 1, 0.
            If checkCapacity Then
                For i = 0 To LimitStates.Count - 1
                    LimitStates.LimitStateCollection(i).ThisCapacityIndex = 0
                    For j = 0 To i - 1
                        If LimitStates.LimitStateCollection(i).LimitDisplacement = LimitStates.LimitStateCollection(j).LimitDisplacement Then LimitStates.LimitStateCollection(i).ThisCapacityIndex += 1
                    Next
                Next
            End If

            ' The same counting for demand dMax.
            If checkDemand Then
                For i = 0 To LimitStates.Count - 1
                    LimitStates.LimitStateCollection(i).ThisDemandIndex = 0
                    For j = 0 To i - 1
                        If LimitStates.LimitStateCollection(i).dMax = LimitStates.LimitStateCollection(j).dMax Then LimitStates.LimitStateCollection(i).ThisDemandIndex += 1
                    Next
                Next
            End If


        End If


    End Sub

#End Region

#Region "Lettura e Scrittura"
    Public Sub Serialize(nfile As System.IO.FileStream, Optional ByVal OnlyCustomizedCapacity As Boolean = False)
        ' The record sits inside a bracket; OnlyCustomizedCapacity omits the geometry, weights and
        ' curves but still writes the name, user mass and Gamma, customized capacities, control
        ' point, shape type and mode.
        FileUtilities.BDataFileBracketAdd(nfile)

        'Informazioni generali
        FileUtilities.BinaryWrite(nfile, BFILE_NAME, Name)

        If Not OnlyCustomizedCapacity Then
            ' The wall is stored by ModelIndex, which inSerialize uses as the index into
            ' WallCollection.
            If Not SingleWall Is Nothing Then FileUtilities.BinaryWrite(nfile, BFILE_SINGLEWALL, SingleWall.ModelIndex)

            If Not Direction Is Nothing Then FileUtilities.BinaryWrite(nfile, BFILE_DIRECTION, Direction)
            ' NTRACKS comes before the DISPL and RELDISPL records because inSerialize resizes
            ' those arrays when it reads it.
            FileUtilities.BinaryWrite(nfile, BFILE_NDATA, nData)
            FileUtilities.BinaryWrite(nfile, BFILE_NTRACKS, nTracks)

            FileUtilities.BinaryWrite(nfile, BFILE_USERWEIGHT, UserWeight)
            FileUtilities.BinaryWrite(nfile, BFILE_USERWEIGHTAUTO, UserAutoWeight)
        End If

        FileUtilities.BinaryWrite(nfile, BFILE_USERMASSANDGAMMA, UserMassAndGamma)
        FileUtilities.BinaryWrite(nfile, BFILE_USERMASSVALUE, UserMassValue)
        FileUtilities.BinaryWrite(nfile, BFILE_USERGAMMAVALUE, UserGammaValue)

        If Not LimitStates Is Nothing AndAlso LimitStates.Count > 0 Then
            For i = 0 To LimitStates.Count - 1
                If LimitStates.LimitStateCollection(i).CustomizedCapacity Then
                    ' Index precedes step for each customized state; inSerialize keeps the index
                    ' and applies the step to that state.
                    FileUtilities.BinaryWrite(nfile, BFILE_CUSTOMIZEDULTIMATELSINDEX, i)
                    FileUtilities.BinaryWrite(nfile, BFILE_CUSTOMIZEDULTIMATESTEP, LimitStates.LimitStateCollection(i).CustomizedCapacityStep)
                End If
            Next
        End If


        If Not OnlyCustomizedCapacity Then

            If Not Vb Is Nothing Then FileUtilities.BinaryWrite(nfile, BFILE_VB, Vb)

            If Not Displ Is Nothing Then
                ' Series are written in index order and read back by an arrival counter, so their
                ' order is their index.
                For i = 0 To nTracks - 1
                    If Not Displ(i) Is Nothing Then FileUtilities.BinaryWrite(nfile, BFILE_DISPL, Displ(i))
                Next
            End If

            If Not RelDispl Is Nothing Then
                For i = 0 To nTracks - 1
                    If Not RelDispl(i) Is Nothing Then FileUtilities.BinaryWrite(nfile, BFILE_RELDISPL, RelDispl(i))
                Next
            End If


            'Punti di controllo
            If Not ModelPoints Is Nothing Then
                ' The count precedes the points so inSerialize knows how many to read.
                FileUtilities.BinaryWrite(nfile, BFILE_MODELPOINTS, ModelPoints.Count)
                For Each mp As ModelPoint In ModelPoints
                    mp.Serialize(nfile)
                Next
            End If

        End If

        If Not ControlPoint Is Nothing Then
            ' The level value is written before the control point; inSerialize reads and discards
            ' it.
            FileUtilities.BinaryWrite(nfile, BFILE_CONTROLPOINT, ControlPoint.Level)
            ControlPoint.Serialize(nfile)
        End If

        FileUtilities.BinaryWrite(nfile, BFILE_PHITYPE, PhiType)
        FileUtilities.BinaryWrite(nfile, BFILE_MODE, Mode)

        FileUtilities.BDataFileBracketClose(nfile)

    End Sub

    Public Sub inSerialize(nfile As System.IO.FileStream)
        Dim code As Byte
        Dim count As Integer = 0, count2 As Integer = 0

        ' SingleWall is cleared first, since a record without the wall tag means no wall.
        SingleWall = Nothing

        Dim numlsust As Integer
        Dim numES As Integer

        'Attenzione l'ordine della lettura deve seguire il medesimo ordine della scrittura
        Do
            ' Records are read until the closing bracket; each tag decides how its value is read,
            ' and an unknown tag raises error 200, so tags must match Serialize.
            code = BinRead.GetCode(nfile)

            Select Case code
                Case FileUtilities.BDATAFILE_BRACKET_CLOSE
                    Exit Do
                Case BFILE_NAME
                    Name = BinRead.GetString(nfile)
                Case BFILE_SINGLEWALL
                    SingleWall = model.Elements.Walls.WallCollection(BinRead.GetInteger(nfile))
                Case BFILE_DIRECTION
                    Direction = BinRead.GetVector3F(nfile)
                Case BFILE_NDATA
                    nData = BinRead.GetInteger(nfile)
                Case BFILE_NTRACKS
                    nTracks = BinRead.GetInteger(nfile)
                    ' Arrays are resized here, so this record must arrive before any DISPL or
                    ' RELDISPL record.
                    ReDim Displ(nTracks - 1), RelDispl(nTracks - 1)
                Case BFILE_PHITYPE
                    PhiType = BinRead.GetInteger(nfile)
                Case BFILE_MODE
                    Mode = BinRead.GetInteger(nfile)
                Case BFILE_VB
                    Vb = BinRead.GetNumericList(nfile)
                Case BFILE_DISPL
                    Displ(count) = BinRead.GetNumericList(nfile)
                    count += 1
                Case BFILE_RELDISPL
                    RelDispl(count2) = BinRead.GetNumericList(nfile)
                    count2 += 1
                Case BFILE_USERWEIGHT
                    UserWeight = BinRead.GetSingle(nfile)
                Case BFILE_USERWEIGHTAUTO
                    UserAutoWeight = BinRead.GetBoolean(nfile)
                Case BFILE_USERMASSANDGAMMA
                    UserMassAndGamma = BinRead.GetBoolean(nfile)
                Case BFILE_USERMASSVALUE
                    UserMassValue = BinRead.GetSingle(nfile)
                Case BFILE_USERGAMMAVALUE
                    UserGammaValue = BinRead.GetSingle(nfile)
                Case BFILE_MODELPOINTS
                    Dim n As Integer = BinRead.GetInteger(nfile)
                    ModelPoints = New ModelPointCollection
                    For i = 0 To n - 1
                        ' A check record precedes each model point.
                        FileUtilities.BFileCheckAdd(nfile)
                        Dim mp As New ModelPoint
                        mp.inSerialize(nfile)
                        ModelPoints.Add(mp)
                    Next
                Case BFILE_CUSTOMIZEDULTIMATELSINDEX 'DEPRECATED
                    numlsust = BinRead.GetInteger(nfile)
                Case BFILE_CUSTOMIZEDULTIMATESTEP  'DEPRECATED
                    Dim capacity As Integer = BinRead.GetInteger(nfile)
                    ' LimitStates must already hold a state at the stored index, since the step is
                    ' written straight into it.
                    LimitStates.LimitStateCollection(numlsust).CustomizedCapacity = True
                    LimitStates.LimitStateCollection(numlsust).nStepCapacity = capacity
                    LimitStates.LimitStateCollection(numlsust).CustomizedCapacityStep = capacity

                Case BFILE_CONTROLPOINT
                    ' The stored level is read and discarded; ControlPoint.inSerialize restores
                    ' the rest.
                    BinRead.GetSingle(nfile)
                    FileUtilities.BFileCheckAdd(nfile)
                    ControlPoint = New ControlPoint(0, 0, 0, 0)
                    ControlPoint.inSerialize(nfile)

                Case BFILE_CUSTOMIZEDSPECTRUMINDEX
                    numES = BinRead.GetInteger(nfile)
                Case BFILE_CUSTOMIZEDSPECTRUMFILENAME


                    ' A custom spectrum record warns the user, loads the named file through
                    ' ReadCustomSpectrum, reads a NumericSpectrum whose CustomTC becomes the
                    ' definition's TC, and sets ag from the first regularized point; the index
                    ' comes from the preceding CUSTOMIZEDSPECTRUMINDEX record.
                    ShowMessage.ShowMsg("Attenzione: per l'analsi """ & Name & """ è stato impostato uno spettro personalizzato per lo " & LimitStates.LimitStateCollection(numES).Name & ". 3DMacro assegnerà questo spettro come spettro personalizzato allo " & LimitStates.LimitStateCollection(numES).Name & " per tutte le analisi. " & vbCrLf & "Per modificarlo utilizzare il comando dal menu Modello->Impostazioni generali...", MsgBoxStyle.Exclamation, "3DMacro")


                    Dim SpectrumName = BinRead.GetString(nfile)
                    ReadCustomSpectrum(LimitStates.LimitStateCollection(numES), SpectrumName)
                    Dim NS = New NumericSpectrum(0)
                    NS.inSerialize(nfile)
                    LimitStates.LimitStateCollection(numES).LSD.TC = NS.CustomTC
                    LimitStates.LimitStateCollection(numES).LSD.ag = LimitStates.LimitStateCollection(numES).LSD.RegSpectrumData(0).Y
                    model.LimitStatesLocked = False

                Case Else
                    Error 200
            End Select
        Loop

        ' One more code is read after the closing bracket.
        BinRead.GetCode(nfile)

        ' CPDispl is recreated for nData steps; ControlPointDispl must run again before it holds
        ' values.
        CPDispl = New NumericList("CP", 0, 0, nData, False)

    End Sub

    Public Overrides Function ToString() As String
        Return Name
    End Function
#End Region


#Region "Proprietà"

    Public Function GetMassEffective() As Single
        If UserMassAndGamma Then
            Return UserMassValue
        Else
            Return MassEffective
        End If
    End Function

    Public Overrides Function GetCb(st As Integer, Optional ByVal CbContext As CbContextEnum = CbContextEnum.RealCurve) As Single
        ' st is 1-based; 0 is returned outside 1..Vb.NumOfData.
        If st < 1 Then Return 0
        If st > Vb.NumOfData Then Return 0
        Select Case CbContext
            Case PushSetBase.CbContextEnum.RealCurve
                ' Real curve: base shear over weight.
                Return Vb.Data(st - 1) / GetWeight


            Case PushSetBase.CbContextEnum.ReducedBilinear, PushSetBase.CbContextEnum.UnreducedBilinear
                Dim gammaR As Single
                ' Bilinear contexts read the reduced displacement at the step: 0 when negative,
                ' linear up to uy, then flat at Fy, and the unreduced variant multiplies by Gamma;
                ' Fy 200, weight 1000, uy 0.5 and displacement 0.25 give 0.1.
                If CbContext = PushSetBase.CbContextEnum.UnreducedBilinear Then
                    gammaR = Gamma
                Else
                    gammaR = 1
                End If

                If Reduced.Displ.Data(st - 1) < 0 Then
                    Return 0
                ElseIf Reduced.Displ.Data(st - 1) < Bilinear.uy Then
                    Return gammaR * Bilinear.Fy / GetWeight * (Reduced.Displ.Data(st - 1) / Bilinear.uy)
                Else
                    Return gammaR * Bilinear.Fy / GetWeight
                End If
        End Select

    End Function


    Public Overrides Function GetReducedDisplacement(st As Integer) As Single
        ' 1-based step; 0 outside the stored range.
        If st < 1 Then Return 0
        If st > Reduced.Displ.NumOfData Then Return 0
        Return Reduced.Displ.NumericList(st - 1)
    End Function

    Public Function GetCPisplacement(st As Integer) As Single
        If st < 1 Then Return 0
        If st > CPDispl.NumOfData Then Return 0
        Return CPDispl.NumericList(st - 1)
    End Function


    Public Function GetMaxDrift(st As Integer, ByRef m1 As String, ByRef m2 As String) As Single
        ' 1-based step; m1 receives the upper joint text and m2 the lower one from the pair
        ' Compute built.
        If st < 1 Then Return 0
        If st > Vb.NumOfData Then Return 0
        GetMaxDrift = MaxRelDispl(st - 1)

        m1 = Split(MJ_CoupleToMaxRelDispl(st - 1), ",")(0)
        m2 = Split(MJ_CoupleToMaxRelDispl(st - 1), ",")(1)

    End Function

    Public Function GetMinimumR() As Single

        ' Smallest R among states marked for assessment, then compared with the RF of the
        ' regulation's higher-order state (0 when there is none); rm stays 0 if no state is
        ' marked.
        Dim rm As Single
        Dim first As Boolean = True


        For Each ls As LimitState In LimitStates
            If ls.MustBeConsideredForAssessment = LimitState.LDToBeConsidered.ToBeConsidered Then
                If first Then
                    rm = ls.R
                    first = False
                Else
                    If ls.R < rm Then
                        rm = ls.R
                    End If
                End If
            End If
        Next

        Dim hls As LimitState = LimitStates.GetHigherOrder(model.Regulations.RegulationCollection(model.CurrentRegulation))
        Dim hls_rf As Single = If(hls Is Nothing, 0, hls.RF)

        If hls_rf < rm Then
            rm = hls_rf
        End If


        Return rm
    End Function


    Public Function GetMinimumRLimitState() As LimitState
        ' Returns the marked state with the smallest R, the first one on ties, or Nothing when
        ' none is marked.
        Dim rm As Single
        Dim lsm As LimitState
        Dim first As Boolean = True
        For Each ls As LimitState In LimitStates
            If ls.MustBeConsideredForAssessment = LimitState.LDToBeConsidered.ToBeConsidered Then
                If first Then
                    rm = ls.R
                    lsm = ls
                    first = False
                Else
                    If ls.R < rm Then
                        rm = ls.R
                        lsm = ls
                    End If
                End If
            End If

        Next
        Return lsm
    End Function
#End Region


#Region "Algoritmo analisi ralsalix - vulnerabilità"

    ''' <summary>
    ''' Procedura completa per il calcolo della vulnerabilità nota la pushover.
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub AssessmentProcess(Optional ByVal silent As Boolean = True)

        ' Returns without work when SoftwareEnum.A3Muri has no analysis, the weight is not
        ' positive, there is no curve or no limit states, or the vulnerability add-on is missing
        ' outside demo mode.
        If model.Software = BaseLyr.BaseMain.SoftwareEnum.A3Muri And AUStatic Is Nothing Then Exit Sub 'non dovrebbe accadere mai
        If GetWeight() <= 0 Then Exit Sub

        If Vb Is Nothing Then Exit Sub 'Ci possono essere dei rari casi questo sia verificato.
        If LimitStates Is Nothing Then Exit Sub

        If model.Software = BaseLyr.BaseMain.SoftwareEnum.A3Muri AndAlso Not BaseMain.Demo AndAlso Not PostProc.UserInfo.VulnerabilityAddOn Then Exit Sub

        'Tutti i numeric list non che couple list e similaria dovrebbero avere la proprietà SetAllValid = TRUE 
        Vb.SetAllValid()
        ' Validity is reset to the full curve before a new restriction is applied below.
        For j = 0 To nTracks - 1
            Displ(j).SetAllValid()
            RelDispl(j).SetAllValid()
        Next

        'Imposto il punto di controllo
        If Displ(0).NumOfData > 0 Then
            ' The control-point series is rebuilt from the displacements.
            ControlPointDispl()
        End If


        ' Each shape branch ends in PostPhiCalculations, which sets Gamma and effective mass and
        ' calls ComputeReduced.
        If Not ControlPoint Is Nothing Then
            Select Case PhiType
                Case Model.PhiTypeEnum.MassUser
                    SetShapeHMass(True)

                Case Model.PhiTypeEnum.User
                    SetShapeUser(True)

                Case Model.PhiTypeEnum.Modal, Model.PhiTypeEnum.Elastic
                    PostPhiCalculations(True, silent)
            End Select
        End If

        'Prendo il minimo non importa il tipo di rottura
        Dim LSHO As LimitState = LimitStates.GetHigherOrderAmongstAll(model.Regulations.RegulationCollection(model.CurrentRegulation))

        ' The reduced curve is recomputed with the final Gamma, then the bilinear; the capacity
        ' step of the highest-order state, with upper limit 1000, bounds the valid range of Vb,
        ' Displ and RelDispl.
        ComputeReduced(Reduced)

        ComputeBilinear(Reduced, Bilinear)
        Dim neff As Integer = LSHO.ComputeLimitDisplacement(1000, True, , True)

        Vb.RestrictValidityUntil(neff)
        For j = 0 To nTracks - 1
            Displ(j).RestrictValidityUntil(neff)
            RelDispl(j).RestrictValidityUntil(neff)
        Next

        ' Setting Nothing makes ComputeBilinear create a new object; it reads its trapezoid range
        ' from Vb.GetLastValid, so the new fit covers only the restricted steps.
        Bilinear = Nothing 'Deve essere verificato ogni volta, se la curva si accorcia o allunga. 
        If Not Reduced Is Nothing Then ComputeBilinear(Reduced, Bilinear)

        ' Demand and ratios of all limit states are computed on that fit.
        ComputeDisplacementVulnerability(True)
    End Sub

    ''' <summary>
    ''' Procedura per il calcolo della pushover con procedura speciale espressamente per le norme Tecniche 2018, 
    ''' ed in particolare per il nuovo criterio relativo al NLT
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub AssessmentProcessNTC18(Optional ByVal silent As Boolean = True)

        ' Same guards and shape steps as AssessmentProcess; the bilinear is fitted on the full
        ' curve, and DoAssesment then restricts the curve to the highest-order state's capacity
        ' step and refits.
        If model.Software = BaseLyr.BaseMain.SoftwareEnum.A3Muri And AUStatic Is Nothing Then Exit Sub 'non dovrebbe accadere mai
        If GetWeight() <= 0 Then Exit Sub

        If Vb Is Nothing Then Exit Sub 'Ci possono essere dei rari casi questo sia verificato.
        If LimitStates Is Nothing Then Exit Sub

        If model.Software = BaseLyr.BaseMain.SoftwareEnum.A3Muri AndAlso Not BaseMain.Demo AndAlso Not PostProc.UserInfo.VulnerabilityAddOn Then Exit Sub

        'Tutti i numeric list non che couple list e similaria dovrebbero avere la proprietà SetAllValid = TRUE 
        Vb.SetAllValid()
        For j = 0 To nTracks - 1
            Displ(j).SetAllValid()
            RelDispl(j).SetAllValid()
        Next

        'Imposto il punto di controllo
        If Displ(0).NumOfData > 0 Then
            ControlPointDispl()
        End If


        If Not ControlPoint Is Nothing Then
            Select Case PhiType
                Case Model.PhiTypeEnum.MassUser
                    SetShapeHMass(True)

                Case Model.PhiTypeEnum.User
                    SetShapeUser(True)

                Case Model.PhiTypeEnum.Modal, Model.PhiTypeEnum.Elastic
                    PostPhiCalculations(True, silent)
            End Select
        End If

        ComputeBilinear(Reduced, Bilinear)

        DoAssesment(LimitStates.GetHigherOrderAmongstAll(model.Regulations.RegulationCollection(model.CurrentRegulation)), True)

    End Sub

    ''' <summary>
    ''' trova la vulnerabilità fino al primo step valido
    ''' </summary>
    ''' <param name="lsu"></param>
    ''' <remarks></remarks>
    Private Sub DoAssesment(lsu As LimitState, IsSLC As Boolean, Optional ByVal silent As Boolean = True)

        ' neff is lsu's capacity step with upper limit 1000; all curves are restricted to it
        ' before the control point, shape and bilinear are recomputed.
        Dim neff As Integer = lsu.ComputeLimitDisplacement(1000, True, , True)

        Vb.RestrictValidityUntil(neff)
        For j = 0 To nTracks - 1
            Displ(j).RestrictValidityUntil(neff)
            RelDispl(j).RestrictValidityUntil(neff)
        Next


        'Imposto il punto di controllo
        If Displ(0).NumOfData > 0 Then

            ' The control-point series is rebuilt only when IsSLC is True.
            If IsSLC Then ControlPointDispl()

        End If


        If Not ControlPoint Is Nothing Then
            Select Case PhiType
                Case Model.PhiTypeEnum.MassUser
                    SetShapeHMass(IsSLC)

                Case Model.PhiTypeEnum.User
                    SetShapeUser(IsSLC)

                Case Model.PhiTypeEnum.Modal, Model.PhiTypeEnum.Elastic
                    PostPhiCalculations(IsSLC, silent)

            End Select
        End If

        Bilinear = Nothing 'Deve essere verificato ogni volta, se la curva si accorcia o allunga. 
        If Not Reduced Is Nothing Then ComputeBilinear(Reduced, Bilinear)

        ComputeDisplacementVulnerability(IsSLC)
    End Sub

    Private Sub SetShapeHMass(IsSLC As Boolean)

        'fisso la forma mag(m*h) equivalente a   phii = qi * mi * hi
        'con qi variabile per cui normalizzo a (phi) di controllo
        Dim MxHeight(ModelPoints.Count - 1), Phi0, h0 As Single
        Dim i As Integer
        For i = 0 To ModelPoints.Count - 1
            MxHeight(i) = ModelPoints.ModelPointCollection(i).GetMass
            If MxHeight(i) <= 0 Then MxHeight(i) = 0
        Next

        Phi0 = 0
        h0 = model.BaseLevel
        ' φ accumulates mass times storey height, φi = φ(i−1) + mi·(Hi − H(i−1)) from the base,
        ' with negative masses counted as zero; masses 2 and 1 at 300 and 600 over base 0 give 600
        ' and 900, then 0.667 and 1 after normalizing on the top point.
        For i = 0 To ModelPoints.Count - 1
            ModelPoints.ModelPointCollection(i).Phi = Phi0 + MxHeight(i) * (ModelPoints.ModelPointCollection(i).H - h0)
            Phi0 = ModelPoints.ModelPointCollection(i).Phi
            h0 = ModelPoints.ModelPointCollection(i).H
        Next

        ' NormalizePhi reads the control point, so ControlPoint must be set.
        NormalizePhi()
        PostPhiCalculations(IsSLC)

    End Sub

    Private Sub SetShapeUser(IsSLC As Boolean)


        ' User Phi values are copied; if all are zero the mass-height shape is used instead and
        ' stored back as UserPhi, so the next call finds user values.
        Dim UserPhiAssign As Boolean = False
        For i = 0 To ModelPoints.Count - 1
            ModelPoints.ModelPointCollection(i).Phi = ModelPoints.ModelPointCollection(i).UserPhi
            If ModelPoints.ModelPointCollection(i).Phi <> 0 Then UserPhiAssign = True
        Next

        If Not UserPhiAssign Then
            SetShapeHMass(IsSLC)

            For i = 0 To ModelPoints.Count - 1
                ModelPoints.ModelPointCollection(i).UserPhi = ModelPoints.ModelPointCollection(i).Phi
            Next

        End If

        ' Normalization and the Gamma step run again here, also after the fallback already ran
        ' them.
        NormalizePhi()
        PostPhiCalculations(IsSLC)
    End Sub

    Public Sub PostPhiCalculations(IsSLC As Boolean, Optional ByVal silent As Boolean = True)

        ' Shape types ordered below Elastic compute Gamma and mass from the point shape; the modal
        ' type reads them from modal output for Mode and Direction, while Elastic changes neither.
        If PhiType < Model.PhiTypeEnum.Elastic Then

            PhiCalculations()

        ElseIf PhiType = Model.PhiTypeEnum.Modal Then
            'In questo caso la massa effettiva è la massa equivalente a 1 modo proprio
            Call _3DOutFile.GetGammaAndMassEff(model.Elements.AUModal, Direction, Mode, Gamma, MassEffective, silent, Me.AUStatic.Name)

            ' A modal Gamma below 1 is folded into the mass and set to 1, so 0.8 with mass 100
            ' gives mass 80 and Gamma 1.
            If Gamma < 1 Then
                If Not silent Then _
                    ShowMessage.ShowMsg(Language.GetFromDictionary("PushSet", "PushSet_Msg113"), MsgBoxStyle.Critical, "3DMacro - " & Me.AUStatic.Name)
                MassEffective *= Gamma
                Gamma = 1
            End If

            model.CurrentAn.SetToZero()

        End If

        'Just to store the information
        ComputeReduced(Reduced)

    End Sub


#End Region


#Region "Direzione sisma"
    Public Overrides Function PushDir(dir As Model.DirEnum) As Boolean
        ' Any accepts every direction; X and Y test whether Direction is parallel to that axis,
        ' and any other value gives False.
        If dir = Model.DirEnum.Any Then
            Return True
        ElseIf dir = Model.DirEnum.X Then
            Return Direction.IsParallel(New Vector3F(1, 0, 0))
        ElseIf dir = Model.DirEnum.Y Then
            Return Direction.IsParallel(New Vector3F(0, 1, 0))
        Else
            Return False
        End If
    End Function


#End Region

#Region "Visualizzazione Vulnerabilità"
    Public Overrides Sub ShowDisplacementVulnerability(ls As LimitState, lw As ListView, Optional ByVal lbl As Label = Nothing, _
                                                       Optional ByVal Clear As Boolean = True, Optional ByVal cGauge As cGauge = Nothing, _
                                                       Optional ByVal ucForceCapacity As UnitsControl = Nothing, Optional ByVal ucForceDemand As UnitsControl = Nothing, _
                                                       Optional ByVal cGaugeForce As cGauge = Nothing, Optional ByVal lblForceRatio As Label = Nothing, Optional ByVal lblLimitForceRatio As Label = Nothing)


        ' Fills the list view with the limit state, capacity, demand and vulnerability groups;
        ' Bilinear must exist since its period T is read.
        If Clear Then lw.Items.Clear()
        Dim g As ListViewGroup = lw.Groups.Add("sl", Language.GetFromDictionary("PushSet", "PushSet_Msg079"))

        If ls.PGAFactor = 1 Then
            UtilBase.LWAdd(lw, g, Language.GetFromDictionary("PushSet", "PushSet_Msg080"), ls.LSD.Name)
        Else
            UtilBase.LWAdd(lw, g, Language.GetFromDictionary("PushSet", "PushSet_Msg081"), FormatStd(ls.PGAFactor * 100) & Language.GetFromDictionary("PushSet", "PushSet_Msg082") & ls.LSD.Name & ")")
        End If

        g = lw.Groups.Add(Language.GetFromDictionary("PushSet", "PushSet_Msg083"), Language.GetFromDictionary("PushSet", "PushSet_Msg084"))
        ' The row text depends on whether the bilinear period is below the state's Tc, the same
        ' split the demand formulas use.
        If Bilinear.T < ls.GetTc Then
            UtilBase.LWAdd(lw, g, Language.GetFromDictionary("PushSet", "PushSet_Msg085"), FormatStd(Bilinear.T, 4) & Language.GetFromDictionary("PushSet", "PushSet_Msg086") & FormatStd(ls.GetTc, 4) & Language.GetFromDictionary("PushSet", "PushSet_Msg087"))
        Else
            UtilBase.LWAdd(lw, g, Language.GetFromDictionary("PushSet", "PushSet_Msg088"), FormatStd(Bilinear.T, 4) & Language.GetFromDictionary("PushSet", "PushSet_Msg089") & FormatStd(ls.GetTc, 4) & Language.GetFromDictionary("PushSet", "PushSet_Msg090"))
        End If

        UtilBase.LWAdd(lw, g, Language.GetFromDictionary("PushSet", "PushSet_Msg091"), FormatStd(ls.LimitDisplacement, 3) & " cm")

        g = lw.Groups.Add("req", Language.GetFromDictionary("PushSet", "PushSet_Msg092"))

        If ls.LSD.UseSpectrumData Then
            UtilBase.LWAdd(lw, g, Language.GetFromDictionary("PushSet", "PushSet_Msg093"), Language.GetFromDictionary("PushSet", "PushSet_Msg094"))
        Else
            UtilBase.LWAdd(lw, g, Language.GetFromDictionary("PushSet", "PushSet_Msg095"), Language.GetFromDictionary("PushSet", "PushSet_Msg096"))
        End If

        ' ITA08 shows the PGA with S and the amplify factor on separate rows; other regulations
        ' show their product and the demand shear ratio.
        If model.Regulations.RegulationCollection(model.CurrentRegulation).Type = Regulation.RegulationType.ITA08 Then
            UtilBase.LWAdd(lw, g, Language.GetFromDictionary("PushSet", "PushSet_Msg097"), FormatStd(ls.ag * ls.LSD.S, 3), " g")
            UtilBase.LWAdd(lw, g, Language.GetFromDictionary("PushSet", "PushSet_Msg098"), model.Regulations.RegulationCollection(model.CurrentRegulation).GetPGAAmplifyFactor)
        Else
            UtilBase.LWAdd(lw, g, Language.GetFromDictionary("PushSet", "PushSet_Msg099"), FormatStd(ls.ag * ls.LSD.S * model.Regulations.RegulationCollection(model.CurrentRegulation).GetPGAAmplifyFactor, 3), " g")
            UtilBase.LWAdd(lw, g, Language.GetFromDictionary("PushSet", "PushSet_Msg114"), FormatStd(ls.BilinearVbmax / GetWeight, -3))
        End If


        If Bilinear.T < ls.GetTc Then
            UtilBase.LWAdd(lw, g, Language.GetFromDictionary("PushSet", "PushSet_Msg100"), FormatStd(ls.deMax, 3) & " cm")
            UtilBase.LWAdd(lw, g, Language.GetFromDictionary("PushSet", "PushSet_Msg101"), FormatStd(ls.qr, 4))
            UtilBase.LWAdd(lw, g, Language.GetFromDictionary("PushSet", "PushSet_Msg102"), FormatStd(ls.dMax, 3) & " cm")
        Else
            UtilBase.LWAdd(lw, g, Language.GetFromDictionary("PushSet", "PushSet_Msg103"), FormatStd(ls.dMax, 3) & " cm")
        End If


        g = lw.Groups.Add("vuln", Language.GetFromDictionary("PushSet", "PushSet_Msg104"))

        'Aggiunto check per step negativo
        If ls.nStepDemand >= 0 Then
            ' The demand step row appears only for a non-negative step, with a suffix telling
            ' whether the force analysis reached it.
            Dim b As String = ""
            If Not AUStatic Is Nothing Then
                If AUStatic.ForceAnalysis.nStep >= ls.nStepDemand Then
                    b = Language.GetFromDictionary("PushSet", "PushSet_Msg105")
                Else
                    b = Language.GetFromDictionary("PushSet", "PushSet_Msg106")

                End If

            End If
            UtilBase.LWAdd(lw, g, Language.GetFromDictionary("PushSet", "PushSet_Msg107"), Trim(Str(ls.nStepDemand)) & Language.GetFromDictionary("PushSet", "PushSet_Msg108") & Trim(Str(nData)) & b)
        End If


        ' R is shown as a percentage with thresholds 100 and 120 passed to GetThresholdIndex.
        UtilBase.LWAdd(lw, g, Language.GetFromDictionary("PushSet", "PushSet_Msg109"), FormatStd(ls.R * 100, 4), "%", UtilBase.GetThresholdIndex(ls.R * 100, 100, 120, 2, 1, 0))

        ' Width −2 lets the ListView size each column automatically.
        lw.Columns(0).Width = -2
        lw.Columns(1).Width = -2

        If Not lbl Is Nothing Then
            lbl.Text = Language.GetFromDictionary("PushSet", "PushSet_Msg110") & FormatStd(ls.R * 100, 4) & "%"
            ' The label turns green at R ≥ 1 and red below.
            If ls.R >= 1 Then
                lbl.ForeColor = Color.Green
            Else
                lbl.ForeColor = Color.Red
            End If
        End If

        ' The gauge takes the integer part of R·100, so 0.874 gives 87.
        If Not cGauge Is Nothing Then cGauge.Current = Int(ls.R * 100)

        ShowCheckByForce(ls, ucForceCapacity, ucForceDemand, lblForceRatio, lblLimitForceRatio, cGaugeForce)

    End Sub

    Private Sub ShowCheckByForce(ls As LimitState, ucForceCapacity As UnitsControl, ucForceDemand As UnitsControl, lblForceRatio As Label, lblLimitForceRatio As Label, cGaugeForce As cGauge)

        ' Outside ITA18 the demand shear comes from the higher-order limit state and the force
        ' ratio limit is 3.
        If model.Regulations.RegulationCollection(model.CurrentRegulation).Type <> Regulation.RegulationType.ITA18 Then

            Dim hls As LimitState = LimitStates.GetHigherOrder(model.Regulations.RegulationCollection(model.CurrentRegulation))

            If Not ucForceCapacity Is Nothing Then ucForceCapacity.Assign(Bilinear.Fy)
            If Not ucForceDemand Is Nothing Then ucForceDemand.Assign(hls.BilinearVbmax)


            If Not lblForceRatio Is Nothing Then
                lblForceRatio.Text = FormatStd(ls.ForceRatio, 2)
                If ls.ForceRatio > 3 Then
                    lblForceRatio.ForeColor = Color.Red
                    lblLimitForceRatio.Text = "> 3"
                Else
                    lblForceRatio.ForeColor = Color.DarkGreen
                    lblLimitForceRatio.Text = "< 3"
                End If
            End If

        Else

            ' Under ITA18 the state named "SLC" uses its own demand and a limit of 4; every other
            ' state shows the demand of the state named "SLV", which must exist.
            If ls.Name = "SLC" Then


                If Not ucForceCapacity Is Nothing Then ucForceCapacity.Assign(Bilinear.Fy)
                If Not ucForceDemand Is Nothing Then ucForceDemand.Assign(ls.BilinearVbmax)


                If Not lblForceRatio Is Nothing Then
                    lblForceRatio.Text = FormatStd(ls.ForceRatio, 2)
                    If ls.ForceRatio > 4 Then
                        lblForceRatio.ForeColor = Color.Red
                        lblLimitForceRatio.Text = "> 4"
                    Else
                        lblForceRatio.ForeColor = Color.DarkGreen
                        lblLimitForceRatio.Text = "< 4"
                    End If
                End If

            Else

                Dim hls As LimitState = LimitStates.LimitStateCollection(LimitStates.FindIndex("SLV"))

                If Not ucForceCapacity Is Nothing Then ucForceCapacity.Assign(Bilinear.Fy)
                If Not ucForceDemand Is Nothing Then ucForceDemand.Assign(hls.BilinearVbmax)


                If Not lblForceRatio Is Nothing Then
                    lblForceRatio.Text = FormatStd(ls.ForceRatio, 2)
                    If ls.ForceRatio > 3 Then
                        lblForceRatio.ForeColor = Color.Red
                        lblLimitForceRatio.Text = "> 3"
                    Else
                        lblForceRatio.ForeColor = Color.DarkGreen
                        lblLimitForceRatio.Text = "< 3"
                    End If
                End If

            End If

        End If

        ' The force gauge shows the integer part of 100·RF.
        If Not cGaugeForce Is Nothing Then cGaugeForce.Current = Int(100 * ls.RF)

    End Sub

#End Region

    Public Function GetWeight() As Single
        ' With SoftwareEnum.A3Muri the whole-model weight comes from AUStatic after UpdateWeight,
        ' and a single wall sums mass × 980.7 (the value the script export writes as g); otherwise
        ' UserWeight is added to that sum, so masses 1.5 and 2.5 with UserWeight 1 give 1 + 4 ×
        ' 980.7 = 3923.8.
        If model.Software = BaseLyr.BaseMain.SoftwareEnum.A3Muri Then
            If SingleWall Is Nothing Then
                AUStatic.UpdateWeight()
                Return AUStatic.Weight
            Else
                Dim tempw As Single = 0
                For Each mp As ModelPoint In ModelPoints
                    tempw += mp.GetMass() * 980.7
                Next
                Return tempw
            End If
        Else
            Dim a As Single = UserWeight
            If ModelPoints.Count > 0 Then
                For Each mp As ModelPoint In ModelPoints
                    a += mp.GetMass() * 980.7
                Next
            End If
            Return a
        End If
    End Function

    Public Sub SetFirstMode()
        ' Picks the mode whose participating-mass pair has the largest absolute 2D dot product
        ' with Direction; with direction (1, 0), mode 1 at (70, 5) beats mode 2 at (10, 80). Ties
        ' keep the earlier mode, and Mode is unchanged when the arrays are missing.
        If Not model.Elements Is Nothing AndAlso _
           Not model.Elements.AUModal Is Nothing AndAlso _
           Not model.Elements.AUModal.ParticipatingMassPercentX Is Nothing AndAlso Not model.Elements.AUModal.ParticipatingMassPercentY Is Nothing Then

            Dim nmodes = model.Elements.AUModal.GetNumModes
            Dim mpr As Single = 0
            For i = 1 To nmodes

                Dim temp As Single = Abs(New Vector3F(model.Elements.AUModal.ParticipatingMassPercentX(i - 1), _
                                                      model.Elements.AUModal.ParticipatingMassPercentY(i - 1), _
                                                      0).ScalarProduct2D(Direction))

                If temp > mpr Then
                    mpr = temp
                    Mode = i
                End If
            Next
        End If
    End Sub


    Public Overrides Function ContainsMJ(mj As AnalysisModelJoint) As Boolean
        ' Compares by reference against each model point's joint.
        If ModelPoints Is Nothing Then Return False
        For Each mp As ModelPoint In ModelPoints
            If mp.MJ Is mj Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' The multiplicator of mass of a joint in ESFL. Used in 3Muri visualization
    ''' </summary>
    ''' <param name="mj"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function MassCoefficient(mj As AnalysisModelJoint) As Single
        ' 0 when no point uses the joint.
        If ModelPoints Is Nothing Then Return 0
        For Each mp As ModelPoint In ModelPoints
            If mp.MJ Is mj Then Return mp.MassCoefficient
        Next
        Return 0
    End Function

    Public Overrides Function GetLastLimitState() As LimitState
        ' Needs at least one limit state.
        Return LimitStates.LimitStateCollection(LimitStates.Count - 1)
    End Function

    Public Overrides Function GetOneLimitState(LSD As LimitStateDefinition) As LimitState

        ' Matches the definition by reference; Nothing when no state uses it.
        For Each ls As LimitState In LimitStates
            If ls.LSD Is LSD Then Return ls
        Next

        Return Nothing

    End Function


    Public Overrides Function SomeLimiteStateIncludeInReport() As Boolean
        For Each ls As LimitState In LimitStates
            If ls.IncludeInReport Then Return True
        Next

        Return False
    End Function

    Public Overrides Function GetReducedDispl() As NumericList
        Return Reduced.Displ
    End Function


    Public Property Reduced As ReducedSystem
        Get
            Return Reduced_
        End Get
        Set(value As ReducedSystem)
            Reduced_ = value
        End Set
    End Property

    Public Property ControlPoint As ControlPoint
        Get
            Return ControlPoint_
        End Get
        Set(value As ControlPoint)
            ControlPoint_ = value
        End Set
    End Property

    Public Overrides Function GetLimitStates() As LimitStateCollection
        Return LimitStates
    End Function

    Public Overrides Property AUStatic As AUStatic
        Get
            Return AUStatic_
        End Get
        Set(value As AUStatic)
            AUStatic_ = value
        End Set
    End Property

    Public Overrides Property nData As Integer
        Get
            Return nData_
        End Get
        Set(value As Integer)
            nData_ = value
        End Set
    End Property

    Public Overrides Function ComputeLimitDisplacement(ls As LimitState, Upperlimit As Single, Optional ByVal InitialCurves As Boolean = False, Optional ByVal RelFromOtherLS As Boolean = False, Optional ByVal IsSLC As Boolean = True) As Integer

        ' Finds a limit state's capacity as the earliest reduced-curve step among its enabled
        ' criteria, capped by Upperlimit and the valid curve; it sets LimitDisplacement, LimitVb,
        ' nStepCapacity and CapacityEffectiveCriteria on ls, and most paths need Reduced.
        Dim _bilinear As BilinearSystem = Bilinear
        Dim _reduced As ReducedSystem = Reduced
        InitialCurves = True


        ' A customized capacity uses the stored step directly, clamped to the last reduced index,
        ' and skips every criterion.
        If ls.CustomizedCapacity Then

            ls.CapacityEffectiveCriteria = LimitStateDefinition.LDType.None

            If ls.CustomizedCapacityStep < _reduced.Displ.NumOfData Then
                ls.LimitDisplacement = _reduced.Displ.Data(ls.CustomizedCapacityStep)
                ComputeLimitDisplacement = ls.CustomizedCapacityStep
            Else
                ls.LimitDisplacement = _reduced.Displ.Data(_reduced.Displ.NumOfData - 1)
                ComputeLimitDisplacement = _reduced.Displ.NumOfData - 1
            End If

            Exit Function

        End If


        ' Without a criterion, the end of the analysis is the starting one.
        If ls.CapacityEffectiveCriteria = LimitStateDefinition.LDType.None Then ls.CapacityEffectiveCriteria = LimitStateDefinition.LDType.EndOfAnalysis

        'calcolo limite di spostamento
        Dim ncdm As Integer

        'Since the limit function of all procedure is always the end of the analysis in terms of 
        'reduced displacement, ncdm starts from the index of this last valid item
        ncdm = nData - 1

        If Not _reduced Is Nothing Then
            ' The limit displacement starts at the reduced displacement of the last step.
            ls.LimitDisplacement = _reduced.Displ.NumericList(ncdm)
        End If


        ' Criteria 1 to 26 are tried in order when enabled in the definition.
        For i = 1 To 26
            If ls.LSD.LimitDisplacementCriteria(i) Then

                ' With RelFromOtherLS, criteria 12 to 16 are skipped.
                If i <= 11 OrElse i >= 17 OrElse Not RelFromOtherLS Then 'Scarto i tagli non lineari stando attento che questi tagli 
                    'devono sempre essere valutati anche in caso
                    'RelFromOtherLS altrimenti si perde il taglio da relatvo a capacita

                    If i = LimitStateDefinition.LDType.CustomDisp Then         'SE STEP >=0 vedo guardo se il custom disp è minore del massimo disp allora qual è lo step


                        ' The custom displacement applies only when smaller than the current
                        ' limit; the limit becomes the smaller of the argument and the largest
                        ' reduced displacement, and the first step reaching it is returned at
                        ' once.
                        If ls.LimitDisplacement > ls.LSD.LimitDisplacementArguments(i) Then

                            ls.CapacityEffectiveCriteria = LimitStateDefinition.LDType.CustomDisp
                            ls.LimitDisplacement = UtilBase.Min(ls.LSD.LimitDisplacementArguments(i), _reduced.Displ.Max)

                            For j = 0 To _reduced.nData - 1
                                If _reduced.Displ.Data(j) >= ls.LimitDisplacement Then
                                    ncdm = j
                                    ls.nStepCapacity = j 'ls.nStepCapacity sarà lo step ridotto con la funzione CustomDisp 
                                    ComputeLimitDisplacement = j
                                    Exit Function
                                End If
                            Next
                            ComputeLimitDisplacement = _reduced.nData - 1
                            Exit Function
                        End If

                    Else
                        ' Any other criterion wins when its step is earlier, or equal while the
                        ' current criterion is still end of analysis; steps 40 and 25 from two
                        ' criteria leave 25.
                        Dim n As Integer = compute_single_criteria_limit_displacement_step(i, ls.LSD.LimitDisplacementArguments(i), ls, _bilinear, _reduced)

                        If n < ncdm OrElse (n = ncdm AndAlso ls.CapacityEffectiveCriteria = LimitStateDefinition.LDType.EndOfAnalysis) Then
                            ncdm = n
                            ls.CapacityEffectiveCriteria = i
                        End If

                        ' A negative step is clamped to 0 before the limit displacement is read.
                        If ncdm < 0 Then ncdm = 0
                        If Not _reduced Is Nothing Then
                            ls.LimitDisplacement = _reduced.Displ.Data(ncdm)
                        End If

                    End If

                End If

            End If
        Next

        'Trim delle parte con base taglio negativa
        If ls.LimitDisplacement < 0 Then
            ' A negative limit displacement is replaced by the last positive reduced displacement
            ' before the step, or by 0 when there is none.
            For i = ncdm - 1 To 0 Step -1
                If _reduced.Displ.Data(i) > 0 Then
                    ls.LimitDisplacement = _reduced.Displ.Data(i)
                    ncdm = i
                    GoTo fin_1
                End If
            Next
            ls.LimitDisplacement = 0
fin_1:
        End If


        'CONTROLLO FINALE
        If ls.LimitDisplacement > Upperlimit Then
            ' A limit above Upperlimit is cut to it, and the other limit state is marked as
            ' governing.
            ls.LimitDisplacement = Upperlimit
            ls.CapacityEffectiveCriteria = LimitStateDefinition.LDType.OtherLimitState
        End If

        'capacità per lo spostamento limite


        If Not _bilinear Is Nothing Then
            ' Capacity shear on the bilinear: proportional below uy, so Vby 100, uy 0.5 and limit
            ' 0.25 give 50, otherwise linear from (uy, Vby) to (uc, Vbc); a NaN or infinite uy
            ' takes the first branch.
            If ls.LimitDisplacement < _bilinear.uy OrElse Single.IsNaN(_bilinear.uy) OrElse Single.IsInfinity(_bilinear.uy) Then
                ls.LimitVb = _bilinear.Vby * ls.LimitDisplacement / _bilinear.uy
            Else
                ls.LimitVb = _bilinear.Vby + (ls.LimitDisplacement - _bilinear.uy) * (_bilinear.Vbc - _bilinear.Vby) / (_bilinear.uc - _bilinear.uy)
            End If
        End If

        Dim su As Integer
        If Not _reduced Is Nothing Then
            'Mi riporto all'interno del disp ridotto nel caso Vb non raggiunga il limite
            For i = 0 To _reduced.nData - 1
                If _reduced.Displ.Data(i) >= ls.LimitDisplacement Then
                    su = i
                    GoTo recupero
                End If
            Next
            Return -1

recupero:
            ncdm = su
            ' A step past the valid range is pulled back to the last valid one and marked
            ' TrimmedCurve; nStepCapacity takes this value, while the function returns the step
            ' found before the clamp.
            If ncdm > _reduced.Displ.GetLastValid Then
                ncdm = UtilBase.Max(_reduced.Displ.GetLastValid, 0)
                ls.LimitDisplacement = _reduced.Displ.Data(ncdm)
                ls.CapacityEffectiveCriteria = LimitStateDefinition.LDType.TrimmedCurve
            End If

            ls.nStepCapacity = ncdm

        Else
            Return ncdm
        End If

        Return su
    End Function

    ''' <summary>
    ''' Returns the reduced-curve step at which one criterion is first met; when the event never
    ''' happens most cases return _reduced.nData, one past the last index. Analysis event steps are
    ''' 1-based, hence GetStep() − 1.
    ''' </summary>
    Private Function compute_single_criteria_limit_displacement_step(ld As LimitStateDefinition.LDType, arg As Single, ls As LimitState, _bilinear As BilinearSystem, _reduced As ReducedSystem) As Integer

        Select Case ld
            ' The step before the first reduced displacement beyond the bilinear uy, or 0.
            Case LimitStateDefinition.LDType.BilinearSystemYielding

                'Basta ricercare lo spostamento del punto dove la bilineare diventa orizzontale
                Dim i As Integer = 0
                For i = 0 To _reduced.nData - 1
                    If _reduced.Displ.NumericList(i) > _bilinear.uy Then Exit For
                Next
                If i > 0 Then
                    Return i - 1
                Else
                    Return i
                End If

            Case LimitStateDefinition.LDType.MaxCb
                Return GetCbIndex(arg)

            Case LimitStateDefinition.LDType.MaxRelativeDispl
                Return MaxRelative(arg)

            Case LimitStateDefinition.LDType.UltimateRotation
                ' arg selects one of four first-event records, 0 to 3; other values fall through
                ' to the final return of nData − 1.
                Select Case arg
                    Case 0
                        If AUStatic.FirstUltimateRotation Is Nothing Then
                            Return _reduced.nData
                        Else
                            Return AUStatic.FirstUltimateRotation.GetStep() - 1 'deve essere sincronizzata alla forza
                        End If
                    Case 1
                        If AUStatic.FirstUltimateRotationInFreeFrame Is Nothing Then
                            Return _reduced.nData
                        Else
                            Return AUStatic.FirstUltimateRotationInFreeFrame.GetStep() - 1 'deve essere sincronizzata alla forza
                        End If
                    Case 2
                        If AUStatic.FirstUltimateRotationInColumn Is Nothing Then
                            Return _reduced.nData
                        Else
                            Return AUStatic.FirstUltimateRotationInColumn.GetStep() - 1 'deve essere sincronizzata alla forza
                        End If
                    Case 3
                        If AUStatic.FirstUltimateRotationInFreeColumn Is Nothing Then
                            Return _reduced.nData
                        Else
                            Return AUStatic.FirstUltimateRotationInFreeColumn.GetStep() - 1 'deve essere sincronizzata alla forza
                        End If
                End Select

            Case LimitStateDefinition.LDType.UltimateRotation075
                Select Case arg
                    Case 0
                        If AUStatic.First075UltimateRotation Is Nothing Then
                            Return _reduced.nData
                        Else
                            Return AUStatic.First075UltimateRotation.GetStep() - 1 'deve essere sincronizzata alla forza
                        End If
                    Case 1
                        If AUStatic.First075UltimateRotationInFreeFrame Is Nothing Then
                            Return _reduced.nData
                        Else
                            Return AUStatic.First075UltimateRotationInFreeFrame.GetStep() - 1 'deve essere sincronizzata alla forza
                        End If
                    Case 2
                        If AUStatic.First075UltimateRotationInColumn Is Nothing Then
                            Return _reduced.nData
                        Else
                            Return AUStatic.First075UltimateRotationInColumn.GetStep() - 1 'deve essere sincronizzata alla forza
                        End If
                    Case 3
                        If AUStatic.First075UltimateRotationInFreeColumn Is Nothing Then
                            Return _reduced.nData
                        Else
                            Return AUStatic.First075UltimateRotationInFreeColumn.GetStep() - 1 'deve essere sincronizzata alla forza
                        End If
                End Select

            Case LimitStateDefinition.LDType.YieldingRotation
                Select Case arg
                    Case 0
                        If AUStatic.FirstYieldingRotation Is Nothing Then
                            Return _reduced.nData
                        Else
                            Return AUStatic.FirstYieldingRotation.GetStep() - 1 'deve essere sincronizzata alla forza
                        End If
                    Case 1
                        If AUStatic.FirstYieldingRotationInFreeFrame Is Nothing Then
                            Return _reduced.nData
                        Else
                            Return AUStatic.FirstYieldingRotationInFreeFrame.GetStep() - 1 'deve essere sincronizzata alla forza
                        End If
                    Case 2
                        If AUStatic.FirstYieldingRotationInColumn Is Nothing Then
                            Return _reduced.nData
                        Else
                            Return AUStatic.FirstYieldingRotationInColumn.GetStep() - 1 'deve essere sincronizzata alla forza
                        End If
                    Case 3
                        If AUStatic.FirstYieldingRotationInFreeColumn Is Nothing Then
                            Return _reduced.nData
                        Else
                            Return AUStatic.FirstYieldingRotationInFreeColumn.GetStep() - 1 'deve essere sincronizzata alla forza
                        End If
                End Select

            Case LimitStateDefinition.LDType.VbReduction
                Return VbReduction(arg)

            Case LimitStateDefinition.LDType.VStoreyReduction
                Return VStoreyReduction(arg)

            Case LimitStateDefinition.LDType.PanelRotation

                If AUStatic.FirstLimitRotationInPanel Is Nothing Then
                    Return _reduced.nData
                Else
                    Return AUStatic.FirstLimitRotationInPanel.GetStep() - 1 'deve essere sincronizzata alla forza
                End If

            ' The result is the step before the first reduced displacement above arg% of the
            ' displacement at the capacity step of definition ct's state; 50% of 2.0 is 1.0, and a
            ' first exceedance at step 8 returns 7.
            Case LimitStateDefinition.LDType.LimitStatePercentage0,
                    LimitStateDefinition.LDType.LimitStatePercentage1,
                    LimitStateDefinition.LDType.LimitStatePercentage2,
                    LimitStateDefinition.LDType.LimitStatePercentage3,
                    LimitStateDefinition.LDType.LimitStatePercentage4
                'Il Displacement limite dipenderà dalla curva, ovvero dallo step di inizio ramo plastico
                Dim ct As Integer
                Select Case ld
                    Case LimitStateDefinition.LDType.LimitStatePercentage0
                        ct = 0
                    Case LimitStateDefinition.LDType.LimitStatePercentage1
                        ct = 1
                    Case LimitStateDefinition.LDType.LimitStatePercentage2
                        ct = 2
                    Case LimitStateDefinition.LDType.LimitStatePercentage3
                        ct = 3
                    Case LimitStateDefinition.LDType.LimitStatePercentage4
                        ct = 4
                End Select

                Dim lscp As LimitStateDefinition = model.Regulations.RegulationCollection(model.CurrentRegulation).LimitStateDefinitions.LimitStateDefinitionCollection(ct)
                ' LimitStates.Find must locate the state of definition ct; its stored
                ' nStepCapacity is used as it stands.
                Dim m3 As Integer = LimitStates.Find(lscp).nStepCapacity
                If Not _reduced Is Nothing Then
                    Dim cpm As Single = arg / 100 * _reduced.Displ.Data(m3)
                    For j = 0 To _reduced.nData - 1
                        If _reduced.Displ.Data(j) > cpm Then
                            m3 = j - 1
                            If m3 >= 0 Then
                                Return m3
                            Else
                                Return 0
                            End If
                        End If
                    Next
                End If

                Return _reduced.nData

            Case LimitStateDefinition.LDType.OtherLimitState

                'Guardo se prima di uno stato limite di tipo qualcosa non limitante codesto non mangia 
                Dim found As Boolean = False

                ' Uses the capacity step of the first limit state after ls whose criterion is set.
                For i = 0 To LimitStates.Count - 1
                    If LimitStates.LimitStateCollection(i).CapacityEffectiveCriteria <> LimitStateDefinition.LDType.None And found Then
                        Return LimitStates.LimitStateCollection(i).nStepCapacity
                    End If
                    If LimitStates.LimitStateCollection(i) Is ls Then found = True
                Next

                Return _reduced.nData


            Case LimitStateDefinition.LDType.PanelShearYielding
                If AUStatic.FirstYeldingShearOfPanel Is Nothing Then
                    Return _reduced.nData
                Else
                    Return AUStatic.FirstYeldingShearOfPanel.GetStep() - 1 'deve essere sincronizzata alla forza
                End If


            Case LimitStateDefinition.LDType.PanelShearRupture
                If AUStatic.FirstRoptureShearOfPanel Is Nothing Then
                    Return _reduced.nData
                Else
                    Return AUStatic.FirstRoptureShearOfPanel.GetStep() - 1 'deve essere sincronizzata alla forza
                End If

            Case LimitStateDefinition.LDType.PanelMomentYielding
                If AUStatic.FirstYeldingBendingOfPanel Is Nothing Then
                    Return _reduced.nData
                Else
                    Return AUStatic.FirstYeldingBendingOfPanel.GetStep() - 1 'deve essere sincronizzata alla forza
                End If

            Case LimitStateDefinition.LDType.FrameLimitShear
                Select Case arg
                    Case 0
                        If AUStatic.FirstLimitShearOfFrame Is Nothing Then
                            Return _reduced.nData
                        Else
                            Return AUStatic.FirstLimitShearOfFrame.GetStep() - 1 'deve essere sincronizzata alla forza
                        End If
                    Case 1
                        If AUStatic.FirstLimitShearOfFrameInFreeFrame Is Nothing Then
                            Return _reduced.nData
                        Else
                            Return AUStatic.FirstLimitShearOfFrameInFreeFrame.GetStep() - 1 'deve essere sincronizzata alla forza
                        End If
                    Case 2
                        If AUStatic.FirstLimitShearOfFrameInColumn Is Nothing Then
                            Return _reduced.nData
                        Else
                            Return AUStatic.FirstLimitShearOfFrameInColumn.GetStep() - 1 'deve essere sincronizzata alla forza
                        End If
                    Case 3
                        If AUStatic.FirstLimitShearOfFrameInFreeColumn Is Nothing Then
                            Return _reduced.nData
                        Else
                            Return AUStatic.FirstLimitShearOfFrameInFreeColumn.GetStep() - 1 'deve essere sincronizzata alla forza
                        End If
                End Select


            Case LimitStateDefinition.LDType.AllPiersRotation
                Dim step1 As Integer = -1
                If Not AUStatic.FirstLimitAllPiersRotationAndShearDeformation Is Nothing Then
                    step1 = AUStatic.FirstLimitAllPiersRotationAndShearDeformation.GetStep() - 1
                End If

                Dim step2 As Integer = -1
                If Not AUStatic.FirstLimitAllPiersRotation Is Nothing Then
                    step2 = AUStatic.FirstLimitAllPiersRotation.GetStep() - 1
                End If

                ' Of the two event steps the earlier present one is used, and nData when neither
                ' happened.
                If step1 = -1 And step2 = -1 Then Return _reduced.nData
                If step1 = -1 And step2 > -1 Then Return step2
                If step2 = -1 And step1 > -1 Then Return step1

                Return UtilBase.Min(step1, step2)


            Case LimitStateDefinition.LDType.AllPiersShearDeformation
                Dim step1 As Integer = -1
                If Not AUStatic.FirstLimitAllPiersRotationAndShearDeformation Is Nothing Then
                    step1 = AUStatic.FirstLimitAllPiersRotationAndShearDeformation.GetStep() - 1
                End If

                Dim step2 As Integer = -1
                If Not AUStatic.FirstLimitAllPiersShearDeformation Is Nothing Then
                    step2 = AUStatic.FirstLimitAllPiersShearDeformation.GetStep() - 1
                End If

                If step1 = -1 And step2 = -1 Then Return _reduced.nData
                If step1 = -1 And step2 > -1 Then Return step2
                If step2 = -1 And step1 > -1 Then Return step1


                Return UtilBase.Min(step1, step2)


            Case LimitStateDefinition.LDType.AllPiersShearStrength
                If AUStatic.FirstLimitAllPiersShearStrength Is Nothing Then
                    Return _reduced.nData
                Else
                    Dim ss As Integer = AUStatic.FirstLimitAllPiersShearStrength.GetStep() - 1
                    Dim i As Integer


                    ' The event step is compared with the step before the reduced shear first
                    ' exceeds 75% of its value at MaxCb, and the later is returned with the flag
                    ' recording that the 75% step governs; 75% of 120 is 90, first exceeded at
                    ' step 5, so i = 4, and an event at step 3 returns 4 with the flag True.
                    Dim trs As Single = 0.75 * _reduced.Vb.NumericList(MaxCb)

                    For i = 0 To _reduced.nData - 1
                        If _reduced.Vb.NumericList(i) > trs Then Exit For
                    Next

                    If i > 0 Then
                        i -= 1
                    Else
                        i = 0
                    End If

                    ls._75CbmaxCriteria = ss < i

                    Return UtilBase.Max(ss, i)
                End If

        End Select

        ' Criteria without a case return the last index.
        Return _reduced.nData - 1
    End Function


    ''' <summary>
    ''' TRUE if the curve overcome the Upperlimit
    ''' </summary>
    ''' <param name="ls"></param>
    ''' <param name="UpperLimit"></param>
    ''' <param name="IsSLC"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function doComputeDisplacementVulnerability(ls As LimitState, UpperLimit As Single, IsSLC As Boolean) As Integer

        ' Under IsSLC a missing bilinear gives 0 without touching ls.
        If IsSLC AndAlso Bilinear Is Nothing Then Return 0

        ' Capacity is recomputed, then demand dMax from the spectrum; R = capacity / demand and V
        ' = 1/R, so 2.4 over 3.0 gives R 0.8 and V 1.25.
        ls.nStepCapacity = ComputeLimitDisplacement(ls, UpperLimit, True, , IsSLC) 'Force a new calculations

        'demand
        ls.dMax = compute_dmax_for_pga(ls, ls.ag, ls.deMax, ls.BilinearVbmax, ls.qr, IsSLC)
        ls.R = ls.LimitDisplacement / ls.dMax
        ls.V = 1 / ls.R

        CalculatedDisplacementVulnerability = True
        ' The demand step is looked up on the reduced displacement series.
        ls.nStepDemand = Reduced.Displ.Find(ls.dMax) 'The relative displacement condition must deal with the reduced curve and not only the pushover or other procedures. 
        Dim ls1 As LimitState = LimitStates.GetHigherOrder(model.Regulations.RegulationCollection(model.CurrentRegulation))
        ' RF uses the regulation's higher-order state; under ITA18 states other than "SLC" use the
        ' "SLV" state instead.
        ls.RF = compute_rf_for_pga(ls1, ls1.ag, ls.ForceRatio)

        If model.Regulations.RegulationCollection(model.CurrentRegulation).Type = Regulation.RegulationType.ITA18 Then
            If ls.Name <> "SLC" Then
                ls1 = LimitStates.LimitStateCollection(LimitStates.FindIndex("SLV"))
                ls.RF = compute_rf_for_pga(ls1, ls1.ag, ls.ForceRatio)
            End If
        End If

        doComputeDisplacementVulnerability = ls.nStepDemand

    End Function

    ''' <summary>
    ''' PGA fro a given capacity when PGA does not influence the capacity step
    ''' </summary>
    ''' <param name="ls"></param>
    ''' <param name="IsSLV"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function CapacityForcePGA(ls As LimitState, Optional ByVal IsSLV As Boolean = False) As Single
        ' Returns ag times RF; compute_rf_for_pga also stores RF on ls.
        Dim Force_Ratio As Single
        Dim rf As Single = compute_rf_for_pga(ls, ls.ag, Force_Ratio) 'Note that all limit state obtain the same capacity whenever capacity does not depend on the PGA
        Return ls.ag * rf
    End Function

    Public Overrides Function DisplacementPGA_old(ls As LimitState, TargetDisplacement As Single) As Single
        Return 0
    End Function


    Public Overrides Function Displacement_ag(ls As LimitState, TargetDisplacement As Single, ByRef Tr As Single) As Single

        ' Picks the search by source: spectrum data, the ITA08 and ITA18 types, or EU; any other
        ' type returns 0.
        If ls.LSD.UseSpectrumData Then
            Return Displacement_ag_RSL(ls, TargetDisplacement, Tr)
        ElseIf reg.Type = Regulation.RegulationType.ITA08 OrElse reg.Type = Regulation.RegulationType.ITA18 Then
            Return Displacement_ag_NTC(ls.LSD, TargetDisplacement, Tr)
        ElseIf reg.Type = Regulation.RegulationType.EU Then
            Return Displacement_ag_EU(ls, TargetDisplacement, Tr)
        End If

        Return 0

    End Function


    Public Function Displacement_ag_NTC(ls As LimitStateDefinition, TargetDisplacement As Single, ByRef Tr As Single) As Single

        ' Finds the ag and return period whose demand equals TargetDisplacement within 0.001,
        ' searching return periods 10 to 10000.
        Dim epsilon As Single = 0.001 'Quanto deve essere la vicinanza di "TargetDisplacement" a "DispA"?

        Dim q_r, d_min, d_max, ag_Tr, ag_min, ag_max As Single
        Dim min_Tr As Single = 10, max_Tr As Single = 10000

        d_min = compute_dmax_for_Tr(ls, min_Tr, q_r, ag_min)
        d_max = compute_dmax_for_Tr(ls, max_Tr, q_r, ag_max)

        ' The definition's own period is accepted when close enough; targets outside the demands
        ' at 10 and 10000 are clamped to those periods, and anything between goes to
        ' IterpoletionProcedure.
        If Abs(compute_dmax_for_Tr(ls, ls.Tr, q_r, ag_Tr) - TargetDisplacement) < epsilon Then
            Tr = ls.Tr
            Return ag_Tr
        ElseIf d_min > TargetDisplacement Then
            Tr = min_Tr
            Return ag_min
        ElseIf d_max < TargetDisplacement Then
            Tr = max_Tr
            Return ag_max
        Else
            Return IterpoletionProcedure(ls, TargetDisplacement, min_Tr, max_Tr, d_min, d_max, ag_min, ag_max, Tr)
        End If

    End Function


    Public Function Displacement_ag_RSL(ls As LimitState, TargetDisplacement As Single, ByRef Tr As Single) As Single

        'First build the sorted lists of returns periods, pga and displacements
        Dim epsilon As Single = 0.001 'Quanto deve essere la vicinanza di "TargetDisplacement" a "DispA"?
        Dim cb As Single
        Dim TrA, TrB, dispA, dispB, qr_min, qr_max As Single

        ' One entry per enabled limit state: return period, ag and demand, in LimitStates order.
        Dim dsTr As New List(Of Single) 'Displacement at given return period using RSL rule
        Dim Trs As New List(Of Single) 'Return period
        Dim pgas As New List(Of Single) 'PGA
        For Each lsn As LimitState In LimitStates
            If lsn.LSD.Enabled Then
                Trs.Add(lsn.LSD.Tr)
                pgas.Add(lsn.LSD.ag)
                dsTr.Add(compute_dmax_for_RSL(ls, lsn.LSD, cb))
            End If
        Next


        ' An exact match within 0.001 returns that state's ag and period.
        For i = 0 To dsTr.Count - 1
            If Abs(dsTr(i) - TargetDisplacement) < epsilon Then
                Tr = Trs(i)
                Return pgas(i)
            End If
        Next


        'extrapolate
        If dsTr.Min() > TargetDisplacement Then
            ' Targets below or above all demands are extrapolated by ScaleSpectrumParameter from
            ' the smallest or largest entries.
            Return ScaleSpectrumParameter(ls.LSD, pgas.Min, Trs.Min(), TargetDisplacement, Tr, dsTr.Min())
        ElseIf dsTr.Max < TargetDisplacement Then
            Return ScaleSpectrumParameter(ls.LSD, pgas.Max, Trs.Max(), TargetDisplacement, Tr, dsTr.Max)
        End If

        'intermediate case
        For i = 0 To Trs.Count - 2
            ' The last adjacent pair bracketing the target is kept; the pairing takes demands to
            ' grow with list position.
            If dsTr(i) < TargetDisplacement AndAlso dsTr(i + 1) > TargetDisplacement Then
                TrA = Trs(i)
                TrB = Trs(i + 1)
                dispA = dsTr(i)
                dispB = dsTr(i + 1)
                qr_min = pgas(i)
                qr_max = pgas(i + 1)
            End If
        Next

        Return IterpoletionProcedure(ls.LSD, TargetDisplacement, TrA, TrB, dispA, dispB, qr_min, qr_max, Tr)

    End Function

    Public Function Displacement_ag_EU(ls As LimitState, TargetDisplacement As Single, ByRef Tr As Single) As Single


        Dim epsilon As Single = 0.001 'Quanto deve essere la vicinanza di "TargetDisplacement" a "DispA"?
        Dim TrA, TrB, dispA, dispB, qr_min, qr_max As Single

        ' Same search as Displacement_ag_RSL, with each demand from compute_dmax_for_pga, which
        ' also overwrites each state's deMax, BilinearVbmax and qr.
        Dim dsTr As New List(Of Single) 'Displacement at given return period using RSL rule
        Dim Trs As New List(Of Single) 'Return period
        Dim pgas As New List(Of Single) 'PGA
        For Each lsn As LimitState In LimitStates
            If lsn.LSD.Enabled Then
                Trs.Add(lsn.LSD.Tr)
                pgas.Add(lsn.LSD.ag)
                dsTr.Add(compute_dmax_for_pga(lsn, lsn.ag, lsn.deMax, lsn.BilinearVbmax, lsn.qr, False))
            End If
        Next

        For i = 0 To dsTr.Count - 1
            If Abs(dsTr(i) - TargetDisplacement) < epsilon Then
                Tr = Trs(i)
                Return pgas(i)
            End If
        Next


        'extrapolate
        If dsTr.Min() > TargetDisplacement Then
            Return ScaleSpectrumParameter(ls.LSD, pgas.Min, Trs.Min(), TargetDisplacement, Tr, dsTr.Min())
        ElseIf dsTr.Max < TargetDisplacement Then
            Return ScaleSpectrumParameter(ls.LSD, pgas.Max, Trs.Max(), TargetDisplacement, Tr, dsTr.Max)
        End If

        'intermediate case
        For i = 0 To Trs.Count - 2
            If dsTr(i) < TargetDisplacement AndAlso dsTr(i + 1) > TargetDisplacement Then
                TrA = Trs(i)
                TrB = Trs(i + 1)
                dispA = dsTr(i)
                dispB = dsTr(i + 1)
                qr_min = pgas(i)
                qr_max = pgas(i + 1)
            End If
        Next

        Return IterpoletionProcedure(ls.LSD, TargetDisplacement, TrA, TrB, dispA, dispB, qr_min, qr_max, Tr)

    End Function

    Public Function IterpoletionProcedure(ls As LimitStateDefinition, TargetDisplacement As Single, min_Tr As Single, max_Tr As Single, _
                                          d_min As Single, d_max As Single, ag_min As Single, ag_max As Single, ByRef Tr As Single) As Single

        ' Bisection on return period between min_Tr and max_Tr, up to 1000 cycles or until the
        ' midpoint stops changing.
        Dim epsilon As Single = 0.001 'Quanto deve essere la vicinanza di "TargetDisplacement" a "DispA"?
        Dim db As Single
        Dim ag As Single
        Dim cb As Single
        Dim dTr As Single = 0.5 * (min_Tr + max_Tr)
        Dim dodTr As Single = 0
        Dim cycle As Integer = 0


        Do While cycle < 1000 AndAlso dodTr <> dTr
            dodTr = dTr
            cycle += 1
            ' With spectrum data or EU, demand and ag at dTr are interpolated on log scales
            ' through LogP; otherwise compute_dmax_for_Tr evaluates them at dTr.
            If ls.UseSpectrumData OrElse reg.Type = Regulation.RegulationType.EU Then

                db = 10 ^ (LimitStateDefinition.LogP(d_min, d_max, min_Tr, max_Tr, dTr))
                ag = 10 ^ (LimitStateDefinition.LogP(ag_min, ag_max, min_Tr, max_Tr, dTr))
            Else
                db = compute_dmax_for_Tr(ls, dTr, cb, ag)
            End If


            ' A NaN or infinite demand ends the search with 0 for both ag and Tr.
            If Single.IsNaN(db) OrElse Single.IsInfinity(db) Then
                Tr = 0
                Return 0
            End If

            If Math.Abs(db - TargetDisplacement) < epsilon Then
                Tr = dTr
                Return ag
            ElseIf db > TargetDisplacement Then
                ' A demand above the target lowers the upper bound, otherwise the lower bound
                ' rises; bounds 10 and 10000 start at 5005, and an excess there moves the next
                ' midpoint to 2507.5.
                max_Tr = dTr
                d_max = db
                ag_max = ag
            Else
                min_Tr = dTr
                d_min = db
                ag_min = ag
            End If

            dTr = 0.5 * (min_Tr + max_Tr)
        Loop

        Tr = dTr
        Return ag
    End Function


    Private Function ScaleSpectrumParameter(ls As LimitStateDefinition, ag_rsl As Single, Tr_rsl As Single, disp_target As Single, ByRef Tr_target As Single, Optional ByVal disp_rsl As Single = 0) As Single

        Dim d As Single = 0
        ' ITA08/ITA18: the NTC search gives ag at the target, scaled by ag_rsl over the ag that
        ' compute_dmax_for_Tr returns at Tr_rsl into disp_tr_rsl.
        If reg.Type = Regulation.RegulationType.ITA08 OrElse reg.Type = Regulation.RegulationType.ITA18 Then
            Dim disp_tr_rsl As Single
            Dim q_r As Single
            d = Displacement_ag_NTC(ls, disp_target, Tr_target)
            compute_dmax_for_Tr(ls, Tr_rsl, q_r, disp_tr_rsl)
            d = d * ag_rsl / disp_tr_rsl

        ElseIf reg.Type = Regulation.RegulationType.EU Then

            ' EU: the period grows in proportion to displacement, clamped to 10..10000, and ag in
            ' proportion to period; Tr 475 with target 6 against 3 gives 950, and ag 0.2 becomes
            ' 0.4.
            Tr_target = Tr_rsl * disp_target / disp_rsl

            If Tr_target > 10000 Then Tr_target = 10000
            If Tr_target < 10 Then Tr_target = 10

            d = ag_rsl * Tr_target / Tr_rsl

        End If

        Return d

    End Function


    Private Function compute_dmax_for_Tr(ls As LimitStateDefinition, Tr As Single, ByRef q_r As Single, ByRef ag As Single) As Single


        ' q0star is the definition's TC; for EU the regulation's Importance is set from its
        ' amplify factor before the spectrum is read.
        Dim q0star = ls.TC
        Dim _bilinear As BilinearSystem = Bilinear

        Dim dmax, Sd, Sa As Single

        Dim reg_ As Regulation
        reg_ = model.Regulations.RegulationCollection(model.CurrentRegulation)
        If reg_.Type = Regulation.RegulationType.EU Then
            DirectCast(reg_, RegulationEU).Importance = model.Regulations.RegulationCollection(model.CurrentRegulation).GetPGAAmplifyFactor
        End If

        ' Sa at the bilinear period for Tr also returns ag; Sd = Sa·980.7·T²/39.4784..., so Sa 0.5
        ' and T 0.4 give about 1.99.
        Sa = reg_.SpectralValueForTr(_bilinear.T, Tr, ag)
        Sd = Sa * 980.7F / (39.47841760435743 / _bilinear.T ^ 2)

        ' Below q0star, q_r = Sa·980.7·m/Fy, and for q_r ≥ 1 dmax = Sd/q_r·(1 + (q_r −
        ' 1)·q0star/T), never below Sd; q_r 2, q0star 0.5 and T 0.4 give 1.125·Sd. Otherwise dmax
        ' = Sd with q_r = 1.
        If _bilinear.T < q0star Then
            'caso in cui T<T0*
            q_r = Sa * 980.7F * _bilinear.m / _bilinear.Fy

            If q_r < 1 Then
                dmax = Sd
            Else
                dmax = Sd / q_r * (1 + (q_r - 1) * q0star / _bilinear.T)

                If dmax < Sd Then
                    dmax = Sd
                End If
            End If

        Else
            'caso in cui T >= T0*
            q_r = 1
            dmax = Sd
        End If

        compute_dmax_for_Tr = dmax


    End Function

    ''' <summary>
    ''' NOT tested yet
    ''' </summary>
    ''' <param name="ls"></param>
    ''' <param name="LSD"></param>
    ''' <param name="q_r"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function compute_dmax_for_RSL(ls As LimitState, LSD As LimitStateDefinition, ByRef q_r As Single) As Single


        ' Same rule with the spectrum of LSD, Tc from ls.GetTc and Sd scaled by ls.PGAFactor.
        Dim q0star = ls.GetTc
        Dim _bilinear As BilinearSystem = Bilinear

        Dim dmax, Sd, Sa As Single

        Dim reg_ As Regulation
        reg_ = model.Regulations.RegulationCollection(model.CurrentRegulation)
        If reg_.Type = Regulation.RegulationType.EU Then
            DirectCast(reg_, RegulationEU).Importance = model.Regulations.RegulationCollection(model.CurrentRegulation).GetPGAAmplifyFactor
        End If

        Sa = reg_.SpectralValue(_bilinear.T, LSD, False)
        Sd = Sa * 980.7F / (39.47841760435743 / _bilinear.T ^ 2) * ls.PGAFactor

        If _bilinear.T < q0star Then
            'caso in cui T<T0*
            q_r = Sa * 980.7F * _bilinear.m / _bilinear.Fy

            If q_r < 1 Then
                dmax = Sd
            Else
                dmax = Sd / q_r * (1 + (q_r - 1) * q0star / _bilinear.T)

                If dmax < Sd Then
                    dmax = Sd
                End If
            End If

        Else
            'caso in cui T >= T0*
            q_r = 1
            dmax = Sd
        End If

        Return dmax


    End Function


    ''' <summary>
    ''' Verifica: uno stato limite di collasso è verificato se per effetto di un sisma con PGA assegnata (Normalmente pari ag associata alle verifiche di servizio)
    ''' non si ha una richiesta in forza maggiore di quella standard definita dalle norma. is verificato anche lo stato limite.
    ''' </summary>
    ''' <param name="ls">Stato limite considerato nella verifica. Lo stato limite con fattore moltiplicativo più alto.</param>
    ''' <param name="assigned_PGA">Assegnata PGA (viene definto uno spettro con PGA non quella standard della normativa.</param>
    ''' <returns>Fattore R sulla capacità essere eguagliato al sisma associato alla PGA assegnata.</returns>
    ''' <remarks></remarks>
    Private Function compute_rf_for_pga(ls As LimitState, assigned_PGA As Single, ByRef Force_Ratio As Single) As Single

        ' Reinforced-concrete buildings get an infinite RF.
        If model.BuildingStructure = model.BuildingStructureType.ReinforcedConcrete Then Return Single.PositiveInfinity

        Dim _bilinear As BilinearSystem = Bilinear

        ' Force ratio is the state's demand shear over Fy, scaled by assigned_PGA/ag, so 600 over
        ' 200 at the state's own ag gives 3.
        Force_Ratio = ls.BilinearVbmax / _bilinear.Fy * (assigned_PGA / ls.ag)

        ' RF is 3 over ls.ForceRatio, or 4 over it for the state named "SLC" under ITA18, and is
        ' stored on ls; ForceRatio 1.5 gives RF 2.
        If model.Regulations.RegulationCollection(model.CurrentRegulation).Type = Regulation.RegulationType.ITA18 Then

            If ls.Name = "SLC" Then
                'so which acceleration should be at least consider in the vulnerability calculations. In any case the acceleration at the capacity state is always the same
                ls.RF = 4 / ls.ForceRatio
            Else
                ls.RF = 3 / ls.ForceRatio
            End If

        Else
            ls.RF = 3 / ls.ForceRatio
        End If

        Return ls.RF
    End Function

    Private Function compute_dmax_for_pga(ls As LimitState, assigned_pga As Single, ByRef de_max As Single, ByRef bilinear_Vbmax As Single, ByRef q_r As Single, IsSLC As Boolean) As Single

        Dim _bilinear As BilinearSystem = Bilinear

        Dim dmax, Sa As Single

        Dim reg_ As Regulation
        reg_ = model.Regulations.RegulationCollection(model.CurrentRegulation)
        If reg_.Type = Regulation.RegulationType.EU Then
            DirectCast(reg_, RegulationEU).Importance = model.Regulations.RegulationCollection(model.CurrentRegulation).GetPGAAmplifyFactor
        End If

        ' Sa is scaled by assigned_pga/ag; de_max is its spectral displacement times PGAFactor,
        ' and bilinear_Vbmax = Sa·980.7·m.
        Sa = reg_.SpectralValue(_bilinear.T, ls.LSD, False) * assigned_pga / ls.ag

        de_max = Sa * 980.7F / (39.47841760435743 / _bilinear.T ^ 2) * ls.PGAFactor


        bilinear_Vbmax = Sa * 980.7F * _bilinear.m


        ' Same correction as compute_dmax_for_Tr, with ls.GetTc as the corner period.
        If _bilinear.T < ls.GetTc Then
            'caso in cui T<T0*
            q_r = Sa * 980.7F * _bilinear.m / _bilinear.Fy

            If q_r < 1 Then
                dmax = de_max

            Else
                dmax = de_max / q_r * (1 + (q_r - 1) * ls.GetTc / _bilinear.T)

                If dmax < de_max Then
                    dmax = de_max
                End If
            End If

        Else

            'caso in cui T >= T0*
            q_r = 1
            dmax = de_max

        End If

        Return dmax

    End Function

    ''' <summary>
    ''' Legge lo spettro personalizzato dal file indicato e lo assegna alla definizione dello stato limite.
    ''' </summary>
    ''' <param name="LimitState"></param>
    ''' <param name="CustomSpectrumFileName"></param>
    ''' <remarks></remarks>
    Private Sub ReadCustomSpectrum(LimitState As LimitState, CustomSpectrumFileName As String)
        Dim fields As String()

        Try
            ' Each line gives two tab- or space-separated numbers, read as point x and y; the list
            ' replaces the definition's custom data and the regularized spectrum is rebuilt from
            ' it.
            If UtilBase.FileExists(CustomSpectrumFileName) Then
                Using parser As New FileIO.TextFieldParser(CustomSpectrumFileName)
                    parser.TextFieldType = FileIO.FieldType.Delimited
                    parser.SetDelimiters(vbTab, " ")
                    LimitState.LSD.CustomSpectrumData = New List(Of PointF)
                    While Not parser.EndOfData
                        fields = parser.ReadFields()
                        LimitState.LSD.CustomSpectrumData.Add(New PointF(Convert.ToSingle(fields(0)), Convert.ToSingle(fields(1))))
                    End While
                    parser.Close()
                End Using
                LimitState.LSD.RegSpectrumData = LimitState.LSD.RegolarizedSpectrum(LimitState.LSD.CustomSpectrumData)
            Else
                ' A missing file only warns; the definition keeps its previous spectrum data.
                ShowMessage.ShowMsg("Attenzione: per l'analsi """ & Name & """ è stato impostato uno spettro personalizzato per lo " & LimitState.Name & ", ma il file contenente i dati dello spettro non è stato trovato al percorso: " & CustomSpectrumFileName & "." & vbCrLf & "Si consiglia di reinserire lo spettro, altrimenti verrà impostato il default di normativa.", MsgBoxStyle.Exclamation, "3DMacro")
            End If
        Catch ex As Exception
            ' Parse errors are logged and reported; points read so far stay in CustomSpectrumData.
            Logger.Log(ex)
            ShowMessage.ShowMsg(Language.GetFromDictionary("Messages", "frmSpectrum_err"), MsgBoxStyle.Exclamation, "3DMacro")
        End Try
    End Sub


End Class
