' A dialog for editing either the model's base level or one floor level. The caller must run
' Prepare before showing it: Prepare stores the model and level, finds the neighbouring levels,
' and gives UnitsControl4 the bounds it validates against. UpdateIntervalLabel shows those same
' bounds as text. Button1_Click reads the validated value rounded to three decimals and asks for
' confirmation only when the elevation changed. It then writes the value back to the model or the
' level and leaves it in the public NewLevel field. The ValueChanged handler keeps the confirm
' button enabled only while the entry is valid.
Imports _3DMCore
Imports BaseLyr
Imports ModelManagement
Imports ThemeManagementUI

Public Class frmEditLevel2
    Private curModel As Model
    ''' <summary>
    ''' Prepare sets this, each later handler branches on it, and Button1_Click writes the edits
    ''' straight into this object.
    ''' </summary>
    Public CurrentLevel As TDBFloorLevel 'nullo per base level
    Private PrevLevel As TDBFloorLevel
    Private NextLevel As TDBFloorLevel
    Public NewLevel As Single
    ''' <summary>
    ''' prev and next bound the allowed elevation; the same values feed UnitsControl4's validation
    ''' and the Label3 text.
    ''' </summary>
    Private prev As Single
    Private [next] As Single
    Public Sub New()
        ' This call is required by the designer.
        Me.InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        Me.InitDictionary()
        ThemeManagementUI.ColorManagement.ApplyThemeToControl(Me, False, False)
        ThemeManagementUI.ColorManagement.ApplyThemeToControl(Me.UnitsControl1, False, False)
        ThemeManagementUI.ColorManagement.ApplyThemeToControl(Me.UnitsControl4, False, False)
    End Sub

    Private Sub InitDictionary()
        Me.Button1.Text = lang3dm.Language.GetFromDictionary("frmEditLevel" ,"Button1" ,"Text" ,"Controls")
        Me.Button2.Text = lang3dm.Language.GetFromDictionary("frmEditLevel" ,"Button2" ,"Text" ,"Controls")
        Me.CheckBox1.Text = lang3dm.Language.GetFromDictionary("frmEditLevel" ,"CheckBox1" ,"Text" ,"Controls")
        Me.GroupBox1.Text = lang3dm.Language.GetFromDictionary("frmEditLevel" ,"GroupBox1" ,"Text" ,"Controls")
        Me.Label1.Text = lang3dm.Language.GetFromDictionary("frmEditLevel" ,"Label1" ,"Text" ,"Controls")
        Me.Label2.Text = lang3dm.Language.GetFromDictionary("frmEditLevel" ,"Label2" ,"Text" ,"Controls")
        Me.Label3.Text = lang3dm.Language.GetFromDictionary("frmEditLevel" ,"Label3" ,"Text" ,"Controls")
        Me.Label8.Text = lang3dm.Language.GetFromDictionary("frmEditLevel" ,"Label8" ,"Text" ,"Controls")
        Me.Text = lang3dm.Language.GetFromDictionary("frmEditLevel" ,"this" ,"Text" ,"Controls")
        Me.Label4.Text = lang3dm.Language.GetFromDictionary("frmEditLevel" ,"Label4" ,"Text" ,"Controls")
    End Sub

    ''' <summary>
    ''' LevelCollection is used only when a floor level is edited; the base-level case reads its
    ''' neighbour from the model's own Levels instead.
    ''' </summary>
    Public Sub Prepare(ByVal oldlev As TDBFloorLevel, ByVal m As Model, ByRef LevelCollection As TDBFloorLevelCollection)
        Me.curModel = m
        Me.CurrentLevel = oldlev 'nullo per base level
        If Me.CurrentLevel Is Nothing Then
            Me.Text = lang3dm.Language.GetFromDictionary("frmEditLevel" ,"frmEditLevel_Msg001")
            Me.PrevLevel = Nothing
            ' With no levels in the model, nothing caps the base level, so the entry gets no
            ' validation at all.
            If Me.curModel.Levels.Count = 0 Then
                Me.NextLevel = Nothing
                Me.UnitsControl4.PrepareLen(Me.curModel ,UnitsControl.ValidationType.None ,0 ,1 ,"" ,Nothing ,Nothing)
            Else
                ' For the base level, the model's first level is taken as the only neighbour, and
                ' the new base level must stay below its elevation.
                Me.NextLevel = Me.curModel.Levels.TDBFloorLevelCollection(0)
                Me.next = Me.NextLevel.Level
                Me.UnitsControl4.PrepareLen(Me.curModel ,UnitsControl.ValidationType.Less ,Me.next ,1 ,"" ,Nothing ,Nothing)
            End If
            ' prev is not used by UpdateIntervalLabel or the base-level validation in this branch.
            Me.prev = 0
            Me.UnitsControl1.PrepareLen(Me.curModel ,UnitsControl.ValidationType.None ,0 ,1 ,"" ,Nothing ,Nothing)
            ' UnitsControl1 shows the elevation as it was, read-only, next to the editable
            ' UnitsControl4.
            Me.UnitsControl1.SetReadOnly(True, False)
            Me.UnitsControl1.Assign(Me.curModel.BaseLevel ,True)
            Me.UnitsControl4.Assign(Me.curModel.BaseLevel ,True)
            Me.TextBox5.Text = lang3dm.Language.GetFromDictionary("frmEditLevel" ,"frmEditLevel_Msg002")
            ' The base level has no comment or seismic flag of its own, so both inputs are locked.
            Me.TextBox5.Enabled = False
            Me.CheckBox1.Checked = False
            Me.CheckBox1.Enabled = False
        Else
            Me.Text = lang3dm.Language.GetFromDictionary("frmEditLevel" ,"frmEditLevel_Msg003")
            ' Missing neighbours fall back to the base level below and 9999 above. Example: base
            ' 0, levels at 3 and 6, editing 3 gives the interval (0, 6); editing 6 gives (3,
            ' 9999).
            Me.PrevLevel = LevelOperations.LevelDown(LevelCollection ,Me.CurrentLevel)
            Me.NextLevel = LevelOperations.LevelUp(LevelCollection ,Me.CurrentLevel)
            If Not Me.PrevLevel Is Nothing Then
                Me.prev = Me.PrevLevel.Level
            Else
                Me.prev = curModel.BaseLevel
            End If
            If Not Me.NextLevel Is Nothing Then
                Me.next = Me.NextLevel.Level
            Else
                Me.next = 9999
            End If
            Me.UnitsControl1.PrepareLen(Me.curModel ,UnitsControl.ValidationType.None ,0 ,1 ,"" ,Nothing ,Nothing)
            Me.UnitsControl1.SetReadOnly(True, False)
            Me.UnitsControl1.Assign(Me.CurrentLevel.Level ,True)
            ' The level stays strictly between its neighbours, so no two levels share an elevation.
            Me.UnitsControl4.PrepareLen(Me.curModel ,UnitsControl.ValidationType.OpenInterval ,prev ,[next] ,"" ,Nothing ,Nothing)
            Me.UnitsControl4.Assign(Me.CurrentLevel.Level ,True)
            Me.TextBox5.Text = oldlev.Comment
            Me.TextBox5.Enabled = True
            ' For a non-seismic level, finding a wall line foundation or point foundation at
            ' exactly this elevation locks the seismic checkbox and shows Label4. GoTo aext jumps
            ' past the lines that would unlock it again.
            If oldlev.Seismic = False Then
                For Each wallItem As Wall In curModel.Elements.Walls
                    For Each findmb As LineFoundation In wallItem.Elements.LineFoundations
                        ' The match uses exact equality of Single values, so a foundation only
                        ' slightly off the level does not count.
                        If findmb.MinZ = Me.CurrentLevel.Level Then
                            Me.CheckBox1.Enabled = False
                            Label4.Visible = True
                            GoTo aext
                        End If
                    Next
                    For Each findmb As PointFoundation In curModel.Elements.PointFoundations
                        If findmb.ZLevel = Me.CurrentLevel.Level Then
                            Me.CheckBox1.Enabled = False
                            Label4.Visible = True
                            GoTo aext
                        End If
                    Next
                Next
            End If
            ' Reached when the level is already seismic or when no foundation matched.
            Me.CheckBox1.Enabled = True
            Label4.Visible = False
