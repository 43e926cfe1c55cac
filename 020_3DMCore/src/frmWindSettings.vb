''' <summary>
''' Edits a model's wind settings and shows the results in read-only unit controls, a per-level
''' pressure table and a drawn pressure diagram. Prepare must run first: it localizes the texts,
''' sets up the unit controls, loads the stored settings and fills the table. Each input handler
''' writes its value into model.WindSettings, calls UpdateParameters and then UpdateValues, which
''' re-evaluates the settings at CurrentZ and copies the results back into the controls. The table
''' and the diagram map rows and storeys onto model.BaseLevel followed by model.Levels in order.
''' Closing the form through ToolStripButton1 pushes the settings into model.ComputeWindLoads.
''' </summary>
Public Class frmWindSettings
    Private model As Model
    ''' <summary>
    ''' Height at which UpdateValues evaluates the settings; it stays 0 until a table row is
    ''' selected or ucZ is edited.
    ''' </summary>
    Dim CurrentZ As Single
    ''' <summary>
    ''' True while Prepare fills the controls: their value changes then are no edits of the user.
    ''' </summary>
    Private Preparing As Boolean

    ''' <summary>
    ''' InitDictionary has to run before the SelectedIndex assignments below, because it clears and
    ''' refills the zone and roughness combo items those indexes refer to.
    ''' </summary>
    Public Sub Prepare(m As Model)
        InitDictionary()
        model = m
        Preparing = True

        Dim Kilometer As BaseLyr.UnitSet = model.UnitSets.FindLen("km")
        Dim Meter As BaseLyr.UnitSet = model.UnitSets.FindLen("m")

        ' Every output control is prepared with ValidationType.None on a 0 to 1 range; only
        ' UnitsControl2 gets a real interval check.
        UnitsControl1.PrepareLen(model, UnitsControl.ValidationType.None, 0, 1, "")
        UnitsControl1.SetCurrentUnits(Kilometer)
        ucCe.PreparePure(model, UnitsControl.ValidationType.None, 0, 1, "", "")
        ucCp.PreparePure(model, UnitsControl.ValidationType.None, 0, 1, "", "")
        ucCd.PreparePure(model, UnitsControl.ValidationType.None, 0, 1, "", "")
        ucKr.PreparePure(model, UnitsControl.ValidationType.None, 0, 1, "", "")
        ucCt.PreparePure(model, UnitsControl.ValidationType.None, 0, 1, "", "")
        ucZ0.PrepareLen(model, UnitsControl.ValidationType.None, 0, 1, "")
        ucZmin.PrepareLen(model, UnitsControl.ValidationType.None, 0, 1, "")
        ucZ.PrepareLen(model, UnitsControl.ValidationType.None, 0, 1, "")
        ucZ.SetCurrentUnits(Meter)
        ucVb0.PrepareVelocity(model, UnitsControl.ValidationType.None, 0, 1, "")
        ucKa.PreparePure(model, UnitsControl.ValidationType.None, 0, 1, "", "")
        ucA0.PrepareLen(model, UnitsControl.ValidationType.None, 0, 1, "")
        ucAS.PrepareLen(model, UnitsControl.ValidationType.None, 0, 1, "")
        ucAS.SetCurrentUnits(Meter)
        ucVb.PrepareVelocity(model, UnitsControl.ValidationType.None, 0, 1, "")
        ucRho.PrepareDensity(model, UnitsControl.ValidationType.None, 0, 1, "")
        ucQB.PrepareForcePerSurface(model, UnitsControl.ValidationType.None, 0, 1, "")

        ucP.PrepareForcePerSurface(model, UnitsControl.ValidationType.None, 0, 1, "")

        ' The 10 to 500 interval on Tr keeps 1 / Tr below 1, so the inner logarithm in
        ' UnitsControl2_ValueChanged always gets a positive argument.
        UnitsControl2.PreparePure(model, UnitsControl.ValidationType.Interval, 10, 500, "", "")
        UnitsControl3.PreparePure(model, UnitsControl.ValidationType.None, 0, 1, "", "")


        ' These controls only display computed values, and UpdateValues rewrites each of them
        ' after every edit.
        ucCe.SetReadOnly(True)
        ucCp.SetReadOnly(True)
        ucCd.SetReadOnly(True)
        ucKr.SetReadOnly(True)
        ucCt.SetReadOnly(True)
        ucZ0.SetReadOnly(True)
        ucZmin.SetReadOnly(True)
        ucVb0.SetReadOnly(True)
        ucKa.SetReadOnly(True)
        ucA0.SetReadOnly(True)
        ucVb.SetReadOnly(True)
        ucRho.SetReadOnly(True)
        ucQB.SetReadOnly(True)
        ucP.SetReadOnly(True)
        UnitsControl3.SetReadOnly(True)

        ' Only the UnitsControl1 and ucAS handlers check Preparing, so the checkbox and combo
        ' assignments here still run their handlers, which call UpdateParameters and UpdateValues.
        CheckBox1.Checked = model.WindSettings.Enabled

        ' Setting Tr here triggers UnitsControl2_ValueChanged, which also has no Preparing check
        ' and recomputes alpha_r from Tr.
        UnitsControl2.Assign(model.WindSettings.Tr)
        ' alpha_r is rounded to two decimals for display, so a stored value of 0.9032 appears as
        ' 0.9.
        UnitsControl3.Assign(Val(BaseLyr.UtilBase.FormatDecimal(model.WindSettings.alpha_r, 2)))
        ' Setting SelectedIndex outside the item range throws, so Zone must lie between 0 and 8
        ' and Roughness between 0 and 3, matching the nine and four items InitDictionary adds.
        ComboBox1.SelectedIndex = model.WindSettings.Zone
        ComboBox3.SelectedIndex = model.WindSettings.Roughness
        ' The stored shore distance is multiplied by 100000 for display, and
        ' UnitsControl1_ValueChanged divides by the same factor on the way back.
        UnitsControl1.Assign(model.WindSettings.ShoreDistance * 100000)
        ucAS.Assign(model.WindSettings.AltS)
        ' The flag is cleared before pressures are computed, so edits after this point reach the
        ' model.
        Preparing = False

        ' ComputeWindPressures has to run before ShowValuesAtLevels, which reads the pressures
        ' through Process.
        model.WindSettings.ComputeWindPressures()

        ShowValuesAtLevels()

        If ThemeManagementUI.ColorManagement.ApplyCustomTheme Then
            Dim COL As ThemeManagementUI.Theme
            ThemeManagementUI.ColorManagement.ApplyThemeToControl(Me)
            COL = ThemeManagementUI.ColorManagement.Theme
            ToolStripButton1.ImageTransparentColor = Nothing
            ToolStripButton1.Image = COL.Close_Icon_16

        End If


        ' These overrides run after InitDictionary, so under ITA18 they replace the dictionary
        ' texts of Label11 and Label16 and append to the window title.
        If model.CurrentRegulation = Regulation.RegulationType.ITA18 Then
            Label11.Text = "ks"
            Me.Text &= " NTC2018"
            RichLabel1.RichText = "c_r"
            Label16.Text = "qr"
        End If


    End Sub

    ''' <summary>
    ''' Every text is looked up by form name and control name; the combo lists are rebuilt from
    ''' scratch so their item order fixes the meaning of Zone and Roughness indexes.
    ''' </summary>
    Private Sub InitDictionary()

        CheckBox1.Text = lang3dm.Language.GetFromDictionary("frmWindSettings", "CheckBox1", "Text", "Controls")
        GroupBox1.Text = lang3dm.Language.GetFromDictionary("frmWindSettings", "GroupBox1", "Text", "Controls")
        GroupBox2.Text = lang3dm.Language.GetFromDictionary("frmWindSettings", "GroupBox2", "Text", "Controls")
        GroupBox3.Text = lang3dm.Language.GetFromDictionary("frmWindSettings", "GroupBox3", "Text", "Controls")
        GroupBox4.Text = lang3dm.Language.GetFromDictionary("frmWindSettings", "GroupBox4", "Text", "Controls")
        Label1.Text = lang3dm.Language.GetFromDictionary("frmWindSettings", "Label1", "Text", "Controls")
        Label10.Text = lang3dm.Language.GetFromDictionary("frmWindSettings", "Label10", "Text", "Controls")
        Label11.Text = lang3dm.Language.GetFromDictionary("frmWindSettings", "Label11", "Text", "Controls")
        Label12.Text = lang3dm.Language.GetFromDictionary("frmWindSettings", "Label12", "Text", "Controls")
        Label13.Text = lang3dm.Language.GetFromDictionary("frmWindSettings", "Label13", "Text", "Controls")
        Label14.Text = lang3dm.Language.GetFromDictionary("frmWindSettings", "Label14", "Text", "Controls")
        Label16.Text = lang3dm.Language.GetFromDictionary("frmWindSettings", "Label16", "Text", "Controls")
        Label17.Text = lang3dm.Language.GetFromDictionary("frmWindSettings", "Label17", "Text", "Controls")
        Label18.Text = lang3dm.Language.GetFromDictionary("frmWindSettings", "Label18", "Text", "Controls")
        Label19.Text = lang3dm.Language.GetFromDictionary("frmWindSettings", "Label19", "Text", "Controls")
        Label2.Text = lang3dm.Language.GetFromDictionary("frmWindSettings", "Label2", "Text", "Controls")
        Label20.Text = lang3dm.Language.GetFromDictionary("frmWindSettings", "Label20", "Text", "Controls")
        Label21.Text = lang3dm.Language.GetFromDictionary("frmWindSettings", "Label21", "Text", "Controls")
        Label22.Text = lang3dm.Language.GetFromDictionary("frmWindSettings", "Label22", "Text", "Controls")
        Label23.Text = lang3dm.Language.GetFromDictionary("frmWindSettings", "Label23", "Text", "Controls")
        Label3.Text = lang3dm.Language.GetFromDictionary("frmWindSettings", "Label3", "Text", "Controls")
        Label4.Text = lang3dm.Language.GetFromDictionary("frmWindSettings", "Label4", "Text", "Controls")
        Label5.Text = lang3dm.Language.GetFromDictionary("frmWindSettings", "Label5", "Text", "Controls")
        Label6.Text = lang3dm.Language.GetFromDictionary("frmWindSettings", "Label6", "Text", "Controls")
        Label7.Text = lang3dm.Language.GetFromDictionary("frmWindSettings", "Label7", "Text", "Controls")
        Label8.Text = lang3dm.Language.GetFromDictionary("frmWindSettings", "Label8", "Text", "Controls")
        Label9.Text = lang3dm.Language.GetFromDictionary("frmWindSettings", "Label9", "Text", "Controls")
        TabPage1.Text = lang3dm.Language.GetFromDictionary("frmWindSettings", "TabPage1", "Text", "Controls")
        TabPage2.Text = lang3dm.Language.GetFromDictionary("frmWindSettings", "TabPage2", "Text", "Controls")
        TabPage3.Text = lang3dm.Language.GetFromDictionary("frmWindSettings", "TabPage3", "Text", "Controls")
        Me.Text = lang3dm.Language.GetFromDictionary("frmWindSettings", "Text", "Text", "Controls")
        TextBox1.Text = lang3dm.Language.GetFromDictionary("frmWindSettings", "TextBox1", "Text", "Controls")
        ToolStripButton1.Text = lang3dm.Language.GetFromDictionary("frmWindSettings", "ToolStripButton1", "Text", "Controls")

        ComboBox1.Items.Clear()
        ComboBox1.Items.Add(lang3dm.Language.GetFromDictionary("frmWindSettings", "ComboBox1_item1", "Text", "Controls"))
        ComboBox1.Items.Add(lang3dm.Language.GetFromDictionary("frmWindSettings", "ComboBox1_item2", "Text", "Controls"))
        ComboBox1.Items.Add(lang3dm.Language.GetFromDictionary("frmWindSettings", "ComboBox1_item3", "Text", "Controls"))
        ComboBox1.Items.Add(lang3dm.Language.GetFromDictionary("frmWindSettings", "ComboBox1_item4", "Text", "Controls"))
        ComboBox1.Items.Add(lang3dm.Language.GetFromDictionary("frmWindSettings", "ComboBox1_item5", "Text", "Controls"))
        ComboBox1.Items.Add(lang3dm.Language.GetFromDictionary("frmWindSettings", "ComboBox1_item6", "Text", "Controls"))
        ComboBox1.Items.Add(lang3dm.Language.GetFromDictionary("frmWindSettings", "ComboBox1_item7", "Text", "Controls"))
        ComboBox1.Items.Add(lang3dm.Language.GetFromDictionary("frmWindSettings", "ComboBox1_item8", "Text", "Controls"))
        ComboBox1.Items.Add(lang3dm.Language.GetFromDictionary("frmWindSettings", "ComboBox1_item9", "Text", "Controls"))
        ComboBox3.Items.Clear()
        ComboBox3.Items.Add(lang3dm.Language.GetFromDictionary("frmWindSettings", "ComboBox3_item1", "Text", "Controls"))
        ComboBox3.Items.Add(lang3dm.Language.GetFromDictionary("frmWindSettings", "ComboBox3_item2", "Text", "Controls"))
        ComboBox3.Items.Add(lang3dm.Language.GetFromDictionary("frmWindSettings", "ComboBox3_item3", "Text", "Controls"))
        ComboBox3.Items.Add(lang3dm.Language.GetFromDictionary("frmWindSettings", "ComboBox3_item4", "Text", "Controls"))

        DataGridView1.Columns(0).HeaderText = lang3dm.Language.GetFromDictionary("frmWindSettings", "DataGridView1_item1", "Text", "Controls")
        DataGridView1.Columns(1).HeaderText = lang3dm.Language.GetFromDictionary("frmWindSettings", "DataGridView1_item2", "Text", "Controls")
    End Sub

    ''' <summary>
    ''' Recomputes the pressures and rebuilds the table; it runs when the third tab is opened.
    ''' </summary>
    Private Sub RefreshValues()
        model.WindSettings.ComputeWindPressures()
        ShowValuesAtLevels()
    End Sub

    ''' <summary>
    ''' Row 0 holds the base level and row k holds Levels(k - 1); DataGridView1_SelectionChanged
    ''' depends on this order to turn a row back into a height.
    ''' </summary>
    Sub ShowValuesAtLevels()

        DataGridView1.Rows.Clear()

        Dim z As Single = model.BaseLevel
        ' Process(z) fills zVals for this height, and ShowPressure reads zVals.p, so every
        ' ShowPressure call needs a Process call on the same z just before it.
        model.WindSettings.Process(z)
        ShowPressure(z)
        For i = 0 To model.Levels.Count - 1
            z = model.Levels.TDBFloorLevelCollection(i).Level
            model.WindSettings.Process(z)
            ShowPressure(z)
        Next
    End Sub

    ''' <summary>
    ''' The new row's index is taken from the row count before Add, so both cells are written to the
    ''' row that was just added.
    ''' </summary>
    Private Sub ShowPressure(z As Single)
        With DataGridView1
            Dim n As Integer = .Rows.Count
            .Rows.Add()
            .Item(0, n).Value = BaseLyr.UtilBase.FormatUnits(z, BaseLyr.DimensionalFiguresLibrary.dfLen, model.CurrentUnits)
            .Item(1, n).Value = BaseLyr.UtilBase.FormatUnits(model.WindSettings.zVals.p, BaseLyr.DimensionalFiguresLibrary.dfForcePerSurface, model.CurrentUnits)

            For i As Integer = 0 To .ColumnCount - 1
                .Columns(i).AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
            Next
        End With

    End Sub

    Private Sub DataGridView1_SelectionChanged(sender As Object, e As EventArgs) Handles DataGridView1.SelectionChanged
        ' Clearing the rows in ShowValuesAtLevels can leave no selection, and this guard skips
        ' that case.
        If DataGridView1.SelectedCells.Count = 0 Then Exit Sub
        Dim i As Integer = DataGridView1.SelectedCells(0).RowIndex
        ' With two levels, row 2 gives Levels(1).Level, and row 0 gives the base level.
        If i = 0 Then
            CurrentZ = model.BaseLevel
        Else
            CurrentZ = model.Levels.TDBFloorLevelCollection(i - 1).Level
        End If
        UpdateValues()
    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox1.SelectedIndexChanged
        model.WindSettings.Zone = ComboBox1.SelectedIndex
        model.WindSettings.UpdateParameters()
        UpdateValues()
    End Sub

    Private Sub ComboBox3_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox3.SelectedIndexChanged
        model.WindSettings.Roughness = ComboBox3.SelectedIndex
        model.WindSettings.UpdateParameters()
        UpdateValues()
    End Sub

    Private Sub UnitsControl1_ValueChanged() Handles UnitsControl1.ValueChanged
        If Preparing Then Exit Sub
        ' The inverse of the scaling in Prepare: a displayed 250000 is stored as 2.5.
        model.WindSettings.ShoreDistance = UnitsControl1.GetValue(0) / 100000.0
        model.WindSettings.UpdateParameters()
        UpdateValues()
    End Sub

    Private Sub ucAS_ValueChanged() Handles ucAS.ValueChanged
        If Preparing Then Exit Sub
        ' The control value divided by 100 goes to Altitude, while UpdateValues and Prepare fill
        ' ucAS from AltS; a value of 250 stores 2.5.
        model.WindSettings.Altitude = ucAS.GetValue(0) / 100
        model.WindSettings.UpdateParameters()
        UpdateValues()
    End Sub

    ''' <summary>
    ''' DontAssignZ stops ucZ from being overwritten while its own ValueChanged handler is running.
    ''' </summary>
    Private Sub UpdateValues(Optional DontAssignZ As Boolean = False)
        ' Every zVals read below depends on this Process call at CurrentZ.
        model.WindSettings.Process(CurrentZ)
        Label21.Text = model.WindSettings.GetExpositionString
        ucVb0.Assign(model.WindSettings.Vb0)
        ucKr.Assign(model.WindSettings.kr)
        ucZ0.Assign(model.WindSettings.z0)
        ucZmin.Assign(model.WindSettings.zmin)
        ucP.Assign(model.WindSettings.zVals.p)
        ucA0.Assign(model.WindSettings.a0)
        ucAS.Assign(model.WindSettings.AltS)
        ucCd.Assign(model.WindSettings.Cd)
        ucCe.Assign(model.WindSettings.zVals.Ce)
        ucCp.Assign(model.WindSettings.Cp)
        ucCt.Assign(model.WindSettings.Ct)
        ucKa.Assign(model.WindSettings.ka)
        ucKr.Assign(model.WindSettings.kr)
        ucQB.Assign(model.WindSettings.zVals.qb)
        ucRho.Assign(model.WindSettings.rho)
        ucVb.Assign(model.WindSettings.zVals.Vb)
        If DontAssignZ = False Then ucZ.Assign(CurrentZ)

        ' The input controls and both detail tabs follow the Enabled flag, so turning wind off
        ' locks every edit except the checkbox.
        ComboBox1.Enabled = model.WindSettings.Enabled
        ComboBox3.Enabled = model.WindSettings.Enabled
        UnitsControl1.Enabled = model.WindSettings.Enabled
        ucAS.Enabled = model.WindSettings.Enabled
        UnitsControl2.Enabled = model.WindSettings.Enabled
        UnitsControl3.Enabled = model.WindSettings.Enabled
        TabPage2.Enabled = model.WindSettings.Enabled
        TabPage3.Enabled = model.WindSettings.Enabled
    End Sub

    ''' <summary>
    ''' This handler has no Preparing check and writes CurrentZ straight from the control, so the
    ''' readouts follow the typed height and not a table row.
    ''' </summary>
    Private Sub ucZ_ValueChanged() Handles ucZ.ValueChanged
        CurrentZ = ucZ.GetValue(0)
        model.WindSettings.Process(CurrentZ)
        UpdateValues(True)
    End Sub

    ''' <summary>
    ''' Wind loads are computed from the current settings before the form is disposed, so closing
    ''' this way always applies the edits.
    ''' </summary>
    Private Sub ToolStripButton1_Click(sender As Object, e As EventArgs) Handles ToolStripButton1.Click
        model.ComputeWindLoads()
        Dispose()
    End Sub

    ''' <summary>
    ''' The diagram is drawn in model units: the origin sits at 10% of the width and 85% of the
    ''' height, x spans 350 units across the box, and y is flipped and scaled so 1.2 times the top
    ''' level fits the height.
    ''' </summary>
    Private Sub PictureBox1_Paint(sender As Object, e As PaintEventArgs) Handles PictureBox1.Paint

        e.Graphics.Clear(Color.White)

        Dim L As Single = 200
        ' With no levels there is no Hmax to scale by, so only the white background is drawn.
        If model.Levels.Count = 0 Then Exit Sub

        Dim Hmax As Single = model.Levels.TDBFloorLevelCollection(model.Levels.Count - 1).Level
        Dim scalePressure As Single = 1000000

        e.Graphics.TranslateTransform(PictureBox1.Width * 0.1, PictureBox1.Height * 0.85)
        e.Graphics.ScaleTransform(PictureBox1.Width / 350, -PictureBox1.Height / (1.2 * Hmax))

        ' The building is L = 200 units wide, and the ground line extends half a width beyond it
        ' on each side.
        e.Graphics.DrawLine(Pens.Black, -0.5F * L, model.BaseLevel, 1.5F * L, model.BaseLevel)
        e.Graphics.DrawLine(Pens.Black, 0, model.BaseLevel, 0, Hmax)
        e.Graphics.DrawLine(Pens.Black, L, model.BaseLevel, L, Hmax)

        Dim ZPrev As Single = model.BaseLevel
        Dim i As Integer
        For i = 0 To model.Levels.Count - 1
            ' Each storey is filled from the previous level up to its own level, and a 20-unit
            ' strip under each level marks the floor slab.
            e.Graphics.FillRectangle(Brushes.BlanchedAlmond, 0, ZPrev, L, model.Levels.TDBFloorLevelCollection(i).Level - ZPrev)
            e.Graphics.FillRectangle(Brushes.DarkCyan, 0, model.Levels.TDBFloorLevelCollection(i).Level - 20, L, 20)
            e.Graphics.DrawRectangle(Pens.Black, 0, model.Levels.TDBFloorLevelCollection(i).Level - 20, L, 20)
            ZPrev = model.Levels.TDBFloorLevelCollection(i).Level
        Next

        Dim poly(3) As PointF
        ' Pressures are drawn as horizontal lengths beyond the building's right face at x = L,
        ' shifted right by offsetBase so the diagram does not touch the building.
        Dim offsetBase As Single = 40
        Dim pressurePrevious As Single = L
        ' A base pressure of 0.0001 times scalePressure gives 100 units, so pressure becomes 300.
        Dim pressure As Single = pressurePrevious + model.BaseLevelWindPressure * scalePressure
        Dim zp As Single = model.BaseLevel

        e.Graphics.DrawLine(Pens.Black, L, model.BaseLevel, pressure, zp)

        Dim pressurePreviousPrevious As Single, pressureNext As Single, zNext As Single

        ' Each pass fills a trapezoid between the previous height zp and the current level: its
        ' inner edge is fixed at L + offsetBase, and its outer corners lie at the pressures of the
        ' two heights.
        For i = 0 To model.Levels.Count - 1

            ' This value is always L, so after the first pass pressurePrevious also equals L and
            ' every inner edge stays vertical.
            pressurePreviousPrevious = L

            pressureNext = pressurePreviousPrevious + model.Levels.TDBFloorLevelCollection(i).WindPressure * scalePressure

            zNext = model.Levels.TDBFloorLevelCollection(i).Level

            poly(0).X = pressurePrevious + offsetBase
            poly(0).Y = zp
            poly(1).X = pressure + offsetBase
            poly(1).Y = zp
            ' With a level pressure giving 150 units, this corner is at x = 200 + 150 + 40 = 390.
            poly(2).X = pressureNext + offsetBase
            poly(2).Y = zNext
            poly(3).X = pressurePreviousPrevious + offsetBase
            poly(3).Y = zNext

            e.Graphics.FillPolygon(Brushes.Pink, poly)
            e.Graphics.DrawLine(Pens.Black, L + offsetBase, model.Levels.TDBFloorLevelCollection(i).Level, pressureNext + offsetBase, zNext)
            e.Graphics.DrawLine(Pens.Black, pressureNext + offsetBase, zNext, pressure + offsetBase, zp)

            ' The current level becomes the lower edge of the next trapezoid.
            pressurePrevious = pressurePreviousPrevious
            pressure = pressureNext
            zp = zNext

        Next

    End Sub

    ''' <summary>
    ''' alpha_r is 0.75 * sqrt(1 - 0.2 * ln(-ln(1 - 1 / Tr))); Tr = 50 gives about 1.00 and Tr = 10
    ''' gives about 0.90.
    ''' </summary>
    Private Sub UnitsControl2_ValueChanged() Handles UnitsControl2.ValueChanged
        model.WindSettings.Tr = UnitsControl2.GetValue(0)
        model.WindSettings.alpha_r = 0.75 * Math.Pow(1 - 0.2 * Math.Log(-Math.Log(1 - (1 / model.WindSettings.Tr))), 0.5)
        UnitsControl3.Assign(Val(BaseLyr.UtilBase.FormatDecimal(model.WindSettings.alpha_r, 2)))
        UpdateValues()
    End Sub

    Private Sub TabControl1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TabControl1.SelectedIndexChanged
        ' Index 2 is the third tab, which holds the table, so the table is rebuilt each time that
        ' tab is shown.
        If TabControl1.SelectedIndex = 2 Then RefreshValues()
    End Sub

    ''' <summary>
    ''' Prepare also triggers this handler when it loads the stored flag, so UpdateParameters runs
    ''' once during setup.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox1.CheckedChanged
        model.WindSettings.Enabled = CheckBox1.Checked
        model.WindSettings.UpdateParameters()
        UpdateValues()

    End Sub

    Private Sub ucZ_Load(sender As Object, e As EventArgs) Handles ucZ.Load

    End Sub
End Class
