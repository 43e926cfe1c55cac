' The forms MainForm keeps a field for (frmGroundMotion, frmRecorder, frmFindElement) and no
' handler opens: plain forms.

Public Class frmGroundMotion
    Inherits ThemeManagementUI.FormBase
End Class

Public Class frmRecorder
    Inherits ThemeManagementUI.FormBase
End Class

Public Class frmFindElement
    Inherits ThemeManagementUI.FormBase
End Class
