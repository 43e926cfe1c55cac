' Runs the geotechnical checks for every line foundation of every wall, over the analyses ticked
' in ListViewAnalisi, and then refreshes the result tables. The routine first clears the previous
' run: it builds a new model response, empties the list views, reports and stresses, sets the
' message flags back to True and clears the report flags. It then visits three list-view groups in
' order (static SLU in group 0, SLE in group 1, seismic in group 2), and visits a group only when
' one of its enabling flags on modelGeo is set. For each analysis it first adds stresses to every
' foundation through modelGeo.AddSollecitazioni, then calls modelGeo.DoCheck once per foundation
' for each enabled pass. AggiornaRisultatiVerifiche runs once, after all groups, and a progress
' bar and status label report the work along the way.
Imports _3DMCore
Imports _3DMGeoCore
Imports lang3dm
Imports ThemeManagementUI


Partial Public Class frmGEO
    Inherits FormBase

#Region "VERIFICHE"

    ''' <summary>
    ''' Runs one full check; all state it reads and writes lives on modelGeo and on the form's
    ''' controls. The EC8 step below runs before the response is rebuilt. It calls
    ''' UpdateLocationSetting with only its fourth argument set to True, and only when the current
    ''' regulation's reference ag_50 is exactly 0. Whatever that call changes on the regulation is
    ''' therefore in place before any stresses or checks are computed. Under any other
    ''' CalcoloCapPortRalsalix value the regulation is left untouched.
    ''' </summary>
    Private Sub DoVerifica()
        'MODIFICA 22/06/2018
        'PER CALCOLO CEDIMENTI NTC2018
        'CONTROLLO SE INCLUSA CATEGORIA SUOLO E CONDIZIONI TOPORGRAFICHE
        If modelGeo.CalcoloCapPortRalsalix = _3DMGeoCore.ModelGeo.CalcoloCapPortRalsalixEnum.EC8 Then
            'SICCOME IL CALCOLO DELLE CEDIMENTI E AUTOMATICO
            'BASTA CERCARE SE AG è NULLA E CASO IN CUI FORZO A FARE UNA VOTA IL RESET DELLE CATEGORIE SUOLO
            If modelGeo.model.Regulations.RegulationCollection(modelGeo.model.CurrentRegulation).GetReference_ag_50 = 0 Then
                'IMPOSTO PERCHE' ho massimizzazioni su
                modelGeo.model.Regulations.RegulationCollection(modelGeo.model.CurrentRegulation).UpdateLocationSetting(Nothing, Nothing, Nothing, True, Nothing)
            End If
        End If
        ' A response left in simple mode is set to Nothing first. In every case the next line then
        ' installs a brand-new ModelResponse built for the model's current IsSimpleMode, so no run
        ' reuses the previous response object.
        If Not modelGeo.model.Response Is Nothing AndAlso modelGeo.model.Response.IsSimpleMode Then modelGeo.model.Response = Nothing
        ' The new response exists before the first AddSollecitazioni call below, and every stress
        ' and check in this method then runs against this fresh object on modelGeo.model.
        modelGeo.model.Response = New ModelResponse(modelGeo.model, modelGeo.model.IsSimpleMode)
        ' HasVerifiche is cleared at the very start of each run, before any list or report is
        ' touched. This method does not set it back to True itself.
        HasVerifiche = False
        'ELIMINO VECCHI DISEGNI SU TABELLA
        ListViewCapacitaPortante.Items.Clear()
        ' All six result list views are emptied up front. The three main ones and their Default
        ' copies are refilled only by AggiornaRisultatiVerifiche at the end, so they stay empty if
        ' the run stops partway through the loops.
        ListViewScorrimento.Items.Clear()
        ListViewCedimenti.Items.Clear()
        ' The Default list views follow the same rule as the main ones: cleared here, and refilled
        ' only by the final table update.
        ListViewCapacitaPortanteDefault.Items.Clear()
        ListViewScorrimentoDefault.Items.Clear()
        ListViewCedimentiDefault.Items.Clear()
        'ELIMINO VECCHI REPORT
        modelGeo.ReportsSLUgeoA.Clear()
        ' The SLUgeoA, SLUgeoB and SLE report collections are emptied, so nothing from the
        ' previous run is still in them when the first DoCheck of this run starts.
        modelGeo.ReportsSLUgeoB.Clear()
        modelGeo.ReportsSLE.Clear()
        'ELIMINO VECCHIE SOLLECITAZIONI
        modelGeo.Sollecitazioni.Clear()
        'CAMBIO COLORI
        ImpostaSchemiColore()
        'TICK CAMBIO SCHEMA COLORE
        Refresh()
        ' FsSluGeoA, FsSluGeoB and FsSleGeo start every run at 0, before any check. This method
        ' does not assign them again after this point.
        FsSluGeoA = 0
        FsSluGeoB = 0
        FsSleGeo = 0
        'RESETTO IL CONTATORE PER PERMETTERE VISUALIZZAZIONE MESSAGGI
        modelGeo.MsgAlpha1 = True            '4.Als
        ' Every message flag on modelGeo is set back to True at the start of each run, before the
        ' first DoCheck. A warning that was turned off during the previous run can therefore
        ' appear again in this one. The trailing notes give the topic of each flag.
        modelGeo.MsgBeta1 = True             '5.Bs
        modelGeo.MsgBeta2 = True             '5.Bs
        modelGeo.MsgSisma1 = True            '5.Sisma
        modelGeo.MsgSisma2 = True
        modelGeo.MsgSchmertmann1 = True      '5.Schmert cedim. edometrico
        modelGeo.MsgBB1 = True               'Braja&Bowles
        modelGeo.MsgEdometrico1 = True
        modelGeo.MsgEdometrico2 = True
        ' MsgHstrato and MsgFondazioneBzero are reset together with the others. The method resets
        ' all eleven flags unconditionally, whichever groups end up enabled.
        modelGeo.MsgHstrato = True           'Richiesta al tecnico di inserire H substrato
        modelGeo.MsgFondazioneBzero = True   'Avvisa in caso di verifica allo scorrimento per fondazioni piane con B=0 = HStrato*TANGENTE(PHI)
        'DO VERIFICA

        'RESETTO STATO VERIFICHE
        modelGeo.HasReportCD_SLUgeoA = False
        ' The six report-presence flags (CD and CND for each of SLUgeoA, SLUgeoB and SLE) start
        ' False on every run. This method never sets any of them itself.
        modelGeo.HasReportCND_SLUgeoA = False
        modelGeo.HasReportCD_SLUgeoB = False
        modelGeo.HasReportCND_SLUgeoB = False
        modelGeo.HasReportCD_SLE = False
        modelGeo.HasReportCND_SLE = False

        ' The status label is set once before the loops. After this it is overwritten before each
        ' foundation in every pass.
        tStatus.Text = Language.GetFromDictionary("frmGEO", "frmGEO_Msg006")
        ' Elem1, Elem2 and Elem3 are reloaded from the language dictionary before each pass. They
        ' are joined around the analysis name and the foundation Id to build the status line. They
        ' hold display text only and are never passed to AddSollecitazioni or DoCheck.
        Dim Elem1, Elem2, Elem3 As String
        ' nRep is shared by all three groups. It goes up once for every list item visited, ticked
        ' or not, and it is never reset between groups.
        Dim nRep As Integer = 0
        ' Crep is the total item count of the list view plus one, so the bar stays below 100
        ' during the loops. Example: 4 items, all groups enabled, gives 1/5, 2/5, 3/5 and 4/5,
        ' that is 20, 40, 60 and 80. A group whose flags are all off is skipped without moving
        ' nRep, so the bar then peaks lower.
        Dim Crep As Integer = ListViewAnalisi.Items.Count + 1
        '   Statici
        'SLUgeoA,SLUgeoB
        ' INITIALIZE PER COERENZA
        Dim doSLA, doSLE As Boolean  'Flag
        ' doSL is declared at method level and shared by all groups. The static group assigns it
        ' only on its SLUGeo branch. The SLE group sets it to SLE once, before its loop. The
        ' seismic group assigns it again before each pass.
        Dim doSL As _3DMGeoCore.ModelGeo.SLenum
        ' The static group is visited only when at least one of CD_SLUgeoA, CND_SLUgeoA,
        ' CD_SLUgeoB or CND_SLUgeoB is set. Inside, each pass is gated again by its own flag, so a
        ' visited group can still skip single passes.
        If modelGeo.CD_SLUgeoA Or modelGeo.CND_SLUgeoA Or modelGeo.CD_SLUgeoB Or modelGeo.CND_SLUgeoB Then
            ' Groups(0) supplies the static analyses. Each item's Tag is assigned straight to an
            ' AUStatic without a type test, so every item in this group must carry an AUStatic in
            ' its Tag.
            For Each gr As ListViewItem In ListViewAnalisi.Groups(0).Items
                nRep += 1
                ' Progress moves on for every item, before the Checked test. VB's / operator
                ' yields a Double, which is converted to the integer Value on assignment; for
                ' example 1/3 × 100 becomes 33.
                ToolStripProgressBar1.Value = (nRep / (Crep)) * 100

                ' Unticked items count toward progress only. They get no stresses and no checks.
                If gr.Checked Then
                    Dim aus As AUStatic = gr.Tag
                    ' When the ticked analysis has generated analyses, the item itself is not
                    ' processed. Every AUStatic in the model generated from it and in state anExec
                    ' or anIncomplete is processed instead, and the parent's own state is never
                    ' tested. The ElseIf branch further down handles an analysis with no generated
                    ' ones.
                    If aus.HasGenerated Then
                        ' The scan covers every AUStatic in the model for each ticked parent, so
                        ' the work grows with the model's total analysis count, not only with the
                        ' number of ticked items.
                        For Each a As AUStatic In modelGeo.model.Elements.AUStatics
                            ' The two state tests are joined with Or, so both are evaluated.
                            ' AndAlso still skips them whenever a was not generated from aus.
                            If a.IsGeneratedFrom(aus) AndAlso (a.CurrentState = Analysis.anExec Or a.CurrentState = Analysis.anIncomplete) Then
                                ' The combination type selects the pass set. SLU runs four passes
                                ' with doSLE False; SLUGeo runs the same four with doSLE True. The
                                ' two Ifs are separate, but a combination has one type, so at most
                                ' one of them runs. A combination of any other type gets no static
                                ' checks here.
                                If a.LoadCombination.CombinationType = LoadCombination.CombinationTypeEnum.SLU Then
                                    'SCORRIMENTO E CAPPORTANTE
                                    Elem1 = Language.GetFromDictionary("frmGEO", "frmGEO_Msg007")
                                    Elem2 = Language.GetFromDictionary("frmGEO", "frmGEO_Msg008")
                                    Elem3 = Language.GetFromDictionary("frmGEO", "frmGEO_Msg009")
                                    'PREPARO SOLLECTAZIONI
                                    Dim SornLive As _3DMGeoCore.ModelGeo.SLenum = _3DMGeoCore.ModelGeo.SLenum.SLUgeoA    'vedi default
                                    ' Stresses for this combination are added to every foundation,
                                    ' always with SLUgeoA, before any pass below starts.
                                    ' Foundations are reached only through their walls' Elements,
                                    ' so a foundation that no wall lists is never stressed or
                                    ' checked.
                                    For Each we As Wall In modelGeo.model.Elements.Walls
                                        For Each fo As LineFoundation In we.Elements.LineFoundations
                                            tStatus.Text = Elem1 & Elem2 & " " & fo.Id & " " & Elem3
                                            ' AddSollecitazioni runs once per foundation per
                                            ' combination. With two combinations generated from
                                            ' one parent, each foundation receives two additions
                                            ' in this group.
                                            modelGeo.AddSollecitazioni(a, fo, SornLive)
                                        Next
                                    Next
                                    ' VERIFICHE GEOTECNICHE
                                    ' Pesi Propri
                                    Elem1 = Language.GetFromDictionary("frmGEO", "frmGEO_Msg010")
                                    Elem2 = Language.GetFromDictionary("frmGEO", "frmGEO_Msg011")
                                    Elem3 = Language.GetFromDictionary("frmGEO", "frmGEO_Msg012")
                                    ' The four passes differ only in their gating flag, doSLA and
                                    ' the SL value. CD_SLUgeoA runs with True and SLUgeoA,
                                    ' CD_SLUgeoB with True and SLUgeoB, CND_SLUgeoA with False and
                                    ' SLUgeoA, and CND_SLUgeoB with False and SLUgeoB. Across the
                                    ' whole method, doSLA is True exactly for passes gated by a
                                    ' CD_ flag and False for passes gated by a CND_ flag.
                                    doSLA = True
                                    SornLive = _3DMGeoCore.ModelGeo.SLenum.SLUgeoA    'Pesi Propri
                                    doSLE = False
                                    ' The three pass variables are assigned even when the pass is
                                    ' skipped. Each following pass assigns all three again, so no
                                    ' value carries from one pass into the next.
                                    If modelGeo.CD_SLUgeoA Then
                                        Dim muro As Wall
                                        Dim lfwall As LineFoundation
                                        For Each muro In modelGeo.model.Elements.Walls
                                            For Each lfwall In muro.Elements.LineFoundations
                                                tStatus.Text = Elem1 & a.Name & Elem2 & " " & lfwall.Id & " " & Elem3
                                                ' DoCheck receives the combination, the foundation
                                                ' and the wall that owns it, so each foundation is
                                                ' checked once per enabled pass. Example: 2 walls
                                                ' with 3 foundations each and all four flags on give
                                                ' 4 × 6 = 24 calls for one SLU combination.
                                                modelGeo.DoCheck(a, lfwall, muro, doSLA, SornLive, 0, doSLE)
                                            Next
                                        Next
                                    End If
                                    ' Ponderate
                                    Elem1 = Language.GetFromDictionary("frmGEO", "frmGEO_Msg013")
                                    Elem2 = Language.GetFromDictionary("frmGEO", "frmGEO_Msg014")
                                    Elem3 = Language.GetFromDictionary("frmGEO", "frmGEO_Msg015")
                                    ' The SLUgeoB pass starts only after the SLUgeoA pass has
                                    ' finished every foundation. The passes run one after another,
                                    ' not interleaved foundation by foundation.
                                    doSLA = True                          'Combinazioni A
                                    SornLive = _3DMGeoCore.ModelGeo.SLenum.SLUgeoB    'Ponderato
                                    doSLE = False
                                    If modelGeo.CD_SLUgeoB Then
                                        Dim muro As Wall
                                        Dim lfwall As LineFoundation
                                        For Each muro In modelGeo.model.Elements.Walls
                                            For Each lfwall In muro.Elements.LineFoundations
                                                tStatus.Text = Elem1 & a.Name & Elem2 & " " & lfwall.Id & " " & Elem3
                                                ' Same call as the SLUgeoA pass above. Only SornLive
                                                ' has changed, to SLUgeoB; doSLA is still True and
                                                ' the sixth argument is still 0.
                                                modelGeo.DoCheck(a, lfwall, muro, doSLA, SornLive, 0, doSLE)
                                            Next
                                        Next
                                    End If
                                    'QUI COMINCIO A CHIEDERE SE IL SISMA è INCLUSO
                                    'Pesi Propri
                                    Elem1 = Language.GetFromDictionary("frmGEO", "frmGEO_Msg016")
                                    Elem2 = Language.GetFromDictionary("frmGEO", "frmGEO_Msg017")
                                    Elem3 = Language.GetFromDictionary("frmGEO", "frmGEO_Msg018")
                                    ' The CND passes follow both CD passes, so the static order is
                                    ' CD_SLUgeoA, CD_SLUgeoB, CND_SLUgeoA, CND_SLUgeoB. The
                                    ' seismic group below instead runs both SLUgeoA passes before
                                    ' both SLUgeoB passes.
                                    doSLA = False
                                    SornLive = _3DMGeoCore.ModelGeo.SLenum.SLUgeoA    'Pesi propri
                                    doSLE = False
                                    If modelGeo.CND_SLUgeoA Then
                                        Dim muro As Wall
                                        Dim lfwall As LineFoundation
                                        For Each muro In modelGeo.model.Elements.Walls
                                            For Each lfwall In muro.Elements.LineFoundations
                                                tStatus.Text = Elem1 & a.Name & Elem2 & " " & lfwall.Id & " " & Elem3
                                                ' doSLA False with SLUgeoA. This is the combination
                                                ' run when only CND_SLUgeoA is set.
                                                modelGeo.DoCheck(a, lfwall, muro, doSLA, SornLive, 0, doSLE)
                                            Next
                                        Next
                                    End If
                                    ' Ponderate
                                    Elem1 = Language.GetFromDictionary("frmGEO", "frmGEO_Msg019")
                                    Elem2 = Language.GetFromDictionary("frmGEO", "frmGEO_Msg020")
                                    Elem3 = Language.GetFromDictionary("frmGEO", "frmGEO_Msg021")
                                    doSLA = False
                                    SornLive = _3DMGeoCore.ModelGeo.SLenum.SLUgeoB    'Ponderato
                                    doSLE = False
                                    ' Last static SLU pass: doSLA False with SLUgeoB, gated by
                                    ' CND_SLUgeoB alone.
                                    If modelGeo.CND_SLUgeoB Then
                                        Dim muro As Wall
                                        Dim lfwall As LineFoundation
                                        For Each muro In modelGeo.model.Elements.Walls
                                            For Each lfwall In muro.Elements.LineFoundations
                                                tStatus.Text = Elem1 & a.Name & Elem2 & " " & lfwall.Id & " " & Elem3
                                                modelGeo.DoCheck(a, lfwall, muro, doSLA, SornLive, 0, doSLE)
                                            Next
                                        Next
                                    End If
                                End If
                                ' SLUGeo branch. Its layout matches the SLU branch, but every
                                ' DoCheck gets doSLE True, and the SL value travels in the
                                ' method-level doSL instead of SornLive. The SornLive declared
                                ' here is a new local used only for AddSollecitazioni.
                                If a.LoadCombination.CombinationType = LoadCombination.CombinationTypeEnum.SLUGeo Then
                                    ' FONDAZIONI
                                    'PREPARO SOLLECTAZIONI
                                    Elem1 = Language.GetFromDictionary("frmGEO", "frmGEO_Msg022")
                                    Elem2 = Language.GetFromDictionary("frmGEO", "frmGEO_Msg023")
                                    Elem3 = Language.GetFromDictionary("frmGEO", "frmGEO_Msg024")
                                    Dim SornLive As _3DMGeoCore.ModelGeo.SLenum = _3DMGeoCore.ModelGeo.SLenum.SLUgeoA    'vedi default
                                    For Each we As Wall In modelGeo.model.Elements.Walls
                                        For Each fo As LineFoundation In we.Elements.LineFoundations
                                            tStatus.Text = Elem1 & a.Name & Elem2 & " " & fo.Id & " " & Elem3
                                            ' Stresses are again added with SLUgeoA for all
                                            ' foundations before the passes, whichever SL value
                                            ' the passes then use.
                                            modelGeo.AddSollecitazioni(a, fo, SornLive)
                                        Next
                                    Next
                                    ' VERIFICHE GEOTECNICHE
                                    ' Pesi Propri
                                    Elem1 = Language.GetFromDictionary("frmGEO", "frmGEO_Msg025")
                                    Elem2 = Language.GetFromDictionary("frmGEO", "frmGEO_Msg026")
                                    Elem3 = Language.GetFromDictionary("frmGEO", "frmGEO_Msg027")
                                    doSLA = True
                                    ' doSL keeps this value after the branch ends because it lives
                                    ' at method level. The SLE group overwrites it before using
                                    ' it.
                                    doSL = _3DMGeoCore.ModelGeo.SLenum.SLUgeoA   'Pesi Propri
                                    doSLE = True
                                    If modelGeo.CD_SLUgeoA Then
                                        Dim muro As Wall
                                        Dim lfwall As LineFoundation
                                        For Each muro In modelGeo.model.Elements.Walls
                                            For Each lfwall In muro.Elements.LineFoundations
                                                tStatus.Text = Elem1 & a.Name & Elem2 & " " & lfwall.Id & " " & Elem3
                                                ' Same argument shape as the SLU passes, except that
                                                ' the last argument is True in all four SLUGeo
                                                ' passes of this branch.
                                                modelGeo.DoCheck(a, lfwall, muro, doSLA, doSL, 0, doSLE)
                                            Next
                                        Next
                                    End If
                                    ' Ponderate
                                    Elem1 = Language.GetFromDictionary("frmGEO", "frmGEO_Msg028")
                                    Elem2 = Language.GetFromDictionary("frmGEO", "frmGEO_Msg029")
                                    Elem3 = Language.GetFromDictionary("frmGEO", "frmGEO_Msg030")
                                    doSLA = True
                                    doSL = _3DMGeoCore.ModelGeo.SLenum.SLUgeoB   'Ponderato
                                    doSLE = True
                                    If modelGeo.CD_SLUgeoB Then
                                        Dim muro As Wall
                                        Dim lfwall As LineFoundation
                                        For Each muro In modelGeo.model.Elements.Walls
                                            For Each lfwall In muro.Elements.LineFoundations
                                                tStatus.Text = Elem1 & a.Name & Elem2 & " " & lfwall.Id & " " & Elem3
                                                ' Second SLUGeo pass: doSLA True with SLUgeoB, gated
                                                ' by CD_SLUgeoB.
                                                modelGeo.DoCheck(a, lfwall, muro, doSLA, doSL, 0, doSLE)
                                            Next
                                        Next
                                    End If
                                    'QUI COMINCIO A CHIEDERE SE IL SISMA è INCLUSO
                                    ' Pesi Propri
                                    Elem1 = Language.GetFromDictionary("frmGEO", "frmGEO_Msg031")
                                    Elem2 = Language.GetFromDictionary("frmGEO", "frmGEO_Msg032")
                                    Elem3 = Language.GetFromDictionary("frmGEO", "frmGEO_Msg033")
                                    doSLA = False                      'Combinazioni B
                                    doSL = _3DMGeoCore.ModelGeo.SLenum.SLUgeoA   'Pesi Propri
                                    doSLE = True
                                    If modelGeo.CND_SLUgeoA Then
                                        Dim muro As Wall
                                        Dim lfwall As LineFoundation
                                        For Each muro In modelGeo.model.Elements.Walls
                                            For Each lfwall In muro.Elements.LineFoundations
                                                tStatus.Text = Elem1 & a.Name & Elem2 & " " & lfwall.Id & " " & Elem3
                                                ' doSLA False with SLUgeoA and doSLE still True; it
                                                ' runs only under CND_SLUgeoA.
                                                modelGeo.DoCheck(a, lfwall, muro, doSLA, doSL, 0, doSLE)
                                            Next
                                        Next
                                    End If
                                    ' Ponderate
                                    Elem1 = Language.GetFromDictionary("frmGEO", "frmGEO_Msg034")
                                    Elem2 = Language.GetFromDictionary("frmGEO", "frmGEO_Msg035")
                                    Elem3 = Language.GetFromDictionary("frmGEO", "frmGEO_Msg036")
                                    doSLA = False                      'Combinazioni B
                                    doSL = _3DMGeoCore.ModelGeo.SLenum.SLUgeoB   'Ponderato
                                    doSLE = True
                                    If modelGeo.CND_SLUgeoB Then
                                        Dim muro As Wall
                                        Dim lfwall As LineFoundation
                                        For Each muro In modelGeo.model.Elements.Walls
                                            For Each lfwall In muro.Elements.LineFoundations
                                                tStatus.Text = Elem1 & a.Name & Elem2 & " " & lfwall.Id & " " & Elem3
                                                ' Final SLUGeo pass of the generated branch. After
                                                ' it, doSL is left at SLUgeoB until the next group
                                                ' assigns it.
                                                modelGeo.DoCheck(a, lfwall, muro, doSLA, doSL, 0, doSLE)
                                            Next
                                        Next
                                    End If
                                End If
                            End If
                        Next
                    ElseIf aus.CurrentState = Analysis.anExec Or aus.CurrentState = Analysis.anIncomplete Then
                        ' Direct path for an analysis with no generated ones: the ticked AUStatic
                        ' itself is the combination, provided its state is anExec or anIncomplete.
                        ' An analysis in any other state is skipped with nothing added or checked.
                        ' The same combination-type split as the generated branch follows.
                        If aus.LoadCombination.CombinationType = LoadCombination.CombinationTypeEnum.SLU Then
                            ' VERIFICHE GEOTECNICHE
                            Elem1 = Language.GetFromDictionary("frmGEO", "frmGEO_Msg037")
                            Elem2 = Language.GetFromDictionary("frmGEO", "frmGEO_Msg038")
                            Elem3 = Language.GetFromDictionary("frmGEO", "frmGEO_Msg039")
                            Dim SornLive As _3DMGeoCore.ModelGeo.SLenum = _3DMGeoCore.ModelGeo.SLenum.SLUgeoA
                            ' PREPARO SOLLECITAZIONI
                            For Each we As Wall In modelGeo.model.Elements.Walls
                                For Each fo As LineFoundation In we.Elements.LineFoundations
                                    tStatus.Text = Elem1 & aus.Name & Elem2 & " " & fo.Id & " " & Elem3
                                    ' As in the generated branch, stresses are added with SLUgeoA
                                    ' for every foundation before the checks, whichever pass
                                    ' follows.
                                    modelGeo.AddSollecitazioni(aus, fo, SornLive)
                                Next
                            Next
                            ' Pesi Propri
                            Elem1 = Language.GetFromDictionary("frmGEO", "frmGEO_Msg040")
                            Elem2 = Language.GetFromDictionary("frmGEO", "frmGEO_Msg041")
                            Elem3 = Language.GetFromDictionary("frmGEO", "frmGEO_Msg042")
                            doSLA = True
                            SornLive = _3DMGeoCore.ModelGeo.SLenum.SLUgeoA
                            doSLE = False
                            If modelGeo.CD_SLUgeoA Then
                                Dim muro As Wall
                                Dim lfwall As LineFoundation
                                For Each muro In modelGeo.model.Elements.Walls
                                    For Each lfwall In muro.Elements.LineFoundations
                                        tStatus.Text = Elem1 & aus.Name & Elem2 & " " & lfwall.Id & " " & Elem3
                                        ' Mirrors the generated SLU passes with aus in place of a.
                                        ' doSLE is False, and the pass order is CD_SLUgeoA,
                                        ' CD_SLUgeoB, CND_SLUgeoA, CND_SLUgeoB.
                                        modelGeo.DoCheck(aus, lfwall, muro, doSLA, SornLive, 0, doSLE)
                                    Next
                                Next
                            End If
                            ' Ponderate
                            Elem1 = Language.GetFromDictionary("frmGEO", "frmGEO_Msg043")
                            Elem2 = Language.GetFromDictionary("frmGEO", "frmGEO_Msg044")
                            Elem3 = Language.GetFromDictionary("frmGEO", "frmGEO_Msg045")
                            doSLA = True
                            SornLive = _3DMGeoCore.ModelGeo.SLenum.SLUgeoB
                            doSLE = False
                            If modelGeo.CD_SLUgeoB Then
                                Dim muro As Wall
                                Dim lfwall As LineFoundation
                                For Each muro In modelGeo.model.Elements.Walls
                                    For Each lfwall In muro.Elements.LineFoundations
                                        tStatus.Text = Elem1 & aus.Name & Elem2 & " " & lfwall.Id & " " & Elem3
                                        ' doSLA True with SLUgeoB, gated by CD_SLUgeoB.
                                        modelGeo.DoCheck(aus, lfwall, muro, doSLA, SornLive, 0, doSLE)
                                    Next
                                Next
                            End If
                            ' Pesi Propri
                            Elem1 = Language.GetFromDictionary("frmGEO", "frmGEO_Msg046")
                            Elem2 = Language.GetFromDictionary("frmGEO", "frmGEO_Msg047")
                            Elem3 = Language.GetFromDictionary("frmGEO", "frmGEO_Msg048")
                            doSLA = False
                            SornLive = _3DMGeoCore.ModelGeo.SLenum.SLUgeoA
                            doSLE = False
                            If modelGeo.CND_SLUgeoA Then
                                Dim muro As Wall
                                Dim lfwall As LineFoundation
                                For Each muro In modelGeo.model.Elements.Walls
                                    For Each lfwall In muro.Elements.LineFoundations
                                        tStatus.Text = Elem1 & aus.Name & Elem2 & " " & lfwall.Id & " " & Elem3
                                        ' doSLA False with SLUgeoA, gated by CND_SLUgeoA.
                                        modelGeo.DoCheck(aus, lfwall, muro, doSLA, SornLive, 0, doSLE)
                                    Next
                                Next
                            End If
                            ' Ponderate
                            Elem1 = Language.GetFromDictionary("frmGEO", "frmGEO_Msg049")
                            Elem2 = Language.GetFromDictionary("frmGEO", "frmGEO_Msg050")
                            Elem3 = Language.GetFromDictionary("frmGEO", "frmGEO_Msg051")
                            doSLA = False
                            SornLive = _3DMGeoCore.ModelGeo.SLenum.SLUgeoB
                            doSLE = False
                            If modelGeo.CND_SLUgeoB Then
                                Dim muro As Wall
                                Dim lfwall As LineFoundation
                                For Each muro In modelGeo.model.Elements.Walls
                                    For Each lfwall In muro.Elements.LineFoundations
                                        tStatus.Text = Elem1 & aus.Name & Elem2 & " " & lfwall.Id & " " & Elem3
                                        ' doSLA False with SLUgeoB, gated by CND_SLUgeoB; this
                                        ' ends the direct SLU set.
                                        modelGeo.DoCheck(aus, lfwall, muro, doSLA, SornLive, 0, doSLE)
                                    Next
                                Next
                            End If
                        End If
                        ' Direct SLUGeo branch: doSLE is True on all four passes. Unlike the
                        ' generated SLUGeo branch, it carries the SL value in SornLive, so doSL
                        ' keeps whatever it held before.
                        If aus.LoadCombination.CombinationType = LoadCombination.CombinationTypeEnum.SLUGeo Then
                            ' FONDAZIONI
                            'PREPARO SOLLECTAZIONI
                            Elem1 = Language.GetFromDictionary("frmGEO", "frmGEO_Msg052")
                            Elem2 = Language.GetFromDictionary("frmGEO", "frmGEO_Msg053")
                            Elem3 = Language.GetFromDictionary("frmGEO", "frmGEO_Msg054")
                            Dim SornLive As _3DMGeoCore.ModelGeo.SLenum = _3DMGeoCore.ModelGeo.SLenum.SLUgeoA
                            For Each we As Wall In modelGeo.model.Elements.Walls
                                For Each fo As LineFoundation In we.Elements.LineFoundations
                                    tStatus.Text = Elem1 & aus.Name & Elem2 & " " & fo.Id & " " & Elem3
                                    ' SLUgeoA stresses for every foundation of the direct SLUGeo
                                    ' analysis, added before any of its passes.
                                    modelGeo.AddSollecitazioni(aus, fo, SornLive)
                                Next
                            Next
                            ' VERIFICHE GEOTECNICHE
                            ' Pesi Propri
                            Elem1 = Language.GetFromDictionary("frmGEO", "frmGEO_Msg055")
                            Elem2 = Language.GetFromDictionary("frmGEO", "frmGEO_Msg056")
                            Elem3 = Language.GetFromDictionary("frmGEO", "frmGEO_Msg057")
                            doSLA = True
                            SornLive = _3DMGeoCore.ModelGeo.SLenum.SLUgeoA
                            doSLE = True
                            If modelGeo.CD_SLUgeoA Then
                                Dim muro As Wall
                                Dim lfwall As LineFoundation
                                For Each muro In modelGeo.model.Elements.Walls
                                    For Each lfwall In muro.Elements.LineFoundations
                                        tStatus.Text = Elem1 & aus.Name & Elem2 & " " & lfwall.Id & " " & Elem3
                                        ' Same arguments as the generated SLUGeo pass: doSLA True,
                                        ' SLUgeoA, 0, True.
                                        modelGeo.DoCheck(aus, lfwall, muro, doSLA, SornLive, 0, doSLE)
                                    Next
                                Next
                            End If
                            ' Ponderate
                            Elem1 = Language.GetFromDictionary("frmGEO", "frmGEO_Msg058")
                            Elem2 = Language.GetFromDictionary("frmGEO", "frmGEO_Msg059")
                            Elem3 = Language.GetFromDictionary("frmGEO", "frmGEO_Msg060")
                            doSLA = True
                            SornLive = _3DMGeoCore.ModelGeo.SLenum.SLUgeoB
                            doSLE = True
                            If modelGeo.CD_SLUgeoB Then
                                Dim muro As Wall
                                Dim lfwall As LineFoundation
                                For Each muro In modelGeo.model.Elements.Walls
                                    For Each lfwall In muro.Elements.LineFoundations
                                        tStatus.Text = Elem1 & aus.Name & Elem2 & " " & lfwall.Id & " " & Elem3
                                        ' doSLA True with SLUgeoB and doSLE True.
                                        modelGeo.DoCheck(aus, lfwall, muro, doSLA, SornLive, 0, doSLE)
                                    Next
                                Next
                            End If
                            'QUI COMINCIO A CHIEDERE SE IL SISMA è INCLUSO
                            ' Pesi Propri
                            Elem1 = Language.GetFromDictionary("frmGEO", "frmGEO_Msg061")
                            Elem2 = Language.GetFromDictionary("frmGEO", "frmGEO_Msg062")
                            Elem3 = Language.GetFromDictionary("frmGEO", "frmGEO_Msg063")
                            doSLA = False
                            SornLive = _3DMGeoCore.ModelGeo.SLenum.SLUgeoA
                            doSLE = True
                            If modelGeo.CND_SLUgeoA Then
                                Dim muro As Wall
                                Dim lfwall As LineFoundation
                                For Each muro In modelGeo.model.Elements.Walls
                                    For Each lfwall In muro.Elements.LineFoundations
                                        tStatus.Text = Elem1 & aus.Name & Elem2 & " " & lfwall.Id & " " & Elem3
                                        ' doSLA False with SLUgeoA and doSLE True, under
                                        ' CND_SLUgeoA.
                                        modelGeo.DoCheck(aus, lfwall, muro, doSLA, SornLive, 0, doSLE)
                                    Next
                                Next
                            End If
                            ' Ponderate
                            Elem1 = Language.GetFromDictionary("frmGEO", "frmGEO_Msg064")
                            Elem2 = Language.GetFromDictionary("frmGEO", "frmGEO_Msg065")
                            Elem3 = Language.GetFromDictionary("frmGEO", "frmGEO_Msg066")
                            doSLA = False
                            SornLive = _3DMGeoCore.ModelGeo.SLenum.SLUgeoB
                            doSLE = True
                            If modelGeo.CND_SLUgeoB Then
                                Dim muro As Wall
                                Dim lfwall As LineFoundation
                                For Each muro In modelGeo.model.Elements.Walls
                                    For Each lfwall In muro.Elements.LineFoundations
                                        tStatus.Text = Elem1 & aus.Name & Elem2 & " " & lfwall.Id & " " & Elem3
                                        ' Last static pass: doSLA False with SLUgeoB and doSLE
                                        ' True. The static group ends here.
                                        modelGeo.DoCheck(aus, lfwall, muro, doSLA, SornLive, 0, doSLE)
                                    Next
                                Next
                            End If
                        End If
                    End If
                End If
            Next
        End If
        '  Sismici
        ' INITIALIZE PER COERENZA
        If modelGeo.CD_SLE Or modelGeo.CND_SLE Or modelGeo.CD_CND_SLE Then
            ' doSL is fixed to SLE for the whole SLE group. Stresses are added with SLE, and every
            ' DoCheck here passes SLE, with False as its last argument.
            doSL = _3DMGeoCore.ModelGeo.SLenum.SLE
            ' Groups(1) is walked only if CD_SLE, CND_SLE or CD_CND_SLE is set. nRep continues
            ' counting from where the static group left it.
            For Each gr As ListViewItem In ListViewAnalisi.Groups(1).Items
                nRep += 1
                ' Same progress formula as the static group. Items here are counted whether or not
                ' they are ticked.
                ToolStripProgressBar1.Value = (nRep / (Crep)) * 100
                If gr.Checked Then
                    Dim aus As AUStatic = gr.Tag
                    If aus.HasGenerated Then
                        For Each a As AUStatic In modelGeo.model.Elements.AUStatics
                            ' Unlike the static group, there is no combination-type test here.
                            ' Every generated analysis in anExec or anIncomplete gets SLE stresses
                            ' and the enabled SLE passes.
                            If a.IsGeneratedFrom(aus) AndAlso (a.CurrentState = Analysis.anExec Or a.CurrentState = Analysis.anIncomplete) Then
                                'sleeee
                                Elem1 = Language.GetFromDictionary("frmGEO", "frmGEO_Msg067")
                                Elem2 = Language.GetFromDictionary("frmGEO", "frmGEO_Msg068")
                                Elem3 = Language.GetFromDictionary("frmGEO", "frmGEO_Msg069")
                                ' PREPARO SOLLECITAZIONI
                                For Each we As Wall In modelGeo.model.Elements.Walls
                                    For Each fo As LineFoundation In we.Elements.LineFoundations
                                        tStatus.Text = Elem1 & a.Name & Elem2 & " " & fo.Id & " " & Elem3
                                        ' SLE stresses are added for every foundation of this
                                        ' combination before either SLE pass set starts.
                                        modelGeo.AddSollecitazioni(a, fo, doSL)
                                    Next
                                Next
                                ' DO VERIFICHE
                                ' PESI PROPRI
                                If modelGeo.CD_SLE Then
                                    ' CD_SLE gives one pass with doSLA True and sixth argument 0.
                                    doSLA = True
                                    Elem1 = Language.GetFromDictionary("frmGEO", "frmGEO_Msg070")
                                    Elem2 = Language.GetFromDictionary("frmGEO", "frmGEO_Msg071")
                                    Elem3 = Language.GetFromDictionary("frmGEO", "frmGEO_Msg072")
                                    For Each we As Wall In modelGeo.model.Elements.Walls
                                        For Each fo As LineFoundation In we.Elements.LineFoundations
                                            tStatus.Text = Elem1 & a.Name & Elem2 & " " & fo.Id & " " & Elem3
                                            ' The last argument is the literal False in every SLE
                                            ' call.
                                            modelGeo.DoCheck(a, fo, we, doSLA, doSL, 0, False)
                                        Next
                                    Next
                                End If
                                ' CND_SLE or CD_CND_SLE each gives three passes, all with doSLA
                                ' False and sixth arguments 1, 0 and 2, in that order. With CD_SLE
                                ' also on, each foundation gets four SLE checks per combination; 6
                                ' foundations give 24 calls.
                                If modelGeo.CND_SLE Or modelGeo.CD_CND_SLE Then
                                    Elem1 = Language.GetFromDictionary("frmGEO", "frmGEO_Msg073")
                                    Elem2 = Language.GetFromDictionary("frmGEO", "frmGEO_Msg074")
                                    Elem3 = Language.GetFromDictionary("frmGEO", "frmGEO_Msg075")
                                    doSLA = False
                                    For Each we As Wall In modelGeo.model.Elements.Walls
                                        For Each fo As LineFoundation In we.Elements.LineFoundations
                                            tStatus.Text = Elem1 & a.Name & Elem2 & " " & fo.Id & " " & Elem3
                                            ' First of the three CND passes, with sixth argument
                                            ' 1. These are the only places besides the direct SLE
                                            ' branch where a value other than 0 is passed.
                                            modelGeo.DoCheck(a, fo, we, doSLA, doSL, 1, False)
                                        Next
                                    Next
                                    Elem1 = Language.GetFromDictionary("frmGEO", "frmGEO_Msg076")
                                    Elem2 = Language.GetFromDictionary("frmGEO", "frmGEO_Msg077")
                                    Elem3 = Language.GetFromDictionary("frmGEO", "frmGEO_Msg078")
                                    For Each we As Wall In modelGeo.model.Elements.Walls
                                        For Each fo As LineFoundation In we.Elements.LineFoundations
                                            tStatus.Text = Elem1 & a.Name & Elem2 & " " & fo.Id & " " & Elem3
                                            ' Second CND pass, with sixth argument 0. The
                                            ' arguments are otherwise the same as the CD_SLE call,
                                            ' except that doSLA is False.
                                            modelGeo.DoCheck(a, fo, we, doSLA, doSL, 0, False)
                                        Next
                                    Next
                                    Elem1 = Language.GetFromDictionary("frmGEO", "frmGEO_Msg079")
                                    Elem2 = Language.GetFromDictionary("frmGEO", "frmGEO_Msg080")
                                    Elem3 = Language.GetFromDictionary("frmGEO", "frmGEO_Msg081")
                                    For Each we As Wall In modelGeo.model.Elements.Walls
                                        For Each fo As LineFoundation In we.Elements.LineFoundations
                                            tStatus.Text = Elem1 & a.Name & Elem2 & " " & fo.Id & " " & Elem3
                                            ' Third CND pass, with sixth argument 2. It runs after
                                            ' passes 1 and 0 have covered every foundation.
                                            modelGeo.DoCheck(a, fo, we, doSLA, doSL, 2, False)
                                        Next
                                    Next
                                End If
                            End If
                        Next

                    ElseIf aus.CurrentState = Analysis.anExec Or aus.CurrentState = Analysis.anIncomplete Then
                        'sleeee
                        Elem1 = Language.GetFromDictionary("frmGEO", "frmGEO_Msg082")
                        ' Direct SLE path: the ticked analysis itself, if anExec or anIncomplete,
                        ' receives SLE stresses and the same pass sets as a generated one.
                        Elem2 = Language.GetFromDictionary("frmGEO", "frmGEO_Msg083")
                        Elem3 = Language.GetFromDictionary("frmGEO", "frmGEO_Msg084")
                        For Each we As Wall In modelGeo.model.Elements.Walls
                            For Each fo As LineFoundation In we.Elements.LineFoundations
                                tStatus.Text = Elem1 & aus.Name & Elem2 & " " & fo.Id & " " & Elem3
                                ' doSL still holds SLE here, because nothing in this group changes
                                ' it after it is set at the start.
                                modelGeo.AddSollecitazioni(aus, fo, doSL)
                            Next
                        Next
                        'ST.7.3.6-  SLE Allo SLE, gli spostamenti ed i parametri di deformazione
                        'del suolo sotto le fondazioni superficiali possono essere calcolati assumendo
                        'un comportamento elastico-lineare dei terreni utilizzando moduli di deformazione operativi e rapporti di Poisson di esercizio.
                        'ST.7.3.6- Le verifiche agli stati limite di esercizio (SLE) scorrimento, ribaltamento, capacita' portante e stabilita' globale non si eseguono
                        'in presenza di azioni sismiche.
                        If modelGeo.CD_SLE Then
                            ' The CD_SLE pass and the CND passes are separate Ifs, not
                            ' alternatives, so both sets can run for the same analysis.
                            doSLA = True
                            Elem1 = Language.GetFromDictionary("frmGEO", "frmGEO_Msg085")
                            Elem2 = Language.GetFromDictionary("frmGEO", "frmGEO_Msg086")
                            Elem3 = Language.GetFromDictionary("frmGEO", "frmGEO_Msg087")
                            For Each we As Wall In modelGeo.model.Elements.Walls
                                For Each fo As LineFoundation In we.Elements.LineFoundations
                                    tStatus.Text = Elem1 & aus.Name & Elem2 & " " & fo.Id & " " & Elem3
                                    ' One pass with doSLA True and sixth argument 0.
                                    modelGeo.DoCheck(aus, fo, we, doSLA, doSL, 0, False)
                                Next
                            Next
                        End If
                        'ST.7.3.6- Le verifiche agli stati limite di esercizio (SLE) scorrimento, ribaltamento, capacita' portante e stabilita' globale non si eseguono
                        'in presenza di azioni sismiche.

                        If modelGeo.CND_SLE Or modelGeo.CD_CND_SLE Then
                            ' Three passes with doSLA False, with sixth arguments 1, 0 and 2, in
                            ' the same order as the generated SLE branch.
                            doSLA = False
                            Elem1 = Language.GetFromDictionary("frmGEO", "frmGEO_Msg088")
                            Elem2 = Language.GetFromDictionary("frmGEO", "frmGEO_Msg089")
                            Elem3 = Language.GetFromDictionary("frmGEO", "frmGEO_Msg090")
                            For Each we As Wall In modelGeo.model.Elements.Walls
                                For Each fo As LineFoundation In we.Elements.LineFoundations
                                    tStatus.Text = Elem1 & aus.Name & Elem2 & " " & fo.Id & " " & Elem3
                                    ' Sixth argument 1. This is the first of the three direct CND
                                    ' passes.
                                    modelGeo.DoCheck(aus, fo, we, doSLA, doSL, 1, False)
                                Next
                            Next
                            'ST.7.3.6- Le verifiche agli stati limite di esercizio (SLE) scorrimento, ribaltamento, capacita' portante e stabilita' globale non si eseguono
                            'in presenza di azioni sismiche.
                            Elem1 = Language.GetFromDictionary("frmGEO", "frmGEO_Msg091")
                            Elem2 = Language.GetFromDictionary("frmGEO", "frmGEO_Msg092")
                            Elem3 = Language.GetFromDictionary("frmGEO", "frmGEO_Msg093")
                            For Each we As Wall In modelGeo.model.Elements.Walls
                                For Each fo As LineFoundation In we.Elements.LineFoundations
                                    tStatus.Text = Elem1 & aus.Name & Elem2 & " " & fo.Id & " " & Elem3
                                    ' Sixth argument 0 with doSLA False.
                                    modelGeo.DoCheck(aus, fo, we, doSLA, doSL, 0, False)
                                Next
                            Next
                            Elem1 = Language.GetFromDictionary("frmGEO", "frmGEO_Msg094")
                            Elem2 = Language.GetFromDictionary("frmGEO", "frmGEO_Msg095")
                            Elem3 = Language.GetFromDictionary("frmGEO", "frmGEO_Msg096")
                            For Each we As Wall In modelGeo.model.Elements.Walls
                                For Each fo As LineFoundation In we.Elements.LineFoundations
                                    tStatus.Text = Elem1 & aus.Name & Elem2 & " " & fo.Id & " " & Elem3
                                    ' Sixth argument 2. This closes the SLE group for this
                                    ' analysis.
                                    modelGeo.DoCheck(aus, fo, we, doSLA, doSL, 2, False)
                                Next
                            Next
                        End If
                    End If
                End If
            Next
        End If
        'VERIFICHE CONSIGLIATE NTC2018 FORMULA 6.3.5
        '   Sisma
        If modelGeo.CD_SLUgeoA_Seismic Or modelGeo.CND_SLUgeoA_Seismic Or modelGeo.CD_SLUgeoB Or modelGeo.CND_SLUgeoB Then
            ' The seismic group is entered when either seismic SLUgeoA flag is set, or when the
            ' non-seismic CD_SLUgeoB or CND_SLUgeoB is set. The SLUgeoB passes inside are gated by
            ' those same non-seismic flags. Enabling the static SLUgeoB checks therefore also runs
            ' SLUgeoB passes for seismic analyses ticked in Groups(2).
            For Each gr As ListViewItem In ListViewAnalisi.Groups(2).Items
                nRep += 1
                ' nRep keeps counting from the earlier groups. If the static and SLE groups were
                ' skipped, the bar here starts from the first item of this group.
                ToolStripProgressBar1.Value = (nRep / (Crep)) * 100
                If gr.Checked Then
                    Dim aus As AUStatic = gr.Tag
                    If aus.HasGenerated Then
                        For Each a As AUStatic In modelGeo.model.Elements.AUStatics
                            ' As in the SLE group, there is no combination-type test: each
                            ' generated analysis in anExec or anIncomplete is handled.
                            If a.IsGeneratedFrom(aus) AndAlso (a.CurrentState = Analysis.anExec Or a.CurrentState = Analysis.anIncomplete) Then
                                'SISMAA
                                doSL = _3DMGeoCore.ModelGeo.SLenum.SLUgeoA
                                ' doSL is set to SLUgeoA just before the stresses are added, so
                                ' seismic stresses are always added with SLUgeoA, not with the SL
                                ' value of the pass that follows.
                                Elem1 = Language.GetFromDictionary("frmGEO", "frmGEO_Msg097")
                                Elem2 = Language.GetFromDictionary("frmGEO", "frmGEO_Msg098")
                                Elem3 = Language.GetFromDictionary("frmGEO", "frmGEO_Msg099")
                                ' PREPARO SOLLECITAZIONI
                                For Each we As Wall In modelGeo.model.Elements.Walls
                                    For Each fo As LineFoundation In we.Elements.LineFoundations
                                        tStatus.Text = Elem1 & a.Name & Elem2 & " " & fo.Id & " " & Elem3
                                        ' Stresses for every foundation are added before the first
                                        ' seismic pass, as in the other groups.
                                        modelGeo.AddSollecitazioni(a, fo, doSL)
                                    Next
                                Next
                                ' COMINCIO DALLA
                                'SLU(A×Geo- Sisma)
                                'Va fatta come approccio 2 e come approccio 1 η (EθE)I Pesi Propri
                                'Approccio 2   (Variabili)
                                ' Approccio 1   (Autonomo)
                                ' Pesi Propri
                                doSLA = True                      'Combinazioni A
                                ' The doSLA/SL pairs repeat the static ones: True with SLUgeoA,
                                ' False with SLUgeoA, True with SLUgeoB, False with SLUgeoB.
                                doSL = _3DMGeoCore.ModelGeo.SLenum.SLUgeoA             'Pesi Propri
                                ' InclusoEθE goes in the last argument of DoCheck, where the
                                ' static group passes doSLE. The four passes below all use False.
                                ' Under ApproccioEnum.Uno the same four passes run again
                                ' with True, so any other approach gets half as many checks per
                                ' combination.
                                Dim InclusoEθE As Boolean = False       'se è incluso eθE della distribuzione dinamica
                                ' Pass order in this group: CD_SLUgeoA_Seismic,
                                ' CND_SLUgeoA_Seismic, CD_SLUgeoB, CND_SLUgeoB, each with
                                ' InclusoEθE False.
                                If modelGeo.CD_SLUgeoA_Seismic Then
                                    Elem1 = Language.GetFromDictionary("frmGEO", "frmGEO_Msg100")
                                    Elem2 = Language.GetFromDictionary("frmGEO", "frmGEO_Msg101")
                                    Elem3 = Language.GetFromDictionary("frmGEO", "frmGEO_Msg102")
                                    'VERIFICA SENZA EθE
                                    For Each muro As Wall In modelGeo.model.Elements.Walls
                                        For Each lfwall As LineFoundation In muro.Elements.LineFoundations
                                            tStatus.Text = Elem1 & a.Name & Elem2 & " " & lfwall.Id & " " & Elem3
                                            ' Sixth argument is 0 in every seismic call. Only the
                                            ' SLE group passes other values.
                                            modelGeo.DoCheck(a, lfwall, muro, doSLA, doSL, 0, InclusoEθE)
                                        Next
                                    Next
                                End If
                                'NUOVO VALUTO IL CASO CON I PESI PROPRI E SENZA EθE
                                doSLA = False
                                doSL = _3DMGeoCore.ModelGeo.SLenum.SLUgeoA               'Pesi Propri
                                InclusoEθE = False
                                ' The same pass with doSLA False, gated by the seismic CND flag
                                ' for SLUgeoA.
                                If modelGeo.CND_SLUgeoA_Seismic Then
                                    Elem1 = Language.GetFromDictionary("frmGEO", "frmGEO_Msg107")
                                    Elem2 = Language.GetFromDictionary("frmGEO", "frmGEO_Msg108")
                                    Elem3 = Language.GetFromDictionary("frmGEO", "frmGEO_Msg109")
                                    'VERIFICA SENZA EθE
                                    For Each muro As Wall In modelGeo.model.Elements.Walls
                                        For Each lfwall As LineFoundation In muro.Elements.LineFoundations
                                            tStatus.Text = Elem1 & a.Name & Elem2 & " " & lfwall.Id & " " & Elem3
                                            modelGeo.DoCheck(a, lfwall, muro, doSLA, doSL, 0, InclusoEθE)
                                        Next
                                    Next
                                End If
                                ' Ponderate
                                doSLA = True                       'Combinazioni A
                                doSL = _3DMGeoCore.ModelGeo.SLenum.SLUgeoB             'Ponderato
                                InclusoEθE = False
                                ' Gated by CD_SLUgeoB, the same flag the static group uses; there
                                ' is no separate seismic SLUgeoB flag in this method.
                                If modelGeo.CD_SLUgeoB Then
                                    Elem1 = Language.GetFromDictionary("frmGEO", "frmGEO_Msg103")
                                    Elem2 = Language.GetFromDictionary("frmGEO", "frmGEO_Msg104")
                                    Elem3 = Language.GetFromDictionary("frmGEO", "frmGEO_Msg105")
                                    For Each muro As Wall In modelGeo.model.Elements.Walls
                                        For Each lfwall As LineFoundation In muro.Elements.LineFoundations
                                            tStatus.Text = Elem1 & a.Name & Elem2 & " " & lfwall.Id & " " & Elem3
                                            modelGeo.DoCheck(a, lfwall, muro, doSLA, doSL, 0, InclusoEθE)
                                        Next
                                    Next
                                End If
                                doSLA = False
                                doSL = _3DMGeoCore.ModelGeo.SLenum.SLUgeoB
                                InclusoEθE = False
                                ' Gated by CND_SLUgeoB, again shared with the static group.
                                If modelGeo.CND_SLUgeoB Then
                                    Elem1 = Language.GetFromDictionary("frmGEO", "frmGEO_Msg106")
                                    Elem2 = Language.GetFromDictionary("frmGEO", "frmGEO_Msg107")
                                    Elem3 = Language.GetFromDictionary("frmGEO", "frmGEO_Msg108")
                                    For Each muro As Wall In modelGeo.model.Elements.Walls
                                        For Each lfwall As LineFoundation In muro.Elements.LineFoundations
                                            tStatus.Text = Elem1 & a.Name & Elem2 & " " & lfwall.Id & " " & Elem3
                                            modelGeo.DoCheck(a, lfwall, muro, doSLA, doSL, 0, InclusoEθE)
                                        Next
                                    Next
                                End If
                                'CASO DINAMICI
                                If modelGeo.Approccio = _3DMGeoCore.ModelGeo.ApproccioEnum.Uno Then
                                    '    SLU(A×Geo- Sisma)
                                    '    η Pesi Propri + (EθE)I + 1.4EθE
                                    doSLA = True                       'Combinazioni A
                                    ' Under ApproccioEnum.Uno the four passes run again with the
                                    ' same flags and doSLA/SL pairs, with InclusoEθE True.
                                    ' Example: 6 foundations with all four flags on give 24
                                    ' DoCheck calls per combination under any other approach, and
                                    ' 48 under Uno.
                                    doSL = _3DMGeoCore.ModelGeo.SLenum.SLUgeoA
                                    InclusoEθE = True
                                    If modelGeo.CD_SLUgeoA_Seismic Then
                                        Elem1 = Language.GetFromDictionary("frmGEO", "frmGEO_Msg109")
                                        Elem2 = Language.GetFromDictionary("frmGEO", "frmGEO_Msg110")
                                        Elem3 = Language.GetFromDictionary("frmGEO", "frmGEO_Msg111")
                                        For Each muro As Wall In modelGeo.model.Elements.Walls
                                            For Each lfwall As LineFoundation In muro.Elements.LineFoundations
                                                tStatus.Text = Elem1 & a.Name & Elem2 & " " & lfwall.Id & " " & Elem3
                                                ' Same arguments as the first seismic pass except
                                                ' for InclusoEθE, now True.
                                                modelGeo.DoCheck(a, lfwall, muro, doSLA, doSL, 0, InclusoEθE)
                                            Next
                                        Next
                                    End If
                                    '    SLU(A×Geo- Sisma)
                                    '    η Pesi Propri + (EθE)I + EθE
                                    doSLA = False
                                    doSL = _3DMGeoCore.ModelGeo.SLenum.SLUgeoA
                                    InclusoEθE = True
                                    If modelGeo.CND_SLUgeoA_Seismic Then
                                        Elem1 = Language.GetFromDictionary("frmGEO", "frmGEO_Msg107")
                                        Elem2 = Language.GetFromDictionary("frmGEO", "frmGEO_Msg108")
                                        Elem3 = Language.GetFromDictionary("frmGEO", "frmGEO_Msg109")
                                        For Each muro As Wall In modelGeo.model.Elements.Walls
                                            For Each lfwall As LineFoundation In muro.Elements.LineFoundations
                                                tStatus.Text = Elem1 & a.Name & Elem2 & " " & lfwall.Id & " " & Elem3
                                                ' doSLA False with SLUgeoA and InclusoEθE True,
                                                ' gated by CND_SLUgeoA_Seismic.
                                                modelGeo.DoCheck(a, lfwall, muro, doSLA, doSL, 0, InclusoEθE)
                                            Next
                                        Next
                                    End If
                                    '    SLU(B×Geo- Sisma)
                                    '    Ponderato  + (EθE)I + 1.4EθE
                                    doSLA = True
                                    doSL = _3DMGeoCore.ModelGeo.SLenum.SLUgeoB
                                    InclusoEθE = True
                                    If modelGeo.CD_SLUgeoB Then
                                        Elem1 = Language.GetFromDictionary("frmGEO", "frmGEO_Msg112")
                                        Elem2 = Language.GetFromDictionary("frmGEO", "frmGEO_Msg113")
                                        Elem3 = Language.GetFromDictionary("frmGEO", "frmGEO_Msg114")
                                        For Each muro As Wall In modelGeo.model.Elements.Walls
                                            For Each lfwall As LineFoundation In muro.Elements.LineFoundations
                                                tStatus.Text = Elem1 & a.Name & Elem2 & " " & lfwall.Id & " " & Elem3
                                                ' doSLA True with SLUgeoB and InclusoEθE True, under
                                                ' CD_SLUgeoB.
                                                modelGeo.DoCheck(a, lfwall, muro, doSLA, doSL, 0, InclusoEθE)
                                            Next
                                        Next
                                    End If
                                    '    SLU(B×Geo- Sisma)
                                    '    Ponderato  + (EθE)I + EθE
                                    doSLA = False
                                    doSL = _3DMGeoCore.ModelGeo.SLenum.SLUgeoB
                                    InclusoEθE = True
                                    If modelGeo.CND_SLUgeoB Then
                                        Elem1 = Language.GetFromDictionary("frmGEO", "frmGEO_Msg115")
                                        Elem2 = Language.GetFromDictionary("frmGEO", "frmGEO_Msg116")
                                        Elem3 = Language.GetFromDictionary("frmGEO", "frmGEO_Msg117")
                                        For Each muro As Wall In modelGeo.model.Elements.Walls
                                            For Each lfwall As LineFoundation In muro.Elements.LineFoundations
                                                tStatus.Text = Elem1 & a.Name & Elem2 & " " & lfwall.Id & " " & Elem3
                                                ' Last Uno pass: doSLA False with SLUgeoB and
                                                ' InclusoEθE True, under CND_SLUgeoB.
                                                modelGeo.DoCheck(a, lfwall, muro, doSLA, doSL, 0, InclusoEθE)
                                            Next
                                        Next
                                    End If
                                End If
                            End If
                        Next
                    ElseIf aus.CurrentState = Analysis.anExec Or aus.CurrentState = Analysis.anIncomplete Then
                        ' Direct seismic path: the ticked analysis itself, if anExec or
                        ' anIncomplete, follows the same sequence as a generated one. It gets
                        ' SLUgeoA stresses, then four passes with InclusoEθE False, then four more
                        ' with it True under ApproccioEnum.Uno.
                        doSL = _3DMGeoCore.ModelGeo.SLenum.SLUgeoA
                        'SISMAA
                        Elem1 = Language.GetFromDictionary("frmGEO", "frmGEO_Msg118")
                        Elem2 = Language.GetFromDictionary("frmGEO", "frmGEO_Msg119")
                        Elem3 = Language.GetFromDictionary("frmGEO", "frmGEO_Msg120")
                        ' PREPARO SOLLECITAZIONI
                        For Each we As Wall In modelGeo.model.Elements.Walls
                            For Each fo As LineFoundation In we.Elements.LineFoundations
                                tStatus.Text = Elem1 & aus.Name & Elem2 & " " & fo.Id & " " & Elem3
                                ' As above, SLUgeoA stresses are added for every foundation before
                                ' the passes.
                                modelGeo.AddSollecitazioni(aus, fo, doSL)
                            Next
                        Next
                        ' COMINCIO DALLA
                        'SLU(A×Geo- Sisma)
                        'Va fatta come approccio 2 e come approccio 1 η (EθE)I Pesi Propri
                        'Pesi Propri
                        'Approccio 2   (Variabili)
                        ' Approccio 1   (Autonomo)
                        ' Pesi Propri
                        doSLA = True                     'Combinazioni A
                        doSL = _3DMGeoCore.ModelGeo.SLenum.SLUgeoA
                        ' This InclusoEθE is a separate local in this branch's scope. It starts
                        ' False, and each pass assigns it again.
                        Dim InclusoEθE As Boolean = False       'se è incluso eθE della distribuzione dinamica
                        If modelGeo.CD_SLUgeoA_Seismic Then
                            Elem1 = Language.GetFromDictionary("frmGEO", "frmGEO_Msg121")
                            Elem2 = Language.GetFromDictionary("frmGEO", "frmGEO_Msg122")
                            Elem3 = Language.GetFromDictionary("frmGEO", "frmGEO_Msg123")
                            'VERIFICA SENZA EθE
                            For Each muro As Wall In modelGeo.model.Elements.Walls
                                For Each lfwall As LineFoundation In muro.Elements.LineFoundations
                                    tStatus.Text = Elem1 & aus.Name & Elem2 & " " & lfwall.Id & " " & Elem3
                                    ' doSLA True with SLUgeoA and InclusoEθE False, gated by
                                    ' CD_SLUgeoA_Seismic.
                                    modelGeo.DoCheck(aus, lfwall, muro, doSLA, doSL, 0, InclusoEθE)
                                Next
                            Next
                        End If
                        'NUOVO VALUTO IL CASO CON I PESI PROPRI E SENZA EθE
                        doSLA = False
                        doSL = _3DMGeoCore.ModelGeo.SLenum.SLUgeoA               'Pesi Propri
                        InclusoEθE = False
                        If modelGeo.CND_SLUgeoA_Seismic Then
                            Elem1 = Language.GetFromDictionary("frmGEO", "frmGEO_Msg107")
                            Elem2 = Language.GetFromDictionary("frmGEO", "frmGEO_Msg108")
                            Elem3 = Language.GetFromDictionary("frmGEO", "frmGEO_Msg109")
                            'VERIFICA SENZA EθE
                            For Each muro As Wall In modelGeo.model.Elements.Walls
                                For Each lfwall As LineFoundation In muro.Elements.LineFoundations
                                    tStatus.Text = Elem1 & aus.Name & Elem2 & " " & lfwall.Id & " " & Elem3
                                    ' doSLA False with SLUgeoA, gated by CND_SLUgeoA_Seismic.
                                    modelGeo.DoCheck(aus, lfwall, muro, doSLA, doSL, 0, InclusoEθE)
                                Next
                            Next
                        End If
                        ' Ponderate
                        doSLA = True                       'Combinazioni A
                        doSL = _3DMGeoCore.ModelGeo.SLenum.SLUgeoB
                        InclusoEθE = False
                        If modelGeo.CD_SLUgeoB Then
                            Elem1 = Language.GetFromDictionary("frmGEO", "frmGEO_Msg124")
                            Elem2 = Language.GetFromDictionary("frmGEO", "frmGEO_Msg125")
                            Elem3 = Language.GetFromDictionary("frmGEO", "frmGEO_Msg126")
                            For Each muro As Wall In modelGeo.model.Elements.Walls
                                For Each lfwall As LineFoundation In muro.Elements.LineFoundations
                                    tStatus.Text = Elem1 & aus.Name & Elem2 & " " & lfwall.Id & " " & Elem3
                                    ' doSLA True with SLUgeoB, gated by the non-seismic
                                    ' CD_SLUgeoB.
                                    modelGeo.DoCheck(aus, lfwall, muro, doSLA, doSL, 0, InclusoEθE)
                                Next
                            Next
                        End If
                        doSLA = False
                        doSL = _3DMGeoCore.ModelGeo.SLenum.SLUgeoB
                        InclusoEθE = False
                        If modelGeo.CND_SLUgeoB Then
                            Elem1 = Language.GetFromDictionary("frmGEO", "frmGEO_Msg127")
                            Elem2 = Language.GetFromDictionary("frmGEO", "frmGEO_Msg128")
                            Elem3 = Language.GetFromDictionary("frmGEO", "frmGEO_Msg129")
                            For Each muro As Wall In modelGeo.model.Elements.Walls
                                For Each lfwall As LineFoundation In muro.Elements.LineFoundations
                                    tStatus.Text = Elem1 & aus.Name & Elem2 & " " & lfwall.Id & " " & Elem3
                                    ' doSLA False with SLUgeoB, gated by CND_SLUgeoB.
                                    modelGeo.DoCheck(aus, lfwall, muro, doSLA, doSL, 0, InclusoEθE)
                                Next
                            Next
                        End If
                        'CASO DINAMICI
                        If modelGeo.Approccio = _3DMGeoCore.ModelGeo.ApproccioEnum.Uno Then
                            '    SLU(A×Geo- Sisma)
                            '    η Pesi Propri + (EθE)I + 1.4EθE
                            doSLA = True                       'Combinazioni A
                            ' The Uno-only repeat starts here. Its pairs and flags are the same as
                            ' the four passes above, with InclusoEθE True.
                            doSL = _3DMGeoCore.ModelGeo.SLenum.SLUgeoA
                            InclusoEθE = True
                            If modelGeo.CD_SLUgeoA_Seismic Then
                                Elem1 = Language.GetFromDictionary("frmGEO", "frmGEO_Msg130")
                                Elem2 = Language.GetFromDictionary("frmGEO", "frmGEO_Msg131")
                                Elem3 = Language.GetFromDictionary("frmGEO", "frmGEO_Msg132")
                                For Each muro As Wall In modelGeo.model.Elements.Walls
                                    For Each lfwall As LineFoundation In muro.Elements.LineFoundations
                                        tStatus.Text = Elem1 & aus.Name & Elem2 & " " & lfwall.Id & " " & Elem3
                                        ' doSLA True with SLUgeoA and InclusoEθE True.
                                        modelGeo.DoCheck(aus, lfwall, muro, doSLA, doSL, 0, InclusoEθE)
                                    Next
                                Next
                            End If
                            '    SLU(A×Geo- Sisma)
                            '    η Pesi Propri + (EθE)I + EθE
                            doSLA = False
                            doSL = _3DMGeoCore.ModelGeo.SLenum.SLUgeoA
                            InclusoEθE = True
                            If modelGeo.CND_SLUgeoA_Seismic Then
                                Elem1 = Language.GetFromDictionary("frmGEO", "frmGEO_Msg107")
                                Elem2 = Language.GetFromDictionary("frmGEO", "frmGEO_Msg108")
                                Elem3 = Language.GetFromDictionary("frmGEO", "frmGEO_Msg109")
                                For Each muro As Wall In modelGeo.model.Elements.Walls
                                    For Each lfwall As LineFoundation In muro.Elements.LineFoundations
                                        tStatus.Text = Elem1 & aus.Name & Elem2 & " " & lfwall.Id & " " & Elem3
                                        ' doSLA False with SLUgeoA and InclusoEθE True.
                                        modelGeo.DoCheck(aus, lfwall, muro, doSLA, doSL, 0, InclusoEθE)
                                    Next
                                Next
                            End If
                            '    SLU(B×Geo- Sisma)
                            '    Ponderato  + (EθE)I + 1.4EθE
                            doSLA = True                       'Combinazioni B
                            doSL = _3DMGeoCore.ModelGeo.SLenum.SLUgeoB
                            InclusoEθE = True
                            If modelGeo.CD_SLUgeoB Then
                                Elem1 = Language.GetFromDictionary("frmGEO", "frmGEO_Msg133")
                                Elem2 = Language.GetFromDictionary("frmGEO", "frmGEO_Msg134")
                                Elem3 = Language.GetFromDictionary("frmGEO", "frmGEO_Msg135")
                                For Each muro As Wall In modelGeo.model.Elements.Walls
                                    For Each lfwall As LineFoundation In muro.Elements.LineFoundations
                                        tStatus.Text = Elem1 & aus.Name & Elem2 & " " & lfwall.Id & " " & Elem3
                                        ' doSLA True with SLUgeoB and InclusoEθE True, under
                                        ' CD_SLUgeoB.
                                        modelGeo.DoCheck(aus, lfwall, muro, doSLA, doSL, 0, InclusoEθE)
                                    Next
                                Next
                            End If
                            '    SLU(B×Geo- Sisma)
                            '    Ponderato  + (EθE)I + EθE
                            doSLA = False                        'Combinazioni B
                            doSL = _3DMGeoCore.ModelGeo.SLenum.SLUgeoB
                            InclusoEθE = True
                            If modelGeo.CND_SLUgeoB Then
                                Elem1 = Language.GetFromDictionary("frmGEO", "frmGEO_Msg136")
                                Elem2 = Language.GetFromDictionary("frmGEO", "frmGEO_Msg137")
                                Elem3 = Language.GetFromDictionary("frmGEO", "frmGEO_Msg138")
                                For Each muro As Wall In modelGeo.model.Elements.Walls
                                    For Each lfwall As LineFoundation In muro.Elements.LineFoundations
                                        tStatus.Text = Elem1 & aus.Name & Elem2 & " " & lfwall.Id & " " & Elem3
                                        ' Final seismic pass: doSLA False with SLUgeoB and
                                        ' InclusoEθE True. All groups end after it.
                                        modelGeo.DoCheck(aus, lfwall, muro, doSLA, doSL, 0, InclusoEθE)
                                    Next
                                Next
                            End If
                        End If
                    End If
                End If
            Next
        End If
        'AGGIORNO LA TABELLA CON GLI INVILUPPI DELLA SOLLECITAZIONI
        AggiornaRisultatiVerifiche()

        ' Set to 100 explicitly, because the loop values never reach it: Crep is one more than the
        ' item count.
        ToolStripProgressBar1.Value = 100
        ' The completion text is written to the status label, and the next call reuses it as the
        ' body of the message box.
        tStatus.Text = Language.GetFromDictionary("frmGEO", "frmGEO_Msg201")
        ' ShowMsg receives the status text, an information style and the caption 3DMgeo. It runs
        ' after AggiornaRisultatiVerifiche, so the tables are already refilled when the box
        ' appears.
        ShowMessage.ShowMsg(tStatus.Text, MsgBoxStyle.Information, "3DMgeo", False, False, -1)
    End Sub

#End Region


End Class
