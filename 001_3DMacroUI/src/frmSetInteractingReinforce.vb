' Displays one node direction's reinforcement record in unit-aware input controls, lets the user
' edit three of its values, and writes a new record back to the node. Prepare must run before the
' form is shown: it loads the stored record for the current direction, or builds a default one. It
' also sets units and themes the controls. The accept button validates first, then saves, then
' closes the form. Saving can also copy the same three values to every node direction in the
' companion list if the user confirms.
Imports _3DMCore
Imports BaseLyr
Imports _3DMCore.UtilModel
Imports _3DMCore.UtilModelUI
Imports ThemeManagementUI
Imports lang3dm
Imports _3DMCore.Node
Imports _3DMCore.Element

Public Class frmSetInteractingReinforce

    Public model As Model
    ''' <summary>
    ''' The node and direction index being edited; Prepare reads its record and Save replaces it.
    ''' </summary>
    Public currentNIID As NodeInteractingInDir
    ''' <summary>
    ''' Other node directions that can receive the same three values when Save runs and the user
    ''' answers Yes.
    ''' </summary>
    Public InteractingNodeCheckerList As List(Of NodeInteractingInDir)
    Public DontShowDetails As Boolean
    Public CurrentFormat As PastableFormat
    Public Parentfrm As frmNodiChecks2
    ''' <summary>
    ''' True only while Prepare is loading values into the controls.
    ''' </summary>
    Dim Suspend As Boolean = False
    Public SuspendValuesReading As Boolean
    Public FiberDimensionLineH As SectionShapeDimensionLine
    Public FiberDimensionLineV As SectionShapeDimensionLine
    Public FiberDimensionLineD As SectionShapeDimensionLine
    Public bkFiberReinforceTemplate As PastableFormatCollection

    ''' <summary>
    ''' Prepare must be called before the form is displayed; everything shown in the controls comes
    ''' from the record selected here.
    ''' </summary>
    Public Sub Prepare(m As Model, _currentNIID As NodeInteractingInDir, _InteractingNodeCheckerList As List(Of NodeInteractingInDir))
        model = m
        currentNIID = _currentNIID
        InteractingNodeCheckerList = _InteractingNodeCheckerList
        Suspend = True
        ' Most controls show values in N and mm; the inertia-moment controls use N and cm instead.
        Dim uSforce As UnitSet = model.UnitSets.Find("N", "mm", "s")
        Dim uSmoment As UnitSet = model.UnitSets.Find("N", "cm", "s")

        UnitsControl_ffd.PrepareForcePerSurface(model)
        UnitsControl_tf.PrepareLen(model)
        UnitsControl_gamma.PrepareAngle(model)

        UnitsControl_fk.PrepareForcePerSurface(model)
        UnitsControl_fvk0.PrepareForcePerSurface(model)
        UnitsControl_L.PrepareLen(model)
        UnitsControl_H.PrepareLen(model)
        UnitsControl_t.PrepareLen(model)
        UnitsControl_Ec.PrepareForcePerSurface(model)
        UnitsControl_Em.PrepareForcePerSurface(model)
        UnitsControl_Ic.PrepareInertiaMoment(model)

        UnitsControl_fk_d.PrepareForcePerSurface(model)
        UnitsControl_fvk0_d.PrepareForcePerSurface(model)
        UnitsControl_t_d.PrepareLen(model)
        UnitsControl_H_d.PrepareLen(model)
        UnitsControl_L_d.PrepareLen(model)
        UnitsControl_Ec_d.PrepareForcePerSurface(model)
        UnitsControl_Em_d.PrepareForcePerSurface(model)
        UnitsControl_Ic_d.PrepareInertiaMoment(model)

        ' Uses the stored record for this direction only if the array exists and the slot is
        ' filled; otherwise a new record is built from fixed constants, so the form always has
        ' values to show.
        Dim Df_fiber As InteractingFRPData = If(currentNIID.Nodo.listaInteractingFRPData IsNot Nothing AndAlso currentNIID.Nodo.listaInteractingFRPData(currentNIID.DirIndex) IsNot Nothing, currentNIID.Nodo.listaInteractingFRPData(currentNIID.DirIndex), New InteractingFRPData(190, 0.1, 45, currentNIID))

        UnitsControl_ffd.Assign(Df_fiber.f_fd)
        UnitsControl_tf.Assign(Df_fiber.tf)
        UnitsControl_gamma.Assign(Df_fiber.gamma)
        ' Index 0 of the per-panel arrays fills the first column; index 1 fills the "_d" column.
        UnitsControl_fk.Assign(Df_fiber.fk(0))
        UnitsControl_fvk0.Assign(Df_fiber.fvk0(0))
        UnitsControl_L.Assign(Df_fiber.L(0))
        UnitsControl_H.Assign(Df_fiber.H)
        UnitsControl_t.Assign(Df_fiber.t(0))
        UnitsControl_Ec.Assign(Df_fiber.Ec)
        UnitsControl_Em.Assign(Df_fiber.Em(0))
        UnitsControl_Ic.Assign(Df_fiber.Ic)
        ' A direction with one panel has no second set of values, so the "_d" controls stay
        ' unassigned and are disabled instead.
        If currentNIID.Nodo.listaPanelsInDir(currentNIID.DirIndex).Count > 1 Then
            UnitsControl_fk_d.Assign(Df_fiber.fk(1))
            UnitsControl_fvk0_d.Assign(Df_fiber.fvk0(1))
            UnitsControl_L_d.Assign(Df_fiber.L(1))
            UnitsControl_H_d.Assign(Df_fiber.H)
            UnitsControl_t_d.Assign(Df_fiber.t(1))
            UnitsControl_Ec_d.Assign(Df_fiber.Ec)
            UnitsControl_Em_d.Assign(Df_fiber.Em(1))
            UnitsControl_Ic_d.Assign(Df_fiber.Ic)
        Else
            EnabledUC_Dx(False)
        End If

        ' Every per-panel control becomes read-only. Only ffd, tf and gamma stay editable, and
        ' those three are the only values Save reads.
        SetReadOnlyUC(True)
        For Each c As Control In TableLayoutPanel1.Controls
            If TypeOf c Is UnitsControl Then
                ' Gamma is an angle, so it keeps the units set by PrepareAngle; every other
                ' control in the table gets N/mm.
                If CType(c, UnitsControl).Name <> "UnitsControl_gamma" Then CType(c, UnitsControl).SetUnits(uSforce)
            End If
        Next
        ' This runs after the loop, so it overrides the N/mm units just given to the two inertia
        ' controls.
        UnitsControl_Ic.SetUnits(uSmoment)
        UnitsControl_Ic_d.SetUnits(uSmoment)

        Suspend = False
        SuspendValuesReading = True

        InitDictionary()

        If ColorManagement.ApplyCustomTheme Then
            Dim th = ColorManagement.Theme
            ColorManagement.ApplyThemeToControl(Me)
            ToolStripButton8.ImageTransparentColor = Nothing
            ToolStripButton8.Image = th.Close_Icon_16
            ToolStripButton6.ImageTransparentColor = Nothing
            ToolStripButton6.Image = th.Accept_Icon_16
        End If
        ' Labels are right-aligned against their input column.
        For Each _control As Control In TableLayoutPanel1.Controls
            If TypeOf _control Is RichLabel Then
                CType(_control, RichLabel).TextAlign = ContentAlignment.TopRight
                _control.Dock = DockStyle.Right
            End If
        Next
    End Sub

    Sub InitDictionary()
        Me.Text = Language.GetFromDictionary("frmChecks", "Title_frmSetInteractingReinforce", "Text", "Controls")
        GroupBox4.Text = Language.GetFromDictionary("frmChecks", "GeneralData_frmFiocchiDetails", "Text", "Controls")
        Label3.Text = Language.GetFromDictionary("frmChecks", "L3_frmSetInteractingReinforce", "Text", "Controls")
        Label5.Text = Language.GetFromDictionary("frmChecks", "L5_frmSetInteractingReinforce", "Text", "Controls")
        ToolStripButton8.Text = Language.GetFromDictionary("frmChecks", "ToolStripButton3", "Text", "Controls")
        ToolStripButton6.Text = Language.GetFromDictionary("frmChecks", "TSB6_frmSetInteractingReinforce", "Text", "Controls")
    End Sub

    ''' <summary>
    ''' Validation runs before any change is made. The model is flagged as modified before Save, and
    ''' the form is disposed only after the save finishes.
    ''' </summary>
    Private Sub ToolStripButton6_Click_1(sender As Object, e As EventArgs) Handles ToolStripButton6.Click
        If Validate() = False Then Exit Sub
        model.ModelModified_NeedToSave = True
        Save()
        Me.Dispose()
    End Sub


    ''' <summary>
    ''' Closes the form without writing anything back to the node.
    ''' </summary>
    Private Sub ToolStripButton8_Click(sender As Object, e As EventArgs) Handles ToolStripButton8.Click
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' Always replaces the record with a new object rather than changing the existing one. The new
    ''' record gets only the three editable values plus the node direction it belongs to.
    ''' </summary>
    Private Sub Save()
        ' Sizes the array to one slot per direction, keeping existing entries; for example, three
        ' directions give slots 0 to 2, so DirIndex must fall in that range.
        ReDim Preserve currentNIID.Nodo.listaInteractingFRPData(currentNIID.Nodo.listaDir.Count - 1)
        currentNIID.Nodo.listaInteractingFRPData(currentNIID.DirIndex) = New InteractingFRPData(UnitsControl_ffd.GetValue(0), UnitsControl_tf.GetValue(0), UnitsControl_gamma.GetValue(0), currentNIID)
        ' The user is asked only when other node directions exist. Each one gets its own new
        ' record, and its array is resized against its own direction count.
        If InteractingNodeCheckerList.Count > 0 Then
            If Microsoft.VisualBasic.MsgBoxResult.Yes = ShowMessage.ShowMsg(Language.GetFromDictionary("frmChecks", "frmChecks_Msg061"), MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "3DMacro") Then
                For Each NIID In InteractingNodeCheckerList
                    ReDim Preserve NIID.Nodo.listaInteractingFRPData(NIID.Nodo.listaDir.Count - 1)
                    NIID.Nodo.listaInteractingFRPData(NIID.DirIndex) = New InteractingFRPData(UnitsControl_ffd.GetValue(0), UnitsControl_tf.GetValue(0), UnitsControl_gamma.GetValue(0), NIID)
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Collects the error count and descriptions from the controls and shows a single message if
    ''' any failed; returns True only when the count stays zero.
    ''' </summary>
    Function Validate() As Boolean
        Dim err_no As Integer = 0
        Dim err_descr As String = ""

        ' Only the form's direct child controls are passed in; validate_control decides how nested
        ' controls are handled.
        For Each c As Control In Me.Controls
            UtilModel.validate_control(c, err_no, err_descr)
        Next
        If err_no = 0 Then
            Return True
        Else
            UtilModel.ShowValidationMessage(err_no, err_descr)
            Return False
        End If
    End Function

    ''' <summary>
    ''' Enables or disables the second-panel column as a group.
    ''' </summary>
    Private Sub EnabledUC_Dx(enabled As Boolean)
        UnitsControl_fk_d.Enabled = enabled
        UnitsControl_fvk0_d.Enabled = enabled
        UnitsControl_L_d.Enabled = enabled
        UnitsControl_H_d.Enabled = enabled
        UnitsControl_t_d.Enabled = enabled
        UnitsControl_Ec_d.Enabled = enabled
        UnitsControl_Em_d.Enabled = enabled
        UnitsControl_Ic_d.Enabled = enabled
    End Sub

    ''' <summary>
    ''' Covers both panel columns; ffd, tf and gamma are left out on purpose, so they stay editable.
    ''' </summary>
    Private Sub SetReadOnlyUC(_ReadOnly As Boolean)
        UnitsControl_fk.SetReadOnly(_ReadOnly)
        UnitsControl_fvk0.SetReadOnly(_ReadOnly)
        UnitsControl_L.SetReadOnly(_ReadOnly)
        UnitsControl_H.SetReadOnly(_ReadOnly)
        UnitsControl_t.SetReadOnly(_ReadOnly)
        UnitsControl_Ec.SetReadOnly(_ReadOnly)
        UnitsControl_Em.SetReadOnly(_ReadOnly)
        UnitsControl_Ic.SetReadOnly(_ReadOnly)
        UnitsControl_fk_d.SetReadOnly(_ReadOnly)
        UnitsControl_fvk0_d.SetReadOnly(_ReadOnly)
        UnitsControl_L_d.SetReadOnly(_ReadOnly)
        UnitsControl_H_d.SetReadOnly(_ReadOnly)
        UnitsControl_t_d.SetReadOnly(_ReadOnly)
        UnitsControl_Ec_d.SetReadOnly(_ReadOnly)
        UnitsControl_Em_d.SetReadOnly(_ReadOnly)
        UnitsControl_Ic_d.SetReadOnly(_ReadOnly)
    End Sub

End Class
