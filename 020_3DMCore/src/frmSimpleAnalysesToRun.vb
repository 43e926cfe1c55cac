''' <summary>
''' Asks which analyses of a static analysis unit to run, with one checkbox for the force analysis
''' and one for the displacement analysis. Prepare builds the prompt, sets the checkboxes from the
''' unit and stores the unit. The caller then shows the form and reads Ok together with the checkbox
''' states.
''' </summary>
Public Class frmSimpleAnalysesToRun
    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        Me.InitDictionary()
        ThemeManagementUI.ColorManagement.ApplyThemeToControl(Me, False, False)
    End Sub
    Private Sub InitDictionary()
        Me.Button1.Text = lang3dm.Language.GetFromDictionary("frmSimpleAnalysesToRun", "Button1", "Text", "Controls")
        Me.Button2.Text = lang3dm.Language.GetFromDictionary("frmSimpleAnalysesToRun", "Button2", "Text", "Controls")
        Me.CheckBox2.Text = lang3dm.Language.GetFromDictionary("frmSimpleAnalysesToRun", "CheckBox2", "Text", "Controls")
        Me.CheckBox3.Text = lang3dm.Language.GetFromDictionary("frmSimpleAnalysesToRun", "CheckBox3", "Text", "Controls")
        Me.Label1.Text = lang3dm.Language.GetFromDictionary("frmSimpleAnalysesToRun", "Label1", "Text", "Controls")
        Me.Text = lang3dm.Language.GetFromDictionary("frmSimpleAnalysesToRun", "Text", "Text", "Controls")
    End Sub
    ''' <summary>
    ''' Holds the unit given to Prepare so the caller can read it back after the form closes.
    ''' </summary>
    Public AUStatic As AUStatic
    ''' <summary>
    ''' Only Button1 sets this to True, so closing through Button2 or the window's close box leaves
    ''' it False.
    ''' </summary>
    Public Ok As Boolean

    Public Sub Prepare(aus As AUStatic)
        ' The unit name is placed between two dictionary messages and wrapped in literal double
        ' quotes, because """" is one quote character.
        Me.Label1.Text = lang3dm.Language.GetFromDictionary("frmSimpleAnalysesToRun", "frmSimpleAnalysesToRun_Msg001") & """" _
                                                   & aus.Name & """" & lang3dm.Language.GetFromDictionary("frmSimpleAnalysesToRun", "frmSimpleAnalysesToRun_Msg002")

        ' A missing analysis is unchecked and disabled so it cannot be chosen, while an existing
        ' one is checked by default.
        If aus.ForceAnalysis Is Nothing Then
            Me.CheckBox2.Checked = False
            Me.CheckBox2.Enabled = False
        Else
            Me.CheckBox2.Checked = True
            Me.CheckBox2.Enabled = True
        End If


        If aus.DisplacementAnalysis Is Nothing Then
            Me.CheckBox3.Checked = False
            Me.CheckBox3.Enabled = False
        Else
            Me.CheckBox3.Checked = True
            Me.CheckBox3.Enabled = True
        End If
        ' Resetting Ok means a reused form does not keep True from an earlier confirmation.
        Me.Ok = False
        Me.AUStatic = aus

    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Me.Ok = True
        Me.Close()
    End Sub
End Class
