' Panel control that edits a PanelOverridingFeatures set for a wall region. It covers optional
' thickness and masonry-material overrides and, outside arch use, one reinforcement kind chosen in
' ComboBox1 with its format picked in AllFormatTypeCFI. Init must run first: it stores the model,
' the feature set, the preview picture box and the container four parent levels up, reads the
' parent region's material and thickness, and loads oFeats into the controls while suspendevent is
' True. Afterwards the handlers write changes into oFeats, some only after Override tests Drape
' fibres on a test region, then call ChangeInReinfDamageArea on the container and refresh the
' picture box. A rejected change is undone by putting the previous oFeats value back into the
' control.
Imports _3DMCore
Imports lang3dm
Imports ThemeManagementUI
Imports ModelManagement
Public Class ReinforcementToolUserControl2

    Private model As _3DMCore.Model
    ''' <summary>
    ''' Feature set passed to Init; every handler reads and writes the overrides through this field.
    ''' </summary>
    Private oFeats As PanelOverridingFeatures
    Public BaseMaterial As MasonryMaterial
    Public ParentRegionMaterial As PastableFormat
    Public ParentRegionThickness As Single
    ''' <summary>
    ''' True while values are loaded by code, so the change handlers do not treat them as user
    ''' edits; Init, CheckBox1's handler and CheckReinforceSuperposition set and clear it.
    ''' </summary>
    Private suspendevent As Boolean
    Private EXPb2 As ExPictureBox2
    Public PanelOverridingFeatures_ As PanelOverridingFeatures
    ''' <summary>
    ''' Expanded height restored by ToolStripButtonEspandi_Click; Init replaces the default with 235
    ''' or 365.
    ''' </summary>
    Private OriginalHeight As Integer = 400
    ''' <summary>
    ''' Container reached through Parent four times in Init; each accepted change is reported to it
    ''' through ChangeInReinfDamageArea, and its utility supplies the current mode of use.
    ''' </summary>
    Dim FENSALIX2parent As CoordinateContainerControl2
    ''' <summary>
    ''' Images for the expand/collapse button; Init replaces both with theme icons when a custom
    ''' theme is on.
    ''' </summary>
    Public Redux As Image = My.Resources.sm_updown111
    Public Expand As Image = My.Resources.sm_updown111
    ''' <summary>
    ''' Region being reinforced; when Init receives Nothing, the parent material is not read and
    ''' CheckReinforceSuperposition finds nothing to compare.
    ''' </summary>
    Dim ReinforcedRegion As TDBGeometryRegion

    Public Sub New()

        ' Chiamata richiesta dalla finestra di progettazione.
        InitializeComponent()

        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().
        InitDictionary()

    End Sub

    ''' <summary>
    ''' Captions come from the frmAddMeshConditionerFeature dictionary section; the lookup is
    ''' skipped in design mode.
    ''' </summary>
    Private Sub InitDictionary()

        If Not Me.DesignMode Then
            ToolStripLabel2.Text = Language.GetFromDictionary("frmAddMeshConditionerFeature", "Text", "Text", "Controls")
            GroupBox1.Text = Language.GetFromDictionary("frmAddMeshConditionerFeature", "GroupBox1", "Text", "Controls")
            CheckBox2.Text = Language.GetFromDictionary("frmAddMeshConditionerFeature", "CheckBox2", "Text", "Controls")
            CheckBox1.Text = Language.GetFromDictionary("frmAddMeshConditionerFeature", "CheckBox1", "Text", "Controls")
            GroupBox2.Text = Language.GetFromDictionary("frmAddMeshConditionerFeature", "GroupBox2", "Text", "Controls")
            ReinforcementLabel.Text = Language.GetFromDictionary("frmAddMeshConditionerFeature", "ReinforcementLabel", "Text", "Controls")
        End If
    End Sub

    ''' <summary>
    ''' WholeRegion chooses the caption given to the material list, and isarch hides the
    ''' reinforcement group and sets the shorter height. _frm supplies the preview picture box and,
    ''' when there is no region, the selected wall.
    ''' </summary>
    Public Sub Init(_model As _3DMCore.Model, oFeats_ As PanelOverridingFeatures, WholeRegion As Boolean, _ReinforcedRegion As TDBGeometryRegion, _frm As _3DMacroUI.frmPlanBuilder2, isarch As Boolean)
        ' Handlers check this flag so that the values loaded below are not written back to oFeats.
        ' CheckBox1's handler ignores it for everything but the thickness copy, so EXPb2 and
        ' FENSALIX2parent must be set before the Checked assignments.
        suspendevent = True

        Me.model = _model
        Me.oFeats = oFeats_
        EXPb2 = _frm.ExPictureBox1
        ' The control must sit four parent levels below a CoordinateContainerControl2, otherwise
        ' this conversion fails.
        FENSALIX2parent = Parent.Parent.Parent.Parent

        Me.ReinforcedRegion = _ReinforcedRegion
        If Not ReinforcedRegion Is Nothing Then
            ' Material and thickness are read from the wall template; any other format type raises
            ' runtime error 103, so only masonry and RC wall regions are accepted.
            Select Case ReinforcedRegion.Format.FormatType
                Case formatType.MasonryWall
                    ParentRegionMaterial = DirectCast(ReinforcedRegion.Format, MasonryWallTemplate).MasonryMaterial
                    ParentRegionThickness = DirectCast(ReinforcedRegion.Format, MasonryWallTemplate).Thickness
                Case formatType.RCWall
                    ParentRegionMaterial = DirectCast(ReinforcedRegion.Format, RCWallTemplate).ConcreteMaterial
                    ParentRegionThickness = DirectCast(ReinforcedRegion.Format, RCWallTemplate).Thickness
                Case Else
                    Error 103
            End Select
        Else
            ' Without a region only the thickness is taken, from the first trace of the selected
            ' wall when its Id is positive and that trace has a format; ParentRegionMaterial is
            ' left as it was.
            If _frm.utility.WallSelected.Id > 0 Then
                If Not _frm.utility.WallSelected.Traces.TraceCollection(0).Format Is Nothing Then
                    ParentRegionThickness = _frm.utility.WallSelected.Traces.TraceCollection(0).Format.Thickness
                End If
            End If
        End If

        Dim typeofreinf As String
        If WholeRegion Then
            typeofreinf = Language.GetFromDictionary("frmAddMeshConditionerFeature", "frmAddMeshConditionerFeature_Msg001")
        Else
            typeofreinf = Language.GetFromDictionary("frmAddMeshConditionerFeature", "frmAddMeshConditionerFeature_Msg002")
        End If
        ' The list offers MasonryMaterial formats only, and allowing Nothing lets the user clear
        ' the material override.
        Material_CFormatInput.PrepareFIL(_model, formatType.MasonryMaterial, Nothing, typeofreinf)
        Material_CFormatInput.SetAllowNothing(True)

        ' Thickness uses the length units of the unit set at index 1 and accepts values of 0 or
        ' more.
        UnitsControl1.PrepareLen(_model, UnitsControl.ValidationType.LargerOrEqual, 0, 1, "", Nothing, Nothing)
        UnitsControl1.SetUnits(_model.UnitSets.UnitSetCollection(1))
        UnitsControl1.Assign(oFeats.Thickness, True, 6)

        ' Only a change of state raises CheckBox1_CheckedChanged. For example, with
        ' OverrideThickness True the handler runs, keeps the loaded thickness because suspendevent
        ' is True, and writes it back to oFeats.
        CheckBox1.Checked = oFeats.OverrideThickness
        CheckBox2.Checked = oFeats.OverrideMaterial

        Material_CFormatInput.SetFormat(oFeats.Material, False)

        ' Enabled is set here because CheckBox1's handler may not have run (unchanged state) and
        ' CheckBox2's handler returns early on suspendevent.
        UnitsControl1.Enabled = oFeats.OverrideThickness
        Material_CFormatInput.Enabled = oFeats.OverrideMaterial

        If isarch Then
            GroupBox2.Visible = False

            ' Without GroupBox2 the panel is 235 high, otherwise 365; OriginalHeight keeps the
            ' value for the expand button.
            Parent.Height = 235
            OriginalHeight = 235

        Else
            GroupBox2.Visible = True
            If Not ReinforcedRegion Is Nothing Then
                ' Reinforcement choice is enabled only for masonry wall regions; with no region
                ' the group keeps its current Enabled state.
                GroupBox2.Enabled = ReinforcedRegion.Format.FormatType = formatType.MasonryWall
            End If
            ' Item order fixes the indices both handlers switch on: 0 none, 1 CAMStripes, 2 Fiber,
            ' 3 InnerSteel, 4 ArmoxWall format lists.
            ComboBox1.Items.Clear()
            ComboBox1.Items.Add(Language.GetFromDictionary("frmAddMeshConditionerFeature", "None", "Text", "Controls"))
            ComboBox1.Items.Add(Language.GetFromDictionary("frmAddMeshConditionerFeature", "CAM", "Text", "Controls"))
            ComboBox1.Items.Add(Language.GetFromDictionary("frmAddMeshConditionerFeature", "Compositi", "Text", "Controls"))
            ComboBox1.Items.Add(Language.GetFromDictionary("frmAddMeshConditionerFeature", "MasonrySteel", "Text", "Controls"))
            ComboBox1.Items.Add(Language.GetFromDictionary("frmAddMeshConditionerFeature", "Armox", "Text", "Controls"))

            ' CAM is tested before fibres, so if both flags were set the combo shows CAM.
            If oFeats.OverrideCAM Then
                ComboBox1.SelectedIndex = 1
                AllFormatTypeCFI.PrepareFIL(_model, formatType.CAMStripes, Nothing, "")
                AllFormatTypeCFI.SetAllowNothing(True)
                AllFormatTypeCFI.SetFormat(oFeats.CAM, False)
                AllFormatTypeCFI.Enabled = True
            ElseIf oFeats.OverrideFibers Then
                ' Fibre kind picks index and list. For example, a Drape template selects index 2
                ' and the Fiber list, MuraturaArmata selects 3 with InnerSteel, and Armox selects
                ' 4 with ArmoxWall; any other kind leaves index and list unchanged before
                ' SetFormat.
                Select Case oFeats.Fibers.ReinforceType
                    Case FibersTemplate.ReinforceTypeEnum.CracksSealing, FibersTemplate.ReinforceTypeEnum.FracturesSealing, FibersTemplate.ReinforceTypeEnum.Drape
                        ComboBox1.SelectedIndex = 2
                        AllFormatTypeCFI.PrepareFIL(_model, formatType.Fiber, Nothing, "")
                    Case FibersTemplate.ReinforceTypeEnum.MuraturaArmata
                        ComboBox1.SelectedIndex = 3
                        AllFormatTypeCFI.PrepareFIL(_model, formatType.InnerSteel, Nothing, "")
                    Case FibersTemplate.ReinforceTypeEnum.Armox
                        ComboBox1.SelectedIndex = 4
                        AllFormatTypeCFI.PrepareFIL(_model, formatType.ArmoxWall, Nothing, "")
                End Select
                AllFormatTypeCFI.SetAllowNothing(True)
                AllFormatTypeCFI.SetFormat(oFeats.Fibers, False)
                AllFormatTypeCFI.Enabled = True
            Else
                ' With neither CAM nor fibres overridden, the format list is prepared but disabled
                ' and empty.
                ComboBox1.SelectedIndex = 0
                AllFormatTypeCFI.Enabled = False
                AllFormatTypeCFI.SetAllowNothing(True)
                AllFormatTypeCFI.prepare_first(_model, Nothing, "")
                AllFormatTypeCFI.SetFormat(Nothing, False)

            End If

            Parent.Height = 365
            OriginalHeight = 365

        End If

        If ColorManagement.ApplyCustomTheme Then
            Dim vTheme = ColorManagement.Theme
            ColorManagement.ApplyThemeToControl(Me, False, False)

            ToolStripLabel2.ImageTransparentColor = Nothing
            ToolStripLabel2.Image = vTheme.Paste_Icon_16

            ToolStripButtonEspandi.ImageTransparentColor = Nothing
            ToolStripButtonEspandi.Image = vTheme.Coord_Redux_icon

            ' Kept for ToolStripButtonEspandi_Click; the button starts with the Redux icon because
            ' the panel starts expanded.
            Redux = vTheme.Coord_Redux_icon
            Expand = vTheme.Coord_Expand_icon

        End If

        ' Handlers are re-enabled only after every control shows the values from oFeats.
        suspendevent = False

    End Sub

    ''' <summary>
    ''' Turning the override on seeds the list with the parent material when it is a MasonryMaterial
    ''' format, otherwise with the first valid entry. Turning it off clears the list. Either way
    ''' oFeats.Material is then re-read from the list, so it matches what is shown.
    ''' </summary>
    Private Sub CheckBox2_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox2.CheckedChanged
        If suspendevent Then Return
        Material_CFormatInput.Enabled = CheckBox2.Checked
        oFeats.OverrideMaterial = CheckBox2.Checked

        If CheckBox2.Checked Then
            If Not ParentRegionMaterial Is Nothing AndAlso ParentRegionMaterial.FormatType = formatType.MasonryMaterial Then
                Material_CFormatInput.SetFormat(ParentRegionMaterial, False)
            Else
                Material_CFormatInput.SetFirstValid()
            End If
        Else
            Material_CFormatInput.SetFormat(Nothing, False)
        End If
        oFeats.Material = Material_CFormatInput.GetFormat

        FENSALIX2parent.ChangeInReinfDamageArea()

        EXPb2.Refresh()
    End Sub

    ''' <summary>
    ''' Runs even while suspendevent is True. A user check copies ParentRegionThickness, so a 0.3
    ''' wall gives oFeats.Thickness 0.3; unchecking sets the input and oFeats.Thickness to 0.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox1.CheckedChanged

        UnitsControl1.Enabled = CheckBox1.Checked
        oFeats.OverrideThickness = CheckBox1.Checked

        If CheckBox1.Checked Then
            If Not suspendevent Then
                ' Raising the flag around Assign keeps UnitsControl1_ValueChanged from running
                ' Override on this value set by code.
                suspendevent = True
                UnitsControl1.Assign(ParentRegionThickness, True, 6)
                suspendevent = False
            End If
        Else
            ' The previous flag is restored rather than cleared, so a call made during Init keeps
            ' suspendevent True until Init ends.
            Dim prevSuspend As Boolean = suspendevent
            suspendevent = True
            UnitsControl1.Assign(0, True, 6)
            suspendevent = prevSuspend
        End If

        oFeats.Thickness = UnitsControl1.GetValue(0)

        FENSALIX2parent.ChangeInReinfDamageArea()

        EXPb2.Refresh()

    End Sub

    ''' <summary>
    ''' Clearing the list drops the material override bit. A new material goes through Override; if
    ''' rejected, oFeats.Material is put back and the handler returns before the container and
    ''' preview are notified.
    ''' </summary>
    Private Sub Material_CFormatInput_ValueChanged() Handles Material_CFormatInput.ValueChanged
        If Material_CFormatInput.GetFormat Is Nothing Then
            oFeats.DontOverride(PanelOverridingFeatures.FeatureBitCode.Material)
        Else
            If Not Override(Material_CFormatInput.GetFormat, TryCast(AllFormatTypeCFI.GetFormat, FibersTemplate)) Then
                Material_CFormatInput.SetFormat(oFeats.Material, False)
                Return
            End If
        End If

        FENSALIX2parent.ChangeInReinfDamageArea()

        EXPb2.Refresh()
    End Sub

    ''' <summary>
    ''' ParentForm must be a frmPlanBuilder2, and its own suspendEvent also silences this handler.
    ''' </summary>
    Private Sub UnitsControl1_ValueChanged() Handles UnitsControl1.ValueChanged
        'Ignora l'evento non desiderato OnValueChanged durante l'apertura del controllo
        If suspendevent OrElse CType(ParentForm, frmPlanBuilder2).suspendEvent Then Return
        ' Only a valid entry reaches Override; a rejected one is replaced by oFeats.Thickness. An
        ' invalid entry skips Override and goes straight to notification, leaving oFeats.Thickness
        ' as it was.
        If UnitsControl1.IsValid AndAlso Not Override(UnitsControl1.GetValue(0), TryCast(AllFormatTypeCFI.GetFormat, FibersTemplate)) Then
            UnitsControl1.Assign(oFeats.Thickness, True, 6)
            Exit Sub
        Else

            FENSALIX2parent.ChangeInReinfDamageArea()

            EXPb2.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Only composite fibres in RegionReinforcement mode are validated. The check runs on a copy of
    ''' the first region of the selected mesh conditioner with the proposed values applied. oFeats
    ''' changes only if CheckMasonryMaterialDalteRen accepts it. A False result tells the caller to
    ''' restore the previous value.
    ''' </summary>
    Private Function Override(material As MasonryMaterial, Fiber As FibersTemplate) As Boolean
        If Not Fiber Is Nothing AndAlso FENSALIX2parent.utility.modeOfUseCurrent = BaseLyr.ModeOfUseEnum.RegionReinforcement Then
            If Fiber.ReinforceType = FibersTemplate.ReinforceTypeEnum.Drape Then
                ' WBRegionCollection of the selected mesh conditioner must hold a region at index
                ' 0. The test region gets a new PanelOverridingFeatures built from that region's
                ' features, so setting Fibers and Material changes only the test object.
                Dim originalReg As TDBGeometryRegion = DirectCast(ModelManagement.ModelSelector.GetSelectedMeshConditioner(False).WBRegionCollection(0), TDBGeometryRegion)
                Dim testreg As New TDBGeometryRegion(Nothing, originalReg)
                testreg.OverridingFeatures = New PanelOverridingFeatures(originalReg.OverridingFeatures)
                testreg.OverridingFeatures.Fibers = Fiber
                testreg.OverridingFeatures.OverrideFibers = True
                testreg.OverridingFeatures.Material = material
                ' IsReg and GoWithNet are passed to the check but not read afterwards; only its
                ' Boolean result decides.
                Dim IsReg As Boolean = False
                Dim GoWithNet As Boolean = False
                If ModelManagement.RegionOperations.CheckMasonryMaterialDalteRen(testreg, IsReg, GoWithNet) Then
                    oFeats.Override(material)
                Else
                    Return False
                End If
            Else
                oFeats.Override(material)
            End If
        Else
            oFeats.Override(material)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Thickness counterpart of the material Override, with the same Drape-only test in
    ''' RegionReinforcement mode. True means oFeats now holds the thickness; False means oFeats is
    ''' unchanged.
    ''' </summary>
    Private Function Override(thickness As Single, Fiber As FibersTemplate) As Boolean

        If Not Fiber Is Nothing AndAlso FENSALIX2parent.utility.modeOfUseCurrent = BaseLyr.ModeOfUseEnum.RegionReinforcement Then
            If Fiber.ReinforceType = FibersTemplate.ReinforceTypeEnum.Drape Then
                Dim originalReg As TDBGeometryRegion = DirectCast(ModelManagement.ModelSelector.GetSelectedMeshConditioner(False).WBRegionCollection(0), TDBGeometryRegion)
                Dim testreg As New TDBGeometryRegion(Nothing, originalReg)
                testreg.OverridingFeatures = New PanelOverridingFeatures(originalReg.OverridingFeatures)
                testreg.OverridingFeatures.Fibers = Fiber
                testreg.OverridingFeatures.OverrideFibers = True
                testreg.OverridingFeatures.Thickness = thickness
                Dim IsReg As Boolean = False
                Dim GoWithNet As Boolean = False
                If ModelManagement.RegionOperations.CheckMasonryMaterialDalteRen(testreg, IsReg, GoWithNet) Then
                    oFeats.Override(thickness)
                Else
                    Return False
                End If

            Else
                oFeats.Override(thickness)
            End If

        Else
            oFeats.Override(thickness)
        End If

        Return True
    End Function

    ''' <summary>
    ''' Indices 1 to 4 first refuse the choice when an overlapping region already overrides fibres
    ''' or CAM. They then load the matching list, pick its first valid entry and store it in oFeats.
    ''' On success the other bit is cleared, so only one of CAM and fibres stays overridden.
    ''' </summary>
    Private Sub ComboBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox1.SelectedIndexChanged
        If suspendevent Then Return

        Select Case ComboBox1.SelectedIndex
            ' "None" disables and empties the list and drops both the CAM and fibre overrides.
            Case 0
                AllFormatTypeCFI.Enabled = False
                AllFormatTypeCFI.SetAllowNothing(True)
                AllFormatTypeCFI.prepare_first(model, Nothing, "")
                AllFormatTypeCFI.SetFormat(Nothing, False)
                oFeats.DontOverride(PanelOverridingFeatures.FeatureBitCode.CAM)
                oFeats.DontOverride(PanelOverridingFeatures.FeatureBitCode.Fibers)
            Case 1
                If CheckReinforceSuperposition("CAM") Then Exit Sub

                AllFormatTypeCFI.PrepareFIL(model, formatType.CAMStripes, Nothing, "")
                AllFormatTypeCFI.SetAllowNothing(True)
                AllFormatTypeCFI.Enabled = True
                AllFormatTypeCFI.SetFirstValid()
                oFeats.Override(CType(AllFormatTypeCFI.GetFormat, CAMStripesTemplate))
                oFeats.DontOverride(PanelOverridingFeatures.FeatureBitCode.Fibers)
            Case 2
                If CheckReinforceSuperposition("a Fibre") Then Exit Sub

                AllFormatTypeCFI.PrepareFIL(model, formatType.Fiber, Nothing, "")
                AllFormatTypeCFI.SetAllowNothing(True)
                AllFormatTypeCFI.Enabled = True
                AllFormatTypeCFI.SetFirstValid()
                ' Only composites go through Override, which can reject a Drape fibre; on
                ' rejection the handler exits before CAM is cleared and before the container is
                ' notified.
                If Not Override(AllFormatTypeCFI.GetFormat) Then
                    Exit Sub
                End If
                oFeats.DontOverride(PanelOverridingFeatures.FeatureBitCode.CAM)
            Case 3
                If CheckReinforceSuperposition("Muratura armata") Then Exit Sub

                AllFormatTypeCFI.PrepareFIL(model, formatType.InnerSteel, Nothing, "")
                AllFormatTypeCFI.SetAllowNothing(True)
                AllFormatTypeCFI.Enabled = True
                AllFormatTypeCFI.SetFirstValid()
                ' Steel and Armox formats are stored as FibersTemplate without the Drape test, so
                ' they share the Fibers bit with composites.
                oFeats.Override(CType(AllFormatTypeCFI.GetFormat, FibersTemplate))
                oFeats.DontOverride(PanelOverridingFeatures.FeatureBitCode.CAM)
            Case 4
                If CheckReinforceSuperposition("Armox") Then Exit Sub

                AllFormatTypeCFI.PrepareFIL(model, formatType.ArmoxWall, Nothing, "")
                AllFormatTypeCFI.SetAllowNothing(True)
                AllFormatTypeCFI.Enabled = True
                AllFormatTypeCFI.SetFirstValid()
                oFeats.Override(CType(AllFormatTypeCFI.GetFormat, FibersTemplate))
                oFeats.DontOverride(PanelOverridingFeatures.FeatureBitCode.CAM)
        End Select


        FENSALIX2parent.ChangeInReinfDamageArea()

        EXPb2.Refresh()

    End Sub

    ''' <summary>
    ''' The new list entry is handled by combo index; index 0 returns at once since the list is
    ''' disabled then. Choosing the empty entry drops the CAM or Fibers bit.
    ''' </summary>
    Private Sub AllFormatTypeCFI_ValueChanged() Handles AllFormatTypeCFI.ValueChanged
        If suspendevent Then Exit Sub

        Select Case ComboBox1.SelectedIndex
            Case 0
                Exit Sub
            Case 1
                If AllFormatTypeCFI.GetFormat Is Nothing Then
                    oFeats.DontOverride(PanelOverridingFeatures.FeatureBitCode.CAM)
                Else
                    oFeats.Override(DirectCast(AllFormatTypeCFI.GetFormat, CAMStripesTemplate))
                End If

            Case 2
                If AllFormatTypeCFI.GetFormat Is Nothing Then
                    oFeats.DontOverride(PanelOverridingFeatures.FeatureBitCode.Fibers)
                Else

                    ' A rejected composite is replaced by oFeats.Fibers and the handler returns
                    ' without notifying.
                    If Not Override(DirectCast(AllFormatTypeCFI.GetFormat, FibersTemplate)) Then
                        AllFormatTypeCFI.SetFormat(oFeats.Fibers, False)
                        Return
                    End If
                End If

            Case 3, 4
                If AllFormatTypeCFI.GetFormat Is Nothing Then
                    oFeats.DontOverride(PanelOverridingFeatures.FeatureBitCode.Fibers)
                Else
                    oFeats.Override(DirectCast(AllFormatTypeCFI.GetFormat, FibersTemplate))
                End If
        End Select

        FENSALIX2parent.ChangeInReinfDamageArea()

        EXPb2.Refresh()

    End Sub

    ''' <summary>
    ''' Returns True after a warning when a regularly filled region of the same trace overlaps
    ''' ReinforcedRegion and already overrides fibres or CAM, so the caller abandons the new choice.
    ''' The message joins two dictionary texts around rinf and ends with the existing
    ''' reinforcement's ToString. Fibres are tested before CAM; a region overriding neither is
    ''' skipped.
    ''' </summary>
    Private Function CheckReinforceSuperposition(rinf As String) As Boolean
        ' The flag stays True for the scan and is set to False, not restored, on every exit, so
        ' callers cannot rely on an earlier True value.
        suspendevent = True
        ' With no region there is nothing to compare, so the result is False.
        If Not ReinforcedRegion Is Nothing Then
            For Each testreg As TDBGeometryRegion In ReinforcedRegion.Trace.Regions
                If testreg.FillRegular AndAlso Not testreg.OverridingFeatures Is Nothing AndAlso
                        RegionOperations.IsRegionSuperposition(ReinforcedRegion, testreg, False) Then
                    Dim msgFlag As Boolean
                    If testreg.OverridingFeatures.OverrideFibers Then
                        msgFlag = False
                        ShowMessage.ShowMsg(Language.GetFromDictionary("frmAddMeshConditionerFeature", "frmAddMeshConditionerFeature_Msg042") & rinf & Language.GetFromDictionary("frmAddMeshConditionerFeature", "frmAddMeshConditionerFeature_Msg043") & testreg.OverridingFeatures.Fibers.ToString & ".", MsgBoxStyle.Exclamation, "3DMacro",
                                   msgFlag, False, -1)
                        suspendevent = False
                        Return True
                    ElseIf testreg.OverridingFeatures.OverrideCAM Then
                        msgFlag = False
                        ShowMessage.ShowMsg(Language.GetFromDictionary("frmAddMeshConditionerFeature", "frmAddMeshConditionerFeature_Msg042") & rinf & Language.GetFromDictionary("frmAddMeshConditionerFeature", "frmAddMeshConditionerFeature_Msg043") & testreg.OverridingFeatures.CAM.ToString & ".", MsgBoxStyle.Exclamation, "3DMacro",
                                   msgFlag, False, -1)
                        suspendevent = False
                        Return True
                    End If
                End If
            Next
        End If
        suspendevent = False
        Return False
    End Function

    ''' <summary>
    ''' Fibre counterpart: in RegionReinforcement mode a Drape template is tried on a test region
    ''' first, and format must not be Nothing there because its ReinforceType is read. Other kinds
    ''' and other modes are stored directly.
    ''' </summary>
    Private Function Override(format As FibersTemplate) As Boolean
        If FENSALIX2parent.utility.modeOfUseCurrent = BaseLyr.ModeOfUseEnum.RegionReinforcement Then
            If format.ReinforceType = FibersTemplate.ReinforceTypeEnum.Drape Then
                Dim originalReg As TDBGeometryRegion = DirectCast(ModelManagement.ModelSelector.GetSelectedMeshConditioner(False).WBRegionCollection(0), TDBGeometryRegion)
                Dim testreg As New TDBGeometryRegion(Nothing, originalReg)
                testreg.OverridingFeatures = New PanelOverridingFeatures(originalReg.OverridingFeatures)
                testreg.OverridingFeatures.Fibers = format
                testreg.OverridingFeatures.OverrideFibers = True
                Dim IsReg As Boolean = False
                Dim GoWithNet As Boolean = False
                If ModelManagement.RegionOperations.CheckMasonryMaterialDalteRen(testreg, IsReg, GoWithNet) Then
                    oFeats.Override(format)
                Else
                    Return False
                End If
            Else
                oFeats.Override(format)
            End If

        Else
            oFeats.Override(format)
        End If

        Return True
    End Function

    ''' <summary>
    ''' Collapses the parent to the toolbar height or restores OriginalHeight, swapping the icon.
    ''' Example: with OriginalHeight 365 and ToolStrip3 25 high, a click sets 25 and shows Expand.
    ''' The next click finds 25 not greater than 25, restores 365 and shows Redux.
    ''' </summary>
    Private Sub ToolStripButtonEspandi_Click(sender As Object, e As EventArgs) Handles ToolStripButtonEspandi.Click
        If Parent.Height > ToolStrip3.Height Then
            ToolStripButtonEspandi.Image = Expand
            Parent.Height = ToolStrip3.Height
        Else
            ToolStripButtonEspandi.Image = Redux
            Parent.Height = OriginalHeight
        End If
    End Sub

End Class
