' Edits the fiber-reinforcement properties of a frame section's FibersTemplate using a dialog of
' unit-aware input controls. Prepare must run first: it binds the model, sets validation ranges,
' backs up the model's fiber templates and loads localized texts. ShowDetails then receives the
' format to edit, and for frame sections tShowDetails copies the section's FiberTemplate into the
' controls. The combo box either picks one of three preset fiber types, which fill fixed defaults
' and lock most fields, or picks the last entry, which unlocks them. The radio buttons choose
' paste or mechanical anchoring, and the accept button writes the controls back through
' SaveAndClose.
Imports ThemeManagementUI
Imports lang3dm

Public Class frmFiberMaterials

    Public DontShowDetails As Boolean
    ''' <summary>
    ''' formato attualmente visualizzato
    ''' </summary>
    Public CurrentFormat As PastableFormat
    Public model As Model
    ''' <summary>
    ''' Only this parent is notified of edits: its Modified flag is set by the combo box, the radio
    ''' buttons and SaveAndClose.
    ''' </summary>
    Public ParentFormEditTemplates As frmEditTemplates
    Public ParentFormLoadType As frmLoadType
    Public ParentFormMasonryMaterial As frmMasonryMaterial
    Public ParentFormFrameSection As frmFrameSection
    Public SuspendValuesReading As Boolean

    Public FiberDimensionLineH As SectionShapeDimensionLine
    Public FiberDimensionLineV As SectionShapeDimensionLine
    Public FiberDimensionLineD As SectionShapeDimensionLine
    ''' <summary>
    ''' Filled by Prepare with one independent copy per fiber template of the model, built with
    ''' CopyFrom, so later edits to the live templates do not reach it.
    ''' </summary>
    Public bkFiberReinforceTemplate As PastableFormatCollection

#Region " Variables "

    Private EnableHCam As Boolean = False
    Private EnableVCam As Boolean = False
    Private EnableDCam As Boolean = False
    ''' <summary>
    ''' Raised while values are pushed into controls, so change handlers neither mark the parent
    ''' modified nor overwrite loaded values with preset defaults.
    ''' </summary>
    Private Suspend As Boolean = False

    ''' <summary>
    ''' True only while SetReadOnlyUC or the radio handler toggle controls; SaveAndClose writes
    ''' eta_a and the later fields only when it is False.
    ''' </summary>
    Private FromSetReadOnly As Boolean = False
    ''' <summary>
    ''' When True, SaveAndClose skips writing grm_h, rho, f_fd and the anchor type.
    ''' </summary>
    Private SuspendUpdate As Boolean = False
#End Region

