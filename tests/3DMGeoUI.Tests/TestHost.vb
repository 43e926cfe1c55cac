Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports _3DMCore

' Plays MainForm and the user: the model constructor queues UI orders and waits until MainForm's
' order timer takes them (MainForm.ElementCreationLoadsAndNotifyIcon.vb tmrOrder_Tick); the town tables (res/geo) and textures
' are not shipped, so a one-town region file stands for the first, and the messages about the
' missing textures are closed as the user would; their text is kept.
Friend Module TestHost

    Friend Messages As New List(Of String)

    Friend Function NewModel(f As Form) As Model
        Dim data As String = Path.Combine(Path.GetTempPath(), "3dmdata" & Guid.NewGuid().ToString("N")) & "/"
        Directory.CreateDirectory(data & "res/geo")
        File.WriteAllBytes(data & "res/geo/r01_idx.dat", {4, 0, 0, 0, 65, 66, 67, 68, 0, 0, 0, 0})
        File.WriteAllBytes(data & "res/geo/r01_zone.dat", New Byte(7) {})
        BaseLyr.BaseMain.ApplicationDataFolder = data
        Dim closer As New Timer With {.Interval = 100}
        AddHandler closer.Tick, Sub()
                                    Dim d = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(x) x.Modal AndAlso x.GetType().Assembly Is GetType(ThemeManagementUI.ShowMessage).Assembly)
                                    If d Is Nothing Then Return
                                    Messages.Add(d.Controls.Find("TextLabel", True).Select(Function(c) c.Text).FirstOrDefault())
                                    d.Close()
                                End Sub
        closer.Start()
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

    ' A control or tool of a form by its designer name (the designer fields are Friend).
    Friend Function Ctl(Of T)(frm As Object, name As String) As T
        Return CType(frm.GetType().GetProperty(name, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).GetValue(frm), T)
    End Function

    ' Shows frm as the program does (ShowDialog) and does in it what the user does.
    Friend Sub Use(frm As Form, act As Action)
        Dim err As Exception = Nothing
        AddHandler frm.Shown, Sub() frm.BeginInvoke(Sub()
                                                         Try
                                                             act()
                                                         Catch ex As Exception
                                                             err = ex : frm.Close()
                                                         End Try
                                                     End Sub)
        frm.ShowDialog()
        If err IsNot Nothing Then Throw New Exception(frm.Text, err)
    End Sub

End Module
