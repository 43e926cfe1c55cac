' Fills the seismic-sheet settings form, tabs 1 to 25, from the sheet held in ss, with one Prepare
' method per group of tabs. Data only flows from ss into the controls; nothing here writes back to
' ss. Booleans go to check boxes or to pairs of radio buttons. Numbers go through Str, strings are
' assigned directly, and enum values check one radio button of a group through Select Case.
' Several methods first set a Customize check box and pass the same flag to the matching
' UpdateParameters method. Dependent text boxes and group boxes take their Enabled state from
' controls set just before them, so the order of the steps matters.
Imports ThemeManagementUI
Imports lang3dm
Imports Res3dm

Partial Public Class frmSettingSeismicSheet
    Inherits FormBase

    ''' <summary>
    ''' Loads tab 1: the sheet and building numbers, address, cadastral references, use, owner and
    ''' user, the BCA block and the building position.
    ''' </summary>
    Public Sub PrepareTab1(m As Model)
        'preparazione tab 1

        CheckBox9.Checked = ss.CustomizeTab1
        ' The flag passed to UpdateParametersTab1 comes from ss, not from CheckBox9, so the call
        ' gets the stored value whatever the check box does.
        UpdateParametersTab1(ss.CustomizeTab1)
        ' Str keeps a leading space for non-negative numbers, so a SheetNum of 5 shows as " 5";
        ' the date fields below trim this space and these fields do not.
        TextBox14.Text = Str(ss.SheetNum)
        '//Inserisco le lettere del progetto
        LetterBox1.Letters = ss.SheetNum
        TextBox8.Text = Str(ss.BuildingsCount)

        TextBox13.Text = Str(ss.BuildingNum)
        TextBox5.Text = ss.Address
        TextBox4.Text = ss.Fraz_Loc
        TextBox6.Text = Str(ss.Civico)
        TextBox7.Text = Str(ss.CAP)
        ' Both buttons of the pair are set explicitly, so the pair shows the stored flag even if a
        ' button was checked earlier.
        RadioButton115.Checked = ss.InsideCenter
        RadioButton116.Checked = Not ss.InsideCenter

        TextBox10.Text = ss.Foglio
        TextBox11.Text = ss.All
        TextBox9.Text = ss.par1
        TextBox12.Text = ss.par2
        TextBox15.Text = ss.par3
        TextBox16.Text = ss.par4
        TextBox141.Text = Str(ss.slm)

        TextBox143.Text = ss.UseCode
        ComboBox15.SelectedItem = ss.CurrentDestination

        TextBox23.Text = ss.BuildingName
        TextBox22.Text = ss.Owner
        TextBox24.Text = ss.User

        ' Public ownership checks RadioButton121; otherwise RadioButton120 is checked.
        RadioButton121.Checked = ss.OwnerIsPublic
        RadioButton120.Checked = Not ss.OwnerIsPublic

        ' When IsBCA is false, the object-type box and the three hierarchy buttons are disabled,
        ' and ObjectType is not copied, so TextBox148 keeps whatever text it already had.
        CheckBox76.Checked = ss.IsBCA
        If CheckBox76.Checked = True Then
            TextBox148.Enabled = True
            TextBox148.Text = ss.ObjectType
            RadioButton124.Enabled = True
            RadioButton123.Enabled = True
            RadioButton122.Enabled = True

            ' Inside the BCA branch only the three listed hierarchy values check a button; the
            ' unconditional block further down sets the hierarchy again.
            Select Case ss.Hierarchy
                Case SeismicSheet.HierarchyEnum.Individuo
                    RadioButton124.Checked = True
                Case SeismicSheet.HierarchyEnum.Complesso
                    RadioButton123.Checked = True
                Case SeismicSheet.HierarchyEnum.Componente
                    RadioButton122.Checked = True
            End Select
        Else
            TextBox148.Enabled = False
            RadioButton124.Enabled = False
            RadioButton123.Enabled = False
            RadioButton122.Enabled = False
        End If

        ' There is no Case Else, so a Position outside the four listed values leaves the position
        ' buttons as they were.
        Select Case ss.Position
            Case SeismicSheet.BuildingPosition.Isolato
                RadioButton1.Checked = True
            Case SeismicSheet.BuildingPosition.Interno
                RadioButton2.Checked = True
            Case SeismicSheet.BuildingPosition.Estremo
                RadioButton3.Checked = True
            Case SeismicSheet.BuildingPosition.Angolo
                RadioButton4.Checked = True
        End Select


        ' Runs whether or not IsBCA is set, so disabled hierarchy buttons still show the stored
        ' value. Any Hierarchy other than Individuo or Complesso falls through to RadioButton122.
        If ss.Hierarchy = SeismicSheet.HierarchyEnum.Individuo Then
            RadioButton124.Checked = True
        ElseIf ss.Hierarchy = SeismicSheet.HierarchyEnum.Complesso Then
            RadioButton123.Checked = True
        Else
            RadioButton122.Checked = True
        End If
    End Sub
    '//preparazione tab 2 4 5 e 6
    Public Sub PrepareTab2_6()

        ' Loads tabs 2 to 6. The customize flag and its UpdateParametersTab2 call come before the
        ' year, intervention, occupancy and destination fields.
        CheckBox10.Checked = ss.CustomizeTab2
        UpdateParametersTab2(ss.CustomizeTab2)

        ' The years pass through Str without Trim, so they keep the leading space for positive
        ' values.
        TextBox27.Text = Str(ss.ProjectYear)

        TextBox144.Text = Str(ss.BuildingEndYear)
        TextBox30.Text = Str(ss.LastIntervYear)
        ' Any intervention value other than Adeguamento or Miglioramento selects RadioButton7.
        If ss.Intervention = SeismicSheet.InterventionEnum.Adeguamento Then
            RadioButton5.Checked = True
        ElseIf ss.Intervention = SeismicSheet.InterventionEnum.Miglioramento Then
            RadioButton6.Checked = True
        Else
            RadioButton7.Checked = True
        End If

        CheckBox77.Checked = ss.BeforeSeismicClass

        CheckBox84.Checked = ss.NoIntervention

        ' The other-material text is loaded before its enabled state is decided.
        TextBox34.Text = ss.OtherMainMaterial

        ' RadioButton16 is not set anywhere in this method, so this box's enabled state depends on
        ' how that button was left by earlier code.
        TextBox34.Enabled = RadioButton16.Checked
        TextBox28.Text = Str(ss.PeopleInBuilding)
        CheckBox78.Checked = ss.BuildingUsed
        CheckBox79.Checked = ss.OpenFor
        CheckBox80.Checked = ss.WeakPeople
        ' A stored landslide flag checks RadioButton20; a cleared flag checks RadioButton18.
        RadioButton20.Checked = ss.Landslide
        RadioButton18.Checked = Not ss.Landslide
        TextBox31.Text = ss.DestinetionCode0
        TextBox32.Text = ss.DestinetionCodeNew
        ComboBox13.SelectedItem = ss.Destinetion0
        ComboBox14.SelectedItem = ss.DestinetionNew
    End Sub
    '//preparazione tab 7...11
    Public Sub PrepareTab7_11()
        ' Loads tabs 7 to 11: the modification check boxes, three event and intervention rows,
        ' perimeter and R4 risk flags, and the concrete and steel structural systems.
        CheckBox1.Checked = ss.OverElevation
        CheckBox2.Checked = ss.Expansion
        CheckBox3.Checked = ss.DestinationChange
        CheckBox4.Checked = ss.StructutralChange1
        CheckBox5.Checked = ss.StructutralChange2
        CheckBox6.Checked = ss.SeismicImprovement
        CheckBox7.Checked = ss.OnlyRepair
        CheckBox81.Checked = ss.OtherType
        ' TextBox147 is enabled only when the other-type box is checked, but its text is loaded in
        ' both cases.
        TextBox147.Enabled = CheckBox81.Checked
        TextBox147.Text = ss.OtherTypeName

        ComboBox7.SelectedItem = ss.EventCode1
        ComboBox8.SelectedItem = ss.EventCode2
        ComboBox9.SelectedItem = ss.EventCode3
        '//riunisco le componenti della data in una componente di tipo data
        TextBox19.Text = Trim(Str(ss.Date1Day)) + "/" + Trim(Str(ss.Date1Month)) + "/" + Trim(Str(ss.Date1Year))
        ' Trim strips the space that Str adds, so day 3 and month 7 give "3/7/" followed by the
        ' year. There is no zero padding, and a zero component prints as "0".
        TextBox20.Text = Trim(Str(ss.Date2Day)) + "/" + Trim(Str(ss.Date2Month)) + "/" + Trim(Str(ss.Date2Year))
        TextBox21.Text = Trim(Str(ss.Date3Day)) + "/" + Trim(Str(ss.Date3Month)) + "/" + Trim(Str(ss.Date3Year))
        ComboBox10.SelectedItem = ss.InterventType1
        ComboBox11.SelectedItem = ss.InterventType2
        ComboBox12.SelectedItem = ss.InterventType3


        ' The perimeter flag decides both radio buttons and, through RadioButton17, whether
        ' GroupBox20 and GroupBox27 are enabled.
        RadioButton17.Checked = ss.Perimeter
        RadioButton24.Checked = Not ss.Perimeter

        If RadioButton17.Checked = True Then
            GroupBox20.Enabled = True
            GroupBox27.Enabled = True
        Else
            GroupBox20.Enabled = False
            GroupBox27.Enabled = False
        End If


        ' Each R4 risk flag maps to a pair: true checks RadioButton8 or RadioButton47, false
        ' checks RadioButton45 or RadioButton46.
        RadioButton8.Checked = ss.LandslideR4
        RadioButton45.Checked = Not ss.LandslideR4

        RadioButton47.Checked = ss.AlluvionR4
        RadioButton46.Checked = Not ss.AlluvionR4

        TextBox43.Text = ss.OtherSystemCA
        ' The free-text box is disabled before the Select Case so that only the Altro branch can
        ' enable it again. Disabling it after the Select would leave it disabled even for Altro.
        TextBox43.Enabled = False

        ' The Case order does not follow the button numbers: Telai2D maps to 32, Telai1D to 31,
        ' Pareti1D to 28 and Pareti2D to 30. Unlisted values check nothing.
        Select Case ss.OrganizationSystemCA
            Case SeismicSheet.OrganizationSystemCAEnum.Telai2D
                RadioButton32.Checked = True
            Case SeismicSheet.OrganizationSystemCAEnum.Telai1D
                RadioButton31.Checked = True
            Case SeismicSheet.OrganizationSystemCAEnum.Pareti1D
                RadioButton28.Checked = True
            Case SeismicSheet.OrganizationSystemCAEnum.Pareti2D
                RadioButton30.Checked = True
            Case SeismicSheet.OrganizationSystemCAEnum.Nucleo
                RadioButton26.Checked = True
            Case SeismicSheet.OrganizationSystemCAEnum.Telaio_Pareti
                RadioButton27.Checked = True
            Case SeismicSheet.OrganizationSystemCAEnum.Altro
                RadioButton25.Checked = True
                TextBox43.Enabled = True
        End Select
        TextBox44.Text = ss.OtherSystemSteel
        ' Same pattern as the concrete system: TextBox44 is re-enabled only when the steel system
        ' is Altro.
        TextBox44.Enabled = False
        Select Case ss.OrganizationSystemSteel
            Case SeismicSheet.OrganizationSystemSteelEnum.Telai
                RadioButton38.Checked = True
            Case SeismicSheet.OrganizationSystemSteelEnum.ControventiConc
                RadioButton37.Checked = True
            Case SeismicSheet.OrganizationSystemSteelEnum.ControventiEcc
                RadioButton36.Checked = True
            Case SeismicSheet.OrganizationSystemSteelEnum.Mensola
                RadioButton125.Checked = True
            Case SeismicSheet.OrganizationSystemSteelEnum.Telaio_Controventato
                RadioButton35.Checked = True
            Case SeismicSheet.OrganizationSystemSteelEnum.Tensostruttura
                RadioButton34.Checked = True
            Case SeismicSheet.OrganizationSystemSteelEnum.Altro
                RadioButton33.Checked = True
                TextBox44.Enabled = True
        End Select
    End Sub
    '//preparazione tab 12

    Public Sub PrepareTab12()

        ' Tab 12 only restores its customize flag and hands it to UpdateParametersTab12; no other
        ' field is loaded.
        CheckBox11.Checked = ss.CustomizeTab12
        UpdateParametersTab12(ss.CustomizeTab12)

    End Sub
    '//preparazione tab 13..18
    Public Sub PrepareTab13_18()
        ' Loads tabs 13 to 18: diaphragms, roof type, irregularities, foundations and the
        ' reference period.
        CheckBox18.Checked = ss.VaultNoChain
        CheckBox17.Checked = ss.VaultWithChain
        CheckBox16.Checked = ss.FlexDiaphram
        CheckBox15.Checked = ss.SemirigidDiaphram
        CheckBox14.Checked = ss.RigidDiaphram
        CheckBox12.Checked = ss.OtherDiaphram
        ' TextBox45 is enabled only when the other-diaphragm box is checked; the name is loaded
        ' regardless.
        TextBox45.Enabled = CheckBox12.Checked
        TextBox45.Text = ss.OtherDiaphramName
        TextBox46.Text = ss.OtherRoof
        ' The roof text box is disabled first and enabled only in the Altro case below.
        TextBox46.Enabled = False

        Select Case ss.Roof
            Case SeismicSheet.RoofEnum.SpingentePesante
                RadioButton40.Checked = True
            Case SeismicSheet.RoofEnum.NonSpingentePesante
                RadioButton39.Checked = True
            Case SeismicSheet.RoofEnum.SpingenteLeggera
                RadioButton41.Checked = True
            Case SeismicSheet.RoofEnum.NonSpingenteLeggera
                RadioButton126.Checked = True
            Case SeismicSheet.RoofEnum.Piana
                RadioButton42.Checked = True
            Case SeismicSheet.RoofEnum.Altro
                RadioButton29.Checked = True
                TextBox46.Enabled = True
        End Select

        CheckBox23.Checked = ss.IrregularPlanPartition
        CheckBox22.Checked = ss.IrregularVerticalPartition
        CheckBox21.Checked = ss.PartialVerticalPartition
        CheckBox20.Checked = ss.FragileCollapse
        CheckBox82.Checked = ss.Pilotis
        CheckBox13.Checked = ss.OtherPartition
        TextBox47.Enabled = CheckBox13.Checked
        TextBox47.Text = ss.OtherPartitionName
        CheckBox27.Checked = ss.PlinthBlock
        CheckBox26.Checked = ss.ConnectedPlinth
        CheckBox25.Checked = ss.ReversedBeam
        CheckBox24.Checked = ss.Plate
        CheckBox19.Checked = ss.DeepFoundation
        CheckBox8.Checked = ss.StepsFoundation
        ' The four periods map to RadioButton49, 48, 127 and 128 in that order; any other value
        ' leaves the period buttons unchanged.
        Select Case ss.Period
            Case SeismicSheet.PeriodEnum.VR_75
                RadioButton49.Checked = True
            Case SeismicSheet.PeriodEnum.VR_100
                RadioButton48.Checked = True
            Case SeismicSheet.PeriodEnum.VR_150
                RadioButton127.Checked = True
            Case SeismicSheet.PeriodEnum.VR_200
                RadioButton128.Checked = True
        End Select

        ' Unlike most tabs, this customize flag and its UpdateParametersTab14_18 call come after
        ' all the tab's fields have been loaded.
        CheckBox85.Checked = ss.CustomizeTab18
        UpdateParametersTab14_18(ss.CustomizeTab18)

    End Sub
    '//preparazione tab 19

    Public Sub PrepareTab19()

        ' Loads tab 19, the soil investigations. The customize flag and its UpdateParametersTab19
        ' call come first.
        CheckBox86.Checked = ss.CustomizeTab19
        UpdateParametersTab19(ss.CustomizeTab19)

        CheckBox33.Checked = ss.GeologicalMaps
        CheckBox32.Checked = ss.ExistingTest
        CheckBox31.Checked = ss.InSituTest
        CheckBox36.Checked = ss.GeognostingTest
        CheckBox35.Checked = ss.SPT_CPT
        CheckBox34.Checked = ss.DownOrCross_Hole
        CheckBox30.Checked = ss.SurfaceSeismicTest
        CheckBox29.Checked = ss.GranulometricTest
        CheckBox37.Checked = ss.TriaxialTest
        CheckBox38.Checked = ss.ShearTest
        CheckBox28.Checked = ss.OtherTest
        ' TextBox49 is enabled only when the other-test box is checked; its name is loaded
        ' regardless.
        TextBox49.Enabled = CheckBox28.Checked
        TextBox49.Text = ss.OtherTestName
        CheckBox41.Checked = ss.Cavity
        CheckBox40.Checked = ss.SeveralSoil
        TextBox50.Text = ss.Vs30
        TextBox51.Text = ss.Nspt
        TextBox52.Text = ss.qc
        TextBox53.Text = ss.Cu


        ' A liquefaction flag checks RadioButton57, which then enables GroupBox36 with the
        ' water-table and sand fields. The depth texts are loaded either way.
        RadioButton57.Checked = ss.Liquefaction
        RadioButton56.Checked = Not ss.Liquefaction
        GroupBox36.Enabled = RadioButton57.Checked
        TextBox54.Text = ss.Zw
        TextBox55.Text = ss.Zg
        CheckBox44.Checked = ss.LargeSoil
        TextBox56.Text = ss.FineSandDepth
        TextBox57.Text = ss.MediumSandDepth
        TextBox58.Text = ss.LargeSandDepth

        ' Each sand class has its own button trio. Fine sand numbers upward from Sciolte (58 to
        ' 60), while medium (63 to 61) and large (66 to 64) number downward, so check the mapping
        ' before editing.
        Select Case ss.FineSandDensity
            Case SeismicSheet.SandDensityEnum.Sciolte
                RadioButton58.Checked = True
            Case SeismicSheet.SandDensityEnum.Medie
                RadioButton59.Checked = True
            Case SeismicSheet.SandDensityEnum.Dense
                RadioButton60.Checked = True
        End Select

        Select Case ss.MediumSandDensity
            Case SeismicSheet.SandDensityEnum.Sciolte
                RadioButton63.Checked = True
            Case SeismicSheet.SandDensityEnum.Medie
                RadioButton62.Checked = True
            Case SeismicSheet.SandDensityEnum.Dense
                RadioButton61.Checked = True
        End Select

        Select Case ss.LargeSandDensity
            Case SeismicSheet.SandDensityEnum.Sciolte
                RadioButton66.Checked = True
            Case SeismicSheet.SandDensityEnum.Medie
                RadioButton65.Checked = True
            Case SeismicSheet.SandDensityEnum.Dense
                RadioButton64.Checked = True
        End Select

        ' The RSL flag goes only to its check box; it has no Customize flag or dependent controls.
        CheckBox83.Checked = ss.RSL


    End Sub
    '//preparazione tab 20..21
    Public Sub PrepareTab20_21()


        ' Loads tabs 20 and 21: the plan and height regularity measures, the regularity verdict
        ' and the confidence factor.
        CheckBox47.Checked = ss.CompactSymmetricplan
        TextBox64.Text = ss.SideRectRatio
        TextBox65.Text = ss.ProjectionsPercent
        CheckBox39.Checked = ss.RigidFloors
        TextBox63.Text = ss.HeigthElementPercent
        TextBox66.Text = ss.ChangeInKandM
        TextBox67.Text = ss.MaxReductioninSection_P1
        TextBox68.Text = ss.MaxReductioninSection_PT
        CheckBox42.Checked = ss.NoStructuralElement
        ' A regular building checks RadioButton71; otherwise RadioButton70 is checked.
        RadioButton71.Checked = ss.BuildingIsRegular
        RadioButton70.Checked = Not ss.BuildingIsRegular
        ' RadioButton74 stands for the stored confidence-factor choice and RadioButton73 for the
        ' other one. TextBox59 is editable only with the former, but its value is always loaded.
        RadioButton73.Checked = Not ss.ConfidenceFactor_PCM
        RadioButton74.Checked = ss.ConfidenceFactor_PCM
        TextBox59.Enabled = ss.ConfidenceFactor_PCM
        TextBox59.Text = ss.ConfidenceFactor_Value


    End Sub
    '//preparazione tab 22

    Public Sub PrepareTab22()


        ' Loads tab 22, the knowledge level: original project, structural details, material
        ' properties, the survey and test counts for concrete and steel elements, and the masonry
        ' checks.
        CheckBox87.Checked = ss.CustomizeTab22
        UpdateParametersTab22(ss.CustomizeTab22)

        RadioButton79.Checked = ss.OriginalProject
        RadioButton77.Checked = Not ss.OriginalProject

        ' The five detail levels map to RadioButton80, 78, 81, 82 and 83; an unlisted value checks
        ' none of them.
        Select Case ss.StructuralDetails
            Case SeismicSheet.StructuralDetailsEnum.ProgettoSimulato
                RadioButton80.Checked = True
            Case SeismicSheet.StructuralDetailsEnum.LimitateVerifiche
                RadioButton78.Checked = True
            Case SeismicSheet.StructuralDetailsEnum.EsteseVerifiche
                RadioButton81.Checked = True
            Case SeismicSheet.StructuralDetailsEnum.DisegniCompleti
                RadioButton82.Checked = True
            Case SeismicSheet.StructuralDetailsEnum.EsaustiveVerifiche
                RadioButton83.Checked = True
        End Select

        ' The material levels use descending numbers, RadioButton88 down to 84, in the order of
        ' the Case list.
        Select Case ss.MaterialProperty
            Case SeismicSheet.MaterialPropertyEnum.LimitateProve
                RadioButton88.Checked = True
            Case SeismicSheet.MaterialPropertyEnum.CertificatiOriginali
                RadioButton87.Checked = True
            Case SeismicSheet.MaterialPropertyEnum.EsteseProve
                RadioButton86.Checked = True
            Case SeismicSheet.MaterialPropertyEnum.CertificatiOriginaliEProve
                RadioButton85.Checked = True
            Case SeismicSheet.MaterialPropertyEnum.EsaustiveProve
                RadioButton84.Checked = True
        End Select

        TextBox69.Text = ss.BeamSurvey
        TextBox70.Text = ss.ColumnSurvey
        TextBox71.Text = ss.WallSurvey
        TextBox72.Text = ss.NodeSurvey
        TextBox73.Text = ss.OtherElementSurveyName
        TextBox74.Text = ss.OtherElementSurvey
        TextBox80.Text = ss.BeamTestCls
        TextBox81.Text = ss.BeamTestSteel
        TextBox78.Text = ss.ColumnTestCls
        TextBox77.Text = ss.ColumnTestSteel
        TextBox82.Text = ss.WallTestCls
        TextBox79.Text = ss.WallTestSteel
        TextBox85.Text = ss.NodeTestCls
        TextBox76.Text = ss.NodeTestSteel
        TextBox75.Text = ss.OtherElementTestName
        TextBox84.Text = ss.OtherElementTestCls
        TextBox83.Text = ss.OtherElementTestSteel
        TextBox87.Text = ss.NonDestruciveTestA
        TextBox86.Text = ss.NonDestruciveTestB
        TextBox88.Text = ss.NonDestruciveTestC
        TextBox94.Text = ss.BeamLinkSurvey
        TextBox93.Text = ss.ColumnLinkSurvey
        ' NodeLinkSurvey is the only field of this block passed through Str, so it gains the
        ' leading space for non-negative values; its neighbours are assigned directly.
        TextBox92.Text = Str(ss.NodeLinkSurvey)
        TextBox89.Text = ss.OtherElementLinkSurveyName
        TextBox90.Text = ss.OtherElementLinkSurvey
        TextBox107.Text = ss.BeamMaterialTestSteel
        TextBox105.Text = ss.BeamMaterialTestPin
        TextBox104.Text = ss.ColumnMaterialTestSteel
        TextBox91.Text = ss.ColumnMaterialTestPin
        TextBox102.Text = ss.NodeMaterialTestSteel
        TextBox95.Text = ss.NodeMaterialTestPin
        TextBox106.Text = ss.OtherElementMaterialTestName
        TextBox100.Text = ss.OtherElementMaterialTestSteel
        TextBox96.Text = ss.OtherElementMaterialTestPin

        CheckBox46.Checked = ss.MasonryOriginalProject
        CheckBox45.Checked = ss.MasonryStructuralSurvey
        CheckBox43.Checked = ss.MasonryCrackSurvey
        ' The extensive-test flag checks RadioButton92 when set and RadioButton93 when not.
        RadioButton93.Checked = Not ss.ExtensiveTest
        RadioButton92.Checked = ss.ExtensiveTest
        CheckBox48.Checked = ss.GoodVerticalLink
        CheckBox49.Checked = ss.GoodFloorWallLink
        CheckBox50.Checked = ss.FloorBeam
        CheckBox51.Checked = ss.Lintel
        CheckBox52.Checked = ss.ThrustDeleted
        CheckBox53.Checked = ss.VulnerabilityElement
        ' Masonry test levels map to RadioButton90, 89 and 91; other values leave the trio as it
        ' was.
        Select Case ss.MasonryTest
            Case SeismicSheet.MasonryTestEnum.Limitate
                RadioButton90.Checked = True
            Case SeismicSheet.MasonryTestEnum.Estese
                RadioButton89.Checked = True
            Case SeismicSheet.MasonryTestEnum.Esaustive
                RadioButton91.Checked = True
        End Select

        CheckBox54.Checked = ss.SimpleBuilding


    End Sub
    '//preparazione tab 23..25

    Public Sub PrepareTab23_25()

        ' Loads tabs 23 to 25, the analysis model. The other-material name is loaded before the
        ' customize flag and its UpdateParametersTab23 call.
        TextBox35.Text = ss.OtherMaterialName
        CheckBox88.Checked = ss.CustomizeTab23
        UpdateParametersTab23(ss.CustomizeTab23)
        TextBox97.Text = ss.q
        ' A 2D model checks RadioButton99; otherwise RadioButton94 is checked.
        RadioButton99.Checked = ss.Model2D
        RadioButton94.Checked = Not ss.Model2D
        TextBox117.Text = ss.MainPeriodX
        TextBox98.Text = ss.MainPeriodY
        TextBox101.Text = ss.MassPercentX
        TextBox99.Text = ss.MassPercentY
        ' Each stiffness group has three states; only Fessurata makes the following reduction box
        ' editable.
        Select Case ss.BeamStiffness
            Case SeismicSheet.StiffnessEnum.NonFessurata
                RadioButton100.Checked = True
            Case SeismicSheet.StiffnessEnum.Fessurata
                RadioButton101.Checked = True
            Case SeismicSheet.StiffnessEnum.LegameCostitutivo
                RadioButton102.Checked = True
        End Select
        ' Enabled is read from the Fessurata button just set, so this line must stay after the
        ' Select. If BeamStiffness matches no Case, it reflects whatever that button held before.
        TextBox103.Enabled = RadioButton101.Checked
        TextBox103.Text = ss.BeamStiffnessReduction

        ' Column buttons run downward from the Case order: NonFessurata 105, Fessurata 104,
        ' LegameCostitutivo 103.
        Select Case ss.ColumnStiffness
            Case SeismicSheet.StiffnessEnum.NonFessurata
                RadioButton105.Checked = True
            Case SeismicSheet.StiffnessEnum.Fessurata
                RadioButton104.Checked = True
            Case SeismicSheet.StiffnessEnum.LegameCostitutivo
                RadioButton103.Checked = True
        End Select
        ' Same rule for columns: the reduction is editable only when RadioButton104 (Fessurata) is
        ' checked, and its text is loaded regardless.
        TextBox108.Enabled = RadioButton104.Checked
        TextBox108.Text = ss.ColumnStiffnessReduction
        Select Case ss.MasonryStiffness
            Case SeismicSheet.StiffnessEnum.NonFessurata
                RadioButton111.Checked = True
            Case SeismicSheet.StiffnessEnum.Fessurata
                RadioButton110.Checked = True
            Case SeismicSheet.StiffnessEnum.LegameCostitutivo
                RadioButton109.Checked = True
        End Select
        ' Masonry uses RadioButton110 as its Fessurata button to enable TextBox110.
        TextBox110.Enabled = RadioButton110.Checked
        TextBox110.Text = ss.MasonryStiffnessReduction
        ' The two extra element rows each pair a name, a stiffness trio and a reduction box,
        ' following the same enable rule.
        TextBox111.Text = ss.Other1Name
        Select Case ss.Other1Stiffness
            Case SeismicSheet.StiffnessEnum.NonFessurata
                RadioButton108.Checked = True
            Case SeismicSheet.StiffnessEnum.Fessurata
                RadioButton107.Checked = True
            Case SeismicSheet.StiffnessEnum.LegameCostitutivo
                RadioButton106.Checked = True
        End Select
        ' RadioButton107 is the Fessurata button of the first extra row.
        TextBox109.Enabled = RadioButton107.Checked
        TextBox109.Text = ss.Other1StiffnessReduction
        TextBox112.Text = ss.Other2Name
        Select Case ss.Other2Stiffness
            Case SeismicSheet.StiffnessEnum.NonFessurata
                RadioButton114.Checked = True
            Case SeismicSheet.StiffnessEnum.Fessurata
                RadioButton113.Checked = True
            Case SeismicSheet.StiffnessEnum.LegameCostitutivo
                RadioButton112.Checked = True
        End Select
        ' RadioButton113 is the Fessurata button of the second extra row; its reduction text is
        ' loaded even when the box stays disabled.
        TextBox113.Enabled = RadioButton113.Checked
        TextBox113.Text = ss.Other2StiffnessReduction

    End Sub

End Class
