' Asks for the height of a new floor level, checks that it lies between two neighbouring levels,
' and inserts it into the model's level list. The caller must call Prepare before showing the
' form, passing the model and either the selected level or Nothing to insert below the lowest
' level. Prepare fixes the bounds prev and next, sets up the units control and fills in the
' interval label. Button1_Click then reads the value, asks for confirmation, builds the
' TDBFloorLevel and inserts it. After the dialog closes, the caller reads Inserted, NewLevel and
' NewLevelFL.
Imports BaseLyr
Imports _3DMCore
Imports ThemeManagementUI
Public Class frmInsertLevel2
    ''' <summary>
    ''' Standard form for inserting levels:
    ''' </summary>
    ''' <remarks>MUST BE USED AS DIALOG!</remarks>
    Dim model As Model

    ''' <summary>
    ''' These are the neighbours of the insertion point. PrevLevel is Nothing when inserting below
    ''' the lowest level, and NextLevel is Nothing when the selected level has no level above it.
    ''' </summary>
    Dim PrevLevel As TDBFloorLevel
    Dim NextLevel As TDBFloorLevel
    ''' <summary>
    ''' The caller reads these results after the dialog closes. Inserted stays False if the user
    ''' cancels or declines the confirmation, because Prepare resets it.
    ''' </summary>
    Public NewLevel As Single
    Public NewLevelFL As TDBFloorLevel
    Public Inserted As Boolean

    ''' <summary>
    ''' These are the height bounds of the allowed interval, kept so UpdateIntervalLabel can
    ''' reformat them when the units change.
    ''' </summary>
    Dim prev As Single
    Dim [next] As Single

    Sub Prepare(ByVal lowlev As TDBFloorLevel, ByVal m As Model)

        Me.model = m
        Me.Inserted = False

        PrevLevel = lowlev

        If PrevLevel Is Nothing Then
            Me.Text = lang3dm.Language.GetFromDictionary("frmInsertLevel", "frmInsertLevel_Msg001") 'Insert level before the lowest one
            Me.PrevLevel = Nothing
            ' An empty level list has no level to insert below, so a run-time error is raised
            ' instead of preparing the controls.
            If model.Levels.Count = 0 Then
                Error 200
            Else
                Me.NextLevel = model.Levels.TDBFloorLevelCollection(0)
                Me.[next] = Me.NextLevel.Level
                UnitsControl4.PrepareLen(model, UnitsControl.ValidationType.OpenInterval, model.BaseLevel, [next], "", Nothing, Nothing)
                Me.prev = model.BaseLevel
                ' Proposes the midpoint of the two bounds; for example, a base level of 0 and a
                ' lowest level of 3 give 1.5.
                UnitsControl4.Assign(0.5 * (Me.prev + Me.[next]), True, 6)
                TextBox5.Text = lang3dm.Language.GetFromDictionary("frmInsertLevel", "frmInsertLevel_Msg002") 'NewLevel1
                TextBox5.Enabled = False
                CheckBox1.Checked = True
            End If
        Else
            Me.Text = lang3dm.Language.GetFromDictionary("frmInsertLevel", "frmInsertLevel_Msg003") 'Insert level after the selected level

            Me.NextLevel = Me.PrevLevel.LevelUp

            If Not Me.PrevLevel Is Nothing Then
                Me.prev = Me.PrevLevel.Level
            Else
                Me.prev = Me.model.BaseLevel
            End If

            If Not Me.NextLevel Is Nothing Then
                Me.[next] = Me.NextLevel.Level
            Else
                ' When the selected level has no level above it, 9999 serves as the upper bound.
                Me.[next] = 9999
            End If

            UnitsControl4.PrepareLen(model, UnitsControl.ValidationType.OpenInterval, Me.prev, Me.[next], "", Nothing, Nothing)

            UnitsControl4.Assign(0.5 * (Me.prev + Me.[next]), True, 6)
            TextBox5.Text = lang3dm.Language.GetFromDictionary("frmInsertLevel", "frmInsertLevel_Msg004") 'NewLevel1bis
            TextBox5.Enabled = True
            CheckBox1.Enabled = True
            CheckBox1.Checked = True
        End If

        UpdateIntervalLabel()
        ColorManagement.ApplyThemeToControl(Me, False, False)
        ColorManagement.ApplyThemeToControl(UnitsControl4, False, False)
    End Sub
    Private Sub UpdateIntervalLabel()
        Label3.Text = lang3dm.Language.GetFromDictionary("frmInsertLevel", "frmInsertLevel_Msg005") & UtilBase.FormatUnits(Me.prev, DimensionalFiguresLibrary.dfLen, UnitsControl4.CurrentUnits) & lang3dm.Language.GetFromDictionary("frmInsertLevel", "frmInsertLevel_Msg006") & UtilBase.FormatUnits(Me.[next], DimensionalFiguresLibrary.dfLen, UnitsControl4.CurrentUnits) & "."
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If Not Me.UnitsControl4.IsValid Then
            ShowMessage.CustomBoxMsgs("frmInsertLevel_level1", MsgBoxStyle.Exclamation, "3DMacro")
            Exit Sub
        End If

        Me.NewLevel = Me.UnitsControl4.GetValue(0)

        If Me.PrevLevel Is Nothing Then
            ' Answering No keeps the dialog open with nothing inserted, so the user can still edit
            ' the value.
            If ShowMessage.CustomBoxMsgs("frmInsertLevel_level2", MsgBoxStyle.Exclamation Or MsgBoxStyle.YesNo, "3DMacro") = MsgBoxResult.No Then Exit Sub
            NewLevelFL = New TDBFloorLevel(model, Me.NewLevel, Me.TextBox5.Text, Me.CheckBox1.Checked, False)
            ' InsertBeforeAll places the new level ahead of every existing one, and its return
            ' value becomes Inserted.
            Me.Inserted = Me.model.Levels.InsertBeforeAll(Me.NewLevelFL)
        Else
            If ShowMessage.CustomBoxMsgs("frmInsertLevel_level2", MsgBoxStyle.Exclamation Or MsgBoxStyle.YesNo, "3DMacro") = MsgBoxResult.No Then Exit Sub
            NewLevelFL = New TDBFloorLevel(Me.model, Me.NewLevel, Me.TextBox5.Text, Me.CheckBox1.Checked, False)
            ' With no level above the selected one, the new level goes last.
            Me.Inserted = Me.model.Levels.InsertBefore(If(Me.NextLevel Is Nothing, Me.model.Levels.Count, Me.NextLevel.ModelIndex), Me.NewLevelFL)
        End If

        Me.Close()

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    Private Sub UnitsControl4_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UnitsControl4.Load
    End Sub

    ''' <summary>
    ''' The label shows the bounds in the current units, so it is rebuilt on every units change.
    ''' </summary>
    Private Sub UnitsControl4_UnitsClick(ByVal NewUnits As BaseLyr.UnitSet) Handles UnitsControl4.UnitsClick
        UpdateIntervalLabel()
    End Sub

    ''' <summary>
    ''' The OK button stays disabled while the value is invalid, though Button1_Click still checks
    ''' IsValid itself.
    ''' </summary>
    Private Sub UnitsControl4_ValueChanged() Handles UnitsControl4.ValueChanged
        If Me.UnitsControl4.IsValid Then
            Me.Button1.Enabled = True
        Else
            Me.Button1.Enabled = False
        End If
    End Sub

    Private Sub frmInsertLevel_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub
    ''' <summary>
    ''' InitDictionary must follow InitializeComponent because it writes to the controls created
    ''' there. Prepare later replaces the form title and the Label3 text set here.
    ''' </summary>
    Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        InitDictionary()
        ' Add any initialization after the InitializeComponent() call.
    End Sub

    Private Sub InitDictionary()
        Me.Button1.Text = lang3dm.Language.GetFromDictionary("frmInsertLevel", "Button1", "Text", "Controls")
        Me.Button2.Text = lang3dm.Language.GetFromDictionary("frmInsertLevel", "Button2", "Text", "Controls")
        Me.CheckBox1.Text = lang3dm.Language.GetFromDictionary("frmInsertLevel", "CheckBox1", "Text", "Controls")
        Me.GroupBox1.Text = lang3dm.Language.GetFromDictionary("frmInsertLevel", "GroupBox1", "Text", "Controls")
        Me.Label2.Text = lang3dm.Language.GetFromDictionary("frmInsertLevel", "Label2", "Text", "Controls")
        Me.Label3.Text = lang3dm.Language.GetFromDictionary("frmInsertLevel", "Label3", "Text", "Controls")
        Me.Label8.Text = lang3dm.Language.GetFromDictionary("frmInsertLevel", "Label8", "Text", "Controls")
        Me.Text = lang3dm.Language.GetFromDictionary("frmInsertLevel", "this", "Text", "Controls")
    End Sub

End Class