#Region " Form "

    Public Sub Prepare(ByVal m As Model)

        model = m

        ' Suspended during setup so control changes made here do not trigger the change handlers.
        Suspend = True

        UnitsControl1.PrepareForcePerSurface(model, UnitsControl.ValidationType.Positive, 0, 1, "", Nothing, Nothing)
        UnitsControl1.SetUnits(model.UnitSets.Find("N", "mm", "s"))

        UnitsControl4.PrepareForcePerSurface(model, UnitsControl.ValidationType.Positive, 0, 1, "", Nothing, Nothing)
        UnitsControl4.SetUnits(model.UnitSets.Find("N", "mm", "s"))

        UnitsControl5.PreparePure(model, UnitsControl.ValidationType.Positive, 0, 1, "", "%", Nothing, Nothing, Nothing, Nothing, False)

        UnitsControl6.PrepareGrammar(model, UnitsControl.ValidationType.Positive, 0, 1, "", Nothing, Nothing)

        UnitsControl17.PrepareDensity(model, UnitsControl.ValidationType.Positive, 0, 1, "", Nothing, Nothing)
        UnitsControl17.SetUnits(model.UnitSets.Find("N", "m", "s"))

        ' The safety factor field accepts only 1.1 to 1.25 and the efficiency field only 0.5 to
        ' 0.95; every preset in SetFiberDefault falls inside these ranges, for example 1.25 and
        ' 0.85 for the first preset.
        UnitsControl3.PreparePure(model, UnitsControl.ValidationType.Interval, 1.1, 1.25, "", "", Nothing, Nothing, Nothing, Nothing, False)
        UnitsControl7.PreparePure(model, UnitsControl.ValidationType.Interval, 0.5, 0.95, "", "", Nothing, Nothing, Nothing, Nothing, False)

        ' Fields are read-only unless the last combo entry is selected; with the four entries
        ' added by InitDictionary, only index 3 unlocks them.
        SetReadOnlyUC(ComboBox1.SelectedIndex <> ComboBox1.Items.Count - 1)

        RadioButton3.Checked = True

        'Backup del template originale
        bkFiberReinforceTemplate = New PastableFormatCollection
        Dim ft As FibersTemplate
        Dim cFT As PastableFormat

        ' Each template gets a fresh placeholder copy, so the collection holds snapshots rather
        ' than references to the model's templates.
        For Each ft In model.Elements.Fibers
            cFT = New FibersTemplate("temp", model, "", "", True, FibersTemplate.ReinforceTypeEnum.Drape)
            cFT.CopyFrom(ft)
            bkFiberReinforceTemplate.Add(cFT)
        Next

        Suspend = False
        SuspendValuesReading = True

        InitDictionary()

        If ColorManagement.ApplyCustomTheme Then
            Dim th As Theme = ColorManagement.Theme
            ColorManagement.ApplyThemeToControl(Me, True, True)
            ToolStripButton8.ImageTransparentColor = System.Drawing.Color.Empty
            ToolStripButton8.Image = th.Close_Icon_16
            ToolStripButton6.ImageTransparentColor = System.Drawing.Color.Empty
            ToolStripButton6.Image = th.Accept_Icon_16
        End If

    End Sub

    ''' <summary>
    ''' Texts are looked up per control under the form's name, so a missing dictionary entry affects
    ''' only that control.
    ''' </summary>
    Public Sub InitDictionary()
        Dim sPath As String = "Controls"
        GroupBox1.Text = Language.GetFromDictionary("frmFiberMaterials", "GroupBox1", "Text", sPath)
        GroupBox4.Text = Language.GetFromDictionary("frmFiberMaterials", "GroupBox4", "Text", sPath)
        Label11.Text = Language.GetFromDictionary("frmFiberMaterials", "Label11", "Text", sPath)
        Label27.Text = Language.GetFromDictionary("frmFiberMaterials", "Label27", "Text", sPath)
        Label6.Text = Language.GetFromDictionary("frmFiberMaterials", "Label6", "Text", sPath)
        Label7.Text = Language.GetFromDictionary("frmFiberMaterials", "Label7", "Text", sPath)
        RadioButton3.Text = Language.GetFromDictionary("frmFiberMaterials", "RadioButton3", "Text", sPath)
        RadioButton4.Text = Language.GetFromDictionary("frmFiberMaterials", "RadioButton4", "Text", sPath)
        Me.Text = Language.GetFromDictionary("frmFiberMaterials", "Text", "Text", sPath)
        ToolStripButton6.Text = Language.GetFromDictionary("frmFiberMaterials", "ToolStripButton6", "Text", sPath)
        ToolStripButton8.Text = Language.GetFromDictionary("frmFiberMaterials", "ToolStripButton8", "Text", sPath)


        ' The order of these four entries must match the indices tested in SetFiberDefault and
        ' ComboBox1_SelectedIndexChanged and the FiberType values cast in SaveAndClose.
        ComboBox1.Items.Clear()
        ComboBox1.Items.Add(Language.GetFromDictionary("frmFiberMaterials", "ComboBox1_Item1", "Text", sPath))
        ComboBox1.Items.Add(Language.GetFromDictionary("frmFiberMaterials", "ComboBox1_Item2", "Text", sPath))
        ComboBox1.Items.Add(Language.GetFromDictionary("frmFiberMaterials", "ComboBox1_Item3", "Text", sPath))
        ComboBox1.Items.Add(Language.GetFromDictionary("frmFiberMaterials", "ComboBox1_Item4", "Text", sPath))

    End Sub

    ''' <summary>
    ''' A Nothing argument leaves the form untouched. When NewFormat is True, preset defaults for
    ''' the current combo selection replace the loaded values, and this happens even after the
    ''' unknown-format message.
    ''' </summary>
    Public Sub ShowDetails(ByVal p As PastableFormat, Optional ByVal NewFormat As Boolean = False)

        If p Is Nothing Then Exit Sub

        CurrentFormat = p

        Select Case p.FormatType
            Case formatType.FrameSection
                tShowDetails()
            Case Else
                ShowMessage.CustomBoxMsgs("frmDetailsOnElementTemplates_unknowformat", MsgBoxStyle.Critical, "3DMacro")
        End Select
        If NewFormat = True Then
            SetFiberDefault()
        End If
    End Sub

    ''' <summary>
    ''' Requires CurrentFormat to be a Section; DirectCast throws for any other type.
    ''' </summary>
    Public Sub tShowDetails()


        'Fiber
        Dim f As FibersTemplate = DirectCast(CurrentFormat, Section).FiberTemplate

        ' Keeps the combo handler from calling SetFiberDefault when FiberType is assigned below,
        ' which would replace the stored values with presets.
        Suspend = True

        Select Case f.AnchorType
            Case Is = FibersTemplate.AnchorTypeEnum.Paste
                RadioButton3.Checked = True

            Case Is = FibersTemplate.AnchorTypeEnum.Mechanic
                RadioButton4.Checked = True

        End Select

        UnitsControl1.Assign(f.E, True, 6)
        UnitsControl4.Assign(f.sigma, True, 6)
        UnitsControl5.Assign(f.epsilon, True, 6)
        UnitsControl6.Assign(f.grm_h, True, 6)
        UnitsControl17.Assign(f.rho, True, 6)

        ComboBox1.SelectedIndex = f.FiberType

        SetReadOnlyUC(ComboBox1.SelectedIndex <> ComboBox1.Items.Count - 1)
        ' The design strength must lie strictly between 0 and the tensile strength just loaded, so
        ' this bound is set before f_fd is assigned.
        UnitsControl12.PrepareForcePerSurface(model, UnitsControl.ValidationType.OpenInterval, 0, UnitsControl4.GetValue(0), "", Nothing, Nothing)

        UnitsControl12.Assign(f.f_fd, True, 6)

        UpdateOptimalLength()

        UnitsControl3.Assign(f.gamma_f, True, 6)
        UnitsControl7.Assign(f.eta_a, True, 6)

        ' Repeated here because CheckedChanged does not fire when the stored anchor type matches
        ' the radio state already set.
        Label25.Visible = Not RadioButton4.Checked
        Label6.Visible = Not RadioButton4.Checked
        UnitsControl5.Visible = Not RadioButton4.Checked


        Suspend = False

    End Sub

