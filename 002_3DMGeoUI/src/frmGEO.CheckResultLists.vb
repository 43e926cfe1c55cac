' Loads the model's three sets of verification reports (bearing capacity, sliding and settlement)
' into their list views, adding each row twice: once to the main list and once, as a clone, to the
' matching default list. For each set it keeps the smallest safety factor in the form fields
' FsSluGeoA, FsSluGeoB and FsSleGeo. After all three loops it scales those minima, sets
' HasVerifiche and pushes the values to the three gauges. It also sets the CD/CND flags on
' ModelGeo. Only then does it redraw the plan control and select its color scheme, so the drawing
' reflects the freshly updated model state.
Imports System.Security
Imports _3DMGeoCore
Imports System.Linq
Imports ThemeManagementUI
Imports Res3dm
Imports lang3dm
Imports BaseLyr

Partial Public Class frmGEO
    Inherits ThemeManagementUI.FormBase

    'riferimento al modello

#Region "Resource"

#End Region

#Region "Output Verifiche"

    ''' <summary>
    ''' Rows are only appended here; nothing in this method clears the six list views, so calling it
    ''' twice without clearing them shows every report twice.
    ''' </summary>
    Public Sub AggiornaRisultatiVerifiche()

        ' Because this is False, the "no valid Fs" branches below compute False Or HasVerifiche,
        ' which leaves HasVerifiche as it was instead of forcing it.
        Const SetAggiornaSezioneReport As Boolean = False
        Dim ColorSluOk As Color = Color.Green
        Dim ColorSluNO As Color = Color.Red
        Dim ColorSleOk As Color = Color.Green
        Dim ColorSleNO As Color = Color.Red
        Dim RighaOk As Color = Color.Black
        Dim RighaWarning As Color = Color.Yellow

        ' -1 is a sentinel: if no report supplies an Fs, the field stays -1, fails the later ">
        ' -1" test and is shown as 0.
        FsSluGeoA = -1.0
        FsSluGeoB = -1.0
        FsSleGeo = -1.0


        'Restart ReportResults
        '----SLU----
        Dim itemNew As ListViewItem
        ' The flag makes the first usable Fs replace the -1 sentinel; using Math.Min against -1
        ' would keep -1 for good.
        Dim FirstFsValueSluGeoA As Boolean = True
        For Each ReportSLU As ReportSLUgeoA In ModelGeo.ReportsSLUgeoA

            'recupero risultato per la resistenza piede
            itemNew = New ListViewItem(ReportSLU.NomeFondazione)
            itemNew.SubItems.Add(ReportSLU.IdCombinazione)
            itemNew.SubItems.Add(ReportSLU.CoeffSic)
            itemNew.SubItems.Add(ReportSLU.Condizione)

            ' Any error or warning code, including the two warnings coloured at the end of the
            ' loop, turns the row into the dash-only layout of the Else branch.
            If ReportSLU.CodeError <> ReportSLUgeoA.CodeErrorEnum.none Then
                ReportSLU.IsNotError = False
            End If

            If ReportSLU.IsNotError Then

                itemNew.SubItems.Add(BaseLyr.UtilBase.FormatStd(ReportSLU.Nsd)) 'NFd (kN)

                ' With the EC8 method the resistance column shows only a dash, and so do the
                ' percentage column further down.
                If ModelGeo.CalcoloCapPortRalsalix = ModelGeo.CalcoloCapPortRalsalixEnum.EC8 Then
                    itemNew.SubItems.Add("-") 'Rd (kN)
                Else
                    itemNew.SubItems.Add(BaseLyr.UtilBase.FormatStd(ReportSLU.Nrd)) 'Rd (kN)
                End If

                ' Nsd is divided by the footing area and multiplied by 100, e.g. Nsd 50, B 2, L
                ' 2.5 gives 50 / 2 / 2.5 * 100 = 1000.
                itemNew.SubItems.Add(BaseLyr.UtilBase.FormatStd((ReportSLU.Nsd / ReportSLU.B / ReportSLU.L * 100))) 's (kPa)

                If ModelGeo.CalcoloCapPortRalsalix = ModelGeo.CalcoloCapPortRalsalixEnum.EC8 Then
                    If ReportSLU.CodeError <> ReportSLUgeoA.CodeErrorEnum.none Then
                        itemNew.SubItems.Add("-") 'Rd (%)
                        itemNew.SubItems.Add("-") 'Tipo di rottura
                    Else
                        itemNew.SubItems.Add("-") 'Rd (%)
                        itemNew.SubItems.Add("Generale") 'Tipo di rottura
                    End If
                Else
                    ' NrdTensione is shown as a percentage, e.g. 0.85 becomes 85.
                    itemNew.SubItems.Add(BaseLyr.UtilBase.FormatStd((100 * ReportSLU.NrdTensione))) 'Rd (%)
                    itemNew.SubItems.Add(ReportSLU.TipoRottura) 'Tipo di rottura
                End If

                itemNew.SubItems.Add(ReportSLU.Verifica) 'Verifica
                'fs
                If ReportSLU.CodeError <> ReportSLUgeoA.CodeErrorEnum.none Then
                    itemNew.SubItems.Add("-") 'Fs
                ElseIf Single.IsNaN(ReportSLU.Fs) Then
                    itemNew.SubItems.Add("Inf") 'Fs
                    If FirstFsValueSluGeoA Then
                        FsSluGeoA = 10
                        FirstFsValueSluGeoA = False
                    Else
                        FsSluGeoA = Math.Min(FsSluGeoA, 10)
                    End If
                Else

                    ' Values of 100 or more are also displayed as "Inf" and capped at 10 in the
                    ' minimum. For example, rows with Fs 1.4, NaN and 250 give min(1.4, 10, 10) =
                    ' 1.4.
                    If ReportSLU.Fs < 100 Then
                        itemNew.SubItems.Add(BaseLyr.UtilBase.FormatStd(ReportSLU.Fs)) 'Fs
                        If FirstFsValueSluGeoA Then
                            FsSluGeoA = ReportSLU.Fs
                            FirstFsValueSluGeoA = False
                        Else
                            FsSluGeoA = Math.Min(FsSluGeoA, ReportSLU.Fs)
                        End If
                    Else
                        itemNew.SubItems.Add("Inf") 'maggiore di 100
                        If FirstFsValueSluGeoA Then
                            FsSluGeoA = 10
                            FirstFsValueSluGeoA = False
                        Else
                            FsSluGeoA = Math.Min(FsSluGeoA, 10)
                        End If
                    End If
                End If
                ' Rows below 1.0 are drawn red and all others green. A NaN Fs fails the "< 1.0"
                ' test, so it is drawn green.
                If ReportSLU.CodeError <> ReportSLUgeoA.CodeErrorEnum.none Then
                    itemNew.ForeColor = RighaOk
                ElseIf Single.IsInfinity(ReportSLU.Fs) Then
                    itemNew.ForeColor = ColorSluOk
                ElseIf ReportSLU.Fs < 1.0 Then
                    itemNew.ForeColor = ColorSluNO
                Else
                    itemNew.ForeColor = ColorSluOk
                End If

                ' These model flags are only ever set to True here, recording whether CD and/or
                ' CND combinations produced valid rows; resetting them is left to whoever owns
                ' ModelGeo.
                If ReportSLU.CD Then
                    ModelGeo.HasReportCD_SLUgeoA = True
                Else
                    ModelGeo.HasReportCND_SLUgeoA = True
                End If
            Else
                itemNew.SubItems.Add("-") 'NFd (kN)
                itemNew.SubItems.Add("-") 'Rd (kN)
                itemNew.SubItems.Add("-") 's (kPa)
                itemNew.SubItems.Add("-") 'Rd (%)
                itemNew.SubItems.Add("-") 'Tipo di rottura
                itemNew.SubItems.Add(ReportSLU.Verifica) 'Verifica
                itemNew.SubItems.Add("-") 'Fs
                itemNew.ForeColor = RighaOk
            End If

            ' Warning rows keep the dashes from the Else branch but get a yellow background to set
            ' them apart from hard errors.
            Select Case ReportSLU.CodeError
                Case ReportSLUgeoA.CodeErrorEnum.WarningMissingInfluenceDistance
                    itemNew.BackColor = RighaWarning
                Case ReportSLUgeoA.CodeErrorEnum.WarningMissingStaticSurfacDistance
                    itemNew.BackColor = RighaWarning
            End Select

            ' Tag keeps the report object so a selected row can be traced back to its data.
            itemNew.Tag = ReportSLU
            ListViewCapacitaPortante.Items.Add(itemNew)

            ' A ListViewItem can belong to only one ListView, so the default list receives a clone
            ' rather than the same instance.
            itemNew = itemNew.Clone
            ListViewCapacitaPortanteDefault.Items.Add(itemNew)

        Next

        ' Sliding checks follow the same minimum-tracking pattern with their own first-value flag
        ' and sentinel.
        Dim FirstFsValueSluGeoB As Boolean = True
        For Each ReportSLU As ReportSLUgeoB In ModelGeo.ReportsSLUgeoB

            'recupero risultato per lo scorrimento
            itemNew = New ListViewItem(ReportSLU.NomeFondazione)
            itemNew.SubItems.Add(ReportSLU.IdCombinazione)
            itemNew.SubItems.Add(ReportSLU.CoeffSic)
            itemNew.SubItems.Add(ReportSLU.Condizione)

            If ReportSLU.CodeError <> ReportSLUgeoB.CodeErrorEnum.none Then
                ReportSLU.IsNotError = False
            End If

            If ReportSLU.IsNotError Then

                'scorrimento
                itemNew.SubItems.Add(BaseLyr.UtilBase.FormatStd(ReportSLU.Vsd)) 'Vsd (kN)
                itemNew.SubItems.Add(BaseLyr.UtilBase.FormatStd(ReportSLU.Vrd)) 'Vrd (kN)
                itemNew.SubItems.Add(ReportSLU.Verifica) 'Verifica
                ' A near-zero shear demand with a larger resistance and a near-zero Fs is treated
                ' as an unloaded case. For example, Vsd 0, Vrd 30 and Fs 0 shows "Inf" and counts
                ' as 10, instead of a red 0.
                If ReportSLU.Vsd < 0.001 AndAlso ReportSLU.Vrd > ReportSLU.Vsd AndAlso ReportSLU.Fs < 0.001 Then
                    itemNew.SubItems.Add("Inf") 'Fs
                    itemNew.ForeColor = ColorSluOk
                    If FirstFsValueSluGeoB Then
                        FsSluGeoB = 10
                        FirstFsValueSluGeoB = False
                    Else
                        FsSluGeoB = Math.Min(FsSluGeoB, 10)
                    End If
                ElseIf ReportSLU.Fs < 100 Then
                    itemNew.SubItems.Add(BaseLyr.UtilBase.FormatStd(ReportSLU.Fs)) 'Fs
                    If Single.IsInfinity(ReportSLU.Fs) Then
                        itemNew.ForeColor = ColorSluOk
                    ElseIf ReportSLU.Fs < 1.0 Then
                        itemNew.ForeColor = ColorSluNO
                    Else
                        itemNew.ForeColor = ColorSluOk
                    End If
                    If FirstFsValueSluGeoB Then
                        FsSluGeoB = ReportSLU.Fs
                        FirstFsValueSluGeoB = False
                    Else
                        FsSluGeoB = Math.Min(FsSluGeoB, ReportSLU.Fs)
                    End If
                Else
                    ' As for bearing capacity, 100 or more is displayed as "Inf" and capped at 10.
                    itemNew.SubItems.Add("Inf") 'maggiore di 100
                    itemNew.ForeColor = ColorSluOk
                    If FirstFsValueSluGeoB Then
                        FsSluGeoB = 10
                        FirstFsValueSluGeoB = False
                    Else
                        FsSluGeoB = Math.Min(FsSluGeoB, 10)
                    End If
                End If

                If ReportSLU.CD Then
                    ModelGeo.HasReportCD_SLUgeoB = True
                Else
                    ModelGeo.HasReportCND_SLUgeoB = True
                End If
            Else
                itemNew.SubItems.Add("-") 'Vsd (kN)
                itemNew.SubItems.Add("-") 'Vrd (kN)
                itemNew.SubItems.Add(ReportSLU.Verifica) 'Verifica
                itemNew.SubItems.Add("-") 'Fs
                itemNew.ForeColor = RighaOk
            End If
            ' For sliding, only the missing influence distance warning is highlighted.
            Select Case ReportSLU.CodeError
                Case ReportSLUgeoB.CodeErrorEnum.WarningMissingInfluenceDistance
                    itemNew.BackColor = RighaWarning
            End Select

            itemNew.Tag = ReportSLU
            ListViewScorrimento.Items.Add(itemNew)

            itemNew = itemNew.Clone
            ListViewScorrimentoDefault.Items.Add(itemNew)
        Next

        '----SLE----
        Dim FirstFsValueSleGeo As Boolean = True
        ' Settlement rows add the method and position columns and have no 100 cap on Fs.
        For Each ReportSLE As ReportSLE In ModelGeo.ReportsSLE

            'recupero risultato per il cedimento
            itemNew = New ListViewItem(ReportSLE.NomeFondazione)
            itemNew.SubItems.Add(ReportSLE.IdCombinazione)
            itemNew.SubItems.Add(ReportSLE.Condizione)
            itemNew.SubItems.Add(ReportSLE.Metodo)
            itemNew.SubItems.Add(ReportSLE.Posizione)


            If ReportSLE.CodeError <> ReportSLE.CodeErrorEnum.none Then
                ReportSLE.IsNotError = False
            End If

            If ReportSLE.IsNotError Then

                ' A zero settlement under a positive load is shown as dashes. Such a row is left
                ' out of the minimum and does not set the CD/CND flags.
                If ReportSLE.W = 0.0 And ReportSLE.Nsd > 0.0 Then
                    itemNew.SubItems.Add("-") 'W (mm)
                    itemNew.SubItems.Add("-") 'Wamm (mm)

                    itemNew.SubItems.Add(ReportSLE.Verifica) 'Verifica

                    itemNew.SubItems.Add("-") 'Fs
                    itemNew.ForeColor = RighaOk

                Else

                    ' W and Wamm are added without FormatStd, unlike the other numeric columns.
                    itemNew.SubItems.Add(ReportSLE.W) 'W
                    itemNew.SubItems.Add(ReportSLE.Wamm) 'Wamm
                    itemNew.SubItems.Add(ReportSLE.Verifica) 'Verifica
                    ' Here Fs enters the minimum uncapped. If the only valid Fs is infinite,
                    ' FsSleGeo ends up infinite and is then turned into 0 by the check after the
                    ' loops.
                    itemNew.SubItems.Add(BaseLyr.UtilBase.FormatStd(ReportSLE.Fs)) 'Fs
                    If Single.IsInfinity(ReportSLE.Fs) Then
                        itemNew.ForeColor = ColorSleOk
                    ElseIf ReportSLE.Fs < 1.0 Then
                        itemNew.ForeColor = ColorSleNO
                    Else
                        itemNew.ForeColor = ColorSleOk
                    End If

                    If FirstFsValueSleGeo Then
                        FsSleGeo = ReportSLE.Fs
                        FirstFsValueSleGeo = False
                    Else
                        FsSleGeo = Math.Min(FsSleGeo, ReportSLE.Fs)
                    End If


                    If ReportSLE.CD Then
                        ModelGeo.HasReportCD_SLE = True
                    Else
                        ModelGeo.HasReportCND_SLE = True
                    End If
                End If

            Else
                itemNew.SubItems.Add("-") 'W
                itemNew.SubItems.Add("-") 'Wamm
                itemNew.SubItems.Add(ReportSLE.Verifica) 'Verifica
                itemNew.SubItems.Add("-") 'Fs
                itemNew.ForeColor = RighaOk
            End If

            ' Three settlement codes are highlighted: missing influence distance, missing Lc and
            ' an inconsistent stratigraphy.
            Select Case ReportSLE.CodeError
                Case ReportSLE.CodeErrorEnum.WarningMissingInfluenceDistance
                    itemNew.BackColor = RighaWarning
                Case ReportSLE.CodeErrorEnum.WarningMissingLc
                    itemNew.BackColor = RighaWarning
                Case ReportSLE.CodeErrorEnum.StratigrafiaIncoerente
                    itemNew.BackColor = RighaWarning
            End Select

            itemNew.Tag = ReportSLE
            ListViewCedimenti.Items.Add(itemNew)
            itemNew = itemNew.Clone
            ListViewCedimentiDefault.Items.Add(itemNew)
        Next

        'Elaborazione risultati  
        'FS
        If FsSluGeoA > -1 And Not (Single.IsInfinity(FsSluGeoA)) And Not (Single.IsNaN(FsSluGeoA)) Then
            FsSluGeoA = Math.Round(FsSluGeoA * 100, 2)
            HasVerifiche = True
        Else
            FsSluGeoA = 0
            HasVerifiche = SetAggiornaSezioneReport Or HasVerifiche
        End If

        If FsSluGeoB > -1 And Not (Single.IsInfinity(FsSluGeoB)) And Not (Single.IsNaN(FsSluGeoB)) Then
            FsSluGeoB = Math.Round(FsSluGeoB * 100, 2)
            HasVerifiche = True
        Else
            FsSluGeoB = 0
            HasVerifiche = SetAggiornaSezioneReport Or HasVerifiche
        End If

        If FsSleGeo > -1 And Not (Single.IsInfinity(FsSleGeo)) And Not (Single.IsNaN(FsSleGeo)) Then
            FsSleGeo = Math.Round(FsSleGeo * 100, 2)
            HasVerifiche = True
        Else
            FsSleGeo = 0
            HasVerifiche = SetAggiornaSezioneReport Or HasVerifiche
        End If

        'vado a riportare le Fs sui cGauge
        cgSluGeoA.GoToValue(FsSluGeoA)
        cgSluGeoB.GoToValue(FsSluGeoB)
        cgSleGeo.GoToValue(FsSleGeo)

        'aggiorno il controllo sul disegno a video
        PlanControlGeo1.Prepare(ModelGeo.model, False, True, True)
        PlanControlGeo1.ZoomAll()

        'Aggiorna liste colori
        ImpostaSchemiColore()
        If PlanControlGeo1.ColorSchemes.Count > 0 Then
            PlanControlGeo1.CurrentColorScheme = PlanControlGeo1.ColorSchemes.PlanColorSchemeCollection(PlanControlGeo1.ColorSchemes.Count - 1)
        End If
        ' Repaints the form so the lists, gauges and plan show the new results together.
        Me.Refresh()

    End Sub

#End Region


End Class
