' Describes the three built-in spring response parameters (elongation, strength and state) to the
' generic response machinery. It supplies their display names, reports that none has
' sub-parameters, and says whether each is continuous or discrete. The constructor records the
' model and registers one wizard graph tied to the model's general response scheme.
Imports lang3dm

Public Class SpringResponseScheme
    Inherits ElementResponseScheme

    Public Sub New(ByVal m As Model)
        MyBase.new()

        model = m

        nBuiltInParameters = 3

        ' Only slot 0 of WizardGraphs is filled, and nWizardGraphs records that single entry.
        WizardGraphs(0) = New WizardGraph(Language.GetFromDictionary("SpringResponseScheme", "SpringResponseScheme_Msg001"), Me, model.GeneralResponseScheme, 100, 0, 0, False, 1, 0, False)
        nWizardGraphs = 1

    End Sub

    ''' <summary>
    ''' The element is converted with GetAsSpring before the lookup, though the names returned do
    ''' not depend on which spring is passed.
    ''' </summary>
    Public Overrides Function GetParameterName(ByVal id As Integer, ByVal subid As Integer, ByVal Mode As Integer, ByVal Customize As Element) As String
        If Customize Is Nothing Then
            Return GetParameterNameForSpring(id, subid, Mode, Nothing)
        Else
            Return GetParameterNameForSpring(id, subid, Mode, Customize.GetAsSpring)
        End If
    End Function

    ''' <summary>
    ''' Every listed id returns 0. Any other id falls through to the function's default value, which
    ''' is also 0.
    ''' </summary>
    Public Overrides Function GetSubParametersNo(ByVal id As Integer, ByVal Customize As Element) As Integer

        Select Case id

            Case SpringResponseParameterId.Elongation
                Return 0

            Case SpringResponseParameterId.Strength
                Return 0

            Case SpringResponseParameterId.State
                Return 0

        End Select

    End Function

    ''' <summary>
    ''' State is reported as discrete and the other two as continuous. An unknown id returns the
    ''' enum's default value.
    ''' </summary>
    Public Overrides Function GetParameterContinuity(ByVal id As Integer, ByVal subid As Integer) As ParameterContinuityEnum
        Select Case id

            Case SpringResponseParameterId.Elongation
                Return ParameterContinuityEnum.Continuous

            Case SpringResponseParameterId.Strength
                Return ParameterContinuityEnum.Continuous

            Case SpringResponseParameterId.State
                Return ParameterContinuityEnum.Discrete

        End Select
    End Function

    Private Function GetParameterNameForSpring(ByVal id As Integer, ByVal subid As Integer, ByVal Mode As Integer, ByVal spring As Spring) As String

        Select Case id

            Case SpringResponseParameterId.Elongation
                Return Language.GetFromDictionary("SpringResponseScheme", "SpringResponseScheme_Msg002")

            Case SpringResponseParameterId.Strength
                Return Language.GetFromDictionary("SpringResponseScheme", "SpringResponseScheme_Msg003")

            Case SpringResponseParameterId.State
                Return Language.GetFromDictionary("SpringResponseScheme", "SpringResponseScheme_Msg004")

        End Select
    End Function

End Class
