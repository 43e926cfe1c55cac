Imports _3DMCore

''' <summary>
''' The lateral (terrain thrust) load of a plan line: the thrust template and its verse, given to
''' every region of the plan line on OK. Prepare is False, and nothing opens, when the model has no
''' thrust template.
''' </summary>
Public Class frmRegionLoad2
    Inherits ThemeManagementUI.FormBase

    Private ReadOnly ComboBox1 As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Dock = DockStyle.Top}
    Private ReadOnly CheckBox1 As New CheckBox With {.Text = "Stabilizzante", .Dock = DockStyle.Top}
    Private WithEvents Button1 As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Dock = DockStyle.Bottom}
    Private Trace As Trace

    Public Sub New()
        Controls.AddRange(New Control() {CheckBox1, ComboBox1, Button1})
        ClientSize = New Size(300, 90)
        StartPosition = FormStartPosition.CenterParent
        Text = "Spinta"
        AcceptButton = Button1
    End Sub

    Public Function Prepare(ByVal tr As Trace) As Boolean
        Trace = tr
        If tr.model.Elements.TerrainThrustTemplates.Count = 0 Then Return False
        ComboBox1.Items.Clear()
        For Each t As TerrainThrustTemplate In tr.model.Elements.TerrainThrustTemplates
            ComboBox1.Items.Add(t)
        Next
        Dim cur As TerrainThrustLoad = tr.GetUniqueTerrainThrust()
        If cur IsNot Nothing Then
            ComboBox1.SelectedItem = cur.Format
            CheckBox1.Checked = cur.Stabilizer
        Else
            ComboBox1.SelectedIndex = 0
        End If
        Return True
    End Function

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        For Each r As TDBGeometryRegion In Trace.Regions
            r.TerrainThrustLoad = New TerrainThrustLoad(CType(ComboBox1.SelectedItem, TerrainThrustTemplate), CheckBox1.Checked)
        Next
    End Sub
End Class
