Imports _3DMCore.Utility
Imports _3DMCore
Imports ThemeManagementUI

Partial Public Class ModelGeo
    Inherits _3DMCore.ThirdPartyModel


    ''' <summary>
    ''' Returns True when ralsalix is False or teoria is EC8. Otherwise it returns False when khk
    ''' exceeds tan(phi), and for PaolucciPecker2 also when c &gt; 0. Because phi goes straight into
    ''' Math.Tan, it must be in radians. A teoria value that matches no Case leaves valida at its
    ''' default of False.
    ''' </summary>
    Public Function IsValidFormulaRalsalix(ralsalix As Boolean, CatSuolo As Integer, PGA As Single, S As Single, teoria As CalcoloCapPortRalsalixEnum, phi As Single, c As Single) As Boolean
        Dim valida As Boolean
        If ralsalix Then
            Dim khk As Single = KhkFunction(CatSuolo, PGA, S)
            Select Case teoria
                Case CalcoloCapPortRalsalixEnum.PaolucciPecker1
                    ' Each theory shows its own message key for the same condition, but all three
                    ' share the MsgSisma1 flag. After the first warning from any theory, the
                    ' warnings for the others are suppressed as well.
                    If khk > Math.Tan(phi) Then
                        If MsgSisma1 Then
                            ShowMessage.ShowMsg(lang3dm.Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg049"), MsgBoxStyle.OkOnly, "3DMacro", False, False, -1)
                            MsgSisma1 = False
                        End If
                        valida = False
                    Else
                        valida = True
                    End If
                Case CalcoloCapPortRalsalixEnum.PaolucciPecker2
                    If khk > Math.Tan(phi) Then
                        If MsgSisma1 Then
                            ShowMessage.ShowMsg(lang3dm.Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg050"), MsgBoxStyle.OkOnly, "3DMacro", False, False, -1)
                            MsgSisma1 = False
                        End If
                        valida = False
                    ElseIf c > 0 Then
                        If MsgSisma2 Then
                            ShowMessage.ShowMsg(lang3dm.Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg051"), MsgBoxStyle.OkOnly, "3DMacro", False, False, -1)
                            MsgSisma2 = False
                        End If
                        valida = False
                    Else
                        valida = True
                    End If
                Case CalcoloCapPortRalsalixEnum.CasconeMaugeri
                    If khk > Math.Tan(phi) Then
                        If MsgSisma1 Then
                            ShowMessage.ShowMsg(lang3dm.Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg052"), MsgBoxStyle.OkOnly, "3DMacro", False, False, -1)
                            MsgSisma1 = False
                        End If
                        valida = False
                    Else
                        valida = True
                    End If
                Case CalcoloCapPortRalsalixEnum.EC8
                    valida = True
            End Select
        Else
            valida = True
        End If
        Return valida
    End Function

    ''' <summary>
    ''' The coefficient starts at 1, so the result is 1 when ralsalix is False, for CasconeMaugeri,
    ''' and for any teoria value matched by no branch. Example for PaolucciPecker1: khk = 0.2 and
    ''' tan(phi) = 0.5 give (1 − 0.4)^0.35 ≈ 0.836.
    ''' </summary>
    Public Function ZqFunction(ralsalix As Boolean, CatSuolo As Integer, PGA As Single, S As Single, N As Single, V As Single, M As Single, teoria As Integer, B As Single, phi As Single, c As Single) As Single
        Dim risultato As Single
        Dim coeff As Single = 1
        If ralsalix Then
            Dim khk As Single = KhkFunction(CatSuolo, PGA, S)
            If teoria = CalcoloCapPortRalsalixEnum.PaolucciPecker1 Then
                ' When khk exceeds tan(phi), the base 1 − khk/tan(phi) would be negative. The
                ' branch returns 0 before Math.Pow can receive a negative base with a fractional
                ' exponent, which would give NaN.
                If khk > Math.Tan(phi) Then
                    coeff = 0
                Else
                    coeff = CSng(Math.Pow(1 - khk / Math.Tan(phi), 0.35))
                End If
            ElseIf teoria = CalcoloCapPortRalsalixEnum.PaolucciPecker2 Then
                If khk > Math.Tan(phi) Then
                    coeff = 0
                ElseIf c > 0 Then
                    coeff = 0
                Else
                    ' ZgFunction and ZcFunction make the same call for PaolucciPecker2. All three
                    ' coefficients are therefore equal for that theory whenever c is 0 and khk ≤
                    ' tan(phi).
                    coeff = PaolucciPeckerNoCoesione(N, V, M, CatSuolo, PGA, S, phi, B)
                End If
            ElseIf teoria = CalcoloCapPortRalsalixEnum.CasconeMaugeri Then
                coeff = 1
            End If
        End If
        ' Any negative coefficient is floored at 0, so callers always get a multiplier of 0 or
        ' more.
        If coeff < 0 Then
            risultato = 0
        Else
            risultato = coeff
        End If
        Return risultato
    End Function

    ''' <summary>
    ''' Follows the same branches as ZqFunction, except for CasconeMaugeri, which combines khi (from
    ''' V and N through KhiFunction) with khk. khi is computed for every theory but used only in
    ''' that branch.
    ''' </summary>
    Public Function ZgFunction(ralsalix As Boolean, CatSuolo As Integer, PGA As Single, S As Single, N As Single, V As Single, M As Single, teoria As Integer, B As Single, phi As Single, c As Single) As Single
        Dim risultato As Single
        Dim coeff As Single = 1
        If ralsalix Then
            Dim khk As Single = KhkFunction(CatSuolo, PGA, S)
            Dim khi As Single = KhiFunction(V, N)
            If teoria = CalcoloCapPortRalsalixEnum.PaolucciPecker1 Then
                If khk > Math.Tan(phi) Then
                    coeff = 0
                Else
                    coeff = CSng(Math.Pow(1 - khk / Math.Tan(phi), 0.35))
                End If
            ElseIf teoria = CalcoloCapPortRalsalixEnum.PaolucciPecker2 Then
                If khk > Math.Tan(phi) Then
                    coeff = 0
                ElseIf c > 0 Then
                    coeff = 0
                Else
                    coeff = PaolucciPeckerNoCoesione(N, V, M, CatSuolo, PGA, S, phi, B)
                End If
            ElseIf teoria = CalcoloCapPortRalsalixEnum.CasconeMaugeri Then
                If khk > Math.Tan(phi) Then
                    coeff = 0
                Else
                    ' Example: khi = 0.1, khk = 0.2 and tan(phi) = 0.5 give 0.93^5 × 0.6^0.45 ≈
                    ' 0.696 × 0.795 ≈ 0.553. If khi is above about 1.43, the first base turns
                    ' negative, the odd power stays negative, and the floor below returns 0.
                    coeff = CSng(Math.Pow(1 - 0.7 * khi, 5) * Math.Pow(1 - khk / Math.Tan(phi), 0.45))
                End If
            End If
        End If
        If coeff < 0 Then
            risultato = 0
        Else
            risultato = coeff
        End If
        Return risultato
    End Function

    ''' <summary>
    ''' For PaolucciPecker1 the coefficient is linear in khk and does not depend on phi. Example:
    ''' khk = 0.2 gives 1 − 0.064 = 0.936. It is still zeroed when khk &gt; tan(phi), so it stays
    ''' consistent with IsValidFormulaRalsalix. CasconeMaugeri returns only 1 or 0.
    ''' </summary>
    Public Function ZcFunction(ralsalix As Boolean, CatSuolo As Integer, PGA As Single, S As Single, N As Single, V As Single, M As Single, teoria As Integer, B As Single, phi As Single, c As Single) As Single
        Dim risultato As Single
        Dim coeff As Single = 1
        If ralsalix Then
            Dim khk As Single = KhkFunction(CatSuolo, PGA, S)
            If teoria = CalcoloCapPortRalsalixEnum.PaolucciPecker1 Then
                If khk > Math.Tan(phi) Then
                    coeff = 0
                Else
                    coeff = CSng(1 - 0.32 * khk)
                End If
            ElseIf teoria = CalcoloCapPortRalsalixEnum.PaolucciPecker2 Then
                If khk > Math.Tan(phi) Then
                    coeff = 0
                ElseIf c > 0 Then
                    coeff = 0
                Else
                    coeff = PaolucciPeckerNoCoesione(N, V, M, CatSuolo, PGA, S, phi, B)
                End If
            ElseIf teoria = CalcoloCapPortRalsalixEnum.CasconeMaugeri Then
                If khk > Math.Tan(phi) Then
                    coeff = 0
                Else
                    coeff = 1
                End If
            End If
        End If
        If coeff < 0 Then
            risultato = 0
        Else
            risultato = coeff
        End If
        Return risultato
    End Function

    ''' <summary>
    ''' Builds a new report on every call and appends it to ReportsSLUgeoB. The DoVerifica and
    ''' SollIsValid flags decide whether a resistance is computed or an error code is recorded.
    ''' </summary>
    Public Sub VerificaScorrimento(Combinazione As Combinazione, DoVerifica As Boolean, SollIsValid As Boolean, aus As AUStatic, found As LineFoundation)
        Dim report As New ReportSLUgeoB("", found.model)
        report.foundation = found
        report.AUStatic = aus
        Dim fs As Single
        Dim fond As Fondazione = Combinazione.Fondazione
        Dim ter As Terreno = fond.TerrenoVerificaSLU
        Dim isCD As Boolean = Combinazione.CD
        report.Name = ter.Name
        report.NomeFondazione = Combinazione.Fondazione.NomeFondazione.ToString()
        report.IdFondazione = Combinazione.Fondazione.lineFoundation.Id
        Dim coesione As Single
        ' The angle is stored in degrees and converted to radians here, because Math.Tan and
        ' Math.Atan below work in radians.
        Dim phiRad As Single = CSng(ter.Phi / 180 * Math.PI)
        Dim gammaR As Single
        If isCD Then
            If Combinazione.Approccio = 1 Then
                coesione = ter.C / 1
                gammaR = 1
            ElseIf Combinazione.Approccio = 2 Then
                coesione = ter.C / 1.25F
                phiRad = CSng(Math.Atan(Math.Tan(phiRad) / 1.25))
                gammaR = 1.1F
            ElseIf Combinazione.Approccio = 3 Then
                coesione = ter.C / 1
                gammaR = 1.1F
            End If
        ElseIf Combinazione.Approccio = 1 Then
            coesione = ter.Cu
            phiRad = 0
            gammaR = 1
        ElseIf Combinazione.Approccio = 2 Then
            coesione = ter.Cu / 1.4F
            phiRad = 0
            gammaR = 1.1F
        ElseIf Combinazione.Approccio = 3 Then
            coesione = ter.Cu
            phiRad = 0
            gammaR = 1.1F
        End If
        report.D = fond.D
        report.c = coesione
        ' The report stores the friction angle after any approach-2 reduction, converted back to
        ' degrees.
        report.phi = CSng(phiRad / Math.PI * 180)
        Dim vrd As Single
        If DoVerifica And SollIsValid Then
            report.NStep = Combinazione.NStep
            ' The characteristic resistance is divided by gammaR to get the design value. The
            ' report is passed along so that ResistenzaScorrimento can fill in the geometry and
            ' the failure type.
            vrd = ResistenzaScorrimento(fond.B, fond.L, coesione, phiRad, Combinazione.N, Combinazione.Mb, Combinazione.Ml, report) / gammaR
        Else
            report.NStep = 0
            vrd = 0
        End If
        ' The acting shear is the resultant of the two horizontal components. Example: Vb = 30 and
        ' Vl = 40 give 50.
        Dim vsd As Single = CSng((Combinazione.Vb ^ 2 + Combinazione.Vl ^ 2) ^ 0.5)
        report.IdCombinazione = Combinazione.Name
        ' The prefix is A1+ for SLU (A1), A2+ for SLUGeo (A2), and "/" for any other type.
        Dim prefisso As String = If(aus.LoadCombination.CombinationType = LoadCombination.CombinationTypeEnum.SLU, "A1+", If(aus.LoadCombination.CombinationType = LoadCombination.CombinationTypeEnum.SLUGeo, "A2+", "/"))
        ' The label joins the prefix with the approach's material and resistance sets. Example: an
        ' SLU combination in approach 2 gives "A1+M2+R2".
        If Combinazione.Approccio = 1 Then
            report.CoeffSic = prefisso & "M1+R1"
        ElseIf Combinazione.Approccio = 2 Then
            report.CoeffSic = prefisso & "M2+R2"
        ElseIf Combinazione.Approccio = 3 Then
            report.CoeffSic = prefisso & "M1+R3"
        End If
        report.CD = isCD
        If isCD Then
            If Combinazione.ralsalix Then
                report.Condizione = lang3dm.Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg056")
            Else
                report.Condizione = lang3dm.Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg057")
            End If
        ElseIf Combinazione.ralsalix Then
            report.Condizione = lang3dm.Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg058")
        Else
            report.Condizione = lang3dm.Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg059")
        End If
        report.Vsd = vsd
        report.Vb = Combinazione.Vb
        report.Vl = Combinazione.Vl
        ' There are three outcomes. A full check sets a verdict from vrd ≥ vsd. A valid load
        ' without DoVerifica is flagged as an error (IsNotError False, UndefinedParameters). An
        ' invalid load keeps IsNotError True with UndefinedSollecitaction and a safety factor of
        ' 0.
        If DoVerifica And SollIsValid Then
            report.Vrd = vrd
            If vrd >= vsd Then
                report.Verifica = lang3dm.Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg060")
            Else
                report.Verifica = lang3dm.Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg061")
            End If
            ' The safety factor is vrd/vsd rounded to two decimals. Single division does not
            ' throw, so vsd = 0 with a positive vrd gives positive infinity, which the gauge caps
            ' at 10.
            fs = CSng(Math.Round(vrd / vsd, 2))
            report.IsNotError = True
            report.CodeError = ReportSLUgeoB.CodeErrorEnum.none
        ElseIf Not DoVerifica And SollIsValid Then
            report.Vrd = 0
            report.Verifica = lang3dm.Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg062")
            fs = 0
            report.IsNotError = False
            report.CodeError = ReportSLUgeoB.CodeErrorEnum.UndefinedParameters
        ElseIf Not SollIsValid Then
            report.Vrd = 0
            report.Verifica = lang3dm.Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg063")
            fs = 0
            report.IsNotError = True
            report.CodeError = ReportSLUgeoB.CodeErrorEnum.UndefinedSollecitaction
        End If
        ' Fs keeps the uncapped value, and only FsGauge is limited to 10. Example: vrd = 120 and
        ' vsd = 10 store Fs = 12 and FsGauge = 10.
        report.Fs = fs
        If fs > 10 Then
            fs = 10
        End If
        report.FsGauge = CSng(Math.Round(fs * 100) / 100)
        ReportsSLUgeoB.Add(report)
    End Sub

    ''' <summary>
    ''' Re-evaluates a report that already exists, using its stored Vrd and Vsd. Unlike
    ''' VerificaScorrimento, it leaves Verifica unchanged in the error branches. It also computes Fs
    ''' from the stored values in every branch, including when no check was done.
    ''' </summary>
    Public Sub SetVerificaScorrimento(ByRef rb As ReportSLUgeoB, DoVerifica As Boolean, SollIsValid As Boolean)
        If DoVerifica And SollIsValid Then
            If rb.Vrd >= rb.Vsd Then
                rb.Verifica = lang3dm.Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg060")
            Else
                rb.Verifica = lang3dm.Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg061")
            End If
        ElseIf Not DoVerifica And SollIsValid Then
            rb.IsNotError = False
            rb.CodeError = ReportSLUgeoB.CodeErrorEnum.UndefinedParameters
        ElseIf Not SollIsValid Then
            rb.IsNotError = True
            rb.CodeError = ReportSLUgeoB.CodeErrorEnum.UndefinedSollecitaction
        End If
        rb.Fs = CSng(Math.Round(rb.Vrd / rb.Vsd, 2))
        Dim fs As Single = rb.Fs
        If rb.Fs > 10 Then
            fs = 10
        End If
        rb.FsGauge = CSng(Math.Round(fs * 100) / 100)
    End Sub

    ''' <summary>
    ''' Eccentricities come from moments divided by the axial load, with Mb giving the eccentricity
    ''' along L and Ml the one along B. They choose an effective area, and the resistance is c·A +
    ''' N·tan(phi), with phi in radians. Results are written into rB as they are found.
    ''' </summary>
    Public Function ResistenzaScorrimento(B As Single, L As Single, c As Single, phi As Single, N As Single, Mb As Single, Ml As Single, ByRef rB As ReportSLUgeoB) As Single
        rB.L = L
        rB.B = B
        Dim eccL As Single = Mb / N
        rB.eccL = eccL
        Dim eccB As Single = Ml / N
        rB.eccB = eccB
        rB.Nsd = N
        rB.Ml = Ml
        rB.Mb = Mb
        Dim aEff As Single = B * L
        Dim resistenza As Single
        ' When both eccentricities lie inside the middle third, the full area counts. An
        ' eccentricity exactly equal to L/6 or B/6 fails every strict test and falls to the final
        ' branch, which also uses the full area.
        If Math.Abs(eccL) < L / 6 And Math.Abs(eccB) < B / 6 Then
            aEff = B * L
            rB.TipoRottura = lang3dm.Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg064")
        ElseIf Math.Abs(eccL) > L / 6 And eccB = 0 Then
            Dim uL As Single = L / 2 - Math.Abs(eccL)
            ' If the resultant falls outside the footing, uL is clamped to 0, so the effective
            ' area, and with it the cohesion term, becomes 0.
            If uL < 0 Then
                uL = 0
            End If
            aEff = 3 * uL * B
            rB.TipoRottura = lang3dm.Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg065")
        ElseIf Math.Abs(eccB) > B / 6 And eccL = 0 Then
            Dim uB As Single = B / 2 - Math.Abs(eccB)
            If uB < 0 Then
                uB = 0
            End If
            aEff = 3 * uB * L
            rB.TipoRottura = lang3dm.Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg066")
        Else
            aEff = B * L
            rB.TipoRottura = lang3dm.Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg067")
        End If
        rB.Aeff = aEff
        ' A negative sum, for example a tensile N, is floored at 0 so that the resistance is never
        ' negative.
        If c * aEff < -N * Math.Tan(phi) Then
            resistenza = 0
        Else
            resistenza = CSng(c * aEff + N * Math.Tan(phi))
        End If
        Return resistenza
    End Function

    ''' <summary>
    ''' Fills rE for one combination at one position. With ralsalix set, it only records the Msg078
    ''' verdict and IsNotError False, and does not add the report to ReportsSLE. Otherwise it
    ''' computes the settlement and appends the report.
    ''' </summary>
    Public Sub VerificaCedimenti(Combinazione As Combinazione, Posizione As Integer, DoVerifica As Boolean, ByRef rE As ReportSLE)
        Dim cedimento As Single
        rE.NomeFondazione = Combinazione.Fondazione.NomeFondazione.ToString()
        rE.IdFondazione = Combinazione.Fondazione.lineFoundation.Id
        rE.IdCombinazione = Combinazione.Name
        Dim fs As Single
        Dim cedAmm As Single = Combinazione.Fondazione.Stratigrafia.CedAmm
        Dim isCD As Boolean = Combinazione.CD
        rE.CD = isCD
        Dim condizione As String
        If isCD Then
            condizione = lang3dm.Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg068")
        Else
            condizione = lang3dm.Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg069")
        End If
        rE.Condizione = condizione
        If Not Combinazione.ralsalix Then
            If isCD Then
                ' Drained combinations use the method chosen by CalcoloCedCD, passing TempoCD. A
                ' value matched by no Case leaves the settlement at 0 and Metodo unset.
                Select Case CalcoloCedCD
                    Case CalcoloCedCDEnum.Schmertmann
                        rE.Metodo = lang3dm.Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg070")
                        If DoVerifica Then
                            cedimento = CedimentoSchmertmann(Combinazione.Fondazione.Stratigrafia, Combinazione.Fondazione.B, Combinazione.Fondazione.L, Combinazione.Fondazione.D, Combinazione.N, TempoCD, rE)
                        Else
                            cedimento = 0
                        End If
                    Case CalcoloCedCDEnum.BurlandBurbidge
                        rE.Metodo = lang3dm.Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg071")
                        If DoVerifica Then
                            cedimento = CedimentoBurlandBurbidge(Combinazione.Fondazione.Stratigrafia, Combinazione.Fondazione.B, Combinazione.Fondazione.L, Combinazione.Fondazione.D, Combinazione.N, TempoCD, rE)
                        Else
                            cedimento = 0
                        End If
                End Select
            Else
                Dim fond As Fondazione = Combinazione.Fondazione
                ' Posizione selects the point where undrained settlement is computed: 0 is the
                ' centre, 1 is y = −L/2 and 2 is y = +L/2, with x always 0. Any other value throws
                ' IndexOutOfRangeException on these three-element arrays.
                Dim xPunti(2) As Single
                Dim yPunti() As Single = {0, -fond.L / 2, fond.L / 2}
                Dim xPunto As Single = xPunti(Posizione)
                Dim yPunto As Single = yPunti(Posizione)
                Select Case CalcoloCedCND
                    Case CalcoloCedCNDEnum.Edometrico
                        rE.Metodo = lang3dm.Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg072")
                        If DoVerifica Then
                            cedimento = CedimentoEdometrico(fond.B, fond.L, fond.D, Combinazione.N, Combinazione.Mb, fond.Stratigrafia, xPunto, yPunto, rE)
                        Else
                            cedimento = 0
                        End If
                    Case CalcoloCedCNDEnum.SkemptonBjerrum
                        rE.Metodo = lang3dm.Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg073")
                        If DoVerifica Then
                            cedimento = CedimentoSkemptonBjerrum(fond.B, fond.L, fond.D, fond.TypeFoundation, Combinazione.N, Combinazione.Mb, fond.Stratigrafia, xPunto, yPunto, rE)
                        Else
                            cedimento = 0
                        End If
                    Case CalcoloCedCNDEnum.PadfieldSharrock
                        rE.Metodo = lang3dm.Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg074")
                        If DoVerifica Then
                            cedimento = CedimentoPadfieldSharrock(fond.B, fond.L, fond.D, Combinazione.N, Combinazione.Mb, fond.Stratigrafia, xPunto, yPunto, rE)
                        Else
                            cedimento = 0
                        End If
                End Select
            End If
            rE.B = Combinazione.Fondazione.B
            rE.L = Combinazione.Fondazione.L
            rE.D = Combinazione.Fondazione.D
            rE.A = Combinazione.Fondazione.B * Combinazione.Fondazione.L
            rE.NStep = Combinazione.NStep
            rE.Nsd = Combinazione.N
            rE.Vb = Combinazione.Vb
            rE.Vl = Combinazione.Vl
            rE.Mb = Combinazione.Mb
            rE.Ml = Combinazione.Ml
            rE.Posizione = Posizione
            ' The check passes only when the settlement is strictly below the allowed value. The
            ' factor is allowed/actual, for example 2.5/1.0 = 2.5. A zero settlement gives
            ' infinity, which the gauge caps at 10.
            If DoVerifica Then
                rE.W = cedimento
                rE.Wamm = cedAmm
                If cedimento < cedAmm Then
                    rE.Verifica = lang3dm.Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg075")
                Else
                    rE.Verifica = lang3dm.Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg076")
                End If
                fs = CSng(Math.Round(cedAmm / cedimento, 2))
                rE.IsNotError = True
            Else
                rE.W = cedimento
                rE.Wamm = cedAmm
                rE.Verifica = lang3dm.Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg077")
                fs = 0
                rE.IsNotError = False
            End If
            rE.Fs = fs
            If fs > 10 Then
                fs = 10
            End If
            rE.FsGauge = CSng(Math.Round(fs * 100) / 100)
            ReportsSLE.Add(rE)
        Else
            rE.Verifica = lang3dm.Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg078")
            rE.IsNotError = False
        End If
    End Sub

    ''' <summary>
    ''' Returns the depth below the footing that the settlement check has to cover. The choice
    ''' depends on drainage and on the selected drained method, and the result is always scaled by B
    ''' or derived from the stratigraphy.
    ''' </summary>
    Public Function HsignificativaSLE(fondazione As Fondazione, CD As Boolean) As Single
        Dim hSign As Single
        Dim L As Single = fondazione.L
        Dim B As Single = fondazione.B
        Dim D As Single = fondazione.D
        If CD Then
            If CalcoloCedCD = CalcoloCedCDEnum.Schmertmann Then
                ' The depth is 2B up to L/B = 1 and 4B from L/B = 10 onward, with a straight line
                ' in between whose slope makes the two ends meet. Example: L/B = 5.5 gives (2 +
                ' 0.2222·4.5)·B = 3B.
                If L / B <= 1 Then
                    hSign = 2 * B
                ElseIf L / B < 10 Then
                    hSign = (2 + 0.22222222F * (L / B - 1)) * B
                Else
                    hSign = 4 * B
                End If
            Else
                ' The Burland-Burbidge path sizes one slot per layer and fills the arrays through
                ' NvettBurlandBurbidge. The local ReportSLE only receives that call's side output
                ' and is discarded afterward.
                Dim vettH(fondazione.Stratigrafia.Strati.Count - 1) As Single
                Dim vettN(fondazione.Stratigrafia.Strati.Count - 1) As Single
                Dim rep As New ReportSLE("", model, Me)
                NvettBurlandBurbidge(vettN, vettH, fondazione.Stratigrafia, rep)
                hSign = HsignificativaBurlandBurbidge(vettN, B, D, fondazione.Stratigrafia)
            End If
        Else
            ' The undrained depth is a factor interpolated from the L/B table and multiplied by B.
            ' The two arrays are paired by index and must stay the same length.
            Dim rapporto As Single = L / B
            Dim rapportiLB() As Single = {0.001F, 0.01F, 0.2F, 0.5F, 1, 1.5F, 2, 3, 5, 10, 1000}
            Dim profondita() As Single = {0.032F, 0.32F, 3, 4.7F, 6.79F, 8.3F, 9.56F, 11.62F, 14.75F, 19.94F, 31.81F}
            hSign = Interpola(rapportiLB, profondita, rapporto) * B
        End If
        Return hSign
    End Function

    ''' <summary>
    ''' Walks the layers from the top while each one has the required data and the depth reached is
    ''' still within p. It is valid only if no layer lacks data and the layers reach at least p. An
    ''' empty stratigraphy returns False with no message.
    ''' </summary>
    Public Function ValidateSLE(Fondazione As Fondazione, CD As Boolean) As Boolean
        Dim valida As Boolean
        Dim i As Boolean = True
        Dim m As Integer = -1
        Dim n As Integer = Fondazione.Stratigrafia.Strati.Count - 1
        Dim o As Single = 0
        Dim p As Single = HsignificativaSLE(Fondazione, CD)
        If n < 0 Then
            valida = False
        Else
            If CD Then
                ' The loop stops on a layer without data, after the last layer, or once the bottom
                ' of a layer below the footing (Hinf − D) exceeds p. Example: p = 400 with layer
                ' bottoms at 150, 350 and 500 is valid, but with only the first two, o = 350 < 400
                ' fails.
                Do While i AndAlso (m < n And o <= p)
                    m = m + 1
                    i = Fondazione.Stratigrafia.Strati.StratoCollection(m).Terreno.CD_SLE
                    o = Fondazione.Stratigrafia.Strati.StratoCollection(m).Hinf - Fondazione.D
                Loop
            Else
                Do While i AndAlso (m < n And o <= p)
                    m = m + 1
                    i = Fondazione.Stratigrafia.Strati.StratoCollection(m).Terreno.CND_SLE
                    If Not i Then
                        ' An undrained check accepts a layer with CND_SLE data, or one with
                        ' drained data when the CD_CND_SLE option allows drained values to stand
                        ' in.
                        i = Fondazione.Stratigrafia.Strati.StratoCollection(m).Terreno.CD_SLE And CD_CND_SLE
                    End If
                    o = Fondazione.Stratigrafia.Strati.StratoCollection(m).Hinf - Fondazione.D
                Loop
            End If
            ' If the data was complete but the last layer ends above the required depth, the check
            ' fails. The warning adds D back to both depths and divides them by 100 for display,
            ' and it is shown only while MsgHstrato is True.
            If i AndAlso o < p Then
                i = False
                If MsgHstrato Then
                    Dim msg As String = lang3dm.Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg079") & Fondazione.Stratigrafia.Name & lang3dm.Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg080") & Trim(Str((o + Fondazione.D) / 100)) & lang3dm.Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg081") & Trim(Str((p + Fondazione.D) / 100)) & lang3dm.Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg082")
                    ShowMessage.ShowMsg(msg, MsgBoxStyle.Exclamation, "3DMacro", False, False, -1)
                    MsgHstrato = False
                End If
            End If
            valida = i
        End If
        Return valida
    End Function

    ''' <summary>
    ''' Each of the eight pairs of arrays is interpolated at D/B, giving one value per listed L/B.
    ''' Those eight values are then interpolated at the actual L/B across the breakpoints 1 to 200.
    ''' Every D/B array starts at 0 with value 1, and within a pair the two arrays share indices, so
    ''' their lengths must match.
    ''' </summary>
    Public Function I1function(B As Single, L As Single, D As Single) As Single
        Dim rapportoDB As Single = D / B
        Dim rapportoLB As Single = L / B
        Dim dbL1() As Single = {0, 0.1022F, 0.1286F, 0.1756F, 0.2394F, 0.316F, 0.421F, 0.5675F, 0.7557F, 1.2777F, 1.5995F, 2.0001F, 2.4702F, 3.1703F, 3.9892F, 5.1577F, 6.7636F, 8.7449F, 11.3386F, 14.4296F, 19.1268F, 23.9718F, 39.6444F, 1011.382F}
        Dim iL1() As Single = {1, 0.9796F, 0.9747F, 0.9633F, 0.9443F, 0.916F, 0.8761F, 0.8275F, 0.7765F, 0.6845F, 0.653F, 0.626F, 0.6039F, 0.5822F, 0.5649F, 0.5479F, 0.5343F, 0.5235F, 0.5154F, 0.5092F, 0.5045F, 0.5017F, 0.5F, 0.5F}
        Dim i1L1 As Single = Interpola(dbL1, iL1, rapportoDB)
        Dim dbL2() As Single = {0, 0.1022F, 0.1574F, 0.1871F, 0.2244F, 0.2737F, 0.3364F, 0.3947F, 0.4624F, 0.5327F, 0.6143F, 0.7093F, 0.7885F, 0.8915F, 1.0363F, 1.2498F, 1.6641F, 2.0845F, 2.6095F, 3.4453F, 4.4144F, 5.6657F, 7.3047F, 9.2122F, 11.7302F, 14.7015F, 19.7761F, 1011.382F}
        Dim iL2() As Single = {1, 0.9863F, 0.98F, 0.976F, 0.9677F, 0.955F, 0.9375F, 0.9209F, 0.9032F, 0.8848F, 0.8646F, 0.8433F, 0.8264F, 0.8058F, 0.7797F, 0.7454F, 0.6975F, 0.6645F, 0.6359F, 0.6051F, 0.5821F, 0.5622F, 0.5459F, 0.5339F, 0.5248F, 0.5197F, 0.5165F, 0.5002F}
        Dim i1L2 As Single = Interpola(dbL2, iL2, rapportoDB)
        Dim dbL5() As Single = {0, 0.1022F, 0.1559F, 0.1932F, 0.3008F, 0.3904F, 0.4927F, 0.5871F, 0.6918F, 0.7965F, 0.9837F, 1.4332F, 1.9855F, 2.6392F, 3.2338F, 4.0232F, 5.0709F, 6.0845F, 7.313F, 9.0162F, 11.5197F, 14.6269F, 18.1565F, 20.0466F, 24.7997F, 30.1975F, 39.0875F, 1011.382F}
        Dim iL5() As Single = {1, 0.9905F, 0.9858F, 0.9805F, 0.9604F, 0.9466F, 0.93F, 0.9151F, 0.8979F, 0.8819F, 0.8541F, 0.7993F, 0.7487F, 0.7065F, 0.6783F, 0.6512F, 0.6254F, 0.6067F, 0.5896F, 0.5727F, 0.555F, 0.5402F, 0.5302F, 0.527F, 0.5212F, 0.5174F, 0.5147F, 0.5006F}
        Dim i1L5 As Single = Interpola(dbL5, iL5, rapportoDB)
        Dim dbL10() As Single = {0, 0.1022F, 0.1576F, 0.1993F, 0.2986F, 0.3893F, 0.4916F, 0.5881F, 0.7952F, 0.9887F, 1.2484F, 1.9911F, 2.8682F, 4.1246F, 4.9884F, 5.8813F, 7.367F, 8.935F, 11.7037F, 14.5938F, 18.6775F, 22.021F, 26.9509F, 31.8112F, 38.955F, 1011.382F}
        Dim iL10() As Single = {1, 0.9944F, 0.9897F, 0.9855F, 0.9724F, 0.9598F, 0.9442F, 0.9304F, 0.903F, 0.8808F, 0.8539F, 0.7939F, 0.7436F, 0.6943F, 0.6689F, 0.6493F, 0.624F, 0.6038F, 0.5801F, 0.562F, 0.5453F, 0.5374F, 0.5273F, 0.5211F, 0.5158F, 0.5013F}
        Dim i1L10 As Single = Interpola(dbL10, iL10, rapportoDB)
        Dim dbL20() As Single = {0, 0.1022F, 0.1536F, 0.1932F, 0.2611F, 0.3304F, 0.4164F, 0.5196F, 0.6102F, 0.7005F, 0.9804F, 1.5081F, 2.1614F, 4.3279F, 6.4569F, 9.7486F, 16.1312F, 22.436F, 30.4032F, 45.104F, 60.0578F, 78.8016F, 97.8172F, 202.2889F, 592.4769F, 1011.382F}
        Dim iL20() As Single = {1, 0.9955F, 0.9923F, 0.9888F, 0.9811F, 0.9742F, 0.9616F, 0.9471F, 0.9342F, 0.9234F, 0.8973F, 0.858F, 0.8198F, 0.743F, 0.6925F, 0.6476F, 0.6F, 0.5747F, 0.5541F, 0.5361F, 0.5268F, 0.5216F, 0.5185F, 0.5116F, 0.5055F, 0.5022F}
        Dim i1L20 As Single = Interpola(dbL20, iL20, rapportoDB)
        Dim dbL50() As Single = {0, 0.1022F, 0.2014F, 0.256F, 0.2957F, 0.35F, 0.4035F, 0.4957F, 0.5901F, 0.7061F, 0.8981F, 1.1029F, 1.5522F, 2.8183F, 6.5046F, 9.5466F, 14.1786F, 19.9673F, 29.8914F, 39.443F, 49.7711F, 59.8204F, 80.1054F, 99.8304F, 133.305F, 166.7891F, 199.5601F, 389.3292F, 593.4836F, 804.2335F, 1011.382F}
        Dim iL50() As Single = {1, 0.9969F, 0.9917F, 0.9872F, 0.9843F, 0.9787F, 0.9728F, 0.9615F, 0.9523F, 0.9407F, 0.923F, 0.9077F, 0.8799F, 0.8303F, 0.7519F, 0.7128F, 0.6693F, 0.6375F, 0.6046F, 0.5843F, 0.5685F, 0.5584F, 0.5441F, 0.5343F, 0.525F, 0.5219F, 0.52F, 0.5129F, 0.5077F, 0.5046F, 0.5032F}
        Dim i1L50 As Single = Interpola(dbL50, iL50, rapportoDB)
        Dim dbL100() As Single = {0, 0.1022F, 0.1232F, 0.1755F, 0.2203F, 0.2668F, 0.3234F, 0.4037F, 0.4938F, 0.5885F, 0.7992F, 1.0045F, 1.5201F, 2.4884F, 3.9465F, 5.878F, 8.9502F, 19.9786F, 30.0101F, 49.6024F, 69.8534F, 99.2109F, 139.2419F, 172.1592F, 199.7861F, 299.5918F, 392.2039F, 591.8067F, 803.3238F, 902.1351F, 1011.382F}
        Dim iL100() As Single = {1, 0.9983F, 0.9976F, 0.9963F, 0.9951F, 0.9929F, 0.9894F, 0.9817F, 0.9722F, 0.9632F, 0.9443F, 0.9297F, 0.897F, 0.8561F, 0.8168F, 0.7823F, 0.7476F, 0.6827F, 0.6504F, 0.6125F, 0.5883F, 0.5654F, 0.5448F, 0.5353F, 0.531F, 0.5223F, 0.5167F, 0.5095F, 0.5053F, 0.5049F, 0.5043F}
        Dim i1L100 As Single = Interpola(dbL100, iL100, rapportoDB)
        Dim dbL200() As Single = {0, 0.1022F, 0.2809F, 0.3475F, 0.4167F, 0.5234F, 0.6954F, 0.9743F, 1.7471F, 3.1901F, 5.8714F, 8.9249F, 20.1261F, 39.2204F, 69.7744F, 99.1548F, 200.6926F, 300.1008F, 395.0998F, 593.4836F, 799.6953F, 1011.382F}
        Dim iL200() As Single = {1, 1, 1, 0.9971F, 0.9915F, 0.9828F, 0.9684F, 0.9469F, 0.9058F, 0.858F, 0.8063F, 0.7713F, 0.7063F, 0.6541F, 0.6133F, 0.5903F, 0.5508F, 0.5318F, 0.5223F, 0.5117F, 0.5066F, 0.5057F}
        Dim i1L200 As Single = Interpola(dbL200, iL200, rapportoDB)
        ' This second interpolation uses breakpoints that must stay in the same order as the eight
        ' per-table results collected in valoriI1.
        Dim rapportiLB() As Single = {1, 2, 5, 10, 20, 50, 100, 200}
        Dim valoriI1() As Single = {i1L1, i1L2, i1L5, i1L10, i1L20, i1L50, i1L100, i1L200}
        Return Interpola(rapportiLB, valoriI1, rapportoLB)
    End Function

End Class
