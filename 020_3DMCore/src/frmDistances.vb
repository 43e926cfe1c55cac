' Dialog that shows the coordinate differences and the distance between two model nodes chosen in
' two combo boxes. Prepare fills both lists with node names and picks defaults. Each change to
' either selection recomputes the labels through ComputeDistance, which turns the names back into
' nodes with GetNode.
Imports BaseLyr.UtilBase
Imports lang3dm


Public Class frmDistances
    Inherits ThemeManagementUI.FormBase

    '
    'Variables
    '
    Private model As Model


    '
    'constructor
    '
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Public Sub Prepare(ByVal m As Model)
        Dim n As Node
        model = m

        ComboBox1.Items.Clear()
        ComboBox2.Items.Clear()
        For Each n In model.Elements.Nodes
            ComboBox1.Items.Add(n.ElementName(False))
            ComboBox2.Items.Add(n.ElementName(False))
        Next
        ' When possible, two different nodes are preselected; with a single node both boxes point
        ' to it, and with none both stay empty.
        If model.Elements.Nodes.Count > 1 Then
            ComboBox1.SelectedIndex = 0
            ComboBox2.SelectedIndex = 1
        ElseIf model.Elements.Nodes.Count = 1 Then
            ComboBox1.SelectedIndex = 0
            ComboBox2.SelectedIndex = 0
        Else
            ComboBox1.SelectedIndex = -1
            ComboBox2.SelectedIndex = -1
        End If

        ' Setting SelectedIndex already raises the change handlers, but with no nodes the index
        ' stays at -1, so the labels are refreshed explicitly here.
        ComputeDistance()

        ThemeManagementUI.ColorManagement.ApplyThemeToControl(Me, False, False)
    End Sub


    Public Sub ComputeDistance()
        Dim l1, l2, l3 As Single
        Dim l As Single
        Dim n1, n2 As Node

        If ComboBox1.SelectedIndex < 0 Or ComboBox2.SelectedIndex < 0 Then
            ShowNotAvailable()
            Exit Sub
        End If

        n1 = GetNode(ComboBox1.SelectedItem, model)
        n2 = GetNode(ComboBox2.SelectedItem, model)

        ' A name that no longer resolves to a node shows dashes rather than stale values.
        If n1 Is Nothing Or n2 Is Nothing Then
            ShowNotAvailable()
            Exit Sub
        End If

        ' Deltas are the second node minus the first: nodes at (1, 2, 0) and (4, 6, 0) give DeltaX
        ' 3, DeltaY 4 and DeltaZ 0.
        l1 = n2.x - n1.x
        l2 = n2.y - n1.y
        l3 = n2.z - n1.z
        l = DistanceBetween(n1, n2)

        Label1.Text = "DeltaX = " & FormatStd(l1)
        Label2.Text = "DeltaY = " & FormatStd(l2)
        Label3.Text = "DeltaZ = " & FormatStd(l3)
        Label4.Text = Language.GetFromDictionary("frmDistances", "frmDistances_Msg001") & FormatStd(l)
    End Sub

    Private Sub ShowNotAvailable()
        Label1.Text = "DeltaX = --"
        Label2.Text = "DeltaY = --"
        Label3.Text = "DeltaZ = --"
        Label4.Text = Language.GetFromDictionary("frmDistances", "frmDistances_Msg002")
    End Sub


    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        ComputeDistance()
    End Sub

    Private Sub ComboBox2_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox2.SelectedIndexChanged
        ComputeDistance()
    End Sub
End Class
