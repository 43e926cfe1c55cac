' Edits the elevation of one floor level, or the model's base level when no level is given,
' together with the level's comment and seismic flag. The caller runs Prepare with the level and
' model before showing the form. Prepare works out the allowed bounds prev and next from the
' neighbouring levels, sets up the units controls and decides whether the seismic box may be
' toggled. Button1 checks the entry and writes it straight into the level or model. It sets Moved
' only after a confirmed elevation change, so the caller can read NewLevel and Moved once the form
' closes.
Imports ThemeManagementUI
Imports BaseLyr
Imports lang3dm
Public Class frmEditLevel
    Inherits ThemeManagementUI.FormBase

    ''' <summary>
    ''' Model supplied by Prepare; every later handler reads levels, base level and elements from
    ''' it.
    ''' </summary>
    Private CurrentModel As Model

    ''' <summary>
    ''' Nothing selects base-level mode; Prepare and Button1_Click both branch on this.
    ''' </summary>
    Private CurrentLevel As TDBFloorLevel
    Private PrevLevel As TDBFloorLevel
    Private NextLevel As TDBFloorLevel

    ''' <summary>
    ''' Value read from UnitsControl4 when OK passes validation, even if it equals the old
    ''' elevation.
    ''' </summary>
    Public NewLevel As Single
    ''' <summary>
    ''' Reset in Prepare and set True only after a confirmed elevation change, so cancelling or
    ''' saving only comment and seismic leaves it False.
    ''' </summary>
    Public Moved As Boolean

    ''' <summary>
    ''' Lower and upper bounds shown in Label3; in base-level mode prev is 0 and plays no part in
    ''' validation.
    ''' </summary>
    Private prev As Single
    Private [next] As Single

    Public Sub New()
        InitializeComponent()
        InitDictionary()
    End Sub

    Private Sub InitDictionary()
        Button1.Text = Language.GetFromDictionary("frmEditLevel", "Button1", "Text", "Controls")
        Button2.Text = Language.GetFromDictionary("frmEditLevel", "Button2", "Text", "Controls")

        CheckBox1.Text = Language.GetFromDictionary("frmEditLevel", "CheckBox1", "Text", "Controls")
        GroupBox1.Text = Language.GetFromDictionary("frmEditLevel", "GroupBox1", "Text", "Controls")

        Label1.Text = Language.GetFromDictionary("frmEditLevel", "Label1", "Text", "Controls")
        Label2.Text = Language.GetFromDictionary("frmEditLevel", "Label2", "Text", "Controls")
        Label3.Text = Language.GetFromDictionary("frmEditLevel", "Label3", "Text", "Controls")
        Label8.Text = Language.GetFromDictionary("frmEditLevel", "Label8", "Text", "Controls")

        Text = Language.GetFromDictionary("frmEditLevel", "this", "Text", "Controls")

        Label4.Text = Language.GetFromDictionary("frmEditLevel", "Label4", "Text", "Controls")
    End Sub

    Public Sub Prepare(oldlev As TDBFloorLevel, m As Model)
        CurrentModel = m
        ' Reset so a form reused across Prepare calls cannot report an earlier move.
        Moved = False

        CurrentLevel = oldlev
        If CurrentLevel Is Nothing Then
            Me.Text = Language.GetFromDictionary("frmEditLevel", "frmEditLevel_Msg001")
            PrevLevel = Nothing

            ' With no levels the new base level is unconstrained; otherwise it must be less than
            ' the first entry of the level collection.
            If CurrentModel.Levels.Count = 0 Then
                NextLevel = Nothing
                UnitsControl4.PrepareLen(CurrentModel, UnitsControl.ValidationType.None, 0, 1, "", Nothing, Nothing)
            Else
                NextLevel = CurrentModel.Levels.TDBFloorLevelCollection(0)
                [next] = NextLevel.Level
                UnitsControl4.PrepareLen(CurrentModel, UnitsControl.ValidationType.Less, [next], 1, "", Nothing, Nothing)
            End If

            prev = 0

            ' UnitsControl1 shows the old value read-only, while UnitsControl4 holds the editable
            ' new value.
            UnitsControl1.PrepareLen(CurrentModel, UnitsControl.ValidationType.None, 0, 1, "", Nothing, Nothing)
            UnitsControl1.SetReadOnly(True, False)
            UnitsControl1.Assign(CurrentModel.BaseLevel, True, 6)

            UnitsControl4.Assign(CurrentModel.BaseLevel, True, 6)

            ' The base level has no comment or seismic setting, so both controls are locked.
            TextBox5.Text = Language.GetFromDictionary("frmEditLevel", "frmEditLevel_Msg002")
            TextBox5.Enabled = False

            CheckBox1.Checked = False
            CheckBox1.Enabled = False
        Else

            Me.Text = Language.GetFromDictionary("frmEditLevel", "frmEditLevel_Msg003")
            PrevLevel = CurrentLevel.LevelDown
            NextLevel = CurrentLevel.LevelUp

            ' Bounds come from the adjacent levels, e.g. levels at 3.0 below and 6.0 above give
            ' prev 3.0 and next 6.0. The lowest level falls back to the base level as its lower
            ' bound.
            If Not PrevLevel Is Nothing Then
                prev = PrevLevel.Level
            Else
                prev = CurrentModel.BaseLevel
            End If

            If Not NextLevel Is Nothing Then
                [next] = NextLevel.Level
            Else
                ' With no level above, 9999 serves as the upper bound.
                [next] = 9999
            End If

            UnitsControl1.PrepareLen(CurrentModel, UnitsControl.ValidationType.None, 0, 1, "", Nothing, Nothing)
            UnitsControl1.SetReadOnly(True, False)
            UnitsControl1.Assign(CurrentLevel.Level, True, 6)

            ' The entered elevation is checked against the prev–next range under the OpenInterval
            ' rule.
            UnitsControl4.PrepareLen(CurrentModel, UnitsControl.ValidationType.OpenInterval, prev, [next], "", Nothing, Nothing)
            UnitsControl4.Assign(CurrentLevel.Level, True, 6)

            TextBox5.Text = oldlev.Comment
            TextBox5.Enabled = True

            CheckBox1.Enabled = True
            Label4.Visible = False
            CheckBox1.Checked = oldlev.Seismic

            ' For users whose OneOfUs is False, a non-seismic level carrying foundations cannot be
            ' made seismic, and Label4 is shown instead. A foundation counts when a line
            ' foundation's MinZ or a point foundation's ZLevel equals this level's elevation. Exit
            ' For leaves only the inner loop, so the wall loop keeps running, but the outcome is
            ' the same.
            If Not CurrentModel.UserInfo.OneOfUs Then
                If Not oldlev.Seismic Then
                    For Each c As Wall In CurrentModel.Elements.Walls
                        For Each l As LineFoundation In c.Elements.LineFoundations
                            If l.MinZ = CurrentLevel.Level Then
                                CheckBox1.Enabled = False
                                Label4.Visible = True
                                Exit For
                            End If
                        Next
                    Next
                    For Each p As PointFoundation In CurrentModel.Elements.PointFoundations
                        If p.ZLevel = CurrentLevel.Level Then
                            CheckBox1.Enabled = False
                            Label4.Visible = True
                            Exit For
                        End If
                    Next
                End If
            End If

        End If

        ' Must run after prev and next are set, since the label text is built from them.
        UpdateIntervalLabel()

        ' The theme is applied to the form and then again to each UnitsControl found by
        ' UtilBase.GetAll.
        Dim ctr As Control = Me
        ColorManagement.ApplyThemeToControl(ctr, False, False)
        Dim c1 As IEnumerable(Of Control) = UtilBase.GetAll(Me, GetType(UnitsControl))
        For Each c As Control In c1
            ctr = CType(c, UnitsControl)
            ColorManagement.ApplyThemeToControl(ctr, False, False)
            Dim u As UnitsControl = CType(ctr, UnitsControl)
        Next

    End Sub

    ''' <summary>
    ''' Label3 formats the bounds in UnitsControl4's current units, so it is rebuilt whenever those
    ''' units change.
    ''' </summary>
    Private Sub UpdateIntervalLabel()
        If CurrentLevel Is Nothing Then
            If NextLevel Is Nothing Then
                Label3.Text = Language.GetFromDictionary("frmEditLevel", "frmEditLevel_Msg004")
            Else
                Label3.Text = Language.GetFromDictionary("frmEditLevel", "frmEditLevel_Msg005") & " " & UtilBase.FormatUnits([next], DimensionalFiguresLibrary.dfLen, UnitsControl4.CurrentUnits) & "."
            End If
        Else
            Label3.Text = Language.GetFromDictionary("frmEditLevel", "frmEditLevel_Msg006") & " " & UtilBase.FormatUnits(prev, DimensionalFiguresLibrary.dfLen, UnitsControl4.CurrentUnits) & Language.GetFromDictionary("frmEditLevel", "frmEditLevel_Msg007") & " " & UtilBase.FormatUnits([next], DimensionalFiguresLibrary.dfLen, UnitsControl4.CurrentUnits) & "."
        End If
    End Sub

    ''' <summary>
    ''' OK handler; a No answer to either confirmation leaves the form open with nothing changed.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If Not UnitsControl4.IsValid Then
            ShowMessage.CustomBoxMsgs("frmEditLevel_level1", MsgBoxStyle.Exclamation, "3DMacro")
            Exit Sub
        End If

        NewLevel = UnitsControl4.GetValue(0)
        If CurrentLevel Is Nothing Then
            ' An unchanged base level closes without writing anything and without setting Moved.
            If NewLevel = CurrentModel.BaseLevel Then
                Me.Close()
                Exit Sub
            Else
                If ShowMessage.CustomBoxMsgs("frmEditLevel_level2", MsgBoxStyle.Critical + MsgBoxStyle.YesNo + MsgBoxStyle.Question, "3DMacro") = MsgBoxResult.No Then Exit Sub
                CurrentModel.BaseLevel = NewLevel
            End If
        Else
            ' An unchanged elevation still saves the comment and seismic flag, but Moved stays
            ' False.
            If NewLevel = CurrentLevel.Level Then
                CurrentLevel.Comment = TextBox5.Text
                CurrentLevel.Seismic = CheckBox1.Checked
                Me.Close()
                Exit Sub
            Else
                If ShowMessage.CustomBoxMsgs("frmEditLevel_level3", MsgBoxStyle.Critical + MsgBoxStyle.YesNo + MsgBoxStyle.Question, "3DMacro") = MsgBoxResult.No Then Exit Sub
                CurrentLevel.Level = NewLevel
                CurrentLevel.Comment = TextBox5.Text
                CurrentLevel.Seismic = CheckBox1.Checked
            End If
        End If
        Moved = True
        Me.Close()
    End Sub

    ''' <summary>
    ''' Cancel; Moved keeps the False set by Prepare.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    Private Sub UnitsControl4_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UnitsControl4.Load
    End Sub

    ''' <summary>
    ''' A change of units only changes how the bounds are displayed, so the label is refreshed.
    ''' </summary>
    Private Sub UnitsControl4_UnitsClick(ByVal NewUnits As BaseLyr.UnitSet) Handles UnitsControl4.UnitsClick
        UpdateIntervalLabel()
    End Sub


    ''' <summary>
    ''' Keeps OK enabled only while the entry is valid; Button1_Click checks IsValid again before
    ''' using the value.
    ''' </summary>
    Private Sub UnitsControl4_ValueChanged() Handles UnitsControl4.ValueChanged
        If UnitsControl4.IsValid Then
            Button1.Enabled = True
        Else
            Button1.Enabled = False
        End If
    End Sub

End Class
