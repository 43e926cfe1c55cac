Imports BaseLyr
Imports ThemeManagementUI
Partial Class frmElementResponse
    Inherits ThemeManagementUI.FormBase

End Class
