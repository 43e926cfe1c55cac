Imports System.IO
Imports System.Diagnostics
Imports System.Text
Imports System.Threading.Tasks

Namespace SlvrRunner
    ''' <summary>
    ''' Runs an external executable from its working directory and appends a filtered log of its
    ''' output to slvr_monitor.log in workPath, across runs.
    ''' </summary>
    Public Class SlvrMonitor

        Private ReadOnly _executableName As String
        Private ReadOnly _workingDirectory As String
        Private ReadOnly _arguments As String
        Private ReadOnly _logFilePath As String

        Public Sub New(executableName As String, workingDirectory As String, arguments As String, ByVal workPath As String)
            _executableName = executableName
            _workingDirectory = workingDirectory
            _arguments = arguments
            _logFilePath = Path.Combine(workPath, "slvr_monitor.log")
        End Sub

        ''' <summary>
        ''' Starts the process and captures its output to a log file.
        ''' </summary>
        ''' <param name="waitForExit">If true, the method waits synchronously for the process to complete.</param>
        Public Sub StartAndMonitor(Optional waitForExit As Boolean = True)
            ' The executable must sit inside the working directory. A rooted _executableName is
            ' returned unchanged by Path.Combine.
            Dim executablePath = Path.Combine(_workingDirectory, _executableName)

            ' Pre-run check
            If Not File.Exists(executablePath) Then
                ' Logged before throwing so the log records the failure even if the caller catches
                ' the exception.
                LogMessage("[SYSTEM ERROR] Executable not found at path: " & executablePath)
                Throw New FileNotFoundException("Executable not found", executablePath)
            End If

            Dim startInfo As New ProcessStartInfo With {
                .FileName = executablePath,
                .Arguments = _arguments,
                .WorkingDirectory = _workingDirectory,
                .UseShellExecute = False,       ' Required for stream capture
                .RedirectStandardOutput = True,  ' Capture console output
                .RedirectStandardError = True,   ' Capture console errors
                .CreateNoWindow = True           ' Run silently in background
            }

            ' The header is written before the start, so a failed start still leaves its command
            ' line in the log.
            LogMessage("--- Starting session at " & DateTime.Now.ToString() & " ---")
            LogMessage($"Command: {_executableName} {_arguments}")
            LogMessage($"Directory: {_workingDirectory}")

            ' The process is disposed once it has been monitored to the end, or when its start fails
            Dim process As New Process()
                process.StartInfo = startInfo

                ' Handle data reception asynchronously
                AddHandler process.OutputDataReceived, AddressOf Process_OutputDataReceived
                ' Handlers are attached before BeginOutputReadLine. They run on background
                ' threads, hence the lock in LogMessage.
                AddHandler process.ErrorDataReceived, AddressOf Process_ErrorDataReceived

                Try
                    process.Start()

                    ' Begin asynchronous reading of stream
                    process.BeginOutputReadLine()
                    ' Both streams are read asynchronously. Reading only one could leave the child
                    ' blocked on a full pipe buffer for the other.
                    process.BeginErrorReadLine()

                    ' With waitForExit False, a background task waits for the child, logs its exit
                    ' code and then disposes the Process, so the redirected streams stay open.
                    If waitForExit Then
                        ' Parameterless WaitForExit also waits for the redirected streams to end,
                        ' so the last output lines are logged before the exit line.
                        process.WaitForExit()
                        Dim reason = GetExitCodeDescription(process.ExitCode)
                        LogMessage($"--- Session ended with exit code {process.ExitCode} ({reason}) ---")
                        process.Dispose()
                    Else
                        Task.Run(Sub()
                                     Try
                                         process.WaitForExit()
                                         Dim exitReason = GetExitCodeDescription(process.ExitCode)
                                         LogMessage($"--- Session ended with exit code {process.ExitCode} ({exitReason}) ---")
                                     Catch bgEx As Exception
                                         LogMessage("[SYSTEM EXCEPTION] Failed to monitor process: " & bgEx.Message)
                                     Finally
                                         process.Dispose()
                                     End Try
                                 End Sub)
                    End If
                Catch ex As Exception
                    LogMessage("[SYSTEM EXCEPTION] Failed to start or monitor process: " & ex.Message)
                    process.Dispose()
                    ' Rethrows after logging and keeps the original stack trace.
                    Throw
                End Try
        End Sub

        ''' <summary>
        ''' Translates numerical process exit codes into descriptive error reasons.
        ''' </summary>
        Private Function GetExitCodeDescription(exitCode As Integer) As String
            ' Small codes are read as Windows error numbers. Large negative codes are NTSTATUS
            ' values as the signed exit code reports them.
            Select Case exitCode
                Case 0
                    Return "Success / No Error"
                Case 1
                    Return "Incorrect function / Generic Error"
                Case 2
                    Return "File not found"
                Case 3
                    Return "Path not found"
                Case 5
                    Return "Access denied"
                Case 13
                    Return "Invalid data"
                Case 87
                    Return "Invalid parameter"
                Case 128
                    Return "No child processes to wait for"
                Case 255
                    Return "Extended generic error / Custom application failure"

                    ' Windows NTSTATUS codes as signed decimal values
                Case -1073741819 ' 0xC0000005
                    Return "Access Violation (Segmentation Fault)"
                Case -1073740791 ' 0xC0000409
                    Return "Stack Buffer Overrun"
                Case -1073740940 ' 0xC0000374
                    Return "Heap Corruption (Erroror manage memory)"
                Case -532462766 ' 0xE0434352
                    Return "Unhandled .NET Exception (Crash)"

                Case Else
                    Return "Unknown Custom Exit Code"
            End Select
        End Function

        ''' <summary>
        ''' Case-insensitive substring filter: "fail" also matches "failed" and "failure". All other
        ''' stdout lines are dropped.
        ''' </summary>
        Private Sub Process_OutputDataReceived(sender As Object, e As DataReceivedEventArgs)
            ' Log only lines that contain explicit error messages or errors context
            If Not String.IsNullOrEmpty(e.Data) Then
                Dim lowerData = e.Data.ToLowerInvariant()
                If lowerData.Contains("error") OrElse lowerData.Contains("exception") OrElse lowerData.Contains("warning") OrElse lowerData.Contains("fail") Then
                    LogMessage($"[STDOUT WARNING/ERROR] {e.Data}")
                End If
            End If
        End Sub

        Private Sub Process_ErrorDataReceived(sender As Object, e As DataReceivedEventArgs)
            ' Standard error stream is always an issue
            If Not String.IsNullOrEmpty(e.Data) Then
                LogMessage($"[STDERR] {e.Data}")
            End If
        End Sub

        ''' <summary>
        ''' Thread-safe disk writer for the monitor log file.
        ''' </summary>
        Private Sub LogMessage(message As String)
            Try
                Dim timestamp = DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss.fff")
                Dim fullMessage = $"[{timestamp}] {message}"

                ' Protect file writing using a lock for background thread safety
                SyncLock Me
                    File.AppendAllText(_logFilePath, fullMessage & Environment.NewLine, Encoding.UTF8)
                End SyncLock
            Catch innerEx As Exception
                ' Write silence if file access conflicts or permissions block
            End Try
        End Sub

    End Class
End Namespace
