<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MaterialPropertiesForm2
    Inherits ThemeManagementUI.FormBase

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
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

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MaterialPropertiesForm2))
        Me.MaterialPropertiesUserControl = New _3DMacroUI.MaterialPropertiesUserControl2()
        Me.SuspendLayout()
        '
        'MaterialPropertiesUserControl
        '
        Me.MaterialPropertiesUserControl.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.MaterialPropertiesUserControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MaterialPropertiesUserControl.Location = New System.Drawing.Point(0, 0)
        Me.MaterialPropertiesUserControl.Name = "MaterialPropertiesUserControl"
        Me.MaterialPropertiesUserControl.Size = New System.Drawing.Size(524, 495)
        Me.MaterialPropertiesUserControl.TabIndex = 0
        '
        'MaterialPropertiesForm2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(524, 495)
        Me.Controls.Add(Me.MaterialPropertiesUserControl)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "MaterialPropertiesForm2"
        Me.Text = "Proprietà meccaniche del pannello"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents MaterialPropertiesUserControl As MaterialPropertiesUserControl2
End Class
