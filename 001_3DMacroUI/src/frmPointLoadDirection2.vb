' Lets the user edit the direction of the point loads currently selected in the model, after
' `Prepare` has been called with the model and the wall those loads belong to. `Prepare` sets up
' the three component fields, binds every selected load to that wall and fills the fields from the
' first load. It also picks one of three modes (X/Y only, Z only or free) and applies language and
' theme. The mode buttons reshape the fields through `UpdateControls`. `Button1` normalizes the
' entered vector, copies it into every load held in `ploads`, flags the wall or the model for
' update and closes the form.
Imports _3DMCore
Imports lang3dm
Imports BaseLyr
Imports _3DMCore.UnitsControl
Imports ThemeManagementUI

Public Class frmPointLoadDirection2
    Inherits FormBase

    ''' <summary>
    ''' Stored by `Prepare`, read by `Button1_Click`; `ploads` holds the loads that the confirmed
    ''' direction is written to.
    ''' </summary>
    Public model As Model
    Public ploads As List(Of TDBPointLoad)

    Public Sub Prepare(model As Model, wallselected As Wall)
        Me.model = model
        ' All three fields get the same setup, so X, Y and Z are validated alike.
        UnitsControl1.PreparePure(model, ValidationType.NoZero, -1.0F, +1.0F, "", "", Nothing, Nothing, Nothing, Nothing, False)
        UnitsControl2.PreparePure(model, ValidationType.NoZero, -1.0F, +1.0F, "", "", Nothing, Nothing, Nothing, Nothing, False)
        UnitsControl3.PreparePure(model, ValidationType.NoZero, -1.0F, +1.0F, "", "", Nothing, Nothing, Nothing, Nothing, False)

        ' With an empty selection everything below is skipped, including localization and theming.
        ploads = ModelManagement.ModelSelector.GetListOfElementsSelected(Of TDBPointLoad)()
        If ploads.Count > 0 Then
            ' Mi assicuro di assegnare il wall di origine delle load, perché se il carico non è a parete, non viene creato nessuna azione
            For Each load As TDBPointLoad In ploads
                load.Wall = wallselected
            Next

            Dim pl = ploads(0)
            ' Only the first load's direction is shown; on confirm, the edited vector is written
            ' to every selected load, replacing their own directions.
            UnitsControl1.Assign(pl.Dir.x, True, 6)
            UnitsControl2.Assign(pl.Dir.y, True, 6)
            UnitsControl3.Assign(pl.Dir.z, True, 6)

            ' DO NOT MODIFY THE FOLLOWING ORDER
            If pl.Dir.x = 0 And pl.Dir.y = 0 Then RadioButton2.Checked = True Else If pl.Dir.z = 0 Then RadioButton1.Checked = True Else RadioButton3.Checked = True
            ' Checking a radio button above already raises `CheckedChanged`, which calls
            ' `UpdateControls`. For example, direction (0,0,-1) selects Z-only, (1,0,0) selects
            ' in-plane and (0.6,0,0.8) selects free.
            UpdateControls()

            InitDictionary()

            ' Apply an expected specific theme
            ColorManagement.ApplyThemeToControl(Me, False, False)

            ' The `UnitsControl` fields are themed one by one after the whole form.
            Dim tboxes = UtilBase.GetAll(Me, GetType(UnitsControl))
            For Each c As UnitsControl In tboxes
                ColorManagement.ApplyThemeToControl(c, False, False)
            Next

        End If
    End Sub
    Private Sub InitDictionary()
        Button1.Text = Language.GetFromDictionary("frmPointLoadDirection", "Button1", "Text", "Controls")
        Button2.Text = Language.GetFromDictionary("frmPointLoadDirection", "Button2", "Text", "Controls")

        GroupBox1.Text = Language.GetFromDictionary("frmPointLoadDirection", "GroupBox1", "Text", "Controls")
        GroupBox2.Text = Language.GetFromDictionary("frmPointLoadDirection", "GroupBox2", "Text", "Controls")

        Label1.Text = Language.GetFromDictionary("frmPointLoadDirection", "Label1", "Text", "Controls")
        Label2.Text = Language.GetFromDictionary("frmPointLoadDirection", "Label2", "Text", "Controls")
        Label3.Text = Language.GetFromDictionary("frmPointLoadDirection", "Label3", "Text", "Controls")

        RadioButton1.Text = Language.GetFromDictionary("frmPointLoadDirection", "RadioButton1", "Text", "Controls")
        RadioButton2.Text = Language.GetFromDictionary("frmPointLoadDirection", "RadioButton2", "Text", "Controls")
        RadioButton3.Text = Language.GetFromDictionary("frmPointLoadDirection", "RadioButton3", "Text", "Controls")

        Text = Language.GetFromDictionary("frmPointLoadDirection", "Text", "Text", "Controls")

    End Sub
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click

        Dim dir = New BaseLyr.Vector3F(UnitsControl1.GetValue(0), UnitsControl2.GetValue(0), UnitsControl3.GetValue(0))
        ' The fields hold only proportions: (0.5, 0, 0.5) becomes about (0.707, 0, 0.707).
        ' An all-zero vector has no direction: nothing is written and the dialog stays open.
        If dir.Normalize() Is Nothing Then Exit Sub

        ' Each load receives the same normalized components, then `UpdateGlobal` is called after
        ' the direction changes.
        For Each pl As TDBPointLoad In Me.ploads
            pl.Dir.x = dir.x
            pl.Dir.y = dir.y
            pl.Dir.z = dir.z
            pl.UpdateGlobal()
            ' if the load belongs to a wall, update
            If pl.Wall.Id > 0 Then pl.Wall.IsToUpdate = True Else Me.model.SomeToUpdate = True
        Next

        ' The form closes only from here, after a non-zero vector has been applied.
        Me.Dispose()

    End Sub

    ''' <summary>
    ''' One handler serves all three buttons; the button being unchecked also fires, and the
    ''' `Checked` test keeps `UpdateControls` to one run per switch.
    ''' </summary>
    Private Sub RadioButton1_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton1.CheckedChanged, RadioButton2.CheckedChanged, RadioButton3.CheckedChanged
        Dim rb As RadioButton = sender
        If rb.Checked Then UpdateControls()
    End Sub

    Private Sub UpdateControls()
        If RadioButton1.Checked Then
            GroupBox1.Enabled = True
            GroupBox2.Enabled = False
            ' In-plane mode drops the out-of-plane component; X is set to 1 when X and Y are
            ' both zero, to keep the vector non-zero.
            UnitsControl3.Assign(0, True, 6)
            If UnitsControl1.GetValue(0) = 0 AndAlso UnitsControl2.GetValue(0) = 0 Then UnitsControl1.Assign(1, True, 6)
            UnitsControl1.Focus()
        Else
            ' Z-only mode clears X and Y and forces Z to 1 if it is zero, so switching from
            ' (1,0,0) gives (0,0,1).
            If RadioButton2.Checked Then
                GroupBox1.Enabled = False
                GroupBox2.Enabled = True
                UnitsControl1.Assign(0, True, 6)
                UnitsControl2.Assign(0, True, 6)
                If UnitsControl3.GetValue(0) = 0 Then UnitsControl3.Assign(1, True, 6)
                UnitsControl3.Focus()
            Else
                ' Free mode enables both groups and leaves the current values as they are.
                GroupBox1.Enabled = True
                GroupBox2.Enabled = True
                UnitsControl1.Focus()
            End If
        End If

    End Sub


    ''' <summary>
    ''' Flips only the Z sign, e.g. 0.8 becomes -0.8, while X and Y stay unchanged.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Dim z As Single = UnitsControl3.GetValue(0)
        z *= -1
        UnitsControl3.Assign(z, True, 6)
    End Sub

    Private Sub UnitsControl3_ValueChanged() Handles UnitsControl3.ValueChanged

    End Sub
End Class
