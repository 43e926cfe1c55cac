' Pairs a plan line and a point number with a level rounded to a whole number, and turns that
' level into a localized label in the model's current units.
Imports System.Math
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports BaseLyr
Imports BelleLio
Imports lang3dm

Public Class LevelLabelInfo
    Public PlanLine As TDBPlanLine
    Public Point As Integer
    Public Level As Integer

    Public Sub New(ByVal pl As TDBPlanLine, ByVal i As Integer, ByVal lev As Single)
        PlanLine = pl
        Point = i
        ' CInt rounds to the nearest integer, halves to even: 12.5 becomes 12 and 13.5 becomes 14.
        Level = CInt(lev)
    End Sub

    ''' <summary>
    ''' The label is a dictionary prefix followed by the level formatted as a length, so a null
    ''' PlanLine makes this call fail.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Language.GetFromDictionary("LevelLabelInfo", "LevelLabelInfo_Msg001") & UtilBase.FormatUnits(CSng(Level), DimensionalFiguresLibrary.dfLen, PlanLine.model.CurrentUnits)
    End Function
End Class
