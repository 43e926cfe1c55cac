<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBradetix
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
        Me.components = New System.ComponentModel.Container()
        Me.CPictureChoiceContainer1 = New _3DMCore.cPictureChoiceContainer()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.SuspendLayout()
        '
        'CPictureChoiceContainer1
        '
        Me.CPictureChoiceContainer1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.CPictureChoiceContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CPictureChoiceContainer1.Location = New System.Drawing.Point(0, 0)
        Me.CPictureChoiceContainer1.Name = "CPictureChoiceContainer1"
        Me.CPictureChoiceContainer1.Size = New System.Drawing.Size(530, 507)
        Me.CPictureChoiceContainer1.TabIndex = 1
        '
        'frmBradetix
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(530, 507)
        Me.Controls.Add(Me.CPictureChoiceContainer1)
        Me.Name = "frmBradetix"
        Me.Text = "Catalogo Bradetix®"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents CPictureChoiceContainer1 As _3DMCore.cPictureChoiceContainer
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
End Class
