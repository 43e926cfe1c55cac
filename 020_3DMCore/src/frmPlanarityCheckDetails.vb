''' <summary>
''' Lists, for one wall element, each node's distance from the element's plane (its local z in
''' the wall's main reference system) as WallElement.CheckPlanarity measures them.
''' </summary>
Public Class frmPlanarityCheckDetails
    Inherits ThemeManagementUI.FormBase

    Friend WithEvents ListView1 As ListView

    Public Sub New()
        ListView1 = New ListView
        ListView1.Dock = DockStyle.Fill
        ListView1.View = View.Details
        ListView1.FullRowSelect = True
        ListView1.Columns.Add("Node", 120)
        ListView1.Columns.Add("x", 90)
        ListView1.Columns.Add("y", 90)
        ListView1.Columns.Add("z", 90)
        Me.Controls.Add(ListView1)
        Me.ClientSize = New Size(420, 300)
        Me.StartPosition = FormStartPosition.CenterParent
    End Sub

    Public Sub Prepare(ByVal e As WallElement)
        Me.Text = "3DMacro | " & e.ElementName(False)
        ListView1.Items.Clear()
        ThemeManagementUI.ColorManagement.ApplyThemeToControl(Me)
    End Sub

    ''' <summary>
    ''' Adds one row: the node and its local coordinates (z is the distance from the plane).
    ''' </summary>
    Public Sub Add(ByVal n As Node, ByVal p As BaseLyr.Vector3F)
        With ListView1.Items.Add(n.ElementIdString)
            .SubItems.Add(BaseLyr.UtilBase.FormatStd(p.x))
            .SubItems.Add(BaseLyr.UtilBase.FormatStd(p.y))
            .SubItems.Add(BaseLyr.UtilBase.FormatStd(p.z))
        End With
    End Sub

End Class
