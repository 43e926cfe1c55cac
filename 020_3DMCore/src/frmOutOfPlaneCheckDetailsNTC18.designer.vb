<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOutOfPlaneCheckDetailsNTC18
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmOutOfPlaneCheckDetailsNTC18))
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.TabControl1 = New ThemeManagementUI.CustomTabControl(Me.components)
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.UnitsControl8 = New _3DMCore.UnitsControl()
        Me.UnitsControl15 = New _3DMCore.UnitsControl()
        Me.UnitsControl2 = New _3DMCore.UnitsControl()
        Me.UnitsControl3 = New _3DMCore.UnitsControl()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.UnitsControl1 = New _3DMCore.UnitsControl()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.UnitsControl11 = New _3DMCore.UnitsControl()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.UnitsControl16 = New _3DMCore.UnitsControl()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.UnitsControl17 = New _3DMCore.UnitsControl()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.UnitsControl10 = New _3DMCore.UnitsControl()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.UnitsControl18 = New _3DMCore.UnitsControl()
        Me.CGraph3 = New _3DMCore.cGraphS()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.UnitsControlCapSLD = New _3DMCore.UnitsControl()
        Me.UnitsControl5 = New _3DMCore.UnitsControl()
        Me.UnitsControl4 = New _3DMCore.UnitsControl()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.SplitContainer3 = New System.Windows.Forms.SplitContainer()
        Me.CGraph2 = New _3DMCore.cGraphS()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.UnitsControl9 = New _3DMCore.UnitsControl()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.UnitsControl14 = New _3DMCore.UnitsControl()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.UnitsControl13 = New _3DMCore.UnitsControl()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.UnitsControlCapSLV = New _3DMCore.UnitsControl()
        Me.SplitContainer4 = New System.Windows.Forms.SplitContainer()
        Me.CGraph1 = New _3DMCore.cGraphS()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.UnitsControl19 = New _3DMCore.UnitsControl()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.UnitsControl6 = New _3DMCore.UnitsControl()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.UnitsControl7 = New _3DMCore.UnitsControl()
        Me.UnitsControlCapSLVNL = New _3DMCore.UnitsControl()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.CGauge3 = New Res3dm.cGauge()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        CType(Me.SplitContainer3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer3.Panel1.SuspendLayout()
        Me.SplitContainer3.Panel2.SuspendLayout()
        Me.SplitContainer3.SuspendLayout()
        CType(Me.SplitContainer4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer4.Panel1.SuspendLayout()
        Me.SplitContainer4.Panel2.SuspendLayout()
        Me.SplitContainer4.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.SplitContainer1.IsSplitterFixed = True
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.TabControl1)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.Panel1)
        Me.SplitContainer1.Size = New System.Drawing.Size(1008, 556)
        Me.SplitContainer1.SplitterDistance = 774
        Me.SplitContainer1.TabIndex = 1
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage5)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabControl1.ForegroundColor = System.Drawing.Color.Black
        Me.TabControl1.ItemSize = New System.Drawing.Size(150, 30)
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedForegroundColor = System.Drawing.Color.OrangeRed
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(774, 556)
        Me.TabControl1.SizeMode = System.Windows.Forms.TabSizeMode.Fixed
        Me.TabControl1.TabIndex = 0
        '
        'TabPage4
        '
        Me.TabPage4.BackColor = System.Drawing.Color.White
        Me.TabPage4.Controls.Add(Me.GroupBox1)
        Me.TabPage4.Controls.Add(Me.Label9)
        Me.TabPage4.Controls.Add(Me.UnitsControl11)
        Me.TabPage4.Controls.Add(Me.Label8)
        Me.TabPage4.Controls.Add(Me.Label11)
        Me.TabPage4.Controls.Add(Me.UnitsControl16)
        Me.TabPage4.Controls.Add(Me.Label23)
        Me.TabPage4.Controls.Add(Me.UnitsControl17)
        Me.TabPage4.Controls.Add(Me.Label24)
        Me.TabPage4.Controls.Add(Me.UnitsControl10)
        Me.TabPage4.Controls.Add(Me.Label10)
        Me.TabPage4.Location = New System.Drawing.Point(4, 34)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage4.Size = New System.Drawing.Size(766, 518)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "Generale"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label34)
        Me.GroupBox1.Controls.Add(Me.UnitsControl8)
        Me.GroupBox1.Controls.Add(Me.UnitsControl15)
        Me.GroupBox1.Controls.Add(Me.UnitsControl2)
        Me.GroupBox1.Controls.Add(Me.UnitsControl3)
        Me.GroupBox1.Controls.Add(Me.Label22)
        Me.GroupBox1.Controls.Add(Me.UnitsControl1)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Location = New System.Drawing.Point(40, 250)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(466, 249)
        Me.GroupBox1.TabIndex = 5
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Sistema equivalente"
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.Location = New System.Drawing.Point(21, 221)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(19, 15)
        Me.Label34.TabIndex = 3
        Me.Label34.Text = "T1"
        '
        'UnitsControl8
        '
        Me.UnitsControl8.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UnitsControl8.BackColor = System.Drawing.Color.Transparent
        Me.UnitsControl8.Location = New System.Drawing.Point(192, 214)
        Me.UnitsControl8.Margin = New System.Windows.Forms.Padding(0)
        Me.UnitsControl8.Name = "UnitsControl8"
        Me.UnitsControl8.Size = New System.Drawing.Size(210, 32)
        Me.UnitsControl8.TabIndex = 2
        '
        'UnitsControl15
        '
        Me.UnitsControl15.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UnitsControl15.BackColor = System.Drawing.Color.Transparent
        Me.UnitsControl15.Location = New System.Drawing.Point(192, 123)
        Me.UnitsControl15.Margin = New System.Windows.Forms.Padding(0)
        Me.UnitsControl15.Name = "UnitsControl15"
        Me.UnitsControl15.Size = New System.Drawing.Size(210, 32)
        Me.UnitsControl15.TabIndex = 1
        '
        'UnitsControl2
        '
        Me.UnitsControl2.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UnitsControl2.BackColor = System.Drawing.Color.Transparent
        Me.UnitsControl2.Location = New System.Drawing.Point(192, 78)
        Me.UnitsControl2.Margin = New System.Windows.Forms.Padding(0)
        Me.UnitsControl2.Name = "UnitsControl2"
        Me.UnitsControl2.Size = New System.Drawing.Size(210, 28)
        Me.UnitsControl2.TabIndex = 1
        '
        'UnitsControl3
        '
        Me.UnitsControl3.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UnitsControl3.BackColor = System.Drawing.Color.Transparent
        Me.UnitsControl3.Location = New System.Drawing.Point(192, 173)
        Me.UnitsControl3.Margin = New System.Windows.Forms.Padding(0)
        Me.UnitsControl3.Name = "UnitsControl3"
        Me.UnitsControl3.Size = New System.Drawing.Size(210, 28)
        Me.UnitsControl3.TabIndex = 1
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(19, 127)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(132, 15)
        Me.Label22.TabIndex = 0
        Me.Label22.Text = "e*,  eq. [C8.7.1.5] NTC18"
        '
        'UnitsControl1
        '
        Me.UnitsControl1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UnitsControl1.BackColor = System.Drawing.Color.Transparent
        Me.UnitsControl1.Location = New System.Drawing.Point(192, 33)
        Me.UnitsControl1.Margin = New System.Windows.Forms.Padding(0)
        Me.UnitsControl1.Name = "UnitsControl1"
        Me.UnitsControl1.Size = New System.Drawing.Size(210, 28)
        Me.UnitsControl1.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(19, 83)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(140, 15)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "d*,o  eq. [C8.7.1.4] NTC18"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(19, 37)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(139, 15)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "a*,o  eq. [C8.7.1.3] NTC18"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(21, 175)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(17, 15)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Ts"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Segoe UI", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label9.Location = New System.Drawing.Point(219, 203)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(53, 19)
        Me.Label9.TabIndex = 4
        Me.Label9.Text = "Label9"
        '
        'UnitsControl11
        '
        Me.UnitsControl11.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UnitsControl11.BackColor = System.Drawing.Color.Transparent
        Me.UnitsControl11.Location = New System.Drawing.Point(232, 104)
        Me.UnitsControl11.Margin = New System.Windows.Forms.Padding(0)
        Me.UnitsControl11.Name = "UnitsControl11"
        Me.UnitsControl11.Size = New System.Drawing.Size(190, 37)
        Me.UnitsControl11.TabIndex = 3
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(47, 205)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(119, 15)
        Me.Label8.TabIndex = 2
        Me.Label8.Text = "Livello di conoscenza"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(47, 114)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(116, 15)
        Me.Label11.TabIndex = 2
        Me.Label11.Text = "Quota del baricentro"
        '
        'UnitsControl16
        '
        Me.UnitsControl16.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UnitsControl16.BackColor = System.Drawing.Color.Transparent
        Me.UnitsControl16.Location = New System.Drawing.Point(232, 17)
        Me.UnitsControl16.Margin = New System.Windows.Forms.Padding(0)
        Me.UnitsControl16.Name = "UnitsControl16"
        Me.UnitsControl16.Size = New System.Drawing.Size(190, 37)
        Me.UnitsControl16.TabIndex = 3
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(47, 26)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(138, 15)
        Me.Label23.TabIndex = 2
        Me.Label23.Text = "Moltiplicatore dei carichi"
        '
        'UnitsControl17
        '
        Me.UnitsControl17.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UnitsControl17.BackColor = System.Drawing.Color.Transparent
        Me.UnitsControl17.Location = New System.Drawing.Point(232, 150)
        Me.UnitsControl17.Margin = New System.Windows.Forms.Padding(0)
        Me.UnitsControl17.Name = "UnitsControl17"
        Me.UnitsControl17.Size = New System.Drawing.Size(190, 37)
        Me.UnitsControl17.TabIndex = 3
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(47, 158)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(134, 15)
        Me.Label24.TabIndex = 2
        Me.Label24.Text = "Altezza dell'edificio, H ="
        '
        'UnitsControl10
        '
        Me.UnitsControl10.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UnitsControl10.BackColor = System.Drawing.Color.Transparent
        Me.UnitsControl10.Location = New System.Drawing.Point(232, 63)
        Me.UnitsControl10.Margin = New System.Windows.Forms.Padding(0)
        Me.UnitsControl10.Name = "UnitsControl10"
        Me.UnitsControl10.Size = New System.Drawing.Size(190, 32)
        Me.UnitsControl10.TabIndex = 3
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(47, 70)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(110, 15)
        Me.Label10.TabIndex = 2
        Me.Label10.Text = "Massa ralsalix, m ="
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.Color.White
        Me.TabPage2.Controls.Add(Me.Label31)
        Me.TabPage2.Controls.Add(Me.Label26)
        Me.TabPage2.Controls.Add(Me.Label25)
        Me.TabPage2.Controls.Add(Me.UnitsControl18)
        Me.TabPage2.Controls.Add(Me.CGraph3)
        Me.TabPage2.Controls.Add(Me.Label20)
        Me.TabPage2.Controls.Add(Me.Label21)
        Me.TabPage2.Controls.Add(Me.Label7)
        Me.TabPage2.Controls.Add(Me.Label4)
        Me.TabPage2.Controls.Add(Me.UnitsControlCapSLD)
        Me.TabPage2.Controls.Add(Me.UnitsControl5)
        Me.TabPage2.Controls.Add(Me.UnitsControl4)
        Me.TabPage2.Location = New System.Drawing.Point(4, 34)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(766, 518)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Stato limite di Danno"
        '
        'Label31
        '
        Me.Label31.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label31.AutoSize = True
        Me.Label31.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label31.Location = New System.Drawing.Point(8, 374)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(126, 15)
        Me.Label31.TabIndex = 16
        Me.Label31.Text = "NTC 2018 (C8.7.1.2.1.5)"
        '
        'Label26
        '
        Me.Label26.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label26.AutoSize = True
        Me.Label26.Font = New System.Drawing.Font("Segoe UI", 21.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label26.Location = New System.Drawing.Point(454, 434)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(38, 40)
        Me.Label26.TabIndex = 15
        Me.Label26.Text = ">"
        '
        'Label25
        '
        Me.Label25.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label25.AutoSize = True
        Me.Label25.Font = New System.Drawing.Font("Segoe UI", 21.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label25.Location = New System.Drawing.Point(454, 393)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(38, 40)
        Me.Label25.TabIndex = 14
        Me.Label25.Text = ">"
        '
        'UnitsControl18
        '
        Me.UnitsControl18.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.UnitsControl18.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UnitsControl18.BackColor = System.Drawing.Color.Transparent
        Me.UnitsControl18.Location = New System.Drawing.Point(515, 442)
        Me.UnitsControl18.Margin = New System.Windows.Forms.Padding(0)
        Me.UnitsControl18.Name = "UnitsControl18"
        Me.UnitsControl18.Size = New System.Drawing.Size(208, 32)
        Me.UnitsControl18.TabIndex = 13
        '
        'CGraph3
        '
        Me.CGraph3.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CGraph3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.CGraph3.Location = New System.Drawing.Point(3, 3)
        Me.CGraph3.Name = "CGraph3"
        Me.CGraph3.Size = New System.Drawing.Size(760, 358)
        Me.CGraph3.TabIndex = 12
        '
        'Label20
        '
        Me.Label20.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label20.AutoSize = True
        Me.Label20.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label20.Location = New System.Drawing.Point(8, 450)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(86, 15)
        Me.Label20.TabIndex = 11
        Me.Label20.Text = "Blocco in quota"
        '
        'Label21
        '
        Me.Label21.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label21.AutoSize = True
        Me.Label21.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.Location = New System.Drawing.Point(8, 409)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(77, 15)
        Me.Label21.TabIndex = 10
        Me.Label21.Text = "Blocco a terra"
        '
        'Label7
        '
        Me.Label7.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(530, 374)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(140, 15)
        Me.Label7.TabIndex = 8
        Me.Label7.Text = "Capacità di accelerazione"
        '
        'Label4
        '
        Me.Label4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(230, 374)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(127, 15)
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "Accelerazione richiesta"
        '
        'UnitsControlCapSLD
        '
        Me.UnitsControlCapSLD.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.UnitsControlCapSLD.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UnitsControlCapSLD.BackColor = System.Drawing.Color.Transparent
        Me.UnitsControlCapSLD.Location = New System.Drawing.Point(515, 405)
        Me.UnitsControlCapSLD.Margin = New System.Windows.Forms.Padding(0)
        Me.UnitsControlCapSLD.Name = "UnitsControlCapSLD"
        Me.UnitsControlCapSLD.Size = New System.Drawing.Size(208, 28)
        Me.UnitsControlCapSLD.TabIndex = 9
        '
        'UnitsControl5
        '
        Me.UnitsControl5.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.UnitsControl5.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UnitsControl5.BackColor = System.Drawing.Color.Transparent
        Me.UnitsControl5.Location = New System.Drawing.Point(215, 446)
        Me.UnitsControl5.Margin = New System.Windows.Forms.Padding(0)
        Me.UnitsControl5.Name = "UnitsControl5"
        Me.UnitsControl5.Size = New System.Drawing.Size(208, 28)
        Me.UnitsControl5.TabIndex = 3
        '
        'UnitsControl4
        '
        Me.UnitsControl4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.UnitsControl4.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UnitsControl4.BackColor = System.Drawing.Color.Transparent
        Me.UnitsControl4.Location = New System.Drawing.Point(215, 405)
        Me.UnitsControl4.Margin = New System.Windows.Forms.Padding(0)
        Me.UnitsControl4.Name = "UnitsControl4"
        Me.UnitsControl4.Size = New System.Drawing.Size(208, 28)
        Me.UnitsControl4.TabIndex = 3
        '
        'TabPage5
        '
        Me.TabPage5.BackColor = System.Drawing.Color.White
        Me.TabPage5.Controls.Add(Me.SplitContainer2)
        Me.TabPage5.Location = New System.Drawing.Point(4, 34)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Size = New System.Drawing.Size(766, 518)
        Me.TabPage5.TabIndex = 4
        Me.TabPage5.Text = "Stato limite di Salvaguardia della Vita"
        '
        'SplitContainer2
        '
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer2.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer2.Name = "SplitContainer2"
        Me.SplitContainer2.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.SplitContainer3)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.SplitContainer4)
        Me.SplitContainer2.Size = New System.Drawing.Size(766, 518)
        Me.SplitContainer2.SplitterDistance = 255
        Me.SplitContainer2.TabIndex = 22
        '
        'SplitContainer3
        '
        Me.SplitContainer3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer3.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.SplitContainer3.IsSplitterFixed = True
        Me.SplitContainer3.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer3.Name = "SplitContainer3"
        Me.SplitContainer3.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer3.Panel1
        '
        Me.SplitContainer3.Panel1.Controls.Add(Me.CGraph2)
        '
        'SplitContainer3.Panel2
        '
        Me.SplitContainer3.Panel2.Controls.Add(Me.Label32)
        Me.SplitContainer3.Panel2.Controls.Add(Me.UnitsControl9)
        Me.SplitContainer3.Panel2.Controls.Add(Me.Label27)
        Me.SplitContainer3.Panel2.Controls.Add(Me.Label28)
        Me.SplitContainer3.Panel2.Controls.Add(Me.Label14)
        Me.SplitContainer3.Panel2.Controls.Add(Me.Label18)
        Me.SplitContainer3.Panel2.Controls.Add(Me.UnitsControl14)
        Me.SplitContainer3.Panel2.Controls.Add(Me.Label19)
        Me.SplitContainer3.Panel2.Controls.Add(Me.UnitsControl13)
        Me.SplitContainer3.Panel2.Controls.Add(Me.Label13)
        Me.SplitContainer3.Panel2.Controls.Add(Me.UnitsControlCapSLV)
        Me.SplitContainer3.Size = New System.Drawing.Size(766, 255)
        Me.SplitContainer3.SplitterDistance = 131
        Me.SplitContainer3.TabIndex = 0
        '
        'CGraph2
        '
        Me.CGraph2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.CGraph2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CGraph2.Location = New System.Drawing.Point(0, 0)
        Me.CGraph2.Name = "CGraph2"
        Me.CGraph2.Size = New System.Drawing.Size(766, 131)
        Me.CGraph2.TabIndex = 1
        '
        'Label32
        '
        Me.Label32.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label32.AutoSize = True
        Me.Label32.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label32.Location = New System.Drawing.Point(16, 13)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(126, 15)
        Me.Label32.TabIndex = 25
        Me.Label32.Text = "NTC 2018 (C8.7.1.2.1.7)"
        '
        'UnitsControl9
        '
        Me.UnitsControl9.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.UnitsControl9.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UnitsControl9.BackColor = System.Drawing.Color.Transparent
        Me.UnitsControl9.Location = New System.Drawing.Point(535, 73)
        Me.UnitsControl9.Margin = New System.Windows.Forms.Padding(0)
        Me.UnitsControl9.Name = "UnitsControl9"
        Me.UnitsControl9.Size = New System.Drawing.Size(182, 32)
        Me.UnitsControl9.TabIndex = 24
        '
        'Label27
        '
        Me.Label27.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label27.AutoSize = True
        Me.Label27.Font = New System.Drawing.Font("Segoe UI", 21.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label27.Location = New System.Drawing.Point(481, 65)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(38, 40)
        Me.Label27.TabIndex = 23
        Me.Label27.Text = ">"
        '
        'Label28
        '
        Me.Label28.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label28.AutoSize = True
        Me.Label28.Font = New System.Drawing.Font("Segoe UI", 21.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label28.Location = New System.Drawing.Point(481, 33)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(38, 40)
        Me.Label28.TabIndex = 22
        Me.Label28.Text = ">"
        '
        'Label14
        '
        Me.Label14.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(277, 13)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(127, 15)
        Me.Label14.TabIndex = 12
        Me.Label14.Text = "Accelerazione richiesta"
        '
        'Label18
        '
        Me.Label18.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label18.AutoSize = True
        Me.Label18.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.Location = New System.Drawing.Point(16, 85)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(86, 15)
        Me.Label18.TabIndex = 21
        Me.Label18.Text = "Blocco in quota"
        '
        'UnitsControl14
        '
        Me.UnitsControl14.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.UnitsControl14.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UnitsControl14.BackColor = System.Drawing.Color.Transparent
        Me.UnitsControl14.Location = New System.Drawing.Point(280, 38)
        Me.UnitsControl14.Margin = New System.Windows.Forms.Padding(0)
        Me.UnitsControl14.Name = "UnitsControl14"
        Me.UnitsControl14.Size = New System.Drawing.Size(182, 28)
        Me.UnitsControl14.TabIndex = 15
        '
        'Label19
        '
        Me.Label19.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label19.AutoSize = True
        Me.Label19.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.Location = New System.Drawing.Point(16, 51)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(77, 15)
        Me.Label19.TabIndex = 20
        Me.Label19.Text = "Blocco a terra"
        '
        'UnitsControl13
        '
        Me.UnitsControl13.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.UnitsControl13.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UnitsControl13.BackColor = System.Drawing.Color.Transparent
        Me.UnitsControl13.Location = New System.Drawing.Point(280, 77)
        Me.UnitsControl13.Margin = New System.Windows.Forms.Padding(0)
        Me.UnitsControl13.Name = "UnitsControl13"
        Me.UnitsControl13.Size = New System.Drawing.Size(182, 28)
        Me.UnitsControl13.TabIndex = 14
        '
        'Label13
        '
        Me.Label13.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(532, 13)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(140, 15)
        Me.Label13.TabIndex = 16
        Me.Label13.Text = "Capacità di accelerazione"
        '
        'UnitsControlCapSLV
        '
        Me.UnitsControlCapSLV.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.UnitsControlCapSLV.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UnitsControlCapSLV.BackColor = System.Drawing.Color.Transparent
        Me.UnitsControlCapSLV.Location = New System.Drawing.Point(535, 38)
        Me.UnitsControlCapSLV.Margin = New System.Windows.Forms.Padding(0)
        Me.UnitsControlCapSLV.Name = "UnitsControlCapSLV"
        Me.UnitsControlCapSLV.Size = New System.Drawing.Size(182, 28)
        Me.UnitsControlCapSLV.TabIndex = 17
        '
        'SplitContainer4
        '
        Me.SplitContainer4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer4.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.SplitContainer4.IsSplitterFixed = True
        Me.SplitContainer4.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer4.Name = "SplitContainer4"
        Me.SplitContainer4.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer4.Panel1
        '
        Me.SplitContainer4.Panel1.Controls.Add(Me.CGraph1)
        '
        'SplitContainer4.Panel2
        '
        Me.SplitContainer4.Panel2.Controls.Add(Me.Label33)
        Me.SplitContainer4.Panel2.Controls.Add(Me.Label29)
        Me.SplitContainer4.Panel2.Controls.Add(Me.Label30)
        Me.SplitContainer4.Panel2.Controls.Add(Me.UnitsControl19)
        Me.SplitContainer4.Panel2.Controls.Add(Me.Label6)
        Me.SplitContainer4.Panel2.Controls.Add(Me.Label5)
        Me.SplitContainer4.Panel2.Controls.Add(Me.UnitsControl6)
        Me.SplitContainer4.Panel2.Controls.Add(Me.Label17)
        Me.SplitContainer4.Panel2.Controls.Add(Me.UnitsControl7)
        Me.SplitContainer4.Panel2.Controls.Add(Me.UnitsControlCapSLVNL)
        Me.SplitContainer4.Panel2.Controls.Add(Me.Label16)
        Me.SplitContainer4.Size = New System.Drawing.Size(766, 259)
        Me.SplitContainer4.SplitterDistance = 123
        Me.SplitContainer4.TabIndex = 0
        '
        'CGraph1
        '
        Me.CGraph1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.CGraph1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CGraph1.Location = New System.Drawing.Point(0, 0)
        Me.CGraph1.Name = "CGraph1"
        Me.CGraph1.Size = New System.Drawing.Size(766, 123)
        Me.CGraph1.TabIndex = 0
        '
        'Label33
        '
        Me.Label33.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label33.AutoSize = True
        Me.Label33.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label33.Location = New System.Drawing.Point(11, 20)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(126, 15)
        Me.Label33.TabIndex = 26
        Me.Label33.Text = "NTC 2018 (C8.7.1.2.1.8)"
        '
        'Label29
        '
        Me.Label29.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label29.AutoSize = True
        Me.Label29.Font = New System.Drawing.Font("Segoe UI", 21.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label29.Location = New System.Drawing.Point(481, 73)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(38, 40)
        Me.Label29.TabIndex = 25
        Me.Label29.Text = ">"
        '
        'Label30
        '
        Me.Label30.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label30.AutoSize = True
        Me.Label30.Font = New System.Drawing.Font("Segoe UI", 21.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label30.Location = New System.Drawing.Point(481, 39)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(38, 40)
        Me.Label30.TabIndex = 24
        Me.Label30.Text = ">"
        '
        'UnitsControl19
        '
        Me.UnitsControl19.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.UnitsControl19.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UnitsControl19.BackColor = System.Drawing.Color.Transparent
        Me.UnitsControl19.Location = New System.Drawing.Point(535, 81)
        Me.UnitsControl19.Margin = New System.Windows.Forms.Padding(0)
        Me.UnitsControl19.Name = "UnitsControl19"
        Me.UnitsControl19.Size = New System.Drawing.Size(192, 40)
        Me.UnitsControl19.TabIndex = 8
        '
        'Label6
        '
        Me.Label6.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(532, 20)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(138, 15)
        Me.Label6.TabIndex = 4
        Me.Label6.Text = "Capacità di spostamento"
        '
        'Label5
        '
        Me.Label5.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(277, 20)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(125, 15)
        Me.Label5.TabIndex = 4
        Me.Label5.Text = "Spostamento richiesto"
        '
        'UnitsControl6
        '
        Me.UnitsControl6.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.UnitsControl6.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UnitsControl6.BackColor = System.Drawing.Color.Transparent
        Me.UnitsControl6.Location = New System.Drawing.Point(280, 88)
        Me.UnitsControl6.Margin = New System.Windows.Forms.Padding(0)
        Me.UnitsControl6.Name = "UnitsControl6"
        Me.UnitsControl6.Size = New System.Drawing.Size(192, 33)
        Me.UnitsControl6.TabIndex = 5
        '
        'Label17
        '
        Me.Label17.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label17.AutoSize = True
        Me.Label17.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.Location = New System.Drawing.Point(11, 94)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(86, 15)
        Me.Label17.TabIndex = 4
        Me.Label17.Text = "Blocco in quota"
        '
        'UnitsControl7
        '
        Me.UnitsControl7.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.UnitsControl7.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UnitsControl7.BackColor = System.Drawing.Color.Transparent
        Me.UnitsControl7.Location = New System.Drawing.Point(280, 49)
        Me.UnitsControl7.Margin = New System.Windows.Forms.Padding(0)
        Me.UnitsControl7.Name = "UnitsControl7"
        Me.UnitsControl7.Size = New System.Drawing.Size(192, 29)
        Me.UnitsControl7.TabIndex = 6
        '
        'UnitsControlCapSLVNL
        '
        Me.UnitsControlCapSLVNL.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.UnitsControlCapSLVNL.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UnitsControlCapSLVNL.BackColor = System.Drawing.Color.Transparent
        Me.UnitsControlCapSLVNL.Location = New System.Drawing.Point(535, 42)
        Me.UnitsControlCapSLVNL.Margin = New System.Windows.Forms.Padding(0)
        Me.UnitsControlCapSLVNL.Name = "UnitsControlCapSLVNL"
        Me.UnitsControlCapSLVNL.Size = New System.Drawing.Size(192, 35)
        Me.UnitsControlCapSLVNL.TabIndex = 7
        '
        'Label16
        '
        Me.Label16.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label16.AutoSize = True
        Me.Label16.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.Location = New System.Drawing.Point(11, 62)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(77, 15)
        Me.Label16.TabIndex = 4
        Me.Label16.Text = "Blocco a terra"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.PictureBox1)
        Me.Panel1.Controls.Add(Me.CGauge3)
        Me.Panel1.Controls.Add(Me.Label15)
        Me.Panel1.Controls.Add(Me.Label12)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(230, 556)
        Me.Panel1.TabIndex = 1
        '
        'PictureBox1
        '
        Me.PictureBox1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox1.BackColor = System.Drawing.Color.White
        Me.PictureBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox1.Location = New System.Drawing.Point(8, 41)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(210, 299)
        Me.PictureBox1.TabIndex = 20
        Me.PictureBox1.TabStop = False
        '
        'CGauge3
        '
        Me.CGauge3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CGauge3.BackColor = System.Drawing.Color.Transparent
        Me.CGauge3.BackgroundString = Nothing
        Me.CGauge3.CenterX = 93.0!
        Me.CGauge3.CenterY = 77.5!
        Me.CGauge3.Current = 0.0!
        Me.CGauge3.Location = New System.Drawing.Point(21, 389)
        Me.CGauge3.Max = 0.0!
        Me.CGauge3.Min = 0.0!
        Me.CGauge3.Name = "CGauge3"
        Me.CGauge3.NTicks = 5
        Me.CGauge3.NumericFormat = Nothing
        Me.CGauge3.PostFix = Nothing
        Me.CGauge3.Red = 0.0!
        Me.CGauge3.Size = New System.Drawing.Size(186, 155)
        Me.CGauge3.TabIndex = 18
        '
        'Label15
        '
        Me.Label15.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label15.Font = New System.Drawing.Font("Segoe UI", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.ForeColor = System.Drawing.Color.Gray
        Me.Label15.Location = New System.Drawing.Point(8, 9)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(210, 34)
        Me.Label15.TabIndex = 13
        Me.Label15.Text = "Cinematismo"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label12
        '
        Me.Label12.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label12.Font = New System.Drawing.Font("Segoe UI", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.ForeColor = System.Drawing.Color.Gray
        Me.Label12.Location = New System.Drawing.Point(4, 344)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(214, 45)
        Me.Label12.TabIndex = 13
        Me.Label12.Text = "Fattore di sicurezza"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'frmOutOfPlaneCheckDetailsNTC18
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1008, 556)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmOutOfPlaneCheckDetailsNTC18"
        Me.Text = "3DMacro | Verifica a ribaltamento fuori piano"
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage4.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.TabPage5.ResumeLayout(False)
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.ResumeLayout(False)
        Me.SplitContainer3.Panel1.ResumeLayout(False)
        Me.SplitContainer3.Panel2.ResumeLayout(False)
        Me.SplitContainer3.Panel2.PerformLayout()
        CType(Me.SplitContainer3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer3.ResumeLayout(False)
        Me.SplitContainer4.Panel1.ResumeLayout(False)
        Me.SplitContainer4.Panel2.ResumeLayout(False)
        Me.SplitContainer4.Panel2.PerformLayout()
        CType(Me.SplitContainer4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer4.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents CGraph1 As _3DMCore.cGraphS
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents TabControl1 As ThemeManagementUI.CustomTabControl
    Friend WithEvents UnitsControl1 As _3DMCore.UnitsControl
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents UnitsControl2 As _3DMCore.UnitsControl
    Friend WithEvents UnitsControl3 As _3DMCore.UnitsControl
    Friend WithEvents UnitsControlCapSLD As _3DMCore.UnitsControl
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents UnitsControl5 As _3DMCore.UnitsControl
    Friend WithEvents UnitsControl4 As _3DMCore.UnitsControl
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents UnitsControlCapSLVNL As _3DMCore.UnitsControl
    Friend WithEvents UnitsControl6 As _3DMCore.UnitsControl
    Friend WithEvents UnitsControl7 As _3DMCore.UnitsControl
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents UnitsControl11 As _3DMCore.UnitsControl
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents UnitsControl10 As _3DMCore.UnitsControl
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents TabPage5 As System.Windows.Forms.TabPage
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents CGauge3 As Res3dm.cGauge
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents UnitsControlCapSLV As _3DMCore.UnitsControl
    Friend WithEvents UnitsControl13 As _3DMCore.UnitsControl
    Friend WithEvents UnitsControl14 As _3DMCore.UnitsControl
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents CGraph2 As _3DMCore.cGraphS
    Friend WithEvents CGraph3 As _3DMCore.cGraphS
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
    Friend WithEvents SplitContainer3 As System.Windows.Forms.SplitContainer
    Friend WithEvents SplitContainer4 As System.Windows.Forms.SplitContainer
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents UnitsControl15 As _3DMCore.UnitsControl
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents UnitsControl16 As _3DMCore.UnitsControl
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents UnitsControl17 As _3DMCore.UnitsControl
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents UnitsControl18 As _3DMCore.UnitsControl
    Friend WithEvents UnitsControl9 As _3DMCore.UnitsControl
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents UnitsControl19 As _3DMCore.UnitsControl
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents UnitsControl8 As _3DMCore.UnitsControl
End Class
