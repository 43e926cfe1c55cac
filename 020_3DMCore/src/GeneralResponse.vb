' Response scheme declaring two built-in parameters and no wizard graphs; both parameters have
' localized names and no sub-parameters, and both resolve to the analysis time list.
Option Strict Off
Option Explicit On

Public Class GeneralResponse
  Inherits ElementResponseScheme

  Public Sub New()
    nBuiltInParameters = 2
    nWizardGraphs = 0
  End Sub

  Public Overrides Function GetParameterName(ByVal id As Integer, ByVal subid As Integer, ByVal Mode As Integer, ByVal Customize As Element) As String
    ' Ids other than 0 and 1 fall through and return Nothing.
    Select Case id
      Case 0 : GetParameterName = lang3dm.Language.GetFromDictionary("GeneralResponse", "GeneralResponse_Msg001")
      Case 1 : GetParameterName = lang3dm.Language.GetFromDictionary("GeneralResponse", "GeneralResponse_Msg002")
    End Select
  End Function

  Public Overrides Function GetSubParametersNo(ByVal id As Integer, ByVal Customize As Element) As Integer
    GetSubParametersNo = 0
  End Function

  Public Function GetDataListFromID(ByVal id As Integer, ByVal subid As Integer, ByVal analysis As Analysis) As BaseLyr.DataList
    ' Both ids map to the same analysis.Time list; any other id returns Nothing.
    Select Case id
      Case 0 : GetDataListFromID = analysis.Time
      Case 1 : GetDataListFromID = analysis.Time
    End Select
  End Function
End Class
