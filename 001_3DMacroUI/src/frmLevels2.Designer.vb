<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLevels2
    Inherits ThemeManagementUI.FormBase

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLevels2))
        Me.ButtonOK = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.ButtonChiudi = New System.Windows.Forms.Button()
        Me.ListViewModelLevels = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ToolStripLevelbuttons = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButton1 = CType(New System.Windows.Forms.ToolStripButton(), System.Windows.Forms.ToolStripButton)
        Me.ToolStripButton2 = CType(New System.Windows.Forms.ToolStripButton(), System.Windows.Forms.ToolStripButton)
        Me.ToolStripButton3 = CType(New System.Windows.Forms.ToolStripButton(), System.Windows.Forms.ToolStripButton)
        Me.SeparatorCancellaModello = CType(New System.Windows.Forms.ToolStripSeparator(), System.Windows.Forms.ToolStripSeparator)
        Me.ButtonCancellaModello = CType(New System.Windows.Forms.ToolStripButton(), System.Windows.Forms.ToolStripButton)
        Me.UnitControlUnitàDiMisura = New _3DMCore.SimpleUnitsControl()
        Me.ToolStripLevelbuttons.SuspendLayout()
        Me.SuspendLayout()
        '
        'ButtonOK
        '
        resources.ApplyResources(Me.ButtonOK, "ButtonOK")
        Me.ButtonOK.Name = "ButtonOK"
        Me.ButtonOK.UseVisualStyleBackColor = True
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'ImageList1
        '
        Me.ImageList1.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        resources.ApplyResources(Me.ImageList1, "ImageList1")
        Me.ImageList1.TransparentColor = System.Drawing.Color.Magenta
        '
        'ButtonChiudi
        '
        resources.ApplyResources(Me.ButtonChiudi, "ButtonChiudi")
        Me.ButtonChiudi.Name = "ButtonChiudi"
        Me.ButtonChiudi.UseVisualStyleBackColor = True
        '
        'ListViewModelLevels
        '
        resources.ApplyResources(Me.ListViewModelLevels, "ListViewModelLevels")
        Me.ListViewModelLevels.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ListViewModelLevels.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3})
        Me.ListViewModelLevels.FullRowSelect = True
        Me.ListViewModelLevels.GridLines = True
        Me.ListViewModelLevels.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.ListViewModelLevels.HideSelection = False
        Me.ListViewModelLevels.Name = "ListViewModelLevels"
        Me.ListViewModelLevels.SmallImageList = Me.ImageList1
        Me.ListViewModelLevels.UseCompatibleStateImageBehavior = False
        Me.ListViewModelLevels.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        resources.ApplyResources(Me.ColumnHeader1, "ColumnHeader1")
        '
        'ColumnHeader2
        '
        resources.ApplyResources(Me.ColumnHeader2, "ColumnHeader2")
        '
        'ColumnHeader3
        '
        resources.ApplyResources(Me.ColumnHeader3, "ColumnHeader3")
        '
        'ToolStripLevelbuttons
        '
        Me.ToolStripLevelbuttons.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStripLevelbuttons.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButton1, Me.ToolStripButton2, Me.ToolStripButton3, Me.SeparatorCancellaModello, Me.ButtonCancellaModello})
        resources.ApplyResources(Me.ToolStripLevelbuttons, "ToolStripLevelbuttons")
        Me.ToolStripLevelbuttons.Name = "ToolStripLevelbuttons"
        Me.ToolStripLevelbuttons.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        '
        'ToolStripButton1
        '
        resources.ApplyResources(Me.ToolStripButton1, "ToolStripButton1")
        Me.ToolStripButton1.Name = "ToolStripButton1"
        '
        'ToolStripButton2
        '
        resources.ApplyResources(Me.ToolStripButton2, "ToolStripButton2")
        Me.ToolStripButton2.Name = "ToolStripButton2"
        '
        'ToolStripButton3
        '
        resources.ApplyResources(Me.ToolStripButton3, "ToolStripButton3")
        Me.ToolStripButton3.Name = "ToolStripButton3"
        '
        'SeparatorCancellaModello
        '
        Me.SeparatorCancellaModello.Name = "SeparatorCancellaModello"
        resources.ApplyResources(Me.SeparatorCancellaModello, "SeparatorCancellaModello")
        '
        'ButtonCancellaModello
        '
        resources.ApplyResources(Me.ButtonCancellaModello, "ButtonCancellaModello")
        Me.ButtonCancellaModello.Name = "ButtonCancellaModello"
        '
        'UnitControlUnitàDiMisura
        '
        Me.UnitControlUnitàDiMisura.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.UnitControlUnitàDiMisura, "UnitControlUnitàDiMisura")
        Me.UnitControlUnitàDiMisura.Name = "UnitControlUnitàDiMisura"
        '
        'frmLevels2
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ListViewModelLevels)
        Me.Controls.Add(Me.ToolStripLevelbuttons)
        Me.Controls.Add(Me.ButtonChiudi)
        Me.Controls.Add(Me.UnitControlUnitàDiMisura)
        Me.Controls.Add(Me.ButtonOK)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmLevels2"
        Me.ToolStripLevelbuttons.ResumeLayout(False)
        Me.ToolStripLevelbuttons.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ButtonOK As System.Windows.Forms.Button
    Friend WithEvents UnitControlUnitàDiMisura As _3DMCore.SimpleUnitsControl
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents ButtonChiudi As System.Windows.Forms.Button
    Friend WithEvents ListViewModelLevels As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ToolStripLevelbuttons As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton3 As System.Windows.Forms.ToolStripButton
    Friend WithEvents SeparatorCancellaModello As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ButtonCancellaModello As System.Windows.Forms.ToolStripButton
End Class
