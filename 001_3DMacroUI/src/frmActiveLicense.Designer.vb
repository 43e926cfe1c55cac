<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmActiveLicense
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
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmActiveLicense))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.close_Btn = New System.Windows.Forms.Button()
        Me.info_Lb = New System.Windows.Forms.Label()
        Me.closeAndRun_Btn = New System.Windows.Forms.Button()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.active_Btn = New System.Windows.Forms.Button()
        Me.dataLicense_GBox = New System.Windows.Forms.GroupBox()
        Me.licenseID_TxB = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.mod_info_Lb = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.modules_Dgv = New System.Windows.Forms.DataGridView()
        Me.SMCA_column = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.RST_column = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.FP_column = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.GEO_column = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.CFD_column = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.EU_column = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.AX_column = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me._3D_column = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.R_Column = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.leaseDate_TxB = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.upDateAllow_TxB = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.software_TxB = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.username_TxB = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.token_Txb = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.Label_release = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.GroupBox2.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.dataLicense_GBox.SuspendLayout()
        CType(Me.modules_Dgv, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.close_Btn)
        Me.GroupBox2.Controls.Add(Me.info_Lb)
        Me.GroupBox2.Controls.Add(Me.closeAndRun_Btn)
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        '
        'close_Btn
        '
        resources.ApplyResources(Me.close_Btn, "close_Btn")
        Me.close_Btn.Name = "close_Btn"
        Me.close_Btn.UseVisualStyleBackColor = True
        '
        'info_Lb
        '
        resources.ApplyResources(Me.info_Lb, "info_Lb")
        Me.info_Lb.Name = "info_Lb"
        '
        'closeAndRun_Btn
        '
        resources.ApplyResources(Me.closeAndRun_Btn, "closeAndRun_Btn")
        Me.closeAndRun_Btn.Name = "closeAndRun_Btn"
        Me.closeAndRun_Btn.UseVisualStyleBackColor = True
        '
        'PictureBox1
        '
        resources.ApplyResources(Me.PictureBox1, "PictureBox1")
        Me.PictureBox1.Image = My.Resources.Resources._3DMACRO_orizz_colore
        Me.PictureBox1.Name = "PictureBox1"
        Me.TableLayoutPanel1.SetRowSpan(Me.PictureBox1, 2)
        Me.PictureBox1.TabStop = False
        '
        'active_Btn
        '
        resources.ApplyResources(Me.active_Btn, "active_Btn")
        Me.active_Btn.Name = "active_Btn"
        Me.active_Btn.UseVisualStyleBackColor = True
        '
        'dataLicense_GBox
        '
        Me.dataLicense_GBox.Controls.Add(Me.licenseID_TxB)
        Me.dataLicense_GBox.Controls.Add(Me.Label6)
        Me.dataLicense_GBox.Controls.Add(Me.mod_info_Lb)
        Me.dataLicense_GBox.Controls.Add(Me.Label5)
        Me.dataLicense_GBox.Controls.Add(Me.modules_Dgv)
        Me.dataLicense_GBox.Controls.Add(Me.leaseDate_TxB)
        Me.dataLicense_GBox.Controls.Add(Me.Label3)
        Me.dataLicense_GBox.Controls.Add(Me.upDateAllow_TxB)
        Me.dataLicense_GBox.Controls.Add(Me.Label4)
        Me.dataLicense_GBox.Controls.Add(Me.software_TxB)
        Me.dataLicense_GBox.Controls.Add(Me.Label2)
        Me.dataLicense_GBox.Controls.Add(Me.username_TxB)
        Me.dataLicense_GBox.Controls.Add(Me.Label1)
        resources.ApplyResources(Me.dataLicense_GBox, "dataLicense_GBox")
        Me.dataLicense_GBox.Name = "dataLicense_GBox"
        Me.dataLicense_GBox.TabStop = False
        '
        'licenseID_TxB
        '
        resources.ApplyResources(Me.licenseID_TxB, "licenseID_TxB")
        Me.licenseID_TxB.Name = "licenseID_TxB"
        Me.licenseID_TxB.ReadOnly = True
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'mod_info_Lb
        '
        resources.ApplyResources(Me.mod_info_Lb, "mod_info_Lb")
        Me.mod_info_Lb.Name = "mod_info_Lb"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'modules_Dgv
        '
        Me.modules_Dgv.AllowUserToAddRows = False
        Me.modules_Dgv.AllowUserToDeleteRows = False
        Me.modules_Dgv.AllowUserToResizeColumns = False
        Me.modules_Dgv.AllowUserToResizeRows = False
        Me.modules_Dgv.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.modules_Dgv.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopCenter
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.modules_Dgv.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.modules_Dgv.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.modules_Dgv.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.SMCA_column, Me.RST_column, Me.FP_column, Me.GEO_column, Me.CFD_column, Me.EU_column, Me.AX_column, Me._3D_column, Me.R_Column})
        resources.ApplyResources(Me.modules_Dgv, "modules_Dgv")
        Me.modules_Dgv.MultiSelect = False
        Me.modules_Dgv.Name = "modules_Dgv"
        Me.modules_Dgv.ReadOnly = True
        Me.modules_Dgv.RowHeadersVisible = False
        Me.modules_Dgv.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.modules_Dgv.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        '
        'SMCA_column
        '
        resources.ApplyResources(Me.SMCA_column, "SMCA_column")
        Me.SMCA_column.Name = "SMCA_column"
        Me.SMCA_column.ReadOnly = True
        Me.SMCA_column.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        '
        'RST_column
        '
        resources.ApplyResources(Me.RST_column, "RST_column")
        Me.RST_column.Name = "RST_column"
        Me.RST_column.ReadOnly = True
        Me.RST_column.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        '
        'FP_column
        '
        resources.ApplyResources(Me.FP_column, "FP_column")
        Me.FP_column.Name = "FP_column"
        Me.FP_column.ReadOnly = True
        Me.FP_column.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        '
        'GEO_column
        '
        resources.ApplyResources(Me.GEO_column, "GEO_column")
        Me.GEO_column.Name = "GEO_column"
        Me.GEO_column.ReadOnly = True
        Me.GEO_column.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        '
        'CFD_column
        '
        resources.ApplyResources(Me.CFD_column, "CFD_column")
        Me.CFD_column.Name = "CFD_column"
        Me.CFD_column.ReadOnly = True
        Me.CFD_column.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        '
        'EU_column
        '
        resources.ApplyResources(Me.EU_column, "EU_column")
        Me.EU_column.Name = "EU_column"
        Me.EU_column.ReadOnly = True
        Me.EU_column.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        '
        'AX_column
        '
        resources.ApplyResources(Me.AX_column, "AX_column")
        Me.AX_column.Name = "AX_column"
        Me.AX_column.ReadOnly = True
        '
        '_3D_column
        '
        resources.ApplyResources(Me._3D_column, "_3D_column")
        Me._3D_column.Name = "_3D_column"
        Me._3D_column.ReadOnly = True
        Me._3D_column.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        '
        'R_Column
        '
        resources.ApplyResources(Me.R_Column, "R_Column")
        Me.R_Column.Name = "R_Column"
        Me.R_Column.ReadOnly = True
        Me.R_Column.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        '
        'leaseDate_TxB
        '
        resources.ApplyResources(Me.leaseDate_TxB, "leaseDate_TxB")
        Me.leaseDate_TxB.Name = "leaseDate_TxB"
        Me.leaseDate_TxB.ReadOnly = True
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'upDateAllow_TxB
        '
        resources.ApplyResources(Me.upDateAllow_TxB, "upDateAllow_TxB")
        Me.upDateAllow_TxB.Name = "upDateAllow_TxB"
        Me.upDateAllow_TxB.ReadOnly = True
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'software_TxB
        '
        resources.ApplyResources(Me.software_TxB, "software_TxB")
        Me.software_TxB.Name = "software_TxB"
        Me.software_TxB.ReadOnly = True
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'username_TxB
        '
        resources.ApplyResources(Me.username_TxB, "username_TxB")
        Me.username_TxB.Name = "username_TxB"
        Me.username_TxB.ReadOnly = True
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'token_Txb
        '
        Me.token_Txb.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        resources.ApplyResources(Me.token_Txb, "token_Txb")
        Me.token_Txb.Name = "token_Txb"
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.Name = "Label8"
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.Color.Transparent
        Me.Button1.FlatAppearance.BorderSize = 0
        resources.ApplyResources(Me.Button1, "Button1")
        Me.Button1.ForeColor = System.Drawing.Color.Transparent
        Me.Button1.Name = "Button1"
        Me.Button1.UseVisualStyleBackColor = False
        '
        'TableLayoutPanel1
        '
        resources.ApplyResources(Me.TableLayoutPanel1, "TableLayoutPanel1")
        Me.TableLayoutPanel1.Controls.Add(Me.PictureBox1, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Label_release, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel1, 0, 2)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        '
        'Label_release
        '
        resources.ApplyResources(Me.Label_release, "Label_release")
        Me.Label_release.Name = "Label_release"
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.SystemColors.Control
        Me.TableLayoutPanel1.SetColumnSpan(Me.Panel1, 2)
        Me.Panel1.Controls.Add(Me.Button1)
        Me.Panel1.Controls.Add(Me.Label8)
        Me.Panel1.Controls.Add(Me.GroupBox2)
        Me.Panel1.Controls.Add(Me.token_Txb)
        Me.Panel1.Controls.Add(Me.active_Btn)
        Me.Panel1.Controls.Add(Me.dataLicense_GBox)
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.ForeColor = System.Drawing.Color.Black
        Me.Panel1.Name = "Panel1"
        '
        'frmActiveLicense
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmActiveLicense"
        Me.TopMost = True
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.dataLicense_GBox.ResumeLayout(False)
        Me.dataLicense_GBox.PerformLayout()
        CType(Me.modules_Dgv, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents token_Txb As System.Windows.Forms.TextBox
    Friend WithEvents dataLicense_GBox As System.Windows.Forms.GroupBox
    Friend WithEvents modules_Dgv As System.Windows.Forms.DataGridView
    Friend WithEvents leaseDate_TxB As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents upDateAllow_TxB As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents software_TxB As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents username_TxB As System.Windows.Forms.TextBox
    Friend WithEvents active_Btn As System.Windows.Forms.Button
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents closeAndRun_Btn As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents info_Lb As System.Windows.Forms.Label
    Friend WithEvents mod_info_Lb As Label
    Friend WithEvents licenseID_TxB As TextBox
    Friend WithEvents Label6 As Label
    Friend WithEvents close_Btn As Button
    Friend WithEvents SMCA_column As DataGridViewCheckBoxColumn
    Friend WithEvents RST_column As DataGridViewCheckBoxColumn
    Friend WithEvents FP_column As DataGridViewCheckBoxColumn
    Friend WithEvents GEO_column As DataGridViewCheckBoxColumn
    Friend WithEvents CFD_column As DataGridViewCheckBoxColumn
    Friend WithEvents EU_column As DataGridViewCheckBoxColumn
    Friend WithEvents AX_column As DataGridViewCheckBoxColumn
    Friend WithEvents _3D_column As DataGridViewCheckBoxColumn
    Friend WithEvents R_Column As DataGridViewCheckBoxColumn
    Friend WithEvents Button1 As Button
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents Label_release As Label
    Friend WithEvents Panel1 As Panel
End Class
