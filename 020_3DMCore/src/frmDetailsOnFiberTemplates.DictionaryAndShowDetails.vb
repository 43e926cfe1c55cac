' Localizes the fiber-template detail form and loads a template's values into the tab that matches
' its reinforcement type. InitDictionary fills captions and combo-box lists from the language
' dictionary. The SelectedIndex assignments in tShowDetails index into those lists, so item order
' in both places must stay aligned. ShowDetails and GetDetailsPanelFor take a generic
' PastableFormat, store it as CurrentFormat, and act only on the three fiber format types.
' tShowDetails sets Suspend to True while it writes controls and clears it at the end of each
' handled branch; the Drape and Strip branches also restore the parent editor's Modified flag.
Partial Public Class frmDetailsOnFiberTemplates
    Inherits ThemeManagementUI.FormBase

    ''' <summary>
    ''' Every lookup passes the form name, a per-control key, the property "Text" and the section
    ''' "Controls". Each list is cleared before it is refilled, so a second call rebuilds the
    ''' entries instead of appending duplicates.
    ''' </summary>
    Private Sub InitDictionary()

        ' ComboBox1 (drape) and ComboBox3 (strip) get the same five entries from the
        ' ComboBox1_Item keys. tShowDetails treats the last entry, index 4, as the one that leaves
        ' the property fields editable, so any new entry must go before it.
        ComboBox1.Items.Clear()
        ComboBox1.Items.Add(lang3dm.Language.GetFromDictionary("frmDetailsOnFiberTemplates", "ComboBox1_Item1", "Text", "Controls"))
        ComboBox1.Items.Add(lang3dm.Language.GetFromDictionary("frmDetailsOnFiberTemplates", "ComboBox1_Item2", "Text", "Controls"))
        ComboBox1.Items.Add(lang3dm.Language.GetFromDictionary("frmDetailsOnFiberTemplates", "ComboBox1_Item3", "Text", "Controls"))
        ComboBox1.Items.Add(lang3dm.Language.GetFromDictionary("frmDetailsOnFiberTemplates", "ComboBox1_Item4", "Text", "Controls"))
        ComboBox1.Items.Add(lang3dm.Language.GetFromDictionary("frmDetailsOnFiberTemplates", "ComboBox1_Item5", "Text", "Controls"))
        ComboBox3.Items.Clear()
        ComboBox3.Items.Add(lang3dm.Language.GetFromDictionary("frmDetailsOnFiberTemplates", "ComboBox1_Item1", "Text", "Controls"))
        ComboBox3.Items.Add(lang3dm.Language.GetFromDictionary("frmDetailsOnFiberTemplates", "ComboBox1_Item2", "Text", "Controls"))
        ComboBox3.Items.Add(lang3dm.Language.GetFromDictionary("frmDetailsOnFiberTemplates", "ComboBox1_Item3", "Text", "Controls"))
        ComboBox3.Items.Add(lang3dm.Language.GetFromDictionary("frmDetailsOnFiberTemplates", "ComboBox1_Item4", "Text", "Controls"))
        ComboBox3.Items.Add(lang3dm.Language.GetFromDictionary("frmDetailsOnFiberTemplates", "ComboBox1_Item5", "Text", "Controls"))

        CheckBox1.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnFiberTemplates", "CheckBox1", "Text", "Controls")
        GroupBox1.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnFiberTemplates", "GroupBox1", "Text", "Controls")
        GroupBox11.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnFiberTemplates", "GroupBox11", "Text", "Controls")
        GroupBox12.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnFiberTemplates", "GroupBox12", "Text", "Controls")
        GroupBox13.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnFiberTemplates", "GroupBox13", "Text", "Controls")
        GroupBox2.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnFiberTemplates", "GroupBox2", "Text", "Controls")
        GroupBox3.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnFiberTemplates", "GroupBox3", "Text", "Controls")
        GroupBox4.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnFiberTemplates", "GroupBox4", "Text", "Controls")
        GroupBox6.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnFiberTemplates", "GroupBox6", "Text", "Controls")
        GroupBox7.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnFiberTemplates", "GroupBox7", "Text", "Controls")
        GroupBox8.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnFiberTemplates", "GroupBox8", "Text", "Controls")
        GroupBox9.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnFiberTemplates", "GroupBox9", "Text", "Controls")
        Label11.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnFiberTemplates", "Label11", "Text", "Controls")
        Label12.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnFiberTemplates", "Label12", "Text", "Controls")
        Label13.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnFiberTemplates", "Label13", "Text", "Controls")
        Label14.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnFiberTemplates", "Label14", "Text", "Controls")
        Label15.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnFiberTemplates", "Label15", "Text", "Controls")
        Label16.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnFiberTemplates", "Label16", "Text", "Controls")
        Label18.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnFiberTemplates", "Label18", "Text", "Controls")
        Label26.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnFiberTemplates", "Label26", "Text", "Controls")
        Label27.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnFiberTemplates", "Label27", "Text", "Controls")
        Label30.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnFiberTemplates", "Label30", "Text", "Controls")
        Label31.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnFiberTemplates", "Label31", "Text", "Controls")
        Label33.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnFiberTemplates", "Label33", "Text", "Controls")
        Label34.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnFiberTemplates", "Label34", "Text", "Controls")
        Label35.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnFiberTemplates", "Label35", "Text", "Controls")
        Label36.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnFiberTemplates", "Label36", "Text", "Controls")
        Label37.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnFiberTemplates", "Label37", "Text", "Controls")
        Label38.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnFiberTemplates", "Label38", "Text", "Controls")
        Label9.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnFiberTemplates", "Label9", "Text", "Controls")
        RadioButton1.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnFiberTemplates", "RadioButton1", "Text", "Controls")
        RadioButton10.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnFiberTemplates", "RadioButton10", "Text", "Controls")
        RadioButton2.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnFiberTemplates", "RadioButton2", "Text", "Controls")
        RadioButton3.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnFiberTemplates", "RadioButton3", "Text", "Controls")
        RadioButton4.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnFiberTemplates", "RadioButton4", "Text", "Controls")
        RadioButton5.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnFiberTemplates", "RadioButton5", "Text", "Controls")
        RadioButton6.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnFiberTemplates", "RadioButton6", "Text", "Controls")
        RadioButton7.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnFiberTemplates", "RadioButton7", "Text", "Controls")
        RadioButton8.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnFiberTemplates", "RadioButton8", "Text", "Controls")
        RadioButton9.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnFiberTemplates", "RadioButton9", "Text", "Controls")

        TabPage1.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnFiberTemplates", "TabPage1", "Text", "Controls")
        TabPage2.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnFiberTemplates", "TabPage2", "Text", "Controls")
        TabPage22.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnFiberTemplates", "TabPage22", "Text", "Controls")
        TabPage3.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnFiberTemplates", "TabPage3", "Text", "Controls")
        ' This caption is a fixed literal, so it stays the same whatever the language.
        TabPage4.Text = "Fibre Net"

        Me.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnFiberTemplates", "Text", "Text", "Controls")
        Label1.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnFiberTemplates", "Label1", "Text", "Controls")
        Label40.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnFiberTemplates", "Label40", "Text", "Controls")
        ReteBox.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnFiberTemplates", "ReteBox", "Text", "Controls")
        Label41.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnFiberTemplates", "Label41", "Text", "Controls")
        RichLabel4.RichText = lang3dm.Language.GetFromDictionary("frmDetailsOnFiberTemplates", "RichLabel4", "Text", "Controls")
        RichLabel5.RichText = lang3dm.Language.GetFromDictionary("frmDetailsOnFiberTemplates", "RichLabel5", "Text", "Controls")
        RichLabel6.RichText = lang3dm.Language.GetFromDictionary("frmDetailsOnFiberTemplates", "RichLabel6", "Text", "Controls")
        MaltaBox.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnFiberTemplates", "MaltaBox", "Text", "Controls")
        Label42.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnFiberTemplates", "Label42", "Text", "Controls")
        RichLabel1.RichText = lang3dm.Language.GetFromDictionary("frmDetailsOnFiberTemplates", "RichLabel1", "Text", "Controls")
        RichLabel2.RichText = lang3dm.Language.GetFromDictionary("frmDetailsOnFiberTemplates", "RichLabel2", "Text", "Controls")
        RichLabel3.RichText = lang3dm.Language.GetFromDictionary("frmDetailsOnFiberTemplates", "RichLabel3", "Text", "Controls")
        RichLabel7.RichText = lang3dm.Language.GetFromDictionary("frmDetailsOnFiberTemplates", "RichLabel7", "Text", "Controls")
        TrefoliBox.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnFiberTemplates", "TrefoliBox", "Text", "Controls")
        RichLabel8.RichText = lang3dm.Language.GetFromDictionary("frmDetailsOnFiberTemplates", "RichLabel8", "Text", "Controls")
        RichLabel9.RichText = lang3dm.Language.GetFromDictionary("frmDetailsOnFiberTemplates", "RichLabel9", "Text", "Controls")
        RichLabel10.RichText = lang3dm.Language.GetFromDictionary("frmDetailsOnFiberTemplates", "RichLabel10", "Text", "Controls")
        ConnettoriBox.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnFiberTemplates", "ConnettoriBox", "Text", "Controls")
        Label47.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnFiberTemplates", "Label47", "Text", "Controls")
        Label46.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnFiberTemplates", "Label46", "Text", "Controls")
        Button1.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnFiberTemplates", "Button1", "Text", "Controls")

        ' The first two entries are localized and the last two are fixed literals. Each entry's
        ' position is the value read from p.TipoDiIntervento, so reordering them changes which
        ' intervention a stored template shows.
        ComboBoxTipoDiIntervento.Items.Clear()
        ComboBoxTipoDiIntervento.Items.Add(lang3dm.Language.GetFromDictionary("frmDetailsOnFiberTemplates", "ComboBoxTipoDiIntervento_Items1", "Text", "Controls"))
        ComboBoxTipoDiIntervento.Items.Add(lang3dm.Language.GetFromDictionary("frmDetailsOnFiberTemplates", "ComboBoxTipoDiIntervento_Items2", "Text", "Controls"))
        ComboBoxTipoDiIntervento.Items.Add("RETICOLA TWIN")
        ComboBoxTipoDiIntervento.Items.Add("RETICOLA PLUS")
        ComboBoxTipoSemp.Items.Clear()
        ComboBoxTipoSemp.Items.Add(lang3dm.Language.GetFromDictionary("frmDetailsOnFiberTemplates", "ComboBoxTipoSemp_Items1", "Text", "Controls"))
        ComboBoxTipoSemp.Items.Add(lang3dm.Language.GetFromDictionary("frmDetailsOnFiberTemplates", "ComboBoxTipoSemp_Items2", "Text", "Controls"))
        ComboBoxTipoSemp.Items.Add(lang3dm.Language.GetFromDictionary("frmDetailsOnFiberTemplates", "ComboBoxTipoSemp_Items3", "Text", "Controls"))
        ComboBoxTipoSemp.Items.Add(lang3dm.Language.GetFromDictionary("frmDetailsOnFiberTemplates", "ComboBoxTipoSemp_Items4", "Text", "Controls"))
        ComboBoxTipoSemp.Items.Add(lang3dm.Language.GetFromDictionary("frmDetailsOnFiberTemplates", "ComboBoxTipoSemp_Items5", "Text", "Controls"))

        ' Five fixed mesh codes are followed by a localized last entry that reuses the
        ' ComboBox1_Item5 text. The list is indexed directly by p.TipoDiMaglia.
        ComboBoxTipoRete.Items.Clear()
        ComboBoxTipoRete.Items.Add("FBMESH33x33T96")
        ComboBoxTipoRete.Items.Add("FBMESH66x66T96")
        ComboBoxTipoRete.Items.Add("FBMESH99x99T96")
        ComboBoxTipoRete.Items.Add("FBMESH66x66T192")
        ComboBoxTipoRete.Items.Add("FBMESH99x99T192")
        ComboBoxTipoRete.Items.Add(lang3dm.Language.GetFromDictionary("frmDetailsOnFiberTemplates", "ComboBox1_Item5", "Text", "Controls"))
        ' Six fixed mortar codes plus the same reused localized last entry, indexed directly by
        ' p.TipoDiMalta.
        ComboBoxTipoDiMalta.Items.Clear()
        ComboBoxTipoDiMalta.Items.Add("FBNHL5MPa")
        ComboBoxTipoDiMalta.Items.Add("FBNHL10MPa")
        ComboBoxTipoDiMalta.Items.Add("FBNHL15MPa")
        ComboBoxTipoDiMalta.Items.Add("FBCALCEM10MPa")
        ComboBoxTipoDiMalta.Items.Add("FBCALCEM15MPa")
        ComboBoxTipoDiMalta.Items.Add("FBCALCEM20MPa")
        ComboBoxTipoDiMalta.Items.Add(lang3dm.Language.GetFromDictionary("frmDetailsOnFiberTemplates", "ComboBox1_Item5", "Text", "Controls"))
        ComboBoxTipoConnettori.Items.Clear()
        ComboBoxTipoConnettori.Items.Add(lang3dm.Language.GetFromDictionary("frmDetailsOnFiberTemplates", "ComboBoxTipoConnettori_Items1", "Text", "Controls"))
        ComboBoxTipoConnettori.Items.Add(lang3dm.Language.GetFromDictionary("frmDetailsOnFiberTemplates", "ComboBoxTipoConnettori_Items2", "Text", "Controls"))
        ' tShowDetails picks index 0 ("3") when FBNET_Trefoli_fitref is exactly 0.3F and index 1
        ' ("5") for any other value.
        ComboBox4.Items.Clear()
        ComboBox4.Items.Add("3")
        ComboBox4.Items.Add("5")
        UseSuggestedPar_CB.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnFiberTemplates", "UseSuggestedPar_CB", "Text", "Controls")
        GroupBox16.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnFiberTemplates", "GroupBox16", "Text", "Controls")
        GroupBox15.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnFiberTemplates", "GroupBox15", "Text", "Controls")
        RichLabel17.RichText = lang3dm.Language.GetFromDictionary("frmDetailsOnFiberTemplates", "RichLabel17", "Text", "Controls")
        RichLabel16.RichText = lang3dm.Language.GetFromDictionary("frmDetailsOnFiberTemplates", "RichLabel16", "Text", "Controls")
        RichLabel15.RichText = lang3dm.Language.GetFromDictionary("frmDetailsOnFiberTemplates", "RichLabel15", "Text", "Controls")
        RichLabel14.RichText = lang3dm.Language.GetFromDictionary("frmDetailsOnFiberTemplates", "RichLabel14", "Text", "Controls")
        RichLabel11.RichText = lang3dm.Language.GetFromDictionary("frmDetailsOnFiberTemplates", "RichLabel11", "Text", "Controls")
        RichLabel13.RichText = lang3dm.Language.GetFromDictionary("frmDetailsOnFiberTemplates", "RichLabel13", "Text", "Controls")
        RichLabel12.RichText = lang3dm.Language.GetFromDictionary("frmDetailsOnFiberTemplates", "RichLabel12", "Text", "Controls")
        Btn_advanced.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnFiberTemplates", "Btn_advanced", "Text", "Controls")
        ' The group box reuses the TabPage3 key, so it always shows the same caption as that tab.
        GroupBoxMuraturaArmata.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnFiberTemplates", "TabPage3", "Text", "Controls")
        Label120.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnFiberTemplates", "Label120", "Text", "Controls")
        Label89.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnFiberTemplates", "Label89", "Text", "Controls")
        Label119.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnFiberTemplates", "Label119", "Text", "Controls")
        Label125.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnFiberTemplates", "Label125", "Text", "Controls")
        Label123.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnFiberTemplates", "Label123", "Text", "Controls")
        Label139.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnFiberTemplates", "Label139", "Text", "Controls")

        Btn_CLT.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnFiberTemplates", "Btn_CLT", "Text", "Controls")
    End Sub

    ''' <summary>
    ''' A null argument returns before CurrentFormat changes. Any other format becomes CurrentFormat
    ''' before its type is checked, so an unsupported format is still stored even though an error
    ''' box is shown. SetFiberDefault runs after the Select block whenever NewFormat is True. That
    ''' includes the unsupported-format path, and it runs after the controls are already filled.
    ''' </summary>
    Public Sub ShowDetails(ByVal p As PastableFormat, Optional ByVal NewFormat As Boolean = False)


        If p Is Nothing Then Exit Sub
        Me.CurrentFormat = p
        ' All three fiber format types share one DirectCast to FibersTemplate. An object of one of
        ' these types that is not a FibersTemplate makes DirectCast throw InvalidCastException.
        Select Case p.FormatType
            Case formatType.Fibers, formatType.FibersPlus, formatType.FibersCableBolt
                tShowDetails(DirectCast(p, FibersTemplate))

            Case Else
                ThemeManagementUI.ShowMessage.CustomBoxMsgs("frmDetailsOnElementTemplates_unknowformat", MsgBoxStyle.Critical, "3DMacro")
        End Select

        If NewFormat Then
            SetFiberDefault()
        End If

    End Sub
    ''' <summary>
    ''' Maps a reinforcement type to its tab in TabControl2. A value not listed here leaves the
    ''' current selection unchanged.
    ''' </summary>
    Private Sub SetSelecteTabpage(ByVal i As Integer)
        Select Case i
            Case FibersTemplate.ReinforceTypeEnum.Drape
                Me.TabControl2.SelectedTab = TabPage1
            Case FibersTemplate.ReinforceTypeEnum.Strip
                Me.TabControl2.SelectedTab = TabPage2
            Case FibersTemplate.ReinforceTypeEnum.MuraturaArmata
                Me.TabControl2.SelectedTab = TabPage3
            Case FibersTemplate.ReinforceTypeEnum.DalterenIntonacoArmato
                Me.TabControl2.SelectedTab = TabPage4
            Case FibersTemplate.ReinforceTypeEnum.Armox
                Me.TabControl2.SelectedTab = TabPage5
        End Select
    End Sub
    ''' <summary>
    ''' The parent's Modified flag is captured before any control is written. This lets the Drape
    ''' and Strip branches put it back after filling controls, so loading a template does not leave
    ''' the editor flagged by the load itself.
    ''' </summary>
    Public Sub tShowDetails(ByVal p As FibersTemplate)
        Dim OldModified As Boolean = Me.ParentFormEditTemplates.Modified

        Me.CurrentFormat = p
        SetSelecteTabpage(p.ReinforceType)
        Me.Suspend = True

        ' This first Select only chooses the picture layout. Drape and Strip show Panel2 of the
        ' picture splitter, and the other handled types collapse it and put a fixed image in
        ' PictureBox5.
        Select Case p.ReinforceType
            Case FibersTemplate.ReinforceTypeEnum.Drape, FibersTemplate.ReinforceTypeEnum.Strip
                SplitContainerPictureBox.Panel2Collapsed = False
            Case FibersTemplate.ReinforceTypeEnum.DalterenIntonacoArmato
                SplitContainerPictureBox.Panel2Collapsed = True
                ' For the FB net type, the intervention decides the image and which inputs are
                ' enabled. Plaster on one or two faces enables net and mortar but not strands.
                ' ReticolaPLUS enables all three, and ReticolaTWIN enables only the strand group.
                Select Case p.TipoDiIntervento
                    Case FibersTemplate.FBNET_TIPO_DI_INTERVENTO.IntonacoArmatoSuDueFacce,
                        FibersTemplate.FBNET_TIPO_DI_INTERVENTO.IntonacoArmatoSuUnaFaccia
                        PictureBox5.Image = My.Resources.Resources.dalteren_intonaco_armato_gfrp
                        ReteBox.Enabled = True
                        MaltaBox.Enabled = True
                        TrefoliBox.Enabled = False
                    Case FibersTemplate.FBNET_TIPO_DI_INTERVENTO.ReticolaPLUS
                        PictureBox5.Image = My.Resources.Resources.dalteren_reticola
                        ReteBox.Enabled = True
                        MaltaBox.Enabled = True
                        TrefoliBox.Enabled = True
                    Case FibersTemplate.FBNET_TIPO_DI_INTERVENTO.ReticolaTWIN

                        PictureBox5.Image = My.Resources.Resources.dalteren_reticola
                        ReteBox.Enabled = False
                        MaltaBox.Enabled = False
                        TrefoliBox.Enabled = True

                End Select
            Case FibersTemplate.ReinforceTypeEnum.MuraturaArmata
                SplitContainerPictureBox.Panel2Collapsed = True
                PictureBox5.Image = My.Resources.Resources.muratura_armata
            Case FibersTemplate.ReinforceTypeEnum.Armox
                SplitContainerPictureBox.Panel2Collapsed = True
                PictureBox5.Image = My.Resources.Resources.armox_fig2
        End Select

        ' Zoom is set after every branch, so any image placed above scales to the box with its
        ' aspect ratio kept.
        PictureBox5.SizeMode = PictureBoxSizeMode.Zoom

        Select Case p.ReinforceType
            Case FibersTemplate.ReinforceTypeEnum.Drape
                ' Only the three listed anchor types select a radio button; any other value leaves
                ' the current choice as it was.
                Select Case p.AnchorType
                    Case FibersTemplate.AnchorTypeEnum.Paste
                        RadioButton3.Checked = True
                    Case FibersTemplate.AnchorTypeEnum.Optimal
                        RadioButton5.Checked = True
                    Case FibersTemplate.AnchorTypeEnum.Mechanic
                        RadioButton4.Checked = True
                End Select
                UnitsControl1.Assign(p.E, True, 6)
                UnitsControl4.Assign(p.sigma, True, 6)
                UnitsControl5.Assign(p.epsilon, True, 6)

                UnitsControl6.Assign(p.grm_h, True, 6)
                UnitsControl7.Assign(p.grm_v, True, 6)
                UnitsControl8.Assign(p.nominal_th, True, 6)

                ' The total thickness is derived, not stored. For example, a nominal_th of 0.2
                ' with layers_num 3 displays 0.6.
                UnitsControl9.Assign(p.nominal_th * p.layers_num, True, 6)
                ' NumericUpDown throws ArgumentOutOfRangeException if layers_num lies outside the
                ' control's Minimum..Maximum range.
                NumericUpDown1.Value = p.layers_num

                UnitsControl10.Assign(p.AnchorLen, True, 6)
                UnitsControl13.Assign(p.A_h, True, 6)
                UnitsControl14.Assign(p.A_v, True, 6)

                UnitsControl11.Assign(p.fy_h, True, 6)
                UnitsControl16.Assign(p.fy_v, True, 6)

                UnitsControl17.Assign(p.rho, True, 6)

                ' FiberType is used directly as a list index, so it must be 0 to 4 for the five
                ' items InitDictionary adds. SetReadOnlyUC receives True for indices 0 to 3 and
                ' False only for the last entry, index 4.
                ComboBox1.SelectedIndex = p.FiberType
                SetSelecteTabpage(p.ReinforceType)
                SetReadOnlyUC(ComboBox1.SelectedIndex <> ComboBox1.Items.Count - 1)

                CheckBox1.Checked = p.UserDefined

                ' With SetGramm False, RadioButton1 is checked and Panel2 of SplitContainer1 is
                ' collapsed. With SetGramm True, RadioButton2 is checked and Panel1 is collapsed
                ' instead.
                RadioButton1.Checked = Not p.SetGramm
                RadioButton2.Checked = Not RadioButton1.Checked
                If RadioButton1.Checked Then
                    SplitContainer1.Panel2Collapsed = True
                Else
                    SplitContainer1.Panel1Collapsed = True
                End If
                ' The anchoring-length label and field are visible only when the Paste anchor
                ' radio button is checked.
                Label33.Visible = RadioButton3.Checked
                UnitsControl10.Visible = RadioButton3.Checked

                ' UpdateFiberParameters is called only after every drape input and radio button
                ' has been assigned, so it sees the fully loaded template.
                Me.UpdateFiberParameters()

                ' Strain is hidden when the Mechanic anchor radio button is checked and shown
                ' otherwise.
                Label25.Visible = Not RadioButton4.Checked
                UnitsControl5.Visible = Not RadioButton4.Checked
                ' The flag captured at entry is restored here, after UpdateFiberParameters and
                ' every control write.
                Me.ParentFormEditTemplates.Modified = OldModified




                ' Suspend is cleared at the end of each handled branch; a reinforcement type not
                ' listed in this Select leaves it True.
                Me.Suspend = False
            ' The strip branch mirrors the drape branch but uses the _strip fields, its own radio
            ' buttons and ComboBox3.
            Case FibersTemplate.ReinforceTypeEnum.Strip
                Select Case p.AnchorType_strip
                    Case FibersTemplate.AnchorTypeEnum.Paste
                        RadioButton10.Checked = True
                    Case FibersTemplate.AnchorTypeEnum.Optimal
                        RadioButton8.Checked = True
                    Case FibersTemplate.AnchorTypeEnum.Mechanic
                        RadioButton9.Checked = True
                End Select
                UnitsControl21.Assign(p.E_strip, True, 6)
                UnitsControl24.Assign(p.sigma_strip, True, 6)
                UnitsControl22.Assign(p.epsilon_strip, True, 6)

                UnitsControl19.Assign(p.grm_strip, True, 6)
                UnitsControl15.Assign(p.A_strip, True, 6)
                UnitsControl20.Assign(p.L, True, 6)
                UnitsControl29.Assign(p.nominal_th_strip, True, 6)
                ' Same derivation as the drape total: nominal_th_strip times layers_num_strip,
                ' e.g. 0.15 with 2 layers shows 0.3.
                UnitsControl28.Assign(p.nominal_th_strip * p.layers_num_strip, True, 6)
                UnitsControl27.Assign(p.step_v, True, 6)
                UnitsControl31.Assign(p.step_h, True, 6)
                NumericUpDown2.Value = p.layers_num_strip
                UnitsControl30.Assign(p.AnchorLen_strip, True, 6)
                UnitsControl26.Assign(p.fy_strip, True, 6)
                UnitsControl23.Assign(p.rho_strip, True, 6)

                ' ComboBox3 has the same five items as ComboBox1, so fields stay read-only unless
                ' FiberType_strip is 4.
                ComboBox3.SelectedIndex = p.FiberType_strip
                SetReadOnlyUC(ComboBox3.SelectedIndex <> ComboBox3.Items.Count - 1)

                ' SetGramm_strip False checks RadioButton7 and collapses Panel2 of
                ' SplitContainer2. True checks RadioButton6 and collapses Panel1.
                RadioButton7.Checked = Not p.SetGramm_strip
                RadioButton6.Checked = Not RadioButton7.Checked
                If RadioButton7.Checked Then
                    SplitContainer2.Panel2Collapsed = True
                Else
                    SplitContainer2.Panel1Collapsed = True
                End If

                ' The anchoring length is shown only for bonded anchoring, and strain is hidden for
                ' mechanical anchoring, as on the drape tab.
                Label36.Visible = RadioButton10.Checked
                UnitsControl30.Visible = RadioButton10.Checked
                Label23.Visible = Not RadioButton9.Checked
                UnitsControl22.Visible = Not RadioButton9.Checked
                ' Restores the Modified value captured on entry, as the drape branch does.
                Me.ParentFormEditTemplates.Modified = OldModified

                Me.Suspend = False
            Case FibersTemplate.ReinforceTypeEnum.MuraturaArmata
                ' This branch, like the FB net and Armox branches, does not restore the captured
                ' Modified flag. The reinforcement bar material goes through CFormatInputArmatura
                ' with False as the second argument, and spacings, diameters and the horizontal
                ' row count follow.
                CFormatInputArmatura.SetFormat(p.MaterialeArmatura, False)
                UnitsControlInterasseArmaturaVerticale.Assign(p.InterasseArmaturaVert, True, 6)
                UnitsControlInterasseArmaturaOrizzontale.Assign(p.InterasseArmaturaOr, True, 6)
                UnitsControlDiamentroArmaturaVerticale.Assign(p.DiamArmaturaVert, True, 6)
                UnitsControlDiametroArmaturaOrizzontale.Assign(p.DiamArmaturaOr, True, 6)
                UnitsControlNumArmatureOrizzontali.Assign(p.NumFileArmaturaOr, True, 6)
                Me.Suspend = False
            Case FibersTemplate.ReinforceTypeEnum.DalterenIntonacoArmato
                ' Each of these five template values is written straight to SelectedIndex. A value
                ' outside a list's item range throws ArgumentOutOfRangeException, so these values
                ' must match the list orders in InitDictionary.
                ComboBoxTipoDiIntervento.SelectedIndex = p.TipoDiIntervento
                ComboBoxTipoSemp.SelectedIndex = p.TipoSemplificato
                ComboBoxTipoRete.SelectedIndex = p.TipoDiMaglia
                ComboBoxTipoDiMalta.SelectedIndex = p.TipoDiMalta
                ComboBoxTipoConnettori.SelectedIndex = p.TipoDiConnettori


                FBUnitsControlResistenzaACompressioneMalta.Assign(p.FBNET_Malta_fcint, True, 6)
                FBUnitsControlResistenzaATrazioneMalta.Assign(p.FBNET_Malta_ftint, True, 6)
                FBUnitsControlModuloElasticoMalta.Assign(p.FBNET_Malta_Eint, True, 6)
                FBUnitsControlSpessoreMalta.Assign(p.FBNET_Malta_tint, True, 6)
                FBUnitsControlNumeroTrefoli.Assign(p.FBNET_Trefoli_ntref, True, 6)
                FBUnitsControlPassoMagliaTrefoli.Assign(p.FBNET_Trefoli_ptref, True, 6)
                FBUnitsControlNumeroConnettoriTrasv.Assign(p.FBNET_Connettori_nconn, True, 6)
                ' The comparison is an exact Single equality, so any fitref value other than
                ' exactly 0.3F, including one off only by rounding, selects the second entry.
                If p.FBNET_Trefoli_fitref = 0.3F Then
                    ComboBox4.SelectedIndex = 0
                Else
                    ComboBox4.SelectedIndex = 1
                End If
                FBUnitsControlDimensioneMaglia.Assign(p.FBNET_Maglia_Pr, True, 6)
                FBUnitsControlResistenzaATrazione.Assign(p.FBNET_Maglia_Fr, True, 6)
                FBUnitsControlRigidezzaAssiale.Assign(p.FBNET_Maglia_EAr, True, 6)

                ' The mesh inputs are read-only unless the mesh type is Custom, and the mortar
                ' inputs are read-only unless the mortar type is Custom. The two groups are
                ' decided separately.
                SetReadOnlyUC_FBNet(p.TipoDiMaglia <> FibersTemplate.FBNET_TIPO_MAGLIA.Custom, p.TipoDiMalta <> FibersTemplate.FBNET_TIPO_MALTA.Custom)


                Me.Suspend = False
            Case FibersTemplate.ReinforceTypeEnum.Armox
                ' The Armox values are assigned to their units controls one for one. The bar
                ' diameter then goes through SetArmComboBox_phi instead of a direct index.
                ArmUnitsControl_fcd.Assign(p.ARM_fcd, True, 6)
                ArmUnitsControl_ftd.Assign(p.ARM_ftd, True, 6)
                ArmUnitsControl_E.Assign(p.ARM_E, True, 6)
                ArmUnitsControl_tint.Assign(p.ARM_tint, True, 6)
                ArmUnitsControl_w.Assign(p.ARM_w, True, 6)
                ArmUnitsControl_nbr.Assign(p.ARM_nbr, True, 6)
                SetArmComboBox_phi(p.ARM_phi)
                ' One condition drives two controls: the fields are read-only and
                ' UseSuggestedPar_CB is checked exactly when TipoArmox is not Personalizzato.
                SetReadOnlyUC_Armox(p.TipoArmox <> FibersTemplate.TipoArmoxEnum.Personalizzato)
                ' ARM_ActiveAnchor checks the anchor box and also enables or disables the
                ' bar-count and bar-diameter inputs, so those inputs can be edited only when
                ' anchors are active.
                ARM_CB_Barre.Checked = p.ARM_ActiveAnchor
                ArmUnitsControl_nbr.Enabled = p.ARM_ActiveAnchor
                ArmComboBox_phi.Enabled = p.ARM_ActiveAnchor
                UseSuggestedPar_CB.Checked = (p.TipoArmox <> FibersTemplate.TipoArmoxEnum.Personalizzato)
                ARMCFormatInput_BarMaterial.SetFormat(p.ARM_BarMaterial, False)
                CLT_check.Checked = p.IsCLT

                Me.Suspend = False

        End Select

    End Sub

    ''' <summary>
    ''' Uses the same format dispatch as ShowDetails and also sets CurrentFormat as a side effect.
    ''' It returns Nothing for a null argument or any non-fiber format, and it fills no controls.
    ''' </summary>
    Public Function GetDetailsPanelFor(ByVal p As PastableFormat) As System.Windows.Forms.Panel

        If p Is Nothing Then Return Nothing

        Me.CurrentFormat = p

        Select Case p.FormatType
            Case formatType.Fibers, formatType.FibersPlus, formatType.FibersCableBolt
                Return tGetDetailsPanelFor(DirectCast(p, FibersTemplate))
            Case Else
                Return Nothing
        End Select

    End Function

    ''' <summary>
    ''' The same Panel19 is returned for every template; the argument is not read.
    ''' </summary>
    Private Function tGetDetailsPanelFor(ByVal p As FibersTemplate) As System.Windows.Forms.Panel

        Return Panel19


    End Function
End Class
