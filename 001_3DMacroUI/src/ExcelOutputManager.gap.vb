Imports Excel = Microsoft.Office.Interop.Excel

' The node tables of the group-response export: displacements and inter-storey drift.
Partial Public Class ExcelOutputManager

    ''' <summary>
    ''' One row per node of each panel of the group (sheet "Spostamenti"): the node's position and
    ''' its displacement (the panel's node offsets) at the step the model was set to, in cm.
    ''' </summary>
    Private Sub WriteTableDispl(ByVal ws As Excel.Worksheet, ByRef riga As Integer, ByVal it As AnStepItem, ByVal group As _3DMCore.ElementGroup)
        For Each p As _3DMCore.Panel In group.Panels
            For i As Integer = 0 To p.nNodes - 1
                Dim n As _3DMCore.Node = p.Node(i)
                Dim u As _3DMCore.NodeOffset = NodeOffsetOf(p, i)
                Me.AddRowData(ws, riga, it.Analysis.Name, it.StepAnalysis, group.Name,
                              p.ElementName(False), p.Id, n.ElementName(False),
                              n.x, n.y, n.z, u.DX, u.DY, u.DZ)
            Next
        Next
    End Sub

    ''' <summary>
    ''' One row per group (sheet "Drift"): the lowest and the highest node of its panels, their
    ''' height difference and the drift in X and Y (difference of the two displacements over it).
    ''' A group with no panel, or with all nodes at one height, writes no row.
    ''' </summary>
    Private Sub WriteTableDrift(ByVal ws As Excel.Worksheet, ByRef riga As Integer, ByVal it As AnStepItem, ByVal group As _3DMCore.ElementGroup)
        Dim n0 As _3DMCore.Node = Nothing, n1 As _3DMCore.Node = Nothing
        Dim u0 As _3DMCore.NodeOffset = Nothing, u1 As _3DMCore.NodeOffset = Nothing
        For Each p As _3DMCore.Panel In group.Panels
            For i As Integer = 0 To p.nNodes - 1
                Dim n As _3DMCore.Node = p.Node(i)
                If n0 Is Nothing OrElse n.z < n0.z Then n0 = n : u0 = NodeOffsetOf(p, i)
                If n1 Is Nothing OrElse n.z > n1.z Then n1 = n : u1 = NodeOffsetOf(p, i)
            Next
        Next
        If n0 Is Nothing OrElse n1.z - n0.z <= 0 Then Exit Sub
        Dim dz As Single = n1.z - n0.z
        Me.AddRowData(ws, riga, it.Analysis.Name, it.StepAnalysis, group.Name,
                      n0.ElementName(False), n0.x, n0.y, n0.z,
                      n1.ElementName(False), n1.x, n1.y, n1.z, dz,
                      (u1.DX - u0.DX) / dz, (u1.DY - u0.DY) / dz)
    End Sub

    ''' <summary>
    ''' The displacement of node i of a panel at the current step; zero when the panel has none.
    ''' </summary>
    Private Function NodeOffsetOf(ByVal p As _3DMCore.Panel, ByVal i As Integer) As _3DMCore.NodeOffset
        If p.NodeOffset IsNot Nothing AndAlso i < p.NodeOffset.Length AndAlso p.NodeOffset(i) IsNot Nothing Then Return p.NodeOffset(i)
        Return New _3DMCore.NodeOffset()
    End Function
End Class
