Partial Public Class frmEditTemplates
    Inherits ThemeManagementUI.FormBase

End Class
