Imports _3DMCore
Imports _3DMGeoCore
Imports BaseLyr

''' <summary>
''' Card of one stratigraphy, shown in Panel1 inside the template editor (frmDettagliStratigrafia,
''' which prepares its controls and fills it through ShowThirdPartyDetails): the survey name, the
''' layers from the top down with a soil and a thickness each (a new layer goes under the last one),
''' the check layer or the homogenised profile, the water table for drained (CD) and undrained (CND)
''' conditions and the allowable settlement. Every change goes straight to the stratigraphy shown.
''' </summary>
Public Class frmSchedaStratigrafia
    Inherits ThemeManagementUI.FormBase

    Public modelGeo As ModelGeo
    Public Stratigrafia As _3DMGeoCore.Stratigrafia
    ''' <summary>
    ''' Set while the controls are filled from the stratigraphy, so their change events write
    ''' nothing back.
    ''' </summary>
    Public SuspendCheckEvents As Boolean

    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents LabelSondaggio As System.Windows.Forms.Label
    Friend WithEvents tSondaggio As System.Windows.Forms.TextBox
    Friend WithEvents GroupBoxStrati As System.Windows.Forms.GroupBox
    Friend WithEvents ListViewStrati As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents LabelTerreno As System.Windows.Forms.Label
    Friend WithEvents cTerreno As _3DMCore.cFormatInput
    Friend WithEvents LabelH As System.Windows.Forms.Label
    Friend WithEvents ucH As _3DMCore.UnitsControl
    Friend WithEvents ButtonAggiungi As System.Windows.Forms.Button
    Friend WithEvents ButtonElimina As System.Windows.Forms.Button
    Friend WithEvents GroupBoxVerifica As System.Windows.Forms.GroupBox
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents cbStratoVerifica As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBoxFalda As System.Windows.Forms.GroupBox
    Friend WithEvents CheckFaldaCD As System.Windows.Forms.CheckBox
    Friend WithEvents ucProfonditaFaldaCD As _3DMCore.UnitsControl
    Friend WithEvents CheckFaldaCND As System.Windows.Forms.CheckBox
    Friend WithEvents ucProfonditaFaldaCND As _3DMCore.UnitsControl
    Friend WithEvents LabelCedimento As System.Windows.Forms.Label
    Friend WithEvents ucCedimento As _3DMCore.UnitsControl

    Public Sub New()
        InitializeComponent()
    End Sub

#Region "Filling"

    ''' <summary>
    ''' Lists the layers of the stratigraphy, with their depths, and offers them as check layer.
    ''' </summary>
    Public Sub AggiornaTabella()
        Dim b As Boolean = SuspendCheckEvents
        SuspendCheckEvents = True
        ListViewStrati.Items.Clear()
        cbStratoVerifica.Items.Clear()
        If Stratigrafia IsNot Nothing Then
            Dim u As UnitSet = Stratigrafia.Model.CurrentUnits
            For i As Integer = 0 To Stratigrafia.Strati.Count - 1
                Dim s As Strato = Stratigrafia.Strati(i)
                Dim lvi As ListViewItem = ListViewStrati.Items.Add((i + 1).ToString)
                lvi.SubItems.Add(If(s.Terreno Is Nothing, "--", s.Terreno.Name))
                lvi.SubItems.Add(UnitsCore.DimensionalValue(s.Hsup, DimensionalFiguresLibrary.dfLen, u))
                lvi.SubItems.Add(UnitsCore.DimensionalValue(s.Hinf, DimensionalFiguresLibrary.dfLen, u))
                lvi.Tag = s
                cbStratoVerifica.Items.Add((i + 1).ToString & " - " & If(s.Terreno Is Nothing, "--", s.Terreno.Name))
            Next
            For i As Integer = 0 To Stratigrafia.Strati.Count - 1
                If Stratigrafia.Strati(i) Is Stratigrafia.StratoVerifica Then cbStratoVerifica.SelectedIndex = i
            Next
        End If
        For Each c As ColumnHeader In ListViewStrati.Columns
            c.Width = -2
        Next
        SuspendCheckEvents = b
    End Sub

    ''' <summary>
    ''' The check layer can be chosen only when the layers are not homogenised.
    ''' </summary>
    Public Sub AggiornaStratoVerificaControlli()
        cbStratoVerifica.Enabled = RadioButton2.Checked
    End Sub

    ''' <summary>
    ''' Depths follow from the thicknesses, from the top (0) down.
    ''' </summary>
    Private Sub RicalcolaProfondita(ByVal thickness As List(Of Single))
        Dim h As Single = 0
        For i As Integer = 0 To Stratigrafia.Strati.Count - 1
            Stratigrafia.Strati(i).Index = i
            Stratigrafia.Strati(i).Hsup = h
            h += thickness(i)
            Stratigrafia.Strati(i).Hinf = h
        Next
    End Sub

#End Region

#Region "Layers"

    ''' <summary>
    ''' A layer of the soil chosen in cTerreno, as thick as ucH says, goes under the last one.
    ''' </summary>
    Private Sub ButtonAggiungi_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonAggiungi.Click
        If Stratigrafia Is Nothing Then Exit Sub
        Dim t As Terreno = TryCast(cTerreno.GetFormat(), Terreno)
        If t Is Nothing OrElse Not ucH.IsValid Then Exit Sub
        Dim s As New Strato(t.Name, Stratigrafia.Model, modelGeo)
        s.Terreno = t
        s.Hsup = Stratigrafia.MaxProfondita()
        s.Hinf = s.Hsup + ucH.GetValue(0)
        s.Index = Stratigrafia.Strati.Count
        Stratigrafia.Strati.Add(s)
        AggiornaTabella()
    End Sub

    ''' <summary>
    ''' Removes the selected layer (the last one when none is selected); the layers below move up.
    ''' The last layer left is never removed.
    ''' </summary>
    Private Sub ButtonElimina_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonElimina.Click
        If Stratigrafia Is Nothing OrElse Stratigrafia.Strati.Count < 2 Then Exit Sub
        Dim idx As Integer = Stratigrafia.Strati.Count - 1
        If ListViewStrati.SelectedIndices.Count > 0 Then idx = ListViewStrati.SelectedIndices(0)
        Dim thickness As New List(Of Single)
        For Each s As Strato In Stratigrafia.Strati
            thickness.Add(s.Hinf - s.Hsup)
        Next
        If Stratigrafia.StratoVerifica Is Stratigrafia.Strati(idx) Then Stratigrafia.StratoVerifica = Nothing
        Stratigrafia.Strati.Remove(idx)
        thickness.RemoveAt(idx)
        RicalcolaProfondita(thickness)
        AggiornaTabella()
    End Sub

    Private Sub cbStratoVerifica_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbStratoVerifica.SelectedIndexChanged
        If SuspendCheckEvents OrElse Stratigrafia Is Nothing OrElse cbStratoVerifica.SelectedIndex < 0 Then Exit Sub
        Stratigrafia.StratoVerifica = Stratigrafia.Strati(cbStratoVerifica.SelectedIndex)
    End Sub

    Private Sub RadioButton1_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles RadioButton1.CheckedChanged
        AggiornaStratoVerificaControlli()
        If SuspendCheckEvents OrElse Stratigrafia Is Nothing Then Exit Sub
        Stratigrafia.Omogenizza = RadioButton1.Checked
    End Sub

#End Region

#Region "Water table, settlement, survey"

    Private Sub CheckFaldaCD_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CheckFaldaCD.CheckedChanged
        If SuspendCheckEvents OrElse Stratigrafia Is Nothing Then Exit Sub
        Stratigrafia.FaldaCD = CheckFaldaCD.Checked
        ucProfonditaFaldaCD.Enabled = CheckFaldaCD.Checked
    End Sub

    Private Sub CheckFaldaCND_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CheckFaldaCND.CheckedChanged
        If SuspendCheckEvents OrElse Stratigrafia Is Nothing Then Exit Sub
        Stratigrafia.FaldaCND = CheckFaldaCND.Checked
        ucProfonditaFaldaCND.Enabled = CheckFaldaCND.Checked
    End Sub

    Private Sub ucProfonditaFaldaCD_ValueChanged() Handles ucProfonditaFaldaCD.ValueChanged
        If SuspendCheckEvents OrElse Stratigrafia Is Nothing OrElse Not ucProfonditaFaldaCD.IsValid Then Exit Sub
        Stratigrafia.ProfonditaFaldaCD = ucProfonditaFaldaCD.GetValue(0)
    End Sub

    Private Sub ucProfonditaFaldaCND_ValueChanged() Handles ucProfonditaFaldaCND.ValueChanged
        If SuspendCheckEvents OrElse Stratigrafia Is Nothing OrElse Not ucProfonditaFaldaCND.IsValid Then Exit Sub
        Stratigrafia.ProfonditaFaldaCND = ucProfonditaFaldaCND.GetValue(0)
    End Sub

    Private Sub ucCedimento_ValueChanged() Handles ucCedimento.ValueChanged
        If SuspendCheckEvents OrElse Stratigrafia Is Nothing OrElse Not ucCedimento.IsValid Then Exit Sub
        Stratigrafia.CedAmm = ucCedimento.GetValue(0)
    End Sub

    Private Sub tSondaggio_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles tSondaggio.TextChanged
        If SuspendCheckEvents OrElse Stratigrafia Is Nothing Then Exit Sub
        Stratigrafia.Sondaggio = tSondaggio.Text
    End Sub

#End Region

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.LabelSondaggio = New System.Windows.Forms.Label()
        Me.tSondaggio = New System.Windows.Forms.TextBox()
        Me.GroupBoxStrati = New System.Windows.Forms.GroupBox()
        Me.ListViewStrati = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader3 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader4 = New System.Windows.Forms.ColumnHeader()
        Me.LabelTerreno = New System.Windows.Forms.Label()
        Me.cTerreno = New _3DMCore.cFormatInput()
        Me.LabelH = New System.Windows.Forms.Label()
        Me.ucH = New _3DMCore.UnitsControl()
        Me.ButtonAggiungi = New System.Windows.Forms.Button()
        Me.ButtonElimina = New System.Windows.Forms.Button()
        Me.GroupBoxVerifica = New System.Windows.Forms.GroupBox()
        Me.RadioButton1 = New System.Windows.Forms.RadioButton()
        Me.RadioButton2 = New System.Windows.Forms.RadioButton()
        Me.cbStratoVerifica = New System.Windows.Forms.ComboBox()
        Me.GroupBoxFalda = New System.Windows.Forms.GroupBox()
        Me.CheckFaldaCD = New System.Windows.Forms.CheckBox()
        Me.ucProfonditaFaldaCD = New _3DMCore.UnitsControl()
        Me.CheckFaldaCND = New System.Windows.Forms.CheckBox()
        Me.ucProfonditaFaldaCND = New _3DMCore.UnitsControl()
        Me.LabelCedimento = New System.Windows.Forms.Label()
        Me.ucCedimento = New _3DMCore.UnitsControl()
        Me.Panel1.SuspendLayout()
        Me.GroupBoxStrati.SuspendLayout()
        Me.GroupBoxVerifica.SuspendLayout()
        Me.GroupBoxFalda.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.AutoScroll = True
        Me.Panel1.Controls.Add(Me.ucCedimento)
        Me.Panel1.Controls.Add(Me.LabelCedimento)
        Me.Panel1.Controls.Add(Me.GroupBoxFalda)
        Me.Panel1.Controls.Add(Me.GroupBoxVerifica)
        Me.Panel1.Controls.Add(Me.GroupBoxStrati)
        Me.Panel1.Controls.Add(Me.tSondaggio)
        Me.Panel1.Controls.Add(Me.LabelSondaggio)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Name = "Panel1"
        Me.Panel1.TabIndex = 0
        '
        'LabelSondaggio
        '
        Me.LabelSondaggio.AutoSize = True
        Me.LabelSondaggio.Location = New System.Drawing.Point(8, 11)
        Me.LabelSondaggio.Name = "LabelSondaggio"
        Me.LabelSondaggio.Text = "Sondaggio"
        '
        'tSondaggio
        '
        Me.tSondaggio.Location = New System.Drawing.Point(120, 8)
        Me.tSondaggio.Name = "tSondaggio"
        Me.tSondaggio.Size = New System.Drawing.Size(120, 20)
        Me.tSondaggio.TabIndex = 0
        '
        'GroupBoxStrati
        '
        Me.GroupBoxStrati.Controls.Add(Me.ButtonElimina)
        Me.GroupBoxStrati.Controls.Add(Me.ButtonAggiungi)
        Me.GroupBoxStrati.Controls.Add(Me.ucH)
        Me.GroupBoxStrati.Controls.Add(Me.LabelH)
        Me.GroupBoxStrati.Controls.Add(Me.cTerreno)
        Me.GroupBoxStrati.Controls.Add(Me.LabelTerreno)
        Me.GroupBoxStrati.Controls.Add(Me.ListViewStrati)
        Me.GroupBoxStrati.Location = New System.Drawing.Point(8, 36)
        Me.GroupBoxStrati.Name = "GroupBoxStrati"
        Me.GroupBoxStrati.Size = New System.Drawing.Size(420, 250)
        Me.GroupBoxStrati.TabIndex = 1
        Me.GroupBoxStrati.TabStop = False
        Me.GroupBoxStrati.Text = "Strati"
        '
        'ListViewStrati
        '
        Me.ListViewStrati.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3, Me.ColumnHeader4})
        Me.ListViewStrati.FullRowSelect = True
        Me.ListViewStrati.GridLines = True
        Me.ListViewStrati.HideSelection = False
        Me.ListViewStrati.Location = New System.Drawing.Point(8, 18)
        Me.ListViewStrati.MultiSelect = False
        Me.ListViewStrati.Name = "ListViewStrati"
        Me.ListViewStrati.Size = New System.Drawing.Size(404, 140)
        Me.ListViewStrati.TabIndex = 0
        Me.ListViewStrati.UseCompatibleStateImageBehavior = False
        Me.ListViewStrati.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "N."
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Terreno"
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Da"
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "A"
        '
        'LabelTerreno
        '
        Me.LabelTerreno.AutoSize = True
        Me.LabelTerreno.Location = New System.Drawing.Point(8, 170)
        Me.LabelTerreno.Name = "LabelTerreno"
        Me.LabelTerreno.Text = "Terreno"
        '
        'cTerreno
        '
        Me.cTerreno.Location = New System.Drawing.Point(110, 164)
        Me.cTerreno.Name = "cTerreno"
        Me.cTerreno.Size = New System.Drawing.Size(200, 25)
        Me.cTerreno.TabIndex = 1
        '
        'LabelH
        '
        Me.LabelH.AutoSize = True
        Me.LabelH.Location = New System.Drawing.Point(8, 200)
        Me.LabelH.Name = "LabelH"
        Me.LabelH.Text = "Spessore"
        '
        'ucH
        '
        Me.ucH.Location = New System.Drawing.Point(110, 194)
        Me.ucH.Name = "ucH"
        Me.ucH.Size = New System.Drawing.Size(200, 24)
        Me.ucH.TabIndex = 2
        '
        'ButtonAggiungi
        '
        Me.ButtonAggiungi.Location = New System.Drawing.Point(316, 164)
        Me.ButtonAggiungi.Name = "ButtonAggiungi"
        Me.ButtonAggiungi.Size = New System.Drawing.Size(96, 24)
        Me.ButtonAggiungi.TabIndex = 3
        Me.ButtonAggiungi.Text = "Aggiungi"
        Me.ButtonAggiungi.UseVisualStyleBackColor = True
        '
        'ButtonElimina
        '
        Me.ButtonElimina.Location = New System.Drawing.Point(316, 194)
        Me.ButtonElimina.Name = "ButtonElimina"
        Me.ButtonElimina.Size = New System.Drawing.Size(96, 24)
        Me.ButtonElimina.TabIndex = 4
        Me.ButtonElimina.Text = "Elimina"
        Me.ButtonElimina.UseVisualStyleBackColor = True
        '
        'GroupBoxVerifica
        '
        Me.GroupBoxVerifica.Controls.Add(Me.cbStratoVerifica)
        Me.GroupBoxVerifica.Controls.Add(Me.RadioButton2)
        Me.GroupBoxVerifica.Controls.Add(Me.RadioButton1)
        Me.GroupBoxVerifica.Location = New System.Drawing.Point(8, 292)
        Me.GroupBoxVerifica.Name = "GroupBoxVerifica"
        Me.GroupBoxVerifica.Size = New System.Drawing.Size(420, 76)
        Me.GroupBoxVerifica.TabIndex = 2
        Me.GroupBoxVerifica.TabStop = False
        Me.GroupBoxVerifica.Text = "Terreno di verifica"
        '
        'RadioButton1
        '
        Me.RadioButton1.AutoSize = True
        Me.RadioButton1.Checked = True
        Me.RadioButton1.Location = New System.Drawing.Point(8, 20)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.TabIndex = 0
        Me.RadioButton1.TabStop = True
        Me.RadioButton1.Text = "Omogeneizza gli strati"
        Me.RadioButton1.UseVisualStyleBackColor = True
        '
        'RadioButton2
        '
        Me.RadioButton2.AutoSize = True
        Me.RadioButton2.Location = New System.Drawing.Point(8, 46)
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.TabIndex = 1
        Me.RadioButton2.Text = "Strato di verifica"
        Me.RadioButton2.UseVisualStyleBackColor = True
        '
        'cbStratoVerifica
        '
        Me.cbStratoVerifica.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbStratoVerifica.Enabled = False
        Me.cbStratoVerifica.Location = New System.Drawing.Point(160, 44)
        Me.cbStratoVerifica.Name = "cbStratoVerifica"
        Me.cbStratoVerifica.Size = New System.Drawing.Size(200, 21)
        Me.cbStratoVerifica.TabIndex = 2
        '
        'GroupBoxFalda
        '
        Me.GroupBoxFalda.Controls.Add(Me.ucProfonditaFaldaCND)
        Me.GroupBoxFalda.Controls.Add(Me.CheckFaldaCND)
        Me.GroupBoxFalda.Controls.Add(Me.ucProfonditaFaldaCD)
        Me.GroupBoxFalda.Controls.Add(Me.CheckFaldaCD)
        Me.GroupBoxFalda.Location = New System.Drawing.Point(8, 374)
        Me.GroupBoxFalda.Name = "GroupBoxFalda"
        Me.GroupBoxFalda.Size = New System.Drawing.Size(420, 80)
        Me.GroupBoxFalda.TabIndex = 3
        Me.GroupBoxFalda.TabStop = False
        Me.GroupBoxFalda.Text = "Falda"
        '
        'CheckFaldaCD
        '
        Me.CheckFaldaCD.AutoSize = True
        Me.CheckFaldaCD.Location = New System.Drawing.Point(8, 22)
        Me.CheckFaldaCD.Name = "CheckFaldaCD"
        Me.CheckFaldaCD.TabIndex = 0
        Me.CheckFaldaCD.Text = "Condizioni drenate"
        Me.CheckFaldaCD.UseVisualStyleBackColor = True
        '
        'ucProfonditaFaldaCD
        '
        Me.ucProfonditaFaldaCD.Enabled = False
        Me.ucProfonditaFaldaCD.Location = New System.Drawing.Point(200, 18)
        Me.ucProfonditaFaldaCD.Name = "ucProfonditaFaldaCD"
        Me.ucProfonditaFaldaCD.Size = New System.Drawing.Size(200, 24)
        Me.ucProfonditaFaldaCD.TabIndex = 1
        '
        'CheckFaldaCND
        '
        Me.CheckFaldaCND.AutoSize = True
        Me.CheckFaldaCND.Location = New System.Drawing.Point(8, 52)
        Me.CheckFaldaCND.Name = "CheckFaldaCND"
        Me.CheckFaldaCND.TabIndex = 2
        Me.CheckFaldaCND.Text = "Condizioni non drenate"
        Me.CheckFaldaCND.UseVisualStyleBackColor = True
        '
        'ucProfonditaFaldaCND
        '
        Me.ucProfonditaFaldaCND.Enabled = False
        Me.ucProfonditaFaldaCND.Location = New System.Drawing.Point(200, 48)
        Me.ucProfonditaFaldaCND.Name = "ucProfonditaFaldaCND"
        Me.ucProfonditaFaldaCND.Size = New System.Drawing.Size(200, 24)
        Me.ucProfonditaFaldaCND.TabIndex = 3
        '
        'LabelCedimento
        '
        Me.LabelCedimento.AutoSize = True
        Me.LabelCedimento.Location = New System.Drawing.Point(8, 466)
        Me.LabelCedimento.Name = "LabelCedimento"
        Me.LabelCedimento.Text = "Cedimento ammissibile"
        '
        'ucCedimento
        '
        Me.ucCedimento.Location = New System.Drawing.Point(200, 460)
        Me.ucCedimento.Name = "ucCedimento"
        Me.ucCedimento.Size = New System.Drawing.Size(200, 24)
        Me.ucCedimento.TabIndex = 4
        '
        'frmSchedaStratigrafia
        '
        Me.ClientSize = New System.Drawing.Size(440, 500)
        Me.Controls.Add(Me.Panel1)
        Me.Name = "frmSchedaStratigrafia"
        Me.Text = "Stratigrafia"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.GroupBoxStrati.ResumeLayout(False)
        Me.GroupBoxStrati.PerformLayout()
        Me.GroupBoxVerifica.ResumeLayout(False)
        Me.GroupBoxVerifica.PerformLayout()
        Me.GroupBoxFalda.ResumeLayout(False)
        Me.GroupBoxFalda.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
