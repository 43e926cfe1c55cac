<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCheckerDetails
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCheckerDetails))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.LabelStepDir2 = New System.Windows.Forms.Label()
        Me.LabelStepDir3 = New System.Windows.Forms.Label()
        Me.UnitsControl19 = New _3DMCore.UnitsControl()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.UnitsControl11 = New _3DMCore.UnitsControl()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.UnitsControl10 = New _3DMCore.UnitsControl()
        Me.UnitsControl9 = New _3DMCore.UnitsControl()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.UnitsControl6 = New _3DMCore.UnitsControl()
        Me.UnitsControl5 = New _3DMCore.UnitsControl()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.UnitsControl1 = New _3DMCore.UnitsControl()
        Me.UnitsControl2 = New _3DMCore.UnitsControl()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.UnitsControl4 = New _3DMCore.UnitsControl()
        Me.UnitsControl8 = New _3DMCore.UnitsControl()
        Me.UnitsControl3 = New _3DMCore.UnitsControl()
        Me.UnitsControl7 = New _3DMCore.UnitsControl()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.UnitsControl12 = New _3DMCore.UnitsControl()
        Me.UnitsControl13 = New _3DMCore.UnitsControl()
        Me.UnitsControl14 = New _3DMCore.UnitsControl()
        Me.UnitsControl15 = New _3DMCore.UnitsControl()
        Me.UnitsControl16 = New _3DMCore.UnitsControl()
        Me.UnitsControl17 = New _3DMCore.UnitsControl()
        Me.UnitsControl18 = New _3DMCore.UnitsControl()
        Me.UnitsControl20 = New _3DMCore.UnitsControl()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.CGauge1 = New Res3dm.cGauge()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.CellBorderStyle = System.Windows.Forms.TableLayoutPanelCellBorderStyle.[Single]
        Me.TableLayoutPanel1.ColumnCount = 3
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 15.88653!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 42.05674!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 42.05674!))
        Me.TableLayoutPanel1.Controls.Add(Me.Label26, 0, 11)
        Me.TableLayoutPanel1.Controls.Add(Me.LabelStepDir2, 0, 11)
        Me.TableLayoutPanel1.Controls.Add(Me.LabelStepDir3, 0, 11)
        Me.TableLayoutPanel1.Controls.Add(Me.UnitsControl19, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Label21, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.UnitsControl11, 1, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.Label17, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.UnitsControl10, 2, 8)
        Me.TableLayoutPanel1.Controls.Add(Me.UnitsControl9, 1, 8)
        Me.TableLayoutPanel1.Controls.Add(Me.Label16, 0, 8)
        Me.TableLayoutPanel1.Controls.Add(Me.Label9, 0, 7)
        Me.TableLayoutPanel1.Controls.Add(Me.UnitsControl6, 2, 7)
        Me.TableLayoutPanel1.Controls.Add(Me.UnitsControl5, 2, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.Label8, 0, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.UnitsControl1, 1, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.UnitsControl2, 1, 7)
        Me.TableLayoutPanel1.Controls.Add(Me.Label11, 0, 10)
        Me.TableLayoutPanel1.Controls.Add(Me.Label10, 0, 9)
        Me.TableLayoutPanel1.Controls.Add(Me.UnitsControl4, 1, 10)
        Me.TableLayoutPanel1.Controls.Add(Me.UnitsControl8, 2, 10)
        Me.TableLayoutPanel1.Controls.Add(Me.UnitsControl3, 1, 9)
        Me.TableLayoutPanel1.Controls.Add(Me.UnitsControl7, 2, 9)
        Me.TableLayoutPanel1.Controls.Add(Me.Label1, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Label15, 2, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Label18, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.Label19, 0, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.Label20, 0, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.UnitsControl12, 1, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.UnitsControl13, 1, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.UnitsControl14, 1, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.UnitsControl15, 2, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.UnitsControl16, 2, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.UnitsControl17, 2, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.UnitsControl18, 2, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.UnitsControl20, 2, 1)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(312, 82)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 12
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 7.004134!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 9.299586!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 9.299586!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 9.299586!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 9.299586!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 9.299586!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 9.299586!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 9.299586!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 9.299586!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 9.299586!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 9.299586!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(444, 372)
        Me.TableLayoutPanel1.TabIndex = 19
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.BackColor = System.Drawing.Color.Silver
        Me.Label26.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label26.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label26.Location = New System.Drawing.Point(1, 345)
        Me.Label26.Margin = New System.Windows.Forms.Padding(0)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(69, 26)
        Me.Label26.TabIndex = 42
        Me.Label26.Text = "Passo ="
        Me.Label26.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.Label26, "Passo della verifica")
        '
        'LabelStepDir2
        '
        Me.LabelStepDir2.AutoSize = True
        Me.LabelStepDir2.BackColor = System.Drawing.Color.Transparent
        Me.LabelStepDir2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelStepDir2.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.LabelStepDir2.Location = New System.Drawing.Point(71, 345)
        Me.LabelStepDir2.Margin = New System.Windows.Forms.Padding(0)
        Me.LabelStepDir2.Name = "LabelStepDir2"
        Me.LabelStepDir2.Size = New System.Drawing.Size(185, 26)
        Me.LabelStepDir2.TabIndex = 41
        Me.LabelStepDir2.Text = "..."
        Me.LabelStepDir2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip1.SetToolTip(Me.LabelStepDir2, "Passo dell'analisi in cui si verifica la rottura")
        '
        'LabelStepDir3
        '
        Me.LabelStepDir3.AutoSize = True
        Me.LabelStepDir3.BackColor = System.Drawing.Color.Transparent
        Me.LabelStepDir3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelStepDir3.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.LabelStepDir3.Location = New System.Drawing.Point(257, 345)
        Me.LabelStepDir3.Margin = New System.Windows.Forms.Padding(0)
        Me.LabelStepDir3.Name = "LabelStepDir3"
        Me.LabelStepDir3.Size = New System.Drawing.Size(186, 26)
        Me.LabelStepDir3.TabIndex = 40
        Me.LabelStepDir3.Text = "..."
        Me.LabelStepDir3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip1.SetToolTip(Me.LabelStepDir3, "Passo dell'analisi in cui si verifica la rottura")
        '
        'UnitsControl19
        '
        Me.UnitsControl19.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UnitsControl19.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl19.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UnitsControl19.Location = New System.Drawing.Point(71, 25)
        Me.UnitsControl19.Margin = New System.Windows.Forms.Padding(0)
        Me.UnitsControl19.Name = "UnitsControl19"
        Me.UnitsControl19.Size = New System.Drawing.Size(185, 31)
        Me.UnitsControl19.TabIndex = 29
        Me.ToolTip1.SetToolTip(Me.UnitsControl19, "Luce di taglio")
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.BackColor = System.Drawing.Color.Silver
        Me.Label21.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label21.Location = New System.Drawing.Point(1, 25)
        Me.Label21.Margin = New System.Windows.Forms.Padding(0)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(69, 31)
        Me.Label21.TabIndex = 29
        Me.Label21.Text = "Lv  ="
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.Label21, "Luce di taglio")
        '
        'UnitsControl11
        '
        Me.UnitsControl11.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UnitsControl11.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl11.Location = New System.Drawing.Point(71, 57)
        Me.UnitsControl11.Margin = New System.Windows.Forms.Padding(0)
        Me.UnitsControl11.Name = "UnitsControl11"
        Me.UnitsControl11.Size = New System.Drawing.Size(185, 27)
        Me.UnitsControl11.TabIndex = 28
        Me.ToolTip1.SetToolTip(Me.UnitsControl11, "Duttilità a flessione")
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.BackColor = System.Drawing.Color.Silver
        Me.Label17.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label17.Location = New System.Drawing.Point(1, 57)
        Me.Label17.Margin = New System.Windows.Forms.Padding(0)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(69, 31)
        Me.Label17.TabIndex = 28
        Me.Label17.Text = "Duct  ="
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.Label17, "Duttilità a flessione")
        '
        'UnitsControl10
        '
        Me.UnitsControl10.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UnitsControl10.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl10.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UnitsControl10.Location = New System.Drawing.Point(257, 249)
        Me.UnitsControl10.Margin = New System.Windows.Forms.Padding(0)
        Me.UnitsControl10.Name = "UnitsControl10"
        Me.UnitsControl10.Size = New System.Drawing.Size(186, 31)
        Me.UnitsControl10.TabIndex = 27
        '
        'UnitsControl9
        '
        Me.UnitsControl9.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UnitsControl9.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl9.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UnitsControl9.Location = New System.Drawing.Point(71, 249)
        Me.UnitsControl9.Margin = New System.Windows.Forms.Padding(0)
        Me.UnitsControl9.Name = "UnitsControl9"
        Me.UnitsControl9.Size = New System.Drawing.Size(185, 31)
        Me.UnitsControl9.TabIndex = 27
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.BackColor = System.Drawing.Color.Silver
        Me.Label16.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label16.Location = New System.Drawing.Point(1, 249)
        Me.Label16.Margin = New System.Windows.Forms.Padding(0)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(69, 31)
        Me.Label16.TabIndex = 20
        Me.Label16.Text = "Vrrd  ="
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.BackColor = System.Drawing.Color.Silver
        Me.Label9.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label9.Location = New System.Drawing.Point(1, 217)
        Me.Label9.Margin = New System.Windows.Forms.Padding(0)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(69, 31)
        Me.Label9.TabIndex = 8
        Me.Label9.Text = "Vrcd  ="
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'UnitsControl6
        '
        Me.UnitsControl6.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UnitsControl6.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UnitsControl6.Location = New System.Drawing.Point(257, 217)
        Me.UnitsControl6.Margin = New System.Windows.Forms.Padding(0)
        Me.UnitsControl6.Name = "UnitsControl6"
        Me.UnitsControl6.Size = New System.Drawing.Size(186, 31)
        Me.UnitsControl6.TabIndex = 15
        '
        'UnitsControl5
        '
        Me.UnitsControl5.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UnitsControl5.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UnitsControl5.Location = New System.Drawing.Point(257, 185)
        Me.UnitsControl5.Margin = New System.Windows.Forms.Padding(0)
        Me.UnitsControl5.Name = "UnitsControl5"
        Me.UnitsControl5.Size = New System.Drawing.Size(186, 31)
        Me.UnitsControl5.TabIndex = 14
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.BackColor = System.Drawing.Color.Silver
        Me.Label8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label8.Location = New System.Drawing.Point(1, 185)
        Me.Label8.Margin = New System.Windows.Forms.Padding(0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(69, 31)
        Me.Label8.TabIndex = 7
        Me.Label8.Text = "Vrsd  ="
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'UnitsControl1
        '
        Me.UnitsControl1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UnitsControl1.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UnitsControl1.Location = New System.Drawing.Point(71, 185)
        Me.UnitsControl1.Margin = New System.Windows.Forms.Padding(0)
        Me.UnitsControl1.Name = "UnitsControl1"
        Me.UnitsControl1.Size = New System.Drawing.Size(185, 31)
        Me.UnitsControl1.TabIndex = 3
        '
        'UnitsControl2
        '
        Me.UnitsControl2.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UnitsControl2.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UnitsControl2.Location = New System.Drawing.Point(71, 217)
        Me.UnitsControl2.Margin = New System.Windows.Forms.Padding(0)
        Me.UnitsControl2.Name = "UnitsControl2"
        Me.UnitsControl2.Size = New System.Drawing.Size(185, 31)
        Me.UnitsControl2.TabIndex = 4
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.BackColor = System.Drawing.Color.Silver
        Me.Label11.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(1, 313)
        Me.Label11.Margin = New System.Windows.Forms.Padding(0)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(69, 31)
        Me.Label11.TabIndex = 10
        Me.Label11.Text = "Vsd  ="
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.Label11, "Taglio sollecitante")
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.BackColor = System.Drawing.Color.Silver
        Me.Label10.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(1, 281)
        Me.Label10.Margin = New System.Windows.Forms.Padding(0)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(69, 31)
        Me.Label10.TabIndex = 9
        Me.Label10.Text = "Vrd  ="
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.Label10, "Taglio resistente")
        '
        'UnitsControl4
        '
        Me.UnitsControl4.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UnitsControl4.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UnitsControl4.Location = New System.Drawing.Point(71, 313)
        Me.UnitsControl4.Margin = New System.Windows.Forms.Padding(0)
        Me.UnitsControl4.Name = "UnitsControl4"
        Me.UnitsControl4.Size = New System.Drawing.Size(185, 31)
        Me.UnitsControl4.TabIndex = 6
        Me.ToolTip1.SetToolTip(Me.UnitsControl4, "Taglio sollecitante")
        '
        'UnitsControl8
        '
        Me.UnitsControl8.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UnitsControl8.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UnitsControl8.Location = New System.Drawing.Point(257, 313)
        Me.UnitsControl8.Margin = New System.Windows.Forms.Padding(0)
        Me.UnitsControl8.Name = "UnitsControl8"
        Me.UnitsControl8.Size = New System.Drawing.Size(186, 31)
        Me.UnitsControl8.TabIndex = 17
        Me.ToolTip1.SetToolTip(Me.UnitsControl8, "Taglio sollecitante")
        '
        'UnitsControl3
        '
        Me.UnitsControl3.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UnitsControl3.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UnitsControl3.Location = New System.Drawing.Point(71, 281)
        Me.UnitsControl3.Margin = New System.Windows.Forms.Padding(0)
        Me.UnitsControl3.Name = "UnitsControl3"
        Me.UnitsControl3.Size = New System.Drawing.Size(185, 31)
        Me.UnitsControl3.TabIndex = 5
        Me.ToolTip1.SetToolTip(Me.UnitsControl3, "Taglio resistente")
        '
        'UnitsControl7
        '
        Me.UnitsControl7.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UnitsControl7.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UnitsControl7.Location = New System.Drawing.Point(257, 281)
        Me.UnitsControl7.Margin = New System.Windows.Forms.Padding(0)
        Me.UnitsControl7.Name = "UnitsControl7"
        Me.UnitsControl7.Size = New System.Drawing.Size(186, 31)
        Me.UnitsControl7.TabIndex = 16
        Me.ToolTip1.SetToolTip(Me.UnitsControl7, "Taglio resistente")
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Silver
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label1.Location = New System.Drawing.Point(71, 1)
        Me.Label1.Margin = New System.Windows.Forms.Padding(0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(185, 23)
        Me.Label1.TabIndex = 18
        Me.Label1.Text = "Direzione 2"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.BackColor = System.Drawing.Color.Silver
        Me.Label15.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label15.Location = New System.Drawing.Point(257, 1)
        Me.Label15.Margin = New System.Windows.Forms.Padding(0)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(186, 23)
        Me.Label15.TabIndex = 19
        Me.Label15.Text = "Direzione 3"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.BackColor = System.Drawing.Color.Silver
        Me.Label18.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label18.Location = New System.Drawing.Point(1, 89)
        Me.Label18.Margin = New System.Windows.Forms.Padding(0)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(69, 31)
        Me.Label18.TabIndex = 29
        Me.Label18.Text = "N  ="
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.Label18, "Sforzo normale")
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.BackColor = System.Drawing.Color.Silver
        Me.Label19.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label19.Location = New System.Drawing.Point(1, 121)
        Me.Label19.Margin = New System.Windows.Forms.Padding(0)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(69, 31)
        Me.Label19.TabIndex = 30
        Me.Label19.Text = "Vw  ="
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.Label19, "Contributo delle staffe sulla resistenza a taglio")
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.BackColor = System.Drawing.Color.Silver
        Me.Label20.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label20.Location = New System.Drawing.Point(1, 153)
        Me.Label20.Margin = New System.Windows.Forms.Padding(0)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(69, 31)
        Me.Label20.TabIndex = 31
        Me.Label20.Text = "Vr  ="
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.Label20, "Resistenza a taglio secondo Circ.")
        '
        'UnitsControl12
        '
        Me.UnitsControl12.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UnitsControl12.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl12.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UnitsControl12.Location = New System.Drawing.Point(71, 89)
        Me.UnitsControl12.Margin = New System.Windows.Forms.Padding(0)
        Me.UnitsControl12.Name = "UnitsControl12"
        Me.UnitsControl12.Size = New System.Drawing.Size(185, 31)
        Me.UnitsControl12.TabIndex = 32
        Me.ToolTip1.SetToolTip(Me.UnitsControl12, "Sforzo normale")
        '
        'UnitsControl13
        '
        Me.UnitsControl13.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UnitsControl13.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl13.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UnitsControl13.Location = New System.Drawing.Point(71, 121)
        Me.UnitsControl13.Margin = New System.Windows.Forms.Padding(0)
        Me.UnitsControl13.Name = "UnitsControl13"
        Me.UnitsControl13.Size = New System.Drawing.Size(185, 31)
        Me.UnitsControl13.TabIndex = 33
        Me.ToolTip1.SetToolTip(Me.UnitsControl13, "Contributo delle staffe sulla resistenza a taglio")
        '
        'UnitsControl14
        '
        Me.UnitsControl14.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UnitsControl14.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl14.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UnitsControl14.Location = New System.Drawing.Point(71, 153)
        Me.UnitsControl14.Margin = New System.Windows.Forms.Padding(0)
        Me.UnitsControl14.Name = "UnitsControl14"
        Me.UnitsControl14.Size = New System.Drawing.Size(185, 31)
        Me.UnitsControl14.TabIndex = 34
        Me.ToolTip1.SetToolTip(Me.UnitsControl14, "Resistenza a taglio secondo Circ.")
        '
        'UnitsControl15
        '
        Me.UnitsControl15.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UnitsControl15.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl15.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UnitsControl15.Location = New System.Drawing.Point(257, 57)
        Me.UnitsControl15.Margin = New System.Windows.Forms.Padding(0)
        Me.UnitsControl15.Name = "UnitsControl15"
        Me.UnitsControl15.Size = New System.Drawing.Size(186, 31)
        Me.UnitsControl15.TabIndex = 35
        Me.ToolTip1.SetToolTip(Me.UnitsControl15, "Duttilità a flessione")
        '
        'UnitsControl16
        '
        Me.UnitsControl16.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UnitsControl16.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl16.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UnitsControl16.Location = New System.Drawing.Point(257, 89)
        Me.UnitsControl16.Margin = New System.Windows.Forms.Padding(0)
        Me.UnitsControl16.Name = "UnitsControl16"
        Me.UnitsControl16.Size = New System.Drawing.Size(186, 31)
        Me.UnitsControl16.TabIndex = 36
        Me.ToolTip1.SetToolTip(Me.UnitsControl16, "Sforzo normale")
        '
        'UnitsControl17
        '
        Me.UnitsControl17.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UnitsControl17.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl17.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UnitsControl17.Location = New System.Drawing.Point(257, 121)
        Me.UnitsControl17.Margin = New System.Windows.Forms.Padding(0)
        Me.UnitsControl17.Name = "UnitsControl17"
        Me.UnitsControl17.Size = New System.Drawing.Size(186, 31)
        Me.UnitsControl17.TabIndex = 37
        Me.ToolTip1.SetToolTip(Me.UnitsControl17, "Contributo delle staffe sulla resistenza a taglio")
        '
        'UnitsControl18
        '
        Me.UnitsControl18.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UnitsControl18.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl18.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UnitsControl18.Location = New System.Drawing.Point(257, 153)
        Me.UnitsControl18.Margin = New System.Windows.Forms.Padding(0)
        Me.UnitsControl18.Name = "UnitsControl18"
        Me.UnitsControl18.Size = New System.Drawing.Size(186, 31)
        Me.UnitsControl18.TabIndex = 38
        Me.ToolTip1.SetToolTip(Me.UnitsControl18, "Resistenza a taglio secondo Circ.")
        '
        'UnitsControl20
        '
        Me.UnitsControl20.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UnitsControl20.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl20.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UnitsControl20.Location = New System.Drawing.Point(257, 25)
        Me.UnitsControl20.Margin = New System.Windows.Forms.Padding(0)
        Me.UnitsControl20.Name = "UnitsControl20"
        Me.UnitsControl20.Size = New System.Drawing.Size(186, 31)
        Me.UnitsControl20.TabIndex = 39
        Me.ToolTip1.SetToolTip(Me.UnitsControl20, "Luce di taglio")
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Bold)
        Me.Label12.Location = New System.Drawing.Point(308, 470)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(93, 20)
        Me.Label12.TabIndex = 11
        Me.Label12.Text = "VERIFICATA"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(306, 500)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(170, 17)
        Me.Label13.TabIndex = 12
        Me.Label13.Text = "Coefficiente di sicurezza ="
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.Location = New System.Drawing.Point(533, 500)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(15, 17)
        Me.Label14.TabIndex = 13
        Me.Label14.Text = "0"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PictureBox1
        '
        Me.PictureBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox1.Location = New System.Drawing.Point(7, 82)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(293, 435)
        Me.PictureBox1.TabIndex = 22
        Me.PictureBox1.TabStop = False
        '
        'Label2
        '
        Me.Label2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(527, 12)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(61, 13)
        Me.Label2.TabIndex = 23
        Me.Label2.Text = "Staffatura:"
        '
        'Label3
        '
        Me.Label3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(651, 13)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(55, 16)
        Me.Label3.TabIndex = 24
        Me.Label3.Text = "Label3"
        '
        'Label5
        '
        Me.Label5.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label5.Font = New System.Drawing.Font("Symbol", 15.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(626, 6)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(23, 33)
        Me.Label5.TabIndex = 24
        Me.Label5.Text = "f"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label6.Location = New System.Drawing.Point(65, 13)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(55, 16)
        Me.Label6.TabIndex = 24
        Me.Label6.Text = "Label6"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(15, 15)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(44, 13)
        Me.Label7.TabIndex = 23
        Me.Label7.Text = "Analisi:"
        '
        'ToolStrip1
        '
        Me.ToolStrip1.BackColor = System.Drawing.SystemColors.ControlLight
        Me.ToolStrip1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButton1})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 560)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ToolStrip1.Size = New System.Drawing.Size(769, 30)
        Me.ToolStrip1.TabIndex = 26
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'ToolStripButton1
        '
        Me.ToolStripButton1.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripButton1.Image = CType(resources.GetObject("ToolStripButton1.Image"), System.Drawing.Image)
        Me.ToolStripButton1.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton1.Name = "ToolStripButton1"
        Me.ToolStripButton1.Size = New System.Drawing.Size(68, 27)
        Me.ToolStripButton1.Text = "Chiudi"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(527, 41)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(120, 13)
        Me.Label4.TabIndex = 27
        Me.Label4.Text = "Rinforzo:     NESSUNO"
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(15, 41)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(32, 13)
        Me.Label22.TabIndex = 28
        Me.Label22.Text = "Asta:"
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label23.Location = New System.Drawing.Point(65, 39)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(63, 16)
        Me.Label23.TabIndex = 29
        Me.Label23.Text = "Label23"
        '
        'CGauge1
        '
        Me.CGauge1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CGauge1.BackColor = System.Drawing.Color.Transparent
        Me.CGauge1.BackgroundString = Nothing
        Me.CGauge1.CenterX = 59.5!
        Me.CGauge1.CenterY = 50.0!
        Me.CGauge1.Current = 0.0!
        Me.CGauge1.Location = New System.Drawing.Point(637, 457)
        Me.CGauge1.Margin = New System.Windows.Forms.Padding(4)
        Me.CGauge1.Max = 2.0!
        Me.CGauge1.Min = 0.0!
        Me.CGauge1.Name = "CGauge1"
        Me.CGauge1.NTicks = 5
        Me.CGauge1.NumericFormat = Nothing
        Me.CGauge1.PostFix = Nothing
        Me.CGauge1.Red = 1.0!
        Me.CGauge1.Size = New System.Drawing.Size(119, 100)
        Me.CGauge1.TabIndex = 25
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label24.Location = New System.Drawing.Point(65, 62)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(63, 16)
        Me.Label24.TabIndex = 31
        Me.Label24.Text = "Label24"
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(15, 63)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(50, 13)
        Me.Label25.TabIndex = 30
        Me.Label25.Text = "Sezione:"
        '
        'frmCheckerDetails
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(769, 590)
        Me.Controls.Add(Me.Label24)
        Me.Controls.Add(Me.Label25)
        Me.Controls.Add(Me.Label23)
        Me.Controls.Add(Me.Label22)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.CGauge1)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmCheckerDetails"
        Me.Text = "Dettagli della verifica a taglio"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents UnitsControl8 As _3DMCore.UnitsControl
    Friend WithEvents UnitsControl7 As _3DMCore.UnitsControl
    Friend WithEvents UnitsControl6 As _3DMCore.UnitsControl
    Friend WithEvents UnitsControl5 As _3DMCore.UnitsControl
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents UnitsControl1 As _3DMCore.UnitsControl
    Friend WithEvents UnitsControl2 As _3DMCore.UnitsControl
    Friend WithEvents UnitsControl3 As _3DMCore.UnitsControl
    Friend WithEvents UnitsControl4 As _3DMCore.UnitsControl
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents CGauge1 As Res3dm.cGauge
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents ToolStrip1 As ToolStrip
    Friend WithEvents ToolStripButton1 As ToolStripButton
    Friend WithEvents UnitsControl10 As UnitsControl
    Friend WithEvents UnitsControl9 As UnitsControl
    Friend WithEvents Label16 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents Label17 As Label
    Friend WithEvents Label18 As Label
    Friend WithEvents Label19 As Label
    Friend WithEvents Label20 As Label
    Friend WithEvents UnitsControl11 As UnitsControl
    Friend WithEvents UnitsControl12 As UnitsControl
    Friend WithEvents UnitsControl13 As UnitsControl
    Friend WithEvents UnitsControl14 As UnitsControl
    Friend WithEvents UnitsControl15 As UnitsControl
    Friend WithEvents UnitsControl16 As UnitsControl
    Friend WithEvents UnitsControl17 As UnitsControl
    Friend WithEvents UnitsControl18 As UnitsControl
    Friend WithEvents UnitsControl19 As UnitsControl
    Friend WithEvents Label21 As Label
    Friend WithEvents UnitsControl20 As UnitsControl
    Friend WithEvents Label22 As Label
    Friend WithEvents Label23 As Label
    Friend WithEvents Label26 As Label
    Friend WithEvents LabelStepDir2 As Label
    Friend WithEvents LabelStepDir3 As Label
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents Label24 As Label
    Friend WithEvents Label25 As Label
End Class
