''' <summary>
''' A typed list of StepInfo markers built on CollectionBase, where Item and the StepInfoCollection
''' property index into the same inner list. The two Find methods scan in order and return the first
''' marker whose stored object is the very same instance, or Nothing. Remove does not throw on a bad
''' index.
''' </summary>
Public Class StepInfoCollection
    Inherits CollectionBase

    Public Sub Add(ByVal StepInfo As StepInfo)
        List.Add(StepInfo)
    End Sub

    Public Sub Remove(ByVal index As Integer)
        ' Check to see if there is an item at the supplied index.
        If index > Count - 1 Or index < 0 Then
            ' For an index below 0 or at or above Count, the user sees a localized message and the
            ' list is left unchanged.
            ThemeManagementUI.ShowMessage.MessageBox(lang3dm.Language.GetFromDictionary("StepInfoCollection", "StepInfoCollection_Msg001"), "3DMacro",
                            MessageBoxButtons.OK)
        Else
            List.RemoveAt(index)
        End If
    End Sub
    Default Public ReadOnly Property Item(ByVal index As Integer) As StepInfo
        Get
            Return CType(List(index), StepInfo)
        End Get
    End Property
    Public Property StepInfoCollection(ByVal index As Integer) As StepInfo
        Get
            Return CType(List(index), StepInfo)
        End Get
        Set(ByVal Value As StepInfo)
            List(index) = Value
        End Set
    End Property

    Public Function FindLimitState(ByVal ls As LimitState) As StepInfo
        For i As Integer = 0 To List.Count - 1
            ' Is compares references, so a distinct but equal LimitState is not matched.
            If CType(List(i), StepInfo).ls Is ls Then Return List(i)
        Next
        Return Nothing
    End Function
    Public Function FindAnalysisLimitState(ByVal als As AnalysisLimitStateStep) As StepInfo
        For i As Integer = 0 To List.Count - 1
            If CType(List(i), StepInfo).als Is als Then Return List(i)
        Next
        Return Nothing
    End Function

End Class
