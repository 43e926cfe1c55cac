<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDynamic
    Inherits ThemeManagementUI.FormBase

#Region " Windows Form Designer generated code "

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    Friend WithEvents lwWarning As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader7 As System.Windows.Forms.ColumnHeader
    Friend WithEvents btModifica As System.Windows.Forms.Button
    Friend WithEvents btEliminaAnalisi As System.Windows.Forms.Button
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents tbName As System.Windows.Forms.TextBox
    Friend WithEvents tbTimeStep As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cbCI As System.Windows.Forms.ComboBox
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents lwAnalisi As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader6 As System.Windows.Forms.ColumnHeader
    Friend WithEvents btCancel As System.Windows.Forms.Button
    Friend WithEvents btCrea As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents tbMult As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btRem As System.Windows.Forms.Button
    Friend WithEvents btAdd As System.Windows.Forms.Button
    Friend WithEvents lwLoad0 As System.Windows.Forms.ListView
    Friend WithEvents lwLoad1 As System.Windows.Forms.ListView
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TextBox5 As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents ContextMenu1 As System.Windows.Forms.ContextMenu
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents ColumnHeader5 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader8 As System.Windows.Forms.ColumnHeader
    Friend WithEvents tbMaxIter As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents tbMaxStep As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents tbAutoSave As System.Windows.Forms.TextBox
    Friend WithEvents tbSaveStep As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
