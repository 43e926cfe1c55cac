' Keeps a fiber reinforcement template in step with the editor's controls: each control event
' writes its value into CurrentFormat, cast to FibersTemplate, and flags the parent editor as
' modified. Where other values depend on the new one, it recomputes them and pushes them back into
' sibling controls through Assign. Two parallel sets of handlers serve the Drape fields (h/v
' names) and the Strip fields (the _strip names). UpdateFiberParameters ends most chains by
' recomputing the displayed capacities from strength times area, or strength times grammage over
' density. The shared flags Suspend, SuspendUpdate and FromSetReadOnly are raised around
' programmatic updates so that the handlers which test them skip writing back into the template.
Imports System.ComponentModel
Imports System.Math
Imports Sirio_GM_Core
Imports ThemeManagementUI
Imports Microsoft.DirectX
Imports Microsoft.DirectX.Direct3D
Imports BaseLyr
Imports BaseLyr.utils
Imports BelleLio

Partial Public Class frmDetailsOnFiberTemplates
    Inherits ThemeManagementUI.FormBase


    ''' <summary>
    ''' Derives DStep from the horizontal and vertical steps, stores it on the template and also
    ''' returns it. CurrentFormat must be a CAMStripesTemplate here, otherwise the CType throws.
    ''' </summary>
    Function CalcDdensity() As Single
        ' Diagonal of the HStep by VStep cell. For example, HStep 3 and VStep 4 give 5.
        Dim diag As Single = Math.Sqrt((CType(CurrentFormat, CAMStripesTemplate).HStep ^ 2 + CType(CurrentFormat, CAMStripesTemplate).VStep ^ 2))
        ' Twice the angle whose tangent is HStep/VStep, narrowed to Single. For 3 and 4 this is 2
        ' * 0.6435 = 1.287 rad. A VStep of zero with a nonzero HStep gives an infinite quotient,
        ' so ang becomes pi and DStep comes out close to zero.
        Dim ang As Single = 2 * (Math.Atan(CType(CurrentFormat, CAMStripesTemplate).HStep / CType(CurrentFormat, CAMStripesTemplate).VStep))
        ' sin(pi - ang) equals sin(ang), so DStep is diag * sin(ang) = 2*HStep*VStep/diag. For 3
        ' and 4 that is 5 * 0.96 = 4.8.
        CType(CurrentFormat, CAMStripesTemplate).DStep = diag * (Math.Sin(PI - ang))
        Return CType(CurrentFormat, CAMStripesTemplate).DStep
    End Function

    ''' <summary>
    ''' Draws the main preview of the current template into PictureBox5. A Nothing or
    ''' non-FibersTemplate CurrentFormat raises inside the Try and ends up in the logger.
    ''' </summary>
    Private Sub PictureBox5_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBox5.Paint
        Try


            ' Exceptions are logged and not rethrown, so a failing draw does not break the paint
            ' cycle. MuraturaArmata and DalterenIntonacoArmato draw nothing here.
            Select Case CType(CurrentFormat, FibersTemplate).ReinforceType
                ' Drape and Strip share one draw call. The trailing Boolean is True only for
                ' Drape, and it is what tells draw which layout to render.
                Case FibersTemplate.ReinforceTypeEnum.Drape, FibersTemplate.ReinforceTypeEnum.Strip
                    ' The three dimension-line objects are passed to draw on every repaint,
                    ' together with the PictureBox that supplies the drawing area.
                    CType(CurrentFormat, FibersTemplate).draw(e.Graphics, PictureBox5, FiberDimensionLineV, FiberDimensionLineH, FiberDimensionLineD, CType(CurrentFormat, FibersTemplate).ReinforceType = FibersTemplate.ReinforceTypeEnum.Drape)
                Case FibersTemplate.ReinforceTypeEnum.MuraturaArmata

                Case FibersTemplate.ReinforceTypeEnum.DalterenIntonacoArmato

            End Select
        Catch ex As Exception
            Logger.Log(ex, "", CType(2, DebugLevel), False)
        End Try
    End Sub

    ''' <summary>
    ''' Draws the second preview into PictureBox1 through drawT. It also receives PictureBox5, so
    ''' the second view can relate to the main preview's area. Exceptions are logged and swallowed,
    ''' as in the PictureBox5 handler.
    ''' </summary>
    Private Sub PictureBox1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBox1.Paint
        Try


            Select Case CType(CurrentFormat, FibersTemplate).ReinforceType
                ' The Drape and Strip branches make the same call. Only the computed Boolean
                ' differs, being True for Drape and False for Strip.
                Case FibersTemplate.ReinforceTypeEnum.Drape
                    CType(CurrentFormat, FibersTemplate).drawT(e.Graphics, PictureBox5, PictureBox1, FiberDimensionLineV, FiberDimensionLineH, FiberDimensionLineD, CType(CurrentFormat, FibersTemplate).ReinforceType = FibersTemplate.ReinforceTypeEnum.Drape)
                Case FibersTemplate.ReinforceTypeEnum.Strip
                    CType(CurrentFormat, FibersTemplate).drawT(e.Graphics, PictureBox5, PictureBox1, FiberDimensionLineV, FiberDimensionLineH, FiberDimensionLineD, CType(CurrentFormat, FibersTemplate).ReinforceType = FibersTemplate.ReinforceTypeEnum.Drape)
                Case FibersTemplate.ReinforceTypeEnum.MuraturaArmata

                Case FibersTemplate.ReinforceTypeEnum.DalterenIntonacoArmato

            End Select
        Catch ex As Exception
            Logger.Log(ex, "", CType(2, DebugLevel), False)
        End Try
    End Sub

    ''' <summary>
    ''' First stores the selection and adjusts read-only state, then loads preset material values.
    ''' For index 4 SetFiberDefault has no case, so the user's own values stay in place and become
    ''' editable.
    ''' </summary>
    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ComboBox1.SelectedIndexChanged
        ComboBox1_SelectedIndexChanged()
        If Not Suspend Then SetFiberDefault()
    End Sub
    ''' <summary>
    ''' Does nothing while Suspend is set, so programmatic loads of the combo do not mark the
    ''' template modified.
    ''' </summary>
    Private Sub ComboBox1_SelectedIndexChanged()
        If Suspend Then Exit Sub
        If ParentFormEditTemplates IsNot Nothing Then
            ParentFormEditTemplates.Modified = True
        End If
        If CurrentFormat Is Nothing Then Exit Sub
        ' The raw index is stored as FiberType. The list order of the combo therefore has to match
        ' what the template expects.
        CType(CurrentFormat, FibersTemplate).FiberType = ComboBox1.SelectedIndex
        ' Indexes 0 to 3 lock the material value controls because their values come from presets.
        ' Index 4 unlocks them. Any other index, such as -1 with no selection, leaves the
        ' read-only state as it was.
        Select Case ComboBox1.SelectedIndex
            Case 0 'E-glass
                SetReadOnlyUC(True)
            Case 1 'Carbon
                SetReadOnlyUC(True)
            Case 2 'Aramid
                SetReadOnlyUC(True)
            Case 3 'Basal
                SetReadOnlyUC(True)
            Case 4
                SetReadOnlyUC(False)
        End Select
        ' Redraws the details panel that tGetDetailsPanelFor returns for this template, so it
        ' reflects the new fiber type.
        tGetDetailsPanelFor(CType(CurrentFormat, FibersTemplate)).Refresh()
    End Sub

    ''' <summary>
    ''' Strip counterpart of the ComboBox1 handler. SetFiberDefault reapplies presets for both
    ''' combos, not only this one.
    ''' </summary>
    Private Sub ComboBox3_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ComboBox3.SelectedIndexChanged
        ComboBox3_SelectedIndexChanged()
        If Not Suspend Then SetFiberDefault()
    End Sub
    Private Sub ComboBox3_SelectedIndexChanged()
        If Suspend Then Exit Sub
        If ParentFormEditTemplates IsNot Nothing Then
            ParentFormEditTemplates.Modified = True
        End If
        If CurrentFormat Is Nothing Then Exit Sub
        ' Stored in FiberType_strip, which is kept apart from the Drape FiberType.
        CType(CurrentFormat, FibersTemplate).FiberType_strip = ComboBox3.SelectedIndex
        ' Which controls are locked is decided inside SetReadOnlyUC by the template's
        ' ReinforceType, not by which combo raised the change.
        Select Case ComboBox3.SelectedIndex
            Case 0 'E-glass
                SetReadOnlyUC(True)
            Case 1 'Carbon
                SetReadOnlyUC(True)
            Case 2 'Aramid
                SetReadOnlyUC(True)
            Case 3 'Basal
                SetReadOnlyUC(True)
            Case 4
                SetReadOnlyUC(False)
        End Select
        tGetDetailsPanelFor(CType(CurrentFormat, FibersTemplate)).Refresh()
    End Sub

    Private Sub ComboBox2_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)
    End Sub

    ''' <summary>
    ''' Locks or unlocks the material input controls of the section that matches the template's
    ''' ReinforceType. FromSetReadOnly stays set during the calls, so the handlers that test it
    ''' ignore anything raised meanwhile.
    ''' </summary>
    Friend Sub SetReadOnlyUC(ByVal yes As Boolean)
        FromSetReadOnly = True
        If CurrentFormat Is Nothing Then Exit Sub
        ' The control group is picked by ReinforceType. A type outside the four listed ones
        ' touches no control.
        If CType(CurrentFormat, FibersTemplate).ReinforceType = FibersTemplate.ReinforceTypeEnum.Drape Then
            Me.UnitsControl1.SetReadOnly(yes, False)
            Me.UnitsControl4.SetReadOnly(yes, False)
            UnitsControl5.SetReadOnly(yes, False)
            UnitsControl17.SetReadOnly(yes, False)
        ElseIf CType(CurrentFormat, FibersTemplate).ReinforceType = FibersTemplate.ReinforceTypeEnum.Strip Then
            UnitsControl21.SetReadOnly(yes, False)
            UnitsControl24.SetReadOnly(yes, False)
            UnitsControl22.SetReadOnly(yes, False)
            UnitsControl23.SetReadOnly(yes, False)
        ElseIf CType(CurrentFormat, FibersTemplate).ReinforceType = FibersTemplate.ReinforceTypeEnum.MuraturaArmata Then
            UnitsControlDiamentroArmaturaVerticale.SetReadOnly(yes, False)
            UnitsControlDiametroArmaturaOrizzontale.SetReadOnly(yes, False)
            UnitsControlInterasseArmaturaOrizzontale.SetReadOnly(yes, False)
            UnitsControlInterasseArmaturaVerticale.SetReadOnly(yes, False)
            UnitsControlNumArmatureOrizzontali.SetReadOnly(yes, False)
        ElseIf CType(CurrentFormat, FibersTemplate).ReinforceType = FibersTemplate.ReinforceTypeEnum.DalterenIntonacoArmato Then
            ' In this branch ComboBox4 is disabled whatever the argument is. The nine controls
            ' after it follow the argument.
            ComboBox4.Enabled = False
            FBUnitsControlDimensioneMaglia.SetReadOnly(yes, False)
            FBUnitsControlModuloElasticoMalta.SetReadOnly(yes, False)
            FBUnitsControlNumeroConnettoriTrasv.SetReadOnly(yes, False)
            FBUnitsControlNumeroTrefoli.SetReadOnly(yes, False)
            FBUnitsControlPassoMagliaTrefoli.SetReadOnly(yes, False)
            FBUnitsControlResistenzaACompressioneMalta.SetReadOnly(yes, False)
            FBUnitsControlResistenzaATrazione.SetReadOnly(yes, False)
            FBUnitsControlResistenzaATrazioneMalta.SetReadOnly(yes, False)
            FBUnitsControlRigidezzaAssiale.SetReadOnly(yes, False)
        End If
        FromSetReadOnly = False
    End Sub
    ''' <summary>
    ''' Locks the DalterenIntonacoArmato inputs in two independent groups. maglia drives mesh size,
    ''' tensile strength and axial stiffness, and malta drives the three mortar values. Every other
    ''' reinforce type is left untouched.
    ''' </summary>
    Friend Sub SetReadOnlyUC_FBNet(ByVal maglia As Boolean, ByVal malta As Boolean)
        FromSetReadOnly = True
        If CurrentFormat Is Nothing Then Exit Sub
        If CType(CurrentFormat, FibersTemplate).ReinforceType = FibersTemplate.ReinforceTypeEnum.DalterenIntonacoArmato Then
            FBUnitsControlDimensioneMaglia.SetReadOnly(maglia, False)
            FBUnitsControlResistenzaATrazione.SetReadOnly(maglia, False)
            FBUnitsControlRigidezzaAssiale.SetReadOnly(maglia, False)
            FBUnitsControlModuloElasticoMalta.SetReadOnly(malta, False)
            FBUnitsControlResistenzaACompressioneMalta.SetReadOnly(malta, False)
            FBUnitsControlResistenzaATrazioneMalta.SetReadOnly(malta, False)
        End If
        FromSetReadOnly = False
    End Sub
    ''' <summary>
    ''' Shared by the three Drape anchor radios. CheckedChanged fires for the button turning off as
    ''' well as the one turning on, so this can run twice per switch. Each run rebuilds everything
    ''' from the current Checked states, so the last run sets the result.
    ''' </summary>
    Private Sub RadioButton3_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles RadioButton5.CheckedChanged, RadioButton4.CheckedChanged, RadioButton3.CheckedChanged
        If ParentFormEditTemplates IsNot Nothing Then
            ParentFormEditTemplates.Modified = True
        End If
        If CurrentFormat Is Nothing Then Exit Sub
        ' If none of the three is checked, AnchorType keeps its previous value.
        If RadioButton3.Checked Then
            CType(CurrentFormat, FibersTemplate).AnchorType = FibersTemplate.AnchorTypeEnum.paste
        ElseIf RadioButton5.Checked Then
            CType(CurrentFormat, FibersTemplate).AnchorType = FibersTemplate.AnchorTypeEnum.Optimal
        ElseIf RadioButton4.Checked Then
            CType(CurrentFormat, FibersTemplate).AnchorType = FibersTemplate.AnchorTypeEnum.Mechanic
        End If
        ' Visibility changes happen under FromSetReadOnly, so UnitsControl10's handler does not
        ' overwrite AnchorLen while its control is being shown or hidden.
        FromSetReadOnly = True
        ' Only the paste anchor shows the anchor length input. The Mechanic anchor hides the
        ' epsilon control and, further down, the thickness and layer inputs.
        Label33.Visible = RadioButton3.Checked
        UnitsControl10.Visible = RadioButton3.Checked
        Label25.Visible = Not RadioButton4.Checked
        UnitsControl5.Visible = Not RadioButton4.Checked
        FromSetReadOnly = False
        ' SuspendUpdate keeps the UnitsControl11 and UnitsControl16 handlers from storing fy_h and
        ' fy_v while their read-only state flips.
        SuspendUpdate = True
        Label30.Visible = Not RadioButton4.Checked
        Label31.Visible = Not RadioButton4.Checked
        Label14.Visible = Not RadioButton4.Checked
        UnitsControl8.Visible = Not RadioButton4.Checked
        UnitsControl9.Visible = Not RadioButton4.Checked
        NumericUpDown1.Visible = Not RadioButton4.Checked
        ' Under the Mechanic anchor the two capacity controls become editable and hold
        ' user-entered fy values. Otherwise they are read-only and show values computed by
        ' UpdateFiberParameters.
        UnitsControl11.SetReadOnly(Not RadioButton4.Checked, False)
        UnitsControl16.SetReadOnly(Not RadioButton4.Checked, False)
        SuspendUpdate = False
        ' Called after SuspendUpdate is cleared, because UpdateFiberParameters exits at once while
        ' it is set.
        UpdateFiberParameters()


    End Sub
    ''' <summary>
    ''' Strip counterpart of the Drape anchor handler. RadioButton10 is paste, RadioButton8 is
    ''' Optimal and RadioButton9 is Mechanic, and the result is written to AnchorType_strip.
    ''' </summary>
    Private Sub RadioButton10_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles RadioButton8.CheckedChanged, RadioButton10.CheckedChanged, RadioButton9.CheckedChanged
        If ParentFormEditTemplates IsNot Nothing Then
            ParentFormEditTemplates.Modified = True
        End If
        If CurrentFormat Is Nothing Then Exit Sub
        If RadioButton10.Checked Then
            CType(CurrentFormat, FibersTemplate).AnchorType_strip = FibersTemplate.AnchorTypeEnum.paste
        ElseIf RadioButton8.Checked Then
            CType(CurrentFormat, FibersTemplate).AnchorType_strip = FibersTemplate.AnchorTypeEnum.Optimal
        ElseIf RadioButton9.Checked Then
            CType(CurrentFormat, FibersTemplate).AnchorType_strip = FibersTemplate.AnchorTypeEnum.Mechanic
        End If
        FromSetReadOnly = True
        ' The paste anchor shows the strip anchor length input. The Mechanic anchor hides
        ' UnitsControl22.
        Label36.Visible = RadioButton10.Checked
        UnitsControl30.Visible = RadioButton10.Checked
        Label23.Visible = Not RadioButton9.Checked
        UnitsControl22.Visible = Not RadioButton9.Checked
        FromSetReadOnly = False
        SuspendUpdate = True
        ' Under the Mechanic anchor UnitsControl26 and UnitsControl25 become editable. Only
        ' UnitsControl26 is refreshed by UpdateFiberParameters.
        UnitsControl26.SetReadOnly(Not RadioButton9.Checked, False)
        UnitsControl25.SetReadOnly(Not RadioButton9.Checked, False)
        SuspendUpdate = False
        UpdateFiberParameters()

    End Sub


    ''' <summary>
    ''' E is stored as entered. No dependent value is recomputed from it.
    ''' </summary>
    Private Sub UnitsControl1_ValueChanged() Handles UnitsControl1.ValueChanged
        If ParentFormEditTemplates IsNot Nothing Then ParentFormEditTemplates.Modified = True
        If CurrentFormat Is Nothing Then Exit Sub
        CType(CurrentFormat, FibersTemplate).E = UnitsControl1.GetValue(0)
    End Sub

    Private Sub UnitsControl4_ValueChanged() Handles UnitsControl4.ValueChanged
        If ParentFormEditTemplates IsNot Nothing Then ParentFormEditTemplates.Modified = True
        If CurrentFormat Is Nothing Then Exit Sub
        CType(CurrentFormat, FibersTemplate).sigma = UnitsControl4.GetValue(0)
        ' The validation range of UnitsControl12 is rebuilt as the open interval from 0.0 to the
        ' new sigma, so its allowed range follows the strength.
        UnitsControl12.PrepareForcePerSurface(model, UnitsControl.ValidationType.OpenInterval, 0.0, UnitsControl4.GetValue(0), "", Nothing, Nothing)
        ' Recomputes the capacities, since they are sigma times area in the non-Mechanic modes.
        UpdateFiberParameters()
    End Sub
    Private Sub UnitsControl24_ValueChanged() Handles UnitsControl24.ValueChanged
        If ParentFormEditTemplates IsNot Nothing Then ParentFormEditTemplates.Modified = True
        If CurrentFormat Is Nothing Then Exit Sub
        CType(CurrentFormat, FibersTemplate).sigma_strip = UnitsControl24.GetValue(0)
        UpdateFiberParameters()
    End Sub

    ''' <summary>
    ''' epsilon is stored as entered, with no dependent recomputation.
    ''' </summary>
    Private Sub UnitsControl5_ValueChanged() Handles UnitsControl5.ValueChanged
        If ParentFormEditTemplates IsNot Nothing Then ParentFormEditTemplates.Modified = True
        If CurrentFormat Is Nothing Then Exit Sub
        CType(CurrentFormat, FibersTemplate).epsilon = UnitsControl5.GetValue(0)
    End Sub

    ''' <summary>
    ''' A new density keeps the two area/grammage views consistent. The mode the user edits stays
    ''' fixed and the other side is recalculated.
    ''' </summary>
    Private Sub UnitsControl17_ValueChanged() Handles UnitsControl17.ValueChanged
        If ParentFormEditTemplates IsNot Nothing Then ParentFormEditTemplates.Modified = True
        If CurrentFormat Is Nothing Then Exit Sub
        CType(CurrentFormat, FibersTemplate).rho = UnitsControl17.GetValue(0)
        ' RadioButton2 is grammage mode, where areas are derived as grammage/rho. For example,
        ' grm_h 300 with rho 1.5 gives A_h 200. A zero rho divides by zero.
        If RadioButton2.Checked Then
            UnitsControl13.Assign(CType(CurrentFormat, FibersTemplate).grm_h / CType(CurrentFormat, FibersTemplate).rho, True, 6)
            UnitsControl14.Assign(CType(CurrentFormat, FibersTemplate).grm_v / CType(CurrentFormat, FibersTemplate).rho, True, 6)
        Else
            ' In area mode grammage is derived as area*rho. For example, A_h 200 with rho 1.5
            ' gives 300.
            UnitsControl6.Assign(CType(CurrentFormat, FibersTemplate).A_h * CType(CurrentFormat, FibersTemplate).rho, True, 6)
            UnitsControl7.Assign(CType(CurrentFormat, FibersTemplate).A_v * CType(CurrentFormat, FibersTemplate).rho, True, 6)
        End If
        UpdateFiberParameters()
    End Sub

    ''' <summary>
    ''' Strip density. Unlike the Drape handler, this one exits while Suspend is set, after the
    ''' parent has already been flagged as modified.
    ''' </summary>
    Private Sub UnitsControl23_ValueChanged() Handles UnitsControl23.ValueChanged
        If ParentFormEditTemplates IsNot Nothing Then ParentFormEditTemplates.Modified = True
        If CurrentFormat Is Nothing Then Exit Sub
        If Suspend Then Exit Sub
        CType(CurrentFormat, FibersTemplate).rho_strip = UnitsControl23.GetValue(0)
        ' In grammage mode (RadioButton6) the strip area is grm_strip/rho_strip*L. For example,
        ' 300/1.5*2 gives 400.
        If RadioButton6.Checked Then
            UnitsControl15.Assign(CType(CurrentFormat, FibersTemplate).grm_strip / CType(CurrentFormat, FibersTemplate).rho_strip * CType(CurrentFormat, FibersTemplate).L, True, 6)
        Else
            ' In area mode the displayed grammage is A_strip*rho_strip/L. For example, 400*1.5/2
            ' gives 300.
            UnitsControl19.Assign(CType(CurrentFormat, FibersTemplate).A_strip * CType(CurrentFormat, FibersTemplate).rho_strip / CType(CurrentFormat, FibersTemplate).L, True, 6)
        End If
        UpdateFiberParameters()
    End Sub

    ''' <summary>
    ''' Horizontal grammage. It is ignored while SuspendUpdate is set, so values pushed in during an
    ''' update are not stored back.
    ''' </summary>
    Private Sub UnitsControl6_ValueChanged() Handles UnitsControl6.ValueChanged
        If ParentFormEditTemplates IsNot Nothing Then ParentFormEditTemplates.Modified = True
        If CurrentFormat Is Nothing Then Exit Sub
        If SuspendUpdate Then Exit Sub
        CType(CurrentFormat, FibersTemplate).grm_h = UnitsControl6.GetValue(0)
        ' Only in grammage mode does this push a derived area into UnitsControl13. That control's
        ' handler pushes back only in area mode, so the two do not feed each other in a loop.
        If RadioButton2.Checked Then
            UnitsControl13.Assign(CType(CurrentFormat, FibersTemplate).grm_h / CType(CurrentFormat, FibersTemplate).rho, True, 6)
        End If
        UpdateFiberParameters()
    End Sub

    ''' <summary>
    ''' Vertical grammage. This one tests Suspend rather than SuspendUpdate, unlike its horizontal
    ''' twin.
    ''' </summary>
    Private Sub UnitsControl7_ValueChanged() Handles UnitsControl7.ValueChanged
        If ParentFormEditTemplates IsNot Nothing Then ParentFormEditTemplates.Modified = True
        If CurrentFormat Is Nothing Then Exit Sub
        If Suspend Then Exit Sub
        CType(CurrentFormat, FibersTemplate).grm_v = UnitsControl7.GetValue(0)
        If RadioButton2.Checked Then
            UnitsControl14.Assign(CType(CurrentFormat, FibersTemplate).grm_v / CType(CurrentFormat, FibersTemplate).rho, True, 6)
        End If
        UpdateFiberParameters()
    End Sub

    ''' <summary>
    ''' Horizontal area. In area mode (RadioButton1) the grammage control is rederived as A_h*rho.
    ''' </summary>
    Private Sub UnitsControl13_ValueChanged() Handles UnitsControl13.ValueChanged
        If ParentFormEditTemplates IsNot Nothing Then ParentFormEditTemplates.Modified = True
        If CurrentFormat Is Nothing Then Exit Sub
        CType(CurrentFormat, FibersTemplate).A_h = UnitsControl13.GetValue(0)
        If RadioButton1.Checked Then
            UnitsControl6.Assign(CType(CurrentFormat, FibersTemplate).A_h * CType(CurrentFormat, FibersTemplate).rho, True, 6)
        End If
        UpdateFiberParameters()
    End Sub

    ''' <summary>
    ''' Vertical area, handled the same way as A_h and pushed into UnitsControl7 in area mode.
    ''' </summary>
    Private Sub UnitsControl14_ValueChanged() Handles UnitsControl14.ValueChanged
        If ParentFormEditTemplates IsNot Nothing Then ParentFormEditTemplates.Modified = True
        If CurrentFormat Is Nothing Then Exit Sub
        CType(CurrentFormat, FibersTemplate).A_v = UnitsControl14.GetValue(0)
        If RadioButton1.Checked Then
            UnitsControl7.Assign(CType(CurrentFormat, FibersTemplate).A_v * CType(CurrentFormat, FibersTemplate).rho, True, 6)
        End If
        UpdateFiberParameters()
    End Sub

    ''' <summary>
    ''' Strip grammage, skipped while either SuspendUpdate or Suspend is set. In grammage mode the
    ''' strip area is recomputed from it.
    ''' </summary>
    Private Sub UnitsControl19_ValueChanged() Handles UnitsControl19.ValueChanged
        If ParentFormEditTemplates IsNot Nothing Then ParentFormEditTemplates.Modified = True
        If CurrentFormat Is Nothing Then Exit Sub
        If SuspendUpdate Then Exit Sub
        If Suspend Then Exit Sub
        CType(CurrentFormat, FibersTemplate).grm_strip = UnitsControl19.GetValue(0)
        If RadioButton6.Checked Then
            UnitsControl15.Assign(CType(CurrentFormat, FibersTemplate).grm_strip / CType(CurrentFormat, FibersTemplate).rho_strip * CType(CurrentFormat, FibersTemplate).L, True, 6)
        End If
        UpdateFiberParameters()
    End Sub

    ''' <summary>
    ''' Strip length L takes part in both strip conversions, so in grammage mode the area is
    ''' recomputed with it.
    ''' </summary>
    Private Sub UnitsControl20_ValueChanged() Handles UnitsControl20.ValueChanged
        If ParentFormEditTemplates IsNot Nothing Then ParentFormEditTemplates.Modified = True
        If CurrentFormat Is Nothing Then Exit Sub
        If Suspend Then Exit Sub
        CType(CurrentFormat, FibersTemplate).L = UnitsControl20.GetValue(0)
        If RadioButton6.Checked Then
            UnitsControl15.Assign(CType(CurrentFormat, FibersTemplate).grm_strip / CType(CurrentFormat, FibersTemplate).rho_strip * CType(CurrentFormat, FibersTemplate).L, True, 6)
        End If
        UpdateFiberParameters()
    End Sub

    ''' <summary>
    ''' Strip area. In area mode (RadioButton7) the grammage becomes A_strip*rho_strip, and L is
    ''' reset to 1 so that the L factors in the other formulas drop out. For example, A 400 with rho
    ''' 1.5 gives 600 and L 1.
    ''' </summary>
    Private Sub UnitsControl15_ValueChanged() Handles UnitsControl15.ValueChanged
        If ParentFormEditTemplates IsNot Nothing Then ParentFormEditTemplates.Modified = True
        If CurrentFormat Is Nothing Then Exit Sub
        If Suspend Then Exit Sub
        CType(CurrentFormat, FibersTemplate).A_strip = UnitsControl15.GetValue(0)
        If RadioButton7.Checked Then
            UnitsControl19.Assign(CType(CurrentFormat, FibersTemplate).A_strip * CType(CurrentFormat, FibersTemplate).rho_strip, True, 6)
            UnitsControl20.Assign(1, True, 6)
        End If
        UpdateFiberParameters()
    End Sub

    ''' <summary>
    ''' The total thickness is nominal thickness times layer count. For example, 0.2 with 3 layers
    ''' gives 0.6. UnitsControl9's handler is what stores intervent_th.
    ''' </summary>
    Private Sub UnitsControl8_ValueChanged() Handles UnitsControl8.ValueChanged
        If ParentFormEditTemplates IsNot Nothing Then ParentFormEditTemplates.Modified = True
        If CurrentFormat Is Nothing Then Exit Sub
        CType(CurrentFormat, FibersTemplate).nominal_th = UnitsControl8.GetValue(0)
        UnitsControl9.Assign(UnitsControl8.GetValue(0) * 1.0 * NumericUpDown1.Value, True, 6)
    End Sub

    Private Sub UnitsControl29_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles UnitsControl29.Validating

    End Sub

    ''' <summary>
    ''' Strip counterpart. The thickness is multiplied by NumericUpDown2 and shown in
    ''' UnitsControl28, whose handler stores intervent_th_strip.
    ''' </summary>
    Private Sub UnitsControl29_ValueChanged() Handles UnitsControl29.ValueChanged
        If ParentFormEditTemplates IsNot Nothing Then ParentFormEditTemplates.Modified = True
        If CurrentFormat Is Nothing Then Exit Sub
        CType(CurrentFormat, FibersTemplate).nominal_th_strip = UnitsControl29.GetValue(0)
        UnitsControl28.Assign(UnitsControl29.GetValue(0) * 1.0 * NumericUpDown2.Value, True, 6)
    End Sub
    ''' <summary>
    ''' Stores the total Drape thickness. This runs for user edits and for values pushed in by the
    ''' nominal thickness handler.
    ''' </summary>
    Private Sub UnitsControl9_ValueChanged() Handles UnitsControl9.ValueChanged
        If ParentFormEditTemplates IsNot Nothing Then ParentFormEditTemplates.Modified = True
        If CurrentFormat Is Nothing Then Exit Sub
        CType(CurrentFormat, FibersTemplate).intervent_th = UnitsControl9.GetValue(0)
    End Sub
    Private Sub UnitsControl28_ValueChanged() Handles UnitsControl28.ValueChanged
        If ParentFormEditTemplates IsNot Nothing Then ParentFormEditTemplates.Modified = True
        If CurrentFormat Is Nothing Then Exit Sub
        CType(CurrentFormat, FibersTemplate).intervent_th_strip = UnitsControl28.GetValue(0)
    End Sub
    ''' <summary>
    ''' Skipped while FromSetReadOnly is set, so showing or hiding the control in the anchor handler
    ''' does not overwrite AnchorLen.
    ''' </summary>
    Private Sub UnitsControl10_ValueChanged() Handles UnitsControl10.ValueChanged
        If ParentFormEditTemplates IsNot Nothing Then ParentFormEditTemplates.Modified = True
        If CurrentFormat Is Nothing Then Exit Sub
        If FromSetReadOnly Then Exit Sub
        CType(CurrentFormat, FibersTemplate).AnchorLen = UnitsControl10.GetValue(0)
    End Sub
    Private Sub UnitsControl30_ValueChanged() Handles UnitsControl30.ValueChanged
        If ParentFormEditTemplates IsNot Nothing Then ParentFormEditTemplates.Modified = True
        If CurrentFormat Is Nothing Then Exit Sub
        If FromSetReadOnly Then Exit Sub
        CType(CurrentFormat, FibersTemplate).AnchorLen_strip = UnitsControl30.GetValue(0)
    End Sub
    ''' <summary>
    ''' Skipped while SuspendUpdate is set, as during the anchor handler's read-only toggle of this
    ''' control.
    ''' </summary>
    Private Sub UnitsControl11_ValueChanged() Handles UnitsControl11.ValueChanged
        If SuspendUpdate Then Exit Sub
        If ParentFormEditTemplates IsNot Nothing Then ParentFormEditTemplates.Modified = True
        If CurrentFormat Is Nothing Then Exit Sub
        CType(CurrentFormat, FibersTemplate).fy_h = UnitsControl11.GetValue(0)
    End Sub
    Private Sub UnitsControl16_ValueChanged() Handles UnitsControl16.ValueChanged
        If SuspendUpdate Then Exit Sub
        If ParentFormEditTemplates IsNot Nothing Then ParentFormEditTemplates.Modified = True
        If CurrentFormat Is Nothing Then Exit Sub
        CType(CurrentFormat, FibersTemplate).fy_v = UnitsControl16.GetValue(0)
    End Sub
    ''' <summary>
    ''' Stores the layer count and then reuses the nominal thickness handler, so the total thickness
    ''' follows.
    ''' </summary>
    Private Sub NumericUpDown1_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles NumericUpDown1.ValueChanged
        If ParentFormEditTemplates IsNot Nothing Then ParentFormEditTemplates.Modified = True
        If CurrentFormat Is Nothing Then Exit Sub
        CType(CurrentFormat, FibersTemplate).layers_num = NumericUpDown1.Value
        UnitsControl8_ValueChanged()
    End Sub
    ''' <summary>
    ''' Strip counterpart, reusing UnitsControl29's handler to refresh the total strip thickness.
    ''' </summary>
    Private Sub NumericUpDown2_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles NumericUpDown2.ValueChanged
        If ParentFormEditTemplates IsNot Nothing Then ParentFormEditTemplates.Modified = True
        If CurrentFormat Is Nothing Then Exit Sub
        CType(CurrentFormat, FibersTemplate).layers_num_strip = NumericUpDown2.Value
        UnitsControl29_ValueChanged()
    End Sub
    ''' <summary>
    ''' When user-defined is checked, GroupBox4 is disabled and both capacity controls become
    ''' editable. Both areas are then reset to 100 through UnitsControl13 and UnitsControl14.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CheckBox1.CheckedChanged
        If ParentFormEditTemplates IsNot Nothing Then ParentFormEditTemplates.Modified = True
        If CurrentFormat Is Nothing Then Exit Sub
        CType(CurrentFormat, FibersTemplate).UserDefined = CheckBox1.Checked
        GroupBox4.Enabled = Not CheckBox1.Checked
        UnitsControl11.SetReadOnly(Not CheckBox1.Checked, False)
        UnitsControl16.SetReadOnly(Not CheckBox1.Checked, False)
        If CheckBox1.Checked Then
            UnitsControl13.Assign(100, True, 6)
            UnitsControl14.Assign(100, True, 6)
        End If
    End Sub


    ''' <summary>
    ''' Recomputes the displayed capacities for the Drape half and then the Strip half. Both halves
    ''' always run whatever the ReinforceType, and SuspendUpdate is always False when the method
    ''' returns.
    ''' </summary>
    Private Sub UpdateFiberParameters()
        If CurrentFormat Is Nothing Then Exit Sub
        ' Exits while another update is in progress, which stops re-entry from handlers that call
        ' back here.
        If SuspendUpdate Then Exit Sub
        If RadioButton1.Checked Then
            ' The Mechanic anchor shows the stored fy values and disables the area/grammage inputs
            ' and their mode radios. Every other anchor computes the values.
            If RadioButton4.Checked Then
                UnitsControl11.Assign(CType(CurrentFormat, FibersTemplate).fy_h, True, 6)
                UnitsControl16.Assign(CType(CurrentFormat, FibersTemplate).fy_v, True, 6)
                SplitContainer1.Enabled = False
                RadioButton1.Enabled = False
                RadioButton2.Enabled = False
            Else
                ' Area mode: capacity is sigma*area. For example, sigma 400 with A_h 200 gives
                ' 80000.
                UnitsControl11.Assign(CType(CurrentFormat, FibersTemplate).sigma * CType(CurrentFormat, FibersTemplate).A_h, True, 6)
                UnitsControl16.Assign(CType(CurrentFormat, FibersTemplate).sigma * CType(CurrentFormat, FibersTemplate).A_v, True, 6)
                SplitContainer1.Enabled = True
                RadioButton1.Enabled = True
                RadioButton2.Enabled = True
            End If

        Else
            If RadioButton4.Checked Then
                UnitsControl11.Assign(CType(CurrentFormat, FibersTemplate).fy_h, True, 6)
                UnitsControl16.Assign(CType(CurrentFormat, FibersTemplate).fy_v, True, 6)
                SplitContainer1.Enabled = False
                RadioButton1.Enabled = False
                RadioButton2.Enabled = False
            Else
                ' Grammage mode: capacity is sigma*grammage/rho. For example, 400*300/1.5 gives
                ' 80000, the same as the area-mode example.
                UnitsControl11.Assign(CType(CurrentFormat, FibersTemplate).sigma * CType(CurrentFormat, FibersTemplate).grm_h / CType(CurrentFormat, FibersTemplate).rho, True, 6)
                UnitsControl16.Assign(CType(CurrentFormat, FibersTemplate).sigma * CType(CurrentFormat, FibersTemplate).grm_v / CType(CurrentFormat, FibersTemplate).rho, True, 6)
                ' Set before re-enabling the container and radios, so handlers that test
                ' SuspendUpdate ignore anything raised meanwhile.
                SuspendUpdate = True
                SplitContainer1.Enabled = True
                RadioButton1.Enabled = True
                RadioButton2.Enabled = True
            End If
        End If
        ' Cleared before the Strip half runs, whichever branch was taken above.
        SuspendUpdate = False
        If RadioButton7.Checked Then
            ' The strip Mechanic anchor (RadioButton9) shows the stored fy_strip and freezes the
            ' strip mode inputs.
            If RadioButton9.Checked Then
                UnitsControl26.Assign(CType(CurrentFormat, FibersTemplate).fy_strip, True, 6)
                SplitContainer2.Enabled = False
                RadioButton7.Enabled = False
                RadioButton6.Enabled = False
            Else
                ' Strip area mode: capacity is sigma_strip*A_strip.
                UnitsControl26.Assign(CType(CurrentFormat, FibersTemplate).sigma_strip * CType(CurrentFormat, FibersTemplate).A_strip, True, 6)
                SplitContainer2.Enabled = True
                RadioButton7.Enabled = True
                RadioButton6.Enabled = True
            End If
        Else
            If RadioButton9.Checked Then
                UnitsControl26.Assign(CType(CurrentFormat, FibersTemplate).fy_strip, True, 6)
                SplitContainer2.Enabled = False
                RadioButton7.Enabled = False
                RadioButton6.Enabled = False
            Else
                ' Strip grammage mode: capacity is sigma_strip*grm_strip*L/rho_strip. For example,
                ' 400*300*2/1.5 gives 160000.
                UnitsControl26.Assign(CType(CurrentFormat, FibersTemplate).sigma_strip * CType(CurrentFormat, FibersTemplate).grm_strip * CType(CurrentFormat, FibersTemplate).L / CType(CurrentFormat, FibersTemplate).rho_strip, True, 6)
                SuspendUpdate = True
                SplitContainer2.Enabled = True
                RadioButton7.Enabled = True
                RadioButton6.Enabled = True
            End If
        End If
        SuspendUpdate = False
    End Sub
    Private Sub UpdateFibranetParameters()

    End Sub

    ''' <summary>
    ''' Loads preset material constants into the Drape controls for ComboBox1 and into the Strip
    ''' controls for ComboBox3. Both combos are processed on every call, so changing one reapplies
    ''' the presets of the other. Indexes with no case, such as 4 or -1, leave the values alone.
    ''' </summary>
    Private Sub SetFiberDefault()
        Select Case ComboBox1.SelectedIndex
            Case 0 ' E-glass
                UnitsControl1.Assign(28000, True, 6)
                UnitsControl4.Assign(410, True, 6)
                UnitsControl5.Assign(1.6, True, 6)
                UnitsControl17.Assign(0.0000000175, True, 6)
                UnitsControl6.Assign(0.00000000016, True, 6)
                UnitsControl7.Assign(0.00000000016, True, 6)
            Case 1 ' Carbon
                UnitsControl1.Assign(8000, True, 6)
                UnitsControl4.Assign(350, True, 6)
                UnitsControl5.Assign(4.5, True, 6)
                UnitsControl17.Assign(0.000000025, True, 6)
                UnitsControl6.Assign(0.00000000008, True, 6)
                UnitsControl7.Assign(0.00000000008, True, 6)
            Case 2 'Aramid
                UnitsControl1.Assign(8000, True, 6)
                UnitsControl4.Assign(370, True, 6)
                UnitsControl5.Assign(3.7, True, 6)
                UnitsControl17.Assign(0.0000000145, True, 6)
                UnitsControl6.Assign(0.00000000008, True, 6)
                UnitsControl7.Assign(0.00000000008, True, 6)
            Case 3 'Basal
                UnitsControl1.Assign(20600, True, 6)
                UnitsControl4.Assign(25, True, 6)
                UnitsControl5.Assign(1, True, 6)
                UnitsControl17.Assign(0.000000078, True, 6)
                UnitsControl6.Assign(0.0000000002, True, 6)
                UnitsControl7.Assign(0.0000000002, True, 6)
        End Select
        ' The Strip presets set five controls. Strip area and length are not preset, so the strip
        ' grammage combines with whatever L is current.
        Select Case ComboBox3.SelectedIndex
            Case 0 ' E-glass
                UnitsControl21.Assign(28000, True, 6)
                UnitsControl24.Assign(410, True, 6)
                UnitsControl22.Assign(1.6, True, 6)
                UnitsControl23.Assign(0.0000000175, True, 6)
                UnitsControl19.Assign(0.00000000016, True, 6)
            Case 1 ' Carbon
                UnitsControl21.Assign(8000, True, 6)
                UnitsControl24.Assign(350, True, 6)
                UnitsControl22.Assign(4.5, True, 6)
                UnitsControl23.Assign(0.000000025, True, 6)
                UnitsControl19.Assign(0.00000000008, True, 6)
            Case 2 'Aramid
                UnitsControl21.Assign(8000, True, 6)
                UnitsControl24.Assign(370, True, 6)
                UnitsControl22.Assign(3.7, True, 6)
                UnitsControl23.Assign(0.0000000145, True, 6)
                UnitsControl19.Assign(0.00000000008, True, 6)
            Case 3 'Basal
                UnitsControl21.Assign(20600, True, 6)
                UnitsControl24.Assign(25, True, 6)
                UnitsControl22.Assign(1, True, 6)
                UnitsControl23.Assign(0.000000078, True, 6)
                UnitsControl19.Assign(0.0000000002, True, 6)
        End Select

    End Sub

    ''' <summary>
    ''' Shared by the strip area (RadioButton7) and grammage (RadioButton6) radios. The flag is
    ''' stored as SetGramm_strip, and the panel of the inactive mode is collapsed before the
    ''' capacity is recomputed.
    ''' </summary>
    Private Sub RadioButton7_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton7.CheckedChanged, RadioButton6.CheckedChanged
        If ParentFormEditTemplates IsNot Nothing Then
            ParentFormEditTemplates.Modified = True
        End If
        If CurrentFormat Is Nothing Then Exit Sub
        CType(CurrentFormat, FibersTemplate).SetGramm_strip = RadioButton6.Checked
        SplitContainer2.Panel2Collapsed = RadioButton7.Checked
        SplitContainer2.Panel1Collapsed = RadioButton6.Checked
        UpdateFiberParameters()
    End Sub

    ''' <summary>
    ''' Drape counterpart. RadioButton2 means grammage mode and is stored as SetGramm. RadioButton1
    ''' collapses the grammage panel and RadioButton2 collapses the area panel.
    ''' </summary>
    Private Sub RadioButton1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton2.CheckedChanged, RadioButton1.CheckedChanged
        If ParentFormEditTemplates IsNot Nothing Then
            ParentFormEditTemplates.Modified = True
        End If
        If CurrentFormat Is Nothing Then Exit Sub
        CType(CurrentFormat, FibersTemplate).SetGramm = RadioButton2.Checked
        SplitContainer1.Panel2Collapsed = RadioButton1.Checked
        SplitContainer1.Panel1Collapsed = RadioButton2.Checked
        UpdateFiberParameters()
    End Sub

    ''' <summary>
    ''' On a tab change it applies the reinforce type, reloads the details of the current template
    ''' and repaints both previews. SetReinforceType runs first so that ShowDetails and the paint
    ''' handlers, which branch on ReinforceType, see its result.
    ''' </summary>
    Private Sub TabControl2_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TabControl2.SelectedIndexChanged
        If CurrentFormat Is Nothing Then Exit Sub

        SetReinforceType()
        ShowDetails(CurrentFormat, False)
        ' Refresh repaints at once, which runs the PictureBox5 and PictureBox1 paint handlers
        ' above.
        PictureBox5.Refresh()
        PictureBox1.Refresh()
    End Sub


End Class