#End Region

#Region " values management "


    ''' <summary>
    ''' Requires CurrentFormat to be a CAMStripesTemplate. It stores DStep = D·sin(2·atan(H/V)),
    ''' which equals 2·H·V/D; for HStep 3 and VStep 4, D is 5 and DStep is 24/5 = 4.8.
    ''' </summary>
    Public Function CalcDdensity() As Single
        Dim D As Single
        Dim beta As Single
        D = Math.Sqrt(Math.Pow(DirectCast(CurrentFormat, CAMStripesTemplate).HStep, 2) + Math.Pow(DirectCast(CurrentFormat, CAMStripesTemplate).VStep, 2))

        beta = 2 * Math.Atan(DirectCast(CurrentFormat, CAMStripesTemplate).HStep / DirectCast(CurrentFormat, CAMStripesTemplate).VStep)
        DirectCast(CurrentFormat, CAMStripesTemplate).DStep = D * Math.Sin(Math.PI - (beta))
        Return DirectCast(CurrentFormat, CAMStripesTemplate).DStep
    End Function

    ''' <summary>
    ''' The overload runs first so the read-only state is settled before the defaults are written.
    ''' </summary>
    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        ComboBox1_SelectedIndexChanged()
        If Suspend Then Exit Sub

        SetFiberDefault()

    End Sub
    Private Sub ComboBox1_SelectedIndexChanged()

        If Suspend Then Exit Sub

        If ParentFormEditTemplates IsNot Nothing Then ParentFormEditTemplates.Modified = True
        If CurrentFormat Is Nothing Then Exit Sub
        ' Indices 0 to 2 are presets that lock the material fields; index 3 leaves them editable.
        Select Case ComboBox1.SelectedIndex
            Case Is = 0 'Carbonio CFRP
                SetReadOnlyUC(True)

            Case Is = 1 'Vetro GFRP
                SetReadOnlyUC(True)
            Case Is = 2  'Aramidiche AFRP
                SetReadOnlyUC(True)
            Case Is = 3 'Personalizzata
                SetReadOnlyUC(False)

        End Select

    End Sub
    ''' <summary>
    ''' The safety factor and design strength fields are not included, so they stay editable even
    ''' for presets.
    ''' </summary>
    Friend Sub SetReadOnlyUC(ByVal yes As Boolean)

        FromSetReadOnly = True
        UnitsControl1.SetReadOnly(yes, False)
        UnitsControl4.SetReadOnly(yes, False)
        UnitsControl5.SetReadOnly(yes, False)
        UnitsControl17.SetReadOnly(yes, False)
        UnitsControl6.SetReadOnly(yes, False)
        UnitsControl7.SetReadOnly(yes, False)
        FromSetReadOnly = False
    End Sub
    ''' <summary>
    ''' Handles both radio buttons. Visibility is updated even while Suspend is set: mechanical
    ''' anchoring shows the design-strength field and hides the strain field, and paste anchoring
    ''' does the opposite.
    ''' </summary>
    Private Sub RadioButton3_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButton3.CheckedChanged, RadioButton4.CheckedChanged
        If Not Suspend AndAlso ParentFormEditTemplates IsNot Nothing Then ParentFormEditTemplates.Modified = True
        If CurrentFormat Is Nothing Then Exit Sub

        FromSetReadOnly = True
        Label8.Visible = RadioButton4.Checked
        UnitsControl12.Visible = RadioButton4.Checked

        Label25.Visible = Not RadioButton4.Checked
        Label6.Visible = Not RadioButton4.Checked
        UnitsControl5.Visible = Not RadioButton4.Checked

        FromSetReadOnly = False

        SuspendUpdate = True
        SuspendUpdate = False
    End Sub


