''' <summary>
''' The response table window that MainForm opens and registers as Model.UI.frmResponseTable;
''' UIConnection.ResponseTableAvailable tells whether it is open and shown.
''' </summary>
Public Class frmResponseTable
    Inherits ThemeManagementUI.FormBase

    Public Sub New()
        Me.Name = "frmResponseTable"
        Me.Text = lang3dm.Language.GetFromDictionary("frmResponseTable", "Text", "Text", "Controls")
    End Sub

End Class
