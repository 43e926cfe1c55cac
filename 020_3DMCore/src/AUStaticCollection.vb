Imports BaseLyr
Imports lng = lang3dm.Language
Imports ThemeManagementUI
Public Class AUStaticCollection
    Inherits CollectionBase

    Public Function Add(ByVal AUStatic As AUStatic) As AUStatic
        If Not AUStatic Is Nothing Then
            Me.List.Add(AUStatic)
            ' Index mirrors the list position, and Remove keeps it in step. Nothing is skipped and
            ' returned unchanged.
            AUStatic.Index = Me.List.Count - 1
        End If
        Return AUStatic
    End Function
    Public Function AddIfNotPresent(ByVal AUStatic As AUStatic) As AUStatic
        ' The duplicate check compares references, so a different object with the same name is
        ' still added.
        If Me.Find(AUStatic) < 0 Then
            Me.Add(AUStatic)
        End If
        Return AUStatic
    End Function
    'This property Is Default, i.e may be Omitted in code.
    'For example, Object(i) instead of object.Item(i)
    Default Public Property AUStaticCollection(ByVal index As Integer) As AUStatic
        Get
            'EXIT IF
            If index > List.Count - 1 Then Exit Property
            ' This line is reached only for indexes within the count. Past the end, the Get exits
            ' early and yields Nothing instead of raising.
            Return CType(List(index), AUStatic)
        End Get
        Set(ByVal Value As AUStatic)
            List(index) = Value
        End Set
    End Property
    Public Sub Remove(ByVal index As Integer)
        ' An out-of-range index only shows a message box. Nothing is removed and no exception is
        ' raised.
        If index > (Count - 1) Or index < 0 Then
            ShowMessage.MessageBox(lng.GetFromDictionary("AUStaticCollection", "AUStaticCollection_Msg001"), "3DMacro", MessageBoxButtons.OK)
        Else
            List.RemoveAt(index)
            ' Removing shifts every later item down one place, so their stored Index is renumbered
            ' from the removed position onward. For example, removing index 1 of four items gives
            ' the former items 2 and 3 the indexes 1 and 2.
            For i As Integer = index To List.Count - 1
                Me.AUStaticCollection(i).Index = i
            Next
        End If
    End Sub
    Public Function FindEccentricity() As AUStatic
        For Each a As AUStatic In List
            ' This returns the first analysis with any eccentric shape, of either group and either
            ' sign.
            If a.Shape = AUStatic.ShapeType.Group2NegativeE _
                Or a.Shape = AUStatic.ShapeType.Group2PositiveE _
                Or a.Shape = AUStatic.ShapeType.Group1NegativeE _
                Or a.Shape = AUStatic.ShapeType.Group1PositiveE Then
                Return a
            End If
        Next
        Return Nothing
    End Function
    Public Function ContainsSLUSLE() As Boolean
        For Each a As AUStatic In List
            If a.IsStaticSLUSLE Then Return True
        Next
        Return False
    End Function
    Public Function FindVert() As AUStatic
        For Each a As AUStatic In Me.List
            If a.AUAnalysisType = AUStatic.AUAnalysisTypeEnum.NotSeismic Then
                If Not a.LoadCombination Is Nothing Then
                    If a.LoadCombination.CombinationType = LoadCombination.CombinationTypeEnum.ProRalsalix Then
                        Return a
                    End If
                End If
            End If
        Next a
        Return Nothing
    End Function
    Public Function FindSLU(Optional ByVal GenerateCombinationsOnly = False) As AUStatic
        For Each a As AUStatic In Me.List
            If a.AUAnalysisType = AUStatic.AUAnalysisTypeEnum.NotSeismic Then
                If Not a.LoadCombination Is Nothing Then
                    If a.LoadCombination.CombinationType = LoadCombination.CombinationTypeEnum.SLU Then
                        ' When GenerateCombinationsOnly is set, SLU combinations not flagged
                        ' ToGenerate are skipped. Otherwise the first SLU combination is returned.
                        If GenerateCombinationsOnly = False OrElse a.LoadCombination.ToGenerate = True Then
                            Return a
                        End If
                    End If
                End If
            End If
        Next a
        Return Nothing
    End Function
    Public Function FindSLEqp() As AUStatic
        For Each a As AUStatic In Me.List
            If a.AUAnalysisType = AUStatic.AUAnalysisTypeEnum.NotSeismic Then
                If Not a.LoadCombination Is Nothing Then
                    If a.LoadCombination.CombinationType = LoadCombination.CombinationTypeEnum.SLEQuasiPermanente Then
                        Return a
                    End If
                End If
            End If
        Next a
        Return Nothing
    End Function
    Public Function FindSLEfr() As AUStatic
        For Each a As AUStatic In Me.List
            If a.AUAnalysisType = AUStatic.AUAnalysisTypeEnum.NotSeismic Then
                If Not a.LoadCombination Is Nothing Then
                    If a.LoadCombination.CombinationType = LoadCombination.CombinationTypeEnum.SLEFrequente Then
                        Return a
                    End If
                End If
            End If
        Next a
        Return Nothing
    End Function
    Public Function FindSLEr() As AUStatic
        For Each a As AUStatic In Me.List
            If a.AUAnalysisType = AUStatic.AUAnalysisTypeEnum.NotSeismic Then
                If Not a.LoadCombination Is Nothing Then
                    If a.LoadCombination.CombinationType = LoadCombination.CombinationTypeEnum.SLERara Then
                        Return a
                    End If
                End If
            End If
        Next a
        Return Nothing
    End Function
    Public Function Find(ByVal SeekAus As AUStatic) As Integer
        'Find method, used to find a specific value in the collection
        Dim i As Integer = 0
        For Each a As AUStatic In Me.List 'first we loop thhrough the entire count of the collection
            ' Matching is by reference, and the result is the ordinal position, or -1 when the
            ' item is absent.
            If a Is SeekAus Then
                'we found a match. We exit the Function by returning i
                'which will be the current Integer
                Return i
            End If
            'increase i with 1 manually during each iteration
            'In this function I only need ordinal number i (Not the "value")
            i += 1
        Next
        'we ran the tests and found no match
        'return -1 for failure
        Return -1
    End Function
    Public Function FindByName(ByVal SeekAus As String) As Integer
        'Find method, used to find a specific value in the collection
        Dim i As Integer = 0
        For Each a As AUStatic In Me.List 'first we loop thhrough the entire count of the collection
            ' This returns the position of the first item with this name, or -1 when there is
            ' none.
            If a.Name = SeekAus Then
                'we found a match. We exit the Function by returning i
                'which will be the current Integer
                Return i
            End If
            'increase i with 1 manually during each iteration
            'In this function I only need ordinal number i (Not the "value")
            i += 1
        Next
        'we ran the tests and found no match
        'return -1 for failure
        Return -1
    End Function
    Public Function Find(ByVal SeekAus As String) As AUStatic
        'Find method, used to find a specific value in the collection
        Dim i As Integer = 0
        For Each a As AUStatic In Me.List 'first we loop thhrough the entire count of the collection
            If a.Name = SeekAus Then
                'we found a match. We exit the Function by returning a
                'which will be the current item
                Return a
            End If
            'increase i with 1 manually during each iteration
            i += 1
        Next
        'we ran the tests and found no match
        'return Nothing for failure
        Return Nothing
    End Function
    Public Function IsStarterForSomeToBeExecuted(p As AUStatic) As Boolean
        ' An analysis without a force analysis can never be the initial condition of another.
        If p.ForceAnalysis Is Nothing Then Return False
        For Each a As AUStatic In Me.List
            ' A match compares ICAnalysis by reference with p's force analysis. It also counts
            ' only analyses still marked ToBeExecuted.
            If a.ForceAnalysis Is Nothing _
            OrElse a.ForceAnalysis.ICAnalysis Is Nothing Then
                'nothing
            ElseIf a.ForceAnalysis.ICAnalysis Is p.ForceAnalysis _
            AndAlso a.ForceAnalysis.ToBeExecuted = True Then
                Return True
            End If
        Next
        Return False
    End Function
    Public Function IsStarterForSome_old(p As AUStatic) As Boolean
        If p.ForceAnalysis Is Nothing Then Return False
        For Each a As AUStatic In Me.List
            If a.ForceAnalysis IsNot Nothing _
                AndAlso a.ForceAnalysis.ICAnalysis IsNot Nothing _
                AndAlso a.ForceAnalysis.ICAnalysis.Name = p.ForceAnalysis.Name Then
                Return True
            ElseIf Not a.Initial Is Nothing Then 'DM23106
                If a.Initial.Name = p.Name Then Return True
            End If
        Next
        Return False
    End Function
    Public Function IsStarterForSome(p As AUStatic) As Boolean
        For Each a As AUStatic In Me.List
            ' This variant matches the Initial analysis by name rather than by reference, and
            ' ignores force analyses.
            If Not a.Initial Is Nothing Then 'DM23106
                If a.Initial.Name = p.Name Then Return True
            End If
        Next
        Return False
    End Function
    Public Function SomeAustaticFromModal() As Boolean
        For Each a As AUStatic In Me.List
            ' Only analyses still to be executed and whose shape comes from modal results make
            ' this true.
            If a.ForceAnalysis IsNot Nothing AndAlso a.ForceAnalysis.ToBeExecuted AndAlso
            a.ShapeDetails = AUStatic.ShapeDetailsGroup1.Modal Then
                Return True
            End If
        Next
        Return False
    End Function
    Public Function FindReference(ByVal s As String, ByRef SimpleAnalysis As Analysis) As AUStatic
        For Each a As AUStatic In List
            If Not a.ForceAnalysis Is Nothing Then
                ' The name is compared with its spaces replaced by underscores, so s must already
                ' be in that underscore form. The force analysis is checked before the
                ' displacement analysis of the same item.
                If UtilBase.SubSpacesWithUnderscore(a.ForceAnalysis.Name) = s Then
                    ' SimpleAnalysis receives the matching analysis. When nothing matches, it is
                    ' left untouched and Nothing is returned.
                    SimpleAnalysis = a.ForceAnalysis : Return a
                End If
            End If
            If Not a.DisplacementAnalysis Is Nothing Then
                If UtilBase.SubSpacesWithUnderscore(a.DisplacementAnalysis.Name) = s Then
                    SimpleAnalysis = a.DisplacementAnalysis : Return a
                End If
            End If
        Next a
        Return Nothing
    End Function
    Public Function MaximumNumOfRequiredModes() As Integer
        ' The result starts at 1, so an empty list, or one with no qualifying modal analysis,
        ' still requires one mode.
        Dim maxModes As Integer = 1
        'cerco le analisi spettrali
        For Each a As AUStatic In Me.List
            If a.Shape = AUStatic.ShapeType.Group1 _
            OrElse a.Shape = AUStatic.ShapeType.Group1PositiveE _
            OrElse a.Shape = AUStatic.ShapeType.Group1NegativeE Then
                ' Only analyses built from modal shapes count, and not those using a single mode
                ' or those driven by participating mass. For example, NumModes of 3 and 12 give
                ' 12.
                If a.ShapeDetails = AUStatic.ShapeDetailsGroup1.Modal AndAlso a.SingleMode = False _
                AndAlso a.PartecipatingMassOrNumModes = False _
                AndAlso a.NumModes > maxModes Then maxModes = a.NumModes
            End If
        Next
        Return maxModes
    End Function
End Class