#End Region
    ''' <summary>
    ''' A custom or empty selection matches no case, so the current values are kept; only the three
    ''' presets overwrite the fields.
    ''' </summary>
    Private Sub SetFiberDefault()
        Select Case ComboBox1.SelectedIndex
            Case Is = 0 'Carbonio CFRP
                UnitsControl1.Assign(28000, True, 6)
                UnitsControl4.Assign(410, True, 6)
                UnitsControl5.Assign(1.6, True, 6)
                UnitsControl17.Assign(0.0000000175, True, 6)
                UnitsControl6.Assign(0.00000000016, True, 6)
                UnitsControl3.Assign(1.25, True, 6)
                UnitsControl7.Assign(0.85, True, 6)

            Case Is = 1 'Vetro GFRP
                UnitsControl1.Assign(8000, True, 6)
                UnitsControl4.Assign(350, True, 6)
                UnitsControl5.Assign(4.5, True, 6)
                UnitsControl17.Assign(0.000000025, True, 6)
                UnitsControl6.Assign(0.00000000008, True, 6)
                UnitsControl3.Assign(1.25, True, 6)
                UnitsControl7.Assign(0.65, True, 6)
            Case Is = 2  'Aramidiche AFRP
                UnitsControl1.Assign(8000, True, 6)
                UnitsControl4.Assign(370, True, 6)
                UnitsControl5.Assign(3.7, True, 6)
                UnitsControl17.Assign(0.0000000145, True, 6)
                UnitsControl6.Assign(0.00000000008, True, 6)
                UnitsControl3.Assign(1.25, True, 6)
                UnitsControl7.Assign(0.75, True, 6)

        End Select
        ' Runs for every selection, and needs the section's Material to be a ConcreteMaterial,
        ' because the cast there throws otherwise.
        UpdateOptimalLength()
    End Sub

