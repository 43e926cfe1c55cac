''' <summary>
''' Texts of the analysis form (_3DMCore.Frm_Analysis). Its initial-state list follows the initial
''' conditions of an analysis (Analysis.ICTypeEnum): index 0 the undeformed model, 1 the state
''' under vertical loads, which the form selects by default, 2 the state reached by an analysis.
''' </summary>
Public Class Frm_Analysis
    Inherits FormResource

    Public Sub New()
        MyBase.New("Frm_Analysis")
    End Sub

    Public Overrides Function GetInitialState() As String()
        Return New String() {GetText("InitialState0"), GetText("InitialState1"), GetText("InitialState2")}
    End Function

End Class
