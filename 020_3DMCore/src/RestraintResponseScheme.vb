' Response scheme for restraints. It declares no built-in parameters, no wizard graphs and no
' sub-parameters, and it returns the same dictionary label for every parameter.
Imports lang3dm

Public Class RestraintResponseScheme : Inherits ElementResponseScheme

    Public Sub New(ByVal m As Model)
        model = m
        nBuiltInParameters = 0
        nWizardGraphs = 0
    End Sub

#Region " Parameters Names "

    Public Overrides Function GetParameterName(ByVal id As Integer, ByVal subid As Integer, ByVal Mode As Integer, ByVal Customize As Element) As String

        ' Customize is converted to a restraint only when present. The private helper ignores all
        ' its arguments.
        If IsNothing(Customize) Then
            Return GetParameterNameForRestraint(id, subid, Mode, Nothing)
        Else
            Return GetParameterNameForRestraint(id, subid, Mode, Customize.GetAsRestraint)
        End If


    End Function

    Public Overrides Function GetSubParametersNo(ByVal id As Integer, ByVal Customize As Element) As Integer
        Return 0
    End Function

    Private Function GetParameterNameForRestraint(ByVal id As Integer, ByVal subid As Integer, ByVal Mode As Integer, res As Restraint) As String

        ' Every combination of id, subid and mode returns this one label.
        Return Language.GetFromDictionary("RestraintResponseScheme", "RestraintResponseScheme_Msg001")

    End Function
#End Region

End Class
