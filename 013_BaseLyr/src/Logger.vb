Imports System.Text
Imports System.IO
Imports System.Reflection
Imports ThemeManagementUI

''' <summary>
''' Static-only log writer; the private constructor blocks instances. CreateInstance must run before
''' Log, since Log writes only to a file that already exists at _pathLogTextFile.
''' </summary>
Public NotInheritable Class Logger
    'Formato file di log .txt
    'DESCRIPTION INTESTAZIONE - GENERALMENTE PROGRAMMA + PERCORSOFILE .TXT
    'INFORMAZIONI SISTEMA
    'DATA ------- LIVELLO DEBUG ------- DESCRIZIONE EVENTO
    'DATA ------- LIVELLO DEBUG ------- DESCRIZIONE EVENTO

    'Variabili globali per il file di log
    Private Shared _pathLogTextFile As String 'Contiene il path del file di Log
    Private Shared streamw As IO.StreamWriter = Nothing
    Private Shared activeDir As String = "" 'Path del file
    Private Shared WriteStack As Boolean = True
    Private Shared ShowMessage As Boolean = True 'Indica se dopo aver quando viene inizializzato il file di log, devo
    Private Shared Err As Integer = 0

    Private Sub New()
    End Sub
    Public Shared Function PathLogTextFile() As String
        Return _pathLogTextFile
    End Function
    Private Shared Sub Init()
        ' Opening without the append flag overwrites any earlier log at the same path, so every
        ' CreateInstance starts a fresh file.
        Using w As New StreamWriter(_pathLogTextFile)
            Dim _date As String = String.Format("{0}", DateTime.Now).ToString()

            'creazione preambolo
            w.WriteLine("-------------------PREAMBOLO-------------------")
            w.WriteLine("3DMacro Log File.")
            w.WriteLine("In questo file sono riportate tutte le operazioni più critiche eseguite dall'applicazione")
            w.WriteLine(w.NewLine)
            'creazione informazioni di sistema
            w.WriteLine("------------INFORMAZIONI DI SISTEMA------------")
            w.WriteLine("Nome Utente:                " + System.Environment.UserName)
            w.WriteLine("Machine Name:               " + System.Environment.MachineName)
            w.WriteLine("OS Version:                 " + System.Environment.OSVersion.VersionString)
            w.WriteLine("Numero di processori:       " + System.Environment.ProcessorCount.ToString())
            'Indica la versione attualmente in esecuzione di Common Language Runtime
            w.WriteLine("CLR Version:                " + System.Environment.Version.ToString())
            w.WriteLine("Working set del processo:   " + System.Environment.WorkingSet.ToString())
            ' Only the preamble carries the date; each entry written by Log carries just the time
            ' of day.
            w.WriteLine("Date:                       " + _date)
            w.WriteLine("-------------------INIT------------------------")
        End Using
    End Sub

    ''' <summary>
    ''' Values outside the three known levels are reported as "NOT DETECTED" rather than failing.
    ''' </summary>
    Private Shared Function GetDebugLevel(ByVal level As DebugLevel) As String
        Dim livelloDebugString As String = "Critical Level: "
        Select Case level
            Case level.NORMAL
                livelloDebugString = livelloDebugString + "NORMAL"
            Case level.WARNING
                livelloDebugString = livelloDebugString + "WARNING"
            Case DebugLevel.CRITICAL
                livelloDebugString = livelloDebugString + "CRITICAL"
            Case Else
                livelloDebugString = livelloDebugString + "NOT DETECTED"
        End Select
        Return livelloDebugString
    End Function

    ''' <summary>
    ''' Reflection: il reflection non è altro che un meccanismo in grado di reperire informazioni riguardanti i tipi .net
    ''' Indipendentemente dall'assembly di appartenenza. Sostanzialmente il meccanismo estrae le informazioni contenute
    ''' nei metadati e le mette a disposizione dello sviluppatore
    ''' </summary>
    ''' <param name="o"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Shared Function Format(ByVal o As Object) As String
        ' o must not be Nothing, because GetType is called on it. GetFrame(2) skips this method
        ' and its direct caller, so it names the caller one level further up.
        Return "" & _
        "Object Reflection:          " + Environment.NewLine + _
        vbTab + "Name:                     " + o.GetType().Name + Environment.NewLine + _
        vbTab + "Namespace:                " + o.GetType().Namespace + Environment.NewLine + _
        vbTab + "Full Name:                " + o.GetType().FullName.ToString + Environment.NewLine + _
        vbTab + "Metodo chiamante:         " + New StackTrace().GetFrame(2).GetMethod.Name + Environment.NewLine + _
        vbTab + "Assemply:                 " + o.GetType().Assembly.ToString + Environment.NewLine + _
        vbTab + "Assembly Qualified Name:  " + o.GetType().AssemblyQualifiedName.ToString + Environment.NewLine + _
        vbTab + "Base Type:                " + o.GetType().BaseType.ToString + Environment.NewLine + _
        vbTab + "GUID type associated:     " + o.GetType().GUID.ToString + Environment.NewLine + _
        vbTab + "Is a class:               " + o.GetType().IsClass.ToString + Environment.NewLine + _
        vbTab + "Is an enumeration:        " + o.GetType().IsEnum.ToString + Environment.NewLine + _
        vbTab + "Is an interface:          " + o.GetType().IsInterface.ToString + Environment.NewLine
    End Function

    ''' <summary>
    ''' Metodo statico che crea il file di log e ne scrive il preambolo
    ''' </summary>
    ''' <param name="file">Percorso del file di log: CheckGlobals.project.PathLogFile</param>
    Public Shared Sub CreateInstance(ByVal file As String)
        ' The path must be set before Init, which reads _pathLogTextFile to create the file.
        _pathLogTextFile = file : Init()
    End Sub

    Private Shared Sub GetLocalVars(ByRef l_StackLog As StringBuilder)
        Dim currentProc As Process = Process.GetCurrentProcess
        ' Frame 3 is three calls above this method, counted from the caller of the ByRef overload.
        Dim m As System.Reflection.MethodBase = New StackTrace().GetFrame(3).GetMethod()
        Dim asm As System.Reflection.Assembly = m.Module.Assembly
        Dim asmType As System.Type = m.ReflectedType
        ' The cast needs frame 3 to be an ordinary method; a constructor there yields a
        ' ConstructorInfo, and the cast throws.
        Dim mi As System.Reflection.MethodInfo = DirectCast(New StackTrace().GetFrame(3).GetMethod(), System.Reflection.MethodInfo)
        GetLocalVars(asm, asmType, mi, l_StackLog)
    End Sub

    Private Shared Sub GetLocalVars(ByVal asm As System.Reflection.Assembly, ByVal asmType As System.Type, ByVal mi As System.Reflection.MethodInfo, ByRef l_StackLog As StringBuilder)
        ' GetMethodBody returns Nothing for methods without an IL body, such as abstract or extern
        ' ones.
        Dim curMethLocalVars As System.Collections.Generic.IList(Of System.Reflection.LocalVariableInfo) = mi.GetMethodBody.LocalVariables
        For Each lvi As System.Reflection.LocalVariableInfo In curMethLocalVars
            l_StackLog.AppendLine("+  IsPinned: " + lvi.IsPinned.ToString)
            l_StackLog.AppendLine("   LocalIndex: " + lvi.LocalIndex.ToString)
            l_StackLog.AppendLine("   LocalType.Module: " + lvi.LocalType.Module.ToString)
            l_StackLog.AppendLine("   LocalType.FullName: " + lvi.LocalType.FullName)
            l_StackLog.AppendLine("   ToString(): " + lvi.ToString)
        Next lvi
    End Sub


    ''' <summary>
    ''' Frames declared in Logger are dropped, so the logged stack starts at the code that called
    ''' Log.
    ''' </summary>
    Private Shared Function IsMethodToBeIncluded(ByVal p_StackMethod As StackFrame) As Boolean
        If p_StackMethod.GetMethod.DeclaringType Is GetType(Logger) Then Return False
        Return True
    End Function
    Private Shared Function MethodCallLog(ByVal p_MethodCall As StackFrame) As String
        Dim l_LogLine As New StringBuilder
        Dim l_LogMethod = p_MethodCall.GetMethod
        l_LogLine.Append(l_LogMethod.DeclaringType.ToString)
        l_LogLine.Append(".")
        l_LogLine.Append(p_MethodCall.GetMethod.Name)
        Dim l_MethodParams As ParameterInfo() = l_LogMethod.GetParameters()
        l_LogLine.Append("(")
        For l_Param = 0 To l_MethodParams.Length - 1
            If l_Param > 0 Then l_LogLine.Append(", ")
            Dim l_ParamInfo As ParameterInfo = l_MethodParams(l_Param)
            l_LogLine.Append(l_ParamInfo.ParameterType.Name)
            l_LogLine.Append(" ")
            l_LogLine.Append(l_ParamInfo.Name)
        Next
        l_LogLine.Append(")")
        Dim l_FileName As String = p_MethodCall.GetFileName()
        If Not String.IsNullOrEmpty(l_FileName) Then
            'GetFileName only returns a value if file was built with debugging info
            'and a PDB file is present when running the app
            l_LogLine.Append(" in ")
            l_LogLine.Append(l_FileName)
            l_LogLine.Append(": line ")
            l_LogLine.Append(p_MethodCall.GetFileLineNumber().ToString)
        End If
        Return l_LogLine.ToString
    End Function

    Private Shared Function CurrentStackCustomizedLog() As String
        Dim l_StackLog As New StringBuilder
        ' The True argument captures file and line data, which MethodCallLog appends when a PDB is
        ' available.
        Dim l_Stack As New StackTrace(True)
        For i = 0 To l_Stack.FrameCount - 1
            Dim l_StackFrame As StackFrame = l_Stack.GetFrame(i)
            If IsMethodToBeIncluded(l_StackFrame) Then
                l_StackLog.AppendLine(MethodCallLog(l_StackFrame))
            End If
        Next
        Return l_StackLog.ToString
    End Function

    ''' <summary>
    ''' Metodo statico che registra nel file di log un evento
    ''' </summary>
    ''' <param name="descr">Descrizione dell'evento registrato</param>
    ''' <param name="level">Livello di criticità dell'evento registrato</param>
    Public Overloads Shared Sub Log(descr As String, Optional level As DebugLevel = DebugLevel.CRITICAL, Optional showMsg As Boolean = True)
        'Metodo che registra una stringa apponendovi data e ora
        'Prima di ogni stringa viene aggiunto anche il livello di criticità dell'evento
        'Tale metodo viene utilizzato per gli eventi più comuni
        'Fissare 3 livelli di criticità per gli eventi
        Try
            ' If the file is missing, the entry is dropped with no error. Log never creates the
            ' file; only CreateInstance does.
            If System.IO.File.Exists(_pathLogTextFile) Then
                ' The file is opened in append mode and closed after each entry, so every line is
                ' on disk before Log returns.
                Using w As New StreamWriter(_pathLogTextFile, True)
                    w.Write("{0}", DateTime.Now.ToLongTimeString())
                    ' The stack is added only for CRITICAL and WARNING. NORMAL entries hold just
                    ' the time, level and description.
                    If WriteStack AndAlso (level = DebugLevel.CRITICAL OrElse level = DebugLevel.WARNING) Then
                        Dim st As String = CurrentStackCustomizedLog()
                        w.WriteLine(" | " + GetDebugLevel(level) + " | " + descr + " | Stack: " + st)
                        ' A message box needs all three: the shared ShowMessage flag, CRITICAL
                        ' level and showMsg.
                        If ShowMessage And level = DebugLevel.CRITICAL And showMsg Then ThemeManagementUI.ShowMessage.ShowMsg(GetDebugLevel(level) + " | Description: " + descr, vbOKOnly, "3DMacro - LogMessage", False, False, -1)
                    Else
                        w.WriteLine(" | " + GetDebugLevel(level) + " | " + descr)
                    End If
                End Using
            End If
            ' A successful write resets the failure counter shared by both overloads.
            Err = 0
        Catch ex As Exception
            ' Each failure retries through a nested Log call at CRITICAL level. After 10
            ' consecutive failures Err is no longer below 10, so the recursion stops.
            Err = Err + 1
            If Err < 10 Then Logger.Log(descr, level:=DebugLevel.CRITICAL)
        End Try
    End Sub

    ''' <summary>
    ''' Unlike the string overload, this writes the stack at every level whenever WriteStack is set.
    ''' If exception is Nothing, the write fails and the catch logs only descr.
    ''' </summary>
    Public Overloads Shared Sub Log(exception As Exception, Optional descr As String = "", Optional level As DebugLevel = DebugLevel.CRITICAL, Optional showMsg As Boolean = True)
        Try
            If System.IO.File.Exists(_pathLogTextFile) Then
                Using w As New StreamWriter(_pathLogTextFile, True)
                    w.Write("{0}", DateTime.Now.ToLongTimeString())
                    If WriteStack Then
                        Dim st As String = CurrentStackCustomizedLog()
                        w.WriteLine(" | " + GetDebugLevel(level) + " | Description: " + descr + " | Exception message: " + exception.Message + " Exception in: " + exception.StackTrace + st)
                    Else
                        w.WriteLine(" | " + GetDebugLevel(level) + " | Description: " + descr + " | Exception message: " + exception.Message)
                    End If
                End Using
            End If
            Err = 0
        Catch ex As Exception
            Err = Err + 1
            ' The fallback passes only descr, so the exception text is lost from that entry.
            If Err < 10 Then
                Logger.Log(descr, level:=DebugLevel.CRITICAL)
            End If
        End Try
    End Sub
End Class
