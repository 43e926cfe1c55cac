' Holds and persists the settings of a time-history analysis step: the start and end time,
' ground-motion references with their direction and multiplier, and mass sources taken from load
' combinations. Sett sizes Acc to the accelerogram count and keeps, creates or drops
' AnalysisResponse according to the saved state; AddAcc then fills the slots. Serialize writes a
' bracketed binary block of the type code, the base-class data and then this class's codes.
' inSerialize reads codes back until the closing bracket, hands codes under 100 to the base class
' and resolves names through model.Finder.
Imports System.IO
Imports BaseLyr

Public Class DynamicAnalysis
    Inherits StepAnalysis

    'BINARY FILE CODES FOR DATAFILE
    Private Const BFILE_TIMESTART As Byte = 101
    ''' <summary>
    ''' Like the start-time code, these codes are 100 or more, because inSerialize sends any code
    ''' below 100 to StepAnalysis instead.
    ''' </summary>
    Private Const BFILE_TIMEEND As Byte = 102
    Private Const BFILE_ACCS As Byte = 103
    Private Const BFILE_MASSSOURCES As Byte = 104

    'TEXT FILE CODES FOR DATAFILE
    Private Const TFILE_TIMESTART As String = "TIMESTART"
    Private Const TFILE_TIMEEND As String = "TIMEEND"
    Private Const TFILE_ACCS As String = "ACCS"


    Public TimeStart As Single
    Public TimeEnd As Single

    ' accelerogrammi
    Public NAcc As Integer
    ''' <summary>
    ''' Sized by Sett or inSerialize to NAcc entries, whose slots stay Nothing until AddAcc or
    ''' loading fills them.
    ''' </summary>
    Public Acc() As GroundMotionReference
    ' masse
    Public MassSources As MassSourceCollection

    ''' <summary>
    ''' Defaults are set before Sett, so any value Sett does not assign, such as DT, keeps its
    ''' default.
    ''' </summary>
    Public Sub New(ByVal na As String, ByVal nic As String, ByVal n_acc As Integer, ByVal acc_dt As Single, ByVal dt_sub As Single, _
                    ByVal time_start As Single, ByVal time_end As Single, _
                    ByVal nSt As Integer, ByVal stato As Integer, ByVal max_steps As Integer, ByVal max_iter As Integer, _
                     ByVal auto_save As Integer, ByVal save_step As Integer, ByVal m As Model)
        model = m
        MassSources = New MassSourceCollection()

        'default values
        DT = 0.01
        MaxSteps = 1000
        MaxIterations = 100
        MaxIterationsRidistr = 100
        SaveStep = 1
        AutoSaveStep = 1
        TimeStart = 0
        TimeEnd = 10
        Sett(na, nic, n_acc, acc_dt, dt_sub, time_start, time_end, nSt, stato, max_steps, max_iter, auto_save, save_step)
    End Sub

    ''' <summary>
    ''' Acc is left unallocated here, so Sett or inSerialize has to size it before AddAcc is used.
    ''' </summary>
    Public Sub New(ByVal na As String, ByVal m As Model)
        model = m
        MassSources = New MassSourceCollection()

        'default values
        DT = 0.01
        MaxSteps = 1000
        MaxIterations = 100
        MaxIterationsRidistr = 100
        SaveStep = 1
        AutoSaveStep = 1
        TimeStart = 0
        TimeEnd = 10
    End Sub

    Public Overrides Function type() As Integer
        Return Model.anDynamic
    End Function
    ' setting analysis--------------------------------------------------
    Public Sub Sett(ByVal na As String, ByVal nic As String, ByVal n_acc As Integer, ByVal acc_dt As Single, ByVal dt_sub As Single, _
                    ByVal time_start As Single, ByVal time_end As Single, _
                    ByVal nSt As Integer, ByVal stato As Integer, ByVal max_steps As Integer, ByVal max_iter As Integer, _
                     ByVal auto_save As Integer, ByVal save_step As Integer)
        ' Replaces the whole configuration, and all earlier ground-motion references are dropped
        ' when Acc is resized.
        Name = na
        SetIC(nic)
        MaxSteps = max_steps
        MaxIterations = max_iter
        AutoSaveStep = auto_save
        SaveStep = save_step

        ' Acc is resized to NAcc - 1, so n_acc = 3 gives slots 0..2, and n_acc = 0 gives an empty
        ' array.
        NAcc = n_acc
        'acceleration
        ReDim Acc(NAcc - 1)

        TimeStart = time_start
        TimeEnd = time_end

        nStep = nSt

        ' Any state other than not-executed keeps or creates a response and reinitialises it for
        ' nStep steps, while not-executed drops it.
        CurrentState = stato
        If CurrentState <> Analysis.anNotExec Then
            If AnalysisResponse Is Nothing Then
                AnalysisResponse = New AnalysisResponse()
            End If


            AnalysisResponse.Init(model, Me, nStep, False)
        Else
            AnalysisResponse = Nothing
        End If


        ' Not-executed and incomplete analyses are marked for execution and executed ones are not.
        ' Any other state leaves ToBeExecuted as it was.
        Select Case CurrentState
            Case Analysis.anNotExec
                ToBeExecuted = True
            Case Analysis.anIncomplete
                ToBeExecuted = True
            Case Analysis.anExec
                ToBeExecuted = False
        End Select
    End Sub

    ' ground motion
    Public Sub AddAcc(ByVal pos As Integer, ByVal name As String, ByVal mult As Single, ByVal dir As BaseLyr.Vector3F)
        ' pos has to lie in 0..NAcc-1. An empty slot gets a new reference, the ground motion is
        ' looked up by name, and the direction is copied into a new vector.
        If Acc(pos) Is Nothing Then
            Acc(pos) = New GroundMotionReference()
        End If

        Acc(pos).Acceleration = model.Finder.FindGroundMotion(name)
        Acc(pos).Multiplier = mult
        Acc(pos).Direction = New BaseLyr.Vector3F(dir)
    End Sub

    ''' <summary>
    ''' This overload assigns into the slot without creating it, so Acc(pos) must already hold a
    ''' reference.
    ''' </summary>
    Public Sub AddAcc(ByVal pos As Integer, ByVal gr As GroundMotionReference)
        Acc(pos).Acceleration = gr.Acceleration
        Acc(pos).Multiplier = gr.Multiplier
        Acc(pos).Direction = New BaseLyr.Vector3F(gr.Direction)
    End Sub

    ' file
    ' ---------------------------------------------------------------------------------------
    Public Overrides Sub Serialize(ByVal nfile As FileStream)

        ' When Acc is allocated, each ground motion is written as name length, name, x, y, z and
        ' multiplier. Each mass source is written as name length, name and multiplier after the
        ' count, and inSerialize reads them back in this same order.
        Dim i As Integer
        BDataFileBracketAdd(nfile)

        ' Analysis type
        BinaryWrite(nfile, BFILE_TYPE, Model.anDynamic)

        MyBase.BaseSerialize(nfile)

        ' analysis time
        BinaryWrite(nfile, BFILE_TIMESTART, TimeStart)
        BinaryWrite(nfile, BFILE_TIMEEND, TimeEnd)

        ' Ground motion
        If Acc IsNot Nothing Then
            BinaryWrite(nfile, BFILE_ACCS, NAcc)
            For i = 0 To NAcc - 1
                BinWrite.Put(nfile, Len(Acc(i).Acceleration.Name))
                BinWrite.Put(nfile, Acc(i).Acceleration.Name)
                BinWrite.Put(nfile, Acc(i).Direction.x)
                BinWrite.Put(nfile, Acc(i).Direction.y)
                BinWrite.Put(nfile, Acc(i).Direction.z)
                BinWrite.Put(nfile, Acc(i).Multiplier)
            Next i
        End If

        ' mass sources
        BinaryWrite(nfile, BFILE_MASSSOURCES, massSources.Count)
        If massSources IsNot Nothing Then
            Dim mass As MassSource
            For Each mass In massSources
                BinWrite.Put(nfile, Len(mass.Load.Name))
                BinWrite.Put(nfile, mass.Load.Name)
                BinWrite.Put(nfile, mass.Multiplier)
            Next
        End If

        BDataFileBracketClose(nfile)

    End Sub

    ''' <summary>
    ''' Reads codes one at a time until the closing bracket. The ground-motion count is rejected
    ''' with error 200 when it is negative or larger than the bytes left, so a count of 50 with 40
    ''' bytes remaining fails. The name lookups are stored as they come back.
    ''' </summary>
    Public Overrides Sub inSerialize(ByVal nfile As FileStream)
        Dim code As Byte
        Dim i As Integer
        Dim n_accs As Integer
        Dim gm As GroundMotion

        Dim namele As String, multiplier As Single

        Dim x As Single, y As Single, z As Single

        Dim loadCombo As LoadCombo
        Dim n_masses As Integer

        While (1)
            code = BinRead.GetCode(nfile)

            If code < 100 Then
                MyBase.inSerializeCode(nfile, code)
            Else
                'SWITCH ON DYNAMIC SUBCLASS CODE
                Select Case code
                    Case FileUtilities.BDATAFILE_BRACKET_CLOSE
                        Exit While
                    Case BFILE_TIMESTART
                        TimeStart = BinRead.GetSingle(nfile)
                    Case BFILE_TIMEEND
                        TimeEnd = BinRead.GetSingle(nfile)
                        'ground motion
                    Case BFILE_ACCS
                        n_accs = BinRead.GetInteger(nfile)
                        If n_accs < 0 OrElse n_accs > nfile.Length - nfile.Position Then
                            Error 200
                        End If
                        NAcc = n_accs

                        ReDim Acc(NAcc - 1)
                        For i = 0 To NAcc - 1
                            gm = model.Finder.FindGroundMotion(BinRead.GetString(nfile, False))
                            x = BinRead.GetSingle(nfile)
                            y = BinRead.GetSingle(nfile)
                            z = BinRead.GetSingle(nfile)
                            multiplier = BinRead.GetSingle(nfile)
                            Acc(i) = New GroundMotionReference(gm, multiplier, New BaseLyr.Vector3F(x, y, z))
                        Next i
                    Case BFILE_MASSSOURCES
                        n_masses = BinRead.GetInteger(nfile)
                        massSources = New MassSourceCollection()

                        For i = 0 To n_masses - 1
                            loadCombo = model.Finder.FindLoadCombo(BinRead.GetString(nfile, False))
                            multiplier = BinRead.GetSingle(nfile)
                            massSources.Add(New MassSource(loadCombo, multiplier))
                        Next
                    Case Else
                        Error 200
                End Select
            End If
        End While
        ' One further code after the closing bracket is read and discarded.
        BinRead.GetCode(nfile)
    End Sub

End Class
