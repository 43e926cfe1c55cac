' Tags an element group with up to two response parameters, each with its own coefficient.
Option Strict Off
Option Explicit On
Public Class GroupParamTag
  Public Group As ElementGroup
  Public Param As ElementGroupResponseParameter
  Public Coeff As Single
  Public Param2 As ElementGroupResponseParameter
  Public Coeff2 As Single


  ''' <summary>
  ''' Without given parameters, the first coefficient defaults to 1 and the second to 0, with no
  ''' second parameter.
  ''' </summary>
  Public Sub New(ByVal gr As ElementGroup)
    Group = gr
    Param = Nothing : Param2 = Nothing
    Coeff = 1 : Coeff2 = 0
  End Sub

  Public Sub New(ByVal gr As ElementGroup, ByVal p As ElementGroupResponseParameter)
    Group = gr
    Param = p
    Coeff = 1
    Param2 = Nothing : Coeff2 = 0
  End Sub
  Public Sub New(ByVal gr As ElementGroup, ByVal p1 As ElementGroupResponseParameter, ByVal c1 As Single, ByVal p2 As ElementGroupResponseParameter, ByVal c2 As Single)
    Group = gr
    Param = p1 : Coeff = c1
    Param2 = p2 : Coeff2 = c2
  End Sub

  ''' <summary>
  ''' Shows only the group and first parameter names, so Param must be set.
  ''' </summary>
  Public Overrides Function ToString() As String
    Return Group.Name & " - " & Param.Name
  End Function
End Class
