' Shows one legend entry: a label beside a panel coloured from an RGBA colour whose 0–1 components
' are scaled to 0–255.
Imports dxi

Public Class ColorLegendItem
    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub
    Public Sub New(ByVal color As RGBAColor, ByVal label As String)
        Me.New()
        Me.Sett(color, label)
    End Sub
    Public Sub Sett(ByVal col As RGBAColor, ByVal label As String)
        Me.Label1.Text = label
        Me.Panel1.BackColor = Color.FromArgb(col.Alpha * 255, col.Red * 255, col.Green * 255, col.Blue * 255)
    End Sub

End Class
