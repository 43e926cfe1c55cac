' Splash form that chooses a background image and an edition caption from a version code.
' SetVersioncode may be called before the form loads; otherwise Load falls back to the stored
' setting. Load also starts a marquee progress bar. The PictureBox paint handler draws a fixed
' version line plus an edition label whose text and brush depend on the code.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text
Imports BaseLyr

Public NotInheritable Class SplashScreen1

    ''' <summary>
    ''' Fonts and brushes are created once per form instance and reused on every repaint of the
    ''' picture box.
    ''' </summary>
    Dim UserInfo As New UserInfo
    Dim usedFont As New Font("Arial", 12, FontStyle.Regular)
    Dim usedFont2 As New Font("Arial", 10, FontStyle.Regular)
    Dim usedFont3 As New Font("Arial", 12, FontStyle.Bold)
    Dim orangeColor As Brush = New SolidBrush(Color.FromArgb(255, 239, 127, 26))
    Dim grayColor As Brush = New SolidBrush(Color.FromArgb(255, 52, 84, 137))
    Dim greenColor As Brush = New SolidBrush(Color.FromArgb(255, 92, 151, 51))
    Dim lightgreenColor As Brush = New SolidBrush(Color.FromArgb(255, 173, 203, 83))

    Private versionCode As VersionManagement.VersionCodeEnum

    ''' <summary>
    ''' Accepts any object and converts it with CType, so a value that cannot convert to the enum
    ''' throws here rather than at load.
    ''' </summary>
    Public Sub SetVersioncode(_versionCode As Object)
        Me.versionCode = CType(_versionCode, VersionManagement.VersionCodeEnum)
    End Sub

    Private Sub SplashScreen1_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load

        ' legge la versione dal registro se non è stata impostata
        If versionCode = 0 Then
            versionCode = My.Settings.VersionCode
        End If

        Try
            With Me.ProgressBar1
                .Style = System.Windows.Forms.ProgressBarStyle.Marquee
                .MarqueeAnimationSpeed = 20
            End With
            ' The StartUp image is used when the code is StartUp or the stored setting is
            ' StartUpNoReport; every other case gets the standard image.
            Me.PictureBox1.Image = If(versionCode = VersionManagement.VersionCodeEnum.StartUp OrElse My.Settings.VersionCode = VersionManagement.VersionCodeEnum.StartUpNoReport, My.Resources.splash_screen_StartUpV2023, My.Resources.splash_screenV2023)

        Catch ex As Exception
            ' Failures are only logged, so the splash still opens without the image or the marquee
            ' settings.
            Logger.Log(ex.ToString(), DebugLevel.Error, False)
        End Try

    End Sub
    Private Sub PictureBox1_Paint(sender As Object, e As Windows.Forms.PaintEventArgs) Handles PictureBox1.Paint
        With e.Graphics
            ' High-quality smoothing and ClearType grid fitting apply to both captions drawn
            ' below.
            .SmoothingMode = SmoothingMode.HighQuality
            .TextRenderingHint = TextRenderingHint.ClearTypeGridFit
            .CompositingQuality = CompositingQuality.HighQuality
        End With
        Dim s1 As String = "Versione 2026.1.1"
        Using sfmt As New StringFormat
        sfmt.Alignment = StringAlignment.Near
        sfmt.LineAlignment = StringAlignment.Center
        ' Both captions start at x 130, and the edition label sits 23 pixels below the version
        ' line.
        Dim ppT As New Point(130, 347)
        Dim ppT2 As New Point(130, 370)
        e.Graphics.DrawString(s1, usedFont, Brushes.White, ppT, sfmt)
        ' Extended, NoReport and Developer share the Extended caption. For any code not listed, a
        ' label appears only in demo mode; otherwise only the version line is drawn.
        Select Case versionCode
            Case VersionManagement.VersionCodeEnum.Extended, VersionManagement.VersionCodeEnum.NoReport, VersionManagement.VersionCodeEnum.Developer
                Dim s2 As String = "Extended "
                e.Graphics.DrawString(s2, usedFont2, greenColor, ppT2, sfmt)

            Case VersionManagement.VersionCodeEnum.Academy
                Dim s2 As String = "Academy "
                e.Graphics.DrawString(s2, usedFont2, greenColor, ppT2, sfmt)
            Case VersionManagement.VersionCodeEnum.StartUp, VersionManagement.VersionCodeEnum.StartUpNoReport
                Dim s2 As String = "StartUp "
                e.Graphics.DrawString(s2, usedFont2, lightgreenColor, ppT2, sfmt)

            Case Else
                If BaseMain.Demo Then
                    Dim s2 As String = "Demo "
                    e.Graphics.DrawString(s2, usedFont2, greenColor, ppT2, sfmt)
                End If
        End Select
        End Using
    End Sub

End Class
