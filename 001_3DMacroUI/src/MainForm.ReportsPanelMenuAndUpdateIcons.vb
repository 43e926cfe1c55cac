' Runs the report workflow and the image captures behind it, builds the panel context menu,
' handles clicks on panel control nodes, frame restraints and node responses, and drives the tray
' icon for update notices. OpenReportDocX changes shared view and model state (axes, FromReport,
' third-party drawing, ReportScale, DX mode, the form's Enabled flag) and then shows the report
' window modally. Its early exit and its normal exit each undo those changes by hand.
' CapturePlansAndWallsImages and CaptureNodiCheckerEnvelopeDetails write bitmaps and record their
' file names on the model. The panel menu stores PointOfElement and NodeCollection objects in item
' Tags, and the click handlers read them back.
Imports System.IO
Imports _3DMCore
Imports _3DMGeoCore
Imports _3DMGeoCore.Res.Strings
Imports System.Drawing.Imaging
Imports BaseLyr
Imports ThemeManagementUI
Imports VersionManagement
Imports dxi
Imports System.Text
Imports ReportLibrary
Imports TriStateTreeView
Imports LicenseUtility
Imports _3DMGeoUI
Imports System.CodeDom.Compiler
Imports Microsoft.Win32
Imports System.Runtime.InteropServices
Imports _3DMGeoCore.AutoUpdate
Imports lang3dm

Partial Public Class MainForm
    Inherits ThemeManagementUI.FormBase

#Region "REPORT"

    Public Sub OpenReportDocX()
        Dim ViewAxisState As Boolean
        ' Keeps the axes flag so the axes can be hidden while the report runs and turned back on
        ' at either exit.
        ViewAxisState = Model.ViewOptions.ShowAxes
        Model.ViewOptions.ShowAxes = False
        ' For any language other than Italian this only shows a notice, built from two dictionary
        ' strings around the language name; the report still opens.
        If Language.GetLanguage(UserInfo.EUAddOn) <> "it" Then
            MsgBox(Language.GetFromDictionary("MainForm", "MainForm_Msg169") & Language.GetLanguageString(UserInfo.EUAddOn) & Language.GetFromDictionary("MainForm", "MainForm_Msg170"), MsgBoxStyle.Information, "3DMacro")
        End If
        ' FromReport stays True for the whole method and is set back to False at both exits.
        Model.FromReport = True
        If Not Model.ThirdPartyModels Is Nothing Then
            For Each tpm As ThirdPartyModel In Model.ThirdPartyModels
                If tpm.GetID = 1 Then
                    tpm.AssignDraw3D(False)
                End If
            Next
        End If
        Dim piano As AUStatic
        ' Or evaluates all three tests. Report-less version codes and this one serial number are
        ' refused, and the exit path undoes only what has changed so far: the axes, FromReport and
        ' third-party drawing.
        If UserInfo.VersionCode = VersionCodeEnum.NoReport Or UserInfo.VersionCode = VersionCodeEnum.StartUpNoReport Or UserInfo.SerialNo = "000253" Then
            MsgBox(Language.GetFromDictionary(Me.Name, "OpenReportMsg01"), MsgBoxStyle.Information, "3DMacro")
            If Not Model.ThirdPartyModels Is Nothing Then
                For Each tpm As ThirdPartyModel In Model.ThirdPartyModels
                    If tpm.GetID = 1 Then tpm.AssignDraw3D(True)
                Next
            End If
            If ViewAxisState Then Model.ViewOptions.ShowAxes = True
            Model.FromReport = False
            Exit Sub
        End If

        ' The form is disabled, report scaling and DX passive mode are set, and a backup is saved,
        ' all before the dialog. The coloring criterion is forced to Standard and is not restored
        ' afterwards.
        Me.Enabled = False
        Model.ReportScale = True
        Model.UI.SetDXPassiveMode(True)
        Model.UI.SaveBackupModel(MainUISettings.AutoSave)
        Model.ViewOptions.ColoringCriterion = ViewOptions.ColoringCriterionEnum.Standard

        ' If there is no vertical static element or it has no force analysis, no response is built
        ' and the report opens with whatever CurrentAn already holds.
        piano = Model.Elements.AUStatics.FindVert

        If Not piano Is Nothing Then
            Dim analisi As Analysis
            analisi = piano.ForceAnalysis
            If Not analisi Is Nothing Then

                Dim filtro As OutParameterFilter
                filtro = New OutParameterFilter
                filtro.SetAll()
                If Not Model.Response Is Nothing Then
                    If Model.Response.IsSimpleMode(False) Then Model.Response = Nothing
                End If
                ' A new non-simple response is always built here, whatever the check above did.
                Model.Response = New _3DMCore.ModelResponse(Model, False)
                ' Jumps straight to the last step (nStep) with every output parameter enabled,
                ' marks the result as static, and only then computes the force centre.
                Model.CurrentAn = StepSlider2.GetAnStep.GoToStepDirect(analisi, analisi.nStep, filtro)
                Model.CurrentAn.AnType = _3DMCore.AnalysisType.StaticAnalysis
                Model.ComputeForceCentre()
            End If
        End If

        ' frmTab2 is hosted inside a themed CustomForm and given a back reference to it.
        ' ShowDialog blocks until the report closes, and then both forms are disposed.
        Dim frm As New frmTab2(Model, Me, FormatRepositories, MainUISettings, UserInfo.GeoAddOn, UserInfo.EUAddOn)
        Dim mdi As New ThemeManagementUI.CustomForm(frm, Language.GetFromDictionary("frmTab", "this", "Text", "Controls"))
        frm._parentForm = mdi
        mdi.SetMinimumSize(New Size(902, 732))
        mdi.ShowDialog()
        mdi.Dispose()
        frm.Dispose()


        ' The pre-filter context passes through generale and ends at nessuno, with the main form
        ' as the filtering form.
        PreFilteringContext = PreFilterContextEnum.generale
        PreFilteringContext = PreFilterContextEnum.nessuno
        PreFilteringForm = Me
        ' Undoes the pre-dialog state in reverse order, then regenerates the view with
        ' RigeneraTutto(False).
        Model.ReportScale = False
        Model.UI.SetDXActiveMode()
        Me.Enabled = True
        RigeneraTutto(False)

        If Not Model.ThirdPartyModels Is Nothing Then
            ' Turns 3D drawing back on for the third-party models that were switched off before
            ' the dialog.
            For Each tpm As ThirdPartyModel In Model.ThirdPartyModels
                If tpm.GetID = 1 Then
                    tpm.AssignDraw3D(True)
                End If
            Next
        End If

        ' Ripristino della sqaudratura
        If ViewAxisState Then Model.ViewOptions.ShowAxes = True
        Model.FromReport = False
    End Sub
