<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EditToolUserControl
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(EditToolUserControl))
        Me.EditPanel = New System.Windows.Forms.Panel()
        Me.EditToolstripButtons = New System.Windows.Forms.ToolStrip()
        Me.ToolStrip5 = New System.Windows.Forms.ToolStrip()
        Me.MoveButton = New System.Windows.Forms.ToolStripButton()
        Me.RotateButton = New System.Windows.Forms.ToolStripButton()
        Me.EditSingleLineButton = New System.Windows.Forms.ToolStripButton()
        Me.EditPolylineButton = New System.Windows.Forms.ToolStripButton()
        Me.EditRectangleButton = New System.Windows.Forms.ToolStripButton()
        Me.HorizonalLimitButton = New System.Windows.Forms.ToolStripButton()
        Me.TympanumButton = New System.Windows.Forms.ToolStripButton()
        Me.TwoTympanumButton = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripLabel4 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripButton26 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton27 = New System.Windows.Forms.ToolStripButton()
        Me.EditPanel.SuspendLayout()
        Me.EditToolstripButtons.SuspendLayout()
        Me.ToolStrip5.SuspendLayout()
        Me.SuspendLayout()
        '
        'EditPanel
        '
        Me.EditPanel.AutoSize = True
        Me.EditPanel.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.EditPanel.BackColor = System.Drawing.SystemColors.Control
        Me.EditPanel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.EditPanel.Controls.Add(Me.EditToolstripButtons)
        Me.EditPanel.Controls.Add(Me.ToolStrip5)
        Me.EditPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.EditPanel.Location = New System.Drawing.Point(0, 0)
        Me.EditPanel.Name = "EditPanel"
        Me.EditPanel.Size = New System.Drawing.Size(279, 296)
        Me.EditPanel.TabIndex = 5
        '
        'EditToolstripButtons
        '
        Me.EditToolstripButtons.BackColor = System.Drawing.Color.White
        Me.EditToolstripButtons.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.EditToolstripButtons.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MoveButton, Me.RotateButton, Me.EditSingleLineButton, Me.EditPolylineButton, Me.EditRectangleButton, Me.HorizonalLimitButton, Me.TympanumButton, Me.TwoTympanumButton})
        Me.EditToolstripButtons.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.Table
        Me.EditToolstripButtons.Location = New System.Drawing.Point(0, 32)
        Me.EditToolstripButtons.Name = "EditToolstripButtons"
        Me.EditToolstripButtons.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.EditToolstripButtons.Size = New System.Drawing.Size(277, 259)
        Me.EditToolstripButtons.TabIndex = 0
        Me.EditToolstripButtons.Text = "Immetti rettangolo"
        '
        'ToolStrip5
        '
        Me.ToolStrip5.AutoSize = False
        Me.ToolStrip5.BackColor = System.Drawing.SystemColors.ControlDark
        Me.ToolStrip5.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip5.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel4, Me.ToolStripButton26, Me.ToolStripButton27})
        Me.ToolStrip5.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip5.Name = "ToolStrip5"
        Me.ToolStrip5.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ToolStrip5.Size = New System.Drawing.Size(277, 32)
        Me.ToolStrip5.TabIndex = 5
        Me.ToolStrip5.Text = "ToolStrip5"
        '
        'MoveButton
        '
        Me.MoveButton.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.MoveButton.Image = CType(resources.GetObject("MoveButton.Image"), System.Drawing.Image)
        Me.MoveButton.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.MoveButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.MoveButton.Name = "MoveButton"
        Me.MoveButton.Size = New System.Drawing.Size(76, 27)
        Me.MoveButton.Text = "Sposta"
        '
        'RotateButton
        '
        Me.RotateButton.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.RotateButton.Image = CType(resources.GetObject("RotateButton.Image"), System.Drawing.Image)
        Me.RotateButton.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.RotateButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.RotateButton.Name = "RotateButton"
        Me.RotateButton.Size = New System.Drawing.Size(71, 27)
        Me.RotateButton.Text = "Ruota"
        '
        'EditSingleLineButton
        '
        Me.EditSingleLineButton.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.EditSingleLineButton.Image = CType(resources.GetObject("EditSingleLineButton.Image"), System.Drawing.Image)
        Me.EditSingleLineButton.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.EditSingleLineButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.EditSingleLineButton.Name = "EditSingleLineButton"
        Me.EditSingleLineButton.Size = New System.Drawing.Size(144, 27)
        Me.EditSingleLineButton.Text = "Edita linea singola"
        '
        'EditPolylineButton
        '
        Me.EditPolylineButton.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.EditPolylineButton.Image = CType(resources.GetObject("EditPolylineButton.Image"), System.Drawing.Image)
        Me.EditPolylineButton.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.EditPolylineButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.EditPolylineButton.Name = "EditPolylineButton"
        Me.EditPolylineButton.Size = New System.Drawing.Size(189, 27)
        Me.EditPolylineButton.Text = "Edita polilinea o poligono"
        '
        'EditRectangleButton
        '
        Me.EditRectangleButton.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.EditRectangleButton.Image = CType(resources.GetObject("EditRectangleButton.Image"), System.Drawing.Image)
        Me.EditRectangleButton.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.EditRectangleButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.EditRectangleButton.Name = "EditRectangleButton"
        Me.EditRectangleButton.Size = New System.Drawing.Size(133, 27)
        Me.EditRectangleButton.Text = "Edita rettangolo"
        '
        'HorizonalLimitButton
        '
        Me.HorizonalLimitButton.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.HorizonalLimitButton.Image = CType(resources.GetObject("HorizonalLimitButton.Image"), System.Drawing.Image)
        Me.HorizonalLimitButton.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.HorizonalLimitButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.HorizonalLimitButton.Name = "HorizonalLimitButton"
        Me.HorizonalLimitButton.Size = New System.Drawing.Size(142, 27)
        Me.HorizonalLimitButton.Text = "Limite orizzontale"
        '
        'TympanumButton
        '
        Me.TympanumButton.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.TympanumButton.Image = CType(resources.GetObject("TympanumButton.Image"), System.Drawing.Image)
        Me.TympanumButton.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.TympanumButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TympanumButton.Name = "TympanumButton"
        Me.TympanumButton.Size = New System.Drawing.Size(159, 27)
        Me.TympanumButton.Text = "Timpano a una falda"
        '
        'TwoTympanumButton
        '
        Me.TwoTympanumButton.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.TwoTympanumButton.Image = CType(resources.GetObject("TwoTympanumButton.Image"), System.Drawing.Image)
        Me.TwoTympanumButton.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.TwoTympanumButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TwoTympanumButton.Name = "TwoTympanumButton"
        Me.TwoTympanumButton.Size = New System.Drawing.Size(159, 27)
        Me.TwoTympanumButton.Text = "Timpano a due falde"
        '
        'ToolStripLabel4
        '
        Me.ToolStripLabel4.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.ToolStripLabel4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ToolStripLabel4.Image = CType(resources.GetObject("ToolStripLabel4.Image"), System.Drawing.Image)
        Me.ToolStripLabel4.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripLabel4.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripLabel4.Margin = New System.Windows.Forms.Padding(5, 1, 0, 2)
        Me.ToolStripLabel4.Name = "ToolStripLabel4"
        Me.ToolStripLabel4.Size = New System.Drawing.Size(132, 29)
        Me.ToolStripLabel4.Text = "Comandi di editing"
        '
        'ToolStripButton26
        '
        Me.ToolStripButton26.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripButton26.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton26.Image = CType(resources.GetObject("ToolStripButton26.Image"), System.Drawing.Image)
        Me.ToolStripButton26.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButton26.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton26.Name = "ToolStripButton26"
        Me.ToolStripButton26.Size = New System.Drawing.Size(26, 29)
        Me.ToolStripButton26.Text = "Ingrandisci"
        '
        'ToolStripButton27
        '
        Me.ToolStripButton27.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripButton27.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton27.Image = CType(resources.GetObject("ToolStripButton27.Image"), System.Drawing.Image)
        Me.ToolStripButton27.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButton27.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton27.Name = "ToolStripButton27"
        Me.ToolStripButton27.Size = New System.Drawing.Size(26, 29)
        Me.ToolStripButton27.Text = "Rispristina riquadri"
        '
        'EditToolUserControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.EditPanel)
        Me.Name = "EditToolUserControl"
        Me.Size = New System.Drawing.Size(279, 296)
        Me.EditPanel.ResumeLayout(False)
        Me.EditPanel.PerformLayout()
        Me.EditToolstripButtons.ResumeLayout(False)
        Me.EditToolstripButtons.PerformLayout()
        Me.ToolStrip5.ResumeLayout(False)
        Me.ToolStrip5.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents EditPanel As Panel
    Friend WithEvents EditToolstripButtons As ToolStrip
    Friend WithEvents MoveButton As ToolStripButton
    Friend WithEvents RotateButton As ToolStripButton
    Friend WithEvents EditSingleLineButton As ToolStripButton
    Friend WithEvents EditPolylineButton As ToolStripButton
    Friend WithEvents EditRectangleButton As ToolStripButton
    Friend WithEvents HorizonalLimitButton As ToolStripButton
    Friend WithEvents TympanumButton As ToolStripButton
    Friend WithEvents TwoTympanumButton As ToolStripButton
    Friend WithEvents ToolStrip5 As ToolStrip
    Friend WithEvents ToolStripLabel4 As ToolStripLabel
    Friend WithEvents ToolStripButton26 As ToolStripButton
    Friend WithEvents ToolStripButton27 As ToolStripButton
End Class
