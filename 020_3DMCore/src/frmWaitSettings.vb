''' <summary>
''' What frmWait shows at one nesting level (title, message, bar), kept by FormWait so the outer
''' level can be shown again when the inner one ends.
''' </summary>
Public Class frmWaitSettings
    Public Title As String
    Public Message As String
    Public ProgressValue As Integer
    Public ProgressMax As Integer
    Public Animated As Boolean

    Public Sub New(ByVal f As frmWait)
        Title = f.Title
        Message = f.Message
        ProgressValue = f.ProgressValue
        ProgressMax = f.ProgressMax
        Animated = f.Animated
    End Sub

    ''' <summary>
    ''' Shows these settings again on f as nesting level Level.
    ''' </summary>
    Public Sub SetTo(ByVal Level As Integer, ByVal f As frmWait)
        f.SetForm(f.MyParentForm, Level, Title, ProgressMax, Nothing, Animated)
        f.SetString(Message, ProgressValue, ProgressMax)
    End Sub
End Class
