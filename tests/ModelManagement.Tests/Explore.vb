Imports BaseLyr
Imports _3DMCore
Imports ModelManagement

Public Class Explore
    <Fact>
    Public Sub Probe()
        Dim tv As New TreeView
        Dim m As New Model(tv)
        Console.WriteLine("model ok")
        m.DefaultModel(tv)
        Console.WriteLine("default ok walls=" & m.Elements.Walls.Count & " levels=" & m.Levels.Count & " panelTemplates=" & m.Elements.PanelTemplates.Count)
    End Sub
End Class
