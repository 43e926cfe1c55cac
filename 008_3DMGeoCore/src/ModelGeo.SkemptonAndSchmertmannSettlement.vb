' Estimates the settlement of a rectangular footing B x L founded at depth D on a layered soil
' profile, and writes both the totals and a step-by-step breakdown into a ReportSLE passed by
' reference. CedimentoSkemptonBjerrum adds a term built on each soil's Eu to a term built on its
' Eed. CedimentoSchmertmann integrates the piecewise-linear factor from IzSchmertmann divided by
' E. Both settlement routines walk Stratigrafia.Strati in list order, skip layers that end at or
' above D, and cut the rest into sub-steps sized from the shared SizeMesh value, which they set to
' 50 when it is zero. IncrementoTensione gives the vertical stress under any point by adding and
' subtracting corner rectangles from IncrementoTensioneSpigolo, and NvettBurlandBurbidge fills
' corrected SPT counts per stratum. A missing soil parameter shows a warning once, guarded by a
' Msg flag, and makes the routine return 0 or False.
Imports _3DMCore
Imports System.Math
Imports BaseLyr
Imports ThemeManagementUI

Partial Class ModelGeo
    Inherits _3DMCore.ThirdPartyModel

#Region "fields"

    'eventuali messaggi
    'Schmertmann 1970
    'Burland & Burbidge 85  SabbieGhiaie non normalconsolidate
    'Edometrico
#End Region

