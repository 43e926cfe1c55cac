''' <summary>
''' Input box for the reinforcement of a section, hosted by frmRebarBox: a longitudinal rebar
''' string (ReinforcementInput1) and a stirrup set chosen in ComboBox1 with its step
''' (UnitsControl1), diameter (NumericUpDown4) and legs along V and H (NumericUpDown5 and 6). The
''' buttons only raise events; the host reads the values.
''' </summary>
Public Class RebarBox
    Inherits System.Windows.Forms.UserControl

    Public Event AddClick()
    Public Event AddAndCloseClick()
    Public Event AddStirrupClick()
    Public Event AddStirrupAndCloseClick()
    Public Event RemoveStirrupClick()

    Friend WithEvents ReinforcementInput1 As ReinforcementInput
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents UnitsControl1 As UnitsControl
    Friend WithEvents NumericUpDown4 As System.Windows.Forms.NumericUpDown
    Friend WithEvents NumericUpDown5 As System.Windows.Forms.NumericUpDown
    Friend WithEvents NumericUpDown6 As System.Windows.Forms.NumericUpDown
    Friend WithEvents ButtonAdd As System.Windows.Forms.Button
    Friend WithEvents ButtonAddAndClose As System.Windows.Forms.Button
    Friend WithEvents ButtonAddStirrup As System.Windows.Forms.Button
    Friend WithEvents ButtonAddStirrupAndClose As System.Windows.Forms.Button
    Friend WithEvents ButtonRemoveStirrup As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label

    Public Sub New()
        InitializeComponent()
        InitDictionary()
    End Sub

    Private Sub InitializeComponent()
        ReinforcementInput1 = New ReinforcementInput
        ComboBox1 = New System.Windows.Forms.ComboBox
        UnitsControl1 = New UnitsControl
        NumericUpDown4 = New System.Windows.Forms.NumericUpDown
        NumericUpDown5 = New System.Windows.Forms.NumericUpDown
        NumericUpDown6 = New System.Windows.Forms.NumericUpDown
        ButtonAdd = New System.Windows.Forms.Button
        ButtonAddAndClose = New System.Windows.Forms.Button
        ButtonAddStirrup = New System.Windows.Forms.Button
        ButtonAddStirrupAndClose = New System.Windows.Forms.Button
        ButtonRemoveStirrup = New System.Windows.Forms.Button
        Label1 = New System.Windows.Forms.Label
        Label2 = New System.Windows.Forms.Label
        Label3 = New System.Windows.Forms.Label
        Label4 = New System.Windows.Forms.Label
        Label5 = New System.Windows.Forms.Label
        Label6 = New System.Windows.Forms.Label
        SuspendLayout()
        ReinforcementInput1.Name = "ReinforcementInput1" : ComboBox1.Name = "ComboBox1" : UnitsControl1.Name = "UnitsControl1" : NumericUpDown4.Name = "NumericUpDown4"
        NumericUpDown5.Name = "NumericUpDown5" : NumericUpDown6.Name = "NumericUpDown6" : ButtonAdd.Name = "ButtonAdd" : ButtonAddAndClose.Name = "ButtonAddAndClose"
        ButtonAddStirrup.Name = "ButtonAddStirrup" : ButtonAddStirrupAndClose.Name = "ButtonAddStirrupAndClose" : ButtonRemoveStirrup.Name = "ButtonRemoveStirrup" : Label1.Name = "Label1"
        Label2.Name = "Label2" : Label3.Name = "Label3" : Label4.Name = "Label4" : Label5.Name = "Label5"
        Label6.Name = "Label6"

        Place(Label1, "Armature longitudinali", 4, 6)
        ReinforcementInput1.SetBounds(130, 2, 196, 22)
        ButtonAdd.SetBounds(130, 28, 96, 23) : ButtonAdd.Text = "Aggiungi"
        ButtonAddAndClose.SetBounds(230, 28, 96, 23) : ButtonAddAndClose.Text = "Aggiungi e chiudi"

        Place(Label2, "Staffe", 4, 62)
        ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        ComboBox1.SetBounds(130, 58, 196, 21)
        Place(Label3, "Passo", 4, 88)
        UnitsControl1.SetBounds(130, 84, 96, 22)
        Place(Label4, "Diametro [mm]", 4, 114)
        NumericUpDown4.SetBounds(130, 110, 60, 20)
        NumericUpDown4.Minimum = 4 : NumericUpDown4.Maximum = 40 : NumericUpDown4.Value = 8
        Place(Label5, "Bracci V", 4, 140)
        NumericUpDown5.SetBounds(70, 136, 50, 20)
        NumericUpDown5.Minimum = 1 : NumericUpDown5.Maximum = 20 : NumericUpDown5.Value = 2
        Place(Label6, "Bracci H", 130, 140)
        NumericUpDown6.SetBounds(196, 136, 50, 20)
        NumericUpDown6.Minimum = 1 : NumericUpDown6.Maximum = 20 : NumericUpDown6.Value = 2
        ButtonAddStirrup.SetBounds(4, 166, 104, 23) : ButtonAddStirrup.Text = "Aggiungi staffe"
        ButtonAddStirrupAndClose.SetBounds(112, 166, 110, 23) : ButtonAddStirrupAndClose.Text = "Aggiungi e chiudi"
        ButtonRemoveStirrup.SetBounds(226, 166, 100, 23) : ButtonRemoveStirrup.Text = "Rimuovi staffe"

        Controls.AddRange(New System.Windows.Forms.Control() {Label1, ReinforcementInput1, ButtonAdd, ButtonAddAndClose, Label2, ComboBox1, Label3, UnitsControl1,
                          Label4, NumericUpDown4, Label5, NumericUpDown5, Label6, NumericUpDown6, ButtonAddStirrup, ButtonAddStirrupAndClose, ButtonRemoveStirrup})
        Size = New System.Drawing.Size(332, 195)
        ResumeLayout(False)
    End Sub

    Private Sub Place(l As System.Windows.Forms.Label, txt As String, x As Integer, y As Integer)
        l.AutoSize = True
        l.Location = New System.Drawing.Point(x, y)
        l.Text = txt
    End Sub

    Private Sub InitDictionary()
        For Each c As System.Windows.Forms.Control In New System.Windows.Forms.Control() {Label1, Label2, Label3, Label4, Label5, Label6, ButtonAdd, ButtonAddAndClose, ButtonAddStirrup, ButtonAddStirrupAndClose, ButtonRemoveStirrup}
            Dim txt As String = lang3dm.Language.GetFromDictionary("RebarBox", c.Name, "Text", "Controls")
            If Not String.IsNullOrEmpty(txt) Then c.Text = txt
        Next
    End Sub

    ''' <summary>
    ''' Lists the stirrup sets of sec in ComboBox1 and selects the first. With OnlyStirrups the
    ''' longitudinal rebar input is disabled.
    ''' </summary>
    Public Sub Prepare(ByVal sec As Section, Optional OnlyStirrups As Boolean = False)
        ComboBox1.Items.Clear()
        If sec IsNot Nothing AndAlso sec.StirrupSets IsNot Nothing Then
            For Each ss As SectionShapeStirrupSet In sec.StirrupSets
                ComboBox1.Items.Add(ss.Description)
            Next
        End If
        If ComboBox1.Items.Count > 0 Then ComboBox1.SelectedIndex = 0
        If sec IsNot Nothing Then UnitsControl1.PrepareLen(sec.Model)
        ReinforcementInput1.Enabled = Not OnlyStirrups
        ButtonAdd.Enabled = Not OnlyStirrups
        ButtonAddAndClose.Enabled = Not OnlyStirrups
    End Sub

    Private Sub ButtonAdd_Click(sender As Object, e As EventArgs) Handles ButtonAdd.Click
        RaiseEvent AddClick()
    End Sub
    Private Sub ButtonAddAndClose_Click(sender As Object, e As EventArgs) Handles ButtonAddAndClose.Click
        RaiseEvent AddAndCloseClick()
    End Sub
    Private Sub ButtonAddStirrup_Click(sender As Object, e As EventArgs) Handles ButtonAddStirrup.Click
        RaiseEvent AddStirrupClick()
    End Sub
    Private Sub ButtonAddStirrupAndClose_Click(sender As Object, e As EventArgs) Handles ButtonAddStirrupAndClose.Click
        RaiseEvent AddStirrupAndCloseClick()
    End Sub
    Private Sub ButtonRemoveStirrup_Click(sender As Object, e As EventArgs) Handles ButtonRemoveStirrup.Click
        RaiseEvent RemoveStirrupClick()
    End Sub

End Class
