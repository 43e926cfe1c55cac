<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmPlanLineOutOfPlaneInfo
    Inherits ThemeManagementUI.FormBase

    ' Controls the handlers use.
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
    Friend WithEvents ToolStripButton7 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripKin As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripLabelAlpha As System.Windows.Forms.ToolStripLabel
    Private ToolStripMain As System.Windows.Forms.ToolStrip
    Private components As System.ComponentModel.IContainer

    ' Height and top level of the section view (set by SectionViewZoomAll/ZoomLevel).
    Private SectionViewH As Single
    Private SectionViewMaxZ As Single

    ' Layout: the main toolbar (plan levels, views, run, info) and ToolStrip10 (mechanism
    ' browsing) on top; SplitContainer5.Panel1 holds the plan (PlanPictureBox) beside the section
    ' (SectionPictureBox) in SplitContainer2; SplitContainer5.Panel2 is the details panel:
    ' ToolStrip11 with the item combo over SplitContainer3, whose Panel1 holds SplitContainer1
    ' (Panel1 floor restraint, Panel2 tie with SplitContainer4) and whose Panel2 holds the wall
    ' settings tabs (frame configuration, friction restraints, top load).
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.AToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AccettaEChiudiTSBtn = New System.Windows.Forms.ToolStripButton()
        Me.BarInput1 = New _3DMCore.BarInput()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.CheckBox2 = New System.Windows.Forms.CheckBox()
        Me.CheckBox3 = New System.Windows.Forms.CheckBox()
        Me.CheckBox4 = New System.Windows.Forms.CheckBox()
        Me.CheckBox6 = New System.Windows.Forms.CheckBox()
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.GUI_ToolStripLabel = New System.Windows.Forms.ToolStripLabel()
        Me.GeneraCinematismiToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.PlanPictureBox = New System.Windows.Forms.PictureBox()
        Me.RSLDToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RadioButton1 = New System.Windows.Forms.RadioButton()
        Me.RadioButton2 = New System.Windows.Forms.RadioButton()
        Me.RadioButton3 = New System.Windows.Forms.RadioButton()
        Me.RadioButton4 = New System.Windows.Forms.RadioButton()
        Me.RadioButton5 = New System.Windows.Forms.RadioButton()
        Me.RadioButton6 = New System.Windows.Forms.RadioButton()
        Me.RadioButton7 = New System.Windows.Forms.RadioButton()
        Me.SectionPictureBox = New System.Windows.Forms.PictureBox()
        Me.Solver_ToolStripLabel = New System.Windows.Forms.ToolStripLabel()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.SplitContainer3 = New System.Windows.Forms.SplitContainer()
        Me.SplitContainer4 = New System.Windows.Forms.SplitContainer()
        Me.SplitContainer5 = New System.Windows.Forms.SplitContainer()
        Me.SplitContainer6 = New System.Windows.Forms.SplitContainer()
        Me.TabControl1 = New ThemeManagementUI.CustomTabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.ToolStrip10 = New System.Windows.Forms.ToolStrip()
        Me.ToolStrip11 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton10 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton11 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton12 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton13 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton14 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton15 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton16 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton17 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton18 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton19 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton2 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton20 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton21 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton22 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton23 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton24 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton25 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton26 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton27 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton28 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton29 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton3 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton30 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton31 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton4 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton5 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton7 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton8 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton9 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripComboBox1 = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripKin = New System.Windows.Forms.ToolStrip()
        Me.ToolStripLabel10 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripLabel11 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripLabel12 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripLabel13 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripLabel14 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripLabel15 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripLabel2 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripLabel3 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripLabel6 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripLabel7 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripLabel8 = New System.Windows.Forms.ToolStripDropDownButton()
        Me.ToolStripLabel9 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripLabelAlpha = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripLabelR = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripMain = New System.Windows.Forms.ToolStrip()
        Me.ToolStripProgressBar1 = New System.Windows.Forms.ToolStripProgressBar()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSplitButton1 = New System.Windows.Forms.ToolStripSplitButton()
        Me.UnitsControl1 = New _3DMCore.UnitsControl()
        Me.UnitsControl2 = New _3DMCore.UnitsControl()
        Me.UnitsControl3 = New _3DMCore.UnitsControl()
        Me.UnitsControl4 = New _3DMCore.UnitsControl()
        Me.UnitsControl5 = New _3DMCore.UnitsControl()
        Me.UnitsControl6 = New _3DMCore.UnitsControl()
        Me.UnitsControl7 = New _3DMCore.UnitsControl()
        Me.UnitsControl8 = New _3DMCore.UnitsControl()
        Me.UnitsControl9 = New _3DMCore.UnitsControl()
        Me.SuspendLayout()
        Me.AToolStripMenuItem.Name = "AToolStripMenuItem"
        Me.AccettaEChiudiTSBtn.Name = "AccettaEChiudiTSBtn"
        Me.BarInput1.Name = "BarInput1"
        Me.Button1.Name = "Button1"
        Me.Button2.Name = "Button2"
        Me.Button3.Name = "Button3"
        Me.Button4.Name = "Button4"
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox3.Name = "CheckBox3"
        Me.CheckBox4.Name = "CheckBox4"
        Me.CheckBox6.Name = "CheckBox6"
        Me.ColumnHeader1.Name = "ColumnHeader1"
        Me.ColumnHeader2.Name = "ColumnHeader2"
        Me.ComboBox1.Name = "ComboBox1"
        Me.GUI_ToolStripLabel.Name = "GUI_ToolStripLabel"
        Me.GeneraCinematismiToolStripMenuItem.Name = "GeneraCinematismiToolStripMenuItem"
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox5.Name = "GroupBox5"
        Me.Label10.Name = "Label10"
        Me.Label12.Name = "Label12"
        Me.Label3.Name = "Label3"
        Me.Label6.Name = "Label6"
        Me.Label7.Name = "Label7"
        Me.Label8.Name = "Label8"
        Me.Label9.Name = "Label9"
        Me.ListView1.Name = "ListView1"
        Me.PictureBox1.Name = "PictureBox1"
        Me.PlanPictureBox.Name = "PlanPictureBox"
        Me.RSLDToolStripMenuItem.Name = "RSLDToolStripMenuItem"
        Me.RToolStripMenuItem.Name = "RToolStripMenuItem"
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton3.Name = "RadioButton3"
        Me.RadioButton4.Name = "RadioButton4"
        Me.RadioButton5.Name = "RadioButton5"
        Me.RadioButton6.Name = "RadioButton6"
        Me.RadioButton7.Name = "RadioButton7"
        Me.SectionPictureBox.Name = "SectionPictureBox"
        Me.Solver_ToolStripLabel.Name = "Solver_ToolStripLabel"
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer2.Name = "SplitContainer2"
        Me.SplitContainer3.Name = "SplitContainer3"
        Me.SplitContainer4.Name = "SplitContainer4"
        Me.SplitContainer5.Name = "SplitContainer5"
        Me.SplitContainer6.Name = "SplitContainer6"
        Me.TabControl1.Name = "TabControl1"
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage3.Name = "TabPage3"
        Me.ToolStrip10.Name = "ToolStrip10"
        Me.ToolStrip11.Name = "ToolStrip11"
        Me.ToolStripButton1.Name = "ToolStripButton1"
        Me.ToolStripButton10.Name = "ToolStripButton10"
        Me.ToolStripButton11.Name = "ToolStripButton11"
        Me.ToolStripButton12.Name = "ToolStripButton12"
        Me.ToolStripButton13.Name = "ToolStripButton13"
        Me.ToolStripButton14.Name = "ToolStripButton14"
        Me.ToolStripButton15.Name = "ToolStripButton15"
        Me.ToolStripButton16.Name = "ToolStripButton16"
        Me.ToolStripButton17.Name = "ToolStripButton17"
        Me.ToolStripButton18.Name = "ToolStripButton18"
        Me.ToolStripButton19.Name = "ToolStripButton19"
        Me.ToolStripButton2.Name = "ToolStripButton2"
        Me.ToolStripButton20.Name = "ToolStripButton20"
        Me.ToolStripButton21.Name = "ToolStripButton21"
        Me.ToolStripButton22.Name = "ToolStripButton22"
        Me.ToolStripButton23.Name = "ToolStripButton23"
        Me.ToolStripButton24.Name = "ToolStripButton24"
        Me.ToolStripButton25.Name = "ToolStripButton25"
        Me.ToolStripButton26.Name = "ToolStripButton26"
        Me.ToolStripButton27.Name = "ToolStripButton27"
        Me.ToolStripButton28.Name = "ToolStripButton28"
        Me.ToolStripButton29.Name = "ToolStripButton29"
        Me.ToolStripButton3.Name = "ToolStripButton3"
        Me.ToolStripButton30.Name = "ToolStripButton30"
        Me.ToolStripButton31.Name = "ToolStripButton31"
        Me.ToolStripButton4.Name = "ToolStripButton4"
        Me.ToolStripButton5.Name = "ToolStripButton5"
        Me.ToolStripButton7.Name = "ToolStripButton7"
        Me.ToolStripButton8.Name = "ToolStripButton8"
        Me.ToolStripButton9.Name = "ToolStripButton9"
        Me.ToolStripComboBox1.Name = "ToolStripComboBox1"
        Me.ToolStripKin.Name = "ToolStripKin"
        Me.ToolStripLabel10.Name = "ToolStripLabel10"
        Me.ToolStripLabel11.Name = "ToolStripLabel11"
        Me.ToolStripLabel12.Name = "ToolStripLabel12"
        Me.ToolStripLabel13.Name = "ToolStripLabel13"
        Me.ToolStripLabel14.Name = "ToolStripLabel14"
        Me.ToolStripLabel15.Name = "ToolStripLabel15"
        Me.ToolStripLabel2.Name = "ToolStripLabel2"
        Me.ToolStripLabel3.Name = "ToolStripLabel3"
        Me.ToolStripLabel6.Name = "ToolStripLabel6"
        Me.ToolStripLabel7.Name = "ToolStripLabel7"
        Me.ToolStripLabel8.Name = "ToolStripLabel8"
        Me.ToolStripLabel9.Name = "ToolStripLabel9"
        Me.ToolStripLabelAlpha.Name = "ToolStripLabelAlpha"
        Me.ToolStripLabelR.Name = "ToolStripLabelR"
        Me.ToolStripMain.Name = "ToolStripMain"
        Me.ToolStripProgressBar1.Name = "ToolStripProgressBar1"
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSplitButton1.Name = "ToolStripSplitButton1"
        Me.UnitsControl1.Name = "UnitsControl1"
        Me.UnitsControl2.Name = "UnitsControl2"
        Me.UnitsControl3.Name = "UnitsControl3"
        Me.UnitsControl4.Name = "UnitsControl4"
        Me.UnitsControl5.Name = "UnitsControl5"
        Me.UnitsControl6.Name = "UnitsControl6"
        Me.UnitsControl7.Name = "UnitsControl7"
        Me.UnitsControl8.Name = "UnitsControl8"
        Me.UnitsControl9.Name = "UnitsControl9"
        Me.ToolStripMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AccettaEChiudiTSBtn, Me.ToolStripButton31, Me.ToolStripSeparator3, Me.ToolStripLabel2, Me.ToolStripButton25, Me.ToolStripButton9, Me.ToolStripButton26, Me.ToolStripButton28, Me.ToolStripButton11, Me.ToolStripButton10, Me.ToolStripSeparator4, Me.ToolStripLabel6, Me.ToolStripLabel3, Me.ToolStripSplitButton1, Me.ToolStripButton21, Me.ToolStripSeparator5, Me.ToolStripButton20, Me.ToolStripButton22, Me.ToolStripLabel14, Me.ToolStripSeparator6, Me.ToolStripLabel9, Me.ToolStripLabel15, Me.GUI_ToolStripLabel, Me.Solver_ToolStripLabel})
        Me.ToolStripSplitButton1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.GeneraCinematismiToolStripMenuItem})
        Me.ToolStripLabel8.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AToolStripMenuItem, Me.RToolStripMenuItem, Me.RSLDToolStripMenuItem})
        Me.ToolStrip10.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel10, Me.ToolStripButton27, Me.ToolStripButton23, Me.ToolStripButton8, Me.ToolStripButton30, Me.ToolStripProgressBar1, Me.ToolStripLabel13})
        Me.ToolStripKin.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel11, Me.ToolStripButton18, Me.ToolStripButton15, Me.ToolStripLabel12, Me.ToolStripButton16, Me.ToolStripLabel8, Me.ToolStripLabelR, Me.ToolStripLabelAlpha, Me.ToolStripButton24, Me.ToolStripButton29, Me.ToolStripButton17})
        Me.ToolStrip11.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel7, Me.ToolStripComboBox1, Me.ToolStripButton3, Me.ToolStripButton2, Me.ToolStripButton1, Me.ToolStripButton5, Me.ToolStripButton7, Me.ToolStripButton14, Me.ToolStripButton12, Me.ToolStripButton13, Me.ToolStripButton4, Me.ToolStripButton19})
        Me.ToolStripComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ToolStripComboBox1.Size = New System.Drawing.Size(220, 23)
        Me.ToolStripButton23.CheckOnClick = False
        Me.ToolStripButton27.CheckOnClick = False
        Me.ToolStripButton8.CheckOnClick = False
        Me.ToolStripButton30.CheckOnClick = False
        Me.SplitContainer5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer5.SplitterDistance = 700
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer5.Panel1.Controls.Add(Me.SplitContainer2)
        Me.PlanPictureBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer2.Panel1.Controls.Add(Me.PlanPictureBox)
        Me.SectionPictureBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer2.Panel2.Controls.Add(Me.SectionPictureBox)
        Me.PlanPictureBox.BackColor = System.Drawing.Color.White
        Me.SectionPictureBox.BackColor = System.Drawing.Color.White
        Me.SplitContainer3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer3.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.SplitContainer5.Panel2.Controls.Add(Me.SplitContainer3)
        Me.SplitContainer5.Panel2.Controls.Add(Me.ToolStrip11)
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.SplitContainer3.Panel1.Controls.Add(Me.SplitContainer1)
        Me.GroupBox3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Panel1.Controls.Add(Me.GroupBox3)
        Dim FloorFlow As New System.Windows.Forms.FlowLayoutPanel()
        FloorFlow.Dock = System.Windows.Forms.DockStyle.Fill
        FloorFlow.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        FloorFlow.WrapContents = False
        FloorFlow.AutoScroll = True
        Me.Label3.AutoSize = True
        FloorFlow.Controls.Add(Me.Label3)
        Me.UnitsControl1.Size = New System.Drawing.Size(300, 26)
        FloorFlow.Controls.Add(Me.UnitsControl1)
        Me.CheckBox1.AutoSize = True
        FloorFlow.Controls.Add(Me.CheckBox1)
        Me.RadioButton5.AutoSize = True
        FloorFlow.Controls.Add(Me.RadioButton5)
        Me.RadioButton3.AutoSize = True
        FloorFlow.Controls.Add(Me.RadioButton3)
        Me.RadioButton1.AutoSize = True
        FloorFlow.Controls.Add(Me.RadioButton1)
        Me.Label6.AutoSize = True
        FloorFlow.Controls.Add(Me.Label6)
        Me.UnitsControl4.Size = New System.Drawing.Size(300, 26)
        FloorFlow.Controls.Add(Me.UnitsControl4)
        Me.CheckBox2.AutoSize = True
        FloorFlow.Controls.Add(Me.CheckBox2)
        Me.Label7.AutoSize = True
        FloorFlow.Controls.Add(Me.Label7)
        Me.UnitsControl5.Size = New System.Drawing.Size(300, 26)
        FloorFlow.Controls.Add(Me.UnitsControl5)
        Me.GroupBox3.Controls.Add(FloorFlow)
        Me.GroupBox4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Panel2.Controls.Add(Me.GroupBox4)
        Me.SplitContainer4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer4.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.GroupBox4.Controls.Add(Me.SplitContainer4)
        Dim TieTop As New System.Windows.Forms.FlowLayoutPanel()
        TieTop.Dock = System.Windows.Forms.DockStyle.Top
        TieTop.Height = 120
        Me.Label8.AutoSize = True
        TieTop.Controls.Add(Me.Label8)
        Me.UnitsControl2.Size = New System.Drawing.Size(300, 26)
        TieTop.Controls.Add(Me.UnitsControl2)
        Me.Label9.AutoSize = True
        TieTop.Controls.Add(Me.Label9)
        Me.UnitsControl3.Size = New System.Drawing.Size(300, 26)
        TieTop.Controls.Add(Me.UnitsControl3)
        Me.RadioButton2.AutoSize = True
        TieTop.Controls.Add(Me.RadioButton2)
        Me.RadioButton4.AutoSize = True
        TieTop.Controls.Add(Me.RadioButton4)
        Me.Button3.AutoSize = True
        TieTop.Controls.Add(Me.Button3)
        Me.GroupBox4.Controls.Add(TieTop)
        Dim TieSectionFlow As New System.Windows.Forms.FlowLayoutPanel()
        TieSectionFlow.Dock = System.Windows.Forms.DockStyle.Fill
        TieSectionFlow.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        TieSectionFlow.WrapContents = False
        TieSectionFlow.AutoScroll = True
        Me.BarInput1.Size = New System.Drawing.Size(300, 26)
        TieSectionFlow.Controls.Add(Me.BarInput1)
        Me.ComboBox1.Width = 200
        TieSectionFlow.Controls.Add(Me.ComboBox1)
        Me.UnitsControl7.Size = New System.Drawing.Size(300, 26)
        TieSectionFlow.Controls.Add(Me.UnitsControl7)
        Me.SplitContainer4.Panel1.Controls.Add(TieSectionFlow)
        Dim TieForceFlow As New System.Windows.Forms.FlowLayoutPanel()
        TieForceFlow.Dock = System.Windows.Forms.DockStyle.Fill
        TieForceFlow.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        TieForceFlow.WrapContents = False
        TieForceFlow.AutoScroll = True
        Me.UnitsControl6.Size = New System.Drawing.Size(300, 26)
        TieForceFlow.Controls.Add(Me.UnitsControl6)
        Me.SplitContainer4.Panel2.Controls.Add(TieForceFlow)
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer3.Panel2.Controls.Add(Me.TabControl1)
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Dim ConfigurationFlow As New System.Windows.Forms.FlowLayoutPanel()
        ConfigurationFlow.Dock = System.Windows.Forms.DockStyle.Fill
        ConfigurationFlow.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        ConfigurationFlow.WrapContents = False
        ConfigurationFlow.AutoScroll = True
        Me.Label10.AutoSize = True
        ConfigurationFlow.Controls.Add(Me.Label10)
        Me.PictureBox1.Size = New System.Drawing.Size(300, 150)
        ConfigurationFlow.Controls.Add(Me.PictureBox1)
        Me.CheckBox3.AutoSize = True
        ConfigurationFlow.Controls.Add(Me.CheckBox3)
        Me.RadioButton6.AutoSize = True
        ConfigurationFlow.Controls.Add(Me.RadioButton6)
        Me.RadioButton7.AutoSize = True
        ConfigurationFlow.Controls.Add(Me.RadioButton7)
        Me.TabPage1.Controls.Add(ConfigurationFlow)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.SplitContainer6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer6.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.TabPage2.Controls.Add(Me.SplitContainer6)
        Me.CheckBox4.Dock = System.Windows.Forms.DockStyle.Top
        Me.TabPage2.Controls.Add(Me.CheckBox4)
        Dim FrictionAutoFlow As New System.Windows.Forms.FlowLayoutPanel()
        FrictionAutoFlow.Dock = System.Windows.Forms.DockStyle.Fill
        FrictionAutoFlow.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        FrictionAutoFlow.WrapContents = False
        FrictionAutoFlow.AutoScroll = True
        Me.Label12.AutoSize = True
        FrictionAutoFlow.Controls.Add(Me.Label12)
        Me.UnitsControl8.Size = New System.Drawing.Size(300, 26)
        FrictionAutoFlow.Controls.Add(Me.UnitsControl8)
        Me.SplitContainer6.Panel1.Controls.Add(FrictionAutoFlow)
        Me.ListView1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2})
        Me.ListView1.View = System.Windows.Forms.View.Details
        Me.ListView1.FullRowSelect = True
        Me.ListView1.HideSelection = False
        Me.ListView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer6.Panel2.Controls.Add(Me.ListView1)
        Dim FrictionButtons As New System.Windows.Forms.FlowLayoutPanel()
        FrictionButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        FrictionButtons.Height = 34
        FrictionButtons.Controls.Add(Me.Button1)
        FrictionButtons.Controls.Add(Me.Button4)
        FrictionButtons.Controls.Add(Me.Button2)
        Me.SplitContainer6.Panel2.Controls.Add(FrictionButtons)
        Me.GroupBox5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabPage3.Controls.Add(Me.GroupBox5)
        Dim TopLoadFlow As New System.Windows.Forms.FlowLayoutPanel()
        TopLoadFlow.Dock = System.Windows.Forms.DockStyle.Fill
        TopLoadFlow.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        TopLoadFlow.WrapContents = False
        TopLoadFlow.AutoScroll = True
        Me.CheckBox6.AutoSize = True
        TopLoadFlow.Controls.Add(Me.CheckBox6)
        Me.UnitsControl9.Size = New System.Drawing.Size(300, 26)
        TopLoadFlow.Controls.Add(Me.UnitsControl9)
        Me.GroupBox5.Controls.Add(TopLoadFlow)
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(1200, 750)
        Me.Controls.Add(Me.SplitContainer5)
        Me.Controls.Add(Me.ToolStripKin)
        Me.Controls.Add(Me.ToolStrip10)
        Me.Controls.Add(Me.ToolStripMain)
        Me.Name = "frmPlanLineOutOfPlaneInfo"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    ''' <summary>
    ''' Prepare for a single plan line.
    ''' </summary>
    Public Sub Prepare(ByVal pl As TDBPlanLine)
        Dim pls As New TDBPlanLineCollection
        pls.Add(pl)
        Prepare(pls)
    End Sub

    Private Sub InitDictionary()
        Me.Text = lang3dm.Language.GetFromDictionary("frmPlanLineOutOfPlaneInfo", "Text", "Text", "Controls")
    End Sub

End Class
