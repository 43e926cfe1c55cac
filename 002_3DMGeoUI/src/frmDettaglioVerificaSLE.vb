Imports _3DMGeoCore
Imports _3DMCore
Imports BaseLyr

''' <summary>
''' Read-only detail window for one settlement check report (ReportSLE), as frmDettaglioVerificaGeoA
''' and frmDettaglioVerificaGeoB are for the bearing and sliding checks: the foundation and the
''' combination, the forces, the settlement against the allowable one with the check result, and
''' the share of each layer. All values are filled once in the constructor.
''' </summary>
Public Class frmDettaglioVerificaSLE
    Inherits ThemeManagementUI.FormBase

    Private modelGeo As ModelGeo
    Private rE As ReportSLE

    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripButton6 As System.Windows.Forms.ToolStripButton
    Friend WithEvents LabelIdFondazione As System.Windows.Forms.Label
    Friend WithEvents LabelCondizione As System.Windows.Forms.Label
    Friend WithEvents LabelCombinazione As System.Windows.Forms.Label
    Friend WithEvents LabelVerifica As System.Windows.Forms.Label
    Friend WithEvents CGauge1 As Res3dm.cGauge
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ListView2 As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader5 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Panel1 As System.Windows.Forms.Panel

    Public Sub New(ByVal modelGeo_ As ModelGeo, ByVal rE_ As ReportSLE)
        InitializeComponent()
        modelGeo = modelGeo_
        rE = rE_
        Dim u As UnitSet = rE.Model.CurrentUnits

        LabelIdFondazione.Text = rE.NomeFondazione
        LabelCondizione.Text = lang3dm.Language.GetFromDictionary("frmDettaglioVerificaSLE", "frmDettaglioVerificaSLE_Msg001") & rE.Condizione ' "Condizione: "
        LabelCombinazione.Text = lang3dm.Language.GetFromDictionary("frmDettaglioVerificaSLE", "frmDettaglioVerificaSLE_Msg002") & rE.IdCombinazione ' "Combinazione: "
        LabelVerifica.Text = rE.Verifica

        AddRow("B", UnitsCore.DimensionalValue(rE.B, DimensionalFiguresLibrary.dfLen, u))
        AddRow("L", UnitsCore.DimensionalValue(rE.L, DimensionalFiguresLibrary.dfLen, u))
        AddRow("D", UnitsCore.DimensionalValue(rE.D, DimensionalFiguresLibrary.dfLen, u))
        AddRow("N", UnitsCore.DimensionalValue(rE.Nsd, DimensionalFiguresLibrary.dfForce, u))
        AddRow("Vb", UnitsCore.DimensionalValue(rE.Vb, DimensionalFiguresLibrary.dfForce, u))
        AddRow("Vl", UnitsCore.DimensionalValue(rE.Vl, DimensionalFiguresLibrary.dfForce, u))
        AddRow(lang3dm.Language.GetFromDictionary("frmDettaglioVerificaSLE", "frmDettaglioVerificaSLE_Msg003"), rE.Metodo) ' "Metodo"
        AddRow(lang3dm.Language.GetFromDictionary("frmDettaglioVerificaSLE", "frmDettaglioVerificaSLE_Msg004"), UnitsCore.DimensionalValue(rE.W, DimensionalFiguresLibrary.dfLen, u)) ' "Cedimento"
        AddRow(lang3dm.Language.GetFromDictionary("frmDettaglioVerificaSLE", "frmDettaglioVerificaSLE_Msg005"), UnitsCore.DimensionalValue(rE.Wamm, DimensionalFiguresLibrary.dfLen, u)) ' "Cedimento ammissibile"
        AddRow("Fs", UtilBase.FormatStd(rE.Fs, -2))
        ColumnHeader1.Width = -2
        ColumnHeader2.Width = -2

        ' One row per layer that the report names, with its thickness share and settlement.
        If rE.StratoName IsNot Nothing Then
            For i As Integer = 0 To rE.StratoName.Length - 1
                Dim lvi As ListViewItem = ListView2.Items.Add(rE.StratoName(i))
                lvi.SubItems.Add(If(rE.Dz IsNot Nothing AndAlso i < rE.Dz.Length, UnitsCore.DimensionalValue(rE.Dz(i), DimensionalFiguresLibrary.dfLen, u), "--"))
                lvi.SubItems.Add(If(rE.W_strato IsNot Nothing AndAlso i < rE.W_strato.Length, UnitsCore.DimensionalValue(rE.W_strato(i), DimensionalFiguresLibrary.dfLen, u), "--"))
            Next
        End If
        ColumnHeader3.Width = -2
        ColumnHeader4.Width = -2
        ColumnHeader5.Width = -2

        ' The gauge works in percent of Fs, as on the other check details.
        CGauge1.GoToValue(rE.Fs * 100)
        ThemeManagementUI.ColorManagement.ApplyThemeToControl(Me, False, False)
    End Sub

    Private Sub AddRow(ByVal name As String, ByVal value As String)
        ListView1.Items.Add(name).SubItems.Add(value)
    End Sub

    Private Sub ToolStripButton6_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripButton6.Click
        Close()
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButton6 = New System.Windows.Forms.ToolStripButton()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.LabelIdFondazione = New System.Windows.Forms.Label()
        Me.LabelCondizione = New System.Windows.Forms.Label()
        Me.LabelCombinazione = New System.Windows.Forms.Label()
        Me.LabelVerifica = New System.Windows.Forms.Label()
        Me.CGauge1 = New Res3dm.cGauge()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader()
        Me.ListView2 = New System.Windows.Forms.ListView()
        Me.ColumnHeader3 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader4 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader5 = New System.Windows.Forms.ColumnHeader()
        Me.ToolStrip1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButton6})
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.TabIndex = 0
        '
        'ToolStripButton6
        '
        Me.ToolStripButton6.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripButton6.Image = My.Resources.Resources.sm_shutdown
        Me.ToolStripButton6.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton6.Name = "ToolStripButton6"
        Me.ToolStripButton6.Text = "Chiudi"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.CGauge1)
        Me.Panel1.Controls.Add(Me.LabelVerifica)
        Me.Panel1.Controls.Add(Me.LabelCombinazione)
        Me.Panel1.Controls.Add(Me.LabelCondizione)
        Me.Panel1.Controls.Add(Me.LabelIdFondazione)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(520, 130)
        Me.Panel1.TabIndex = 1
        '
        'LabelIdFondazione
        '
        Me.LabelIdFondazione.AutoSize = True
        Me.LabelIdFondazione.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelIdFondazione.Location = New System.Drawing.Point(10, 10)
        Me.LabelIdFondazione.Name = "LabelIdFondazione"
        '
        'LabelCondizione
        '
        Me.LabelCondizione.AutoSize = True
        Me.LabelCondizione.Location = New System.Drawing.Point(10, 42)
        Me.LabelCondizione.Name = "LabelCondizione"
        Me.LabelCondizione.Text = "Condizione:"
        '
        'LabelCombinazione
        '
        Me.LabelCombinazione.AutoSize = True
        Me.LabelCombinazione.Location = New System.Drawing.Point(10, 64)
        Me.LabelCombinazione.Name = "LabelCombinazione"
        Me.LabelCombinazione.Text = "Combinazione:"
        '
        'LabelVerifica
        '
        Me.LabelVerifica.AutoSize = True
        Me.LabelVerifica.Font = New System.Drawing.Font("Segoe UI", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelVerifica.Location = New System.Drawing.Point(10, 92)
        Me.LabelVerifica.Name = "LabelVerifica"
        '
        'CGauge1
        '
        Me.CGauge1.BackColor = System.Drawing.Color.Transparent
        Me.CGauge1.Location = New System.Drawing.Point(390, 4)
        Me.CGauge1.Max = 400.0!
        Me.CGauge1.Min = 0.0!
        Me.CGauge1.Name = "CGauge1"
        Me.CGauge1.NTicks = 4
        Me.CGauge1.Red = 100.0!
        Me.CGauge1.Size = New System.Drawing.Size(124, 122)
        Me.CGauge1.TabIndex = 0
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Size = New System.Drawing.Size(520, 300)
        Me.SplitContainer1.SplitterDistance = 250
        Me.SplitContainer1.TabIndex = 2
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.ListView1)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.ListView2)
        '
        'ListView1
        '
        Me.ListView1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2})
        Me.ListView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListView1.FullRowSelect = True
        Me.ListView1.GridLines = True
        Me.ListView1.Name = "ListView1"
        Me.ListView1.TabIndex = 0
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Grandezza"
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Valore"
        '
        'ListView2
        '
        Me.ListView2.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader3, Me.ColumnHeader4, Me.ColumnHeader5})
        Me.ListView2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListView2.FullRowSelect = True
        Me.ListView2.GridLines = True
        Me.ListView2.Name = "ListView2"
        Me.ListView2.TabIndex = 0
        Me.ListView2.UseCompatibleStateImageBehavior = False
        Me.ListView2.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Strato"
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "Spessore"
        '
        'ColumnHeader5
        '
        Me.ColumnHeader5.Text = "Cedimento"
        '
        'frmDettaglioVerificaSLE
        '
        Me.ClientSize = New System.Drawing.Size(520, 455)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDettaglioVerificaSLE"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Dettaglio della verifica dei cedimenti"
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
