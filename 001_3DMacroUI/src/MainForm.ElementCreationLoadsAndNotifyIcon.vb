' Handles the main form's menu, toolbar, status-bar, notify-icon and timer events. Most handlers
' create a new dialog, bind it to the current model through Prepare, and show it modally. Others
' check license or user flags before allowing a feature, switch filter or theme settings, or
' remove selected elements and regenerate. A timer drains the queue in MainUISettings.UIOrders one
' order at a time: tmrOrder_Tick defers RunNextOrder to the message queue, and RunNextOrder
' dispatches each order type to the form's update methods. These handlers share the fields model,
' FilterInKeys, frmLegend and Modeller.
Imports _3DMCore
Imports System.Math
Imports _3DMGeoCore
Imports _3DMGeoUI
Imports System.Collections.Generic
Imports Res3dm
Imports System.Threading.Thread
Imports System.Runtime.InteropServices.Marshal
Imports System.Runtime.InteropServices
Imports BaseLyr.BaseMain
Imports _3DMCore.frmEditTemplates
Imports System.IO
Imports System.Text
Imports _3DMCore.frmLoadType
Imports sdmi
Imports mdlr3dm
Imports Microsoft.DirectX.Direct3D
Imports System.Windows.Forms
Imports ReportLibrary
Imports lang3dm
Imports _3DMCore.GeomModellerLib
Imports _3DMMod
Imports ThemeManagementUI
Imports PushsetUI
Imports ModelManagement

