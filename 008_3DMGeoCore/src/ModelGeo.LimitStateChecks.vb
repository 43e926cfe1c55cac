' Runs geotechnical checks for a line foundation under one load combination and stores the results
' as report objects on the model. The two SLU entry points and the SLE entry point map the model's
' Approccio setting and the Geo flag to an integer approach (1, 2 or 3). They then call
' CreateCombination to bundle forces, groundwater data and seismic parameters into a Combinazione,
' and pass it to the bearing-capacity, sliding or settlement check. VerificaCapacitaPortante
' factors the soil strength by approach and gets a limit pressure from CaricoLimite or, for the
' EC8 ralsalix option, from CaricoLimiteRalsalixEC8. It turns that pressure into a design
' resistance and safety factor and appends one ReportSLUgeoA to ReportsSLUgeoA on every call.
Imports _3DMCore.AuxFunction
Imports _3DMCore.RockSoil
Imports _3DMCore.PileFoundation
Imports _3DMCore.LoadCombination

Imports lang3dm
Imports lang3dm.Language

Imports _3DMGeoCore.ReportSLUgeoA
Imports _3DMGeoCore.ReportSLUgeoC
Imports _3DMGeoCore.ReportSLUgeoB

Partial Public Class ModelGeo
    Inherits _3DMCore.ThirdPartyModel

#Region "Variabili"

#End Region

