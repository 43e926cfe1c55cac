<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AllineamentiToolUserControl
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
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AllineamentiToolUserControl))
        Me.EditAllineamenti = New System.Windows.Forms.Panel()
        Me.TableLayoutPanelAllineamenti = New System.Windows.Forms.TableLayoutPanel()
        Me.ToolStripAllineamentiSolaio = New System.Windows.Forms.ToolStrip()
        Me.ToolStripLabel3 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripButtonAllineamentoSolaioX = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonAllineamentoSolaioY = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonAllineamentoDoppioX = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonAllineamentoDoppioY = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonOrdituraCustom = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripAllineamentiPilastro = New System.Windows.Forms.ToolStrip()
        Me.ToolStripLabel6 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripButtonColCentre = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonColDownLeft = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonColDownRight = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonColUpLeft = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonColUpRight = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonColDownMid = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonColUpMid = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonColMidLeft = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonColMidRight = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripAllineamentiTrave = New System.Windows.Forms.ToolStrip()
        Me.ToolStripLabel7 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripButtonAllineamentoSx = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonAllineamentoMidle = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonAllineamentoDx = New System.Windows.Forms.ToolStripButton()
        Me.ToolStrip6 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripLabel5 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripButtonEspandi = New System.Windows.Forms.ToolStripButton()
        Me.EditAllineamenti.SuspendLayout()
        Me.TableLayoutPanelAllineamenti.SuspendLayout()
        Me.ToolStripAllineamentiSolaio.SuspendLayout()
        Me.ToolStripAllineamentiPilastro.SuspendLayout()
        Me.ToolStripAllineamentiTrave.SuspendLayout()
        Me.ToolStrip6.SuspendLayout()
        Me.SuspendLayout()
        '
        'EditAllineamenti
        '
        Me.EditAllineamenti.AutoSize = True
        Me.EditAllineamenti.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.EditAllineamenti.BackColor = System.Drawing.SystemColors.Control
        Me.EditAllineamenti.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.EditAllineamenti.Controls.Add(Me.TableLayoutPanelAllineamenti)
        Me.EditAllineamenti.Controls.Add(Me.ToolStrip6)
        Me.EditAllineamenti.Dock = System.Windows.Forms.DockStyle.Fill
        Me.EditAllineamenti.Location = New System.Drawing.Point(0, 0)
        Me.EditAllineamenti.Name = "EditAllineamenti"
        Me.EditAllineamenti.Size = New System.Drawing.Size(355, 150)
        Me.EditAllineamenti.TabIndex = 4
        '
        'TableLayoutPanelAllineamenti
        '
        Me.TableLayoutPanelAllineamenti.AutoSize = True
        Me.TableLayoutPanelAllineamenti.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanelAllineamenti.ColumnCount = 1
        Me.TableLayoutPanelAllineamenti.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanelAllineamenti.Controls.Add(Me.ToolStripAllineamentiSolaio, 0, 2)
        Me.TableLayoutPanelAllineamenti.Controls.Add(Me.ToolStripAllineamentiPilastro, 0, 1)
        Me.TableLayoutPanelAllineamenti.Controls.Add(Me.ToolStripAllineamentiTrave, 0, 0)
        Me.TableLayoutPanelAllineamenti.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanelAllineamenti.Location = New System.Drawing.Point(0, 32)
        Me.TableLayoutPanelAllineamenti.Name = "TableLayoutPanelAllineamenti"
        Me.TableLayoutPanelAllineamenti.RowCount = 3
        Me.TableLayoutPanelAllineamenti.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanelAllineamenti.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanelAllineamenti.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanelAllineamenti.Size = New System.Drawing.Size(353, 116)
        Me.TableLayoutPanelAllineamenti.TabIndex = 8
        '
        'ToolStripAllineamentiSolaio
        '
        Me.ToolStripAllineamentiSolaio.AutoSize = False
        Me.ToolStripAllineamentiSolaio.BackColor = System.Drawing.Color.Gainsboro
        Me.ToolStripAllineamentiSolaio.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripAllineamentiSolaio.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStripAllineamentiSolaio.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel3, Me.ToolStripButtonAllineamentoSolaioX, Me.ToolStripButtonAllineamentoSolaioY, Me.ToolStripButtonAllineamentoDoppioX, Me.ToolStripButtonAllineamentoDoppioY, Me.ToolStripButtonOrdituraCustom})
        Me.ToolStripAllineamentiSolaio.Location = New System.Drawing.Point(0, 60)
        Me.ToolStripAllineamentiSolaio.Name = "ToolStripAllineamentiSolaio"
        Me.ToolStripAllineamentiSolaio.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ToolStripAllineamentiSolaio.Size = New System.Drawing.Size(353, 56)
        Me.ToolStripAllineamentiSolaio.Stretch = True
        Me.ToolStripAllineamentiSolaio.TabIndex = 8
        Me.ToolStripAllineamentiSolaio.Text = "ToolStrip3"
        '
        'ToolStripLabel3
        '
        Me.ToolStripLabel3.ForeColor = System.Drawing.Color.DimGray
        Me.ToolStripLabel3.Name = "ToolStripLabel3"
        Me.ToolStripLabel3.Size = New System.Drawing.Size(39, 53)
        Me.ToolStripLabel3.Text = "Solaio"
        '
        'ToolStripButtonAllineamentoSolaioX
        '
        Me.ToolStripButtonAllineamentoSolaioX.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonAllineamentoSolaioX.Image = My.Resources.Resources.a1111212
        Me.ToolStripButtonAllineamentoSolaioX.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButtonAllineamentoSolaioX.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonAllineamentoSolaioX.Name = "ToolStripButtonAllineamentoSolaioX"
        Me.ToolStripButtonAllineamentoSolaioX.Size = New System.Drawing.Size(26, 53)
        Me.ToolStripButtonAllineamentoSolaioX.Text = "Punto centrale"
        '
        'ToolStripButtonAllineamentoSolaioY
        '
        Me.ToolStripButtonAllineamentoSolaioY.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonAllineamentoSolaioY.Image = My.Resources.Resources.a111121
        Me.ToolStripButtonAllineamentoSolaioY.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButtonAllineamentoSolaioY.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonAllineamentoSolaioY.Name = "ToolStripButtonAllineamentoSolaioY"
        Me.ToolStripButtonAllineamentoSolaioY.Size = New System.Drawing.Size(26, 53)
        Me.ToolStripButtonAllineamentoSolaioY.Text = "In basso a sinistra"
        '
        'ToolStripButtonAllineamentoDoppioX
        '
        Me.ToolStripButtonAllineamentoDoppioX.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonAllineamentoDoppioX.Image = CType(resources.GetObject("ToolStripButtonAllineamentoDoppioX.Image"), System.Drawing.Image)
        Me.ToolStripButtonAllineamentoDoppioX.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButtonAllineamentoDoppioX.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonAllineamentoDoppioX.Name = "ToolStripButtonAllineamentoDoppioX"
        Me.ToolStripButtonAllineamentoDoppioX.Size = New System.Drawing.Size(26, 53)
        Me.ToolStripButtonAllineamentoDoppioX.Text = "In basso a destra"
        '
        'ToolStripButtonAllineamentoDoppioY
        '
        Me.ToolStripButtonAllineamentoDoppioY.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonAllineamentoDoppioY.Image = CType(resources.GetObject("ToolStripButtonAllineamentoDoppioY.Image"), System.Drawing.Image)
        Me.ToolStripButtonAllineamentoDoppioY.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButtonAllineamentoDoppioY.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonAllineamentoDoppioY.Name = "ToolStripButtonAllineamentoDoppioY"
        Me.ToolStripButtonAllineamentoDoppioY.Size = New System.Drawing.Size(26, 53)
        Me.ToolStripButtonAllineamentoDoppioY.Text = "In alto a sinistra"
        '
        'ToolStripButtonOrdituraCustom
        '
        Me.ToolStripButtonOrdituraCustom.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonOrdituraCustom.Image = CType(resources.GetObject("ToolStripButtonOrdituraCustom.Image"), System.Drawing.Image)
        Me.ToolStripButtonOrdituraCustom.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButtonOrdituraCustom.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonOrdituraCustom.Name = "ToolStripButtonOrdituraCustom"
        Me.ToolStripButtonOrdituraCustom.Size = New System.Drawing.Size(26, 53)
        Me.ToolStripButtonOrdituraCustom.Text = "In basso"
        '
        'ToolStripAllineamentiPilastro
        '
        Me.ToolStripAllineamentiPilastro.AutoSize = False
        Me.ToolStripAllineamentiPilastro.BackColor = System.Drawing.Color.Gainsboro
        Me.ToolStripAllineamentiPilastro.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripAllineamentiPilastro.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStripAllineamentiPilastro.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel6, Me.ToolStripButtonColCentre, Me.ToolStripButtonColDownLeft, Me.ToolStripButtonColDownRight, Me.ToolStripButtonColUpLeft, Me.ToolStripButtonColUpRight, Me.ToolStripButtonColDownMid, Me.ToolStripButtonColUpMid, Me.ToolStripButtonColMidLeft, Me.ToolStripButtonColMidRight})
        Me.ToolStripAllineamentiPilastro.Location = New System.Drawing.Point(0, 30)
        Me.ToolStripAllineamentiPilastro.Name = "ToolStripAllineamentiPilastro"
        Me.ToolStripAllineamentiPilastro.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ToolStripAllineamentiPilastro.Size = New System.Drawing.Size(353, 30)
        Me.ToolStripAllineamentiPilastro.Stretch = True
        Me.ToolStripAllineamentiPilastro.TabIndex = 3
        Me.ToolStripAllineamentiPilastro.Text = "ToolStrip3"
        '
        'ToolStripLabel6
        '
        Me.ToolStripLabel6.ForeColor = System.Drawing.Color.DimGray
        Me.ToolStripLabel6.Name = "ToolStripLabel6"
        Me.ToolStripLabel6.Size = New System.Drawing.Size(46, 27)
        Me.ToolStripLabel6.Text = "Pilastro"
        '
        'ToolStripButtonColCentre
        '
        Me.ToolStripButtonColCentre.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonColCentre.Image = CType(resources.GetObject("ToolStripButtonColCentre.Image"), System.Drawing.Image)
        Me.ToolStripButtonColCentre.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButtonColCentre.ImageTransparentColor = System.Drawing.Color.White
        Me.ToolStripButtonColCentre.Name = "ToolStripButtonColCentre"
        Me.ToolStripButtonColCentre.Size = New System.Drawing.Size(26, 27)
        Me.ToolStripButtonColCentre.Text = "Punto centrale"
        '
        'ToolStripButtonColDownLeft
        '
        Me.ToolStripButtonColDownLeft.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonColDownLeft.Image = CType(resources.GetObject("ToolStripButtonColDownLeft.Image"), System.Drawing.Image)
        Me.ToolStripButtonColDownLeft.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButtonColDownLeft.ImageTransparentColor = System.Drawing.Color.White
        Me.ToolStripButtonColDownLeft.Name = "ToolStripButtonColDownLeft"
        Me.ToolStripButtonColDownLeft.Size = New System.Drawing.Size(26, 27)
        Me.ToolStripButtonColDownLeft.Text = "In basso a sinistra"
        '
        'ToolStripButtonColDownRight
        '
        Me.ToolStripButtonColDownRight.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonColDownRight.Image = CType(resources.GetObject("ToolStripButtonColDownRight.Image"), System.Drawing.Image)
        Me.ToolStripButtonColDownRight.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButtonColDownRight.ImageTransparentColor = System.Drawing.Color.White
        Me.ToolStripButtonColDownRight.Name = "ToolStripButtonColDownRight"
        Me.ToolStripButtonColDownRight.Size = New System.Drawing.Size(26, 27)
        Me.ToolStripButtonColDownRight.Text = "In basso a destra"
        '
        'ToolStripButtonColUpLeft
        '
        Me.ToolStripButtonColUpLeft.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonColUpLeft.Image = CType(resources.GetObject("ToolStripButtonColUpLeft.Image"), System.Drawing.Image)
        Me.ToolStripButtonColUpLeft.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButtonColUpLeft.ImageTransparentColor = System.Drawing.Color.White
        Me.ToolStripButtonColUpLeft.Name = "ToolStripButtonColUpLeft"
        Me.ToolStripButtonColUpLeft.Size = New System.Drawing.Size(26, 27)
        Me.ToolStripButtonColUpLeft.Text = "In alto a sinistra"
        '
        'ToolStripButtonColUpRight
        '
        Me.ToolStripButtonColUpRight.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonColUpRight.Image = CType(resources.GetObject("ToolStripButtonColUpRight.Image"), System.Drawing.Image)
        Me.ToolStripButtonColUpRight.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButtonColUpRight.ImageTransparentColor = System.Drawing.Color.White
        Me.ToolStripButtonColUpRight.Name = "ToolStripButtonColUpRight"
        Me.ToolStripButtonColUpRight.Size = New System.Drawing.Size(26, 27)
        Me.ToolStripButtonColUpRight.Text = "In alto a destra"
        '
        'ToolStripButtonColDownMid
        '
        Me.ToolStripButtonColDownMid.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonColDownMid.Image = CType(resources.GetObject("ToolStripButtonColDownMid.Image"), System.Drawing.Image)
        Me.ToolStripButtonColDownMid.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButtonColDownMid.ImageTransparentColor = System.Drawing.Color.White
        Me.ToolStripButtonColDownMid.Name = "ToolStripButtonColDownMid"
        Me.ToolStripButtonColDownMid.Size = New System.Drawing.Size(26, 27)
        Me.ToolStripButtonColDownMid.Text = "In basso"
        '
        'ToolStripButtonColUpMid
        '
        Me.ToolStripButtonColUpMid.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonColUpMid.Image = CType(resources.GetObject("ToolStripButtonColUpMid.Image"), System.Drawing.Image)
        Me.ToolStripButtonColUpMid.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButtonColUpMid.ImageTransparentColor = System.Drawing.Color.White
        Me.ToolStripButtonColUpMid.Name = "ToolStripButtonColUpMid"
        Me.ToolStripButtonColUpMid.Size = New System.Drawing.Size(26, 27)
        Me.ToolStripButtonColUpMid.Text = "In alto"
        '
        'ToolStripButtonColMidLeft
        '
        Me.ToolStripButtonColMidLeft.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonColMidLeft.Image = CType(resources.GetObject("ToolStripButtonColMidLeft.Image"), System.Drawing.Image)
        Me.ToolStripButtonColMidLeft.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButtonColMidLeft.ImageTransparentColor = System.Drawing.Color.White
        Me.ToolStripButtonColMidLeft.Name = "ToolStripButtonColMidLeft"
        Me.ToolStripButtonColMidLeft.Size = New System.Drawing.Size(26, 27)
        Me.ToolStripButtonColMidLeft.Text = "A sinistra"
        '
        'ToolStripButtonColMidRight
        '
        Me.ToolStripButtonColMidRight.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonColMidRight.Image = CType(resources.GetObject("ToolStripButtonColMidRight.Image"), System.Drawing.Image)
        Me.ToolStripButtonColMidRight.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButtonColMidRight.ImageTransparentColor = System.Drawing.Color.White
        Me.ToolStripButtonColMidRight.Name = "ToolStripButtonColMidRight"
        Me.ToolStripButtonColMidRight.Size = New System.Drawing.Size(26, 27)
        Me.ToolStripButtonColMidRight.Text = "A destra"
        '
        'ToolStripAllineamentiTrave
        '
        Me.ToolStripAllineamentiTrave.AutoSize = False
        Me.ToolStripAllineamentiTrave.BackColor = System.Drawing.SystemColors.Control
        Me.ToolStripAllineamentiTrave.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripAllineamentiTrave.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStripAllineamentiTrave.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel7, Me.ToolStripButtonAllineamentoSx, Me.ToolStripButtonAllineamentoMidle, Me.ToolStripButtonAllineamentoDx})
        Me.ToolStripAllineamentiTrave.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripAllineamentiTrave.Name = "ToolStripAllineamentiTrave"
        Me.ToolStripAllineamentiTrave.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ToolStripAllineamentiTrave.Size = New System.Drawing.Size(353, 30)
        Me.ToolStripAllineamentiTrave.Stretch = True
        Me.ToolStripAllineamentiTrave.TabIndex = 7
        Me.ToolStripAllineamentiTrave.Text = "ToolStrip3"
        '
        'ToolStripLabel7
        '
        Me.ToolStripLabel7.ForeColor = System.Drawing.Color.DimGray
        Me.ToolStripLabel7.Name = "ToolStripLabel7"
        Me.ToolStripLabel7.Size = New System.Drawing.Size(35, 27)
        Me.ToolStripLabel7.Text = "Trave"
        '
        'ToolStripButtonAllineamentoSx
        '
        Me.ToolStripButtonAllineamentoSx.Image = CType(resources.GetObject("ToolStripButtonAllineamentoSx.Image"), System.Drawing.Image)
        Me.ToolStripButtonAllineamentoSx.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButtonAllineamentoSx.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonAllineamentoSx.Margin = New System.Windows.Forms.Padding(10, 1, 0, 2)
        Me.ToolStripButtonAllineamentoSx.Name = "ToolStripButtonAllineamentoSx"
        Me.ToolStripButtonAllineamentoSx.Size = New System.Drawing.Size(71, 27)
        Me.ToolStripButtonAllineamentoSx.Text = "Sinistra"
        '
        'ToolStripButtonAllineamentoMidle
        '
        Me.ToolStripButtonAllineamentoMidle.Image = CType(resources.GetObject("ToolStripButtonAllineamentoMidle.Image"), System.Drawing.Image)
        Me.ToolStripButtonAllineamentoMidle.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButtonAllineamentoMidle.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonAllineamentoMidle.Name = "ToolStripButtonAllineamentoMidle"
        Me.ToolStripButtonAllineamentoMidle.Size = New System.Drawing.Size(69, 27)
        Me.ToolStripButtonAllineamentoMidle.Text = "Centro"
        '
        'ToolStripButtonAllineamentoDx
        '
        Me.ToolStripButtonAllineamentoDx.Image = CType(resources.GetObject("ToolStripButtonAllineamentoDx.Image"), System.Drawing.Image)
        Me.ToolStripButtonAllineamentoDx.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButtonAllineamentoDx.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonAllineamentoDx.Name = "ToolStripButtonAllineamentoDx"
        Me.ToolStripButtonAllineamentoDx.Size = New System.Drawing.Size(66, 27)
        Me.ToolStripButtonAllineamentoDx.Text = "Destra"
        '
        'ToolStrip6
        '
        Me.ToolStrip6.AutoSize = False
        Me.ToolStrip6.BackColor = System.Drawing.SystemColors.ControlDark
        Me.ToolStrip6.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip6.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel5, Me.ToolStripButtonEspandi})
        Me.ToolStrip6.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip6.Name = "ToolStrip6"
        Me.ToolStrip6.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ToolStrip6.Size = New System.Drawing.Size(353, 32)
        Me.ToolStrip6.TabIndex = 6
        Me.ToolStrip6.Text = "ToolStrip6"
        '
        'ToolStripLabel5
        '
        Me.ToolStripLabel5.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.ToolStripLabel5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ToolStripLabel5.Image = CType(resources.GetObject("ToolStripLabel5.Image"), System.Drawing.Image)
        Me.ToolStripLabel5.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripLabel5.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripLabel5.Margin = New System.Windows.Forms.Padding(5, 1, 0, 2)
        Me.ToolStripLabel5.Name = "ToolStripLabel5"
        Me.ToolStripLabel5.Size = New System.Drawing.Size(76, 29)
        Me.ToolStripLabel5.Text = "Filo fisso"
        '
        'ToolStripButtonEspandi
        '
        Me.ToolStripButtonEspandi.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripButtonEspandi.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonEspandi.Image = CType(resources.GetObject("ToolStripButtonEspandi.Image"), System.Drawing.Image)
        Me.ToolStripButtonEspandi.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButtonEspandi.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonEspandi.Name = "ToolStripButtonEspandi"
        Me.ToolStripButtonEspandi.Size = New System.Drawing.Size(26, 29)
        Me.ToolStripButtonEspandi.Text = "Rispristina riquadri"
        '
        'AllineamentiToolUserControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.EditAllineamenti)
        Me.Name = "AllineamentiToolUserControl"
        Me.Size = New System.Drawing.Size(355, 150)
        Me.EditAllineamenti.ResumeLayout(False)
        Me.EditAllineamenti.PerformLayout()
        Me.TableLayoutPanelAllineamenti.ResumeLayout(False)
        Me.ToolStripAllineamentiSolaio.ResumeLayout(False)
        Me.ToolStripAllineamentiSolaio.PerformLayout()
        Me.ToolStripAllineamentiPilastro.ResumeLayout(False)
        Me.ToolStripAllineamentiPilastro.PerformLayout()
        Me.ToolStripAllineamentiTrave.ResumeLayout(False)
        Me.ToolStripAllineamentiTrave.PerformLayout()
        Me.ToolStrip6.ResumeLayout(False)
        Me.ToolStrip6.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents EditAllineamenti As System.Windows.Forms.Panel
    Friend WithEvents TableLayoutPanelAllineamenti As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents ToolStripAllineamentiSolaio As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripLabel3 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripButtonAllineamentoSolaioX As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonAllineamentoSolaioY As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonAllineamentoDoppioX As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonAllineamentoDoppioY As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonOrdituraCustom As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripAllineamentiPilastro As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripLabel6 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripButtonColCentre As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonColDownLeft As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonColDownRight As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonColUpLeft As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonColUpRight As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonColDownMid As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonColUpMid As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonColMidLeft As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonColMidRight As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripAllineamentiTrave As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripLabel7 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripButtonAllineamentoSx As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonAllineamentoMidle As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonAllineamentoDx As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStrip6 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripLabel5 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripButtonEspandi As System.Windows.Forms.ToolStripButton

End Class
