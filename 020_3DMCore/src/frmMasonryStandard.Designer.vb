<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMasonryStandard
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMasonryStandard))
        Me.TableLayoutPanel4 = New System.Windows.Forms.TableLayoutPanel()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.Button10 = New System.Windows.Forms.Button()
        Me.Label84 = New System.Windows.Forms.Label()
        Me.Label85 = New System.Windows.Forms.Label()
        Me.Button8 = New System.Windows.Forms.Button()
        Me.Label88 = New System.Windows.Forms.Label()
        Me.Label92 = New System.Windows.Forms.Label()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.Label119 = New System.Windows.Forms.Label()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.Button7 = New System.Windows.Forms.Button()
        Me.Button9 = New System.Windows.Forms.Button()
        Me.Button11 = New System.Windows.Forms.Button()
        Me.Button14 = New System.Windows.Forms.Button()
        Me.Button61 = New System.Windows.Forms.Button()
        Me.Button62 = New System.Windows.Forms.Button()
        Me.Button63 = New System.Windows.Forms.Button()
        Me.Button12 = New System.Windows.Forms.Button()
        Me.Label132 = New System.Windows.Forms.Label()
        Me.TextBox9 = New System.Windows.Forms.TextBox()
        Me.TextBox10 = New System.Windows.Forms.TextBox()
        Me.TextBox11 = New System.Windows.Forms.TextBox()
        Me.TextBox12 = New System.Windows.Forms.TextBox()
        Me.Label135 = New System.Windows.Forms.Label()
        Me.Label136 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.CheckBox7 = New System.Windows.Forms.CheckBox()
        Me.CheckBox6 = New System.Windows.Forms.CheckBox()
        Me.Label137 = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.ListView2 = New ThemeManagementUI.CustomListView(Me.components)
        Me.ListView1 = New ThemeManagementUI.CustomListView(Me.components)
        Me.CPictureChoice1 = New _3DMCore.cPictureChoice()
        Me.SimpleUnitsControl1 = New _3DMCore.SimpleUnitsControl()
        Me.UnitsControl11 = New _3DMCore.UnitsControl()
        Me.UnitsControl12 = New _3DMCore.UnitsControl()
        Me.UnitsControl13 = New _3DMCore.UnitsControl()
        Me.UnitsControl14 = New _3DMCore.UnitsControl()
        Me.UnitsControl59 = New _3DMCore.UnitsControl()
        Me.UnitsControl63 = New _3DMCore.UnitsControl()
        Me.UnitsControl64 = New _3DMCore.UnitsControl()
        Me.UnitsControl65 = New _3DMCore.UnitsControl()
        Me.UnitsControl9 = New _3DMCore.UnitsControl()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TableLayoutPanel4.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel4
        '
        resources.ApplyResources(Me.TableLayoutPanel4, "TableLayoutPanel4")
        Me.TableLayoutPanel4.Controls.Add(Me.Label33, 0, 1)
        Me.TableLayoutPanel4.Controls.Add(Me.Label34, 3, 0)
        Me.TableLayoutPanel4.Controls.Add(Me.Label35, 2, 0)
        Me.TableLayoutPanel4.Controls.Add(Me.Button10, 1, 4)
        Me.TableLayoutPanel4.Controls.Add(Me.Label84, 1, 0)
        Me.TableLayoutPanel4.Controls.Add(Me.Label85, 0, 0)
        Me.TableLayoutPanel4.Controls.Add(Me.Button8, 1, 3)
        Me.TableLayoutPanel4.Controls.Add(Me.Label88, 0, 2)
        Me.TableLayoutPanel4.Controls.Add(Me.Label92, 0, 5)
        Me.TableLayoutPanel4.Controls.Add(Me.Button6, 1, 2)
        Me.TableLayoutPanel4.Controls.Add(Me.Button4, 1, 1)
        Me.TableLayoutPanel4.Controls.Add(Me.Label30, 4, 0)
        Me.TableLayoutPanel4.Controls.Add(Me.Label32, 5, 0)
        Me.TableLayoutPanel4.Controls.Add(Me.Label119, 6, 0)
        Me.TableLayoutPanel4.Controls.Add(Me.Button5, 3, 1)
        Me.TableLayoutPanel4.Controls.Add(Me.Button7, 3, 2)
        Me.TableLayoutPanel4.Controls.Add(Me.Button9, 3, 3)
        Me.TableLayoutPanel4.Controls.Add(Me.Button11, 3, 4)
        Me.TableLayoutPanel4.Controls.Add(Me.Button14, 2, 1)
        Me.TableLayoutPanel4.Controls.Add(Me.Button61, 2, 2)
        Me.TableLayoutPanel4.Controls.Add(Me.Button62, 2, 3)
        Me.TableLayoutPanel4.Controls.Add(Me.Button63, 2, 4)
        Me.TableLayoutPanel4.Controls.Add(Me.UnitsControl11, 4, 1)
        Me.TableLayoutPanel4.Controls.Add(Me.UnitsControl12, 4, 2)
        Me.TableLayoutPanel4.Controls.Add(Me.UnitsControl13, 4, 3)
        Me.TableLayoutPanel4.Controls.Add(Me.UnitsControl14, 4, 4)
        Me.TableLayoutPanel4.Controls.Add(Me.Button12, 2, 5)
        Me.TableLayoutPanel4.Controls.Add(Me.Label132, 7, 0)
        Me.TableLayoutPanel4.Controls.Add(Me.TextBox9, 5, 1)
        Me.TableLayoutPanel4.Controls.Add(Me.TextBox10, 5, 2)
        Me.TableLayoutPanel4.Controls.Add(Me.TextBox11, 5, 3)
        Me.TableLayoutPanel4.Controls.Add(Me.TextBox12, 5, 4)
        Me.TableLayoutPanel4.Controls.Add(Me.Label135, 6, 3)
        Me.TableLayoutPanel4.Controls.Add(Me.Label136, 6, 4)
        Me.TableLayoutPanel4.Controls.Add(Me.UnitsControl59, 7, 1)
        Me.TableLayoutPanel4.Controls.Add(Me.UnitsControl63, 7, 2)
        Me.TableLayoutPanel4.Controls.Add(Me.UnitsControl64, 7, 3)
        Me.TableLayoutPanel4.Controls.Add(Me.UnitsControl65, 7, 4)
        Me.TableLayoutPanel4.Controls.Add(Me.UnitsControl9, 7, 5)
        Me.TableLayoutPanel4.Controls.Add(Me.Label1, 0, 3)
        Me.TableLayoutPanel4.Controls.Add(Me.Label2, 0, 4)
        Me.TableLayoutPanel4.Controls.Add(Me.Label4, 6, 2)
        Me.TableLayoutPanel4.Controls.Add(Me.Label5, 6, 1)
        Me.TableLayoutPanel4.Name = "TableLayoutPanel4"
        '
        'Label33
        '
        resources.ApplyResources(Me.Label33, "Label33")
        Me.Label33.BackColor = System.Drawing.SystemColors.ControlLight
        Me.Label33.Name = "Label33"
        '
        'Label34
        '
        resources.ApplyResources(Me.Label34, "Label34")
        Me.Label34.BackColor = System.Drawing.SystemColors.InactiveCaption
        Me.Label34.ForeColor = System.Drawing.SystemColors.InactiveCaptionText
        Me.Label34.Name = "Label34"
        '
        'Label35
        '
        resources.ApplyResources(Me.Label35, "Label35")
        Me.Label35.BackColor = System.Drawing.SystemColors.InactiveCaption
        Me.Label35.ForeColor = System.Drawing.SystemColors.InactiveCaptionText
        Me.Label35.Name = "Label35"
        '
        'Button10
        '
        resources.ApplyResources(Me.Button10, "Button10")
        Me.Button10.Name = "Button10"
        Me.Button10.UseVisualStyleBackColor = True
        '
        'Label84
        '
        resources.ApplyResources(Me.Label84, "Label84")
        Me.Label84.BackColor = System.Drawing.SystemColors.InactiveCaption
        Me.Label84.ForeColor = System.Drawing.SystemColors.InactiveCaptionText
        Me.Label84.Name = "Label84"
        '
        'Label85
        '
        resources.ApplyResources(Me.Label85, "Label85")
        Me.Label85.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.Label85.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.Label85.Name = "Label85"
        '
        'Button8
        '
        resources.ApplyResources(Me.Button8, "Button8")
        Me.Button8.Name = "Button8"
        Me.Button8.UseVisualStyleBackColor = True
        '
        'Label88
        '
        resources.ApplyResources(Me.Label88, "Label88")
        Me.Label88.BackColor = System.Drawing.SystemColors.ControlLight
        Me.Label88.Name = "Label88"
        '
        'Label92
        '
        resources.ApplyResources(Me.Label92, "Label92")
        Me.Label92.BackColor = System.Drawing.SystemColors.ControlLight
        Me.Label92.Name = "Label92"
        '
        'Button6
        '
        resources.ApplyResources(Me.Button6, "Button6")
        Me.Button6.Name = "Button6"
        Me.Button6.UseVisualStyleBackColor = True
        '
        'Button4
        '
        resources.ApplyResources(Me.Button4, "Button4")
        Me.Button4.Name = "Button4"
        Me.Button4.UseVisualStyleBackColor = True
        '
        'Label30
        '
        resources.ApplyResources(Me.Label30, "Label30")
        Me.Label30.BackColor = System.Drawing.SystemColors.InactiveCaption
        Me.Label30.ForeColor = System.Drawing.SystemColors.InactiveCaptionText
        Me.Label30.Name = "Label30"
        '
        'Label32
        '
        resources.ApplyResources(Me.Label32, "Label32")
        Me.Label32.BackColor = System.Drawing.SystemColors.InactiveCaption
        Me.Label32.ForeColor = System.Drawing.SystemColors.InactiveCaptionText
        Me.Label32.Name = "Label32"
        '
        'Label119
        '
        resources.ApplyResources(Me.Label119, "Label119")
        Me.Label119.BackColor = System.Drawing.SystemColors.InactiveCaption
        Me.Label119.ForeColor = System.Drawing.SystemColors.InactiveCaptionText
        Me.Label119.Name = "Label119"
        '
        'Button5
        '
        resources.ApplyResources(Me.Button5, "Button5")
        Me.Button5.Name = "Button5"
        Me.Button5.UseVisualStyleBackColor = True
        '
        'Button7
        '
        resources.ApplyResources(Me.Button7, "Button7")
        Me.Button7.Name = "Button7"
        Me.Button7.UseVisualStyleBackColor = True
        '
        'Button9
        '
        resources.ApplyResources(Me.Button9, "Button9")
        Me.Button9.Name = "Button9"
        Me.Button9.UseVisualStyleBackColor = True
        '
        'Button11
        '
        resources.ApplyResources(Me.Button11, "Button11")
        Me.Button11.Name = "Button11"
        Me.Button11.UseVisualStyleBackColor = True
        '
        'Button14
        '
        resources.ApplyResources(Me.Button14, "Button14")
        Me.Button14.Name = "Button14"
        Me.Button14.UseVisualStyleBackColor = True
        '
        'Button61
        '
        resources.ApplyResources(Me.Button61, "Button61")
        Me.Button61.Name = "Button61"
        Me.Button61.UseVisualStyleBackColor = True
        '
        'Button62
        '
        resources.ApplyResources(Me.Button62, "Button62")
        Me.Button62.Name = "Button62"
        Me.Button62.UseVisualStyleBackColor = True
        '
        'Button63
        '
        resources.ApplyResources(Me.Button63, "Button63")
        Me.Button63.Name = "Button63"
        Me.Button63.UseVisualStyleBackColor = True
        '
        'Button12
        '
        resources.ApplyResources(Me.Button12, "Button12")
        Me.Button12.Name = "Button12"
        Me.Button12.UseVisualStyleBackColor = True
        '
        'Label132
        '
        resources.ApplyResources(Me.Label132, "Label132")
        Me.Label132.BackColor = System.Drawing.SystemColors.InactiveCaption
        Me.Label132.ForeColor = System.Drawing.SystemColors.InactiveCaptionText
        Me.Label132.Name = "Label132"
        '
        'TextBox9
        '
        resources.ApplyResources(Me.TextBox9, "TextBox9")
        Me.TextBox9.Name = "TextBox9"
        '
        'TextBox10
        '
        resources.ApplyResources(Me.TextBox10, "TextBox10")
        Me.TextBox10.Name = "TextBox10"
        '
        'TextBox11
        '
        resources.ApplyResources(Me.TextBox11, "TextBox11")
        Me.TextBox11.Name = "TextBox11"
        '
        'TextBox12
        '
        resources.ApplyResources(Me.TextBox12, "TextBox12")
        Me.TextBox12.Name = "TextBox12"
        '
        'Label135
        '
        resources.ApplyResources(Me.Label135, "Label135")
        Me.Label135.Name = "Label135"
        '
        'Label136
        '
        resources.ApplyResources(Me.Label136, "Label136")
        Me.Label136.Name = "Label136"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.BackColor = System.Drawing.SystemColors.ControlLight
        Me.Label1.Name = "Label1"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.BackColor = System.Drawing.SystemColors.ControlLight
        Me.Label2.Name = "Label2"
        '
        'CheckBox7
        '
        resources.ApplyResources(Me.CheckBox7, "CheckBox7")
        Me.CheckBox7.Name = "CheckBox7"
        Me.CheckBox7.UseVisualStyleBackColor = True
        '
        'CheckBox6
        '
        resources.ApplyResources(Me.CheckBox6, "CheckBox6")
        Me.CheckBox6.Name = "CheckBox6"
        Me.CheckBox6.UseVisualStyleBackColor = True
        '
        'Label137
        '
        resources.ApplyResources(Me.Label137, "Label137")
        Me.Label137.Name = "Label137"
        '
        'Button1
        '
        resources.ApplyResources(Me.Button1, "Button1")
        Me.Button1.Name = "Button1"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.ListView1)
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'ImageList1
        '
        Me.ImageList1.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        resources.ApplyResources(Me.ImageList1, "ImageList1")
        Me.ImageList1.TransparentColor = System.Drawing.Color.White
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.LinkLabel1)
        Me.GroupBox2.Controls.Add(Me.ListView2)
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        '
        'LinkLabel1
        '
        resources.ApplyResources(Me.LinkLabel1, "LinkLabel1")
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.TabStop = True
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Label3)
        Me.GroupBox3.Controls.Add(Me.CPictureChoice1)
        resources.ApplyResources(Me.GroupBox3, "GroupBox3")
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.TabStop = False
        '
        'ListView2
        '
        Me.ListView2.BackColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer))
        Me.ListView2.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.ListView2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.ListView2.LargeImageList = Me.ImageList1
        resources.ApplyResources(Me.ListView2, "ListView2")
        Me.ListView2.Name = "ListView2"
        Me.ListView2.ShowGroups = False
        Me.ListView2.ShowItemToolTips = True
        Me.ListView2.UseCompatibleStateImageBehavior = False
        '
        'ListView1
        '
        Me.ListView1.BackColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer))
        Me.ListView1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.ListView1.CheckBoxes = True
        Me.ListView1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.ListView1.LargeImageList = Me.ImageList1
        resources.ApplyResources(Me.ListView1, "ListView1")
        Me.ListView1.Name = "ListView1"
        Me.ListView1.ShowGroups = False
        Me.ListView1.ShowItemToolTips = True
        Me.ListView1.UseCompatibleStateImageBehavior = False
        '
        'CPictureChoice1
        '
        Me.CPictureChoice1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.CPictureChoice1, "CPictureChoice1")
        Me.CPictureChoice1.Name = "CPictureChoice1"
        '
        'SimpleUnitsControl1
        '
        Me.SimpleUnitsControl1.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.SimpleUnitsControl1, "SimpleUnitsControl1")
        Me.SimpleUnitsControl1.Name = "SimpleUnitsControl1"
        '
        'UnitsControl11
        '
        resources.ApplyResources(Me.UnitsControl11, "UnitsControl11")
        Me.UnitsControl11.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl11.Name = "UnitsControl11"
        '
        'UnitsControl12
        '
        resources.ApplyResources(Me.UnitsControl12, "UnitsControl12")
        Me.UnitsControl12.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl12.Name = "UnitsControl12"
        '
        'UnitsControl13
        '
        resources.ApplyResources(Me.UnitsControl13, "UnitsControl13")
        Me.UnitsControl13.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl13.Name = "UnitsControl13"
        '
        'UnitsControl14
        '
        resources.ApplyResources(Me.UnitsControl14, "UnitsControl14")
        Me.UnitsControl14.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl14.Name = "UnitsControl14"
        '
        'UnitsControl59
        '
        resources.ApplyResources(Me.UnitsControl59, "UnitsControl59")
        Me.UnitsControl59.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl59.Name = "UnitsControl59"
        '
        'UnitsControl63
        '
        resources.ApplyResources(Me.UnitsControl63, "UnitsControl63")
        Me.UnitsControl63.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl63.Name = "UnitsControl63"
        '
        'UnitsControl64
        '
        resources.ApplyResources(Me.UnitsControl64, "UnitsControl64")
        Me.UnitsControl64.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl64.Name = "UnitsControl64"
        '
        'UnitsControl65
        '
        resources.ApplyResources(Me.UnitsControl65, "UnitsControl65")
        Me.UnitsControl65.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl65.Name = "UnitsControl65"
        '
        'UnitsControl9
        '
        resources.ApplyResources(Me.UnitsControl9, "UnitsControl9")
        Me.UnitsControl9.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl9.Name = "UnitsControl9"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'frmMasonryStandard
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Label137)
        Me.Controls.Add(Me.SimpleUnitsControl1)
        Me.Controls.Add(Me.CheckBox6)
        Me.Controls.Add(Me.CheckBox7)
        Me.Controls.Add(Me.TableLayoutPanel4)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMasonryStandard"
        Me.TableLayoutPanel4.ResumeLayout(False)
        Me.TableLayoutPanel4.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel4 As TableLayoutPanel
    Friend WithEvents Label33 As Label
    Friend WithEvents Label34 As Label
    Friend WithEvents Label35 As Label
    Friend WithEvents Button10 As Button
    Friend WithEvents Label84 As Label
    Friend WithEvents Label85 As Label
    Friend WithEvents Button8 As Button
    Friend WithEvents Label88 As Label
    Friend WithEvents Label92 As Label
    Friend WithEvents Button6 As Button
    Friend WithEvents Button4 As Button
    Friend WithEvents Label30 As Label
    Friend WithEvents Label32 As Label
    Friend WithEvents Label119 As Label
    Friend WithEvents Button5 As Button
    Friend WithEvents Button7 As Button
    Friend WithEvents Button9 As Button
    Friend WithEvents Button11 As Button
    Friend WithEvents Button14 As Button
    Friend WithEvents Button61 As Button
    Friend WithEvents Button62 As Button
    Friend WithEvents Button63 As Button
    Friend WithEvents UnitsControl11 As UnitsControl
    Friend WithEvents UnitsControl12 As UnitsControl
    Friend WithEvents UnitsControl13 As UnitsControl
    Friend WithEvents UnitsControl14 As UnitsControl
    Friend WithEvents Button12 As Button
    Friend WithEvents Label132 As Label
    Friend WithEvents TextBox9 As TextBox
    Friend WithEvents TextBox10 As TextBox
    Friend WithEvents TextBox11 As TextBox
    Friend WithEvents TextBox12 As TextBox
    Friend WithEvents Label135 As Label
    Friend WithEvents Label136 As Label
    Friend WithEvents UnitsControl59 As UnitsControl
    Friend WithEvents UnitsControl63 As UnitsControl
    Friend WithEvents UnitsControl64 As UnitsControl
    Friend WithEvents UnitsControl65 As UnitsControl
    Friend WithEvents UnitsControl9 As UnitsControl
    Friend WithEvents CheckBox7 As CheckBox
    Friend WithEvents CheckBox6 As CheckBox
    Friend WithEvents Label137 As Label
    Friend WithEvents SimpleUnitsControl1 As SimpleUnitsControl
    Friend WithEvents Button1 As Button
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents ListView1 As ThemeManagementUI.CustomListView
    Friend WithEvents ImageList1 As ImageList
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents ListView2 As ThemeManagementUI.CustomListView
    Friend WithEvents LinkLabel1 As LinkLabel
    Friend WithEvents CPictureChoice1 As cPictureChoice
    Friend WithEvents Label3 As Label
    Friend WithEvents GroupBox3 As GroupBox
    Friend WithEvents Label4 As Label
    Friend WithEvents Label5 As Label
End Class
