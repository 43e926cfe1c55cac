Imports BaseLyr
Imports ThemeManagementUI

''' <summary>
''' Shows a frame along its length with its longitudinal custom reinforcement. transformX maps an
''' abscissa along the frame (0 to its length) and transformY a height in the section (0 at its
''' lowest point) to PictureBox1, where each reinforcement draws itself.
''' </summary>
Public Class frmEditFrame
    Inherits ThemeManagementUI.FormBase

    Public model As Model
    Public GeometryFrame As TDBGeometryFrame
    Public GreekFont As Font
    Private FrameLength As Single
    Private SectionHeight As Single
    Private Const Margin As Single = 30

    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        Me.PictureBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PictureBox1.BackColor = System.Drawing.Color.White
        Me.PictureBox1.Name = "PictureBox1"
        Me.ClientSize = New System.Drawing.Size(900, 400)
        Me.Controls.Add(Me.PictureBox1)
        Me.Name = "frmEditFrame"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "frmEditFrame"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
    End Sub

    Public Sub Prepare(ByVal gf As TDBGeometryFrame, ByVal m As Model)
        model = m
        GeometryFrame = gf
        GreekFont = New Font(Me.Font.FontFamily, Me.Font.Size)
        FrameLength = BaseLyr.UtilBase.DistanceBetween(gf.p0.Point, gf.p1.Point)
        Dim sec As Section = gf.GetSection
        If sec IsNot Nothing Then SectionHeight = sec.GetMaxY - sec.GetMinY
        Me.Text = gf.GetDescription
        ColorManagement.ApplyThemeToControl(Me)
    End Sub

    ''' <summary> Called by a window opened from this one when it closes: redraws the frame. </summary>
    Public Sub SetPreviusContext()
        PictureBox1.Invalidate()
    End Sub

    Public Function transformX(ByVal x As Single) As Single
        If FrameLength <= 0 Then Return Margin
        Return Margin + x / FrameLength * (PictureBox1.ClientSize.Width - 2 * Margin)
    End Function

    Public Function transformY(ByVal y As Single) As Single
        If SectionHeight <= 0 Then Return PictureBox1.ClientSize.Height - Margin
        Return PictureBox1.ClientSize.Height - Margin - y / SectionHeight * (PictureBox1.ClientSize.Height - 2 * Margin)
    End Function

    Private Sub PictureBox1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBox1.Paint
        If GeometryFrame Is Nothing Then Exit Sub
        e.Graphics.DrawRectangle(Pens.Gray, transformX(0), transformY(SectionHeight), transformX(FrameLength) - transformX(0), transformY(0) - transformY(SectionHeight))
        If GeometryFrame.LongitudinalCustomReinforcement Is Nothing Then Exit Sub
        For Each r As LongitudinalCustomReinforcement In GeometryFrame.LongitudinalCustomReinforcement
            Try
                r.DrawOnFrame(e.Graphics, Me, Pens.Black, Pens.Red, If(r.Section, GeometryFrame.GetSection))
            Catch ex As Exception
                Logger.Log(ex, "", CType(2, DebugLevel), False)
            End Try
        Next
    End Sub

    Private Sub PictureBox1_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles PictureBox1.Resize
        PictureBox1.Invalidate()
    End Sub

End Class
