Partial Public Class frmSectionNMBehaviour

    ''' <summary>
    ''' The view the NM/MM domain graph shows: one of the three planes or the 3D domain.
    ''' </summary>
    Public Enum PMMPlane
        ThreeDimensional
        PlaneNM3
        PlaneNM2
        PlaneM3M2
    End Enum

    ''' <summary>
    ''' The plane switch queued until the graph camera arrives.
    ''' </summary>
    Private Enum CameraArrivedActionEnum
        None
        GoToPlaneNM3
        GoToPlaneNM2
        GoToPlaneM3M2
    End Enum

    ''' <summary>
    ''' The mark of the two N thresholds on the 2D charts (see Generate2DDominium).
    ''' </summary>
    Private Enum ThresholdType
        Nmin = 1
        Nmax = 2
    End Enum

    ''' <summary>
    ''' Loads the section, the hinge history and the response step and analysis to show, then
    ''' builds the interaction domains and their charts.
    ''' </summary>
    Public Sub CurrentSectionChanged(ByVal sec As Section, ByVal hinge_history As HingeHistory, ByVal CurrentResponseStep_ As Integer, ByVal CurrentAnalysis_ As AUStatic)
        Me.Section = sec
        Me.HingeHistory = hinge_history
        Me.CurrentResponseStep = CurrentResponseStep_
        Me.CurrentAnalysis = CurrentAnalysis_
        UpdateMN()
    End Sub

    ''' <summary>
    ''' Moves the hinge-history marker of every chart to the given response step.
    ''' </summary>
    Public Sub CurrentStepChanged(ByVal CurrentResponseStep_ As Integer)
        Me.CurrentResponseStep = CurrentResponseStep_
        RedrawHingeHistory()
    End Sub

    ''' <summary>
    ''' Shows another hinge history (and step) on the same section's charts.
    ''' </summary>
    Public Sub CurrentHingeHistoryChanged(ByVal hinge_history As HingeHistory, ByVal CurrentResponseStep_ As Integer)
        Me.HingeHistory = hinge_history
        Me.CurrentResponseStep = CurrentResponseStep_
        RedrawHingeHistory()
    End Sub

    Private Sub RedrawHingeHistory()
        AddHingeHistoryToGraph(PMMPlane.PlaneNM3)
        AddHingeHistoryToGraph(PMMPlane.PlaneNM2)
        AddHingeHistoryToGraph(PMMPlane.PlaneM3M2)
        AddHingeHistoryToGraph(PMMPlane.ThreeDimensional)
        ApplyTimeHistoryVisible()
        Me.Refresh()
    End Sub

End Class
