''' <summary>
''' Keeps an ordered list of dynamic analyses whose Index fields mirror their list positions: Add,
''' the indexer setter and Remove each rewrite Index. The Find methods read the stored items as
''' static analyses and return the first match on shape or load-combination type, or Nothing.
''' </summary>
Public Class AUDynamicCollection
    Inherits CollectionBase
    Public Function Add(ByVal AUDynamic As AUDynamic) As AUDynamic
        List.Add(AUDynamic)
        AUDynamic.Index = List.Count - 1
        Return AUDynamic
    End Function
    ''' <summary>
    ''' Setting an element also writes the slot number into its Index, so positions and indices stay
    ''' matched.
    ''' </summary>
    Default Public Property AUDynamicCollection(ByVal index As Integer) As AUDynamic
        Get
            Return CType(List(index), AUDynamic)
        End Get
        Set(ByVal Value As AUDynamic)
            List(index) = Value
            Value.Index = index
        End Set
    End Property

    ''' <summary>
    ''' An out-of-range index only shows a message and returns. Otherwise later items shift down and
    ''' are renumbered: removing index 1 from four items gives the former items 2 and 3 the indices
    ''' 1 and 2.
    ''' </summary>
    Public Sub Remove(ByVal index As Integer)
        If (index > Count - 1 Or index < 0) Then
            ThemeManagementUI.ShowMessage.MessageBox(lang3dm.Language.GetFromDictionary("AUDynamicCollection", "AUDynamicCollection_Msg001"), "3DMacro", System.Windows.Forms.MessageBoxButtons.OK)
            Exit Sub
        End If

        List.RemoveAt(index)
        For i As Integer = index To List.Count - 1
            Me(i).Index = i
        Next
    End Sub

    ''' <summary>
    ''' Returns the first item whose shape is any of the four eccentric groups, or Nothing.
    ''' </summary>
    Public Function FindEccentricity() As AUStatic
        For Each c As AUStatic In List
            If c.Shape = AUStatic.ShapeType.Group2NegativeE Or c.Shape = AUStatic.ShapeType.Group2PositiveE Or c.Shape = AUStatic.ShapeType.Group1NegativeE Or c.Shape = AUStatic.ShapeType.Group1PositiveE Then Return c
        Next
        Return Nothing
    End Function
    Public Function ContainsSLUSLE() As Boolean
        For Each u As AUStatic In List
            If u.IsStaticSLUSLE() Then Return True
        Next
        Return False
    End Function
    ''' <summary>
    ''' FindVert and the Find methods below share one test: a NotSeismic analysis with a load
    ''' combination of the wanted type. The first match wins, so a later duplicate is never
    ''' returned.
    ''' </summary>
    Public Function FindVert() As AUStatic
        For Each c As AUStatic In List
            If c.AUAnalysisType = Analysis.AUAnalysisTypeEnum.NotSeismic AndAlso c.LoadCombination IsNot Nothing AndAlso c.LoadCombination.CombinationType = LoadCombination.CombinationTypeEnum.ProRalsalix Then Return c
        Next
        Return Nothing
    End Function
    Public Function FindSLU() As AUStatic
        For Each c As AUStatic In List
            If c.AUAnalysisType = Analysis.AUAnalysisTypeEnum.NotSeismic AndAlso c.LoadCombination IsNot Nothing AndAlso c.LoadCombination.CombinationType = LoadCombination.CombinationTypeEnum.SLU Then Return c
        Next
        Return Nothing
    End Function
    Public Function FindSLEqp() As AUStatic
        For Each c As AUStatic In List
            If c.AUAnalysisType = Analysis.AUAnalysisTypeEnum.NotSeismic AndAlso c.LoadCombination IsNot Nothing AndAlso c.LoadCombination.CombinationType = LoadCombination.CombinationTypeEnum.SLEQuasiPermanente Then Return c
        Next
        Return Nothing
    End Function
    Public Function FindSLEfr() As AUStatic
        For Each c As AUStatic In List
            If c.AUAnalysisType = Analysis.AUAnalysisTypeEnum.NotSeismic AndAlso c.LoadCombination IsNot Nothing AndAlso c.LoadCombination.CombinationType = LoadCombination.CombinationTypeEnum.SLEFrequente Then Return c
        Next
        Return Nothing
    End Function
    Public Function FindSLEr() As AUStatic
        For Each c As AUStatic In List
            If c.AUAnalysisType = Analysis.AUAnalysisTypeEnum.NotSeismic AndAlso c.LoadCombination IsNot Nothing AndAlso c.LoadCombination.CombinationType = LoadCombination.CombinationTypeEnum.SLERara Then Return c
        Next
        Return Nothing
    End Function

End Class
