' Configures the coordinate container's editing panels and localizes their captions. SetFormat is
' the entry point: for a new input it prepares one or two format inputs through
' SetFormatFromFilter, then uses UsePlumbing and utility.modeOfUseCurrent to pick one extra panel
' (alignment toolstrips, floor texture, reinforcement or point displacement). The SetControlsFor…
' methods decide which alignment toolstrip (beam, column or slab) is visible, how it is docked and
' which captions and icons it shows. ShowPlumbing and ShowPlumbings then reflect a plumbing value
' as checked buttons. The methods share the control's fields Purpose, EditingObject, PlumbingLine,
' PlumbingColumn, TextureType, CurrentFormatFilter and SuspendEvent.
Imports _3DMCore
Imports BaseLyr
Imports lang3dm
Partial Public Class CoordinateContainerControl2
    Inherits System.Windows.Forms.UserControl

    Private Sub InitDictionary()
        ' Skipped in the designer so it never calls the language dictionary at design time; at run
        ' time every caption is replaced by the dictionary entry for the
        ' "CoordinateContainerControl" form in the "Controls" section.
        If Not Me.DesignMode Then
            EditaLineaSingolaToolStripMenuItem.Text = Language.GetFromDictionary("CoordinateContainerControl", "EditaLineaSingolaToolStripMenuItem", "Text", "Controls")
            EditaPolilineaToolStripMenuItem.Text = Language.GetFromDictionary("CoordinateContainerControl", "EditaPolilineaToolStripMenuItem", "Text", "Controls")
            EditaRettangoloToolStripMenuItem.Text = Language.GetFromDictionary("CoordinateContainerControl", "EditaRettangoloToolStripMenuItem", "Text", "Controls")
            Label2.Text = Language.GetFromDictionary("CoordinateContainerControl", "Label2", "Text", "Controls")
            Label3.Text = Language.GetFromDictionary("CoordinateContainerControl", "Label3", "Text", "Controls")
            link2.Text = Language.GetFromDictionary("CoordinateContainerControl", "link2", "Text", "Controls")
            link3.Text = Language.GetFromDictionary("CoordinateContainerControl", "link3", "Text", "Controls")
            RuotaToolStripMenuItem.Text = Language.GetFromDictionary("CoordinateContainerControl", "RuotaToolStripMenuItem", "Text", "Controls")
            SpostaToolStripMenuItem.Text = Language.GetFromDictionary("CoordinateContainerControl", "SpostaToolStripMenuItem", "Text", "Controls")
            ' Several dictionary keys here are the controls' earlier names (ToolStrip11,
            ' ToolStripButton18 and so on), not their current field names, so renaming a control
            ' must not change its key.
            EditToolstripButtons.Text = Language.GetFromDictionary("CoordinateContainerControl", "ToolStrip11", "Text", "Controls")
            ToolStripAllineamentiTrave.Text = Language.GetFromDictionary("CoordinateContainerControl", "ToolStrip12", "Text", "Controls")
            ToolStripAllineamentiPilastro.Text = Language.GetFromDictionary("CoordinateContainerControl", "ToolStrip4", "Text", "Controls")
            ToolStripButtonAllineamentoMidle.Text = Language.GetFromDictionary("CoordinateContainerControl", "ToolStripButton18", "Text", "Controls")
            ToolStripButton27.Text = Language.GetFromDictionary("CoordinateContainerControl", "ToolStripButton27", "Text", "Controls")
            ToolStripButtonAllineamentoSx.Text = Language.GetFromDictionary("CoordinateContainerControl", "ToolStripButton3", "Text", "Controls")
            TwoTympanumButton.Text = Language.GetFromDictionary("CoordinateContainerControl", "ToolStripButton37", "Text", "Controls")
            BreakElementButton.Text = Language.GetFromDictionary("CoordinateContainerControl", "ToolStripButton38", "Text", "Controls")
            EditRectangleButton.Text = Language.GetFromDictionary("CoordinateContainerControl", "ToolStripButton39", "Text", "Controls")
            EditPolylineButton.Text = Language.GetFromDictionary("CoordinateContainerControl", "ToolStripButton40", "Text", "Controls")
            EditSingleLineButton.Text = Language.GetFromDictionary("CoordinateContainerControl", "ToolStripButton41", "Text", "Controls")
            MoveButton.Text = Language.GetFromDictionary("CoordinateContainerControl", "ToolStripButton42", "Text", "Controls")
            CopyButton.Text = Language.GetFromDictionary("CoordinateContainerControl", "CopyButton", "Text", "Controls")
            ToolStripButtonColCentre.Text = Language.GetFromDictionary("CoordinateContainerControl", "ToolStripButton45", "Text", "Controls")
            ToolStripButtonColDownLeft.Text = Language.GetFromDictionary("CoordinateContainerControl", "ToolStripButton46", "Text", "Controls")
            ToolStripButtonColDownRight.Text = Language.GetFromDictionary("CoordinateContainerControl", "ToolStripButton47", "Text", "Controls")
            ToolStripButtonColUpLeft.Text = Language.GetFromDictionary("CoordinateContainerControl", "ToolStripButton48", "Text", "Controls")
            ToolStripButtonColUpRight.Text = Language.GetFromDictionary("CoordinateContainerControl", "ToolStripButton49", "Text", "Controls")
            ToolStripButton5.Text = Language.GetFromDictionary("CoordinateContainerControl", "ToolStripButton5", "Text", "Controls")
            ToolStripButtonColDownMid.Text = Language.GetFromDictionary("CoordinateContainerControl", "ToolStripButton50", "Text", "Controls")
            ToolStripButtonColUpMid.Text = Language.GetFromDictionary("CoordinateContainerControl", "ToolStripButton51", "Text", "Controls")
            ToolStripButtonColMidLeft.Text = Language.GetFromDictionary("CoordinateContainerControl", "ToolStripButton52", "Text", "Controls")
            ToolStripButtonColMidRight.Text = Language.GetFromDictionary("CoordinateContainerControl", "ToolStripButton53", "Text", "Controls")
            RotateButton.Text = Language.GetFromDictionary("CoordinateContainerControl", "ToolStripButton54", "Text", "Controls")
            ToolStripButtonAllineamentoDx.Text = Language.GetFromDictionary("CoordinateContainerControl", "ToolStripButton56", "Text", "Controls")
            ' The close button gets only a tooltip, not a caption.
            CloseButton.ToolTipText = Language.GetFromDictionary("CoordinateContainerControl", "ToolStripButton8", "ToolTipText", "Controls")
            ToolStripLabel2.Text = Language.GetFromDictionary("CoordinateContainerControl", "ToolStripLabel2", "Text", "Controls")
            ToolStripLabel4.Text = Language.GetFromDictionary("CoordinateContainerControl", "ToolStripLabel4", "Text", "Controls")
            ToolStripLabel5.Text = Language.GetFromDictionary("CoordinateContainerControl", "ToolStripLabel5", "Text", "Controls")
            ToolStripLabel6.Text = Language.GetFromDictionary("CoordinateContainerControl", "ToolStripLabel6", "Text", "Controls")
            ToolStripLabel7.Text = Language.GetFromDictionary("CoordinateContainerControl", "ToolStripLabel7", "Text", "Controls")
            ' The slab alignment buttons reuse the radio-button captions of the "frmEditTexture"
            ' form instead of entries of their own.
            ToolStripButtonAllineamentoSolaioX.Text = Language.GetFromDictionary("frmEditTexture", "RadioButton4", "Text", "Controls")
            ToolStripButtonAllineamentoSolaioY.Text = Language.GetFromDictionary("frmEditTexture", "RadioButton5", "Text", "Controls")
            ToolStripButtonAllineamentoDoppioX.Text = Language.GetFromDictionary("frmEditTexture", "RadioButton6", "Text", "Controls")
            ToolStripButtonAllineamentoDoppioY.Text = Language.GetFromDictionary("frmEditTexture", "RadioButton1", "Text", "Controls")
            ToolStripButtonOrdituraCustom.Text = Language.GetFromDictionary("frmEditTexture", "RadioButton8", "Text", "Controls")
            ToolStripLabel8.Text = Language.GetFromDictionary("CoordinateContainerControl", "ToolStripLabel8", "Text", "Controls")
            Label1.Text = Language.GetFromDictionary("CoordinateContainerControl", "Label1", "Text", "Controls")
            Label4.Text = Language.GetFromDictionary("CoordinateContainerControl", "Label4", "Text", "Controls")

        End If

    End Sub

    ''' <summary>
    ''' ft and _format set up the first format input, and ft2 and _format2 set up the second one;
    ''' formatType.notDefined means that input is not used. Only a NewInput purpose builds the
    ''' panels; any other purpose locks the format and alignment inputs.
    ''' </summary>
    Public Sub SetFormat(ft As formatType, ft2 As formatType, _format As PastableFormat, _format2 As PastableFormat, ByVal UsePlumbing As Boolean)


        ' Hides the reinforcement and point-displacement panels first, so only the branch chosen
        ' below can show them again.
        ShowModifingFeatures(False, False)
        SetControlForPointDisp(False)

        ' Restores the default caption because the texture branch below replaces it with a
        ' different message.
        ToolStripLabel5.Text = Language.GetFromDictionary("CoordinateContainerControl", "ToolStripLabel5", "Text", "Controls")
        If Purpose = PurposeType.NewInput Then
            If ft <> formatType.notDefined Then
                ' SetFirst is True only when no object is being edited. This call hides
                ' CFormatInput2 and Label3, so the second-format call below must come after it.
                SetFormatFromFilter(ft, _format, (EditingObject Is Nothing), False)
                CFormatInput1.Enabled = True
            Else
                ' Only the first input is missing here, but if ft2 is defined the call at the next
                ' step shows EditFormato again.
                EditFormato.Visible = False
            End If
            If ft2 <> formatType.notDefined Then
                SetFormatFromFilter(ft2, _format2, (EditingObject Is Nothing), False, True)
                Label3.Visible = True
            Else
                Label3.Visible = False
                CFormatInput2.Visible = False

            End If
            If UsePlumbing Then
                ' Row 1 of TableLayoutPanel1 holds the alignment panel: it gets
                ' PlumbingPanelHeigth when shown and height 0 when collapsed in the branches
                ' below.
                TableLayoutPanel1.RowStyles(1).Height = PlumbingPanelHeigth
                ' A new input starts centred, both on the line and on the column, and the line
                ' buttons are checked to match before any toolstrip is chosen.
                PlumbingLine = TDBDrawingTool.PlumbingType.Middle
                PlumbingColumn = TDBDrawingTool.PlumbingType.ColCentre
                ShowPlumbing(PlumbingLine)
                ' utility.Plumbing picks the layout: DoublePlumbing shows both beam and column
                ' strips and checks both sets of buttons, ColumnPlumbing shows only the column
                ' strip, LinePlumbing shows open-line captions, and RectPlumbing shows closed-line
                ' captions.
                Select Case utility.Plumbing
                    Case PlumbingType.DoublePlumbing
                        SetControlsForFramePlumbing(Language.GetFromDictionary("TDBDrawingToolPBFramePlane", "TDBDrawingToolPBFramePlane_Msg002"))
                        ShowPlumbing(PlumbingColumn)
                    Case PlumbingType.ColumnPlumbing
                        SetControlsForColumnPlumbing()
                        ShowPlumbing(PlumbingColumn)
                    Case PlumbingType.LinePlumbing
                        SetControlsForOpenLinePlumbing(Language.GetFromDictionary("TDBDrawingTool", "TDBDrawingTool_Msg003"))
                    Case PlumbingType.RectPlumbing
                        SetControlsForClosedLinePlumbing(Language.GetFromDictionary("TDBDrawingTool", "TDBDrawingTool_Msg003"))
                End Select
                EditAllineamenti.Visible = True
            ElseIf utility.modeOfUseCurrent = ModeOfUseEnum.LayoutCameraSetting Or utility.modeOfUseCurrent = ModeOfUseEnum.ColorTempLayout Then

                ' The layout camera setting and colour temperature modes reuse the alignment row
                ' to show the floor texture strip.
                EditAllineamenti.Visible = True
                TableLayoutPanel1.RowStyles(1).Height = PlumbingPanelHeigth
                ToolStripLabel5.Text = Language.GetFromDictionary("SimpleBody", "SimpleBody_Msg040")

                SetControlsForTexture("Floor")
                ' LayoutCameraSetting selects the Layer texture type, and ColorTempLayout, the
                ' only other mode that reaches here, selects InteriorSimpleBody.
                If utility.modeOfUseCurrent = ModeOfUseEnum.LayoutCameraSetting Then
                    TextureType = FloorTexture.TextureTypes.Layer
                Else
                    TextureType = FloorTexture.TextureTypes.InteriorSimpleBody
                End If
                ShowTexture(TextureType)

            ElseIf utility.modeOfUseCurrent = ModeOfUseEnum.DesignReinforcementDamage Then
                EditAllineamenti.Visible = False
                TableLayoutPanel1.RowStyles(1).Height = 0
                ' Shows EditRinforzi; the reinforcement controls are then set up with no element.
                ShowModifingFeatures(True, False)
                SetControlsForReinforcement(Nothing)
            ElseIf utility.modeOfUseCurrent = ModeOfUseEnum.DesignPointDisp Then
                EditAllineamenti.Visible = False
                TableLayoutPanel1.RowStyles(1).Height = 0
                ' This call also fills the load-condition list; see SetControlForPointDisp.
                SetControlForPointDisp(True)
            Else
                EditAllineamenti.Visible = False
                TableLayoutPanel1.RowStyles(1).Height = 0
            End If


            ' Runs after every NewInput branch, so the beam strip ends up enabled even where the
            ' texture setter disabled it.
            ToolStripAllineamentiTrave.Enabled = True
        Else
            ' When editing an existing item, the format and every alignment toolstrip are locked,
            ' and the second format input is hidden.
            CFormatInput1.Enabled = False
            CFormatInput2.Visible = False
            ToolStripAllineamentiPilastro.Enabled = False
            ToolStripAllineamentiTrave.Enabled = False
            ToolStripAllineamentiSolaio.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Shows or hides the point-displacement panel. When it is shown, the panel is filled with a
    ''' positive length in centimetres and the model's load conditions.
    ''' </summary>
    Private Sub SetControlForPointDisp(show As Boolean)
        ' Blocks the control's event handlers while the units and combo box are filled. The flag
        ' is cleared only on the show path; when show is False it stays True.
        SuspendEvent = True

        EditPointDisp.Visible = show
        If show Then
            UnitsControl1.PrepareLen(model, _3DMCore.UnitsControl.ValidationType.Positive, 0, 1, "", Nothing, Nothing)
            UnitsControl1.SetUnits(model.UnitSets.FindLen("cm"))
            UnitsControl1.Assign(1, True, 6)
            ComboBox1.Items.Clear()
            ' Only structural-permanent and variable load conditions are offered; other condition
            ' types are skipped.
            For Each cond As LoadCondition In model.Elements.LoadConditions
                If cond.ConditionType = LoadCondition.TypeCodeEnum.StructuralPermanent Or cond.ConditionType = LoadCondition.TypeCodeEnum.Variable Then
                    ComboBox1.Items.Add(cond)
                End If
            Next
            ' Needs at least one matching load condition. On an empty list, setting index 0 raises
            ' ArgumentOutOfRangeException before SuspendEvent is cleared.
            ComboBox1.SelectedIndex = 0
            SuspendEvent = False

        End If

    End Sub

    ''' <summary>
    ''' Only the first argument has an effect: it shows or hides the reinforcement panel.
    ''' </summary>
    Public Sub ShowModifingFeatures(ModifingFeatures As Boolean, AllowBothPages_ As Boolean)
        EditRinforzi.Visible = ModifingFeatures

    End Sub

    ''' <summary>
    ''' Closed outlines (rectangles) use the beam strip with inside/middle/outside captions and In,
    ''' Middle and Out icons. Unlike the other setters, it shows the strip whatever the prefilter
    ''' context is and does not call ShowEditAllineamenti.
    ''' </summary>
    Public Sub SetControlsForClosedLinePlumbing(PlanLinePlumbingText As String)

        EditAllineamenti.Visible = True
        ToolStripLabel7.Text = PlanLinePlumbingText
        ToolStripAllineamentiTrave.Visible = True
        ToolStripAllineamentiPilastro.Visible = False
        ToolStripAllineamentiSolaio.Visible = False
        ' Fill docking makes the single visible strip take the whole alignment row.
        ToolStripAllineamentiTrave.Dock = DockStyle.Fill
        ToolStripButtonAllineamentoSx.Text = Language.GetFromDictionary("CoordinateContainerControl", "CoordinateContainerControl_Msg002")
        ToolStripButtonAllineamentoDx.Text = Language.GetFromDictionary("CoordinateContainerControl", "CoordinateContainerControl_Msg003")

        ToolStripButtonAllineamentoSx.Image = Plumbing_In
        ToolStripButtonAllineamentoMidle.Image = Plumbing_Middle
        ToolStripButtonAllineamentoDx.Image = Plumbing_Out

    End Sub

    ''' <summary>
    ''' Open lines use the beam strip with left/centre/right captions and icons. The strip is shown
    ''' only when no prefilter context is active, so a prefiltered input gets an empty alignment
    ''' row.
    ''' </summary>
    Public Sub SetControlsForOpenLinePlumbing(PlanLinePlumbingText As String)
        EditAllineamenti.Visible = True
        ToolStripLabel7.Text = PlanLinePlumbingText
        ToolStripAllineamentiTrave.Visible = (utility.PreFilterContext = BaseMain.PreFilterContextEnum.notDefined)
        ToolStripAllineamentiPilastro.Visible = False
        ToolStripAllineamentiSolaio.Visible = False
        ' Passes on the visibilities just set, so the container layout follows the strips chosen
        ' above.
        ShowEditAllineamenti(ToolStripAllineamentiTrave.Visible, ToolStripAllineamentiPilastro.Visible, ToolStripAllineamentiSolaio.Visible)
        ToolStripAllineamentiTrave.Dock = DockStyle.Fill

        ToolStripButtonAllineamentoSx.Text = Language.GetFromDictionary("CoordinateContainerControl", "CoordinateContainerControl_Msg004")
        ToolStripButtonAllineamentoDx.Text = Language.GetFromDictionary("CoordinateContainerControl", "CoordinateContainerControl_Msg005")

        ToolStripButtonAllineamentoSx.Image = Plumbing_Left
        ToolStripButtonAllineamentoMidle.Image = Plumbing_Center
        ToolStripButtonAllineamentoDx.Image = Plumbing_Right

    End Sub

    ''' <summary>
    ''' Columns use only the column strip, which is both visible and enabled only when no prefilter
    ''' context is active. No captions or icons change here.
    ''' </summary>
    Public Sub SetControlsForColumnPlumbing()
        EditAllineamenti.Visible = True
        ToolStripAllineamentiTrave.Visible = False

        ToolStripAllineamentiSolaio.Visible = False
        ToolStripAllineamentiPilastro.Visible = utility.PreFilterContext = BaseMain.PreFilterContextEnum.notDefined
        ToolStripAllineamentiPilastro.Enabled = utility.PreFilterContext = BaseMain.PreFilterContextEnum.notDefined
        ShowEditAllineamenti(ToolStripAllineamentiTrave.Visible, ToolStripAllineamentiPilastro.Visible, ToolStripAllineamentiSolaio.Visible)
        ToolStripAllineamentiPilastro.Dock = DockStyle.Fill

    End Sub

    ''' <summary>
    ''' Frames need both alignments: the beam strip fills the row and the column strip is docked
    ''' beneath it. Both are hidden under a prefilter context, and the column strip is enabled
    ''' without any condition.
    ''' </summary>
    Public Sub SetControlsForFramePlumbing(PlanLinePlumbingText As String)
        EditAllineamenti.Visible = True
        ToolStripLabel7.Text = PlanLinePlumbingText
        ToolStripAllineamentiTrave.Visible = (utility.PreFilterContext = BaseMain.PreFilterContextEnum.notDefined)
        ToolStripAllineamentiPilastro.Visible = (utility.PreFilterContext = BaseMain.PreFilterContextEnum.notDefined)
        ToolStripAllineamentiSolaio.Visible = False
        ShowEditAllineamenti(ToolStripAllineamentiTrave.Visible, ToolStripAllineamentiPilastro.Visible, ToolStripAllineamentiSolaio.Visible)
        ToolStripAllineamentiTrave.Dock = DockStyle.Fill
        ToolStripAllineamentiPilastro.Dock = DockStyle.Bottom
        ToolStripAllineamentiPilastro.Enabled = True


        ' Frames share the open-line left/centre/right captions and icons, not the inside/outside
        ' ones.
        ToolStripButtonAllineamentoSx.Text = Language.GetFromDictionary("CoordinateContainerControl", "CoordinateContainerControl_Msg004")
        ToolStripButtonAllineamentoDx.Text = Language.GetFromDictionary("CoordinateContainerControl", "CoordinateContainerControl_Msg005")

        ToolStripButtonAllineamentoSx.Image = Plumbing_Left
        ToolStripButtonAllineamentoMidle.Image = Plumbing_Center
        ToolStripButtonAllineamentoDx.Image = Plumbing_Right

    End Sub

    ''' <summary>
    ''' Texture mode shows only the slab strip, captioned with the given text; the beam and column
    ''' strips are also disabled.
    ''' </summary>
    Public Sub SetControlsForTexture(text As String)
        EditAllineamenti.Visible = True
        ToolStripLabel7.Text = text
        ToolStripAllineamentiTrave.Visible = False
        ToolStripAllineamentiPilastro.Visible = False
        ToolStripAllineamentiSolaio.Visible = True
        ToolStripAllineamentiTrave.Enabled = False
        ToolStripAllineamentiPilastro.Enabled = False
        ToolStripAllineamentiSolaio.Enabled = True

        ' The property control is bound to the first selected floor, if there is one; with no
        ' selection it keeps its previous state.
        If utility.floorSelected IsNot Nothing AndAlso utility.floorSelected.Count > 0 Then
            SimpleBodyPropertyUserControl1.Init(utility.floorSelected(0), utility._frm)
        End If

    End Sub

    ''' <summary>
    ''' Line values (LeftOrInternal, Middle, RightOrExternal) check exactly one of the three line
    ''' buttons, and column values check exactly one of the nine column buttons. Each group leaves
    ''' the other group untouched, which is why SetFormat calls this once for the line and once for
    ''' the column.
    ''' </summary>
    Private Sub ShowPlumbing(pl As TDBDrawingTool.PlumbingType)

        Select Case pl

            Case TDBDrawingTool.PlumbingType.LeftOrInternal
                ToolStripButtonAllineamentoSx.Checked = True
                ToolStripButtonAllineamentoMidle.Checked = False
                ToolStripButtonAllineamentoDx.Checked = False

            Case TDBDrawingTool.PlumbingType.Middle
                ToolStripButtonAllineamentoSx.Checked = False
                ToolStripButtonAllineamentoMidle.Checked = True
                ToolStripButtonAllineamentoDx.Checked = False

            Case TDBDrawingTool.PlumbingType.RightOrExternal
                ToolStripButtonAllineamentoSx.Checked = False
                ToolStripButtonAllineamentoMidle.Checked = False
                ToolStripButtonAllineamentoDx.Checked = True

            ' -1 clears all three line buttons (no common line value) and leaves the column
            ' buttons as they are. Any value not listed changes nothing.
            Case -1
                ToolStripButtonAllineamentoSx.Checked = False
                ToolStripButtonAllineamentoMidle.Checked = False
                ToolStripButtonAllineamentoDx.Checked = False


            Case TDBDrawingTool.PlumbingType.ColCentre
                ToolStripButtonColCentre.Checked = True
                ToolStripButtonColDownLeft.Checked = False
                ToolStripButtonColDownRight.Checked = False
                ToolStripButtonColUpLeft.Checked = False
                ToolStripButtonColUpRight.Checked = False
                ToolStripButtonColDownMid.Checked = False
                ToolStripButtonColUpMid.Checked = False
                ToolStripButtonColMidLeft.Checked = False
                ToolStripButtonColMidRight.Checked = False

            Case TDBDrawingTool.PlumbingType.DownLeft
                ToolStripButtonColCentre.Checked = False
                ToolStripButtonColDownLeft.Checked = True
                ToolStripButtonColDownRight.Checked = False
                ToolStripButtonColUpLeft.Checked = False
                ToolStripButtonColUpRight.Checked = False
                ToolStripButtonColDownMid.Checked = False
                ToolStripButtonColUpMid.Checked = False
                ToolStripButtonColMidLeft.Checked = False
                ToolStripButtonColMidRight.Checked = False


            Case TDBDrawingTool.PlumbingType.DownRight
                ToolStripButtonColCentre.Checked = False
                ToolStripButtonColDownLeft.Checked = False
                ToolStripButtonColDownRight.Checked = True
                ToolStripButtonColUpLeft.Checked = False
                ToolStripButtonColUpRight.Checked = False
                ToolStripButtonColDownMid.Checked = False
                ToolStripButtonColUpMid.Checked = False
                ToolStripButtonColMidLeft.Checked = False
                ToolStripButtonColMidRight.Checked = False

            Case TDBDrawingTool.PlumbingType.UpLeft
                ToolStripButtonColCentre.Checked = False
                ToolStripButtonColDownLeft.Checked = False
                ToolStripButtonColDownRight.Checked = False
                ToolStripButtonColUpLeft.Checked = True
                ToolStripButtonColUpRight.Checked = False
                ToolStripButtonColDownMid.Checked = False
                ToolStripButtonColUpMid.Checked = False
                ToolStripButtonColMidLeft.Checked = False
                ToolStripButtonColMidRight.Checked = False

            Case TDBDrawingTool.PlumbingType.UpRight
                ToolStripButtonColCentre.Checked = False
                ToolStripButtonColDownLeft.Checked = False
                ToolStripButtonColDownRight.Checked = False
                ToolStripButtonColUpLeft.Checked = False
                ToolStripButtonColUpRight.Checked = True
                ToolStripButtonColDownMid.Checked = False
                ToolStripButtonColUpMid.Checked = False
                ToolStripButtonColMidLeft.Checked = False
                ToolStripButtonColMidRight.Checked = False

            Case TDBDrawingTool.PlumbingType.DownMid
                ToolStripButtonColCentre.Checked = False
                ToolStripButtonColDownLeft.Checked = False
                ToolStripButtonColDownRight.Checked = False
                ToolStripButtonColUpLeft.Checked = False
                ToolStripButtonColUpRight.Checked = False
                ToolStripButtonColDownMid.Checked = True
                ToolStripButtonColUpMid.Checked = False
                ToolStripButtonColMidLeft.Checked = False
                ToolStripButtonColMidRight.Checked = False

            Case TDBDrawingTool.PlumbingType.UpMid
                ToolStripButtonColCentre.Checked = False
                ToolStripButtonColDownLeft.Checked = False
                ToolStripButtonColDownRight.Checked = False
                ToolStripButtonColUpLeft.Checked = False
                ToolStripButtonColUpRight.Checked = False
                ToolStripButtonColDownMid.Checked = False
                ToolStripButtonColUpMid.Checked = True
                ToolStripButtonColMidLeft.Checked = False
                ToolStripButtonColMidRight.Checked = False



            Case TDBDrawingTool.PlumbingType.MidLeft
                ToolStripButtonColCentre.Checked = False
                ToolStripButtonColDownLeft.Checked = False
                ToolStripButtonColDownRight.Checked = False
                ToolStripButtonColUpLeft.Checked = False
                ToolStripButtonColUpRight.Checked = False
                ToolStripButtonColDownMid.Checked = False
                ToolStripButtonColUpMid.Checked = False
                ToolStripButtonColMidLeft.Checked = True
                ToolStripButtonColMidRight.Checked = False

            Case TDBDrawingTool.PlumbingType.MidRight
                ToolStripButtonColCentre.Checked = False
                ToolStripButtonColDownLeft.Checked = False
                ToolStripButtonColDownRight.Checked = False
                ToolStripButtonColUpLeft.Checked = False
                ToolStripButtonColUpRight.Checked = False
                ToolStripButtonColDownMid.Checked = False
                ToolStripButtonColUpMid.Checked = False
                ToolStripButtonColMidLeft.Checked = False
                ToolStripButtonColMidRight.Checked = True

        End Select

    End Sub

    ''' <summary>
    ''' Checks the common plumbing of several selected objects, reading each object's plumbing
    ''' member by late binding. For example [Middle, Middle] checks Middle, while [Middle,
    ''' LeftOrInternal] becomes NotSet.
    ''' </summary>
    Public Sub ShowPlumbings(objs As List(Of Object))
        If objs Is Nothing Then Exit Sub
        ' Enumerable.First raises InvalidOperationException on an empty list; only Nothing is
        ' handled above.
        Dim Plu As TDBDrawingTool.PlumbingType = CType(objs.First.plumbing, TDBDrawingTool.PlumbingType)
        For Each TB_frame As Object In objs
            ' The first difference is enough to make the selection mixed, so the loop stops there.
            If TB_frame.plumbing <> Plu Then
                Plu = TDBDrawingTool.PlumbingType.NotSet
                Exit For
            End If

        Next
        ShowPlumbing(Plu)

    End Sub


    ''' <summary>
    ''' Prepares one of the two format inputs for the filter ff and returns its current format.
    ''' SecondFormat False sets up CFormatInput1, hides the second input and calls
    ''' SetStandardView(False); True sets up CFormatInput2 beside it and calls
    ''' SetStandardView(True).
    ''' </summary>
    Public Function SetFormatFromFilter(ff As formatType, format As _3DMCore.PastableFormat, SetFirst As Boolean, AllowDefault As Boolean, Optional SecondFormat As Boolean = False, Optional AllowNothing As Boolean = False) As _3DMCore.PastableFormat
        If SecondFormat = False Then
            ' Only the first format clears the attached drawing tool and records the active
            ' filter; the second-format path leaves both unchanged.
            AttachedDrawingTool = Nothing
            CurrentFormatFilter = ff
            CFormatInput1.PrepareFIL(model, ff, format, "")
            ' AllowDefault can only switch the default option on here; passing False does not turn
            ' it off.
            If AllowDefault Then CFormatInput1.SetAllowDefault(True)
            CFormatInput1.SetAllowNothing(AllowNothing)
            ' With no format given, the first valid entry is selected, so the returned Current
            ' reflects that choice.
            If format Is Nothing Then CFormatInput1.SetFirstValid()
            EditFormato.Visible = True

            CFormatInput2.Visible = False
            Label3.Visible = False
            SetStandardView(False)
            Return CFormatInput1.Current
        Else
            CFormatInput2.PrepareFIL(model, ff, format, "")
            CFormatInput2.SetAllowNothing(AllowNothing)
            If format Is Nothing Then CFormatInput2.SetFirstValid()
            EditFormato.Visible = True
            CFormatInput2.Visible = True
            Label3.Visible = True
            SetStandardView(True)
            Return CFormatInput2.Current
        End If

    End Function

    ''' <summary>
    ''' Sets the first format input to the "various" state for filter ff, with no preselected format
    ''' and no empty choice. Like the first-format path of SetFormatFromFilter, it hides the second
    ''' input and uses the single-format view, but it leaves CurrentFormatFilter and
    ''' AttachedDrawingTool unchanged.
    ''' </summary>
    Public Sub SetFormatVariuos(ff As formatType)

        CFormatInput1.PrepareFIL(model, ff, Nothing, "")
        CFormatInput1.SetAllowNothing(False)
        CFormatInput1.SetAllowVarious(True)
        CFormatInput1.SetVarious()
        EditFormato.Visible = True

        CFormatInput2.Visible = False
        Label3.Visible = False
        SetStandardView(False)

    End Sub

End Class
