' Dialog that gathers a name and a kind for a new element group, plus whether to add elements, and
' hands them back through public fields. Prepare or PrepareWB must run first, because the name
' suggestion on a kind change reads the stored model. Button1 copies the choices into the fields
' and sets Ok before closing, so callers should read them only when Ok is True.
Imports _3DMCore
Public Class frmNewGroup
    Inherits ThemeManagementUI.FormBase

    Dim model As Model
    Public _Name As String
    Public TypeGroup As _3DMCore.ElementGroup.TypeGroupEnum = ElementGroup.TypeGroupEnum.MaschioMurario
    ''' <summary>
    ''' Stays False when the dialog is closed any way other than Button1.
    ''' </summary>
    Public Ok As Boolean = False

    Public AddElement As Boolean
    Public Sub New()

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        ThemeManagementUI.ColorManagement.ApplyThemeToControl(Me)

        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().

    End Sub
    Sub Prepare(ByVal _model As _3DMCore.Model, ByVal s As String)
        model = _model
        _Name = s
        TextBox1.Text = s
        ' Moving the selection to 0 from another index raises SelectedIndexChanged, which replaces
        ' the text set just above with a generated name.
        ComboBox1.SelectedIndex = 0
        CheckBox1.Checked = True
        ThemeManagementUI.ColorManagement.ApplyThemeToControl(Me)
    End Sub
    Sub PrepareWB(ByVal _model As _3DMCore.Model, ByVal s As String)
        model = _model
        _Name = s
        TextBox1.Text = s

        ' Only one entry is left, so only index 0 can be chosen and TypeGroup always becomes
        ' MaschioMurario.
        ComboBox1.Items.Clear()
        ComboBox1.Items.Add("Maschio murario")


        ComboBox1.SelectedIndex = 0
        CheckBox1.Checked = True
        ThemeManagementUI.ColorManagement.ApplyThemeToControl(Me)
    End Sub
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        _Name = TextBox1.Text
        ' Any other index, including -1 for no selection, falls back to MaschioMurario.
        Select Case ComboBox1.SelectedIndex
            Case 0
                TypeGroup = ElementGroup.TypeGroupEnum.MaschioMurario
            Case 1
                TypeGroup = ElementGroup.TypeGroupEnum.FasciaMuraria
            Case 2
                TypeGroup = ElementGroup.TypeGroupEnum.NodeMurario
            Case 3
                TypeGroup = ElementGroup.TypeGroupEnum.Trave
            Case 4
                TypeGroup = ElementGroup.TypeGroupEnum.Colonna
            Case 5
                TypeGroup = ElementGroup.TypeGroupEnum.Solaio
            Case Else
                TypeGroup = ElementGroup.TypeGroupEnum.MaschioMurario
        End Select

        Ok = True
        AddElement = CheckBox1.Checked
        Me.Close()
    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged

        Select Case ComboBox1.SelectedIndex
            Case 0
                TextBox1.Text = "Maschio"
            Case 1
                TextBox1.Text = "Fascia"
            Case 2
                TextBox1.Text = "NodoMurario"
            Case 3
                TextBox1.Text = "Trave"
            Case 4
                TextBox1.Text = "Colonna"
            Case 5
                TextBox1.Text = "Solaio"
        End Select
        ' For example, with 4 existing groups and index 3 the text becomes Trave5; an index
        ' outside 0–5 keeps the old text and appends the number to it.
        TextBox1.Text += (model.Elements.ElementGroups.Count + 1).ToString

    End Sub
End Class
