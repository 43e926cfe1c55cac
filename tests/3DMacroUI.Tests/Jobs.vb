Imports System.Windows.Forms

''' <summary>
''' The jobs, run on the program's thread through the main window's own controls; each writes down
''' what the tests check.
''' </summary>
Public Class Jobs

    Public Shared Sub Start(ByVal f As Facts)
        Dim mf As _3DMacroUI.MainForm = _3DMacroUI.Main.frmMain
        f("demo") = BaseLyr.BaseMain.Demo.ToString()
        f("visible") = mf.Visible.ToString()
        f("levels") = mf.model.Levels.Count.ToString()
        f("title") = mf.Text
    End Sub

End Class
