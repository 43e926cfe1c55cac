Imports Excel = Microsoft.Office.Interop.Excel

' The node tables of the group-response export: displacements and inter-storey drift.
Partial Public Class ExcelOutputManager

    ''' <summary>
    ''' One row per node of each panel of the group (sheet "Spostamenti"): the node's position and
    ''' its displacement at the step the model was set to, in cm.
    ''' </summary>
    Private Sub WriteTableDispl(ByVal ws As Excel.Worksheet, ByRef riga As Integer, ByVal it As AnStepItem, ByVal group As _3DMCore.ElementGroup)
        For Each p As _3DMCore.Panel In group.Panels
            For i As Integer = 0 To p.nNodes - 1
                Dim n As _3DMCore.Node = p.Node(i)
                Me.AddRowData(ws, riga, it.Analysis.Name, it.StepAnalysis, group.Name,
                              p.ElementName(False), p.Id, n.ElementName(False),
                              n.x, n.y, n.z, p.CurrentXDeformation(i), p.CurrentYDeformation(i), p.CurrentZDeformation(i))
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
        Dim p0 As _3DMCore.Panel = Nothing, p1 As _3DMCore.Panel = Nothing, i0 As Integer, i1 As Integer
        For Each p As _3DMCore.Panel In group.Panels
            For i As Integer = 0 To p.nNodes - 1
                Dim n As _3DMCore.Node = p.Node(i)
                If n0 Is Nothing OrElse n.z < n0.z Then n0 = n : p0 = p : i0 = i
                If n1 Is Nothing OrElse n.z > n1.z Then n1 = n : p1 = p : i1 = i
            Next
        Next
        If n0 Is Nothing OrElse n1.z - n0.z <= 0 Then Exit Sub
        Dim dz As Single = n1.z - n0.z
        Me.AddRowData(ws, riga, it.Analysis.Name, it.StepAnalysis, group.Name,
                      n0.ElementName(False), n0.x, n0.y, n0.z,
                      n1.ElementName(False), n1.x, n1.y, n1.z, dz,
                      (p1.CurrentXDeformation(i1) - p0.CurrentXDeformation(i0)) / dz,
                      (p1.CurrentYDeformation(i1) - p0.CurrentYDeformation(i0)) / dz)
    End Sub
End Class
