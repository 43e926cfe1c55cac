' Binds the native solver library through P/Invoke and declares the stdcall delegate types it
' calls back into. A caller builds delegate instances and passes them to RunSolver, which forwards
' them unchanged to the native run export; the library then reports progress, steps, errors and
' results through them. SetSectionMp, StartNextAnalysis, StopAnalysis and the version query are
' separate exports, so the order in which they interact with a run is set by the library.
Imports System.Runtime.InteropServices

Public Module DLLCaller

    ''' <summary>
    ''' DllImport needs a compile-time constant, so every import here names the library through this
    ''' value. The file is found by the normal Windows DLL search on the first imported call, and a
    ''' failed load raises DllNotFoundException at that call.
    ''' </summary>
    Public Const SolverDllName As String = "3DMSolver.dll"

    Public SolverDllNotFound As Boolean

    Public SolverLocation As String

    <DllImport(SolverDllName, EntryPoint:="_runkinematics@16", SetLastError:=True, CharSet:=CharSet.Unicode, CallingConvention:=CallingConvention.StdCall)> _
    Public Function RunSolverKinematics(<MarshalAs(UnmanagedType.LPStr)> ByVal InFile As String, ByVal L1 As Integer, <MarshalAs(UnmanagedType.LPStr)> ByVal OutFile As String, ByVal L2 As Integer) As Integer
    End Function


    ''' <summary>
    ''' Strings go across as ANSI via LPStr, and each delegate becomes a native function pointer
    ''' whether or not it has the FunctionPtr attribute, since that is the default for delegates.
    ''' The marshaller keeps those pointers alive only until this call returns, so if the library
    ''' calls them later, the caller must keep the delegates referenced.
    ''' </summary>
    <DllImport(SolverDllName, EntryPoint:="run", SetLastError:=True, CharSet:=CharSet.Unicode, CallingConvention:=CallingConvention.StdCall)> _
    Public Function run(<MarshalAs(UnmanagedType.LPStr)> ByVal DataFilePath As String _
                   , <MarshalAs(UnmanagedType.LPStr)> ByVal DataFileName As String _
                   , <MarshalAs(UnmanagedType.LPStr)> ByVal WorkDir As String _
                   , <MarshalAs(UnmanagedType.FunctionPtr)> ByVal Addr As CallBack _
                   , <MarshalAs(UnmanagedType.FunctionPtr)> ByVal Addr2 As CallBack _
                   , <MarshalAs(UnmanagedType.FunctionPtr)> ByVal Addr2R As CallBack _
                   , <MarshalAs(UnmanagedType.FunctionPtr)> ByVal AddrW As CallBack _
                   , <MarshalAs(UnmanagedType.FunctionPtr)> ByVal AddrAfterExecution As CallBackAfterExecution _
                   , <MarshalAs(UnmanagedType.FunctionPtr)> ByVal AddrBeforeAnalysis As CallBackBeforeAnalysis _
                   , ByVal AddrAfterAnalysis As CallBackAfterAnalysis _
                   , <MarshalAs(UnmanagedType.FunctionPtr)> ByVal AddrAfterAnalysisDefinition As CallBackAfterAnalysisDefinition _
                   , <MarshalAs(UnmanagedType.FunctionPtr)> ByVal AddrSetError As CallBackInt2 _
                   , <MarshalAs(UnmanagedType.FunctionPtr)> ByVal AddrProgressMax As CallBackInt _
                   , ByVal AddrAfterStep As CallBackAfterStep _
                   , ByVal AddrAfterIteration As CallBackAfterIteration _
                   , ByVal AddrAfterStepMJ As CallBackAfterStepMJ _
                   , ByVal AddrAfterStorey As CallBackAfterStorey _
                   , <MarshalAs(UnmanagedType.FunctionPtr)> ByVal AddrSpecializeSection As CallBackSpecializeSection _
                   , <MarshalAs(UnmanagedType.FunctionPtr)> ByVal AddrPause As CallBackVoid _
                   , <MarshalAs(UnmanagedType.FunctionPtr)> ByVal AddrAfterLability As CallBackAfterLability _
                   , ByVal Mode As Integer) As Integer
    End Function

    ''' <summary>
    ''' Adds no checks, so a Nothing delegate reaches the library as a null pointer, and the result
    ''' is whatever the native run returns.
    ''' </summary>
    Public Function RunSolver(ByVal DataFilePath As String _
                   , ByVal DataFileName As String _
                   , ByVal WorkDir As String _
                   , ByVal Addr As CallBack _
                   , ByVal Addr2 As CallBack _
                   , ByVal Addr2R As CallBack _
                   , ByVal AddrW As CallBack _
                   , ByVal AddrAfterExecution As CallBackAfterExecution _
                   , ByVal AddrBeforeAnalysis As CallBackBeforeAnalysis _
                   , ByVal AddrAfterAnalysis As CallBackAfterAnalysis _
                   , ByVal AddrAfterAnalysisDefinition As CallBackAfterAnalysisDefinition _
                   , ByVal AddrSetError As CallBackInt2 _
                   , ByVal AddrProgressMax As CallBackInt _
                   , ByVal AddrAfterStep As CallBackAfterStep _
                   , ByVal AddrAfterIteration As CallBackAfterIteration _
                   , ByVal AddrAfterStepMJ As CallBackAfterStepMJ _
                   , ByVal AddrAfterStorey As CallBackAfterStorey _
                   , ByVal AddrSpecializeSection As CallBackSpecializeSection _
                   , ByVal AddrPause As CallBackVoid _
                   , ByVal AddrAfterLability As CallBackAfterLability _
                   , ByVal Mode As Integer) As Integer
        ' Arguments are forwarded by position, so this order must match the run declaration
        ' exactly. Most slots have distinct delegate types, so the compiler catches most swaps.
        ' The four CallBack slots and the three path strings share types, so exchanging them would
        ' go unnoticed.
        Return run(DataFilePath, DataFileName, WorkDir, Addr, Addr2, Addr2R, AddrW, AddrAfterExecution, AddrBeforeAnalysis, AddrAfterAnalysis, AddrAfterAnalysisDefinition, AddrSetError, AddrProgressMax, AddrAfterStep, AddrAfterIteration, AddrAfterStepMJ, AddrAfterStorey, AddrSpecializeSection, AddrPause, AddrAfterLability, Mode)
    End Function

    ''' <summary>
    ''' Callback strings have no MarshalAs, and UnmanagedFunctionPointer defaults to ANSI, so the
    ''' library's text is read as ANSI. Every delegate uses StdCall to match the imports; a mismatch
    ''' would leave the native stack unbalanced on return.
    ''' </summary>
    <UnmanagedFunctionPointer(CallingConvention.StdCall)> _
    Public Delegate Sub CallBack(ByVal stringVar As String, ByVal singleVar As Single)

    <UnmanagedFunctionPointer(CallingConvention.StdCall)> _
    Public Delegate Sub CallBackInt(ByVal intVar As Integer)

    ''' <summary>
    ''' The native caller must pass one Integer and then five Singles in this exact layout;
    ''' reordering them or widening a Single to Double shifts every later value.
    ''' </summary>
    <UnmanagedFunctionPointer(CallingConvention.StdCall)> _
    Public Delegate Sub CallBackAfterStep(ByVal intVar As Integer _
                                          , ByVal single1 As Single _
                                          , ByVal single2 As Single _
                                          , ByVal single3 As Single _
                                          , ByVal single4 As Single _
                                          , ByVal single5 As Single)

    <UnmanagedFunctionPointer(CallingConvention.StdCall)> _
    Public Delegate Sub CallBackAfterIteration(ByVal iteration As Integer, ByVal MaxIterations As Integer, ByVal load As Single)

    <UnmanagedFunctionPointer(CallingConvention.StdCall)> _
    Public Delegate Sub CallBackAfterStepMJ(ByVal intVar As Integer _
                                            , ByVal single1 As Single)

    <UnmanagedFunctionPointer(CallingConvention.StdCall)> _
    Public Delegate Sub CallBackAfterStorey(ByVal single1 As Single _
                                            , ByVal single2 As Single _
                                            , ByVal single3 As Single _
                                            , ByVal intVar As Integer)

    <UnmanagedFunctionPointer(CallingConvention.StdCall)> _
    Public Delegate Sub CallBackAfterAnalysis(ByVal s1 As String _
                                              , ByVal intVar1 As Integer _
                                              , ByVal intVar2 As Integer _
                                              , ByVal intVar3 As Integer)


    ''' <summary>
    ''' The last argument is an Integer rather than a Boolean, so whatever non-zero value the
    ''' library sends arrives unchanged.
    ''' </summary>
    <UnmanagedFunctionPointer(CallingConvention.StdCall)> _
    Public Delegate Sub CallBackAfterAnalysisDefinition(ByVal s1 As String _
                                                        , ByVal s2 As String _
                                                        , ByVal s3 As String _
                                                        , ByVal s4 As String _
                                                        , ByVal intVar1 As Integer _
                                                        , ByVal b As Integer)

    <UnmanagedFunctionPointer(CallingConvention.StdCall)> _
    Public Delegate Sub CallBackAfterLability(ByVal intVar1 As Integer _
                                                , ByVal intVar2 As Integer _
                                                , ByVal intVar3 As Integer)


    <UnmanagedFunctionPointer(CallingConvention.StdCall)> _
    Public Delegate Sub CallBackInt2(ByVal intVar1 As Integer _
                                     , ByVal intVar2 As Integer)

    <UnmanagedFunctionPointer(CallingConvention.StdCall)> _
    Public Delegate Sub CallBackSpecializeSection(ByVal fId As Integer _
                                                  , ByVal N As Single)

    ''' <summary>
    ''' Takes no arguments; it is the type of the AddrPause slot in run.
    ''' </summary>
    <UnmanagedFunctionPointer(CallingConvention.StdCall)> _
    Public Delegate Sub CallBackVoid()

    ''' <summary>
    ''' Frestart is a Single to match a native float; a Double here would misread it.
    ''' </summary>
    <UnmanagedFunctionPointer(CallingConvention.StdCall)> _
    Public Delegate Sub CallBackBeforeAnalysis(ByVal s1 As String _
                                              , ByVal intVar1 As Integer _
                                              , ByVal Frestart As Single)


    <UnmanagedFunctionPointer(CallingConvention.StdCall)> _
    Public Delegate Sub CallBackAfterExecution(ByVal intVar As Integer, ByVal s1 As String, ByVal s2 As String)

    ''' <summary>
    ''' Specializza la sezione in parametri di plasticita' derivati da momenti
    ''' </summary>
    ''' <param name="SectionName">Nome sezione</param>
    ''' <param name="Mp2Pos">Momento senza sforzo normale</param>
    ''' <param name="Mp2Neg">Momento plastico senza sforzo normale</param>
    ''' <param name="Mp3Pos">Momento plastico con sforzo normale positivo</param>
    ''' <param name="Mp3Neg">Momento plastico con sforzo normale negativo</param>
    <DllImport(SolverDllName, EntryPoint:="SetSectionMp", SetLastError:=True, CharSet:=CharSet.Unicode, CallingConvention:=CallingConvention.StdCall)> _
    Public Function SetSectionMp(<MarshalAs(UnmanagedType.LPStr)> ByVal SectionName As String _
                                   , ByVal Mp2Pos As Single _
                                   , ByVal Mp2Neg As Single _
                                   , ByVal Mp3Pos As Single _
                                   , ByVal Mp3Neg As Single _
                                  ) As Integer
    End Function


    ''' <summary>
    ''' Takes no arguments and returns an Integer, so any record of which analysis runs next is kept
    ''' inside the library between calls.
    ''' </summary>
    <DllImport(SolverDllName, EntryPoint:="StartNextAnalysis", SetLastError:=True, CharSet:=CharSet.Unicode, CallingConvention:=CallingConvention.StdCall)> _
    Public Function StartNextAnalysis() As Integer
    End Function

    ''' <summary>
    ''' A Boolean parameter without MarshalAs is marshalled as a 4-byte Win32 BOOL, so True arrives
    ''' as 1 and False as 0.
    ''' </summary>
    <DllImport(SolverDllName, EntryPoint:="StopAnalysis", SetLastError:=True, CharSet:=CharSet.Unicode, CallingConvention:=CallingConvention.StdCall)> _
    Public Function StopAnalysis(ByVal stop_analisys As Boolean) As Integer
    End Function

    ''' <summary>
    ''' In VB, Long is 64 bits, so the return value is read as a 64-bit integer.
    ''' </summary>
    <DllImport(SolverDllName, EntryPoint:="ver", SetLastError:=True, CharSet:=CharSet.Unicode, CallingConvention:=CallingConvention.StdCall)> _
    Public Function ver() As Long

    End Function

    '****************************************************************
    'named SolverVersion per evitare ambiguita' con altra funzione
    Public Function SolverVersion() As Integer
        ' CInt narrows the Long to Integer and throws OverflowException if the value lies outside
        ' the Integer range.
        Return CInt(ver())
    End Function

End Module
