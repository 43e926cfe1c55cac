Partial Class EditableListView
    Inherits System.Windows.Forms.UserControl

    'UserControl esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    Friend WithEvents CommandLinks1 As CommandLinks
    Friend WithEvents ContextMenu1 As System.Windows.Forms.ContextMenu
    Friend WithEvents Panel1 As System.Windows.Forms.Panel

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.CommandLinks1 = New _3DMCore.CommandLinks()
        Me.ContextMenu1 = New System.Windows.Forms.ContextMenu()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.SuspendLayout()
        '
        'CommandLinks1
        '
        Me.CommandLinks1.AutoScroll = True
        Me.CommandLinks1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.CommandLinks1.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CommandLinks1.Location = New System.Drawing.Point(0, 184)
        Me.CommandLinks1.Name = "CommandLinks1"
        Me.CommandLinks1.Size = New System.Drawing.Size(258, 48)
        Me.CommandLinks1.TabIndex = 3
        '
        'Panel1
        '
        Me.Panel1.AutoScroll = True
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(258, 184)
        Me.Panel1.TabIndex = 5
        '
        'EditableListView
        '
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.CommandLinks1)
        Me.Name = "EditableListView"
        Me.Size = New System.Drawing.Size(258, 232)
        Me.ResumeLayout(False)

    End Sub
End Class
