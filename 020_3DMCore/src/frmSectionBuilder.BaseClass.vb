Partial Public Class frmSectionBuilder
    Inherits ThemeManagementUI.FormBase

End Class
