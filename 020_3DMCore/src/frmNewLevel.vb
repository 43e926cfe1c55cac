' A dialog that collects the height of a new floor level and the options for copying objects onto
' it. Prepare stores the model, sets up two length inputs (an absolute height, or a height above
' the topmost level) and fills in defaults taken from the existing levels. Each control event
' updates the matching public field and calls UpdateComment. UpdateComment works out the resulting
' absolute height, enables or disables the confirm button and rewrites the summary label. The
' caller reads ToCreate and the public fields after the form closes, and ToCreate becomes True
' only when the confirm button accepts a valid height.
Imports BaseLyr
Imports lang3dm
Imports ThemeManagementUI
Imports ThemeManagementUI.ColorManagement


Public Class frmNewLevel
    ''' <summary>
    ''' Set by Prepare. UpdateComment, the units handler and the confirm button all read its Levels
    ''' and BaseLevel, so Prepare has to run before the form is used.
    ''' </summary>
    Dim model As Model
    ''' <summary>
    ''' Reset to False by Prepare and set to True only at the end of ToolStripButton1_Click, so
    ''' closing the form any other way leaves it False.
    ''' </summary>
    Public ToCreate As Boolean
    ''' <summary>
    ''' Absolute height of the new level. In relative mode the increment has already been added to
    ''' the top level, or to BaseLevel when there are no levels.
    ''' </summary>
    Public NewLevel As Single
    Public NewLevelComment As String
    Public NewLevelSeismic As Boolean
    Public CopyObjects As Boolean
    Public CopyLines As Boolean
    Public IncludeOpenings As Boolean
    Public CopyFloors As Boolean
    Public CopyColumns As Boolean
    Public CopySelectionOnly As Boolean

    ''' <summary>
    ''' The default height repeats the last storey height. With no levels the default is
    ''' BaseLevel+300 and the increment is 300. With one level at 300 over a base of 0, the
    ''' increment is 300 and the absolute height is 600. With levels at 300 and 620, the increment
    ''' is 320 and the absolute height is 940.
    ''' </summary>
    Public Sub Prepare(m As Model, u As UnitSet, Optional EnableCopy As Boolean = False, Optional CopySelectionEnabled As Boolean = False, Optional DefaultCopySelection As Boolean = False)
        model = m
        ToCreate = False
        CheckBox1.Checked = True
        ' The absolute input only accepts values above BaseLevel, and the increment input only
        ' accepts positive values.
        UnitsControl1.PrepareLen(model, UnitsControl.ValidationType.Larger, model.BaseLevel, 1, "")
        UnitsControl2.PrepareLen(model, UnitsControl.ValidationType.Positive, 0, 1, "")
        UnitsControl1.SetUnits(u)
        UnitsControl2.SetUnits(u)

        If model.Levels.Count = 0 Then
            UnitsControl1.Assign(model.BaseLevel + 300)
            UnitsControl2.Assign(300)

            'Non ci sono livelli oltre a quello base
            UnitsControl2.Enabled = (model.BaseLevel <> 0)
            ' When there are no levels and the base is at 0, only the absolute input is offered.
            RadioButton2.Enabled = (model.BaseLevel <> 0)
            RadioButton1.Checked = (model.BaseLevel = 0)
            RadioButton2.Checked = Not RadioButton1.Checked
            UnitsControl1.SetFocus()
        Else
            If (model.Levels.Count = 1) Then
                ' With a single level, the increment is measured from BaseLevel rather than from a
                ' previous level.
                UnitsControl2.Assign(model.Levels.TDBFloorLevelCollection(model.Levels.Count - 1).Level - model.BaseLevel)
                UnitsControl1.Assign(2 * model.Levels.TDBFloorLevelCollection(model.Levels.Count - 1).Level - model.BaseLevel)
            Else
                UnitsControl2.Assign(model.Levels.TDBFloorLevelCollection(model.Levels.Count - 1).Level - model.Levels.TDBFloorLevelCollection(model.Levels.Count - 2).Level)
                UnitsControl1.Assign(2 * model.Levels.TDBFloorLevelCollection(model.Levels.Count - 1).Level - model.Levels.TDBFloorLevelCollection(model.Levels.Count - 2).Level)
            End If
            ' Labels the relative option with the current top-level height, in the units passed
            ' in.
            RadioButton2.Text = Language.GetFromDictionary("frmNewLevel", "frmNewLevel_Msg001") & FormatUnits(model.Levels.TDBFloorLevelCollection(model.Levels.Count - 1).Level, DimensionalFiguresLibrary.dfLen, u)
            TextBox5.Text = ""
            UnitsControl2.Enabled = True
            RadioButton2.Enabled = True
            RadioButton2.Checked = True
            UnitsControl2.SetFocus()
        End If

        ' The final focus goes to whichever input is enabled, overriding the SetFocus calls made
        ' in the branches above.
        If UnitsControl1.Enabled Then
            UnitsControl1.SetFocus()
        Else
            UnitsControl2.SetFocus()
        End If

        'Setting default Parameters for copy
        CopyLines = True
        CopyFloors = True
        CopyColumns = True
        IncludeOpenings = False


        'If CopySelectionOnly=true then the create and copy will work only on the selection
        If Not CopySelectionEnabled Then DefaultCopySelection = False
        CopySelectionOnly = DefaultCopySelection


        CopyObjects = False
        CheckBox2.Enabled = EnableCopy
        ' When the value really changes, the CheckBox2 handler brings CopyObjects and GroupBox2
        ' back in line with this state.
        CheckBox2.Checked = EnableCopy
        GroupBox2.Enabled = EnableCopy
        CheckBox3.Checked = CopyLines
        CheckBox6.Checked = IncludeOpenings
        CheckBox4.Checked = CopyColumns
        CheckBox5.Checked = CopyFloors

        RadioButton4.Enabled = CopySelectionEnabled 'CopySelectionOnly distinguishes between copy and select
        ' The handlers for RadioButton3 and RadioButton4 act only on the button that becomes
        ' checked, so CopySelectionOnly ends up matching the radio that is set here.
        If CopySelectionOnly Then RadioButton4.Checked = True Else RadioButton3.Checked = True

        ApplyThemeToControl(Me)

        'Style
        For Each c As UnitsControl In GetAll(Me, GetType(UnitsControl))
            ApplyThemeToControl(c)
        Next

        'necessario x togliere gurdo brutto!!
        UpdateComment()


    End Sub


    ''' <summary>
    ''' Switching mode enables only the matching input and refreshes the summary.
    ''' </summary>
    Private Sub RadioButton1_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton1.CheckedChanged
        UnitsControl1.Enabled = RadioButton1.Checked
        If RadioButton1.Checked Then UnitsControl1.SetFocus()
        UpdateComment()
    End Sub

    Private Sub RadioButton2_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton2.CheckedChanged
        UnitsControl2.Enabled = RadioButton2.Checked
        If RadioButton2.Checked Then UnitsControl2.SetFocus()
        UpdateComment()
    End Sub

    ''' <summary>
    ''' Editing the absolute value selects absolute mode automatically. UnitsControl2_ValueChanged
    ''' does the same for relative mode.
    ''' </summary>
    Private Sub UnitsControl1_ValueChanged() Handles UnitsControl1.ValueChanged
        RadioButton1.Checked = True
        UpdateComment()
    End Sub

    ''' <summary>
    ''' Relabels the top level in the newly chosen units. It is skipped when there are no levels,
    ''' because there is no top level to show.
    ''' </summary>
    Private Sub UnitsControl2_UnitsClick(NewUnits As UnitSet) Handles UnitsControl2.UnitsClick
        If model.Levels.Count = 0 Then Exit Sub

        RadioButton2.Text = Language.GetFromDictionary("frmNewLevel", "frmNewLevel_Msg002") & FormatUnits(model.Levels.TDBFloorLevelCollection(model.Levels.Count - 1).Level, DimensionalFiguresLibrary.dfLen, UnitsControl2.CurrentUnits)
        UpdateComment()
    End Sub

    Private Sub UnitsControl2_ValueChanged() Handles UnitsControl2.ValueChanged
        RadioButton2.Checked = True
        UpdateComment()
    End Sub

    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox1.CheckedChanged
        UpdateComment()
    End Sub

    ''' <summary>
    ''' Sends focus straight on to the active input, so the user can type at once.
    ''' </summary>
    Private Sub frmNewLevel_GotFocus(sender As Object, e As EventArgs) Handles Me.GotFocus

        If UnitsControl1.Enabled Then
            UnitsControl1.Focus()
        Else
            UnitsControl2.Focus()
        End If
        UpdateComment()
    End Sub

    Private Sub frmNewLevel_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        If UnitsControl1.Enabled Then
            UnitsControl1.SetFocus()
        Else
            UnitsControl2.SetFocus()
        End If
        UpdateComment()
    End Sub

    Private Sub Label8_Click(sender As Object, e As EventArgs) Handles Label8.Click

    End Sub

    Private Sub CheckBox2_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox2.CheckedChanged
        ' CopyObjects follows this box, and the copy options group is usable only while it is
        ' ticked.
        CopyObjects = CheckBox2.Checked
        GroupBox2.Enabled = CopyObjects
        UpdateComment()
    End Sub

    Private Sub CheckBox3_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox3.CheckedChanged
        CopyLines = CheckBox3.Checked
        UpdateComment()
    End Sub

    Private Sub CheckBox4_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox4.CheckedChanged
        CopyColumns = CheckBox4.Checked
        UpdateComment()
    End Sub

    Private Sub CheckBox5_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox5.CheckedChanged
        CopyFloors = CheckBox5.Checked
        UpdateComment()
    End Sub

    ''' <summary>
    ''' Acts only when this button becomes checked, so unchecking the other radio does not overwrite
    ''' CopySelectionOnly.
    ''' </summary>
    Private Sub RadioButton3_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton3.CheckedChanged
        If RadioButton3.Checked Then
            CopySelectionOnly = False
            UpdateComment()
        End If
    End Sub

    Private Sub RadioButton4_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton4.CheckedChanged
        If RadioButton4.Checked Then
            CopySelectionOnly = True
            UpdateComment()
        End If
    End Sub


    ''' <summary>
    ''' Confirm works out NewLevel the same way UpdateComment does. For example, with top level 620
    ''' and an increment of 320, NewLevel is 940. On invalid input a message is shown and the form
    ''' stays open with ToCreate still False.
    ''' </summary>
    Private Sub ToolStripButton1_Click(sender As Object, e As EventArgs) Handles ToolStripButton1.Click
        NewLevelComment = TextBox5.Text
        NewLevelSeismic = CheckBox1.Checked
        If RadioButton1.Checked Then
            If UnitsControl1.IsValid Then
                NewLevel = UnitsControl1.GetValue(0)
            Else
                ShowMessage.CustomBoxMsgs("frmNewLevel_novalue", MsgBoxStyle.Exclamation, "3DMacro")
                Exit Sub
            End If
        Else
            If UnitsControl2.IsValid Then
                If model.Levels.Count = 0 Then
                    NewLevel = UnitsControl2.GetValue(0) + model.BaseLevel
                Else
                    NewLevel = UnitsControl2.GetValue(0) + model.Levels.TDBFloorLevelCollection(model.Levels.Count - 1).Level
                End If
            Else
                ShowMessage.CustomBoxMsgs("frmNewLevel_novalue", MsgBoxStyle.Exclamation, "3DMacro")
                Exit Sub
            End If
        End If
        ToCreate = True
        Me.Close()
    End Sub

    ''' <summary>
    ''' Cancel closes the form and leaves ToCreate as Prepare set it, False.
    ''' </summary>
    Private Sub ToolStripButton2_Click(sender As Object, e As EventArgs) Handles ToolStripButton2.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Recomputed after every change. The button text is reset to its default first and replaced
    ''' only when copying is on. On invalid input the confirm button is disabled and the method
    ''' exits early, so the label keeps only the error message. Otherwise the label is built from
    ''' dictionary fragments around the quoted button text and the height string.
    ''' </summary>
    Private Sub UpdateComment()
        Dim LevelNewAll As Single
        Dim LevelNewAllStr As String

        ' Including openings is only offered while lines are copied.
        CheckBox6.Enabled = CheckBox3.Checked

        ToolStripButton1.Text = Language.GetFromDictionary("frmNewLevel", "frmNewLevel_Msg003")
        If RadioButton1.Checked Then
            If UnitsControl1.IsValid Then
                LevelNewAll = UnitsControl1.GetValue(0)
                ToolStripButton1.Enabled = True
            Else
                Label1.Text = Language.GetFromDictionary("frmNewLevel", "frmNewLevel_Msg004")
                ToolStripButton1.Enabled = False
                Exit Sub
            End If
        Else
            If UnitsControl2.IsValid Then
                If model.Levels.Count = 0 Then
                    LevelNewAll = UnitsControl2.GetValue(0) + model.BaseLevel
                    ToolStripButton1.Enabled = True
                Else
                    LevelNewAll = UnitsControl2.GetValue(0) + model.Levels.TDBFloorLevelCollection(model.Levels.Count - 1).Level
                    ToolStripButton1.Enabled = True
                End If
            Else
                Label1.Text = Language.GetFromDictionary("frmNewLevel", "frmNewLevel_Msg005")
                ToolStripButton1.Enabled = False
                Exit Sub
            End If
        End If

        ' The " cm" suffix is fixed and does not follow the units chosen in the inputs.
        LevelNewAllStr = FormatStd(LevelNewAll) & " cm"
        If CheckBox2.Checked Then
            ' RadioButton4 gives the selection-only wording, and any other state gives the
            ' copy-all wording.
            If RadioButton4.Checked Then
                ToolStripButton1.Text = Language.GetFromDictionary("frmNewLevel", "frmNewLevel_Msg006")
                Label1.Text = Language.GetFromDictionary("frmNewLevel", "frmNewLevel_Msg013") & " """ & ToolStripButton1.Text & """ " & Language.GetFromDictionary("frmNewLevel", "frmNewLevel_Msg007") & LevelNewAllStr & Language.GetFromDictionary("frmNewLevel", "frmNewLevel_Msg008")
            Else
                ToolStripButton1.Text = Language.GetFromDictionary("frmNewLevel", "frmNewLevel_Msg009")
                Label1.Text = Language.GetFromDictionary("frmNewLevel", "frmNewLevel_Msg013") & " """ & ToolStripButton1.Text & """ " & Language.GetFromDictionary("frmNewLevel", "frmNewLevel_Msg010") & LevelNewAllStr & Language.GetFromDictionary("frmNewLevel", "frmNewLevel_Msg011")
            End If
        Else
            Label1.Text = Language.GetFromDictionary("frmNewLevel", "frmNewLevel_Msg013") & " """ & ToolStripButton1.Text & """ " & Language.GetFromDictionary("frmNewLevel", "frmNewLevel_Msg012") & LevelNewAllStr & "."
        End If
    End Sub

    ''' <summary>
    ''' This handler only stores the flag and does not refresh the summary.
    ''' </summary>
    Private Sub CheckBox6_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox6.CheckedChanged
        IncludeOpenings = CheckBox6.Checked
    End Sub

    Sub New()
        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()
        ' Runs after InitializeComponent, so the dictionary texts replace the designer texts.
        InitDictionary()
    End Sub

    Private Sub InitDictionary()
        ' Each text is looked up by form name, control name, property "Text" and section
        ' "Controls".
        CheckBox1.Text = Language.GetFromDictionary("frmNewLevel", "CheckBox1", "Text", "Controls")
        CheckBox2.Text = Language.GetFromDictionary("frmNewLevel", "CheckBox2", "Text", "Controls")
        CheckBox3.Text = Language.GetFromDictionary("frmNewLevel", "CheckBox3", "Text", "Controls")
        CheckBox4.Text = Language.GetFromDictionary("frmNewLevel", "CheckBox4", "Text", "Controls")
        CheckBox5.Text = Language.GetFromDictionary("frmNewLevel", "CheckBox5", "Text", "Controls")
        CheckBox6.Text = Language.GetFromDictionary("frmNewLevel", "CheckBox6", "Text", "Controls")
        GroupBox1.Text = Language.GetFromDictionary("frmNewLevel", "GroupBox1", "Text", "Controls")
        GroupBox2.Text = Language.GetFromDictionary("frmNewLevel", "GroupBox2", "Text", "Controls")
        Label1.Text = Language.GetFromDictionary("frmNewLevel", "Label1", "Text", "Controls")
        Label8.Text = Language.GetFromDictionary("frmNewLevel", "Label8", "Text", "Controls")
        RadioButton1.Text = Language.GetFromDictionary("frmNewLevel", "RadioButton1", "Text", "Controls")
        RadioButton2.Text = Language.GetFromDictionary("frmNewLevel", "RadioButton2", "Text", "Controls")
        RadioButton3.Text = Language.GetFromDictionary("frmNewLevel", "RadioButton3", "Text", "Controls")
        RadioButton4.Text = Language.GetFromDictionary("frmNewLevel", "RadioButton4", "Text", "Controls")
        ' The form title uses the key "this" rather than a control name.
        Me.Text = Language.GetFromDictionary("frmNewLevel", "this", "Text", "Controls")
        ToolStripButton1.Text = Language.GetFromDictionary("frmNewLevel", "ToolStripButton1", "Text", "Controls")
        ToolStripButton2.Text = Language.GetFromDictionary("frmNewLevel", "ToolStripButton2", "Text", "Controls")
    End Sub
End Class
