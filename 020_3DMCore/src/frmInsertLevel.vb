Imports BaseLyr
Imports lang3dm

''' <summary>
''' Collects the data for a new level placed between two existing levels, or between the base level
''' and the first level. Callers read NewLevel, NewLevelFL and Inserted after the form closes.
''' </summary>
Public Class frmInsertLevel
    'this class will manage the data input necessary to introduce a new level between two levels.

    Private theModel As Model

    'as an additional "level" the model can find itself just below its BaseLevel
    'and the first level will be PrevLevel and PrevLevel=nothing means that the new data must be added just below the very first level

    Private PrevLevel As TDBFloorLevel
    Private NextLevel As TDBFloorLevel

    'these are the outputs:
    Public NewLevel As Single
    Public NewLevelFL As TDBFloorLevel
    Public Inserted As Boolean

    ''' <summary>
    ''' prev and next are the lower and upper bounds of the allowed height. Label3 shows them and
    ''' UnitsControl4 validates against them.
    ''' </summary>
    Private prev As Single
    Private [next] As Single

    ''' <summary>
    ''' Must be called before the form is shown. Inserted starts False and only a confirmed OK can
    ''' change it.
    ''' </summary>
    Overloads Sub Prepare(ByVal lowlev As TDBFloorLevel, ByVal m As Model)
        theModel = m
        Inserted = False

        'set the appropriate text for the Form, set the possible levels interval,
        'set the default name for the new level,set the default value for generating objects
        'in the modified interval
        PrevLevel = lowlev
        If (PrevLevel Is Nothing) Then
            Me.Text = Language.GetFromDictionary("frmInsertLevel", "frmInsertLevel_Msg001")
            PrevLevel = Nothing
            'the PrevLevel=nothing case must manage the problem in a 
            'different way because NextLevel=model.Levels(0)
            If (theModel.Levels.Count = 0) Then Error 200
            ' The count check above raises error 200 for a model with no levels, so Levels(0) is
            ' always present here.
            NextLevel = theModel.Levels.TDBFloorLevelCollection(0)
            [next] = NextLevel.Level
            ' Below the first level the range runs from BaseLevel to the first level and uses
            ' OpenInterval validation, like the branch for a level above.
            UnitsControl4.PrepareLen(theModel, UnitsControl.ValidationType.OpenInterval, theModel.BaseLevel, [next])
            prev = theModel.BaseLevel
            ' The default height is the midpoint of the range. For example, bounds 3.0 and 6.0
            ' give 4.5.
            UnitsControl4.Assign(0.5! * (prev + [next]), True)
            TextBox5.Text = Language.GetFromDictionary("frmInsertLevel", "frmInsertLevel_Msg002")
            ' In this branch the name is fixed, so the text box is locked.
            TextBox5.Enabled = False
            CheckBox1.Checked = True
        Else
            Me.Text = Language.GetFromDictionary("frmInsertLevel", "frmInsertLevel_Msg003")
            NextLevel = PrevLevel.LevelUp
            If (PrevLevel Is Nothing) Then prev = theModel.BaseLevel Else prev = PrevLevel.Level
            ' With no level above, the upper bound is capped at 9999.
            If (Not NextLevel Is Nothing) Then [next] = NextLevel.Level Else [next] = 9999.0!
            UnitsControl4.PrepareLen(theModel, UnitsControl.ValidationType.OpenInterval, prev, [next])
            UnitsControl4.Assign(0.5! * (prev + [next]), True)
            TextBox5.Text = Language.GetFromDictionary("frmInsertLevel", "frmInsertLevel_Msg004")
            TextBox5.Enabled = True
            CheckBox1.Enabled = True
            CheckBox1.Checked = True
        End If

        ' Runs after prev and next are set, because the label text is built from them.
        UpdateIntervalLabel()
        ThemeManagementUI.ColorManagement.ApplyThemeToControl(Me)
        For Each fc As UnitsControl In UtilBase.GetAll(Me, GetType(UnitsControl))
            ThemeManagementUI.ColorManagement.ApplyThemeToControl(fc)
        Next
    End Sub

    ''' <summary>
    ''' Called again when the units change, so the bounds are shown in the current units.
    ''' </summary>
    Private Sub UpdateIntervalLabel()
        Label3.Text = Language.GetFromDictionary("frmInsertLevel", "frmInsertLevel_Msg005") _
                        & UtilBase.FormatUnits(prev, dfLen, UnitsControl4.CurrentUnits) _
                        & Language.GetFromDictionary("frmInsertLevel", "frmInsertLevel_Msg006") _
                        & UtilBase.FormatUnits([next], dfLen, UnitsControl4.CurrentUnits) & "."
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        ' Validity is checked again here because Button1 is only disabled after a ValueChanged
        ' event.
        If Not (UnitsControl4.IsValid) Then
            ThemeManagementUI.ShowMessage.CustomBoxMsgs("frmInsertLevel_level1", MsgBoxStyle.Exclamation, "3DMacro")
        Else

            NewLevel = UnitsControl4.GetValue(0)

            If (PrevLevel Is Nothing) Then
                'it means that we are in the case in which the new level is between the very first
                'level and the BaseLevel
                'so it should be present a message similar to the previous one but
                'without the iNextLevel information
                If ThemeManagementUI.ShowMessage.CustomBoxMsgs("frmInsertLevel_level2", MsgBoxStyle.YesNo + MsgBoxStyle.Critical + MsgBoxStyle.Question, "3DMacro") = MsgBoxResult.No Then Exit Sub
                NewLevelFL = New TDBFloorLevel(theModel, NewLevel, TextBox5.Text, CheckBox1.Checked, False)
                Inserted = theModel.Levels.InsertBeforeAll(NewLevelFL)


            Else

                ' Answering No leaves the form open with Inserted still False.
                If ThemeManagementUI.ShowMessage.CustomBoxMsgs("frmInsertLevel_level2", MsgBoxStyle.YesNo + MsgBoxStyle.Critical + MsgBoxStyle.Question, "3DMacro") = MsgBoxResult.No Then Exit Sub
                NewLevelFL = New TDBFloorLevel(theModel, NewLevel, TextBox5.Text, CheckBox1.Checked, False)
                ' Inserted takes the collection's result, so it can be False even after the user
                ' confirms.
                ' With no level above the selected one, the new level goes last.
                Inserted = theModel.Levels.InsertBefore(If(NextLevel Is Nothing, theModel.Levels.Count, NextLevel.ModelIndex), NewLevelFL)

            End If

            Me.Close()
        End If

    End Sub

    ''' <summary>
    ''' Cancel leaves Inserted False, so callers must not use NewLevelFL.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        'no elements assignment should be done
        'the form is not inserted anymore in a Form collection
        Me.Close()
    End Sub


    Private Sub UnitsControl4_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles UnitsControl4.Load

    End Sub

    Private Sub UnitsControl4_UnitsClick(ByVal NewUnits As UnitSet) Handles UnitsControl4.UnitsClick
        UpdateIntervalLabel()
    End Sub

    Private Sub UnitsControl4_ValueChanged() Handles UnitsControl4.ValueChanged
        If Not (UnitsControl4.IsValid) Then
            Button1.Enabled = False
        Else
            Button1.Enabled = True

        End If
    End Sub

    Private Sub frmInsertLevel_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub


    ''' <summary>
    ''' InitDictionary needs the controls created by InitializeComponent. Prepare later overwrites
    ''' Me.Text and Label3.
    ''' </summary>
    Public Sub New()

        ' This method is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        InitDictionary()

    End Sub

    Private Sub InitDictionary()

        Button1.Text = Language.GetFromDictionary("frmInsertLevel", "Button1", "Text", "Controls")
        Button2.Text = Language.GetFromDictionary("frmInsertLevel", "Button2", "Text", "Controls")
        CheckBox1.Text = Language.GetFromDictionary("frmInsertLevel", "CheckBox1", "Text", "Controls")
        GroupBox1.Text = Language.GetFromDictionary("frmInsertLevel", "GroupBox1", "Text", "Controls")
        Label2.Text = Language.GetFromDictionary("frmInsertLevel", "Label2", "Text", "Controls")
        Label3.Text = Language.GetFromDictionary("frmInsertLevel", "Label3", "Text", "Controls")
        Label8.Text = Language.GetFromDictionary("frmInsertLevel", "Label8", "Text", "Controls")

        Me.Text = Language.GetFromDictionary("frmInsertLevel", "this", "Text", "Controls")

    End Sub

End Class
