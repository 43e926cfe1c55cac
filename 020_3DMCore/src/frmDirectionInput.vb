' A dialog for editing a direction vector. Prepare must be called first: it sets ChosenDirection
' to a new vector built from the given one and shows that direction in the input control. The
' first toolbar button writes the control's direction into ChosenDirection and closes. The second
' only closes, so ChosenDirection keeps the value from Prepare.
Imports BaseLyr
Imports ThemeManagementUI
Imports lang3dm

Public Class frmDirectionInput

    Public ChosenDirection As Vector3F

    Public Sub New()

        InitializeComponent()
        InitDictionary()

        ColorManagement.ApplyThemeToControl(Me, False, False)

    End Sub

    Private Sub InitDictionary()
        Me.Text = Language.GetFromDictionary("frmDirectionInput", "Text", "Text", "Controls")
        ToolStripButton1.Text = Language.GetFromDictionary("frmDirectionInput", "ToolStripButton1", "Text", "Controls")
        ToolStripButton2.Text = Language.GetFromDictionary("frmDirectionInput", "ToolStripButton2", "Text", "Controls")
    End Sub

    Public Sub Prepare(ByVal dir As Vector3F)
        ChosenDirection = New Vector3F(dir)
        DirectionInput1.SetDirection(dir)
    End Sub

    Private Sub ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton1.Click
        ' Assign writes into the vector created in Prepare, so without Prepare ChosenDirection is
        ' Nothing here.
        ChosenDirection.Assign(DirectionInput1.Direction)
        Me.Close()
    End Sub

    Private Sub ToolStripButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton2.Click
        Me.Close()
    End Sub

End Class
