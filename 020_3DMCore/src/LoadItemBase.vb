''' <summary>
''' Common part of the load entries of spans (LoadSpanItem), points (LoadPointItem) and floor areas
''' (FLAreaItem): value, load condition, destination and combination rule. Like FLAreaItem.Type,
''' the destination is kept once per regulation in RegulationChangeDestinations, so a regulation
''' switch can restore the one set before.
''' </summary>
Public Class LoadItemBase

    Public model As Model
    Public Name As String
    Public Value As Single
    Public Condition As LoadCondition
    Public Combination As LoadCombinationRule
    Public ParentName As String

    Private Destination_ As RegDestination
    ''' <summary>
    ''' One destination per regulation, by regulation index.
    ''' </summary>
    Public RegulationChangeDestinations() As RegDestination

    Public Sub New(ByVal m As Model)
        model = m
        ReDim RegulationChangeDestinations(model.Regulations.Count - 1)
    End Sub

    Public Sub New(ByVal m As Model, ByVal name_ As String, ByVal value_ As Single)
        Me.New(m)
        Name = name_
        Value = value_
    End Sub

    Public Sub New(ByVal PF As LoadItemBase)
        Me.New(PF.model)
        CopyFrom(PF)
    End Sub

    ''' <summary>
    ''' Copies the common fields. The combination rule is copied into a new rule of the current
    ''' regulation, so the two items don't share it.
    ''' </summary>
    Public Sub CopyFrom(ByVal PF As LoadItemBase)
        model = PF.model
        Name = PF.Name
        Value = PF.Value
        Condition = PF.Condition
        ParentName = PF.ParentName
        Destination_ = PF.Destination_
        RegulationChangeDestinations = CType(PF.RegulationChangeDestinations.Clone, RegDestination())
        Combination = Nothing
        If PF.Combination IsNot Nothing Then
            Combination = model.Regulations.RegulationCollection(model.CurrentRegulation).GetNewLoadCombination
            If Combination Is Nothing Then
                Combination = PF.Combination
            Else
                Combination.CopyFrom(PF.Combination)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Assigning a different destination clears every regulation slot. The current regulation's
    ''' slot is always set to the new value.
    ''' </summary>
    Public Property Destination() As RegDestination
        Get
            Return Destination_
        End Get
        Set(ByVal value As RegDestination)
            If Destination_ IsNot value Then
                Destination_ = value
                For i = 0 To RegulationChangeDestinations.Length - 1
                    RegulationChangeDestinations(i) = Nothing
                Next
            End If
            RegulationChangeDestinations(model.CurrentRegulation) = value
        End Set
    End Property

    ''' <summary>
    ''' Writes the field directly so the per-regulation slots survive a regulation switch. The
    ''' destination becomes Nothing if that slot was never set.
    ''' </summary>
    Public Sub SetDestinationForRegulationChange(ByVal regIndex As Integer)
        Destination_ = RegulationChangeDestinations(regIndex)
    End Sub
    Public Sub SetDestinationForRegulationChange(ByVal regDestination As RegDestination)
        Destination_ = regDestination
    End Sub

    Public Sub SetCombination(ByVal lcr As LoadCombinationRule)
        Combination = lcr
    End Sub

    ''' <summary>
    ''' Builds a new rule of the current regulation and lets it set its factors from this item:
    ''' from the load condition, and for variable loads from the destination's rule.
    ''' </summary>
    Public Sub SetCombinationFromDestination()
        Combination = model.Regulations.RegulationCollection(model.CurrentRegulation).GetNewLoadCombination
        If Combination IsNot Nothing Then Combination.SetCombination(Me)
    End Sub

End Class
