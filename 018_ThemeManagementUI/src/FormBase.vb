''' <summary>
''' Base class of the program's forms. Lower parts hold the main window through this type
''' (frmAdvancedOptions, frmEventLog, frmTab2) and reach the main window's jobs through the
''' members below, which MainForm overrides. A form that is not the main window has no model, so
''' here they do nothing.
''' </summary>
Public Class FormBase
    Inherits Form

    Public Overridable Sub Load3DGFile(ByVal CompleteFileName As String, Optional ByVal SilentMode As Boolean = False)
    End Sub

    Public Overridable Sub CapturePlansAndWallsImages(Optional ByVal EnabledMainForm As Boolean = True)
    End Sub

    Public Overridable Sub CaptureNodiCheckerEnvelopeDetails(ByVal IgnoreFormWait As Boolean)
    End Sub

    ''' <summary>
    ''' True when no corner elements overlap, so a form with no model always passes.
    ''' </summary>
    Public Overridable Function CheckSuperpositionColumnCorner() As Boolean
        Return True
    End Function
End Class
