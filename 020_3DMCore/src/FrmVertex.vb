' Turns three user-entered points into a new vertex on the model's first wall. Prepare stores the
' Model and sets up the eighteen input controls. Button1_Click reads them as three groups of six
' values. Each group goes to QuadCatchNode to get a node, and the three nodes go to AddVertex.
' Prepare must run before the button is clicked.
Imports lang3dm.Lang

Public Class FrmVertex
    ''' <summary>
    ''' Set only by Prepare; Button1_Click reaches the wall collection, the panel templates and the
    ''' rebuild calls through it.
    ''' </summary>
    Public m As Model

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim px1, py1, pz1, nx1, ny1, nz1 As Single
        Dim px2, py2, pz2, nx2, ny2, nz2 As Single
        Dim px3, py3, pz3, nx3, ny3, nz3 As Single

        px1 = UnitsControl1.GetValue(0)
        py1 = UnitsControl2.GetValue(0)
        pz1 = UnitsControl3.GetValue(0)
        ' The last three values of each group are read from controls in reverse order (6, 5, 4
        ' here), which Prepare sets up as plain numbers rather than lengths.
        nx1 = UnitsControl6.GetValue(0)
        ny1 = UnitsControl5.GetValue(0)
        nz1 = UnitsControl4.GetValue(0)
        ' The second plain value goes through CInt, which rounds half to even (2.5 gives 2, 3.5
        ' gives 4). The third only counts as nonzero (0.3 gives True, 0 gives False).
        Dim n1 = m.Elements.QuadCatchNode(1, px1, py1, pz1, 1, 0, 0, nx1, CInt(ny1), nz1 <> 0, False)

        px2 = UnitsControl12.GetValue(0)
        py2 = UnitsControl11.GetValue(0)
        pz2 = UnitsControl10.GetValue(0)
        nx2 = UnitsControl9.GetValue(0)
        ny2 = UnitsControl8.GetValue(0)
        nz2 = UnitsControl7.GetValue(0)
        Dim n2 = m.Elements.QuadCatchNode(1, px2, py2, pz2, 1, 0, 0, nx2, CInt(ny2), nz2 <> 0, False)

        px3 = UnitsControl18.GetValue(0)
        py3 = UnitsControl17.GetValue(0)
        pz3 = UnitsControl16.GetValue(0)
        nx3 = UnitsControl15.GetValue(0)
        ny3 = UnitsControl14.GetValue(0)
        nz3 = UnitsControl13.GetValue(0)
        Dim n3 = m.Elements.QuadCatchNode(1, px3, py3, pz3, 1, 0, 0, nx3, CInt(ny3), nz3 <> 0, False)

        ' The vertex always goes on wall index 0 and takes pastable format index 0.
        m.Elements.Walls.WallCollection(0).AddVertex(1, n1, n2, n3, 0, 0).Format = m.Elements.PanelTemplates.PastableFormatCollection(0)
        ' The geometric model is updated only after the vertex is added, and before RigeneraTutto
        ' runs.
        m.UpdateGeometricModel()

        m.RigeneraTutto()
    End Sub

    Public Sub Prepare(ByRef m_ As Model)
        Me.m = m_

        ' Positions use PrepareLen, and the other three values of each group use PreparePure, all
        ' with no validation.
        Me.UnitsControl1.PrepareLen(m, UnitsControl.ValidationType.None, 0, 1)
        Me.UnitsControl2.PrepareLen(m, UnitsControl.ValidationType.None, 0, 1)
        Me.UnitsControl3.PrepareLen(m, UnitsControl.ValidationType.None, 0, 1)
        Me.UnitsControl4.PreparePure(m, UnitsControl.ValidationType.None, 0, 1, "")
        Me.UnitsControl5.PreparePure(m, UnitsControl.ValidationType.None, 0, 1, "")
        Me.UnitsControl6.PreparePure(m, UnitsControl.ValidationType.None, 0, 1, "")

        Me.UnitsControl7.PreparePure(m, UnitsControl.ValidationType.None, 0, 1, "")
        Me.UnitsControl8.PreparePure(m, UnitsControl.ValidationType.None, 0, 1, "")
        Me.UnitsControl9.PreparePure(m, UnitsControl.ValidationType.None, 0, 1, "")
        Me.UnitsControl10.PrepareLen(m, UnitsControl.ValidationType.None, 0, 1)
        Me.UnitsControl11.PrepareLen(m, UnitsControl.ValidationType.None, 0, 1)
        Me.UnitsControl12.PrepareLen(m, UnitsControl.ValidationType.None, 0, 1)

        Me.UnitsControl13.PreparePure(m, UnitsControl.ValidationType.None, 0, 1, "")
        Me.UnitsControl14.PreparePure(m, UnitsControl.ValidationType.None, 0, 1, "")
        Me.UnitsControl15.PreparePure(m, UnitsControl.ValidationType.None, 0, 1, "")
        Me.UnitsControl16.PrepareLen(m, UnitsControl.ValidationType.None, 0, 1)
        Me.UnitsControl17.PrepareLen(m, UnitsControl.ValidationType.None, 0, 1)
        Me.UnitsControl18.PrepareLen(m, UnitsControl.ValidationType.None, 0, 1)
    End Sub

End Class
