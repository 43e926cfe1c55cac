''' <summary>
''' Modal analysis step; beyond the base analysis it stores only AnStep, which it writes under its
''' own file code.
''' </summary>
Public Class Modes
    Inherits Analysis
    Private Const BFILE_ANSTEP As Byte = 101
    Private Const TFILE_ANSTEP As String = "ANSTEP"
    Public AnStep As Integer

    Public Sub New()
        MyBase.New()
        Name = "MODES"
        nStep = 0
        CurrentState = Analysis.anNotExec
        AnalysisResponse = Nothing
        Recorder = Nothing
    End Sub
    ''' <summary>
    ''' Set Environment
    ''' </summary>
    ''' <param name="m"></param>
    ''' <param name="id"></param>
    ''' <param name="[from]"></param>
    ''' <param name="astep"></param>
    ''' <param name="n"></param>
    ''' <param name="state"></param>
    ''' <param name="rec">Recorder class</param>
    ''' <remarks></remarks>
    Public Sub [Sett](ByVal m As Model, ByVal id As String, ByVal [from] As String, ByVal astep As Integer, ByVal n As Integer, ByVal state As Integer, ByVal rec As Recorder)
        model = m
        Name = id
        ICAnalysis = model.Finder.FindAnalysis([from])
        AnStep = astep   ' an. Type (command)
        nStep = n
        CurrentState = state
        Recorder = rec
        ' A response set exists only for a nonzero state; state 0 drops any existing one.
        If CurrentState <> Analysis.anNotExec Then
            ' An existing response object is reused and reinitialised rather than replaced.
            If AnalysisResponse Is Nothing Then AnalysisResponse = New AnalysisResponse
            AnalysisResponse.Init(model, Me, nStep, False)     ' grp Responses
            UpdateGroupResponses()
        Else
            AnalysisResponse = Nothing
        End If
    End Sub
    ''' <summary>
    ''' Return analysis type
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function type() As Integer
        ' Must stay equal to the value Serialize writes under BFILE_TYPE.
        Return Model.anModes
    End Function
    ''' <summary>
    ''' Serialize method
    ''' </summary>
    ''' <param name="nfile"></param>
    ''' <remarks></remarks>
    Public Overrides Sub Serialize(ByVal nfile As System.IO.FileStream)
        BaseLyr.FileUtilities.BDataFileBracketAdd(nfile)
        ' Writes anModes under BFILE_TYPE, the same value type() returns.
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_TYPE, Model.anModes)
        MyBase.BaseSerialize(nfile)
        ' Own fields use codes of 100 or more, because inSerialize sends every code below 100 to
        ' the base reader.
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_ANSTEP, AnStep)
        BaseLyr.FileUtilities.BDataFileBracketClose(nfile)
    End Sub
    ''' <summary>
    ''' iner serialize method
    ''' </summary>
    ''' <param name="nfile"></param>
    ''' <remarks></remarks>
    Public Overrides Sub inSerialize(ByVal nfile As System.IO.FileStream)
        Dim cd As Byte, i As Integer
        Do
            cd = BaseLyr.BinRead.GetCode(nfile)
            ' Reads tagged fields until code 253, then reads one more code and discards it. Any
            ' unknown code of 100 or more raises error 200, so a new field must be added here and
            ' in Serialize together.
            If cd < 100 Then
                MyBase.inSerializeCode(nfile, cd)
            Else
                Select Case cd
                    Case BFILE_ANSTEP
                        AnStep = BaseLyr.BinRead.GetInteger(nfile)
                    Case BaseLyr.FileUtilities.BDATAFILE_BRACKET_CLOSE
                        i = BaseLyr.BinRead.GetCode(nfile) : Exit Sub
                    Case Else
                        Error 200
                End Select
            End If
        Loop
    End Sub
End Class
