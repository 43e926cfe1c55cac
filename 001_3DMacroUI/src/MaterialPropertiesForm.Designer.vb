<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MaterialPropertiesForm
    Inherits ThemeManagementUI.FormBase

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.MaterialPropertiesUserControl1 = New _3DMacroUI.MaterialPropertiesUserControl()
        Me.SuspendLayout()
        '
        'MaterialPropertiesUserControl1
        '
        Me.MaterialPropertiesUserControl1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.MaterialPropertiesUserControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MaterialPropertiesUserControl1.Location = New System.Drawing.Point(0, 0)
        Me.MaterialPropertiesUserControl1.Name = "MaterialPropertiesUserControl1"
        Me.MaterialPropertiesUserControl1.Size = New System.Drawing.Size(393, 526)
        Me.MaterialPropertiesUserControl1.TabIndex = 0
        '
        'MaterialPropertiesForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(393, 526)
        Me.Controls.Add(Me.MaterialPropertiesUserControl1)
        Me.Name = "MaterialPropertiesForm"
        Me.Text = "MaterialPropertiesForm"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents MaterialPropertiesUserControl1 As _3DMacroUI.MaterialPropertiesUserControl
End Class
