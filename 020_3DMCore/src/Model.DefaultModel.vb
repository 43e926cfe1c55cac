' Fills a new model with a starter set of materials, sections, templates, fibers and load
' conditions, then sets the model's scalar options and computes its initial loads. Most
' collections get one entry named from the language dictionary plus a "1" suffix, and each
' template collection's first entry becomes its default. Regulation data and analysis setup are
' triggered from the collection entry selected by CurrentRegulation at two points in the sequence.
' PostLoadCalculations runs a shorter pass on a model that already has content, ending with the
' same wind-load computation. MoveNode writes a node's coordinates.
Imports Res3dm.Language
Imports _3DMCore.Extensions
Imports _3DMCore.Operations.DistTemplateOperations
Imports Res3dm
Imports System.Math
Imports System.Windows.Forms
Imports BelleLio.helpers
Imports BelleLio
Imports BaseLyr
Partial Public Class Model



    ''' <summary>
    ''' The TreeView is used here only to suspend redrawing with BeginUpdate and EndUpdate around
    ''' the bulk additions. The steps run in order because later ones read collections filled by
    ''' earlier ones.
    ''' </summary>
    Public Sub DefaultModel(ByVal TreeView1 As TreeView)
        TreeView1.BeginUpdate()


        ' PartialDefaults runs before any collection below is touched.
        PartialDefaults()

        Elements.AddLoadCombo("Gravity", True)
        Elements.AddRecorder("Standard")
        Elements.AddWall(0, False)
        Elements.HLEMaterials.Add(New HLEMaterial(lang3dm.Language.GetFromDictionary("Model", "Model_Msg207") & "1", Me))

        Elements.MasonryMaterials.Add(New MasonryMaterial(lang3dm.Language.GetFromDictionary("Model", "Model_Msg208") & "1", Me, False))

        ' Regulation data is created after the wall and the two materials are added and before any
        ' frame section exists.
        Regulations.RegulationCollection(CurrentRegulation).CreateRegulationData()


        Elements.FrameSections.Add(New Section(lang3dm.Language.GetFromDictionary("Model", "Model_Msg209") & "1", Me))
        ' This second frame section switches off template association, sets NcrAssigned and a
        ' small negative PlasticNormalNeg. It takes the first circular solid shape found in
        ' Elements.SectionShapes, with Dimensions(0) = 3 and Dimensions(1) = 0. This method never
        ' fills SectionShapes itself. If no matching shape is present, the section is added
        ' without a shape.
        Dim d1 As New Section(lang3dm.Language.GetFromDictionary("Model", "Model_Msg209b") & "1", Me)
        d1.AssociateTemplate = False
        d1.NcrAssigned = True
        d1.PlasticNormalNeg = -0.0001
        For Each item As SectionShape In Elements.SectionShapes
            If TypeOf item Is SectionShapeCircularSolid Then
                d1.SetShape(item)
                d1.Dimensions(0) = 3
                d1.Dimensions(1) = 0
                Exit For
            End If
        Next
        Elements.FrameSections.Add(d1)

        ' As with d1, if Elements.SectionShapes holds no reversed-T shape, the section is added
        ' with no shape or rebars.
        Dim newsection2 As New Section(lang3dm.Language.GetFromDictionary("Model", "Model_Msg210") & "1", Me)
        newsection2.AssociateTemplate = False
        For Each item As SectionShape In Elements.SectionShapes
            If TypeOf item Is SectionShapeRevT Then
                newsection2.SetShape(item)
                ' Rebar data is passed as one-element arrays. Rebar set 0 gets _anrebn = 5 and
                ' _anrebd = 20, with 1 as the first SetRebars argument.
                Dim _anrebn(), _anrebd() As Integer
                ReDim _anrebn(0), _anrebd(0)
                _anrebn(0) = 5
                _anrebd(0) = 20
                newsection2.RebarSets.SectionShapeRebarSetCollection(0).SetRebars(1, _anrebn, _anrebd)
                ReDim _anrebn(0)
                ' Only _anrebn is reallocated here; _anrebd keeps its value of 20 from set 0. Set
                ' 3 therefore gets _anrebn = 10 with _anrebd = 20.
                _anrebn(0) = 10
                newsection2.RebarSets.SectionShapeRebarSetCollection(3).SetRebars(1, _anrebn, _anrebd)
                Exit For
            End If
        Next
        Elements.FrameSections.Add(newsection2)

        Elements.FloorSections.Add(New FloorSection(lang3dm.Language.GetFromDictionary("Model", "Model_Msg211") & "1", Me, lang3dm.Language.GetFromDictionary("Model", "Model_Msg225")))

        Elements.FloorLoadAreas.Add(New FLArea(lang3dm.Language.GetFromDictionary("Model", "Model_Msg006"), Me))

        Elements.LoadSpans.Add(New LoadSpan(lang3dm.Language.GetFromDictionary("Model", "Model_Msg007"), Me))
        Elements.LoadPoints.Add(New LoadPoint(lang3dm.Language.GetFromDictionary("Model", "Model_Msg008"), Me))

        Elements.PanelTemplates.Add(New MasonryWallTemplate(lang3dm.Language.GetFromDictionary("Model", "Model_Msg212") & "1", Me, lang3dm.Language.GetFromDictionary("Model", "Model_Msg009")))
        ' RearrangeColors reassigns colors from the shared ColorDispenser after the addition. The
        ' default panel template is the one just added at index 0.
        Elements.PanelTemplates.RearrangeColors(ColorDispenser, formatType.MasonryPanel)
        Elements.DefaultPanelTemplate = Elements.PanelTemplates(0)

        Elements.RCWallTemplates.Add(New RCWallTemplate(lang3dm.Language.GetFromDictionary("Model", "Model_Msg213") & "1", Me, lang3dm.Language.GetFromDictionary("Model", "Model_Msg010")))
        Elements.RCWallTemplates.RearrangeColors(ColorDispenser, formatType.RCWall)


        ' With the mixed-structures add-on, four frame templates are created: Beam2D, Beam3D,
        ' Column and Tie. Without it, only Beam2D and Tie are created. Each type is set on the
        ' entry at Count - 1, the one just added. In both branches, index 0 (Beam2D) becomes the
        ' default frame template.
        If UserInfo.MixedStructuresAddOn Then
            Elements.FrameTemplates.Add(New FrameTemplate(lang3dm.Language.GetFromDictionary("Model", "Model_Msg214"), Me, lang3dm.Language.GetFromDictionary("Model", "Model_Msg011")))
            CType(Elements.FrameTemplates(Elements.FrameTemplates.Count - 1), FrameTemplate).SetFrameType(FrameTemplate.FrameTypeEnum.Beam2D)
            Elements.FrameTemplates.Add(New FrameTemplate(lang3dm.Language.GetFromDictionary("Model", "Model_Msg215"), Me, lang3dm.Language.GetFromDictionary("Model", "Model_Msg012")))
            CType(Elements.FrameTemplates(Elements.FrameTemplates.Count - 1), FrameTemplate).SetFrameType(FrameTemplate.FrameTypeEnum.Beam3D)
            Elements.FrameTemplates.Add(New FrameTemplate(lang3dm.Language.GetFromDictionary("Model", "Model_Msg216"), Me, lang3dm.Language.GetFromDictionary("Model", "Model_Msg013")))
            CType(Elements.FrameTemplates(Elements.FrameTemplates.Count - 1), FrameTemplate).SetFrameType(FrameTemplate.FrameTypeEnum.Column)
            Elements.FrameTemplates.Add(New FrameTemplate(lang3dm.Language.GetFromDictionary("Model", "Model_Msg217"), Me, lang3dm.Language.GetFromDictionary("Model", "Model_Msg014")))
            CType(Elements.FrameTemplates(Elements.FrameTemplates.Count - 1), FrameTemplate).SetFrameType(FrameTemplate.FrameTypeEnum.Tie)
            Elements.FrameTemplates.RearrangeColors(ColorDispenser, formatType.Frame)
            Elements.DefaultFrameTemplate = Elements.FrameTemplates(0)

        Else
            Elements.FrameTemplates.Add(New FrameTemplate(lang3dm.Language.GetFromDictionary("Model", "Model_Msg214"), Me, lang3dm.Language.GetFromDictionary("Model", "Model_Msg011")))
            CType(Elements.FrameTemplates(Elements.FrameTemplates.Count - 1), FrameTemplate).SetFrameType(FrameTemplate.FrameTypeEnum.Beam2D)

            Elements.FrameTemplates.Add(New FrameTemplate(lang3dm.Language.GetFromDictionary("Model", "Model_Msg217"), Me, lang3dm.Language.GetFromDictionary("Model", "Model_Msg014")))
            CType(Elements.FrameTemplates(Elements.FrameTemplates.Count - 1), FrameTemplate).SetFrameType(FrameTemplate.FrameTypeEnum.Tie)
            Elements.FrameTemplates.RearrangeColors(ColorDispenser, formatType.Frame)
            Elements.DefaultFrameTemplate = Elements.FrameTemplates(0)
        End If


        ' Two foundation templates are added, line-shaped then point-shaped, and colors are
        ' rearranged after each addition. Index 0, the line foundation, becomes the default.
        Elements.FoundationTemplates.Add(New FoundationTemplate(lang3dm.Language.GetFromDictionary("Model", "Model_Msg218") & "1", Me, lang3dm.Language.GetFromDictionary("Model", "Model_Msg015"), "", False, FoundationTemplate.FoundationShapeEnum.Line))
        Elements.FoundationTemplates.RearrangeColors(ColorDispenser, formatType.Foundation)

        Elements.FoundationTemplates.Add(New FoundationTemplate(lang3dm.Language.GetFromDictionary("Model", "Model_Msg219") & "1", Me, lang3dm.Language.GetFromDictionary("Model", "Model_Msg016"), "", False, FoundationTemplate.FoundationShapeEnum.Point))
        Elements.FoundationTemplates.RearrangeColors(ColorDispenser, formatType.Foundation)
        Elements.DefaultFoundationTemplate = Elements.FoundationTemplates(0)


        Elements.FloorTemplates.Add(New FloorTemplate(lang3dm.Language.GetFromDictionary("Model", "Model_Msg220") & "1", Me, lang3dm.Language.GetFromDictionary("Model", "Model_Msg017")))
        Elements.FloorTemplates.RearrangeColors(ColorDispenser, formatType.Floor)
        Elements.DefaultFloorTemplate = Elements.FloorTemplates(0)



        Elements.CAMStripes.Add(New CAMStripesTemplate("CAM1", Me, lang3dm.Language.GetFromDictionary("Model", "Model_Msg018")))

        ' Five fiber templates are added, with the reinforcement types Drape, Strip,
        ' MuraturaArmata, DalterenIntonacoArmato and Armox. The last two use fixed names instead
        ' of dictionary text.
        Elements.Fibers.Add(New FibersTemplate(lang3dm.Language.GetFromDictionary("Model", "Model_Msg221") & "1", Me, lang3dm.Language.GetFromDictionary("Model", "Model_Msg019"), "", False, FibersTemplate.ReinforceTypeEnum.Drape))
        Elements.Fibers.Add(New FibersTemplate(lang3dm.Language.GetFromDictionary("Model", "Model_Msg020") & "1", Me, lang3dm.Language.GetFromDictionary("Model", "Model_Msg021"), "", False, FibersTemplate.ReinforceTypeEnum.Strip))
        ' 7.7.05 new MURATURA ARMATA e NUOVO INTONACOARMATO
        Elements.Fibers.Add(New FibersTemplate(lang3dm.Language.GetFromDictionary("Model", "Model_Msg227") & "1", Me, "", "", False, FibersTemplate.ReinforceTypeEnum.MuraturaArmata))

        ' 7.7.05 
        Elements.Fibers.Add(New FibersTemplate("DalteRen1", Me, lang3dm.Language.GetFromDictionary("Model", "Model_Msg021"), "", False, FibersTemplate.ReinforceTypeEnum.DalterenIntonacoArmato))
        ' 7.7.06 
        Elements.Fibers.Add(New FibersTemplate("Armox1", Me, lang3dm.Language.GetFromDictionary("Model", "Model_Msg021b"), "", False, FibersTemplate.ReinforceTypeEnum.Armox))

        Elements.TerrainThrustTemplates.Add(New TerrainThrustTemplate(lang3dm.Language.GetFromDictionary("Model", "Model_Msg022") & "1", Me, lang3dm.Language.GetFromDictionary("Model", "Model_Msg023")))

        ' This reinforcement node template uses fixed numeric arguments and the Uni_0 fiber angle.
        Elements.ReinforcementNodeTemplates.Add(New ReinforcementNodeTemplate(Me, "Fiber1", 28000, 0.1, 0.5, 1.1, 2, 1, 410, 0.0146, ReinforcementNodeTemplate.FiberAngleEnum.Uni_0))

        ' Eight load conditions are always created. A ninth, Displacement, is added only when
        ' DispAddOn is set.
        Elements.LoadConditions.Add(New LoadCondition(Me, "Gravity", LoadCondition.TypeCodeEnum.Gravity))
        Elements.LoadConditions.Add(New LoadCondition(Me, lang3dm.Language.GetFromDictionary("Model", "Model_Msg024"), LoadCondition.TypeCodeEnum.StructuralPermanent))
        Elements.LoadConditions.Add(New LoadCondition(Me, lang3dm.Language.GetFromDictionary("Model", "Model_Msg025"), LoadCondition.TypeCodeEnum.NonStructuralPermanent))
        Elements.LoadConditions.Add(New LoadCondition(Me, lang3dm.Language.GetFromDictionary("Model", "Model_Msg026"), LoadCondition.TypeCodeEnum.NonStructuralPermanentDefined))
        Elements.LoadConditions.Add(New LoadCondition(Me, lang3dm.Language.GetFromDictionary("Model", "Model_Msg027"), LoadCondition.TypeCodeEnum.Variable))
        Elements.LoadConditions.Add(New LoadCondition(Me, lang3dm.Language.GetFromDictionary("Model", "Model_Msg028"), LoadCondition.TypeCodeEnum.Point))
        Elements.LoadConditions.Add(New LoadCondition(Me, lang3dm.Language.GetFromDictionary("Model", "Model_Msg029"), LoadCondition.TypeCodeEnum.WindPressure))
        Elements.LoadConditions.Add(New LoadCondition(Me, lang3dm.Language.GetFromDictionary("Model", "Model_Msg030"), LoadCondition.TypeCodeEnum.TerrainThrust))
        If UserInfo.DispAddOn Then
            Elements.LoadConditions.Add(New LoadCondition(Me, lang3dm.Language.GetFromDictionary("Model", "Model_Msg031"), LoadCondition.TypeCodeEnum.Displacement))
        End If
        ' Analysis initialization runs after all load conditions exist. It receives the same
        ' DispAddOn flag that decided whether the Displacement condition was added.
        Regulations.RegulationCollection(CurrentRegulation).InitializeAnalysis(Me, Me.UserInfo.OneOfUs, Me.UserInfo.DispAddOn)


        Call CreateThirdPartyModels(True)

        Selector.SelectionMode = ModelSelector.SelectionModeType.SingleSelection

        CreateElementGroupParametersLibrary()


        TreeView1.EndUpdate()
        ' These scalar options are set after EndUpdate. ComputeWindLoads and InitTerrainThrustLoad
        ' run after the load conditions and the terrain thrust template have been created above.
        BaseLevel = 0
        OutOfPlaneT1 = OutOfPlaneT1Enum.Estimated
        ComputeWindLoads()
        InitTerrainThrustLoad()
        AmmorsStrategy = AmmorsStrategyEnum.Advanced
    End Sub
    ''' <summary>
    ''' Runs after a model has been loaded. Node offsets are computed first, then the output
    ''' parameters are processed, and wind loads are recomputed last.
    ''' </summary>
    Public Sub PostLoadCalculations()
        ComputeNodeOffset()
        ' The form is created only to run Prepare, DefaultOperations and
        ' UpdateElementGroupResponses against this model. It is never shown, and Using disposes it
        ' when the block ends.
        Using x As New frmOutputParameters
            x.Prepare(Me)
            x.DefaultOperations()
            x.UpdateElementGroupResponses()
        End Using
        ComputeWindLoads()

    End Sub


    ''' <summary>
    ''' Assigns the three coordinates directly to the node. Nothing else in the model is updated
    ''' here.
    ''' </summary>
    Public Sub MoveNode(ByVal n As Node, ByVal x As Single, ByVal y As Single, ByVal z As Single)
        n.X = x
        n.Y = y
        n.Z = z
    End Sub

    Public Sub MeltNodes(ByVal n1 As Node, ByVal n2 As Node)

    End Sub

End Class
