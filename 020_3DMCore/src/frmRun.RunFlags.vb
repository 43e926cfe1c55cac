Partial Public Class frmRun
    Inherits ThemeManagementUI.FormBase

    ' Flags and values that several frmRun files set and read.
    Private SuspendAdvancedSettingsUpdate As Boolean
    Private ConfirmReExec As Boolean
    Private RemoteGroup As Object
    Private CbDivider As Integer

End Class
