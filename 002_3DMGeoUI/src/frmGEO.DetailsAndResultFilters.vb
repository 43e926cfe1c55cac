' Code behind the result toolbar and view filters of the geotechnical check form. The three result
' lists (bearing capacity, sliding, settlements) sit on tabs 1, 2 and 3 of TabControl1. Each item
' carries its report object in Tag. The details and stress buttons read the first selected item of
' the active tab's list and open a modal dialog, or show a localized warning saying why they
' cannot. The filter menu items rebuild each visible list from its matching "Default" list, which
' stays the unfiltered source. The Default lists must already hold report-tagged items before any
' filter runs.
Imports ThemeManagementUI
Imports _3DMCore
Imports lang3dm
Imports _3DMGeoCore

Partial Public Class frmGEO

    Inherits ThemeManagementUI.FormBase


    ''' <summary>
    ''' Opens the detail dialog for the report selected in the active tab. When the report carries
    ''' an error, it instead builds a warning from dictionary fragments and the report's fields. Any
    ''' tab other than 1, 2 or 3 falls to the last case, which only explains why there is nothing to
    ''' show.
    ''' </summary>
    Private Sub tsbDettagli_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbDettagli.Click


        ' The tab index picks which list, report type and detail form are used: 1 is
        ' ReportSLUgeoA, 2 is ReportSLUgeoB, 3 is ReportSLE.
        Select Case Me.TabControl1.SelectedIndex
            Case 1
                ' An empty list and a list with no selection get different messages. For an empty
                ' list, the model's check flags then decide between two further messages.
                If Me.ListViewCapacitaPortante.Items.Count > 0 Then
                    If Me.ListViewCapacitaPortante.SelectedItems.Count > 0 Then
                        ' Only the first selected item is used. Every item in this list must carry
                        ' a ReportSLUgeoA in Tag, or the cast or the following IsNotError access
                        ' fails.
                        Dim myreport As ReportSLUgeoA = CType(Me.ListViewCapacitaPortante.SelectedItems(0).Tag, ReportSLUgeoA)
                        If myreport.IsNotError Then
                            ' ShowDialog does not dispose the form, so it is disposed right after
                            ' the modal dialog closes. Return skips the error handling below.
                            Dim frm As New frmDettaglioVerificaGeoA(myreport)
                            frm.ShowDialog(Me)
                            frm.Dispose()
                            Return
                        Else

                            ' Only an error report reaches this point. Each error code picks its
                            ' own message, and codes without a dedicated case are explained
                            ' through the model's calculation method below.
                            Select Case myreport.CodeError
                                Case ReportSLUgeoA.CodeErrorEnum.UndefinedParameters
                                    Dim condizione As String
                                    ' The report's CD flag picks which of two condition texts goes
                                    ' into the message.
                                    If myreport.CD Then
                                        condizione = Language.GetFromDictionary("frmGEO", "frmGEO_Msg147")
                                    Else
                                        condizione = Language.GetFromDictionary("frmGEO", "frmGEO_Msg148")
                                    End If

                                    ' The message is joined in a fixed order: prefix, condition,
                                    ' middle text, report name. Any spacing between the parts must
                                    ' come from the dictionary strings themselves.
                                    Dim msg As String = Language.GetFromDictionary("frmGEO", "frmGEO_Msg149") & condizione & Language.GetFromDictionary("frmGEO", "frmGEO_Msg150") & myreport.Name
                                    ShowMessage.ShowMsg(msg, MsgBoxStyle.Exclamation, "3DMacro")

                                Case ReportSLUgeoA.CodeErrorEnum.UndefinedSollecitaction
                                    Dim msg As String = Language.GetFromDictionary("frmGEO", "frmGEO_Msg151") & Language.GetFromDictionary("frmGEO", "frmGEO_Msg152")
                                    ShowMessage.ShowMsg(msg, MsgBoxStyle.Exclamation, "3DMacro")

                                Case ReportSLUgeoA.CodeErrorEnum.UndefinedStratigrafia
                                    ' The foundation name is appended so the user can tell which
                                    ' foundation's data is missing.
                                    Dim msg As String = Language.GetFromDictionary("frmGEO", "frmGEO_Msg153") & myreport.NomeFondazione
                                    ShowMessage.ShowMsg(msg, MsgBoxStyle.Exclamation, "3DMacro")

                                ' For the remaining error codes, the explanation depends on the
                                ' model-wide CalcoloCapPortRalsalix setting, not on the report
                                ' alone.
                                Case Else

                                    Select Case modelGeo.CalcoloCapPortRalsalix
                                        Case ModelGeo.CalcoloCapPortRalsalixEnum.PaolucciPecker1
                                            Dim MetodoCalcoloCapPortRalsalix As String = Language.GetFromDictionary("frmGEO", "frmGEO_Msg154")
                                            Dim msg As String = Language.GetFromDictionary("frmGEO", "frmGEO_Msg155") & MetodoCalcoloCapPortRalsalix & Language.GetFromDictionary("frmGEO", "frmGEO_Msg156")
                                            ShowMessage.ShowMsg(msg, MsgBoxStyle.Exclamation, "3DMacro")

                                        Case ModelGeo.CalcoloCapPortRalsalixEnum.PaolucciPecker2
                                            Dim MetodoCalcoloCapPortRalsalix As String = Language.GetFromDictionary("frmGEO", "frmGEO_Msg157")
                                            ' With PaolucciPecker2, the report's c value splits
                                            ' the message. c > 0 uses one pair of texts, while c
                                            ' of 0 or below uses the other.
                                            If myreport.c > 0 Then
                                                Dim msg As String = Language.GetFromDictionary("frmGEO", "frmGEO_Msg158") & MetodoCalcoloCapPortRalsalix & Language.GetFromDictionary("frmGEO", "frmGEO_Msg159")

                                                ShowMessage.ShowMsg(msg, MsgBoxStyle.Exclamation, "3DMacro")

                                            Else
                                                Dim msg As String = Language.GetFromDictionary("frmGEO", "frmGEO_Msg160") & MetodoCalcoloCapPortRalsalix & Language.GetFromDictionary("frmGEO", "frmGEO_Msg161")
                                                ShowMessage.ShowMsg(msg, MsgBoxStyle.Exclamation, "3DMacro")
                                            End If


                                        Case ModelGeo.CalcoloCapPortRalsalixEnum.CasconeMaugeri
                                            ' This method name is a literal rather than a
                                            ' dictionary entry, so it appears unchanged in every
                                            ' language.
                                            Dim MetodoCalcoloCapPortRalsalix As String = "Cascone et al."
                                            Dim msg As String = Language.GetFromDictionary("frmGEO", "frmGEO_Msg162") & MetodoCalcoloCapPortRalsalix & Language.GetFromDictionary("frmGEO", "frmGEO_Msg163")
                                            ShowMessage.ShowMsg(msg, MsgBoxStyle.Exclamation, "3DMacro")

                                        ' The EC8 case builds an extra conditions text from the
                                        ' report's CD flag, phi, c, EC8_N, EC8_N_ValueMax and
                                        ' EC8_V. Unlike the other error cases, it still opens the
                                        ' detail dialog after the warning.
                                        Case ModelGeo.CalcoloCapPortRalsalixEnum.EC8
                                            Dim MetodoCalcoloCapPortRalsalix As String = Language.GetFromDictionary("frmGEO", "frmGEO_Msg202") & " "
                                            Dim condizioni As String = ""

                                            ' With CD set and phi exactly 0, the condition text is
                                            ' fixed and none of the range checks below run.
                                            If myreport.CD AndAlso myreport.phi = 0 Then
                                                condizioni = Language.GetFromDictionary("frmGEO", "frmGEO_Msg203") & " (Phi = 0)"
                                            Else
                                                If myreport.CD AndAlso myreport.phi > 0 Then
                                                    ' An EC8_N inside the range above 0 and up to
                                                    ' EC8_N_ValueMax leaves condizioni empty. Otherwise
                                                    ' the text quotes both values. For example, EC8_N =
                                                    ' 1.2 with a maximum of 1.0 yields the fragment,
                                                    ' then "1.2", then the second fragment, then "1)".
                                                    If myreport.EC8_N > 0 AndAlso myreport.EC8_N <= myreport.EC8_N_ValueMax Then

                                                    Else
                                                        condizioni = Language.GetFromDictionary("frmGEO", "frmGEO_Msg204") & myreport.EC8_N.ToString & Language.GetFromDictionary("frmGEO", "frmGEO_Msg205") & myreport.EC8_N_ValueMax.ToString & ")"
                                                    End If
                                                End If

                                                ' These non-CD checks sit in the same Else block as
                                                ' the CD checks above. Since CD cannot be both true
                                                ' and false, only one of the two groups can assign
                                                ' condizioni.
                                                If Not myreport.CD AndAlso myreport.c = 0 Then
                                                    condizioni = Language.GetFromDictionary("frmGEO", "frmGEO_Msg206")

                                                ElseIf Not myreport.CD AndAlso myreport.c > 0 Then
                                                    ' Same range test on EC8_N as in the CD branch,
                                                    ' applied when c > 0.
                                                    If myreport.EC8_N > 0 AndAlso myreport.EC8_N <= myreport.EC8_N_ValueMax Then

                                                    Else
                                                        condizioni = Language.GetFromDictionary("frmGEO", "frmGEO_Msg204") & myreport.EC8_N.ToString & Language.GetFromDictionary("frmGEO", "frmGEO_Msg205") & myreport.EC8_N_ValueMax.ToString & ")"
                                                    End If

                                                    ' This test runs after the EC8_N test and assigns
                                                    ' condizioni outright. If EC8_N is out of range and
                                                    ' EC8_V is, say, -1.5, only the EC8_V text reaches
                                                    ' the message.
                                                    If Math.Abs(myreport.EC8_V) > 1 Then
                                                        condizioni = Language.GetFromDictionary("frmGEO", "frmGEO_Msg207") & myreport.EC8_V.ToString & Language.GetFromDictionary("frmGEO", "frmGEO_Msg208")
                                                    End If


                                                End If

                                            End If

                                            ' condizioni may still be empty here, for example with
                                            ' CD set, phi > 0 and EC8_N in range. In that case the
                                            ' message is just the prefix and the method name.
                                            Dim msg As String = Language.GetFromDictionary("frmGEO", "frmGEO_Msg162") & MetodoCalcoloCapPortRalsalix & condizioni
                                            ShowMessage.ShowMsg(msg, MsgBoxStyle.Exclamation, "3DMacro")

                                            ' The dialog opens even though the report is flagged
                                            ' as an error. The same dispose-then-return sequence
                                            ' as the success path follows.
                                            Dim frm As New frmDettaglioVerificaGeoA(myreport)
                                            frm.ShowDialog(Me)
                                            frm.Dispose()
                                            Return

                                        ' Other calculation methods show nothing: the click ends
                                        ' without a message or dialog.
                                        Case Else

                                    End Select

                            End Select
                        End If

                    Else
                        ' The list has items but none is selected.
                        Dim msg As String = Language.GetFromDictionary("frmGEO", "frmGEO_Msg164")
                        ShowMessage.ShowMsg(msg, MsgBoxStyle.Exclamation, "3DMacro")
                    End If
                Else
                    ' Or on two Booleans evaluates both flags, which is harmless here. Whether
                    ' either bearing check was requested picks between the two empty-list
                    ' messages.
                    If modelGeo.CD_SLUgeoA Or modelGeo.CND_SLUgeoA Then
                        Dim msg As String = Language.GetFromDictionary("frmGEO", "frmGEO_Msg165")
                        ShowMessage.ShowMsg(msg, MsgBoxStyle.Exclamation, "3DMacro")
                    Else
                        Dim msg As String = Language.GetFromDictionary("frmGEO", "frmGEO_Msg166")
                        ShowMessage.ShowMsg(msg, MsgBoxStyle.Exclamation, "3DMacro")
                    End If
                End If


            ' Sliding tab: same flow as the bearing capacity tab, using ReportSLUgeoB and
            ' frmDettaglioVerificaGeoB.
            Case 2
                If Me.ListViewScorrimento.Items.Count > 0 Then
                    If Me.ListViewScorrimento.SelectedItems.Count > 0 Then
                        Dim myreport As ReportSLUgeoB = CType(Me.ListViewScorrimento.SelectedItems(0).Tag, ReportSLUgeoB)
                        If myreport.IsNotError Then
                            Dim frm As New frmDettaglioVerificaGeoB(myreport)
                            frm.ShowDialog(Me)
                            frm.Dispose()
                            Return
                        Else

                            ' Only three error codes are handled. A sliding report with any other
                            ' code shows no message and no dialog.
                            Select Case myreport.CodeError
                                Case ReportSLUgeoB.CodeErrorEnum.UndefinedParameters
                                    Dim condizione As String
                                    If myreport.CD Then
                                        condizione = Language.GetFromDictionary("frmGEO", "frmGEO_Msg167")
                                    Else
                                        condizione = Language.GetFromDictionary("frmGEO", "frmGEO_Msg168")
                                    End If

                                    Dim msg As String = Language.GetFromDictionary("frmGEO", "frmGEO_Msg169") & condizione & Language.GetFromDictionary("frmGEO", "frmGEO_Msg170") & myreport.Name
                                    ShowMessage.ShowMsg(msg, MsgBoxStyle.Exclamation, "3DMacro")

                                Case ReportSLUgeoB.CodeErrorEnum.UndefinedSollecitaction
                                    Dim msg As String = Language.GetFromDictionary("frmGEO", "frmGEO_Msg171") & Language.GetFromDictionary("frmGEO", "frmGEO_Msg172")
                                    ShowMessage.ShowMsg(msg, MsgBoxStyle.Exclamation, "3DMacro")

                                Case ReportSLUgeoB.CodeErrorEnum.UndefinedStratigrafia
                                    ' As on the bearing tab, the foundation name closes the
                                    ' missing-stratigraphy message.
                                    Dim msg As String = Language.GetFromDictionary("frmGEO", "frmGEO_Msg173") & myreport.NomeFondazione
                                    ShowMessage.ShowMsg(msg, MsgBoxStyle.Exclamation, "3DMacro")


                            End Select
                        End If

                    Else
                        Dim msg As String = Language.GetFromDictionary("frmGEO", "frmGEO_Msg174")
                        ShowMessage.ShowMsg(msg, MsgBoxStyle.Exclamation, "3DMacro")
                    End If
                Else
                    ' The empty-list message on this tab is chosen from the same flags, CD_SLUgeoA
                    ' and CND_SLUgeoA, that the bearing capacity tab uses.
                    If modelGeo.CD_SLUgeoA Or modelGeo.CND_SLUgeoA Then
                        Dim msg As String = Language.GetFromDictionary("frmGEO", "frmGEO_Msg175")
                        ShowMessage.ShowMsg(msg, MsgBoxStyle.Exclamation, "3DMacro")
                    Else
                        Dim msg As String = Language.GetFromDictionary("frmGEO", "frmGEO_Msg176")
                        ShowMessage.ShowMsg(msg, MsgBoxStyle.Exclamation, "3DMacro")
                    End If
                End If

            ' Settlement tab: reports are ReportSLE. The detail form here also receives modelGeo
            ' besides the report.
            Case 3
                If Me.ListViewCedimenti.Items.Count > 0 Then
                    If Me.ListViewCedimenti.SelectedItems.Count > 0 Then
                        Dim myreport As ReportSLE = CType(Me.ListViewCedimenti.SelectedItems(0).Tag, ReportSLE)
                        If myreport.IsNotError Then
                            Dim frm As New frmDettaglioVerificaSLE(modelGeo, myreport)
                            frm.ShowDialog(Me)
                            frm.Dispose()
                            Return
                        Else
                            Dim msg As String = Language.GetFromDictionary("frmGEO", "frmGEO_Msg177")
                            ' Every settlement error gets the same message shape. Only the CD flag
                            ' changes the middle part.
                            If myreport.CD Then
                                msg = Language.GetFromDictionary("frmGEO", "frmGEO_Msg178")
                            Else
                                msg = Language.GetFromDictionary("frmGEO", "frmGEO_Msg179")
                            End If
                            ' The chosen part is wrapped between two fixed fragments before
                            ' display.
                            msg = Language.GetFromDictionary("frmGEO", "frmGEO_Msg180") & msg & Language.GetFromDictionary("frmGEO", "frmGEO_Msg181")
                            ShowMessage.ShowMsg(msg, MsgBoxStyle.Exclamation, "3DMacro")
                        End If

                    Else
                        Dim msg As String = Language.GetFromDictionary("frmGEO", "frmGEO_Msg182")
                        ShowMessage.ShowMsg(msg, MsgBoxStyle.Exclamation, "3DMacro")
                    End If
                Else
                    ' On this tab, the empty-list message depends on the serviceability flags
                    ' CD_SLE and CND_SLE.
                    If modelGeo.CD_SLE Or modelGeo.CND_SLE Then
                        Dim msg As String = Language.GetFromDictionary("frmGEO", "frmGEO_Msg183")
                        ShowMessage.ShowMsg(msg, MsgBoxStyle.Exclamation, "3DMacro")
                    Else
                        Dim msg As String = Language.GetFromDictionary("frmGEO", "frmGEO_Msg184")
                        ShowMessage.ShowMsg(msg, MsgBoxStyle.Exclamation, "3DMacro")
                    End If

                End If

            ' Any other tab, with no result list of its own. If any of the three lists holds
            ' items, one message is shown. Otherwise, whether any of the four check flags is set
            ' decides between the last two messages.
            Case Else
                If Me.ListViewCapacitaPortante.Items.Count + Me.ListViewScorrimento.Items.Count + Me.ListViewCedimenti.Items.Count > 0 Then
                    Dim msg As String = Language.GetFromDictionary("frmGEO", "frmGEO_Msg185")
                    ShowMessage.ShowMsg(msg, MsgBoxStyle.Exclamation, "3DMacro")
                Else
                    If modelGeo.CD_SLUgeoA Or modelGeo.CND_SLUgeoA Or modelGeo.CD_SLE Or modelGeo.CND_SLE Then
                        Dim msg As String = Language.GetFromDictionary("frmGEO", "frmGEO_Msg186")
                        ShowMessage.ShowMsg(msg, MsgBoxStyle.Exclamation, "3DMacro")
                    Else
                        Dim msg As String = Language.GetFromDictionary("frmGEO", "frmGEO_Msg187")
                        ShowMessage.ShowMsg(msg, MsgBoxStyle.Exclamation, "3DMacro")
                    End If
                End If

        End Select

    End Sub

    ''' <summary>
    ''' Opens the stress form for the selected report of the active tab. Unlike the details button,
    ''' this does not check IsNotError, so error reports open the form too.
    ''' </summary>
    Private Sub tsbTensioni_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbTensioni.Click

        Select Case Me.TabControl1.SelectedIndex
            Case 1
                ' A single Else covers both an empty list and an empty model, so a non-empty list
                ' with no selection gets its own message first.
                If Me.ListViewCapacitaPortante.Items.Count > 0 Then
                    If Me.ListViewCapacitaPortante.SelectedItems.Count > 0 Then
                        Dim myreport As ReportSLUgeoA = CType(Me.ListViewCapacitaPortante.SelectedItems(0).Tag, ReportSLUgeoA)
                        ' Foundation, combination, load and the B, L, D dimensions come straight
                        ' from the report. The last two arguments are B scaled by 30 and 20; for
                        ' example, B = 1.5 passes 45 and 30.
                        Dim frm As New frmTensioniGEO(modelGeo, myreport.NomeFondazione, myreport.IdCombinazione, myreport.Nsd, myreport.B, myreport.L, myreport.D, myreport.B * 30, myreport.B * 20)
                        frm.ShowDialog(Me)
                        frm.Dispose()
                    Else
                        Dim msg As String = Language.GetFromDictionary("frmGEO", "frmGEO_Msg188")
                        ShowMessage.ShowMsg(msg, MsgBoxStyle.Exclamation, "3DMacro")
                    End If
                Else
                    If modelGeo.CD_SLUgeoA Or modelGeo.CND_SLUgeoA Then
                        Dim msg As String = Language.GetFromDictionary("frmGEO", "frmGEO_Msg189")
                        ShowMessage.ShowMsg(msg, MsgBoxStyle.Exclamation, "3DMacro")
                    Else
                        Dim msg As String = Language.GetFromDictionary("frmGEO", "frmGEO_Msg190")
                        ShowMessage.ShowMsg(msg, MsgBoxStyle.Exclamation, "3DMacro")
                    End If
                End If


            ' Sliding tab: same call with a ReportSLUgeoB. The fields read are the same names as
            ' on the bearing tab.
            Case 2
                If Me.ListViewScorrimento.Items.Count > 0 Then
                    If Me.ListViewScorrimento.SelectedItems.Count > 0 Then
                        Dim myreport As ReportSLUgeoB = CType(Me.ListViewScorrimento.SelectedItems(0).Tag, ReportSLUgeoB)
                        Dim frm As New frmTensioniGEO(modelGeo, myreport.NomeFondazione, myreport.IdCombinazione, myreport.Nsd, myreport.B, myreport.L, myreport.D, myreport.B * 30, myreport.B * 20)
                        frm.ShowDialog(Me)
                        frm.Dispose()
                    Else
                        Dim msg As String = Language.GetFromDictionary("frmGEO", "frmGEO_Msg191")
                        ShowMessage.ShowMsg(msg, MsgBoxStyle.Exclamation, "3DMacro")
                    End If
                Else
                    ' As in the details handler, this tab's empty-list message is chosen from the
                    ' bearing-capacity flags.
                    If modelGeo.CD_SLUgeoA Or modelGeo.CND_SLUgeoA Then
                        Dim msg As String = Language.GetFromDictionary("frmGEO", "frmGEO_Msg192")
                        ShowMessage.ShowMsg(msg, MsgBoxStyle.Exclamation, "3DMacro")
                    Else
                        Dim msg As String = Language.GetFromDictionary("frmGEO", "frmGEO_Msg193")
                        ShowMessage.ShowMsg(msg, MsgBoxStyle.Exclamation, "3DMacro")
                    End If
                End If

            ' Settlement tab: same call with a ReportSLE. The empty-list message is chosen from
            ' CD_SLE and CND_SLE.
            Case 3
                If Me.ListViewCedimenti.Items.Count > 0 Then
                    If Me.ListViewCedimenti.SelectedItems.Count > 0 Then
                        Dim myreport As ReportSLE = CType(Me.ListViewCedimenti.SelectedItems(0).Tag, ReportSLE)
                        Dim frm As New frmTensioniGEO(modelGeo, myreport.NomeFondazione, myreport.IdCombinazione, myreport.Nsd, myreport.B, myreport.L, myreport.D, myreport.B * 30, myreport.B * 20)
                        frm.ShowDialog(Me)
                        frm.Dispose()
                    Else
                        Dim msg As String = Language.GetFromDictionary("frmGEO", "frmGEO_Msg194")
                        ShowMessage.ShowMsg(msg, MsgBoxStyle.Exclamation, "3DMacro")
                    End If

                Else
                    If modelGeo.CD_SLE Or modelGeo.CND_SLE Then
                        Dim msg As String = Language.GetFromDictionary("frmGEO", "frmGEO_Msg195")
                        ShowMessage.ShowMsg(msg, MsgBoxStyle.Exclamation, "3DMacro")
                    Else
                        Dim msg As String = Language.GetFromDictionary("frmGEO", "frmGEO_Msg196")
                        ShowMessage.ShowMsg(msg, MsgBoxStyle.Exclamation, "3DMacro")
                    End If

                End If

            ' Tabs without a result list only get an explanation, chosen first by whether any list
            ' has items and then by whether any check flag is set.
            Case Else
                If Me.ListViewCapacitaPortante.Items.Count + Me.ListViewScorrimento.Items.Count + Me.ListViewCedimenti.Items.Count > 0 Then
                    Dim msg As String = Language.GetFromDictionary("frmGEO", "frmGEO_Msg197")
                    ShowMessage.ShowMsg(msg, MsgBoxStyle.Exclamation, "3DMacro")
                Else
                    If modelGeo.CD_SLUgeoA Or modelGeo.CND_SLUgeoA Or modelGeo.CD_SLE Or modelGeo.CND_SLE Then
                        Dim msg As String = Language.GetFromDictionary("frmGEO", "frmGEO_Msg198")
                        ShowMessage.ShowMsg(msg, MsgBoxStyle.Exclamation, "3DMacro")
                    Else
                        Dim msg As String = Language.GetFromDictionary("frmGEO", "frmGEO_Msg199")
                        ShowMessage.ShowMsg(msg, MsgBoxStyle.Exclamation, "3DMacro")
                    End If
                End If
        End Select

    End Sub


    ''' <summary>
    ''' Mostra tutte le verifiche, eseguite o meno
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub VisualizzaLeVerificheEseguiteENonEseguiteToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VisualizzaLeVerificheEseguiteENonEseguiteToolStripMenuItem.Click

        ' Clears the visible list and refills it from its Default list, so every check, failed or
        ' not, is shown again.
        Me.ListViewCapacitaPortante.Items.Clear()
        For Each item As ListViewItem In Me.ListViewCapacitaPortanteDefault.Items

            ' A ListViewItem can belong to only one ListView at a time, so a clone is added rather
            ' than the Default list's own item. The details and stress handlers read Tag from
            ' these clones, so they rely on the clone carrying the report in Tag.
            item = CType(item.Clone, ListViewItem)
            Me.ListViewCapacitaPortante.Items.Add(item)

        Next


        ' Same rebuild for the sliding list.
        Me.ListViewScorrimento.Items.Clear()
        For Each item As ListViewItem In Me.ListViewScorrimentoDefault.Items

            item = CType(item.Clone, ListViewItem)
            Me.ListViewScorrimento.Items.Add(item)

        Next


        ' Same rebuild for the settlement list.
        Me.ListViewCedimenti.Items.Clear()
        For Each item As ListViewItem In Me.ListViewCedimentiDefault.Items

            item = CType(item.Clone, ListViewItem)
            Me.ListViewCedimenti.Items.Add(item)

        Next

    End Sub

    ''' <summary>
    ''' Espandi il report
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub tsbEspandi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)


    End Sub

    ''' <summary>
    ''' Visualizza le sole verifiche eseguite
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub VisualizzaLeVerificheEseguiteToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VisualizzaLeVerificheEseguiteToolStripMenuItem.Click
        ' Shares its filtering with other callers through VisualizzaVerificheEseguite.
        VisualizzaVerificheEseguite()
    End Sub


    ''' <summary>
    ''' Bottone di Filtro delle verifiche da mostrate a video
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub tsbFilter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbFilter.Click


    End Sub


    ''' <summary>
    ''' Mostra solo le verifiche eseguite
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub VisualizzaVerificheEseguite()

        'capacita portante
        Me.ListViewCapacitaPortante.Items.Clear()
        ' Keeps only items whose report has IsNotError set. Each Default item must carry a
        ' ReportSLUgeoA in Tag, or the cast fails.
        For Each item As ListViewItem In Me.ListViewCapacitaPortanteDefault.Items
            Dim myReport As ReportSLUgeoA = CType(item.Tag, ReportSLUgeoA)
            If myReport.IsNotError Then
                item = CType(item.Clone, ListViewItem)
                Me.ListViewCapacitaPortante.Items.Add(item)
            End If
        Next

        'scorrimento
        Me.ListViewScorrimento.Items.Clear()
        ' Same filter for sliding, with ReportSLUgeoB tags.
        For Each item As ListViewItem In Me.ListViewScorrimentoDefault.Items
            Dim myReport As ReportSLUgeoB = CType(item.Tag, ReportSLUgeoB)
            If myReport.IsNotError Then
                item = CType(item.Clone, ListViewItem)
                Me.ListViewScorrimento.Items.Add(item)
            End If
        Next

        'cedimenti
        Me.ListViewCedimenti.Items.Clear()
        ' Same filter for settlements, with ReportSLE tags.
        For Each item As ListViewItem In Me.ListViewCedimentiDefault.Items
            Dim myReport As ReportSLE = CType(item.Tag, ReportSLE)
            If myReport.IsNotError Then
                item = CType(item.Clone, ListViewItem)
                Me.ListViewCedimenti.Items.Add(item)
            End If
        Next

    End Sub

    ''' <summary>
    ''' Mostra solo le verifiche non soddisfatte
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub VisualizzaLeVerificheNonSoddisfatteToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VisualizzaLeVerificheNonSoddisfatteToolStripMenuItem.Click

        'capacita portante
        Me.ListViewCapacitaPortante.Items.Clear()
        ' Keeps only checks that ran and failed. Error reports are excluded even if their Fs is
        ' below 1.
        For Each item As ListViewItem In Me.ListViewCapacitaPortanteDefault.Items
            Dim myReport As ReportSLUgeoA = CType(item.Tag, ReportSLUgeoA)
            ' The comparison uses a Single literal and is strict. Fs = 0.95 is listed, while Fs =
            ' 1.0 is treated as satisfied and left out.
            If myReport.IsNotError AndAlso myReport.Fs < 1.0! Then
                item = CType(item.Clone, ListViewItem)
                Me.ListViewCapacitaPortante.Items.Add(item)
            End If
        Next

        'scorrimento
        Me.ListViewScorrimento.Items.Clear()
        For Each item As ListViewItem In Me.ListViewScorrimentoDefault.Items
            Dim myReport As ReportSLUgeoB = CType(item.Tag, ReportSLUgeoB)
            ' Same failure rule applied to the sliding reports.
            If myReport.IsNotError AndAlso myReport.Fs < 1.0! Then
                item = CType(item.Clone, ListViewItem)
                Me.ListViewScorrimento.Items.Add(item)
            End If
        Next

        'cedimenti
        Me.ListViewCedimenti.Items.Clear()
        For Each item As ListViewItem In Me.ListViewCedimentiDefault.Items
            Dim myReport As ReportSLE = CType(item.Tag, ReportSLE)
            ' Settlement reports are filtered by the same Fs < 1 rule as the two ultimate-state
            ' lists.
            If myReport.IsNotError AndAlso myReport.Fs < 1.0! Then
                item = CType(item.Clone, ListViewItem)
                Me.ListViewCedimenti.Items.Add(item)
            End If
        Next

    End Sub


End Class
