''' <summary>
''' Edits one _3DMCore.Fiocchi object through a dialog made of paired UnitsControls: an editable
''' control and a "_c" companion for each quantity. Prepare stores the model and the object, sets up
''' every control, fills both controls of each pair from the object's stored values, and then
''' applies an N/mm/s unit set. While CheckBox1 is checked, the companions are read-only, and each
''' editable control's ValueChanged handler copies its value into its companion through
''' AssignValueToUCc. The Suspend flag blocks that copying until Prepare has finished. The accept
''' button runs Validate over the form's controls; on success it writes the editable values back
''' into the object with SaveAndClose, sets modified and disposes the form, while the close button
''' disposes the form without writing anything.
''' </summary>
Public Class frmFiocchiDetails
    Inherits ThemeManagementUI.FormBase

    Public model As _3DMCore.Model
    ''' <summary>
    ''' Same object reference that Prepare received, so SaveAndClose writes the accepted values
    ''' straight into the caller's object.
    ''' </summary>
    Public fiocco As _3DMCore.Fiocchi
    ''' <summary>
    ''' False after Prepare or a cancel; True only after the accept button passes Validate and the
    ''' values have been written back.
    ''' </summary>
    Public modified As Boolean
    Public DontShowDetails As Boolean
    Public CurrentFormat As _3DMCore.PastableFormat
    Public ParentFormEditTemplates As _3DMCore.frmEditTemplates
    Public ParentFormLoadType As _3DMCore.frmLoadType
    Public ParentFormMasonryMaterial As _3DMCore.frmMasonryMaterial
    Public ParentFormFrameSection As _3DMCore.frmFrameSection
    Public SuspendValuesReading As Boolean
    Public FiberDimensionLineH As _3DMCore.SectionShapeDimensionLine
    Public FiberDimensionLineV As _3DMCore.SectionShapeDimensionLine
    Public FiberDimensionLineD As _3DMCore.SectionShapeDimensionLine
    Public bkFiberReinforceTemplate As _3DMCore.PastableFormatCollection
    ''' <summary>
    ''' While True, AssignValueToUCc does nothing, so companion controls are not overwritten as a
    ''' side effect of Prepare's own assignments.
    ''' </summary>
    Private Suspend As Boolean = False

    ''' <summary>
    ''' Must run before the form is used: it is the only place that binds model and fiocco,
    ''' configures the controls and clears Suspend.
    ''' </summary>
    Public Sub Prepare(ByVal m As _3DMCore.Model, ByRef _fiocco As _3DMCore.Fiocchi)
        model = m
        fiocco = _fiocco
        modified = False

        ' Assign calls below may raise ValueChanged; the companions are filled explicitly instead
        ' of through the copying handlers.
        Me.Suspend = True
        Dim us As BaseLyr.UnitSet
        ' Unit set is looked up by force, length and time symbols and applied only after all
        ' values are assigned.
        us = model.UnitSets.Find("N", "mm", "s")
        UnitsControl_phi_fiocco.PrepareLen(model, _3DMCore.UnitsControl.ValidationType.Positive, 0, 1, "φ_fiocco", Nothing, Nothing)
        UnitsControl_phi_fiocco_c.PrepareLen(model, _3DMCore.UnitsControl.ValidationType.Positive, 0, 1, "φ_fiocco_c", Nothing, Nothing)
        UnitsControl_L_ingh.PrepareLen(model, _3DMCore.UnitsControl.ValidationType.Positive, 0, 1, "L_inghisaggio", Nothing, Nothing)
        UnitsControl_L_ingh_c.PrepareLen(model, _3DMCore.UnitsControl.ValidationType.Positive, 0, 1, "L_inghisaggio_c", Nothing, Nothing)
        UnitsControl_L_sfiocco.PrepareLen(model, _3DMCore.UnitsControl.ValidationType.Positive, 0, 1, "L_sfiocco", Nothing, Nothing)
        UnitsControl_L_sfiocco_c.PrepareLen(model, _3DMCore.UnitsControl.ValidationType.Positive, 0, 1, "L_sfiocco_c", Nothing, Nothing)
        UnitsControl_alpha_sfiocco.PrepareAngle(model, _3DMCore.UnitsControl.ValidationType.Positive, 0, 1, "α_sfiocco", "", Nothing, Nothing, Nothing, Nothing)
        UnitsControl_alpha_sfiocco_c.PrepareAngle(model, _3DMCore.UnitsControl.ValidationType.Positive, 0, 1, "α_sfiocco_c", "", Nothing, Nothing, Nothing, Nothing)
        UnitsControl_V_resina.PrepareForcePerSurface(model, _3DMCore.UnitsControl.ValidationType.Positive, 0, 1, "V_resina", Nothing, Nothing)
        UnitsControl_V_resina_c.PrepareForcePerSurface(model, _3DMCore.UnitsControl.ValidationType.Positive, 0, 1, "V_resina_c", Nothing, Nothing)
        UnitsControl_F_fu.PrepareForcePerSurface(model, _3DMCore.UnitsControl.ValidationType.Positive, 0, 1, "F_fu", Nothing, Nothing)
        UnitsControl_F_fu_c.PrepareForcePerSurface(model, _3DMCore.UnitsControl.ValidationType.Positive, 0, 1, "F_fu_c", Nothing, Nothing)
        UnitsControl_V_fibre.PreparePure(model, _3DMCore.UnitsControl.ValidationType.Positive, 0, 1, "V_fibre", "%", Nothing, Nothing, Nothing, Nothing, False)
        UnitsControl_V_fibre_c.PreparePure(model, _3DMCore.UnitsControl.ValidationType.Positive, 0, 1, "V_fibre", "%", Nothing, Nothing, Nothing, Nothing, False)

        ' Forced on at every Prepare, so each time the form opens, the companions start read-only
        ' and follow their editable controls.
        CheckBox1.Checked = True
        With UnitsControl_phi_fiocco_c
            .SetReadOnly(Me.CheckBox1.Checked, False)
        End With
        With UnitsControl_L_ingh_c
            .SetReadOnly(Me.CheckBox1.Checked, False)
        End With
        With UnitsControl_L_sfiocco_c
            .SetReadOnly(Me.CheckBox1.Checked, False)
        End With
        With UnitsControl_alpha_sfiocco_c
            .SetReadOnly(Me.CheckBox1.Checked, False)
        End With
        With UnitsControl_V_resina_c
            .SetReadOnly(Me.CheckBox1.Checked, False)
        End With
        With UnitsControl_F_fu_c
            .SetReadOnly(Me.CheckBox1.Checked, False)
        End With

        With UnitsControl_V_fibre_c
            .SetReadOnly(Me.CheckBox1.Checked, False)
        End With


        'Assegna i parametri memorizzati sui campi
        With UnitsControl_phi_fiocco
            ' Both controls of each pair receive the same stored value, so the pairs start equal
            ' even though copying is suspended.
            .Assign(fiocco.phi_fiocco, True, 6)
        End With
        With UnitsControl_phi_fiocco_c
            .Assign(fiocco.phi_fiocco, True, 6)
        End With
        With UnitsControl_L_ingh
            .Assign(fiocco.L_ingh, True, 6)
        End With
        With UnitsControl_L_ingh_c
            .Assign(fiocco.L_ingh, True, 6)
        End With
        With UnitsControl_L_sfiocco
            .Assign(fiocco.L_sfiocco, True, 6)
        End With
        With UnitsControl_L_sfiocco_c
            .Assign(fiocco.L_sfiocco, True, 6)
        End With

        With UnitsControl_alpha_sfiocco
            .Assign(fiocco.alpha_sfiocco, True, 6)
        End With
        With UnitsControl_alpha_sfiocco_c
            .Assign(fiocco.alpha_sfiocco, True, 6)
        End With
        With UnitsControl_V_resina
            .Assign(fiocco.V_res, True, 6)
        End With
        With UnitsControl_V_resina_c
            .Assign(fiocco.V_res, True, 6)
        End With
        With UnitsControl_F_fu
            .Assign(fiocco.F_fu, True, 6)
        End With
        With UnitsControl_F_fu_c
            .Assign(fiocco.F_fu, True, 6)
        End With
        With UnitsControl_V_fibre
            .Assign(fiocco.V_fibre, True, 6)
        End With
        With UnitsControl_V_fibre_c
            .Assign(fiocco.V_fibre, True, 6)
        End With


        'WE SHOULD ALWAYS SET UNITS AFTER assignment because assignment convert 
        'the value from SI to control units
        UnitsControl_phi_fiocco.SetUnits(us)
        ' Only the length and force-per-surface controls get the N/mm/s set; the angle and
        ' percentage controls keep the units set up by PrepareAngle and PreparePure.
        UnitsControl_phi_fiocco_c.SetUnits(us)
        UnitsControl_L_ingh.SetUnits(us)
        UnitsControl_L_ingh_c.SetUnits(us)
        UnitsControl_L_sfiocco.SetUnits(us)
        UnitsControl_L_sfiocco_c.SetUnits(us)
        UnitsControl_V_resina.SetUnits(us)
        UnitsControl_V_resina_c.SetUnits(us)
        UnitsControl_F_fu.SetUnits(us)
        UnitsControl_F_fu_c.SetUnits(us)

        ' From here on, edits in an editable control propagate to its companion while CheckBox1 is
        ' checked.
        Me.Suspend = False

        SuspendValuesReading = True
        InitDictionary()
        ' Theme colours and the two toolbar icons are replaced only when a custom theme is active;
        ' otherwise the designer images stay.
        If ThemeManagementUI.ColorManagement.ApplyCustomTheme Then
            Dim theme As ThemeManagementUI.Theme = ThemeManagementUI.ColorManagement.Theme
            ThemeManagementUI.ColorManagement.ApplyThemeToControl(Me, True, True)

            With ToolStripButton8
                .ImageTransparentColor = Nothing
                .Image = theme.Close_Icon_16
            End With

            With ToolStripButton6
                .ImageTransparentColor = Nothing
                .Image = theme.Accept_Icon_16
            End With
        End If

        ' Only RichLabels placed directly in TableLayoutPanel1 are right-aligned and docked right,
        ' which lines their captions up against the value controls.
        For Each c As Control In TableLayoutPanel1.Controls
            If TypeOf c Is _3DMCore.RichLabel Then
                CType(c, _3DMCore.RichLabel).TextAlign = ContentAlignment.TopRight
                CType(c, _3DMCore.RichLabel).Dock = DockStyle.Right
            End If
        Next
    End Sub

    Public Sub InitDictionary()
        ' Captions are looked up by section and key; the two toolbar buttons use the
        ' frmFiberMaterials section, so they share those captions.
        Me.Text = lang3dm.Language.GetFromDictionary("frmChecks", "Title_frmFiocchiDetails", "Text", "Controls")
        '-----------------------------------------------------------------------------------------------
        GroupBox4.Text = lang3dm.Language.GetFromDictionary("frmChecks", "GeneralData_frmFiocchiDetails", "Text", "Controls")
        CheckBox1.Text = lang3dm.Language.GetFromDictionary("frmChecks", "CB1_frmFiocchiDetails", "Text", "Controls")
        Label2.Text = lang3dm.Language.GetFromDictionary("frmChecks", "L2_frmFiocchiDetails", "Text", "Controls")
        Label3.Text = lang3dm.Language.GetFromDictionary("frmChecks", "L3_frmFiocchiDetails", "Text", "Controls")
        '-----------------------------------------------------------------------------------------------
        ToolStripButton6.Text = lang3dm.Language.GetFromDictionary("frmFiberMaterials", "ToolStripButton6", "Text", "Controls")
        ToolStripButton8.Text = lang3dm.Language.GetFromDictionary("frmFiberMaterials", "ToolStripButton8", "Text", "Controls")


    End Sub


    ''' <summary>
    ''' When validation fails, the form stays open, the object is untouched and modified keeps its
    ''' previous value.
    ''' </summary>
    Private Sub ToolStripButton6_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton6.Click
        If Validate() Then
            modified = True
            SaveAndClose()
            ' Values are read from the controls in SaveAndClose before Dispose destroys them;
            ' reversing the order would lose the input.
            Me.Dispose()
        End If
    End Sub

    Private Sub ToolStripButton8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton8.Click
        'qui non usi la validate, chiudi e basta.
        modified = False
        ' No validation and no write-back: the Fiocchi object keeps whatever values it had before
        ' the form opened.
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' Writes back only the editable controls; companion controls are never read. The form is
    ''' closed by the caller's Dispose, not here. If fiocco is Nothing, nothing is saved.
    ''' </summary>
    Private Sub SaveAndClose()
        If Not fiocco Is Nothing Then
            fiocco.phi_fiocco = Me.UnitsControl_phi_fiocco.GetValue(0)
            fiocco.L_ingh = Me.UnitsControl_L_ingh.GetValue(0)
            fiocco.L_sfiocco = Me.UnitsControl_L_sfiocco.GetValue(0)
            fiocco.alpha_sfiocco = Me.UnitsControl_alpha_sfiocco.GetValue(0)
            fiocco.V_res = Me.UnitsControl_V_resina.GetValue(0)
            fiocco.F_fu = Me.UnitsControl_F_fu.GetValue(0)
            fiocco.V_fibre = Me.UnitsControl_V_fibre.GetValue(0)
        End If
    End Sub

    ''' <summary>
    ''' Overloads hides Form.Validate for calls made on this class. For each top-level control of
    ''' the form, err_code and err_msg are passed to validate_control, and the form counts as valid
    ''' only if err_code is still 0 after the loop.
    ''' </summary>
    Public Overloads Function Validate() As Boolean
        Dim err_code As Integer = 0 'Salva qui il codice dell'errore per evidenziare il tipo di errore che ha bloccato 
        'il salvataggio.
        'Salva qui il messaggio da visualizzare per descrivere l'errore
        Dim err_msg As String = ""
        For Each ctr As Control In Me.Controls
            _3DMCore.UtilModel.validate_control(ctr, err_code, err_msg)
        Next

        ' A single message is shown, built from whatever code and text remain after all controls
        ' have been checked.
        If (err_code = 0) Then
            Return True
        Else
            _3DMCore.UtilModel.ShowValidationMessage(err_code, err_msg)
            Return False
        End If
    End Function

    ''' <summary>
    ''' Example: with Suspend False and CheckBox1 checked, a change in UnitsControl_L_ingh assigns
    ''' its GetValue(0) result to UnitsControl_L_ingh_c; with the box unchecked, the companion keeps
    ''' its old value.
    ''' </summary>
    Private Sub AssignValueToUCc(ByVal UCt As _3DMCore.UnitsControl, ByVal UCc As _3DMCore.UnitsControl)
        If Not Suspend AndAlso Me.CheckBox1.Checked Then
            UCc.Assign(UCt.GetValue(0), True, 6)
        End If
    End Sub

    ''' <summary>
    ''' Each handler maps one editable control to its own companion; a new quantity needs both its
    ''' pair of controls and a handler like this one.
    ''' </summary>
    Private Sub UnitsControl_phi_fiocco_ValueChanged() Handles UnitsControl_phi_fiocco.ValueChanged
        AssignValueToUCc(UnitsControl_phi_fiocco, UnitsControl_phi_fiocco_c)
    End Sub

    Private Sub UnitsControl_L_ingh_ValueChanged() Handles UnitsControl_L_ingh.ValueChanged
        AssignValueToUCc(UnitsControl_L_ingh, UnitsControl_L_ingh_c)
    End Sub

    Private Sub UnitsControl_L_sfiocco_ValueChanged() Handles UnitsControl_L_sfiocco.ValueChanged
        AssignValueToUCc(UnitsControl_L_sfiocco, UnitsControl_L_sfiocco_c)
    End Sub

    Private Sub UnitsControl_alpha_sfiocco_ValueChanged() Handles UnitsControl_alpha_sfiocco.ValueChanged
        AssignValueToUCc(UnitsControl_alpha_sfiocco, UnitsControl_alpha_sfiocco_c)
    End Sub

    Private Sub UnitsControl_V_resina_ValueChanged() Handles UnitsControl_V_resina.ValueChanged
        AssignValueToUCc(UnitsControl_V_resina, UnitsControl_V_resina_c)
    End Sub

    Private Sub UnitsControl_F_fu_ValueChanged() Handles UnitsControl_F_fu.ValueChanged
        AssignValueToUCc(UnitsControl_F_fu, UnitsControl_F_fu_c)
    End Sub

    Private Sub UnitsControl_V_fibre_ValueChanged() Handles UnitsControl_V_fibre.ValueChanged
        AssignValueToUCc(UnitsControl_V_fibre, UnitsControl_V_fibre_c)
    End Sub

End Class
