Imports System.IO
Imports System.Reflection
Imports Xunit

''' <summary>
''' slvr.exe started as the modelling program's frmRun starts it, on a small data file written by
''' hand; its solver.log is then read back by frmEndRun.Prepare.
''' </summary>
Public Class SlvrRunTests

    Private Shared ReadOnly Bin As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "bin"))

    Private Const DataText As String =
        "[Model]" & vbLf & "Set {" & vbLf & "    ID = casa" & vbLf & "    Seismic = (300,600)" & vbLf & "}" & vbLf &
        "[Walls]" & vbLf & "Add {" & vbLf & "    ID = 1" & vbLf & "}" & vbLf &
        "[Static]" & vbLf & "Add {" & vbLf & "    ID = PX 1" & vbLf & "    MaxSteps = 5" & vbLf & "    Exec = 1" & vbLf & "}" & vbLf &
        "AddModelJoint {" & vbLf & "    ID_J = 1" & vbLf & "}" & vbLf &
        "Add {" & vbLf & "    ID = PX 1 D" & vbLf & "    MaxSteps = 3" & vbLf & "    Exec = 1" & vbLf & "}" & vbLf

    ' 13 lines per analysis: name, four grid columns, direction, force phase and steps,
    ' displacement phase and steps, initial analysis and its N, model joints.
    Private Const SessionText As String = "PX 1" & vbLf & "Pushover" & vbLf & "1" & vbLf & "1" & vbLf & "" & vbLf & "0" & vbLf &
        "PX 1" & vbLf & "5" & vbLf & "PX 1 D" & vbLf & "3" & vbLf & "" & vbLf & "0" & vbLf & "1" & vbLf

    Private Shared Function RunSlvr(writeData As Boolean) As String
        Dim work As String = Path.Combine(Path.GetTempPath(), "slvr run " & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(work)
        Dim dataFile As String = Path.Combine(work, "3dm1.tmp")
        If writeData Then File.WriteAllText(dataFile, DataText)
        File.WriteAllText(Path.Combine(work, "session.log"), SessionText)

        Using p As New Process()
            p.StartInfo.FileName = "mono"
            p.StartInfo.Arguments = Path.Combine(Bin, "slvr.exe") & " " & work.Replace(" ", "@") & " " & dataFile.Replace(" ", "@") & " Analisi it 0 last"
            p.StartInfo.WorkingDirectory = Bin
            p.StartInfo.UseShellExecute = False
            p.Start()
            Assert.True(p.WaitForExit(120000), "slvr.exe did not end")
            Assert.Equal(0, p.ExitCode)
        End Using
        Return work
    End Function

    Private Shared Function EndRunAnalyses(work As String) As List(Of slvr.AnItem)
        Dim frm As New slvr.frmEndRun
        frm.Prepare(work, "", "")
        Dim field As FieldInfo = GetType(slvr.frmEndRun).GetField("analyses", BindingFlags.NonPublic Or BindingFlags.Instance)
        Return CType(field.GetValue(frm), List(Of slvr.AnItem))
    End Function

    <Fact>
    Public Sub RunEndsWithSolverLogRecordsForBothPhases()
        Dim work As String = RunSlvr(True)

        Dim analyses As List(Of slvr.AnItem) = EndRunAnalyses(work)

        Assert.Equal(1, analyses.Count)
        Assert.Equal(slvr.AnItem.anExec, analyses(0).ForceAnalysisState())
        Assert.Equal(5, analyses(0).ForceAnalysisNStepEval)
        Assert.Equal(0, analyses(0).SolverEndCode())
        Assert.Equal(slvr.AnItem.anExec, analyses(0).DisplacementAnalysisState())
        Assert.Equal(3, analyses(0).DisplacementAnalysisNStepEval)
    End Sub

    <Fact>
    Public Sub MissingDataFileStillEndsWithSolverLogAndNothingExecuted()
        Dim work As String = RunSlvr(False)

        Assert.True(File.Exists(Path.Combine(work, "solver.log")))
        Dim analyses As List(Of slvr.AnItem) = EndRunAnalyses(work)
        Assert.Equal(slvr.AnItem.anNotExec, analyses(0).ForceAnalysisState())
        Assert.Equal(slvr.AnItem.anNotExec, analyses(0).DisplacementAnalysisState())
    End Sub

    ''' <summary>
    ''' The end-of-run window after a run in a folder with a space: its summary panel, then the
    ''' analysis' panel (Mono does not bring back a collapsed panel by itself); closing it restarts the
    ''' program (here a script that writes down its arguments) on the model in the "@" form.
    ''' </summary>
    <Fact>
    Public Sub EndRunWindowShowsItsPanelsAndRestartsOnTheModel()
        Dim work As String = RunSlvr(True)
        Dim gui As String = Path.Combine(work, "gui.sh")
        File.WriteAllText(gui, "#!/bin/sh" & vbLf & "echo ""$2"" > """ & Path.Combine(work, "args.txt") & """" & vbLf)
        Process.Start("chmod", "+x """ & gui & """").WaitForExit()
        Dim tdm As String = Path.Combine(work, "casa 1.tdm")
        Dim frm As New slvr.frmEndRun
        frm.Prepare(work, tdm, gui)
        Dim split As Func(Of String, SplitContainer) = Function(n) CType(GetType(slvr.frmEndRun).GetProperty(n, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(frm), SplitContainer)
        Dim summary As Boolean() = {split("SplitContainer2").Panel1Collapsed, split("SplitContainer2").Panel2Collapsed}
        Dim list As ListBox = CType(GetType(slvr.frmEndRun).GetProperty("ListBox1", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(frm), ListBox)
        list.SelectedIndex = 1
        Dim detail As Boolean() = {split("SplitContainer2").Panel1Collapsed, split("SplitContainer2").Panel2Collapsed}
        frm.Show()
        frm.Close()
        Dim args As String = Path.Combine(work, "args.txt")
        For i As Integer = 1 To 100
            If File.Exists(args) AndAlso File.ReadAllText(args) <> "" Then Exit For
            Threading.Thread.Sleep(100)
        Next

        Assert.Equal({False, True}, summary)
        Assert.Equal("PX 1", list.SelectedItem.ToString())
        Assert.Equal({True, False}, detail)
        Assert.Equal(tdm.Replace(" ", "@"), File.ReadAllText(args).Trim())
    End Sub

End Class
