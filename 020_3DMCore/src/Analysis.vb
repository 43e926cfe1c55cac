' Defines named selections of the model's static analyses for a quick run. Each QuickRunSet
' subclass scans model.Elements.AUStatics in order and returns the matching AUStatic objects in a
' new AnalysisCollection. Its ToString supplies a localized label from the Language dictionary.
' The model is stored at construction but only read when BuildAnalysesList is called, so the list
' reflects the analyses present at that moment.
Imports lang3dm

''' <summary>
''' Base for the quick-run selections: it gives an empty label and Nothing as its list, so only the
''' subclasses produce analyses.
''' </summary>
Public MustInherit Class QuickRunSet
	Public model As Model
       Sub New(ByVal m As Model)
           model = m
       End Sub
       Overrides Function ToString() As String
           Return ""
       End Function
       Public Overridable Function BuildAnalysesList() As AnalysisCollection
           Return Nothing
       End Function
   End Class

Public Class QuickRunSet_NotSeismic
       Inherits QuickRunSet
       Sub New(ByVal m As Model)
           MyBase.New(m)
       End Sub
       Overrides Function ToString() As String
           Return Language.GetFromDictionary("QuickRunSet_NotSeismic", "QuickRunSet_NotSeismic_Msg001")
       End Function
       Public Overrides Function BuildAnalysesList() As AnalysisCollection
           Dim acol As New AnalysisCollection
           ' Keeps an analysis only when its load combination type is SLU or one of the three SLE
           ' types; any other combination type is skipped.
           For Each auo As AUStatic In model.Elements.AUStatics
               If auo.LoadCombination.CombinationType = LoadCombination.CombinationTypeEnum.SLU _
                Or auo.LoadCombination.CombinationType = LoadCombination.CombinationTypeEnum.SLEFrequente _
                Or auo.LoadCombination.CombinationType = LoadCombination.CombinationTypeEnum.SLEQuasiPermanente _
                Or auo.LoadCombination.CombinationType = LoadCombination.CombinationTypeEnum.SLERara Then
                   acol.Add(auo)
               End If
           Next
           Return acol
       End Function
   End Class

Public Class QuickRunSet_Pushover
       Inherits QuickRunSet
       Sub New(ByVal m As Model)
           MyBase.New(m)
       End Sub
       Overrides Function ToString() As String
           Return Language.GetFromDictionary("QuickRunSet_Pushover", "QuickRunSet_Pushover_Msg001")
       End Function
       Public Overrides Function BuildAnalysesList() As AnalysisCollection
           Dim acol As New AnalysisCollection
           For Each auo As AUStatic In model.Elements.AUStatics
               ' Selection depends only on the analysis type, so every SeismicOrDynamic analysis
               ' is kept whatever its shape.
               If auo.AUAnalysisType = Analysis.AUAnalysisTypeEnum.SeismicOrDynamic Then
                   acol.Add(auo)
               End If
           Next
           Return acol
       End Function
   End Class

Public Class QuickRunSet_PushoverNoEcc
       Inherits QuickRunSet
       Sub New(ByVal m As Model)
           MyBase.New(m)
       End Sub
       Overrides Function ToString() As String
           Return Language.GetFromDictionary("QuickRunSet_PushoverNoEcc", "QuickRunSet_PushoverNoEcc_Msg001")
       End Function
       Public Overrides Function BuildAnalysesList() As AnalysisCollection
           Dim acol As New AnalysisCollection
           For Each auo As AUStatic In model.Elements.AUStatics
               If auo.AUAnalysisType = Analysis.AUAnalysisTypeEnum.SeismicOrDynamic Then
                   ' Of the SeismicOrDynamic analyses, only those whose Shape is Group1 or Group2
                   ' are kept.
                   If auo.Shape = AUStatic.ShapeType.Group2 Or auo.Shape = AUStatic.ShapeType.Group1 Then
                       acol.Add(auo)
                   End If
               End If
           Next
           Return acol
       End Function
   End Class
