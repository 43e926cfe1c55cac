<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmDynamicAnalysis
    Inherits ThemeManagementUI.FormBase

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDynamicAnalysis))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EliminaRisultatiAnalisiToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FaseAControlloDiSpostamentoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.InteraAnalisiToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.EsciToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.Nome = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Tipo = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.IniziaDa = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.Direzione = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Controllo = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Distribuzione = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Dettagli = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.CheckBox3 = New System.Windows.Forms.CheckBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.PointInput1 = New _3DMCore.PointInput()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.UnitsControl1 = New _3DMCore.UnitsControl()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.UnitsControl6 = New _3DMCore.UnitsControl()
        Me.UnitsControl5 = New _3DMCore.UnitsControl()
        Me.UnitsControl3 = New _3DMCore.UnitsControl()
        Me.UnitsControl2 = New _3DMCore.UnitsControl()
        Me.RichLabel3 = New _3DMCore.RichLabel()
        Me.RichLabel4 = New _3DMCore.RichLabel()
        Me.RichLabel2 = New _3DMCore.RichLabel()
        Me.RichLabel1 = New _3DMCore.RichLabel()
        Me.RadioButton2 = New System.Windows.Forms.RadioButton()
        Me.RadioButton1 = New System.Windows.Forms.RadioButton()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.UnitsControl4 = New _3DMCore.UnitsControl()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.DataGridView2 = New System.Windows.Forms.DataGridView()
        Me.File = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Mult = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Dir = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.Details = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.ToolStrip2 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButton9 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton3 = New System.Windows.Forms.ToolStripButton()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn6 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn7 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn8 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.MenuStrip1.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        CType(Me.DataGridView2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip2.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem})
        resources.ApplyResources(Me.MenuStrip1, "MenuStrip1")
        Me.MenuStrip1.Name = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EliminaRisultatiAnalisiToolStripMenuItem, Me.ToolStripSeparator2, Me.EsciToolStripMenuItem})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        resources.ApplyResources(Me.FileToolStripMenuItem, "FileToolStripMenuItem")
        '
        'EliminaRisultatiAnalisiToolStripMenuItem
        '
        Me.EliminaRisultatiAnalisiToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FaseAControlloDiSpostamentoToolStripMenuItem, Me.InteraAnalisiToolStripMenuItem})
        Me.EliminaRisultatiAnalisiToolStripMenuItem.Image = My.Resources.Resources.coo_remove
        resources.ApplyResources(Me.EliminaRisultatiAnalisiToolStripMenuItem, "EliminaRisultatiAnalisiToolStripMenuItem")
        Me.EliminaRisultatiAnalisiToolStripMenuItem.Name = "EliminaRisultatiAnalisiToolStripMenuItem"
        '
        'FaseAControlloDiSpostamentoToolStripMenuItem
        '
        Me.FaseAControlloDiSpostamentoToolStripMenuItem.Image = My.Resources.Resources.an_pushd
        resources.ApplyResources(Me.FaseAControlloDiSpostamentoToolStripMenuItem, "FaseAControlloDiSpostamentoToolStripMenuItem")
        Me.FaseAControlloDiSpostamentoToolStripMenuItem.Name = "FaseAControlloDiSpostamentoToolStripMenuItem"
        '
        'InteraAnalisiToolStripMenuItem
        '
        Me.InteraAnalisiToolStripMenuItem.Image = My.Resources.Resources.an_push
        resources.ApplyResources(Me.InteraAnalisiToolStripMenuItem, "InteraAnalisiToolStripMenuItem")
        Me.InteraAnalisiToolStripMenuItem.Name = "InteraAnalisiToolStripMenuItem"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        resources.ApplyResources(Me.ToolStripSeparator2, "ToolStripSeparator2")
        '
        'EsciToolStripMenuItem
        '
        Me.EsciToolStripMenuItem.Image = My.Resources.Resources.sm_ok_and_close
        resources.ApplyResources(Me.EsciToolStripMenuItem, "EsciToolStripMenuItem")
        Me.EsciToolStripMenuItem.Name = "EsciToolStripMenuItem"
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToResizeRows = False
        Me.DataGridView1.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridView1.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Nome, Me.Tipo, Me.IniziaDa, Me.Direzione, Me.Controllo, Me.Distribuzione, Me.Dettagli})
        resources.ApplyResources(Me.DataGridView1, "DataGridView1")
        Me.DataGridView1.Name = "DataGridView1"
        '
        'Nome
        '
        resources.ApplyResources(Me.Nome, "Nome")
        Me.Nome.Name = "Nome"
        Me.Nome.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Tipo
        '
        resources.ApplyResources(Me.Tipo, "Tipo")
        Me.Tipo.Items.AddRange(New Object() {"Non Ralsalix", "Ralsalix"})
        Me.Tipo.Name = "Tipo"
        '
        'IniziaDa
        '
        resources.ApplyResources(Me.IniziaDa, "IniziaDa")
        Me.IniziaDa.Name = "IniziaDa"
        '
        'Direzione
        '
        resources.ApplyResources(Me.Direzione, "Direzione")
        Me.Direzione.Name = "Direzione"
        Me.Direzione.ReadOnly = True
        Me.Direzione.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Direzione.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Controllo
        '
        resources.ApplyResources(Me.Controllo, "Controllo")
        Me.Controllo.Name = "Controllo"
        Me.Controllo.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Controllo.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Distribuzione
        '
        resources.ApplyResources(Me.Distribuzione, "Distribuzione")
        Me.Distribuzione.Name = "Distribuzione"
        Me.Distribuzione.ReadOnly = True
        Me.Distribuzione.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Distribuzione.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Dettagli
        '
        resources.ApplyResources(Me.Dettagli, "Dettagli")
        Me.Dettagli.Name = "Dettagli"
        Me.Dettagli.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.GroupBox2)
        Me.Panel1.Controls.Add(Me.GroupBox3)
        Me.Panel1.Controls.Add(Me.TextBox1)
        Me.Panel1.Controls.Add(Me.GroupBox4)
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Name = "Panel1"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.CheckBox3)
        Me.GroupBox2.Controls.Add(Me.Button1)
        Me.GroupBox2.Controls.Add(Me.PointInput1)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Controls.Add(Me.UnitsControl1)
        Me.GroupBox2.Controls.Add(Me.Label2)
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        '
        'CheckBox3
        '
        resources.ApplyResources(Me.CheckBox3, "CheckBox3")
        Me.CheckBox3.Name = "CheckBox3"
        Me.CheckBox3.UseVisualStyleBackColor = True
        '
        'Button1
        '
        resources.ApplyResources(Me.Button1, "Button1")
        Me.Button1.Name = "Button1"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'PointInput1
        '
        resources.ApplyResources(Me.PointInput1, "PointInput1")
        Me.PointInput1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PointInput1.Name = "PointInput1"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'UnitsControl1
        '
        resources.ApplyResources(Me.UnitsControl1, "UnitsControl1")
        Me.UnitsControl1.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl1.Name = "UnitsControl1"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.UnitsControl6)
        Me.GroupBox3.Controls.Add(Me.UnitsControl5)
        Me.GroupBox3.Controls.Add(Me.UnitsControl3)
        Me.GroupBox3.Controls.Add(Me.UnitsControl2)
        Me.GroupBox3.Controls.Add(Me.RichLabel3)
        Me.GroupBox3.Controls.Add(Me.RichLabel4)
        Me.GroupBox3.Controls.Add(Me.RichLabel2)
        Me.GroupBox3.Controls.Add(Me.RichLabel1)
        Me.GroupBox3.Controls.Add(Me.RadioButton2)
        Me.GroupBox3.Controls.Add(Me.RadioButton1)
        resources.ApplyResources(Me.GroupBox3, "GroupBox3")
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.TabStop = False
        '
        'UnitsControl6
        '
        resources.ApplyResources(Me.UnitsControl6, "UnitsControl6")
        Me.UnitsControl6.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl6.Name = "UnitsControl6"
        '
        'UnitsControl5
        '
        resources.ApplyResources(Me.UnitsControl5, "UnitsControl5")
        Me.UnitsControl5.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl5.Name = "UnitsControl5"
        '
        'UnitsControl3
        '
        resources.ApplyResources(Me.UnitsControl3, "UnitsControl3")
        Me.UnitsControl3.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl3.Name = "UnitsControl3"
        '
        'UnitsControl2
        '
        resources.ApplyResources(Me.UnitsControl2, "UnitsControl2")
        Me.UnitsControl2.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl2.Name = "UnitsControl2"
        '
        'RichLabel3
        '
        resources.ApplyResources(Me.RichLabel3, "RichLabel3")
        Me.RichLabel3.Name = "RichLabel3"
        Me.RichLabel3.RichText = "x_2"
        '
        'RichLabel4
        '
        resources.ApplyResources(Me.RichLabel4, "RichLabel4")
        Me.RichLabel4.Name = "RichLabel4"
        Me.RichLabel4.RichText = "x_1"
        '
        'RichLabel2
        '
        resources.ApplyResources(Me.RichLabel2, "RichLabel2")
        Me.RichLabel2.Name = "RichLabel2"
        Me.RichLabel2.RichText = "T_2"
        '
        'RichLabel1
        '
        resources.ApplyResources(Me.RichLabel1, "RichLabel1")
        Me.RichLabel1.Name = "RichLabel1"
        Me.RichLabel1.RichText = "T_1"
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
        'TextBox1
        '
        Me.TextBox1.BackColor = System.Drawing.SystemColors.ControlLight
        Me.TextBox1.ForeColor = System.Drawing.SystemColors.WindowText
        resources.ApplyResources(Me.TextBox1, "TextBox1")
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.ReadOnly = True
        Me.TextBox1.TabStop = False
        '
        'GroupBox4
        '
        resources.ApplyResources(Me.GroupBox4, "GroupBox4")
        Me.GroupBox4.Controls.Add(Me.Button3)
        Me.GroupBox4.Controls.Add(Me.UnitsControl4)
        Me.GroupBox4.Controls.Add(Me.Label3)
        Me.GroupBox4.Controls.Add(Me.DataGridView2)
        Me.GroupBox4.Controls.Add(Me.Button2)
        Me.GroupBox4.Controls.Add(Me.Label9)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.TabStop = False
        '
        'Button3
        '
        resources.ApplyResources(Me.Button3, "Button3")
        Me.Button3.Name = "Button3"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'UnitsControl4
        '
        resources.ApplyResources(Me.UnitsControl4, "UnitsControl4")
        Me.UnitsControl4.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl4.Name = "UnitsControl4"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'DataGridView2
        '
        Me.DataGridView2.AllowUserToAddRows = False
        Me.DataGridView2.AllowUserToDeleteRows = False
        Me.DataGridView2.AllowUserToResizeRows = False
        Me.DataGridView2.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.DataGridView2.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView2.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.File, Me.Mult, Me.Dir, Me.Details})
        resources.ApplyResources(Me.DataGridView2, "DataGridView2")
        Me.DataGridView2.Name = "DataGridView2"
        '
        'File
        '
        resources.ApplyResources(Me.File, "File")
        Me.File.Name = "File"
        '
        'Mult
        '
        resources.ApplyResources(Me.Mult, "Mult")
        Me.Mult.Name = "Mult"
        '
        'Dir
        '
        resources.ApplyResources(Me.Dir, "Dir")
        Me.Dir.Name = "Dir"
        Me.Dir.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Dir.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        'Details
        '
        resources.ApplyResources(Me.Details, "Details")
        Me.Details.Name = "Details"
        Me.Details.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Details.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Button2
        '
        resources.ApplyResources(Me.Button2, "Button2")
        Me.Button2.Name = "Button2"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.Name = "Label9"
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        resources.ApplyResources(Me.OpenFileDialog1, "OpenFileDialog1")
        '
        'ToolStrip2
        '
        resources.ApplyResources(Me.ToolStrip2, "ToolStrip2")
        Me.ToolStrip2.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButton9, Me.ToolStripButton3})
        Me.ToolStrip2.Name = "ToolStrip2"
        '
        'ToolStripButton9
        '
        Me.ToolStripButton9.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripButton9.Image = My.Resources.Resources.sm_ok_and_close
        resources.ApplyResources(Me.ToolStripButton9, "ToolStripButton9")
        Me.ToolStripButton9.Margin = New System.Windows.Forms.Padding(0, 1, 30, 2)
        Me.ToolStripButton9.Name = "ToolStripButton9"
        '
        'ToolStripButton3
        '
        Me.ToolStripButton3.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripButton3.Image = My.Resources.Resources.sm_shutdown
        resources.ApplyResources(Me.ToolStripButton3, "ToolStripButton3")
        Me.ToolStripButton3.Name = "ToolStripButton3"
        '
        'DataGridViewTextBoxColumn1
        '
        resources.ApplyResources(Me.DataGridViewTextBoxColumn1, "DataGridViewTextBoxColumn1")
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn2
        '
        resources.ApplyResources(Me.DataGridViewTextBoxColumn2, "DataGridViewTextBoxColumn2")
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        Me.DataGridViewTextBoxColumn2.ReadOnly = True
        Me.DataGridViewTextBoxColumn2.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewTextBoxColumn2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn3
        '
        resources.ApplyResources(Me.DataGridViewTextBoxColumn3, "DataGridViewTextBoxColumn3")
        Me.DataGridViewTextBoxColumn3.Name = "DataGridViewTextBoxColumn3"
        Me.DataGridViewTextBoxColumn3.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewTextBoxColumn3.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn4
        '
        resources.ApplyResources(Me.DataGridViewTextBoxColumn4, "DataGridViewTextBoxColumn4")
        Me.DataGridViewTextBoxColumn4.Name = "DataGridViewTextBoxColumn4"
        Me.DataGridViewTextBoxColumn4.ReadOnly = True
        Me.DataGridViewTextBoxColumn4.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewTextBoxColumn4.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn5
        '
        resources.ApplyResources(Me.DataGridViewTextBoxColumn5, "DataGridViewTextBoxColumn5")
        Me.DataGridViewTextBoxColumn5.Name = "DataGridViewTextBoxColumn5"
        Me.DataGridViewTextBoxColumn5.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn6
        '
        resources.ApplyResources(Me.DataGridViewTextBoxColumn6, "DataGridViewTextBoxColumn6")
        Me.DataGridViewTextBoxColumn6.Name = "DataGridViewTextBoxColumn6"
        Me.DataGridViewTextBoxColumn6.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewTextBoxColumn6.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn7
        '
        resources.ApplyResources(Me.DataGridViewTextBoxColumn7, "DataGridViewTextBoxColumn7")
        Me.DataGridViewTextBoxColumn7.Name = "DataGridViewTextBoxColumn7"
        Me.DataGridViewTextBoxColumn7.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewTextBoxColumn7.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn8
        '
        resources.ApplyResources(Me.DataGridViewTextBoxColumn8, "DataGridViewTextBoxColumn8")
        Me.DataGridViewTextBoxColumn8.Name = "DataGridViewTextBoxColumn8"
        Me.DataGridViewTextBoxColumn8.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewTextBoxColumn8.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'frmDynamicAnalysis
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ToolStrip2)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.DataGridView1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDynamicAnalysis"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        CType(Me.DataGridView2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip2.ResumeLayout(False)
        Me.ToolStrip2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MenuStrip1 As MenuStrip
    Friend WithEvents FileToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents EliminaRisultatiAnalisiToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents FaseAControlloDiSpostamentoToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents InteraAnalisiToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As ToolStripSeparator
    Friend WithEvents EsciToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents DataGridView1 As DataGridView
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents CheckBox3 As CheckBox
    Friend WithEvents Button1 As Button
    Friend WithEvents PointInput1 As PointInput
    Friend WithEvents Label1 As Label
    Friend WithEvents UnitsControl1 As UnitsControl
    Friend WithEvents Label2 As Label
    Friend WithEvents GroupBox3 As GroupBox
    Friend WithEvents TextBox1 As TextBox
    Friend WithEvents GroupBox4 As GroupBox
    Friend WithEvents RadioButton2 As RadioButton
    Friend WithEvents RadioButton1 As RadioButton
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label9 As Label
    Friend WithEvents OpenFileDialog1 As OpenFileDialog
    Friend WithEvents DataGridView2 As DataGridView
    Friend WithEvents Button2 As Button
    Friend WithEvents Label3 As Label
    Friend WithEvents DataGridViewTextBoxColumn1 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn2 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn3 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn4 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn5 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn6 As DataGridViewTextBoxColumn
    Friend WithEvents RichLabel1 As RichLabel
    Friend WithEvents RichLabel2 As RichLabel
    Friend WithEvents RichLabel4 As RichLabel
    Friend WithEvents RichLabel3 As RichLabel
    Friend WithEvents UnitsControl3 As UnitsControl
    Friend WithEvents UnitsControl2 As UnitsControl
    Friend WithEvents ToolStrip2 As ToolStrip
    Friend WithEvents ToolStripButton9 As ToolStripButton
    Friend WithEvents ToolStripButton3 As ToolStripButton
    Friend WithEvents UnitsControl4 As UnitsControl
    Friend WithEvents UnitsControl6 As UnitsControl
    Friend WithEvents UnitsControl5 As UnitsControl
    Friend WithEvents File As DataGridViewTextBoxColumn
    Friend WithEvents Mult As DataGridViewTextBoxColumn
    Friend WithEvents Dir As DataGridViewComboBoxColumn
    Friend WithEvents Details As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn7 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn8 As DataGridViewTextBoxColumn
    Friend WithEvents Button3 As Button
    Friend WithEvents Nome As DataGridViewTextBoxColumn
    Friend WithEvents Tipo As DataGridViewComboBoxColumn
    Friend WithEvents IniziaDa As DataGridViewComboBoxColumn
    Friend WithEvents Direzione As DataGridViewTextBoxColumn
    Friend WithEvents Controllo As DataGridViewTextBoxColumn
    Friend WithEvents Distribuzione As DataGridViewTextBoxColumn
    Friend WithEvents Dettagli As DataGridViewTextBoxColumn
End Class
