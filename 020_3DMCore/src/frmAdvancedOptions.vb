' A settings dialog for a Model: the constructor loads localized captions and applies the theme,
' Prepare copies the model's settings into the controls, and Button1 writes them back before
' closing. Button2 closes without writing, though Prepare may already have changed the solver type
' in the model. Prepare must be called before the form is used, because the two button handlers
' and On3DOption read the model field that it sets. The suspendevent flag keeps RadioButton2's
' handler from calling MainForm while Prepare fills the controls.
Imports lang3dm

Public Class frmAdvancedOptions
    Inherits ThemeManagementUI.FormBase

    Private model As Model
    Dim MainForm As ThemeManagementUI.FormBase
    ''' <summary>
    ''' Set to True for the whole of Prepare. Only RadioButton2_CheckedChanged reads it; the
    ''' RB_x86/RB_x64 handler ignores it.
    ''' </summary>
    Dim suspendevent As Boolean = False

    Public Sub New()
        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()
        ' This runs after InitializeComponent because it sets text on controls that
        ' InitializeComponent creates.
        InitDictionary()

        ThemeManagementUI.ColorManagement.ApplyThemeToControl(Me)

    End Sub


    ''' <summary>
    ''' Each caption is looked up by form name, control key, property "Text" and section "Controls".
    ''' The ComboBox items are borrowed from frmPOvr's entries.
    ''' </summary>
    Private Sub InitDictionary()
        Dim ctrName As String = "frmAdvancedOptions"
        Button1.Text = Language.GetFromDictionary(ctrName, "Button1", "Text", "Controls")
        Button2.Text = Language.GetFromDictionary(ctrName, "Button2", "Text", "Controls")
        CheckBox1.Text = Language.GetFromDictionary(ctrName, "CheckBox1", "Text", "Controls")
        CheckBox2.Text = Language.GetFromDictionary(ctrName, "CheckBox2", "Text", "Controls")
        GroupBox1.Text = Language.GetFromDictionary(ctrName, "GroupBox1", "Text", "Controls")
        GroupBox2.Text = Language.GetFromDictionary(ctrName, "GroupBox2", "Text", "Controls")
        RadioButton1.Text = Language.GetFromDictionary(ctrName, "RadioButton1", "Text", "Controls")
        RadioButton2.Text = Language.GetFromDictionary(ctrName, "RadioButton2", "Text", "Controls")
        RadioButton3.Text = Language.GetFromDictionary(ctrName, "RadioButton3", "Text", "Controls")
        Me.Text = Language.GetFromDictionary(ctrName, "Text", "Text", "Controls")
        RB_x86.Text = Language.GetFromDictionary(ctrName, "RB_x86", "Text", "Controls")
        RB_x64.Text = Language.GetFromDictionary(ctrName, "RB_x64", "Text", "Controls")
        GroupBox3.Text = Language.GetFromDictionary(ctrName, "GroupBox3", "Text", "Controls")
        GroupBox4.Text = Language.GetFromDictionary(ctrName, "GroupBox4", "Text", "Controls")
        ' The list is cleared and then filled in a fixed order. Item position is the value stored
        ' in PhiTypeDefault, so PhiTypeDefault = 2 selects the text of ComboBox1_Item3.
        ComboBox1.Items.Clear()

        ctrName = "frmPOvr"
        ComboBox1.Items.Add(Language.GetFromDictionary(ctrName, "ComboBox1_Item1", "Text", "Controls"))
        ComboBox1.Items.Add(Language.GetFromDictionary(ctrName, "ComboBox1_Item2", "Text", "Controls"))
        ComboBox1.Items.Add(Language.GetFromDictionary(ctrName, "ComboBox1_Item3", "Text", "Controls"))
        ComboBox1.Items.Add(Language.GetFromDictionary(ctrName, "ComboBox1_Item4", "Text", "Controls"))

        ctrName = "frmAdvancedOptions"
        CheckBox4.Text = Language.GetFromDictionary(ctrName, "CheckBox4", "Text", "Controls")

        Label2.Text = Language.GetFromDictionary(ctrName, "UC_tolPivot", "Text", "Controls")
        Label3.Text = Language.GetFromDictionary(ctrName, "UC_tolPivotSym", "Text", "Controls")
    End Sub


    Sub Prepare(m As Model, _mainform As ThemeManagementUI.FormBase)
        model = m
        MainForm = _mainform

        suspendevent = True
        CheckBox1.Checked = model.NewGenerationThickFrames
        CheckBox2.Checked = model.SaveWallShear
        Select Case model.Behaviour
            Case Model.BehaviourType.InPlane
                RadioButton1.Checked = True
            Case Model.BehaviourType.Rect3D
                RadioButton2.Checked = True
            Case Model.BehaviourType.Quad3D
                RadioButton3.Checked = True
            ' For any other Behaviour value no radio button is checked, so a later Button1 click
            ' falls into its Else branch and stores Quad3D.
            Case Else
                ThemeManagementUI.ShowMessage.CustomBoxMsgs("frmAvancedOptions_err1", MsgBoxStyle.Exclamation, "3DMacro")

        End Select
        CheckBox1.Visible = m.UserInfo.OneOfUs()
        RadioButton3.Visible = m.UserInfo.OneOfUs()

        ' In WinForms, an index outside -1..3 throws ArgumentOutOfRangeException here.
        ComboBox1.SelectedIndex = model.PhiTypeDefault

        GroupBox1.Enabled = On3DOption()

        CheckBox3.Checked = model.IsParallel
        NumericUpDown1.Value = model.MinNumItemsParallel

        ' On a 32-bit OS the model is switched to x86 at this point, before either button is
        ' pressed. A cancel with Button2 keeps that change.
        If Environment.Is64BitOperatingSystem = False Then
            model.SolverType = Model.SolverTypeEnum.x86
            RB_x64.Enabled = False
        End If
        ' Only RB_x86 is set here. Button1 treats any state where RB_x86 is unchecked as x64.
        RB_x86.Checked = (model.SolverType = Model.SolverTypeEnum.x86)

        ' These lines repeat the enabling logic of RB_x86_CheckedChanged. That handler only fires
        ' when a Checked value actually changes, so it may not run during Prepare.
        CheckBox3.Enabled = (model.SolverType = Model.SolverTypeEnum.x64)

        NumericUpDown1.Enabled = (model.SolverType = Model.SolverTypeEnum.x64)
        Label1.Enabled = (model.SolverType = Model.SolverTypeEnum.x64)

        UC_tolPivot.PreparePure(model, UnitsControl.ValidationType.IntervalLOpen, 0, 1, "", "")
        UC_tolPivotSym.PreparePure(model, UnitsControl.ValidationType.IntervalLOpen, 0, 1, "", "")

        UC_tolPivot.Assign(model.tolPivot, True)
        UC_tolPivotSym.Assign(model.tolPivotSym, True)

        CheckBox4.Checked = model.IsSimpleMode
        ' The flag is cleared only after every control has been loaded. Later user clicks on
        ' RadioButton2 then reach MainForm.
        suspendevent = False
    End Sub


    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' Disposing closes the dialog without copying anything back to the model.
        Me.Dispose()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Any state where neither RadioButton2 nor RadioButton1 is checked maps to Quad3D.
        If RadioButton2.Checked Then
            model.Behaviour = Model.BehaviourType.Rect3D
        ElseIf RadioButton1.Checked Then
            model.Behaviour = Model.BehaviourType.InPlane
        Else
            model.Behaviour = Model.BehaviourType.Quad3D
        End If
        model.NewGenerationThickFrames = CheckBox1.Checked
        model.SaveWallShear = CheckBox2.Checked
        ' If nothing is selected in ComboBox1, this stores -1.
        model.PhiTypeDefault = ComboBox1.SelectedIndex

        model.IsParallel = CheckBox3.Checked
        ' CInt rounds the Decimal value to the nearest integer rather than truncating it.
        model.MinNumItemsParallel = CInt(NumericUpDown1.Value)
        If RB_x86.Checked Then
            model.SolverType = Model.SolverTypeEnum.x86
        Else
            model.SolverType = Model.SolverTypeEnum.x64
        End If

        model.IsSimpleMode = CheckBox4.Checked

        model.tolPivot = UC_tolPivot.GetValue
        model.tolPivotSym = UC_tolPivotSym.GetValue

        Me.Dispose()
    End Sub

    ''' <summary>
    ''' True for the 3D add-on, OneOfUs or IsDravilin users, or one of the serial numbers listed
    ''' below.
    ''' </summary>
    Function On3DOption() As Boolean

        ' The checks run in order, and the first one that matches returns True.
        If model.UserInfo._3DAddOn Then Return True
        If model.UserInfo.OneOfUs Or model.UserInfo.IsDravilin() Then Return True
        If model.UserInfo.SerialNo = "000117" Or
           model.UserInfo.SerialNo = "000118" Or
           model.UserInfo.SerialNo = "000309" Then
            Return True

        ElseIf (model.UserInfo.SerialNo = "000202") Or
            (model.UserInfo.SerialNo = "000203") Then
            Return True

        ElseIf (model.UserInfo.SerialNo = "000166") Or
            (model.UserInfo.SerialNo = "000167") Then
            Return True

        ElseIf (model.UserInfo.SerialNo = "000211") Or
            (model.UserInfo.SerialNo = "000212") Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Both radio buttons share this handler. The parallel options are enabled only while x64 is
    ''' chosen.
    ''' </summary>
    Private Sub RB_x86_CheckedChanged(sender As Object, e As EventArgs) Handles RB_x64.CheckedChanged, RB_x86.CheckedChanged
        CheckBox3.Enabled = RB_x64.Checked
        NumericUpDown1.Enabled = RB_x64.Checked
        Label1.Enabled = RB_x64.Checked
    End Sub

    Private Sub RadioButton2_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton2.CheckedChanged
        If suspendevent Then Exit Sub

        ' CheckedChanged also fires when RadioButton2 is unchecked, so MainForm is called only on
        ' the switch to Rect3D.
        If Me.RadioButton2.Checked Then
            ' modifica eventuali superposizioni degli elementi corner, se attive
            MainForm.CheckSuperpositionColumnCorner()
        End If
    End Sub
End Class
