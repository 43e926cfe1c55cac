' Copies user edits on this form into the object held in ss, with one event handler per control or
' radio group. Check boxes and single radio buttons store their Checked state, in two cases
' inverted. Text boxes pass their Text on unchanged, except one that is parsed with Val. Grouped
' radio buttons map whichever member is checked to an enum value nested under SeismicSheet. Two
' grids are reread in full on every cell change, and their dirty-state handlers commit each edit
' at once so that reread happens immediately. Every writing handler returns first when ss is
' Nothing, the grid handlers also return while data3first or data4first is True, and some radio
' handlers then enable or disable a companion text box.
Partial Public Class frmSettingSeismicSheet
    Inherits ThemeManagementUI.FormBase

    Private Sub CheckBox83_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox83.CheckedChanged
        ' Like every writing handler here, this returns at once when ss is Nothing, so toggling
        ' the box then changes only the control and nothing is stored.
        If ss Is Nothing Then Exit Sub
        ss.RSL = CheckBox83.Checked
    End Sub

    ''' <summary>
    ''' Rereads the first two rows of the grid on any cell change, not just the edited cell, so one
    ''' edit rewrites all eight values. Row 0 feeds the Ss members and row 1 the Tc members, and
    ''' columns 1 to 4 go to SLO, SLD, SLV and SLC in that order.
    ''' </summary>
    Private Sub DataGridView7_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView7.CellValueChanged
        ' While data3first is True, grid edits are not copied at all. Once it is False, the grid
        ' must have at least five columns and two rows, or the indexer below throws
        ' ArgumentOutOfRangeException.
        If ss Is Nothing OrElse data3first Then Exit Sub
        ' The grid indexer takes the column first, then the row, and column 0 is never read. Val
        ' reads only the leading number, with a period as the decimal mark, so a cell showing
        ' "0.25 g" gives 0.25, "1,5" gives 1, and text that starts with no digit gives 0.
        ss.SLO.Ss = Val(DataGridView7(1, 0).Value)
        ss.SLD.Ss = Val(DataGridView7(2, 0).Value)
        ss.SLV.Ss = Val(DataGridView7(3, 0).Value)
        ss.SLC.Ss = Val(DataGridView7(4, 0).Value)
        ' Same column order as row 0, now filling the Tc members; for example, editing cell (3, 1)
        ' updates SLV.Tc but also rewrites the seven other members with what the grid currently
        ' shows.
        ss.SLO.Tc = Val(DataGridView7(1, 1).Value)
        ss.SLD.Tc = Val(DataGridView7(2, 1).Value)
        ss.SLV.Tc = Val(DataGridView7(3, 1).Value)
        ss.SLC.Tc = Val(DataGridView7(4, 1).Value)
    End Sub

    ''' <summary>
    ''' A check box or combo box cell normally raises CellValueChanged only when it loses focus.
    ''' Committing as soon as the current cell turns dirty makes the reread above run right after
    ''' each edit instead.
    ''' </summary>
    Private Sub DataGridView7_CurrentCellDirtyStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridView7.CurrentCellDirtyStateChanged
        If (DataGridView7.IsCurrentCellDirty) Then
            DataGridView7.CommitEdit(DataGridViewDataErrorContexts.Commit)
        End If
    End Sub

    Private Sub CheckBox47_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox47.CheckedChanged
        If ss Is Nothing Then Exit Sub
        ' Check boxes store their Checked state directly, so this member simply follows the box:
        ' True while ticked, False once cleared.
        ss.CompactSymmetricplan = CheckBox47.Checked
    End Sub

    Private Sub TextBox64_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox64.TextChanged
        If ss Is Nothing Then Exit Sub
        ' The Text is handed over without parsing, so any conversion depends on the member's own
        ' type. TextChanged fires on every keystroke, so typing 1.25 stores 1, 1., 1.2 and 1.25 in
        ' turn. Text set from code raises the same event, so filling the box while ss is assigned
        ' writes the value straight back.
        ss.SideRectRatio = TextBox64.Text
    End Sub

    Private Sub TextBox65_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox65.TextChanged
        If ss Is Nothing Then Exit Sub
        ' Same pass-through as the box above: no trimming, range check or parsing happens here.
        ss.ProjectionsPercent = TextBox65.Text
    End Sub

    Private Sub CheckBox39_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox39.CheckedChanged
        If ss Is Nothing Then Exit Sub
        ' Stored directly from the box; unlike the radio handlers below, no other control is
        ' enabled or disabled here.
        ss.RigidFloors = CheckBox39.Checked
    End Sub

    Private Sub TextBox63_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox63.TextChanged
        If ss Is Nothing Then Exit Sub
        ss.HeigthElementPercent = TextBox63.Text
    End Sub

    Private Sub TextBox66_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox66.TextChanged
        If ss Is Nothing Then Exit Sub
        ss.ChangeInKandM = TextBox66.Text
    End Sub

    Private Sub TextBox67_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox67.TextChanged
        If ss Is Nothing Then Exit Sub
        ' The two MaxReductioninSection members come from separate boxes, TextBox67 and TextBox68,
        ' with no check that the two texts agree with each other.
        ss.MaxReductioninSection_P1 = TextBox67.Text
    End Sub

    Private Sub TextBox68_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox68.TextChanged
        If ss Is Nothing Then Exit Sub
        ss.MaxReductioninSection_PT = TextBox68.Text
    End Sub

    Private Sub CheckBox42_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox42.CheckedChanged
        If ss Is Nothing Then Exit Sub
        ss.NoStructuralElement = CheckBox42.Checked
    End Sub

    Private Sub RadioButton71_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton71.CheckedChanged
        If ss Is Nothing Then Exit Sub
        ' Only RadioButton71's own event updates this flag, but unchecking it also raises
        ' CheckedChanged, so picking another button in its group sets BuildingIsRegular back to
        ' False.
        ss.BuildingIsRegular = RadioButton71.Checked
    End Sub

    Private Sub RadioButton73_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton73.CheckedChanged
        If ss Is Nothing Then Exit Sub
        ' Stores the inverse of RadioButton73, so ConfidenceFactor_PCM is True whenever
        ' RadioButton73 is unchecked.
        ss.ConfidenceFactor_PCM = Not RadioButton73.Checked
        ' TextBox59 follows RadioButton74 as read at the moment RadioButton73 changes; a change to
        ' RadioButton74 that does not change RadioButton73 never reaches this line. Because this
        ' sits after the null check, the box keeps its enabled state while ss is Nothing.
        TextBox59.Enabled = RadioButton74.Checked
    End Sub

    Private Sub TextBox59_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox59.TextChanged
        If ss Is Nothing Then Exit Sub
        ' Disabling TextBox59 does not clear this member, so ConfidenceFactor_Value keeps the last
        ' text typed while the box is greyed out.
        ss.ConfidenceFactor_Value = TextBox59.Text
    End Sub

    ''' <summary>
    ''' Shared by three buttons. It reads their states rather than sender, so each CheckedChanged
    ''' raised as the selection moves stores whichever button is checked at that moment. If none is
    ''' checked, the previous LC value stays.
    ''' </summary>
    Private Sub RadioButton75_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton72.CheckedChanged, RadioButton76.CheckedChanged, RadioButton75.CheckedChanged
        If ss Is Nothing Then Exit Sub
        ' The ElseIf order decides the result if more than one button reads as checked:
        ' RadioButton75 wins over 72, and 72 wins over 76.
        If RadioButton75.Checked Then
            ss.LC = SeismicSheet.LCEnum.LC1
        ElseIf RadioButton72.Checked Then
            ss.LC = SeismicSheet.LCEnum.LC2
        ElseIf RadioButton76.Checked Then
            ss.LC = SeismicSheet.LCEnum.LC3
        End If
    End Sub

    Private Sub RadioButton79_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton79.CheckedChanged
        If ss Is Nothing Then Exit Sub
        ss.OriginalProject = RadioButton79.Checked
    End Sub

    ''' <summary>
    ''' The handler name comes from RadioButton80, but the Handles clause makes all five buttons run
    ''' it, and each run tests them in the order 80, 78, 81, 82, 83.
    ''' </summary>
    Private Sub RadioButton80_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton83.CheckedChanged, RadioButton82.CheckedChanged, RadioButton81.CheckedChanged, RadioButton78.CheckedChanged, RadioButton80.CheckedChanged
        If ss Is Nothing Then Exit Sub
        ' Each branch stores one of the five StructuralDetailsEnum values. When none of the five
        ' is checked, StructuralDetails is not written and keeps its previous value.
        If RadioButton80.Checked Then
            ss.StructuralDetails = SeismicSheet.StructuralDetailsEnum.ProgettoSimulato
        ElseIf RadioButton78.Checked Then
            ss.StructuralDetails = SeismicSheet.StructuralDetailsEnum.LimitateVerifiche
        ElseIf RadioButton81.Checked Then
            ss.StructuralDetails = SeismicSheet.StructuralDetailsEnum.EsteseVerifiche
        ElseIf RadioButton82.Checked Then
            ss.StructuralDetails = SeismicSheet.StructuralDetailsEnum.DisegniCompleti
        ElseIf RadioButton83.Checked Then
            ss.StructuralDetails = SeismicSheet.StructuralDetailsEnum.EsaustiveVerifiche
        End If
    End Sub

    ''' <summary>
    ''' Same pattern for MaterialProperty: five buttons share the handler and are tested from
    ''' RadioButton88 down to RadioButton84, so the first checked one in that order wins.
    ''' </summary>
    Private Sub RadioButton88_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton84.CheckedChanged, RadioButton85.CheckedChanged, RadioButton86.CheckedChanged, RadioButton87.CheckedChanged, RadioButton88.CheckedChanged
        If ss Is Nothing Then Exit Sub
        If RadioButton88.Checked Then
            ss.MaterialProperty = SeismicSheet.MaterialPropertyEnum.LimitateProve
        ElseIf RadioButton87.Checked Then
            ss.MaterialProperty = SeismicSheet.MaterialPropertyEnum.CertificatiOriginali
        ElseIf RadioButton86.Checked Then
            ss.MaterialProperty = SeismicSheet.MaterialPropertyEnum.EsteseProve
        ElseIf RadioButton85.Checked Then
            ss.MaterialProperty = SeismicSheet.MaterialPropertyEnum.CertificatiOriginaliEProve
        ElseIf RadioButton84.Checked Then
            ss.MaterialProperty = SeismicSheet.MaterialPropertyEnum.EsaustiveProve
        End If
    End Sub

    Private Sub TextBox69_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox69.TextChanged
        If ss Is Nothing Then Exit Sub
        ' The survey text boxes from here on each copy their Text into one member, with no parsing
        ' and no range check.
        ss.BeamSurvey = TextBox69.Text
    End Sub

    Private Sub TextBox70_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox70.TextChanged
        If ss Is Nothing Then Exit Sub
        ss.ColumnSurvey = TextBox70.Text
    End Sub

    Private Sub TextBox71_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox71.TextChanged
        If ss Is Nothing Then Exit Sub
        ss.WallSurvey = TextBox71.Text
    End Sub

    Private Sub TextBox72_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox72.TextChanged
        If ss Is Nothing Then Exit Sub
        ss.NodeSurvey = TextBox72.Text
    End Sub

    Private Sub TextBox73_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox73.TextChanged
        If ss Is Nothing Then Exit Sub
        ' The name and the value of the extra element type come from two separate boxes, TextBox73
        ' and TextBox74, and either can be set without the other.
        ss.OtherElementSurveyName = TextBox73.Text
    End Sub

    Private Sub TextBox74_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox74.TextChanged
        If ss Is Nothing Then Exit Sub
        ss.OtherElementSurvey = TextBox74.Text
    End Sub

    Private Sub TextBox80_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox80.TextChanged
        If ss Is Nothing Then Exit Sub
        ' Each element type has a pair of boxes, one for the Cls member and one for the Steel
        ' member. The box numbers do not follow the member order, so each mapping has to be
        ' checked individually when controls are renamed.
        ss.BeamTestCls = TextBox80.Text
    End Sub

    Private Sub TextBox81_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox81.TextChanged
        If ss Is Nothing Then Exit Sub
        ss.BeamTestSteel = TextBox81.Text
    End Sub

    Private Sub TextBox78_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox78.TextChanged
        If ss Is Nothing Then Exit Sub
        ss.ColumnTestCls = TextBox78.Text
    End Sub

    Private Sub TextBox77_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox77.TextChanged
        If ss Is Nothing Then Exit Sub
        ss.ColumnTestSteel = TextBox77.Text
    End Sub

    Private Sub TextBox82_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox82.TextChanged
        If ss Is Nothing Then Exit Sub
        ss.WallTestCls = TextBox82.Text
    End Sub

    Private Sub TextBox79_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox79.TextChanged
        If ss Is Nothing Then Exit Sub
        ss.WallTestSteel = TextBox79.Text
    End Sub

    Private Sub TextBox85_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox85.TextChanged
        If ss Is Nothing Then Exit Sub
        ss.NodeTestCls = TextBox85.Text
    End Sub

    Private Sub TextBox76_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox76.TextChanged
        If ss Is Nothing Then Exit Sub
        ss.NodeTestSteel = TextBox76.Text
    End Sub

    Private Sub TextBox75_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox75.TextChanged
        If ss Is Nothing Then Exit Sub
        ss.OtherElementTestName = TextBox75.Text
    End Sub

    Private Sub TextBox84_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox84.TextChanged
        If ss Is Nothing Then Exit Sub
        ss.OtherElementTestCls = TextBox84.Text
    End Sub

    Private Sub TextBox83_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox83.TextChanged
        If ss Is Nothing Then Exit Sub
        ss.OtherElementTestSteel = TextBox83.Text
    End Sub

    Private Sub TextBox87_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox87.TextChanged
        If ss Is Nothing Then Exit Sub
        ' The three NonDestruciveTest members are filled from TextBox87, TextBox86 and TextBox88,
        ' in that order.
        ss.NonDestruciveTestA = TextBox87.Text
    End Sub

    Private Sub TextBox86_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox86.TextChanged
        If ss Is Nothing Then Exit Sub
        ss.NonDestruciveTestB = TextBox86.Text
    End Sub

    Private Sub TextBox88_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox88.TextChanged
        If ss Is Nothing Then Exit Sub
        ss.NonDestruciveTestC = TextBox88.Text
    End Sub

    Private Sub TextBox94_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox94.TextChanged
        If ss Is Nothing Then Exit Sub
        ss.BeamLinkSurvey = TextBox94.Text
    End Sub

    Private Sub TextBox93_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox93.TextChanged
        If ss Is Nothing Then Exit Sub
        ss.ColumnLinkSurvey = TextBox93.Text
    End Sub

    Private Sub TextBox92_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox92.TextChanged
        If ss Is Nothing Then Exit Sub
        ' Unlike its neighbours, this box is parsed with Val before storing, so "3 nodes" stores
        ' 3, an empty box stores 0, and "2,5" stores 2 because a comma is not read as a decimal
        ' mark.
        ss.NodeLinkSurvey = Val(TextBox92.Text)
    End Sub

    Private Sub TextBox89_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox89.TextChanged
        If ss Is Nothing Then Exit Sub
        ss.OtherElementLinkSurveyName = TextBox89.Text
    End Sub

    Private Sub TextBox90_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox90.TextChanged
        If ss Is Nothing Then Exit Sub
        ss.OtherElementLinkSurvey = TextBox90.Text
    End Sub

    Private Sub TextBox107_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox107.TextChanged
        If ss Is Nothing Then Exit Sub
        ' Each element type has a Steel box and a Pin box, stored as raw text like the survey
        ' boxes above.
        ss.BeamMaterialTestSteel = TextBox107.Text
    End Sub

    Private Sub TextBox105_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox105.TextChanged
        If ss Is Nothing Then Exit Sub
        ss.BeamMaterialTestPin = TextBox105.Text
    End Sub

    Private Sub TextBox104_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox104.TextChanged
        If ss Is Nothing Then Exit Sub
        ss.ColumnMaterialTestSteel = TextBox104.Text
    End Sub

    Private Sub TextBox91_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox91.TextChanged
        If ss Is Nothing Then Exit Sub
        ss.ColumnMaterialTestPin = TextBox91.Text
    End Sub

    Private Sub TextBox102_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox102.TextChanged
        If ss Is Nothing Then Exit Sub
        ss.NodeMaterialTestSteel = TextBox102.Text
    End Sub

    Private Sub TextBox95_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox95.TextChanged
        If ss Is Nothing Then Exit Sub
        ss.NodeMaterialTestPin = TextBox95.Text
    End Sub

    Private Sub TextBox106_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox106.TextChanged
        If ss Is Nothing Then Exit Sub
        ' The extra element's name comes from TextBox106, separately from its Steel and Pin values
        ' in TextBox100 and TextBox96.
        ss.OtherElementMaterialTestName = TextBox106.Text
    End Sub

    Private Sub TextBox100_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox100.TextChanged
        If ss Is Nothing Then Exit Sub
        ss.OtherElementMaterialTestSteel = TextBox100.Text
    End Sub

    Private Sub TextBox96_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox96.TextChanged
        If ss Is Nothing Then Exit Sub
        ss.OtherElementMaterialTestPin = TextBox96.Text
    End Sub

    Private Sub CheckBox46_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox46.CheckedChanged
        If ss Is Nothing Then Exit Sub
        ' The masonry check boxes that follow each map to one independent boolean; ticking one
        ' does not affect the others.
        ss.MasonryOriginalProject = CheckBox46.Checked
    End Sub

    Private Sub CheckBox45_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox45.CheckedChanged
        If ss Is Nothing Then Exit Sub
        ss.MasonryStructuralSurvey = CheckBox45.Checked
    End Sub

    Private Sub CheckBox43_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox43.CheckedChanged
        If ss Is Nothing Then Exit Sub
        ss.MasonryCrackSurvey = CheckBox43.Checked
    End Sub

    Private Sub RadioButton93_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton93.CheckedChanged
        If ss Is Nothing Then Exit Sub
        ' Inverted like RadioButton73: ExtensiveTest is True whenever RadioButton93 is unchecked,
        ' and only RadioButton93's own changes update it.
        ss.ExtensiveTest = Not RadioButton93.Checked
    End Sub

    Private Sub CheckBox48_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox48.CheckedChanged
        If ss Is Nothing Then Exit Sub
        ss.GoodVerticalLink = CheckBox48.Checked
    End Sub

    Private Sub CheckBox49_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox49.CheckedChanged
        If ss Is Nothing Then Exit Sub
        ss.GoodFloorWallLink = CheckBox49.Checked
    End Sub

    Private Sub CheckBox50_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox50.CheckedChanged
        If ss Is Nothing Then Exit Sub
        ss.FloorBeam = CheckBox50.Checked
    End Sub

    Private Sub CheckBox51_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox51.CheckedChanged
        If ss Is Nothing Then Exit Sub
        ss.Lintel = CheckBox51.Checked
    End Sub

    Private Sub CheckBox52_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox52.CheckedChanged
        If ss Is Nothing Then Exit Sub
        ss.ThrustDeleted = CheckBox52.Checked
    End Sub

    Private Sub CheckBox53_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox53.CheckedChanged
        If ss Is Nothing Then Exit Sub
        ss.VulnerabilityElement = CheckBox53.Checked
    End Sub

    ''' <summary>
    ''' Three buttons share this handler. It maps RadioButton90, 89 and 91 to Limitate, Estese and
    ''' Esaustive, tested in that order, and leaves MasonryTest unchanged when none is checked.
    ''' </summary>
    Private Sub RadioButton90_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton91.CheckedChanged, RadioButton89.CheckedChanged, RadioButton90.CheckedChanged
        If ss Is Nothing Then Exit Sub
        If RadioButton90.Checked Then
            ss.MasonryTest = SeismicSheet.MasonryTestEnum.Limitate
        ElseIf RadioButton89.Checked Then
            ss.MasonryTest = SeismicSheet.MasonryTestEnum.Estese
        ElseIf RadioButton91.Checked Then
            ss.MasonryTest = SeismicSheet.MasonryTestEnum.Esaustive
        End If
    End Sub

    Private Sub CheckBox54_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox54.CheckedChanged
        If ss Is Nothing Then Exit Sub
        ' A single check box sets SimpleBuilding directly; nothing else on the form is touched
        ' here.
        ss.SimpleBuilding = CheckBox54.Checked
    End Sub

    Private Sub TextBox35_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox35.TextChanged
        If ss Is Nothing Then Exit Sub
        ' Only the name of the extra material is stored here; its numeric properties come from
        ' column 8 of DataGridView2 below.
        ss.OtherMaterialName = TextBox35.Text
    End Sub

    Private Sub DataGridView2_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView2.CellValueChanged
        ' Rereads the material table, guarded by data4first instead of data3first. Rows 0 to 4 go
        ' to the _fc, _ft, _tr, _E and _G members, and columns 1 to 8 go to ClsFoundation,
        ' ClsBeam, SteelBars, SteelSection, SteelPin, Masonry1, Masonry2 and OtherMaterial.
        If ss Is Nothing OrElse data4first Then Exit Sub
        ' Columns 3 to 5 are read only in rows 1, 3 and 4, so numbers typed in those columns on
        ' rows 0 or 2 never reach ss. The grid needs at least nine columns and five rows; a
        ' smaller grid makes the indexer throw.
        ss.ClsFoundation_fc = Val(DataGridView2(1, 0).Value)
        ss.ClsBeam_fc = Val(DataGridView2(2, 0).Value)
        ss.Masonry1_fc = Val(DataGridView2(6, 0).Value)
        ss.Masonry2_fc = Val(DataGridView2(7, 0).Value)
        ss.OtherMaterial_fc = Val(DataGridView2(8, 0).Value)
        ' Row 1 is the first row read across all eight columns, including the three steel columns
        ' skipped in row 0.
        ss.ClsFoundation_ft = Val(DataGridView2(1, 1).Value)
        ss.ClsBeam_ft = Val(DataGridView2(2, 1).Value)
        ss.SteelBars_ft = Val(DataGridView2(3, 1).Value)
        ss.SteelSection_ft = Val(DataGridView2(4, 1).Value)
        ss.SteelPin_ft = Val(DataGridView2(5, 1).Value)
        ss.Masonry1_ft = Val(DataGridView2(6, 1).Value)
        ss.Masonry2_ft = Val(DataGridView2(7, 1).Value)
        ss.OtherMaterial_ft = Val(DataGridView2(8, 1).Value)
        ss.ClsFoundation_tr = Val(DataGridView2(1, 2).Value)
        ss.ClsBeam_tr = Val(DataGridView2(2, 2).Value)
        ss.Masonry1_tr = Val(DataGridView2(6, 2).Value)
        ss.Masonry2_tr = Val(DataGridView2(7, 2).Value)
        ss.OtherMaterial_tr = Val(DataGridView2(8, 2).Value)
        ' Each value goes through Val, so a cell whose text starts with no digit gives 0, and
        ' "30000 MPa" gives 30000.
        ss.ClsFoundation_E = Val(DataGridView2(1, 3).Value)
        ss.ClsBeam_E = Val(DataGridView2(2, 3).Value)
        ss.SteelBars_E = Val(DataGridView2(3, 3).Value)
        ss.SteelSection_E = Val(DataGridView2(4, 3).Value)
        ss.SteelPin_E = Val(DataGridView2(5, 3).Value)
        ss.Masonry1_E = Val(DataGridView2(6, 3).Value)
        ss.Masonry2_E = Val(DataGridView2(7, 3).Value)
        ss.OtherMaterial_E = Val(DataGridView2(8, 3).Value)
        ss.ClsFoundation_G = Val(DataGridView2(1, 4).Value)
        ss.ClsBeam_G = Val(DataGridView2(2, 4).Value)
        ss.SteelBars_G = Val(DataGridView2(3, 4).Value)
        ss.SteelSection_G = Val(DataGridView2(4, 4).Value)
        ss.SteelPin_G = Val(DataGridView2(5, 4).Value)
        ss.Masonry1_G = Val(DataGridView2(6, 4).Value)
        ss.Masonry2_G = Val(DataGridView2(7, 4).Value)
        ss.OtherMaterial_G = Val(DataGridView2(8, 4).Value)
    End Sub

    ''' <summary>
    ''' Same immediate-commit pattern as DataGridView7, so the full reread above runs as soon as a
    ''' cell changes.
    ''' </summary>
    Private Sub DataGridView2_CurrentCellDirtyStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridView2.CurrentCellDirtyStateChanged
        If (DataGridView2.IsCurrentCellDirty) Then
            DataGridView2.CommitEdit(DataGridViewDataErrorContexts.Commit)
        End If
    End Sub

    ''' <summary>
    ''' Four buttons share the handler and are tested from RadioButton98 down to RadioButton95.
    ''' AnalysisMethod changes only when one of them is checked.
    ''' </summary>
    Private Sub RadioButton98_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton95.CheckedChanged, RadioButton96.CheckedChanged, RadioButton97.CheckedChanged, RadioButton98.CheckedChanged
        If ss Is Nothing Then Exit Sub
        If RadioButton98.Checked Then
            ss.AnalysisMethod = SeismicSheet.AnalysisEnum.StaticaLineare
        ElseIf RadioButton97.Checked Then
            ss.AnalysisMethod = SeismicSheet.AnalysisEnum.DinamicaModale
        ElseIf RadioButton96.Checked Then
            ss.AnalysisMethod = SeismicSheet.AnalysisEnum.StaticaNonLineare
        ElseIf RadioButton95.Checked Then
            ss.AnalysisMethod = SeismicSheet.AnalysisEnum.DinamicaNonLineare
        End If
    End Sub

    Private Sub TextBox97_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox97.TextChanged
        If ss Is Nothing Then Exit Sub
        ' Stored as typed, like the other plain text boxes; no numeric check happens before the
        ' assignment.
        ss.q = TextBox97.Text
    End Sub

    Private Sub RadioButton99_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton99.CheckedChanged
        If ss Is Nothing Then Exit Sub
        ' Model2D is True only while RadioButton99 is checked. Choosing another button still
        ' reaches this handler, because RadioButton99's own CheckedChanged fires when it is
        ' unchecked.
        ss.Model2D = RadioButton99.Checked
    End Sub

    Private Sub TextBox117_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox117.TextChanged
        If ss Is Nothing Then Exit Sub
        ' The X and Y periods and mass percentages come from four separate boxes, and each
        ' keystroke updates only its own member.
        ss.MainPeriodX = TextBox117.Text
    End Sub

    Private Sub TextBox98_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox98.TextChanged
        If ss Is Nothing Then Exit Sub
        ss.MainPeriodY = TextBox98.Text
    End Sub

    Private Sub TextBox101_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox101.TextChanged
        If ss Is Nothing Then Exit Sub
        ss.MassPercentX = TextBox101.Text
    End Sub

    Private Sub TextBox99_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox99.TextChanged
        If ss Is Nothing Then Exit Sub
        ss.MassPercentY = TextBox99.Text
    End Sub

    ''' <summary>
    ''' The stiffness handlers that follow share one shape: three buttons map to NonFessurata,
    ''' Fessurata and LegameCostitutivo, and then a reduction box is enabled or disabled.
    ''' </summary>
    Private Sub RadioButton100_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton102.CheckedChanged, RadioButton101.CheckedChanged, RadioButton100.CheckedChanged
        If ss Is Nothing Then Exit Sub
        If RadioButton100.Checked Then
            ss.BeamStiffness = SeismicSheet.StiffnessEnum.NonFessurata
        ElseIf RadioButton101.Checked Then
            ss.BeamStiffness = SeismicSheet.StiffnessEnum.Fessurata
        ElseIf RadioButton102.Checked Then
            ss.BeamStiffness = SeismicSheet.StiffnessEnum.LegameCostitutivo
        End If
        ' Only the option stored as StiffnessEnum.Fessurata enables TextBox103, so with no button
        ' checked the box is disabled. Because this line sits after the null check, the enabled
        ' state is not updated while ss is Nothing.
        TextBox103.Enabled = RadioButton101.Checked
    End Sub

    Private Sub TextBox103_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox103.TextChanged
        If ss Is Nothing Then Exit Sub
        ' Disabling TextBox103 does not reset BeamStiffnessReduction, so the last value typed
        ' stays stored after another stiffness option is chosen.
        ss.BeamStiffnessReduction = TextBox103.Text
    End Sub

    Private Sub RadioButton105_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton103.CheckedChanged, RadioButton104.CheckedChanged, RadioButton105.CheckedChanged
        If ss Is Nothing Then Exit Sub
        If RadioButton105.Checked Then
            ss.ColumnStiffness = SeismicSheet.StiffnessEnum.NonFessurata
        ElseIf RadioButton104.Checked Then
            ss.ColumnStiffness = SeismicSheet.StiffnessEnum.Fessurata
        ElseIf RadioButton103.Checked Then
            ss.ColumnStiffness = SeismicSheet.StiffnessEnum.LegameCostitutivo
        End If
        ' For columns the Fessurata button is RadioButton104, the middle one of the three, and it
        ' alone enables TextBox108.
        TextBox108.Enabled = RadioButton104.Checked
    End Sub

    Private Sub TextBox108_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox108.TextChanged
        If ss Is Nothing Then Exit Sub
        ' Like the beam reduction, this value survives when TextBox108 is disabled.
        ss.ColumnStiffnessReduction = TextBox108.Text
    End Sub

    Private Sub RadioButton111_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton109.CheckedChanged, RadioButton110.CheckedChanged, RadioButton111.CheckedChanged
        If ss Is Nothing Then Exit Sub
        If RadioButton111.Checked Then
            ss.MasonryStiffness = SeismicSheet.StiffnessEnum.NonFessurata
        ElseIf RadioButton110.Checked Then
            ss.MasonryStiffness = SeismicSheet.StiffnessEnum.Fessurata
        ElseIf RadioButton109.Checked Then
            ss.MasonryStiffness = SeismicSheet.StiffnessEnum.LegameCostitutivo
        End If
        ' For masonry, RadioButton110 selects Fessurata and alone enables TextBox110.
        TextBox110.Enabled = RadioButton110.Checked
    End Sub

    Private Sub TextBox110_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox110.TextChanged
        If ss Is Nothing Then Exit Sub
        ss.MasonryStiffnessReduction = TextBox110.Text
    End Sub

    Private Sub TextBox111_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox111.TextChanged
        If ss Is Nothing Then Exit Sub
        ' The first extra element type has its name in TextBox111 and its stiffness in the radio
        ' group and reduction box that follow.
        ss.Other1Name = TextBox111.Text
    End Sub

    Private Sub RadioButton108_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton106.CheckedChanged, RadioButton107.CheckedChanged, RadioButton108.CheckedChanged
        If ss Is Nothing Then Exit Sub
        If RadioButton108.Checked Then
            ss.Other1Stiffness = SeismicSheet.StiffnessEnum.NonFessurata
        ElseIf RadioButton107.Checked Then
            ss.Other1Stiffness = SeismicSheet.StiffnessEnum.Fessurata
        ElseIf RadioButton106.Checked Then
            ss.Other1Stiffness = SeismicSheet.StiffnessEnum.LegameCostitutivo
        End If
        ' RadioButton107 selects Fessurata for the first extra element and alone enables
        ' TextBox109.
        TextBox109.Enabled = RadioButton107.Checked
    End Sub

    Private Sub TextBox109_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox109.TextChanged
        If ss Is Nothing Then Exit Sub
        ss.Other1StiffnessReduction = TextBox109.Text
    End Sub

    Private Sub TextBox112_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox112.TextChanged
        If ss Is Nothing Then Exit Sub
        ' The second extra element type follows the same name, stiffness and reduction layout,
        ' using TextBox112 and RadioButton112 to 114.
        ss.Other2Name = TextBox112.Text
    End Sub

    Private Sub RadioButton114_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton112.CheckedChanged, RadioButton113.CheckedChanged, RadioButton114.CheckedChanged
        If ss Is Nothing Then Exit Sub
        If RadioButton114.Checked Then
            ss.Other2Stiffness = SeismicSheet.StiffnessEnum.NonFessurata
        ElseIf RadioButton113.Checked Then
            ss.Other2Stiffness = SeismicSheet.StiffnessEnum.Fessurata
        ElseIf RadioButton112.Checked Then
            ss.Other2Stiffness = SeismicSheet.StiffnessEnum.LegameCostitutivo
        End If
        ' RadioButton113 selects Fessurata for the second extra element and enables TextBox113; as
        ' in the other groups, this runs only while ss is assigned.
        TextBox113.Enabled = RadioButton113.Checked
    End Sub

End Class
