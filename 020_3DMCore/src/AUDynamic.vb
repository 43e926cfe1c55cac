' Holds the settings of a step analysis: damping pairs, time span, solver step and iteration
' limits, direction, and the accelerograms applied to it. The constructor fixes the type first and
' then links an initial analysis and sets a name, because SetInitial and SetName both branch on
' AUAnalysisType. SetDirection keeps the three direction fields in step, and SetDefaultModelPoints
' passes the direction vector and control-point fields to UtilModel. Serialize and inSerialize
' write and read one bracketed block of coded fields, with each accelerogram as a nested block and
' the initial analysis stored by name.
Imports BaseLyr

Public Class AUDynamic
    Inherits StepAnalysis
    ''' <summary>
    ''' Byte codes that tag each field in the saved block, so their values must stay fixed.
    ''' inSerialize accepts exactly the codes that Serialize writes and raises error 200 on any
    ''' other.
    ''' </summary>
    Private Const BFILE_INDEX As Byte = 1
    Private Const BFILE_NAME As Byte = 2
    Private Const BFILE_ID As Byte = 3
    Private Const BFILE_JOINT As Byte = 4
    Private Const BFILE_T1 As Byte = 5
    Private Const BFILE_T2 As Byte = 6
    Private Const BFILE_F1 As Byte = 7
    Private Const BFILE_F2 As Byte = 8
    Private Const BFILE_A As Byte = 10
    Private Const BFILE_B As Byte = 11
    Private Const BFILE_CHECKT As Byte = 12
    Private Const BFILE_NUMBERACC As Byte = 13
    Private Const BFILE_CHECKC As Byte = 14
    Private Const BFILE_CSI1 As Byte = 15
    Private Const BFILE_CSI2 As Byte = 16
    Private Const BFILE_SCALE As Byte = 17
    Private Const BFILE_TIMEANALYSIS As Byte = 18
    Private Const BFILE_INITIAL As Byte = 19
    Private Const BFILE_AUD_MAX_STEPS As Byte = 20
    Private Const BFILE_AUD_MAX_ITER As Byte = 21
    Private Const BFILE_AUD_MAX_ITER_R As Byte = 22
    Private Const BFILE_AUD_DT As Byte = 23
    Private Const BFILE_AUD_ATUTO_SAVE As Byte = 24
    Private Const BFILE_AUD_SAVE_STEP As Byte = 25
    Private Const BFILE_AUD_TOLERANCE As Byte = 26
    Private Const BFILE_DIRECTION As Byte = 27
    Private Const BFILE_TYPEMENUTEXT As Byte = 28
    Private Const BFILE_DIRECTIONNAME As Byte = 29
    Private Const BFILE_DIRECTIONMENUTEXT As Byte = 30
    Private Const BFILE_DIRECTIONVECTOR As Byte = 31
    Private Const BFILE_AUANALYSISTYPE As Byte = 32
    Private Const BFILE_AUTOCONTROLPOINT As Byte = 33
    Private Const BFILE_CONTROLPOINT As Byte = 34
    Private Const BFILE_CONTROLPOINTINDEX As Byte = 35
    Private Const BFILE_MODELPOINTS As Byte = 36
    Private Const BFILE_BLOCKGROUNDMOTIONS As Byte = 37


    Public Index As Integer
    Public Id As Integer
    Public Joint As AnalysisModelJoint
    Public T1 As Single
    Public T2 As Single
    Public f1 As Single
    Public f2 As Single
    Public a As Single
    Public b As Single
    Public CheckT As Boolean
    Public CheckF As Boolean
    Public CheckC As Boolean
    Public Csi1 As Single
    Public Csi2 As Single
    Public Scale As Single
    Public TimeAnalysis As Single
    Public NumberAcc As Integer
    ''' <summary>
    ''' inSerialize appends to this list, so loading into an object whose list already has items
    ''' adds to them.
    ''' </summary>
    Public AccList As New AccelerogramCollection
    Public Initial As Analysis
    Public AUD_max_steps As Integer
    Public AUD_max_iter As Integer
    Public AUD_max_iter_r As Integer
    Public AUD_DT As Single
    Public AUD_auto_save As Integer
    Public AUD_save_step As Integer
    Public AUD_tolerance As Single
    Public Direction As DirectionType
    Public TypeMenuText As String
    Public DirectionName As String
    Public DirectionMenuText As String
    Public DirectionVector As BaseLyr.Vector3F
    Public AUAnalysisType As AUAnalysisTypeEnum
    Public AutoControlPoint As Boolean
    Public ControlPoint As ChosenPoint
    Public ControlPointIndex As Integer
    Public ModelPoints As AnalysisModelJointCollection

    ''' <summary>
    ''' The type must be stored before SetInitial or SetName run, since both read AUAnalysisType;
    ''' the menu text is looked up in the language dictionary for the chosen type.
    ''' </summary>
    Public Sub SetType(ByVal ty As AUAnalysisTypeEnum)
        AUAnalysisType = ty
        If ty = AUAnalysisTypeEnum.SeismicOrDynamic Then
            TypeMenuText = lang3dm.Language.GetFromDictionary("AUDynamic", "AUDynamic_Msg001")
        Else
            TypeMenuText = lang3dm.Language.GetFromDictionary("AUDynamic", "AUDynamic_Msg002")
        End If
    End Sub

    ''' <summary>
    ''' The initial analysis comes from FindVert on the model's static analyses, and an empty name
    ''' falls back to SetName. The remaining fields get defaults: 250 steps, 15 iterations, a 0.1
    ''' step, a 0.05 tolerance and 5% damping.
    ''' </summary>
    Public Sub New(ByVal model_ As Model, ByVal name_ As String, Optional ByVal combtype As LoadCombination.CombinationTypeEnum = LoadCombination.CombinationTypeEnum.ProRalsalix)
        model = model_
        SetType(AUAnalysisTypeEnum.SeismicOrDynamic)
        SetInitial(model.Elements.AUStatics.FindVert)
        If (name_ <> "") Then
            Name = name_
        Else
            SetName()
        End If
        AUD_max_steps = 250
        AUD_max_iter = 15
        AUD_max_iter_r = 15
        AUD_DT = 0.1F
        AUD_auto_save = 1
        AUD_save_step = 1
        AUD_tolerance = 0.05F

        Index = 0
        TimeAnalysis = 20.0F
        T1 = 1.0F
        T2 = 10.0F
        a = 5.0F
        b = 5.0F
        CheckT = True
        CheckC = False
        Csi1 = 0.05F
        Csi2 = 0.05F
        DT = 0.1F
        Scale = 1.0F
        DirectionName = "+X"
        ModelPoints = New AnalysisModelJointCollection
    End Sub
    ''' <summary>
    ''' When passed Nothing on a seismic/dynamic analysis, it scans the model's dynamic analyses,
    ''' takes the first NotSeismic one and returns at once; if none matches, Initial ends as
    ''' Nothing. Any other argument is stored as given, including Nothing on a non-seismic analysis.
    ''' </summary>
    Public Sub SetInitial(ByVal init As Analysis)
        If init Is Nothing And AUAnalysisType = AUAnalysisTypeEnum.SeismicOrDynamic Then
            For Each u As AUDynamic In model.Elements.AUDynamics
                If u.AUAnalysisType = AUAnalysisTypeEnum.NotSeismic Then Initial = u : Exit Sub
            Next
            Initial = Nothing
        End If
        Initial = init
    End Sub
    ''' <summary>
    ''' A seismic/dynamic name is a dictionary prefix followed by DirectionName as it stands at call
    ''' time, so a later SetDirection does not rename it.
    ''' </summary>
    Public Sub SetName()
        If AUAnalysisType = AUAnalysisTypeEnum.SeismicOrDynamic Then
            Name = lang3dm.Language.GetFromDictionary("AUDynamic", "AUDynamic_Msg003") & DirectionName
        Else
            Name = "Statica1"
        End If
    End Sub
    Public Enum DirectionType
        PositiveX
        PositiveY
        NegativeX
        NegativeY
        Custom
    End Enum
    ''' <summary>
    ''' Each axis case gives a unit vector along ±X or ±Y. Custom gets a dictionary name, empty menu
    ''' text and a +X vector.
    ''' </summary>
    Public Sub SetDirection(ByVal direction_ As DirectionType)
        Direction = direction_
        Select Case direction_
            Case DirectionType.PositiveX
                DirectionName = "+X"
                DirectionMenuText = "+X"
                DirectionVector = New BaseLyr.Vector3F(1, 0, 0)
            Case DirectionType.PositiveY
                DirectionName = "+Y"
                DirectionMenuText = "+Y"
                DirectionVector = New BaseLyr.Vector3F(0, 1, 0)
            Case DirectionType.NegativeX
                DirectionName = "-X"
                DirectionMenuText = "-X"
                DirectionVector = New BaseLyr.Vector3F(-1, 0, 0)
            Case DirectionType.NegativeY
                DirectionName = "-Y"
                DirectionMenuText = "-Y"
                DirectionVector = New BaseLyr.Vector3F(0, -1, 0)
            Case DirectionType.Custom
                DirectionName = lang3dm.Language.GetFromDictionary("AUDynamic", "AUDynamic_Msg004")
                DirectionMenuText = ""
                DirectionVector = New BaseLyr.Vector3F(1, 0, 0)
        End Select
    End Sub
    ''' <summary>
    ''' Passes this analysis's name, type, direction vector and state, together with ModelPoints and
    ''' the control-point fields, to the shared UtilModel routine, with the control type fixed to
    ''' force.
    ''' </summary>
    Public Sub SetDefaultModelPoints(ByVal SetIf As SetIfEnum)
        UtilModel.SetDefaultModelPoints(SetIf, model, Name, AUAnalysisType, DirectionVector, ToBeExecuted, CurrentState, Nothing, Nothing, AutoControlPoint, AUStatic.ControlType.Force, ControlPoint, ControlPointIndex, ModelPoints, True)
    End Sub
    Public Function GetDetails() As String
        Return lang3dm.Language.GetFromDictionary("AUDynamic", "AUDynamic_Msg005")
    End Function
    ''' <summary>
    ''' When no initial analysis is linked, a dictionary text stands in for the name.
    ''' </summary>
    Public Function FromMenuText() As String
        Dim nomeinitial As String
        If Initial Is Nothing Then nomeinitial = lang3dm.Language.GetFromDictionary("AUDynamic", "AUDynamic_Msg006") Else nomeinitial = Initial.Name
        Return nomeinitial
    End Function

    ''' <summary>
    ''' Field order inside the block does not matter to inSerialize, which dispatches on each code.
    ''' The accelerogram count comes from AccList and is followed by one nested block per
    ''' accelerogram. The initial analysis is written by name, and only when one is linked.
    ''' </summary>
    Public Overrides Sub Serialize(ByVal nfile As System.IO.FileStream)
        BaseLyr.FileUtilities.BDataFileBracketAdd(nfile)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_NAME, Name)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_TIMEANALYSIS, TimeAnalysis)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_T1, T1)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_T2, T2)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_CSI1, Csi1)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_CSI2, Csi2)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_CSI1, Csi1)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_CHECKC, CheckC)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_CHECKT, CheckT)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_NUMBERACC, NumberAcc)


        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_AUD_MAX_STEPS, AUD_max_steps)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_AUD_MAX_ITER, AUD_max_iter)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_AUD_MAX_ITER_R, AUD_max_iter_r)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_AUD_TOLERANCE, AUD_tolerance)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_AUD_DT, AUD_DT)

        If Not (Initial Is Nothing) Then BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_INITIAL, Initial.Name)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_BLOCKGROUNDMOTIONS, AccList.Count)
        For Each a As Accelerogram In AccList
            a.Serialize(nfile)
        Next
        BaseLyr.FileUtilities.BDataFileBracketClose(nfile)
    End Sub

    ''' <summary>
    ''' Loops over code/value pairs until the close bracket, reading each value with the reader that
    ''' matches its type. Initial is cleared first, so a block with no INITIAL field leaves no link.
    ''' After the close bracket, one more code is read and dropped.
    ''' </summary>
    Public Overrides Sub inSerialize(ByVal nfile As System.IO.FileStream)
        Dim bcode As Byte
        Dim accels As Integer
        Dim Acc As Accelerogram
        Initial = Nothing

NewCode:
        bcode = BaseLyr.BinRead.GetCode(nfile)
        Select Case bcode
            Case BFILE_ID, BFILE_JOINT, _
                BFILE_F1, BFILE_F2, 9, BFILE_A, BFILE_B, _
                BFILE_SCALE, BFILE_AUD_ATUTO_SAVE, BFILE_AUD_SAVE_STEP : GoTo UnknownCode
            Case FileUtilities.BDATAFILE_BRACKET_CLOSE : GoTo EndSub

            Case BFILE_NAME : Name = BaseLyr.BinRead.GetString(nfile, False)
            Case BFILE_TIMEANALYSIS : TimeAnalysis = BaseLyr.BinRead.GetSingle(nfile)
            Case BFILE_T1 : T1 = BaseLyr.BinRead.GetSingle(nfile)
            Case BFILE_T2 : T2 = BaseLyr.BinRead.GetSingle(nfile)
            Case BFILE_CSI1 : Csi1 = BaseLyr.BinRead.GetSingle(nfile)
            Case BFILE_CSI2 : Csi2 = BaseLyr.BinRead.GetSingle(nfile)
            Case BFILE_CHECKC : CheckC = BaseLyr.BinRead.GetBoolean(nfile)
            Case BFILE_CHECKT : CheckT = BaseLyr.BinRead.GetBoolean(nfile)
            Case BFILE_NUMBERACC : NumberAcc = BaseLyr.BinRead.GetInteger(nfile)
            Case BFILE_AUD_MAX_STEPS : AUD_max_steps = BaseLyr.BinRead.GetInteger(nfile)
            Case BFILE_AUD_MAX_ITER : AUD_max_iter = BaseLyr.BinRead.GetInteger(nfile)
            Case BFILE_AUD_MAX_ITER_R : AUD_max_iter_r = BaseLyr.BinRead.GetInteger(nfile)
            Case BFILE_AUD_TOLERANCE : AUD_tolerance = BaseLyr.BinRead.GetSingle(nfile)
            Case BFILE_AUD_DT : AUD_DT = BaseLyr.BinRead.GetSingle(nfile)
            ' The link is resolved by name through the model's finder, so the referenced analysis
            ' must already be loaded to be found.
            Case BFILE_INITIAL : Dim name_ As String = (BaseLyr.BinRead.GetString(nfile, False)) : Initial = model.Finder.FindStaticAnalysisUser(name_)

            ' BFileCheckAdd pairs with the opening bracket written by Accelerogram.Serialize. Each
            ' item's inSerialize reads up to its own close bracket, which leaves the stream at
            ' this block's next code.
            Case BFILE_BLOCKGROUNDMOTIONS : accels = BaseLyr.BinRead.GetInteger(nfile)
                For ic As Integer = 1 To accels
                    BaseLyr.FileUtilities.BFileCheckAdd(nfile)
                    Acc = New Accelerogram
                    AccList.Add(Acc)
                    Acc.inSerialize(nfile)
                Next

            Case Else : GoTo UnknownCode
        End Select
        GoTo NewCode
UnknownCode:
        Error 200
EndSub:
        bcode = BaseLyr.BinRead.GetCode(nfile)
    End Sub

    ''' <summary>
    ''' ct0 counts the analyses involved (this one plus any linked initial) and ct counts those not
    ''' yet run. ExecutionState starts at NoneIsMissing and adds a flag for each missing one.
    ''' Example: an initial that has run plus this analysis not run gives ct0 = 2, ct = 1,
    ''' ExecutionState = NoneIsMissing + ForceIsMissing, and the second dictionary text is returned.
    ''' </summary>
    Public Function GetStatusString(ByRef ct As Integer, ByRef ct0 As Integer, ByRef ExecutionState As AUExecutionStateType) As String
        ct0 = 0
        ct = 0
        ExecutionState = AUExecutionStateType.NoneIsMissing
        If Not (Initial Is Nothing) Then
            ct0 = 1
            If Initial.CurrentState = Analysis.anNotExec Then ct += 1 : ExecutionState += AUExecutionStateType.InitialIsMissing
        End If
        ct0 += 1
        If CurrentState = Analysis.anNotExec Then ExecutionState += AUExecutionStateType.ForceIsMissing : ct += 1
        If ct = 0 Then Return lang3dm.Language.GetFromDictionary("AUDynamic", "AUDynamic_Msg007") Else Return lang3dm.Language.GetFromDictionary("AUDynamic", "AUDynamic_Msg008")
    End Function
    Public Overrides Function type() As Integer
        Return Model.anUserDynamic
    End Function
End Class
