''' <summary>
''' The output parameters of the element groups: each group with the response parameters of its
''' scheme. DefaultOperations gives every group that has none its (empty) response scheme, and
''' UpdateElementGroupResponses recomputes the group responses of the analyses; Model runs both
''' after a model is loaded.
''' </summary>
Public Class frmOutputParameters
    Inherits ThemeManagementUI.FormBase

    Friend WithEvents TreeView1 As TreeView
    Private model As Model

    Public Sub New()
        TreeView1 = New TreeView
        TreeView1.Dock = DockStyle.Fill
        Me.Controls.Add(TreeView1)
        Me.ClientSize = New Size(420, 420)
        Me.StartPosition = FormStartPosition.CenterParent
        Me.Text = "3DMacro"
    End Sub

    Public Sub Prepare(ByVal m As Model)
        model = m
        TreeView1.Nodes.Clear()
        If model.Elements Is Nothing OrElse model.Elements.ElementGroups Is Nothing Then Return
        For Each g As ElementGroup In model.Elements.ElementGroups
            Dim tn As TreeNode = TreeView1.Nodes.Add(g.Name)
            If g.ResponseScheme IsNot Nothing Then g.ResponseScheme.FillWithElementGroupParameters(tn)
        Next
        TreeView1.ExpandAll()
    End Sub

    ''' <summary>
    ''' Every group of the model (not the multiple-selection helper) gets a response scheme.
    ''' </summary>
    Public Sub DefaultOperations()
        If model.Elements Is Nothing OrElse model.Elements.ElementGroups Is Nothing Then Return
        For Each g As ElementGroup In model.Elements.ElementGroups
            If g.ResponseScheme Is Nothing AndAlso Not g.IsMultipleSelection Then g.ResponseScheme = New ElementGroupResponseScheme(model, g)
        Next
    End Sub

    Public Function UpdateElementGroupResponses() As Integer
        Return model.UpdateElementGroupResponses()
    End Function

    Private Sub frmOutputParameters_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ThemeManagementUI.ColorManagement.ApplyThemeToControl(Me)
    End Sub

End Class
