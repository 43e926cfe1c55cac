' Labels plan lines and traces with their foundation number by overriding the base plan control's
' text functions, and gives an empty label for negative ids.
Imports _3DMCore

Public Class PlanControlGeo
    Inherits PlanControl2

    Public Sub New()
    End Sub

    Public Overrides Function GetPlanLineText(ByVal pl As TDBPlanLine) As String
        If pl.Trace.FoundationId < 0 Then Return ""
        ' Str puts a leading space before non-negative numbers, so Trim is needed: an id of 7
        ' becomes "F.7".
        Return "F." & Trim(Str(pl.Trace.FoundationId))
    End Function
    Public Overrides Function GetFoundationText(ByVal tr As Trace) As String
        If tr.FoundationId < 0 Then Return ""
        Return "F." & Trim(Str(tr.FoundationId))
    End Function

#Region " Vom Windows Form-Designer generierter Code "

#End Region

End Class
