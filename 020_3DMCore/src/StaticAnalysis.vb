' Defines a static step analysis: the load combinations applied with their multipliers, an
' optional earlier static analysis it continues from toward a displacement target, and a purpose
' (generic or pushover) with a direction. Sett fills the step settings inherited from StepAnalysis
' and derives the step count from DT. Serialize and inSerialize extend the base tagged format with
' codes from 101 upward and pass lower codes down to StepAnalysis. StaticLoadData pairs one load
' combination with its multiplier.
Imports System.IO
Imports BaseLyr

Public Class StaticAnalysis
    Inherits StepAnalysis

#Region " Constructor "

    Public Loads(1) As StaticLoadData
    Public LoadsSpecified As Boolean
    Public PushFrom As StaticAnalysis
    Public PushFromGdl As Integer
    Public PushFromControlPoint As ChosenPoint
    Public PushFromDispTarget As Single
    Public Purpose As AnalysisPurpose
    Public Direction As Vector3F
    Public ParentPush As AUStatic
    Public MasterJoint As Integer

    Public CorrespondingDisplacementAnalysis As Analysis
    ''' <summary>
    ''' The model is set before Sett, because Sett passes it to the response initialisation when the
    ''' state is not anNotExec.
    ''' </summary>
    Public Sub New(ByVal na As String, ByVal nic As String, ByVal DT_ As Single, ByVal Loads_() As StaticLoadData, ByVal Func_() As LoadFunction, ByVal stato As Integer, ByVal max_steps As Integer, ByVal max_iter As Integer, ByVal max_iter_r As Integer, ByVal auto_save As Integer, ByVal save_step As Integer, ByVal tol As Single, ByVal m As Model)
        MyBase.new()

        model = m
        Me.CorrespondingDisplacementAnalysis = Nothing

        Call Sett(na, nic, DT_, Loads_, Func_, stato, max_steps, max_iter, max_iter_r, auto_save, save_step, tol)
        Purpose = AnalysisPurpose.Generic
        PushFrom = Nothing

    End Sub

    ''' <summary>
    ''' Sets only the name and purpose; steps, loads and tolerances are left for Sett or inSerialize
    ''' to fill.
    ''' </summary>
    Public Sub New(ByVal na As String, ByVal m As Model)
        MyBase.new()

        model = m

        Name = na

        Purpose = AnalysisPurpose.Generic
        Me.CorrespondingDisplacementAnalysis = Nothing
    End Sub

    ''' <summary>
    ''' Looks up the source analysis by name and raises runtime error 200 when the finder returns
    ''' Nothing. The control point is cleared, so the target is given by gdl and the displacement.
    ''' </summary>
    Public Sub SetPushFrom(ByVal pf As String, ByVal gdl As Integer, ByVal disp As Single)
        PushFrom = CType(model.Finder.FindAnalysis(pf), StaticAnalysis)
        Me.CorrespondingDisplacementAnalysis = Nothing

        If PushFrom Is Nothing Then
            Error 200
        Else
            PushFromGdl = gdl
            PushFromDispTarget = disp
            PushFromControlPoint = Nothing
        End If
    End Sub

    ''' <summary>
    ''' A new Vector3F is built from dir rather than storing dir itself. gdl is set to 0 because the
    ''' control point defines the target.
    ''' </summary>
    Public Sub SetPushFrom(ByVal pf As StaticAnalysis, ByVal cp As ChosenPoint, ByVal disp As Single, ByVal dir As Vector3F)
        PushFrom = pf
        PushFromGdl = 0
        PushFromDispTarget = disp
        PushFromControlPoint = cp
        Direction = New Vector3F(dir)
    End Sub

    Public Sub SetPushover(ByVal dir As Vector3F)
        Purpose = AnalysisPurpose.Pushover
        Direction = New Vector3F(dir)
    End Sub

#End Region

    Public Overrides Function type() As Integer
        Return Model.anStatic
    End Function

    Public Sub Sett(ByVal na As String, ByVal nic As String, ByVal DT_ As Single, ByVal Loads_() As StaticLoadData, ByVal Func_() As LoadFunction, ByVal stato As Integer, ByVal max_steps As Integer, ByVal max_iter As Integer, ByVal max_iter_r As Integer, ByVal auto_save As Integer, ByVal save_step As Integer, ByVal tol As Single)

        Name = na
        SetIC(nic)
        DT = DT_
        MaxSteps = max_steps
        MaxIterations = max_iter
        MaxIterationsRidistr = max_iter_r
        AutoSaveStep = auto_save
        SaveStep = save_step
        Tolerance = tol


        ' Loads_ is copied element by element into a resized array. Passing Nothing leaves the
        ' previous Loads in place and only marks them as not specified.
        If Loads_ Is Nothing Then
            LoadsSpecified = False
        Else
            LoadsSpecified = True
            ReDim Loads(Loads_.GetUpperBound(0))
            Loads_.CopyTo(Loads, 0)
        End If

        ' The step count is 1/DT rounded by CInt: DT = 0.01 gives 100 steps and DT = 0.3 gives 3.
        nStep = CInt(1 / DT)
        Time = New NumericList(Name, 0, 0, nStep, False)

        CurrentState = stato

        ' For any state other than anNotExec, the response is initialised and then runtime error
        ' 200 is raised. Sett therefore only completes for an analysis not yet executed, and it
        ' leaves AnalysisResponse cleared.
        If CurrentState <> Analysis.anNotExec Then

            If Me.AnalysisResponse Is Nothing Then
                Me.AnalysisResponse = New AnalysisResponse()
            End If
            Me.AnalysisResponse.Init(model, Me, nStep, False)

            Error 200
        End If

        Me.AnalysisResponse = Nothing

        ToBeExecuted = False

    End Sub

