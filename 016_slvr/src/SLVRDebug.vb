''' <summary>
''' Opens the solver form modally with the given arguments, then disposes it.
''' </summary>
Public Module SLVRDebug
    Sub Start(ParamArray cmdArguments As String())
        Dim frmS As New slvrForm With {
            .DebugCmdArguments = cmdArguments
        }
        frmS.ShowDialog()
        frmS.Dispose()
    End Sub
End Module
