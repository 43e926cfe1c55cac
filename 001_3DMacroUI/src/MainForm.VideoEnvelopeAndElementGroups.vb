Imports System.Drawing.Imaging
Imports BaseLyr
Imports BaseLyr.BaseGraphic
Imports ModelManagement
Imports _3DMCore.Utilities.Interfaces
Imports _3DMCore.Utilities
Imports BaseLyr.BaseMain
Imports b3DMPreferences.Classes
Imports _3DMCore.Utilities.Extensions

Partial Public Class MainForm

    Inherits ThemeManagementUI.FormBase

    Public Enum TipoRispostaEnum
        ForzeInterneInterfaccia
        ForzaInternaDiagonale
        SpostamentiNodali

    End Enum
    Public Enum PositionType
        DontCare = -1
        First = 0
        Middle
        Last
    End Enum
    Public Delegate Sub SubShowUpdates(ByVal n As Integer, ByVal m As Integer, ByVal Silent As Boolean)

    Public Sub GetTheme()
        ThemeManagementUI.ColorManagement.ApplyCustomTheme = MainUISettings.ApplyCustomTheme
    End Sub

    Public Delegate Sub call_ivk_show_form_wait()

#Region "Video movie"
    Private Sub ToolStripDropDownButton3_ButtonClick_1(sender As Object, e As EventArgs) Handles ToolStripDropDownButton3.ButtonClick
        Dim frmLoadType As New _3DMCore.frmLoadType
        frmLoadType.Prepare(model, 0)
        frmLoadType.ShowDialog(Me)
    End Sub

    Private Sub ToolStripLabel18_Click(sender As Object, e As EventArgs) Handles ToolStripLabel18.Click
        ShowLegend()
    End Sub

    Private Sub ToolStripStatusLabel9_Click_1(sender As Object, e As EventArgs) Handles ToolStripStatusLabel9.Click
        ShowLegend()
    End Sub


    Private Sub CreaFileVideoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CreaFileVideoToolStripMenuItem.Click
        CreaFileVideo()
    End Sub

    Private Sub CreaFileVideo()

        If model Is Nothing OrElse model.ViewOptions Is Nothing Then Exit Sub


        Dim fileBrowser As New SaveFileDialog()
        fileBrowser.Filter = "avi files (*.avi)|*.avi|All files (*.*)|*.*"
        fileBrowser.FilterIndex = 1
        fileBrowser.RestoreDirectory = True

        If fileBrowser.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then Exit Sub

        Dim FramesDir As String = System.IO.Path.GetTempPath()
        FramesDir &= "3dmacro\video\"
        Dim FrameSuffix As String = ".bmp"
        Dim fileName As String
        Dim nFrames As Integer = 20
        Dim Frames(2 * nFrames - 1) As String
        Dim scale As Single

        Dim period As Double = 1.0
        Double.TryParse(InputBox("What's the period [s]?", "3dmacro", "1").Replace(".", ","), period)

        Dim FrameRate As Double = nFrames / period
        If MessageBox.Show("Vuoi rigenerare i fotogrammi?", "3dmacro", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
            If System.IO.Directory.Exists(FramesDir) Then
                System.IO.Directory.Delete(FramesDir, True)
            End If
            System.IO.Directory.CreateDirectory(FramesDir)
            For f As Integer = 0 To 2 * nFrames - 1
                scale = Convert.ToSingle(Me.NumericUpDown1.Value * Math.Cos(f / nFrames * 2 * Math.PI))
                model.ViewOptions.DefScaleTotal = scale
                ApplyDeformedScaleForMovie()
                System.Windows.Forms.Application.DoEvents()
                System.Windows.Forms.Application.DoEvents()
                System.Windows.Forms.Application.DoEvents()
                fileName = FramesDir & "_" & f.ToString & FrameSuffix
                Frames(f) = fileName
                model.UI.DXView.WriteBitmap(fileName, False)
                System.Windows.Forms.Application.DoEvents()
                System.Windows.Forms.Application.DoEvents()
                System.Windows.Forms.Application.DoEvents()
            Next
        Else
            'se non ha voluto generare devi solo creare la variabile frames
            For f As Integer = 0 To nFrames - 1
                fileName = FramesDir & "_" & f.ToString & FrameSuffix
                Frames(f) = fileName
            Next
        End If

        AviFile.AviManager.CreateVideo(Frames, fileBrowser.FileName, FrameRate)

        DefScale = Convert.ToSingle(Me.NumericUpDown1.Value)
        model.ViewOptions.DefScaleTotal = DefScale
        ApplyDeformedScale()
    End Sub

    Public Sub ApplyDeformedScaleForMovie()

        If model Is Nothing OrElse Me.model.UI.DXView.Parent Is Nothing Then Exit Sub

        'Aggiorno il frame 
        If ShowComputationalModel = False And model.BlockLevel = _3DMCore.Model.BlockLevels.None Then
            For Each f As _3DMCore.Section In model.Elements.FrameSections
                f.UpdateVertices()
            Next
        End If

        model.UpdatePolygons(False)
        RidisegnaTutto()
    End Sub


#End Region
    Private Sub InfoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles InfoToolStripMenuItem.Click

        InfoMasonryMaterial()
    End Sub

    Private Sub InfoToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles InfoToolStripMenuItem1.Click
        InfoMasonryMaterial()
    End Sub


    Private Sub InfoMasonryMaterial()


        Dim MeshConditioner As _3DMCore.TDBGeometryRegion
        Dim face As _3DMCore.FaceElement
        If model.Selector.Selection.Type = ElementTypeCode.Body Then
            face = model.Selector.Selection.GetAsBody
            If model.Selector.Selection.GetAsBody.MeshConditioner IsNot Nothing Then
                MeshConditioner = model.Selector.Selection.GetAsBody.MeshConditioner
            Else
                MeshConditioner = model.Selector.Selection.GetAsBody.Region
            End If
        Else
            face = model.Selector.Selection.GetAsPanel
            If model.Selector.Selection.GetAsPanel.MeshConditioner IsNot Nothing Then
                MeshConditioner = model.Selector.Selection.GetAsPanel.MeshConditioner
            Else
                MeshConditioner = model.Selector.Selection.GetAsPanel.Region
            End If
        End If

        If MeshConditioner Is Nothing Then Exit Sub


        Dim materialESchede As _3DMCore.MasonryMaterial = Nothing
        Dim tickness, percOffset As Single


        Dim ris As _3DMCore.MasonryMaterial = model.Elements.preview_MasonryMaterial(face, materialESchede, tickness, percOffset, Nothing)

        If ris IsNot Nothing Then
            Dim materialForm As New MaterialPropertiesForm2(ris, materialESchede, tickness, percOffset, MeshConditioner.OverridingFeatures)
            materialForm.Show()

        End If


    End Sub

    Private Sub InviluppoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles InviluppoToolStripMenuItem.Click
        ButtonInviluppo_Click()
    End Sub

    Private Sub ButtonInviluppo_Click()

        Dim i As BaseLyr.Vector3F
        Dim j As BaseLyr.Vector3F
        Dim p1 As BaseLyr.Vector3F
        Dim p2 As BaseLyr.Vector3F
        Dim fr As _3DMCore.Frame

        i = New BaseLyr.Vector3F
        j = New BaseLyr.Vector3F
        p1 = New BaseLyr.Vector3F
        p2 = New BaseLyr.Vector3F

        If Me.model.Selector.Selection IsNot Nothing Then
            Select Case Me.model.Selector.Selection.Type
                Case ElementTypeCode.Frame
                    fr = Me.model.Selector.Selection.GetAsFrame
                    Dim frm As New EnvelopeFrameForm
                    frm.Init(fr)
                    frm.Show()
                Case Else

                    ThemeManagementUI.ShowMessage.ShowMsg("Selezionare un'asta.", MsgBoxStyle.Information, "3DMacro", False)

            End Select
        Else

            ThemeManagementUI.ShowMessage.ShowMsg("Selezionare un'asta.", MsgBoxStyle.Information, "3DMacro", False)
        End If


    End Sub


    Private Sub MinimizeToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MinimizeToolStripMenuItem.Click
        Me.WindowState = FormWindowState.Normal
        Dim screen As Screen = Screen.FromControl(Me)
        Dim screenWidth As Integer = screen.Bounds.Width
        Dim screenHeight As Integer = screen.Bounds.Height
        Dim winLeft As Integer = (screenWidth - Width)
        Dim winTop As Integer = (screenHeight - Height)
        Me.Location = New Point(winLeft / 2, winTop / 2)

    End Sub

    Private Sub MainForm_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        Application.DoEvents()
        DrawDX()
    End Sub

    Private Sub MainForm_TextChanged(sender As Object, e As EventArgs) Handles Me.TextChanged
        TitleBox.Text = Me.Text
    End Sub

    Private Sub ToolStripMenuItemSismaBonus_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItemSismaBonus.Click

        If model.Regulations.RegulationCollection(model.CurrentRegulation).Type <> _3DMCore.Regulation.RegulationType.ITA08 AndAlso model.Regulations.RegulationCollection(model.CurrentRegulation).Type <> _3DMCore.Regulation.RegulationType.ITA18 Then
            ThemeManagementUI.ShowMessage.ShowMsg("La procedura di calcolo automatico del Sisma Bonus è disponibile esclusivamente per le normativea NTC 2008 e NTC 2018. Impossibile procedere.", MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly, "3DMacro", False)
            Exit Sub
        End If
        If model.SomePushover() = False AndAlso model.SomeKinematics = False Then
            ThemeManagementUI.ShowMessage.ShowMsg("La procedura di calcolo automatico del Sisma Bonus prevede l'esecuzione di almeno un'analisi pushover o delle verifiche cinematiche. Impossibile procedere.", MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly, "3DMacro", False)
            Exit Sub
        End If

        Dim RepMgr As New ReportLibrary.ReportManager(model, UserInfo.GeoAddOn)

        Dim ctrSismaBonus As New _3DMCore.ControlSismaBonus
        ctrSismaBonus.Prepare(model)
        Dim ris As New ThemeManagementUI.CustomForm(ctrSismaBonus, "Classificazione Ralsalix dell'edificio", False, True, False, True)
        ris.SetMinimumSize(New Size(917, 700))
        ris.ShowDialog()
        ris.Dispose()
        ctrSismaBonus.Dispose()
        model.RiskFactorPGA = New Single(50, 10) {}
        model.RiskFactorTret = New Single(50, 10) {}
    End Sub

    Private Sub ExportReportTables_Click(sender As System.Object, e As System.EventArgs) Handles ExportReportTables.Click
        SaveFileDialogExcelExport.ShowDialog()
    End Sub
    Private Sub SaveFileDialogExcelExport_FileOk(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles SaveFileDialogExcelExport.FileOk
        utility.ExportReportTable(SaveFileDialogExcelExport.FileName)
    End Sub

    Private Sub RemoveAllAttach_Click(sender As Object, e As EventArgs) Handles RemoveAllAttach.Click
        utility.RemoveAllAttach()
    End Sub

    Private Sub AddElementGroupsInContextMenu(item As System.Windows.Forms.ToolStripMenuItem)
        ' As the plan editor fills its own: a new group (its text the title of the window it opens),
        ' then one item per group, whose Tag carries the group for the click handler.
        item.DropDownItems.Clear()
        Dim stripMenuItem As New System.Windows.Forms.ToolStripMenuItem() With {.Text = "Crea nuovo gruppo", .Tag = Nothing}
        AddHandler stripMenuItem.Click, AddressOf NewElementGroupMenuItemClickHandler
        item.DropDownItems.Add(stripMenuItem)
        For Each group As _3DMCore.ElementGroup In model.Elements.ElementGroups
            stripMenuItem = New System.Windows.Forms.ToolStripMenuItem() With {.Text = group.Name, .Name = group.Name.Replace(" ", ""), .Tag = group}
            AddHandler stripMenuItem.Click, AddressOf ElementGroupMenuItemClickHandler
            item.DropDownItems.Add(stripMenuItem)
        Next
    End Sub

    Private Sub NewElementGroupMenuItemClickHandler(sender As Object, e As EventArgs)
        ContextMenuStripDefault.Hide()

        If TypeOf (sender) Is System.Windows.Forms.ToolStripMenuItem Then
            Dim groupName As String = "Gruppo " & (model.Elements.ElementGroups.Count + 1).ToString

            Dim newGroupForm As New frmNewGroup
            newGroupForm.Prepare(Me.model, groupName)
            newGroupForm.ShowDialog(Me)
            groupName = newGroupForm._Name
            If newGroupForm.Ok = True Then
                Dim elemgr As _3DMCore.ElementGroup = model.Elements.AddElementGroup(groupName)
                elemgr.TypeGroup = newGroupForm.TypeGroup
                model.Elements.AddElementSelectedToGroup(elemgr)
            End If
            newGroupForm.Dispose()
        End If
    End Sub

    Private Sub ElementGroupMenuItemClickHandler(sender As Object, e As EventArgs)
        ContextMenuStripDefault.Hide()

        Dim item As System.Windows.Forms.ToolStripMenuItem = TryCast(sender, System.Windows.Forms.ToolStripMenuItem)

        If item IsNot Nothing Then
            Dim group As _3DMCore.ElementGroup = CType(item.Tag, _3DMCore.ElementGroup)

            model.Elements.AddElementSelectedToGroup(group)
        End If
    End Sub

    Private Sub GruppiDiElementiToolStripMenuItem_Click_1(sender As Object, e As EventArgs) Handles GruppidiElementiToolStripMenuItem.Click

        Dim frmGruppi As New _3DMCore.frmGroups
        frmGruppi.Prepare(Me.model, Nothing, Nothing)
        frmGruppi.Show(Me)
    End Sub

    Private Sub RispostaDeiGruppiDiElementiToolStripMenuItem_Click_1(sender As Object, e As EventArgs) Handles RispostaGruppiDiElementiToolStripMenuItem.Click
        Dim frmris As New ElementGroupResponseForm
        frmris.Prepare(model)

        frmris.Show(Me)
    End Sub

    Private Sub VerificheStaticheToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles VerificheStaticheToolStripMenuItem.Click
        Dim ck As New _3DMCore.frmInPlaneStressChecker2(model)
        ck.ShowDialog()
        ck.Dispose()
    End Sub

    Private Sub ZedGraphToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ZedGraphToolStripMenuItem.Click

    End Sub

    Private Sub ReportDocXToolStripMenuItem_Click(sender As Object, e As EventArgs)
        OpenReportDocX()
    End Sub


    Private Sub ReinforcementFastInputMenuItem_Click(sender As Object, e As EventArgs) Handles ReinforcementFastInputMenuItem.Click
        If model.Levels.Count = 0 Then Exit Sub

        Dim frmSetFastReinforcement As New frmSetFastReinforcement
        Dim BF As ThemeManagementUI.CustomForm
        frmSetFastReinforcement.Prepare(model, Me)

        BF = New ThemeManagementUI.CustomForm(frmSetFastReinforcement, lang3dm.Language.GetFromDictionary("frmSetFastReinforcement", "Title", "Text", "Controls"), False, True, False, True)

        frmSetFastReinforcement._parentForm = BF
        BF.SetMinimumSize(New Size(853, 629))
        BF.ShowDialog()

        If frmSetFastReinforcement.updateModel Then
            ModelMesher.UpdateModel(model, False, True, False, True, False)
            RigeneraTutto(True, True)
        End If

        BF.Dispose()
        frmSetFastReinforcement.Dispose()
    End Sub

    Private Sub ToolStripMenuItemFrameShearChecks_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripMenuItemFrameShearChecks.Click
        Dim frmShearChecksOptions As New _3DMCore.frmShearChecksOptions
        Dim Form As ThemeManagementUI.CustomForm

        Form = New ThemeManagementUI.CustomForm(frmShearChecksOptions, lang3dm.Language.GetFromDictionary("frmShearChecksOptions", "Text", "Text", "Controls"), False, False, False, False)
        frmShearChecksOptions.Prepare(model, False)
        frmShearChecksOptions._parentForm = Form
        Form.Size = New Size(430, 365)
        Form.SetMinimumSize(frmShearChecksOptions.Size)
        Form.ShowDialog()
        Form.Dispose()
        frmShearChecksOptions.Dispose()
    End Sub

    Private Sub FindSameIdSimplebody()
        Dim ListCheck As New Generic.List(Of Integer)
        Dim IdSbString As String = ""
        Dim NewSBRef As New Generic.List(Of _3DMCore.SimpleBody)

        For Each cmp As _3DMCore.CompoundBody In model.Elements.Walls.WallCollection(0).Elements.CBodies
            For Each sb As _3DMCore.SimpleBody In cmp.Elements
                If Not ListCheck.Contains(sb.Id) Then
                    ListCheck.Add(sb.Id)
                Else
                    IdSbString = IdSbString & CStr(sb.Id) & ", "
                    NewSBRef.Add(sb)
                End If
            Next
        Next
        If NewSBRef.Count > 0 Then
            If ThemeManagementUI.ShowMessage.ShowMsg("Il seguente elenco di id è assegnato a più solai: " & IdSbString.ToString & " vuoi reindicizzare i solai con questi id?", MsgBoxStyle.Exclamation Or MsgBoxStyle.YesNo, "Debug", False) = MsgBoxResult.Yes Then
                For Each SimpleBody As _3DMCore.SimpleBody In NewSBRef
                    SimpleBody.Id = model.Numberer.GenerateNextFaceElementId
                Next
            End If
        Else
            ThemeManagementUI.ShowMessage.ShowMsg("Tutti i solai presentano un id univoco.", MsgBoxStyle.Information Or MsgBoxStyle.OkOnly, "Debug", False)
        End If
    End Sub

    Private Sub ChangeFrame2DTo3DToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ChangeFrame2DTo3DToolStripMenuItem.Click
        For Each spr As _3DMCore.FrameTemplate In model.Elements.FrameTemplates
            If spr.FrameType = _3DMCore.FrameTemplate.FrameTypeEnum.Beam2D Then
                spr.FrameType = _3DMCore.FrameTemplate.FrameTypeEnum.Beam3D
            End If
        Next
    End Sub

    Private Sub ChangeFrame3DTo2DToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripMenuItem44.Click
        For Each spr As _3DMCore.FrameTemplate In model.Elements.FrameTemplates
            If spr.FrameType = _3DMCore.FrameTemplate.FrameTypeEnum.Beam3D Then
                spr.FrameType = _3DMCore.FrameTemplate.FrameTypeEnum.Beam2D
            End If
        Next
    End Sub

    Private Sub FindCloneIdSBToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles FindCloneIdSBToolStripMenuItem.Click
        FindSameIdSimplebody()
    End Sub

    Private Sub MultilinguaToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles MultilinguaToolStripMenuItem.Click
        Dim BF As ReportLibrary.ReportManager = New ReportLibrary.ReportManager(model)
        BF.CreateManual(model, BaseMain.ReportTempFolder & "manuale", "res\help\MultiLangManual")
    End Sub


    'Verifica se è presente un solo pilastrino all'intersezione del piano selezionato con un pilastro presente nella cinematismo
    Public Overrides Function CheckSuperpositionColumnCorner() As Boolean
        'controllo se più intersezioni si trovano sullo stesso punto del pilastro
        Dim NIntersections As Integer = 0
        For Each LowestPlanIntersection As _3DMCore.TDBIntersectionInfo In model.PlanIntersections
            For Each ColumnCanvasTrace As _3DMCore.TDBGeometryFrame In model.Elements.Walls.WallCollection(0).Traces.TraceCollection(0).GFrames
                If ColumnCanvasTrace.Column AndAlso LowestPlanIntersection.Point.IsCoincidentWith(New _3DMCore.TDBPoint(ColumnCanvasTrace.V0), 0.01F) Then
                    NIntersections = NIntersections + 1
                    GoTo Loop_for_ColumnCanvasTrace
                End If
            Next
Loop_for_ColumnCanvasTrace:
        Next

        If NIntersections = 1 Then
            ThemeManagementUI.ShowMessage.ShowMsg(lang3dm.Language.GetFromDictionary("Messages", "SuperpositionCornerColumn3"), MsgBoxStyle.Information Or MsgBoxStyle.OkOnly, "3DMacro", False)
            Return False
        ElseIf NIntersections > 1 Then
            ThemeManagementUI.ShowMessage.ShowMsg(lang3dm.Language.GetFromDictionary("Messages", "SuperpositionCornerColumn4") & NIntersections.ToString & lang3dm.Language.GetFromDictionary("Messages", "SuperpositionCornerColumn5"), MsgBoxStyle.Information Or MsgBoxStyle.OkOnly, "3DMacro", False)
            Return False
        End If

        Return True
    End Function

    Private Sub MainForm_MouseWheel(sender As Object, e As MouseEventArgs) Handles Me.MouseWheel
    End Sub
End Class
