Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms

' Plays the user around the program: the town tables (res/geo) are not shipped, so a one-town
' region file stands for them, and message boxes are closed (no answer given, unless Answer holds
' one) and their text kept.
Friend Module TestHost

    Friend Messages As New List(Of String)
    Friend Answer As DialogResult = DialogResult.None

    Friend Sub Start()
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
                                    If Answer = DialogResult.None Then d.Close() Else d.DialogResult = Answer
                                End Sub
        closer.Start()
    End Sub

    ' A control or tool of a form by its designer name (the designer fields are Friend).
    Friend Function Ctl(Of T)(frm As Object, name As String) As T
        Return CType(frm.GetType().GetProperty(name, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).GetValue(frm), T)
    End Function

    ' Closes the next modal window of type T once shown, handing it to look first.
    Friend Sub WhenShown(Of T As Form)(look As Action(Of T))
        Dim w As New Timer With {.Interval = 50}
        AddHandler w.Tick, Sub()
                               Dim d = Application.OpenForms.OfType(Of T).LastOrDefault(Function(x) x.Modal)
                               If d Is Nothing Then Return
                               w.Stop()
                               look(d)
                               If Not d.IsDisposed Then d.Close()
                           End Sub
        w.Start()
    End Sub

End Module
