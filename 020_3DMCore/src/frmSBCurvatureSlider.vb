''' <summary>
''' Curvature slider for the section builder: the track bar sets a curvature about X, the
''' neutral axis is found for zero axial force, the section builder redraws the strain state and
''' the moment and axial force are shown. The range runs to the section's ultimate positive X
''' curvature when it is known.
''' </summary>
Public Class frmSBCurvatureSlider
    Inherits ThemeManagementUI.FormBase

    Private Section As SBSection
    Private MaxCurvature As Single = 0.0001F
    Private ReadOnly Slider As New TrackBar
    Private ReadOnly ValuesLabel As New Label

    Public Sub New()
        Me.Text = "3DMacro"
        Me.FormBorderStyle = FormBorderStyle.SizableToolWindow
        Me.ClientSize = New Size(420, 90)
        Slider.Dock = DockStyle.Top
        Slider.Minimum = 0
        Slider.Maximum = 100
        Slider.TickFrequency = 10
        ValuesLabel.Dock = DockStyle.Fill
        Me.Controls.Add(ValuesLabel)
        Me.Controls.Add(Slider)
        AddHandler Slider.Scroll, AddressOf Slider_Scroll
    End Sub

    Public Sub SetSection(ByVal s As SBSection)
        Section = s
        If Section.XCurvaturePosUlt > 0 Then MaxCurvature = Section.XCurvaturePosUlt
        Slider.Value = 0
        ValuesLabel.Text = ""
    End Sub

    Private Sub Slider_Scroll(sender As Object, e As EventArgs)
        If Section Is Nothing Then Return
        Dim ki As Single = MaxCurvature * Slider.Value / Slider.Maximum
        Section.FindNeutral(ki, 0, False)
        ValuesLabel.Text = "χ = " & BaseLyr.UtilBase.FormatStd(ki) & "   N = " & BaseLyr.UtilBase.FormatStd(Section.NormalForce()) &
                           "   Mx = " & BaseLyr.UtilBase.FormatStd(Section.MomentX())
        If Section.frm IsNot Nothing Then Section.frm.Refresh()
    End Sub

End Class
