Partial Public Class frmRun
    Inherits ThemeManagementUI.FormBase

    ' Flags and values the frmRun pieces set and read but no piece declares.
    Private SuspendAdvancedSettingsUpdate As Boolean
    Private ConfirmReExec As Boolean
    Private RemoteGroup As Object
    Private CbDivider As Integer

End Class