#Region " Close, accept and X button management "

    ''' <summary>
    ''' NewFiberMaterial is called on the section before SaveAndClose writes the control values into
    ''' its FiberTemplate.
    ''' </summary>
    Private Sub ToolStripButton6_Click_1(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButton6.Click

        DirectCast(CurrentFormat, Section).NewFiberMaterial(model)

        DirectCast(CurrentFormat, Section).NeedUpdate = True

        SaveAndClose()
        Me.Dispose()
    End Sub
    ''' <summary>
    ''' Reads three control values into eps_ct, and each one is overwritten by the next. The last
    ''' statement takes the concrete fct of the edited section divided by 0.7.
    ''' </summary>
    Private Sub UpdateOptimalLength()
        Dim eps_ct As Single

        eps_ct = UnitsControl1.GetValue(0)
        eps_ct = UnitsControl6.GetValue(0)
        eps_ct = UnitsControl17.GetValue(0)

        eps_ct = (DirectCast(DirectCast(CurrentFormat, Section).Material, ConcreteMaterial).fct / 0.7)

    End Sub
    ''' <summary>
    ''' Closes without copying any control value back, and marks the template's SuspendUpdate;
    ''' SaveAndClose clears that same flag.
    ''' </summary>
    Private Sub ToolStripButton8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton8.Click
        Me.Dispose()
        DirectCast(CurrentFormat, Section).FiberTemplate.SuspendUpdate = True
    End Sub

    ''' <summary>
    ''' Writes the controls back into the section's FiberTemplate. The FromSetReadOnly and
    ''' SuspendUpdate gates pass whenever those flags have been reset by the methods that raise
    ''' them.
    ''' </summary>
    Private Sub SaveAndClose()
        DirectCast(CurrentFormat, Section).FiberTemplate.SuspendUpdate = False
        If ParentFormEditTemplates IsNot Nothing Then ParentFormEditTemplates.Modified = True
        If CurrentFormat Is Nothing Then Exit Sub


        ' The combo index is cast directly to FiberTypeEnum, relying on the entry order set in
        ' InitDictionary.
        DirectCast(CurrentFormat, Section).FiberTemplate.FiberType = CType(ComboBox1.SelectedIndex, FibersTemplate.FiberTypeEnum)

        DirectCast(CurrentFormat, Section).FiberTemplate.E = UnitsControl1.GetValue(0)
        DirectCast(CurrentFormat, Section).FiberTemplate.sigma = UnitsControl4.GetValue(0)
        ' The design-strength bound is refreshed from the tensile strength being saved, before
        ' f_fd is read below.
        UnitsControl12.PrepareForcePerSurface(model, UnitsControl.ValidationType.OpenInterval, 0, UnitsControl4.GetValue(0), "", Nothing, Nothing)
        DirectCast(CurrentFormat, Section).FiberTemplate.epsilon = UnitsControl5.GetValue(0)

        DirectCast(CurrentFormat, Section).FiberTemplate.gamma_f = UnitsControl3.GetValue(0)
        If FromSetReadOnly = False Then
            DirectCast(CurrentFormat, Section).FiberTemplate.eta_a = UnitsControl7.GetValue(0)
            If SuspendUpdate = False Then
                DirectCast(CurrentFormat, Section).FiberTemplate.grm_h = UnitsControl6.GetValue(0)
                DirectCast(CurrentFormat, Section).FiberTemplate.rho = UnitsControl17.GetValue(0)
                UpdateOptimalLength()
                DirectCast(CurrentFormat, Section).FiberTemplate.f_fd = UnitsControl12.GetValue(0)
                If RadioButton3.Checked = True Then
                    DirectCast(CurrentFormat, Section).FiberTemplate.AnchorType = FibersTemplate.AnchorTypeEnum.Paste

                Else
                    DirectCast(CurrentFormat, Section).FiberTemplate.AnchorType = FibersTemplate.AnchorTypeEnum.Mechanic

                End If
            End If
        End If
    End Sub

#End Region

End Class
