Imports System.IO
Imports System.Windows.Forms
Imports _3DMCore

' Plays MainForm for the tests: the desktop model constructor queues UI orders and waits until
' MainForm's order timer takes them, one per tick, last first (MainForm.17.vb tmrOrder_Tick). The
' model's own ModelPostProcessor stands for the one PushsetUI would create.
Friend Module TestHost

    Friend Function NewModel(f As Form) As Model
        ' The town tables (res/geo) and textures are not shipped: a region file with one town and
        ' blank images stand for them.
        Dim data As String = Path.Combine(Path.GetTempPath(), "3dmdata" & Guid.NewGuid().ToString("N")) & "/"
        Directory.CreateDirectory(data & "res/geo")
        Directory.CreateDirectory(data & "res/textures")
        For Each t As String In {"1", "2", "3", "4", "5", "6", "7", "21", "22", "23", "24", "25", "forati", "mattoni_semipieni", "conci_pietra_tenera"}
            Call New Drawing.Bitmap(1, 1).Save(data & "res/textures/tex_" & t & ".jpg")
        Next
        Call New Drawing.Bitmap(1, 1).Save(data & "res/textures/tex_bradetix.bmp")
        File.WriteAllBytes(data & "res/geo/r01_idx.dat", {4, 0, 0, 0, 65, 66, 67, 68, 0, 0, 0, 0})
        File.WriteAllBytes(data & "res/geo/r01_zone.dat", New Byte(7) {})
        BaseLyr.BaseMain.ApplicationDataFolder = data
        Dim orders As New Timer With {.Interval = 10}
        Dim ui As New MainUISettings(orders, New ListView, 100)
        AddHandler orders.Tick, Sub()
                                    orders.Stop()
                                    Dim q = ui.UIOrders.Orders
                                    If q.Count = 0 Then Return
                                    Dim o As UIOrder = q.UIOrderCollection(q.Count - 1)
                                    q.RemoveAt(q.Count - 1)
                                    If o.Type = UIOrders.UIOrdersEnum.CreateModelPostProcessor Then
                                        Dim m As Model = CType(CType(o.Arguments, Array).GetValue(0), Model)
                                        m.PostProcessor = New ModelPostProcessor(m)
                                    End If
                                End Sub
        Return New Model(f, New PictureBox, New Timer, New ToolStripLabel, New Timer, New Timer, ui,
                         New SplitContainer, New Timer, New PictureBox, New TreeView, Nothing)
    End Function

End Module
