<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class cEventSequencer
    Inherits System.Windows.Forms.UserControl

    'UserControl esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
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
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CAnalysisBar1 = New _3DMCore.cAnalysisBar()
        Me.CEventsBar3 = New _3DMCore.cEventsBar()
        Me.CEventsBar2 = New _3DMCore.cEventsBar()
        Me.CEventsBar1 = New _3DMCore.cEventsBar()
        Me.SuspendLayout()
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(4, 42)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(29, 13)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "Altri"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(4, 23)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(30, 13)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "Aste"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(4, 3)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(49, 13)
        Me.Label1.TabIndex = 9
        Me.Label1.Text = "Pannelli"
        '
        'CAnalysisBar1
        '
        Me.CAnalysisBar1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CAnalysisBar1.Location = New System.Drawing.Point(78, 61)
        Me.CAnalysisBar1.Name = "CAnalysisBar1"
        Me.CAnalysisBar1.Size = New System.Drawing.Size(808, 49)
        Me.CAnalysisBar1.TabIndex = 6
        '
        'CEventsBar3
        '
        Me.CEventsBar3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CEventsBar3.Location = New System.Drawing.Point(78, 42)
        Me.CEventsBar3.Name = "CEventsBar3"
        Me.CEventsBar3.Size = New System.Drawing.Size(808, 13)
        Me.CEventsBar3.TabIndex = 3
        '
        'CEventsBar2
        '
        Me.CEventsBar2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CEventsBar2.Location = New System.Drawing.Point(78, 22)
        Me.CEventsBar2.Name = "CEventsBar2"
        Me.CEventsBar2.Size = New System.Drawing.Size(808, 13)
        Me.CEventsBar2.TabIndex = 4
        '
        'CEventsBar1
        '
        Me.CEventsBar1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CEventsBar1.Location = New System.Drawing.Point(78, 3)
        Me.CEventsBar1.Name = "CEventsBar1"
        Me.CEventsBar1.Size = New System.Drawing.Size(808, 13)
        Me.CEventsBar1.TabIndex = 5
        '
        'cEventSequencer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.CAnalysisBar1)
        Me.Controls.Add(Me.CEventsBar3)
        Me.Controls.Add(Me.CEventsBar2)
        Me.Controls.Add(Me.CEventsBar1)
        Me.Name = "cEventSequencer"
        Me.Size = New System.Drawing.Size(894, 119)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CAnalysisBar1 As _3DMCore.cAnalysisBar
    Friend WithEvents CEventsBar3 As _3DMCore.cEventsBar
    Friend WithEvents CEventsBar2 As _3DMCore.cEventsBar
    Friend WithEvents CEventsBar1 As _3DMCore.cEventsBar

End Class
