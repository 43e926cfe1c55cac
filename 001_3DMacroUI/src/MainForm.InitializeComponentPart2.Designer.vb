Imports _3DMCore.Base
Imports LM = _3DMCore.Language.CLanguage
Imports _3DMCore.DataManagement
Imports _3DMCore.CLS_3DM
Imports System.Drawing.Drawing2D
Imports _3DMCore.Error
Imports ThemeManagementUI
Imports _3DMCore.Drawing
Imports System.Collections.Generic
Imports _3DMCore


Partial Public Class MainForm
    Inherits FormBase


    '***************************************************************
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart2()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MainForm))
        'CFormatInput1
        '
        Me.CFormatInput1.Name = "CFormatInput1"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.CheckBox1)
        Me.GroupBox4.Controls.Add(Me.Button8)
        resources.ApplyResources(Me.GroupBox4, "GroupBox4")
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.TabStop = False
        '
        'CheckBox1
        '
        resources.ApplyResources(Me.CheckBox1, "CheckBox1")
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'Button8
        '
        resources.ApplyResources(Me.Button8, "Button8")
        Me.Button8.Name = "Button8"
        Me.Button8.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Label11)
        Me.GroupBox3.Controls.Add(Me.Label10)
        Me.GroupBox3.Controls.Add(Me.Label9)
        Me.GroupBox3.Controls.Add(Me.Button9)
        Me.GroupBox3.Controls.Add(Me.TextBox6)
        Me.GroupBox3.Controls.Add(Me.TextBox5)
        Me.GroupBox3.Controls.Add(Me.Button7)
        Me.GroupBox3.Controls.Add(Me.TextBox4)
        Me.GroupBox3.Controls.Add(Me.Button10)
        resources.ApplyResources(Me.GroupBox3, "GroupBox3")
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.TabStop = False
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.Label11, "Label11")
        Me.Label11.ForeColor = System.Drawing.SystemColors.ControlDark
        Me.Label11.Name = "Label11"
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.ForeColor = System.Drawing.SystemColors.ControlDark
        Me.Label10.Name = "Label10"
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.ForeColor = System.Drawing.SystemColors.ControlDark
        Me.Label9.Name = "Label9"
        '
        'Button9
        '
        resources.ApplyResources(Me.Button9, "Button9")
        Me.Button9.Name = "Button9"
        Me.Button9.UseVisualStyleBackColor = True
        '
        'TextBox6
        '
        Me.TextBox6.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.TextBox6, "TextBox6")
        Me.TextBox6.Name = "TextBox6"
        '
        'TextBox5
        '
        resources.ApplyResources(Me.TextBox5, "TextBox5")
        Me.TextBox5.Name = "TextBox5"
        '
        'Button7
        '
        resources.ApplyResources(Me.Button7, "Button7")
        Me.Button7.Name = "Button7"
        Me.Button7.UseVisualStyleBackColor = True
        '
        'TextBox4
        '
        resources.ApplyResources(Me.TextBox4, "TextBox4")
        Me.TextBox4.Name = "TextBox4"
        '
        'Button10
        '
        resources.ApplyResources(Me.Button10, "Button10")
        Me.Button10.Name = "Button10"
        Me.Button10.UseVisualStyleBackColor = True
        '
        'ToolStrip16
        '
        Me.ToolStrip16.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.ToolStrip16.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip16.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.ToolStrip16.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel22, Me.ToolStripButton70})
        Me.ToolStrip16.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.HorizontalStackWithOverflow
        resources.ApplyResources(Me.ToolStrip16, "ToolStrip16")
        Me.ToolStrip16.Name = "ToolStrip16"
        Me.ToolStrip16.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        '
        'ToolStripLabel22
        '
        resources.ApplyResources(Me.ToolStripLabel22, "ToolStripLabel22")
        Me.ToolStripLabel22.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.ToolStripLabel22.Name = "ToolStripLabel22"
        '
        'ToolStripButton70
        '
        Me.ToolStripButton70.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripButton70.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolStripButton70, "ToolStripButton70")
        Me.ToolStripButton70.Name = "ToolStripButton70"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.TextBox3)
        Me.GroupBox2.Controls.Add(Me.TextBox2)
        Me.GroupBox2.Controls.Add(Me.TextBox1)
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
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
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'TextBox3
        '
        resources.ApplyResources(Me.TextBox3, "TextBox3")
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.ReadOnly = True
        '
        'TextBox2
        '
        resources.ApplyResources(Me.TextBox2, "TextBox2")
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.ReadOnly = True
        '
        'TextBox1
        '
        resources.ApplyResources(Me.TextBox1, "TextBox1")
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.ReadOnly = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Button6)
        Me.GroupBox1.Controls.Add(Me.Button5)
        Me.GroupBox1.Controls.Add(Me.Button4)
        Me.GroupBox1.Controls.Add(Me.Button3)
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'Button6
        '
        resources.ApplyResources(Me.Button6, "Button6")
        Me.Button6.Name = "Button6"
        Me.Button6.UseVisualStyleBackColor = True
        '
        'Button5
        '
        resources.ApplyResources(Me.Button5, "Button5")
        Me.Button5.Name = "Button5"
        Me.Button5.UseVisualStyleBackColor = True
        '
        'Button4
        '
        resources.ApplyResources(Me.Button4, "Button4")
        Me.Button4.Name = "Button4"
        Me.Button4.UseVisualStyleBackColor = True
        '
        'Button3
        '
        resources.ApplyResources(Me.Button3, "Button3")
        Me.Button3.Name = "Button3"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'SplitContainerMainRight
        '
        resources.ApplyResources(Me.SplitContainerMainRight, "SplitContainerMainRight")
        Me.SplitContainerMainRight.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.SplitContainerMainRight.Name = "SplitContainerMainRight"
        '
        'SplitContainerMainRight.Panel1
        '
        Me.SplitContainerMainRight.Panel1.Controls.Add(Me.SplitContainer1)
        '
        'SplitContainerMainRight.Panel2
        '
        Me.SplitContainerMainRight.Panel2.Controls.Add(Me.SplitContainerRight)
        '
        'SplitContainer1
        '
        resources.ApplyResources(Me.SplitContainer1, "SplitContainer1")
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.SplitContainerView)
        Me.SplitContainer1.Panel1.Controls.Add(Me.ToolStrip15)
        Me.SplitContainer1.Panel1.Controls.Add(Me.ToolStrip14)
        Me.SplitContainer1.Panel1.Controls.Add(Me.PanelDragProps)
        Me.SplitContainer1.Panel1.Controls.Add(Me.PanelDragTree)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.ListView2)
        Me.SplitContainer1.Panel2.Controls.Add(Me.ToolStrip9)
        '
        'SplitContainerView
        '
        resources.ApplyResources(Me.SplitContainerView, "SplitContainerView")
        Me.SplitContainerView.Name = "SplitContainerView"
        '
        'SplitContainerView.Panel1
        '
        Me.SplitContainerView.Panel1.Controls.Add(Me.PictureBox2)
        '
        'SplitContainerView.Panel2
        '
        Me.SplitContainerView.Panel2.Controls.Add(Me.PictureBoxPassiveView)
        '
        'PictureBox2
        '
        Me.PictureBox2.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.PictureBox2, "PictureBox2")
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.TabStop = False
        '
        'PictureBoxPassiveView
        '
        resources.ApplyResources(Me.PictureBoxPassiveView, "PictureBoxPassiveView")
        Me.PictureBoxPassiveView.Name = "PictureBoxPassiveView"
        Me.PictureBoxPassiveView.TabStop = False
        '
        'ToolStrip15
        '
        Me.ToolStrip15.BackColor = System.Drawing.SystemColors.ActiveCaption
        resources.ApplyResources(Me.ToolStrip15, "ToolStrip15")
        Me.ToolStrip15.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip15.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.ToolStrip15.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel18, Me.ToolStripButton66, Me.ToolStripDropDownButton5, Me.ToolStripButton67})
        Me.ToolStrip15.Name = "ToolStrip15"
        Me.ToolStrip15.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        '
        'ToolStripLabel18
        '
        resources.ApplyResources(Me.ToolStripLabel18, "ToolStripLabel18")
        Me.ToolStripLabel18.Name = "ToolStripLabel18"
        '
        'ToolStripButton66
        '
        Me.ToolStripButton66.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripButton66.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolStripButton66, "ToolStripButton66")
        Me.ToolStripButton66.Name = "ToolStripButton66"
        '
        'ToolStripDropDownButton5
        '
        Me.ToolStripDropDownButton5.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.IndicatoriDiDannoSulleAsteToolStripMenuItem, Me.IndicatoriDiDannoSuiPannelliToolStripMenuItem})
        resources.ApplyResources(Me.ToolStripDropDownButton5, "ToolStripDropDownButton5")
        Me.ToolStripDropDownButton5.Name = "ToolStripDropDownButton5"
        '
        'IndicatoriDiDannoSulleAsteToolStripMenuItem
        '
        resources.ApplyResources(Me.IndicatoriDiDannoSulleAsteToolStripMenuItem, "IndicatoriDiDannoSulleAsteToolStripMenuItem")
        Me.IndicatoriDiDannoSulleAsteToolStripMenuItem.Name = "IndicatoriDiDannoSulleAsteToolStripMenuItem"
        '
        'IndicatoriDiDannoSuiPannelliToolStripMenuItem
        '
        resources.ApplyResources(Me.IndicatoriDiDannoSuiPannelliToolStripMenuItem, "IndicatoriDiDannoSuiPannelliToolStripMenuItem")
        Me.IndicatoriDiDannoSuiPannelliToolStripMenuItem.Name = "IndicatoriDiDannoSuiPannelliToolStripMenuItem"
        '
        'ToolStripButton67
        '
        Me.ToolStripButton67.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        resources.ApplyResources(Me.ToolStripButton67, "ToolStripButton67")
        Me.ToolStripButton67.Name = "ToolStripButton67"
        '
        'ToolStrip14
        '
        resources.ApplyResources(Me.ToolStrip14, "ToolStrip14")
        Me.ToolStrip14.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip14.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.ToolStrip14.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel12, Me.ToolStripButton64, Me.ToolStripButton65, Me.ToolStripLabel13, Me.ToolStripLabel14, Me.ToolStripLabel23, Me.ToolStripLabelMaschiTaglio, Me.ToolStripLabelMaschiFless, Me.ToolStripLabel15, Me.ToolStripLabel16, Me.ToolStripLabel17, Me.ToolStripLabel20, Me.ToolStripLabel10, Me.ToolStripLabel21})
        Me.ToolStrip14.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.Flow
        Me.ToolStrip14.Name = "ToolStrip14"
        Me.ToolStrip14.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        '
        'ToolStripLabel12
        '
        resources.ApplyResources(Me.ToolStripLabel12, "ToolStripLabel12")
        Me.ToolStripLabel12.Name = "ToolStripLabel12"
        '
        'ToolStripButton64
        '
        resources.ApplyResources(Me.ToolStripButton64, "ToolStripButton64")
        Me.ToolStripButton64.Name = "ToolStripButton64"
        '
        'ToolStripButton65
        '
        resources.ApplyResources(Me.ToolStripButton65, "ToolStripButton65")
        Me.ToolStripButton65.Name = "ToolStripButton65"
        '
        'ToolStripLabel13
        '
        resources.ApplyResources(Me.ToolStripLabel13, "ToolStripLabel13")
        Me.ToolStripLabel13.Name = "ToolStripLabel13"
        '
        'ToolStripLabel14
        '
        resources.ApplyResources(Me.ToolStripLabel14, "ToolStripLabel14")
        Me.ToolStripLabel14.Name = "ToolStripLabel14"
        '
        'ToolStripLabel23
        '
        Me.ToolStripLabel23.Image = My.Resources.Resources.panel_error
        resources.ApplyResources(Me.ToolStripLabel23, "ToolStripLabel23")
        Me.ToolStripLabel23.Name = "ToolStripLabel23"
        '
        'ToolStripLabelMaschiTaglio
        '
        Me.ToolStripLabelMaschiTaglio.Image = My.Resources.Resources.maschio_gammalimite
        resources.ApplyResources(Me.ToolStripLabelMaschiTaglio, "ToolStripLabelMaschiTaglio")
        Me.ToolStripLabelMaschiTaglio.Name = "ToolStripLabelMaschiTaglio"
        '
        'ToolStripLabelMaschiFless
        '
        Me.ToolStripLabelMaschiFless.Image = My.Resources.Resources.maschio_philimite
        resources.ApplyResources(Me.ToolStripLabelMaschiFless, "ToolStripLabelMaschiFless")
        Me.ToolStripLabelMaschiFless.Name = "ToolStripLabelMaschiFless"
        '
        'ToolStripLabel15
        '
        resources.ApplyResources(Me.ToolStripLabel15, "ToolStripLabel15")
        Me.ToolStripLabel15.Name = "ToolStripLabel15"
        '
        'ToolStripLabel16
        '
        resources.ApplyResources(Me.ToolStripLabel16, "ToolStripLabel16")
        Me.ToolStripLabel16.Name = "ToolStripLabel16"
        '
        'ToolStripLabel17
        '
        resources.ApplyResources(Me.ToolStripLabel17, "ToolStripLabel17")
        Me.ToolStripLabel17.Name = "ToolStripLabel17"
        '
        'ToolStripLabel20
        '
        resources.ApplyResources(Me.ToolStripLabel20, "ToolStripLabel20")
        Me.ToolStripLabel20.Name = "ToolStripLabel20"
        '
        'ToolStripLabel10
        '
        resources.ApplyResources(Me.ToolStripLabel10, "ToolStripLabel10")
        Me.ToolStripLabel10.Name = "ToolStripLabel10"
        '
        'ToolStripLabel21
        '
        resources.ApplyResources(Me.ToolStripLabel21, "ToolStripLabel21")
        Me.ToolStripLabel21.Image = My.Resources.Resources.FrameAxialCrack1
        Me.ToolStripLabel21.Name = "ToolStripLabel21"
        '
        'PanelDragProps
        '
        Me.PanelDragProps.BackColor = System.Drawing.Color.White
        Me.PanelDragProps.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PanelDragProps.Controls.Add(Me.Label4)
        Me.PanelDragProps.Controls.Add(Me.ToolStrip12)
        resources.ApplyResources(Me.PanelDragProps, "PanelDragProps")
        Me.PanelDragProps.Name = "PanelDragProps"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.ForeColor = System.Drawing.Color.Blue
        Me.Label4.Name = "Label4"
        '
        'ToolStrip12
        '
        Me.ToolStrip12.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.ToolStrip12.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip12.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.ToolStrip12.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel9})
        Me.ToolStrip12.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.HorizontalStackWithOverflow
        resources.ApplyResources(Me.ToolStrip12, "ToolStrip12")
        Me.ToolStrip12.Name = "ToolStrip12"
        Me.ToolStrip12.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        '
        'ToolStripLabel9
        '
        resources.ApplyResources(Me.ToolStripLabel9, "ToolStripLabel9")
        Me.ToolStripLabel9.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.ToolStripLabel9.Name = "ToolStripLabel9"
        '
        'PanelDragTree
        '
        Me.PanelDragTree.BackColor = System.Drawing.Color.White
        Me.PanelDragTree.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PanelDragTree.Controls.Add(Me.Label3)
        Me.PanelDragTree.Controls.Add(Me.ToolStrip11)
        resources.ApplyResources(Me.PanelDragTree, "PanelDragTree")
        Me.PanelDragTree.Name = "PanelDragTree"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.ForeColor = System.Drawing.Color.Blue
        Me.Label3.Name = "Label3"
        '
        'ToolStrip11
        '
        Me.ToolStrip11.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.ToolStrip11.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip11.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.ToolStrip11.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel8})
        Me.ToolStrip11.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.HorizontalStackWithOverflow
        resources.ApplyResources(Me.ToolStrip11, "ToolStrip11")
        Me.ToolStrip11.Name = "ToolStrip11"
        Me.ToolStrip11.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        '
        'ToolStripLabel8
        '
        resources.ApplyResources(Me.ToolStripLabel8, "ToolStripLabel8")
        Me.ToolStripLabel8.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.ToolStripLabel8.Name = "ToolStripLabel8"
        '
        'ListView2
        '
        Me.ListView2.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2})
        resources.ApplyResources(Me.ListView2, "ListView2")
        Me.ListView2.FullRowSelect = True
        Me.ListView2.GridLines = True
        Me.ListView2.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.ListView2.HideSelection = False
        Me.ListView2.Name = "ListView2"
        Me.ListView2.UseCompatibleStateImageBehavior = False
        Me.ListView2.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        resources.ApplyResources(Me.ColumnHeader1, "ColumnHeader1")
        '
        'ColumnHeader2
        '
        resources.ApplyResources(Me.ColumnHeader2, "ColumnHeader2")
        '
        'ToolStrip9
        '
        Me.ToolStrip9.BackColor = System.Drawing.SystemColors.ActiveCaption
        resources.ApplyResources(Me.ToolStrip9, "ToolStrip9")
        Me.ToolStrip9.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip9.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.ToolStrip9.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel4, Me.ToolStripButton47, Me.ToolStripButton48})
        Me.ToolStrip9.Name = "ToolStrip9"
        Me.ToolStrip9.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        '
        'ToolStripLabel4
        '
        Me.ToolStripLabel4.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        resources.ApplyResources(Me.ToolStripLabel4, "ToolStripLabel4")
        Me.ToolStripLabel4.Name = "ToolStripLabel4"
        '
        'ToolStripButton47
        '
        Me.ToolStripButton47.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripButton47.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolStripButton47, "ToolStripButton47")
        Me.ToolStripButton47.Name = "ToolStripButton47"
        '
        'ToolStripButton48
        '
        Me.ToolStripButton48.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        resources.ApplyResources(Me.ToolStripButton48, "ToolStripButton48")
        Me.ToolStripButton48.Name = "ToolStripButton48"
        '
        'SplitContainerRight
        '
        resources.ApplyResources(Me.SplitContainerRight, "SplitContainerRight")
        Me.SplitContainerRight.Name = "SplitContainerRight"
        '
        'SplitContainerRight.Panel1
        '
        Me.SplitContainerRight.Panel1.Controls.Add(Me.SplitContainerTree)
        Me.SplitContainerRight.Panel1.Controls.Add(Me.ToolStrip7)
        Me.SplitContainerRight.Panel1.Controls.Add(Me.ToolStrip3)
        '
        'SplitContainerRight.Panel2
        '
        Me.SplitContainerRight.Panel2.Controls.Add(Me.TabControl1)
        Me.SplitContainerRight.Panel2.Controls.Add(Me.ToolStrip5)
        Me.SplitContainerRight.Panel2.Controls.Add(Me.ToolStrip2)
        '
        'SplitContainerTree
        '
        resources.ApplyResources(Me.SplitContainerTree, "SplitContainerTree")
        Me.SplitContainerTree.Name = "SplitContainerTree"
        '
        'SplitContainerTree.Panel1
        '
        Me.SplitContainerTree.Panel1.Controls.Add(Me.TreeView1)
        '
        'SplitContainerTree.Panel2
        '
        Me.SplitContainerTree.Panel2.Controls.Add(Me.ListView1)
        Me.SplitContainerTree.Panel2.Controls.Add(Me.ToolStrip10)
        '
        'TreeView1
        '
        Me.TreeView1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.TreeView1, "TreeView1")
        Me.TreeView1.HideSelection = False
        Me.TreeView1.ImageList = Me.ImageListElements
        Me.TreeView1.Name = "TreeView1"
        '
        'ImageListElements
        '
        Me.ImageListElements.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        resources.ApplyResources(Me.ImageListElements, "ImageListElements")
        Me.ImageListElements.TransparentColor = System.Drawing.Color.Magenta
        '
        'ListView1
        '
        Me.ListView1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ListView1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader4})
        resources.ApplyResources(Me.ListView1, "ListView1")
        Me.ListView1.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.ListView1.HideSelection = False
        Me.ListView1.Name = "ListView1"
        Me.ListView1.SmallImageList = Me.ImageListElements
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.Details
        '
        'ToolStrip10
        '
        resources.ApplyResources(Me.ToolStrip10, "ToolStrip10")
        Me.ToolStrip10.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip10.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.ToolStrip10.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel6})
        Me.ToolStrip10.Name = "ToolStrip10"
        Me.ToolStrip10.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        '
        'ToolStripLabel6
        '
        Me.ToolStripLabel6.Name = "ToolStripLabel6"
        resources.ApplyResources(Me.ToolStripLabel6, "ToolStripLabel6")
        '
        'ToolStrip7
        '
        Me.ToolStrip7.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip7.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.ToolStrip7.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel5, Me.ToolStripTextBox1, Me.ToolStripButton57, Me.ToolStripButton56})
        resources.ApplyResources(Me.ToolStrip7, "ToolStrip7")
        Me.ToolStrip7.Name = "ToolStrip7"
        Me.ToolStrip7.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ToolStrip7.Stretch = True
        '
        'ToolStripLabel5
        '
        Me.ToolStripLabel5.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CercaNeiNomiDegliElementiToolStripMenuItem, Me.CercaNeiNomiENelleChiaviDiRicercaToolStripMenuItem})
        resources.ApplyResources(Me.ToolStripLabel5, "ToolStripLabel5")
        Me.ToolStripLabel5.Name = "ToolStripLabel5"
        '
        'CercaNeiNomiDegliElementiToolStripMenuItem
        '
        resources.ApplyResources(Me.CercaNeiNomiDegliElementiToolStripMenuItem, "CercaNeiNomiDegliElementiToolStripMenuItem")
        Me.CercaNeiNomiDegliElementiToolStripMenuItem.Name = "CercaNeiNomiDegliElementiToolStripMenuItem"
        '
        'CercaNeiNomiENelleChiaviDiRicercaToolStripMenuItem
        '
        resources.ApplyResources(Me.CercaNeiNomiENelleChiaviDiRicercaToolStripMenuItem, "CercaNeiNomiENelleChiaviDiRicercaToolStripMenuItem")
        Me.CercaNeiNomiENelleChiaviDiRicercaToolStripMenuItem.Name = "CercaNeiNomiENelleChiaviDiRicercaToolStripMenuItem"
        '
        'ToolStripTextBox1
        '
        Me.ToolStripTextBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.ToolStripTextBox1, "ToolStripTextBox1")
        Me.ToolStripTextBox1.Name = "ToolStripTextBox1"
        '
        'ToolStripButton57
        '
        Me.ToolStripButton57.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripButton57.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolStripButton57, "ToolStripButton57")
        Me.ToolStripButton57.Name = "ToolStripButton57"
        '
        'ToolStripButton56
        '
        Me.ToolStripButton56.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripButton56.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolStripButton56, "ToolStripButton56")
        Me.ToolStripButton56.Name = "ToolStripButton56"
        '
        'ToolStrip3
        '
        Me.ToolStrip3.BackColor = System.Drawing.SystemColors.ActiveCaption
        resources.ApplyResources(Me.ToolStrip3, "ToolStrip3")
        Me.ToolStrip3.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip3.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.ToolStrip3.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel2, Me.ToolStripButton12})
        Me.ToolStrip3.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.HorizontalStackWithOverflow
        Me.ToolStrip3.Name = "ToolStrip3"
        Me.ToolStrip3.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        '
        'ToolStripLabel2
        '
        resources.ApplyResources(Me.ToolStripLabel2, "ToolStripLabel2")
        Me.ToolStripLabel2.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.ToolStripLabel2.Name = "ToolStripLabel2"
        '
        'ToolStripButton12
        '
        Me.ToolStripButton12.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripButton12.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolStripButton12, "ToolStripButton12")
        Me.ToolStripButton12.Name = "ToolStripButton12"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabProperties)
        Me.TabControl1.Controls.Add(Me.Response)
        resources.ApplyResources(Me.TabControl1, "TabControl1")
        Me.TabControl1.ForegroundColor = System.Drawing.Color.Black
        Me.TabControl1.HotTrack = True
        Me.TabControl1.ImageList = Me.ImageListGeneral
        Me.TabControl1.Multiline = True
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedForegroundColor = System.Drawing.Color.Black
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.SizeMode = System.Windows.Forms.TabSizeMode.Fixed
        '
        'TabProperties
        '
        Me.TabProperties.BackColor = System.Drawing.Color.White
        Me.TabProperties.Controls.Add(Me.GBox1)
        Me.TabProperties.Controls.Add(Me.ToolStrip6)
        resources.ApplyResources(Me.TabProperties, "TabProperties")
        Me.TabProperties.Name = "TabProperties"
        Me.TabProperties.Tag = "TabProperties"
        '
        'GBox1
        '
        Me.GBox1.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.GBox1, "GBox1")
        Me.GBox1.Name = "GBox1"
        '
        'ToolStrip6
        '
        Me.ToolStrip6.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip6.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.ToolStrip6.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButton16, Me.ToolStripButton15, Me.ToolStripButton58, Me.ToolStripButton59, Me.ToolStripLabel7})
        resources.ApplyResources(Me.ToolStrip6, "ToolStrip6")
        Me.ToolStrip6.Name = "ToolStrip6"
        '
        'ToolStripButton16
        '
        Me.ToolStripButton16.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripButton16.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolStripButton16, "ToolStripButton16")
        Me.ToolStripButton16.Name = "ToolStripButton16"
        '
        'ToolStripButton15
        '
        Me.ToolStripButton15.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripButton15.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolStripButton15, "ToolStripButton15")
        Me.ToolStripButton15.Name = "ToolStripButton15"
        '
        'ToolStripButton58
        '
        Me.ToolStripButton58.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolStripButton58, "ToolStripButton58")
        Me.ToolStripButton58.Name = "ToolStripButton58"
        '
        'ToolStripButton59
        '
        Me.ToolStripButton59.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolStripButton59, "ToolStripButton59")
        Me.ToolStripButton59.Name = "ToolStripButton59"
        '
        'ToolStripLabel7
        '
        resources.ApplyResources(Me.ToolStripLabel7, "ToolStripLabel7")
        Me.ToolStripLabel7.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.ToolStripLabel7.Name = "ToolStripLabel7"
        '
        'Response
        '
        Me.Response.BackColor = System.Drawing.Color.White
        Me.Response.Controls.Add(Me.SplitContainer2)
        Me.Response.Controls.Add(Me.Splitter3)
        Me.Response.Controls.Add(Me.Panel2)
        resources.ApplyResources(Me.Response, "Response")
        Me.Response.Name = "Response"
        Me.Response.Tag = "Response"
        '
        'SplitContainer2
        '
        resources.ApplyResources(Me.SplitContainer2, "SplitContainer2")
        Me.SplitContainer2.Name = "SplitContainer2"
        Me.SplitContainer2.Panel1Collapsed = True
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.SplitContainer4)
        '
        'SplitContainer4
        '
        resources.ApplyResources(Me.SplitContainer4, "SplitContainer4")
        Me.SplitContainer4.Name = "SplitContainer4"
        '
        'SplitContainer4.Panel1
        '
        Me.SplitContainer4.Panel1.Controls.Add(Me.SplitContainer3)
        '
        'SplitContainer4.Panel2
        '
        Me.SplitContainer4.Panel2.Controls.Add(Me.CGraphDyn)
        Me.SplitContainer4.Panel2Collapsed = True
        '
        'SplitContainer3
        '
        resources.ApplyResources(Me.SplitContainer3, "SplitContainer3")
        Me.SplitContainer3.Name = "SplitContainer3"
        '
        'SplitContainer3.Panel1
        '
        Me.SplitContainer3.Panel1.Controls.Add(Me.CGraph1)
        '
        'SplitContainer3.Panel2
        '
        Me.SplitContainer3.Panel2.Controls.Add(Me.Label2)
        '
        'CGraph1
        '
        resources.ApplyResources(Me.CGraph1, "CGraph1")
        Me.CGraph1.Name = "CGraph1"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Silver
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.ForeColor = System.Drawing.Color.DimGray
        Me.Label2.Name = "Label2"
        '
        'CGraphDyn
        '
        resources.ApplyResources(Me.CGraphDyn, "CGraphDyn")
        Me.CGraphDyn.Name = "CGraphDyn"
        '
        'Splitter3
        '
        Me.Splitter3.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.Splitter3, "Splitter3")
        Me.Splitter3.Name = "Splitter3"
        Me.Splitter3.TabStop = False
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.SystemColors.Control
        Me.Panel2.Controls.Add(Me.Panel4)
        Me.Panel2.Controls.Add(Me.StepSlider2)
        resources.ApplyResources(Me.Panel2, "Panel2")
        Me.Panel2.Name = "Panel2"
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.NumericUpDown1)
        Me.Panel4.Controls.Add(Me.Button2)
        Me.Panel4.Controls.Add(Me.Button1)
        resources.ApplyResources(Me.Panel4, "Panel4")
        Me.Panel4.Name = "Panel4"
        '
        'NumericUpDown1
        '
        resources.ApplyResources(Me.NumericUpDown1, "NumericUpDown1")
        Me.NumericUpDown1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.NumericUpDown1.Increment = New Decimal(New Integer() {2, 0, 0, 0})
        Me.NumericUpDown1.Maximum = New Decimal(New Integer() {100000, 0, 0, 0})
        Me.NumericUpDown1.Name = "NumericUpDown1"
        Me.NumericUpDown1.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'Button2
        '
        Me.Button2.BackColor = System.Drawing.Color.White
        Me.Button2.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.Button2.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Gray
        resources.ApplyResources(Me.Button2, "Button2")
        Me.Button2.Name = "Button2"
        Me.Button2.UseVisualStyleBackColor = False
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.Color.White
        Me.Button1.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.Button1.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Gray
        resources.ApplyResources(Me.Button1, "Button1")
        Me.Button1.Name = "Button1"
        Me.Button1.UseVisualStyleBackColor = False
        '
        'StepSlider2
        '
        resources.ApplyResources(Me.StepSlider2, "StepSlider2")
        Me.StepSlider2.Name = "StepSlider2"
        '
        'ImageListGeneral
        '
        Me.ImageListGeneral.ColorDepth = System.Windows.Forms.ColorDepth.Depth16Bit
        resources.ApplyResources(Me.ImageListGeneral, "ImageListGeneral")
        Me.ImageListGeneral.TransparentColor = System.Drawing.Color.Magenta
        '
        'ToolStrip5
        '
        Me.ToolStrip5.BackColor = System.Drawing.SystemColors.ControlLight
        Me.ToolStrip5.CanOverflow = False
        resources.ApplyResources(Me.ToolStrip5, "ToolStrip5")
        Me.ToolStrip5.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip5.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.ToolStrip5.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PBParent2, Me.PBParent1, Me.PBElement})
        Me.ToolStrip5.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.Flow
        Me.ToolStrip5.Name = "ToolStrip5"
        Me.ToolStrip5.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ToolStrip5.Stretch = True
        '
        'PBParent2
        '
        resources.ApplyResources(Me.PBParent2, "PBParent2")
        Me.PBParent2.IsLink = True
        Me.PBParent2.Name = "PBParent2"
        '
        'PBParent1
        '
        resources.ApplyResources(Me.PBParent1, "PBParent1")
        Me.PBParent1.IsLink = True
        Me.PBParent1.Name = "PBParent1"
        '
        'PBElement
        '
        resources.ApplyResources(Me.PBElement, "PBElement")
        Me.PBElement.Name = "PBElement"
        '
        'ToolStrip2
        '
        Me.ToolStrip2.BackColor = System.Drawing.SystemColors.ActiveCaption
        resources.ApplyResources(Me.ToolStrip2, "ToolStrip2")
        Me.ToolStrip2.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip2.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.ToolStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel1, Me.ToolStripButton8})
        Me.ToolStrip2.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.HorizontalStackWithOverflow
        Me.ToolStrip2.Name = "ToolStrip2"
        Me.ToolStrip2.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        '
        'ToolStripLabel1
        '
        resources.ApplyResources(Me.ToolStripLabel1, "ToolStripLabel1")
        Me.ToolStripLabel1.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        '
        'ToolStripButton8
        '
        Me.ToolStripButton8.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripButton8.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolStripButton8, "ToolStripButton8")
        Me.ToolStripButton8.Name = "ToolStripButton8"
        '
        'ToolStrip4
        '
        resources.ApplyResources(Me.ToolStrip4, "ToolStrip4")
        Me.ToolStrip4.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.ToolStrip4.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButton11, Me.ToolStripButton14})
        Me.ToolStrip4.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.Table
        Me.ToolStrip4.Name = "ToolStrip4"
        '
        'ToolStripButton11
        '
        Me.ToolStripButton11.AutoToolTip = False
        resources.ApplyResources(Me.ToolStripButton11, "ToolStripButton11")
        Me.ToolStripButton11.Name = "ToolStripButton11"
        Me.ToolStripButton11.TextDirection = System.Windows.Forms.ToolStripTextDirection.Vertical90
        '
        'ToolStripButton14
        '
        Me.ToolStripButton14.AutoToolTip = False
        resources.ApplyResources(Me.ToolStripButton14, "ToolStripButton14")
        Me.ToolStripButton14.Name = "ToolStripButton14"
        Me.ToolStripButton14.TextDirection = System.Windows.Forms.ToolStripTextDirection.Vertical90
        '
        'ToolStrip13
        '
        Me.ToolStrip13.BackColor = System.Drawing.SystemColors.ControlLight
        resources.ApplyResources(Me.ToolStrip13, "ToolStrip13")
        Me.ToolStrip13.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.ToolStrip13.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel19, Me.mToolList, Me.ToolStripSeparator47, Me.ToolStripLabel11, Me.ToolStripDropDownButton4, Me.ToolStripButton61, Me.ToolStripButton13, Me.ToolStripDropDownButton6})
        Me.ToolStrip13.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.HorizontalStackWithOverflow
        Me.ToolStrip13.Name = "ToolStrip13"
        Me.ToolStrip13.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ToolStrip13.Stretch = True
        '
        'ToolStripLabel19
        '
        resources.ApplyResources(Me.ToolStripLabel19, "ToolStripLabel19")
        Me.ToolStripLabel19.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.ToolStripLabel19.Name = "ToolStripLabel19"
        '
        'mToolList
        '
        resources.ApplyResources(Me.mToolList, "mToolList")
        Me.mToolList.Name = "mToolList"
        '
        'ToolStripSeparator47
        '
        Me.ToolStripSeparator47.Name = "ToolStripSeparator47"
        resources.ApplyResources(Me.ToolStripSeparator47, "ToolStripSeparator47")
        '
        'ToolStripLabel11
        '
        Me.ToolStripLabel11.Name = "ToolStripLabel11"
        resources.ApplyResources(Me.ToolStripLabel11, "ToolStripLabel11")
        '
        'ToolStripDropDownButton4
        '
        resources.ApplyResources(Me.ToolStripDropDownButton4, "ToolStripDropDownButton4")
        Me.ToolStripDropDownButton4.Name = "ToolStripDropDownButton4"
        '
        'ToolStripButton61
        '
        Me.ToolStripButton61.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        resources.ApplyResources(Me.ToolStripButton61, "ToolStripButton61")
        Me.ToolStripButton61.Name = "ToolStripButton61"
        '
        'ToolStripButton13
        '
        Me.ToolStripButton13.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        resources.ApplyResources(Me.ToolStripButton13, "ToolStripButton13")
        Me.ToolStripButton13.Name = "ToolStripButton13"
        '
        'ToolStripDropDownButton6
        '
        resources.ApplyResources(Me.ToolStripDropDownButton6, "ToolStripDropDownButton6")
        Me.ToolStripDropDownButton6.Name = "ToolStripDropDownButton6"
        '
        'ToolStrip8
        '
        Me.ToolStrip8.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.ToolStrip8, "ToolStrip8")
        Me.ToolStrip8.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.ToolStrip8.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButton37, Me.ToolStripButton38, Me.ToolStripButton69, Me.ToolStripSeparator22, Me.ToolStripButton25, Me.ToolStripSeparator9, Me.ToolStripButton17, Me.ToolStripButton39, Me.ToolStripButton40, Me.ToolStripSeparator18, Me.ToolStripButton7, Me.ToolStripButton18, Me.ToolStripButton19, Me.ToolStripButton20, Me.ToolStripButton21, Me.ToolStripButton22, Me.ToolStripButton23, Me.ToolStripButton24, Me.ToolStripSeparator25, Me.ToolStripButton4, Me.ToolStripButton26, Me.ToolStripButton27, Me.ToolStripButton44, Me.ToolStripButton45, Me.ToolStripButton5, Me.ToolStripButton36, Me.ToolStripSeparator29, Me.ToolStripButton42, Me.ToolStripButton43, Me.ToolStripButton41, Me.ToolStripSeparator23, Me.ToolStripButton28, Me.ToolStripButton29, Me.ToolStripButton30, Me.ToolStripButton35, Me.ToolStripButton31, Me.ToolStripSeparator24, Me.ToolStripButton32, Me.ToolStripButton33, Me.ToolStripButton34, Me.ToolStripSeparator15, Me.ToolStripLabel3})
        Me.ToolStrip8.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.HorizontalStackWithOverflow
        Me.ToolStrip8.Name = "ToolStrip8"
        Me.ToolStrip8.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.ToolStrip8.Stretch = True
        '
        'ToolStripButton37
        '
        Me.ToolStripButton37.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.ToolStripButton37, "ToolStripButton37")
        Me.ToolStripButton37.ForeColor = System.Drawing.SystemColors.InactiveCaptionText
        Me.ToolStripButton37.Name = "ToolStripButton37"
        '
        'ToolStripButton38
        '
        Me.ToolStripButton38.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.ToolStripButton38, "ToolStripButton38")
        Me.ToolStripButton38.ForeColor = System.Drawing.SystemColors.InactiveCaptionText
        Me.ToolStripButton38.Name = "ToolStripButton38"
        '
        'ToolStripButton69
        '
        Me.ToolStripButton69.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.ToolStripButton69, "ToolStripButton69")
        Me.ToolStripButton69.ForeColor = System.Drawing.SystemColors.InactiveCaptionText
        Me.ToolStripButton69.Name = "ToolStripButton69"
        '
        'ToolStripSeparator22
        '
        Me.ToolStripSeparator22.Name = "ToolStripSeparator22"
        resources.ApplyResources(Me.ToolStripSeparator22, "ToolStripSeparator22")
        '
        'ToolStripButton25
        '
        Me.ToolStripButton25.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolStripButton25, "ToolStripButton25")
        Me.ToolStripButton25.Name = "ToolStripButton25"
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        resources.ApplyResources(Me.ToolStripSeparator9, "ToolStripSeparator9")
        '
        'ToolStripButton17
        '
        Me.ToolStripButton17.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolStripButton17, "ToolStripButton17")
        Me.ToolStripButton17.Name = "ToolStripButton17"
        '
        'ToolStripButton39
        '
        Me.ToolStripButton39.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolStripButton39, "ToolStripButton39")
        Me.ToolStripButton39.Name = "ToolStripButton39"
        '
        'ToolStripButton40
        '
        Me.ToolStripButton40.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolStripButton40, "ToolStripButton40")
        Me.ToolStripButton40.Name = "ToolStripButton40"
        '
        'ToolStripSeparator18
        '
        Me.ToolStripSeparator18.Name = "ToolStripSeparator18"
        resources.ApplyResources(Me.ToolStripSeparator18, "ToolStripSeparator18")
        '
        'ToolStripButton7
        '
        Me.ToolStripButton7.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton7.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem2, Me.ToolStripSeparator21, Me.ToolStripMenuItem3, Me.SoloPannelliToolStripMenuItem, Me.SoloPannelliRigidToolStripMenuItem, Me.SoloAsteToolStripMenuItem, Me.SoloVincoliToolStripMenuItem, Me.SoloNLinksToolStripMenuItem, Me.SoloNodiToolStripMenuItem, Me.SoloInterfacceToolStripMenuItem})
        resources.ApplyResources(Me.ToolStripButton7, "ToolStripButton7")
        Me.ToolStripButton7.Name = "ToolStripButton7"
        '
        'ToolStripMenuItem2
        '
        resources.ApplyResources(Me.ToolStripMenuItem2, "ToolStripMenuItem2")
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        '
        'ToolStripSeparator21
        '
        Me.ToolStripSeparator21.Name = "ToolStripSeparator21"
        resources.ApplyResources(Me.ToolStripSeparator21, "ToolStripSeparator21")
        '
        'ToolStripMenuItem3
        '
        resources.ApplyResources(Me.ToolStripMenuItem3, "ToolStripMenuItem3")
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        '
        'SoloPannelliToolStripMenuItem
        '
        resources.ApplyResources(Me.SoloPannelliToolStripMenuItem, "SoloPannelliToolStripMenuItem")
        Me.SoloPannelliToolStripMenuItem.Name = "SoloPannelliToolStripMenuItem"
        '
        'SoloPannelliRigidToolStripMenuItem
        '
        resources.ApplyResources(Me.SoloPannelliRigidToolStripMenuItem, "SoloPannelliRigidToolStripMenuItem")
        Me.SoloPannelliRigidToolStripMenuItem.Name = "SoloPannelliRigidToolStripMenuItem"
        '
        'SoloAsteToolStripMenuItem
        '
        resources.ApplyResources(Me.SoloAsteToolStripMenuItem, "SoloAsteToolStripMenuItem")
        Me.SoloAsteToolStripMenuItem.Name = "SoloAsteToolStripMenuItem"
        '
        'SoloVincoliToolStripMenuItem
        '
        resources.ApplyResources(Me.SoloVincoliToolStripMenuItem, "SoloVincoliToolStripMenuItem")
        Me.SoloVincoliToolStripMenuItem.Name = "SoloVincoliToolStripMenuItem"
        '
        'SoloNLinksToolStripMenuItem
        '
        resources.ApplyResources(Me.SoloNLinksToolStripMenuItem, "SoloNLinksToolStripMenuItem")
        Me.SoloNLinksToolStripMenuItem.Name = "SoloNLinksToolStripMenuItem"
        '
        'SoloNodiToolStripMenuItem
        '
        resources.ApplyResources(Me.SoloNodiToolStripMenuItem, "SoloNodiToolStripMenuItem")
        Me.SoloNodiToolStripMenuItem.Name = "SoloNodiToolStripMenuItem"
        '
        'SoloInterfacceToolStripMenuItem
        '
        resources.ApplyResources(Me.SoloInterfacceToolStripMenuItem, "SoloInterfacceToolStripMenuItem")
        Me.SoloInterfacceToolStripMenuItem.Name = "SoloInterfacceToolStripMenuItem"
        '
        'ToolStripButton18
        '
        Me.ToolStripButton18.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolStripButton18, "ToolStripButton18")
        Me.ToolStripButton18.Name = "ToolStripButton18"
        '
        'ToolStripButton19
        '
        Me.ToolStripButton19.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolStripButton19, "ToolStripButton19")
        Me.ToolStripButton19.Name = "ToolStripButton19"
        '
        'ToolStripButton20
        '
        Me.ToolStripButton20.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolStripButton20, "ToolStripButton20")
        Me.ToolStripButton20.Name = "ToolStripButton20"
        '
        'ToolStripButton21
        '
        Me.ToolStripButton21.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolStripButton21, "ToolStripButton21")
        Me.ToolStripButton21.Name = "ToolStripButton21"
        '
        'ToolStripButton22
        '
        Me.ToolStripButton22.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolStripButton22, "ToolStripButton22")
        Me.ToolStripButton22.Name = "ToolStripButton22"
        '
        'ToolStripButton23
        '
        Me.ToolStripButton23.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolStripButton23, "ToolStripButton23")
        Me.ToolStripButton23.Name = "ToolStripButton23"
        '
        'ToolStripButton24
        '
        Me.ToolStripButton24.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolStripButton24, "ToolStripButton24")
        Me.ToolStripButton24.Name = "ToolStripButton24"
        '
        'ToolStripSeparator25
        '
        Me.ToolStripSeparator25.Name = "ToolStripSeparator25"
        resources.ApplyResources(Me.ToolStripSeparator25, "ToolStripSeparator25")
        '
        'ToolStripButton4
        '
        Me.ToolStripButton4.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolStripButton4, "ToolStripButton4")
        Me.ToolStripButton4.Name = "ToolStripButton4"
        '
        'ToolStripButton26
        '
        Me.ToolStripButton26.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolStripButton26, "ToolStripButton26")
        Me.ToolStripButton26.Name = "ToolStripButton26"
        '
        'ToolStripButton27
        '
        Me.ToolStripButton27.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolStripButton27, "ToolStripButton27")
        Me.ToolStripButton27.Name = "ToolStripButton27"
        '
        'ToolStripButton44
        '
        Me.ToolStripButton44.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolStripButton44, "ToolStripButton44")
        Me.ToolStripButton44.Name = "ToolStripButton44"
        '
        'ToolStripButton45
        '
        Me.ToolStripButton45.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolStripButton45, "ToolStripButton45")
        Me.ToolStripButton45.Name = "ToolStripButton45"
        '
        'ToolStripButton5
        '
        Me.ToolStripButton5.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolStripButton5, "ToolStripButton5")
        Me.ToolStripButton5.Name = "ToolStripButton5"
        '
        'ToolStripButton36
        '
        Me.ToolStripButton36.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolStripButton36, "ToolStripButton36")
        Me.ToolStripButton36.Name = "ToolStripButton36"
        '
        'ToolStripSeparator29
        '
        Me.ToolStripSeparator29.Name = "ToolStripSeparator29"
        resources.ApplyResources(Me.ToolStripSeparator29, "ToolStripSeparator29")
        '
        'ToolStripButton42
        '
        Me.ToolStripButton42.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolStripButton42, "ToolStripButton42")
        Me.ToolStripButton42.Name = "ToolStripButton42"
        '
        'ToolStripButton43
        '
        Me.ToolStripButton43.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolStripButton43, "ToolStripButton43")
        Me.ToolStripButton43.Name = "ToolStripButton43"
        '
        'ToolStripButton41
        '
        Me.ToolStripButton41.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolStripButton41, "ToolStripButton41")
        Me.ToolStripButton41.Name = "ToolStripButton41"
        '
        'ToolStripSeparator23
        '
        Me.ToolStripSeparator23.Name = "ToolStripSeparator23"
        resources.ApplyResources(Me.ToolStripSeparator23, "ToolStripSeparator23")
        '
        'ToolStripButton28
        '
        Me.ToolStripButton28.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolStripButton28, "ToolStripButton28")
        Me.ToolStripButton28.Name = "ToolStripButton28"
        '
        'ToolStripButton29
        '
        Me.ToolStripButton29.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolStripButton29, "ToolStripButton29")
        Me.ToolStripButton29.Name = "ToolStripButton29"
        '
        'ToolStripButton30
        '
        Me.ToolStripButton30.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolStripButton30, "ToolStripButton30")
        Me.ToolStripButton30.Name = "ToolStripButton30"
        '
        'ToolStripButton35
        '
        Me.ToolStripButton35.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.VistaAssonometricaStandardToolStripMenuItem, Me.VistaAssonometricaStardard2ToolStripMenuItem, Me.ToolStripSeparator28, Me.SalvaVistaToolStripMenuItem, Me.VisteSalvateToolStripMenuItem, Me.EliminaTutteLeVisteSalvateToolStripMenuItem, Me.ToolStripSeparator45, Me.VisteToolStripMenuItem, Me.AvviaSequenzaVisteToolStripMenuItem})
        resources.ApplyResources(Me.ToolStripButton35, "ToolStripButton35")
        Me.ToolStripButton35.Name = "ToolStripButton35"
        '
        'VistaAssonometricaStandardToolStripMenuItem
        '
        resources.ApplyResources(Me.VistaAssonometricaStandardToolStripMenuItem, "VistaAssonometricaStandardToolStripMenuItem")
        Me.VistaAssonometricaStandardToolStripMenuItem.Name = "VistaAssonometricaStandardToolStripMenuItem"
        '
        'VistaAssonometricaStardard2ToolStripMenuItem
        '
        resources.ApplyResources(Me.VistaAssonometricaStardard2ToolStripMenuItem, "VistaAssonometricaStardard2ToolStripMenuItem")
        Me.VistaAssonometricaStardard2ToolStripMenuItem.Name = "VistaAssonometricaStardard2ToolStripMenuItem"
        '
        'ToolStripSeparator28
        '
        Me.ToolStripSeparator28.Name = "ToolStripSeparator28"
        resources.ApplyResources(Me.ToolStripSeparator28, "ToolStripSeparator28")
        '
        'SalvaVistaToolStripMenuItem
        '
        resources.ApplyResources(Me.SalvaVistaToolStripMenuItem, "SalvaVistaToolStripMenuItem")
        Me.SalvaVistaToolStripMenuItem.Name = "SalvaVistaToolStripMenuItem"
        '
        'VisteSalvateToolStripMenuItem
        '
        resources.ApplyResources(Me.VisteSalvateToolStripMenuItem, "VisteSalvateToolStripMenuItem")
        Me.VisteSalvateToolStripMenuItem.Name = "VisteSalvateToolStripMenuItem"
        '
        'EliminaTutteLeVisteSalvateToolStripMenuItem
        '
        resources.ApplyResources(Me.EliminaTutteLeVisteSalvateToolStripMenuItem, "EliminaTutteLeVisteSalvateToolStripMenuItem")
        Me.EliminaTutteLeVisteSalvateToolStripMenuItem.Name = "EliminaTutteLeVisteSalvateToolStripMenuItem"
        '
        'ToolStripSeparator45
        '
        Me.ToolStripSeparator45.Name = "ToolStripSeparator45"
        resources.ApplyResources(Me.ToolStripSeparator45, "ToolStripSeparator45")
        '
        'VisteToolStripMenuItem
        '
        resources.ApplyResources(Me.VisteToolStripMenuItem, "VisteToolStripMenuItem")
        Me.VisteToolStripMenuItem.Name = "VisteToolStripMenuItem"
        '
        'AvviaSequenzaVisteToolStripMenuItem
        '
        resources.ApplyResources(Me.AvviaSequenzaVisteToolStripMenuItem, "AvviaSequenzaVisteToolStripMenuItem")
        Me.AvviaSequenzaVisteToolStripMenuItem.Name = "AvviaSequenzaVisteToolStripMenuItem"
        '
        'ToolStripButton31
        '
        Me.ToolStripButton31.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolStripButton31, "ToolStripButton31")
        Me.ToolStripButton31.Name = "ToolStripButton31"
        '
        'ToolStripSeparator24
        '
        Me.ToolStripSeparator24.Name = "ToolStripSeparator24"
        resources.ApplyResources(Me.ToolStripSeparator24, "ToolStripSeparator24")
        '
        'ToolStripButton32
        '
        Me.ToolStripButton32.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolStripButton32, "ToolStripButton32")
        Me.ToolStripButton32.Name = "ToolStripButton32"
        '
        'ToolStripButton33
        '
        Me.ToolStripButton33.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolStripButton33, "ToolStripButton33")
        Me.ToolStripButton33.Name = "ToolStripButton33"
        '
        'ToolStripButton34
        '
        Me.ToolStripButton34.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolStripButton34, "ToolStripButton34")
        Me.ToolStripButton34.Name = "ToolStripButton34"
        '
        'ToolStripSeparator15
        '
        Me.ToolStripSeparator15.Name = "ToolStripSeparator15"
        resources.ApplyResources(Me.ToolStripSeparator15, "ToolStripSeparator15")
        '
        'ToolStripLabel3
        '
        Me.ToolStripLabel3.BackColor = System.Drawing.SystemColors.Info
        resources.ApplyResources(Me.ToolStripLabel3, "ToolStripLabel3")
        Me.ToolStripLabel3.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.ToolStripLabel3.Name = "ToolStripLabel3"
        '
        'ToolStrip1
        '
        resources.ApplyResources(Me.ToolStrip1, "ToolStrip1")
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewToolStripButton, Me.ToolStripSplitButton1, Me.ToolStripButton46, Me.SaveToolStripButton, Me.ToolStripSeparator10, Me.ToolStripSplitButton2, Me.ToolStripButton52, Me.ToolStripDropDownButton3, Me.ToolStripSplitButton3, Me.ToolStripSeparator42, Me.PlanBuilderButton, Me.WallBuilderButton, Me.ToolStripSeparator14, Me.ToolStripButton49, Me.ToolStripButton55, Me.ToolStripButton50, Me.ToolStripSeparator16, Me.ToolStripButton3, Me.ToolStripButton51, Me.ToolStripSeparator44, Me.ToolStripButton6, Me.ToolStripButton62, Me.ToolStripButton9, Me.ToolStripButton_NodeChecks, Me.ToolStripSeparator62, Me.ToolStripButton60, Me.ToolStripButton63, Me.ToolStripButton53})
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Stretch = True
        '
        'NewToolStripButton
        '
        Me.NewToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.NewToolStripButton, "NewToolStripButton")
        Me.NewToolStripButton.Name = "NewToolStripButton"
        '
        'ToolStripSplitButton1
        '
        Me.ToolStripSplitButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripSplitButton1.DropDownButtonWidth = 30
        resources.ApplyResources(Me.ToolStripSplitButton1, "ToolStripSplitButton1")
        Me.ToolStripSplitButton1.Name = "ToolStripSplitButton1"
        '
        'ToolStripButton46
        '
        Me.ToolStripButton46.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolStripButton46, "ToolStripButton46")
        Me.ToolStripButton46.Name = "ToolStripButton46"
        '
        'SaveToolStripButton
        '
        Me.SaveToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.SaveToolStripButton.DropDownButtonWidth = 30
        Me.SaveToolStripButton.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SalvaConNomeToolStripMenuItem})
        resources.ApplyResources(Me.SaveToolStripButton, "SaveToolStripButton")
        Me.SaveToolStripButton.Name = "SaveToolStripButton"
        '
        'SalvaConNomeToolStripMenuItem
        '
        resources.ApplyResources(Me.SalvaConNomeToolStripMenuItem, "SalvaConNomeToolStripMenuItem")
        Me.SalvaConNomeToolStripMenuItem.Name = "SalvaConNomeToolStripMenuItem"
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        resources.ApplyResources(Me.ToolStripSeparator10, "ToolStripSeparator10")
        '
        'ToolStripSplitButton2
        '
        Me.ToolStripSplitButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripSplitButton2.DropDownButtonWidth = 30
        Me.ToolStripSplitButton2.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AltriMaterialiToolStripMenuItem})
        resources.ApplyResources(Me.ToolStripSplitButton2, "ToolStripSplitButton2")
        Me.ToolStripSplitButton2.Name = "ToolStripSplitButton2"
        '
        'AltriMaterialiToolStripMenuItem
        '
        resources.ApplyResources(Me.AltriMaterialiToolStripMenuItem, "AltriMaterialiToolStripMenuItem")
        Me.AltriMaterialiToolStripMenuItem.Name = "AltriMaterialiToolStripMenuItem"
        '
        'ToolStripButton52
        '
        Me.ToolStripButton52.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton52.DropDownButtonWidth = 30
        Me.ToolStripButton52.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MuratureToolStripMenuItem, Me.SettiInCaToolStripMenuItem, Me.AsteToolStripMenuItem, Me.SolaiToolStripMenuItem, Me.FondazioniToolStripMenuItem})
        resources.ApplyResources(Me.ToolStripButton52, "ToolStripButton52")
        Me.ToolStripButton52.Name = "ToolStripButton52"
        '
        'MuratureToolStripMenuItem
        '
        resources.ApplyResources(Me.MuratureToolStripMenuItem, "MuratureToolStripMenuItem")
        Me.MuratureToolStripMenuItem.Name = "MuratureToolStripMenuItem"
        '
        'SettiInCaToolStripMenuItem
        '
        resources.ApplyResources(Me.SettiInCaToolStripMenuItem, "SettiInCaToolStripMenuItem")
        Me.SettiInCaToolStripMenuItem.Name = "SettiInCaToolStripMenuItem"
        '
        'AsteToolStripMenuItem
        '
        resources.ApplyResources(Me.AsteToolStripMenuItem, "AsteToolStripMenuItem")
        Me.AsteToolStripMenuItem.Name = "AsteToolStripMenuItem"
        '
        'SolaiToolStripMenuItem
        '
        resources.ApplyResources(Me.SolaiToolStripMenuItem, "SolaiToolStripMenuItem")
        Me.SolaiToolStripMenuItem.Name = "SolaiToolStripMenuItem"
        '
        'FondazioniToolStripMenuItem
        '
        resources.ApplyResources(Me.FondazioniToolStripMenuItem, "FondazioniToolStripMenuItem")
        Me.FondazioniToolStripMenuItem.Name = "FondazioniToolStripMenuItem"
        '
        'ToolStripDropDownButton3
        '
        Me.ToolStripDropDownButton3.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripDropDownButton3.DropDownButtonWidth = 30
        Me.ToolStripDropDownButton3.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CondizioniDiCaricoToolStripMenuItem1, Me.ToolStripSeparator7, Me.CarichidiAreaMenuItemDrop, Me.CarichidiLineaMenuItemDrop, Me.CarichidiPuntoMenuItemDrop, Me.ToolStripSeparator57, Me.CaricodaVentoMenuItemDrop, Me.SpintadelleTerreMenuItemDrop})
        resources.ApplyResources(Me.ToolStripDropDownButton3, "ToolStripDropDownButton3")
        Me.ToolStripDropDownButton3.Name = "ToolStripDropDownButton3"
        '
        'CondizioniDiCaricoToolStripMenuItem1
        '
        resources.ApplyResources(Me.CondizioniDiCaricoToolStripMenuItem1, "CondizioniDiCaricoToolStripMenuItem1")
        Me.CondizioniDiCaricoToolStripMenuItem1.Name = "CondizioniDiCaricoToolStripMenuItem1"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        resources.ApplyResources(Me.ToolStripSeparator7, "ToolStripSeparator7")
        '
        'CarichidiAreaMenuItemDrop
        '
        resources.ApplyResources(Me.CarichidiAreaMenuItemDrop, "CarichidiAreaMenuItemDrop")
        Me.CarichidiAreaMenuItemDrop.Name = "CarichidiAreaMenuItemDrop"
        '
        'CarichidiLineaMenuItemDrop
        '
        resources.ApplyResources(Me.CarichidiLineaMenuItemDrop, "CarichidiLineaMenuItemDrop")
        Me.CarichidiLineaMenuItemDrop.Name = "CarichidiLineaMenuItemDrop"
        '
        'CarichidiPuntoMenuItemDrop
        '
        resources.ApplyResources(Me.CarichidiPuntoMenuItemDrop, "CarichidiPuntoMenuItemDrop")
        Me.CarichidiPuntoMenuItemDrop.Name = "CarichidiPuntoMenuItemDrop"
        '
        'ToolStripSeparator57
        '
        Me.ToolStripSeparator57.Name = "ToolStripSeparator57"
        resources.ApplyResources(Me.ToolStripSeparator57, "ToolStripSeparator57")
        '
        'CaricodaVentoMenuItemDrop
        '
        resources.ApplyResources(Me.CaricodaVentoMenuItemDrop, "CaricodaVentoMenuItemDrop")
        Me.CaricodaVentoMenuItemDrop.Name = "CaricodaVentoMenuItemDrop"
        '
        'SpintadelleTerreMenuItemDrop
        '
        resources.ApplyResources(Me.SpintadelleTerreMenuItemDrop, "SpintadelleTerreMenuItemDrop")
        Me.SpintadelleTerreMenuItemDrop.Name = "SpintadelleTerreMenuItemDrop"
        '
        'ToolStripSplitButton3
        '
        Me.ToolStripSplitButton3.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripSplitButton3.DropDownButtonWidth = 30
        Me.ToolStripSplitButton3.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem43})
        resources.ApplyResources(Me.ToolStripSplitButton3, "ToolStripSplitButton3")
        Me.ToolStripSplitButton3.Name = "ToolStripSplitButton3"
        '
        'ToolStripMenuItem43
        '
        resources.ApplyResources(Me.ToolStripMenuItem43, "ToolStripMenuItem43")
        Me.ToolStripMenuItem43.Name = "ToolStripMenuItem43"
        '
        'ToolStripSeparator42
        '
        Me.ToolStripSeparator42.Name = "ToolStripSeparator42"
        resources.ApplyResources(Me.ToolStripSeparator42, "ToolStripSeparator42")
        '
        'PlanBuilderButton
        '
        Me.PlanBuilderButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.PlanBuilderButton, "PlanBuilderButton")
        Me.PlanBuilderButton.Name = "PlanBuilderButton"
    End Sub

  


End Class
