''' <summary>
''' Dialog that edits the site of a model. LocationVisualizer opens it modally; the LocationControl
''' it holds writes every choice straight into the LocationData it is given.
''' </summary>
Public Class frmEditLocation
    Inherits ThemeManagementUI.FormBase

    Private LocationControl1 As New LocationControl
    Private WithEvents Button1 As New Button

    Public Sub New()
        Button1.Text = "OK"
        Button1.DialogResult = DialogResult.OK
        Button1.Dock = DockStyle.Bottom
        LocationControl1.Dock = DockStyle.Fill
        Controls.Add(LocationControl1)
        Controls.Add(Button1)
        AcceptButton = Button1
        CancelButton = Button1
        ClientSize = New Size(862, 257 + Button1.Height)
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        ShowInTaskbar = False
        StartPosition = FormStartPosition.CenterParent
        Text = lang3dm.Language.GetFromDictionary("LocationVisualizer", "Button1", "Text", "Controls")
    End Sub

    Public Sub Prepare(ByVal m As Model, ByVal location As LocationData, ByVal REG_ As Regulation)
        LocationControl1.LocationData = location
        LocationControl1.Prepare(m, REG_)
    End Sub

End Class
