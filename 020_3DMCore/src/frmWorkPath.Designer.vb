<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmWorkPath
    Inherits System.Windows.Forms.Form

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmWorkPath))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.Path = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.checkCol = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.addCurve_Cb = New System.Windows.Forms.CheckBox()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.addAll_Cb = New System.Windows.Forms.CheckBox()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(355, 26)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Per il modello corrente, sono stati individuati i seguenti percorsi dei risultati." &
    vbCrLf & "Scegliere un percorso da utilizzare per la lettura della risposta." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.AllowUserToResizeColumns = False
        Me.DataGridView1.AllowUserToResizeRows = False
        Me.DataGridView1.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Path, Me.checkCol})
        Me.DataGridView1.Location = New System.Drawing.Point(15, 56)
        Me.DataGridView1.MultiSelect = False
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.Size = New System.Drawing.Size(773, 193)
        Me.DataGridView1.TabIndex = 1
        '
        'Path
        '
        Me.Path.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.Path.HeaderText = "Path"
        Me.Path.Name = "Path"
        Me.Path.ReadOnly = True
        '
        'checkCol
        '
        Me.checkCol.HeaderText = "Add"
        Me.checkCol.Name = "checkCol"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(713, 255)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 23)
        Me.Button1.TabIndex = 2
        Me.Button1.Text = "Ok"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'addCurve_Cb
        '
        Me.addCurve_Cb.AutoSize = True
        Me.addCurve_Cb.Checked = True
        Me.addCurve_Cb.CheckState = System.Windows.Forms.CheckState.Checked
        Me.addCurve_Cb.Location = New System.Drawing.Point(15, 259)
        Me.addCurve_Cb.Name = "addCurve_Cb"
        Me.addCurve_Cb.Size = New System.Drawing.Size(108, 17)
        Me.addCurve_Cb.TabIndex = 3
        Me.addCurve_Cb.Text = "Aggiungi la curva"
        Me.addCurve_Cb.UseVisualStyleBackColor = True
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn1.HeaderText = "Path"
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.ReadOnly = True
        '
        'addAll_Cb
        '
        Me.addAll_Cb.AutoSize = True
        Me.addAll_Cb.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.addAll_Cb.Location = New System.Drawing.Point(689, 33)
        Me.addAll_Cb.Name = "addAll_Cb"
        Me.addAll_Cb.Size = New System.Drawing.Size(61, 17)
        Me.addAll_Cb.TabIndex = 4
        Me.addAll_Cb.Text = "Add all "
        Me.addAll_Cb.UseVisualStyleBackColor = True
        '
        'frmWorkPath
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(800, 290)
        Me.Controls.Add(Me.addAll_Cb)
        Me.Controls.Add(Me.addCurve_Cb)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.DataGridView1)
        Me.Controls.Add(Me.Label1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmWorkPath"
        Me.Text = "Percorsi dei risultati"
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As Label
    Friend WithEvents DataGridView1 As DataGridView
    Friend WithEvents Button1 As Button
    Friend WithEvents DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents addCurve_Cb As CheckBox
    Friend WithEvents Path As DataGridViewTextBoxColumn
    Friend WithEvents checkCol As DataGridViewCheckBoxColumn
    Friend WithEvents addAll_Cb As CheckBox
End Class