#End Region

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmDynamic))
        Me.lwWarning = New System.Windows.Forms.ListView
        Me.ColumnHeader7 = New System.Windows.Forms.ColumnHeader
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.btModifica = New System.Windows.Forms.Button
        Me.btEliminaAnalisi = New System.Windows.Forms.Button
        Me.ColumnHeader3 = New System.Windows.Forms.ColumnHeader
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.tbMaxIter = New System.Windows.Forms.TextBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.tbMaxStep = New System.Windows.Forms.TextBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.tbName = New System.Windows.Forms.TextBox
        Me.tbTimeStep = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.cbCI = New System.Windows.Forms.ComboBox
        Me.TextBox4 = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.TextBox5 = New System.Windows.Forms.TextBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader
        Me.Label7 = New System.Windows.Forms.Label
        Me.lwAnalisi = New System.Windows.Forms.ListView
        Me.ColumnHeader6 = New System.Windows.Forms.ColumnHeader
        Me.btCancel = New System.Windows.Forms.Button
        Me.btCrea = New System.Windows.Forms.Button
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.tbMult = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.btRem = New System.Windows.Forms.Button
        Me.btAdd = New System.Windows.Forms.Button
        Me.lwLoad0 = New System.Windows.Forms.ListView
        Me.lwLoad1 = New System.Windows.Forms.ListView
        Me.ColumnHeader4 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader5 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader8 = New System.Windows.Forms.ColumnHeader
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.TextBox2 = New System.Windows.Forms.TextBox
        Me.TextBox3 = New System.Windows.Forms.TextBox
        Me.ContextMenu1 = New System.Windows.Forms.ContextMenu
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.MenuItem3 = New System.Windows.Forms.MenuItem
        Me.Label13 = New System.Windows.Forms.Label
        Me.tbAutoSave = New System.Windows.Forms.TextBox
        Me.tbSaveStep = New System.Windows.Forms.TextBox
        Me.Label14 = New System.Windows.Forms.Label
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'lwWarning
        '
        Me.lwWarning.BackColor = System.Drawing.Color.White
        Me.lwWarning.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader7})
        Me.lwWarning.ForeColor = System.Drawing.Color.Blue
        Me.lwWarning.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lwWarning.Location = New System.Drawing.Point(8, 336)
        Me.lwWarning.Name = "lwWarning"
        Me.lwWarning.Size = New System.Drawing.Size(672, 72)
        Me.lwWarning.SmallImageList = Me.ImageList1
        Me.lwWarning.StateImageList = Me.ImageList1
        Me.lwWarning.TabIndex = 33
        Me.lwWarning.View = System.Windows.Forms.View.Details
        '
        'ImageList1
        '
        Me.ImageList1.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.ImageList1.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        '
        'btModifica
        '
        Me.btModifica.Location = New System.Drawing.Point(808, 344)
        Me.btModifica.Name = "btModifica"
        Me.btModifica.Size = New System.Drawing.Size(104, 24)
        Me.btModifica.TabIndex = 32
        Me.btModifica.Text = "Salva modifiche"
        '
        'btEliminaAnalisi
        '
        Me.btEliminaAnalisi.Enabled = False
        Me.btEliminaAnalisi.Location = New System.Drawing.Point(696, 376)
        Me.btEliminaAnalisi.Name = "btEliminaAnalisi"
        Me.btEliminaAnalisi.Size = New System.Drawing.Size(104, 24)
        Me.btEliminaAnalisi.TabIndex = 30
        Me.btEliminaAnalisi.Text = "Elimina..."
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Moto al suolo"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label13, Me.tbAutoSave, Me.tbSaveStep, Me.Label14, Me.tbMaxIter, Me.Label11, Me.tbMaxStep, Me.Label12, Me.Label6, Me.tbName, Me.tbTimeStep, Me.Label5, Me.Label4, Me.cbCI, Me.TextBox4, Me.Label3, Me.TextBox5, Me.Label10})
        Me.GroupBox3.Location = New System.Drawing.Point(176, 8)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(216, 320)
        Me.GroupBox3.TabIndex = 31
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Parametri"
        '
        'tbMaxIter
        '
        Me.tbMaxIter.Location = New System.Drawing.Point(120, 232)
        Me.tbMaxIter.Name = "tbMaxIter"
        Me.tbMaxIter.Size = New System.Drawing.Size(80, 20)
        Me.tbMaxIter.TabIndex = 31
        Me.tbMaxIter.Text = "100"
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(16, 232)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(104, 16)
        Me.Label11.TabIndex = 30
        Me.Label11.Text = "N. iterazioni max"
        '
        'tbMaxStep
        '
        Me.tbMaxStep.Location = New System.Drawing.Point(120, 208)
        Me.tbMaxStep.Name = "tbMaxStep"
        Me.tbMaxStep.Size = New System.Drawing.Size(80, 20)
        Me.tbMaxStep.TabIndex = 29
        Me.tbMaxStep.Text = "1000"
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(16, 208)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(104, 16)
        Me.Label12.TabIndex = 28
        Me.Label12.Text = "N. passi max"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(16, 30)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(176, 16)
        Me.Label6.TabIndex = 23
        Me.Label6.Text = "Nome analisi:"
        '
        'tbName
        '
        Me.tbName.Location = New System.Drawing.Point(16, 46)
        Me.tbName.Name = "tbName"
        Me.tbName.Size = New System.Drawing.Size(184, 20)
        Me.tbName.TabIndex = 22
        Me.tbName.Text = ""
        '
        'tbTimeStep
        '
        Me.tbTimeStep.Location = New System.Drawing.Point(120, 134)
        Me.tbTimeStep.Name = "tbTimeStep"
        Me.tbTimeStep.Size = New System.Drawing.Size(80, 20)
        Me.tbTimeStep.TabIndex = 21
        Me.tbTimeStep.Text = "0.1"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(16, 134)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(104, 16)
        Me.Label5.TabIndex = 20
        Me.Label5.Text = "Passo di tempo"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(16, 78)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(168, 16)
        Me.Label4.TabIndex = 19
        Me.Label4.Text = "Condizioni iniziali:"
        '
        'cbCI
        '
        Me.cbCI.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbCI.Location = New System.Drawing.Point(16, 94)
        Me.cbCI.Name = "cbCI"
        Me.cbCI.Size = New System.Drawing.Size(184, 21)
        Me.cbCI.TabIndex = 18
        '
        'TextBox4
        '
        Me.TextBox4.Location = New System.Drawing.Point(120, 160)
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.Size = New System.Drawing.Size(80, 20)
        Me.TextBox4.TabIndex = 21
        Me.TextBox4.Text = "0"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(16, 160)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(104, 16)
        Me.Label3.TabIndex = 20
        Me.Label3.Text = "Tempo iniziale"
        '
        'TextBox5
        '
        Me.TextBox5.Location = New System.Drawing.Point(120, 184)
        Me.TextBox5.Name = "TextBox5"
        Me.TextBox5.Size = New System.Drawing.Size(80, 20)
        Me.TextBox5.TabIndex = 21
        Me.TextBox5.Text = "10"
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(16, 184)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(104, 16)
        Me.Label10.TabIndex = 20
        Me.Label10.Text = "Tempo finale"
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Moto al suolo"
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Moltiplicatore"
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(8, 8)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(152, 16)
        Me.Label7.TabIndex = 29
        Me.Label7.Text = "Analisi dinamiche definite:"
        '
        'lwAnalisi
        '
        Me.lwAnalisi.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader6})
        Me.lwAnalisi.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lwAnalisi.HideSelection = False
        Me.lwAnalisi.Location = New System.Drawing.Point(8, 32)
        Me.lwAnalisi.MultiSelect = False
        Me.lwAnalisi.Name = "lwAnalisi"
        Me.lwAnalisi.Size = New System.Drawing.Size(160, 296)
        Me.lwAnalisi.SmallImageList = Me.ImageList1
        Me.lwAnalisi.TabIndex = 28
        Me.lwAnalisi.View = System.Windows.Forms.View.Details
        '
        'btCancel
        '
        Me.btCancel.Location = New System.Drawing.Point(808, 376)
        Me.btCancel.Name = "btCancel"
        Me.btCancel.Size = New System.Drawing.Size(104, 24)
        Me.btCancel.TabIndex = 26
        Me.btCancel.Text = "Chiudi"
        '
        'btCrea
        '
        Me.btCrea.Location = New System.Drawing.Point(696, 344)
        Me.btCrea.Name = "btCrea"
        Me.btCrea.Size = New System.Drawing.Size(104, 24)
        Me.btCrea.TabIndex = 27
        Me.btCrea.Text = "Crea analisi"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label9, Me.Label8, Me.tbMult, Me.Label1, Me.btRem, Me.btAdd, Me.lwLoad0, Me.lwLoad1, Me.TextBox1, Me.Label2, Me.TextBox2, Me.TextBox3})
        Me.GroupBox2.Location = New System.Drawing.Point(400, 8)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(512, 320)
        Me.GroupBox2.TabIndex = 25
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Combinazione di carico"
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(264, 24)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(232, 16)
        Me.Label9.TabIndex = 21
        Me.Label9.Text = "Combinazione di moti al suolo per l'analisi:"
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(8, 24)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(120, 16)
        Me.Label8.TabIndex = 20
        Me.Label8.Text = "Moti al suolo:"
        '
        'tbMult
        '
        Me.tbMult.Location = New System.Drawing.Point(152, 48)
        Me.tbMult.Name = "tbMult"
        Me.tbMult.Size = New System.Drawing.Size(96, 20)
        Me.tbMult.TabIndex = 11
        Me.tbMult.Text = "1"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(152, 32)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(104, 16)
        Me.Label1.TabIndex = 10
        Me.Label1.Text = "Moltiplicatore:"
        '
        'btRem
        '
        Me.btRem.Location = New System.Drawing.Point(152, 240)
        Me.btRem.Name = "btRem"
        Me.btRem.Size = New System.Drawing.Size(104, 24)
        Me.btRem.TabIndex = 9
        Me.btRem.Text = "< Rimuovi"
        '
        'btAdd
        '
        Me.btAdd.Location = New System.Drawing.Point(152, 208)
        Me.btAdd.Name = "btAdd"
        Me.btAdd.Size = New System.Drawing.Size(104, 24)
        Me.btAdd.TabIndex = 8
        Me.btAdd.Text = "Aggiungi >"
        '
        'lwLoad0
        '
        Me.lwLoad0.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader3})
        Me.lwLoad0.GridLines = True
        Me.lwLoad0.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lwLoad0.HideSelection = False
        Me.lwLoad0.Location = New System.Drawing.Point(8, 40)
        Me.lwLoad0.Name = "lwLoad0"
        Me.lwLoad0.Size = New System.Drawing.Size(136, 264)
        Me.lwLoad0.SmallImageList = Me.ImageList1
        Me.lwLoad0.TabIndex = 7
        Me.lwLoad0.View = System.Windows.Forms.View.Details
        '
        'lwLoad1
        '
        Me.lwLoad1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader4, Me.ColumnHeader5, Me.ColumnHeader8})
        Me.lwLoad1.FullRowSelect = True
        Me.lwLoad1.GridLines = True
        Me.lwLoad1.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lwLoad1.HideSelection = False
        Me.lwLoad1.Location = New System.Drawing.Point(264, 40)
        Me.lwLoad1.Name = "lwLoad1"
        Me.lwLoad1.Size = New System.Drawing.Size(240, 272)
        Me.lwLoad1.SmallImageList = Me.ImageList1
        Me.lwLoad1.TabIndex = 6
        Me.lwLoad1.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "dx"
        '
        'ColumnHeader5
        '
        Me.ColumnHeader5.Text = "dy"
        '
        'ColumnHeader8
        '
        Me.ColumnHeader8.Text = "dz"
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(152, 104)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(96, 20)
        Me.TextBox1.TabIndex = 11
        Me.TextBox1.Text = "1"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(152, 88)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(104, 16)
        Me.Label2.TabIndex = 10
        Me.Label2.Text = "Direzione:"
        '
        'TextBox2
        '
        Me.TextBox2.Location = New System.Drawing.Point(152, 128)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(96, 20)
        Me.TextBox2.TabIndex = 11
        Me.TextBox2.Text = "0"
        '
        'TextBox3
        '
        Me.TextBox3.Location = New System.Drawing.Point(152, 152)
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.Size = New System.Drawing.Size(96, 20)
        Me.TextBox3.TabIndex = 11
        Me.TextBox3.Text = "0"
        '
        'ContextMenu1
        '
        Me.ContextMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem2, Me.MenuItem3})
        '
        'MenuItem2
        '
        Me.MenuItem2.Index = 0
        Me.MenuItem2.Text = "Cambia moltiplicatore"
        '
        'MenuItem3
        '
        Me.MenuItem3.Index = 1
        Me.MenuItem3.Text = "Rimuovi"
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(16, 256)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(104, 16)
        Me.Label13.TabIndex = 33
        Me.Label13.Text = "Auto-save"
        '
        'tbAutoSave
        '
        Me.tbAutoSave.Location = New System.Drawing.Point(120, 256)
        Me.tbAutoSave.Name = "tbAutoSave"
        Me.tbAutoSave.Size = New System.Drawing.Size(80, 20)
        Me.tbAutoSave.TabIndex = 35
        Me.tbAutoSave.Text = "20"
        '
        'tbSaveStep
        '
        Me.tbSaveStep.Location = New System.Drawing.Point(120, 280)
        Me.tbSaveStep.Name = "tbSaveStep"
        Me.tbSaveStep.Size = New System.Drawing.Size(80, 20)
        Me.tbSaveStep.TabIndex = 34
        Me.tbSaveStep.Text = "2"
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(16, 280)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(104, 16)
        Me.Label14.TabIndex = 32
        Me.Label14.Text = "Salva ogni"
        '
        'frmDynamic
        '
        Me.AccessibleRole = System.Windows.Forms.AccessibleRole.Document
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(920, 416)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.lwWarning, Me.btModifica, Me.btEliminaAnalisi, Me.GroupBox3, Me.Label7, Me.lwAnalisi, Me.btCancel, Me.btCrea, Me.GroupBox2})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmDynamic"
        Me.ShowInTaskbar = False
        Me.Text = "Analisi Dinamiche"
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