#End Region

    Public Overrides Sub CapturePlansAndWallsImages(Optional ByVal EnabledMainForm As Boolean = True)

        ' Does nothing when the model has no levels; otherwise each level's BitmapFile is cleared
        ' so old names do not survive the new capture.
        If Model.Levels.Count > 0 Then
            For Each b As TDBFloorLevel In Model.Levels
                b.BitmapFile = ""
            Next

            Dim b1 As New frmPlanBuilder2

            ' If Prepare fails, the method exits before disabling the form or suspending redraw,
            ' so there is nothing to restore.
            If Not b1.Prepare(Model, BaseMain.PreFilterContextEnum.structure, FormatRepositories, 0) Then
                Logger.Log("Errore in ImageCapturer>CapturePlansAndWallsImages: Errore nel prepare del planbuilder", DebugLevel.Errors, True)
                b1.Dispose()
                Exit Sub
            End If

            ' Disattivazione mainform
            If EnabledMainForm Then Me.Enabled = False

            Model.SuspendRedraw = True
            ''''''''''''''''''''''''''''
            ' piantine

            b1.CapturePlanImages()

            ''
            ' Cancella nome file in rappresentazioni 3D
            ' IGNORARE QUESTO. Le immagini sulle rappresentazioni 3D hanno GID diverso, sono generate solo all'atto 
            ' della stampa della tavola. Quindi posso comunque catturare/cancellare le pareti dallo schermo
            ''

            For Each w As Surface In Model.Elements.Walls
                ' Clears all four wall representation file names for every wall before the wall
                ' capture.
                w.BitmapFileStandard = ""
                w.BitmapFileFormats = ""
                w.BitmapFileThickness = ""
                w.BitmapFileCAM = ""
            Next


            ''''''''''''''''''''''''''''''''
            ' pareti

            If Model.Elements.Walls.Count > 1 Then
                ' Wall images are captured only when there are at least two walls. With a single
                ' wall its four names stay empty.
                b1.CaptureWallImages()
            End If

            ' HideLegendAndNotes is reset on the builder's utility before it is disposed.
            b1.utility.HideLegendAndNotes = False
            b1.Dispose()


            ' Rimozione layer telai
            If Not Model.Elements.Telai Is Nothing Then
                ' The Telai collection is cleared after the capture, whether or not walls were
                ' captured.
                Model.Elements.Telai.Clear()
            End If
            Model.SuspendRedraw = False
            If EnabledMainForm Then
                Me.Enabled = True
                PlanBuilderButton.Invalidate()
                ToolStrip1.Refresh()
            End If

        End If
    End Sub

#Region "Cattura immagini report rappresentazioni diagrammi NodeChecker"

    Public Overrides Sub CaptureNodiCheckerEnvelopeDetails(ByVal IgnoreFormWait As Boolean)
        If Me.Model.DontCaputeredNodeCheckDetails Then Exit Sub
        FormWait.IgnoreFrmWait = IgnoreFormWait
        ' The first pass only counts the minimum entries, so the progress text can show i of
        ' TotMin in the second pass, with i running from 1 to TotMin.
        Dim TotMin As Integer = 0
        For Each Elm As FrameCheckNodo In Me.Model.Elements.FrameCheckNodes
            If Elm.IsMinimum Then
                TotMin += 1
            End If
        Next

        Dim i As Integer = 1
        ' The list is replaced on each call, so it holds only this run's file names, without the
        ' folder.
        Me.Model.NodeCheckEnvelopeDetailsBMPFiles = New List(Of String)
        For Each Elm As FrameCheckNodo In Me.Model.Elements.FrameCheckNodes
            If Elm.IsMinimum Then
                FormWait.frmWait.SetString("Verifiche ai nodi: cattura immagini delle verifiche del nodo " & Trim(Str(Elm.Nodo.GetGNode.Id)), i, TotMin)
                Dim frmNodiCheckerDetails As New frmNodiCheckerDetails
                frmNodiCheckerDetails.Prepare(Elm)
                ' The form has to be shown to lay out and render for DrawToBitmap, and zero
                ' opacity keeps it invisible while that happens.
                frmNodiCheckerDetails.Opacity = 0
                frmNodiCheckerDetails.Show()

                With frmNodiCheckerDetails
                    ' The height shrinks by the tool strip's height and the strip and border are
                    ' removed, so the bitmap holds only the node details.
                    .Height -= frmNodiCheckerDetails.ToolStrip1.Height
                End With
                frmNodiCheckerDetails.ToolStrip1.Hide()
                frmNodiCheckerDetails.FormBorderStyle = FormBorderStyle.None
                ' For example, an analysis named SLV with CurrentStep 12 and StepMin 10 gives "SLV
                ' - Step 12 (10)"; when the two steps are equal it gives "SLV - Step 12".
                Dim AnName As String = Elm.Analysis.Name & " - Step " & If(Elm.StepMin <> Elm.CurrentStep, Elm.CurrentStep.ToString & " (" & Elm.StepMin.ToString & ")", Elm.CurrentStep.ToString)
                ' File names join the node id, the direction and AnName, so spaces and parentheses
                ' from AnName end up in the name.
                Dim bFileName As String = "Nodo" & "_" & Elm.Nodo.GetGNode.Id.ToString & "_Dir_" & Elm.GetDirection & "_" & AnName & ".bmp"
                Dim drTo As New Bitmap(frmNodiCheckerDetails.Width, frmNodiCheckerDetails.Height)
                drTo.SetResolution(96, 96)
                frmNodiCheckerDetails.DrawToBitmap(drTo, New Rectangle(Point.Empty, drTo.Size))
                ' ReportTempFolder is joined by plain concatenation, so it must already end with a
                ' path separator.
                drTo.Save(ReportTempFolder & bFileName, ImageFormat.Bmp)
                drTo.Dispose()
                frmNodiCheckerDetails.Dispose()
                Me.Model.NodeCheckEnvelopeDetailsBMPFiles.Add(bFileName)
                i += 1

            End If
        Next
        FormWait.IgnoreFrmWait = False
    End Sub

#End Region

    Private Sub FileDiTestoToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles FileDiTestoToolStripMenuItem.Click

        SaveFileDialog1.ShowDialog()

    End Sub

    Private Sub ContextMenuStripPanel_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles ContextMenuStripPanel.Opening
        ' Assumes the current selection is a panel, since every later line reads it through
        ' GetAsPanel.
        PannelloToolStripMenuItem.Text = Language.GetFromDictionary(Me.Name, "ContextMenuStripPanel_OpeningMsg01") & " " & Trim(Str(Model.Selector.Selection.GetAsPanel.Id))
        PareteToolStripMenuItem.Text = Language.GetFromDictionary(Me.Name, "ContextMenuStripPanel_OpeningMsg02") & " " & Model.Selector.Selection.GetAsPanel.Wall.GetNameQ & "..."
        ' Regeneration runs before any ComputationalNode(i) is read by the lines below.
        If Model.Selector.Selection.GetAsPanel.ComputationalNode Is Nothing Then
            RigeneraTutto(False, True)
        End If
        ' The submenu is rebuilt on every opening with one item per corner, 0 to 3. The label
        ' shows the element name, the computational node id and the coordinates, and the tick
        ' shows UserControlNode(i).
        ImpostaNodoDiControlloToolStripMenuItem.DropDownItems.Clear()
        For i As Integer = 0 To 3
            With CType(ImpostaNodoDiControlloToolStripMenuItem.DropDownItems.Add(Model.Selector.Selection.GetAsPanel.Node(i).ElementName(False) & " (" & Model.Selector.Selection.GetAsPanel.ComputationalNode(i).Id & ")" & " - " & Model.Selector.Selection.GetAsPanel.Node(i).GetAsVector3F.GetString(False, False), Model.Selector.Selection.GetAsPanel.Node(i).Icon, evtPanelControlNode), ToolStripMenuItem)
                .ImageTransparentColor = Color.Magenta
                .ImageScaling = ToolStripItemImageScaling.None
                .Checked = Model.Selector.Selection.GetAsPanel.UserControlNode(i)
                ' The PointOfElement Tag is what ClickOnPanelControlNode reads when the item is
                ' clicked through evtPanelControlNode.
                .Tag = New PointOfElement(Model.Selector.Selection.GetAsPanel.ComputationalNode(i), Model.Selector.Selection.GetAsPanel)
            End With
        Next

        ' Formato facciate
        If Model.Selector.Selection.GetAsPanel.Format Is Nothing Then
            ' With no format assigned the item keeps a generic label and is disabled.
            EditaFormatoToolStripMenuItem.Text = Language.GetFromDictionary(Me.Name, "ContextMenuStripPanel_OpeningMsg03") & "..."
            EditaFormatoToolStripMenuItem.Enabled = False
        Else
            EditaFormatoToolStripMenuItem.Text = Language.GetFromDictionary(Me.Name, "ContextMenuStripPanel_OpeningMsg03") & " " & Model.Selector.Selection.GetAsPanel.Format.Name & "..."
            EditaFormatoToolStripMenuItem.Enabled = True
        End If

        ' The item is shown only when a modeller exists and its mouse mode is
        ' ImpostaNodiSuPanello.
        ToolStripMenuItem35.Visible = (Not Modeller Is Nothing AndAlso Modeller.MouseModeManager.MouseMode = MouseModeManager.MouseModeType.ImpostaNodiSuPanello)

        ' The four edges are labelled by node pairs 0-1, 1-2, 2-3 and 3-0, so the last edge wraps
        ' back to node 0.
        ToolStripMenuItem36.Text = "Nodi " & Model.Selector.Selection.GetAsPanel.ComputationalNode(0).Id.ToString & " - " & Model.Selector.Selection.GetAsPanel.ComputationalNode(1).Id.ToString
        ToolStripMenuItem37.Text = "Nodi " & Model.Selector.Selection.GetAsPanel.ComputationalNode(1).Id.ToString & " - " & Model.Selector.Selection.GetAsPanel.ComputationalNode(2).Id.ToString
        ToolStripMenuItem38.Text = "Nodi " & Model.Selector.Selection.GetAsPanel.ComputationalNode(2).Id.ToString & " - " & Model.Selector.Selection.GetAsPanel.ComputationalNode(3).Id.ToString
        ToolStripMenuItem39.Text = "Nodi " & Model.Selector.Selection.GetAsPanel.ComputationalNode(3).Id.ToString & " - " & Model.Selector.Selection.GetAsPanel.ComputationalNode(0).Id.ToString

        ' Each text box's tooltip names the first node of its edge, the node the relative distance
        ' is measured from.
        ToolStripTextBox2.ToolTipText = "Distanza relativa dal nodo " & Model.Selector.Selection.GetAsPanel.ComputationalNode(0).Id.ToString
        ToolStripTextBox3.ToolTipText = "Distanza relativa dal nodo " & Model.Selector.Selection.GetAsPanel.ComputationalNode(1).Id.ToString
        ToolStripTextBox4.ToolTipText = "Distanza relativa dal nodo " & Model.Selector.Selection.GetAsPanel.ComputationalNode(2).Id.ToString
        ToolStripTextBox5.ToolTipText = "Distanza relativa dal nodo " & Model.Selector.Selection.GetAsPanel.ComputationalNode(3).Id.ToString

        Dim t As ToolStripTextBox
        ' The first dropdown item of each edge must be a ToolStripTextBox. Its text is cleared and
        ' its Tag gets a late-bound NodeCollection holding the edge's two end nodes, start node
        ' first.
        t = CType(ToolStripMenuItem36.DropDownItems(0), ToolStripTextBox) : t.Text = "" : t.Tag = New _3DMCore.NodeCollection : t.Tag.add(Model.Selector.Selection.GetAsPanel.ComputationalNode(0))
        t.Tag.add(Model.Selector.Selection.GetAsPanel.ComputationalNode(1))
        t = CType(ToolStripMenuItem37.DropDownItems(0), ToolStripTextBox) : t.Text = "" : t.Tag = New _3DMCore.NodeCollection : t.Tag.add(Model.Selector.Selection.GetAsPanel.ComputationalNode(1))
        t.Tag.add(Model.Selector.Selection.GetAsPanel.ComputationalNode(2))
        t = CType(ToolStripMenuItem38.DropDownItems(0), ToolStripTextBox) : t.Text = "" : t.Tag = New _3DMCore.NodeCollection : t.Tag.add(Model.Selector.Selection.GetAsPanel.ComputationalNode(2))
        t.Tag.add(Model.Selector.Selection.GetAsPanel.ComputationalNode(3))
        t = CType(ToolStripMenuItem39.DropDownItems(0), ToolStripTextBox) : t.Text = "" : t.Tag = New _3DMCore.NodeCollection : t.Tag.add(Model.Selector.Selection.GetAsPanel.ComputationalNode(3))
        t.Tag.add(Model.Selector.Selection.GetAsPanel.ComputationalNode(0))
        ' The element response item is enabled only at the Results block level with a current
        ' analysis.
        If Model.BlockLevel = Model.BlockLevels.Results And Not (Model.CurrentAn Is Nothing) Then
            RispostaDellelementoSelezionatoToolStripMenuItem.Enabled = True
        Else
            RispostaDellelementoSelezionatoToolStripMenuItem.Enabled = False
        End If
    End Sub

    Private Sub PareteToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PareteToolStripMenuItem2.Click, PareteToolStripMenuItem.Click
        ' Both wall menu items open the plan builder in the walls context.
        CallPlanBuilder(PreFilterContextEnum.pareti)
    End Sub

    Public Sub ClickOnPanelControlNode(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Toggles the control-node flag for the first node of the tagged point, then regenerates
        ' so the model and the next menu reflect it.
        CType(sender.tag, PointOfElement).Element.ToggleUserControlNode(CType(sender.tag, PointOfElement).Point.GetNode(0))
        RigeneraTutto(False, True)
    End Sub

    Public Sub ClickOnFramePointRestrain(ByVal sender As Object, ByVal e As System.EventArgs)
        'Restrained<->Free
        Dim nd As Node = sender.tag.Point.GetNode(0)
        Dim i As Integer = sender.tag.Element.SetRestrainedNode(nd)

        ' Aggiunge un formato di fondazione di punto se assente
        If CType(sender.tag.Element, Frame).NodeRestrained(i) Then
            Dim done As Boolean = False
            For Each ft As FoundationTemplate In Model.Elements.FoundationTemplates
                If ft.FoundationShape = FoundationTemplate.FoundationShapeEnum.Point Then
                    Model.Elements.AddPointFoundation(1, nd, ft)
                    done = True
                    Exit For
                End If
            Next
            If Not done Then
                System.Windows.Forms.MessageBox.Show("Nessun formato fondazione di punto definito. Il punto non sarà vincolato", "3DMacro")
                CType(sender.tag.Element, Frame).NodeRestrained(i) = False
            End If
        Else
            Model.Elements.RemovePointFoundation(nd)
        End If

        RigeneraTutto(False)
    End Sub

    Private Sub ClickOnNodeResponse(ByVal sender As Object, ByVal e As EventArgs)

        ' Node responses are offered only when the current regulation's type is ITA08; otherwise
        ' an error is shown and nothing opens.
        If Model.Regulations.RegulationCollection(Model.CurrentRegulation).Type <> Regulation.RegulationType.ITA08 Then
            System.Windows.Forms.MessageBox.Show("La visualizzazione della risposta dei nodi è disponibile esclusivamente impostando come normativa la NTC08. Impossibile procedere.", "3DMacro", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        Dim f As New frmNodeResponse
        ' The menu item's Tag is passed to the form unchanged.
        f.Init(Model, sender.tag)
        f.ShowDialog()
        f.Dispose()
    End Sub

    Private Sub ShowUpdateSearchIcon()
        ' The three icon helpers set the same icon and keep it visible, differing only in tooltip
        ' text; HideUpdateIcon just restores the plain name.
        With Me.NotifyIcon1
            .Icon = My.Resources.Resources._3dm
            .Text = Language.GetFromDictionary("MainForm", "MainForm_Msg096")
            .Visible = True
        End With
    End Sub

    Private Sub ShowUpdateErrorIcon()
        With Me.NotifyIcon1
            .Icon = My.Resources.Resources._3dm
            .Text = Language.GetFromDictionary("MainForm", "MainForm_Msg097")
            .Visible = True
        End With
    End Sub

    Private Sub HideUpdateIcon()
        With Me.NotifyIcon1
            .Icon = My.Resources.Resources._3dm
            .Text = "3DMacro"
            .Visible = True
        End With
    End Sub

    Private Sub ShowUpdateBalloon(ByVal txt As String, ByVal Icon As ToolTipIcon, ByVal Download As Boolean)
        With Me.NotifyIcon1
            .Icon = My.Resources.Resources._3dm

            ' The balloon body is the message plus one of two dictionary lines, chosen by whether
            ' a download is involved.
            .BalloonTipTitle = Language.GetFromDictionary("MainForm", "MainForm_Msg098")
            If Download Then
                .BalloonTipText = txt & vbCrLf & Language.GetFromDictionary("MainForm", "MainForm_Msg099")
            Else
                .BalloonTipText = txt & vbCrLf & Language.GetFromDictionary("MainForm", "MainForm_Msg100")
            End If
            .BalloonTipIcon = Icon
            Dim tipText As String = "3DMacro: " & txt
            ' A NotifyIcon tooltip may not exceed 63 characters, so longer text is cut to 60
            ' characters plus "...": a 70-character tip becomes exactly 63.
            If Len(tipText) > 63 Then
                .Text = Microsoft.VisualBasic.Left(tipText, 60) & "..."
            Else
                .Text = tipText
            End If
            ' The updates context menu is attached to the icon along with the balloon, which is
            ' shown with a 100000 ms timeout.
            .ContextMenuStrip = Me.ContextMenuUpdates
            .ShowBalloonTip(100000)
        End With
    End Sub

End Class
