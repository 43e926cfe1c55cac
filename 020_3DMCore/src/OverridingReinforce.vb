''' <summary>
''' Pairs a Reinforce with a per-element state that forces it on, forces it off or leaves it to the
''' material, plus an error flag and message for that pairing. The copy constructor copies every
''' field, so the copy shares the same Reinforce object as the source.
''' </summary>
Public Class OverridingReinforce
   Public Reinforce As Reinforce
   Public ReinforceState As ReinforceStateEnum

   Public ErrorState As Boolean
   Public ErrorMessage As String

   Public Sub New(ByVal r As Reinforce, ByVal state As OverridingReinforce.ReinforceStateEnum)
      Me.Reinforce = r
      Me.ReinforceState = state

      Me.ErrorState = False
      Me.ErrorMessage = ""
   End Sub

   Public Sub New(ByVal ro As OverridingReinforce)
      Me.Reinforce = ro.Reinforce
      Me.ReinforceState = ro.ReinforceState

      Me.ErrorState = ro.ErrorState
      Me.ErrorMessage = ro.ErrorMessage
   End Sub

   Public Enum ReinforceStateEnum
      NotApplied = 0
      Applied = 1
      Inherited = 2
   End Enum

   Public Function GetStateString() As String
      Select Case Me.ReinforceState
         Case ReinforceStateEnum.NotApplied
            Return lang3dm.Language.GetFromDictionary("OverridingReinforce", "OverridingReinforce_Msg001")
         Case ReinforceStateEnum.Applied
            Return lang3dm.Language.GetFromDictionary("OverridingReinforce", "OverridingReinforce_Msg002")
         Case ReinforceStateEnum.Inherited
            Return lang3dm.Language.GetFromDictionary("OverridingReinforce", "OverridingReinforce_Msg003")
         ' A state outside 0–2, for example one cast from an integer, gets "?" rather than a
         ' dictionary lookup.
         Case Else
            Return "?"
      End Select
   End Function

End Class
