' Event handlers that write the edits made in this form's controls into the template held in the
' shared CurrentFormat. That template can be a foundation template, a reinforced-concrete wall
' template, a stripe template, a section or a floor section. Each handler casts CurrentFormat to
' the type its panel edits, stores one control's value, and for walls refreshes the details panel.
' Two flags gate the writes while controls are loaded from code: SuspendFoundationEvents for
' foundations and SuspendFloorSectionEvents for floor dimensions, while Suspend_valuechanged
' guards the floor equivalent parameters. A floor-section edit recomputes SWA from SelfWeightArea,
' calls UpdateParameters and redisplays the equivalent parameters, whose read-only state follows
' the slab tab chosen in TabControl4.
Imports System.Drawing
Imports System.Windows.Forms

Imports Res3dm.UI

Imports Microsoft.DirectX
Imports Microsoft.DirectX.Direct3D
Imports BaseLyr
Imports ThemeManagementUI


Partial Public Class frmDetailsOnElementTemplates
    Inherits ThemeManagementUI.FormBase

    ''' <summary>
    ''' Selects the foundation-element type for the current foundation template and enables the
    ''' groups that edit it. The whole body is skipped while foundation controls are being filled
    ''' from code.
    ''' </summary>
    Private Sub RadioButton31_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton31.CheckedChanged
        If Not Me.SuspendFoundationEvents Then
            ' Runs on both checking and unchecking, because CheckedChanged fires in both cases, so
            ' Panel2 is collapsed whichever way the button moves.
            Me.SplitContainer3.Panel2Collapsed = True
            If RadioButton31.Checked Then
                ' In demo mode the choice is refused: checking RadioButton30 raises that button's
                ' own CheckedChanged and unchecks this one. The Exit Sub leaves FoundationType
                ' unchanged.
                If BaseLyr.BaseMain.Demo Then
                    ShowMessage.CustomBoxMsgs("frmDetailsOnElementTemplates_nofoundation", MsgBoxStyle.Information, "3DMacro")
                    RadioButton30.Checked = True
                    Exit Sub
                End If
                CType(Me.CurrentFormat, FoundationTemplate).FoundationType = FoundationTemplate.FoundationTypeEnum.FoundationElement
                GroupBox23Enabled(True)
                Me.GroupBox12.Enabled = True
                Me.GroupBox24.Enabled = True
                ' Forces a repaint of the preview so it reflects the new foundation type.
                PictureBox2.Invalidate()
            End If
        End If
    End Sub
    Private Sub UnitsControl2_ValueChanged() Handles UnitsControl2.ValueChanged
        If Not Me.SuspendFoundationEvents Then
            CType(Me.CurrentFormat, FoundationTemplate).SubFoundationExtraWidth = UnitsControl2.GetValue(0)
        End If
    End Sub

    ''' <summary>
    ''' Stores the rigid foundation width, but refuses a zero width while the format is still
    ''' referenced by a line foundation whose trace has no regions.
    ''' </summary>
    Private Sub UnitsControl37_ValueChanged()
        If Not Me.SuspendFoundationEvents Then
            ' The scan runs only for a zero value, so any non-zero width is stored without walking
            ' the model.
            If UnitsControl37.GetValue(0) = 0 Then
                For Each W As Wall In model.Elements.Walls
                    For Each F As LineFoundation In W.Elements.LineFoundations
                        ' Is compares references, so only foundations whose Format is the very
                        ' object returned by CurrentFormat.Copy match, not merely equal ones.
                        If F.Format Is Me.CurrentFormat.Copy AndAlso F.Trace.Regions.Count = 0 Then
                            ShowMessage.ShowMsg("Impossibile annullare la larghezza del formato " & CType(F.Format, PastableFormat).ToString & " perché in uso su una fondazione con muro vuoto.", MsgBoxStyle.Critical, "3DMacro", False, False, -1)
                            ' The control is reset from RigidFoundationWidth, which still holds
                            ' the old width because the new value is stored only after the check.
                            ' Moving that store above the loop would make this revert show the
                            ' rejected zero.
                            UnitsControl37.Assign(CType(Me.CurrentFormat, FoundationTemplate).RigidFoundationWidth, True, 6)
                            Exit Sub
                        End If
                    Next
                Next
            End If
            ' Reached for any non-zero value, or for zero when no matching foundation was found in
            ' any wall.
            CType(Me.CurrentFormat, FoundationTemplate).RigidFoundationWidth = UnitsControl37.GetValue(0)
        End If
    End Sub
    Private Sub UnitsControl30_ValueChanged() Handles UnitsControl30.ValueChanged

        If Not Me.SuspendFoundationEvents Then
            CType(Me.CurrentFormat, FoundationTemplate).SubFoundationWidth = UnitsControl30.GetValue(0)
        End If
    End Sub
    Private Sub UnitsControl31_ValueChanged() Handles UnitsControl31.ValueChanged
        If Not Me.SuspendFoundationEvents Then
            CType(Me.CurrentFormat, FoundationTemplate).SubFoundationLength = UnitsControl31.GetValue(0)
        End If
    End Sub

    ''' <summary>
    ''' The equivalent-parameter controls below (SWA, Ex, Ey, G, ni, s_eq) write into the floor
    ''' section only when its slab type is Personalizzato. For every other slab type they only
    ''' display values derived from the geometry. Suspend_valuechanged is raised by
    ''' TabControl4_SelectedIndexChanged while it switches these controls between read-only and
    ''' editable.
    ''' </summary>
    Private Sub UnitsControl67_ValueChanged() Handles UnitsControl67.ValueChanged
        If Not Suspend_valuechanged AndAlso Me.CurrentFormat IsNot Nothing Then
            If CType(Me.CurrentFormat, FloorSection).Slab = FloorSection.SlabType.Personalizzato Then CType(Me.CurrentFormat, FloorSection).SWA = Me.UnitsControl67.GetValue(0)
        End If
    End Sub

    Private Sub UnitsControl74_ValueChanged() Handles UnitsControl74.ValueChanged
        If Not Suspend_valuechanged AndAlso Me.CurrentFormat IsNot Nothing Then
            If CType(Me.CurrentFormat, FloorSection).Slab = FloorSection.SlabType.Personalizzato Then CType(Me.CurrentFormat, FloorSection).Ex = Me.UnitsControl74.GetValue(0)
        End If
    End Sub

    Private Sub UnitsControl76_ValueChanged() Handles UnitsControl76.ValueChanged
        If Not Suspend_valuechanged AndAlso Me.CurrentFormat IsNot Nothing Then
            If CType(Me.CurrentFormat, FloorSection).Slab = FloorSection.SlabType.Personalizzato Then CType(Me.CurrentFormat, FloorSection).Ey = Me.UnitsControl76.GetValue(0)
        End If
    End Sub

    Private Sub UnitsControl77_ValueChanged() Handles UnitsControl77.ValueChanged
        If Not Suspend_valuechanged AndAlso Me.CurrentFormat IsNot Nothing Then
            If CType(Me.CurrentFormat, FloorSection).Slab = FloorSection.SlabType.Personalizzato Then CType(Me.CurrentFormat, FloorSection).G = Me.UnitsControl77.GetValue(0)
        End If
    End Sub

    Private Sub UnitsControl78_ValueChanged() Handles UnitsControl78.ValueChanged
        If Not Suspend_valuechanged AndAlso Me.CurrentFormat IsNot Nothing Then
            If CType(Me.CurrentFormat, FloorSection).Slab = FloorSection.SlabType.Personalizzato Then CType(Me.CurrentFormat, FloorSection).ni = Me.UnitsControl78.GetValue(0)
        End If
    End Sub

    Private Sub UnitsControl75_ValueChanged() Handles UnitsControl75.ValueChanged
        If Not Suspend_valuechanged AndAlso Me.CurrentFormat IsNot Nothing Then
            If CType(Me.CurrentFormat, FloorSection).Slab = FloorSection.SlabType.Personalizzato Then CType(Me.CurrentFormat, FloorSection).s_eq = Me.UnitsControl75.GetValue(0)
        End If
    End Sub

    ''' <summary>
    ''' Checking one soil-type button unchecks the other, and both raise CheckedChanged. The Checked
    ''' test lets only the newly selected button write SoilType.
    ''' </summary>
    Private Sub RadioButton32_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton32.CheckedChanged
        If Not Me.SuspendFoundationEvents AndAlso RadioButton32.Checked Then
            CType(Me.CurrentFormat, FoundationTemplate).SoilType = FoundationTemplate.SoilTypeEnum.LinearElastic
        End If
    End Sub

    Private Sub RadioButton33_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton33.CheckedChanged
        If Not Me.SuspendFoundationEvents AndAlso RadioButton33.Checked Then
            CType(Me.CurrentFormat, FoundationTemplate).SoilType = FoundationTemplate.SoilTypeEnum.NoTension
        End If
    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        ShowMessage.CustomBoxMsgs("frmDetailsOnElementTemplates_novalue", MsgBoxStyle.Exclamation, "3DMacro")
    End Sub


    ''' <summary>
    ''' Parses the text as a rebar description into a count N and two Integer arrays. Each array is
    ''' declared with upper bound 20, so it holds 21 entries.
    ''' </summary>
    Private Sub TextBox7_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim LineString As String = CType(sender, TextBox).Text
        Dim N As Integer
        Dim D(20), I(20) As Integer
        ' The rebars are replaced only when ProcessRebarString reports success, so a partly typed
        ' string leaves VRebars as it was.
        If UtilBase.ProcessRebarString(LineString, N, D, I, False) Then
            Dim S As Single = UtilBase.RebarsArea(N, D, I)
            CType(Me.CurrentFormat, RCWallTemplate).VRebars.SetRebars(N, D, I)
        End If
        ' The details panel is refreshed even when parsing failed.
        tGetDetailsPanelFor(CType(Me.CurrentFormat, RCWallTemplate)).Refresh()
    End Sub

    ''' <summary>
    ''' Before the thickness changes, the parent form's Modified flag is set to whatever IsUsedCopy
    ''' returns for the current format. It is therefore not simply forced to True.
    ''' </summary>
    Private Sub UnitsControl7_ValueChanged() Handles UnitsControl7.ValueChanged
        ParentFormEditTemplates.Modified = model.Keeper.IsUsedCopy(Me.CurrentFormat, False, False, "")
        CType(Me.CurrentFormat, RCWallTemplate).Thickness = Me.UnitsControl7.GetValue(0)
        tGetDetailsPanelFor(CType(Me.CurrentFormat, RCWallTemplate)).Refresh()
    End Sub



    Private Sub CFormatInput19_ValueChanged() Handles CFormatInput19.ValueChanged
        ' CType throws InvalidCastException if the chosen format is not a ConcreteMaterial. The
        ' next handler does the same for SectionMaterial.
        CType(Me.CurrentFormat, RCWallTemplate).ConcreteMaterial = CType(Me.CFormatInput19.GetFormat(), ConcreteMaterial)
    End Sub

    Private Sub CFormatInput18_ValueChanged() Handles CFormatInput18.ValueChanged
        CType(Me.CurrentFormat, RCWallTemplate).ReinforcementMaterial = CType(CFormatInput18.GetFormat(), SectionMaterial)
    End Sub

    Private Sub PictureBox3_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBox3.Paint
        ' The template draws itself into the picture box, together with the horizontal and
        ' vertical dimension lines kept by the form.
        CType(Me.CurrentFormat, RCWallTemplate).draw(e.Graphics, Me.PictureBox3, RCWallDimensionLineH, RCWallDimensionLineV)
    End Sub


    Private Sub UnitsControl6_ValueChanged() Handles UnitsControl6.ValueChanged
        CType(Me.CurrentFormat, RCWallTemplate).VStep = UnitsControl6.GetValue(0)
        tGetDetailsPanelFor(CType(Me.CurrentFormat, RCWallTemplate)).Refresh()
    End Sub

    Private Sub UnitsControl59_ValueChanged() Handles UnitsControl59.ValueChanged
        CType(Me.CurrentFormat, RCWallTemplate).HStep = UnitsControl59.GetValue(0)
        tGetDetailsPanelFor(CType(Me.CurrentFormat, RCWallTemplate)).Refresh()
    End Sub

    Private Sub ReinforcementInput1_ValueChanged() Handles ReinforcementInput1.ValueChanged
        ' The wall template's vertical rebar set is handed to the control's SetIn, and the panel
        ' is then refreshed to show the result. The next handler does the same with HRebars.
        ReinforcementInput1.SetIn(CType(Me.CurrentFormat, RCWallTemplate).VRebars)
        tGetDetailsPanelFor(CType(Me.CurrentFormat, RCWallTemplate)).Refresh()
    End Sub

    Private Sub ReinforcementInput2_ValueChanged() Handles ReinforcementInput2.ValueChanged
        ReinforcementInput2.SetIn(CType(Me.CurrentFormat, RCWallTemplate).HRebars)
        tGetDetailsPanelFor(CType(Me.CurrentFormat, RCWallTemplate)).Refresh()
    End Sub

    ''' <summary>
    ''' Derives DStep from the horizontal and vertical steps of the stripe template, stores it on
    ''' the template and returns it. Since sin(pi - 2a) = sin(2a) = 2·sin(a)·cos(a), with tan(a) =
    ''' HStep/VStep, the result reduces to 2·HStep·VStep/Diagonal. For example, HStep = 3 and VStep
    ''' = 4 give Diagonal = 5, Angle ≈ 1.287 rad, sin ≈ 0.96 and DStep = 4.8.
    ''' </summary>
    Function CalcDdensity() As Single
        Dim Diagonal As Single = Math.Sqrt(Math.Pow(CType(Me.CurrentFormat, CAMStripesTemplate).HStep, 2) + Math.Pow(CType(Me.CurrentFormat, CAMStripesTemplate).VStep, 2))
        Dim Angle As Single = 2 * Math.Atan(CType(Me.CurrentFormat, CAMStripesTemplate).HStep / CType(Me.CurrentFormat, CAMStripesTemplate).VStep)
        CType(Me.CurrentFormat, CAMStripesTemplate).DStep = Diagonal * Math.Sin(Math.PI - Angle)
        Return CType(Me.CurrentFormat, CAMStripesTemplate).DStep
    End Function

    Private Sub UnitsControl80_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles UnitsControl80.Load

    End Sub

    Private Sub CFormatInput17_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles CFormatInput17.Load

    End Sub

    Private Sub LinkLabel2_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)
        ' Asks for confirmation, then copies the current section's stirrups to every qualifying
        ' column section. The next handler does the same for beam sections.
        If ShowMessage.CustomBoxMsgs("frmDetailsOnElementTemplates_assignstirrups1", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "3DMacro") = MsgBoxResult.Yes Then SetAutoStirrups(True)
    End Sub

    Private Sub LinkLabel3_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)
        If ShowMessage.CustomBoxMsgs("frmDetailsOnElementTemplates_assignstirrups2", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "3DMacro") = MsgBoxResult.Yes Then SetAutoStirrups(False)
    End Sub

    ''' <summary>
    ''' Copies the first stirrup set of the current section onto each rectangular solid section
    ''' template in the repository that already has stirrups and is used as a column (Columns =
    ''' True) or as a beam (Columns = False).
    ''' </summary>
    Private Sub SetAutoStirrups(ByVal Columns As Boolean)
        Dim S As Section = Me.CurrentFormat
        ' The source must be a rectangular solid section. Any other shape gets a warning and
        ' nothing is copied.
        If Not TypeOf (S.Shape) Is SectionShapeRectangularSolid Then
            ShowMessage.CustomBoxMsgs("frmDetailsOnElementTemplates_onlyrectangol", MsgBoxStyle.Exclamation, "3DMacro")
            Exit Sub
        End If
        ' A source with no stirrup sets ends the method silently, without a message.
        If S.StirrupSets Is Nothing OrElse S.StirrupSets.Count = 0 Then Exit Sub
        For Each S2 As Section In FormatRepositories.RepSections.bkSectionTemplate
            ' And and Or are non-short-circuit Boolean operators here, so both usage flags are
            ' read for every section. Targets with no stirrup sets are skipped, because there
            ' would be no element 0 to copy into.
            If TypeOf (S2.Shape) Is SectionShapeRectangularSolid AndAlso S2.StirrupSets IsNot Nothing AndAlso S2.StirrupSets.Count > 0 AndAlso ((Columns And S2.IsUsedAsColumn) Or (Not Columns And S2.IsUsedAsBeam)) Then
                ' Only element 0 of the stirrup set collection is copied, and further sets on
                ' either section are left as they are.
                S2.StirrupSets.SectionShapeStirrupSetCollection(0).CopyFrom(S.StirrupSets.SectionShapeStirrupSetCollection(0))
                ' After the copy, the target's shape rebuilds its rebar sets so they match the new
                ' stirrups.
                S2.Shape.RefreshRebarSets(S2)
            End If
        Next
    End Sub


    ''' <summary>
    ''' Loads all dimensional values and materials of a floor section into their controls, grouped
    ''' by field-name prefix. Every prefix group is filled, whichever slab type is active.
    ''' </summary>
    Private Sub ShowFloorSectionDimensionalParameters(ByVal FS As FloorSection)
        ' No suspend flag is set here. Any ValueChanged raised by these assignments therefore
        ' reaches the handlers below, unless the caller has set SuspendFloorSectionEvents.
        Me.UnitsControl63.Assign(FS.LaCe_hc, True, 6)
        Me.UnitsControl65.Assign(FS.LaCe_lt, True, 6)
        Me.UnitsControl64.Assign(FS.LaCe_hs, True, 6)
        Me.UnitsControl66.Assign(FS.LaCe_it, True, 6)
        Me.UnitsControl68.Assign(FS.LaCe_pignatte, True, 6)
        Me.UnitsControl90.Assign(FS.SoPi_hs, True, 6)
        Me.UnitsControl93.Assign(FS.Tavo_st, True, 6)
        Me.UnitsControl95.Assign(FS.Tavo_lt, True, 6)
        Me.UnitsControl96.Assign(FS.Tavo_ht, True, 6)
        Me.UnitsControl97.Assign(FS.Tavo_it, True, 6)
        Me.UnitsControl99.Assign(FS.TaSo_hc, True, 6)
        Me.UnitsControl101.Assign(FS.TaSo_lt, True, 6)
        Me.UnitsControl102.Assign(FS.TaSo_ht, True, 6)
        Me.UnitsControl103.Assign(FS.TaSo_it, True, 6)
        Me.UnitsControl100.Assign(FS.TaSo_st, True, 6)
        Me.UnitsControl105.Assign(FS.Tave_hc, True, 6)
        Me.UnitsControl109.Assign(FS.Tave_it, True, 6)
        Me.UnitsControl106.Assign(FS.Tave_tave, True, 6)
        Me.UnitsControl111.Assign(FS.Volt_sc, True, 6)
        Me.UnitsControl113.Assign(FS.Volt_sv, True, 6)
        Me.UnitsControl115.Assign(FS.Volt_it, True, 6)
        Me.UnitsControl87.Assign(FS.Volt_voltine, True, 6)

        ' The material and secondary-section pickers are filled in the same pass. False is passed
        ' as the second argument throughout.
        Me.CFormatInput14.SetFormat(FS.LaCe_matCls, False)
        Me.CFormatInput15.SetFormat(FS.SoPi_matSol, False)
        Me.CFormatInput16.SetFormat(FS.Tavo_matTavo, False)
        Me.CFormatInput22.SetFormat(FS.TaSo_matSol, False)
        Me.CFormatInput23.SetFormat(FS.Tave_matSol, False)
        Me.CFormatInput24.SetFormat(FS.Volt_secPutr, False)
        Me.CFormatInput25.SetFormat(FS.TaSo_matTavo, False)
        Me.CFormatInput26.SetFormat(FS.Tave_secPutr, False)
        Me.CFormatInput27.SetFormat(FS.Volt_matSol, False)
    End Sub

    ''' <summary>
    ''' Redisplays the six equivalent parameters of the floor section. It is called after each
    ''' dimensional edit so that the derived values shown stay in step with the geometry.
    ''' </summary>
    Private Sub ShowFloorSectionEquivalentParameters(ByVal FS As FloorSection)
        Me.UnitsControl74.Assign(FS.Ex, True, 6)
        Me.UnitsControl76.Assign(FS.Ey, True, 6)
        Me.UnitsControl77.Assign(FS.G, True, 6)
        Me.UnitsControl78.Assign(FS.ni, True, 6)
        Me.UnitsControl75.Assign(FS.s_eq, True, 6)
        Me.UnitsControl67.Assign(FS.SWA, True, 6)
    End Sub

    Private Sub UnitsControl90_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UnitsControl90.Load

    End Sub

    ''' <summary>
    ''' Each dimensional handler from here on follows the same four steps: store the control value,
    ''' reset SWA to the computed SelfWeightArea, call UpdateParameters, and redisplay the
    ''' equivalent parameters. They are skipped while SuspendFloorSectionEvents is set or when no
    ''' format is loaded.
    ''' </summary>
    Private Sub UnitsControl90_ValueChanged() Handles UnitsControl90.ValueChanged
        If Not Me.SuspendFloorSectionEvents AndAlso Me.CurrentFormat IsNot Nothing Then
            CType(Me.CurrentFormat, FloorSection).SoPi_hs = Me.UnitsControl90.GetValue(0)
            ' SWA is read only after the new dimension is stored, so SelfWeightArea sees the
            ' updated geometry. A custom SWA typed earlier is overwritten by this computed value.
            CType(Me.CurrentFormat, FloorSection).SWA = CType(Me.CurrentFormat, FloorSection).SelfWeightArea
            CType(Me.CurrentFormat, FloorSection).UpdateParameters()
            ' The redisplay comes last, so the controls show the values produced by
            ' UpdateParameters rather than the stale ones.
            ShowFloorSectionEquivalentParameters(CType(Me.CurrentFormat, FloorSection))
        End If
    End Sub

    Private Sub UnitsControl93_ValueChanged() Handles UnitsControl93.ValueChanged
        If Not Me.SuspendFloorSectionEvents AndAlso Me.CurrentFormat IsNot Nothing Then
            CType(Me.CurrentFormat, FloorSection).Tavo_st = Me.UnitsControl93.GetValue(0)
            CType(Me.CurrentFormat, FloorSection).SWA = CType(Me.CurrentFormat, FloorSection).SelfWeightArea
            CType(Me.CurrentFormat, FloorSection).UpdateParameters()
            ShowFloorSectionEquivalentParameters(CType(Me.CurrentFormat, FloorSection))
        End If
    End Sub

    Private Sub UnitsControl95_ValueChanged() Handles UnitsControl95.ValueChanged
        If Not Me.SuspendFloorSectionEvents AndAlso Me.CurrentFormat IsNot Nothing Then
            CType(Me.CurrentFormat, FloorSection).Tavo_lt = Me.UnitsControl95.GetValue(0)
            CType(Me.CurrentFormat, FloorSection).SWA = CType(Me.CurrentFormat, FloorSection).SelfWeightArea
            CType(Me.CurrentFormat, FloorSection).UpdateParameters()
            ShowFloorSectionEquivalentParameters(CType(Me.CurrentFormat, FloorSection))
        End If
    End Sub

    Private Sub UnitsControl96_ValueChanged() Handles UnitsControl96.ValueChanged
        If Not Me.SuspendFloorSectionEvents AndAlso Me.CurrentFormat IsNot Nothing Then
            CType(Me.CurrentFormat, FloorSection).Tavo_ht = Me.UnitsControl96.GetValue(0)
            CType(Me.CurrentFormat, FloorSection).SWA = CType(Me.CurrentFormat, FloorSection).SelfWeightArea
            CType(Me.CurrentFormat, FloorSection).UpdateParameters()
            ShowFloorSectionEquivalentParameters(CType(Me.CurrentFormat, FloorSection))
        End If
    End Sub

    Private Sub UnitsControl97_ValueChanged() Handles UnitsControl97.ValueChanged
        If Not Me.SuspendFloorSectionEvents AndAlso Me.CurrentFormat IsNot Nothing Then
            CType(Me.CurrentFormat, FloorSection).Tavo_it = Me.UnitsControl97.GetValue(0)
            CType(Me.CurrentFormat, FloorSection).SWA = CType(Me.CurrentFormat, FloorSection).SelfWeightArea
            CType(Me.CurrentFormat, FloorSection).UpdateParameters()
            ShowFloorSectionEquivalentParameters(CType(Me.CurrentFormat, FloorSection))
        End If
    End Sub

    Private Sub UnitsControl99_ValueChanged() Handles UnitsControl99.ValueChanged
        If Not Me.SuspendFloorSectionEvents AndAlso Me.CurrentFormat IsNot Nothing Then
            CType(Me.CurrentFormat, FloorSection).TaSo_hc = Me.UnitsControl99.GetValue(0)
            CType(Me.CurrentFormat, FloorSection).SWA = CType(Me.CurrentFormat, FloorSection).SelfWeightArea
            CType(Me.CurrentFormat, FloorSection).UpdateParameters()
            ShowFloorSectionEquivalentParameters(CType(Me.CurrentFormat, FloorSection))
        End If
    End Sub

    Private Sub UnitsControl101_ValueChanged() Handles UnitsControl101.ValueChanged
        If Not Me.SuspendFloorSectionEvents AndAlso Me.CurrentFormat IsNot Nothing Then
            CType(Me.CurrentFormat, FloorSection).TaSo_lt = Me.UnitsControl101.GetValue(0)
            CType(Me.CurrentFormat, FloorSection).SWA = CType(Me.CurrentFormat, FloorSection).SelfWeightArea
            CType(Me.CurrentFormat, FloorSection).UpdateParameters()
            ShowFloorSectionEquivalentParameters(CType(Me.CurrentFormat, FloorSection))
        End If
    End Sub

    Private Sub UnitsControl102_ValueChanged() Handles UnitsControl102.ValueChanged
        If Not Me.SuspendFloorSectionEvents AndAlso Me.CurrentFormat IsNot Nothing Then
            CType(Me.CurrentFormat, FloorSection).TaSo_ht = Me.UnitsControl102.GetValue(0)
            CType(Me.CurrentFormat, FloorSection).SWA = CType(Me.CurrentFormat, FloorSection).SelfWeightArea
            CType(Me.CurrentFormat, FloorSection).UpdateParameters()
            ShowFloorSectionEquivalentParameters(CType(Me.CurrentFormat, FloorSection))
        End If
    End Sub

    Private Sub UnitsControl103_ValueChanged() Handles UnitsControl103.ValueChanged
        If Not Me.SuspendFloorSectionEvents AndAlso Me.CurrentFormat IsNot Nothing Then
            CType(Me.CurrentFormat, FloorSection).TaSo_it = Me.UnitsControl103.GetValue(0)
            CType(Me.CurrentFormat, FloorSection).SWA = CType(Me.CurrentFormat, FloorSection).SelfWeightArea
            CType(Me.CurrentFormat, FloorSection).UpdateParameters()
            ShowFloorSectionEquivalentParameters(CType(Me.CurrentFormat, FloorSection))
        End If
    End Sub

    Private Sub UnitsControl100_ValueChanged() Handles UnitsControl100.ValueChanged
        If Not Me.SuspendFloorSectionEvents AndAlso Me.CurrentFormat IsNot Nothing Then
            CType(Me.CurrentFormat, FloorSection).TaSo_st = Me.UnitsControl100.GetValue(0)
            CType(Me.CurrentFormat, FloorSection).SWA = CType(Me.CurrentFormat, FloorSection).SelfWeightArea
            CType(Me.CurrentFormat, FloorSection).UpdateParameters()
            ShowFloorSectionEquivalentParameters(CType(Me.CurrentFormat, FloorSection))
        End If
    End Sub

    Private Sub UnitsControl105_ValueChanged() Handles UnitsControl105.ValueChanged
        If Not Me.SuspendFloorSectionEvents AndAlso Me.CurrentFormat IsNot Nothing Then
            CType(Me.CurrentFormat, FloorSection).Tave_hc = Me.UnitsControl105.GetValue(0)
            CType(Me.CurrentFormat, FloorSection).SWA = CType(Me.CurrentFormat, FloorSection).SelfWeightArea
            CType(Me.CurrentFormat, FloorSection).UpdateParameters()
            ShowFloorSectionEquivalentParameters(CType(Me.CurrentFormat, FloorSection))
        End If
    End Sub

    Private Sub UnitsControl109_ValueChanged() Handles UnitsControl109.ValueChanged
        If Not Me.SuspendFloorSectionEvents AndAlso Me.CurrentFormat IsNot Nothing Then
            CType(Me.CurrentFormat, FloorSection).Tave_it = Me.UnitsControl109.GetValue(0)
            CType(Me.CurrentFormat, FloorSection).SWA = CType(Me.CurrentFormat, FloorSection).SelfWeightArea
            CType(Me.CurrentFormat, FloorSection).UpdateParameters()
            ShowFloorSectionEquivalentParameters(CType(Me.CurrentFormat, FloorSection))
        End If
    End Sub

    Private Sub UnitsControl106_ValueChanged() Handles UnitsControl106.ValueChanged
        If Not Me.SuspendFloorSectionEvents AndAlso Me.CurrentFormat IsNot Nothing Then
            CType(Me.CurrentFormat, FloorSection).Tave_tave = Me.UnitsControl106.GetValue(0)
            CType(Me.CurrentFormat, FloorSection).SWA = CType(Me.CurrentFormat, FloorSection).SelfWeightArea
            CType(Me.CurrentFormat, FloorSection).UpdateParameters()
            ShowFloorSectionEquivalentParameters(CType(Me.CurrentFormat, FloorSection))
        End If
    End Sub

    Private Sub UnitsControl111_ValueChanged() Handles UnitsControl111.ValueChanged
        If Not Me.SuspendFloorSectionEvents AndAlso Me.CurrentFormat IsNot Nothing Then
            CType(Me.CurrentFormat, FloorSection).Volt_sc = Me.UnitsControl111.GetValue(0)
            CType(Me.CurrentFormat, FloorSection).SWA = CType(Me.CurrentFormat, FloorSection).SelfWeightArea
            CType(Me.CurrentFormat, FloorSection).UpdateParameters()
            ShowFloorSectionEquivalentParameters(CType(Me.CurrentFormat, FloorSection))
        End If
    End Sub

    Private Sub UnitsControl113_ValueChanged() Handles UnitsControl113.ValueChanged
        If Not Me.SuspendFloorSectionEvents AndAlso Me.CurrentFormat IsNot Nothing Then
            CType(Me.CurrentFormat, FloorSection).Volt_sv = Me.UnitsControl113.GetValue(0)
            CType(Me.CurrentFormat, FloorSection).SWA = CType(Me.CurrentFormat, FloorSection).SelfWeightArea
            CType(Me.CurrentFormat, FloorSection).UpdateParameters()
            ShowFloorSectionEquivalentParameters(CType(Me.CurrentFormat, FloorSection))
        End If
    End Sub

    Private Sub UnitsControl115_ValueChanged() Handles UnitsControl115.ValueChanged
        If Not Me.SuspendFloorSectionEvents AndAlso Me.CurrentFormat IsNot Nothing Then
            CType(Me.CurrentFormat, FloorSection).Volt_it = Me.UnitsControl115.GetValue(0)
            CType(Me.CurrentFormat, FloorSection).SWA = CType(Me.CurrentFormat, FloorSection).SelfWeightArea
            CType(Me.CurrentFormat, FloorSection).UpdateParameters()
            ShowFloorSectionEquivalentParameters(CType(Me.CurrentFormat, FloorSection))
        End If
    End Sub

    Private Sub UnitsControl87_ValueChanged() Handles UnitsControl87.ValueChanged
        If Not Me.SuspendFloorSectionEvents AndAlso Me.CurrentFormat IsNot Nothing Then
            CType(Me.CurrentFormat, FloorSection).Volt_voltine = Me.UnitsControl87.GetValue(0)
            CType(Me.CurrentFormat, FloorSection).SWA = CType(Me.CurrentFormat, FloorSection).SelfWeightArea
            CType(Me.CurrentFormat, FloorSection).UpdateParameters()
            ShowFloorSectionEquivalentParameters(CType(Me.CurrentFormat, FloorSection))
        End If
    End Sub

    ''' <summary>
    ''' The material and section pickers trigger the same recomputation as the dimensional controls,
    ''' because a changed material can change the self weight. A picked format of the wrong type
    ''' makes CType throw.
    ''' </summary>
    Private Sub CFormatInput22_ValueChanged() Handles CFormatInput22.ValueChanged
        If Not Me.SuspendFloorSectionEvents AndAlso Me.CurrentFormat IsNot Nothing Then
            CType(Me.CurrentFormat, FloorSection).TaSo_matSol = CType(Me.CFormatInput22.GetFormat(), SectionMaterial)
            CType(Me.CurrentFormat, FloorSection).SWA = CType(Me.CurrentFormat, FloorSection).SelfWeightArea
            CType(Me.CurrentFormat, FloorSection).UpdateParameters()
            ShowFloorSectionEquivalentParameters(CType(Me.CurrentFormat, FloorSection))
        End If
    End Sub

    Private Sub CFormatInput25_ValueChanged() Handles CFormatInput25.ValueChanged
        If Not Me.SuspendFloorSectionEvents AndAlso Me.CurrentFormat IsNot Nothing Then
            CType(Me.CurrentFormat, FloorSection).TaSo_matTavo = CType(Me.CFormatInput25.GetFormat(), SectionMaterial)
            CType(Me.CurrentFormat, FloorSection).SWA = CType(Me.CurrentFormat, FloorSection).SelfWeightArea
            CType(Me.CurrentFormat, FloorSection).UpdateParameters()
            ShowFloorSectionEquivalentParameters(CType(Me.CurrentFormat, FloorSection))
        End If
    End Sub

    Private Sub CFormatInput23_ValueChanged() Handles CFormatInput23.ValueChanged
        If Not Me.SuspendFloorSectionEvents AndAlso Me.CurrentFormat IsNot Nothing Then
            CType(Me.CurrentFormat, FloorSection).Tave_matSol = CType(Me.CFormatInput23.GetFormat(), SectionMaterial)
            CType(Me.CurrentFormat, FloorSection).SWA = CType(Me.CurrentFormat, FloorSection).SelfWeightArea
            CType(Me.CurrentFormat, FloorSection).UpdateParameters()
            ShowFloorSectionEquivalentParameters(CType(Me.CurrentFormat, FloorSection))
        End If
    End Sub

    Private Sub CFormatInput26_ValueChanged() Handles CFormatInput26.ValueChanged
        If Not Me.SuspendFloorSectionEvents AndAlso Me.CurrentFormat IsNot Nothing Then
            ' This picker and CFormatInput24 hold a Section rather than a SectionMaterial, so
            ' their cast is to Section.
            CType(Me.CurrentFormat, FloorSection).Tave_secPutr = CType(Me.CFormatInput26.GetFormat(), Section)
            CType(Me.CurrentFormat, FloorSection).SWA = CType(Me.CurrentFormat, FloorSection).SelfWeightArea
            CType(Me.CurrentFormat, FloorSection).UpdateParameters()
            ShowFloorSectionEquivalentParameters(CType(Me.CurrentFormat, FloorSection))
        End If
    End Sub

    Private Sub CFormatInput27_ValueChanged() Handles CFormatInput27.ValueChanged
        If Not Me.SuspendFloorSectionEvents AndAlso Me.CurrentFormat IsNot Nothing Then
            CType(Me.CurrentFormat, FloorSection).Volt_matSol = CType(Me.CFormatInput27.GetFormat(), SectionMaterial)
            CType(Me.CurrentFormat, FloorSection).SWA = CType(Me.CurrentFormat, FloorSection).SelfWeightArea
            CType(Me.CurrentFormat, FloorSection).UpdateParameters()
            ShowFloorSectionEquivalentParameters(CType(Me.CurrentFormat, FloorSection))
        End If
    End Sub

    Private Sub CFormatInput24_ValueChanged() Handles CFormatInput24.ValueChanged
        If Not Me.SuspendFloorSectionEvents AndAlso Me.CurrentFormat IsNot Nothing Then
            CType(Me.CurrentFormat, FloorSection).Volt_secPutr = CType(Me.CFormatInput24.GetFormat(), Section)
            CType(Me.CurrentFormat, FloorSection).SWA = CType(Me.CurrentFormat, FloorSection).SelfWeightArea
            CType(Me.CurrentFormat, FloorSection).UpdateParameters()
            ShowFloorSectionEquivalentParameters(CType(Me.CurrentFormat, FloorSection))
        End If
    End Sub

    ''' <summary>
    ''' Maps the selected tab to the floor section's slab type: 0 through 5 are the fixed types, and
    ''' 6 is Personalizzato. Only tab 6 makes the equivalent-parameter controls editable. An index
    ''' outside 0 to 6 matches no case, so neither the slab type nor the read-only state changes.
    ''' </summary>
    Private Sub TabControl4_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabControl4.SelectedIndexChanged
        ' Suspend_valuechanged stays True while the controls switch state, so the
        ' equivalent-parameter handlers cannot write into the section during the switch.
        Suspend_valuechanged = True
        Select Case Me.TabControl4.SelectedIndex
            Case 0 'lateroCemento
                ' With no format loaded, the slab assignment is skipped but the controls still
                ' switch to read-only. The same holds in every case below.
                If Me.CurrentFormat IsNot Nothing Then CType(Me.CurrentFormat, FloorSection).Slab = FloorSection.SlabType.LateroCemento

                Me.UnitsControl74.SetReadOnly(True, False)
                Me.UnitsControl75.SetReadOnly(True, False)
                Me.UnitsControl76.SetReadOnly(True, False)
                Me.UnitsControl77.SetReadOnly(True, False)
                Me.UnitsControl78.SetReadOnly(True, False)

                Me.UnitsControl67.SetReadOnly(True, False)
            Case 1 'solettapiena
                If Me.CurrentFormat IsNot Nothing Then CType(Me.CurrentFormat, FloorSection).Slab = FloorSection.SlabType.SolettaPiena
                Me.UnitsControl74.SetReadOnly(True, False)
                Me.UnitsControl75.SetReadOnly(True, False)
                Me.UnitsControl76.SetReadOnly(True, False)
                Me.UnitsControl77.SetReadOnly(True, False)
                Me.UnitsControl78.SetReadOnly(True, False)

                Me.UnitsControl67.SetReadOnly(True, False)
            Case 2 'tavolato
                If Me.CurrentFormat IsNot Nothing Then CType(Me.CurrentFormat, FloorSection).Slab = FloorSection.SlabType.Tavolato
                Me.UnitsControl74.SetReadOnly(True, False)
                Me.UnitsControl75.SetReadOnly(True, False)
                Me.UnitsControl76.SetReadOnly(True, False)
                Me.UnitsControl77.SetReadOnly(True, False)
                Me.UnitsControl78.SetReadOnly(True, False)

                Me.UnitsControl67.SetReadOnly(True, False)
            Case 3
                If Me.CurrentFormat IsNot Nothing Then CType(Me.CurrentFormat, FloorSection).Slab = FloorSection.SlabType.TavolatoESoletta
                Me.UnitsControl74.SetReadOnly(True, False)
                Me.UnitsControl75.SetReadOnly(True, False)
                Me.UnitsControl76.SetReadOnly(True, False)
                Me.UnitsControl77.SetReadOnly(True, False)
                Me.UnitsControl78.SetReadOnly(True, False)

                Me.UnitsControl67.SetReadOnly(True, False)
            Case 4
                If Me.CurrentFormat IsNot Nothing Then CType(Me.CurrentFormat, FloorSection).Slab = FloorSection.SlabType.Tavelloni
                Me.UnitsControl74.SetReadOnly(True, False)
                Me.UnitsControl75.SetReadOnly(True, False)
                Me.UnitsControl76.SetReadOnly(True, False)
                Me.UnitsControl77.SetReadOnly(True, False)
                Me.UnitsControl78.SetReadOnly(True, False)

                Me.UnitsControl67.SetReadOnly(True, False)
            Case 5
                If Me.CurrentFormat IsNot Nothing Then CType(Me.CurrentFormat, FloorSection).Slab = FloorSection.SlabType.Voltine
                Me.UnitsControl74.SetReadOnly(True, False)
                Me.UnitsControl75.SetReadOnly(True, False)
                Me.UnitsControl76.SetReadOnly(True, False)
                Me.UnitsControl77.SetReadOnly(True, False)
                Me.UnitsControl78.SetReadOnly(True, False)

                Me.UnitsControl67.SetReadOnly(True, False)
            Case 6 'Personalizzato
                If Me.CurrentFormat IsNot Nothing Then CType(Me.CurrentFormat, FloorSection).Slab = FloorSection.SlabType.Personalizzato
                ' Passing False as the first argument unlocks the controls, so the user can type
                ' Ex, Ey, G, ni, s_eq and SWA directly. Their handlers store these values only
                ' while the slab is Personalizzato.
                Me.UnitsControl74.SetReadOnly(False, False)
                Me.UnitsControl75.SetReadOnly(False, False)
                Me.UnitsControl76.SetReadOnly(False, False)
                Me.UnitsControl77.SetReadOnly(False, False)
                Me.UnitsControl78.SetReadOnly(False, False)

                Me.UnitsControl67.SetReadOnly(False, False)
        End Select
        ' The flag is cleared before SWA is shown, so it no longer blocks the equivalent-parameter
        ' handlers from here on.
        Suspend_valuechanged = False
        If Me.CurrentFormat IsNot Nothing Then
            ' Every tab change resets SWA to the computed SelfWeightArea, including a change to
            ' Personalizzato, so a custom self weight must be entered again after switching.
            CType(Me.CurrentFormat, FloorSection).SWA = CType(Me.CurrentFormat, FloorSection).SelfWeightArea
            Me.UnitsControl67.Assign(CType(Me.CurrentFormat, FloorSection).SWA, True, 6)
        End If
        UpdateFloorSectionParameters()
    End Sub

    Private Sub RichLabel11_Load(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub Label182_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label182.Click

    End Sub

    Private Sub CFormatInput26_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CFormatInput26.Load

    End Sub

    Private Sub RichLabel10_Load(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

End Class
