Partial Public Class MainForm
    Inherits ThemeManagementUI.FormBase

End Class
