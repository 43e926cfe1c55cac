' Adds the settings shared by step-by-step analyses: step size, step and iteration limits, save
' intervals and tolerance. These are stored with tag codes 51 to 57. BaseSerialize writes the
' parent fields before these, and inSerializeCode handles one tag per call, sending codes below 50
' on to Analysis. StaticAnalysis routes its codes below 100 here.
Imports BaseLyr

Public Class StepAnalysis
    Inherits Analysis

    Private Const BFILE_DT As Byte = 51
    Private Const BFILE_MAXSTEPS As Byte = 52
    Private Const BFILE_MAXITERATIONS As Byte = 53
    Private Const BFILE_AUTOSAVESTEP As Byte = 54
    Private Const BFILE_SAVESTEP As Byte = 55
    Private Const BFILE_MAXITERATIONSRIDISTR As Byte = 56
    Private Const BFILE_TOLERANCE As Byte = 57

    Public DT As Single
    Public MaxSteps As Integer
    Public MaxIterations As Integer
    Public MaxIterationsRidistr As Integer
    Public Tolerance As Single
    Public AutoSaveStep As Integer
    Public SaveStep As Integer

    ''' <summary>
    ''' This base class reports -2; StaticAnalysis overrides it to return Model.anStatic.
    ''' </summary>
    Public Overrides Function type() As Integer
        Return -2
    End Function

    Public Overrides Sub BaseSerialize(ByVal nfile As System.IO.FileStream)

        ' Parent fields are written first. Because every value carries its own tag, the reader
        ' does not depend on this order.
        MyBase.BaseSerialize(nfile)

        FileUtilities.BinaryWrite(nfile, BFILE_DT, DT)
        FileUtilities.BinaryWrite(nfile, BFILE_MAXSTEPS, MaxSteps)
        FileUtilities.BinaryWrite(nfile, BFILE_MAXITERATIONS, MaxIterations)
        FileUtilities.BinaryWrite(nfile, BFILE_MAXITERATIONSRIDISTR, MaxIterationsRidistr)
        FileUtilities.BinaryWrite(nfile, BFILE_AUTOSAVESTEP, AutoSaveStep)
        FileUtilities.BinaryWrite(nfile, BFILE_SAVESTEP, SaveStep)
        FileUtilities.BinaryWrite(nfile, BFILE_TOLERANCE, Tolerance)

    End Sub

    ''' <summary>
    ''' Code 50 and any code above 57 raise runtime error 200, so callers must pass only codes below
    ''' 50 or those listed here.
    ''' </summary>
    Public Overrides Sub inSerializeCode(ByVal nfile As System.IO.FileStream, ByVal code As Integer)
        If code < 50 Then
            MyBase.inSerializeCode(nfile, code)
            Exit Sub
        End If

        'standard step analysis specific part
        Select Case code

            Case BFILE_DT
                DT = BinRead.GetSingle(nfile)

            Case BFILE_MAXSTEPS
                MaxSteps = BinRead.GetInteger(nfile)

            Case BFILE_MAXITERATIONS
                MaxIterations = BinRead.GetInteger(nfile)

            Case BFILE_MAXITERATIONSRIDISTR
                MaxIterationsRidistr = BinRead.GetInteger(nfile)

            Case BFILE_AUTOSAVESTEP
                AutoSaveStep = BinRead.GetInteger(nfile)

            Case BFILE_SAVESTEP
                SaveStep = BinRead.GetInteger(nfile)

            Case BFILE_TOLERANCE
                Tolerance = BinRead.GetSingle(nfile)


            Case Else
                Error 200
        End Select

    End Sub

End Class