Partial Public Class MainForm
    Inherits ThemeManagementUI.FormBase

    ''' <summary>
    ''' Prepare gets the current model and False before the dialog opens; unlike most dialogs here
    ''' it is shown without the main form as owner.
    ''' </summary>
    Private Sub AnalisiToolStripMenuItem3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripSplitButton3.ButtonClick
        Dim fi As New _3DMCore.frmAUPushoverSet
        fi.Prepare(Me.model, False)
        fi.ShowDialog()
    End Sub

    Private Sub ToolStripDropDownButton3_ButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim fi As New frmLoadType
        fi.Prepare(Me.model, frmLoadType.LoadTypeEnum.Area)
        fi.ShowDialog(Me)

    End Sub

    ''' <summary>
    ''' Each creation dialog is built fresh on every click and prepared with the model current at
    ''' that moment, so a model swapped in later by a SetModel order is picked up on the next click.
    ''' </summary>
    Private Sub DisegnaSingoloQuadToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DisegnaSingoloQuadToolStripMenuItem.Click
        Dim fi As New FrmQuad
        fi.Prepare(Me.model)
        fi.ShowDialog(Me)
    End Sub

    Private Sub DisegnaSingoloVertexToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DisegnaSingoloVertexToolStripMenuItem.Click
        Dim fi As New FrmVertex
        fi.Prepare(Me.model)
        fi.ShowDialog(Me)
    End Sub

    Private Sub CreaVoltaABotteToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CreaVoltaABotteToolStripMenuItem.Click
        Dim fi As New FrmBarrelVault
        fi.Prepare(Me.model)
        fi.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' Only Quad and Vertex selections are removed; any other selection type removes nothing but
    ''' still runs the update and regeneration below.
    ''' </summary>
    Private Sub RimuoviElementoToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RimuoviElementoToolStripMenuItem.Click
        Select Case model.Selector.Selection.Type
            Case _3DMCore.ElementType.Quad
                ' The element is looked up again by Id through Finder, and Remove is called on the
                ' instance Finder returns rather than on the selection object itself.
                Dim muro As Quad = model.Selector.Selection
                model.Finder.FindQuad(muro.Id).Remove(False)
            Case _3DMCore.ElementType.Vertex
                Dim nodo As Vertex = model.Selector.Selection
                model.Finder.FindVertex(nodo.Id).Remove(False)
        End Select
        ' The geometric model is updated before the full regeneration, so the regeneration works
        ' from the geometry after removal.
        model.UpdateGeometricModel(False, False, "", False)
        model.RigeneraTutto(False)
    End Sub

    Private Sub CreaSemicupoToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CreaSemicupoToolStripMenuItem.Click
        Dim fi As New FrmHalfDome
        fi.Prepare(Me.model)
        fi.ShowDialog(Me)
    End Sub

    Private Sub CreaCupolaToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CreaCupolaToolStripMenuItem.Click
        Dim fi As New FrmDome
        fi.Prepare(Me.model)
        fi.ShowDialog(Me)
    End Sub

    Private Sub CreaTamburoToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CreaTamburoToolStripMenuItem.Click
        Dim fi As New FrmDrum
        fi.Prepare(Me.model)
        fi.ShowDialog(Me)
    End Sub

    Private Sub CreaParetePianaToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CreaParetePianaToolStripMenuItem.Click
        Dim fi As New FrmPlaneWall
        fi.Prepare(Me.model)
        fi.ShowDialog(Me)
    End Sub

    Private Sub VincolaAUnaQuotaToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VincolaAUnaQuotaToolStripMenuItem.Click
        Dim fi As New FrmRestraint
        fi.Prepare(Me.model)
        fi.ShowDialog(Me)
    End Sub

    Private Sub ImmettiAstaToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImmettiAstaToolStripMenuItem.Click
        ' When the mixed-structures add-on is off, the handler shows a warning and exits before
        ' StartModeller, so no modeller tool is started.
        If Me.UserInfo.MixedStructuresAddOn = False Then
            Dim messaggio As String = Language.GetFromDictionary("MainForm", "MainForm_Msg094") ' "Questa funzione non è disponibile per la versione corrente del servizio 3DMacro. Ti invitiamo a contattare il rivenditore."
            ' The message style is an Integer sum of MsgBoxStyle flags: Exclamation (48) plus
            ' OkOnly (0) gives 48.
            Dim livellomessaggio As Integer = MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly
            Dim titolomessaggio As String = "3DMacro"
            Dim daResponso As Boolean = False
            Call ShowMessage.ShowMsg(messaggio, livellomessaggio, titolomessaggio, daResponso)
            Exit Sub
        End If

        StartModeller()
    End Sub

    Private Sub ToolStripButton61_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton61.Click
        ' Modeller can be Nothing, so abort is forwarded only when a modeller exists.
        If Modeller IsNot Nothing Then Modeller.AbortTool()
    End Sub

    Private Sub ToolStripButton13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton13.Click
        ' Completion is forwarded the same way as abort, and only when a modeller exists.
        If Modeller IsNot Nothing Then Modeller.CompletedTool(False)
    End Sub

    ''' <summary>
    ''' The frame format chosen in the 3D panel is the one the create tool builds with.
    ''' </summary>
    Private Sub CFormatInput1_ValueChanged() Handles CFormatInput1.ValueChanged
        ' The TypeOf test guards the cast below, so while any other tool is active a format change
        ' in the panel is ignored.
        If Modeller IsNot Nothing AndAlso TypeOf Modeller.CurrentTool Is mdlr3dm.mToolCreateFrame Then
            CType(Modeller.CurrentTool, mdlr3dm.mToolCreateFrame).CurrentFormat = CType(CFormatInput1.GetFormat(), FrameTemplate)
        End If
    End Sub

    Private Sub CreaCalottaSfericaToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CreaCalottaSfericaToolStripMenuItem.Click
    End Sub

    Private Sub ToolStripStatusLabel1_MouseDown(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles ToolStripStatusLabel1.MouseDown
        ' The status label reacts only when UserInfo.OneOfUs is True; other users get no response
        ' to mouse presses here.
        If UserInfo.OneOfUs = True Then

            ' Left button shows the solver path from DLLCaller.SolverLocation, right button opens
            ' the solver picker, and any other button does nothing.
            If e.Button = MouseButtons.Left Then
                Dim messaggio As String = Language.GetFromDictionary("MainForm", "MainForm_Msg095") & DLLCaller.SolverLocation 'Il percorso del solutore utilizzato è:
                Dim livellomessaggio As Integer = MsgBoxStyle.OkOnly + MsgBoxStyle.Information
                Dim titolomessaggio As String = "3DMacro"
                Dim daResponso As Boolean = False
                Call ShowMessage.ShowMsg(messaggio, livellomessaggio, titolomessaggio, daResponso)
            ElseIf e.Button = MouseButtons.Right Then
                Dim frm As New frmSelectSolver
                frm.Prepare()
                frm.ShowDialog()
            End If

        End If
    End Sub

    Private Sub AttivaLaRicercaAutomaticaDegliAggiornamentiAllavvioDi3DMacroToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AttivaLaRicercaAutomaticaDegliAggiornamentiAllavvioDi3DMacroToolStripMenuItem.Click
        ' The toggle runs first, so the check that follows reads the new value: the updates are
        ' queried at once only when automatic checking has just been turned on.
        Call ToggleAutoUpdates()
        If MainUISettings.CheckUpdatesAtStartup = True Then
            Call AskForUpdatesNow()
        End If
    End Sub

    Private Sub NotifyIcon1_BalloonTipClicked(ByVal sender As Object, ByVal e As System.EventArgs) Handles NotifyIcon1.BalloonTipClicked
        ' Balloon click, left single click and double click all lead to NotifyUpdatesClick.
        Call NotifyUpdatesClick()
    End Sub


    Private Sub NotifyIcon1_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles NotifyIcon1.MouseClick
        ' Single clicks with other buttons are ignored.
        If e.Button = MouseButtons.Left Then
            Call NotifyUpdatesClick()
        End If

    End Sub

    Private Sub NotifyIcon1_MouseDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles NotifyIcon1.MouseDoubleClick
        Call NotifyUpdatesClick()
    End Sub


    Private Sub TimerUpdates_Tick(sender As System.Object, e As System.EventArgs) Handles TimerUpdates.Tick
        ' Every tick hands the work to UpdatesTimerChecks.
        Call UpdatesTimerChecks()
    End Sub

    Private Sub ToolStripStatusLabel1_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripStatusLabel1.Click

    End Sub

    Private Sub EsportaDatiDellaLicenzaToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EsportaDatiDellaLicenzaToolStripMenuItem.Click
        ' A new About instance is put in the frmAbout field and given this form before Save writes
        ' the license data.
        frmAbout = New About
        frmAbout.frm = Me
        Dim filename As String = "3dmacro.lic"
        ' The file goes to the user's Documents folder under a fixed name, so each export targets
        ' the same path.
        Dim filepath As String = My.Computer.FileSystem.CombinePath(My.Computer.FileSystem.SpecialDirectories.MyDocuments, filename)
        frmAbout.Save(filepath)
        ' The message joins three dictionary strings around the quoted file name and the full
        ' quoted path, followed by a blank line and the closing note.
        Dim messaggio As String = Language.GetFromDictionary("MainForm", "MainForm_Msg107") & " ""3dmacro.lic"" " & Language.GetFromDictionary("MainForm", "MainForm_Msg108") & """" & filepath & """)." & vbCrLf & vbCrLf & Language.GetFromDictionary("MainForm", "MainForm_Msg109") 'Le informazioni riguardanti la tua Macrolicenza sono state esportate nel file ""3dmacro.lic"" nella cartella in uso per default ("& filepath &").  Conserva il file ""3dmacro.lic"" in un luogo sicuro. Questa informazione ti verrà richiesta ogni qualvolta andrai a sostituire l'Hardware.
        Dim livellomessaggio As Integer = MsgBoxStyle.OkOnly + MsgBoxStyle.Information
        Dim titolomessaggio As String = "3DMacro"
        Dim daResponso As Boolean = False
        Call ShowMessage.ShowMsg(messaggio, livellomessaggio, titolomessaggio, daResponso)
    End Sub

    Private Sub CercaNeiNomiDegliElementiToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles CercaNeiNomiDegliElementiToolStripMenuItem.Click
        ' The flag is set before the control update and the tree refresh that follow; this handler
        ' searches names only, and the next one also searches keys.
        FilterInKeys = False
        Call UpdateFilterInKeysControl()
        Call ShowFilteredTree()
    End Sub

    Private Sub CercaNeiNomiENelleChiaviDiRicercaToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles CercaNeiNomiENelleChiaviDiRicercaToolStripMenuItem.Click
        FilterInKeys = True
        Call UpdateFilterInKeysControl()
        Call ShowFilteredTree()
    End Sub


    Private Sub TemaScurToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles TemaScuroToolStripMenuItem.Click
        ' This only acts while the current session's ColorManagement flag is False. The choice is
        ' stored in MainUISettings and takes effect only after a restart, which the message asks
        ' for; the running session's flag is not changed here.
        If ColorManagement.ApplyCustomTheme = False Then
            TemaScuroToolStripMenuItem.Checked = False
            TemaChiaroToolStripMenuItem.Checked = True
            ShowMessage.ShowMsg("Riavvia 3DMacro per applicare le modifiche", 0, "3DMacro")
            MainUISettings.ApplyCustomTheme = True
        End If
    End Sub

    Private Sub TemaChiaroToolStripMenuItem1_Click(sender As System.Object, e As System.EventArgs) Handles TemaChiaroToolStripMenuItem.Click
        ' This mirrors the dark-theme handler: it acts only while the session flag is True and
        ' stores False for the next start.
        If ColorManagement.ApplyCustomTheme = True Then
            TemaScuroToolStripMenuItem.Checked = True
            TemaChiaroToolStripMenuItem.Checked = False
            ShowMessage.ShowMsg("Riavvia 3DMacro per applicare le modifiche", 0, "3DMacro")
            MainUISettings.ApplyCustomTheme = False
        End If
    End Sub

    Private Sub ToolStripLabel5_DropDownOpening(sender As System.Object, e As System.EventArgs) Handles ToolStripLabel5.DropDownOpening
        ' The two check marks are rebuilt from FilterInKeys each time the dropdown opens, so
        ' exactly one of them is checked.
        CercaNeiNomiDegliElementiToolStripMenuItem.Checked = Not FilterInKeys
        CercaNeiNomiENelleChiaviDiRicercaToolStripMenuItem.Checked = FilterInKeys
    End Sub

    Private Sub ToolStripButton63_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripButton63.Click
        Call ShowElementResponse()
    End Sub

    Private Sub IndicatoriDiDannoSuiPannelliToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles IndicatoriDiDannoSuiPannelliToolStripMenuItem.Click
        Call LegendSetPanels()
    End Sub

    Private Sub IndicatoriDiDannoSulleAsteToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles IndicatoriDiDannoSulleAsteToolStripMenuItem.Click
        Call LegendSetFrames()
    End Sub

    Private Sub ToolStripButton66_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripButton66.Click
        Call HideLegend()
    End Sub

    Private Sub ToolStripButton67_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripButton67.Click
        ' The legend toolbar is hidden first. A new legend form is created only when none exists,
        ' the old one is disposed, or it is hidden; a visible one is left as it is.
        HideLegend()
        If frmLegend Is Nothing OrElse frmLegend.IsDisposed OrElse frmLegend.Visible = False Then
            frmLegend = New _3DMCore.frmLegend()
            frmLegend.Prepare(Me.model)
            frmLegend.Show(Me)
        End If
    End Sub

    Private Sub ToolStripStatusLabel9_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripStatusLabel9.Click
        ' The visibility of ToolStrip15 is taken as the legend's shown state, so each click flips
        ' between hide and show.
        If ToolStrip15.Visible Then
            Call HideLegend()
        Else
            Call ShowLegend()
        End If
    End Sub

    Private Sub ToolStripButton68_Click(sender As System.Object, e As System.EventArgs)
        Call ToggleShowComputationalModel()
    End Sub

    Private Sub ToolStripMenuItem21_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripMenuItem21.Click
        Dim currentRegulation As Regulation = Me.model.GetCurrentRegulation

        ' The risk-index dialog opens for ITA08 and ITA18 regulations, and for EU only when
        ' UserInfo.OneOfUs is True. For example, an EU model opened by any other user gets the
        ' warning in the Else branch.
        If TypeOf currentRegulation Is RegulationITA08 OrElse TypeOf currentRegulation Is RegulationITA18 OrElse (TypeOf currentRegulation Is RegulationEU AndAlso UserInfo.OneOfUs) = True Then
            Dim frm As New frmRiskIndex
            frm.Prepare(model, 0, True)
            frm.ShowDialog(Me)
        Else
            Dim messaggio As String = Language.GetFromDictionary("MainForm", "MainForm_Msg112")  'Questa funzione non è ancora disponibile per il codice corrente.
            Dim livellomessaggio As Integer = MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly
            Dim titolomessaggio As String = "3DMacro"
            Dim daResponso As Boolean = False
            Call ShowMessage.ShowMsg(messaggio, livellomessaggio, titolomessaggio, daResponso)
        End If


    End Sub

    Private Sub CurvePushoverEStimaDellaVulnerabilitàToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles CurvePushoverEStimaDellaVulnerabilitàToolStripMenuItem.Click
        Call ShowVulnerabilityList()
    End Sub

    Private Sub VerificheATaglioToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VerificheATaglioToolStripMenuItem.Click
        Call OpenShearChecks()
    End Sub

    Private Sub FibreToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FibreToolStripMenuItem.Click
        ' The fiber repository is rebuilt through ctorRepFiber before PrepareFiber receives
        ' FormatRepositories. The three fiber handlers differ only in the FiberTypeEnum they pass.
        Call FormatRepositories.ctorRepFiber()
        Dim F As New frmEditTemplates
        F.PrepareFiber(Me.model, Me.FormatRepositories, model.UI.UISettings, frmEditTemplates.FiberTypeEnum.FRP)
        F.ShowDialog(Me)
    End Sub

    Private Sub MuraturaArmataToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MuraturaArmataToolStripMenuItem.Click
        Call FormatRepositories.ctorRepFiber()
        Dim F As New frmEditTemplates
        F.PrepareFiber(Me.model, Me.FormatRepositories, model.UI.UISettings, frmEditTemplates.FiberTypeEnum.SteelMasonry)
        F.ShowDialog(Me)
    End Sub

    Private Sub ArmoxToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ArmoxToolStripMenuItem.Click
        Call FormatRepositories.ctorRepFiber()
        Dim F As New frmEditTemplates
        F.PrepareFiber(Me.model, Me.FormatRepositories, model.UI.UISettings, frmEditTemplates.FiberTypeEnum.Armox)
        F.ShowDialog(Me)
    End Sub


    Private Sub VerificheFuoriPianoToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VerificheFuoriPianoToolStripMenuItem.Click
        Call OutOfPlaneChecks()
    End Sub

    Private Sub SchedaDiSintesiDellaVerificaRalsalixToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SchedaDiSintesiDellaVerificaRalsalixToolStripMenuItem.Click
        ' The two nested tests let only EU and ITA18 through; for any other regulation type, ITA08
        ' for example, the warning is shown and the form never opens.
        If model.Regulations.RegulationCollection(model.CurrentRegulation).Type <> _3DMCore.Regulation.RegulationType.EU Then
            If model.Regulations.RegulationCollection(model.CurrentRegulation).Type <> _3DMCore.Regulation.RegulationType.ITA18 Then
                Dim messaggio As String = Language.GetFromDictionary("MainForm", "MainForm_Msg114") 'Questa funzione non è ancora disponibile per l'attuale normativa scelta.
                Dim livellomessaggio As Integer = MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly
                Dim titolomessaggio As String = "3DMacro"
                Dim daResponso As Boolean = False
                Call ShowMessage.ShowMsg(messaggio, livellomessaggio, titolomessaggio, daResponso)
                Exit Sub
            End If
        End If

        Dim frm As New frmSettingSeismicSheet
        frm.Prepare(Me.model)
        frm.ShowDialog(Me)
    End Sub

    Private Sub CondizioniDiCaricoToolStripMenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CondizioniDiCaricoToolStripMenuItem2.Click
        Dim frm As New frmLoadConditions
        frm.Prepare(Me.model)
        frm.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' Each load handler serves both a menu item and its dropdown twin, and only the LoadTypeEnum
    ''' passed to Prepare differs: Area, Line or Point.
    ''' </summary>
    Private Sub CarichiDiAreaToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CarichiDiAreaToolStripMenuItem.Click, CarichidiAreaMenuItemDrop.Click
        Dim fi As New frmLoadType
        fi.Prepare(Me.model, frmLoadType.LoadTypeEnum.Area)
        fi.ShowDialog(Me)
    End Sub

    Private Sub CarichiDiLineaToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CarichiDiLineaToolStripMenuItem.Click, CarichidiLineaMenuItemDrop.Click
        Dim fi As New frmLoadType
        fi.Prepare(Me.model, frmLoadType.LoadTypeEnum.Line)
        fi.ShowDialog(Me)
    End Sub

    Private Sub CarichiDiPuntoToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CarichiDiPuntoToolStripMenuItem.Click, CarichidiPuntoMenuItemDrop.Click
        Dim fi As New frmLoadType
        fi.Prepare(Me.model, frmLoadType.LoadTypeEnum.Point)
        fi.ShowDialog(Me)
    End Sub

    Private Sub CaricoDaVentoToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CaricoDaVentoToolStripMenuItem.Click, CaricodaVentoMenuItemDrop.Click
        ' When HideWindAndStress returns True, the license warning is shown and the wind dialog is
        ' not opened.
        If Me.UserInfo.HideWindAndStress() = True Then
            Dim messaggio As String = Language.GetFromDictionary("MainForm", "MainForm_Msg115") ' "La tua licenza non abilita questa funzionalità"
            Dim livellomessaggio As Integer = MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation
            Dim titolomessaggio As String = "3DMacro"
            Dim daResponso As Boolean = False
            Call ShowMessage.ShowMsg(messaggio, livellomessaggio, titolomessaggio, daResponso)
            Exit Sub
        End If

        Dim fi As New frmWindSettings
        fi.Prepare(Me.model)
        fi.ShowDialog(Me)
    End Sub

    Private Sub ProcessaCodiceIstatToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripMenuItem28.Click
        ' Twenty region codes; the loop bounds 0 to 19 match the array length, and each code names
        ' one source text file and one output binary file.
        Dim reg As String() = {"abr", "bas", "cal", "cam", "emi", "fri", "laz", "lig", "lom", "mar", "mol", "pie", "pug", "sar", "sic", "tos", "tre", "umb", "val", "ven"}

        For i As Integer = 0 To 19
            ' File number 2 is opened in Binary mode for the output, and each FilePut with record
            ' number -1 writes at the current position, so records follow each other.
            FileOpen(2, ApplicationDataFolder & "res\geo\istat_" & reg(i) & ".dat", OpenMode.Binary)
            Try
                ' every line is a record, every comma separated element is a field 
                Using MyReader As New Microsoft.VisualBasic.FileIO.TextFieldParser(ApplicationDataFolder & "src\geo\istat_" & reg(i) & ".txt", System.Text.Encoding.GetEncoding("iso-8859-1"))
                    MyReader.TextFieldType = Microsoft.VisualBasic.FileIO.FieldType.Delimited
                    MyReader.SetDelimiters(vbTab)

                    Dim CurrentRecord As String()
                    ' loop through all fields in the file. 

                    While Not MyReader.EndOfData
                        CurrentRecord = MyReader.ReadFields()
                        ' Field 2 is kept as text, while fields 0 and 1 go through Val, so a
                        ' non-numeric field becomes 0 instead of raising an error.
                        Dim i1 As String = CurrentRecord(2)
                        Dim i2 As Integer = CInt(Val(CurrentRecord(0)))
                        Dim i3 As Integer = CInt(Val(CurrentRecord(1)))
                        ' Each record is written as the text length as an Integer, then the text,
                        ' then the two Integers. For example, fields "7", "42", "abc" write 3,
                        ' abc, 7, 42.
                        FilePut(2, Len(i1), -1)
                        FilePut(2, i1, -1, False)
                        FilePut(2, i2, -1)
                        FilePut(2, i3, -1)
                    End While
                End Using

                ' A trailing Integer 0 follows the last record, so a reader looping on
                ' length-prefixed records can stop where a length of zero appears.
                FilePut(2, 0, -1)
            Finally
                ' Finally closes file 2 even when parsing throws; the exception then leaves the
                ' loop, so later regions are not converted and the closing message is not shown.
                FileClose(2)
            End Try
        Next
        ' Reached only after all twenty files have been written.
        ShowMessage.CustomBoxMsgs("MainForm_end", MsgBoxStyle.OkOnly, "3DMacro")
    End Sub

    Private Sub ToolStripButton62_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton62.Click
        Call OpenShearChecks()
    End Sub

    Private Sub tmrOrder_Tick(sender As System.Object, e As System.EventArgs) Handles tmrOrder.Tick
        ' The timer is stopped before the order is dispatched, so no further tick can start
        ' another order while this one is pending; nothing in this handler starts the timer again.
        tmrOrder.Stop()
        ' Mono fires no timer again while its Tick runs, so an order that queues another order and
        ' waits for it (UIOrders.AddOrder) would wait for ever inside this Tick: the order runs from
        ' the message queue once the Tick has returned.
        If IsHandleCreated Then BeginInvoke(New MethodInvoker(AddressOf RunNextOrder)) Else RunNextOrder()
    End Sub

    ''' <summary>
    ''' Runs at most one queued order per call and does nothing when the queue is empty.
    ''' </summary>
    Private Sub RunNextOrder()
        If MainUISettings.UIOrders.Orders.Count <> 0 Then
            Dim NextOrder As UIOrder

            ' Takes the last order in the collection, so orders run newest first. Example: with
            ' [RegenAll, ClearWarnings] queued, ClearWarnings runs on this tick and RegenAll
            ' on a later one.
            NextOrder = MainUISettings.UIOrders.Orders.UIOrderCollection(MainUISettings.UIOrders.Orders.Count - 1)
            ' The order is removed from the queue before it runs, so orders it adds to the queue
            ' are left for later calls and it is not itself run again.
            If MainUISettings.UIOrders.Orders.Count > 0 Then MainUISettings.UIOrders.Orders.RemoveAt(MainUISettings.UIOrders.Orders.Count - 1)

            ' Each order type reads its own positions in Arguments, for example Analysis and step
            ' for AnalysisSelected, or result and step index for SetCurrentPointInGraph.
            Select Case NextOrder.Type
                Case _3DMCore.UIOrders.UIOrdersEnum.SetModel
                    ' Replaces the form's model, so orders that run after this one use the new
                    ' model.
                    Me.model = CType(NextOrder.Arguments.GetValue(0), Model)

                Case UIOrders.UIOrdersEnum.RegenAll
                    ' The model's own ShowfrmwaitRegenAll and UpdateControl values decide how the
                    ' regeneration runs.
                    Me.RigeneraTutto(model.ShowfrmwaitRegenAll, model.UpdateControl)

                Case UIOrders.UIOrdersEnum.InitSlider
                    Me.StepSlider2.VoidModel(CType(NextOrder.Arguments.GetValue(0), _3DMCore.Model), Me, Me.FormatRepositories, StepSlider.BehaviourType.MainFormTimerDriven)
                Case UIOrders.UIOrdersEnum.AddAnalysis
                    Me.StepSlider2.AddAnalysis(CType(NextOrder.Arguments.GetValue(0), String), CType(NextOrder.Arguments.GetValue(1), Analysis), CType(NextOrder.Arguments.GetValue(2), System.Drawing.Image))
                Case UIOrders.UIOrdersEnum.SetAnalysis
                    ' The Response tab is selected before the slider receives the analysis and its
                    ' Integer argument.
                    TabControl1.SelectedTab = Response
                    Me.StepSlider2.SetAnalysis(CType(CType(NextOrder.Arguments, System.Array).GetValue(0), _3DMCore.AUStatic), CInt(CType(NextOrder.Arguments, System.Array).GetValue(1)))
                Case UIOrders.UIOrdersEnum.AnalysisSelected
                    Me.AnalysisSelected(CType(CType(NextOrder.Arguments, System.Array).GetValue(0), _3DMCore.Analysis), CInt(CType(NextOrder.Arguments, System.Array).GetValue(1)))

                Case UIOrders.UIOrdersEnum.SetCurrentPointInGraph
                    Dim iRes As Integer
                    Dim iStep As Integer
                    iRes = CInt(NextOrder.Arguments.GetValue(0))
                    iStep = CInt(NextOrder.Arguments.GetValue(1))
                    ' The point goes to whichever graph is visible, with CGraph1 checked first;
                    ' when neither is visible, the order has no effect.
                    If Me.CGraph1.Visible = True Then
                        Me.CGraph1.SetCurrentPoint(iRes, iStep)
                    ElseIf Me.CGraphDyn.Visible = True Then
                        Me.CGraphDyn.SetCurrentPoint(iRes, iStep)
                    End If

                Case UIOrders.UIOrdersEnum.AddWarning
                    ' When AddWarning returns True, every other AddWarning order still queued is
                    ' discarded, which collapses a burst of warnings into one pass. When it
                    ' returns False, the other queued warnings stay.
                    If AddWarning(CType(NextOrder.Arguments.GetValue(0), String)) = True Then
                        ' The loop counts down so that RemoveAt never shifts an index not yet
                        ' visited. For example, with [RegenAll, AddWarning, AddWarning] left,
                        ' indices 2 and 1 are removed and RegenAll stays.
                        Dim ic As Integer
                        ic = MainUISettings.UIOrders.Orders.Count - 1
                        Do While ic >= 0
                            If MainUISettings.UIOrders.Orders.UIOrderCollection(ic).Type = UIOrders.UIOrdersEnum.AddWarning Then MainUISettings.UIOrders.Orders.RemoveAt(ic)
                            ic -= 1
                        Loop
                    End If

                Case UIOrders.UIOrdersEnum.ClearWarnings
                    ClearWarnings()

                Case UIOrders.UIOrdersEnum.BlockAll
                    BlockAll()
                Case UIOrders.UIOrdersEnum.BlockNone
                    BlockNone()
                Case UIOrders.UIOrdersEnum.BlockGeometry
                    BlockGeometry()

                Case UIOrders.UIOrdersEnum.TrackStepScrolled
                    TrackStepScrolled(CType(CType(NextOrder.Arguments, System.Array).GetValue(0), Integer))

                Case UIOrders.UIOrdersEnum.UpdatePropertyBoxForTreeView
                    UpdatePropertyBoxForTreeView()
                Case UIOrders.UIOrdersEnum.UpdatePropertyBox
                    UpdatePropertyBox(CType(NextOrder.Arguments.GetValue(0), TreeNode))

                Case UIOrders.UIOrdersEnum.UpdateControlsForExecutionMode
                    UpdateControlsForExecutionMode()
                Case UIOrders.UIOrdersEnum.UnitsModified
                    ' The dropdown caption is refreshed to the name of the current units.
                    ToolStripDropDownButton1.Text = Model.CurrentUnits.Name

                Case UIOrders.UIOrdersEnum.ShowProps
                    ShowProps(GBox1)

                Case UIOrders.UIOrdersEnum.ShowSelectionProps
                    ShowSelectionInfo()

                Case UIOrders.UIOrdersEnum.ShowContextMenu
                    ShowContextMenu(NextOrder.Arguments(0), NextOrder.Arguments(1), NextOrder.Arguments(2))

                Case UIOrders.UIOrdersEnum.UpdateModelByWallBuilder
                    ' IsToUpdate is set before UpdateModel runs.
                    Model.IsToUpdate = True
                    UpdateModel()
                Case UIOrders.UIOrdersEnum.RemoveLevelByPlanBuilder
                    RemoveLevelByPlanBuilder(CType(CType(NextOrder.Arguments, System.Array).GetValue(0), Integer))

                Case UIOrders.UIOrdersEnum.ShowGBoxElement
                    ShowCurrentElementPath()

                Case UIOrders.UIOrdersEnum.ProcessThirdPartyMenuItem
                    ProcessThirdPartyMenuItem(CType(NextOrder.Arguments.GetValue(0), ThirdPartyModel), CType(NextOrder.Arguments.GetValue(1), ThirdPartyMenuItem), CType(NextOrder.Arguments.GetValue(2), ThirdPartyData()), CType(NextOrder.Arguments.GetValue(3), Object()))

                Case UIOrders.UIOrdersEnum.CreateGeoModel
                    ' The geo model built from the current model and the order's Boolean argument
                    ' is added to the model's third-party models.
                    Model.ThirdPartyModels.Add(_3DMGeoUI.Main.CreateModel(Model, CBool(CType(NextOrder.Arguments, System.Array).GetValue(0))))

                Case UIOrders.UIOrdersEnum.CreateModelPostProcessor
                    Dim modello As Model = CType(NextOrder.Arguments.GetValue(0), Model)

                    ' The post-processor is attached to the model carried in the order, which need
                    ' not be the form's current model.
                    modello.PostProcessor = MainPushSetUI.CreateModelPostProcessor(modello)

                Case UIOrders.UIOrdersEnum.CapturePushSet
                    CapturePushoverAndVulnerabilityImages()

                Case Else
                    ' An order type not listed here shows a dictionary message; since the order
                    ' was already removed, it is dropped.
                    ShowMessage.ShowMsg(Language.GetFromDictionary("MainForm", "MainForm_Msg125"), 0, "3DMacro")

            End Select
        End If

    End Sub

    Private Sub SpinteDelleTerreToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SpinteDelleTerreToolStripMenuItem.Click, SpintadelleTerreMenuItemDrop.Click
        ' The terrain-thrust repository is rebuilt first. The dialog opens only when
        ' PrepareTerrainThrusts returns True, and DoEvents lets pending messages run before the
        ' modal dialog starts.
        Call FormatRepositories.ctorRepTerrainThrust()
        Dim F As New frmEditTemplates

        If F.PrepareTerrainThrusts(model, FormatRepositories, model.UI.UISettings) = True Then
            System.Windows.Forms.Application.DoEvents()
            F.ShowDialog(Me)
        End If
    End Sub

    Private Sub TestFrameContenutoNellaTracciaToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TestFrameContenutoNellaTracciaToolStripMenuItem.Click
        ' With a selection, this reports whether the selected element, taken as a frame, lies
        ' within the trace. With no selection, it removes every out-of-trace frame from the model.
        If model.Selector.SelectionCount > 0 Then
            If model.Selector.Selection.GetAsFrame.IsContainedInTrace Then
                ShowMessage.ShowMsg(Language.GetFromDictionary("MainForm", "MainForm_Msg149"), MsgBoxStyle.OkOnly, "3DMacro") 'il frame selezionato è compreno nella traccia
            Else
                ShowMessage.ShowMsg(Language.GetFromDictionary("MainForm", "MainForm_Msg150"), MsgBoxStyle.OkOnly, "3DMacro") 'il frame selezionato NON è compreno nella traccia
            End If

        Else
            model.Elements.RemoveOutOfTraceFrames()
        End If
    End Sub

    Private Sub EliminaElementoSelezionatoToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EliminaElementoSelezionatoToolStripMenuItem.Click
        EliminaElementoSelezionato()
    End Sub

    Private Sub TrovaFrames300ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem30.Click
        ' Only the frames of the first wall are scanned. One message is shown per frame with Len
        ' of 300 or more, then a final message; for example, lengths 250, 300 and 410 produce two
        ' names and then the closing message.
        For Each f As Frame In Me.model.Elements.Walls.WallCollection(0).Elements.Frames
            If f.Len >= 300 Then ShowMessage.ShowMsg(f.ElementName(False), 0, "3DMacro")
        Next
        ShowMessage.ShowMsg(Language.GetFromDictionary("MainForm", "MainForm_Msg153"), 0, "3DMacro")
    End Sub


End Class
