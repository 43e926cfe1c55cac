''' <summary>
''' Texts of the analysis form (_3DMCore.Frm_Analysis). Its initial-state list holds two states:
''' index 0 the undeformed model, index 1 the current state, which the form selects by default.
''' </summary>
Public Class Frm_Analysis
    Inherits FormResource

    Public Sub New()
        MyBase.New("Frm_Analysis")
    End Sub

    Public Overrides Function GetInitialState() As String()
        Return New String() {GetText("InitialState0"), GetText("InitialState1")}
    End Function

End Class
