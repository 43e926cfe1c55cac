Imports System.Reflection
Imports System.Text.RegularExpressions
Imports System.Windows.Forms
Imports _3DMacroUI

Partial Public Class Jobs

    ''' <summary>
    ''' The main window as it starts: the designer names of its menu items and tool buttons that show
    ''' no text, leaving out those named only by their type and a number.
    ''' </summary>
    Public Shared Function MainWindowTexts(ByVal f As Facts) As IEnumerable(Of JobStep)
        Return {New JobStep("MainForm", Sub(w)
                                            Dim empty As New List(Of String)
                                            For Each fi As FieldInfo In GetType(MainForm).GetFields(BindingFlags.Instance Or BindingFlags.NonPublic)
                                                Dim it As ToolStripItem = TryCast(fi.GetValue(Main), ToolStripItem)
                                                Dim name As String = fi.Name.TrimStart("_"c)
                                                If (TypeOf it Is ToolStripMenuItem OrElse TypeOf it Is ToolStripButton OrElse TypeOf it Is ToolStripDropDownButton) AndAlso
                                                   String.IsNullOrEmpty(it.Text) AndAlso Not Regex.IsMatch(name, "^ToolStrip(MenuItem|Button|SplitButton|DropDownButton)\d*$") Then empty.Add(name)
                                            Next
                                            f("empty") = String.Join(" ", empty)
                                            f("log") = Main.ApriIlFileLogToolStripMenuItem.Text
                                            f("modes") = Main.ModiEFrequenzeToolStripMenuItem.Text
                                        End Sub)}
    End Function

End Class
