' Sets up the section N–M behaviour form for one section and restyles it for the active theme.
' Prepare binds the section and its model, picks the unit set, and configures the four 2D graphs
' and the 3D N–M3–M2 graph. It then puts the toolbars and flags into a default 3D view and loads
' the section through CurrentSectionChanged. Finally it selects the starting tab and calls
' applyTheme, which swaps icons and label colours only when a custom theme is enabled.
Imports BaseLyr
Imports lang3dm
Imports ThemeManagementUI

Partial Public Class frmSectionNMBehaviour
    Inherits ThemeManagementUI.FormBase

    ''' <summary>
    ''' StartingPage defaults to 0, the first tab. Hinge history, response step and analysis are
    ''' passed on unchanged to CurrentSectionChanged, so Nothing or 0 reach it whenever the caller
    ''' omits them.
    ''' </summary>
    Public Sub Prepare(ByVal sec As Section, Optional ByVal hinge_history As HingeHistory = Nothing, Optional ByVal StartingPage As Integer = 0, Optional CurrentResponseStep_ As Integer = 0, Optional CurrentAnalysis_ As AUStatic = Nothing, Optional _currentUnits As BaseLyr.UnitSet = Nothing)
        Call InitDictionary()
        model = sec.Model
        Me.Section = sec
        CameraArrivedAction = CameraArrivedActionEnum.None

        AnalizedAxis2 = True
        Asse2ToolSBtn.Checked = True
        Asse3ToolSBtn.Checked = False
        ToolStripTextBox1.Text = "0"


        ' Falls back to the model's own units when the caller passes no unit set.
        currentUnits = If(_currentUnits IsNot Nothing, _currentUnits, model.CurrentUnits)

        CGraph1.Prepare(model, Color.LightBlue, "", "", , , , , , , False, False)
        CGraphNM2.Prepare(model, Color.LightBlue, "", "", , , , , , , False, False)
        CGraphNM3.Prepare(model, Color.LightBlue, "", "", , , , , , , False, False)
        CGraphM3M2.Prepare(model, Color.LightBlue, "", "", , , , , , , False, False)
        ' Axis labels map X to M3, Y to M2 and Z to N, with bounds of ±100000 on every axis.
        CGraphNMM.Prepare(model, New Vector3F(-100000, -100000, -100000), New Vector3F(+100000, +100000, +100000), 1, 1, 10, "M3", "M2", "N", dxi.DXiView.MaterialEnum.Yellow, dxi.DXiView.MaterialEnum.Pink, dxi.DXiView.MaterialEnum.Orange, False, "")

        ' With that mapping, the XZ button shows the N–M3 plane, YZ shows N–M2 and XY shows M3–M2,
        ' matching each button's icon.
        CGraphNMM.CustomizePlanViewButtons(Language.GetFromDictionary("frmSectionNMBehaviour", "frmSectionNMBehaviour_Msg001"), My.Resources.sm_dominium_NM3_3dview, Language.GetFromDictionary("frmSectionNMBehaviour", "frmSectionNMBehaviour_Msg002"), cGraph3D.PlaneViewEnum.XZ, My.Resources.sm_dominium_NM2_3dview, Language.GetFromDictionary("frmSectionNMBehaviour", "frmSectionNMBehaviour_Msg002b"), cGraph3D.PlaneViewEnum.YZ, My.Resources.sm_dominium_M3M2_3dview, Language.GetFromDictionary("frmSectionNMBehaviour", "frmSectionNMBehaviour_Msg002c"), cGraph3D.PlaneViewEnum.XY)

        ResetAllThresholds()
        ToolStripProgressBar1.Visible = False
        ToolStripStatusLabel1.Visible = False

        ToolStrip5.Visible = True

        ' These buttons mirror the current IsoN, IsoM3 and IsoM2 values, which this method does
        ' not reset.
        ToolStripButton10.Checked = IsoN
        ToolStripButton11.Checked = IsoM3
        ToolStripButton12.Checked = IsoM2

        ShowContourNegative = False
        ShowContourPositive = True
        ShowComputedPoints = False

        ShowTimeHistoryResponse = True


        ' The default view is 3D with the side panel collapsed. The three 2D graphs start hidden,
        ' and CGraphM3M2 is docked to fill its container.
        CurrentPlane = PMMPlane.ThreeDimensional

        SplitContainer1.Panel1Collapsed = True
        ToolStripButton1.Checked = False
        ToolStripButton6.Checked = False
        ToolStripButton7.Checked = False
        ToolStripButton8.Checked = True

        CGraphNM3.Visible = False
        CGraphNM2.Visible = False
        CGraphM3M2.Visible = False
        CGraphM3M2.Dock = DockStyle.Fill


        ' Runs only after every display flag, plane and graph above has been set.
        Call CurrentSectionChanged(sec, hinge_history, CurrentResponseStep_, CurrentAnalysis_)


        Call UpdateButtons()
        TabControl1.SelectedIndex = StartingPage


        ' Applied last, so theming acts on controls that have already been configured.
        Call applyTheme()
    End Sub

    Public Sub applyTheme()
        ' When no custom theme is active, the design-time images and colours stay as they are.
        If ColorManagement.ApplyCustomTheme Then
            Dim theme As Theme = ColorManagement.Theme
            ColorManagement.ApplyThemeToControl(Me)
            ' Clearing ImageTransparentColor stops any colour of the theme icon being keyed out as
            ' transparent.
            ToolStripButton2.ImageTransparentColor = Nothing
            ToolStripButton2.Image = theme.Close_Icon_16
            ToolStripLabel9.ImageTransparentColor = Nothing
            ToolStripLabel9.Image = theme.Theme_Sections_Icon
            ToolStripButton5.ImageTransparentColor = Nothing
            ToolStripButton5.Image = theme.Update_Icon_16
            ToolStripButton8.ImageTransparentColor = Nothing
            ToolStripButton8.Image = theme.Update_Icon_16
            ToolStripButton13.ImageTransparentColor = Nothing
            ToolStripButton13.Image = theme.Grid_Icon_16
            ToolStripStatusLabel2.ImageTransparentColor = Nothing
            ToolStripStatusLabel2.Image = theme.MasterPoint_Icon_16
            ToolStripStatusLabel1.ImageTransparentColor = Nothing
            ToolStripStatusLabel1.Image = theme.img19_Icon_16
            AsseNeutroLabel.BackColor = theme.DataGridButtonBackColor
            epsMaxClsLabel.BackColor = theme.DataGridButtonBackColor
            sigmaMaxClsLabel.BackColor = theme.DataGridButtonBackColor
            epsMinAccLabel.BackColor = theme.DataGridButtonBackColor
            sigmaMinAccLabel.BackColor = theme.DataGridButtonBackColor
            epsMaxAccLabel.BackColor = theme.DataGridButtonBackColor
            sigmaMaxAccLabel.BackColor = theme.DataGridButtonBackColor
            currentMomentLabel.BackColor = theme.DataGridButtonBackColor
            epsMaxReinfLabel.BackColor = theme.DataGridButtonBackColor
            sigmaMaxReinfLabel.BackColor = theme.DataGridButtonBackColor
        End If
    End Sub

End Class
