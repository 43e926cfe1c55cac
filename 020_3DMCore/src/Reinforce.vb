''' <summary>
''' Describes one reinforcement option. It holds the coefficient ID that collections match against,
''' display text, four icon indices for the inherited, applied, not-applied and error states, and
''' whether it targets strength, deformability or both. The constructor only stores its arguments.
''' </summary>
Public Class Reinforce

   Public ID As Regulation.CCIDEnum
   Public Name As String
   Public Description As String
   Public ApplyTo As ApplyToEnum
   Public IconInherited As Integer
   Public IconApplied As Integer
   Public IconNotApplied As Integer
   Public IconError As Integer

   Public Sub New(ByVal name_ As String, ByVal descr As String, ByVal id_ As Regulation.CCIDEnum, ByVal icon_inherited As Integer, ByVal icon_applied As Integer, ByVal icon_not_applied As Integer, ByVal icon_error As Integer, ByVal apply_to As ApplyToEnum)
      ID = id_
      Name = name_
      Description = descr
      IconInherited = icon_inherited
      IconApplied = icon_applied
      IconNotApplied = icon_not_applied
      IconError = icon_error
      ApplyTo = apply_to
   End Sub

   Public Enum ApplyToEnum
      Strenght = 0
      Deformability = 1
      Both = 2
   End Enum

End Class