#Region "Metodi pubblici"

    '*********************************************************************************************'
    '                           VERIFICHE GEOTECNICHE AL SLU - APPROCCIO2                         '
    '*********************************************************************************************'
    Public Sub VerificaSLUgeoA(ByVal aus As _3DMCore.AUStatic, ByVal ralsalix As Boolean, ByVal LimitState As Integer, ByVal found As _3DMCore.LineFoundation, ByVal Fondazione As Fondazione, ByVal Geo As Boolean, ByVal ForcesSLU As _3DMCore.LineFoundationForces, ByVal DoVerifica As Boolean, ByVal SollIsValid As Boolean, ByVal CD As Boolean)

        ' Approccio Uno yields approach 1 when Geo is False and approach 2 when it is True, while
        ' Approccio Due always yields approach 3. Any other Approccio value matches no Case, so no
        ' combination is built and no report is added.
        Select Case Me.Approccio
            Case ApproccioEnum.Uno
                If Geo = False Then
                    Dim Combinazione As Combinazione = Me.CreateCombination(ForcesSLU, CD, Fondazione, aus.Name, ralsalix, LimitState, 1)
                    Me.VerificaCapacitaPortante(Combinazione, DoVerifica, SollIsValid, aus, found)
                Else
                    Dim Combinazione As Combinazione = Me.CreateCombination(ForcesSLU, CD, Fondazione, aus.Name, ralsalix, LimitState, 2)
                    Me.VerificaCapacitaPortante(Combinazione, DoVerifica, SollIsValid, aus, found)
                End If

            Case ApproccioEnum.Due
                Dim Combinazione As Combinazione = Me.CreateCombination(ForcesSLU, CD, Fondazione, aus.Name, ralsalix, LimitState, 3)
                Me.VerificaCapacitaPortante(Combinazione, DoVerifica, SollIsValid, aus, found)
        End Select

    End Sub

    '*********************************************************************************************'
    '                           VERIFICHE GEOTECNICHE AL SLU - APPROCCIO3                         '
    '*********************************************************************************************'
    Public Sub VerificaSLUgeoB(ByVal aus As _3DMCore.AUStatic, ByVal ralsalix As Boolean, ByVal LimitState As Integer, ByVal found As _3DMCore.LineFoundation, ByVal Fondazione As Fondazione, ByVal Geo As Boolean, ByVal ForcesSLU As _3DMCore.LineFoundationForces, ByVal DoVerifica As Boolean, ByVal SollIsValid As Boolean, ByVal CD As Boolean)

        ' Uses the same approach mapping as VerificaSLUgeoA (Uno gives 1 or 2 by Geo, Due gives
        ' 3), but the combination is passed to the sliding check instead of the bearing-capacity
        ' check.
        Select Case Me.Approccio
            Case ApproccioEnum.Uno
                If Geo = False Then
                    Dim Combinazione As Combinazione = Me.CreateCombination(ForcesSLU, CD, Fondazione, aus.Name, ralsalix, LimitState, 1)
                    Me.VerificaScorrimento(Combinazione, DoVerifica, SollIsValid, aus, found)
                Else
                    Dim Combinazione As Combinazione = Me.CreateCombination(ForcesSLU, CD, Fondazione, aus.Name, ralsalix, LimitState, 2)
                    Me.VerificaScorrimento(Combinazione, DoVerifica, SollIsValid, aus, found)
                End If

            Case ApproccioEnum.Due
                Dim Combinazione As Combinazione = Me.CreateCombination(ForcesSLU, CD, Fondazione, aus.Name, ralsalix, LimitState, 3)
                Me.VerificaScorrimento(Combinazione, DoVerifica, SollIsValid, aus, found)
        End Select

    End Sub

    '*********************************************************************************************'
    '                           VERIFICHE GEOTECNICHE AL SLE                                      '
    '*********************************************************************************************'
    Public Sub VerificaSLE(ByVal aus As _3DMCore.AUStatic, ByVal ralsalix As Boolean, ByVal LimitStateSLE As Integer, ByVal found As _3DMCore.LineFoundation, ByVal Fondazione As Fondazione, ByVal Geo As Boolean, ByVal Posizione As Integer, ByVal ForcesSLE As _3DMCore.LineFoundationForces, ByVal DoVerifica As Boolean, ByVal SollIsValid As Boolean, ByVal CD As Boolean)
        ' The settlement check always builds its combination with approach 1, whatever Approccio
        ' or Geo hold. LimitStateSLE selects the limit-state definition that supplies ag and S.
        Dim Combinazione As Combinazione = Me.CreateCombination(ForcesSLE, CD, Fondazione, aus.Name, ralsalix, LimitStateSLE, 1)
        ' The SLE report is created here and filled by VerificaCedimenti, together with Posizione.
        ' Unlike the bearing-capacity path, this method does not add it to a report collection
        ' itself.
        Dim ReportsSLE As New ReportSLE("", Fondazione.Model, Me)
        ReportsSLE.foundation = found
        ReportsSLE.AUStatic = aus
        Me.VerificaCedimenti(Combinazione, Posizione, DoVerifica, ReportsSLE)
    End Sub

    ''' <summary>
    ''' Packs the five force components, NStep, groundwater data and seismic parameters into a new
    ''' Combinazione for the given foundation. The integer approach is stored unchanged, and
    ''' VerificaCapacitaPortante later reads it to choose its partial factors.
    ''' </summary>
    Public Function CreateCombination(ByVal forces As _3DMCore.LineFoundationForces, ByVal CD As Boolean, ByVal fondazione_ As Fondazione, ByVal Name_ As String, ByVal ralsalix_ As Boolean, ByVal LimitState_ As Integer, ByVal approccio As Integer) As Combinazione

        Dim Combinazione_ As New Combinazione(fondazione_.Model)

        Dim IdFondazione_ As Integer = fondazione_.lineFoundation.Id

        Dim N_ As Single = forces.N
        Dim Vl_ As Single = forces.Vl
        Dim Vb_ As Single = forces.Vb
        Dim Ml_ As Single = forces.Ml
        Dim Mb_ As Single = forces.Mb

        Dim falda_ As Boolean
        Dim A_ As Single

        ' The CD flag decides which groundwater set is used: FaldaCD with ProfonditaFaldaCD, or
        ' FaldaCND with ProfonditaFaldaCND. The bearing-capacity check reads the same flag again
        ' to choose between C with Phi and Cu with Phi set to zero.
        If CD = True Then
            falda_ = fondazione_.Stratigrafia.FaldaCD
            A_ = fondazione_.Stratigrafia.ProfonditaFaldaCD
        Else
            falda_ = fondazione_.Stratigrafia.FaldaCND
            A_ = fondazione_.Stratigrafia.ProfonditaFaldaCND
        End If

        Dim ralsalix As Boolean

        ralsalix = ralsalix_

        Dim PGA As Single
        ' With the EC8 option, PGA is the regulation's reference ag for 50 years, independent of
        ' LimitState_. Otherwise PGA is the ag of the limit-state definition at index LimitState_.
        ' S always comes from that indexed definition, so LimitState_ must be a valid index in
        ' both cases.
        If Me.CalcoloCapPortRalsalix = CalcoloCapPortRalsalixEnum.EC8 Then
            PGA = fondazione_.Model.Regulations.RegulationCollection(fondazione_.Model.CurrentRegulation).GetReference_ag_50
        Else
            PGA = fondazione_.Model.Regulations.RegulationCollection(fondazione_.Model.CurrentRegulation).LimitStateDefinitions.LimitStateDefinitionCollection(LimitState_).ag
        End If
        Dim S_ As Single = fondazione_.Model.Regulations.RegulationCollection(fondazione_.Model.CurrentRegulation).LimitStateDefinitions.LimitStateDefinitionCollection(LimitState_).S

        Combinazione_.assegna(IdFondazione_, Name_, approccio, fondazione_, CD, N_, Vb_, Vl_, Mb_, Ml_, forces.NStep, falda_, ralsalix, A_, CalcoloCapPortRalsalix, PGA, S_)

        Return Combinazione_
    End Function

    ''' <summary>
    ''' Computes the limit pressure qlim and the design resistance Nrd = qlim / gamR * B * L,
    ''' compares Nrd with the design axial force, and records inputs, verdict, error code and safety
    ''' factor in a new ReportSLUgeoA. The result is appended to ReportsSLUgeoA whether or not the
    ''' check could run.
    ''' </summary>
    Public Sub VerificaCapacitaPortante(ByVal Combinazione As Combinazione, ByVal DoVerifica As Boolean, ByVal SollIsValid As Boolean, ByVal aus As _3DMCore.AUStatic, ByVal found As _3DMCore.LineFoundation)

        Dim ReportSLUgeoA As New ReportSLUgeoA("", found.model)
        ReportSLUgeoA.foundation = found
        ReportSLUgeoA.AUStatic = aus

        Dim Fs As Single
        Dim NrdTensione As Single
        Dim Nrd As Single
        Dim qlim As Single

        Dim Fond As Fondazione = Combinazione.Fondazione 'Copio le caratteristiche della fondazione

        Dim Terreno As Terreno = Fond.TerrenoVerificaSLU
        ReportSLUgeoA.Name = Terreno.Name
        Dim Gam As Single = Terreno.Gamma
        Dim Gameff As Single = Terreno.Gammaeff


        ' Phi is converted to radians here. Every later step, including the NqFunction, NcFunction
        ' and NgFunction calls, works in radians until the value is turned back to degrees for the
        ' report.
        Dim Phi As Single = Terreno.Phi / 180 * Math.PI
        Dim Coes As Single
        Dim gamR As Single
        Dim CD As Boolean = Combinazione.CD

        ' Sets partial factors by approach. With CD, approach 2 divides C by 1.25 and tan(Phi) by
        ' 1.25: for Phi = 30°, tan = 0.577 becomes 0.462, so Phi ≈ 24.8°. Without CD, Phi is 0 and
        ' Cu is used, divided by 1.4 only in approach 2 (Cu = 50 gives 35.7). gamR is 1, 1.8 or
        ' 2.3 for approaches 1, 2 and 3.
        If CD = True Then
            If Combinazione.Approccio = 1 Then
                Coes = Terreno.C / 1
                gamR = 1
            ElseIf Combinazione.Approccio = 2 Then
                Coes = Terreno.C / 1.25
                Phi = Math.Atan(Math.Tan(Phi) / 1.25)
                gamR = 1.8
            ElseIf Combinazione.Approccio = 3 Then
                Coes = Terreno.C / 1
                gamR = 2.3
            End If

        Else
            If Combinazione.Approccio = 1 Then
                Coes = Terreno.Cu
                Phi = 0
                gamR = 1
            ElseIf Combinazione.Approccio = 2 Then
                Coes = Terreno.Cu / 1.4
                Phi = 0
                gamR = 1.8
            ElseIf Combinazione.Approccio = 3 Then
                Coes = Terreno.Cu
                Phi = 0
                gamR = 2.3
            End If
        End If

        ReportSLUgeoA.c = Coes
        ReportSLUgeoA.phi = Phi / Math.PI * 180


        ' A tensile (negative) N is clamped to zero for the resistance calculation: N = -50 gives
        ' Nmin = 0. The report and the Nrd comparison still use the signed Combinazione.N.
        Dim Nmin As Single
        If Combinazione.N < 0 Then
            Nmin = 0
        Else
            Nmin = Combinazione.N
        End If

        '###########################################################################################'
        '#####################  CALCOLO DELLA CAPACITA PORTANTE QLIM ###############################'
        '###########################################################################################'

        If DoVerifica And SollIsValid = True Then
            ' This block runs only when DoVerifica is set and the load is valid. Otherwise qlim is
            ' set to 0, which makes Nrd and NrdTensione zero later on.
            ReportSLUgeoA.L = Fond.L
            ReportSLUgeoA.B = Fond.B
            ReportSLUgeoA.D = Fond.D


            ReportSLUgeoA.Nsd = Combinazione.N
            ReportSLUgeoA.Vsd = Combinazione.Vl

            ReportSLUgeoA.Vb = Combinazione.Vb
            ReportSLUgeoA.Vl = Combinazione.Vl
            ReportSLUgeoA.Mb = Combinazione.Mb
            ReportSLUgeoA.Ml = Combinazione.Ml
            ' eccB is taken from Ml and eccL from Mb, each divided by N. When N is zero, both are
            ' set to zero to avoid a division by zero.
            If Combinazione.N <> 0 Then
                ReportSLUgeoA.eccB = ReportSLUgeoA.Ml / ReportSLUgeoA.Nsd
                ReportSLUgeoA.eccL = ReportSLUgeoA.Mb / ReportSLUgeoA.Nsd
            Else
                ReportSLUgeoA.eccB = 0
                ReportSLUgeoA.eccL = 0
            End If

            'Angolo di inclinazione del carico (theta)
            If ReportSLUgeoA.Nsd <> 0 Then
                ' Theta is the inclination of the resultant load, atan(Vl / N). For Vl = 100 and N
                ' = 1000, Theta ≈ 0.0997 rad.
                ReportSLUgeoA.Theta = Math.Atan(ReportSLUgeoA.Vsd / ReportSLUgeoA.Nsd)
            Else
                ReportSLUgeoA.Theta = 0
            End If

            ReportSLUgeoA.gamma = Terreno.Gamma

            ReportSLUgeoA.gammaeff = Terreno.Gammaeff

            ReportSLUgeoA.G = Terreno.G

            ReportSLUgeoA.beta = Fond.beta

            ReportSLUgeoA.alpha = Fond.alpha

            If Combinazione.falda = True Then
                ReportSLUgeoA.Falda = "presente"
                ReportSLUgeoA.ProfonditaFalda = Combinazione.A
            Else
                ReportSLUgeoA.Falda = Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg040")
                ReportSLUgeoA.ProfonditaFalda = 0
            End If

            'Fattore di capacita portante Nq
            Dim Nq As Single = NqFunction(Phi)
            'Fattore di capacita portante Nc
            Dim Nc As Single = NcFunction(Phi)
            'Fattore di capacita portante Ng
            Dim Ng As Single = NgFunction(Phi, ReportSLUgeoA.beta, Combinazione.ralsalix)
            ReportSLUgeoA.Nq = Nq
            ReportSLUgeoA.Nc = Nc
            ReportSLUgeoA.Ng = Ng

            If Combinazione.teoria = CalcoloCapPortRalsalixEnum.EC8 AndAlso Combinazione.ralsalix = True Then
                ' Takes the EC8 path only when teoria is EC8 and ralsalix is set. This call reads
                ' ReportSLUgeoA.beta, so beta must be assigned before it. The returned value is a
                ' safety factor rather than a pressure, so qlim is rebuilt as Fs times the mean
                ' pressure Nmin / (B * L). An infinite Fs is passed on as an infinite qlim.
                Fs = Me.CaricoLimiteRalsalixEC8(Terreno.Gamma, Fond.B, Fond.L, Terreno.TypeSoilEC8, CD, Coes, Phi, Combinazione.PGA, Combinazione.S, Combinazione.N, Combinazione.Vl, Combinazione.Mb, ReportSLUgeoA)
                If Single.IsInfinity(Fs) Then
                    qlim = Single.PositiveInfinity
                Else
                    qlim = Fs * (Nmin / (Fond.B * Fond.L))
                End If
            Else
                'Calcolo della capacita di carico
                qlim = Me.CaricoLimite(Fond.L, Fond.B, Fond.D, CD, Nmin, Combinazione.Vl, Combinazione.Vb, Combinazione.Ml, Combinazione.Mb, Combinazione.ralsalix, Combinazione.teoria, Combinazione.PGA, Terreno.CatSuolo, Combinazione.S, Fond.Stratigrafia, Terreno, Coes, Phi, Fond.beta, Fond.alpha, Combinazione.falda, Combinazione.A, ReportSLUgeoA)
            End If

        Else
            qlim = 0
        End If

        ReportSLUgeoA.NomeFondazione = Combinazione.Fondazione.NomeFondazione
        ReportSLUgeoA.IdFondazione = Combinazione.Fondazione.lineFoundation.Id
        ReportSLUgeoA.IdCombinazione = Combinazione.Name

        Dim appr As String
        ' Sets the prefix of the safety-factor label: SLU (A1) gives "A1+", SLUGeo (A2) gives "A2+", and
        ' any other type gives "/".
        If aus.LoadCombination.CombinationType = CombinationTypeEnum.SLU Then
            appr = "A1+"
        ElseIf aus.LoadCombination.CombinationType = CombinationTypeEnum.SLUGeo Then
            appr = "A2+"
        Else
            appr = "/"
        End If

        If Combinazione.Approccio = 1 Then
            ReportSLUgeoA.CoeffSic = appr + "M1+R1"
        ElseIf Combinazione.Approccio = 2 Then
            ReportSLUgeoA.CoeffSic = appr + "M2+R2"
        ElseIf Combinazione.Approccio = 3 Then
            ReportSLUgeoA.CoeffSic = appr + "M1+R3"
        End If

        ReportSLUgeoA.CD = CD

        If CD = True Then
            If Combinazione.ralsalix = True Then
                ReportSLUgeoA.Condizione = Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg028")
            Else
                ReportSLUgeoA.Condizione = Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg029")
            End If
        Else
            If Combinazione.ralsalix = True Then
                ReportSLUgeoA.Condizione = Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg030")
            Else
                ReportSLUgeoA.Condizione = Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg031")
            End If
        End If
        ReportSLUgeoA.NStep = Combinazione.NStep


        ReportSLUgeoA.Nsd = Combinazione.N

        ' An infinite qlim from the EC8 path gives an infinite Nrd, so the later comparison Nrd >=
        ' N always passes.
        If Single.IsInfinity(qlim) Then
            NrdTensione = Single.PositiveInfinity
            Nrd = Single.PositiveInfinity
        Else
            ' Worked example: qlim = 300 and gamR = 2.3 give NrdTensione ≈ 130.4, and with B = 2
            ' and L = 10, Nrd ≈ 2608.7.
            NrdTensione = qlim / gamR
            Nrd = NrdTensione * Fond.B * Fond.L
        End If
        ReportSLUgeoA.qlim = qlim
        ReportSLUgeoA.Nrd = Nrd
        ReportSLUgeoA.NrdTensione = NrdTensione
        If DoVerifica And SollIsValid = True Then
            If Combinazione.ralsalix = True Then
                ' With ralsalix, the formulation is first checked by IsValidFormulaRalsalix. If it
                ' fails, the message Msg034 is written with InvalidFormulation. On the EC8 path
                ' the verdict depends on Fs: Fs ≥ 1 or infinite gives Msg032, Fs > 0 gives Msg033,
                ' and otherwise Msg034 is written. On the other ralsalix path, Nrd is compared
                ' with N.
                If Me.IsValidFormulaRalsalix(Combinazione.ralsalix, Terreno.CatSuolo, Combinazione.PGA, Combinazione.S, Combinazione.teoria, Phi, Coes) Then
                    If Combinazione.teoria = CalcoloCapPortRalsalixEnum.EC8 Then
                        If Fs >= 1 OrElse Single.IsInfinity(Fs) Then
                            ReportSLUgeoA.Verifica = Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg032")
                            ReportSLUgeoA.CodeError = ReportSLUgeoA.CodeErrorEnum.none
                            ReportSLUgeoA.IsNotError = True
                        ElseIf Fs > 0 Then
                            ReportSLUgeoA.Verifica = Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg033")
                            ReportSLUgeoA.CodeError = ReportSLUgeoA.CodeErrorEnum.none
                            ReportSLUgeoA.IsNotError = True
                        Else
                            ReportSLUgeoA.Verifica = Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg034")
                            ReportSLUgeoA.CodeError = ReportSLUgeoA.CodeErrorEnum.InvalidFormulation
                            ReportSLUgeoA.IsNotError = True
                        End If
                    Else
                        If Nrd >= Combinazione.N Then
                            ReportSLUgeoA.Verifica = Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg032")
                        Else
                            ReportSLUgeoA.Verifica = Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg033")
                        End If
                        ReportSLUgeoA.CodeError = ReportSLUgeoA.CodeErrorEnum.none
                        ReportSLUgeoA.IsNotError = True
                    End If
                Else
                    ReportSLUgeoA.Verifica = Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg034")
                    ReportSLUgeoA.CodeError = ReportSLUgeoA.CodeErrorEnum.InvalidFormulation
                    ReportSLUgeoA.IsNotError = True
                End If
            Else
                ' Without ralsalix, the same comparison Nrd >= N chooses between messages Msg036
                ' and Msg037.
                If Nrd >= Combinazione.N Then
                    ReportSLUgeoA.Verifica = Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg036")
                Else
                    ReportSLUgeoA.Verifica = Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg037")
                End If
                ReportSLUgeoA.CodeError = ReportSLUgeoA.CodeErrorEnum.none
                ReportSLUgeoA.IsNotError = True
            End If

            ' Outside the EC8 ralsalix path, Fs is computed only after the verdict, as Nrd / Nmin
            ' rounded to two decimals: Nrd = 2608.7 and Nmin = 1000 give Fs = 2.61. On the EC8
            ' path, Fs keeps the value returned by CaricoLimiteRalsalixEC8.
            If (Not (Combinazione.teoria = CalcoloCapPortRalsalixEnum.EC8 AndAlso Combinazione.ralsalix = True)) Then
                Fs = Math.Round(Nrd / Nmin, 2)
            End If
        ElseIf (Not DoVerifica) And SollIsValid = True Then
            ' If the check is skipped while the load itself is valid, the code records
            ' UndefinedParameters with IsNotError False and Fs = 0. An invalid load gives
            ' UndefinedSollecitaction instead, with IsNotError True.
            ReportSLUgeoA.Verifica = Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg038")
            Fs = 0
            ReportSLUgeoA.IsNotError = False
            ReportSLUgeoA.CodeError = ReportSLUgeoA.CodeErrorEnum.UndefinedParameters
        ElseIf SollIsValid = False Then
            ReportSLUgeoA.Verifica = Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg039")
            Fs = 0
            ReportSLUgeoA.IsNotError = True
            ReportSLUgeoA.CodeError = ReportSLUgeoA.CodeErrorEnum.UndefinedSollecitaction
        End If
        ' The report's Fs holds the uncapped value. Only FsGauge is capped at 10 and rounded to
        ' two decimals, so Fs = 14.237 gives FsGauge = 10.
        ReportSLUgeoA.Fs = Fs

        If Fs > 10 Then
            Fs = 10

        End If

        ReportSLUgeoA.FsGauge = Math.Round(Fs * 100) / 100

        ' Appending to the shared ReportsSLUgeoA collection is the only output of this method.
        ' Calling it twice for the same combination adds two reports.
        Me.ReportsSLUgeoA.Add(ReportSLUgeoA)
    End Sub

    ''' <summary>
    ''' Returns a seismic safety factor as 1 / (TermV + TermM), built from the normalised load
    ''' components Nahd, Vahd and Mahd. Ved and Med are taken as absolute values, and B1, L1 and the
    ''' EC8_ fields of rA are filled as side results. If the normalised axial load is zero or
    ''' negative, the result is positive infinity. If the formulation is not valid, the result stays
    ''' at the function's default of 0 and InvalidFormulation is set on rA.
    ''' </summary>
    Public Function CaricoLimiteRalsalixEC8(ByVal Gam As Single, ByVal B As Single, ByVal L As Single, ByVal TypeSoilEC8 As TypeSoilEC8Enum, ByVal CD As Boolean, ByVal coes As Single, ByVal phi As Single, ByVal agR As Single, ByVal S As Single, ByVal Ned As Single, ByVal Ved As Single, ByVal Med As Single, ByRef rA As ReportSLUgeoA) As Single
        'Coefficienti dell'espressione di verifica EC8
        Dim Aq As Single
        Dim Ac As Single
        Dim Ao As Single
        Dim Ag As Single
        Dim Bq As Single
        Dim Bc As Single
        Dim Bo As Single
        Dim Cq As Single
        Dim Cc As Single
        Dim co As Single
        Dim m As Single
        Dim m1 As Single
        Dim m2 As Single
        Dim p As Single
        Dim p1 As Single

        Dim Grd As Single
        Dim F As Single
        Dim Nmax As Single
        Dim N_ValueMax As Single = 1

        Ved = Math.Abs(Ved)
        Med = Math.Abs(Med)
        rA.B1 = B
        rA.L1 = L

        rA.InitializeEC8()

        Dim Nahd As Single
        Dim Vahd As Single
        Dim Mahd As Single
        Dim Ro As Single
        Dim Ag_Ms2 As Single
        Dim Av As Single

        ' Grd is a load multiplier chosen by soil type: 1 for dense sands and non-sensitive clays,
        ' 1.15 for dry loose sands and sensitive clays, and 1.5 for saturated loose sands. It
        ' scales Ned, Ved and Med before they are normalised by Nmax.
        Select Case TypeSoilEC8
            Case TypeSoilEC8Enum.SabbieDense
                Grd = 1

            Case TypeSoilEC8Enum.SabbieSciolteSecche
                Grd = 1.15

            Case TypeSoilEC8Enum.SabbieSciolteSature
                Grd = 1.5

            Case TypeSoilEC8Enum.ArgilleNonSensibili
                Grd = 1

            Case TypeSoilEC8Enum.ArgilleSensibili
                Grd = 1.15
        End Select
        Dim G_Ms2 As Single = 980.7
        Ro = Gam / G_Ms2
        Ag_Ms2 = agR * G_Ms2
        ' Ro * Ag_Ms2 reduces to Gam * agR, and Ag_Ms2 / G_Ms2 reduces to agR, so G_Ms2 cancels
        ' out in F in both branches. Av enters only the drained Nmax.
        Av = 0.5 * Ag_Ms2 * S

        Dim isValid As Boolean = False
        ' Drained branch, used only when CD is set and phi is positive. Nmax = 0.5 * Gam * (1 + Av
        ' / G_Ms2) * B² * L * Ag, where Ag comes from NgFunction with beta converted from degrees
        ' to radians, and F = agR / tan(phi).
        If CD = True AndAlso phi > 0 Then

            Ao = 0.92
            Bo = 1.25

            Aq = 0.92
            Bq = 1.25

            Cq = 0.41
            Ac = 0.32

            Bc = 0.96
            Cc = 1

            m = 0.39
            m1 = 1.14
            m2 = 1.01
            co = 1.01


            p = 2.9
            p1 = 2.8

            Dim betaRad As Single = rA.beta * CSng(Math.PI / 180)
            Ag = NgFunction(phi, betaRad, True)

            Nmax = 0.5 * Gam * (1 + Av / G_Ms2) * B * Ag * B * L


            F = Ag_Ms2 / (G_Ms2 * Math.Tan(phi))

            Nahd = Grd * Ned / Nmax
            Vahd = Grd * Ved / Nmax
            Mahd = Grd * Med / (L * Nmax)
            ' N_ValueMax is the largest admissible Nahd. Example: agR = 0.25 and phi = 30° give F
            ' ≈ 0.433, and 1 - 0.96 * 0.433 = 0.584, which raised to 0.39 gives about 0.811. A
            ' base value of zero or below sets the bound to 0, so no positive Nahd can pass.
            N_ValueMax = 1 - Bc * Math.Pow(F, Cc)
            If N_ValueMax <= 0 Then
                N_ValueMax = 0
            Else
                N_ValueMax = Math.Min(1, Math.Pow(N_ValueMax, m))
            End If

            If Nahd > 0 AndAlso Nahd <= N_ValueMax Then
                isValid = True
            End If
        ElseIf CD = False AndAlso coes > 0 Then

            Ao = 0.7
            Bo = 1.29

            Aq = 2.14
            Bq = 1.81

            Cq = 0.21
            Ac = 0.44

            Bc = 0.21
            Cc = 1.22

            m = 1
            m1 = 2
            m2 = 2
            co = 1

            p = 2.57
            p1 = 1.85

            Nmax = (Math.PI + 2) * coes * B * L

            F = Ro * Ag_Ms2 * S * B / (coes)

            Nahd = Grd * Ned / Nmax
            Vahd = Grd * Ved / Nmax
            Mahd = Grd * Med / (L * Nmax)
            N_ValueMax = 1 - Bc * Math.Pow(F, Cc)
            If N_ValueMax <= 0 Then
                N_ValueMax = 0
            Else
                N_ValueMax = Math.Min(1, Math.Pow(N_ValueMax, m))
            End If

            ' Besides the axial bound, the undrained case also requires |Vahd| ≤ 1 before the
            ' interaction terms are evaluated.
            If Nahd > 0 AndAlso Nahd <= N_ValueMax AndAlso Math.Abs(Vahd) <= 1 Then
                isValid = True
            End If
        End If
        ' The interaction terms are evaluated only when valid, so the base (1 - Bc * F^Cc)^m -
        ' Nahd is positive and Nahd is non-zero. EC8_F1 equals TermV + TermM - 1, so EC8_F1 ≤ 0
        ' exactly when the returned factor is at least 1.
        If isValid Then
            Dim TermV As Single = (1 - Cq * F) ^ m1 * (p * Vahd) ^ m1 / (Nahd ^ Ao * ((1 - Bc * F ^ Cc) ^ m - Nahd) ^ Bo)
            Dim TermM As Single = (1 - Ac * F) ^ co * (p1 * Mahd) ^ m2 / (Nahd ^ Aq * ((1 - Bc * F ^ Cc) ^ m - Nahd) ^ Bq)
            CaricoLimiteRalsalixEC8 = 1 / (TermV + TermM)
            rA.EC8_F1 = TermV + TermM - 1
        ElseIf Nahd <= 0 Then
            CaricoLimiteRalsalixEC8 = Single.PositiveInfinity
            rA.EC8_F1 = -1
        Else
            rA.EC8_F1 = 0
            rA.CodeError = ReportSLUgeoA.CodeErrorEnum.InvalidFormulation
        End If

        ' These intermediate values are written on every call, including invalid ones, so the
        ' report always shows the F, Nmax and normalised loads behind the verdict.
        rA.EC8_Ag = Ag_Ms2
        rA.EC8_Av = Av
        rA.EC8_F = F
        rA.EC8_Grd = Grd
        rA.EC8_M = Mahd
        rA.EC8_N = Nahd
        rA.EC8_V = Vahd
        rA.EC8_Ro = Ro
        rA.EC8_Nmax = Nmax
        rA.EC8_N_ValueMax = N_ValueMax
    End Function

#End Region

End Class
