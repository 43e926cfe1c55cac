Imports lang3dm

Namespace Global._3DMCore

    ''' <summary>
    ''' The legend of the damage indicators in a window of its own: the main window's legend bar
    ''' detached, with the entries it shows for the elements chosen there (panels or frames).
    ''' </summary>
    Public Class frmLegend
        Inherits ThemeManagementUI.FormBase

        Private model As Model

        Friend WithEvents ToolStripLegend As ToolStrip

        Public Sub New()
            ToolStripLegend = New ToolStrip() With {.Dock = DockStyle.Fill, .LayoutStyle = ToolStripLayoutStyle.VerticalStackWithOverflow,
                                                    .GripStyle = ToolStripGripStyle.Hidden, .RenderMode = ToolStripRenderMode.System}
            Me.Controls.Add(ToolStripLegend)
            Me.Name = "frmLegend"
            Me.ClientSize = New Size(260, 320)
            Me.FormBorderStyle = FormBorderStyle.SizableToolWindow
            Me.ShowInTaskbar = False
            Me.StartPosition = FormStartPosition.CenterParent
            Me.Text = Language.GetFromDictionary("frmLegend", "Text", "Text", "Controls")
        End Sub

        Public Sub Prepare(ByVal m As Model)
            model = m
            UpdateLegend()
            ThemeManagementUI.ColorManagement.ApplyThemeToControl(Me)
        End Sub

        ''' <summary>
        ''' Copies the entries the main window's legend bar shows now.
        ''' </summary>
        Public Sub UpdateLegend()
            ToolStripLegend.Items.Clear()
            If Global._3DMacroUI.Main.frmMain Is Nothing Then Exit Sub
            For Each tsi As ToolStripItem In Global._3DMacroUI.Main.frmMain.ToolStrip14.Items
                If Not tsi.Available Then Continue For
                If TypeOf tsi Is ToolStripButton Then Continue For
                Dim l As New ToolStripLabel(tsi.Text, tsi.Image) With {.ImageTransparentColor = tsi.ImageTransparentColor,
                                                                        .ImageScaling = tsi.ImageScaling,
                                                                        .ForeColor = tsi.ForeColor,
                                                                        .Alignment = ToolStripItemAlignment.Left,
                                                                        .TextAlign = ContentAlignment.MiddleLeft,
                                                                        .ImageAlign = ContentAlignment.MiddleLeft}
                ToolStripLegend.Items.Add(l)
            Next
        End Sub

    End Class

End Namespace
