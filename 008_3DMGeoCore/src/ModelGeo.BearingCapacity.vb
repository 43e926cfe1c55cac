' Computes the limit bearing pressure of a rectangular foundation as a weight term, a cohesion
' term and a surcharge term, each a bearing factor times a chain of corrections. CaricoLimite
' reduces the footprint for eccentricity, gets the overburden from the layers through qfunction,
' then calls the punching, shape, depth, load-inclination, slope and seismic factor functions,
' writing each value into the report it receives by reference. Most families of corrections have a
' seismic and a non-seismic Apply switch, picked by ralsalix, and a disabled family contributes 1.
' Friction angles are in radians; slope angles arrive in degrees.
Imports _3DMCore
Imports lang3dm
Imports ThemeManagementUI

Partial Public Class ModelGeo
    Inherits ThirdPartyModel

    ''' <summary>
    ''' Returns the limit pressure for footprint L by B at depth D under N, the load components Vl
    ''' and Vb and the moments Ml and Mb, with soil parameters c and phi and water depth A, and
    ''' fills rA with every intermediate value. Order matters: V and the angles, then B1 and L1,
    ''' must exist before q and the shape, depth and inclination factors. Condizione, falda and A
    ''' pick one of eight formulas, whose number goes into rA.formula.
    ''' </summary>
    Public Function CaricoLimite(L As Single, B As Single, D As Single, Condizione As Boolean, N As Single, Vl As Single, Vb As Single, Ml As Single, Mb As Single, ralsalix As Boolean, teoria As CalcoloCapPortRalsalixEnum, PGA As Single, CatSuolo As Integer, S As Single, stratigrafia As Stratigrafia, terreno As Terreno, c As Single, phi As Single, beta As Single, alpha As Single, falda As Boolean, A As Single, ByRef rA As ReportSLUgeoA) As Single
        Dim G As Single
        Dim q As Single
        Dim gamma1 As Single
        Dim gamma2 As Single
        Dim theta As Single
        Dim theta0 As Single
        Dim V As Single

        ' V is the resultant of Vb and Vl, e.g. Vb = 3 and Vl = 4 give V = 5.
        V = (Vb ^ 2 + Vl ^ 2) ^ 0.5
        ' Vl = 0 gives 90 degrees when Vb is non-zero, and 0 when both are zero.
        If Vl <> 0 Then theta = CSng(Math.Atan(Vb / Vl)) Else theta = If(Vb <> 0, CSng(Math.PI / 2), 0F)
        ' Note the pairing: rA.Theta0 holds theta, atan(Vb/Vl), and rA.Theta holds theta0,
        ' atan(V/N).
        rA.Theta0 = theta
        ' With N = 0 the angle is set to 0 instead of dividing; V = 5 and N = 5 give 45 degrees,
        ' 0.785 rad.
        If N <> 0 Then theta0 = CSng(Math.Atan(V / N)) Else theta0 = 0
        rA.Theta = theta0
        gamma1 = terreno.Gamma
        gamma2 = terreno.Gammaeff
        G = terreno.G

        ' Only the slope angles are converted here; phi goes straight into Math.Tan and is
        ' compared with beta below, so it must already be in radians.
        beta = beta * CSng(Math.PI / 180)
        alpha = alpha * CSng(Math.PI / 180)

        Dim B1, L1 As Single
        ' ralsalix picks the seismic switch set; with reduction off the full B and L are kept.
        If ralsalix Then
            If ApplyDimensionReductionInSeismicSluGeoA Then
                B1 = B1function(L, B, N, Mb, Ml)
                L1 = L1function(L, B, N, Mb, Ml)
            Else
                B1 = B
                L1 = L
            End If
        Else
            If ApplyDimensionReductionInNonSeismicSluGeoA Then
                B1 = B1function(L, B, N, Mb, Ml)
                L1 = L1function(L, B, N, Mb, Ml)
            Else
                B1 = B
                L1 = L
            End If
        End If

        rA.B1 = B1
        rA.L1 = L1

        ' Overburden at the foundation plane; B1 only enters when falda is True and A > D.
        q = qfunction(stratigrafia, B1, D, falda, A)
        rA.q = q

        Dim Nq As Single
        Dim Nc As Single
        Dim Ng As Single
        Dim Ir As Single
        Dim IrCritico As Single
        Dim Pg As Single
        Dim Pq As Single
        Dim Pc As Single

        Nq = NqFunction(phi)
        Nc = NcFunction(phi)
        Ng = NgFunction(phi, beta, ralsalix)
        rA.Nq = Nq
        rA.Nc = Nc
        rA.Ng = Ng

        Dim qTr As Single
        ' A second overburden, taken at D + B/2 with the full width B, feeds only the rigidity
        ' index.
        qTr = qfunction(stratigrafia, B, D + B / 2, falda, A)

        ' N is passed as 0, so the mean stress inside IrFunction is qTr alone. Punching uses B and
        ' L, not the reduced B1 and L1.
        Ir = IrFunction(B, L, D, c, phi, qTr, gamma1, G, 0)
        IrCritico = IrCriticoFunction(B, L, phi)
        ' Each P function acts only when Ir <= IrCritico, so a stiff soil keeps all three at 1
        ' even when the switch is on.
        If ralsalix Then
            If ApplyPunzonamentoCorrectionInSeismicSluGeoA Then
                Pg = PgFunction(B, L, D, c, phi, gamma1, G, N, Ir, IrCritico)
                Pc = PcFunction(B, L, D, c, phi, gamma1, G, N, Ir, IrCritico)
                Pq = PqFunction(B, L, D, c, phi, gamma1, G, N, Ir, IrCritico)
            Else
                Pg = 1
                Pc = 1
                Pq = 1
            End If
        Else
            If ApplyPunzonamentoCorrectionInNonSeismicSluGeoA Then
                Pg = PgFunction(B, L, D, c, phi, gamma1, G, N, Ir, IrCritico)
                Pc = PcFunction(B, L, D, c, phi, gamma1, G, N, Ir, IrCritico)
                Pq = PqFunction(B, L, D, c, phi, gamma1, G, N, Ir, IrCritico)
            Else
                Pg = 1
                Pc = 1
                Pq = 1
            End If
        End If
        rA.Ir = Ir
        rA.IrCritico = IrCritico
        rA.Pq = Pq
        rA.Pc = Pc
        rA.Pg = Pg
        If Ir >= IrCritico Then rA.TipoRottura = Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg041") Else rA.TipoRottura = Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg042")

        Dim Sg As Single
        Dim Sc As Single
        Dim Sq As Single
        If ralsalix Then
            If ApplyFormaCorrectionInSeismicSluGeoA Then
                ' Shape factors use the reduced B1 and L1.
                Sg = SgFunction(B1, L1, phi)
                Sc = ScFunction(B1, L1, phi)
                Sq = SqFunction(B1, L1, phi)
            Else
                Sg = 1
                Sc = 1
                Sq = 1
            End If
        Else
            If ApplyFormaCorrectionInNonSeismicSluGeoA Then
                Sg = SgFunction(B1, L1, phi)
                Sc = ScFunction(B1, L1, phi)
                Sq = SqFunction(B1, L1, phi)
            Else
                Sg = 1
                Sc = 1
                Sq = 1
            End If
        End If
        rA.Sg = Sg
        rA.Sc = Sc
        rA.Sq = Sq

        Dim Dg As Single
        Dim Dc As Single
        Dim Dq As Single
        If ralsalix Then
            If ApplyProfonditaPianoPosaCorrectionInSeismicSluGeoA Then
                ' Depth factors pair the reduced B1 with the full depth D.
                Dg = DgFunction(B1, D, phi)
                Dc = DcFunction(B1, D, phi)
                Dq = DqFunction(B1, D, phi)
            Else
                Dg = 1
                Dc = 1
                Dq = 1
            End If
        Else
            If ApplyProfonditaPianoPosaCorrectionInNonSeismicSluGeoA Then
                Dg = DgFunction(B1, D, phi)
                Dc = DcFunction(B1, D, phi)
                Dq = DqFunction(B1, D, phi)
            Else
                Dg = 1
                Dc = 1
                Dq = 1
            End If
        End If
        rA.Dg = Dg
        rA.Dc = Dc
        rA.Dq = Dq

        Dim Ig As Single
        Dim Ic As Single
        Dim Iq As Single
        If ralsalix Then
            If ApplyInclinazioneCaricoCorrectionInSeismicSluGeoA Then
                ' These functions declare theta before theta0 but receive theta0 first, so inside
                ' them the argument named theta is atan(V/N) and the one named theta0 is
                ' atan(Vb/Vl).
                Iq = IqFunction(B1, L1, N, V, theta0, theta, c, phi)
                Ic = IcFunction(B1, L1, N, V, theta0, theta, c, phi)
                Ig = IgFunction(B1, L1, N, V, theta0, theta, c, phi)
            Else
                Iq = 1
                Ic = 1
                Ig = 1
            End If
        Else
            If ApplyInclinazioneCaricoCorrectionInNonSeismicSluGeoA Then
                Iq = IqFunction(B1, L1, N, V, theta0, theta, c, phi)
                Ic = IcFunction(B1, L1, N, V, theta0, theta, c, phi)
                Ig = IgFunction(B1, L1, N, V, theta0, theta, c, phi)
            Else
                Iq = 1
                Ic = 1
                Ig = 1
            End If
        End If
        rA.Ig = Ig
        rA.Ic = Ic
        rA.Iq = Iq

        ' Initialised to 0, not 1: on a call that shows one of the slope warnings below, the
        ' factors keep 0, which zeroes every term they multiply in formulas 1 to 4 and the
        ' cohesion term of formulas 5 to 8.
        Dim Gg As Single = 0
        Dim Gq As Single = 0
        Dim Gc As Single = 0

        If ralsalix Then
            If ApplyInclinazionePianoCampagnaCorrectionInSeismicSluGeoA Then
                ' MsgBeta1 and MsgBeta2 live outside this method and let each warning show once;
                ' after a flag is cleared, later calls with the same slope compute the factors
                ' normally. The first warns on a slope above 45 degrees, the second on a slope
                ' steeper than phi when phi > 0.
                If MsgBeta1 AndAlso beta > Math.PI / 4 Then
                    ThemeManagementUI.ShowMessage.ShowMsg(Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg043"), 0, "3DMacro", False, False, -1)
                    MsgBeta1 = False
                ElseIf MsgBeta2 AndAlso beta > phi And phi > 0 Then
                    ThemeManagementUI.ShowMessage.ShowMsg(Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg044"), 0, "3DMacro", False, False, -1)
                    MsgBeta2 = False
                Else
                    Gq = GqFunction(phi, beta)
                    Gc = GcFunction(phi, beta)
                    Gg = GgFunction(phi, beta)
                End If
            Else
                Gq = 1
                Gc = 1
                Gg = 1
            End If
        Else
            If ApplyInclinazionePianoCampagnaCorrectionInNonSeismicSluGeoA Then
                If MsgBeta1 AndAlso beta > Math.PI / 4 Then
                    ThemeManagementUI.ShowMessage.ShowMsg(Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg045"), 0, "3DMacro", False, False, -1)
                    MsgBeta1 = False
                ElseIf MsgBeta2 AndAlso beta > phi And phi > 0 Then
                    ThemeManagementUI.ShowMessage.ShowMsg(Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg046"), 0, "3DMacro", False, False, -1)
                    MsgBeta2 = False
                Else
                    Gq = GqFunction(phi, beta)
                    Gc = GcFunction(phi, beta)
                    Gg = GgFunction(phi, beta)
                End If
            Else
                Gq = 1
                Gc = 1
                Gg = 1
            End If
        End If
        rA.Gg = Gg
        rA.Gc = Gc
        rA.Gq = Gq

        ' Same pattern as the ground-slope block: a base tilt above 45 degrees shows the warning
        ' once and leaves the B factors at 0 for that call.
        Dim Bg As Single = 0
        Dim Bq As Single = 0
        Dim Bc As Single = 0

        If ralsalix Then
            If ApplyInclinazionePianoPosaCorrectionInSeismicSluGeoA Then
                If MsgAlpha1 AndAlso alpha > Math.PI / 4 Then
                    ThemeManagementUI.ShowMessage.ShowMsg(Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg047"), 0, "3DMacro", False, False, -1)
                    MsgAlpha1 = False
                Else
                    Bq = BqFunction(phi, alpha)
                    Bc = BcFunction(phi, alpha)
                    Bg = BgFunction(phi, alpha)
                End If
            Else
                Bq = 1
                Bc = 1
                Bg = 1
            End If
        Else
            If ApplyInclinazionePianoPosaCorrectionInNonSeismicSluGeoA Then
                If MsgAlpha1 AndAlso alpha > Math.PI / 4 Then
                    ThemeManagementUI.ShowMessage.ShowMsg(Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg048"), 0, "3DMacro", False, False, -1)
                    MsgAlpha1 = False
                Else
                    Bq = BqFunction(phi, alpha)
                    Bc = BcFunction(phi, alpha)
                    Bg = BgFunction(phi, alpha)
                End If
            Else
                Bq = 1
                Bc = 1
                Bg = 1
            End If
        End If
        rA.Bg = Bg
        rA.Bc = Bc
        rA.Bq = Bq

        Dim Zq As Single
        Dim Zg As Single
        Dim Zc As Single
        Zq = 1
        Zg = 1
        Zc = 1
        ' The Z factors stay 1 unless the case is seismic and IsValidFormulaRalsalix accepts the
        ' inputs. In that case the reported seismic values are all 0.
        If ralsalix AndAlso IsValidFormulaRalsalix(ralsalix, CatSuolo, PGA, S, teoria, phi, c) Then
            Zq = ZqFunction(ralsalix, CatSuolo, PGA, S, N, V, Mb, teoria, B1, phi, c)
            Zg = ZgFunction(ralsalix, CatSuolo, PGA, S, N, V, Mb, teoria, B1, phi, c)
            Zc = ZcFunction(ralsalix, CatSuolo, PGA, S, N, V, Mb, teoria, B1, phi, c)
            rA.Amax = PGA * S * 981
            rA.betaS = BetaSFunction(CatSuolo, PGA)
            rA.Khk = KhkFunction(CatSuolo, PGA, S)
            ' Khi is set to V/N directly, without the inertia switch that KhiFunction checks,
            ' while Khk goes through KhkFunction and its kinematic switch.
            If N <> 0 Then rA.Khi = V / N Else rA.Khi = 0
        Else
            rA.Amax = 0
            rA.betaS = 0
            rA.Khk = 0
            rA.Khi = 0
        End If
        rA.Zg = Zg
        rA.Zc = Zc
        rA.Zq = Zq
        ' With Condizione True each of the three terms carries its own N, P, S, G, D, I, B and Z
        ' factors.
        If Condizione Then
            If Not falda Then
                'FALDA ASSENTE
                rA.formula = 1
                ' No water table: the weight term uses the total unit weight gamma1.
                Return CSng(0.5 * gamma1 * B1 * Ng * Pg * Sg * Gg * Dg * Ig * Bg * Zg + c * Nc * Pc * Sc * Gc * Dc * Ic * Bc * Zc + q * Nq * Pq * Sq * Gq * Dq * Iq * Bq * Zq)
            ElseIf A <= D Then
                ' Water at or above the plane: the effective weight gamma2 applies to the whole
                ' wedge.
                rA.formula = 2
                Return CSng(0.5 * gamma2 * B1 * Ng * Pg * Sg * Gg * Dg * Ig * Bg * Zg + c * Nc * Pc * Sc * Gc * Dc * Ic * Bc * Zc + q * Nq * Pq * Sq * Gq * Dq * Iq * Bq * Zq)
            ElseIf A < D + B1 Then
                'FALDA ALL'INTERNO DELL'INGOMBRO
                rA.formula = 3
                ' Water within B1 below the plane: 0.5*(gamma1*(A - D) + gamma2*(B1 + D - A))
                ' equals 0.5*B1 times a thickness-weighted unit weight; D = 1, B1 = 2, A = 2,
                ' gamma1 = 18 and gamma2 = 8 give 0.5*(18 + 8) = 13, the same as 0.5*2*13.
                Return CSng(0.5 * (gamma1 * (A - D) + gamma2 * (B1 + D - A)) * Ng * Pg * Sg * Gg * Dg * Ig * Bg * Zg + c * Nc * Pc * Sc * Gc * Dc * Ic * Bc * Zc + q * Nq * Pq * Sq * Gq * Dq * Iq * Bq * Zq)
            Else
                'FALDA ESTERNA ALL'INGOMBRO
                rA.formula = 4
                ' Water at least B1 below the plane leaves the weight term as in formula 1.
                Return CSng(0.5 * gamma1 * B1 * Ng * Pg * Sg * Gg * Dg * Ig * Bg * Zg + c * Nc * Pc * Sc * Gc * Dc * Ic * Bc * Zc + q * Nq * Pq * Sq * Gq * Dq * Iq * Bq * Zq)
            End If
        Else
            ' Condizione False keeps only the shape factor on the weight term, adds q with no
            ' factors, and keeps the cohesion chain without Pc; the falda and A cases mirror
            ' formulas 1 to 4.
            If Not falda Then
                rA.formula = 5
                Return CSng(0.5 * gamma1 * B1 * Ng * Sg + c * Nc * Sc * Gc * Dc * Ic * Bc * Zc + q)
            ElseIf A <= D Then
                rA.formula = 6
                Return CSng(0.5 * gamma2 * B1 * Ng * Sg + c * Nc * Sc * Gc * Dc * Ic * Bc * Zc + q)
            ElseIf A < D + B1 Then
                rA.formula = 7
                Return CSng(0.5 * (gamma1 * (A - D) + gamma2 * (B1 + D - A)) * Ng * Sg + c * Nc * Sc * Gc * Dc * Ic * Bc * Zc + q)
            Else
                rA.formula = 8
                Return CSng(0.5 * gamma1 * B1 * Ng * Sg + c * Nc * Sc * Gc * Dc * Ic * Bc * Zc + q)
            End If

        End If
    End Function

    ''' <summary>
    ''' Effective width B - 2e with e = |Ml/N|; B = 2, Ml = 50 and N = 200 give e = 0.25 and B1 =
    ''' 1.5. N = 0 means no reduction, and a large moment floors the width at 0.
    ''' </summary>
    Public Function B1function(L As Single, B As Single, N As Single, Mb As Single, Ml As Single) As Single
        Dim eB As Single
        If N <> 0 Then
            eB = Math.Abs(Ml / N)
        Else
            eB = 0
        End If
        Return Math.Max(B - 2 * eB, 0)
    End Function

    ''' <summary>
    ''' Same rule for the length: e = |Mb/N| and the result is max(L - 2e, 0).
    ''' </summary>
    Public Function L1function(L As Single, B As Single, N As Single, Mb As Single, Ml As Single) As Single
        Dim eL As Single
        If N <> 0 Then
            eL = Math.Abs(Mb / N)
        Else
            eL = 0
        End If
        Return Math.Max(L - 2 * eL, 0)
    End Function

    ''' <summary>
    ''' Sums unit weight times thickness over stratigrafia.Strati down to depth D, where Hsup and
    ''' Hinf are the top and bottom depths of a layer; layers 0 to 0.5 at 18 and 0.5 to 3 at 19 with
    ''' D = 1 give 18*0.5 + 19*0.5 = 18.5.
    ''' </summary>
    Public Function qfunction(stratigrafia As Stratigrafia, B1 As Single, D As Single, falda As Boolean, A As Single) As Single
        Dim q As Single
        q = 0
        If Not falda Then
            For Each st As Strato In stratigrafia.Strati
                If st.Hinf <= D Then
                    q = q + st.Terreno.Gamma * (st.Hinf - st.Hsup)
                ElseIf st.Hinf > D And st.Hsup < D Then
                    q = q + st.Terreno.Gamma * (D - st.Hsup)
                Else
                    ' Layers must be listed top-down: the first layer starting at or below D ends
                    ' the loop.
                    Exit For
                End If
            Next
        Else
            ' Water at or above D: each layer's part above A uses Gamma and its part between A and
            ' D uses Gammaeff. Layers 0 to 2 (18, 8) and 2 to 4 (19, 9) with A = 1 and D = 3 give
            ' 18*1 + 8*1 + 9*1 = 35. Layers wholly below D match no case and add nothing.
            If A <= D Then
                For Each st As Strato In stratigrafia.Strati
                    If st.Hinf <= D And st.Hinf <= A Then
                        q = q + st.Terreno.Gamma * (st.Hinf - st.Hsup)
                    ElseIf st.Hinf <= D And st.Hsup < A And st.Hinf > A Then
                        q = q + st.Terreno.Gamma * (A - st.Hsup)
                        q = q + st.Terreno.Gammaeff * (st.Hinf - A)
                    ElseIf st.Hinf <= D And st.Hsup >= A Then
                        q = q + st.Terreno.Gammaeff * (st.Hinf - st.Hsup)
                    ElseIf st.Hinf > D And st.Hsup >= A And st.Hsup < D Then
                        q = q + st.Terreno.Gammaeff * (D - st.Hsup)
                    ElseIf st.Hinf > D And st.Hsup < A And st.Hsup < D Then
                        q = q + st.Terreno.Gamma * (A - st.Hsup)
                        q = q + st.Terreno.Gammaeff * (D - A)
                    End If
                Next
            Else
                ' Water below D: only total weights count down to D.
                If A < D + B1 Then
                    For Each st As Strato In stratigrafia.Strati
                        If st.Hinf <= D Then
                            q = q + st.Terreno.Gamma * (st.Hinf - st.Hsup)
                        ElseIf st.Hinf > D And st.Hsup < D Then
                            q = q + st.Terreno.Gamma * (D - st.Hsup)
                        End If
                    Next
                Else
                    For Each st As Strato In stratigrafia.Strati
                        If st.Hinf <= D Then
                            q = q + st.Terreno.Gamma * (st.Hinf - st.Hsup)
                        ElseIf st.Hinf > D And st.Hsup < D Then
                            q = q + st.Terreno.Gamma * (D - st.Hsup)
                        End If
                    Next
                End If
            End If
        End If
        Return q
    End Function


    ''' <summary>
    ''' (Nq - 1)/tan(phi): phi = 30 degrees (0.5236 rad) gives 17.40/0.5774 = 30.14; phi = 0 takes
    ''' the limit pi + 2 = 5.14 instead of dividing by zero.
    ''' </summary>
    Public Function NcFunction(phi As Single) As Single
        If phi = 0 Then
            Return CSng(Math.PI + 2)
        Else
            Return (NqFunction(phi) - 1) / CSng(Math.Tan(phi))
        End If
    End Function

    ''' <summary>
    ''' tan²(45° + phi/2)·e^(pi·tan phi): 3 × 6.13 = 18.40 at 30 degrees, and 1 for phi = 0.
    ''' </summary>
    Public Function NqFunction(phi As Single) As Single
        If phi = 0 Then
            Return 1
        Else
            Return CSng(Math.Tan(Math.PI / 4 + phi / 2) ^ 2 * Math.Exp(Math.PI * Math.Tan(phi)))
        End If
    End Function

    ''' <summary>
    ''' 2(Nq + 1)tan(phi), 22.40 at 30 degrees; for phi = 0 it is -2 sin(beta) with beta in radians,
    ''' 0 on level ground and negative on a positive slope.
    ''' </summary>
    Public Function NgFunction(phi As Single, beta As Single, ralsalix As Boolean) As Single
        If phi = 0 Then
            Return CSng(-2 * Math.Sin(beta))
        Else
            Return CSng(2 * (NqFunction(phi) + 1) * Math.Tan(phi))
        End If
    End Function

    ''' <summary>
    ''' 0.5·exp((3.3 - 0.45 B/L)·cot(45° - phi/2)); B = L and phi = 0 give 0.5·e^2.85 = 8.64, and 30
    ''' degrees gives about 69.6.
    ''' </summary>
    Public Function IrCriticoFunction(B As Single, L As Single, phi As Single) As Single
        Return CSng(1 / 2 * Math.Exp((3.3F - 0.45F * B / L) / Math.Tan(Math.PI / 4 - phi / 2)))
    End Function

    ''' <summary>
    ''' G/(c + pm·tan phi) with pm the surcharge plus N/(B·L). When the denominator is not positive,
    ''' e.g. c = 0 with phi = 0 or pm = 0, it returns twice IrCritico, which keeps Ir above the
    ''' critical value so punching factors stay 1.
    ''' </summary>
    Public Function IrFunction(B As Single, L As Single, D As Single, c As Single, phi As Single, q As Single, gamma2 As Single, G As Single, N As Single) As Single
        Dim pm As Single
        pm = q + N / (B * L)
        If c + pm * Math.Tan(phi) > 0 Then Return CSng(G / (c + pm * Math.Tan(phi))) Else Return 2 * IrCriticoFunction(B, L, phi)
    End Function

    ''' <summary>
    ''' 1 unless L &gt; 0 and Ir &lt;= IrCritico. At phi = 30 degrees, B = L and Ir = 5 the exponent
    ''' is -3.8·0.577 + 3.07·0.5·1/1.5 = -2.19 + 1.02 = -1.17, so Pq ≈ 0.31.
    ''' </summary>
    Public Function PqFunction(B As Single, L As Single, D As Single, c As Single, phi As Single, gamma As Single, G As Single, N As Single, Ir As Single, IrCritico As Single) As Single
        Dim Pq As Single
        Pq = 1
        If L > 0 Then
            If Ir <= IrCritico Then
                If phi = 0 Then
                    Pq = 1
                Else
                    Pq = CSng(Math.Exp((0.6 * B / L - 4.4) * Math.Tan(phi) + 3.07 * Math.Sin(phi) * Math.Log10(2 * Ir) / (1 + Math.Sin(phi))))
                End If
            End If
        End If
        If Pq < 0 Then Return 0 Else Return Pq
    End Function

    ''' <summary>
    ''' For phi &gt; 0 it derives from Pq: 0.31 - 0.69/(18.40·0.577) = 0.245 at 30 degrees. For phi
    ''' = 0 it depends on B/L and log10(Ir) only. Both need L &gt; 0 and Ir &lt;= IrCritico.
    ''' </summary>
    Public Function PcFunction(B As Single, L As Single, D As Single, c As Single, phi As Single, gamma As Single, G As Single, N As Single, Ir As Single, IrCritico As Single) As Single
        ' vedi EM 1110 pag 7-53
        Dim Pc As Single
        Pc = 1
        If L > 0 Then
            If Ir <= IrCritico Then
                If phi = 0 Then
                    Pc = CSng(0.32 + 0.12 * B / L + 0.6 * Math.Log10(Ir))
                Else
                    Dim Pq As Single
                    Pq = PqFunction(B, L, D, c, phi, gamma, G, N, Ir, IrCritico)
                    Pc = CSng(Pq - (1 - Pq) / (NqFunction(phi) * Math.Tan(phi)))
                End If
            End If
        End If
        If Pc < 0 Then Return 0 Else Return Pc
    End Function

    ''' <summary>
    ''' For phi &gt; 0 it equals Pq under the same conditions.
    ''' </summary>
    Public Function PgFunction(B As Single, L As Single, D As Single, c As Single, phi As Single, gamma As Single, G As Single, N As Single, Ir As Single, IrCritico As Single) As Single
        'Pg vale 1 per phi=0
        Dim Pg As Single
        Pg = 1
        If L > 0 Then
            If Ir <= IrCritico Then
                If phi = 0 Then
                    Pg = 1
                Else
                    Pg = PqFunction(B, L, D, c, phi, gamma, G, N, Ir, IrCritico)
                End If
            End If
        End If
        If Pg < 0 Then Return 0 Else Return Pg
    End Function

    ''' <summary>
    ''' 1 - 0.4 B/L, e.g. 0.8 for B/L = 0.5; L = 0 with B &gt; 0 makes the ratio infinite and the
    ''' clamp returns 0.
    ''' </summary>
    Public Function SgFunction(B As Single, L As Single, phi As Single) As Single
        Dim s As Single
        s = CSng(1 - 0.4 * B / L)
        If s < 0 Then Return 0 Else Return s
    End Function

    ''' <summary>
    ''' 1 + (B/L)tan phi, 1.289 for B/L = 0.5 at 30 degrees; the B = L branch gives the same value
    ''' without dividing, and L &lt;= 0 gives 1.
    ''' </summary>
    Public Function SqFunction(B As Single, L As Single, phi As Single) As Single
        Dim Sq As Single
        If L > 0 Then
            If B <> L Then Sq = CSng(1 + B / L * Math.Tan(phi)) Else Sq = CSng(1 + Math.Tan(phi))
        Else
            Sq = 1
        End If
        If Sq < 0 Then Return 0 Else Return Sq
    End Function

    ''' <summary>
    ''' 1 + (B/L)·Nq/Nc for phi &gt; 0, 1 + 0.5·18.40/30.14 = 1.305 at 30 degrees; 1 + 0.2 B/L
    ''' otherwise.
    ''' </summary>
    Public Function ScFunction(B As Single, L As Single, phi As Single) As Single
        Dim Sc As Single
        If L > 0 Then
            If phi > 0 Then Sc = CSng(1 + B / L * NqFunction(phi) / NcFunction(phi)) Else Sc = CSng(1 + 0.2F * B / L)
        Else
            Sc = 1
        End If
        If Sc < 0 Then Return 0 Else Return Sc
    End Function

    ''' <summary>
    ''' k = D/B is used up to 1 and atan(k) beyond, which stays below pi/2 for deep footings; D = 1,
    ''' B = 2 and 30 degrees give 1 + 2·0.5·0.577·0.25 = 1.144. With B = 0 and D &gt; 0, k is
    ''' infinite and atan gives pi/2.
    ''' </summary>
    Public Function DqFunction(B As Single, D As Single, phi As Single) As Single
        Dim k As Single
        Dim Dq As Single
        k = D / B
        If k <= 1 Then
            Dq = CSng(1 + 2 * k * Math.Tan(phi) * (1 - Math.Sin(phi)) ^ 2)
        Else
            Dq = CSng(1 + 2 * Math.Atan(k) * Math.Tan(phi) * (1 - Math.Sin(phi)) ^ 2)
        End If
        If Dq < 0 Then Return 0 Else Return Dq
    End Function

    ''' <summary>
    ''' For phi &gt; 0, Dq - (1 - Dq)/(Nc tan phi): 1.144 + 0.144/17.40 = 1.152 at 30 degrees;
    ''' otherwise 1 + 0.4 D/B.
    ''' </summary>
    Public Function DcFunction(B As Single, D As Single, phi As Single) As Single
        Dim Dc As Single
        If phi > 0 Then
            Dim Dq As Single
            Dq = DqFunction(B, D, phi)
            Dc = CSng(Dq - (1 - Dq) / (NcFunction(phi) * Math.Tan(phi)))
        Else
            Dc = CSng(1 + 0.4 * D / B)
        End If
        If Dc < 0 Then Return 0 Else Return Dc
    End Function

    ''' <summary>
    ''' The weight term gets no depth correction.
    ''' </summary>
    Public Function DgFunction(B As Single, D As Single, phi As Single) As Single
        Return 1
    End Function

    ''' <summary>
    ''' 1 when B·L = 0, e.g. a footprint fully reduced by eccentricity. With c &gt; 0 and phi &gt; 0
    ''' it is (1 - V/(N + B·L·c·cot phi))^m; cohesion only gives 1; friction only gives (1 - V/N)^m,
    ''' 0.716 for V/N = 0.2 and m = 1.5. Any other c and phi pair, such as both 0, leaves the
    ''' default 0.
    ''' </summary>
    Public Function IqFunction(B As Single, L As Single, N As Single, V As Single, theta As Single, theta0 As Single, c As Single, phi As Single) As Single
        Dim Iq As Single
        If B * L = 0 Then
            Iq = 1
        Else
            Dim m As Single
            m = mFunction(B, L, theta0)
            If c > 0 And phi > 0 Then
                Dim temp As Single
                temp = CSng(N + B * L * c / Math.Tan(phi))
                ' Once V reaches N + B*L*c*cot(phi), the factor is 0 rather than a negative base
                ' raised to m.
                If V / temp < 1 Then
                    Iq = CSng((1 - V / temp) ^ m)
                Else
                    Iq = 0
                End If
            ElseIf c > 0 And phi = 0 Then
                Iq = 1
            ElseIf c = 0 And phi > 0 Then
                If Math.Tan(theta) < 1 Then
                    Iq = CSng((1 - Math.Tan(theta)) ^ m)
                Else
                    Iq = 0
                End If
            End If
        End If
        If Iq < 0 Then Return 0 Else Return Iq
    End Function

    ''' <summary>
    ''' With c &gt; 0 and phi &gt; 0 it derives from Iq as Iq - (1 - Iq)/(Nc tan phi). Cohesion only
    ''' gives 1 - m·V/(B·L·c·Nc): m = 1.5, V = 10, B·L = 4, c = 20 give 1 - 15/411 = 0.964. Friction
    ''' only gives 1; other pairs give 0.
    ''' </summary>
    Public Function IcFunction(B As Single, L As Single, N As Single, V As Single, theta As Single, theta0 As Single, c As Single, phi As Single) As Single
        Dim Ic As Single
        If B * L = 0 Then
            Ic = 1
        Else
            Dim m As Single
            Dim Iq As Single
            m = mFunction(B, L, theta0)
            Iq = IqFunction(B, L, N, V, theta, theta0, c, phi)
            If c > 0 And phi > 0 Then
                Ic = CSng(Iq - (1 - Iq) / (NcFunction(phi) * Math.Tan(phi)))
            ElseIf c > 0 And phi = 0 Then
                Ic = CSng(1 - m * V / (B * L * c * NcFunction(phi)))
            ElseIf c = 0 And phi > 0 Then
                Ic = 1
            End If
        End If
        If Ic < 0 Then Return 0 Else Return Ic
    End Function

    ''' <summary>
    ''' Like IqFunction with exponent m + 1: 0.8^2.5 = 0.572 for V/N = 0.2 and m = 1.5 with friction
    ''' only. Cohesion only gives 0, which zeroes the weight term in formulas 1 to 4.
    ''' </summary>
    Public Function IgFunction(B As Single, L As Single, N As Single, V As Single, theta As Single, theta0 As Single, c As Single, phi As Single) As Single
        Dim Ig As Single
        If B * L = 0 Then
            Ig = 1
        Else
            Dim m As Single
            m = mFunction(B, L, theta0)
            If c > 0 And phi > 0 Then
                Dim temp As Single
                temp = CSng(N + B * L * c / Math.Tan(phi))
                If V / temp < 1 Then
                    Ig = CSng((1 - V / temp) ^ (m + 1))
                Else
                    Ig = 0
                End If
            ElseIf c > 0 And phi = 0 Then
                Ig = 0
            ElseIf c = 0 And phi > 0 Then
                If Math.Tan(theta) < 1 Then
                    Ig = CSng((1 - Math.Tan(theta)) ^ (m + 1))
                Else
                    Ig = 0
                End If
            End If
        End If
        If Ig < 0 Then Return 0 Else Return Ig
    End Function

    ''' <summary>
    ''' Blends the two plan-direction exponents by the angle: (2 + L/B)/(1 + L/B)·cos² + (2 +
    ''' B/L)/(1 + B/L)·sin². B = L gives 1.5 at any angle; B = 2, L = 4 and angle 0 give 4/3. Inside
    ''' the inclination functions the angle is atan(Vb/Vl).
    ''' </summary>
    Public Function mFunction(B As Single, L As Single, theta As Single) As Single
        Dim mB As Single
        mB = CSng((2 + B / L) / (1 + B / L))
        Return CSng((2 + L / B) / (1 + L / B) * Math.Cos(theta) ^ 2 + mB * Math.Sin(theta) ^ 2)
    End Function

    ''' <summary>
    ''' (1 - tan beta)²·cos beta with beta in radians; 10 degrees gives 0.824²·0.985 = 0.668. Above
    ''' 45 degrees tan beta exceeds 1, but the square keeps the result positive.
    ''' </summary>
    Public Function GqFunction(phi As Single, beta As Single) As Single
        Dim Gq As Single
        Gq = CSng((1 - Math.Tan(beta)) ^ 2 * Math.Cos(beta))
        If Gq < 0 Then Return 0 Else Return Gq
    End Function

    ''' <summary>
    ''' For phi &gt; 0, Gq - (1 - Gq)/(Nc tan phi); for phi = 0, 1 - 2·beta/(pi + 2), so 0.1745 rad
    ''' gives 1 - 0.349/5.14 = 0.932.
    ''' </summary>
    Public Function GcFunction(phi As Single, beta As Single) As Single
        Dim Gc As Single
        If phi > 0 Then
            Dim Gq As Single
            Gq = GqFunction(phi, beta)
            Gc = CSng(Gq - (1 - Gq) / (NcFunction(phi) * Math.Tan(phi)))
        Else
            Gc = CSng(1 - (2 * beta) / NcFunction(phi))
        End If
        If Gc < 0 Then Return 0 Else Return Gc
    End Function

    ''' <summary>
    ''' Gq divided by cos beta, i.e. (1 - tan beta)², 0.678 at 10 degrees.
    ''' </summary>
    Public Function GgFunction(phi As Single, beta As Single) As Single
        Dim Gg As Single
        Gg = CSng(GqFunction(phi, beta) / Math.Cos(beta))
        If Gg < 0 Then Return 0 Else Return Gg
    End Function

    ''' <summary>
    ''' (1 - alpha·tan phi)² with alpha in radians; alpha = 0.1745 and phi = 30 degrees give 0.899²
    ''' = 0.809.
    ''' </summary>
    Public Function BqFunction(phi As Single, alpha As Single) As Single
        Dim Bq As Single
        Bq = CSng((1 - alpha * Math.Tan(phi)) ^ 2)
        If Bq < 0 Then Return 0 Else Return Bq
    End Function
    ''' <summary>
    ''' Same value as Bq.
    ''' </summary>
    Public Function BgFunction(phi As Single, alpha As Single) As Single
        Dim Bg As Single
        Bg = BqFunction(phi, alpha)
        If Bg < 0 Then Return 0 Else Return Bg
    End Function

    ''' <summary>
    ''' For phi &gt; 0, Bq - (1 - Bq)/(Nc tan phi), 0.809 - 0.191/17.40 = 0.798; for phi = 0, 1 -
    ''' 2·alpha/(pi + 2).
    ''' </summary>
    Public Function BcFunction(phi As Single, alpha As Single) As Single
        Dim Bc As Single
        If phi > 0 Then
            Dim Bq As Single
            Bq = BqFunction(phi, alpha)
            Bc = CSng(Bq - (1 - Bq) / (NcFunction(phi) * Math.Tan(phi)))
        Else
            Bc = CSng(1 - (2 * alpha) / NcFunction(phi))
        End If
        If Bc < 0 Then Return 0 Else Return Bc
    End Function

    ''' <summary>
    ''' Step table on PGA, one row for CatSuolo = 0 and one for every other category; CatSuolo 0
    ''' with PGA 0.15 gives 0.27. PGA above 0.4 falls through to 0.
    ''' </summary>
    Public Function BetaSFunction(CatSuolo As Integer, PGA As Single) As Single
        If CatSuolo = 0 Then
            If PGA <= 0.1 Then Return 0.2
            If PGA <= 0.2 Then Return 0.27
            If PGA <= 0.4 Then Return 0.3
        Else
            If PGA <= 0.1 Then Return 0.2
            If PGA <= 0.2 Then Return 0.24
            If PGA <= 0.4 Then Return 0.28
        End If
        Return 0
    End Function

    ''' <summary>
    ''' BetaS·PGA·S when the kinematic switch is on, else 0; 0.27·0.15·1.2 = 0.0486. CatSuolo
    ''' arrives as Single and CInt rounds it before the table lookup.
    ''' </summary>
    Public Function KhkFunction(CatSuolo As Single, PGA As Single, S As Single) As Single
        If ApplyKinematicCorrectionInSeismicSluGeoA Then
            Dim BetaS As Single
            Dim Amax As Single
            BetaS = BetaSFunction(CInt(CatSuolo), PGA)
            Amax = PGA * S
            Return BetaS * Amax
        Else
            Return 0
        End If
    End Function

    ''' <summary>
    ''' 0 when the inertia switch is off or N = 0.
    ''' </summary>
    Public Function KhiFunction(V As Single, N As Single) As Single
        If ApplyInertiaCorrectionInSeismicSluGeoA Then
            If N <> 0 Then
                Return V / N
            Else
                Return 0
            End If
        Else
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Product of three reductions: K1 = 1 - Khi/0.85, K2 = 1 - e/(0.5·B) with e = M/N, and k = 1 -
    ''' Khk/tan phi. Khi = 0.17, M/N = 0.25, B = 2, Khk = 0.0486 and 30 degrees give 0.8·0.75·0.916
    ''' = 0.55. N and phi must be non-zero for a finite result.
    ''' </summary>
    Public Function PaolucciPeckerNoCoesione(N As Single, V As Single, M As Single, CatSuolo As Single, PGA As Single, S As Single, phi As Single, B As Single) As Single
        Dim k As Single
        Dim ex As Single
        Dim K1 As Single
        Dim K2 As Single
        Dim Khi As Single
        Dim Khk As Single
        ex = M / N
        Khi = KhiFunction(V, N)
        K1 = CSng(1 - Khi / 0.85)
        K2 = CSng(1 - ex / (0.5 * B))
        Khk = KhkFunction(CatSuolo, PGA, S)
        k = CSng((1 - Khk / Math.Tan(phi)))
        Return K1 * K2 * k
    End Function


End Class
