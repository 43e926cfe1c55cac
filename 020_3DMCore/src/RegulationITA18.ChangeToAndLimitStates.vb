' Moves a model from this regulation to another one chosen by index, and supplies this
' regulation's default limit-state choices, their automatic verification criteria and short labels
' for its site parameters. ChangeTo branches on the target's RegulationType. Each handled target
' first calls ChangeToLoad, then remaps every concrete and steel grade to one the target accepts,
' rebinds masonry materials to the target's typologies and to a fixed slot of
' model.Regulations.RegulationCollection, raises one masonry warning, and finally initializes that
' slot's analysis. The limit-state methods form a chain: UpdateLimitStateDefinition is gated by
' the lock flag, sets Enabled through LimitStateToBeConsideredByDefault and, for automatic
' definitions, calls SetLimitStateAutoSettings, which resets the criteria and then applies the
' masonry set, the reinforced-concrete set or both. Shared state comes from model and from the
' class's UseClass, Soil, TopographicCondition and MasonryTypeNTC18 members.
Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic

Partial Public Class RegulationITA18
    Inherits Regulation

    ''' <summary>
    ''' Converts the whole model to the regulation at newRegIndex and returns True when the target's
    ''' type has a Case here. For any other type no Case matches, nothing is changed, and the
    ''' function returns the Boolean default False. Each handled target runs the same steps in the
    ''' same order: loads, concrete, steel, masonry, the warning, then analysis initialization.
    ''' newRegIndex is used both to fetch the regulation and to look up stored per-material changes,
    ''' so it must be a valid index into RegulationCollection.
    ''' </summary>
    Public Overrides Function ChangeTo(ByVal newRegIndex As Integer) As Boolean

        Dim newReg As Regulation

        ' The target regulation object. Its Type selects the Case below, and its MasonryTypologies
        ' and Reinforces feed the masonry step.
        newReg = model.Regulations.RegulationCollection(newRegIndex)
        ' These locals are declared once, so every branch passes the same variables to
        ' ChangeToLoad.
        Dim oldReg As Integer, newLoadType As LoadItemType, newLoadDestination As RegDestination

        ' The three material passes are repeated inside each Case, each with its own grade table.
        ' Editing one target's table does not affect the others.
        Select Case newReg.Type
            Case RegulationType.ITA03

                ' Loads are handed to ChangeToLoad before any material is touched. It receives the
                ' target, its index and the three locals declared above.
                ChangeToLoad(newReg, newRegIndex, oldReg, newLoadType, newLoadDestination)

                ' Concrete pass. When RegulationChanges(newRegIndex) is zero or more, a stored
                ' change exists for this target and SetRegulationChange applies it instead of the
                ' table. Only materials that return -1 fall through to the grade table.
                For Each cm As ConcreteMaterial In model.Elements.ConcreteMaterials

                    If cm.RegulationChanges(newRegIndex) > -1 Then
                        cm.SetRegulationChange(newRegIndex)
                    Else
                        ' For ITA03, every grade from C25_30 to C60_75, and other itself,
                        ' collapses to other. The FeB entries, MoRe and custom keep their value.
                        ' Anything unlisted, for example C70_85 or C80_95, becomes custom through
                        ' Case Else.
                        Select Case cm.ConcreteType_
                            Case ConcreteMaterial.ConcreteTypes.C25_30
                                cm.ConcreteType_ = ConcreteMaterial.ConcreteTypes.other
                            Case ConcreteMaterial.ConcreteTypes.C28_35
                                cm.ConcreteType_ = ConcreteMaterial.ConcreteTypes.other
                            Case ConcreteMaterial.ConcreteTypes.C32_40
                                cm.ConcreteType_ = ConcreteMaterial.ConcreteTypes.other

                            Case ConcreteMaterial.ConcreteTypes.C35_45
                                cm.ConcreteType_ = ConcreteMaterial.ConcreteTypes.other

                            Case ConcreteMaterial.ConcreteTypes.C40_50
                                cm.ConcreteType_ = ConcreteMaterial.ConcreteTypes.other

                            Case ConcreteMaterial.ConcreteTypes.C45_55
                                cm.ConcreteType_ = ConcreteMaterial.ConcreteTypes.other

                            Case ConcreteMaterial.ConcreteTypes.C50_60
                                cm.ConcreteType_ = ConcreteMaterial.ConcreteTypes.other

                            Case ConcreteMaterial.ConcreteTypes.C55_67
                                cm.ConcreteType_ = ConcreteMaterial.ConcreteTypes.other

                            Case ConcreteMaterial.ConcreteTypes.C60_75
                                cm.ConcreteType_ = ConcreteMaterial.ConcreteTypes.other

                            Case ConcreteMaterial.ConcreteTypes.other
                                cm.ConcreteType_ = ConcreteMaterial.ConcreteTypes.other

                            Case ConcreteMaterial.ConcreteTypes.FeB22k
                                ' The FeB values here are members of ConcreteTypes, separate from
                                ' the SteelTypes values of the same names. They are carried over
                                ' unchanged for ITA03.
                                cm.ConcreteType_ = ConcreteMaterial.ConcreteTypes.FeB22k
                            Case ConcreteMaterial.ConcreteTypes.FeB32k
                                cm.ConcreteType_ = ConcreteMaterial.ConcreteTypes.FeB32k
                            Case ConcreteMaterial.ConcreteTypes.FeB38k
                                cm.ConcreteType_ = ConcreteMaterial.ConcreteTypes.FeB38k
                            Case ConcreteMaterial.ConcreteTypes.FeB44k
                                cm.ConcreteType_ = ConcreteMaterial.ConcreteTypes.FeB44k

                            Case ConcreteMaterial.ConcreteTypes.MoRe
                                cm.ConcreteType_ = ConcreteMaterial.ConcreteTypes.MoRe
                            Case ConcreteMaterial.ConcreteTypes.custom
                                cm.ConcreteType_ = ConcreteMaterial.ConcreteTypes.custom

                            Case Else
                                cm.ConcreteType_ = ConcreteMaterial.ConcreteTypes.custom

                        End Select
                    End If

                Next

                ' Steel pass. It uses the same rule as concrete: a stored change for newRegIndex
                ' wins over the grade table.
                For Each sm As SteelMaterial In model.Elements.SteelMaterials

                    If sm.RegulationChanges(newRegIndex) > -1 Then
                        sm.SetRegulationChange(newRegIndex)
                    Else
                        ' For ITA03, FeB22k and FeB32k become custom and FeB38k becomes
                        ' FeB38k_440. The other listed grades stay as they are, and unlisted ones
                        ' become custom.
                        Select Case sm.SteelType
                            Case SteelMaterial.SteelTypes.FeB22k
                                sm.SteelType = SteelMaterial.SteelTypes.custom
                            Case SteelMaterial.SteelTypes.FeB32k
                                sm.SteelType = SteelMaterial.SteelTypes.custom
                            Case SteelMaterial.SteelTypes.FeB38k
                                sm.SteelType = SteelMaterial.SteelTypes.FeB38k_440
                            Case SteelMaterial.SteelTypes.FeB38k_440_690
                                sm.SteelType = SteelMaterial.SteelTypes.FeB38k_440_690
                            Case SteelMaterial.SteelTypes.FeB38k_540_675
                                sm.SteelType = SteelMaterial.SteelTypes.FeB38k_540_675

                            Case SteelMaterial.SteelTypes.DSN_St38_1
                                sm.SteelType = SteelMaterial.SteelTypes.DSN_St38_1
                            Case SteelMaterial.SteelTypes.DSN_St38_2
                                sm.SteelType = SteelMaterial.SteelTypes.DSN_St38_2
                            Case SteelMaterial.SteelTypes.DSN_St38_3
                                sm.SteelType = SteelMaterial.SteelTypes.DSN_St38_3

                            Case SteelMaterial.SteelTypes.FeB44k
                                sm.SteelType = SteelMaterial.SteelTypes.FeB44k

                            Case SteelMaterial.SteelTypes.FeB450C
                                sm.SteelType = SteelMaterial.SteelTypes.FeB450C
                            Case SteelMaterial.SteelTypes.FeB450A
                                sm.SteelType = SteelMaterial.SteelTypes.FeB450A

                            Case SteelMaterial.SteelTypes.custom
                                sm.SteelType = SteelMaterial.SteelTypes.custom
                            Case Else
                                sm.SteelType = SteelMaterial.SteelTypes.custom
                        End Select
                    End If

                Next

                ' Becomes True as soon as one non-advanced material with a typology is reset to
                ' minimum values. Its final value is what MasonryChangeWarning receives after the
                ' loop.
                Dim Changed1 As Boolean = False
                For Each mm As MasonryMaterial In model.Elements.MasonryMaterials

                    ' It re-verifies everything, not only the default non-advanced material
                    If Not (mm.Typology Is Nothing) Then mm.Typology = newReg.MasonryTypologies.MasonryTypologyCollection(mm.Typology.Index)

                    ' Only materials without advanced input are reset. Advanced ones keep their
                    ' values but still receive the typology swap above and the new Regulation
                    ' below. The swap reuses the old typology Index in the target's collection, so
                    ' the target must hold a typology at that Index.
                    If mm.AllowAdvanced = False Then
                        If Not (mm.Typology Is Nothing) Then
                            Changed1 = True
                            ' Each base property takes the typology's minimum, for example E_base
                            ' becomes Typology.Emin and fm_base becomes Typology.fmmin.
                            ' ShowMinWarning is then raised on the material.
                            mm.E_base = mm.Typology.Emin
                            mm.G_base = mm.Typology.Gmin
                            mm.fm_base = mm.Typology.fmmin
                            mm.tau0_base = mm.Typology.tau0min
                            mm.w = mm.Typology.w
                            mm.ShowMinWarning = True

                            ' The mortar composition specification is switched off whenever
                            ' minimum values are taken.
                            If mm.MortarCompositionSpec = True Then
                                mm.MortarCompositionSpec = False
                            End If
                        End If
                        ' This runs for every non-advanced material, with or without a typology.
                        ' User values are dropped, and UpdateComputingValues(False, 0) is called
                        ' only after the base values have changed, so it sees the new minimums.
                        mm.UserValues = False
                        mm.UpdateComputingValues(False, 0)
                    End If
                    ' The material is bound to slot 0 of RegulationCollection for ITA03, not to
                    ' newRegIndex. The other branches use slots 1, 3 and 2, so these fixed slots
                    ' must match the order of the collection.
                    mm.Regulation = model.Regulations.RegulationCollection(0)

                Next

                ' Called once per conversion, even when no material was reset, with the flag
                ' telling whether any was.
                MasonryChangeWarning(Changed1)

                ' The analysis of slot 0 is initialized last, after every masonry material points
                ' to it. It passes the model and the two flags from model.UserInfo.
                model.Regulations.RegulationCollection(0).InitializeAnalysis(model, model.UserInfo.OneOfUs, model.UserInfo.DispAddOn)

                ChangeTo = True
            Case RegulationType.ITA05

                ' Same sequence as ITA03. Only the grade tables and the regulation slot (1)
                ' differ.
                ChangeToLoad(newReg, newRegIndex, oldReg, newLoadType, newLoadDestination)

                For Each cm As ConcreteMaterial In model.Elements.ConcreteMaterials

                    If cm.RegulationChanges(newRegIndex) > -1 Then
                        cm.SetRegulationChange(newRegIndex)
                    Else
                        ' For ITA05 the low grades shift: C25_30 and C28_35 become other, C32_40
                        ' drops to C25_30 and C35_45 to C32_40. C40_50 through C80_95, the FeB
                        ' entries, MoRe and custom stay. other is not listed here, so an existing
                        ' other material reaches Case Else and becomes custom.
                        Select Case cm.ConcreteType_
                            Case ConcreteMaterial.ConcreteTypes.C25_30
                                cm.ConcreteType_ = ConcreteMaterial.ConcreteTypes.other
                            Case ConcreteMaterial.ConcreteTypes.C28_35
                                cm.ConcreteType_ = ConcreteMaterial.ConcreteTypes.other
                            Case ConcreteMaterial.ConcreteTypes.C32_40
                                cm.ConcreteType_ = ConcreteMaterial.ConcreteTypes.C25_30

                            Case ConcreteMaterial.ConcreteTypes.C35_45
                                cm.ConcreteType_ = ConcreteMaterial.ConcreteTypes.C32_40

                            Case ConcreteMaterial.ConcreteTypes.C40_50
                                cm.ConcreteType_ = ConcreteMaterial.ConcreteTypes.C40_50

                            Case ConcreteMaterial.ConcreteTypes.C45_55
                                cm.ConcreteType_ = ConcreteMaterial.ConcreteTypes.C45_55

                            Case ConcreteMaterial.ConcreteTypes.C50_60
                                cm.ConcreteType_ = ConcreteMaterial.ConcreteTypes.C50_60

                            Case ConcreteMaterial.ConcreteTypes.C55_67
                                cm.ConcreteType_ = ConcreteMaterial.ConcreteTypes.C55_67

                            Case ConcreteMaterial.ConcreteTypes.C60_75
                                cm.ConcreteType_ = ConcreteMaterial.ConcreteTypes.C60_75

                            Case ConcreteMaterial.ConcreteTypes.C70_85
                                cm.ConcreteType_ = ConcreteMaterial.ConcreteTypes.C70_85

                            Case ConcreteMaterial.ConcreteTypes.C80_95
                                cm.ConcreteType_ = ConcreteMaterial.ConcreteTypes.C80_95
                            Case ConcreteMaterial.ConcreteTypes.FeB22k
                                cm.ConcreteType_ = ConcreteMaterial.ConcreteTypes.FeB22k
                            Case ConcreteMaterial.ConcreteTypes.FeB32k
                                cm.ConcreteType_ = ConcreteMaterial.ConcreteTypes.FeB32k
                            Case ConcreteMaterial.ConcreteTypes.FeB38k
                                cm.ConcreteType_ = ConcreteMaterial.ConcreteTypes.FeB38k
                            Case ConcreteMaterial.ConcreteTypes.FeB44k
                                cm.ConcreteType_ = ConcreteMaterial.ConcreteTypes.FeB44k

                            Case ConcreteMaterial.ConcreteTypes.MoRe
                                cm.ConcreteType_ = ConcreteMaterial.ConcreteTypes.MoRe
                            Case ConcreteMaterial.ConcreteTypes.custom
                                cm.ConcreteType_ = ConcreteMaterial.ConcreteTypes.custom


                            Case Else
                                cm.ConcreteType_ = ConcreteMaterial.ConcreteTypes.custom
                        End Select
                    End If

                Next

                For Each sm As SteelMaterial In model.Elements.SteelMaterials

                    If sm.RegulationChanges(newRegIndex) > -1 Then
                        sm.SetRegulationChange(newRegIndex)
                    Else
                        ' ITA05 keeps every listed steel grade. Unlisted ones, FeB38k_440 among
                        ' them, become custom.
                        Select Case sm.SteelType
                            Case SteelMaterial.SteelTypes.FeB22k
                                sm.SteelType = SteelMaterial.SteelTypes.FeB22k
                            Case SteelMaterial.SteelTypes.FeB32k
                                sm.SteelType = SteelMaterial.SteelTypes.FeB32k
                            Case SteelMaterial.SteelTypes.FeB38k
                                sm.SteelType = SteelMaterial.SteelTypes.FeB38k
                            Case SteelMaterial.SteelTypes.FeB38k_440_690
                                sm.SteelType = SteelMaterial.SteelTypes.FeB38k_440_690
                            Case SteelMaterial.SteelTypes.FeB38k_540_675
                                sm.SteelType = SteelMaterial.SteelTypes.FeB38k_540_675

                            Case SteelMaterial.SteelTypes.DSN_St38_1
                                sm.SteelType = SteelMaterial.SteelTypes.DSN_St38_1
                            Case SteelMaterial.SteelTypes.DSN_St38_2
                                sm.SteelType = SteelMaterial.SteelTypes.DSN_St38_2
                            Case SteelMaterial.SteelTypes.DSN_St38_3
                                sm.SteelType = SteelMaterial.SteelTypes.DSN_St38_3

                            Case SteelMaterial.SteelTypes.FeB44k
                                sm.SteelType = SteelMaterial.SteelTypes.FeB44k


                            Case SteelMaterial.SteelTypes.FeB450C
                                sm.SteelType = SteelMaterial.SteelTypes.FeB450C
                            Case SteelMaterial.SteelTypes.FeB450A
                                sm.SteelType = SteelMaterial.SteelTypes.FeB450A

                            Case SteelMaterial.SteelTypes.custom
                                sm.SteelType = SteelMaterial.SteelTypes.custom
                            Case Else
                                sm.SteelType = SteelMaterial.SteelTypes.custom
                        End Select
                    End If

                Next

                ' Changed1 is declared again here because each Case block has its own scope.
                Dim Changed1 As Boolean = False
                For Each mm As MasonryMaterial In model.Elements.MasonryMaterials

                    ' As with ITA03, the old typology Index must exist in the target's collection.
                    If Not (mm.Typology Is Nothing) Then mm.Typology = newReg.MasonryTypologies.MasonryTypologyCollection(mm.Typology.Index)

                    If mm.AllowAdvanced = False Then
                        If Not (mm.Typology Is Nothing) Then
                            Changed1 = True
                            mm.E_base = mm.Typology.Emin
                            mm.G_base = mm.Typology.Gmin
                            mm.fm_base = mm.Typology.fmmin
                            mm.tau0_base = mm.Typology.tau0min
                            mm.w = mm.Typology.w
                            mm.ShowMinWarning = True

                            If mm.MortarCompositionSpec = True Then
                                mm.MortarCompositionSpec = False
                            End If
                        End If
                        mm.UserValues = False
                        mm.UpdateComputingValues(False, 0)
                    End If
                    ' Masonry materials are bound to slot 1 for ITA05.
                    mm.Regulation = model.Regulations.RegulationCollection(1)

                Next


                MasonryChangeWarning(Changed1)

                ' The analysis of slot 1 is initialized after all masonry materials point to it.
                model.Regulations.RegulationCollection(1).InitializeAnalysis(model, model.UserInfo.OneOfUs, model.UserInfo.DispAddOn)

                ChangeTo = True

            Case RegulationType.EU

                ' EU conversion follows the same sequence, with slot 3 and a guarded typology
                ' lookup.
                ChangeToLoad(newReg, newRegIndex, oldReg, newLoadType, newLoadDestination)

                For Each cm As ConcreteMaterial In model.Elements.ConcreteMaterials

                    If cm.RegulationChanges(newRegIndex) > -1 Then
                        cm.SetRegulationChange(newRegIndex)
                    Else
                        ' For EU, grades C25_30 to C60_75 stay, and C70_85 and C80_95 drop to
                        ' C40_50. The non-C values map to C classes: FeB22k to C30_37, FeB32k and
                        ' FeB44k to C35_45, FeB38k and MoRe to C32_40, and custom to C40_50. Case
                        ' Else also gives C40_50, so other and C30_37 itself end there too.
                        Select Case cm.ConcreteType_

                            Case ConcreteMaterial.ConcreteTypes.C25_30
                                cm.ConcreteType_ = ConcreteMaterial.ConcreteTypes.C25_30
                            Case ConcreteMaterial.ConcreteTypes.C28_35
                                cm.ConcreteType_ = ConcreteMaterial.ConcreteTypes.C28_35
                            Case ConcreteMaterial.ConcreteTypes.C32_40
                                cm.ConcreteType_ = ConcreteMaterial.ConcreteTypes.C32_40
                            Case ConcreteMaterial.ConcreteTypes.C35_45
                                cm.ConcreteType_ = ConcreteMaterial.ConcreteTypes.C35_45
                            Case ConcreteMaterial.ConcreteTypes.C40_50
                                cm.ConcreteType_ = ConcreteMaterial.ConcreteTypes.C40_50
                            Case ConcreteMaterial.ConcreteTypes.C45_55
                                cm.ConcreteType_ = ConcreteMaterial.ConcreteTypes.C45_55
                            Case ConcreteMaterial.ConcreteTypes.C50_60
                                cm.ConcreteType_ = ConcreteMaterial.ConcreteTypes.C50_60
                            Case ConcreteMaterial.ConcreteTypes.C55_67
                                cm.ConcreteType_ = ConcreteMaterial.ConcreteTypes.C55_67
                            Case ConcreteMaterial.ConcreteTypes.C60_75
                                cm.ConcreteType_ = ConcreteMaterial.ConcreteTypes.C60_75

                            Case ConcreteMaterial.ConcreteTypes.C70_85
                                cm.ConcreteType_ = ConcreteMaterial.ConcreteTypes.C40_50

                            Case ConcreteMaterial.ConcreteTypes.C80_95
                                cm.ConcreteType_ = ConcreteMaterial.ConcreteTypes.C40_50
                            Case ConcreteMaterial.ConcreteTypes.FeB22k
                                cm.ConcreteType_ = ConcreteMaterial.ConcreteTypes.C30_37
                            Case ConcreteMaterial.ConcreteTypes.FeB32k
                                cm.ConcreteType_ = ConcreteMaterial.ConcreteTypes.C35_45
                            Case ConcreteMaterial.ConcreteTypes.FeB38k
                                cm.ConcreteType_ = ConcreteMaterial.ConcreteTypes.C32_40
                            Case ConcreteMaterial.ConcreteTypes.FeB44k
                                cm.ConcreteType_ = ConcreteMaterial.ConcreteTypes.C35_45
                            Case ConcreteMaterial.ConcreteTypes.MoRe
                                cm.ConcreteType_ = ConcreteMaterial.ConcreteTypes.C32_40
                            Case ConcreteMaterial.ConcreteTypes.custom
                                cm.ConcreteType_ = ConcreteMaterial.ConcreteTypes.C40_50

                            Case Else
                                cm.ConcreteType_ = ConcreteMaterial.ConcreteTypes.C40_50
                        End Select
                    End If

                Next

                For Each sm As SteelMaterial In model.Elements.SteelMaterials

                    If sm.RegulationChanges(newRegIndex) > -1 Then
                        sm.SetRegulationChange(newRegIndex)
                    Else
                        ' For EU only FeB22k, FeB32k and custom keep their grade. Every other
                        ' listed grade, and any unlisted one such as FeB44k or FeB38k_440, becomes
                        ' DSN_St38_2.
                        Select Case sm.SteelType
                            Case SteelMaterial.SteelTypes.FeB22k
                                sm.SteelType = SteelMaterial.SteelTypes.FeB22k
                            Case SteelMaterial.SteelTypes.FeB32k
                                sm.SteelType = SteelMaterial.SteelTypes.FeB32k

                            Case SteelMaterial.SteelTypes.FeB38k
                                sm.SteelType = SteelMaterial.SteelTypes.DSN_St38_2
                            Case SteelMaterial.SteelTypes.FeB38k_440_690
                                sm.SteelType = SteelMaterial.SteelTypes.DSN_St38_2
                            Case SteelMaterial.SteelTypes.FeB38k_540_675
                                sm.SteelType = SteelMaterial.SteelTypes.DSN_St38_2
                            Case SteelMaterial.SteelTypes.DSN_St38_1
                                sm.SteelType = SteelMaterial.SteelTypes.DSN_St38_2
                            Case SteelMaterial.SteelTypes.DSN_St38_2
                                sm.SteelType = SteelMaterial.SteelTypes.DSN_St38_2
                            Case SteelMaterial.SteelTypes.DSN_St38_3
                                sm.SteelType = SteelMaterial.SteelTypes.DSN_St38_2

                            Case SteelMaterial.SteelTypes.FeB450C
                                sm.SteelType = SteelMaterial.SteelTypes.DSN_St38_2
                            Case SteelMaterial.SteelTypes.FeB450A
                                sm.SteelType = SteelMaterial.SteelTypes.DSN_St38_2

                            Case SteelMaterial.SteelTypes.custom
                                sm.SteelType = SteelMaterial.SteelTypes.custom
                            Case Else
                                sm.SteelType = SteelMaterial.SteelTypes.DSN_St38_2
                        End Select
                    End If

                Next

                Dim Changed1 As Boolean = False
                For Each mm As MasonryMaterial In model.Elements.MasonryMaterials

                    ' EU is the only branch that checks the typology index against the target's
                    ' Count. An Index at or beyond Count falls back to the first typology, for
                    ' example Index 7 with Count 5 gives typology 0, while Index 3 keeps typology
                    ' 3.
                    If Not (mm.Typology Is Nothing) Then
                        If newReg.MasonryTypologies.Count > mm.Typology.Index Then
                            mm.Typology = newReg.MasonryTypologies.MasonryTypologyCollection(mm.Typology.Index)
                        Else
                            mm.Typology = newReg.MasonryTypologies.MasonryTypologyCollection(0)
                        End If
                    End If


                    If mm.AllowAdvanced = False Then
                        If Not (mm.Typology Is Nothing) Then
                            Changed1 = True
                            mm.E_base = mm.Typology.Emin
                            mm.G_base = mm.Typology.Gmin
                            mm.fm_base = mm.Typology.fmmin
                            mm.tau0_base = mm.Typology.tau0min
                            mm.w = mm.Typology.w
                            mm.ShowMinWarning = True

                            If mm.MortarCompositionSpec = True Then
                                mm.MortarCompositionSpec = False
                            End If
                        End If
                        mm.UserValues = False
                        mm.UpdateComputingValues(False, 0)
                    End If
                    ' Masonry materials are bound to slot 3 for EU.
                    mm.Regulation = model.Regulations.RegulationCollection(3)

                Next

                MasonryChangeWarning(Changed1)

                ' The analysis of slot 3 is initialized after the material passes.
                model.Regulations.RegulationCollection(3).InitializeAnalysis(model, model.UserInfo.OneOfUs, model.UserInfo.DispAddOn)

                ChangeTo = True

            Case RegulationType.ITA08
                ' ITA08 conversion uses slot 2, and it additionally rebuilds the reinforcement
                ' list of reset masonry materials.
                ChangeToLoad(newReg, newRegIndex, oldReg, newLoadType, newLoadDestination)

                For Each cm As ConcreteMaterial In model.Elements.ConcreteMaterials

                    If cm.RegulationChanges(newRegIndex) > -1 Then
                        cm.SetRegulationChange(newRegIndex)
                    Else
                        ' ITA08 keeps every listed concrete value. other and unlisted values such
                        ' as C30_37 become custom.
                        Select Case cm.ConcreteType_
                            Case ConcreteMaterial.ConcreteTypes.C25_30
                                cm.ConcreteType_ = ConcreteMaterial.ConcreteTypes.C25_30
                            Case ConcreteMaterial.ConcreteTypes.C28_35
                                cm.ConcreteType_ = ConcreteMaterial.ConcreteTypes.C28_35
                            Case ConcreteMaterial.ConcreteTypes.C32_40
                                cm.ConcreteType_ = ConcreteMaterial.ConcreteTypes.C32_40

                            Case ConcreteMaterial.ConcreteTypes.C35_45
                                cm.ConcreteType_ = ConcreteMaterial.ConcreteTypes.C35_45

                            Case ConcreteMaterial.ConcreteTypes.C40_50
                                cm.ConcreteType_ = ConcreteMaterial.ConcreteTypes.C40_50

                            Case ConcreteMaterial.ConcreteTypes.C45_55
                                cm.ConcreteType_ = ConcreteMaterial.ConcreteTypes.C45_55

                            Case ConcreteMaterial.ConcreteTypes.C50_60
                                cm.ConcreteType_ = ConcreteMaterial.ConcreteTypes.C50_60

                            Case ConcreteMaterial.ConcreteTypes.C55_67
                                cm.ConcreteType_ = ConcreteMaterial.ConcreteTypes.C55_67

                            Case ConcreteMaterial.ConcreteTypes.C60_75
                                cm.ConcreteType_ = ConcreteMaterial.ConcreteTypes.C60_75

                            Case ConcreteMaterial.ConcreteTypes.C70_85
                                cm.ConcreteType_ = ConcreteMaterial.ConcreteTypes.C70_85

                            Case ConcreteMaterial.ConcreteTypes.C80_95
                                cm.ConcreteType_ = ConcreteMaterial.ConcreteTypes.C80_95

                            Case ConcreteMaterial.ConcreteTypes.FeB22k
                                cm.ConcreteType_ = ConcreteMaterial.ConcreteTypes.FeB22k
                            Case ConcreteMaterial.ConcreteTypes.FeB32k
                                cm.ConcreteType_ = ConcreteMaterial.ConcreteTypes.FeB32k
                            Case ConcreteMaterial.ConcreteTypes.FeB38k
                                cm.ConcreteType_ = ConcreteMaterial.ConcreteTypes.FeB38k
                            Case ConcreteMaterial.ConcreteTypes.FeB44k
                                cm.ConcreteType_ = ConcreteMaterial.ConcreteTypes.FeB44k

                            Case ConcreteMaterial.ConcreteTypes.MoRe
                                cm.ConcreteType_ = ConcreteMaterial.ConcreteTypes.MoRe
                            Case ConcreteMaterial.ConcreteTypes.custom
                                cm.ConcreteType_ = ConcreteMaterial.ConcreteTypes.custom

                            Case Else
                                cm.ConcreteType_ = ConcreteMaterial.ConcreteTypes.custom
                        End Select
                    End If

                Next

                For Each sm As SteelMaterial In model.Elements.SteelMaterials

                    If sm.RegulationChanges(newRegIndex) > -1 Then
                        sm.SetRegulationChange(newRegIndex)
                    Else
                        ' ITA08 keeps every listed steel grade. Unlisted ones, FeB38k_440 among
                        ' them, become custom.
                        Select Case sm.SteelType
                            Case SteelMaterial.SteelTypes.FeB22k
                                sm.SteelType = SteelMaterial.SteelTypes.FeB22k
                            Case SteelMaterial.SteelTypes.FeB32k
                                sm.SteelType = SteelMaterial.SteelTypes.FeB32k
                            Case SteelMaterial.SteelTypes.FeB38k
                                sm.SteelType = SteelMaterial.SteelTypes.FeB38k
                            Case SteelMaterial.SteelTypes.FeB38k_440_690
                                sm.SteelType = SteelMaterial.SteelTypes.FeB38k_440_690
                            Case SteelMaterial.SteelTypes.FeB38k_540_675
                                sm.SteelType = SteelMaterial.SteelTypes.FeB38k_540_675

                            Case SteelMaterial.SteelTypes.DSN_St38_1
                                sm.SteelType = SteelMaterial.SteelTypes.DSN_St38_1
                            Case SteelMaterial.SteelTypes.DSN_St38_2
                                sm.SteelType = SteelMaterial.SteelTypes.DSN_St38_2
                            Case SteelMaterial.SteelTypes.DSN_St38_3
                                sm.SteelType = SteelMaterial.SteelTypes.DSN_St38_3

                            Case SteelMaterial.SteelTypes.FeB44k
                                sm.SteelType = SteelMaterial.SteelTypes.FeB44k


                            Case SteelMaterial.SteelTypes.FeB450C
                                sm.SteelType = SteelMaterial.SteelTypes.FeB450C
                            Case SteelMaterial.SteelTypes.FeB450A
                                sm.SteelType = SteelMaterial.SteelTypes.FeB450A

                            Case SteelMaterial.SteelTypes.custom
                                sm.SteelType = SteelMaterial.SteelTypes.custom
                            Case Else
                                sm.SteelType = SteelMaterial.SteelTypes.custom
                        End Select
                    End If

                Next

                Dim Changed1 As Boolean = False
                ' Reinforces is the target regulation's reinforcement list. CC is rebuilt for each
                ' reset material below.
                Dim Reinforces As ReinforceCollection = newReg.Reinforces, CC As OverridingReinforceCollection
                For Each mm As MasonryMaterial In model.Elements.MasonryMaterials
                    ' The old typology Index must exist in the target's collection here as well.
                    If Not (mm.Typology Is Nothing) Then mm.Typology = newReg.MasonryTypologies.MasonryTypologyCollection(mm.Typology.Index)

                    If mm.AllowAdvanced = False Then
                        If Not (mm.Typology Is Nothing) Then
                            ' A material marked NewMaterial is set up by the target's
                            ' SetNewMasonry instead of being forced to minimum values. It does not
                            ' set Changed1, so such materials alone never make the warning report
                            ' a change.
                            If mm.NewMaterial = True Then
                                newReg.SetNewMasonry(mm, Nothing, Nothing)
                            Else
                                Changed1 = True
                                mm.E_base = mm.Typology.Emin
                                mm.G_base = mm.Typology.Gmin
                                mm.fm_base = mm.Typology.fmmin
                                mm.tau0_base = mm.Typology.tau0min
                                mm.w = mm.Typology.w
                                mm.ShowMinWarning = True

                                If mm.MortarCompositionSpec = True Then
                                    mm.MortarCompositionSpec = False
                                End If

                                ' A fresh collection is built for each material, so reset
                                ' materials never share one collection object. Every reinforcement
                                ' of the target is listed in it with state NotApplied.
                                CC = New OverridingReinforceCollection
                                For Each N As Reinforce In Reinforces
                                    CC.Add(New OverridingReinforce(N, OverridingReinforce.ReinforceStateEnum.NotApplied))
                                Next
                                mm.CC = CC
                            End If

                        End If

                        ' Applies to every non-advanced material, new or not, once its typology
                        ' handling is done.
                        mm.UserValues = False
                        mm.UpdateComputingValues(False, 0)
                    End If
                    ' Masonry materials are bound to slot 2 for ITA08.
                    mm.Regulation = model.Regulations.RegulationCollection(2)

                Next

                MasonryChangeWarning(Changed1)

                ' The analysis of slot 2 is initialized after the material passes.
                model.Regulations.RegulationCollection(2).InitializeAnalysis(model, model.UserInfo.OneOfUs, model.UserInfo.DispAddOn)

                ChangeTo = True


            ' Converting to the same regulation type leaves the model untouched but still reports
            ' success.
            Case RegulationType.ITA18
                ChangeTo = True


        End Select


    End Function


    ''' <summary>
    ''' Replaces the list box contents with four localized entries from the RegulationITA18
    ''' dictionary section. A literal double quote is appended after a space in the second entry and
    ''' at the end of the third. One quoted phrase therefore opens in the second entry and closes in
    ''' the third, so the two must stay together if entries are reordered.
    ''' </summary>
    Public Overrides Sub AddConnectedRegulations(ByVal lb As System.Windows.Forms.ListBox)

        lb.Items.Clear()

        lb.Items.Add(lang3dm.Language.GetFromDictionary("RegulationITA18", "RegulationITA18_Msg102"))
        lb.Items.Add(lang3dm.Language.GetFromDictionary("RegulationITA18", "RegulationITA18_Msg103") & " """ & lang3dm.Language.GetFromDictionary("RegulationITA18", "RegulationITA18_Msg104"))
        lb.Items.Add(lang3dm.Language.GetFromDictionary("RegulationITA18", "RegulationITA18_Msg105") & """")
        lb.Items.Add(lang3dm.Language.GetFromDictionary("RegulationITA18", "RegulationITA18_Msg106"))


    End Sub


    ''' <summary>
    ''' Always reports the NTC2018 bilinear strategy, whatever the model holds.
    ''' </summary>
    Public Overrides Function GetBilinearStrategy() As Regulation.BilinearStrategy
        GetBilinearStrategy = BilinearStrategy.NTC2018
    End Function

    Public Overrides Function LimitStateToBeConsideredByDefault(ByVal ls As LimitStateDefinition, Optional ByVal bkBuildingStructure As Model.BuildingStructureType? = Nothing) As Boolean

        If ls.Name = "SLO" Then
            If UseClass = RegulationITA18.UseClassType.III Or UseClass = RegulationITA18.UseClassType.IV Then
                LimitStateToBeConsideredByDefault = True
            Else
                LimitStateToBeConsideredByDefault = False
            End If

        ElseIf ls.Name = "SLD" Then
            LimitStateToBeConsideredByDefault = True

        ElseIf ls.Name = "SLV" Then
            LimitStateToBeConsideredByDefault = True

        ElseIf ls.Name = "SLC" Then

            If UseClass = RegulationITA18.UseClassType.II Or UseClass = RegulationITA18.UseClassType.III Or UseClass = RegulationITA18.UseClassType.IV Then
                LimitStateToBeConsideredByDefault = True
            Else
                LimitStateToBeConsideredByDefault = False
            End If

        End If

    End Function


    ''' <summary>
    ''' Applies defaults only while limit states are locked. An explicit LimitStatesLocked argument
    ''' overrides model.LimitStatesLocked, and a False from whichever source is used exits without
    ''' touching lsd.
    ''' </summary>
    Public Overrides Sub UpdateLimitStateDefinition(ByVal lsd As LimitStateDefinition, Optional ByVal LimitStatesLocked As Boolean? = Nothing,
                                                    Optional ByVal bkBuildingStructure As Model.BuildingStructureType? = Nothing, Optional ByVal bkExistingBuilding As Boolean = True)

        If Not LimitStatesLocked.HasValue Then
            If model.LimitStatesLocked = False Then Exit Sub
        Else
            If LimitStatesLocked = False Then Exit Sub
        End If

        ' Enabled is recomputed first. The criteria are then rebuilt only for Auto definitions,
        ' while a non-Auto definition keeps its criteria as they are.
        lsd.Enabled = LimitStateToBeConsideredByDefault(lsd, bkBuildingStructure)

        If lsd.Auto = True Then
            Call SetLimitStateAutoSettings(lsd, bkBuildingStructure, bkExistingBuilding)
        End If

    End Sub

    ''' <summary>
    ''' Rebuilds the criteria of one limit state. The building structure comes from the argument
    ''' when one is given, otherwise from model.BuildingStructure.
    ''' </summary>
    Public Overrides Sub SetLimitStateAutoSettings(ByVal lsd As LimitStateDefinition, Optional ByVal bkBuildingStructure As Model.BuildingStructureType? = Nothing, Optional ByVal bkExistingBuilding As Boolean = True)

        Dim BuildingStructure As Model.BuildingStructureType
        If Not bkBuildingStructure.HasValue Then
            BuildingStructure = model.BuildingStructure
        Else
            BuildingStructure = bkBuildingStructure.Value
        End If

        ' SettAllNone is called before any Sett call. A structure type other than the three
        ' handled below gets nothing after it.
        lsd.SettAllNone()
        If BuildingStructure = Model.BuildingStructureType.Masonry Then
            Call LSAutoSettingsMasonryBuilding(lsd, bkExistingBuilding)
        ElseIf BuildingStructure = Model.BuildingStructureType.ReinforcedConcrete Then
            Call LSAutoSettingsCABuilding(lsd)
        ElseIf BuildingStructure = Model.BuildingStructureType.Mixed Then
            ' A mixed structure receives the masonry criteria first and then the
            ' reinforced-concrete ones, on the same definition. For example, SLC receives
            ' VbReduction 80 from both calls, plus the rotation and shear criteria of each.
            Call LSAutoSettingsMasonryBuilding(lsd, bkExistingBuilding)
            Call LSAutoSettingsCABuilding(lsd)
        End If

    End Sub

    ''' <summary>
    ''' Sets masonry criteria per limit state. bkExistingBuilding matters only for SLO and SLD:
    ''' existing buildings get percentage or yielding and shear criteria, while new ones get MaxCb
    ''' plus a drift limit chosen by MasonryTypeNTC18. A name outside the four sets nothing.
    ''' </summary>
    Public Sub LSAutoSettingsMasonryBuilding(ByVal lsd As LimitStateDefinition, Optional ByVal bkExistingBuilding As Boolean = True)

        Select Case lsd.Name
            Case "SLO"
                If bkExistingBuilding Then
                    ' The value written equals 200/3 as a decimal literal.
                    lsd.Sett(LimitStateDefinition.LDType.LimitStatePercentage1, 66.66666666666667)
                Else
                    lsd.Sett(LimitStateDefinition.LDType.MaxCb, 0)
                    Select Case MasonryTypeNTC18
                        Case MasonryTypeNTC18Enum.Ordinaria
                            ' 4 / (3.0 * 10) evaluates to about 0.1333, and the confined case 5 /
                            ' (3.0 * 10) to about 0.1667. A masonry type outside the three listed
                            ' gets MaxCb but no drift limit.
                            lsd.Sett(LimitStateDefinition.LDType.MaxRelativeDispl, 4 / (3.0 * 10))
                        Case MasonryTypeNTC18Enum.Armata
                            lsd.Sett(LimitStateDefinition.LDType.MaxRelativeDispl, 0.2)
                        Case MasonryTypeNTC18Enum.Confinata
                            lsd.Sett(LimitStateDefinition.LDType.MaxRelativeDispl, 5 / (3.0 * 10))
                    End Select
                End If
                ' OtherLimitState is added for SLO whether the building is existing or new.
                lsd.Sett(LimitStateDefinition.LDType.OtherLimitState, 0)

            Case "SLD"
                If bkExistingBuilding Then
                    lsd.Sett(LimitStateDefinition.LDType.BilinearSystemYielding, 0)
                    lsd.Sett(LimitStateDefinition.LDType.AllPiersShearStrength, 0)
                Else
                    lsd.Sett(LimitStateDefinition.LDType.MaxCb, 0)
                    ' For new buildings the SLD drift limits are 0.2, 0.3 and 0.25, each above the
                    ' SLO value for the same type. For example, ordinary masonry goes from about
                    ' 0.1333 at SLO to 0.2 here.
                    Select Case MasonryTypeNTC18
                        Case MasonryTypeNTC18Enum.Ordinaria
                            lsd.Sett(LimitStateDefinition.LDType.MaxRelativeDispl, 0.2)
                        Case MasonryTypeNTC18Enum.Armata
                            lsd.Sett(LimitStateDefinition.LDType.MaxRelativeDispl, 0.3)
                        Case MasonryTypeNTC18Enum.Confinata
                            lsd.Sett(LimitStateDefinition.LDType.MaxRelativeDispl, 0.25)
                    End Select
                End If

                lsd.Sett(LimitStateDefinition.LDType.OtherLimitState, 0)

            ' SLV uses the same two criteria for existing and new buildings.
            Case "SLV"
                lsd.Sett(LimitStateDefinition.LDType.LimitStatePercentage3, 75)
                lsd.Sett(LimitStateDefinition.LDType.OtherLimitState, 0)

            Case "SLC"

                ' SLC receives three criteria. Unlike SLO, SLD and SLV, it gets no OtherLimitState
                ' entry.
                lsd.Sett(LimitStateDefinition.LDType.VbReduction, 80)
                lsd.Sett(LimitStateDefinition.LDType.AllPiersRotation, 1.0)
                lsd.Sett(LimitStateDefinition.LDType.AllPiersShearDeformation, 0.5)

        End Select

    End Sub

    ''' <summary>
    ''' Sets reinforced-concrete criteria per limit state, independent of building age and masonry
    ''' type. A name outside the four sets nothing.
    ''' </summary>
    Public Sub LSAutoSettingsCABuilding(ByVal lsd As LimitStateDefinition)

        Select Case lsd.Name
            Case "SLO"
                ' 1.0 / 3 gives a drift limit of about 0.333, below the 0.5 used for SLD.
                lsd.Sett(LimitStateDefinition.LDType.MaxRelativeDispl, 1.0 / 3)
                lsd.Sett(LimitStateDefinition.LDType.OtherLimitState, 0)
            Case "SLD"
                lsd.Sett(LimitStateDefinition.LDType.MaxRelativeDispl, 0.5)
                lsd.Sett(LimitStateDefinition.LDType.YieldingRotation, 1)
                lsd.Sett(LimitStateDefinition.LDType.OtherLimitState, 0)
            Case "SLV"
                lsd.Sett(LimitStateDefinition.LDType.UltimateRotation075, 0)
                lsd.Sett(LimitStateDefinition.LDType.OtherLimitState, 0)
            ' SLC again receives no OtherLimitState entry, as in the masonry set.
            Case "SLC"
                lsd.Sett(LimitStateDefinition.LDType.UltimateRotation, 0)
                lsd.Sett(LimitStateDefinition.LDType.FrameLimitShear, 0)
                lsd.Sett(LimitStateDefinition.LDType.VbReduction, 80)
        End Select

    End Sub

    Public Function GetUseClassString() As String

        Select Case UseClass
            Case UseClassType.I
                GetUseClassString = "I"
            Case UseClassType.II
                GetUseClassString = "II"
            Case UseClassType.III
                GetUseClassString = "III"
            Case UseClassType.IV
                GetUseClassString = "IV"
            Case Else
                GetUseClassString = "Err"
        End Select

    End Function

    ''' <summary>
    ''' Returns the Soil category letter A to E, or Err for any other value.
    ''' </summary>
    Public Function GetSoilString() As String

        Select Case Soil
            Case SoilType.A
                GetSoilString = "A"
            Case SoilType.B
                GetSoilString = "B"
            Case SoilType.C
                GetSoilString = "C"
            Case SoilType.D
                GetSoilString = "D"
            Case SoilType.E
                GetSoilString = "E"
            Case Else
                GetSoilString = "Err"
        End Select

    End Function

    ''' <summary>
    ''' Returns the topographic category T1 to T4, or Err for any other value.
    ''' </summary>
    Public Function GetTopographicString() As String

        Select Case TopographicCondition
            Case TopographicConditionType.T1
                GetTopographicString = "T1"
            Case TopographicConditionType.T2
                GetTopographicString = "T2"
            Case TopographicConditionType.T3
                GetTopographicString = "T3"
            Case TopographicConditionType.T4
                GetTopographicString = "T4"
            Case Else
                GetTopographicString = "Err"
        End Select

    End Function

End Class
