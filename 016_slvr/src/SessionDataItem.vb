''' <summary>
''' A plain data holder with no behaviour: public fields for analysis names, step strings, a count,
''' N values and an analysis direction.
''' </summary>
Public Class SessionDataItem
    Public AnalysisName As String
    Public InitialAnalysisName As String
    Public InitialAnalysisN As Single
    Public ForceAnalysisName As String
    Public ForceAnalysisNStep As String
    Public DisplacementAnalysisName As String
    Public DisplacementAnalysisNStep As String
    Public MJCount As Integer
    Public N As Single
    Public AnalysisDirection As Integer
End Class
