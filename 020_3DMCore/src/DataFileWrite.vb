Option Strict Off
Option Explicit On

Imports VelteMex.IO.FTDF
Imports ThemeManagementUI.ShowMessage
Imports BaseLyr.FileUtilities
Imports BaseLyr.GeoUtil
Imports BaseLyr.ConstantsBase
Imports BaseLyr.ConstantsTier5
Imports BaseLyr.MaterialLibrary
Imports BaseLyr.MaterialConstants
Imports BaseLyr.UtilBase

Partial Public Module DataFile

    Private Sub write_static_analysis(ByVal ans As StaticAnalysis, ByVal nfile As System.IO.StreamWriter, ByVal AUStatic As AUStatic, ByVal needs_to_be_completed As Boolean, ByRef model As Model, ByVal first_analysis As Boolean)

        Dim predefined_gravity As Boolean

        Dim time_string As String = ""
        Dim func_string As String = ""

        Dim i As Integer
        Dim mult As Single

        ' The displacement analysis uses the load function as given. Other analyses scale every
        ' amplification by ForceTargetQuota. For example, a quota of 0.8 and an amplification of
        ' 0.5 give 0.4.
        If ans Is AUStatic.DisplacementAnalysis Then
            mult = 1
        Else
            mult = AUStatic.ForceTargetQuota
        End If

        ' When FuncSpecified is set, Func must hold at least one entry, because Func(0) is read
        ' unguarded. The Time and Func lists are written pairwise in index order, so both have the
        ' same length.
        If AUStatic.FuncSpecified Then
            time_string = ConvertToString(AUStatic.Func(0).PseudoTime)
            For i = 1 To AUStatic.Func.GetUpperBound(0)
                time_string = time_string & "," & ConvertToString(AUStatic.Func(i).PseudoTime)
            Next i

            func_string = ConvertToString(AUStatic.Func(0).Amplification * mult)
            For i = 1 To AUStatic.Func.GetUpperBound(0)
                func_string = func_string & "," & ConvertToString(AUStatic.Func(i).Amplification * mult)
            Next i
        End If

        If first_analysis Then
            ' The Static block header is written only for the first analysis. Later calls add
            ' their brackets under it.
            DataFileStartBlock(nfile, "Static")
            first_analysis = False
        End If

        DataFileBracketOpen(nfile, "Add")

        DataFileAssign(nfile, "ID", Trim(ans.Name))
        DataFileAssign(nfile, "From", Trim(ans.GetICName()))

        DataFileAssign(nfile, "DT", ConvertToString(ans.DT))

        DataFileAssign(nfile, "NoStop", BoolToInt(ans.model.DontStopAnalysisAtLimitStates))

        If AUStatic.AUAnalysisType = Analysis.AUAnalysisTypeEnum.SeismicOrDynamic Then
            DataFileAssign(nfile, "IsSeismic", "1")
        Else
            DataFileAssign(nfile, "IsSeismic", "0")
        End If

        DataFileAssign(nfile, "StopIfSluEvent", If(AUStatic.UseSLCriterion = False, "0", "1"))

        If needs_to_be_completed Then
            DataFileAssign(nfile, "NeedToBeCompleted", "1")
        End If

        If AUStatic.FuncSpecified Then
            DataFileAssign(nfile, "Time", time_string, True)
            DataFileAssign(nfile, "Func", func_string, True)
        Else
            ' Without a function, the default is a linear ramp from 0 at pseudo-time 0 to mult at
            ' pseudo-time 1.
            DataFileAssign(nfile, "Time", "0,1", True)
            DataFileAssign(nfile, "Func", "0," & ConvertToString(mult), True)
        End If


        DataFileAssign(nfile, "MaxSteps", ConvertToString(ans.MaxSteps))

        DataFileAssign(nfile, "NStepIteration", ConvertToString(ans.MaxIterations))

        DataFileAssign(nfile, "NStepIterationR", ConvertToString(ans.MaxIterationsRidistr))
        ' A zero tolerance on an analysis to be run triggers a warning and writes 0.05 instead. A
        ' non-executed analysis keeps its 0.
        If ans.Tolerance = 0 And ans.ToBeExecuted Then

            CustomBoxMsgs("DataFile_invalitoll", MsgBoxStyle.Exclamation, "3DMacro", New Object() {ans.Name})

            DataFileAssign(nfile, "Tol", "0.05")
        Else
            DataFileAssign(nfile, "Tol", ConvertToString(ans.Tolerance))
        End If

        DataFileAssign(nfile, "Dir", AUStatic.GetDirectionComponentsAsString(), True)

        ' A ShapeDetails value not listed for the shape group writes no TypeDistr line.
        If AUStatic.Shape = AUStatic.ShapeType.Group1 Or AUStatic.Shape = AUStatic.ShapeType.Group1NegativeE Or AUStatic.Shape = AUStatic.ShapeType.Group1PositiveE Then
            If AUStatic.ShapeDetails = 2 Then
                DataFileAssign(nfile, "TypeDistr", "LinearDynamic")
            ElseIf AUStatic.ShapeDetails = 1 Then
                DataFileAssign(nfile, "TypeDistr", "Mode")
            ElseIf AUStatic.ShapeDetails = 0 Then
                DataFileAssign(nfile, "TypeDistr", "Triangular")
            End If
        ElseIf AUStatic.Shape = AUStatic.ShapeType.Group2 Or AUStatic.Shape = AUStatic.ShapeType.Group2NegativeE Or AUStatic.Shape = AUStatic.ShapeType.Group2PositiveE Then
            If AUStatic.ShapeDetails = 1 Then
                DataFileAssign(nfile, "TypeDistr", "Mode")
            ElseIf AUStatic.ShapeDetails = 0 Then
                DataFileAssign(nfile, "TypeDistr", "Mass")
            End If
        End If

        ' AUModal must exist, because its name is read with no check.
        DataFileAssign(nfile, "Modes", model.Elements.AUModal.Name)

        If AUStatic.SpectraId Is Nothing Then
            DataFileAssign(nfile, "Spectra", "0")
        Else
            DataFileAssign(nfile, "Spectra", AUStatic.SpectraId)
        End If

        If AUStatic.LimitedMass Then
            ' The percentage is written as a fraction: 85 becomes 0.85. -1 means no minimum
            ' participating mass.
            DataFileAssign(nfile, "IndM", FormatStd(AUStatic.MinimumPartecipatingMass / 100.0!))
        Else
            DataFileAssign(nfile, "IndM", "-1")
        End If

        If AUStatic.SingleMode Then
            DataFileAssign(nfile, "Multimodal", "0")
        Else
            DataFileAssign(nfile, "Multimodal", "1")
        End If

        If AUStatic.PartecipatingMassOrNumModes Then
            ' 0 means the mode count is driven by participating mass instead of a fixed number.
            DataFileAssign(nfile, "nmod", "0")
        Else
            DataFileAssign(nfile, "nmod", FormatStd(AUStatic.NumModes))
        End If

        If AUStatic.IsAdaptive Then
            DataFileAssign(nfile, "Adaptive", "1")
        Else
            DataFileAssign(nfile, "Adaptive", "0")
        End If


        DataFileAssign(nfile, "NstepAdaptive", FormatStd(AUStatic.NStepsForAdaptiveAnalysis))

        ' In a force-controlled force analysis the master joint is the first model point. When
        ' there are none, "1" is written.
        If ans Is AUStatic.ForceAnalysis And AUStatic.Control = AUStatic.ControlType.Force Then

            ' we have a force analysis. The master joint is the first joint of the collection

            If AUStatic.ModelPoints.Count > 0 Then
                DataFileAssign(nfile, "MasterJoint", AUStatic.ModelPoints.FLNamedCollection(0).ID)
            Else
                DataFileAssign(nfile, "MasterJoint", "1")
            End If
            DataFileAssign(nfile, "TargetDisp", AUStatic.DisplacementTargetDisplacement)
            'what contribution of displacement have to be compute for checks or frc

            If model.OnShearRupture = True Then
                DataFileAssign(nfile, "RP_SH", "1")
            Else
                DataFileAssign(nfile, "RP_SH", "0")
            End If
            If model.OnFlexuralRupture = True Then
                DataFileAssign(nfile, "RP_FL", "1")
            Else
                DataFileAssign(nfile, "RP_FL", "0")
            End If

        Else

            'if we have a pushover then
            If Not ans.PushFrom Is Nothing Then

                ' Either failure writes Exec 0, closes the bracket and leaves. No load or
                ' model-joint brackets follow for this analysis. The message is shown only if the
                ' analysis was meant to run.
                If Not ans.PushFromControlPoint Is Nothing Then
                    If ans.PushFromControlPoint.Type = ChosenPoint.ChosenPointType.None Then
                        DataFileAssign(nfile, "Exec", "0")
                        DataFileBracketClose(nfile)
                        If ans.ToBeExecuted Then _
                            CustomBoxMsgs("DataFile_fcsanalisysnotrun", MsgBoxStyle.OkOnly, "3DMacro", New Object() {ans.Name})
                        Exit Sub
                    ElseIf ans.PushFromControlPoint.GetElement() Is Nothing Then
                        DataFileAssign(nfile, "Exec", "0")
                        DataFileBracketClose(nfile)
                        If ans.ToBeExecuted Then _
                            CustomBoxMsgs("DataFile_fcsanalisysnotcreate", MsgBoxStyle.OkOnly, "3DMacro", New Object() {ans.Name})

                        Exit Sub
                    Else
                        'Vediamo se si tratta di un'analisi di caduta sugli appoggi: se siamo in questo caso usiamo dei tag particolari
                        'per definire qual è il nodo di caduta e permettere a FEVS di determinare il tempo pseudocinematico
                        DataFileAssign(nfile, "PushFrom", Trim(ans.PushFrom.Name))
                        DataFileAssign(nfile, "TargetDisp", ConvertToString(ans.PushFromDispTarget))

                        If model.OnShearRupture = True Then
                            DataFileAssign(nfile, "RP_SH", "1")
                        Else
                            DataFileAssign(nfile, "RP_SH", "0")
                        End If
                        If model.OnFlexuralRupture = True Then
                            DataFileAssign(nfile, "RP_FL", "1")
                        Else
                            DataFileAssign(nfile, "RP_FL", "0")
                        End If
                    End If
                End If

                'Il controllo seguente è inserito in quanto il nodo di controllo dell'analisi è recuperato dalla collection di ModelPoints;
                'può succedere (ad esempio nel caso di analisi G1 NL modale) che alcuni preliminari non siano effettuati: ad esempio
                'se i nodi del modello sono diventati invalidi perché il modello FE non è stato ridisegnato dopo una modifica allo
                'schema su cui sono impostati; allora dato che il nodo di controllo viene ripreso dalla collection che non è stata
                'ricostruita perché restituisce chiaramente nodi non validi si va in errore perché non trova l'elemento a cui 'ModelPoints' si
                'riferisce.
                If AUStatic.ControlPointIndex >= 0 And ans.ToBeExecuted Then
                    DataFileAssign(nfile, "MasterJoint", AUStatic.ModelPoints.FLNamedCollection(AUStatic.ControlPointIndex).ID)
                Else
                    DataFileAssign(nfile, "MasterJoint", 0)
                End If

                If AUStatic.IsModal Then
                    DataFileAssign(nfile, "TypePush", "Mode")
                Else
                    DataFileAssign(nfile, "TypePush", "Collapse")
                End If

            Else

                'this part defines the displacement target for the analysis
                'and the rupture flags and the master joint.
                DataFileAssign(nfile, "TargetDisp", ConvertToString(AUStatic.DisplacementTargetDisplacement))

                'what contribution of displacement have to be compute for checks or frc
                If model.OnShearRupture = True Then
                    DataFileAssign(nfile, "RP_SH", "1")
                Else
                    DataFileAssign(nfile, "RP_SH", "0")
                End If
                If model.OnFlexuralRupture = True Then
                    DataFileAssign(nfile, "RP_FL", "1")
                Else
                    DataFileAssign(nfile, "RP_FL", "0")
                End If

                ' Same guard as above: the control point is read from ModelPoints only for an
                ' analysis that will run. Otherwise 0 is written.
                If AUStatic.ControlPointIndex >= 0 And ans.ToBeExecuted Then
                    DataFileAssign(nfile, "MasterJoint", AUStatic.ModelPoints.FLNamedCollection(AUStatic.ControlPointIndex).ID)
                Else
                    DataFileAssign(nfile, "MasterJoint", 0)
                End If

            End If

        End If

        'INSERITO CONTROLLO SUL FATTO CHE L'ANALISI SIA PREVISTA NEL FILE DI BATCH
        If ans.ToBeExecuted Then DataFileAssign(nfile, "Exec", "1") Else DataFileAssign(nfile, "Exec", "0")

        DataFileAssign(nfile, "Stage", AUStatic.Stage.ToString())

        DataFileAssign(nfile, "autosavestep", ans.AutoSaveStep.ToString())

        ' Only an analysis in state 2 that is not being rerun is flagged as already executed.
        If ans.CurrentState = Analysis.anExec AndAlso Not ans.ToBeExecuted Then
            DataFileAssign(nfile, "AnalysisExecuted", "1")
        Else
            DataFileAssign(nfile, "AnalysisExecuted", "0")
        End If


        DataFileAssign(nfile, "Frestart", AUStatic.GetInitialAnalysisWeight())

        ' The analysis bracket is closed before its loads. The AddLoad and AddModelJoint brackets
        ' follow it rather than nest inside it.
        DataFileBracketClose(nfile)

        'GRAVITY ANALYSIS**********************************************

        'Gravity analysis, in GMM, if multimodal, is performed in the first stage as "special load modal case 0"
        If AUStatic IsNot Nothing Then
            predefined_gravity = False

            ' Group1 with ShapeDetails 1 (Mode distribution) counts as predefined gravity. In that
            ' case no gravity, wall or per-analysis loads are written for this analysis.
            If AUStatic.Shape = AUStatic.ShapeType.Group1 Or AUStatic.Shape = AUStatic.ShapeType.Group1NegativeE Or AUStatic.Shape = AUStatic.ShapeType.Group1PositiveE Then
                If AUStatic.ShapeDetails = 1 Then
                    predefined_gravity = True
                End If
            End If

            If predefined_gravity = False Then

                Dim gravity_load As LoadCombinationItem = AUStatic.FindGravity()

                If AUStatic.AUAnalysisType = Analysis.AUAnalysisTypeEnum.NotSeismic And gravity_load IsNot Nothing Then
                    AUStatic.LoadCombination.FindCondition(model.Elements.LoadConditions.LoadConditionCollection(0))

                    ' With a zero multiplier no gravity bracket is written at all.
                    If AUStatic.GravityMultiplier(gravity_load.Favourable) <> 0 Then
                        'Quando l'analisi è statica e non c'è caduta i pesi costissenti vengono tutto applicati 
                        'insieme al pushover e quando l'analisi è multimodale il primo passo dell'analisi modale conterrà 
                        'tutti i pesi, per mantenere la compatibilità con le funzionalità precedenti e in attesa del nuovo file c/f non trattiamo
                        'in modo separato le due analisi
                        DataFileBracketOpen(nfile, "AddLoad")
                        DataFileAssign(nfile, "Load", "Gravity")
                        DataFileAssign(nfile, "Mult", AUStatic.GravityMultiplier(gravity_load.Favourable))
                        DataFileBracketClose(nfile)
                    End If
                End If

                'Nelle analisi dinamiche a seconda della modalità con cui è stato effettuato il carico le nodali lineari risultanti
                'dalle masse vengono definite in differenti modi
                'Legacy per analisi modali Calcestruzzoferro

                If AUStatic.AUAnalysisType = Analysis.AUAnalysisTypeEnum.SeismicOrDynamic And gravity_load IsNot Nothing And ans.PushFrom Is Nothing Then
                    'And ans.PushFrom is nothing means "analysis which is not falling loads on nodes"

                    For ii = 1 To AUStatic.Initial.Stage
                        ' One gravity load is written per stage, from 1 to Initial.Stage, named
                        ' after the force load. For example, with Stage 3 the names are
                        ' Name_gravity_1, Name_gravity_2 and Name_gravity_3.
                        DataFileBracketOpen(nfile, "AddLoad")
                        DataFileAssign(nfile, "Load", AUStatic.ForceLoad.Name & "_gravity_" & ii.ToString)
                        DataFileAssign(nfile, "Mult", AUStatic.GravityMultiplier(gravity_load.Favourable))
                        DataFileBracketClose(nfile)
                    Next
                End If

                If AUStatic.AUAnalysisType = Analysis.AUAnalysisTypeEnum.SeismicOrDynamic And ans.PushFrom Is Nothing Then
                    'And ans.PushFrom is nothing means "analysis which is not falling loads on nodes"

                    DataFileBracketOpen(nfile, "AddLoad")
                    ' The wall load always goes out with multiplier 1, independent of the gravity
                    ' multiplier.
                    DataFileAssign(nfile, "Load", AUStatic.ForceLoad.Name & "_wall")
                    DataFileAssign(nfile, "Mult", 1)
                    DataFileBracketClose(nfile)

                End If

            End If
        End If

        If predefined_gravity = False Then '85 In modalnl2 each step considers its loads, the gravityload  must to be added only in the first step (f*)

            'For each analysis all loads (both gravity, both seismic)
            For i = 0 To ans.Loads.GetUpperBound(0)
                If ans.Loads(i) IsNot Nothing Then
                    If ans.Loads(i).load IsNot Nothing Then
                        ' Empty slots, slots without a load and zero multipliers are skipped, so
                        ' only contributing loads reach the file.
                        If ans.Loads(i).mult <> 0 Then
                            DataFileBracketOpen(nfile, "AddLoad")
                            DataFileAssign(nfile, "Load", ans.Loads(i).load.Name)
                            DataFileAssign(nfile, "Mult", ans.Loads(i).mult)
                            DataFileBracketClose(nfile)
                        End If
                    End If
                End If
            Next
        End If

        'Nel caso l'analisi contenga un carico sismico e vi siano dei nodi di controllo (nel caso del G1 discretizzato per altezza interpiano)
        If ans.ToBeExecuted AndAlso AUStatic IsNot Nothing AndAlso AUStatic.ModelPoints IsNot Nothing AndAlso AUStatic.ModelPoints.Count > 0 Then
            'cattura il numero di aggregazioni di elementi (imposte a mano a mano che 'TDB' le crea) che vanno poi aggiunte alle aggregazioni di muri che definisco qui di seguito 
            Dim compoundBodiesAggregateCount As Integer = 0

            ' compoundBodiesAggregateCount ends up as the highest aggregate ID, not the number of
            ' aggregates. Wall group numbers below are offset by it so they start after every
            ' aggregate ID. For example, with a highest aggregate ID of 4, a joint on wall 3 gets
            ' group 7.
            For Each tmpCBAggregate As CBAggregate In AUStatic.model.Elements.CBAggregates
                If tmpCBAggregate.ID > compoundBodiesAggregateCount Then
                    compoundBodiesAggregateCount = tmpCBAggregate.ID
                End If
            Next

            Dim gNum As Integer

            ' Only enabled joints that still have an element are written. Disabled or detached
            ' ones are silently left out.
            For Each tmpModelPoint As AnalysisModelJoint In AUStatic.ModelPoints
                If tmpModelPoint.Enabled AndAlso tmpModelPoint.Element IsNot Nothing Then

                    DataFileBracketOpen(nfile, "AddModelJoint")

                    DataFileAssign(nfile, "ID_J", ConvertToString(tmpModelPoint.ID))
                    If tmpModelPoint.Element.Type = ElementType.SimpleBody Then
                        ' Joints on this element type are reported against their compound body's
                        ' Id rather than the element's own.
                        DataFileAssign(nfile, "Elem_J", ConvertToString(CType(tmpModelPoint.Element, SimpleBody).CBody.Id))
                    Else
                        DataFileAssign(nfile, "Elem_J", ConvertToString(tmpModelPoint.Element.Id))

                    End If

                    Select Case tmpModelPoint.Element.Type
                        Case ElementType.Panel
                            DataFileAssign(nfile, "ElemType_J", "Panel")
                        Case ElementType.Body, ElementType.SimpleBody, ElementType.CompoundBody
                            DataFileAssign(nfile, "ElemType_J", "Body")
                        Case ElementType.Frame
                            DataFileAssign(nfile, "ElemType_J", "Frame")
                        Case ElementType.Quad
                            DataFileAssign(nfile, "ElemType_J", "Quad")
                        Case ElementType.Vertex
                            DataFileAssign(nfile, "ElemType_J", "Vertex")
                        Case Else
                            ' Any other element type raises runtime error 200 with this bracket
                            ' still open.
                            Error 200
                    End Select


                    ' NodeIndex is zero-based, while the file numbers element joints from 1.
                    DataFileAssign(nfile, "ElemJoint_J", ConvertToString(tmpModelPoint.NodeIndex + 1))
                    DataFileAssign(nfile, "DirX_J", ConvertToString(tmpModelPoint.Direction.x))
                    DataFileAssign(nfile, "DirY_J", ConvertToString(tmpModelPoint.Direction.y))
                    DataFileAssign(nfile, "DirZ_J", ConvertToString(tmpModelPoint.Direction.z))

                    'STIMA GRUPPI RIGIDI e VINCOLI
                    'solo se è una piastra analizzo gli elementi di bordo.
                    If tmpModelPoint.Element.Type = ElementType.CompoundBody Then
                        ' On a planar body the joint joins its aggregate's group only when that
                        ' aggregate holds more than one body. A lone body or no aggregate gives
                        ' group 0.
                        If Not (CType(tmpModelPoint.Element, CompoundBody)).CBAggregate Is Nothing Then
                            If (CType(tmpModelPoint.Element, CompoundBody)).CBAggregate.CBodies.Count > 1 Then
                                gNum = (CType(tmpModelPoint.Element, CompoundBody)).CBAggregate.ID
                            Else
                                gNum = 0
                            End If
                        Else
                            gNum = 0
                        End If

                    ElseIf tmpModelPoint.Element.Type = ElementType.Body Or tmpModelPoint.Element.Type = ElementType.Panel Or tmpModelPoint.Element.Type = ElementType.Frame Or tmpModelPoint.Element.Type = ElementType.Quad Or tmpModelPoint.Element.Type = ElementType.Vertex Then
                        ' A wall with Id 0 gets a group from its floor level instead: highest
                        ' aggregate ID + 1 + level index. A level matches when the joint Z is
                        ' within 5 of it, and the last matching level wins. If no level matches,
                        ' index 0 is used. With a highest aggregate ID of 4 and a joint on level
                        ' 2, the group is 0 + 4 + 1 + 2 = 7.
                        If tmpModelPoint.Element.Wall.Id = 0 Then 'L'id è zero vuol dire che non è stato creato in costruttiva
                            Dim actuallev As Integer = 0
                            For tmplev As Integer = 0 To model.Levels.Count - 1
                                If System.Math.Abs(tmpModelPoint.GetZ - model.Levels.TDBFloorLevelCollection(tmplev).Level) < 5 Then
                                    actuallev = tmplev
                                End If
                            Next

                            gNum = tmpModelPoint.Element.Wall.Id + compoundBodiesAggregateCount + 1 + actuallev

                        Else
                            gNum = tmpModelPoint.Element.Wall.Id + compoundBodiesAggregateCount
                        End If

                    Else
                        gNum = 0
                    End If
                    DataFileAssign(nfile, "Group", ConvertToString(gNum))


                    If ans.PushFromControlPoint Is Nothing Then
                        DataFileAssign(nfile, "ControlDisp", "0")
                    Else
                        ' The joint counts as the control displacement when its direction is
                        ' parallel to the analysis direction within a tolerance of 0.1. This
                        ' applies only to analyses with a push-from control point.
                        If tmpModelPoint.Direction.IsParallel(ans.Direction, 0.1!) Then
                            DataFileAssign(nfile, "ControlDisp", "1")
                        Else
                            DataFileAssign(nfile, "ControlDisp", "0")
                        End If
                    End If

                    DataFileBracketClose(nfile)

                End If

            Next
        End If

    End Sub

    Private Sub GroundBlock(ByVal nfile As IO.StreamWriter, ByVal model As Model)

        DataFileStartBlock(nfile, "Grounds")
        ' A soil type other than the two listed writes no Type line, only ID and E.
        For Each background As FoundationTemplate In model.Elements.FoundationTemplates
            DataFileBracketOpen(nfile, "Add")
            DataFileAssign(nfile, "ID", Trim(background.Name))

            Select Case background.SoilType
                Case FoundationTemplate.SoilTypeEnum.LinearElastic
                    DataFileAssign(nfile, "Type", "0")
                Case FoundationTemplate.SoilTypeEnum.NoTension
                    DataFileAssign(nfile, "Type", "1")
            End Select

            DataFileAssign(nfile, "E", ConvertToString(background.SoilK))
            DataFileBracketClose(nfile)
        Next
    End Sub

    ''' <summary>
    ''' Writes the GroundMotion block only when some dynamic analysis has accelerograms, or some
    ''' executed multimodal static needs a spectrum. Otherwise not even the block header is written.
    ''' </summary>
    Private Sub GroundMotionBlock(ByVal nfile As IO.StreamWriter, ByVal model As Model)

        Dim cont1 As Boolean = False
        For Each AUDynamics As AUDynamic In model.Elements.AUDynamics
            If AUDynamics.AccList.Count > 0 Then
                cont1 = True
                Exit For
            End If
        Next

        Dim cont As Boolean = False
        If cont1 = False Then
            For Each AUStatic As AUStatic In model.Elements.AUStatics
                If AUStatic.IsMultimodal AndAlso AUStatic.ForceAnalysis.ToBeExecuted Then
                    cont = True
                    Exit For
                End If
            Next
        End If

        If cont1 = False Then
            If cont = False Then
                Exit Sub 'end function
            End If
        End If

        DataFileStartBlock(nfile, "GroundMotion")
        For Each dynamic As AUDynamic In model.Elements.AUDynamics
            For Each accFile As Accelerogram In dynamic.AccList
                DataFileBracketOpen(nfile, "Add")
                ' Accelerograms are listed under their own Id, each with scale 1 and the owning
                ' dynamic analysis's DT.
                DataFileAssign(nfile, "ID", Trim(CStr(accFile.Id)))
                DataFileAssign(nfile, "file", SubIfUnsafe(Trim(accFile.AccFileName)), False, True)

                DataFileAssign(nfile, "scale", 1)
                DataFileAssign(nfile, "dt", dynamic.DT)
                DataFileBracketClose(nfile)

            Next
        Next

        'modifica fatta a seguito dell'aggiunta degli spettri in E3
        Dim filename As String
        Dim spectrumContent As String = ""
        Dim dt As Single = 0.1
        Dim i As Integer = 0
        Dim regulation As LimitStateDefinitionCollection = New LimitStateDefinitionCollection()
        For Each modica As AUStatic In model.Elements.AUStatics
            ' Only multimodal statics whose force analysis is executed get a spectrum. SpectraId
            ' is reassigned 1, 2, 3... in collection order on every write, and
            ' write_static_analysis emits it as "Spectra" (0 when unset).
            If modica.IsMultimodal AndAlso modica.ForceAnalysis.ToBeExecuted Then
                i = i + 1
                modica.SpectraId = i
                filename = "Spectrum" + modica.Name + ".txt"
                ' Spaces become underscores so the file name written here matches the one listed
                ' in the block.
                filename = filename.Replace(" ", "_")
                regulation = modica.model.Regulations.RegulationCollection(modica.model.CurrentRegulation).LimitStateConsidered(modica.model.Regulations.RegulationCollection(modica.model.CurrentRegulation).LimitStateDefinitions)
                spectrumContent = ""
                ' j runs from 0 to 10 in steps of dt. The same dt is written as the spectrum's
                ' "dt" below, so the sample spacing and the declared step stay in agreement.
                ' Changing one without the other would misplace every ordinate.
                For j = 0 To 10 Step dt
                    If j > 0 Then
                        spectrumContent = spectrumContent + " "
                    End If
                    spectrumContent = spectrumContent + ((model.Regulations.RegulationCollection(model.CurrentRegulation).SpectralValue(j, regulation.LimitStateDefinitionCollection(modica.LimitStateSpectra), False))).ToString
                Next

                ' ToString follows the current culture, so a comma decimal separator becomes a
                ' point here. This keeps the spectrum file readable whatever the Windows locale.
                ' The values themselves are separated by spaces, never commas, so this replace
                ' only touches decimals.
                spectrumContent = spectrumContent.Replace(",", ".")
                ' The spectrum file is written into the work path and overwritten each time. The
                ' "file" entry below must carry the same name.
                Using sw As IO.StreamWriter = New System.IO.StreamWriter(Slashed(model.GetWorkPath) + "\" + filename)
                    sw.Write(spectrumContent)
                End Using

                DataFileBracketOpen(nfile, "Add")
                DataFileAssign(nfile, "ID", modica.SpectraId)
                DataFileAssign(nfile, "file", SubIfUnsafe(Trim(filename)), False, True)
                DataFileAssign(nfile, "scale", 1)
                DataFileAssign(nfile, "dt", dt)

                DataFileBracketClose(nfile)
            End If
        Next

    End Sub


End Module
