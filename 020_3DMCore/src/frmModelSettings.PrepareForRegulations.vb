' Loads a Model into the settings form. Prepare fills the general fields and builds a working
' collection of regulation objects from the model's regulations. It then hands off to one
' regulation-specific method, chosen by the type of the model's current regulation. The working
' fields (bkRegulations, bkCurrentRegulation, bkLocationData, bkLimitStatesLocked,
' bkExistingBuilding) are the state those methods read, so Prepare sets them before dispatching.
' Each regulation method toggles panels, fills combo boxes with its own labels, maps its enum
' values to list indices and shows derived values such as eta, with Suspend flags around the steps
' that set controls from code.
Imports System.IO
Imports BaseLyr
Imports LicenseUti
Imports lang3dm
Imports BelleLio
Imports System.Drawing

Imports ThemeManagementUI

Partial Public Class frmModelSettings
    Inherits FormBase


#Region "Subs"

    ''' <summary>
    ''' Prepare Form
    ''' </summary>
    Public Sub Prepare(ByVal m As Model, Optional ByVal CalledByWizard_ As Boolean = False)

        ' When a custom theme is on, the form and the location visualizer are themed and five
        ' toolbar buttons get the theme's icons; ImageTransparentColor is set to Empty first so
        ' that no color in the new icons is turned transparent.
        If ColorManagement.ApplyCustomTheme = True Then
            Dim theme As Theme = ColorManagement.Theme
            'Apply theme
            ColorManagement.ApplyThemeToControl(Me)
            ColorManagement.ApplyThemeToControl(Me.LocationVisualizer1)
            Me.ToolStripButton8.ImageTransparentColor = Drawing.Color.Empty
            Me.ToolStripButton8.Image = theme.Close_Icon_16

            Me.ToolStripButton6.ImageTransparentColor = Drawing.Color.Empty
            Me.ToolStripButton6.Image = theme.Accept_Icon_16

            Me.ToolStripButton10.ImageTransparentColor = Drawing.Color.Empty
            Me.ToolStripButton10.Image = theme.Save_Icon_16

            Me.ToolStripButton11.ImageTransparentColor = Drawing.Color.Empty
            Me.ToolStripButton11.Image = theme.Open_Icon_16

            Me.ToolStripButton12.ImageTransparentColor = Drawing.Color.Empty
            Me.ToolStripButton12.Image = theme.Delete_Icon

        End If

        model = m
        Me.TextBox1.Text = model.Name
        Me.CalledByWizard = CalledByWizard_

        bkLimitStatesLocked = model.LimitStatesLocked

        Me.tbLocalita.Text = Me.model.Location
        Me.tbIndirizzo.Text = Me.model.Address
        ' ExistingBuilding True selects RadioButton4 and False selects RadioButton3; the same flag
        ' is kept further down in bkExistingBuilding, which is what the spectrum graph receives.
        If Me.model.ExistingBuilding Then
            Me.RadioButton4.Checked = True
        Else
            Me.RadioButton3.Checked = True
        End If
        ' bkLocationData is a new LocationData built from the model's, and it is this object that
        ' the ITA08 and ITA18 methods and the location visualizer receive.
        bkLocationData = New LocationData(Me.model.LocationData)

        ' For HAZUS only RadioButton6 is enabled here and RadioButton1 keeps whatever state it
        ' had; for other software the user's mixed-structures add-on enables or disables both
        ' buttons together.
        If Me.model.Software = BaseMain.SoftwareEnum.HAZUS Then
            Me.RadioButton6.Enabled = True
        Else
            If Me.model.UserInfo.MixedStructuresAddOn = True Then
                Me.RadioButton6.Enabled = True
                Me.RadioButton1.Enabled = True
            Else
                Me.RadioButton6.Enabled = False
                Me.RadioButton1.Enabled = False
            End If
        End If

        ' A structure type outside these three cases leaves all three radio buttons as they were.
        Select Case Me.model.BuildingStructure
            Case Model.BuildingStructureType.Masonry
                Me.RadioButton5.Checked = True
            Case Model.BuildingStructureType.Mixed
                Me.RadioButton6.Checked = True
            Case Model.BuildingStructureType.ReinforcedConcrete
                Me.RadioButton1.Checked = True
        End Select

        ' Any positioning other than StandAlone selects RadioButton8.
        If Me.model.BuildingPositioning = Model.BuildingPositioningType.StandAlone Then
            Me.RadioButton7.Checked = True
        Else
            Me.RadioButton8.Checked = True
        End If

        ' Knowledge levels count from 1 while list indices count from 0, so level 1 selects index
        ' 0 and level 3 selects index 2; a level whose index falls outside the list makes the
        ' combo box throw.
        Me.ComboBox9.SelectedIndex = Me.model.DefaultKnowledgeLevel - 1

        ' UnitsControl1 gets a default setup with no validation here; the ITA03 and ITA05 methods
        ' prepare it again with their own rules.
        Me.UnitsControl1.PreparePure(Me.model, UnitsControl.ValidationType.None, 0, 1)
        Me.UnitsControl2.PreparePure(Me.model, UnitsControl.ValidationType.None, 0, 1, "", Language.GetFromDictionary("frmModelSettings", "frmModelSettings_Msg001"))
        ' UnitsControl4 accepts values of 3000 or more, UnitsControl5 is prepared with
        ' UnitsControl4 as its extra argument for its ZeroToOther check, and UnitsControl6 accepts
        ' zero or positive percentages.
        Me.UnitsControl4.PrepareLen(Me.model, UnitsControl.ValidationType.LargerOrEqual, 3000, 1, "")
        Me.UnitsControl5.PrepareLen(Me.model, UnitsControl.ValidationType.ZeroToOther, 0, 1, "", Me.UnitsControl4)
        Me.UnitsControl6.PreparePure(Me.model, UnitsControl.ValidationType.PositiveOrZero, 0, 1, "%")

        ' The flag image is read from res\NAD\IT_flag.png under the startup folder; Image.FromFile
        ' throws if the file is missing or is not an image, and Prepare stops at this step.
        Me.PictureBox_Flag.Image = System.Drawing.Image.FromFile(System.IO.Path.Combine(Application.StartupPath, "res", "NAD", "IT_flag.png"))

        ' The working list gets one regulation per model regulation, in the same order: each is a
        ' new object of the matching concrete type, built with the model and Nothing, then filled
        ' by CopyFrom from the model's entry. The per-regulation methods read and update these
        ' objects rather than the model's, and because the indices match, model.CurrentRegulation
        ' also indexes bkRegulations.
        Me.bkRegulations = New RegulationCollection
        Dim newRegulation As Regulation
        For Each reg As Regulation In model.Regulations
            Select Case reg.Type()
                Case Regulation.RegulationType.ITA03
                    newRegulation = New RegulationITA03(Me.model, Nothing)
                    newRegulation.CopyFrom(CType(reg, RegulationITA03))
                Case Regulation.RegulationType.ITA05
                    newRegulation = New RegulationITA05(Me.model, Nothing)
                    newRegulation.CopyFrom(CType(reg, RegulationITA05))
                Case Regulation.RegulationType.ITA08
                    newRegulation = New RegulationITA08(Me.model, Nothing)
                    newRegulation.CopyFrom(CType(reg, RegulationITA08))
                Case Regulation.RegulationType.EU
                    newRegulation = New RegulationEU(Me.model, Nothing)
                    newRegulation.CopyFrom(CType(reg, RegulationEU))
                Case Regulation.RegulationType.ITA18
                    newRegulation = New RegulationITA18(Me.model, Nothing)
                    newRegulation.CopyFrom(CType(reg, RegulationITA18))
            End Select
            Me.bkRegulations.Add(newRegulation)
        Next
        ' bkCurrentRegulation is an index into bkRegulations, used with RegulationCollection
        ' throughout the file.
        bkCurrentRegulation = model.CurrentRegulation


        Me.TextBox2.Text = model.Author
        Me.TextBox3.Text = model.Company
        Me.TextBox4.Text = model.Comment

        ' construction codes
        Me.CB_CodeSelect.Items.Clear()
        ' The code list is filled in bkRegulations order, so item i names regulation i and
        ' model.CurrentRegulation selects the matching entry.
        For Each reg As Regulation In Me.bkRegulations
            Me.CB_CodeSelect.Items.Add(reg.GetName())
        Next

        ' CheckReg is False only while the current code is selected and its connected regulations
        ' are added to ListBox1; it is set back to True right after.
        Me.CheckReg = False
        Me.CB_CodeSelect.SelectedIndex = model.CurrentRegulation
        Me.bkRegulations.RegulationCollection(Me.bkCurrentRegulation).AddConnectedRegulations(Me.ListBox1)
        Me.CheckReg = True

        bkExistingBuilding = model.ExistingBuilding

        Me.Label38.Visible = False
        Me.CB_NADSelect.Visible = False

        Me.GroupBox1.Visible = False
        ' The branch is chosen from the model's list, which holds the same types at the same
        ' indices as bkRegulations, while each branch reads its settings from the working copy.
        ' Label38, CB_NADSelect and GroupBox1 are hidden just before, so they stay hidden unless
        ' the chosen branch shows them.
        Select Case model.Regulations.RegulationCollection(model.CurrentRegulation).Type()
            Case Regulation.RegulationType.ITA03
                PrepareFormForRegulationITA03(m)
            Case Regulation.RegulationType.ITA05
                PrepareFormForRegulationITA05(m)
            Case Regulation.RegulationType.ITA08
                PrepareFormForRegulationITA08(m)
            Case Regulation.RegulationType.ITA18
                PrepareFormForRegulationITA18(m)
            Case Regulation.RegulationType.EU
                PrepareFormForRegulationEU(m)
        End Select

        ' prepare spectrum graph
        CGraph1.showExportGraphControl = True
        CGraph1.Name = "Spettri_elastici"
        CGraph1.showLegendInExportGraph = True

        ' The spectrum graph is drawn and scaled only when ValidatePanel(True) passes, and cleared
        ' otherwise; the ITA08 and ITA18 methods run the same step themselves, so for them it runs
        ' twice.
        If ValidatePanel(True) = True Then
            Me.PrepareSpectrumGraph(m, bkExistingBuilding)
            CGraph1.ScaleFit()
        Else
            CGraph1.Reset()
        End If

        UserCancel = True

        SlidingPanel1.StartSliding()

        ' SuspendCoordinateEvents is cleared here as well, so after Prepare it is False whichever
        ' regulation branch ran.
        SuspendCoordinateEvents = False

        UpdateModelBlockForGeneralOptions()

        Me.SetCurrentLimitState(-1)

        ToolStrip2.Visible = True
        ToolStrip3.Visible = True
        ToolStrip4.Visible = True
        ToolStrip7.Visible = True

        ' The four extra labels and text boxes are shown only for ComboBox14 index 5 or 6. The
        ' ITA03, ITA05, ITA08 and ITA18 methods load only five soil letters (indices 0 to 4) into
        ' ComboBox14, so after them these fields stay hidden.
        If (Me.ComboBox14.SelectedIndex = 5 Or Me.ComboBox14.SelectedIndex = 6) Then
            Label194.Visible = True
            Label195.Visible = True
            Label196.Visible = True
            Label197.Visible = True
            TextBox20.Visible = True
            TextBox26.Visible = True
            TextBox27.Visible = True
            TextBox31.Visible = True
        Else
            Label194.Visible = False
            Label195.Visible = False
            Label196.Visible = False
            Label197.Visible = False
            TextBox20.Visible = False
            TextBox26.Visible = False
            TextBox27.Visible = False
            TextBox31.Visible = False
        End If

        ' The location visualizer, the reference ag text and PictureBox3 all read the current
        ' working regulation; ag is shown with four decimals followed by " g", and PictureBox3 is
        ' visible only when that regulation is EU.
        LocationVisualizer1.Prepare(m, bkLocationData, Me.bkRegulations.RegulationCollection(bkCurrentRegulation))
        TextBox13.Text = UtilBase.FormatStd(bkRegulations.RegulationCollection(bkCurrentRegulation).GetReference_ag, 4, False, False) & " g"
        Me.PictureBox3.Visible = bkRegulations.RegulationCollection(bkCurrentRegulation).Type = Regulation.RegulationType.EU

        ' Modified is set False after every control change above, so loading leaves the form
        ' unmodified.
        Modified = False

    End Sub

    ''' <summary>
    ''' Sets up the form for ITA05: the panels and labels for that code, construction type and Vn,
    ''' soil, topography, csi and eta, with the PGA amplifier hidden. It reads and updates the
    ''' current entry of bkRegulations, so Prepare must have filled that list and set
    ''' bkCurrentRegulation first.
    ''' </summary>
    Public Sub PrepareFormForRegulationITA05(m As Model)

        ' SplitContainer5 collapses its Panel1 here, while ITA03, ITA08 and ITA18 collapse its
        ' Panel2.
        SplitContainer3.Panel1Collapsed = True ' accelerazione picco
        SplitContainer4.Panel2Collapsed = True ' coefficient de riduzione rigidezza
        SplitContainer5.Panel1Collapsed = True
        SplitContainer8.Panel2Collapsed = True ' Effetti della terra
        SplitContainer10.Panel2Collapsed = True ' Effetti sulle acce
        ComboBoxMuraturaNTC18.Visible = False


        Panel4.Visible = True

        TabPageSito.Text = Language.GetFromDictionary("frmModelSettings", "frmModelSettings_Msg011")

        Label25.Text = Language.GetFromDictionary("frmModelSettings", "frmModelSettings_Msg012")

        ComboBox10.Items.Clear()
        ComboBox10.Items.Add(Language.GetFromDictionary("frmModelSettings", "frmModelSettings_Msg013"))
        ComboBox10.Items.Add(Language.GetFromDictionary("frmModelSettings", "frmModelSettings_Msg014"))
        ComboBox10.Items.Add(Language.GetFromDictionary("frmModelSettings", "frmModelSettings_Msg015"))
        ComboBox10.Items.Add(Language.GetFromDictionary("frmModelSettings", "frmModelSettings_Msg016"))

        RichLabel3.RichText = "V_N§ ="
        RichLabel3.Prepare()
        RichLabel3.Refresh()

        ' Each construction type selects its ComboBox10 entry and prepares UnitsControl1 again
        ' with its own rule and hint: ComponentiSostituibili needs 10 or more, and the other three
        ' need any positive value. The rule is in place before Vn is assigned below; a type
        ' outside the four keeps Prepare's unvalidated setup.
        Select Case CType(bkRegulations.RegulationCollection(Me.bkCurrentRegulation), RegulationITA05).Construction

            Case RegulationITA05.ConstructionType.StruttureProvvisorie
                ComboBox10.SelectedIndex = 0
                UnitsControl1.PreparePure(Me.model, UnitsControl.ValidationType.Positive, 0, 1, "", Language.GetFromDictionary("frmModelSettings", "frmModelSettings_Msg018"))

            Case RegulationITA05.ConstructionType.ComponentiSostituibili
                ComboBox10.SelectedIndex = 1
                UnitsControl1.PreparePure(Me.model, UnitsControl.ValidationType.LargerOrEqual, 10, 1, "", Language.GetFromDictionary("frmModelSettings", "frmModelSettings_Msg019"))

            Case RegulationITA05.ConstructionType.Classe1
                ComboBox10.SelectedIndex = 2
                UnitsControl1.PreparePure(Me.model, UnitsControl.ValidationType.Positive, 0, 1, "", Language.GetFromDictionary("frmModelSettings", "frmModelSettings_Msg020"))

            Case RegulationITA05.ConstructionType.Classe2
                ComboBox10.SelectedIndex = 3
                UnitsControl1.PreparePure(Me.model, UnitsControl.ValidationType.Positive, 0, 1, "", Language.GetFromDictionary("frmModelSettings", "frmModelSettings_Msg021"))

        End Select

        Me.UnitsControl1.Assign(CType(bkRegulations.RegulationCollection(Me.bkCurrentRegulation), RegulationITA05).Vn)

        ComboBox14.Items.Clear()
        ComboBox14.Items.Add("A")
        ComboBox14.Items.Add("B")
        ComboBox14.Items.Add("C")
        ComboBox14.Items.Add("D")
        ComboBox14.Items.Add("E")


        Label194.Visible = False
        Label195.Visible = False
        Label196.Visible = False
        Label197.Visible = False
        TextBox20.Visible = False
        TextBox26.Visible = False
        TextBox27.Visible = False
        TextBox31.Visible = False

        ' The ITA05 soil is shown in ComboBox8, with A to E at indices 0 to 4; any other soil
        ' value leaves the selection unchanged.
        Select Case CType(bkRegulations.RegulationCollection(Me.bkCurrentRegulation), RegulationITA05).Soil
            Case RegulationITA05.SoilType.A
                ComboBox8.SelectedIndex = 0
            Case RegulationITA05.SoilType.B
                ComboBox8.SelectedIndex = 1
            Case RegulationITA05.SoilType.C
                ComboBox8.SelectedIndex = 2
            Case RegulationITA05.SoilType.D
                ComboBox8.SelectedIndex = 3
            Case RegulationITA05.SoilType.E
                ComboBox8.SelectedIndex = 4
            Case Else
                ' do nothing
        End Select

        Me.UpdateTopographicCondition()

        Label39.Text = Language.GetFromDictionary("frmModelSettings", "frmModelSettings_Msg022")

        UnitsControl6.Assign(CType(bkRegulations.RegulationCollection(Me.bkCurrentRegulation), RegulationITA05).csi)

        ' eta is recomputed on the working regulation before TextBox35 shows it with three
        ' decimals.
        CType(bkRegulations.RegulationCollection(Me.bkCurrentRegulation), RegulationITA05).Updateeta()
        TextBox35.Text = UtilBase.FormatStd(CType(bkRegulations.RegulationCollection(Me.bkCurrentRegulation), RegulationITA05).eta, 3, False)


        ' set pga amplifier 
        SuspendTextChanged = True
        ' SuspendTextChanged is True only while the PGA amplifier check box is cleared and hidden
        ' together with TextBox6; ITA03 and ITA05 never show the amplifier.
        Me.CheckBox1.Checked = False
        CheckBox1.Visible = False
        TextBox6.Visible = False
        SuspendTextChanged = False

        Modified = False

    End Sub

    ' Prepare form for regulation ITA03
    Public Sub PrepareFormForRegulationITA03(m As Model)

        SplitContainer3.Panel1Collapsed = True ' accelerazione picco
        SplitContainer4.Panel2Collapsed = True ' coefficient de riduzione rigidezza
        SplitContainer5.Panel2Collapsed = True
        SplitContainer8.Panel2Collapsed = True ' Effetti della terra
        SplitContainer10.Panel2Collapsed = True ' Effetti sulle acce
        ComboBoxMuraturaNTC18.Visible = False

        Panel4.Visible = True

        ' This replaces Prepare's unvalidated setup of UnitsControl1 with Interval bounds 1 and
        ' 1.4, before the Importance value is assigned.
        Me.UnitsControl1.PreparePure(Me.model, UnitsControl.ValidationType.Interval, 1, 1.4)


        TabPageSito.Text = Language.GetFromDictionary("frmModelSettings", "frmModelSettings_Msg003")

        Label25.Text = Language.GetFromDictionary("frmModelSettings", "frmModelSettings_Msg004")

        ComboBox10.Items.Clear()
        ComboBox10.Items.Add("I")
        ComboBox10.Items.Add("II")
        ComboBox10.Items.Add("III")

        RichLabel3.RichText = "@gç_I§ ="
        RichLabel3.Prepare()
        RichLabel3.Refresh()

        UnitsControl1.Assign(CType(bkRegulations.RegulationCollection(Me.bkCurrentRegulation), RegulationITA03).Importance)

        ' Importance classes I, II and III map to indices 0, 1 and 2, which only lines up because
        ' the three items were added above in that order.
        Select Case CType(bkRegulations.RegulationCollection(Me.bkCurrentRegulation), RegulationITA03).ImportanceFactor
            Case RegulationITA03.ImportanceFactorType.I
                ComboBox10.SelectedIndex = 0
            Case RegulationITA03.ImportanceFactorType.II
                ComboBox10.SelectedIndex = 1
            Case RegulationITA03.ImportanceFactorType.III
                ComboBox10.SelectedIndex = 2
        End Select

        ComboBox14.Items.Clear()
        ComboBox14.Items.Add("A")
        ComboBox14.Items.Add("B")
        ComboBox14.Items.Add("C")
        ComboBox14.Items.Add("D")
        ComboBox14.Items.Add("E")

        Label194.Visible = False
        Label195.Visible = False
        Label196.Visible = False
        Label197.Visible = False
        TextBox20.Visible = False
        TextBox26.Visible = False
        TextBox27.Visible = False
        TextBox31.Visible = False

        Select Case CType(bkRegulations.RegulationCollection(Me.bkCurrentRegulation), RegulationITA03).Soil
            Case RegulationITA03.SoilType.A
                ComboBox14.SelectedIndex = 0
            Case RegulationITA03.SoilType.B
                ComboBox14.SelectedIndex = 1
            Case RegulationITA03.SoilType.C
                ComboBox14.SelectedIndex = 2
            Case RegulationITA03.SoilType.D
                ComboBox14.SelectedIndex = 3
            Case RegulationITA03.SoilType.E
                ComboBox14.SelectedIndex = 4
        End Select

        ComboBox13.Items.Clear()
        ComboBox13.Items.Add(Language.GetFromDictionary("frmModelSettings", "frmModelSettings_Msg006"))
        ComboBox13.Items.Add(Language.GetFromDictionary("frmModelSettings", "frmModelSettings_Msg007"))
        ComboBox13.Items.Add(Language.GetFromDictionary("frmModelSettings", "frmModelSettings_Msg008"))
        ComboBox13.Items.Add(Language.GetFromDictionary("frmModelSettings", "frmModelSettings_Msg009"))

        ' Class III forces the first topographic entry and disables the list, so the stored
        ' TopographicCondition is not shown for it. Other classes show T1 to T4 at indices 0 to 3,
        ' and any other value leaves the list with no new selection.
        If CType(bkRegulations.RegulationCollection(Me.bkCurrentRegulation), RegulationITA03).ImportanceFactor = RegulationITA03.ImportanceFactorType.III Then
            ComboBox13.SelectedIndex = 0
            ComboBox13.Enabled = False
        Else
            ComboBox13.Enabled = True
            Select Case CType(bkRegulations.RegulationCollection(Me.bkCurrentRegulation), RegulationITA03).TopographicCondition
                Case RegulationITA03.TopographicConditionType.T1
                    ComboBox13.SelectedIndex = 0
                Case RegulationITA03.TopographicConditionType.T2
                    ComboBox13.SelectedIndex = 1
                Case RegulationITA03.TopographicConditionType.T3
                    ComboBox13.SelectedIndex = 2
                Case RegulationITA03.TopographicConditionType.T4
                    ComboBox13.SelectedIndex = 3
                Case Else
                    ' do nothing
            End Select
        End If

        Me.UpdateTopographicCondition()

        Label39.Text = Language.GetFromDictionary("frmModelSettings", "frmModelSettings_Msg010")

        UnitsControl6.Assign(CType(bkRegulations.RegulationCollection(Me.bkCurrentRegulation), RegulationITA03).csi)

        CType(bkRegulations.RegulationCollection(Me.bkCurrentRegulation), RegulationITA03).Updateeta()
        TextBox35.Text = UtilBase.FormatStd(CType(bkRegulations.RegulationCollection(Me.bkCurrentRegulation), RegulationITA03).eta, 3, False)

        ' set pga amplifier 
        SuspendTextChanged = True
        Me.CheckBox1.Checked = False
        CheckBox1.Visible = False
        TextBox6.Visible = False
        SuspendTextChanged = False

        Modified = False

    End Sub

    ' Prepare form for regulation ITA08
    Public Sub PrepareFormForRegulationITA08(m As Model)

        ' Sets up the form for ITA08. The PGA amplifier is shown and loaded while
        ' SuspendCoordinateEvents is True; construction type, Vn and use class are then set under
        ' SuspendChanged. Soil, topography with heights, csi and eta follow, and last come the
        ' location settings and the spectrum graph.
        SuspendCoordinateEvents = True

        ComboBoxMuraturaNTC18.Visible = False

        ' Panel4 is hidden and SplitContainer4 collapses Panel1 instead of Panel2, the reverse of
        ' ITA03 and ITA05.
        Panel4.Visible = False

        SplitContainer3.Panel1Collapsed = True ' accelerazione picco
        SplitContainer4.Panel1Collapsed = True ' coefficient de riduzione rigidezza
        SplitContainer5.Panel2Collapsed = True
        SplitContainer8.Panel2Collapsed = True ' Effetti della terra
        SplitContainer10.Panel2Collapsed = True ' Effetti sulle acce

        TabPageSito.Text = Language.GetFromDictionary("frmModelSettings", "frmModelSettings_Msg023")

        ' pga amplifier 
        CheckBox1.Visible = True
        TextBox6.Visible = True
        CheckBox1.Checked = CType(bkRegulations.RegulationCollection(Me.bkCurrentRegulation), RegulationITA08).IsPGAAmplified
        TextBox6.Text = CType(bkRegulations.RegulationCollection(Me.bkCurrentRegulation), RegulationITA08).PGAAmplifier

        SuspendCoordinateEvents = False

        ComboBox14.Items.Clear()
        ComboBox14.Items.Add("A")
        ComboBox14.Items.Add("B")
        ComboBox14.Items.Add("C")
        ComboBox14.Items.Add("D")
        ComboBox14.Items.Add("E")

        Label194.Visible = False
        Label195.Visible = False
        Label196.Visible = False
        Label197.Visible = False
        TextBox20.Visible = False
        TextBox26.Visible = False
        TextBox27.Visible = False
        TextBox31.Visible = False

        ' SuspendChanged is True only while construction type, Vn and use class are written one
        ' after another from code.
        SuspendChanged = True
        Select Case CType(bkRegulations.RegulationCollection(Me.bkCurrentRegulation), RegulationITA08).Construction
            Case RegulationITA08.ConstructionType.OpereProvvisorie
                ComboBox6.SelectedIndex = 0
            Case RegulationITA08.ConstructionType.OpereOrdinarie
                ComboBox6.SelectedIndex = 1
            Case RegulationITA08.ConstructionType.GrandiOpere
                ComboBox6.SelectedIndex = 2
        End Select

        UnitsControl2.Assign(CType(bkRegulations.RegulationCollection(Me.bkCurrentRegulation), RegulationITA08).Vn)

        Select Case CType(bkRegulations.RegulationCollection(Me.bkCurrentRegulation), RegulationITA08).UseClass
            Case RegulationITA08.UseClassType.I
                ComboBox7.SelectedIndex = 0
            Case RegulationITA08.UseClassType.II
                ComboBox7.SelectedIndex = 1
            Case RegulationITA08.UseClassType.III
                ComboBox7.SelectedIndex = 2
            Case RegulationITA08.UseClassType.IV
                ComboBox7.SelectedIndex = 3
        End Select
        SuspendChanged = False

        Select Case CType(bkRegulations.RegulationCollection(Me.bkCurrentRegulation), RegulationITA08).Soil
            Case RegulationITA08.SoilType.A
                ComboBox14.SelectedIndex = 0
            Case RegulationITA08.SoilType.B
                ComboBox14.SelectedIndex = 1
            Case RegulationITA08.SoilType.C
                ComboBox14.SelectedIndex = 2
            Case RegulationITA08.SoilType.D
                ComboBox14.SelectedIndex = 3
            Case RegulationITA08.SoilType.E
                ComboBox14.SelectedIndex = 4
        End Select

        ComboBox13.Enabled = True
        ComboBox13.Items.Clear()
        ComboBox13.Items.Add("T1")
        ComboBox13.Items.Add("T2")
        ComboBox13.Items.Add("T3")
        ComboBox13.Items.Add("T4")

        ' For T2 to T4 the heights H and H_opera go into UnitsControl4 and UnitsControl5 before
        ' the index changes, so both hold the stored values when the selection switches; T1 leaves
        ' them untouched. For example, T3 assigns both heights and then selects index 2.
        Select Case CType(bkRegulations.RegulationCollection(Me.bkCurrentRegulation), RegulationITA08).TopographicCondition
            Case RegulationITA08.TopographicConditionType.T1
                ComboBox13.SelectedIndex = 0
            Case RegulationITA08.TopographicConditionType.T2
                UnitsControl4.Assign(CType(bkRegulations.RegulationCollection(Me.bkCurrentRegulation), RegulationITA08).H)
                UnitsControl5.Assign(CType(bkRegulations.RegulationCollection(Me.bkCurrentRegulation), RegulationITA08).H_opera)
                ComboBox13.SelectedIndex = 1
            Case RegulationITA08.TopographicConditionType.T3
                UnitsControl4.Assign(CType(bkRegulations.RegulationCollection(Me.bkCurrentRegulation), RegulationITA08).H)
                UnitsControl5.Assign(CType(bkRegulations.RegulationCollection(Me.bkCurrentRegulation), RegulationITA08).H_opera)
                ComboBox13.SelectedIndex = 2
            Case RegulationITA08.TopographicConditionType.T4
                UnitsControl4.Assign(CType(bkRegulations.RegulationCollection(Me.bkCurrentRegulation), RegulationITA08).H)
                UnitsControl5.Assign(CType(bkRegulations.RegulationCollection(Me.bkCurrentRegulation), RegulationITA08).H_opera)
                ComboBox13.SelectedIndex = 3
        End Select

        Me.UpdateTopographicCondition()

        Label39.Text = Language.GetFromDictionary("frmModelSettings", "frmModelSettings_Msg024")

        UnitsControl6.Assign(CType(bkRegulations.RegulationCollection(Me.bkCurrentRegulation), RegulationITA08).csi)

        CType(bkRegulations.RegulationCollection(Me.bkCurrentRegulation), RegulationITA08).Updateeta()
        TextBox35.Text = UtilBase.FormatStd(CType(bkRegulations.RegulationCollection(Me.bkCurrentRegulation), RegulationITA08).eta, 3, False)

        ' UpdateLocationSetting receives the working location data and the saved LimitStatesLocked
        ' flag, and runs before the validation and graph step below.
        CType(bkRegulations.RegulationCollection(Me.bkCurrentRegulation), RegulationITA08).UpdateLocationSetting(Me.bkLocationData, Me.bkLimitStatesLocked)

        ' The graph is drawn only if validation passes and is cleared otherwise; Prepare repeats
        ' this same step once this method returns.
        If ValidatePanel(True) = True Then
            Me.PrepareSpectrumGraph(Me.model, Me.bkExistingBuilding)
            CGraph1.ScaleFit()
        Else
            CGraph1.Reset()
        End If
        PictureBox1.Visible = True
        PictureBox1.Invalidate()

        Modified = False

    End Sub

    ' Prepare form for regulation NTC18
    Public Sub PrepareFormForRegulationITA18(m As Model)

        ' Sets up the form for ITA18 with the same steps and dictionary texts as ITA08, plus the
        ' masonry-type combo. That combo is shown and takes MasonryTypeNTC18 directly as its list
        ' index, so a value without a matching item makes it throw.
        SuspendCoordinateEvents = True
        ComboBoxMuraturaNTC18.Visible = True
        ComboBoxMuraturaNTC18.SelectedIndex = CType(bkRegulations.RegulationCollection(Me.bkCurrentRegulation), RegulationITA18).MasonryTypeNTC18


        Me.Panel4.Visible = False

        SplitContainer3.Panel1Collapsed = True ' accelerazione picco
        SplitContainer4.Panel1Collapsed = True ' coefficient de riduzione rigidezza
        SplitContainer5.Panel2Collapsed = True
        SplitContainer8.Panel2Collapsed = True ' Effetti della terra
        SplitContainer10.Panel2Collapsed = True ' Effetti sulle acce

        Me.TabPageSito.Text = Language.GetFromDictionary("frmModelSettings", "frmModelSettings_Msg023")

        ' pga amplifier 
        CheckBox1.Visible = True
        TextBox6.Visible = True
        CheckBox1.Checked = CType(bkRegulations.RegulationCollection(Me.bkCurrentRegulation), RegulationITA18).IsPGAAmplified
        TextBox6.Text = CType(bkRegulations.RegulationCollection(Me.bkCurrentRegulation), RegulationITA18).PGAAmplifier

        SuspendCoordinateEvents = False


        ComboBox14.Items.Clear()
        ComboBox14.Items.Add("A")
        ComboBox14.Items.Add("B")
        ComboBox14.Items.Add("C")
        ComboBox14.Items.Add("D")
        ComboBox14.Items.Add("E")

        Label194.Visible = False
        Label195.Visible = False
        Label196.Visible = False
        Label197.Visible = False
        TextBox20.Visible = False
        TextBox26.Visible = False
        TextBox27.Visible = False
        TextBox31.Visible = False

        ' As in ITA08, SuspendChanged spans the construction type, Vn and use class writes.
        SuspendChanged = True
        Select Case CType(bkRegulations.RegulationCollection(Me.bkCurrentRegulation), RegulationITA18).Construction
            Case RegulationITA18.ConstructionType.OpereProvvisorie
                ComboBox6.SelectedIndex = 0
            Case RegulationITA18.ConstructionType.OpereOrdinarie
                ComboBox6.SelectedIndex = 1
            Case RegulationITA18.ConstructionType.GrandiOpere
                ComboBox6.SelectedIndex = 2
        End Select

        UnitsControl2.Assign(CType(bkRegulations.RegulationCollection(Me.bkCurrentRegulation), RegulationITA18).Vn)

        Select Case CType(bkRegulations.RegulationCollection(Me.bkCurrentRegulation), RegulationITA18).UseClass
            Case RegulationITA18.UseClassType.I
                ComboBox7.SelectedIndex = 0
            Case RegulationITA18.UseClassType.II
                ComboBox7.SelectedIndex = 1
            Case RegulationITA18.UseClassType.III
                ComboBox7.SelectedIndex = 2
            Case RegulationITA18.UseClassType.IV
                ComboBox7.SelectedIndex = 3
        End Select
        SuspendChanged = False

        Select Case CType(bkRegulations.RegulationCollection(Me.bkCurrentRegulation), RegulationITA18).Soil
            Case RegulationITA18.SoilType.A
                ComboBox14.SelectedIndex = 0
            Case RegulationITA18.SoilType.B
                ComboBox14.SelectedIndex = 1
            Case RegulationITA18.SoilType.C
                ComboBox14.SelectedIndex = 2
            Case RegulationITA18.SoilType.D
                ComboBox14.SelectedIndex = 3
            Case RegulationITA18.SoilType.E
                ComboBox14.SelectedIndex = 4
        End Select

        ComboBox13.Enabled = True
        ComboBox13.Items.Clear()
        ComboBox13.Items.Add("T1")
        ComboBox13.Items.Add("T2")
        ComboBox13.Items.Add("T3")
        ComboBox13.Items.Add("T4")

        ' Heights are assigned only for T2 to T4, before the index is set; T1 only selects index
        ' 0.
        Select Case CType(bkRegulations.RegulationCollection(Me.bkCurrentRegulation), RegulationITA18).TopographicCondition
            Case RegulationITA18.TopographicConditionType.T1
                ComboBox13.SelectedIndex = 0
            Case RegulationITA18.TopographicConditionType.T2
                UnitsControl4.Assign(CType(bkRegulations.RegulationCollection(Me.bkCurrentRegulation), RegulationITA18).H)
                UnitsControl5.Assign(CType(bkRegulations.RegulationCollection(Me.bkCurrentRegulation), RegulationITA18).H_opera)

                ComboBox13.SelectedIndex = 1
            Case RegulationITA18.TopographicConditionType.T3
                UnitsControl4.Assign(CType(bkRegulations.RegulationCollection(Me.bkCurrentRegulation), RegulationITA18).H)
                UnitsControl5.Assign(CType(bkRegulations.RegulationCollection(Me.bkCurrentRegulation), RegulationITA18).H_opera)
                ComboBox13.SelectedIndex = 2
            Case RegulationITA18.TopographicConditionType.T4
                UnitsControl4.Assign(CType(bkRegulations.RegulationCollection(Me.bkCurrentRegulation), RegulationITA18).H)
                UnitsControl5.Assign(CType(bkRegulations.RegulationCollection(Me.bkCurrentRegulation), RegulationITA18).H_opera)
                ComboBox13.SelectedIndex = 3
        End Select

        Me.UpdateTopographicCondition()

        Label39.Text = Language.GetFromDictionary("frmModelSettings", "frmModelSettings_Msg024")

        UnitsControl6.Assign(CType(bkRegulations.RegulationCollection(Me.bkCurrentRegulation), RegulationITA18).csi)

        CType(bkRegulations.RegulationCollection(Me.bkCurrentRegulation), RegulationITA18).Updateeta()
        TextBox35.Text = UtilBase.FormatStd(CType(bkRegulations.RegulationCollection(Me.bkCurrentRegulation), RegulationITA18).eta, 3, False)

        ' UpdateLocationSetting runs before the validation and graph step, which Prepare repeats
        ' after this method returns.
        CType(bkRegulations.RegulationCollection(Me.bkCurrentRegulation), RegulationITA18).UpdateLocationSetting(Me.bkLocationData, Me.bkLimitStatesLocked)

        If ValidatePanel(True) = True Then
            Me.PrepareSpectrumGraph(Me.model, Me.bkExistingBuilding)
            CGraph1.ScaleFit()
        Else
            CGraph1.Reset()
        End If
        ' PictureBox1 is shown and invalidated so it repaints with the values just loaded.
        PictureBox1.Visible = True
        PictureBox1.Invalidate()

        Modified = False


    End Sub

#End Region


End Class
