' Holds the override state of one panel feature: which feature it is, its value, and whether that
' value overrides the inherited one. A non-null value passed to the constructor marks the feature
' overridden. SetInherit clears the flag and either drops the value or, for a reinforce, keeps the
' object and marks it inherited.
Imports lang3dm
Public Class OverridingFeatureInfo
    ' Contiene informazione sulla fatture della feature
    Public Feature As PanelOverridingFeatures.FeatureBitCode
    Public Value As Object
    Public Overridden As Boolean

    Sub New(ByVal feature_ As PanelOverridingFeatures.FeatureBitCode, ByVal value_ As Object)
        Feature = feature_
        Value = value_
        If Value Is Nothing Then
            Overridden = False
        Else
            Overridden = True
        End If
    End Sub

    Sub New(ByVal feature_ As PanelOverridingFeatures.FeatureBitCode)

        Feature = feature_
        Value = Nothing
        Overridden = False
    End Sub

    Sub SetInherit()

        Overridden = False

        Select Case Feature
            Case (PanelOverridingFeatures.FeatureBitCode.Material)
                Value = Nothing
            Case (PanelOverridingFeatures.FeatureBitCode.Thickness)
                Value = Nothing
            Case (PanelOverridingFeatures.FeatureBitCode.CAM)
                Value = Nothing
            Case (PanelOverridingFeatures.FeatureBitCode.Fibers)
                Value = Nothing
            Case (PanelOverridingFeatures.FeatureBitCode.RegulationReinforce)
                ' The reinforce object is kept and only its state changes, so Value must already
                ' hold an OverridingReinforce here.
                CType(Value, OverridingReinforce).ReinforceState = OverridingReinforce.ReinforceStateEnum.Inherited
        End Select

    End Sub

    ''' <summary>
    ''' Only the flag is set; Value is left as it is and must be assigned separately.
    ''' </summary>
    Sub SetOverridden()
        Overridden = True
    End Sub


End Class
