Partial Class frmElementResponse
    Inherits ThemeManagementUI.FormBase

End Class
