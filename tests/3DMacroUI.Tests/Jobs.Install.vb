Imports System.IO
Imports System.Reflection

Partial Public Class Jobs

    ''' <summary>
    ''' 3DMInit.exe, the file types' registration, run beside the program; then the program's own check of each
    ''' file type it needs (Main.CheckRegistryKey, which a start runs before it re-associates them).
    ''' </summary>
    Public Shared Function FileTypes(ByVal f As Facts) As IEnumerable(Of JobStep)
        Return {New JobStep("MainForm", Sub(w)
                                            Using p As Process = Process.Start(New ProcessStartInfo("mono", """" & Path.Combine(Application.StartupPath, "3DMInit.exe") & """") With {.UseShellExecute = False})
                                                p.WaitForExit()
                                            End Using
                                            f("open") = CStr(Microsoft.Win32.Registry.ClassesRoot.OpenSubKey("3DMacro.tdm\shell\open\command").GetValue(""))
                                            Dim check As MethodInfo = GetType(_3DMacroUI.Main).GetMethod("CheckRegistryKey", BindingFlags.NonPublic Or BindingFlags.Static)
                                            f("failing") = String.Join(",", {".tdm", ".3do", ".3dp", ".3dg", ".3dj", ".3bk", ".3dl", ".3de", ".3dn"}.Where(Function(x) Not CBool(check.Invoke(Nothing, {x}))))
                                        End Sub)}
    End Function

End Class
