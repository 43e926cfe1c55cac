<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMasonryAdvanced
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMasonryAdvanced))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label137 = New System.Windows.Forms.Label()
        Me.Label91 = New System.Windows.Forms.Label()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton2 = New System.Windows.Forms.ToolStripButton()
        Me.TabControl1 = New ThemeManagementUI.CustomTabControl(Me.components)
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.RadioButton3 = New System.Windows.Forms.RadioButton()
        Me.RadioButton5 = New System.Windows.Forms.RadioButton()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.RadioButton2 = New System.Windows.Forms.RadioButton()
        Me.RadioButton1 = New System.Windows.Forms.RadioButton()
        Me.UnitsControl4 = New _3DMCore.UnitsControl()
        Me.UnitsControl3 = New _3DMCore.UnitsControl()
        Me.RadioButton15 = New System.Windows.Forms.RadioButton()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.RadioButton16 = New System.Windows.Forms.RadioButton()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.UnitsControl2 = New _3DMCore.UnitsControl()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label150 = New System.Windows.Forms.Label()
        Me.Label151 = New System.Windows.Forms.Label()
        Me.Label144 = New System.Windows.Forms.Label()
        Me.Label149 = New System.Windows.Forms.Label()
        Me.UnitsControl69 = New _3DMCore.UnitsControl()
        Me.Label120 = New System.Windows.Forms.Label()
        Me.UnitsControl68 = New _3DMCore.UnitsControl()
        Me.UnitsControl62 = New _3DMCore.UnitsControl()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.UnitsControl11 = New _3DMCore.UnitsControl()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.UnitsControl10 = New _3DMCore.UnitsControl()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.UnitsControl7 = New _3DMCore.UnitsControl()
        Me.UnitsControl6 = New _3DMCore.UnitsControl()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.UnitsControl5 = New _3DMCore.UnitsControl()
        Me.CheckBox2 = New System.Windows.Forms.CheckBox()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.RadioButton4 = New System.Windows.Forms.RadioButton()
        Me.RadioButton6 = New System.Windows.Forms.RadioButton()
        Me.RadioButton17 = New System.Windows.Forms.RadioButton()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.RadioButton18 = New System.Windows.Forms.RadioButton()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label155 = New System.Windows.Forms.Label()
        Me.Label147 = New System.Windows.Forms.Label()
        Me.Label126 = New System.Windows.Forms.Label()
        Me.Label154 = New System.Windows.Forms.Label()
        Me.Label125 = New System.Windows.Forms.Label()
        Me.UnitsControl70 = New _3DMCore.UnitsControl()
        Me.UnitsControl67 = New _3DMCore.UnitsControl()
        Me.UnitsControl60 = New _3DMCore.UnitsControl()
        Me.UnitsControl61 = New _3DMCore.UnitsControl()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.CheckBox5 = New System.Windows.Forms.CheckBox()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.UnitsControl8 = New _3DMCore.UnitsControl()
        Me.UnitsControl9 = New _3DMCore.UnitsControl()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label145 = New System.Windows.Forms.Label()
        Me.Label146 = New System.Windows.Forms.Label()
        Me.Label156 = New System.Windows.Forms.Label()
        Me.UnitsControl66 = New _3DMCore.UnitsControl()
        Me.UnitsControl71 = New _3DMCore.UnitsControl()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.CheckBox3 = New System.Windows.Forms.CheckBox()
        Me.CheckBox4 = New System.Windows.Forms.CheckBox()
        Me.PictureBox4 = New System.Windows.Forms.PictureBox()
        Me.UnitsControl1 = New _3DMCore.UnitsControl()
        Me.SimpleUnitsControl1 = New _3DMCore.SimpleUnitsControl()
        Me.ToolStrip1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel3.SuspendLayout()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage3.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Name = "Label1"
        '
        'Label137
        '
        resources.ApplyResources(Me.Label137, "Label137")
        Me.Label137.Name = "Label137"
        '
        'Label91
        '
        resources.ApplyResources(Me.Label91, "Label91")
        Me.Label91.BackColor = System.Drawing.SystemColors.Control
        Me.Label91.Name = "Label91"
        '
        'ToolStrip1
        '
        Me.ToolStrip1.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButton1, Me.ToolStripButton2})
        resources.ApplyResources(Me.ToolStrip1, "ToolStrip1")
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        '
        'ToolStripButton1
        '
        Me.ToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        resources.ApplyResources(Me.ToolStripButton1, "ToolStripButton1")
        Me.ToolStripButton1.Name = "ToolStripButton1"
        '
        'ToolStripButton2
        '
        Me.ToolStripButton2.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        resources.ApplyResources(Me.ToolStripButton2, "ToolStripButton2")
        Me.ToolStripButton2.Name = "ToolStripButton2"
        '
        'TabControl1
        '
        resources.ApplyResources(Me.TabControl1, "TabControl1")
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.ForegroundColor = System.Drawing.Color.Black
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedForegroundColor = System.Drawing.Color.OrangeRed
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.SizeMode = System.Windows.Forms.TabSizeMode.Fixed
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.Color.White
        Me.TabPage1.Controls.Add(Me.Label12)
        Me.TabPage1.Controls.Add(Me.Panel2)
        Me.TabPage1.Controls.Add(Me.Panel1)
        Me.TabPage1.Controls.Add(Me.UnitsControl4)
        Me.TabPage1.Controls.Add(Me.UnitsControl3)
        Me.TabPage1.Controls.Add(Me.RadioButton15)
        Me.TabPage1.Controls.Add(Me.PictureBox2)
        Me.TabPage1.Controls.Add(Me.RadioButton16)
        Me.TabPage1.Controls.Add(Me.Label4)
        Me.TabPage1.Controls.Add(Me.UnitsControl2)
        Me.TabPage1.Controls.Add(Me.Label2)
        Me.TabPage1.Controls.Add(Me.Label150)
        Me.TabPage1.Controls.Add(Me.Label151)
        Me.TabPage1.Controls.Add(Me.Label144)
        Me.TabPage1.Controls.Add(Me.Label149)
        Me.TabPage1.Controls.Add(Me.UnitsControl69)
        Me.TabPage1.Controls.Add(Me.Label120)
        Me.TabPage1.Controls.Add(Me.UnitsControl68)
        Me.TabPage1.Controls.Add(Me.UnitsControl62)
        resources.ApplyResources(Me.TabPage1, "TabPage1")
        Me.TabPage1.Name = "TabPage1"
        '
        'Label12
        '
        resources.ApplyResources(Me.Label12, "Label12")
        Me.Label12.BackColor = System.Drawing.SystemColors.ControlLight
        Me.Label12.Name = "Label12"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.RadioButton3)
        Me.Panel2.Controls.Add(Me.RadioButton5)
        resources.ApplyResources(Me.Panel2, "Panel2")
        Me.Panel2.Name = "Panel2"
        '
        'RadioButton3
        '
        resources.ApplyResources(Me.RadioButton3, "RadioButton3")
        Me.RadioButton3.Name = "RadioButton3"
        Me.RadioButton3.TabStop = True
        Me.RadioButton3.UseVisualStyleBackColor = True
        '
        'RadioButton5
        '
        resources.ApplyResources(Me.RadioButton5, "RadioButton5")
        Me.RadioButton5.Name = "RadioButton5"
        Me.RadioButton5.TabStop = True
        Me.RadioButton5.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.RadioButton2)
        Me.Panel1.Controls.Add(Me.RadioButton1)
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Name = "Panel1"
        '
        'RadioButton2
        '
        resources.ApplyResources(Me.RadioButton2, "RadioButton2")
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.TabStop = True
        Me.RadioButton2.UseVisualStyleBackColor = True
        '
        'RadioButton1
        '
        resources.ApplyResources(Me.RadioButton1, "RadioButton1")
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.TabStop = True
        Me.RadioButton1.UseVisualStyleBackColor = True
        '
        'UnitsControl4
        '
        resources.ApplyResources(Me.UnitsControl4, "UnitsControl4")
        Me.UnitsControl4.BackColor = System.Drawing.SystemColors.ControlLight
        Me.UnitsControl4.Name = "UnitsControl4"
        '
        'UnitsControl3
        '
        resources.ApplyResources(Me.UnitsControl3, "UnitsControl3")
        Me.UnitsControl3.BackColor = System.Drawing.SystemColors.ControlLight
        Me.UnitsControl3.Name = "UnitsControl3"
        '
        'RadioButton15
        '
        resources.ApplyResources(Me.RadioButton15, "RadioButton15")
        Me.RadioButton15.Name = "RadioButton15"
        Me.RadioButton15.TabStop = True
        Me.RadioButton15.UseVisualStyleBackColor = True
        '
        'PictureBox2
        '
        Me.PictureBox2.BackColor = System.Drawing.SystemColors.ControlLight
        resources.ApplyResources(Me.PictureBox2, "PictureBox2")
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.TabStop = False
        '
        'RadioButton16
        '
        resources.ApplyResources(Me.RadioButton16, "RadioButton16")
        Me.RadioButton16.Name = "RadioButton16"
        Me.RadioButton16.TabStop = True
        Me.RadioButton16.UseVisualStyleBackColor = True
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.BackColor = System.Drawing.SystemColors.ControlLight
        Me.Label4.Name = "Label4"
        '
        'UnitsControl2
        '
        resources.ApplyResources(Me.UnitsControl2, "UnitsControl2")
        Me.UnitsControl2.BackColor = System.Drawing.SystemColors.ControlLight
        Me.UnitsControl2.Name = "UnitsControl2"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.BackColor = System.Drawing.SystemColors.ControlLight
        Me.Label2.Name = "Label2"
        '
        'Label150
        '
        resources.ApplyResources(Me.Label150, "Label150")
        Me.Label150.BackColor = System.Drawing.SystemColors.ControlLight
        Me.Label150.Name = "Label150"
        '
        'Label151
        '
        resources.ApplyResources(Me.Label151, "Label151")
        Me.Label151.BackColor = System.Drawing.SystemColors.ControlLight
        Me.Label151.Name = "Label151"
        '
        'Label144
        '
        resources.ApplyResources(Me.Label144, "Label144")
        Me.Label144.BackColor = System.Drawing.SystemColors.ControlLight
        Me.Label144.Name = "Label144"
        '
        'Label149
        '
        resources.ApplyResources(Me.Label149, "Label149")
        Me.Label149.BackColor = System.Drawing.SystemColors.ControlLight
        Me.Label149.Name = "Label149"
        '
        'UnitsControl69
        '
        resources.ApplyResources(Me.UnitsControl69, "UnitsControl69")
        Me.UnitsControl69.BackColor = System.Drawing.SystemColors.ControlLight
        Me.UnitsControl69.Name = "UnitsControl69"
        '
        'Label120
        '
        resources.ApplyResources(Me.Label120, "Label120")
        Me.Label120.BackColor = System.Drawing.SystemColors.ControlLight
        Me.Label120.Name = "Label120"
        '
        'UnitsControl68
        '
        resources.ApplyResources(Me.UnitsControl68, "UnitsControl68")
        Me.UnitsControl68.BackColor = System.Drawing.SystemColors.ControlLight
        Me.UnitsControl68.Name = "UnitsControl68"
        '
        'UnitsControl62
        '
        resources.ApplyResources(Me.UnitsControl62, "UnitsControl62")
        Me.UnitsControl62.BackColor = System.Drawing.SystemColors.ControlLight
        Me.UnitsControl62.Name = "UnitsControl62"
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.Color.White
        Me.TabPage2.Controls.Add(Me.Label11)
        Me.TabPage2.Controls.Add(Me.UnitsControl11)
        Me.TabPage2.Controls.Add(Me.GroupBox2)
        Me.TabPage2.Controls.Add(Me.GroupBox1)
        Me.TabPage2.Controls.Add(Me.PictureBox1)
        Me.TabPage2.Controls.Add(Me.Panel3)
        Me.TabPage2.Controls.Add(Me.RadioButton17)
        Me.TabPage2.Controls.Add(Me.PictureBox3)
        Me.TabPage2.Controls.Add(Me.RadioButton18)
        Me.TabPage2.Controls.Add(Me.Label3)
        Me.TabPage2.Controls.Add(Me.Label155)
        Me.TabPage2.Controls.Add(Me.Label147)
        Me.TabPage2.Controls.Add(Me.Label126)
        Me.TabPage2.Controls.Add(Me.Label154)
        Me.TabPage2.Controls.Add(Me.Label125)
        Me.TabPage2.Controls.Add(Me.UnitsControl70)
        Me.TabPage2.Controls.Add(Me.UnitsControl67)
        Me.TabPage2.Controls.Add(Me.UnitsControl60)
        Me.TabPage2.Controls.Add(Me.UnitsControl61)
        resources.ApplyResources(Me.TabPage2, "TabPage2")
        Me.TabPage2.Name = "TabPage2"
        '
        'Label11
        '
        resources.ApplyResources(Me.Label11, "Label11")
        Me.Label11.BackColor = System.Drawing.SystemColors.ControlLight
        Me.Label11.Name = "Label11"
        '
        'UnitsControl11
        '
        resources.ApplyResources(Me.UnitsControl11, "UnitsControl11")
        Me.UnitsControl11.BackColor = System.Drawing.SystemColors.ControlLight
        Me.UnitsControl11.Name = "UnitsControl11"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label8)
        Me.GroupBox2.Controls.Add(Me.ComboBox1)
        Me.GroupBox2.Controls.Add(Me.UnitsControl10)
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.Name = "Label8"
        '
        'ComboBox1
        '
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Items.AddRange(New Object() {resources.GetString("ComboBox1.Items"), resources.GetString("ComboBox1.Items1"), resources.GetString("ComboBox1.Items2")})
        resources.ApplyResources(Me.ComboBox1, "ComboBox1")
        Me.ComboBox1.Name = "ComboBox1"
        '
        'UnitsControl10
        '
        resources.ApplyResources(Me.UnitsControl10, "UnitsControl10")
        Me.UnitsControl10.BackColor = System.Drawing.SystemColors.ControlLight
        Me.UnitsControl10.Name = "UnitsControl10"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.UnitsControl7)
        Me.GroupBox1.Controls.Add(Me.UnitsControl6)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.UnitsControl5)
        Me.GroupBox1.Controls.Add(Me.CheckBox2)
        Me.GroupBox1.Controls.Add(Me.CheckBox1)
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'UnitsControl7
        '
        resources.ApplyResources(Me.UnitsControl7, "UnitsControl7")
        Me.UnitsControl7.BackColor = System.Drawing.SystemColors.ControlLight
        Me.UnitsControl7.Name = "UnitsControl7"
        '
        'UnitsControl6
        '
        resources.ApplyResources(Me.UnitsControl6, "UnitsControl6")
        Me.UnitsControl6.BackColor = System.Drawing.SystemColors.ControlLight
        Me.UnitsControl6.Name = "UnitsControl6"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'UnitsControl5
        '
        resources.ApplyResources(Me.UnitsControl5, "UnitsControl5")
        Me.UnitsControl5.BackColor = System.Drawing.SystemColors.ControlLight
        Me.UnitsControl5.Name = "UnitsControl5"
        '
        'CheckBox2
        '
        resources.ApplyResources(Me.CheckBox2, "CheckBox2")
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.UseVisualStyleBackColor = True
        '
        'CheckBox1
        '
        resources.ApplyResources(Me.CheckBox1, "CheckBox1")
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'PictureBox1
        '
        resources.ApplyResources(Me.PictureBox1, "PictureBox1")
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.TabStop = False
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.RadioButton4)
        Me.Panel3.Controls.Add(Me.RadioButton6)
        resources.ApplyResources(Me.Panel3, "Panel3")
        Me.Panel3.Name = "Panel3"
        '
        'RadioButton4
        '
        resources.ApplyResources(Me.RadioButton4, "RadioButton4")
        Me.RadioButton4.BackColor = System.Drawing.SystemColors.ControlLight
        Me.RadioButton4.Name = "RadioButton4"
        Me.RadioButton4.TabStop = True
        Me.RadioButton4.UseVisualStyleBackColor = True
        '
        'RadioButton6
        '
        resources.ApplyResources(Me.RadioButton6, "RadioButton6")
        Me.RadioButton6.BackColor = System.Drawing.SystemColors.ControlLight
        Me.RadioButton6.Name = "RadioButton6"
        Me.RadioButton6.TabStop = True
        Me.RadioButton6.UseVisualStyleBackColor = True
        '
        'RadioButton17
        '
        resources.ApplyResources(Me.RadioButton17, "RadioButton17")
        Me.RadioButton17.Name = "RadioButton17"
        Me.RadioButton17.TabStop = True
        Me.RadioButton17.UseVisualStyleBackColor = True
        '
        'PictureBox3
        '
        Me.PictureBox3.BackColor = System.Drawing.SystemColors.ControlLight
        resources.ApplyResources(Me.PictureBox3, "PictureBox3")
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.TabStop = False
        '
        'RadioButton18
        '
        resources.ApplyResources(Me.RadioButton18, "RadioButton18")
        Me.RadioButton18.Name = "RadioButton18"
        Me.RadioButton18.TabStop = True
        Me.RadioButton18.UseVisualStyleBackColor = True
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.BackColor = System.Drawing.SystemColors.ControlLight
        Me.Label3.Name = "Label3"
        '
        'Label155
        '
        resources.ApplyResources(Me.Label155, "Label155")
        Me.Label155.BackColor = System.Drawing.SystemColors.ControlLight
        Me.Label155.Name = "Label155"
        '
        'Label147
        '
        resources.ApplyResources(Me.Label147, "Label147")
        Me.Label147.BackColor = System.Drawing.SystemColors.ControlLight
        Me.Label147.Name = "Label147"
        '
        'Label126
        '
        resources.ApplyResources(Me.Label126, "Label126")
        Me.Label126.BackColor = System.Drawing.SystemColors.ControlLight
        Me.Label126.Name = "Label126"
        '
        'Label154
        '
        resources.ApplyResources(Me.Label154, "Label154")
        Me.Label154.BackColor = System.Drawing.SystemColors.ControlLight
        Me.Label154.Name = "Label154"
        '
        'Label125
        '
        resources.ApplyResources(Me.Label125, "Label125")
        Me.Label125.BackColor = System.Drawing.SystemColors.ControlLight
        Me.Label125.Name = "Label125"
        '
        'UnitsControl70
        '
        resources.ApplyResources(Me.UnitsControl70, "UnitsControl70")
        Me.UnitsControl70.BackColor = System.Drawing.SystemColors.ControlLight
        Me.UnitsControl70.Name = "UnitsControl70"
        '
        'UnitsControl67
        '
        resources.ApplyResources(Me.UnitsControl67, "UnitsControl67")
        Me.UnitsControl67.BackColor = System.Drawing.SystemColors.ControlLight
        Me.UnitsControl67.Name = "UnitsControl67"
        '
        'UnitsControl60
        '
        resources.ApplyResources(Me.UnitsControl60, "UnitsControl60")
        Me.UnitsControl60.BackColor = System.Drawing.SystemColors.ControlLight
        Me.UnitsControl60.Name = "UnitsControl60"
        '
        'UnitsControl61
        '
        resources.ApplyResources(Me.UnitsControl61, "UnitsControl61")
        Me.UnitsControl61.BackColor = System.Drawing.SystemColors.ControlLight
        Me.UnitsControl61.Name = "UnitsControl61"
        '
        'TabPage3
        '
        Me.TabPage3.BackColor = System.Drawing.Color.White
        Me.TabPage3.Controls.Add(Me.CheckBox5)
        Me.TabPage3.Controls.Add(Me.TableLayoutPanel1)
        Me.TabPage3.Controls.Add(Me.PictureBox4)
        resources.ApplyResources(Me.TabPage3, "TabPage3")
        Me.TabPage3.Name = "TabPage3"
        '
        'CheckBox5
        '
        resources.ApplyResources(Me.CheckBox5, "CheckBox5")
        Me.CheckBox5.Name = "CheckBox5"
        Me.CheckBox5.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel1
        '
        resources.ApplyResources(Me.TableLayoutPanel1, "TableLayoutPanel1")
        Me.TableLayoutPanel1.Controls.Add(Me.UnitsControl8, 2, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.UnitsControl9, 2, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.Label9, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Label145, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Label146, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.Label156, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.UnitsControl66, 1, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.UnitsControl71, 1, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.Label10, 2, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.CheckBox3, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.CheckBox4, 2, 1)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        '
        'UnitsControl8
        '
        resources.ApplyResources(Me.UnitsControl8, "UnitsControl8")
        Me.UnitsControl8.BackColor = System.Drawing.SystemColors.ControlLight
        Me.UnitsControl8.Name = "UnitsControl8"
        '
        'UnitsControl9
        '
        resources.ApplyResources(Me.UnitsControl9, "UnitsControl9")
        Me.UnitsControl9.BackColor = System.Drawing.SystemColors.ControlLight
        Me.UnitsControl9.Name = "UnitsControl9"
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.BackColor = System.Drawing.SystemColors.ControlLight
        Me.Label9.Name = "Label9"
        '
        'Label145
        '
        resources.ApplyResources(Me.Label145, "Label145")
        Me.Label145.BackColor = System.Drawing.SystemColors.ControlLight
        Me.Label145.Name = "Label145"
        '
        'Label146
        '
        resources.ApplyResources(Me.Label146, "Label146")
        Me.Label146.BackColor = System.Drawing.SystemColors.ControlLight
        Me.Label146.Name = "Label146"
        '
        'Label156
        '
        resources.ApplyResources(Me.Label156, "Label156")
        Me.Label156.BackColor = System.Drawing.SystemColors.ControlLight
        Me.Label156.Name = "Label156"
        '
        'UnitsControl66
        '
        resources.ApplyResources(Me.UnitsControl66, "UnitsControl66")
        Me.UnitsControl66.BackColor = System.Drawing.SystemColors.ControlLight
        Me.UnitsControl66.Name = "UnitsControl66"
        '
        'UnitsControl71
        '
        resources.ApplyResources(Me.UnitsControl71, "UnitsControl71")
        Me.UnitsControl71.BackColor = System.Drawing.SystemColors.ControlLight
        Me.UnitsControl71.Name = "UnitsControl71"
        '
        'Label10
        '
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.BackColor = System.Drawing.SystemColors.ControlLight
        Me.Label10.Name = "Label10"
        '
        'CheckBox3
        '
        resources.ApplyResources(Me.CheckBox3, "CheckBox3")
        Me.CheckBox3.Name = "CheckBox3"
        Me.CheckBox3.UseVisualStyleBackColor = True
        '
        'CheckBox4
        '
        resources.ApplyResources(Me.CheckBox4, "CheckBox4")
        Me.CheckBox4.Name = "CheckBox4"
        Me.CheckBox4.UseVisualStyleBackColor = True
        '
        'PictureBox4
        '
        Me.PictureBox4.BackColor = System.Drawing.SystemColors.ControlLight
        resources.ApplyResources(Me.PictureBox4, "PictureBox4")
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.TabStop = False
        '
        'UnitsControl1
        '
        resources.ApplyResources(Me.UnitsControl1, "UnitsControl1")
        Me.UnitsControl1.BackColor = System.Drawing.SystemColors.ControlLight
        Me.UnitsControl1.Name = "UnitsControl1"
        '
        'SimpleUnitsControl1
        '
        resources.ApplyResources(Me.SimpleUnitsControl1, "SimpleUnitsControl1")
        Me.SimpleUnitsControl1.BackColor = System.Drawing.Color.Transparent
        Me.SimpleUnitsControl1.Name = "SimpleUnitsControl1"
        '
        'frmMasonryAdvanced
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ControlLight
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.Label91)
        Me.Controls.Add(Me.Label137)
        Me.Controls.Add(Me.SimpleUnitsControl1)
        Me.Controls.Add(Me.UnitsControl1)
        Me.Controls.Add(Me.Label1)
        Me.Name = "frmMasonryAdvanced"
        Me.ShowIcon = False
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents Label144 As Label
    Friend WithEvents Label120 As Label
    Friend WithEvents UnitsControl62 As _3DMCore.UnitsControl
    Friend WithEvents UnitsControl68 As _3DMCore.UnitsControl
    Friend WithEvents UnitsControl69 As _3DMCore.UnitsControl
    Friend WithEvents Label149 As Label
    Friend WithEvents Label151 As Label
    Friend WithEvents Label146 As Label
    Friend WithEvents Label145 As Label
    Friend WithEvents UnitsControl66 As _3DMCore.UnitsControl
    Friend WithEvents Label126 As Label
    Friend WithEvents UnitsControl60 As _3DMCore.UnitsControl
    Friend WithEvents UnitsControl61 As _3DMCore.UnitsControl
    Friend WithEvents Label125 As Label
    Friend WithEvents RadioButton15 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton16 As System.Windows.Forms.RadioButton
    Friend WithEvents Label150 As Label
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox4 As System.Windows.Forms.PictureBox
    Friend WithEvents Label154 As Label
    Friend WithEvents Label147 As Label
    Friend WithEvents Label155 As Label
    Friend WithEvents RadioButton17 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton18 As System.Windows.Forms.RadioButton
    Friend WithEvents UnitsControl67 As _3DMCore.UnitsControl
    Friend WithEvents UnitsControl70 As _3DMCore.UnitsControl
    Friend WithEvents Label156 As Label
    Friend WithEvents UnitsControl71 As _3DMCore.UnitsControl
    Friend WithEvents Label137 As Label
    Friend WithEvents SimpleUnitsControl1 As _3DMCore.SimpleUnitsControl
    Friend WithEvents Label91 As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents UnitsControl1 As _3DMCore.UnitsControl
    Friend WithEvents Label2 As Label
    Friend WithEvents UnitsControl2 As _3DMCore.UnitsControl
    Friend WithEvents Label3 As Label
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents UnitsControl3 As _3DMCore.UnitsControl
    Friend WithEvents RadioButton4 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton6 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton3 As System.Windows.Forms.RadioButton
    Friend WithEvents UnitsControl4 As _3DMCore.UnitsControl
    Friend WithEvents RadioButton5 As System.Windows.Forms.RadioButton
    Friend WithEvents Label4 As Label
    Friend WithEvents TabControl1 As ThemeManagementUI.CustomTabControl
    Friend WithEvents TabPage1 As TabPage
    Friend WithEvents TabPage2 As TabPage
    Friend WithEvents TabPage3 As TabPage
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents Label8 As Label
    Friend WithEvents ComboBox1 As ComboBox
    Friend WithEvents UnitsControl10 As _3DMCore.UnitsControl
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents Label7 As Label
    Friend WithEvents Label6 As Label
    Friend WithEvents UnitsControl7 As _3DMCore.UnitsControl
    Friend WithEvents UnitsControl6 As _3DMCore.UnitsControl
    Friend WithEvents Label5 As Label
    Friend WithEvents UnitsControl5 As _3DMCore.UnitsControl
    Friend WithEvents CheckBox2 As CheckBox
    Friend WithEvents CheckBox1 As CheckBox
    Friend WithEvents PictureBox1 As PictureBox
    Friend WithEvents CheckBox5 As CheckBox
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents UnitsControl8 As _3DMCore.UnitsControl
    Friend WithEvents UnitsControl9 As _3DMCore.UnitsControl
    Friend WithEvents Label9 As Label
    Friend WithEvents Label10 As Label
    Friend WithEvents CheckBox3 As CheckBox
    Friend WithEvents CheckBox4 As CheckBox
    Friend WithEvents Label11 As Label
    Friend WithEvents UnitsControl11 As _3DMCore.UnitsControl
    Friend WithEvents Label12 As Label
End Class
