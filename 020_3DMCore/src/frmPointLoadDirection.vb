' A dialog sets the direction of a wall's selected point loads. Prepare must run first: it stores
' the wall, loads the first selected load's direction into three unit inputs, picks one of three
' modes from it and applies the theme. The mode radio buttons drive UpdateControls, which enables
' the group boxes and forces components to fit the mode. Button1 normalizes the typed vector,
' writes it to every selected load and closes the dialog; Button2 flips the sign of z.
Imports BaseLyr
Imports lang3dm
Imports ThemeManagementUI

Public Class frmPointLoadDirection
    ''' <summary>
    ''' Untyped, so member accesses on it such as model, SelectedPointLoads and SetModified are
    ''' resolved only at run time.
    ''' </summary>
    Public Wall
    Public Sub Prepare(ByVal w)
        Me.Wall = w
        UnitsControl1.PreparePure(Wall.model, UnitsControl.ValidationType.Interval)
        UnitsControl2.PreparePure(Wall.model, UnitsControl.ValidationType.Interval)
        UnitsControl3.PreparePure(Wall.model, UnitsControl.ValidationType.Interval)

        ' Assumes at least one point load is selected; only the first one seeds the inputs.
        Dim pl As TDBPointLoad = Wall.SelectedPointLoads(0)
        UnitsControl1.Assign(pl.Dir.x, , 6)
        UnitsControl2.Assign(pl.Dir.y, , 6)
        UnitsControl3.Assign(pl.Dir.z, , 6)

        ' The mode comes from the current direction: (0, 0, -1) picks RadioButton2, (1, 0, 0)
        ' picks RadioButton1 and (1, 0, 1) picks RadioButton3.
        If pl.Dir.x = 0 And pl.Dir.y = 0 Then
            RadioButton2.Checked = 1
        Else
            If pl.Dir.z = 0 Then
                RadioButton1.Checked = 1
            Else
                RadioButton3.Checked = 1
            End If
        End If
        ' Checking a button that was already checked raises no CheckedChanged, so the controls are
        ' refreshed here directly.
        UpdateControls()
        InitDictionary()
        Call ColorManagement.ApplyThemeToControl(Me)


        Dim lst As IEnumerable(Of Control) = UtilBase.GetAll(Me, GetType(UnitsControl))
        For Each item As UnitsControl In lst
            Call ColorManagement.ApplyThemeToControl(item)
        Next

        Dim lst1 As IEnumerable(Of Control) = UtilBase.GetAll(Me, GetType(cFormatInput))
        For Each item As cFormatInput In lst1
            Call ColorManagement.ApplyThemeToControl(item)
        Next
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
        Me.Text = Language.GetFromDictionary("frmPointLoadDirection", "Text", "Text", "Controls")
    End Sub

    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click

        Dim p As Vector3F = New Vector3F(Me.UnitsControl1.GetValue(0), UnitsControl2.GetValue(0), UnitsControl3.GetValue(0))
        ' Only the direction is kept, not the typed length, e.g. (3, 0, 4) becomes (0.6, 0, 0.8).
        ' An all-zero vector has no direction: nothing is written and the dialog stays open.
        If p.Normalize() Is Nothing Then Exit Sub
        For Each pl As TDBPointLoad In Wall.SelectedPointLoads
            pl.Dir.x = p.x
            pl.Dir.y = p.y
            pl.Dir.z = p.z
        Next
        Wall.SetModified(True, False)
        Me.Dispose()
    End Sub

    Private Sub RadioButton1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButton1.CheckedChanged, RadioButton2.CheckedChanged, RadioButton3.CheckedChanged
        ' All three buttons share this handler, and the button being unchecked raises the event
        ' too, so only the newly checked one triggers a refresh.
        If (CType(sender, RadioButton).Checked) Then UpdateControls()
    End Sub

    ''' <summary>
    ''' RadioButton1 keeps x and y and zeroes z, RadioButton2 zeroes x and y, and RadioButton3
    ''' leaves all three values editable and unchanged.
    ''' </summary>
    Private Sub UpdateControls()
        If RadioButton1.Checked Then
            GroupBox1.Enabled = True
            GroupBox2.Enabled = False
            UnitsControl3.Assign(0, , 6)
            UnitsControl1.Focus()
        Else

            If RadioButton2.Checked Then
                GroupBox1.Enabled = False
                GroupBox2.Enabled = True
                UnitsControl1.Assign(0, , 6)
                UnitsControl2.Assign(0, , 6)
                ' Without this, a z of 0 would leave (0, 0, 0), which Button1_Click refuses, so z
                ' becomes 1.
                If UnitsControl3.GetValue(0) = 0 Then
                    UnitsControl3.Assign(1, , 6)
                End If
                UnitsControl3.Focus()
            Else
                GroupBox1.Enabled = True
                GroupBox2.Enabled = True
                UnitsControl1.Focus()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Only z is negated, e.g. (0, 0, 1) becomes (0, 0, -1); x and y stay as typed.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim v As Single
        v = UnitsControl3.GetValue(0)
        v = v * -1
        UnitsControl3.Assign(v, , 6)
    End Sub

    Private Sub UnitsControl3_ValueChanged() Handles UnitsControl3.ValueChanged

    End Sub
End Class