aext:
            ' The checkbox always shows the stored flag, whether it is locked or not.
            Me.CheckBox1.Checked = oldlev.Seismic
        End If
        Me.UpdateIntervalLabel()
    End Sub

    ''' <summary>
    ''' Values are formatted in UnitsControl4's current units, so the text must be rebuilt whenever
    ''' those units change.
    ''' </summary>
    Private Sub UpdateIntervalLabel()
        If Me.CurrentLevel Is Nothing Then
            If Me.NextLevel Is Nothing Then
                Me.Label3.Text = lang3dm.Language.GetFromDictionary("frmEditLevel" ,"frmEditLevel_Msg004")
            Else
                Me.Label3.Text = lang3dm.Language.GetFromDictionary("frmEditLevel" ,"frmEditLevel_Msg005") & " " & UtilBase.FormatUnits(Me.next ,DimensionalFiguresLibrary.dfLen ,Me.UnitsControl4.CurrentUnits) & "."
            End If
        Else
            Me.Label3.Text = lang3dm.Language.GetFromDictionary("frmEditLevel" ,"frmEditLevel_Msg006") & " " & UtilBase.FormatUnits(Me.prev ,DimensionalFiguresLibrary.dfLen ,Me.UnitsControl4.CurrentUnits) & lang3dm.Language.GetFromDictionary("frmEditLevel" ,"frmEditLevel_Msg007") & " " & UtilBase.FormatUnits(Me.next ,DimensionalFiguresLibrary.dfLen ,Me.UnitsControl4.CurrentUnits) & "."
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object ,ByVal e As System.EventArgs) Handles Button1.Click
        ' Blocks saving an out-of-range value even though ValueChanged normally disables this
        ' button.
        If Not Me.UnitsControl4.IsValid Then
            ShowMessage.CustomBoxMsgs("frmEditLevel_level1" ,MsgBoxStyle.Exclamation ,"3DMacro")
            Exit Sub
        End If
        Me.NewLevel = Me.UnitsControl4.GetValue(0)
        ' Rounding to three decimals keeps tiny input noise from counting as a change. Example:
        ' 3.0004 becomes 3.0, which equals a stored 3.0 and is treated as unchanged.
        Me.NewLevel = Math.Round(Me.NewLevel ,3)
        If Me.CurrentLevel Is Nothing Then 'base level
            ' An unchanged base level closes the dialog without a confirmation prompt.
            If Me.NewLevel = Me.curModel.BaseLevel Then
                Me.Close()
                Exit Sub
            End If
            ' A negative base level gets its own warning text. Answering No leaves the dialog open
            ' and the model untouched.
            If ShowMessage.CustomBoxMsgs(If(Me.NewLevel < 0 ,"frmEditLevel_Neglevel" ,"frmEditLevel_level2") ,MsgBoxStyle.Critical Or MsgBoxStyle.YesNo Or MsgBoxStyle.Question ,"3DMacro") = MsgBoxResult.No Then Exit Sub
            Me.curModel.BaseLevel = Me.NewLevel
        Else
            ' When the elevation is unchanged, the comment and seismic flag are still saved, but
            ' without asking.
            If Me.NewLevel = Me.CurrentLevel.Level Then
                Me.CurrentLevel.Comment = Me.TextBox5.Text
                Me.CurrentLevel.Seismic = Me.CheckBox1.Checked
                Me.Close()
                Exit Sub
            End If
            If ShowMessage.CustomBoxMsgs("frmEditLevel_level3" ,MsgBoxStyle.Critical Or MsgBoxStyle.YesNo Or MsgBoxStyle.Question ,"3DMacro") = MsgBoxResult.No Then Exit Sub
            ' The level's elevation, comment and flag change only after the user confirms.
            Me.CurrentLevel.Level = Me.NewLevel
            Me.CurrentLevel.Comment = Me.TextBox5.Text
            Me.CurrentLevel.Seismic = Me.CheckBox1.Checked
        End If
        Me.Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object ,ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    Private Sub UnitsControl4_Load(ByVal sender As Object ,ByVal e As System.EventArgs) Handles UnitsControl4.Load

    End Sub

    ''' <summary>
    ''' Rebuilds the interval text in the newly chosen units.
    ''' </summary>
    Private Sub UnitsControl4_UnitsClick(ByVal NewUnits As BaseLyr.UnitSet) Handles UnitsControl4.UnitsClick
        Me.UpdateIntervalLabel()
    End Sub

    ''' <summary>
    ''' Keeps the confirm button in step with the validity of the entry.
    ''' </summary>
    Private Sub UnitsControl4_ValueChanged() Handles UnitsControl4.ValueChanged
        If Me.UnitsControl4.IsValid Then
            Me.Button1.Enabled = True
        Else
            Me.Button1.Enabled = False
        End If
    End Sub


End Class
