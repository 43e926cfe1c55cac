<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSetInteractingReinforce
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSetInteractingReinforce))
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.RichLabel14 = New _3DMCore.RichLabel()
        Me.UnitsControl_Em = New _3DMCore.UnitsControl()
        Me.UnitsControl_Ec = New _3DMCore.UnitsControl()
        Me.UnitsControl_H = New _3DMCore.UnitsControl()
        Me.UnitsControl_fvk0 = New _3DMCore.UnitsControl()
        Me.UnitsControl_ffd = New _3DMCore.UnitsControl()
        Me.UnitsControl_tf = New _3DMCore.UnitsControl()
        Me.UnitsControl_gamma = New _3DMCore.UnitsControl()
        Me.RichLabel1 = New _3DMCore.RichLabel()
        Me.RichLabel2 = New _3DMCore.RichLabel()
        Me.RichLabel4 = New _3DMCore.RichLabel()
        Me.UnitsControl_t = New _3DMCore.UnitsControl()
        Me.UnitsControl_L = New _3DMCore.UnitsControl()
        Me.UnitsControl_fk = New _3DMCore.UnitsControl()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.RichLabel8 = New _3DMCore.RichLabel()
        Me.RichLabel9 = New _3DMCore.RichLabel()
        Me.RichLabel_L = New _3DMCore.RichLabel()
        Me.RichLabel_H = New _3DMCore.RichLabel()
        Me.RichLabel_t = New _3DMCore.RichLabel()
        Me.RichLabel_Ec = New _3DMCore.RichLabel()
        Me.RichLabel15 = New _3DMCore.RichLabel()
        Me.UnitsControl_Ic = New _3DMCore.UnitsControl()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.UnitsControl_fk_d = New _3DMCore.UnitsControl()
        Me.UnitsControl_fvk0_d = New _3DMCore.UnitsControl()
        Me.UnitsControl_L_d = New _3DMCore.UnitsControl()
        Me.UnitsControl_H_d = New _3DMCore.UnitsControl()
        Me.UnitsControl_t_d = New _3DMCore.UnitsControl()
        Me.UnitsControl_Ec_d = New _3DMCore.UnitsControl()
        Me.UnitsControl_Em_d = New _3DMCore.UnitsControl()
        Me.UnitsControl_Ic_d = New _3DMCore.UnitsControl()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.ToolStrip7 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButton6 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton8 = New System.Windows.Forms.ToolStripButton()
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
        Me.GroupBox4.Size = New System.Drawing.Size(577, 334)
        Me.GroupBox4.TabIndex = 68
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Dati generali"
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.CellBorderStyle = System.Windows.Forms.TableLayoutPanelCellBorderStyle.[Single]
        Me.TableLayoutPanel1.ColumnCount = 5
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 148.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 153.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 154.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.RichLabel14, 2, 7)
        Me.TableLayoutPanel1.Controls.Add(Me.UnitsControl_Em, 3, 7)
        Me.TableLayoutPanel1.Controls.Add(Me.UnitsControl_Ec, 3, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.UnitsControl_H, 3, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.UnitsControl_fvk0, 3, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.UnitsControl_ffd, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.UnitsControl_tf, 1, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.UnitsControl_gamma, 1, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.RichLabel1, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.RichLabel2, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.RichLabel4, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.UnitsControl_t, 3, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.UnitsControl_L, 3, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.UnitsControl_fk, 3, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Label2, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Label3, 3, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.RichLabel8, 2, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.RichLabel9, 2, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.RichLabel_L, 2, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.RichLabel_H, 2, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.RichLabel_t, 2, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.RichLabel_Ec, 2, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.RichLabel15, 2, 8)
        Me.TableLayoutPanel1.Controls.Add(Me.UnitsControl_Ic, 3, 8)
        Me.TableLayoutPanel1.Controls.Add(Me.Label5, 4, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.UnitsControl_fk_d, 4, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.UnitsControl_fvk0_d, 4, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.UnitsControl_L_d, 4, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.UnitsControl_H_d, 4, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.UnitsControl_t_d, 4, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.UnitsControl_Ec_d, 4, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.UnitsControl_Em_d, 4, 7)
        Me.TableLayoutPanel1.Controls.Add(Me.UnitsControl_Ic_d, 4, 8)
        Me.TableLayoutPanel1.Controls.Add(Me.Label1, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Label4, 2, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(6, 19)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 9
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 11.11111!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 11.11111!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 11.11111!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 11.11111!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 11.11111!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 11.11111!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 11.11111!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 11.11111!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 11.11111!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(560, 308)
        Me.TableLayoutPanel1.TabIndex = 78
        '
        'RichLabel14
        '
        Me.RichLabel14.AutoSize = True
        Me.RichLabel14.BackColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer))
        Me.RichLabel14.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RichLabel14.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RichLabel14.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.RichLabel14.Location = New System.Drawing.Point(204, 242)
        Me.RichLabel14.Name = "RichLabel14"
        Me.RichLabel14.RichText = "E_m§="
        Me.RichLabel14.Size = New System.Drawing.Size(44, 27)
        Me.RichLabel14.TabIndex = 92
        '
        'UnitsControl_Em
        '
        Me.UnitsControl_Em.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UnitsControl_Em.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl_Em.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UnitsControl_Em.Location = New System.Drawing.Point(252, 239)
        Me.UnitsControl_Em.Margin = New System.Windows.Forms.Padding(0)
        Me.UnitsControl_Em.Name = "UnitsControl_Em"
        Me.UnitsControl_Em.Size = New System.Drawing.Size(153, 33)
        Me.UnitsControl_Em.TabIndex = 83
        '
        'UnitsControl_Ec
        '
        Me.UnitsControl_Ec.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UnitsControl_Ec.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl_Ec.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UnitsControl_Ec.Location = New System.Drawing.Point(252, 205)
        Me.UnitsControl_Ec.Margin = New System.Windows.Forms.Padding(0)
        Me.UnitsControl_Ec.Name = "UnitsControl_Ec"
        Me.UnitsControl_Ec.Size = New System.Drawing.Size(153, 33)
        Me.UnitsControl_Ec.TabIndex = 82
        '
        'UnitsControl_H
        '
        Me.UnitsControl_H.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UnitsControl_H.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl_H.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UnitsControl_H.Location = New System.Drawing.Point(252, 137)
        Me.UnitsControl_H.Margin = New System.Windows.Forms.Padding(0)
        Me.UnitsControl_H.Name = "UnitsControl_H"
        Me.UnitsControl_H.Size = New System.Drawing.Size(153, 33)
        Me.UnitsControl_H.TabIndex = 81
        '
        'UnitsControl_fvk0
        '
        Me.UnitsControl_fvk0.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UnitsControl_fvk0.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl_fvk0.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UnitsControl_fvk0.Location = New System.Drawing.Point(252, 69)
        Me.UnitsControl_fvk0.Margin = New System.Windows.Forms.Padding(0)
        Me.UnitsControl_fvk0.Name = "UnitsControl_fvk0"
        Me.UnitsControl_fvk0.Size = New System.Drawing.Size(153, 33)
        Me.UnitsControl_fvk0.TabIndex = 80
        '
        'UnitsControl_ffd
        '
        Me.UnitsControl_ffd.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UnitsControl_ffd.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl_ffd.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UnitsControl_ffd.Location = New System.Drawing.Point(52, 35)
        Me.UnitsControl_ffd.Margin = New System.Windows.Forms.Padding(0)
        Me.UnitsControl_ffd.Name = "UnitsControl_ffd"
        Me.UnitsControl_ffd.Size = New System.Drawing.Size(148, 33)
        Me.UnitsControl_ffd.TabIndex = 3
        '
        'UnitsControl_tf
        '
        Me.UnitsControl_tf.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UnitsControl_tf.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl_tf.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UnitsControl_tf.Location = New System.Drawing.Point(52, 69)
        Me.UnitsControl_tf.Margin = New System.Windows.Forms.Padding(0)
        Me.UnitsControl_tf.Name = "UnitsControl_tf"
        Me.UnitsControl_tf.Size = New System.Drawing.Size(148, 33)
        Me.UnitsControl_tf.TabIndex = 4
        '
        'UnitsControl_gamma
        '
        Me.UnitsControl_gamma.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UnitsControl_gamma.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl_gamma.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UnitsControl_gamma.Location = New System.Drawing.Point(52, 103)
        Me.UnitsControl_gamma.Margin = New System.Windows.Forms.Padding(0)
        Me.UnitsControl_gamma.Name = "UnitsControl_gamma"
        Me.UnitsControl_gamma.Size = New System.Drawing.Size(148, 33)
        Me.UnitsControl_gamma.TabIndex = 28
        '
        'RichLabel1
        '
        Me.RichLabel1.AutoSize = True
        Me.RichLabel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer))
        Me.RichLabel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RichLabel1.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RichLabel1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.RichLabel1.Location = New System.Drawing.Point(4, 38)
        Me.RichLabel1.Name = "RichLabel1"
        Me.RichLabel1.RichText = "f_fd§="
        Me.RichLabel1.Size = New System.Drawing.Size(44, 27)
        Me.RichLabel1.TabIndex = 33
        '
        'RichLabel2
        '
        Me.RichLabel2.AutoSize = True
        Me.RichLabel2.BackColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer))
        Me.RichLabel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RichLabel2.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RichLabel2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.RichLabel2.Location = New System.Drawing.Point(4, 72)
        Me.RichLabel2.Name = "RichLabel2"
        Me.RichLabel2.RichText = "t_f§="
        Me.RichLabel2.Size = New System.Drawing.Size(44, 27)
        Me.RichLabel2.TabIndex = 34
        '
        'RichLabel4
        '
        Me.RichLabel4.AutoSize = True
        Me.RichLabel4.BackColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer))
        Me.RichLabel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RichLabel4.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RichLabel4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.RichLabel4.Location = New System.Drawing.Point(4, 106)
        Me.RichLabel4.Name = "RichLabel4"
        Me.RichLabel4.RichText = "@gç="
        Me.RichLabel4.Size = New System.Drawing.Size(44, 27)
        Me.RichLabel4.TabIndex = 36
        '
        'UnitsControl_t
        '
        Me.UnitsControl_t.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UnitsControl_t.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl_t.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UnitsControl_t.Location = New System.Drawing.Point(252, 171)
        Me.UnitsControl_t.Margin = New System.Windows.Forms.Padding(0)
        Me.UnitsControl_t.Name = "UnitsControl_t"
        Me.UnitsControl_t.Size = New System.Drawing.Size(153, 33)
        Me.UnitsControl_t.TabIndex = 44
        '
        'UnitsControl_L
        '
        Me.UnitsControl_L.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UnitsControl_L.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl_L.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UnitsControl_L.Location = New System.Drawing.Point(252, 103)
        Me.UnitsControl_L.Margin = New System.Windows.Forms.Padding(0)
        Me.UnitsControl_L.Name = "UnitsControl_L"
        Me.UnitsControl_L.Size = New System.Drawing.Size(153, 33)
        Me.UnitsControl_L.TabIndex = 43
        '
        'UnitsControl_fk
        '
        Me.UnitsControl_fk.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UnitsControl_fk.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl_fk.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UnitsControl_fk.Location = New System.Drawing.Point(252, 35)
        Me.UnitsControl_fk.Margin = New System.Windows.Forms.Padding(0)
        Me.UnitsControl_fk.Name = "UnitsControl_fk"
        Me.UnitsControl_fk.Size = New System.Drawing.Size(153, 33)
        Me.UnitsControl_fk.TabIndex = 42
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.SystemColors.AppWorkspace
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label2.Location = New System.Drawing.Point(52, 1)
        Me.Label2.Margin = New System.Windows.Forms.Padding(0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(148, 33)
        Me.Label2.TabIndex = 40
        Me.Label2.Text = "FRP"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.SystemColors.AppWorkspace
        Me.Label3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label3.Location = New System.Drawing.Point(252, 1)
        Me.Label3.Margin = New System.Windows.Forms.Padding(0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(153, 33)
        Me.Label3.TabIndex = 41
        Me.Label3.Text = "Campate Sx"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'RichLabel8
        '
        Me.RichLabel8.AutoSize = True
        Me.RichLabel8.BackColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer))
        Me.RichLabel8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RichLabel8.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RichLabel8.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.RichLabel8.Location = New System.Drawing.Point(204, 38)
        Me.RichLabel8.Name = "RichLabel8"
        Me.RichLabel8.RichText = "f_k§="
        Me.RichLabel8.Size = New System.Drawing.Size(44, 27)
        Me.RichLabel8.TabIndex = 86
        '
        'RichLabel9
        '
        Me.RichLabel9.AutoSize = True
        Me.RichLabel9.BackColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer))
        Me.RichLabel9.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RichLabel9.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RichLabel9.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.RichLabel9.Location = New System.Drawing.Point(204, 72)
        Me.RichLabel9.Name = "RichLabel9"
        Me.RichLabel9.RichText = "f_vk0§="
        Me.RichLabel9.Size = New System.Drawing.Size(44, 27)
        Me.RichLabel9.TabIndex = 87
        '
        'RichLabel_L
        '
        Me.RichLabel_L.AutoSize = True
        Me.RichLabel_L.BackColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer))
        Me.RichLabel_L.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RichLabel_L.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RichLabel_L.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.RichLabel_L.Location = New System.Drawing.Point(204, 106)
        Me.RichLabel_L.Name = "RichLabel_L"
        Me.RichLabel_L.RichText = "L ="
        Me.RichLabel_L.Size = New System.Drawing.Size(44, 27)
        Me.RichLabel_L.TabIndex = 88
        '
        'RichLabel_H
        '
        Me.RichLabel_H.AutoSize = True
        Me.RichLabel_H.BackColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer))
        Me.RichLabel_H.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RichLabel_H.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RichLabel_H.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.RichLabel_H.Location = New System.Drawing.Point(204, 140)
        Me.RichLabel_H.Name = "RichLabel_H"
        Me.RichLabel_H.RichText = "H ="
        Me.RichLabel_H.Size = New System.Drawing.Size(44, 27)
        Me.RichLabel_H.TabIndex = 89
        '
        'RichLabel_t
        '
        Me.RichLabel_t.AutoSize = True
        Me.RichLabel_t.BackColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer))
        Me.RichLabel_t.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RichLabel_t.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RichLabel_t.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.RichLabel_t.Location = New System.Drawing.Point(204, 174)
        Me.RichLabel_t.Name = "RichLabel_t"
        Me.RichLabel_t.RichText = "t ="
        Me.RichLabel_t.Size = New System.Drawing.Size(44, 27)
        Me.RichLabel_t.TabIndex = 90
        '
        'RichLabel_Ec
        '
        Me.RichLabel_Ec.AutoSize = True
        Me.RichLabel_Ec.BackColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer))
        Me.RichLabel_Ec.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RichLabel_Ec.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RichLabel_Ec.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.RichLabel_Ec.Location = New System.Drawing.Point(204, 208)
        Me.RichLabel_Ec.Name = "RichLabel_Ec"
        Me.RichLabel_Ec.RichText = "E_c§="
        Me.RichLabel_Ec.Size = New System.Drawing.Size(44, 27)
        Me.RichLabel_Ec.TabIndex = 91
        '
        'RichLabel15
        '
        Me.RichLabel15.AutoSize = True
        Me.RichLabel15.BackColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer))
        Me.RichLabel15.Cursor = System.Windows.Forms.Cursors.Default
        Me.RichLabel15.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RichLabel15.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RichLabel15.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.RichLabel15.Location = New System.Drawing.Point(204, 276)
        Me.RichLabel15.Name = "RichLabel15"
        Me.RichLabel15.RichText = "I_c§="
        Me.RichLabel15.Size = New System.Drawing.Size(44, 28)
        Me.RichLabel15.TabIndex = 93
        '
        'UnitsControl_Ic
        '
        Me.UnitsControl_Ic.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UnitsControl_Ic.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl_Ic.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UnitsControl_Ic.Location = New System.Drawing.Point(252, 273)
        Me.UnitsControl_Ic.Margin = New System.Windows.Forms.Padding(0)
        Me.UnitsControl_Ic.Name = "UnitsControl_Ic"
        Me.UnitsControl_Ic.Size = New System.Drawing.Size(153, 34)
        Me.UnitsControl_Ic.TabIndex = 94
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.SystemColors.AppWorkspace
        Me.Label5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label5.Location = New System.Drawing.Point(406, 1)
        Me.Label5.Margin = New System.Windows.Forms.Padding(0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(154, 33)
        Me.Label5.TabIndex = 95
        Me.Label5.Text = "Campate Dx"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'UnitsControl_fk_d
        '
        Me.UnitsControl_fk_d.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UnitsControl_fk_d.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl_fk_d.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UnitsControl_fk_d.Location = New System.Drawing.Point(406, 35)
        Me.UnitsControl_fk_d.Margin = New System.Windows.Forms.Padding(0)
        Me.UnitsControl_fk_d.Name = "UnitsControl_fk_d"
        Me.UnitsControl_fk_d.Size = New System.Drawing.Size(154, 33)
        Me.UnitsControl_fk_d.TabIndex = 96
        '
        'UnitsControl_fvk0_d
        '
        Me.UnitsControl_fvk0_d.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UnitsControl_fvk0_d.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl_fvk0_d.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UnitsControl_fvk0_d.Location = New System.Drawing.Point(406, 69)
        Me.UnitsControl_fvk0_d.Margin = New System.Windows.Forms.Padding(0)
        Me.UnitsControl_fvk0_d.Name = "UnitsControl_fvk0_d"
        Me.UnitsControl_fvk0_d.Size = New System.Drawing.Size(154, 33)
        Me.UnitsControl_fvk0_d.TabIndex = 97
        '
        'UnitsControl_L_d
        '
        Me.UnitsControl_L_d.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UnitsControl_L_d.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl_L_d.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UnitsControl_L_d.Location = New System.Drawing.Point(406, 103)
        Me.UnitsControl_L_d.Margin = New System.Windows.Forms.Padding(0)
        Me.UnitsControl_L_d.Name = "UnitsControl_L_d"
        Me.UnitsControl_L_d.Size = New System.Drawing.Size(154, 33)
        Me.UnitsControl_L_d.TabIndex = 98
        '
        'UnitsControl_H_d
        '
        Me.UnitsControl_H_d.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UnitsControl_H_d.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl_H_d.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UnitsControl_H_d.Location = New System.Drawing.Point(406, 137)
        Me.UnitsControl_H_d.Margin = New System.Windows.Forms.Padding(0)
        Me.UnitsControl_H_d.Name = "UnitsControl_H_d"
        Me.UnitsControl_H_d.Size = New System.Drawing.Size(154, 33)
        Me.UnitsControl_H_d.TabIndex = 99
        '
        'UnitsControl_t_d
        '
        Me.UnitsControl_t_d.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UnitsControl_t_d.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl_t_d.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UnitsControl_t_d.Location = New System.Drawing.Point(406, 171)
        Me.UnitsControl_t_d.Margin = New System.Windows.Forms.Padding(0)
        Me.UnitsControl_t_d.Name = "UnitsControl_t_d"
        Me.UnitsControl_t_d.Size = New System.Drawing.Size(154, 33)
        Me.UnitsControl_t_d.TabIndex = 100
        '
        'UnitsControl_Ec_d
        '
        Me.UnitsControl_Ec_d.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UnitsControl_Ec_d.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl_Ec_d.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UnitsControl_Ec_d.Location = New System.Drawing.Point(406, 205)
        Me.UnitsControl_Ec_d.Margin = New System.Windows.Forms.Padding(0)
        Me.UnitsControl_Ec_d.Name = "UnitsControl_Ec_d"
        Me.UnitsControl_Ec_d.Size = New System.Drawing.Size(154, 33)
        Me.UnitsControl_Ec_d.TabIndex = 101
        '
        'UnitsControl_Em_d
        '
        Me.UnitsControl_Em_d.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UnitsControl_Em_d.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl_Em_d.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UnitsControl_Em_d.Location = New System.Drawing.Point(406, 239)
        Me.UnitsControl_Em_d.Margin = New System.Windows.Forms.Padding(0)
        Me.UnitsControl_Em_d.Name = "UnitsControl_Em_d"
        Me.UnitsControl_Em_d.Size = New System.Drawing.Size(154, 33)
        Me.UnitsControl_Em_d.TabIndex = 102
        '
        'UnitsControl_Ic_d
        '
        Me.UnitsControl_Ic_d.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UnitsControl_Ic_d.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl_Ic_d.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UnitsControl_Ic_d.Location = New System.Drawing.Point(406, 273)
        Me.UnitsControl_Ic_d.Margin = New System.Windows.Forms.Padding(0)
        Me.UnitsControl_Ic_d.Name = "UnitsControl_Ic_d"
        Me.UnitsControl_Ic_d.Size = New System.Drawing.Size(154, 34)
        Me.UnitsControl_Ic_d.TabIndex = 103
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.SystemColors.AppWorkspace
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label1.Location = New System.Drawing.Point(1, 1)
        Me.Label1.Margin = New System.Windows.Forms.Padding(0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(50, 33)
        Me.Label1.TabIndex = 104
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.SystemColors.AppWorkspace
        Me.Label4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label4.Location = New System.Drawing.Point(201, 1)
        Me.Label4.Margin = New System.Windows.Forms.Padding(0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(50, 33)
        Me.Label4.TabIndex = 105
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ToolStrip7
        '
        Me.ToolStrip7.BackColor = System.Drawing.SystemColors.ControlLight
        Me.ToolStrip7.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ToolStrip7.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip7.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButton6, Me.ToolStripButton8})
        Me.ToolStrip7.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.HorizontalStackWithOverflow
        Me.ToolStrip7.Location = New System.Drawing.Point(0, 354)
        Me.ToolStrip7.Name = "ToolStrip7"
        Me.ToolStrip7.Padding = New System.Windows.Forms.Padding(0)
        Me.ToolStrip7.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ToolStrip7.Size = New System.Drawing.Size(601, 30)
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
        Me.ToolStripButton6.Text = "Applica e chiudi"
        Me.ToolStripButton6.ToolTipText = "Accetta le impostazioni correnti e chiude la finestra"
        '
        'ToolStripButton8
        '
        Me.ToolStripButton8.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripButton8.Image = CType(resources.GetObject("ToolStripButton8.Image"), System.Drawing.Image)
        Me.ToolStripButton8.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButton8.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton8.Name = "ToolStripButton8"
        Me.ToolStripButton8.Size = New System.Drawing.Size(68, 27)
        Me.ToolStripButton8.Text = "Chiudi"
        '
        'frmSetInteractingReinforce
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(601, 384)
        Me.Controls.Add(Me.ToolStrip7)
        Me.Controls.Add(Me.GroupBox4)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmSetInteractingReinforce"
        Me.Text = "Interazione con le Tamponature"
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
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents UnitsControl_Em As _3DMCore.UnitsControl
    Friend WithEvents UnitsControl_Ec As _3DMCore.UnitsControl
    Friend WithEvents UnitsControl_H As _3DMCore.UnitsControl
    Friend WithEvents UnitsControl_fvk0 As _3DMCore.UnitsControl
    Friend WithEvents UnitsControl_ffd As _3DMCore.UnitsControl
    Friend WithEvents UnitsControl_tf As _3DMCore.UnitsControl
    Friend WithEvents UnitsControl_gamma As _3DMCore.UnitsControl
    Friend WithEvents RichLabel1 As _3DMCore.RichLabel
    Friend WithEvents RichLabel2 As _3DMCore.RichLabel
    Friend WithEvents RichLabel4 As _3DMCore.RichLabel
    Friend WithEvents UnitsControl_t As _3DMCore.UnitsControl
    Friend WithEvents UnitsControl_L As _3DMCore.UnitsControl
    Friend WithEvents UnitsControl_fk As _3DMCore.UnitsControl
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents RichLabel8 As _3DMCore.RichLabel
    Friend WithEvents RichLabel9 As _3DMCore.RichLabel
    Friend WithEvents RichLabel_L As _3DMCore.RichLabel
    Friend WithEvents RichLabel_H As _3DMCore.RichLabel
    Friend WithEvents RichLabel_t As _3DMCore.RichLabel
    Friend WithEvents RichLabel_Ec As _3DMCore.RichLabel
    Friend WithEvents RichLabel14 As _3DMCore.RichLabel
    Friend WithEvents RichLabel15 As _3DMCore.RichLabel
    Friend WithEvents UnitsControl_Ic As _3DMCore.UnitsControl
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents UnitsControl_fk_d As _3DMCore.UnitsControl
    Friend WithEvents UnitsControl_fvk0_d As _3DMCore.UnitsControl
    Friend WithEvents UnitsControl_L_d As _3DMCore.UnitsControl
    Friend WithEvents UnitsControl_H_d As _3DMCore.UnitsControl
    Friend WithEvents UnitsControl_t_d As _3DMCore.UnitsControl
    Friend WithEvents UnitsControl_Ec_d As _3DMCore.UnitsControl
    Friend WithEvents UnitsControl_Em_d As _3DMCore.UnitsControl
    Friend WithEvents UnitsControl_Ic_d As _3DMCore.UnitsControl
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
End Class
