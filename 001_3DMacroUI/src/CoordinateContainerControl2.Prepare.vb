' Prepare sets up the coordinate container control from a utility object, a model, a purpose and
' two flags, then applies a custom theme when one is active. The work runs with SuspendEvent held
' True and sets it back to False at the very end. Default dimensions and the insert point are
' assigned before ShowModifingFeatures and CheckEnable run. Theme images are placed on the
' toolstrip buttons, and some are also kept in fields (Plumbing_In through Plumbing_Right, Redux,
' Expand) for use outside this method.
Imports _3DMCore.LangManagement
Partial Class CoordinateContainerControl2
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' AllowBothPages_ is optional and is False when the caller leaves it out; it is passed on to
    ''' ShowModifingFeatures together with ModifyingFeatures.
    ''' </summary>
    Public Sub Prepare(ByVal _utility As frmPlanBuilder2Utility, ByVal m As _3DMCore.Model, ByVal purpose_ As BaseLyr.PurposeType, ByVal Region_ As Boolean, ByVal ModifyingFeatures As Boolean, Optional ByVal AllowBothPages_ As Boolean = False)
        ' Raised first and lowered only on the last line, so every assignment in between runs with
        ' this flag True.
        SuspendEvent = True
        utility = _utility
        ' Reads the height of RowStyles(1), the second row of TableLayoutPanel1, before
        ' ShowModifingFeatures runs below, so the stored value comes from the layout as it is at
        ' this point.
        PlumbingPanelHeigth = TableLayoutPanel1.RowStyles(1).Height
        ' The standard and double frame heights are fixed Single values, 150 and 250, and do not
        ' depend on the layout.
        FormatFrameStandardHeight = 150.0F
        FormatFrameDoubleHeight = 250.0F
        model = m
        Purpose = purpose_
        RegionInput = Region_
        SuspendRowRemoved = False
        ' Loads the reinforcement images into ImageList1 each time Prepare is called.
        _3DMCore.TDBUtil.AddReinforcesImagesTo(ImageList1)
        ' The defaults are 50 by 50 with a centred insert point, set before CheckEnable evaluates
        ' the control state.
        CurrentDimensionX = 50.0F
        CurrentDimensionY = 50.0F
        InsertPoint = BaseLyr.InsertPointType.Center
        EditToolstripButtons.Visible = True
        ShowModifingFeatures(ModifyingFeatures, AllowBothPages_)
        CheckEnable()
        ' When no custom theme is active, this whole block is skipped, so the buttons keep their
        ' designer images and link2 and link3 keep their current visibility.
        If ThemeManagementUI.ColorManagement.ApplyCustomTheme Then
            Dim currentTheme As ThemeManagementUI.Theme = ThemeManagementUI.ColorManagement.Theme
            ' Applies the general theme to the whole control first; the lines after it then
            ' override individual labels and images.
            ThemeManagementUI.ColorManagement.ApplyThemeToControl(Me, False, False)
            link2.Visible = False
            link3.Visible = False
            Label2.ForeColor = currentTheme.Foreground()
            Label3.ForeColor = currentTheme.Foreground()
            Label1.ForeColor = currentTheme.Foreground()
            Label4.ForeColor = currentTheme.Foreground()
            ' Nothing here becomes Color.Empty, so no colour in the theme icon is treated as
            ' transparent; the same pair of steps repeats for each button below.
            CloseButton.ImageTransparentColor = Nothing
            CloseButton.Image = currentTheme.Close_Icon_16
            ToolStripButton27.ImageTransparentColor = Nothing
            ToolStripButton27.Image = currentTheme.Coord_Redux_icon
            ToolStripLabel2.ImageTransparentColor = Nothing
            ToolStripLabel2.Image = currentTheme.Paste_Icon_16
            ToolStripButtonAllineamentoDx.ImageTransparentColor = Nothing
            ToolStripButtonAllineamentoDx.Image = currentTheme.Coord_Filo_DX_Icon
            ToolStripButtonAllineamentoSx.ImageTransparentColor = Nothing
            ToolStripButtonAllineamentoSx.Image = currentTheme.Coord_Filo_SX_Icon
            ToolStripButtonAllineamentoMidle.ImageTransparentColor = Nothing
            ToolStripButtonAllineamentoMidle.Image = currentTheme.Coord_Filo_CE_Icon
            ToolStripLabel5.ImageTransparentColor = Nothing
            ToolStripLabel5.Image = currentTheme.Coord_Filo_Icon
            ToolStripButtonColMidRight.ImageTransparentColor = Nothing
            ToolStripButtonColMidRight.Image = currentTheme.Coord_Sec_CEDX_Icon
            ToolStripButtonColMidLeft.ImageTransparentColor = Nothing
            ToolStripButtonColMidLeft.Image = currentTheme.Coord_Sec_CESX_Icon
            ToolStripButtonColCentre.ImageTransparentColor = Nothing
            ToolStripButtonColCentre.Image = currentTheme.Coord_Sec_CECE_Icon
            ToolStripButtonColUpRight.ImageTransparentColor = Nothing
            ToolStripButtonColUpRight.Image = currentTheme.Coord_Sec_SUDX_Icon
            ToolStripButtonColUpLeft.ImageTransparentColor = Nothing
            ToolStripButtonColUpLeft.Image = currentTheme.Coord_Sec_SUSX_Icon
            ToolStripButtonColUpMid.ImageTransparentColor = Nothing
            ToolStripButtonColUpMid.Image = currentTheme.Coord_Sec_SUCE_Icon
            ToolStripButtonColDownRight.ImageTransparentColor = Nothing
            ToolStripButtonColDownRight.Image = currentTheme.Coord_Sec_GIUDX_Icon
            ToolStripButtonColDownLeft.ImageTransparentColor = Nothing
            ToolStripButtonColDownLeft.Image = currentTheme.Coord_Sec_GIUSX_Icon
            ToolStripButtonColDownMid.ImageTransparentColor = Nothing
            ToolStripButtonColDownMid.Image = currentTheme.Coord_Sec_GIUCE_Icon
            ToolStripLabel8.ImageTransparentColor = Nothing
            ToolStripLabel8.Image = currentTheme.Coord_DispPoint_Icon
            ' These six images are kept in fields and not placed on a button here. Left, Center
            ' and Right use the same filo icons as the three alignment buttons above.
            Plumbing_In = currentTheme.Coord_Wall_IN_Icon
            Plumbing_Out = currentTheme.Coord_Wall_OUT_Icon
            Plumbing_Middle = currentTheme.Coord_Wall_CE_Icon
            Plumbing_Left = currentTheme.Coord_Filo_SX_Icon
            Plumbing_Center = currentTheme.Coord_Filo_CE_Icon
            Plumbing_Right = currentTheme.Coord_Filo_DX_Icon
            ToolStripLabel4.ImageTransparentColor = Nothing
            ToolStripLabel4.Image = currentTheme.Coord_Modify_Icon
            EditSingleLineButton.ImageTransparentColor = Nothing
            EditSingleLineButton.Image = currentTheme.ModifyLinear_Icon
            EditPolylineButton.ImageTransparentColor = Nothing
            EditPolylineButton.Image = currentTheme.Modify_Icon
            EditRectangleButton.ImageTransparentColor = Nothing
            EditRectangleButton.Image = currentTheme.ModifyRect_Icon
            MoveButton.ImageTransparentColor = Nothing
            MoveButton.Image = currentTheme.Move_Icon
            RotateButton.ImageTransparentColor = Nothing
            RotateButton.Image = currentTheme.Rotate_Icon
            BreakElementButton.ImageTransparentColor = Nothing
            BreakElementButton.Image = currentTheme.LimiteOrizz_Icon
            TwoTympanumButton.ImageTransparentColor = Nothing
            TwoTympanumButton.Image = currentTheme.DueFalde_Icon
            CopyButton.ImageTransparentColor = Nothing
            CopyButton.Image = currentTheme.Copy_plus_Icon
            ' Redux and Expand are stored so they can be swapped in later; the three buttons below
            ' all start with the Redux image.
            Redux = currentTheme.Coord_Redux_icon
            Expand = currentTheme.Coord_Expand_icon
            ToolStripButton5.ImageTransparentColor = Nothing
            ToolStripButton5.Image = Redux
            ToolStripButton1.ImageTransparentColor = Nothing
            ToolStripButton1.Image = Redux
            ToolStripButton2.ImageTransparentColor = Nothing
            ToolStripButton2.Image = Redux
        End If
        ' Cleared only after theming, so the flag covers every change made in both branches.
        SuspendEvent = False
    End Sub

End Class
