''' <summary> Help window kept by frmEditTemplates </summary>
Public Class frmHelp
    Inherits ThemeManagementUI.FormBase
End Class
