Imports System.IO
Imports System.Windows.Forms
Imports _3DMCore

' The tests share the program's global state (FormWait, BaseMain, the order timer): one at a time.
<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>

' Plays MainForm for the tests: the desktop model constructor queues UI orders and waits until
' MainForm's order timer takes them, one per tick, last first (MainForm.ElementCreationLoadsAndNotifyIcon.vb tmrOrder_Tick). The
' model's own ModelPostProcessor stands for the one PushsetUI would create.
Friend Module TestHost

    ' GDI+ under Mono opens the program's backslash paths as they are (MONO_IOMAP maps only managed
    ' file access), so each image is also written under the name with backslashes.
    Private Sub Blank(f As String)
        Call New Drawing.Bitmap(1, 1).Save(f)
        Call New Drawing.Bitmap(1, 1).Save(f.Replace("res/textures/", "res\textures\"))
    End Sub

    ' The user: answers each message box with its left button (OK alone, else No or Cancel) and
    ' keeps its text in Prompts.
    Friend ReadOnly Prompts As New List(Of String)

    Private Sub StartUser()
        Dim user As New Timer With {.Interval = 50}
        AddHandler user.Tick, Sub()
                                  For Each fo As Form In Application.OpenForms.Cast(Of Form).ToArray()
                                      If TypeOf fo Is ThemeManagementUI.CustomForm3 AndAlso fo.Visible Then
                                          Prompts.Add(fo.Controls.Find("TextLabel", True)(0).Text)
                                          CType(fo.Controls.Find("Button1", True)(0), Button).PerformClick()
                                      End If
                                  Next
                              End Sub
        user.Start()
    End Sub

    Friend Function NewModel(f As Form) As Model
        StartUser()
        ' The town tables (res/geo) and textures are not shipped: a region file with one town and
        ' blank images stand for them.
        Dim data As String = Path.Combine(Path.GetTempPath(), "3dmdata" & Guid.NewGuid().ToString("N")) & "/"
        Directory.CreateDirectory(data & "res/geo")
        Directory.CreateDirectory(data & "res/textures")
        For Each t As String In {"1", "2", "3", "4", "5", "6", "7", "21", "22", "23", "24", "25", "forati", "mattoni_semipieni", "conci_pietra_tenera"}
            Blank(data & "res/textures/tex_" & t & ".jpg")
        Next
        Blank(data & "res/textures/tex_bradetix.bmp")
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
