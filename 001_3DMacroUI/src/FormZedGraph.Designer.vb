<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormZedGraph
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
        Me.CGraph21 = New BaseLyr.cGraph2()
        Me.SuspendLayout()
        '
        'CGraph21
        '
        Me.CGraph21.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CGraph21.Location = New System.Drawing.Point(0, 0)
        Me.CGraph21.Name = "CGraph21"
        Me.CGraph21.Size = New System.Drawing.Size(422, 357)
        Me.CGraph21.TabIndex = 0
        '
        'FormZedGraph
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(422, 357)
        Me.Controls.Add(Me.CGraph21)
        Me.Name = "FormZedGraph"
        Me.Text = "FormZedGraph"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents CGraph21 As BaseLyr.cGraph2
End Class
