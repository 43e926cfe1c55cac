' Holds the state of one analysis run and the collection that stores the model's analyses.
' Analysis keeps an execution state, a solver end code, step counts and links to its model and to
' another analysis named as its IC; state and end code are reduced to a four-value status that
' picks a localized message. The Show*Status methods and the ElementResponse overloads find an
' element's response in the model's wall responses, first by the wall's ModelIndex and then by the
' element's WallIndex. BaseSerialize writes tagged fields that inSerializeCode reads back one tag
' at a time. AnalysisCollection counts, finds and indexes analyses by the integer returned from
' type().
Imports System.IO
Imports BaseLyr
Imports ThemeManagementUI

Public Class Analysis
    Public Const BASE_ANALYSIS As Byte = 1
    Public Const BASE_STEPANALYSIS As Byte = 50
    Public Const BASE_TERMINAL As Byte = 100


    ''' <summary>
    ''' Four-value outcome produced by GetSolverStatusEndCode and turned into a message by
    ''' GetSolverStatusEndCodeToString.
    ''' </summary>
    Public Enum SolverStatusEndCode As Integer
        InterrottaPerProblemiNumerici = 0
        NonEseguita = 1
        InterrottaPerCriteriSLU = 2
        Completata = 3
    End Enum
    ''' <summary>
    ''' Detailed solver termination reason. NOTSTARTED is the default and is restored whenever
    ''' CurrentState is set to anNotExec. GetSolverStatusEndCode regroups these values differently
    ''' from the section banners below; for example, MaxDisplacement counts as completed.
    ''' </summary>
    Public Enum SolverEndCodeEnum
        Completed = 0
        InitialLability = -1

        'Initial value
        NOTSTARTED = -2

        '{****************** TERMINAZIONI PER INSTABILITà NUMERICA **************************}
        Lability = 1
        '{************************************************************************************}

        '{************ TERMINAZIONI SENZA CONSIDERARE COLLASSO INFRASTRUTTURA ****************}
        MaxDisplacement = 2
        MaxStep = 3
        MaxStepRd = 4
        MaxSubStep = 5
        '{*************************************************************************************}

        '{************************ TERMINAZIONI DA GESTIRE AI FINI SLU  ***********************}
        ResV = 6
        FrameRotation = 7
        PanelRotation = 8
        LostAccuracy = 9
        PanelYielding = 10
        PANELRUPTURE = 11
        PIERS_FLEX_ROTATION = 12
        PIERS_SHEAR_ROTATION = 13
        PIERS_FLEX_AND_SHEAR_ROTATION = 14
        FrameRupture = 15
        NoLoadIncrement = 16
        '{************************************************************************************}
    End Enum


    Public Enum AUAnalysisTypeEnum
        NotSeismic = 0
        SeismicOrDynamic = 1
        Displacement = 2
        ' Read by 001_3DMacroUI
        Bar
        Cable
    End Enum

    ''' <summary>
    ''' The nonzero values are distinct bits (1, 2, 4), so they can be combined with Or.
    ''' </summary>
    Public Enum AUExecutionStateType
        NoneIsMissing = 0
        InitialIsMissing = 1
        ForceIsMissing = 2
        DisplacementIsMissing = 4
    End Enum

    Public Enum SolverEndCodeSuggestionEnum
        NoSuggestion = 0
        ModifyAnalysisOptions = 1
        CheckTheModel = 2
        ModifyUltimateLimitState = 3
        CheckElementDisp = 4
    End Enum
    Public Enum SetIfEnum
        ToBeExecuted
        Executed
        ALLWAYS
    End Enum

    ''' <summary>
    ''' Tags written before each field by BaseSerialize and matched by inSerializeCode. A field is
    ''' read back correctly only if both methods use the same tag for it.
    ''' </summary>
    Public Const BFILE_TYPE As Byte = 1
    Private Const BFILE_NAME As Byte = 2
    Private Const BFILE_IC As Byte = 3
    Private Const BFILE_STATE As Byte = 4
    Private Const BFILE_TOBEEXEC As Byte = 5
    Private Const BFILE_NSTEP As Byte = 6
    Private Const BFILE_NGROUPS As Byte = 7
    Private Const BFILE_TIME As Byte = 8
    Private Const BFILE_MODELRESPONSE As Byte = 9
    Private Const BFILE_GROUPRESPONSES As Byte = 10
    Private Const BFILE_RECORDER As Byte = 11
    Private Const BFILE_ICTYPE As Byte = 12
    Private Const BFILE_SOLVERENDCODE As Byte = 13

    ''' <summary>
    ''' Values held in CurrentState.
    ''' </summary>
    Public Const anFileNotFound As Integer = -1
    Public Const anNotExec As Integer = 0
    Public Const anIncomplete As Integer = 1
    Public Const anExec As Integer = 2

    Public Name As String
    Public model As Model
    ''' <summary>
    ''' Set from a stored name by SetIC and inSerializeCode. Nothing when that name is "0".
    ''' </summary>
    Public ICAnalysis As Analysis
    Public ICType As ICTypeEnum
    Public Recorder As Recorder
    ''' <summary>
    ''' Backing field. Assign through CurrentState so that anNotExec also resets SolverEndCode.
    ''' </summary>
    Private CurrentState_ As Integer
    Public SolverEndCode As SolverEndCodeEnum = SolverEndCodeEnum.NOTSTARTED
    Public ToBeExecuted As Boolean
    Public ExecutedNow As Boolean
    ''' <summary>
    ''' Step count; SetExecInfo passes it to the constructor of a freshly built Time list.
    ''' </summary>
    Public nStep As Integer
    Private nStepsInSegment_ As Integer
    Public nStepInFile As Integer
    Public Time As NumericList
    Public AnalysisResponse As AnalysisResponse
    Public GroupResponses() As ElementGroupResponse
    Public nGroups As Integer
    Public RunItem As ListViewItem
    Public RunRow As DataGridViewRow
    Public HasLastState As Boolean


    Public ListViewItem As ListViewItem

    ''' <summary>
    ''' Kinds of modal analysis offered by Frm_Analysis: modes and spectrum, modal buckling, modal
    ''' response spectrum; the value is the kind's position in the form's list.
    ''' </summary>
    Public Enum AnalysisTypes
        MODSPEC
        MODALBUCK
        MODRESPSPEC
    End Enum

    Public Enum ICTypeEnum
        None
        Vert
        Analysis
    End Enum

    ''' <summary>
    ''' Tests the four status values in turn and falls back to "-" for any other value. Every
    ''' message comes from the "slvrForm" section of the language dictionary.
    ''' </summary>
    Public Overridable Function GetSolverStatusEndCodeToString() As String
        Dim enCode As SolverStatusEndCode = GetSolverStatusEndCode()
        Return If(enCode = SolverStatusEndCode.InterrottaPerProblemiNumerici, lang3dm.Language.GetFromDictionary("slvrForm", "slvrForm_Msg034"),
                If(enCode = SolverStatusEndCode.NonEseguita, lang3dm.Language.GetFromDictionary("slvrForm", "slvrForm_Msg022"),
                    If(enCode = SolverStatusEndCode.InterrottaPerCriteriSLU, lang3dm.Language.GetFromDictionary("slvrForm", "slvrForm_Msg035"),
                        If(enCode = SolverStatusEndCode.Completata, lang3dm.Language.GetFromDictionary("slvrForm", "slvrForm_Msg021"), "-"))))
    End Function
    ''' <summary>
    ''' Examples: state anIncomplete with end code MaxStep gives InterrottaPerProblemiNumerici;
    ''' state anExec with NOTSTARTED gives Completata.
    ''' </summary>
    Public Function GetSolverStatusEndCode() As SolverStatusEndCode
        Dim enCode As SolverStatusEndCode

        ' anNotExec takes precedence over any stored end code.
        If Me.CurrentState = Analysis.anNotExec Then
            enCode = SolverStatusEndCode.NonEseguita
        Else
            Select Case Me.SolverEndCode
                Case SolverEndCodeEnum.MaxStep, SolverEndCodeEnum.MaxStepRd, SolverEndCodeEnum.MaxSubStep, SolverEndCodeEnum.Lability, SolverEndCodeEnum.LostAccuracy, SolverEndCodeEnum.NoLoadIncrement
                    enCode = SolverStatusEndCode.InterrottaPerProblemiNumerici
                ' NOTSTARTED with a nonzero state: only anExec counts as completed. anIncomplete
                ' and anFileNotFound give NonEseguita.
                Case SolverEndCodeEnum.NOTSTARTED
                    enCode = If(CurrentState = Analysis.anExec, SolverStatusEndCode.Completata, SolverStatusEndCode.NonEseguita)
                Case SolverEndCodeEnum.FrameRupture,
                    SolverEndCodeEnum.PANELRUPTURE,
                    SolverEndCodeEnum.PanelRotation,
                    SolverEndCodeEnum.PanelYielding,
                    SolverEndCodeEnum.PIERS_FLEX_ROTATION,
                    SolverEndCodeEnum.PIERS_SHEAR_ROTATION,
                    SolverEndCodeEnum.PIERS_FLEX_AND_SHEAR_ROTATION,
                    SolverEndCodeEnum.FrameRotation,
                    SolverEndCodeEnum.ResV
                    enCode = SolverStatusEndCode.InterrottaPerCriteriSLU
                Case SolverEndCodeEnum.MaxDisplacement, SolverEndCodeEnum.Completed
                    enCode = SolverStatusEndCode.Completata
                ' Remaining codes, such as InitialLability or an unlisted integer read from file,
                ' are decided by state: anExec gives Completata and any other state gives
                ' InterrottaPerProblemiNumerici.
                Case Else
                    enCode = If(CurrentState = Analysis.anExec, SolverStatusEndCode.Completata, SolverStatusEndCode.InterrottaPerProblemiNumerici)
            End Select
        End If
        Return enCode
    End Function

    ''' <summary>
    ''' Copies identity, links and counters, but not Time, AnalysisResponse, GroupResponses,
    ''' Recorder or UI rows. model and ICAnalysis end up referring to the same objects as in the
    ''' source.
    ''' </summary>
    Sub CopyFrom(ByVal an As Analysis)


        Name = an.Name
        model = an.model
        ICAnalysis = an.ICAnalysis
        ICType = an.ICType
        ' CurrentState must be assigned before SolverEndCode. Its setter resets the end code on
        ' anNotExec, and that reset would otherwise overwrite the copied code.
        CurrentState = an.CurrentState
        SolverEndCode = an.SolverEndCode
        ToBeExecuted = an.ToBeExecuted
        ExecutedNow = an.ExecutedNow
        nStep = an.nStep
        nStepInFile = an.nStepInFile
        NStepsInSegment = an.NStepsInSegment
    End Sub

    ''' <summary>
    ''' The base class returns -1. AnalysisCollection counts 1, 2 and 4 separately, GetICName treats
    ''' 2 specially, and Dynamic casts type-2 items to DynamicAnalysis.
    ''' </summary>
    Overridable Function type() As Integer
        Return -1
    End Function


    ''' <summary>
    ''' Each Show*Status method returns without touching the list when the analysis is not executed.
    ''' Otherwise it locates the response by the wall's ModelIndex and the element's WallIndex, and
    ''' passes n and the ListView on to that response.
    ''' </summary>
    Sub ShowPanelStatus(ByVal p As Panel, ByVal n As Integer, ByVal lst As ListView)
        If Me.CurrentState = Analysis.anNotExec Then
            Exit Sub
        End If
        model.Response.WallResponses(p.Wall.ModelIndex).PanelResponses(p.WallIndex).ShowStatus(n, lst)
    End Sub
    Sub ShowQuadStatus(ByVal p As Quad, ByVal n As Integer, ByVal lst As ListView)
        If Me.CurrentState = Analysis.anNotExec Then
            Exit Sub
        End If
        model.Response.WallResponses(p.Wall.ModelIndex).QuadResponses(p.WallIndex).ShowStatus(n, lst)
    End Sub
    Sub ShowVertexStatus(ByVal p As Vertex, ByVal n As Integer, ByVal lst As ListView)
        If Me.CurrentState = Analysis.anNotExec Then
            Exit Sub
        End If
        model.Response.WallResponses(p.Wall.ModelIndex).VertexResponses(p.WallIndex).ShowStatus(n, lst)
    End Sub
    Sub ShowBodyStatus(ByVal b As Body, ByVal n As Integer, ByVal lst As ListView)
        If Me.CurrentState = Analysis.anNotExec Then
            Exit Sub
        End If
        model.Response.WallResponses(b.Wall.ModelIndex).BodyResponses(b.WallIndex).ShowStatus(n, lst)
    End Sub
    Sub ShowCBodyStatus(ByVal cb As CompoundBody, ByVal n As Integer, ByVal lst As ListView)
        If Me.CurrentState = Analysis.anNotExec Then
            Exit Sub
        End If
        model.Response.WallResponses(cb.Wall.ModelIndex).CBodyResponses(cb.WallIndex).ShowStatus(n, lst)
    End Sub
    Sub ShowFrameStatus(ByVal f As Frame, ByVal n As Integer, ByVal lst As ListView)
        If Me.CurrentState = Analysis.anNotExec Then
            Exit Sub
        End If
        model.Response.WallResponses(f.Wall.ModelIndex).FrameResponses(f.WallIndex).ShowStatus(n, lst)
    End Sub
    Sub ShowInterfaceStatus(ByVal i As _Interface, ByVal n As Integer, ByVal lst As ListView)
        If Me.CurrentState = Analysis.anNotExec Then
            Exit Sub
        End If
        model.Response.WallResponses(i.Wall.ModelIndex).InterfaceResponses(i.WallIndex).ShowStatus(n, lst)
    End Sub
    Sub ShowSpringStatus(ByVal s As Spring, ByVal n As Integer, ByVal lst As ListView)
        If Me.CurrentState = Analysis.anNotExec Then
            Exit Sub
        End If
        Dim sr As SpringResponse
        ' Springs are reached through their owner element, spring type and spring index. If no
        ' response is found, the void message is shown instead.
        sr = model.Response.WallResponses(s.Owner.Wall.ModelIndex).GetSpringResponse(s.Owner, s.SpringType, s.SpringIndex)
        If sr Is Nothing Then
            Me.ShowVoidStatus(lst)
            Exit Sub
        End If
        sr.ShowStatus(n, lst)
    End Sub
    Sub ShowJointStatus(ByVal j As Joint, ByVal n As Integer, ByVal lst As ListView)
        If Me.CurrentState = Analysis.anNotExec Then
            Exit Sub
        End If
        ' Joints are reached through their owner and their index in that owner.
        model.Response.WallResponses(j.Wall.ModelIndex).GetJointResponse(j.Owner, j.IndexInOwner).ShowStatus(n, lst)
    End Sub
    Sub ShowGroupStatus(ByVal gr As ElementGroup, ByVal n As Integer, ByVal lst As ListView)
        If Me.CurrentState = Analysis.anNotExec Then
            Exit Sub
        End If
        ' GroupResponses is Nothing after loading and after UpdateGroupResponses; in those cases
        ' the void message is shown.
        If GroupResponses Is Nothing Then
            Me.ShowVoidStatus(lst)
            Exit Sub
        End If
        ' The array is indexed by the group's ModelIndex.
        GroupResponses(gr.ModelIndex).ShowStatus(n, lst)
    End Sub
    ''' <summary>
    ''' The type argument is ignored; the result is always the status message.
    ''' </summary>
    Function StatusString(Optional ByVal type As UtilBase.AnalysisStatusStringType = 0) As String
        Return Me.GetSolverStatusEndCodeToString
    End Function

    Protected Sub SetIC(ByVal n As String)

        ' "0" is the name that means no IC, the same value that BaseSerialize writes when
        ' ICAnalysis is Nothing.
        If n = "0" Then
            ICAnalysis = Nothing
            ICType = ICTypeEnum.None
        Else
            ICAnalysis = model.Finder.FindAnalysis(n)
            ICType = ICTypeEnum.Analysis
        End If
    End Sub
    Public Function GetICName() As String
        ' For type 2 the result follows ICType: None gives "0", Analysis gives the referenced
        ' name, and Vert raises error 200. For other types only whether ICAnalysis is set matters.
        If Me.type = 2 Then
            Select Case ICType
                Case ICTypeEnum.None
                    Return "0"
                Case ICTypeEnum.Analysis
                    Return ICAnalysis.Name
                Case Else : Error 200
            End Select
        Else
            If ICAnalysis Is Nothing Then
            Return "0"
            Else
                Return ICAnalysis.Name
            End If
        End If

    End Function


    ''' <summary>
    ''' These overloads use the same wall/index lookup as the Show*Status methods but do not check
    ''' CurrentState.
    ''' </summary>
    Function ElementResponse(ByVal el As Panel) As PanelResponse
        Return CType(Me, Analysis).model.Response.WallResponses(el.Wall.ModelIndex).PanelResponses(el.WallIndex)
    End Function

    Function ElementResponse(ByVal el As Body) As BodyResponse
        Return CType(Me, Analysis).model.Response.WallResponses(el.Wall.ModelIndex).BodyResponses(el.WallIndex)
    End Function
    Function ElementResponse(ByVal el As CompoundBody) As CompoundBodyResponse
        Return CType(Me, Analysis).model.Response.WallResponses(el.Wall.ModelIndex).CBodyResponses(el.WallIndex)
    End Function
    Function ElementResponse(ByVal el As Frame) As FrameResponse
        Return CType(Me, Analysis).model.Response.WallResponses(el.Wall.ModelIndex).FrameResponses(el.WallIndex)
    End Function
    Function ElementResponse(ByVal el As _Interface) As InterfaceResponse
        Return CType(Me, Analysis).model.Response.WallResponses(el.Wall.ModelIndex).InterfaceResponses(el.WallIndex)
    End Function
    Function ElementResponse(ByVal el As Joint) As JointResponse
        ' Always casts the owner to Panel, so the joint's owner must be a Panel for the cast to
        ' succeed.
        Return Me.ElementResponse(CType(el.Owner, Panel)).GetJointResponse(el.IndexInOwner)
    End Function
    Function ElementResponse(ByVal spr As Spring) As SpringResponse
        ' Dispatches on the owner's element type. Owners other than an interface or a panel raise
        ' error 200.
        If spr.Owner.Type = ElementType.Interface Then
            Return Me.ElementResponse(CType(spr.Owner, _Interface)).GetSpringResponse(spr)
        ElseIf spr.Owner.Type = ElementType.Panel Then
            Return Me.ElementResponse(CType(spr.Owner, Panel)).GetSpringResponse(spr)
        Else
            Error 200
        End If
    End Function

    ''' <summary>
    ''' Clears GroupResponses and always returns True. ShowGroupStatus then shows the void message
    ''' until the array is filled again.
    ''' </summary>
    Public Function UpdateGroupResponses() As Boolean
        Erase GroupResponses
        Dim b As Boolean
        b = True
        UpdateGroupResponses = b
    End Function


    ''' <summary>
    ''' Replaces the list contents with a single gray-on-white localized item that uses image index
    ''' 7. BeginUpdate/EndUpdate hold redrawing between the clear and the add.
    ''' </summary>
    Sub ShowVoidStatus(ByVal lst As ListView)
        Dim cback_void As Color = System.Drawing.Color.White
        Dim cfore_void As Color = Color.Gray
        lst.BeginUpdate()
        lst.Items.Clear()
        lst.Items.Add(lang3dm.Language.GetFromDictionary("Analysis", "Analysis_Msg001"), 7)
        lst.Items(lst.Items.Count - 1).BackColor = cback_void
        lst.Items(lst.Items.Count - 1).ForeColor = cfore_void
        lst.EndUpdate()
    End Sub
    ''' <summary>
    ''' Records the outcome of a run; anExec also clears ToBeExecuted. Time is destroyed and rebuilt
    ''' from nStep. An existing AnalysisResponse is kept, and a new one is created only if none
    ''' exists.
    ''' </summary>
    Sub SetExecInfo(ByVal State As Integer, ByVal nSt As Integer)
        CurrentState = State
        If CurrentState = Analysis.anExec Then ToBeExecuted = False
        nStep = nSt
        If Time IsNot Nothing Then Time.Destroy()
        Time = New NumericList(Name, 0, 0, nStep, False)
        If AnalysisResponse Is Nothing Then AnalysisResponse = New AnalysisResponse
    End Sub

    Public Overridable Sub RemoveResults(Optional ByVal RemoveFiles As Boolean = True)
        ' The CurrentState setter also resets SolverEndCode to NOTSTARTED. Time and GroupResponses
        ' are left untouched.
        CurrentState = Analysis.anNotExec
        AnalysisResponse = Nothing
        ' Deletes the last-state file under the work path, then the output files handled by
        ' _3DOutFile.
        If RemoveFiles = True Then
            Me.RemoveLastState()
            _3DOutFile.RemoveOutFiles(Me)
        End If
    End Sub

    ''' <summary>
    ''' The base class raises error 200, so each concrete analysis must supply its own Serialize.
    ''' </summary>
    Overridable Sub Serialize(ByVal nfile As FileStream)
        Error 200
    End Sub

    Overridable Sub BaseSerialize(ByVal nfile As FileStream)

        ' Each value is preceded by its tag. ICType is written before the IC name.
        FileUtilities.BinaryWrite(nfile, BFILE_NAME, Name)
        FileUtilities.BinaryWrite(nfile, BFILE_ICTYPE, ICType)
        ' The IC is stored by name, so loading resolves it again through model.Finder.
        If Me.ICAnalysis Is Nothing Then
            FileUtilities.BinaryWrite(nfile, BFILE_IC, "0")
        Else
            FileUtilities.BinaryWrite(nfile, BFILE_IC, ICAnalysis.Name)
        End If
        FileUtilities.BinaryWrite(nfile, BFILE_STATE, CurrentState)
        FileUtilities.BinaryWrite(nfile, BFILE_SOLVERENDCODE, SolverEndCode)
        FileUtilities.BinaryWrite(nfile, Analysis.BFILE_TOBEEXEC, ToBeExecuted)
        FileUtilities.BinaryWrite(nfile, BFILE_NSTEP, nStep)
        FileUtilities.BinaryWrite(nfile, BFILE_NGROUPS, nGroups)
        ' Time, model response and group responses are always written as 0. inSerializeCode reads
        ' that integer and sets the matching member to Nothing.
        FileUtilities.BinaryWrite(nfile, BFILE_TIME, 0)
        FileUtilities.BinaryWrite(nfile, BFILE_MODELRESPONSE, 0)
        FileUtilities.BinaryWrite(nfile, BFILE_GROUPRESPONSES, 0)

    End Sub


    Overridable Sub inSerialize(ByVal nfile As FileStream)
        Error 200
    End Sub

    ''' <summary>
    ''' Handles one tag per call. Each case reads exactly the value type that BaseSerialize wrote
    ''' for that tag, which keeps the stream position aligned for the next tag. Unknown tags raise
    ''' error 200.
    ''' </summary>
    Overridable Sub inSerializeCode(ByVal nfile As FileStream, ByVal code As Integer)

        Select Case code

            Case BFILE_NAME
                Name = BinRead.GetString(nfile)
            Case BFILE_ICTYPE
                ICType = BinRead.GetInteger(nfile)
            Case BFILE_IC
                ICAnalysis = model.Finder.FindAnalysis(BinRead.GetString(nfile))
            Case BFILE_STATE
                CurrentState = BinRead.GetInteger(nfile)
            Case BFILE_SOLVERENDCODE
                SolverEndCode = BinRead.GetInteger(nfile)
            Case BFILE_TOBEEXEC
                ' The stored flag is read and discarded, so ToBeExecuted is always False after
                ' loading.
                BinRead.GetBoolean(nfile)
                ToBeExecuted = 0
            Case BFILE_NSTEP
                nStep = BinRead.GetInteger(nfile)
            Case BFILE_NGROUPS
                nGroups = BinRead.GetInteger(nfile)
            Case BFILE_TIME
                BinRead.GetInteger(nfile)
                Time = Nothing
            Case BFILE_MODELRESPONSE
                BinRead.GetInteger(nfile)
                Me.AnalysisResponse = Nothing
            Case BFILE_GROUPRESPONSES
                BinRead.GetInteger(nfile)
                GroupResponses = Nothing
            Case BFILE_RECORDER
                ' The stored integer is an index into the model's recorder collection.
                Recorder = model.Elements.Recorders.RecorderCollection(BinRead.GetInteger(nfile))
            Case Else
                Error 200
        End Select
    End Sub

    ''' <summary>
    ''' Checks for "&lt;native file name&gt;.&lt;analysis name with spaces as underscores&gt;.3dl"
    ''' in the model's source path. For example, model "bridge" and analysis "Push X" give
    ''' "bridge.Push_X.3dl". HasLastState is updated in every case, but True is returned only when
    ''' the file exists and the analysis is not executed.
    ''' </summary>
    Function CheckLastState() As Boolean
        Dim StateFile As String

        StateFile = UtilBase.Slashed(model.ModelSource.SourcePath) & model.ModelSource.NativeFileName & "." & UtilBase.SubSpacesWithUnderscore(Name) & ".3dl"
        HasLastState = UtilBase.FileExists(StateFile)
        If HasLastState And (CurrentState = Analysis.anNotExec) Then
            Return True
        Else
            Return False
        End If

    End Function

    Sub RemoveLastState()
        Try
            Dim StateFile As String
            ' Builds the same file name as CheckLastState but under the work path instead of the
            ' source path. Any exception is logged and not rethrown.
            StateFile = UtilBase.Slashed(model.GetWorkPath()) & model.ModelSource.NativeFileName & "." & UtilBase.SubSpacesWithUnderscore(Name) & ".3dl"
            If UtilBase.FileExists(StateFile) = True Then
                My.Computer.FileSystem.DeleteFile(StateFile)
            End If
        Catch ex As Exception
            Logger.Log(ex)
        End Try

    End Sub
    Public Overrides Function ToString() As String
        Return Name
    End Function
    ''' <summary>
    ''' Only anNotExec touches SolverEndCode; other states leave it as it was.
    ''' </summary>
    Public Property CurrentState As Integer
        Get
            Return CurrentState_
        End Get
        Set(ByVal val As Integer)
            CurrentState_ = val
            If val = Analysis.anNotExec Then
                SolverEndCode = SolverEndCodeEnum.NOTSTARTED
            End If
        End Set
    End Property

    Public Property NStepsInSegment As Integer
        Get
            Return nStepsInSegment_
        End Get
        Set(ByVal val As Integer)
            nStepsInSegment_ = val
        End Set
    End Property
    Public Function Get3DNFilename(ByVal model As Model) As String
        ' Unlike the .3dl names, this also replaces spaces in the native file name. The work path
        ' is concatenated without Slashed, so it must already end with a separator.
        Return model.GetWorkPath() & UtilBase.SubSpacesWithUnderscore(model.ModelSource.NativeFileName) & "." & UtilBase.SubSpacesWithUnderscore(Name) & ".3dn"
    End Function
End Class

Public Class AnalysisCollection
    Inherits ElementCollectionBase


    Sub Add(ByVal an As Analysis)
        List.Add(an)
    End Sub

    Sub Remove(ByVal index As Integer)
        ' An out-of-range index shows a localized message and removes nothing. Or evaluates both
        ' comparisons.
        If index > Count() - 1 Or index < 0 Then
            ShowMessage.MessageBox(lang3dm.Language.GetFromDictionary("AnalysisCollection", "AnalysisCollection_Msg001"), "3DMacro", MessageBoxButtons.OK)
            Exit Sub
        End If
        List.RemoveAt(index)
    End Sub

    'Proprietà
    Default Property AnalysisCollection(ByVal index As Integer) As Analysis
        Get
            AnalysisCollection = CType(List.Item(index), Analysis)
        End Get
        Set(ByVal Value As Analysis)
            List.Item(index) = Value
        End Set
    End Property

    ''' <summary>
    ''' CountStatic, CountDynamic and CountModes each count the items whose type() is 1, 2 and 4
    ''' respectively.
    ''' </summary>
    Function CountStatic() As Integer
        Dim an As Analysis
        Dim i As Integer = 0
        For Each an In List
            If an.type = 1 Then i = i + 1
        Next
        CountStatic = i
    End Function
    Function CountDynamic() As Integer
        Dim an As Analysis
        Dim i As Integer = 0
        For Each an In List
            If an.type = 2 Then i = i + 1
        Next
        CountDynamic = i
    End Function

    Function CountModes() As Integer
        Dim an As Analysis
        Dim i As Integer = 0
        For Each an In List
            If an.type = 4 Then i = i + 1
        Next
        CountModes = i
    End Function

    Function Count() As Integer
        Return List.Count
    End Function

    ''' <summary>
    ''' Compares by reference and returns the position of the first match, or -1 if there is none.
    ''' </summary>
    Function Find(ByVal an As Analysis) As Integer
        Dim i As Integer
        For i = 0 To List.Count - 1
            If List.Item(i) Is an Then
                Find = i
                Exit Function
            End If
        Next
        Find = -1
    End Function

    Function Find(ByVal s As String) As Analysis
        Dim a As Analysis
        ' The match ignores case and surrounding spaces, so " push x " finds "PUSH X". The first
        ' match wins, and Nothing is returned if none matches.
        s = Trim(UCase(s))
        For Each a In List
            If Trim(UCase(a.Name)) = s Then
                Find = a
                Exit Function
            End If
        Next
        Find = Nothing
    End Function

    ''' <summary>
    ''' i is a zero-based position among the type-2 items only. For types [1, 2, 4, 2], i = 1
    ''' returns the fourth item; Nothing is returned when there are too few type-2 items.
    ''' </summary>
    Function Dynamic(ByVal i As Integer) As DynamicAnalysis
        Dim c As Integer
        Dim s As Analysis

        c = 0
        For Each s In List
            If s.type = 2 Then
                If c = i Then
                    Dynamic = CType(s, DynamicAnalysis)
                    Exit Function
                End If
                c = c + 1
            End If
        Next
        Dynamic = Nothing

    End Function

End Class
