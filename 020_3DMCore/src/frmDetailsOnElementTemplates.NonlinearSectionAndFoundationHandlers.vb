' Event handlers that write edits from this form's controls straight into the template being
' edited, casting CurrentFormat to FrameTemplate or FoundationTemplate depending on the region.
' Frame handlers keep the plastic-rotation criterion, the nodal-length criterion and the nodal
' section in step with radio buttons and unit controls. The section buttons open a
' frmEditTemplates dialog on a copy of a section, then refresh text boxes, a format input and a
' preview picture from the template once the dialog closes. Foundation handlers rebuild the six
' restraint combos and their stiffness controls through PrepareRigidRestraint, which must run
' after the foundation shape is stored because it chooses units and visible rows from that shape.
' Most handlers write to CurrentFormat at once, so each one assumes CurrentFormat already holds
' the matching template type.
Imports ThemeManagementUI

Partial Public Class frmDetailsOnElementTemplates
    Inherits ThemeManagementUI.FormBase

#Region "       Nonlinear Options"
    ''' <summary>
    ''' Each of the three plastic-rotation radio buttons acts only when it becomes checked, ignoring
    ''' the uncheck event of the one it replaces. It sets which of UnitsControl9 (length factor),
    ''' UnitsControl11 (GammaE) and UnitsControl12 (fixed length) can be edited, then stores the
    ''' criterion. Regulation leaves all three disabled.
    ''' </summary>
    Private Sub RadioButton1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton1.CheckedChanged

        If (RadioButton1.Checked = True) Then
            UnitsControl9.Enabled = False
            UnitsControl11.Enabled = False
            UnitsControl12.Enabled = False
            ' The cast assumes CurrentFormat is a FrameTemplate; any other template type makes
            ' CType throw InvalidCastException.
            CType(CurrentFormat, FrameTemplate).PlasticRotationCriterion = FrameTemplate.PlasticRotationCriteria.Regulation
        End If
    End Sub

    ''' <summary>
    ''' FixedLp enables GammaE and the fixed plastic length and leaves the length factor disabled.
    ''' </summary>
    Private Sub RadioButton2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton2.CheckedChanged

        If (RadioButton2.Checked = True) Then
            UnitsControl9.Enabled = False
            UnitsControl11.Enabled = True
            UnitsControl12.Enabled = True
            CType(CurrentFormat, FrameTemplate).PlasticRotationCriterion = FrameTemplate.PlasticRotationCriteria.FixedLp
        End If
    End Sub

    ''' <summary>
    ''' FixedLpFactor enables the length factor and GammaE and leaves the fixed length disabled;
    ''' GammaE is the one input that can be edited under both non-regulation criteria.
    ''' </summary>
    Private Sub RadioButton7_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton7.CheckedChanged

        If (RadioButton7.Checked = True) Then
            UnitsControl9.Enabled = True
            UnitsControl11.Enabled = True
            UnitsControl12.Enabled = False
            CType(CurrentFormat, FrameTemplate).PlasticRotationCriterion = FrameTemplate.PlasticRotationCriteria.FixedLpFactor
        End If
    End Sub

    ''' <summary>
    ''' Values are written on every change, whatever criterion is active; the criterion only decides
    ''' which controls the user can reach.
    ''' </summary>
    Private Sub UnitsControl9_ValueChanged() Handles UnitsControl9.ValueChanged
        CType(CurrentFormat, FrameTemplate).CustomPlasticLenFactor = UnitsControl9.GetValue
    End Sub

    Private Sub UnitsControl12_ValueChanged() Handles UnitsControl12.ValueChanged
        CType(CurrentFormat, FrameTemplate).CustomPlasticLen = UnitsControl12.GetValue
    End Sub

    Private Sub UnitsControl11_ValueChanged() Handles UnitsControl11.ValueChanged
        CType(CurrentFormat, FrameTemplate).GammaE = UnitsControl11.GetValue
    End Sub

#End Region

#Region "       Changes of section"
    ''' <summary>
    ''' Shows the nodal-section panel by collapsing Panel1 and seeds SectionNode from the template's
    ''' main Section. The fields are then filled from it in the same order that Button5 and Button1
    ''' use after their dialog closes.
    ''' </summary>
    Private Sub LinkLabel2_LinkClicked_1(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel2.LinkClicked
        SplitContainer2.Panel1Collapsed = True


        ' Must come before the description reads below, which all go through SectionNode.
        CType(CurrentFormat, FrameTemplate).SectionNode = CType(CurrentFormat, FrameTemplate).Section

        TextBox10.Text = CType(CurrentFormat, FrameTemplate).SectionNode.GetDescription(0)
        TextBox7.Text = CType(CurrentFormat, FrameTemplate).SectionNode.GetDescription(1)

        ' RebarsDescription writes into the rich text box passed to it rather than returning a
        ' string.
        CType(CurrentFormat, FrameTemplate).SectionNode.RebarsDescription(RichTextBox2)
        TextBox8.Text = CType(CurrentFormat, FrameTemplate).SectionNode.GetDescription(2)
        CFormatInput1.SetFormat(CType(CurrentFormat, FrameTemplate).SectionNode)

        ' Checking a radio button raises its CheckedChanged handler, which enables the matching
        ' length control and writes the criterion back; the value written is the one just read
        ' here.
        If CType(CurrentFormat, FrameTemplate).NodalLengthCriterion = FrameTemplate.NodalLengthCriteria.Relative Then
            RadioButton12.Checked = True
        Else
            RadioButton11.Checked = True
        End If

        ' If Assign raises ValueChanged, the handlers below write the same lengths back into
        ' RelativeLength and AbsoluteLength.
        UnitsControl14.Assign(CType(CurrentFormat, FrameTemplate).RelativeLength)
        UnitsControl15.Assign(CType(CurrentFormat, FrameTemplate).AbsoluteLength)

        ' Repaints the nodal-section preview so that it shows the newly seeded section.
        PictureBox1.Invalidate()
    End Sub

    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        SplitContainer2.Panel2Collapsed = True
    End Sub

    ''' <summary>
    ''' Hides the nodal-section panel and clears SectionNode; showing the panel again through
    ''' LinkLabel2 reseeds it from Section.
    ''' </summary>
    Private Sub LinkLabel3_LinkClicked_1(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel3.LinkClicked
        SplitContainer2.Panel2Collapsed = True
        CType(CurrentFormat, FrameTemplate).SectionNode = Nothing


    End Sub

    ''' <summary>
    ''' Relative and absolute nodal lengths exclude each other: only the control for the chosen
    ''' criterion is enabled, while the template keeps both stored lengths whichever criterion is
    ''' active.
    ''' </summary>
    Private Sub RadioButton12_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton12.CheckedChanged
        If RadioButton12.Checked Then
            UnitsControl14.Enabled = True
            UnitsControl15.Enabled = False
            CType(CurrentFormat, FrameTemplate).NodalLengthCriterion = FrameTemplate.NodalLengthCriteria.Relative
        End If

    End Sub

    Private Sub RadioButton11_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton11.CheckedChanged
        If RadioButton11.Checked Then
            UnitsControl14.Enabled = False
            UnitsControl15.Enabled = True
            CType(CurrentFormat, FrameTemplate).NodalLengthCriterion = FrameTemplate.NodalLengthCriteria.Absolute
        End If

    End Sub

    ''' <summary>
    ''' Runs on every change, including changes made through Assign.
    ''' </summary>
    Private Sub UnitsControl14_ValueChanged() Handles UnitsControl14.ValueChanged
        CType(CurrentFormat, FrameTemplate).RelativeLength = UnitsControl14.GetValue()

    End Sub

    Private Sub UnitsControl15_ValueChanged() Handles UnitsControl15.ValueChanged
        CType(CurrentFormat, FrameTemplate).AbsoluteLength = UnitsControl15.GetValue()
    End Sub

    ''' <summary>
    ''' Opens the section editor on a copy of the nodal section without first cloning it into the
    ''' model, as Button1 does; after the modal dialog returns, every nodal field is read again from
    ''' SectionNode.
    ''' </summary>
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        'apro l'editor della sezione
        Dim ftm As New frmEditTemplates
        ' When PrepareSections returns False, nothing is shown and the form stays unchanged.
        Dim PrepareOk As Boolean = ftm.PrepareSections(model, Me.FormatRepositories, model.UI.UISettings)


        If PrepareOk Then
            ' Lets pending window messages from preparing the editor be processed before the
            ' formats are loaded into it.
            Application.DoEvents()
            ' ShowFormats and the editor's CurrentFormat each take the result of a separate Copy
            ' call on SectionNode.
            ftm.ShowFormats(CType(CurrentFormat, FrameTemplate).SectionNode.Copy)
            ftm.CurrentFormat = CType(CurrentFormat, FrameTemplate).SectionNode.Copy

            ftm.ShowDetails(False)
            ftm.DataGridView2.AllowUserToAddRows = False

            ' ShowDialog blocks until the editor closes, so the refresh below runs only after
            ' editing has ended.
            ftm.ShowDialog(Me)


            TextBox10.Text = CType(CurrentFormat, FrameTemplate).SectionNode.GetDescription(0)
            TextBox7.Text = CType(CurrentFormat, FrameTemplate).SectionNode.GetDescription(1)
            CType(CurrentFormat, FrameTemplate).SectionNode.RebarsDescription(RichTextBox2)
            TextBox8.Text = CType(CurrentFormat, FrameTemplate).SectionNode.GetDescription(2)
            If CType(CurrentFormat, FrameTemplate).NodalLengthCriterion = FrameTemplate.NodalLengthCriteria.Relative Then
                RadioButton12.Checked = True
            Else
                RadioButton11.Checked = True
            End If

            UnitsControl14.Assign(CType(CurrentFormat, FrameTemplate).RelativeLength)
            UnitsControl15.Assign(CType(CurrentFormat, FrameTemplate).AbsoluteLength)
            CFormatInput1.SetFormat(CType(CurrentFormat, FrameTemplate).SectionNode)
            PictureBox1.Invalidate()
        End If
    End Sub

    ''' <summary>
    ''' Edits the main section by first cloning it into a uniquely named section, adding that to the
    ''' model's FrameSections and pointing the template at it, and only then preparing the editor.
    ''' Because the clone is added and assigned first, any early return below leaves it in the model
    ''' and on the template.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        ' modifica del profilo
        Dim InputName As String = UtilModel.GetUniqueName(CType(CurrentFormat, FrameTemplate).Section.Name & "_Copia", model.Elements.FrameSections)
        Dim sectioncopy As Section = New Section(InputName, model, False)
        sectioncopy.CopyFromBase(CType(CurrentFormat, FrameTemplate).Section)
        ' Set again after CopyFromBase so that the clone ends up with the unique name, whatever
        ' CopyFromBase wrote.
        sectioncopy.Name = InputName
        ' The colour comes from FrameSections.NotUsedColor, fed with the model's colour dispenser.
        sectioncopy.MyColor = model.Elements.FrameSections.NotUsedColor(model.ColorDispenser)

        model.Elements.FrameSections.Add(sectioncopy)
        ' From here on Section refers to the clone, so the copies handed to the editor below come
        ' from the clone.
        CType(CurrentFormat, FrameTemplate).Section = sectioncopy

        'apro l'editor della sezione
        Dim ftm As New frmEditTemplates
        Dim PrepareOk As Boolean = ftm.PrepareSections(model, Me.FormatRepositories, model.UI.UISettings)
        If PrepareOk Then
            Application.DoEvents()
            Dim ok As Boolean = False
            ' The selection is accepted when exactly one cell is selected, or two cells in the
            ' same row. With zero cells, ok stays False, so the no-selection warning is followed
            ' by the multi-copy warning before the return. Three or more cells also fail.
            If ftm.DataGridView2.SelectedCells.Count = 0 Then
                ShowMessage.CustomBoxMsgs("frmEditTemplates_noelementselection", MsgBoxStyle.Exclamation, "3DMacro")
            ElseIf ftm.DataGridView2.SelectedCells.Count = 1 Then
                ok = True
            ElseIf ftm.DataGridView2.SelectedCells.Count = 2 AndAlso ftm.DataGridView2.SelectedCells(0).RowIndex = ftm.DataGridView2.SelectedCells(1).RowIndex Then
                ok = True
            End If
            If ok Then
                ' In the two-cell case both cells share a row, so reading the first cell's row
                ' index is enough.
                Dim index As Integer = ftm.DataGridView2.SelectedCells(0).RowIndex
                ' The last-row case returns early, as do an invalid selection and a failed
                ' PrepareSections, so the editor below opens only in a prepared, valid state.
                If index = ftm.DataGridView2.RowCount - 1 Then
                    ShowMessage.CustomBoxMsgs("frmEditTemplates_nocopy", MsgBoxStyle.Exclamation, "3DMacro")
                    Return
                End If
            Else
                ShowMessage.CustomBoxMsgs("frmEditTemplates_nomulticopy", MsgBoxStyle.Exclamation, "3DMacro")
                Return
            End If
        Else
            Return
        End If

        ' Reached only with a prepared editor and an accepted selection that is not on the last
        ' row.
        ftm.ShowFormats(CType(CurrentFormat, FrameTemplate).Section.Copy)
        ftm.CurrentFormat = CType(CurrentFormat, FrameTemplate).Section.Copy

        ftm.ShowDetails(False)
        ftm.DataGridView2.AllowUserToAddRows = False

        ftm.ShowDialog(Me)


        ' Refreshes the main-section fields (TextBox13, TextBox14, TextBox16, RichTextBox1,
        ' CFormatInput5 and PictureBox4). This set is separate from the nodal-section fields that
        ' Button5 and Button1 refresh.
        TextBox13.Text = CType(CurrentFormat, FrameTemplate).Section.GetDescription(0)
        TextBox14.Text = CType(CurrentFormat, FrameTemplate).Section.GetDescription(1)
        CType(CurrentFormat, FrameTemplate).Section.RebarsDescription(RichTextBox1)
        TextBox16.Text = CType(CurrentFormat, FrameTemplate).Section.GetDescription(2)
        CFormatInput5.SetFormat(CType(CurrentFormat, FrameTemplate).Section)


        PictureBox4.Invalidate()
    End Sub


    ''' <summary>
    ''' Follows the same clone-then-edit sequence as Button4, but applied to SectionNode. The
    ''' refresh also re-syncs the nodal-length radio buttons and lengths. SectionNode must not be
    ''' Nothing here, because its Name is read first.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' modifica del profilo nodale 
        Dim InputName As String = UtilModel.GetUniqueName(CType(CurrentFormat, FrameTemplate).SectionNode.Name & "_Copia", model.Elements.FrameSections)
        Dim sectioncopy As Section = New Section(InputName, model, False)
        sectioncopy.CopyFromBase(CType(CurrentFormat, FrameTemplate).SectionNode)
        sectioncopy.Name = InputName
        sectioncopy.MyColor = model.Elements.FrameSections.NotUsedColor(model.ColorDispenser)

        model.Elements.FrameSections.Add(sectioncopy)
        CType(CurrentFormat, FrameTemplate).SectionNode = sectioncopy

        'apro l'editor della sezione
        Dim ftm As New frmEditTemplates
        Dim PrepareOk As Boolean = ftm.PrepareSections(model, Me.FormatRepositories, model.UI.UISettings)
        If PrepareOk Then
            Application.DoEvents()
            Dim ok As Boolean = False
            If ftm.DataGridView2.SelectedCells.Count = 0 Then
                ShowMessage.CustomBoxMsgs("frmEditTemplates_noelementselection", MsgBoxStyle.Exclamation, "3DMacro")
            ElseIf ftm.DataGridView2.SelectedCells.Count = 1 Then
                ok = True
            ElseIf ftm.DataGridView2.SelectedCells.Count = 2 AndAlso ftm.DataGridView2.SelectedCells(0).RowIndex = ftm.DataGridView2.SelectedCells(1).RowIndex Then
                ok = True
            End If
            If ok Then
                Dim index As Integer = ftm.DataGridView2.SelectedCells(0).RowIndex
                ' Same rule as in Button4: a selection on the grid's last row is refused with a
                ' warning.
                If index = ftm.DataGridView2.RowCount - 1 Then
                    ShowMessage.CustomBoxMsgs("frmEditTemplates_nocopy", MsgBoxStyle.Exclamation, "3DMacro")
                    Return
                End If
            Else
                ShowMessage.CustomBoxMsgs("frmEditTemplates_nomulticopy", MsgBoxStyle.Exclamation, "3DMacro")
                Return
            End If
        Else
            Return
        End If

        ftm.ShowFormats(CType(CurrentFormat, FrameTemplate).SectionNode.Copy)
        ftm.CurrentFormat = CType(CurrentFormat, FrameTemplate).SectionNode.Copy

        ftm.ShowDetails(False)
        ftm.DataGridView2.AllowUserToAddRows = False

        ftm.ShowDialog(Me)


        TextBox10.Text = CType(CurrentFormat, FrameTemplate).SectionNode.GetDescription(0)
        TextBox7.Text = CType(CurrentFormat, FrameTemplate).SectionNode.GetDescription(1)
        CType(CurrentFormat, FrameTemplate).SectionNode.RebarsDescription(RichTextBox2)
        TextBox8.Text = CType(CurrentFormat, FrameTemplate).SectionNode.GetDescription(2)
        ' Checking the radio button raises its handler, which writes the criterion back and
        ' enables the matching length control.
        If CType(CurrentFormat, FrameTemplate).NodalLengthCriterion = FrameTemplate.NodalLengthCriteria.Relative Then
            RadioButton12.Checked = True
        Else
            RadioButton11.Checked = True
        End If

        UnitsControl14.Assign(CType(CurrentFormat, FrameTemplate).RelativeLength)
        UnitsControl15.Assign(CType(CurrentFormat, FrameTemplate).AbsoluteLength)
        CFormatInput1.SetFormat(CType(CurrentFormat, FrameTemplate).SectionNode)
        PictureBox1.Invalidate()
    End Sub

#End Region

#Region "       Foundation Templates"
    ' modify restraints
    Private Sub PrepareRigidRestraint()
        ' The foundation shape picks the unit kind. A Line foundation gets force-per-surface
        ' stiffness for the first three DOFs and force for the last three; any other shape gets
        ' force-per-length and moment.
        Dim rft As FoundationTemplate = CType(CurrentFormat, FoundationTemplate)
        If rft.FoundationShape = FoundationTemplate.FoundationShapeEnum.Line Then
            ' Every control gets Positive validation and the same 0 and 1 arguments, so the shape
            ' changes only the unit kind, never these arguments.
            UnitsControl13.PrepareForcePerSurface(model, UnitsControl.ValidationType.Positive, 0, 1)
            UnitsControl16.PrepareForcePerSurface(model, UnitsControl.ValidationType.Positive, 0, 1)
            UnitsControl17.PrepareForcePerSurface(model, UnitsControl.ValidationType.Positive, 0, 1)

            UnitsControl27.PrepareForce(model, UnitsControl.ValidationType.Positive, 0, 1)
            UnitsControl28.PrepareForce(model, UnitsControl.ValidationType.Positive, 0, 1)
            UnitsControl29.PrepareForce(model, UnitsControl.ValidationType.Positive, 0, 1)

        Else
            UnitsControl13.PrepareForcePerLen(model, UnitsControl.ValidationType.Positive, 0, 1)
            UnitsControl16.PrepareForcePerLen(model, UnitsControl.ValidationType.Positive, 0, 1)
            UnitsControl17.PrepareForcePerLen(model, UnitsControl.ValidationType.Positive, 0, 1)

            UnitsControl27.PrepareMoment(model, UnitsControl.ValidationType.Positive, 0, 1)
            UnitsControl28.PrepareMoment(model, UnitsControl.ValidationType.Positive, 0, 1)
            UnitsControl29.PrepareMoment(model, UnitsControl.ValidationType.Positive, 0, 1)
        End If

        Dim Re As RestraintDOF
        Dim i As Integer
        ' Index i maps to ComboBox1, 3, 4, 6, 7 and 8 in that order. Each combo index is the
        ' integer value of RestraintType, and the combo handlers read 0, 1 and 2 as Fixed, Free
        ' and Spring, so the enum values must keep that order for a round trip.
        For i = 0 To 5
            ' A missing array resets all six combos to Fixed; a missing entry resets only its
            ' own combo.
            If rft.Res Is Nothing Then
                ComboBox1.SelectedIndex = 0
                ComboBox3.SelectedIndex = 0
                ComboBox4.SelectedIndex = 0
                ComboBox6.SelectedIndex = 0
                ComboBox7.SelectedIndex = 0
                ComboBox8.SelectedIndex = 0
            Else
                Re = rft.Res(i)
                Select Case i
                    Case 0
                        ' Setting SelectedIndex raises the combo's handler only when the index
                        ' actually changes; that handler writes RestraintType back and shows or
                        ' hides the stiffness control.
                        ComboBox1.SelectedIndex = If(Re Is Nothing, 0, CInt(Re.RestraintType))
                    Case 1
                        ComboBox3.SelectedIndex = If(Re Is Nothing, 0, CInt(Re.RestraintType))
                    Case 2
                        ComboBox4.SelectedIndex = If(Re Is Nothing, 0, CInt(Re.RestraintType))
                    Case 3
                        ComboBox6.SelectedIndex = If(Re Is Nothing, 0, CInt(Re.RestraintType))
                    Case 4
                        ComboBox7.SelectedIndex = If(Re Is Nothing, 0, CInt(Re.RestraintType))
                    Case 5
                        ComboBox8.SelectedIndex = If(Re Is Nothing, 0, CInt(Re.RestraintType))
                End Select
            End If
        Next i


        ' Rows for DOFs 2 to 4 (ComboBox4, ComboBox6, ComboBox7, UnitsControl17, UnitsControl27,
        ' UnitsControl28 and Label79 to Label81) are hidden only for a Line foundation in a model
        ' that is neither Quad3D nor Rect3D. For example, a Line foundation in a Quad3D model
        ' shows all six rows. The non-short-circuit And evaluates all three comparisons.
        If Not model.Behaviour = Model.BehaviourType.Quad3D And Not model.Behaviour = Model.BehaviourType.Rect3D And rft.FoundationShape = FoundationTemplate.FoundationShapeEnum.Line Then
            Label79.Hide()
            Label80.Hide()
            Label81.Hide()
            ComboBox4.Hide()
            ComboBox6.Hide()
            ComboBox7.Hide()

            UnitsControl17.Hide()
            UnitsControl27.Hide()
            UnitsControl28.Hide()
        Else
            Label79.Show()
            Label80.Show()
            Label81.Show()
            ComboBox4.Show()
            ComboBox6.Show()
            ComboBox7.Show()

            ' In this branch the stiffness controls for DOFs 2 to 4 are only shown and filled when
            ' that DOF is Spring; nothing here hides them.
            If rft.Res(2).RestraintType = RestraintDOF.RestraintTypeEnum.Spring Then
                UnitsControl17.Show()
                UnitsControl17.Assign(rft.Res(2).Stiffness, True)
            End If
            If rft.Res(3).RestraintType = RestraintDOF.RestraintTypeEnum.Spring Then
                UnitsControl27.Show()
                UnitsControl27.Assign(rft.Res(3).Stiffness, True)
            End If
            If rft.Res(4).RestraintType = RestraintDOF.RestraintTypeEnum.Spring Then
                UnitsControl28.Show()
                UnitsControl28.Assign(rft.Res(4).Stiffness, True)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Combo index 0, 1 or 2 sets Fixed, Free or Spring on Res(0); any other index, such as -1,
    ''' changes nothing. Only Spring shows UnitsControl13. The five handlers below repeat this for
    ''' Res(1) to Res(5), each with its own stiffness control.
    ''' </summary>
    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged

        Select Case ComboBox1.SelectedIndex
            Case 0
                UnitsControl13.Hide()
                CType(CurrentFormat, FoundationTemplate).Res(0).RestraintType = RestraintDOF.RestraintTypeEnum.Fixed
            Case 1
                UnitsControl13.Hide()
                CType(CurrentFormat, FoundationTemplate).Res(0).RestraintType = RestraintDOF.RestraintTypeEnum.Free
            Case 2
                UnitsControl13.Show()
                ' Fixed and Free leave Stiffness untouched, so switching back to Spring shows the
                ' stiffness stored earlier.
                UnitsControl13.Assign(CType(CurrentFormat, FoundationTemplate).Res(0).Stiffness)
                CType(CurrentFormat, FoundationTemplate).Res(0).RestraintType = RestraintDOF.RestraintTypeEnum.Spring
        End Select
    End Sub

    ''' <summary>
    ''' Drives Res(1) and UnitsControl16, which PrepareRigidRestraint never hides.
    ''' </summary>
    Private Sub ComboBox3_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox3.SelectedIndexChanged

        Select Case ComboBox3.SelectedIndex
            Case 0
                UnitsControl16.Hide()
                CType(CurrentFormat, FoundationTemplate).Res(1).RestraintType = RestraintDOF.RestraintTypeEnum.Fixed

            Case 1
                UnitsControl16.Hide()
                CType(CurrentFormat, FoundationTemplate).Res(1).RestraintType = RestraintDOF.RestraintTypeEnum.Free

            Case 2
                UnitsControl16.Show()
                UnitsControl16.Assign(CType(CurrentFormat, FoundationTemplate).Res(1).Stiffness)
                CType(CurrentFormat, FoundationTemplate).Res(1).RestraintType = RestraintDOF.RestraintTypeEnum.Spring
        End Select
    End Sub

    ''' <summary>
    ''' Drives Res(2) and UnitsControl17; this row is one that PrepareRigidRestraint can hide for
    ''' Line foundations.
    ''' </summary>
    Private Sub ComboBox4_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox4.SelectedIndexChanged
        Select Case ComboBox4.SelectedIndex
            Case 0
                UnitsControl17.Hide()
                CType(CurrentFormat, FoundationTemplate).Res(2).RestraintType = RestraintDOF.RestraintTypeEnum.Fixed

            Case 1
                UnitsControl17.Hide()
                CType(CurrentFormat, FoundationTemplate).Res(2).RestraintType = RestraintDOF.RestraintTypeEnum.Free

            Case 2
                UnitsControl17.Show()
                UnitsControl17.Assign(CType(CurrentFormat, FoundationTemplate).Res(2).Stiffness)
                CType(CurrentFormat, FoundationTemplate).Res(2).RestraintType = RestraintDOF.RestraintTypeEnum.Spring

        End Select
    End Sub

    Private Sub ComboBox6_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox6.SelectedIndexChanged
        Select Case ComboBox6.SelectedIndex
            Case 0
                UnitsControl27.Hide()
                CType(CurrentFormat, FoundationTemplate).Res(3).RestraintType = RestraintDOF.RestraintTypeEnum.Fixed

            Case 1
                UnitsControl27.Hide()
                CType(CurrentFormat, FoundationTemplate).Res(3).RestraintType = RestraintDOF.RestraintTypeEnum.Free

            Case 2
                UnitsControl27.Show()
                UnitsControl27.Assign(CType(CurrentFormat, FoundationTemplate).Res(3).Stiffness)
                CType(CurrentFormat, FoundationTemplate).Res(3).RestraintType = RestraintDOF.RestraintTypeEnum.Spring

        End Select
    End Sub

    Private Sub ComboBox7_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox7.SelectedIndexChanged
        Select Case ComboBox7.SelectedIndex
            Case 0
                UnitsControl28.Hide()
                CType(CurrentFormat, FoundationTemplate).Res(4).RestraintType = RestraintDOF.RestraintTypeEnum.Fixed

            Case 1
                UnitsControl28.Hide()
                CType(CurrentFormat, FoundationTemplate).Res(4).RestraintType = RestraintDOF.RestraintTypeEnum.Free

            Case 2
                UnitsControl28.Show()
                UnitsControl28.Assign(CType(CurrentFormat, FoundationTemplate).Res(4).Stiffness)
                CType(CurrentFormat, FoundationTemplate).Res(4).RestraintType = RestraintDOF.RestraintTypeEnum.Spring
        End Select
    End Sub

    ''' <summary>
    ''' Drives Res(5) and UnitsControl29; like DOFs 0 and 1, this row stays visible for every shape.
    ''' </summary>
    Private Sub ComboBox8_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox8.SelectedIndexChanged
        Select Case ComboBox8.SelectedIndex
            Case 0
                UnitsControl29.Hide()
                CType(CurrentFormat, FoundationTemplate).Res(5).RestraintType = RestraintDOF.RestraintTypeEnum.Fixed

            Case 1
                UnitsControl29.Hide()
                CType(CurrentFormat, FoundationTemplate).Res(5).RestraintType = RestraintDOF.RestraintTypeEnum.Free

            Case 2
                UnitsControl29.Show()
                UnitsControl29.Assign(CType(CurrentFormat, FoundationTemplate).Res(5).Stiffness)
                CType(CurrentFormat, FoundationTemplate).Res(5).RestraintType = RestraintDOF.RestraintTypeEnum.Spring

        End Select
    End Sub

    ''' <summary>
    ''' Switches the foundation to Line. While SuspendFoundationEvents is set the handler does
    ''' nothing, so the radio button can be set in code without touching the template.
    ''' </summary>
    Private Sub RadioButton15_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton15.CheckedChanged
        If Not (SuspendFoundationEvents) Then
            ' Runs on both check and uncheck, so RadioButton33 becomes enabled whenever this
            ' button changes state.
            RadioButton33.Enabled = True
            If (RadioButton15.Checked = True) Then
                ' A template in use cannot change shape. The warning is shown and the Point button
                ' is checked again, which runs its handler. If the shape is Point, that handler's
                ' own check passes and it re-applies the Point layout.
                If CType(CurrentFormat, FoundationTemplate).FoundationShape <> FoundationTemplate.FoundationShapeEnum.Line AndAlso CurrentFormat.IsUsed Then
                    ShowMessage.ShowMsg(lang3dm.Language.GetFromDictionary("frmDetailsOnElementTemplates", "frmDetailsOnElementTemplates_Msg070"), MsgBoxStyle.Exclamation, "3DMacro")
                    RadioButton8.Checked = True
                Else
                    ' The shape is stored before PrepareRigidRestraint, which reads it to choose
                    ' units and row visibility.
                    CType(CurrentFormat, FoundationTemplate).FoundationShape = FoundationTemplate.FoundationShapeEnum.Line
                    RadioButton31.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnElementTemplates", "frmDetailsOnElementTemplates_Msg071")
                    Label75.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnElementTemplates", "frmDetailsOnElementTemplates_Msg072")
                    PrepareRigidRestraint()
                    ' Line collapses Panel2; the Point path collapses Panel1 instead.
                    SplitContainer4.Panel2Collapsed = True
                    ' With RadioButton30 checked, the format input and UnitsControl2 group is
                    ' disabled, UnitsControl37 is enabled, and GroupBox12 and GroupBox24 are
                    ' disabled.
                    If RadioButton30.Checked Then
                        GroupBox23Enabled(False)
                        GroupBox12.Enabled = False
                        GroupBox24.Enabled = False
                    End If

                    PictureBox2.Invalidate()

                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Mirrors the Line handler for Point. PrepareRigidRestraint runs on every event that is not
    ''' suspended, including the uncheck, and runs again once the new shape is stored.
    ''' </summary>
    Private Sub RadioButton8_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton8.CheckedChanged
        If Not (SuspendFoundationEvents) Then
            PrepareRigidRestraint()
            If (RadioButton8.Checked = True) Then
                If CType(CurrentFormat, FoundationTemplate).FoundationShape <> FoundationTemplate.FoundationShapeEnum.Point AndAlso CurrentFormat.IsUsed Then
                    ShowMessage.ShowMsg(lang3dm.Language.GetFromDictionary("frmDetailsOnElementTemplates", "frmDetailsOnElementTemplates_Msg073"), MsgBoxStyle.Exclamation, "3DMacro")
                    RadioButton15.Checked = True
                Else
                    CType(CurrentFormat, FoundationTemplate).FoundationShape = FoundationTemplate.FoundationShapeEnum.Point
                    RadioButton31.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnElementTemplates", "frmDetailsOnElementTemplates_Msg074")
                    Label75.Text = lang3dm.Language.GetFromDictionary("frmDetailsOnElementTemplates", "frmDetailsOnElementTemplates_Msg075")
                    PrepareRigidRestraint()
                    SplitContainer4.Panel1Collapsed = True

                    If RadioButton30.Checked Then
                        GroupBox23Enabled(False)
                        GroupBox12.Enabled = False
                        GroupBox24.Enabled = False

                    Else
                        ' Without RadioButton30, a Point foundation forces RadioButton32 and
                        ' disables RadioButton33; the Line handler enables it again.
                        RadioButton32.Checked = True
                        RadioButton33.Enabled = False
                    End If
                    PictureBox2.Invalidate()

                End If
            End If
        End If
    End Sub

#Region "   UnitControl change in FoundationTemplates"
    ''' <summary>
    ''' Each stiffness control writes straight into its DOF, matching PrepareRigidRestraint:
    ''' UnitsControl13 to Res(0), 16 to Res(1), 17 to Res(2), 27 to Res(3), 28 to Res(4) and 29 to
    ''' Res(5).
    ''' </summary>
    Private Sub UnitsControl13_ValueChanged() Handles UnitsControl13.ValueChanged
        CType(CurrentFormat, FoundationTemplate).Res(0).Stiffness = UnitsControl13.GetValue
    End Sub

    Private Sub UnitsControl16_ValueChanged() Handles UnitsControl16.ValueChanged
        CType(CurrentFormat, FoundationTemplate).Res(1).Stiffness = UnitsControl16.GetValue
    End Sub

    Private Sub UnitsControl17_ValueChanged() Handles UnitsControl17.ValueChanged
        CType(CurrentFormat, FoundationTemplate).Res(2).Stiffness = UnitsControl17.GetValue
    End Sub

    Private Sub UnitsControl27_ValueChanged() Handles UnitsControl27.ValueChanged
        CType(CurrentFormat, FoundationTemplate).Res(3).Stiffness = UnitsControl27.GetValue
    End Sub

    Private Sub UnitsControl28_ValueChanged() Handles UnitsControl28.ValueChanged
        CType(CurrentFormat, FoundationTemplate).Res(4).Stiffness = UnitsControl28.GetValue
    End Sub

    Private Sub UnitsControl29_ValueChanged() Handles UnitsControl29.ValueChanged
        CType(CurrentFormat, FoundationTemplate).Res(5).Stiffness = UnitsControl29.GetValue
    End Sub
    ''' <summary>
    ''' Toggles two opposed sets. Label132, CFormatInput17, Label5 and UnitsControl2 follow the
    ''' flag, while Label87 and UnitsControl37 take its opposite and Label91 is visible only when
    ''' the flag is False. For example, passing False greys the first four and enables
    ''' UnitsControl37.
    ''' </summary>
    Private Sub GroupBox23Enabled(ByVal enabled As Boolean)
        Label132.Enabled = enabled
        CFormatInput17.Enabled = enabled
        Label5.Enabled = enabled
        UnitsControl2.Enabled = enabled
        Label87.Enabled = Not enabled
        UnitsControl37.Enabled = Not enabled
        Label91.Visible = Not enabled
    End Sub


#End Region


#End Region

    ''' <summary>
    ''' Priority follows the If order: RadioButton18 (Nodes) wins over RadioButton17
    ''' (NodesAndCenter), which wins over RadioButton16 (Everywhere). With none checked, the
    ''' template is left as it is.
    ''' </summary>
    Private Sub RadioButton16_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If RadioButton18.Checked Then
            CType(CurrentFormat, FrameTemplate).PlasticHingePositioning = FrameTemplate.PlasticHingePosition.Nodes
        ElseIf RadioButton17.Checked Then
            CType(CurrentFormat, FrameTemplate).PlasticHingePositioning = FrameTemplate.PlasticHingePosition.NodesAndCenter
        ElseIf RadioButton16.Checked Then
            CType(CurrentFormat, FrameTemplate).PlasticHingePositioning = FrameTemplate.PlasticHingePosition.Everywhere
        End If
    End Sub

    Private Sub NumericUpDown1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' The stage is written only when ParentFormEditTemplates is set; otherwise the change is
        ' ignored.
        If ParentFormEditTemplates IsNot Nothing Then
            CurrentFormat.Stage = NumericUpDown1.Value
        End If
    End Sub

    ''' <summary>
    ''' Stores IgnoreInteraction on the current frame template. Then, unless SuspendQuestion is set,
    ''' and only when model.UserInfo.OneOfUs is true, it asks whether to extend the setting to the
    ''' frame templates.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        CType(CurrentFormat, FrameTemplate).IgnoreInteraction = CheckBox1.Checked
        If Not SuspendQuestion AndAlso model.UserInfo.OneOfUs Then
            If ShowMessage.ShowMsg("Vuoi applicare la modifica a tutti i formati asta?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "3DMacro") = MsgBoxResult.Yes Then
                ' For each template in model.Elements.FrameTemplates, the value is set on the
                ' object that the template's Copy returns.
                For Each fm As FrameTemplate In model.Elements.FrameTemplates
                    CType(fm.Copy, FrameTemplate).IgnoreInteraction = CheckBox1.Checked
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' When True, CheckBox1's handler stores the value without the apply-to-all prompt.
    ''' </summary>
    Private SuspendQuestion As Boolean = False
    ''' <summary>
    ''' InitializeComponent must run before any handler here touches the designer controls.
    ''' </summary>
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Private Sub PictureBox5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox5.Click
        ' The message text is looked up by key in the language dictionary, with the extra Text and
        ' Messages arguments.
        ShowMessage.ShowMsg(lang3dm.Language.GetFromDictionary("frmDetailsOnElementTemplates", "frmDetailsOnElementTemplates_Msg076", "Text", "Messages"), MsgBoxStyle.Information, "3DMacro")

    End Sub

    ''' <summary>
    ''' Values are fixed explicitly from 0 to 11, so anything that stores or compares them as
    ''' integers depends on them not being renumbered.
    ''' </summary>
    Public Enum CaseToPrepareType As Integer
        ThirdParty = 0
        Elements = 1
        MaterialsOthers = 2
        FULaws = 3
        Sections = 4
        Functions = 5
        MaterialsMasonry = 6
        FloorSections = 7
        CAM = 8
        Fiber = 9
        TerrainThrust = 10
        SectionsFRP = 11
    End Enum


End Class
