<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFiocchiDetails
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmFiocchiDetails))
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.UnitsControl_V_fibre_c = New _3DMCore.UnitsControl
        Me.UnitsControl_F_fu_c = New _3DMCore.UnitsControl
        Me.UnitsControl_alpha_sfiocco_c = New _3DMCore.UnitsControl
        Me.UnitsControl_L_ingh_c = New _3DMCore.UnitsControl
        Me.UnitsControl_alpha_sfiocco = New _3DMCore.UnitsControl
        Me.CheckBox1 = New System.Windows.Forms.CheckBox
        Me.UnitsControl_phi_fiocco = New _3DMCore.UnitsControl
        Me.UnitsControl_L_ingh = New _3DMCore.UnitsControl
        Me.UnitsControl_F_fu = New _3DMCore.UnitsControl
        Me.UnitsControl_V_resina = New _3DMCore.UnitsControl
        Me.UnitsControl_L_sfiocco = New _3DMCore.UnitsControl
        Me.RichLabel1 = New _3DMCore.RichLabel
        Me.RichLabel2 = New _3DMCore.RichLabel
        Me.RichLabel4 = New _3DMCore.RichLabel
        Me.RichLabel5 = New _3DMCore.RichLabel
        Me.UnitsControl_V_resina_c = New _3DMCore.UnitsControl
        Me.UnitsControl_L_sfiocco_c = New _3DMCore.UnitsControl
        Me.UnitsControl_phi_fiocco_c = New _3DMCore.UnitsControl
        Me.RichLabel6 = New _3DMCore.RichLabel
        Me.RichLabel7 = New _3DMCore.RichLabel
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.RichLabel3 = New _3DMCore.RichLabel
        Me.UnitsControl_V_fibre = New _3DMCore.UnitsControl
        Me.ToolStrip7 = New System.Windows.Forms.ToolStrip
        Me.ToolStripButton6 = New System.Windows.Forms.ToolStripButton
        Me.ToolStripButton8 = New System.Windows.Forms.ToolStripButton
        Me.GroupBox4.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.ToolStrip7.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.TableLayoutPanel1)
        Me.GroupBox4.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(492, 298)
        Me.GroupBox4.TabIndex = 68
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Dati generali"
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.CellBorderStyle = System.Windows.Forms.TableLayoutPanelCellBorderStyle.[Single]
        Me.TableLayoutPanel1.ColumnCount = 3
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 35.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 32.5!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 32.5!))
        Me.TableLayoutPanel1.Controls.Add(Me.UnitsControl_V_fibre_c, 2, 7)
        Me.TableLayoutPanel1.Controls.Add(Me.UnitsControl_F_fu_c, 2, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.UnitsControl_alpha_sfiocco_c, 2, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.UnitsControl_L_ingh_c, 2, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.UnitsControl_alpha_sfiocco, 1, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.CheckBox1, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.UnitsControl_phi_fiocco, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.UnitsControl_L_ingh, 1, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.UnitsControl_F_fu, 1, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.UnitsControl_V_resina, 1, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.UnitsControl_L_sfiocco, 1, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.RichLabel1, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.RichLabel2, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.RichLabel4, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.RichLabel5, 0, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.UnitsControl_V_resina_c, 2, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.UnitsControl_L_sfiocco_c, 2, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.UnitsControl_phi_fiocco_c, 2, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.RichLabel6, 0, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.RichLabel7, 0, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.Label2, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Label3, 2, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.RichLabel3, 0, 7)
        Me.TableLayoutPanel1.Controls.Add(Me.UnitsControl_V_fibre, 1, 7)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(16, 18)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 8
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 12.5!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 12.5!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 12.5!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 12.5!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 12.5!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 12.5!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 12.5!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 12.5!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(460, 266)
        Me.TableLayoutPanel1.TabIndex = 78
        '
        'UnitsControl_V_fibre_c
        '
        Me.UnitsControl_V_fibre_c.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UnitsControl_V_fibre_c.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl_V_fibre_c.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UnitsControl_V_fibre_c.Location = New System.Drawing.Point(310, 232)
        Me.UnitsControl_V_fibre_c.Margin = New System.Windows.Forms.Padding(0)
        Me.UnitsControl_V_fibre_c.Name = "UnitsControl_V_fibre_c"
        Me.UnitsControl_V_fibre_c.Size = New System.Drawing.Size(149, 33)
        Me.UnitsControl_V_fibre_c.TabIndex = 83
        '
        'UnitsControl_F_fu_c
        '
        Me.UnitsControl_F_fu_c.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UnitsControl_F_fu_c.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl_F_fu_c.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UnitsControl_F_fu_c.Location = New System.Drawing.Point(310, 199)
        Me.UnitsControl_F_fu_c.Margin = New System.Windows.Forms.Padding(0)
        Me.UnitsControl_F_fu_c.Name = "UnitsControl_F_fu_c"
        Me.UnitsControl_F_fu_c.Size = New System.Drawing.Size(149, 32)
        Me.UnitsControl_F_fu_c.TabIndex = 82
        '
        'UnitsControl_alpha_sfiocco_c
        '
        Me.UnitsControl_alpha_sfiocco_c.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UnitsControl_alpha_sfiocco_c.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl_alpha_sfiocco_c.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UnitsControl_alpha_sfiocco_c.Location = New System.Drawing.Point(310, 133)
        Me.UnitsControl_alpha_sfiocco_c.Margin = New System.Windows.Forms.Padding(0)
        Me.UnitsControl_alpha_sfiocco_c.Name = "UnitsControl_alpha_sfiocco_c"
        Me.UnitsControl_alpha_sfiocco_c.Size = New System.Drawing.Size(149, 32)
        Me.UnitsControl_alpha_sfiocco_c.TabIndex = 81
        '
        'UnitsControl_L_ingh_c
        '
        Me.UnitsControl_L_ingh_c.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UnitsControl_L_ingh_c.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl_L_ingh_c.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UnitsControl_L_ingh_c.Location = New System.Drawing.Point(310, 67)
        Me.UnitsControl_L_ingh_c.Margin = New System.Windows.Forms.Padding(0)
        Me.UnitsControl_L_ingh_c.Name = "UnitsControl_L_ingh_c"
        Me.UnitsControl_L_ingh_c.Size = New System.Drawing.Size(149, 32)
        Me.UnitsControl_L_ingh_c.TabIndex = 80
        '
        'UnitsControl_alpha_sfiocco
        '
        Me.UnitsControl_alpha_sfiocco.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UnitsControl_alpha_sfiocco.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl_alpha_sfiocco.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UnitsControl_alpha_sfiocco.Location = New System.Drawing.Point(161, 133)
        Me.UnitsControl_alpha_sfiocco.Margin = New System.Windows.Forms.Padding(0)
        Me.UnitsControl_alpha_sfiocco.Name = "UnitsControl_alpha_sfiocco"
        Me.UnitsControl_alpha_sfiocco.Size = New System.Drawing.Size(148, 32)
        Me.UnitsControl_alpha_sfiocco.TabIndex = 27
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Checked = True
        Me.CheckBox1.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CheckBox1.Enabled = False
        Me.CheckBox1.Location = New System.Drawing.Point(4, 4)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(153, 26)
        Me.CheckBox1.TabIndex = 77
        Me.CheckBox1.Text = "Uguali per trave e pilastro"
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'UnitsControl_phi_fiocco
        '
        Me.UnitsControl_phi_fiocco.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UnitsControl_phi_fiocco.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl_phi_fiocco.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UnitsControl_phi_fiocco.Location = New System.Drawing.Point(161, 34)
        Me.UnitsControl_phi_fiocco.Margin = New System.Windows.Forms.Padding(0)
        Me.UnitsControl_phi_fiocco.Name = "UnitsControl_phi_fiocco"
        Me.UnitsControl_phi_fiocco.Size = New System.Drawing.Size(148, 32)
        Me.UnitsControl_phi_fiocco.TabIndex = 3
        '
        'UnitsControl_L_ingh
        '
        Me.UnitsControl_L_ingh.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UnitsControl_L_ingh.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl_L_ingh.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UnitsControl_L_ingh.Location = New System.Drawing.Point(161, 67)
        Me.UnitsControl_L_ingh.Margin = New System.Windows.Forms.Padding(0)
        Me.UnitsControl_L_ingh.Name = "UnitsControl_L_ingh"
        Me.UnitsControl_L_ingh.Size = New System.Drawing.Size(148, 32)
        Me.UnitsControl_L_ingh.TabIndex = 4
        '
        'UnitsControl_F_fu
        '
        Me.UnitsControl_F_fu.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UnitsControl_F_fu.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl_F_fu.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UnitsControl_F_fu.Location = New System.Drawing.Point(161, 199)
        Me.UnitsControl_F_fu.Margin = New System.Windows.Forms.Padding(0)
        Me.UnitsControl_F_fu.Name = "UnitsControl_F_fu"
        Me.UnitsControl_F_fu.Size = New System.Drawing.Size(148, 32)
        Me.UnitsControl_F_fu.TabIndex = 6
        '
        'UnitsControl_V_resina
        '
        Me.UnitsControl_V_resina.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UnitsControl_V_resina.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl_V_resina.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UnitsControl_V_resina.Location = New System.Drawing.Point(161, 166)
        Me.UnitsControl_V_resina.Margin = New System.Windows.Forms.Padding(0)
        Me.UnitsControl_V_resina.Name = "UnitsControl_V_resina"
        Me.UnitsControl_V_resina.Size = New System.Drawing.Size(148, 32)
        Me.UnitsControl_V_resina.TabIndex = 5
        '
        'UnitsControl_L_sfiocco
        '
        Me.UnitsControl_L_sfiocco.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UnitsControl_L_sfiocco.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl_L_sfiocco.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UnitsControl_L_sfiocco.Location = New System.Drawing.Point(161, 100)
        Me.UnitsControl_L_sfiocco.Margin = New System.Windows.Forms.Padding(0)
        Me.UnitsControl_L_sfiocco.Name = "UnitsControl_L_sfiocco"
        Me.UnitsControl_L_sfiocco.Size = New System.Drawing.Size(148, 32)
        Me.UnitsControl_L_sfiocco.TabIndex = 28
        '
        'RichLabel1
        '
        Me.RichLabel1.AutoSize = True
        Me.RichLabel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer))
        Me.RichLabel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RichLabel1.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RichLabel1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.RichLabel1.Location = New System.Drawing.Point(4, 37)
        Me.RichLabel1.Name = "RichLabel1"
        Me.RichLabel1.RichText = "@fç_fiocco§="
        Me.RichLabel1.Size = New System.Drawing.Size(153, 26)
        Me.RichLabel1.TabIndex = 33
        '
        'RichLabel2
        '
        Me.RichLabel2.AutoSize = True
        Me.RichLabel2.BackColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer))
        Me.RichLabel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RichLabel2.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RichLabel2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.RichLabel2.Location = New System.Drawing.Point(4, 70)
        Me.RichLabel2.Name = "RichLabel2"
        Me.RichLabel2.RichText = "L_inghisaggio§="
        Me.RichLabel2.Size = New System.Drawing.Size(153, 26)
        Me.RichLabel2.TabIndex = 34
        '
        'RichLabel4
        '
        Me.RichLabel4.AutoSize = True
        Me.RichLabel4.BackColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer))
        Me.RichLabel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RichLabel4.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RichLabel4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.RichLabel4.Location = New System.Drawing.Point(4, 103)
        Me.RichLabel4.Name = "RichLabel4"
        Me.RichLabel4.RichText = "L_sfiocco§="
        Me.RichLabel4.Size = New System.Drawing.Size(153, 26)
        Me.RichLabel4.TabIndex = 36
        '
        'RichLabel5
        '
        Me.RichLabel5.AutoSize = True
        Me.RichLabel5.BackColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer))
        Me.RichLabel5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RichLabel5.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RichLabel5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.RichLabel5.Location = New System.Drawing.Point(4, 136)
        Me.RichLabel5.Name = "RichLabel5"
        Me.RichLabel5.RichText = "@aç_sfiocco§="
        Me.RichLabel5.Size = New System.Drawing.Size(153, 26)
        Me.RichLabel5.TabIndex = 37
        '
        'UnitsControl_V_resina_c
        '
        Me.UnitsControl_V_resina_c.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UnitsControl_V_resina_c.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl_V_resina_c.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UnitsControl_V_resina_c.Location = New System.Drawing.Point(310, 166)
        Me.UnitsControl_V_resina_c.Margin = New System.Windows.Forms.Padding(0)
        Me.UnitsControl_V_resina_c.Name = "UnitsControl_V_resina_c"
        Me.UnitsControl_V_resina_c.Size = New System.Drawing.Size(149, 32)
        Me.UnitsControl_V_resina_c.TabIndex = 44
        '
        'UnitsControl_L_sfiocco_c
        '
        Me.UnitsControl_L_sfiocco_c.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UnitsControl_L_sfiocco_c.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl_L_sfiocco_c.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UnitsControl_L_sfiocco_c.Location = New System.Drawing.Point(310, 100)
        Me.UnitsControl_L_sfiocco_c.Margin = New System.Windows.Forms.Padding(0)
        Me.UnitsControl_L_sfiocco_c.Name = "UnitsControl_L_sfiocco_c"
        Me.UnitsControl_L_sfiocco_c.Size = New System.Drawing.Size(149, 32)
        Me.UnitsControl_L_sfiocco_c.TabIndex = 43
        '
        'UnitsControl_phi_fiocco_c
        '
        Me.UnitsControl_phi_fiocco_c.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UnitsControl_phi_fiocco_c.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl_phi_fiocco_c.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UnitsControl_phi_fiocco_c.Location = New System.Drawing.Point(310, 34)
        Me.UnitsControl_phi_fiocco_c.Margin = New System.Windows.Forms.Padding(0)
        Me.UnitsControl_phi_fiocco_c.Name = "UnitsControl_phi_fiocco_c"
        Me.UnitsControl_phi_fiocco_c.Size = New System.Drawing.Size(149, 32)
        Me.UnitsControl_phi_fiocco_c.TabIndex = 42
        '
        'RichLabel6
        '
        Me.RichLabel6.AutoSize = True
        Me.RichLabel6.BackColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer))
        Me.RichLabel6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RichLabel6.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RichLabel6.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.RichLabel6.Location = New System.Drawing.Point(4, 169)
        Me.RichLabel6.Name = "RichLabel6"
        Me.RichLabel6.RichText = "V_resina§="
        Me.RichLabel6.Size = New System.Drawing.Size(153, 26)
        Me.RichLabel6.TabIndex = 38
        '
        'RichLabel7
        '
        Me.RichLabel7.AutoSize = True
        Me.RichLabel7.BackColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer))
        Me.RichLabel7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RichLabel7.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RichLabel7.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.RichLabel7.Location = New System.Drawing.Point(4, 202)
        Me.RichLabel7.Name = "RichLabel7"
        Me.RichLabel7.RichText = "F_fu§="
        Me.RichLabel7.Size = New System.Drawing.Size(153, 26)
        Me.RichLabel7.TabIndex = 39
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.SystemColors.AppWorkspace
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label2.Location = New System.Drawing.Point(161, 1)
        Me.Label2.Margin = New System.Windows.Forms.Padding(0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(148, 32)
        Me.Label2.TabIndex = 40
        Me.Label2.Text = "Trave"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.SystemColors.AppWorkspace
        Me.Label3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label3.Location = New System.Drawing.Point(310, 1)
        Me.Label3.Margin = New System.Windows.Forms.Padding(0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(149, 32)
        Me.Label3.TabIndex = 41
        Me.Label3.Text = "Pilastro"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'RichLabel3
        '
        Me.RichLabel3.AutoSize = True
        Me.RichLabel3.BackColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer))
        Me.RichLabel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RichLabel3.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RichLabel3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.RichLabel3.Location = New System.Drawing.Point(4, 235)
        Me.RichLabel3.Name = "RichLabel3"
        Me.RichLabel3.RichText = "V_fibre§="
        Me.RichLabel3.Size = New System.Drawing.Size(153, 27)
        Me.RichLabel3.TabIndex = 78
        '
        'UnitsControl_V_fibre
        '
        Me.UnitsControl_V_fibre.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UnitsControl_V_fibre.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl_V_fibre.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UnitsControl_V_fibre.Location = New System.Drawing.Point(161, 232)
        Me.UnitsControl_V_fibre.Margin = New System.Windows.Forms.Padding(0)
        Me.UnitsControl_V_fibre.Name = "UnitsControl_V_fibre"
        Me.UnitsControl_V_fibre.Size = New System.Drawing.Size(148, 33)
        Me.UnitsControl_V_fibre.TabIndex = 79
        '
        'ToolStrip7
        '
        Me.ToolStrip7.BackColor = System.Drawing.SystemColors.ControlLight
        Me.ToolStrip7.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ToolStrip7.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip7.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButton6, Me.ToolStripButton8})
        Me.ToolStrip7.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.HorizontalStackWithOverflow
        Me.ToolStrip7.Location = New System.Drawing.Point(0, 322)
        Me.ToolStrip7.Name = "ToolStrip7"
        Me.ToolStrip7.Padding = New System.Windows.Forms.Padding(0)
        Me.ToolStrip7.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ToolStrip7.Size = New System.Drawing.Size(516, 30)
        Me.ToolStrip7.TabIndex = 69
        Me.ToolStrip7.Text = "ToolStrip7"
        '
        'ToolStripButton6
        '
        Me.ToolStripButton6.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripButton6.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.ToolStripButton6.Image = CType(resources.GetObject("ToolStripButton6.Image"), System.Drawing.Image)
        Me.ToolStripButton6.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButton6.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton6.Margin = New System.Windows.Forms.Padding(0, 1, 30, 2)
        Me.ToolStripButton6.Name = "ToolStripButton6"
        Me.ToolStripButton6.Size = New System.Drawing.Size(118, 27)
        Me.ToolStripButton6.Text = "Accetta e chiudi"
        Me.ToolStripButton6.ToolTipText = "Accetta le impostazioni correnti e chiude la finestra"
        '
        'ToolStripButton8
        '
        Me.ToolStripButton8.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripButton8.Image = CType(resources.GetObject("ToolStripButton8.Image"), System.Drawing.Image)
        Me.ToolStripButton8.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButton8.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton8.Name = "ToolStripButton8"
        Me.ToolStripButton8.Size = New System.Drawing.Size(119, 27)
        Me.ToolStripButton8.Text = "Annulla e chiudi"
        '
        'frmFiocchiDetails
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(516, 352)
        Me.Controls.Add(Me.ToolStrip7)
        Me.Controls.Add(Me.GroupBox4)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmFiocchiDetails"
        Me.Text = "Materiale rinforzo"
        Me.GroupBox4.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.ToolStrip7.ResumeLayout(False)
        Me.ToolStrip7.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents ToolStrip7 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripButton6 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton8 As System.Windows.Forms.ToolStripButton
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents UnitsControl_V_fibre_c As _3DMCore.UnitsControl
    Friend WithEvents UnitsControl_F_fu_c As _3DMCore.UnitsControl
    Friend WithEvents UnitsControl_alpha_sfiocco_c As _3DMCore.UnitsControl
    Friend WithEvents UnitsControl_L_ingh_c As _3DMCore.UnitsControl
    Friend WithEvents UnitsControl_alpha_sfiocco As _3DMCore.UnitsControl
    Friend WithEvents UnitsControl_phi_fiocco As _3DMCore.UnitsControl
    Friend WithEvents UnitsControl_L_ingh As _3DMCore.UnitsControl
    Friend WithEvents UnitsControl_F_fu As _3DMCore.UnitsControl
    Friend WithEvents UnitsControl_V_resina As _3DMCore.UnitsControl
    Friend WithEvents UnitsControl_L_sfiocco As _3DMCore.UnitsControl
    Friend WithEvents RichLabel1 As _3DMCore.RichLabel
    Friend WithEvents RichLabel2 As _3DMCore.RichLabel
    Friend WithEvents RichLabel4 As _3DMCore.RichLabel
    Friend WithEvents RichLabel5 As _3DMCore.RichLabel
    Friend WithEvents UnitsControl_V_resina_c As _3DMCore.UnitsControl
    Friend WithEvents UnitsControl_L_sfiocco_c As _3DMCore.UnitsControl
    Friend WithEvents UnitsControl_phi_fiocco_c As _3DMCore.UnitsControl
    Friend WithEvents RichLabel6 As _3DMCore.RichLabel
    Friend WithEvents RichLabel7 As _3DMCore.RichLabel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents RichLabel3 As _3DMCore.RichLabel
    Friend WithEvents UnitsControl_V_fibre As _3DMCore.UnitsControl
End Class