#Region "Aree normalmente consolidate - Coltri"

    ''' <summary>
    ''' Returns the settlement at (Xm, Ym), measured from the footing centre, as W0 + Wc. W0 =
    ''' sq·B·Σ(I1·ΔI2/Eu) and Wc = sq/(2π)·Σ Δ(β·Iedometrico)/Eed, summed over depth steps below D.
    ''' The Mb argument is overwritten with zero, so sq is always N/(B·L). B and L must be non-zero.
    ''' </summary>
    Public Function CedimentoSkemptonBjerrum(ByVal B As Single, _
                                             ByVal L As Single, _
                                             ByVal D As Single, _
                                             ByVal typeFound As TypeFoundationEnum, _
                                             ByVal N As Single, _
                                             ByVal Mb As Single, _
                                             ByVal Stratigrafia As Stratigrafia, _
                                             ByVal Xm As Single, _
                                             ByVal Ym As Single, _
                                             ByRef rE As ReportSLE) As Single

        'x=0 rispetto al lato B ovvero rispetto all'asse Y
        'y=0 rispetto all'asse X - lato L appartiene al semiasse y>0

        'flag se punto centrale
        Dim punto_centrale As Boolean
        ' Only a point exactly at the centre uses the one-quarter-times-four shortcut below; every
        ' other point sums its four corner rectangles separately.
        punto_centrale = (Xm = 0.0) And (Ym = 0.0)

        'coordinate
        Dim X1 As Single = -B / 2       ' Coordinates of P1
        Dim Y1 As Single = -L / 2
        Dim X2 As Single = -B / 2       ' Coordinates of P2
        Dim Y2 As Single = +L / 2
        Dim X3 As Single = +B / 2       ' Coordinates of P3
        Dim Y3 As Single = +L / 2
        Dim X4 As Single = +B / 2       ' Coordinates of P4
        Dim Y4 As Single = -L / 2

        'distanze dai vertici dal punto in considerazione (Xm,Ym)
        Dim Xi As Single = Xm - X1
        ' These are the distances from (Xm, Ym) to each corner. For a point inside the footprint,
        ' each pair sizes one of four rectangles that share the point as a corner and together
        ' tile the footprint. Example: B = 2, L = 4 and the point (0.5, 1) give 1.5×3, 1.5×1,
        ' 0.5×1 and 0.5×3, whose areas sum to 8 = B·L.
        Dim Yi As Single = Ym - Y1
        Dim Xj As Single = Xm - X2
        Dim Yj As Single = Y2 - Ym
        Dim Xk As Single = X3 - Xm
        Dim Yk As Single = Y3 - Ym
        Dim Xl As Single = X4 - Xm
        Dim Yl As Single = Ym - Y4

        'quota superiore del tratto di strato in considerazione
        Dim BetaSup As Single = 0

        Dim Inerzia As Single = B * L ^ 3 / 12
        Mb = 0
        ' Average contact pressure. Because Mb was zeroed on the line above, the moment term adds
        ' nothing. Example: N = 200 on a 2 × 4 footing gives sq = 25.
        Dim sq As Single = N / (B * L) - Mb / Inerzia * Ym
        rE.q = sq

        ' Zero or tensile pressure gives no settlement; in that case only rE.q is written.
        If sq <= 0 Then
            CedimentoSkemptonBjerrum = 0
        Else
            Dim ContributoIntegrale As Single
            Dim Izus As Single
            Dim cedimento_strato As Single
            Dim cedimento As Single = 0
            Dim ContributoIntegrale_1 As Single
            Dim cedimento_1 As Single = 0

            ' I1 depends only on B, L and D, so it is computed once and multiplies every step's I2
            ' value.
            Dim I1 As Single = I1function(B, L, D)
            rE.I1 = I1

            Dim IntegraleLat As Single = 0
            Dim IntegraleVol As Single = 0
            Dim J1_1 As Single = 0
            Dim J1 As Single = 0
            Dim IntegraleLat_strato As Single = 0
            Dim J2 As Single = 0
            'BetaInf_1 è beta alla quota precedente
            Dim BetaInf_1 As Single = 0
            'Psi_cedimento_sup è beta all'attuale quota
            Dim Psi_cedimento_sup As Single = 0
            'quota precedente
            Dim Z_1 As Single = 0
            'quota attuale
            Dim Z As Single = 0

            ' SizeMesh is class state: a zero is replaced with 50 and stays that way for later
            ' calls. It is the target step length for slicing each layer.
            If SizeMesh = 0 Then SizeMesh = 50
            Dim sum_step As Single
            Dim step_ As Single = SizeMesh
            Dim numstep As Integer
            ' Counts sub-steps across all layers, starting at -1 so the first step gets index 0.
            ' It is both the report array index and the test for whether a previous depth exists.
            Dim num_strati As Integer = -1
            Dim W0 As Single
            Dim Wc As Single

            For Each strato As Strato In Stratigrafia.Strati
                ' Only layers whose bottom lies below D contribute. Z keeps accumulating step
                ' lengths across layers, so it equals depth below D only when the layers are
                ' listed top-down without gaps.
                If strato.Hinf > D Then
                    ' strati sotto il piano di posa che possono dare contributo
                    If strato.Terreno.Eed = 0.0 Then
                        ' Eed and Eu both divide later terms, so a zero modulus aborts the whole
                        ' calculation with 0. The flag makes the warning appear only while it is
                        ' still True.
                        If MsgEdometrico1 Then
                            ShowMessage.ShowMsg(lang3dm.Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg089") & strato.Terreno.Name & lang3dm.Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg090"), MsgBoxStyle.Exclamation, "3DMacro", False, False, -1)
                            MsgEdometrico1 = False
                        End If
                        ' Report arrays already grown for earlier steps stay in rE when the
                        ' routine returns here.
                        Return 0
                    ElseIf strato.Terreno.Eu = 0.0 Then
                        If MsgEdometrico2 Then
                            ShowMessage.ShowMsg(lang3dm.Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg091") & strato.Terreno.Name & lang3dm.Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg092"), MsgBoxStyle.Exclamation, "3DMacro", False, False, -1)
                            MsgEdometrico2 = False
                        End If
                        Return 0
                    End If
                    Dim Hs As Single = strato.Hinf
                    BetaSup = Max(strato.Hsup, D)

                    sum_step = Hs - BetaSup          'lunghezza totale strato in considerazione
                    ' The step count is the layer portion divided by SizeMesh, rounded by CInt and
                    ' at least one; the step length is then adjusted to fit exactly. Example: a
                    ' 3.2 portion with SizeMesh 1 gives 3 steps of about 1.067, and with SizeMesh
                    ' 50 it gives one step of 3.2.
                    numstep = Max(CInt(sum_step / step_), 1)
                    ' allungo leggermente step per avere linearità completa
                    sum_step = sum_step / numstep

                    For i As Integer = 1 To numstep
                        num_strati += 1
                        ' Each step covers depths Z_1 to Z. The functions below are evaluated at
                        ' both ends and differenced to get the step's share.
                        Z_1 = Z
                        Z += sum_step
                        cedimento = 0
                        cedimento_1 = 0
                        IntegraleLat_strato = 0
                        J2 = 0
                        ContributoIntegrale = 0

                        If punto_centrale Then
                            ' 1 UTILIZZO FORMULE I2
                            J1 = I2function(B, L, Z)
                            ' The Eu term accumulates I1·I2(Z)/Eu, which is later multiplied by
                            ' sq·B; the value at Z_1 is subtracted further down.
                            Izus = I1 * J1
                            IntegraleLat_strato += Izus / strato.Terreno.Eu
                            ' 2 UTILIZZO FORMULE Iedometrico
                            cedimento_strato = Iedometrico(Xi, Yi, 0, Z)
                            ' At the centre, Xi = B/2 and Yi = L/2, so the four corner rectangles
                            ' are equal. One Iedometrico value is computed and the Eed term is
                            ' multiplied by 4, while IcInf keeps the single-quarter value.
                            cedimento += cedimento_strato

                            ' The BetaSkemptonBjerrum value is taken at the bottom Z of the step;
                            ' BetaInf_1 below is the same value at its top Z_1.
                            Psi_cedimento_sup = BetaSkemptonBjerrum(Z, B, strato.Terreno.Askempton, typeFound)

                            J2 += 4 * Psi_cedimento_sup * cedimento_strato / strato.Terreno.Eed

                            ContributoIntegrale += 4 * IncrementoTensione(sq, Yi, Xi, Xm, Ym, Z)

                            'contributo della quota precedente da sottrarre
                            If num_strati > 0 Then
                                ' 3 UTILIZZO FORMULE I2
                                J1_1 = I2function(B, L, Z_1)
                                ' This block is skipped only on the very first step of all, where
                                ' Z_1 is 0; after that, each step's share is the value at Z minus
                                ' the value at Z_1.
                                Izus = I1 * J1_1
                                IntegraleLat_strato -= Izus / strato.Terreno.Eu

                                ' 4 UTILIZZO FORMULE Iedometrico
                                ContributoIntegrale_1 = Iedometrico(B / 2, L / 2, 0, Z_1)
                                ' The arguments B/2 and L/2 equal Xi and Yi at the centre, so this
                                ' matches the evaluation at Z above.
                                cedimento_1 += ContributoIntegrale_1
                                BetaInf_1 = BetaSkemptonBjerrum(Z_1, B, strato.Terreno.Askempton, typeFound)
                                J2 -= 4 * BetaInf_1 * ContributoIntegrale_1 / strato.Terreno.Eed
                            End If
                        Else
                            ' punto non centrale: somma dei contributi dei rettangoli con vertice nel punto
                            If B * L <> 0 Then
                                'rettangolo di dimensioni B ed L
                                J1 = I2function(B, L, Z)
                                ' I2function takes the full footprint and not the point, so the Eu
                                ' term is the same as at the centre; only the Eed term depends on
                                ' (Xm, Ym).
                                Izus = I1 * J1
                                IntegraleLat_strato += Izus / strato.Terreno.Eu
                            End If
                            Psi_cedimento_sup = BetaSkemptonBjerrum(Z, B, strato.Terreno.Askempton, typeFound)

                            ' A corner rectangle of zero area is skipped, which happens when the
                            ' point lies on an edge or corner of the footprint. Each remaining
                            ' rectangle adds its β-weighted Iedometrico value, without the factor
                            ' 4 of the central branch.
                            If Xi * Yi <> 0 Then
                                cedimento_strato = Iedometrico(Xi, Yi, 0, Z)
                                cedimento += cedimento_strato
                                J2 += Psi_cedimento_sup * cedimento_strato / strato.Terreno.Eed
                                ContributoIntegrale += IncrementoTensione(sq, Yi, Xi, Xm, Ym, Z)
                            End If
                            If Xj * Yj <> 0 Then
                                cedimento_strato = Iedometrico(Xj, Yj, 0, Z)
                                cedimento += cedimento_strato
                                J2 += Psi_cedimento_sup * cedimento_strato / strato.Terreno.Eed
                                ContributoIntegrale += IncrementoTensione(sq, Yj, Xj, Xm, Ym, Z)
                            End If
                            If Xk * Yk <> 0 Then
                                cedimento_strato = Iedometrico(Xk, Yk, 0, Z)
                                cedimento += cedimento_strato
                                J2 += Psi_cedimento_sup * cedimento_strato / strato.Terreno.Eed
                                ContributoIntegrale += IncrementoTensione(sq, Yk, Xk, Xm, Ym, Z)
                            End If
                            If Xl * Yl <> 0 Then
                                cedimento_strato = Iedometrico(Xl, Yl, 0, Z)
                                cedimento += cedimento_strato
                                J2 += Psi_cedimento_sup * cedimento_strato / strato.Terreno.Eed
                                ContributoIntegrale += IncrementoTensione(sq, Yl, Xl, Xm, Ym, Z)
                            End If

                            'contributo della quota precedente da sottrarre
                            If num_strati > 0 Then
                                ' This is the same differencing as in the central branch: the
                                ' corner values at Z_1 are weighted with β at Z_1 and subtracted.
                                If B * L <> 0 Then
                                    J1_1 = I2function(B, L, Z_1)
                                    Izus = I1 * J1_1
                                    IntegraleLat_strato -= Izus / strato.Terreno.Eu
                                End If
                                BetaInf_1 = BetaSkemptonBjerrum(Z_1, B, strato.Terreno.Askempton, typeFound)
                                If Xi * Yi <> 0 Then
                                    ContributoIntegrale_1 = Iedometrico(Xi, Yi, 0, Z_1)
                                    cedimento_1 += ContributoIntegrale_1
                                    J2 -= BetaInf_1 * ContributoIntegrale_1 / strato.Terreno.Eed
                                End If
                                If Xj * Yj <> 0 Then
                                    ContributoIntegrale_1 = Iedometrico(Xj, Yj, 0, Z_1)
                                    cedimento_1 += ContributoIntegrale_1
                                    J2 -= BetaInf_1 * ContributoIntegrale_1 / strato.Terreno.Eed
                                End If
                                If Xk * Yk <> 0 Then
                                    ContributoIntegrale_1 = Iedometrico(Xk, Yk, 0, Z_1)
                                    cedimento_1 += ContributoIntegrale_1
                                    J2 -= BetaInf_1 * ContributoIntegrale_1 / strato.Terreno.Eed
                                End If
                                If Xl * Yl <> 0 Then
                                    ContributoIntegrale_1 = Iedometrico(Xl, Yl, 0, Z_1)
                                    cedimento_1 += ContributoIntegrale_1
                                    J2 -= BetaInf_1 * ContributoIntegrale_1 / strato.Terreno.Eed
                                End If
                            End If

                        End If

                        ' These running totals end up equal to the sums of the per-step values
                        ' written to the report, so the per-step W entries add up to the returned
                        ' W.
                        IntegraleLat += IntegraleLat_strato
                        IntegraleVol += J2
                        ' Every report array grows by one slot per step, so index num_strati lines
                        ' up across all of them; ReDim Preserve copies each array on every step.
                        ReDim Preserve rE.Askempton(num_strati)
                        ReDim Preserve rE.BetaSup(num_strati)
                        ReDim Preserve rE.BetaInf(num_strati)
                        ReDim Preserve rE.IcSup(num_strati)
                        ReDim Preserve rE.IcInf(num_strati)
                        ReDim Preserve rE.I2sup(num_strati)
                        ReDim Preserve rE.I2inf(num_strati)
                        ReDim Preserve rE.E(num_strati)
                        ReDim Preserve rE.Eu(num_strati)
                        ReDim Preserve rE.Dz(num_strati)
                        ReDim Preserve rE.StratoName(num_strati)
                        ReDim Preserve rE.W0_strato(num_strati)
                        ReDim Preserve rE.Wc_strato(num_strati)
                        ReDim Preserve rE.W_strato(num_strati)

                        rE.Askempton(num_strati) = strato.Terreno.Askempton
                        ' BetaInf, IcInf and I2inf hold values at the step's bottom Z, while
                        ' BetaSup, IcSup and I2sup hold values at its top Z_1. On the first step
                        ' these top values are 0.
                        rE.BetaInf(num_strati) = Psi_cedimento_sup
                        rE.BetaSup(num_strati) = BetaInf_1
                        rE.IcInf(num_strati) = cedimento
                        rE.IcSup(num_strati) = cedimento_1
                        rE.I2sup(num_strati) = J1_1
                        rE.I2inf(num_strati) = J1
                        rE.E(num_strati) = strato.Terreno.Eed
                        rE.Eu(num_strati) = strato.Terreno.Eu
                        rE.Dz(num_strati) = Z - Z_1
                        rE.StratoName(num_strati) = strato.Terreno.Name
                        ' The per-step values use the same factors as the totals. 6.2831855F is 2π
                        ' in single precision, so Wc_strato = sq/(2π)·J2. Example: sq = 25, B = 2
                        ' and IntegraleLat_strato = 0.001 give W0_strato = 0.05.
                        rE.W0_strato(num_strati) = CSng(sq * B * IntegraleLat_strato)
                        rE.Wc_strato(num_strati) = CSng(sq / 6.2831855F * J2)
                        rE.W_strato(num_strati) = rE.W0_strato(num_strati) + rE.Wc_strato(num_strati)

                    Next
                End If
            Next

            W0 = sq * B * IntegraleLat
            Wc = sq / 6.2831855F * IntegraleVol

            rE.W0 = W0
            rE.Wc = Wc
            rE.W = W0 + Wc

            CedimentoSkemptonBjerrum = W0 + Wc
        End If

    End Function
    ''' <summary>
    ''' Vertical stress increment at depth Z below a corner of a uniformly loaded L × B rectangle;
    ''' the formula is symmetric in L and B. Example: L = B = Z = 1 gives R1 = R2 = √2 and R = √3, a
    ''' bracket of π/6 + 0.577 = 1.101, and about 0.175q. With positive L and B and Z = 0, the
    ''' division yields +infinity, Atan gives π/2 and the result is q/4.
    ''' </summary>
    Public Function IncrementoTensioneSpigolo(q As Single, L As Single, B As Single, Z As Single) As Single
        'inc di tensione verticale sotto uno spigolo di un rettangolo con carico q
        Dim R1, R2, R As Single

        R1 = (L ^ 2 + Z ^ 2) ^ 0.5
        R2 = (B ^ 2 + Z ^ 2) ^ 0.5
        R = (L ^ 2 + B ^ 2 + Z ^ 2) ^ 0.5

        IncrementoTensioneSpigolo = q / (2 * PI) * (Math.Atan(L * B / R / Z) + L * B * Z / R * (1.0 / R1 ^ 2 + 1.0 / R2 ^ 2))

    End Function
    ''' <summary>
    ''' Stress at (X, Y) and depth Z under the whole rectangle, found by superposition. The
    ''' rectangle's edges split the plane into nine regions, and in each region four rectangles with
    ''' a corner at the point are added or subtracted so that everything outside the footprint
    ''' cancels. The parameter order is q, L, B, X, Y.
    ''' </summary>
    Public Function IncrementoTensione(q As Single, _
                                       L As Single, _
                                       B As Single, _
                                       X As Single, _
                                       Y As Single, _
                                       Z As Single) As Single
        ' origine degli assi al centro del rettangolo di carico B x L
        ' incremento di tensione verticale sotto il punto (X,Y) alla profondità Z

        Dim incT As Single = 0
        'coordinate
        Dim x1 As Single = -B / 2       ' Coordinates of P1
        Dim y1 As Single = -L / 2

        Dim X2 As Single = -B / 2       ' Coordinates of P2
        Dim Y2 As Single = L / 2
        Dim X3 As Single = B / 2       ' Coordinates of P3
        Dim Y3 As Single = L / 2
        Dim X4 As Single = B / 2       ' Coordinates of P4
        Dim Y4 As Single = -L / 2


        'distanze dai vertici dal punto in considerazione
        Dim Xi As Single
        Dim Yi As Single
        Dim Xj As Single
        Dim Yj As Single
        Dim Xk As Single
        Dim Yk As Single
        Dim Xl As Single
        Dim Yl As Single


        ' Inside or on the boundary, the four rectangles tile the footprint and all of them add.
        ' Example: B = 2, L = 4 at the centre gives four 1 × 2 corners, so the result is four
        ' times one corner value.
        If Math.Abs(X) <= B / 2 And Math.Abs(Y) <= L / 2 Then
            'punto interno al rettangolo
            'scomposizione in 4 rettangoli tutti risultanti di dimensioni più piccole di quella iniziale
            Xi = X - x1
            Yi = Y - y1
            Xj = X - X2
            Yj = Y2 - Y
            Xk = X3 - X
            Yk = Y3 - Y
            Xl = X4 - X
            Yl = Y - Y4
            ' In every region the eight distances are built to be non-negative, so a negative
            ' product raises run-time error 100 through the Error statement. Zero-area rectangles
            ' are then skipped.
            If Xi * Yi * Xj * Yj * Xk * Yk * Xl * Yl < 0 Then Error 100
            If Xi * Yi <> 0 Then incT += IncrementoTensioneSpigolo(q, Yi, Xi, Z)
            If Xj * Yj <> 0 Then incT += IncrementoTensioneSpigolo(q, Yj, Xj, Z)
            If Xk * Yk <> 0 Then incT += IncrementoTensioneSpigolo(q, Yk, Xk, Z)
            If Xl * Yl <> 0 Then incT += IncrementoTensioneSpigolo(q, Yl, Xl, Z)

        ElseIf Math.Abs(Y) <= L / 2 Then
            'punto a dx o sx, non sopra nè sotto
            If X < -B / 2 Then
                ' Left of the footprint within its height: rectangles reaching the far edge X =
                ' B/2 add, and those reaching the near edge X = -B/2 subtract. Example: X = -3, Y
                ' = 0 with B = 2, L = 4 adds two 4 × 2 and subtracts two 2 × 2, leaving an area of
                ' 8.
                Xi = X4 - X
                Yi = Y - Y4
                Xj = X3 - X
                Yj = Y3 - Y
                Xk = x1 - X
                Yk = Y - y1
                Xl = X2 - X
                Yl = Y2 - Y

                If Xi * Yi * Xj * Yj * Xk * Yk * Xl * Yl < 0 Then Error 100
                If Xi * Yi <> 0 Then incT += IncrementoTensioneSpigolo(q, Yi, Xi, Z)      ' Spigolo esterno
                If Xj * Yj <> 0 Then incT += IncrementoTensioneSpigolo(q, Yj, Xj, Z)      ' Spigolo esterno
                If Xk * Yk <> 0 Then incT -= IncrementoTensioneSpigolo(q, Yk, Xk, Z)  ' Spigolo interno
                If Xl * Yl <> 0 Then incT -= IncrementoTensioneSpigolo(q, Yl, Xl, Z)  ' Spigolo interno
            ElseIf X > B / 2 Then
                ' This mirrors the case on the right: rectangles to the far edge X = -B/2 add, and
                ' those to the near edge X = B/2 subtract.
                Xi = X - x1
                Yi = Y - y1
                Xj = X - X2
                Yj = Y2 - Y
                Xk = X - X4
                Yk = Y - Y4
                Xl = X - X3
                Yl = Y3 - Y
                If Xi * Yi * Xj * Yj * Xk * Yk * Xl * Yl < 0 Then Error 100
                If Xi * Yi <> 0 Then incT += IncrementoTensioneSpigolo(q, Yi, Xi, Z)      ' Spigolo esterno
                If Xj * Yj <> 0 Then incT += IncrementoTensioneSpigolo(q, Yj, Xj, Z)      ' Spigolo esterno
                If Xk * Yk <> 0 Then incT -= IncrementoTensioneSpigolo(q, Yk, Xk, Z)  ' Spigolo interno
                If Xl * Yl <> 0 Then incT -= IncrementoTensioneSpigolo(q, Yl, Xl, Z)  ' Spigolo interno
            Else
                ' Reached only when none of the comparisons holds, as with NaN input; the same
                ' applies to errors 20, 30 and 40.
                Error 10
            End If
        ElseIf Y > L / 2 Then
            'punto sopra il rettangolo
            If X < -B / 2 Then
                ' Diagonal region above-left: the rectangle to the far corner adds and the two
                ' strips reaching one near edge each subtract. Since both strips remove the small
                ' square next to the point, adding that square once restores it.
                Xi = X4 - X
                Yi = Y - Y4
                Xj = X2 - X
                Yj = Y - Y2
                Xk = X3 - X
                Yk = Y - Y3
                Xl = x1 - X
                Yl = Y - y1
                If Xi * Yi * Xj * Yj * Xk * Yk * Xl * Yl < 0 Then Error 100
                If Xi * Yi <> 0 Then incT += IncrementoTensioneSpigolo(q, Yi, Xi, Z)
                If Xj * Yj <> 0 Then incT += IncrementoTensioneSpigolo(q, Yj, Xj, Z)
                If Xk * Yk <> 0 Then incT -= IncrementoTensioneSpigolo(q, Yk, Xk, Z)
                If Xl * Yl <> 0 Then incT -= IncrementoTensioneSpigolo(q, Yl, Xl, Z)
            ElseIf Math.Abs(X) <= B / 2 Then
                ' riquadri complementari in dx e sx
                Xi = X - x1
                Yi = Y - y1
                Xj = X4 - X
                Yj = Y - Y4
                Xk = X - X2
                Yk = Y - Y2
                Xl = X3 - X
                Yl = Y - Y3
                If Xi * Yi * Xj * Yj * Xk * Yk * Xl * Yl < 0 Then Error 100
                If Xi * Yi <> 0 Then incT += IncrementoTensioneSpigolo(q, Yi, Xi, Z)
                If Xj * Yj <> 0 Then incT += IncrementoTensioneSpigolo(q, Yj, Xj, Z)
                If Xk * Yk <> 0 Then incT -= IncrementoTensioneSpigolo(q, Yk, Xk, Z)
                If Xl * Yl <> 0 Then incT -= IncrementoTensioneSpigolo(q, Yl, Xl, Z)
            ElseIf X > B / 2 Then
                Xi = X - x1
                Yi = Y - y1
                Xj = X - X3
                Yj = Y - Y3
                Xk = X - X2
                Yk = Y - Y2
                Xl = X - X4
                Yl = Y - Y4
                If Xi * Yi * Xj * Yj * Xk * Yk * Xl * Yl < 0 Then Error 100
                If Xi * Yi <> 0 Then incT += IncrementoTensioneSpigolo(q, Yi, Xi, Z)
                If Xj * Yj <> 0 Then incT += IncrementoTensioneSpigolo(q, Yj, Xj, Z)
                If Xk * Yk <> 0 Then incT -= IncrementoTensioneSpigolo(q, Yk, Xk, Z)
                If Xl * Yl <> 0 Then incT -= IncrementoTensioneSpigolo(q, Yl, Xl, Z)
            Else
                Error 20
            End If
        ElseIf Y < -L / 2 Then
            'punto sotto il rettangolo
            If X < -B / 2 Then
                ' Below the footprint, the same patterns are mirrored in Y, with the Y distances
                ' measured upward to the edges.
                Xi = X3 - X
                Yi = Y3 - Y
                Xj = x1 - X
                Yj = y1 - Y
                Xk = X2 - X
                Yk = Y2 - Y
                Xl = X4 - X
                Yl = Y4 - Y
                If Xi * Yi * Xj * Yj * Xk * Yk * Xl * Yl < 0 Then Error 100
                If Xi * Yi <> 0 Then incT += IncrementoTensioneSpigolo(q, Yi, Xi, Z)
                If Xj * Yj <> 0 Then incT += IncrementoTensioneSpigolo(q, Yj, Xj, Z)
                If Xk * Yk <> 0 Then incT -= IncrementoTensioneSpigolo(q, Yk, Xk, Z)
                If Xl * Yl <> 0 Then incT -= IncrementoTensioneSpigolo(q, Yl, Xl, Z)
            ElseIf Math.Abs(X) <= B / 2 Then
                Xi = X - X2
                Yi = Y2 - Y
                Xj = X3 - X
                Yj = Y3 - Y
                Xk = X - x1
                Yk = y1 - Y
                Xl = X4 - X
                Yl = Y4 - Y
                If Xi * Yi * Xj * Yj * Xk * Yk * Xl * Yl < 0 Then Error 100
                If Xi * Yi <> 0 Then incT += IncrementoTensioneSpigolo(q, Yi, Xi, Z)
                If Xj * Yj <> 0 Then incT += IncrementoTensioneSpigolo(q, Yj, Xj, Z)
                If Xk * Yk <> 0 Then incT -= IncrementoTensioneSpigolo(q, Yk, Xk, Z)
                If Xl * Yl <> 0 Then incT -= IncrementoTensioneSpigolo(q, Yl, Xl, Z)

            ElseIf X > B / 2 Then
                Xi = X - X2
                Yi = Y2 - Y
                Xj = X - X4
                Yj = Y4 - Y
                Xk = X - x1
                Yk = y1 - Y
                Xl = X - X3
                Yl = Y3 - Y
                If Xi * Yi * Xj * Yj * Xk * Yk * Xl * Yl < 0 Then Error 100
                If Xi * Yi <> 0 Then incT += IncrementoTensioneSpigolo(q, Yi, Xi, Z)
                If Xj * Yj <> 0 Then incT += IncrementoTensioneSpigolo(q, Yj, Xj, Z)
                If Xk * Yk <> 0 Then incT -= IncrementoTensioneSpigolo(q, Yk, Xk, Z)
                If Xl * Yl <> 0 Then incT -= IncrementoTensioneSpigolo(q, Yl, Xl, Z)
            Else
                Error 30
            End If
        Else
            Error 40
        End If


        IncrementoTensione = incT

    End Function

#End Region

#Region "Usato 2014 corrente - Data Suggestion"

    ''' <summary>
    ''' Settlement for a centred vertical load Nsd. The net pressure q is Nsd/(B·L) minus the
    ''' overburden at D; C1 corrects for embedment and C2 for time, and both multiply Σ Iz·Δz/E over
    ''' depth steps below D. The result is 0 when q is not positive or a contributing layer has E =
    ''' 0.
    ''' </summary>
    Public Function CedimentoSchmertmann(ByVal Stratigrafia As Stratigrafia,
                                         ByVal B As Single, ByVal L As Single, ByVal D As Single,
                                         ByVal Nsd As Single, ByVal Time As Single, ByRef rE As ReportSLE) As Single


        'MODELLO TEORICO BASATO SULLA TEORIA DELL ELASTICITA
        ' FONDAZIONE CARICO VERTICALE CENTRATO
        ' DATI ENTRATA=STRATIGRAFIA B L D N Time

        Dim p As Single
        p = Nsd / (B * L)
        rE.p = p

        Dim SigmaVo As Single
        Dim SigmaVp As Single

        ' Overburden at depth D and at D + B, taken from qfunction with the profile's water-table
        ' settings; the second value scales the peak influence factor.
        SigmaVo = qfunction(Stratigrafia, B, D, Stratigrafia.FaldaCD, Stratigrafia.ProfonditaFaldaCD)
        rE.SigmaVo = SigmaVo

        SigmaVp = qfunction(Stratigrafia, B, D + B, Stratigrafia.FaldaCD, Stratigrafia.ProfonditaFaldaCD)
        rE.SigmaVp = SigmaVp


        Dim q As Single
        q = p - SigmaVo
        rE.q = q
        ' If q is not positive, the result is 0 and the report holds only p, SigmaVo, SigmaVp and
        ' q from this call.
        If q <= 0 Then
            If MsgSchmertmann1 Then
                ShowMessage.ShowMsg(lang3dm.Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg093") & UtilBase.FormatStd(q * 100, -2, False, False), MsgBoxStyle.Exclamation, "3DMacro", False, False, -1)
                MsgSchmertmann1 = False
            End If
            Return 0
        End If

        'correzione per l'approfondimento
        Dim C1 As Single
        ' Embedment correction with a floor of 0.5. Example: SigmaVo = 50 and q = 100 give 0.75,
        ' while SigmaVo = 200 gives 0, which is raised to 0.5.
        C1 = Max(1 - (0.5 * SigmaVo / q), 0.5)
        rE.C1 = C1

        'correzione temporale cedimenti
        'C2=1+0.2Log(time/0.1)
        Dim C2 As Single
        ' Log10 is the base-10 logarithm, and Time*10 equals Time/0.1. For example, Time = 0.1 gives
        ' C2 = 1, and Time = 1 gives 1.2. Time must be positive, because 0 makes Log10 return
        ' negative infinity.
        C2 = 1 + 0.2 * Log10(Time * 10)
        rE.C2 = C2

        'Izmax
        Dim C3 As Single
        ' Peak value of the influence factor, passed as Izmax. Example: q = 100 and SigmaVp = 25
        ' give 0.5 + 0.1·2 = 0.7.
        C3 = 0.5 + 0.1 * Sqrt(q / SigmaVp)

        Dim alfa_Izo As Single
        Dim Z_alfa_Izo_max As Single
        Dim Z_alfa_Izo_min As Single

        ' Shape of the influence diagram by aspect ratio. L/B ≤ 1 starts at 0.1, peaks at 0.5B and
        ' reaches zero at 2B, while L/B > 10 uses 0.2, B and 4B. In between, each value is
        ' interpolated linearly, since 0.011111111, 0.055555556 and 0.22222222 are 0.1/9, 0.5/9
        ' and 2/9. Example: L/B = 4 gives 0.133, 0.667B and 2.667B.
        If L / B <= 1 Then
            alfa_Izo = 0.1
            Z_alfa_Izo_max = 0.5F * B
            Z_alfa_Izo_min = 2 * B
        ElseIf L / B <= 10 Then
            alfa_Izo = 0.1F + 0.011111111F * (L / B - 1)
            Z_alfa_Izo_max = (0.5F + 0.055555556F * (L / B - 1)) * B
            Z_alfa_Izo_min = (2 + 0.22222222F * (L / B - 1)) * B
        ElseIf L / B > 10 Then
            alfa_Izo = 0.2
            Z_alfa_Izo_max = 1 * B
            Z_alfa_Izo_min = 4 * B
        End If

        'integrale in dz
        Dim SchmertmannSolution As Single
        SchmertmannSolution = 0

        ' Same shared default as in CedimentoSkemptonBjerrum.
        If SizeMesh = 0 Then SizeMesh = 50

        'attraversamento di ogni strato
        Dim numstep As Integer
        Dim sum_step As Single

        Dim Hmin As Single = SizeMesh
        ' The step is SizeMesh unless SizeMesh exceeds the thinnest layer in the whole profile,
        ' including layers above D; then a quarter of that thickness is used. Example: SizeMesh 50
        ' and a thinnest layer of 0.8 give steps near 0.2.
        Dim Spessori As IEnumerable(Of Single) = From str As Strato In Stratigrafia.Strati Select str.Hinf - str.Hsup
        If Spessori.Count > 0 Then
            Dim MinimoHmin As Single = Spessori.Min()
            If Hmin > MinimoHmin Then
                Hmin = MinimoHmin / 4
            End If
        End If

        Dim Iz As Single
        Dim hstep As Single
        Dim Cedimento_strato As Single

        hstep = 0
        Dim num_strati As Integer = -1
        Dim E_ As New List(Of Single)
        Dim Dz As New List(Of Single)
        Dim Iz_ As New List(Of Single)
        Dim StratoName As New List(Of String)
        Dim W_strato As New List(Of Single)
        For Each strato As Strato In Stratigrafia.Strati
            If strato.Hinf > D Then
                'filtro strati sopra il piano di posa (nessun contributo)

                If strato.Terreno.E = 0.0 Then
                    ' The same flag guards the net-pressure warning above, so whichever warning
                    ' shows first silences the other while the flag stays False.
                    If MsgSchmertmann1 Then
                        ShowMessage.ShowMsg(lang3dm.Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg094") & strato.Terreno.Name & lang3dm.Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg095"), MsgBoxStyle.Exclamation, "3DMacro", False, False, -1)
                        MsgSchmertmann1 = False
                    End If
                    Return 0
                End If
                Dim Hs As Single = Max(D, strato.Hsup)

                sum_step = strato.Hinf - Hs          'lunghezza totale strato in considerazione
                numstep = Max(CInt(sum_step / Hmin), 1)
                'allungo leggermente step per avere linearità completa
                Dim minhstep As Single = sum_step / numstep

                ' hstep tracks the midpoint of the current sub-step. It is pulled back half a step
                ' here, advanced a full step on each pass, and pushed forward half a step after
                ' the loop, ending at the layer's bottom. Example: a 2.0 portion in 4 steps gives
                ' 0.25, 0.75, 1.25 and 1.75, and ends at 2.0.
                hstep -= minhstep / 2

                For i As Integer = 1 To numstep
                    num_strati += 1
                    hstep += minhstep

                    ' Midpoint rule: Iz at the sub-step's centre depth, multiplied by its
                    ' thickness and divided by E.
                    Iz = IzSchmertmann(hstep, Z_alfa_Izo_max, Z_alfa_Izo_min, alfa_Izo, C3)

                    ' Iz is 0 once hstep reaches Zmin, so this ends the layer's steps, and the
                    ' check after the loop ends the layer loop as well.
                    If Iz = 0 Then Exit For
                    SchmertmannSolution += Iz / strato.Terreno.E * minhstep
                    ' Each step carries the same C1·C2·q factor as the total, so the W_strato
                    ' entries add up to the returned value apart from rounding.
                    Cedimento_strato = C1 * C2 * q * Iz / strato.Terreno.E * minhstep

                    E_.Add(strato.Terreno.E)
                    Dz.Add(minhstep)
                    Iz_.Add(Iz)
                    StratoName.Add(strato.Terreno.Name)
                    W_strato.Add(Cedimento_strato)

                Next
                hstep += (minhstep / 2)
                ' uscita dal ciclo esterno se già raggiunto il limite di compressibilità
                If Iz = 0 Then Exit For
            End If
        Next

        ' These arrays hold only the steps with non-zero Iz, in depth order.
        rE.Dz = Dz.ToArray
        rE.Iz = Iz_.ToArray
        rE.E = E_.ToArray
        rE.StratoName = StratoName.ToArray
        rE.W_strato = W_strato.ToArray

        Dim WcHP_ As Single
        WcHP_ = C1 * C2 * q * SchmertmannSolution

        Return WcHP_

    End Function
    ''' <summary>
    ''' Piecewise-linear factor that rises from Iz0 at Z = 0 to Izmax at Zmax, falls to zero at
    ''' Zmin, and stays 0 below that. Example: Iz0 = 0.1, Izmax = 0.7, Zmax = 1 and Zmin = 4 give
    ''' 0.4 at Z = 0.5 and 0.35 at Z = 2.5. Zmax must be positive and Zmin larger than Zmax.
    ''' </summary>
    Public Function IzSchmertmann(ByVal Z As Single, ByVal Zmax As Single, ByVal Zmin As Single, _
                                  ByVal Iz0 As Single, ByVal Izmax As Single) As Single

        ' fattore di influenza lineare da Iz0 a Izmax fino a Zmax, poi decrescente fino a zero a Zmin

        If Z < Zmax Then
            IzSchmertmann = Iz0 + (Izmax - Iz0) / Zmax * Z
        ElseIf Z < Zmin Then
            IzSchmertmann = Izmax - Izmax / (Zmin - Zmax) * (Z - Zmax)
        Else : IzSchmertmann = 0
        End If

    End Function

