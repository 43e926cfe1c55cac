Imports System.Windows.Forms

Partial Public Class frmDetailsOnElementTemplates
    Inherits ThemeManagementUI.FormBase

    Private Sub UnitsControlThickness_ValueChanged() Handles UnitsControlThickness.ValueChanged
        ParentFormEditTemplates.Modified = model.Keeper.IsUsedCopy(CurrentFormat)
        CType(CurrentFormat, MasonryWallTemplate).Thickness = UnitsControlThickness.GetValue
    End Sub

    Public Sub ShowDetails(p As PastableFormat)
        If p Is Nothing Then
            Exit Sub
        End If

        CurrentFormat = p
        Select Case p.FormatType
            Case formatType.MasonryPanel
                tShowDetails(CType(p, MasonryWallTemplate))
            Case formatType.RCWall
                tShowDetails(CType(p, RCWallTemplate))
            Case formatType.Frame
                tShowDetails(CType(p, FrameTemplate))
            Case formatType.Foundation
                tShowDetails(CType(p, FoundationTemplate))
            Case formatType.FloorSection
                tShowDetails(CType(p, FloorSection))
            Case formatType.Floor
                tShowDetails(CType(p, FloorTemplate))
            Case formatType.NLink
                tShowDetails(CType(p, NLinkTemplate))
            Case formatType.FULinear
                tShowDetails(CType(p, FULinear))
            Case formatType.FUElastoPlastic
                tShowDetails(CType(p, FUElastoPlastic))
            Case formatType.GroundMotions
                tShowDetails(CType(p, GroundMotion))
            Case Else
                ThemeManagementUI.ShowMessage.CustomBoxMsgs("frmDetailsOnElementTemplates_unknowformat", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "3DMacro")
        End Select
    End Sub

    Public Sub tShowDetails(p As MasonryWallTemplate)
        Dim m As Boolean = ParentFormEditTemplates.Modified
        Dim i As Integer
        CurrentFormat = p
        If model.BlockLevel = Model.BlockLevels.None Then
            UpdateModelBlockForPanelTemplate(model)
        End If
        UnitsControlThickness.Assign(p.Thickness)
        CFormatInput11.SetFormat(p.MasonryMaterial)
        i = CurrentFormat.Stage
        NumericUpDown1.Value = i

        SplitContainer10.Panel1Collapsed = False
        SplitContainer10.Panel2Collapsed = True
        SetMasonryTypeImage()
        If model.BlockLevel <> Model.BlockLevels.None Then
            UpdateModelBlockForPanelTemplate(model)
        End If
        ParentFormEditTemplates.Modified = m
    End Sub

    Public Sub tShowDetails(p As RCWallTemplate)
        Dim m As Boolean = ParentFormEditTemplates.Modified
        CurrentFormat = p
        If model.BlockLevel = Model.BlockLevels.None Then
            UpdateModelBlockForRCWallTemplate(model)
        End If

        UnitsControl7.Assign(p.Thickness)
        CFormatInput19.SetFormat(p.ConcreteMaterial)
        CFormatInput18.SetFormat(p.ReinforcementMaterial)
        ReinforcementInput1.Assign(p.VRebars)
        ReinforcementInput2.Assign(p.HRebars)
        UnitsControl6.Assign(p.VStep)
        UnitsControl59.Assign(p.HStep)

        If model.BlockLevel <> Model.BlockLevels.None Then
            UpdateModelBlockForRCWallTemplate(model)
        End If
        ParentFormEditTemplates.Modified = m
    End Sub

    Public Sub tShowDetails(p As FloorTemplate)
        Dim m As Boolean = ParentFormEditTemplates.Modified
        CurrentFormat = p
        If model.BlockLevel = Model.BlockLevels.None Then
            UpdateModelBlockForFloorTemplate(model)
        End If

        CFormatInput3.SetFormat(p.Section)

        Select Case p.StructuralBehaviour
            Case FloorTemplate.StructuralType.LoadArea
                RadioButton6.Checked = True
            Case FloorTemplate.StructuralType.Rigid
                RadioButton5.Checked = True
            Case FloorTemplate.StructuralType.Plate
                RadioButton29.Checked = True
        End Select

        UnitsControl58.Assign(p.GetOwnWeight)
        If p.OwnWeightAuto Then
            RadioButton10.Checked = True
        Else
            RadioButton9.Checked = True
        End If

        If model.BlockLevel <> Model.BlockLevels.None Then
            UpdateModelBlockForFloorTemplate(model)
        End If
        ParentFormEditTemplates.Modified = m
    End Sub

    Public Sub tShowDetails(p As FrameTemplate)
        Dim m As Boolean = ParentFormEditTemplates.Modified
        CurrentFormat = p
        If model.BlockLevel = Model.BlockLevels.None Then
            UpdateModelBlockForFrameTemplate(model)
        End If

        TextBox13.Text = p.Section.GetDescription(0)
        TextBox14.Text = p.Section.GetDescription(1)
        p.Section.RebarsDescription(RichTextBox1)
        TextBox16.Text = p.Section.GetDescription(2)
        CFormatInput5.SetFormat(p.Section)
        PictureBox4.Invalidate()

        If p.SectionNode Is Nothing Then
            SplitContainer2.Panel2Collapsed = True
        Else
            SplitContainer2.Panel1Collapsed = True
            TextBox10.Text = p.SectionNode.GetDescription(0)
            TextBox7.Text = p.SectionNode.GetDescription(1)
            p.SectionNode.RebarsDescription(RichTextBox2)
            TextBox8.Text = p.SectionNode.GetDescription(2)
            If p.NodalLengthCriterion = FrameTemplate.NodalLengthCriteria.Relative Then
                RadioButton12.Checked = True
            Else
                RadioButton11.Checked = True
            End If
            UnitsControl14.Assign(p.RelativeLength)
            UnitsControl15.Assign(p.AbsoluteLength)
            CFormatInput1.SetFormat(p.SectionNode)
            PictureBox1.Invalidate()
        End If

        ComboBox2.SelectedIndex = p.FrameType
        Select Case p.FrameType
            Case FrameTemplate.FrameTypeEnum.Beam2D
                TextBox9.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnElementTemplates", "frmDetailsOnElementTemplates_Msg025")
            Case FrameTemplate.FrameTypeEnum.Column
                TextBox9.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnElementTemplates", "frmDetailsOnElementTemplates_Msg026")
            Case FrameTemplate.FrameTypeEnum.Tie
                TextBox9.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnElementTemplates", "frmDetailsOnElementTemplates_Msg027")
            Case FrameTemplate.FrameTypeEnum.Beam3D
                TextBox9.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnElementTemplates", "frmDetailsOnElementTemplates_Msg028")
            Case Else
                TextBox9.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnElementTemplates", "frmDetailsOnElementTemplates_Msg029")
        End Select

        If Not p.Section Is Nothing Then
            p.Section.UpdateRegions()
            p.Section.UpdateVertices()
        End If

        PictureBox4.Invalidate()
        PictureBox1.Invalidate()
        '-----------------------s b
        Select Case p.PlasticRotationCriterion
            Case FrameTemplate.PlasticRotationCriteria.Regulation
                RadioButton1.Checked = True
            Case FrameTemplate.PlasticRotationCriteria.FixedLp
                RadioButton2.Checked = True
            Case FrameTemplate.PlasticRotationCriteria.FixedLpFactor
                RadioButton7.Checked = True
        End Select
        UnitsControl9.Assign(p.CustomPlasticLenFactor)
        UnitsControl12.Assign(p.CustomPlasticLen)
        UnitsControl11.Assign(p.GammaE)
        Select Case p.PlasticHingePositioning
            Case FrameTemplate.PlasticHingePosition.Nodes
                RadioButton18.Checked = True
            Case FrameTemplate.PlasticHingePosition.NodesAndCenter
                RadioButton17.Checked = True
            Case FrameTemplate.PlasticHingePosition.Everywhere
                RadioButton16.Checked = True
        End Select

        SuspendQuestion = True
        CheckBox1.Checked = p.IgnoreInteraction
        SuspendQuestion = False
        '-----------------------e b
        If model.BlockLevel <> Model.BlockLevels.None Then
            UpdateModelBlockForFrameTemplate(model)
        End If
        ParentFormEditTemplates.Modified = m
    End Sub

    Public Sub tShowDetails(p As FoundationTemplate)
        Dim m As Boolean = ParentFormEditTemplates.Modified
        CurrentFormat = p
        SuspendFoundationEvents = True
        If p.FoundationShape = FoundationTemplate.FoundationShapeEnum.Line Then
            RadioButton15.Checked = True
            SplitContainer4.Panel2Collapsed = True
            RadioButton31.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnElementTemplates", "frmDetailsOnElementTemplates_Msg030")
            Label75.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnElementTemplates", "frmDetailsOnElementTemplates_Msg031")
        Else
            RadioButton8.Checked = True
            SplitContainer4.Panel1Collapsed = True
            RadioButton31.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnElementTemplates", "frmDetailsOnElementTemplates_Msg032")
            Label75.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnElementTemplates", "frmDetailsOnElementTemplates_Msg033")
        End If

        ComboBox1.Items.Clear()
        ComboBox3.Items.Clear()
        ComboBox4.Items.Clear()
        ComboBox6.Items.Clear()
        ComboBox7.Items.Clear()
        ComboBox8.Items.Clear()
        ComboBox1.Items.Add(lang3dm.Language.GetFromDictionary("frmDetailsOnElementTemplates", "frmDetailsOnElementTemplates_Msg034"))
        ComboBox3.Items.Add(lang3dm.Language.GetFromDictionary("frmDetailsOnElementTemplates", "frmDetailsOnElementTemplates_Msg035"))
        ComboBox4.Items.Add(lang3dm.Language.GetFromDictionary("frmDetailsOnElementTemplates", "frmDetailsOnElementTemplates_Msg036"))
        ComboBox6.Items.Add(lang3dm.Language.GetFromDictionary("frmDetailsOnElementTemplates", "frmDetailsOnElementTemplates_Msg037"))
        ComboBox7.Items.Add(lang3dm.Language.GetFromDictionary("frmDetailsOnElementTemplates", "frmDetailsOnElementTemplates_Msg038"))
        ComboBox8.Items.Add(lang3dm.Language.GetFromDictionary("frmDetailsOnElementTemplates", "frmDetailsOnElementTemplates_Msg039"))
        ComboBox1.Items.Add(lang3dm.Language.GetFromDictionary("frmDetailsOnElementTemplates", "frmDetailsOnElementTemplates_Msg040"))
        ComboBox3.Items.Add(lang3dm.Language.GetFromDictionary("frmDetailsOnElementTemplates", "frmDetailsOnElementTemplates_Msg041"))
        ComboBox4.Items.Add(lang3dm.Language.GetFromDictionary("frmDetailsOnElementTemplates", "frmDetailsOnElementTemplates_Msg042"))
        ComboBox6.Items.Add(lang3dm.Language.GetFromDictionary("frmDetailsOnElementTemplates", "frmDetailsOnElementTemplates_Msg043"))
        ComboBox7.Items.Add(lang3dm.Language.GetFromDictionary("frmDetailsOnElementTemplates", "frmDetailsOnElementTemplates_Msg044"))
        ComboBox8.Items.Add(lang3dm.Language.GetFromDictionary("frmDetailsOnElementTemplates", "frmDetailsOnElementTemplates_Msg045"))
        ComboBox1.Items.Add(lang3dm.Language.GetFromDictionary("frmDetailsOnElementTemplates", "frmDetailsOnElementTemplates_Msg046"))
        ComboBox3.Items.Add(lang3dm.Language.GetFromDictionary("frmDetailsOnElementTemplates", "frmDetailsOnElementTemplates_Msg047"))
        ComboBox4.Items.Add(lang3dm.Language.GetFromDictionary("frmDetailsOnElementTemplates", "frmDetailsOnElementTemplates_Msg048"))
        ComboBox6.Items.Add(lang3dm.Language.GetFromDictionary("frmDetailsOnElementTemplates", "frmDetailsOnElementTemplates_Msg049"))
        ComboBox7.Items.Add(lang3dm.Language.GetFromDictionary("frmDetailsOnElementTemplates", "frmDetailsOnElementTemplates_Msg050"))
        ComboBox8.Items.Add(lang3dm.Language.GetFromDictionary("frmDetailsOnElementTemplates", "frmDetailsOnElementTemplates_Msg051"))
        PrepareRigidRestraint()

        If p.FoundationType = FoundationTemplate.FoundationTypeEnum.RigidRestraint Then
            SplitContainer3.Panel1Collapsed = True
            RadioButton30.Checked = True
            GroupBox23Enabled(False)
            GroupBox12.Enabled = False
            GroupBox24.Enabled = False
            PictureBox2.Invalidate()
        Else
            SplitContainer3.Panel2Collapsed = True
            RadioButton31.Checked = True
            GroupBox23Enabled(True)
            GroupBox12.Enabled = True
            GroupBox24.Enabled = True
            PictureBox2.Invalidate()
        End If

        If p.SoilType = FoundationTemplate.SoilTypeEnum.LinearElastic Then
            RadioButton32.Checked = True
        Else
            RadioButton33.Checked = True
        End If

        UnitsControl2.Assign(p.SubFoundationExtraWidth)
        UnitsControl80.Assign(p.SoilK)
        CFormatInput17.SetFormat(p.Section)
        UnitsControl37.Assign(p.RigidFoundationWidth)
        UnitsControl30.Assign(p.SubFoundationWidth)
        UnitsControl31.Assign(p.SubFoundationLength)

        If model.BlockLevel = Model.BlockLevels.None Then
            UpdateModelBlockForFoundationTemplate(model)
        End If
        If model.BlockLevel <> Model.BlockLevels.None Then
            UpdateModelBlockForFoundationTemplate(model)
        End If
        SuspendFoundationEvents = False
        PictureBox2.Invalidate()
        ParentFormEditTemplates.Modified = m
    End Sub

    Public Sub tShowDetails(p As NLinkTemplate)
        Dim m As Boolean = ParentFormEditTemplates.Modified
        If model.BlockLevel = Model.BlockLevels.None Then
            UpdateModelBlockForNLinkTemplate(model)
        End If
        CurrentFormat = p

        ComboBox30.SelectedIndex = p.X
        ComboBox29.SelectedIndex = p.Y
        ComboBox28.SelectedIndex = p.Z
        ComboBox27.SelectedIndex = p.RX
        ComboBox26.SelectedIndex = p.RY
        ComboBox25.SelectedIndex = p.RZ

        CFormatInput4.SetFormat(p.Xlaw)
        CFormatInput6.SetFormat(p.Ylaw)
        CFormatInput7.SetFormat(p.Zlaw)
        CFormatInput8.SetFormat(p.RXlaw)
        CFormatInput9.SetFormat(p.RYlaw)
        CFormatInput10.SetFormat(p.RZlaw)

        TextBox1.Text = BaseLyr.UtilBase.FormatStd(p.DampX)
        TextBox2.Text = BaseLyr.UtilBase.FormatStd(p.DampY)
        TextBox3.Text = BaseLyr.UtilBase.FormatStd(p.DampZ)
        TextBox4.Text = BaseLyr.UtilBase.FormatStd(p.DampRX)
        TextBox5.Text = BaseLyr.UtilBase.FormatStd(p.DampRY)
        TextBox6.Text = BaseLyr.UtilBase.FormatStd(p.DampRZ)

        If model.BlockLevel <> Model.BlockLevels.None Then
            UpdateModelBlockForNLinkTemplate(model)
        End If
        ParentFormEditTemplates.Modified = m
    End Sub

    Public Sub tShowDetails(p As FULinear)
        Dim m As Boolean = ParentFormEditTemplates.Modified
        CurrentFormat = p
        If model.BlockLevel = Model.BlockLevels.None Then
            UpdateModelBlockForFULinear(model)
        End If

        If p.Rotational Then
            UnitsControl54.Assign(p.k)
        Else
            UnitsControl51.Assign(p.k)
        End If

        If model.BlockLevel <> Model.BlockLevels.None Then
            UpdateModelBlockForFULinear(model)
        End If
        ParentFormEditTemplates.Modified = m
    End Sub

    Public Sub tShowDetails(p As FUElastoPlastic)
        Dim m As Boolean = ParentFormEditTemplates.Modified
        CurrentFormat = p
        If model.BlockLevel = Model.BlockLevels.None Then
            UpdateModelBlockForFUElastoPlastic(model)
        End If

        If p.Rotational Then
            UnitsControl56.Assign(p.k)
            UnitsControl57.Assign(p.Fy)
            UnitsControl55.Assign(p.uc)
        Else
            UnitsControl49.Assign(p.k)
            UnitsControl50.Assign(p.Fy)
            UnitsControl52.Assign(p.uc)
        End If

        If model.BlockLevel <> Model.BlockLevels.None Then
            UpdateModelBlockForFUElastoPlastic(model)
        End If
        ParentFormEditTemplates.Modified = m
    End Sub

    Public Sub tShowDetails(p As FloorSection)
        Dim m As Boolean = ParentFormEditTemplates.Modified
        CurrentFormat = p
        If model.BlockLevel = Model.BlockLevels.None Then
            UpdateModelBlockForFloorSections(model)
        End If

        SuspendFloorSectionEvents = True
        TabControl4.SelectedIndex = p.Slab
        ShowFloorSectionDimensionalParameters(p)
        UnitsControl67.Assign(p.SWA)
        ShowFloorSectionEquivalentParameters(p)
        SuspendFloorSectionEvents = False

        If model.BlockLevel <> Model.BlockLevels.None Then
            UpdateModelBlockForFloorSections(model)
        End If
        ParentFormEditTemplates.Modified = m
    End Sub

    Public Sub tShowDetails(p As GroundMotion)
        Dim m As Boolean = ParentFormEditTemplates.Modified
        If model.BlockLevel = Model.BlockLevels.None Then
            UpdateModelBlockForGroundMotions(model)
        End If
        CurrentFormat = p

        ToolStripTextBox1.Text = CStr(p.DT)
        p.ShowDataIn(DataGridView4)

        If model.BlockLevel <> Model.BlockLevels.None Then
            UpdateModelBlockForGroundMotions(model)
        End If
        ParentFormEditTemplates.Modified = m
    End Sub

    Public Function GetDetailsPanelFor(p As PastableFormat) As System.Windows.Forms.Panel
        If p Is Nothing Then
            Return Nothing
        End If

        CurrentFormat = p
        Select Case p.FormatType
            Case formatType.MasonryPanel
                Return tGetDetailsPanelFor(CType(p, MasonryWallTemplate))
            Case formatType.RCWall
                Return tGetDetailsPanelFor(CType(p, RCWallTemplate))
            Case formatType.Frame
                Return tGetDetailsPanelFor(CType(p, FrameTemplate))
            Case formatType.Foundation
                Return tGetDetailsPanelFor(CType(p, FoundationTemplate))
            Case formatType.FloorSection
                Return tGetDetailsPanelFor(CType(p, FloorSection))
            Case formatType.Floor
                Return tGetDetailsPanelFor(CType(p, FloorTemplate))
            Case formatType.NLink
                Return tGetDetailsPanelFor(CType(p, NLinkTemplate))
            Case formatType.FULinear
                Return tGetDetailsPanelFor(CType(p, FULinear))
            Case formatType.FUElastoPlastic
                Return tGetDetailsPanelFor(CType(p, FUElastoPlastic))
            Case formatType.GroundMotions
                Return tGetDetailsPanelFor(CType(p, GroundMotion))
        End Select
        Return Nothing
    End Function

    Private Function tGetDetailsPanelFor(p As MasonryWallTemplate) As System.Windows.Forms.Panel
        Return Panel1
    End Function

    Private Function tGetDetailsPanelFor(p As RCWallTemplate) As System.Windows.Forms.Panel
        Return Panel20
    End Function

    Private Function tGetDetailsPanelFor(p As FloorTemplate) As System.Windows.Forms.Panel
        Return Panel6
    End Function

    Private Function tGetDetailsPanelFor(p As FrameTemplate) As System.Windows.Forms.Panel
        Return Panel2
    End Function

    Private Function tGetDetailsPanelFor(p As FoundationTemplate) As System.Windows.Forms.Panel
        Return Panel3
    End Function

    Private Function tGetDetailsPanelFor(p As FloorSection) As System.Windows.Forms.Panel
        Return Panel17
    End Function

    Private Function tGetDetailsPanelFor(p As NLinkTemplate) As System.Windows.Forms.Panel
        Return Panel10
    End Function

    Private Function tGetDetailsPanelFor(p As FULinear) As System.Windows.Forms.Panel
        If p.Rotational Then
            Return Panel13
        Else
            Return Panel11
        End If
    End Function

    Private Function tGetDetailsPanelFor(p As FUElastoPlastic) As System.Windows.Forms.Panel
        If p.Rotational Then
            Return Panel14
        Else
            Return Panel12
        End If
    End Function

    Private Function tGetDetailsPanelFor(p As GroundMotion) As System.Windows.Forms.Panel
        Return Panel15
    End Function

    Private Sub CFormatInput5_ValueChanged() Handles CFormatInput5.ValueChanged
        'NECESSARIO PER L'EVENTO DI MODIFICA NEGLI ALTRI CONTROLLI
        Dim f As Section
        Dim d As FrameTemplate
        Dim s As String
        If CFormatInput5.GetFormat Is Nothing Then
            s = InputBox(lang3dm.Language.GetFromDictionary("frmDetailsOnElementTemplates", "frmDetailsOnElementTemplates_Msg052"), "3DMacro", lang3dm.Language.GetFromDictionary("frmDetailsOnElementTemplates", "frmDetailsOnElementTemplates_Msg053"))
            f = New Section(s, model)
            model.Elements.FrameSections.Add(f)
            d = CType(CurrentFormat, FrameTemplate)
            d.Section = f

            Dim frm As New frmFrameSection
            frm.Prepare(model, FormatRepositories, d)
            frm.ShowDialog()
            frm.Dispose()

            CFormatInput5.PrepareFIL(model, formatType.FrameSection, f, lang3dm.Language.GetFromDictionary("frmDetailsOnElementTemplates", "frmDetailsOnElementTemplates_Msg054"))
            CFormatInput5.SetAllowNothing(False)
            tShowDetails(d)
        Else
            d = CType(CurrentFormat, FrameTemplate)
            d.Section = CType(CFormatInput5.GetFormat, Section)
            tShowDetails(d)
        End If
        PictureBox4.Invalidate()
    End Sub

    Private Sub CFormatInput1_ValueChanged() Handles CFormatInput1.ValueChanged
        Dim f As Section
        Dim d As FrameTemplate
        Dim s As String
        If CFormatInput1.GetFormat Is Nothing Then
            s = InputBox(lang3dm.Language.GetFromDictionary("frmDetailsOnElementTemplates", "frmDetailsOnElementTemplates_Msg055"), "3DMacro", lang3dm.Language.GetFromDictionary("frmDetailsOnElementTemplates", "frmDetailsOnElementTemplates_Msg056"))
            f = New Section(s, model)
            model.Elements.FrameSections.Add(f)
            d = CType(CurrentFormat, FrameTemplate)
            d.SectionNode = f

            Dim frm As New frmFrameSection
            frm.Prepare(model, FormatRepositories, d)
            frm.ShowDialog()
            frm.Dispose()

            CFormatInput1.PrepareFIL(model, formatType.FrameSection, f, lang3dm.Language.GetFromDictionary("frmDetailsOnElementTemplates", "frmDetailsOnElementTemplates_Msg057"))
            CFormatInput1.SetAllowNothing(False)
            tShowDetails(d)
        Else
            d = CType(CurrentFormat, FrameTemplate)
            d.SectionNode = CType(CFormatInput1.GetFormat, Section)
            tShowDetails(d)
        End If
        PictureBox1.Invalidate()
    End Sub

    '_________________________________________________________________NON stanno bene qua
    Private Sub UnitsControl49_ValueChanged() Handles UnitsControl49.ValueChanged
        CType(CurrentFormat, FUElastoPlastic).k = UnitsControl49.GetValue
    End Sub

    Private Sub UnitsControl50_ValueChanged() Handles UnitsControl50.ValueChanged
        CType(CurrentFormat, FUElastoPlastic).Fy = UnitsControl50.GetValue
    End Sub

    Private Sub UnitsControl51_ValueChanged() Handles UnitsControl51.ValueChanged
        CType(CurrentFormat, FULinear).k = UnitsControl51.GetValue
    End Sub

    Private Sub ComboBox30_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox30.SelectedIndexChanged
        CType(CurrentFormat, NLinkTemplate).X = CType(ComboBox30.SelectedIndex, NLink.NLinkControlType)
        CFormatInput4.Enabled = (CType(CurrentFormat, NLinkTemplate).X = NLink.NLinkControlType.Controlled)
        TextBox1.Enabled = (CType(CurrentFormat, NLinkTemplate).X = NLink.NLinkControlType.Controlled)
    End Sub

    Private Sub ComboBox29_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox29.SelectedIndexChanged
        CType(CurrentFormat, NLinkTemplate).Y = CType(ComboBox29.SelectedIndex, NLink.NLinkControlType)
        CFormatInput6.Enabled = (CType(CurrentFormat, NLinkTemplate).Y = NLink.NLinkControlType.Controlled)
        TextBox2.Enabled = (CType(CurrentFormat, NLinkTemplate).Y = NLink.NLinkControlType.Controlled)
    End Sub

    Private Sub ComboBox28_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox28.SelectedIndexChanged
        CType(CurrentFormat, NLinkTemplate).Z = CType(ComboBox28.SelectedIndex, NLink.NLinkControlType)
        CFormatInput7.Enabled = (CType(CurrentFormat, NLinkTemplate).Z = NLink.NLinkControlType.Controlled)
        TextBox3.Enabled = (CType(CurrentFormat, NLinkTemplate).Z = NLink.NLinkControlType.Controlled)
    End Sub

    Private Sub ComboBox27_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox27.SelectedIndexChanged
        CType(CurrentFormat, NLinkTemplate).RX = CType(ComboBox27.SelectedIndex, NLink.NLinkControlType)
        CFormatInput8.Enabled = (CType(CurrentFormat, NLinkTemplate).RX = NLink.NLinkControlType.Controlled)
        TextBox4.Enabled = (CType(CurrentFormat, NLinkTemplate).RX = NLink.NLinkControlType.Controlled)
    End Sub

    Private Sub ComboBox26_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox26.SelectedIndexChanged
        CType(CurrentFormat, NLinkTemplate).RY = CType(ComboBox26.SelectedIndex, NLink.NLinkControlType)
        CFormatInput9.Enabled = (CType(CurrentFormat, NLinkTemplate).RY = NLink.NLinkControlType.Controlled)
        TextBox5.Enabled = (CType(CurrentFormat, NLinkTemplate).RY = NLink.NLinkControlType.Controlled)
    End Sub

    Private Sub ComboBox25_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox25.SelectedIndexChanged
        CType(CurrentFormat, NLinkTemplate).RZ = CType(ComboBox25.SelectedIndex, NLink.NLinkControlType)
        CFormatInput10.Enabled = (CType(CurrentFormat, NLinkTemplate).RZ = NLink.NLinkControlType.Controlled)
        TextBox6.Enabled = (CType(CurrentFormat, NLinkTemplate).RZ = NLink.NLinkControlType.Controlled)
    End Sub

    Private Sub TextBox1_TextChanged(sender As Object, e As EventArgs) Handles TextBox1.TextChanged
        CType(CurrentFormat, NLinkTemplate).DampX = BaseLyr.UtilBase.ValSingle(TextBox1.Text)
    End Sub

    Private Sub TextBox2_TextChanged(sender As Object, e As EventArgs) Handles TextBox2.TextChanged
        CType(CurrentFormat, NLinkTemplate).DampY = BaseLyr.UtilBase.ValSingle(TextBox2.Text)
    End Sub

    Private Sub TextBox3_TextChanged(sender As Object, e As EventArgs) Handles TextBox3.TextChanged
        CType(CurrentFormat, NLinkTemplate).DampZ = BaseLyr.UtilBase.ValSingle(TextBox3.Text)
    End Sub

    Private Sub TextBox4_TextChanged(sender As Object, e As EventArgs) Handles TextBox4.TextChanged
        CType(CurrentFormat, NLinkTemplate).DampRX = BaseLyr.UtilBase.ValSingle(TextBox4.Text)
    End Sub

    Private Sub TextBox5_TextChanged(sender As Object, e As EventArgs) Handles TextBox5.TextChanged
        CType(CurrentFormat, NLinkTemplate).DampRY = BaseLyr.UtilBase.ValSingle(TextBox5.Text)
    End Sub

    Private Sub TextBox6_TextChanged(sender As Object, e As EventArgs) Handles TextBox6.TextChanged
        CType(CurrentFormat, NLinkTemplate).DampRZ = BaseLyr.UtilBase.ValSingle(TextBox6.Text)
    End Sub

    Private Sub CFormatInput4_ValueChanged() Handles CFormatInput4.ValueChanged
        CType(CurrentFormat, NLinkTemplate).Xlaw = CType(CFormatInput4.GetFormat, FULaw)
    End Sub

    Private Sub CFormatInput6_ValueChanged() Handles CFormatInput6.ValueChanged
        CType(CurrentFormat, NLinkTemplate).Ylaw = CType(CFormatInput6.GetFormat, FULaw)
    End Sub

    Private Sub CFormatInput7_ValueChanged() Handles CFormatInput7.ValueChanged
        CType(CurrentFormat, NLinkTemplate).Zlaw = CType(CFormatInput7.GetFormat, FULaw)
    End Sub

    Private Sub CFormatInput8_ValueChanged() Handles CFormatInput8.ValueChanged
        CType(CurrentFormat, NLinkTemplate).RXlaw = CType(CFormatInput8.GetFormat, FULaw)
    End Sub

    Private Sub CFormatInput9_ValueChanged() Handles CFormatInput9.ValueChanged
        CType(CurrentFormat, NLinkTemplate).RYlaw = CType(CFormatInput9.GetFormat, FULaw)
    End Sub

    Private Sub CFormatInput10_ValueChanged() Handles CFormatInput10.ValueChanged
        CType(CurrentFormat, NLinkTemplate).RZlaw = CType(CFormatInput10.GetFormat, FULaw)
    End Sub

    Private Sub UnitsControl52_ValueChanged() Handles UnitsControl52.ValueChanged
        CType(CurrentFormat, FUElastoPlastic).uc = UnitsControl52.GetValue
    End Sub

    Private Sub UnitsControl54_ValueChanged() Handles UnitsControl54.ValueChanged
        CType(CurrentFormat, FULinear).k = UnitsControl54.GetValue
    End Sub

    Private Sub UnitsControl56_ValueChanged() Handles UnitsControl56.ValueChanged
        CType(CurrentFormat, FUElastoPlastic).k = UnitsControl56.GetValue
    End Sub

    Private Sub UnitsControl55_ValueChanged() Handles UnitsControl55.ValueChanged
        CType(CurrentFormat, FUElastoPlastic).uc = UnitsControl55.GetValue
    End Sub

    Private Sub UnitsControl57_ValueChanged() Handles UnitsControl57.ValueChanged
        CType(CurrentFormat, FUElastoPlastic).Fy = UnitsControl57.GetValue
    End Sub

    Private Sub ToolStripTextBox1_TextChanged(sender As Object, e As EventArgs) Handles ToolStripTextBox1.TextChanged
        CType(CurrentFormat, GroundMotion).DT = BaseLyr.UtilBase.ValSingle(ToolStripTextBox1.Text)
        FunctionDTUpdated()
    End Sub

End Class
