''' <summary>
''' Recolors a ListView from the current theme on each paint. WndProc hands the paint message to
''' HandlePaint, which lets the base ListView paint first. After that, when ApplyCustomTheme is set,
''' it sets the enabled or disabled colors.
''' </summary>
Public Class CustomListView
    Inherits ListView

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.

    End Sub

    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        Select Case m.Msg
            ' &HF is WM_PAINT. Every other message goes to the base ListView unchanged.
            Case &HF
                HandlePaint(m)
            Case Else
                MyBase.WndProc(m)
        End Select
    End Sub
    Protected Overridable Sub HandlePaint(ByRef m As System.Windows.Forms.Message)

        MyBase.WndProc(m)
        If ColorManagement.ApplyCustomTheme Then
            Dim t As Theme = ColorManagement.Theme
            If Enabled Then
                BackColor = t.Background()
                ForeColor = t.Foreground()
            Else
                BackColor = t.ListBoxDisabledBackColor
                ForeColor = t.DisabledForecolor
            End If
        End If

    End Sub
End Class
