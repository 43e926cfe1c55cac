Imports _3DMCore
Imports lang3dm

''' <summary>
''' The mesh options of the model: the largest pier size and ratio the mesh may make, and the
''' break of the mesh at the floors. update_mesh tells the caller whether the mesh must be made
''' again.
''' </summary>
Public Class frmModelOptions
    Inherits ThemeManagementUI.FormBase

    Private model As Model
    Public update_mesh As Boolean

    Friend WithEvents CheckBoxLen As CheckBox
    Friend WithEvents NumericLen As NumericUpDown
    Friend WithEvents CheckBoxRatio As CheckBox
    Friend WithEvents NumericRatio As NumericUpDown
    Friend WithEvents CheckBoxFloors As CheckBox
    Friend WithEvents ButtonOk As Button
    Friend WithEvents ButtonCancel As Button

    Public Sub New()
        CheckBoxLen = New CheckBox() With {.Location = New Point(12, 14), .Size = New Size(220, 20)}
        NumericLen = New NumericUpDown() With {.Location = New Point(240, 12), .Size = New Size(80, 20), .DecimalPlaces = 1, .Minimum = 1, .Maximum = 10000}
        CheckBoxRatio = New CheckBox() With {.Location = New Point(12, 44), .Size = New Size(220, 20)}
        NumericRatio = New NumericUpDown() With {.Location = New Point(240, 42), .Size = New Size(80, 20), .DecimalPlaces = 2, .Minimum = 1, .Maximum = 100, .Increment = 0.5D}
        CheckBoxFloors = New CheckBox() With {.Location = New Point(12, 74), .Size = New Size(300, 20)}
        ButtonOk = New Button() With {.Location = New Point(150, 110), .Size = New Size(80, 25), .DialogResult = DialogResult.OK}
        ButtonCancel = New Button() With {.Location = New Point(240, 110), .Size = New Size(80, 25), .DialogResult = DialogResult.Cancel}
        Me.Controls.AddRange(New Control() {CheckBoxLen, NumericLen, CheckBoxRatio, NumericRatio, CheckBoxFloors, ButtonOk, ButtonCancel})
        Me.Name = "frmModelOptions"
        Me.ClientSize = New Size(334, 147)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = FormStartPosition.CenterParent
        Me.AcceptButton = ButtonOk
        Me.CancelButton = ButtonCancel
        Me.Text = Language.GetFromDictionary("frmModelOptions", "Text", "Text", "Controls")
        CheckBoxLen.Text = Language.GetFromDictionary("frmModelOptions", "CheckBoxLen", "Text", "Controls")
        CheckBoxRatio.Text = Language.GetFromDictionary("frmModelOptions", "CheckBoxRatio", "Text", "Controls")
        CheckBoxFloors.Text = Language.GetFromDictionary("frmModelOptions", "CheckBoxFloors", "Text", "Controls")
        ButtonOk.Text = Language.GetFromDictionary("frmModelOptions", "ButtonOk", "Text", "Controls")
        ButtonCancel.Text = Language.GetFromDictionary("frmModelOptions", "ButtonCancel", "Text", "Controls")
    End Sub

    Public Sub Sett(ByVal m As Model)
        model = m
        update_mesh = False
        CheckBoxLen.Checked = model.MeshLenCheck
        NumericLen.Value = CDec(Math.Min(Math.Max(model.maxMeshLen, NumericLen.Minimum), NumericLen.Maximum))
        CheckBoxRatio.Checked = model.MeshRatioCheck
        NumericRatio.Value = CDec(Math.Min(Math.Max(model.maxMeshRatio, NumericRatio.Minimum), NumericRatio.Maximum))
        CheckBoxFloors.Checked = model.MeshBreakAtFloors
        NumericLen.Enabled = CheckBoxLen.Checked
        NumericRatio.Enabled = CheckBoxRatio.Checked
        ThemeManagementUI.ColorManagement.ApplyThemeToControl(Me)
    End Sub

    Private Sub CheckBoxLen_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxLen.CheckedChanged
        NumericLen.Enabled = CheckBoxLen.Checked
    End Sub

    Private Sub CheckBoxRatio_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxRatio.CheckedChanged
        NumericRatio.Enabled = CheckBoxRatio.Checked
    End Sub

    ''' <summary>
    ''' Only a changed option asks for a new mesh: every wall is then flagged for the update.
    ''' </summary>
    Private Sub ButtonOk_Click(sender As Object, e As EventArgs) Handles ButtonOk.Click
        Dim len As Single = CSng(NumericLen.Value)
        Dim ratio As Single = CSng(NumericRatio.Value)
        update_mesh = (model.MeshLenCheck <> CheckBoxLen.Checked) OrElse (CheckBoxLen.Checked AndAlso model.maxMeshLen <> len) OrElse
                      (model.MeshRatioCheck <> CheckBoxRatio.Checked) OrElse (CheckBoxRatio.Checked AndAlso model.maxMeshRatio <> ratio) OrElse
                      (model.MeshBreakAtFloors <> CheckBoxFloors.Checked)
        model.MeshLenCheck = CheckBoxLen.Checked
        model.maxMeshLen = len
        model.MeshRatioCheck = CheckBoxRatio.Checked
        model.maxMeshRatio = ratio
        model.MeshBreakAtFloors = CheckBoxFloors.Checked
        If update_mesh Then
            For Each w As Surface In model.Elements.Walls
                w.IsToUpdate = True
            Next
            model.IsToUpdate = True
        End If
        Me.Close()
    End Sub

End Class