#Region " Serialization "

    Private Const BFILE_LOAD As Byte = 101
    Private Const BFILE_FUNC As Byte = 102
    Private Const BFILE_FUNCSPECIFIED As Byte = 103

    Public Overrides Sub Serialize(ByVal nfile As FileStream)
        Dim i As Integer

        FileUtilities.BDataFileBracketAdd(nfile)

        'NASTY: type is not 0 to mark an analysis!
        FileUtilities.BinaryWrite(nfile, BFILE_TYPE, Model.anStatic)
        MyBase.BaseSerialize(nfile)

        'standard analysis specific part
        FileUtilities.BinaryWrite(nfile, BFILE_LOAD, Loads.GetUpperBound(0))
        ' The value written is the upper bound, not the length, and inSerialize uses it the same
        ' way with ReDim Loads(j) and a loop up to j.
        For i = 0 To Loads.GetUpperBound(0)
            ' Each load is stored by combination name and resolved again through model.Finder when
            ' read.
            FileUtilities.BinaryWrite(nfile, Loads(i).load.Name)
            BinWrite.Put(nfile, Loads(i).mult)

        Next i

        FileUtilities.BDataFileBracketClose(nfile)
    End Sub

    Public Overrides Sub inSerialize(ByVal nfile As FileStream)
        Dim i As Integer
        Dim j As Integer
        Dim lc As LoadCombo
        Dim mult As Single
        Dim code As Byte

        'NASTY: we are already interpreting the analysis and type code
        'this must be skipped
        Do
            code = BinRead.GetCode(nfile)

            ' Codes below 100 belong to StepAnalysis and its bases. Codes from 100 upward are
            ' handled here until the closing bracket.
            If code < 100 Then
                MyBase.inSerializeCode(nfile, code)

            Else
                Select Case code

                    Case FileUtilities.BDATAFILE_BRACKET_CLOSE
                        Exit Do

                    Case BFILE_LOAD
                        j = BinRead.GetInteger(nfile)
                        ReDim Loads(j)
                        For i = 0 To j
                            lc = model.Finder.FindLoadCombo(BinRead.GetString(nfile, False))
                            mult = BinRead.GetSingle(nfile)
                            Loads(i) = New StaticLoadData(lc, mult)
                        Next i

                    Case BFILE_FUNCSPECIFIED
                        ' The flag is read and discarded so the stream stays aligned with the tags
                        ' that follow.
                        BinRead.GetBoolean(nfile)


                    Case BFILE_FUNC
                        j = BinRead.GetInteger(nfile)
                        ' Two singles per entry are read and discarded; only the stream position
                        ' matters here.
                        For i = 0 To j

                            mult = BinRead.GetSingle(nfile)
                            mult = BinRead.GetSingle(nfile)
                        Next i

                    Case Else
                        Error 200
                End Select
            End If
        Loop

        ' Reads and discards one more code after the loop ends.
        BinRead.GetCode(nfile)

    End Sub

#End Region


    ''' <summary>
    ''' Infers the purpose from the name case-insensitively, checking X before Y and PUSH. For
    ''' example, 'PushY' gives a pushover along y, 'Push1' along x, and 'Dead' stays generic.
    ''' </summary>
    Public Sub DebugSetPurpose()
        If InStr(UCase(Name), "X") > 0 Then
            Me.SetPushover(New Vector3F(1, 0, 0))
        ElseIf InStr(UCase(Name), "Y") > 0 Then
            Me.SetPushover(New Vector3F(0, 1, 0))
        ElseIf InStr(UCase(Name), "PUSH") > 0 Then
            Me.SetPushover(New Vector3F(1, 0, 0))
        Else
            Purpose = AnalysisPurpose.Generic

        End If
    End Sub

    Public Enum AnalysisPurpose
        Generic = 0
        Pushover = 1
    End Enum

    Public Sub SetModelJoints(ByVal c As AnalysisModelJointCollection, ByVal master As Integer)

    End Sub

End Class

''' <summary>
''' Pairs a load combination with the multiplier applied to it in a static analysis.
''' </summary>
Public Class StaticLoadData

    Public load As LoadCombo
    Public mult As Single

    Public Sub Sett(ByVal l As LoadCombo, ByVal m As Single)
        load = l
        mult = m
    End Sub

    Public Sub New(ByVal l As LoadCombo, ByVal m As Single)
        Call Sett(l, m)
    End Sub

End Class
