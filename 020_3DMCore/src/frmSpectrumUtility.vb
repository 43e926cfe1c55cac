''' <summary>
''' Derives design-spectrum parameters from tabulated spectra and rebuilds spectra from them.
''' NormalizeSpectrum resamples a spectrum onto an even period step by linear interpolation.
''' RegolarizedSpectrum either reads period/acceleration pairs from a grid or takes parameters from
''' a limit-state definition. It stores ag, F0, Tb, Tc and Td on the parent form and rebuilds the
''' curve through LimitStateDefinition.SetNTCSpectrum. Its helper AverageSpectrum averages
''' acceleration and pseudo-velocity near their peaks and overwrites the caller's step.
''' </summary>
Public Class frmSpectrumUtility
    Public Shared Sub NormalizeSpectrum(ByVal DT As Single, ByVal _T As List(Of Single), ByVal _Ag As List(Of Single), ByRef T As List(Of Single), ByRef Ag As List(Of Single))

        ' inserisce i valori calcolati per 'accelerazione album nei punti definiti dall'utente.
        Dim ii As Integer
        Dim kk As Integer

        ' riallineamento del passo
        For ii = 1 To Int(_T.Last / DT)
            If (DT * ii <= _T.Last) Then
                For kk = 0 To _Ag.Count - 2
                    If (DT * ii >= _T(kk) AndAlso DT * ii <= _T(kk + 1)) Then
                        T.Add(DT * ii)
                        ' With _T = 0 and 0.5, _Ag = 0.2 and 0.6 and DT = 0.25, the point 0.25
                        ' gets 0.2 + 0.4/0.5·0.25 = 0.4.
                        Ag.Add(_Ag(kk) + (_Ag(kk + 1) - _Ag(kk)) / (_T(kk + 1) - _T(kk)) * (T.Last - _T(kk)))
                        Exit For
                    End If
                Next kk
            End If
        Next ii
    End Sub
    Public Shared Function RegolarizedSpectrum(ByVal frmparent As frmSpectrum, ByVal dg As DataGridView, ByVal _DT As Single, ByVal _NumT As Single, Optional ByVal _lsd As LimitStateDefinition = Nothing) As List(Of PointF)
        ' Normalizza lo spettro di normativa con i valori inseriti dall'utente
        Dim DT As Single = _DT
        Dim NumT As Integer = _NumT
        ' When parameters are already set on the form, the table is ignored and the form's current
        ' values are used with the passed _DT and _NumT.
        If Not frmparent.setSpectrumParameter Then
            If dg.Rows.Count < 2 Then
                Return Nothing
            End If
            Dim LSt As New List(Of PointF)
            Dim LSt1 As New List(Of PointF)
            Dim px As Single
            Dim I As Integer
            Dim TF As Single
            Dim SAm As Single, SVm As Single
            Dim mymax As Single = -1.0
            ' The grid's last row is never read, so the point count is one less than the row
            ' count.
            NumT = dg.Rows.Count - 1
            If _lsd Is Nothing Then
                If dg.Rows.Count > 2 Then
                    For I = 0 To dg.Rows.Count - 2
                        LSt.Add(New PointF(Val(dg.Item(0, I).Value), Val(dg.Item(1, I).Value)))
                        ' Strict comparison keeps the first row with the largest ordinate, and its
                        ' period centers the acceleration window.
                        If LSt(I).Y > mymax Then
                            mymax = LSt(I).Y
                            px = LSt(I).X
                        End If
                    Next
                    ' DT comes back as the spacing of the first two table points and also feeds
                    ' the rebuilt spectrum.
                    AverageSpectrum(LSt, DT, px, SAm, SVm)
                Else
                    Return Nothing
                End If
                ' SAm = 2.0 and SVm = 0.16 give Tc = 2π·0.16/2 ≈ 0.503 and Tb ≈ 0.168.
                frmparent.Tc = 2 * Math.PI * SVm / SAm
                frmparent.Tb = frmparent.Tc / 3
                ' Solves ag·(1 + (F0 − 1)·T/Tb), with F0 = SAm/ag, at T = DT for ag, taking the
                ' first table ordinate as the value there.
                frmparent.ag = (LSt(0).Y / SAm - DT / frmparent.Tb) * SAm / (1 - DT / frmparent.Tb)
                frmparent.F0 = SAm / frmparent.ag
                frmparent.Td = 4 * frmparent.ag + 1.6
            Else
                frmparent.Tc = frmparent.LSD.TC
                frmparent.Tb = frmparent.LSD.TB
                ' Only ag comes from _lsd, scaled by its S, and the other parameters come from the
                ' form's LSD.
                frmparent.ag = _lsd.ag * _lsd.S
                frmparent.F0 = frmparent.LSD.F0
                frmparent.Td = frmparent.LSD.TD

            End If
            frmparent.SetTextBox(True, True, -3, frmparent.ag, frmparent.F0, frmparent.Tb, frmparent.Tc, frmparent.Td)
        Else
            frmparent.SetTextBox(False, False, -3, frmparent.ag, frmparent.F0, frmparent.Tb, frmparent.Tc, frmparent.Td)
        End If

        frmparent.ToolStripButtonApply.Enabled = True
        Return LimitStateDefinition.SetNTCSpectrum(frmparent.Tb, frmparent.Tc, frmparent.Td, frmparent.F0, frmparent.ag, DT, NumT)
    End Function
    Public Shared Sub AverageSpectrum(ByRef SA As List(Of PointF), ByRef DT As Single, ByVal TA As Single, _
                                            ByRef SAm As Single, ByRef SVm As Single)
        Dim SV As New List(Of PointF)
        ' The rectangle sums below treat the table as evenly spaced with this step.
        DT = (SA(1).X - SA(0).X)
        Dim Ta1 As Single, ST As Single, ST1 As Single, SVT As Single, TV As Single, SS As Single
        Dim TV1 As Single
        ' The window's ends are the table points nearest 0.5·TA and 1.5·TA, a width of TA.
        Dim pxs As Single = 0.5 * TA
        Dim pxe As Single = 1.5 * TA
        Dim pxmin As Single = Single.PositiveInfinity
        Dim pymin As Single = Single.PositiveInfinity
        Dim pstart As Integer, pend As Integer, pstart2 As Integer, pend2 As Integer
        For i As Integer = 0 To SA.Count - 1
            If (Math.Abs(SA(i).X - pxs) < pxmin) Then
                pxmin = Math.Abs(SA(i).X - pxs)
                pstart = i
            End If
            If (Math.Abs(SA(i).X - pxe) < pymin) Then
                pymin = Math.Abs(SA(i).X - pxe)
                pend = i
            End If
        Next
        Ta1 = 0.0
        For idx As Integer = pstart To pend
            Ta1 = Ta1 + SA(idx).Y
        Next
        ' With TA = 0.4 and DT = 0.1, the ordinates at 0.2 through 0.6 are summed, multiplied by
        ' 0.1 and divided by 0.4.
        SAm = (Ta1 * DT / TA)

        Dim mymax As Single = -1.0
        For i As Integer = 0 To SA.Count - 1
            SV.Add(New PointF(SA(i).X, SA(i).X * SA(i).Y / (2 * Math.PI)))
            ' The 0.0001 margin keeps the peak period TV from moving to near-equal later values.
            If (SV(i).Y - mymax > 0.0001) Then
                mymax = SV(i).Y
                TV = SV(i).X
            End If
        Next
        pxs = 0.8 * TV
        pxe = 1.2 * TV
        pxmin = Single.PositiveInfinity
        pymin = Single.PositiveInfinity
        For i As Integer = 0 To SA.Count - 1
            If (Math.Abs(SV(i).X - pxs) < pxmin) Then
                pxmin = Math.Abs(SV(i).X - pxs)
                pstart2 = i
            End If
            If (Math.Abs(SV(i).X - pxe) < pymin) Then
                pymin = Math.Abs(SV(i).X - pxe)
                pend2 = i
            End If
        Next
        SVT = 0.0
        For TT As Integer = pstart2 To (System.Math.Min(pend2, SV.Count - 1))
            SVT = SVT + SV(TT).Y
        Next
        ' This is the same rectangle mean over 0.8·TV to 1.2·TV, whose width is 0.4·TV.
        SVm = (SVT * DT / (0.4 * TV))
    End Sub

End Class
