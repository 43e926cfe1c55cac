' Describes a joint's six response parameters. Each has a localized name, none has sub-parameters,
' and names depend on the parameter id alone.
Imports lang3dm

Public Class JointResponseScheme
    Inherits ElementResponseScheme
    Public Sub New(ByVal m As Model)
        model = m
        nBuiltInParameters = 6
        nWizardGraphs = 0
    End Sub
    Public Overrides Function GetParameterName(ByVal id As Integer, ByVal subid As Integer, ByVal Mode As Integer, ByVal Customize As Element) As String     'id=kpar subid=ksubpar
        ' Mode, subid and the customizing element play no part, so every mode returns the same
        ' plain parameter name.
        Return GetParameterNameForJoint(id, subid, Mode)
    End Function

    Public Overrides Function GetSubParametersNo(ByVal id As Integer, ByVal Customize As Element) As Integer 'id=kpar
        ' No joint parameter is split into sub-parameters, so every id reports 0.
        Return 0
    End Function
    Private Function GetParameterNameForJoint(ByVal id As Integer, ByVal subid As Integer, ByVal Mode As Integer) As String     'id=kpar subid=ksubpar
        Dim name As String
        ' Ids 0 to 5 each map to one localized name. Any other id leaves name unset, so the
        ' function returns Nothing.
        Select Case id
            Case 0 : name = Language.GetFromDictionary("JointResponseScheme", "JointResponseScheme_Msg001")
            Case 1 : name = Language.GetFromDictionary("JointResponseScheme", "JointResponseScheme_Msg002")
            Case 2 : name = Language.GetFromDictionary("JointResponseScheme", "JointResponseScheme_Msg003")
            Case 3 : name = Language.GetFromDictionary("JointResponseScheme", "JointResponseScheme_Msg004")
            Case 4 : name = Language.GetFromDictionary("JointResponseScheme", "JointResponseScheme_Msg005")
            Case 5 : name = Language.GetFromDictionary("JointResponseScheme", "JointResponseScheme_Msg006")
        End Select
        Return name
    End Function

End Class