#End Region

#Region "TERRENI INCOERENTI NON CONSOLIDATI"

    ''' <summary>
    ''' Fills N_ with each stratum's SPT count, corrected for fine sand or gravel lying wholly below
    ''' the water table, and H_ with each stratum's bottom depth, in list order. The arrays are
    ''' written without resizing, so the caller must give them one slot per stratum. The function
    ''' returns False after a one-time warning at the first stratum with Nspt = 0, leaving earlier
    ''' entries filled.
    ''' </summary>
    Public Function NvettBurlandBurbidge(ByRef N_ As Single(), ByRef H_ As Single(), ByVal Stratigrafia As Stratigrafia, ByRef rE As ReportSLE) As Boolean
        'compattamento di terreni incoerenti normalconsolidati modello Burland & Burbidge 1985
        Dim n As Integer = -1
        ' Gets one slot more than the number of strata; it records the correction applied: 0 for
        ' none, 1 for fine sand, 2 for gravel.
        ReDim rE.BBc(Stratigrafia.Strati.Count)

        For Each strato As Strato In Stratigrafia.Strati
            If strato.Terreno.Nspt = 0 Then
                If MsgBB1 Then
                    ShowMessage.ShowMsg(lang3dm.Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg096") & strato.Terreno.Name & lang3dm.Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg097"), MsgBoxStyle.Exclamation, "3DMacro", False, False, -1)
                    MsgBB1 = False
                End If
                Return False
            End If
            n += 1
            H_(n) = strato.Hinf
            'correzione SPT sotto la falda
            If Stratigrafia.FaldaCD = True AndAlso strato.Terreno.BB_Sabbia = True And strato.Hsup >= Stratigrafia.ProfonditaFaldaCD Then
                'sabbie fini sotto falda
                N_(n) = Min(strato.Terreno.Nspt, 15 + 0.5F * (strato.Terreno.Nspt - 15.0F))
                rE.BBc(n) = 1
            ElseIf Stratigrafia.FaldaCD = True AndAlso strato.Terreno.BB_Ghiaia And strato.Hsup >= Stratigrafia.ProfonditaFaldaCD Then
                ' Gravel below the water table has its count raised by a quarter; for example, 20
                ' becomes 25.
                N_(n) = strato.Terreno.Nspt * 1.25F
                rE.BBc(n) = 2
            Else
                N_(n) = strato.Terreno.Nspt
                rE.BBc(n) = 0

            End If

        Next

        NvettBurlandBurbidge = True

    End Function


#End Region

End Class
