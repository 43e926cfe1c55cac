''' <summary>
''' Stand-in for the online map window (no map service is reachable here): a browser the caller
''' may point at a page, the coordinates asked for in the title, Completed as soon as the browser
''' is idle, and CaptureMap keeping what the browser shows in MapImage.
''' </summary>
Public Class frmMaps
    Inherits ThemeManagementUI.FormBase

    Public ReadOnly WebBrowser As New WebBrowser
    Public MapImage As Image

    Public Sub New()
        Me.Text = "3DMacro"
        Me.ClientSize = New Size(800, 600)
        WebBrowser.Dock = DockStyle.Fill
        WebBrowser.ScriptErrorsSuppressed = True
        Me.Controls.Add(WebBrowser)
    End Sub

    ''' <summary>
    ''' True when the browser has nothing left to load.
    ''' </summary>
    Public ReadOnly Property Completed As Boolean
        Get
            Return Not WebBrowser.IsBusy
        End Get
    End Property

    ''' <summary>
    ''' Shows the window for the given place.
    ''' </summary>
    Public Sub Find(ByVal c As GeoCoordinates)
        If c IsNot Nothing Then Me.Text = "3DMacro | " & c.latitude.ToString("0.00000") & " ; " & c.longitude.ToString("0.00000")
        Me.Show()
    End Sub

    Public Sub CaptureMap()
        Dim bmp As New Bitmap(Math.Max(WebBrowser.Width, 1), Math.Max(WebBrowser.Height, 1))
        Try
            WebBrowser.DrawToBitmap(bmp, New Rectangle(0, 0, bmp.Width, bmp.Height))
        Catch ex As Exception
            BaseLyr.Logger.Log(ex)
        End Try
        MapImage = bmp
    End Sub

End Class
