<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmMaterialCSVEditor
    Inherits System.Windows.Forms.Form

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMaterialCSVEditor))
        Me.pnlTop = New System.Windows.Forms.Panel()
        Me.btnHelp = New System.Windows.Forms.Button()
        Me.btnOpenCSV = New System.Windows.Forms.Button()
        Me.txtFilePath = New System.Windows.Forms.TextBox()
        Me.pnlControls = New System.Windows.Forms.Panel()
        Me.lblN = New System.Windows.Forms.Label()
        Me.btnIncrementN = New System.Windows.Forms.Button()
        Me.btnDecrementN = New System.Windows.Forms.Button()
        Me.dgvMaterials = New System.Windows.Forms.DataGridView()
        Me.pnlInsert = New System.Windows.Forms.Panel()
        Me.lblCls = New System.Windows.Forms.Label()
        Me.ctrlClsInput = New _3DMCore.cFormatInput()
        Me.btnAddCls = New System.Windows.Forms.Button()
        Me.lblAcc = New System.Windows.Forms.Label()
        Me.ctrlAccInput = New _3DMCore.cFormatInput()
        Me.btnAddAcc = New System.Windows.Forms.Button()
        Me.lblMur = New System.Windows.Forms.Label()
        Me.ctrlMurInput = New _3DMCore.cFormatInput()
        Me.btnAddMur = New System.Windows.Forms.Button()
        Me.pnlBottom = New System.Windows.Forms.Panel()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.btnSaveAs = New System.Windows.Forms.Button()
        Me.btnSaveAndLoad = New System.Windows.Forms.Button()
        Me.btnLoad = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.colMaterialType = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.colName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colPar = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.colOrig = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colV1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colV2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colDelete = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.pnlTop.SuspendLayout()
        Me.pnlControls.SuspendLayout()
        CType(Me.dgvMaterials, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlInsert.SuspendLayout()
        Me.pnlBottom.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlTop
        '
        Me.pnlTop.Controls.Add(Me.btnHelp)
        Me.pnlTop.Controls.Add(Me.btnOpenCSV)
        Me.pnlTop.Controls.Add(Me.txtFilePath)
        Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New System.Drawing.Size(834, 45)
        Me.pnlTop.TabIndex = 0
        '
        'btnHelp
        '
        Me.btnHelp.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnHelp.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnHelp.Location = New System.Drawing.Point(792, 10)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(30, 25)
        Me.btnHelp.TabIndex = 2
        Me.btnHelp.Text = "?"
        Me.btnHelp.UseVisualStyleBackColor = True
        '
        'btnOpenCSV
        '
        Me.btnOpenCSV.Location = New System.Drawing.Point(12, 10)
        Me.btnOpenCSV.Name = "btnOpenCSV"
        Me.btnOpenCSV.Size = New System.Drawing.Size(140, 25)
        Me.btnOpenCSV.TabIndex = 0
        Me.btnOpenCSV.Text = "Apri CSV Esistente..."
        Me.btnOpenCSV.UseVisualStyleBackColor = True
        '
        'txtFilePath
        '
        Me.txtFilePath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFilePath.Location = New System.Drawing.Point(158, 12)
        Me.txtFilePath.Name = "txtFilePath"
        Me.txtFilePath.ReadOnly = True
        Me.txtFilePath.Size = New System.Drawing.Size(628, 20)
        Me.txtFilePath.TabIndex = 1
        '
        'pnlControls
        '
        Me.pnlControls.Controls.Add(Me.lblN)
        Me.pnlControls.Controls.Add(Me.btnIncrementN)
        Me.pnlControls.Controls.Add(Me.btnDecrementN)
        Me.pnlControls.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlControls.Location = New System.Drawing.Point(0, 45)
        Me.pnlControls.Name = "pnlControls"
        Me.pnlControls.Size = New System.Drawing.Size(834, 40)
        Me.pnlControls.TabIndex = 1
        '
        'lblN
        '
        Me.lblN.AutoSize = True
        Me.lblN.Location = New System.Drawing.Point(87, 17)
        Me.lblN.Name = "lblN"
        Me.lblN.Size = New System.Drawing.Size(144, 13)
        Me.lblN.TabIndex = 0
        Me.lblN.Text = "Numero Colonne Valori (N): 2"
        '
        'btnIncrementN
        '
        Me.btnIncrementN.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnIncrementN.Location = New System.Drawing.Point(51, 10)
        Me.btnIncrementN.Name = "btnIncrementN"
        Me.btnIncrementN.Size = New System.Drawing.Size(30, 24)
        Me.btnIncrementN.TabIndex = 2
        Me.btnIncrementN.Text = "+"
        Me.btnIncrementN.UseVisualStyleBackColor = True
        '
        'btnDecrementN
        '
        Me.btnDecrementN.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDecrementN.Location = New System.Drawing.Point(15, 10)
        Me.btnDecrementN.Name = "btnDecrementN"
        Me.btnDecrementN.Size = New System.Drawing.Size(30, 24)
        Me.btnDecrementN.TabIndex = 1
        Me.btnDecrementN.Text = "-"
        Me.btnDecrementN.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnDecrementN.UseVisualStyleBackColor = True
        '
        'dgvMaterials
        '
        Me.dgvMaterials.AllowUserToAddRows = False
        Me.dgvMaterials.AllowUserToDeleteRows = False
        Me.dgvMaterials.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvMaterials.BackgroundColor = System.Drawing.Color.White
        Me.dgvMaterials.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvMaterials.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colMaterialType, Me.colName, Me.colPar, Me.colOrig, Me.colV1, Me.colV2, Me.colDelete})
        Me.dgvMaterials.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvMaterials.Location = New System.Drawing.Point(0, 85)
        Me.dgvMaterials.MultiSelect = False
        Me.dgvMaterials.Name = "dgvMaterials"
        Me.dgvMaterials.RowHeadersVisible = False
        Me.dgvMaterials.Size = New System.Drawing.Size(834, 330)
        Me.dgvMaterials.TabIndex = 2
        '
        'pnlInsert
        '
        Me.pnlInsert.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlInsert.Controls.Add(Me.lblCls)
        Me.pnlInsert.Controls.Add(Me.ctrlClsInput)
        Me.pnlInsert.Controls.Add(Me.btnAddCls)
        Me.pnlInsert.Controls.Add(Me.lblAcc)
        Me.pnlInsert.Controls.Add(Me.ctrlAccInput)
        Me.pnlInsert.Controls.Add(Me.btnAddAcc)
        Me.pnlInsert.Controls.Add(Me.lblMur)
        Me.pnlInsert.Controls.Add(Me.ctrlMurInput)
        Me.pnlInsert.Controls.Add(Me.btnAddMur)
        Me.pnlInsert.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlInsert.Location = New System.Drawing.Point(0, 415)
        Me.pnlInsert.Name = "pnlInsert"
        Me.pnlInsert.Size = New System.Drawing.Size(834, 100)
        Me.pnlInsert.TabIndex = 3
        '
        'lblCls
        '
        Me.lblCls.AutoSize = True
        Me.lblCls.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCls.Location = New System.Drawing.Point(11, 15)
        Me.lblCls.Name = "lblCls"
        Me.lblCls.Size = New System.Drawing.Size(108, 13)
        Me.lblCls.TabIndex = 0
        Me.lblCls.Text = "Calcestruzzo (Cls)"
        '
        'ctrlClsInput
        '
        Me.ctrlClsInput.AutoSize = True
        Me.ctrlClsInput.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ctrlClsInput.BackColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer))
        Me.ctrlClsInput.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.ctrlClsInput.Location = New System.Drawing.Point(14, 35)
        Me.ctrlClsInput.Name = "ctrlClsInput"
        Me.ctrlClsInput.Size = New System.Drawing.Size(242, 55)
        Me.ctrlClsInput.TabIndex = 1
        '
        'btnAddCls
        '
        Me.btnAddCls.Location = New System.Drawing.Point(186, 8)
        Me.btnAddCls.Name = "btnAddCls"
        Me.btnAddCls.Size = New System.Drawing.Size(70, 26)
        Me.btnAddCls.TabIndex = 2
        Me.btnAddCls.Text = "Aggiungi"
        Me.btnAddCls.UseVisualStyleBackColor = True
        '
        'lblAcc
        '
        Me.lblAcc.AutoSize = True
        Me.lblAcc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAcc.Location = New System.Drawing.Point(285, 15)
        Me.lblAcc.Name = "lblAcc"
        Me.lblAcc.Size = New System.Drawing.Size(83, 13)
        Me.lblAcc.TabIndex = 3
        Me.lblAcc.Text = "Acciaio (Acc)"
        '
        'ctrlAccInput
        '
        Me.ctrlAccInput.AutoSize = True
        Me.ctrlAccInput.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ctrlAccInput.BackColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer))
        Me.ctrlAccInput.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.ctrlAccInput.Location = New System.Drawing.Point(288, 35)
        Me.ctrlAccInput.Name = "ctrlAccInput"
        Me.ctrlAccInput.Size = New System.Drawing.Size(242, 55)
        Me.ctrlAccInput.TabIndex = 4
        '
        'btnAddAcc
        '
        Me.btnAddAcc.Location = New System.Drawing.Point(460, 8)
        Me.btnAddAcc.Name = "btnAddAcc"
        Me.btnAddAcc.Size = New System.Drawing.Size(70, 26)
        Me.btnAddAcc.TabIndex = 5
        Me.btnAddAcc.Text = "Aggiungi"
        Me.btnAddAcc.UseVisualStyleBackColor = True
        '
        'lblMur
        '
        Me.lblMur.AutoSize = True
        Me.lblMur.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMur.Location = New System.Drawing.Point(560, 15)
        Me.lblMur.Name = "lblMur"
        Me.lblMur.Size = New System.Drawing.Size(90, 13)
        Me.lblMur.TabIndex = 6
        Me.lblMur.Text = "Muratura (Mur)"
        '
        'ctrlMurInput
        '
        Me.ctrlMurInput.AutoSize = True
        Me.ctrlMurInput.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ctrlMurInput.BackColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer))
        Me.ctrlMurInput.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.ctrlMurInput.Location = New System.Drawing.Point(563, 35)
        Me.ctrlMurInput.Name = "ctrlMurInput"
        Me.ctrlMurInput.Size = New System.Drawing.Size(242, 55)
        Me.ctrlMurInput.TabIndex = 7
        '
        'btnAddMur
        '
        Me.btnAddMur.Location = New System.Drawing.Point(735, 8)
        Me.btnAddMur.Name = "btnAddMur"
        Me.btnAddMur.Size = New System.Drawing.Size(70, 26)
        Me.btnAddMur.TabIndex = 8
        Me.btnAddMur.Text = "Aggiungi"
        Me.btnAddMur.UseVisualStyleBackColor = True
        '
        'pnlBottom
        '
        Me.pnlBottom.Controls.Add(Me.btnSave)
        Me.pnlBottom.Controls.Add(Me.btnSaveAs)
        Me.pnlBottom.Controls.Add(Me.btnSaveAndLoad)
        Me.pnlBottom.Controls.Add(Me.btnLoad)
        Me.pnlBottom.Controls.Add(Me.btnCancel)
        Me.pnlBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlBottom.Location = New System.Drawing.Point(0, 515)
        Me.pnlBottom.Name = "pnlBottom"
        Me.pnlBottom.Size = New System.Drawing.Size(834, 50)
        Me.pnlBottom.TabIndex = 4
        '
        'btnSave
        '
        Me.btnSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSave.Location = New System.Drawing.Point(374, 12)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(100, 26)
        Me.btnSave.TabIndex = 1
        Me.btnSave.Text = "Salva"
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'btnSaveAs
        '
        Me.btnSaveAs.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSaveAs.Location = New System.Drawing.Point(480, 12)
        Me.btnSaveAs.Name = "btnSaveAs"
        Me.btnSaveAs.Size = New System.Drawing.Size(110, 26)
        Me.btnSaveAs.TabIndex = 2
        Me.btnSaveAs.Text = "Salva con nome..."
        Me.btnSaveAs.UseVisualStyleBackColor = True
        '
        'btnSaveAndLoad
        '
        Me.btnSaveAndLoad.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSaveAndLoad.Location = New System.Drawing.Point(596, 12)
        Me.btnSaveAndLoad.Name = "btnSaveAndLoad"
        Me.btnSaveAndLoad.Size = New System.Drawing.Size(110, 26)
        Me.btnSaveAndLoad.TabIndex = 3
        Me.btnSaveAndLoad.Text = "Salva e Carica"
        Me.btnSaveAndLoad.UseVisualStyleBackColor = True
        '
        'btnLoad
        '
        Me.btnLoad.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnLoad.Location = New System.Drawing.Point(712, 12)
        Me.btnLoad.Name = "btnLoad"
        Me.btnLoad.Size = New System.Drawing.Size(110, 26)
        Me.btnLoad.TabIndex = 4
        Me.btnLoad.Text = "Carica"
        Me.btnLoad.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(12, 12)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(100, 26)
        Me.btnCancel.TabIndex = 0
        Me.btnCancel.Text = "Annulla"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'colMaterialType
        '
        Me.colMaterialType.HeaderText = "MaterialType"
        Me.colMaterialType.Items.AddRange(New Object() {"Cls", "Acc", "Mur", "None"})
        Me.colMaterialType.Name = "colMaterialType"
        '
        'colName
        '
        Me.colName.HeaderText = "Name"
        Me.colName.Name = "colName"
        '
        'colPar
        '
        Me.colPar.HeaderText = "Par"
        Me.colPar.Name = "colPar"
        '
        'colOrig
        '
        Me.colOrig.HeaderText = "Orig"
        Me.colOrig.Name = "colOrig"
        '
        'colV1
        '
        Me.colV1.HeaderText = "V1"
        Me.colV1.Name = "colV1"
        '
        'colV2
        '
        Me.colV2.HeaderText = "V2"
        Me.colV2.Name = "colV2"
        '
        'colDelete
        '
        Me.colDelete.HeaderText = "Azione"
        Me.colDelete.Name = "colDelete"
        Me.colDelete.Text = "Elimina"
        Me.colDelete.UseColumnTextForButtonValue = True
        '
        'frmMaterialCSVEditor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(834, 565)
        Me.Controls.Add(Me.dgvMaterials)
        Me.Controls.Add(Me.pnlInsert)
        Me.Controls.Add(Me.pnlBottom)
        Me.Controls.Add(Me.pnlControls)
        Me.Controls.Add(Me.pnlTop)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(850, 600)
        Me.Name = "frmMaterialCSVEditor"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Generatore CSV Parametri Materiali"
        Me.pnlTop.ResumeLayout(False)
        Me.pnlTop.PerformLayout()
        Me.pnlControls.ResumeLayout(False)
        Me.pnlControls.PerformLayout()
        CType(Me.dgvMaterials, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlInsert.ResumeLayout(False)
        Me.pnlInsert.PerformLayout()
        Me.pnlBottom.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents pnlTop As System.Windows.Forms.Panel
    Friend WithEvents btnOpenCSV As Button
    Friend WithEvents txtFilePath As TextBox
    Friend WithEvents btnHelp As Button
    Friend WithEvents pnlControls As System.Windows.Forms.Panel
    Friend WithEvents lblN As Label
    Friend WithEvents btnIncrementN As Button
    Friend WithEvents btnDecrementN As Button
    Friend WithEvents dgvMaterials As DataGridView
    Friend WithEvents pnlInsert As System.Windows.Forms.Panel
    Friend WithEvents lblCls As Label
    Friend WithEvents ctrlClsInput As cFormatInput
    Friend WithEvents btnAddCls As Button
    Friend WithEvents lblAcc As Label
    Friend WithEvents ctrlAccInput As cFormatInput
    Friend WithEvents btnAddAcc As Button
    Friend WithEvents lblMur As Label
    Friend WithEvents ctrlMurInput As cFormatInput
    Friend WithEvents btnAddMur As Button
    Friend WithEvents pnlBottom As System.Windows.Forms.Panel
    Friend WithEvents btnSave As Button
    Friend WithEvents btnSaveAs As Button
    Friend WithEvents btnSaveAndLoad As Button
    Friend WithEvents btnLoad As Button
    Friend WithEvents btnCancel As Button
    Friend WithEvents colMaterialType As DataGridViewComboBoxColumn
    Friend WithEvents colName As DataGridViewTextBoxColumn
    Friend WithEvents colPar As DataGridViewComboBoxColumn
    Friend WithEvents colOrig As DataGridViewTextBoxColumn
    Friend WithEvents colV1 As DataGridViewTextBoxColumn
    Friend WithEvents colV2 As DataGridViewTextBoxColumn
    Friend WithEvents colDelete As DataGridViewButtonColumn
End Class
