Imports System.Windows.Forms
Imports _3DMCore

' The default model of MainForm's New command, built through the MainForm stand-in of the 020
' tests (TestHost). A message box the program opens is answered by closing it, as a user would.
Friend Module TestModel

    Private closer As Timer

    Friend Function NewModel(f As Form) As Model
        If closer Is Nothing Then
            closer = New Timer With {.Interval = 100}
            AddHandler closer.Tick, Sub()
                                        For Each d As Form In Application.OpenForms.Cast(Of Form).ToList()
                                            ' The modelling check's question has no close box: a test answers it.
                                            If d.Modal AndAlso Not TypeOf d Is msgModelingCheck Then d.Close()
                                        Next
                                    End Sub
            closer.Start()
        End If
        Dim m As Model = TestHost.NewModel(f)
        m.DefaultModel()
        Return m
    End Function

End Module
