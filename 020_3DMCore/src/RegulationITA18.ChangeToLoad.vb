' Converts every load item in the model from the ITA18 loading scheme to the scheme of another
' regulation, so existing loads carry over when the regulation changes. One Select on the target
' regulation type runs the same four passes in order: floor load areas, load spans, load points,
' then the optional wind pressure area. For each item, the new type (area items only) and the new
' destination come from a choice already stored on the item for the target regulation index if
' there is one; otherwise they come from a fixed table that maps ITA18 positions to target
' positions. The item's ITA18 combination rule is then rebuilt as the target regulation's rule
' class and recomputed for that item. The only state changed is the items in the model's load
' collections.
Partial Public Class RegulationITA18
    Inherits Regulation


    ''' <summary>
    ''' newReg supplies the target lists: FLAreaItemTypes.FLTypeCollection for types and
    ''' RegDestinations.RegDestinationCollection for destinations. newRegIndex is the key into each
    ''' item's stored per-regulation choices. newIndex, newType and newDestination are ByVal, so
    ''' they work only as scratch variables inside the method and nothing is passed back to the
    ''' caller. The incoming newIndex matters only when a destination lookup matches no Case before
    ''' any other assignment has been made.
    ''' </summary>
    Private Sub ChangeToLoad(ByVal newReg As Regulation, ByVal newRegIndex As Integer, ByVal newIndex As Integer, ByVal newType As LoadItemType, ByVal newDestination As RegDestination)

        ' The branch is chosen by the target regulation alone. The source scheme is taken to be
        ' ITA18 because every floor, span and point item's Combination is cast to
        ' RegITA18_LoadCombinationRule below.
        Dim curReg As Regulation.RegulationType = newReg.Type

        ' Each target branch repeats the same pattern with its own tables and rule class. A change
        ' to one branch's logic usually needs the same change in the other branches.
        Select Case curReg
            ' Target ITA03: area item types map to RegITA03_LoadItemTypes positions, and
            ' combination rules become RegITA03_LoadCombinationRule.
            Case Regulation.RegulationType.ITA03
                'carica distribuita
                For Each curflArea As FLArea In model.Elements.FloorLoadAreas
                    For Each cLoadItem As FLAreaItem In curflArea.Items
                        ' A type already chosen for this target regulation wins over the table.
                        ' The index overload of SetTypeForRegulationChange applies that stored
                        ' choice, and the table below is skipped entirely for this item.
                        If cLoadItem.RegulationChangeTypes(newRegIndex) IsNot Nothing Then
                            cLoadItem.SetTypeForRegulationChange(newRegIndex)
                        ElseIf cLoadItem.Type IsNot Nothing AndAlso cLoadItem.Type.Index > 1 Then
                            ' The ElseIf before this line lets only Type.Index values above 1, so
                            ' types at positions 0 and 1 are never changed here. Positions 2 and 3
                            ' have no Case and fall to Case Else, so they keep the same numeric
                            ' position in the ITA03 list.
                            Select Case cLoadItem.Type.Index
                                ' Each Case converts a named enum member to its Integer position
                                ' with CInt. For example, an ITA18 type at position 4 becomes
                                ' whatever position Accidentale has in RegITA03_LoadItemTypes, and
                                ' that position is then used to look up the new type object.
                                Case 4 : newIndex = CInt(RegITA03_LoadItemTypes.Accidentale)
                                Case 5 : newIndex = CInt(RegITA03_LoadItemTypes.Manutenzione)
                                Case 6 : newIndex = CInt(RegITA03_LoadItemTypes.Scale)
                                Case 7 : newIndex = CInt(RegITA03_LoadItemTypes.CaricoLocalizzato1kN)
                                Case 8 : newIndex = CInt(RegITA03_LoadItemTypes.NeveCorr)
                                Case 9 : newIndex = CInt(RegITA03_LoadItemTypes.Mantenim)
                                Case 10 : newIndex = CInt(RegITA03_LoadItemTypes.VentoAutostrade)
                                Case 11 : newIndex = CInt(RegITA03_LoadItemTypes.VentoITABase)
                                Case 12 : newIndex = CInt(RegITA03_LoadItemTypes.VentoITAOstacoli)
                                Case 13 : newIndex = CInt(RegITA03_LoadItemTypes.VentoITAMontagna)
                                Case 14 : newIndex = CInt(RegITA03_LoadItemTypes.Spostamento)
                                Case 15 : newIndex = CInt(RegITA03_LoadItemTypes.SismaITA)
                                Case 16 : newIndex = CInt(RegITA03_LoadItemTypes.SismaITAPonte)
                                Case 17 : newIndex = CInt(RegITA03_LoadItemTypes.SismaSpinta)
                                Case 18 : newIndex = CInt(RegITA03_LoadItemTypes.SismaSpintaMuro)
                                Case 19 : newIndex = CInt(RegITA03_LoadItemTypes.StradalePonteSLU)
                                Case 20 : newIndex = CInt(RegITA03_LoadItemTypes.CarroPonte)
                                ' Unlisted positions, such as 2, 3 or anything above 20, keep
                                ' their numeric value. The lookup on the next step then reads the
                                ' ITA03 collection at that same index, so it depends on that index
                                ' existing there.
                                Case Else : newIndex = cLoadItem.Type.Index
                            End Select
                            'new item type
                            newType = newReg.FLAreaItemTypes.FLTypeCollection(newIndex)
                            ' This is the object overload of SetTypeForRegulationChange, given the
                            ' type taken from the target collection. In contrast, the
                            ' stored-choice path above passes only newRegIndex.
                            cLoadItem.SetTypeForRegulationChange(newType)
                        End If
                        'destination
                        If cLoadItem.RegulationChangeDestinations(newRegIndex) IsNot Nothing Then
                            ' A destination stored for this target regulation is preferred in the
                            ' same way as the type, and the mapping table is skipped for this
                            ' item.
                            cLoadItem.SetDestinationForRegulationChange(newRegIndex)
                        ElseIf cLoadItem.Destination IsNot Nothing Then
                            ' The destination table is many-to-one: 0 and 1 go to 0, 2 and 3 go to
                            ' 1, 5 and 6 go to 6, and 9, 10 and 12 all go to 5. An index outside
                            ' 0–13 matches no Case, so newIndex keeps the value left by the type
                            ' mapping, the previous item, or the parameter.
                            Select Case cLoadItem.Destination.Index
                                Case 0 : newIndex = 0
                                Case 1 : newIndex = 0
                                Case 2 : newIndex = 1
                                Case 3 : newIndex = 1
                                'attenzione. 5 è Lato A, 13 Parete A 
                                Case 4 : newIndex = 3
                                ' Worked case: an item whose ITA18 destination is at position 5 is
                                ' given the ITA03 destination at position 6, the same target as
                                ' position 6 itself.
                                Case 5 : newIndex = 6
                                Case 6 : newIndex = 6
                                Case 7 : newIndex = 2
                                Case 8 : newIndex = 4
                                Case 9 : newIndex = 5
                                Case 10 : newIndex = 5
                                ' Positions 11 and 13 both go back to target 0, the same as
                                ' positions 0 and 1.
                                Case 11 : newIndex = 0
                                Case 12 : newIndex = 5
                                Case 13 : newIndex = 0
                            End Select
                            'new destination 
                            newDestination = newReg.RegDestinations.RegDestinationCollection(newIndex)
                            ' The destination object comes from newReg's collection at the mapped
                            ' index, so the table values must stay within that collection's
                            ' bounds.
                            cLoadItem.SetDestinationForRegulationChange(newDestination)
                        End If
                        'change the load combination rule item 
                        Dim oldLoadRule As RegITA18_LoadCombinationRule = CType(cLoadItem.Combination, RegITA18_LoadCombinationRule)
                        ' The new ITA03 rule is built from the old ITA18 rule. The cast on the
                        ' previous line is unguarded, so an item whose Combination is not an ITA18
                        ' rule raises InvalidCastException. That stops the conversion partway, and
                        ' items already processed keep their new values.
                        cLoadItem.Combination = New RegITA03_LoadCombinationRule(oldLoadRule)
                        ' SetCombination runs only after the type and destination have been
                        ' reassigned, so anything it reads from the item sees the values for the
                        ' new regulation, not the ITA18 ones.
                        cLoadItem.Combination.SetCombination(cLoadItem)
                    Next
                Next
                ' Load spans carry no type remapping in this code. Only the stored-choice or table
                ' destination and the rule conversion are applied, using the same destination
                ' table as the floor areas.
                For Each curLoadSpan As LoadSpan In model.Elements.LoadSpans
                    For Each cLoadItem As LoadSpanItem In curLoadSpan.Items
                        ' Same precedence as for area items: the per-regulation destination stored
                        ' on the span item is used first.
                        If cLoadItem.RegulationChangeDestinations(newRegIndex) IsNot Nothing Then
                            cLoadItem.SetDestinationForRegulationChange(newRegIndex)
                        ElseIf cLoadItem.Destination IsNot Nothing Then
                            ' Same table as for floor areas. For example, span destination 8
                            ' becomes target 4, and 7 becomes 2.
                            Select Case cLoadItem.Destination.Index
                                'attenzione. 5 è Lato A, 13 Parete A 
                                Case 0 : newIndex = 0
                                Case 1 : newIndex = 0
                                Case 2 : newIndex = 1
                                Case 3 : newIndex = 1
                                Case 4 : newIndex = 3
                                Case 5 : newIndex = 6
                                Case 6 : newIndex = 6
                                Case 7 : newIndex = 2
                                Case 8 : newIndex = 4
                                Case 9 : newIndex = 5
                                Case 10 : newIndex = 5
                                Case 11 : newIndex = 0
                                Case 12 : newIndex = 5
                                Case 13 : newIndex = 0
                            End Select
                            'new destination 
                            newDestination = newReg.RegDestinations.RegDestinationCollection(newIndex)
                            cLoadItem.SetDestinationForRegulationChange(newDestination)
                        End If
                        'change the load combination rule item 
                        Dim oldLoadRule As RegITA18_LoadCombinationRule = CType(cLoadItem.Combination, RegITA18_LoadCombinationRule)
                        ' The combination cast is unguarded here too, so every span item is
                        ' expected to hold an ITA18 rule.
                        cLoadItem.Combination = New RegITA03_LoadCombinationRule(oldLoadRule)
                        cLoadItem.Combination.SetCombination(cLoadItem)
                    Next
                Next
                ' Load points are handled exactly like spans: destination and combination only,
                ' with the same ITA03 destination table.
                For Each curLoadPoint As LoadPoint In model.Elements.LoadPoints
                    For Each cLoadItem As LoadPointItem In curLoadPoint.Items
                        If cLoadItem.RegulationChangeDestinations(newRegIndex) IsNot Nothing Then
                            cLoadItem.SetDestinationForRegulationChange(newRegIndex)
                        ElseIf cLoadItem.Destination IsNot Nothing Then
                            ' Same many-to-one table. For example, point destination 4 becomes
                            ' target 3, and 12 becomes 5.
                            Select Case cLoadItem.Destination.Index
                                'attenzione. 5 è Lato A, 13 Parete A 
                                Case 0 : newIndex = 0
                                Case 1 : newIndex = 0
                                Case 2 : newIndex = 1
                                Case 3 : newIndex = 1
                                Case 4 : newIndex = 3
                                Case 5 : newIndex = 6
                                Case 6 : newIndex = 6
                                Case 7 : newIndex = 2
                                Case 8 : newIndex = 4
                                Case 9 : newIndex = 5
                                Case 10 : newIndex = 5
                                Case 11 : newIndex = 0
                                Case 12 : newIndex = 5
                                Case 13 : newIndex = 0
                            End Select
                            'new destination 
                            newDestination = newReg.RegDestinations.RegDestinationCollection(newIndex)
                            cLoadItem.SetDestinationForRegulationChange(newDestination)
                        End If
                        'change the load combination rule item 
                        Dim oldLoadRule As RegITA18_LoadCombinationRule = CType(cLoadItem.Combination, RegITA18_LoadCombinationRule)
                        ' The rule is rebuilt from the old one and then recomputed against the
                        ' point item, after its destination has been set.
                        cLoadItem.Combination = New RegITA03_LoadCombinationRule(oldLoadRule)
                        cLoadItem.Combination.SetCombination(cLoadItem)
                    Next
                Next
                'pressione del vento
                Dim winArea As FLArea = model.Elements.WindPressureAreaLoad
                ' The wind pressure area is optional. Exit Select leaves the whole Select Case,
                ' which only skips the wind pass because that pass is last in the branch.
                If winArea Is Nothing Then Exit Select
                ' The wind area is a single FLArea, not a collection of areas, so its items are
                ' looped over directly.
                For Each cLoadItem As FLAreaItem In winArea.Items
                    ' A stored type choice for this regulation still applies to wind items.
                    ' Without one, the code below decides whether the type changes.
                    If cLoadItem.RegulationChangeTypes(newRegIndex) IsNot Nothing Then
                        cLoadItem.SetTypeForRegulationChange(newRegIndex)
                    ElseIf cLoadItem.Type IsNot Nothing Then
                        ' Both branches give -1, so the newIndex > -1 test below never passes. A
                        ' wind item with no stored choice keeps its current type when the target
                        ' is ITA03.
                        If cLoadItem.Type.Index <> 20 Then
                            newIndex = -1
                        Else
                            newIndex = -1
                        End If
                        ' -1 marks "no mapping". The guard avoids indexing the type collection
                        ' with it.
                        If newIndex > -1 Then
                            newType = newReg.FLAreaItemTypes.FLTypeCollection(newIndex)
                            cLoadItem.SetTypeForRegulationChange(newType)
                        End If
                    End If
                    If cLoadItem.RegulationChangeDestinations(newRegIndex) IsNot Nothing Then
                        cLoadItem.SetDestinationForRegulationChange(newRegIndex)
                    ElseIf cLoadItem.Destination IsNot Nothing Then
                        'attenzione devo mappare i carichi da vento a quelli contemplati dalla nuova normativa
                        Select Case cLoadItem.Destination.Index
                            ' The wind destination table keeps 0–7 unchanged and moves 8–11 up by
                            ' two to 10–13, so target positions 8 and 9 are never produced. Source
                            ' positions 12 and above match no Case and reuse the current newIndex.
                            Case 0 : newIndex = 0
                            Case 1 : newIndex = 1
                            Case 2 : newIndex = 2
                            Case 3 : newIndex = 3
                            Case 4 : newIndex = 4
                            Case 5 : newIndex = 5
                            Case 6 : newIndex = 6
                            Case 7 : newIndex = 7
                            ' Worked case: a wind item at ITA18 destination 8 is given the target
                            ' destination at position 10.
                            Case 8 : newIndex = 10
                            Case 9 : newIndex = 11
                            Case 10 : newIndex = 12
                            Case 11 : newIndex = 13
                        End Select
                        'new destination 
                        newDestination = newReg.RegDestinations.RegDestinationCollection(newIndex)
                        ' The mapped wind destination is looked up in the same
                        ' RegDestinationCollection used for floor, span and point items.
                        cLoadItem.SetDestinationForRegulationChange(newDestination)
                    End If
                    'change the load combination rule item 
                    If TypeOf cLoadItem.Combination Is RegITA18_LoadCombinationRule Then
                        ' Unlike the other passes, the wind pass casts only after a TypeOf check.
                        ' A wind item whose Combination is not an ITA18 rule keeps that rule
                        ' unchanged and is not recomputed.
                        Dim oldLoadRule As RegITA18_LoadCombinationRule = CType(cLoadItem.Combination, RegITA18_LoadCombinationRule)
                        cLoadItem.Combination = New RegITA03_LoadCombinationRule(oldLoadRule)
                        cLoadItem.Combination.SetCombination(cLoadItem)
                    End If
                Next

            ' Target ITA05: types map to RegITA05_LoadItemTypes for areas and
            ' RegITA05_WindItemTypes for wind, and rules become RegITA05_LoadCombinationRule.
            Case Regulation.RegulationType.ITA05
                'carichi da neve e manutenzione
                For Each curflArea As FLArea In model.Elements.FloorLoadAreas
                    ' Same structure as the ITA03 floor pass, but with the ITA05 type table and a
                    ' different destination table.
                    For Each cLoadItem As FLAreaItem In curflArea.Items
                        If cLoadItem.RegulationChangeTypes(newRegIndex) IsNot Nothing Then
                            cLoadItem.SetTypeForRegulationChange(newRegIndex)
                        ElseIf cLoadItem.Type IsNot Nothing AndAlso cLoadItem.Type.Index > 1 Then
                            ' Several ITA18 positions merge into one: 8, 14 and 17 all become
                            ' Neve_CompletaQ1k. Position 24 has no Case, so it keeps 24 through
                            ' Case Else, as do 2 and 3.
                            Select Case cLoadItem.Type.Index
                                Case 4 : newIndex = CInt(RegITA05_LoadItemTypes.Accidentale)
                                Case 5 : newIndex = CInt(RegITA05_LoadItemTypes.Manutenzione)
                                Case 6 : newIndex = CInt(RegITA05_LoadItemTypes.Scale)
                                Case 7 : newIndex = CInt(RegITA05_LoadItemTypes.CaricoLocalizzato1kN)
                                Case 8 : newIndex = CInt(RegITA05_LoadItemTypes.Neve_CompletaQ1k)
                                Case 9 : newIndex = CInt(RegITA05_LoadItemTypes.NeveCorr)
                                Case 10 : newIndex = CInt(RegITA05_LoadItemTypes.Neve_AggettoQ1k)
                                Case 11 : newIndex = CInt(RegITA05_LoadItemTypes.Neve_AggettoQ3k)
                                Case 12 : newIndex = CInt(RegITA05_LoadItemTypes.Mantenim)
                                Case 13 : newIndex = CInt(RegITA05_LoadItemTypes.Neve2k)
                                ' Worked case: type position 14 gives the same result as positions
                                ' 8 and 17, namely the Neve_CompletaQ1k position in the ITA05
                                ' list.
                                Case 14 : newIndex = CInt(RegITA05_LoadItemTypes.Neve_CompletaQ1k)
                                Case 15 : newIndex = CInt(RegITA05_LoadItemTypes.VentoAutostrade)
                                Case 16 : newIndex = CInt(RegITA05_LoadItemTypes.VentoITABase)
                                Case 17 : newIndex = CInt(RegITA05_LoadItemTypes.Neve_CompletaQ1k)
                                Case 18 : newIndex = CInt(RegITA05_LoadItemTypes.Spostamento)
                                Case 19 : newIndex = CInt(RegITA05_LoadItemTypes.SismaITA)
                                Case 20 : newIndex = CInt(RegITA05_LoadItemTypes.SismaITAPonte)
                                Case 21 : newIndex = CInt(RegITA05_LoadItemTypes.SismaSpinta)
                                Case 22 : newIndex = CInt(RegITA05_LoadItemTypes.SismaSpintaMuro)
                                Case 23 : newIndex = CInt(RegITA05_LoadItemTypes.StradalePonteSLU)
                                ' There is a gap at 24: 23 goes to StradalePonteSLU and 25 to
                                ' CarroPonte, while 24 keeps its numeric position.
                                Case 25 : newIndex = CInt(RegITA05_LoadItemTypes.CarroPonte)
                                ' This fallback keeps the numeric position, so the ITA05
                                ' collection must have an entry at that index for the lookup that
                                ' follows.
                                Case Else : newIndex = cLoadItem.Type.Index
                            End Select
                            'new item type
                            newType = newReg.FLAreaItemTypes.FLTypeCollection(newIndex)
                            ' The mapped ITA05 type object is applied with the object overload,
                            ' after the stored-choice check has failed.
                            cLoadItem.SetTypeForRegulationChange(newType)
                        End If
                        'destination
                        If cLoadItem.RegulationChangeDestinations(newRegIndex) IsNot Nothing Then
                            cLoadItem.SetDestinationForRegulationChange(newRegIndex)
                        ElseIf cLoadItem.Destination IsNot Nothing Then
                            ' The ITA05 destination table differs from ITA03 from position 7 on:
                            ' 7, 8 and 9 all go to 2, then 10 goes to 4, 11 and 12 go to 5, and 13
                            ' goes to 0.
                            Select Case cLoadItem.Destination.Index
                                Case 0 : newIndex = 0
                                Case 1 : newIndex = 0
                                Case 2 : newIndex = 1
                                Case 3 : newIndex = 1
                                'attenzione. 5 è Lato A, 13 Parete A 
                                Case 4 : newIndex = 3
                                Case 5 : newIndex = 6
                                Case 6 : newIndex = 6
                                Case 7 : newIndex = 2
                                Case 8 : newIndex = 2 'neve falda a
                                Case 9 : newIndex = 2 'neve falda b
                                Case 10 : newIndex = 4
                                Case 11 : newIndex = 5
                                Case 12 : newIndex = 5
                                Case 13 : newIndex = 0
                            End Select
                            'new destination 
                            newDestination = newReg.RegDestinations.RegDestinationCollection(newIndex)
                            ' The new destination is set before the combination rule is rebuilt,
                            ' so SetCombination sees it.
                            cLoadItem.SetDestinationForRegulationChange(newDestination)
                        End If
                        'change the load combination rule item 
                        Dim oldLoadRule As RegITA18_LoadCombinationRule = CType(cLoadItem.Combination, RegITA18_LoadCombinationRule)
                        ' Same rule conversion as ITA03, but to the ITA05 rule class; this cast is
                        ' also unguarded.
                        cLoadItem.Combination = New RegITA05_LoadCombinationRule(oldLoadRule)
                        cLoadItem.Combination.SetCombination(cLoadItem)
                    Next
                Next
                ' Spans use the same ITA05 destination table as the floor areas, with no type
                ' change.
                For Each curLoadSpan As LoadSpan In model.Elements.LoadSpans
                    For Each cLoadItem As LoadSpanItem In curLoadSpan.Items
                        If cLoadItem.RegulationChangeDestinations(newRegIndex) IsNot Nothing Then
                            cLoadItem.SetDestinationForRegulationChange(newRegIndex)
                        ElseIf cLoadItem.Destination IsNot Nothing Then
                            ' For example, span destination 9 becomes target 2, and 11 becomes 5.
                            Select Case cLoadItem.Destination.Index
                                'attenzione. 5 è Lato A, 13 Parete A 
                                Case 0 : newIndex = 0
                                Case 1 : newIndex = 0
                                Case 2 : newIndex = 1
                                Case 3 : newIndex = 1
                                Case 4 : newIndex = 3
                                Case 5 : newIndex = 6
                                Case 6 : newIndex = 6
                                Case 7 : newIndex = 2
                                Case 8 : newIndex = 2
                                Case 9 : newIndex = 2
                                Case 10 : newIndex = 4
                                Case 11 : newIndex = 5
                                Case 12 : newIndex = 5
                                Case 13 : newIndex = 0
                            End Select
                            'new destination 
                            newDestination = newReg.RegDestinations.RegDestinationCollection(newIndex)
                            cLoadItem.SetDestinationForRegulationChange(newDestination)
                        End If
                        'change the load combination rule item 
                        Dim oldLoadRule As RegITA18_LoadCombinationRule = CType(cLoadItem.Combination, RegITA18_LoadCombinationRule)
                        cLoadItem.Combination = New RegITA05_LoadCombinationRule(oldLoadRule)
                        ' The rule is recomputed after the destination has been reassigned for
                        ' this span item.
                        cLoadItem.Combination.SetCombination(cLoadItem)
                    Next
                Next
                ' Points are handled exactly like spans under ITA05.
                For Each curLoadPoint As LoadPoint In model.Elements.LoadPoints
                    For Each cLoadItem As LoadPointItem In curLoadPoint.Items
                        If cLoadItem.RegulationChangeDestinations(newRegIndex) IsNot Nothing Then
                            cLoadItem.SetDestinationForRegulationChange(newRegIndex)
                        ElseIf cLoadItem.Destination IsNot Nothing Then
                            ' Same table. For example, point destination 13 becomes target 0, and
                            ' 10 becomes 4.
                            Select Case cLoadItem.Destination.Index
                                'attenzione. 5 è Lato A, 13 Parete A 
                                Case 0 : newIndex = 0
                                Case 1 : newIndex = 0
                                Case 2 : newIndex = 1
                                Case 3 : newIndex = 1
                                Case 4 : newIndex = 3
                                Case 5 : newIndex = 6
                                Case 6 : newIndex = 6
                                Case 7 : newIndex = 2
                                Case 8 : newIndex = 2
                                Case 9 : newIndex = 2
                                Case 10 : newIndex = 4
                                Case 11 : newIndex = 5
                                Case 12 : newIndex = 5
                                Case 13 : newIndex = 0
                            End Select
                            'new destination 
                            newDestination = newReg.RegDestinations.RegDestinationCollection(newIndex)
                            cLoadItem.SetDestinationForRegulationChange(newDestination)
                        End If
                        'change the load combination rule item 
                        Dim oldLoadRule As RegITA18_LoadCombinationRule = CType(cLoadItem.Combination, RegITA18_LoadCombinationRule)
                        cLoadItem.Combination = New RegITA05_LoadCombinationRule(oldLoadRule)
                        ' Each point item gets its own new rule instance, built from its own old
                        ' rule.
                        cLoadItem.Combination.SetCombination(cLoadItem)
                    Next
                Next
                'pressione del vento
                Dim winArea As FLArea = model.Elements.WindPressureAreaLoad
                ' With no wind area the rest of the ITA05 branch is skipped. Nothing follows it
                ' inside the branch.
                If winArea Is Nothing Then Exit Select
                For Each cLoadItem As FLAreaItem In winArea.Items
                    ' As elsewhere, a stored wind type choice for this target regulation overrides
                    ' the table.
                    If cLoadItem.RegulationChangeTypes(newRegIndex) IsNot Nothing Then
                        cLoadItem.SetTypeForRegulationChange(newRegIndex)
                    ElseIf cLoadItem.Type IsNot Nothing AndAlso cLoadItem.Type.Index > 1 Then
                        ' ITA05 wind types are mapped through RegITA05_WindItemTypes rather than
                        ' the area-item enum. Positions 0 and 1 are excluded by the ElseIf, and 2
                        ' to 4 keep their numeric position.
                        Select Case cLoadItem.Type.Index
                            'Variabile: Transito
                            'Variabile: Manutenzione
                            'Variabile: Temperatura 
                            Case 2, 3, 4 : newIndex = cLoadItem.Type.Index
                            ' Worked case: wind type position 5 becomes the PressioneGIT position,
                            ' and 16 becomes Treno.
                            Case 5 : newIndex = CInt(RegITA05_WindItemTypes.PressioneGIT)
                            Case 6 : newIndex = CInt(RegITA05_WindItemTypes.VentoAutostrade)
                            Case 7 : newIndex = CInt(RegITA05_WindItemTypes.VentoITABase)
                            Case 8 : newIndex = CInt(RegITA05_WindItemTypes.VentoITAOstacoli)
                            Case 9 : newIndex = CInt(RegITA05_WindItemTypes.VentoITAMontagna)
                            Case 10 : newIndex = CInt(RegITA05_WindItemTypes.Spostamento)
                            Case 11 : newIndex = CInt(RegITA05_WindItemTypes.SismaITA)
                            Case 12 : newIndex = CInt(RegITA05_WindItemTypes.SismaITAPonte)
                            Case 13 : newIndex = CInt(RegITA05_WindItemTypes.SismaSpinta)
                            Case 14 : newIndex = CInt(RegITA05_WindItemTypes.SismaSpintaMuro)
                            Case 15 : newIndex = CInt(RegITA05_WindItemTypes.StradalePonteSLU)
                            Case 16 : newIndex = CInt(RegITA05_WindItemTypes.Treno)
                            Case 17 : newIndex = CInt(RegITA05_WindItemTypes.StradalePonteSLF)
                            Case 18 : newIndex = CInt(RegITA05_WindItemTypes.CarroPonte)
                            ' An unmapped wind type (19 or above) triggers a message for each such
                            ' item, so several unmapped items produce several messages in a row.
                            Case Else
                                Dim msg As String = "Tipo di carico variabile non previsto per la normativa scelta"
                                ThemeManagementUI.ShowMessage.ShowMsg(msg, MsgBoxStyle.OkOnly, "3DMacro", False, False)
                                ' After the message, the item still gets a type: the NeveFalda_b
                                ' position from RegITA05_LoadItemTypes, looked up in the same
                                ' FLTypeCollection.
                                newIndex = CInt(RegITA05_LoadItemTypes.NeveFalda_b)
                        End Select
                        'new item type
                        newType = newReg.FLAreaItemTypes.FLTypeCollection(newIndex)
                        ' The type is always assigned in this branch, because every Case,
                        ' including Case Else, sets newIndex.
                        cLoadItem.SetTypeForRegulationChange(newType)
                    End If
                    'destination
                    If cLoadItem.RegulationChangeDestinations(newRegIndex) IsNot Nothing Then
                        cLoadItem.SetDestinationForRegulationChange(newRegIndex)
                    ElseIf cLoadItem.Destination IsNot Nothing Then
                        ' Same wind destination shift as under ITA03: 0–7 are kept, and 8–11
                        ' become 10–13.
                        Select Case cLoadItem.Destination.Index
                            'attenzione. 5 è Lato A, 13 Parete A ( in questi casi il mapping è stato già fatto)
                            Case 0 : newIndex = 0
                            Case 1 : newIndex = 1
                            Case 2 : newIndex = 2
                            Case 3 : newIndex = 3
                            Case 4 : newIndex = 4
                            Case 5 : newIndex = 5
                            Case 6 : newIndex = 6
                            Case 7 : newIndex = 7
                            Case 8 : newIndex = 10
                            Case 9 : newIndex = 11
                            Case 10 : newIndex = 12
                            Case 11 : newIndex = 13
                        End Select
                        'new destination 
                        newDestination = newReg.RegDestinations.RegDestinationCollection(newIndex)
                        ' Source positions above 11 reuse newIndex from the type mapping just
                        ' above, since no Case matches them.
                        cLoadItem.SetDestinationForRegulationChange(newDestination)
                    End If
                    'change the load combination rule item 
                    If TypeOf cLoadItem.Combination Is RegITA18_LoadCombinationRule Then
                        Dim oldLoadRule As RegITA18_LoadCombinationRule = CType(cLoadItem.Combination, RegITA18_LoadCombinationRule)
                        ' Guarded conversion: only wind items that still hold an ITA18 rule are
                        ' rebuilt and recomputed.
                        cLoadItem.Combination = New RegITA05_LoadCombinationRule(oldLoadRule)
                        cLoadItem.Combination.SetCombination(cLoadItem)
                    End If
                Next

            ' Target ITA08: floor types map to RegITA08_LoadItemTypes, the destination table is
            ' close to the identity, and rules become RegITA08_LoadCombinationRule.
            Case Regulation.RegulationType.ITA08
                'carico distribuito
                For Each curflArea As FLArea In model.Elements.FloorLoadAreas
                    For Each cLoadItem As FLAreaItem In curflArea.Items
                        If cLoadItem.RegulationChangeTypes(newRegIndex) IsNot Nothing Then
                            cLoadItem.SetTypeForRegulationChange(newRegIndex)
                        ElseIf cLoadItem.Type IsNot Nothing AndAlso cLoadItem.Type.Index > 1 Then
                            ' Many ITA18 positions merge in this table: 5, 8, 10, 14 and 17 become
                            ' RipartitoQ2k; 11–13 become NeveRipartitoQ1k; 18–20 become
                            ' Spostamento_P1k; 22–25 become SismaITAPonteP1k. Positions 2–4 keep
                            ' their value.
                            Select Case cLoadItem.Type.Index
                                Case 2, 3, 4 : newIndex = cLoadItem.Type.Index
                                Case 5 : newIndex = CInt(RegITA08_LoadItemTypes.RipartitoQ2k)
                                Case 6 : newIndex = CInt(RegITA08_LoadItemTypes.NeveNormale)
                                Case 7 : newIndex = CInt(RegITA08_LoadItemTypes.Manutenzione)
                                Case 8 : newIndex = CInt(RegITA08_LoadItemTypes.RipartitoQ2k)
                                ' Worked case: type position 9 maps to StradalePonteCatAQ5k, the
                                ' only source position that does.
                                Case 9 : newIndex = CInt(RegITA08_LoadItemTypes.StradalePonteCatAQ5k)
                                Case 10 : newIndex = CInt(RegITA08_LoadItemTypes.RipartitoQ2k)
                                Case 11 : newIndex = CInt(RegITA08_LoadItemTypes.NeveRipartitoQ1k)
                                Case 12 : newIndex = CInt(RegITA08_LoadItemTypes.NeveRipartitoQ1k)
                                Case 13 : newIndex = CInt(RegITA08_LoadItemTypes.NeveRipartitoQ1k)
                                Case 14 : newIndex = CInt(RegITA08_LoadItemTypes.RipartitoQ2k)
                                Case 15 : newIndex = CInt(RegITA08_LoadItemTypes.VentoAutostradeP1k)
                                Case 16 : newIndex = CInt(RegITA08_LoadItemTypes.VentoITABaseP1k)
                                Case 17 : newIndex = CInt(RegITA08_LoadItemTypes.RipartitoQ2k)
                                Case 18 : newIndex = CInt(RegITA08_LoadItemTypes.Spostamento_P1k)
                                Case 19 : newIndex = CInt(RegITA08_LoadItemTypes.Spostamento_P1k)
                                Case 20 : newIndex = CInt(RegITA08_LoadItemTypes.Spostamento_P1k)
                                Case 21 : newIndex = CInt(RegITA08_LoadItemTypes.SismaITAStraordP1k)
                                Case 22, 23, 24 : newIndex = CInt(RegITA08_LoadItemTypes.SismaITAPonteP1k)
                                Case 25 : newIndex = CInt(RegITA08_LoadItemTypes.SismaITAPonteP1k) 'SismaSpinta
                                Case 26 : newIndex = CInt(RegITA08_LoadItemTypes.StradalePonteSLUP1k) 'SismaSpintaMuro
                                ' Positions 27 and above have no Case. The user is told the type
                                ' has no counterpart, and the item still gets a type.
                                Case Else
                                    Dim msg As String = "Tipo di carico variabile non previsto per la normativa scelta"
                                    ThemeManagementUI.ShowMessage.ShowMsg(msg, MsgBoxStyle.OkOnly, "3DMacro", False, False)
                                    ' The fallback is the fixed position 4 in the ITA08 type list,
                                    ' the same value that position 4 maps to itself.
                                    newIndex = 4
                            End Select
                            'new item type
                            newType = newReg.FLAreaItemTypes.FLTypeCollection(newIndex)
                            ' The type is always set in this branch, because the Case Else also
                            ' gives newIndex a value.
                            cLoadItem.SetTypeForRegulationChange(newType)
                        End If
                        'destination
                        If cLoadItem.RegulationChangeDestinations(newRegIndex) IsNot Nothing Then
                            cLoadItem.SetDestinationForRegulationChange(newRegIndex)
                        ElseIf cLoadItem.Destination IsNot Nothing Then
                            ' The ITA08 destination table keeps 0–7 unchanged, folds 8 and 9 into
                            ' 7, and shifts 10–13 down by two to 8–11.
                            Select Case cLoadItem.Destination.Index
                                Case 0 : newIndex = 0
                                Case 1 : newIndex = 1
                                Case 2 : newIndex = 2
                                Case 3 : newIndex = 3
                                'attenzione. 5 è Lato A, 13 Parete A 
                                Case 4 : newIndex = 4
                                Case 5 : newIndex = 5
                                Case 6 : newIndex = 6
                                Case 7 : newIndex = 7
                                ' Worked case: destinations 7, 8 and 9 all become target 7, so
                                ' items that differed only in those destinations cannot be told
                                ' apart after conversion.
                                Case 8 : newIndex = 7
                                Case 9 : newIndex = 7
                                Case 10 : newIndex = 8
                                Case 11 : newIndex = 9
                                Case 12 : newIndex = 10
                                Case 13 : newIndex = 11
                            End Select
                            'new destination 
                            newDestination = newReg.RegDestinations.RegDestinationCollection(newIndex)
                            cLoadItem.SetDestinationForRegulationChange(newDestination)
                        End If
                        'change the load combination rule item 
                        Dim oldLoadRule As RegITA18_LoadCombinationRule = CType(cLoadItem.Combination, RegITA18_LoadCombinationRule)
                        ' The rule is rebuilt as an ITA08 rule; the unguarded cast expects every
                        ' floor item to hold an ITA18 rule.
                        cLoadItem.Combination = New RegITA08_LoadCombinationRule(oldLoadRule)
                        cLoadItem.Combination.SetCombination(cLoadItem)
                    Next
                Next
                ' Spans use the same near-identity ITA08 destination table and get no type change.
                For Each curLoadSpan As LoadSpan In model.Elements.LoadSpans
                    For Each cLoadItem As LoadSpanItem In curLoadSpan.Items
                        If cLoadItem.RegulationChangeDestinations(newRegIndex) IsNot Nothing Then
                            cLoadItem.SetDestinationForRegulationChange(newRegIndex)
                        ElseIf cLoadItem.Destination IsNot Nothing Then
                            ' For example, span destination 12 becomes target 10, and 9 becomes 7.
                            Select Case cLoadItem.Destination.Index
                                Case 0 : newIndex = 0
                                Case 1 : newIndex = 1
                                Case 2 : newIndex = 2
                                Case 3 : newIndex = 3
                                'attenzione. 5 è Lato A, 13 Parete A 
                                Case 4 : newIndex = 4
                                Case 5 : newIndex = 5
                                Case 6 : newIndex = 6
                                Case 7 : newIndex = 7
                                Case 8 : newIndex = 7
                                Case 9 : newIndex = 7
                                Case 10 : newIndex = 8
                                Case 11 : newIndex = 9
                                Case 12 : newIndex = 10
                                Case 13 : newIndex = 11
                            End Select
                            'new destination 
                            newDestination = newReg.RegDestinations.RegDestinationCollection(newIndex)
                            cLoadItem.SetDestinationForRegulationChange(newDestination)
                        End If
                        'change the load combination rule item 
                        Dim oldLoadRule As RegITA18_LoadCombinationRule = CType(cLoadItem.Combination, RegITA18_LoadCombinationRule)
                        cLoadItem.Combination = New RegITA08_LoadCombinationRule(oldLoadRule)
                        cLoadItem.Combination.SetCombination(cLoadItem)
                    Next
                Next
                ' Points are handled like spans under ITA08.
                For Each curLoadPoint As LoadPoint In model.Elements.LoadPoints
                    For Each cLoadItem As LoadPointItem In curLoadPoint.Items
                        If cLoadItem.RegulationChangeDestinations(newRegIndex) IsNot Nothing Then
                            cLoadItem.SetDestinationForRegulationChange(newRegIndex)
                        ElseIf cLoadItem.Destination IsNot Nothing Then
                            ' For example, point destination 11 becomes target 9, and 5 stays at
                            ' 5.
                            Select Case cLoadItem.Destination.Index
                                Case 0 : newIndex = 0
                                Case 1 : newIndex = 1
                                Case 2 : newIndex = 2
                                Case 3 : newIndex = 3
                                'attenzione. 5 è Lato A, 13 Parete A 
                                Case 4 : newIndex = 4
                                Case 5 : newIndex = 5
                                Case 6 : newIndex = 6
                                Case 7 : newIndex = 7
                                Case 8 : newIndex = 7
                                Case 9 : newIndex = 7
                                Case 10 : newIndex = 8
                                Case 11 : newIndex = 9
                                Case 12 : newIndex = 10
                                Case 13 : newIndex = 11
                            End Select
                            'new destination 
                            newDestination = newReg.RegDestinations.RegDestinationCollection(newIndex)
                            cLoadItem.SetDestinationForRegulationChange(newDestination)
                        End If
                        'change the load combination rule item 
                        Dim oldLoadRule As RegITA18_LoadCombinationRule = CType(cLoadItem.Combination, RegITA18_LoadCombinationRule)
                        cLoadItem.Combination = New RegITA08_LoadCombinationRule(oldLoadRule)
                        cLoadItem.Combination.SetCombination(cLoadItem)
                    Next
                Next
                'pressione del vento
                Dim winArea As FLArea = model.Elements.WindPressureAreaLoad
                ' The wind pass is skipped when the model has no wind pressure area. It is the
                ' last step of the ITA08 branch.
                If winArea Is Nothing Then Exit Select
                For Each cLoadItem As FLAreaItem In winArea.Items
                    If cLoadItem.RegulationChangeTypes(newRegIndex) IsNot Nothing Then
                        cLoadItem.SetTypeForRegulationChange(newRegIndex)
                    ElseIf cLoadItem.Type IsNot Nothing AndAlso cLoadItem.Type.Index > 1 Then
                        ' Under ITA08, every wind item with type position above 1 and no stored
                        ' choice becomes NeveCarriaggio, whatever its ITA18 type was.
                        newIndex = CInt(RegITA08_LoadItemTypes.NeveCarriaggio)
                        'new item type
                        newType = newReg.FLAreaItemTypes.FLTypeCollection(newIndex)
                        cLoadItem.SetTypeForRegulationChange(newType)
                    End If
                    'destination
                    If cLoadItem.RegulationChangeDestinations(newRegIndex) IsNot Nothing Then
                        cLoadItem.SetDestinationForRegulationChange(newRegIndex)
                    ElseIf cLoadItem.Destination IsNot Nothing Then
                        ' The wind destination table is the same shift used under ITA03 and ITA05,
                        ' not the floor table for ITA08.
                        Select Case cLoadItem.Destination.Index
                            Case 0 : newIndex = 0
                            Case 1 : newIndex = 1
                            Case 2 : newIndex = 2
                            Case 3 : newIndex = 3
                            'attenzione. 5 è Lato A, 13 Parete A 
                            Case 4 : newIndex = 4
                            Case 5 : newIndex = 5
                            Case 6 : newIndex = 6
                            Case 7 : newIndex = 7
                            ' Worked case: wind destination 8 becomes target 10 here, whereas a
                            ' floor item at 8 would become 7 under ITA08.
                            Case 8 : newIndex = 10
                            Case 9 : newIndex = 11
                            Case 10 : newIndex = 12
                            Case 11 : newIndex = 13
                        End Select
                        'new destination 
                        newDestination = newReg.RegDestinations.RegDestinationCollection(newIndex)
                        cLoadItem.SetDestinationForRegulationChange(newDestination)
                    End If
                    'change the load combination rule item 
                    If TypeOf cLoadItem.Combination Is RegITA18_LoadCombinationRule Then
                        Dim oldLoadRule As RegITA18_LoadCombinationRule = CType(cLoadItem.Combination, RegITA18_LoadCombinationRule)
                        ' Only wind items whose rule passes the TypeOf check are converted to an
                        ' ITA08 rule.
                        cLoadItem.Combination = New RegITA08_LoadCombinationRule(oldLoadRule)
                        cLoadItem.Combination.SetCombination(cLoadItem)
                    End If
                Next
            ' Target EU: types map to RegEU_LoadItemTypes (including "Categoria" groups),
            ' destinations use the same table as ITA03, and rules become
            ' RegEU_LoadCombinationRule.
            Case Regulation.RegulationType.EU
                'carichi distribuiti
                For Each curflArea As FLArea In model.Elements.FloorLoadAreas
                    For Each cLoadItem As FLAreaItem In curflArea.Items
                        If cLoadItem.RegulationChangeTypes(newRegIndex) IsNot Nothing Then
                            cLoadItem.SetTypeForRegulationChange(newRegIndex)
                        ElseIf cLoadItem.Type IsNot Nothing AndAlso cLoadItem.Type.Index > 1 Then
                            ' The EU mapping folds ranges: 2 and 3 become permanenti_NG, 6–8
                            ' become Categoria_A, 13–14 become Categoria_F, and 16–17 become
                            ' Categoria_H. Position 4 becomes permanenti_G and 5 becomes
                            ' Accidentale.
                            Select Case cLoadItem.Type.Index
                                Case 2, 3 : newIndex = CInt(RegEU_LoadItemTypes.permanenti_NG)
                                Case 4 : newIndex = CInt(RegEU_LoadItemTypes.permanenti_G)
                                Case 5 : newIndex = CInt(RegEU_LoadItemTypes.Accidentale)
                                ' Worked case: any of type positions 6, 7 or 8 becomes the
                                ' Categoria_A position in the EU list.
                                Case 6, 7, 8 : newIndex = CInt(RegEU_LoadItemTypes.Categoria_A)
                                Case 9 : newIndex = CInt(RegEU_LoadItemTypes.Categoria_B)
                                Case 10 : newIndex = CInt(RegEU_LoadItemTypes.Categoria_C)
                                Case 11 : newIndex = CInt(RegEU_LoadItemTypes.Categoria_D)
                                Case 12 : newIndex = CInt(RegEU_LoadItemTypes.Categoria_E)
                                Case 13, 14 : newIndex = CInt(RegEU_LoadItemTypes.Categoria_F)
                                Case 15 : newIndex = CInt(RegEU_LoadItemTypes.Categoria_G)
                                Case 16, 17 : newIndex = CInt(RegEU_LoadItemTypes.Categoria_H)
                                Case 18 : newIndex = CInt(RegEU_LoadItemTypes.Categoria_I)
                                Case 19 : newIndex = CInt(RegEU_LoadItemTypes.Categoria_K)
                                Case 20 : newIndex = CInt(RegEU_LoadItemTypes.NeveCorrente)
                                Case 21 : newIndex = CInt(RegEU_LoadItemTypes.Acqua)
                                Case 22 : newIndex = CInt(RegEU_LoadItemTypes.VentoDrift)
                                'sisma spinta e spinta muro
                                Case 23 : newIndex = CInt(RegEU_LoadItemTypes.SismaG)
                                Case 24 : newIndex = CInt(RegEU_LoadItemTypes.Sisma_Ponte)
                                Case 25 : newIndex = CInt(RegEU_LoadItemTypes.condTermoind)
                                ' -1 means no EU type is assigned. The guard below then leaves
                                ' this item's current type in place.
                                Case 26 : newIndex = -1 'carro ponte
                                ' Positions 27 and above produce a message for each item, and the
                                ' item falls back to EU position 4.
                                Case Else
                                    Dim msg As String = "Tipo di carico variabile non previsto per la normativa scelta"
                                    ThemeManagementUI.ShowMessage.ShowMsg(msg, MsgBoxStyle.OkOnly, "3DMacro", False, False)
                                    newIndex = 4
                            End Select
                            ' The guard keeps the -1 marker from being used as a collection index.
                            ' Every other Case gives a non-negative position.
                            If newIndex > -1 Then
                                'new item type
                                newType = newReg.FLAreaItemTypes.FLTypeCollection(newIndex)
                                cLoadItem.SetTypeForRegulationChange(newType)
                            End If
                        End If
                        'destination
                        If cLoadItem.RegulationChangeDestinations(newRegIndex) IsNot Nothing Then
                            cLoadItem.SetDestinationForRegulationChange(newRegIndex)
                        ElseIf cLoadItem.Destination IsNot Nothing Then
                            ' The EU destination table is identical to the one used for ITA03 (0
                            ' and 1 go to 0, 5 and 6 go to 6, and so on), not the ITA05 or ITA08
                            ' one.
                            Select Case cLoadItem.Destination.Index
                                Case 0 : newIndex = 0
                                Case 1 : newIndex = 0
                                Case 2 : newIndex = 1
                                Case 3 : newIndex = 1
                                'attenzione. 5 è Lato A, 13 Parete A 
                                Case 4 : newIndex = 3
                                Case 5 : newIndex = 6
                                Case 6 : newIndex = 6
                                Case 7 : newIndex = 2
                                Case 8 : newIndex = 4
                                Case 9 : newIndex = 5
                                Case 10 : newIndex = 5
                                Case 11 : newIndex = 0
                                Case 12 : newIndex = 5
                                Case 13 : newIndex = 0
                            End Select
                            'new destination 
                            newDestination = newReg.RegDestinations.RegDestinationCollection(newIndex)
                            cLoadItem.SetDestinationForRegulationChange(newDestination)
                        End If
                        'change the load combination rule item 
                        Dim oldLoadRule As RegITA18_LoadCombinationRule = CType(cLoadItem.Combination, RegITA18_LoadCombinationRule)
                        ' The rule is rebuilt as an EU rule from the ITA18 rule and then
                        ' recomputed against the converted item.
                        cLoadItem.Combination = New RegEU_LoadCombinationRule(oldLoadRule)
                        cLoadItem.Combination.SetCombination(cLoadItem)
                    Next
                Next
                ' Spans under EU get only the destination table and the rule conversion.
                For Each curLoadSpan As LoadSpan In model.Elements.LoadSpans
                    For Each cLoadItem As LoadSpanItem In curLoadSpan.Items
                        If cLoadItem.RegulationChangeDestinations(newRegIndex) IsNot Nothing Then
                            cLoadItem.SetDestinationForRegulationChange(newRegIndex)
                        ElseIf cLoadItem.Destination IsNot Nothing Then
                            ' For example, span destination 7 becomes target 2, and 8 becomes 4.
                            Select Case cLoadItem.Destination.Index
                                'attenzione. 5 è Lato A, 13 Parete A 
                                Case 0 : newIndex = 0
                                Case 1 : newIndex = 0
                                Case 2 : newIndex = 1
                                Case 3 : newIndex = 1
                                Case 4 : newIndex = 3
                                Case 5 : newIndex = 6
                                Case 6 : newIndex = 6
                                Case 7 : newIndex = 2
                                Case 8 : newIndex = 4
                                Case 9 : newIndex = 5
                                Case 10 : newIndex = 5
                                Case 11 : newIndex = 0
                                Case 12 : newIndex = 5
                                Case 13 : newIndex = 0
                            End Select
                            'new destination 
                            newDestination = newReg.RegDestinations.RegDestinationCollection(newIndex)
                            cLoadItem.SetDestinationForRegulationChange(newDestination)
                        End If
                        'change the load combination rule item 
                        Dim oldLoadRule As RegITA18_LoadCombinationRule = CType(cLoadItem.Combination, RegITA18_LoadCombinationRule)
                        cLoadItem.Combination = New RegEU_LoadCombinationRule(oldLoadRule)
                        cLoadItem.Combination.SetCombination(cLoadItem)
                    Next
                Next
                ' Points under EU are handled like spans.
                For Each curLoadPoint As LoadPoint In model.Elements.LoadPoints
                    For Each cLoadItem As LoadPointItem In curLoadPoint.Items
                        If cLoadItem.RegulationChangeDestinations(newRegIndex) IsNot Nothing Then
                            cLoadItem.SetDestinationForRegulationChange(newRegIndex)
                        ElseIf cLoadItem.Destination IsNot Nothing Then
                            ' For example, point destination 3 becomes target 1, and 6 becomes 6.
                            Select Case cLoadItem.Destination.Index
                                'attenzione. 5 è Lato A, 13 Parete A 
                                Case 0 : newIndex = 0
                                Case 1 : newIndex = 0
                                Case 2 : newIndex = 1
                                Case 3 : newIndex = 1
                                Case 4 : newIndex = 3
                                Case 5 : newIndex = 6
                                Case 6 : newIndex = 6
                                Case 7 : newIndex = 2
                                Case 8 : newIndex = 4
                                Case 9 : newIndex = 5
                                Case 10 : newIndex = 5
                                Case 11 : newIndex = 0
                                Case 12 : newIndex = 5
                                Case 13 : newIndex = 0
                            End Select
                            'new destination 
                            newDestination = newReg.RegDestinations.RegDestinationCollection(newIndex)
                            cLoadItem.SetDestinationForRegulationChange(newDestination)
                        End If
                        'change the load combination rule item 
                        Dim oldLoadRule As RegITA18_LoadCombinationRule = CType(cLoadItem.Combination, RegITA18_LoadCombinationRule)
                        cLoadItem.Combination = New RegEU_LoadCombinationRule(oldLoadRule)
                        cLoadItem.Combination.SetCombination(cLoadItem)
                    Next
                Next
                'pressione del vento
                Dim winArea As FLArea = model.Elements.WindPressureAreaLoad
                ' No wind area means nothing else runs in the EU branch.
                If winArea Is Nothing Then Exit Select
                For Each cLoadItem As FLAreaItem In winArea.Items
                    If cLoadItem.RegulationChangeTypes(newRegIndex) IsNot Nothing Then
                        cLoadItem.SetTypeForRegulationChange(newRegIndex)
                    ElseIf cLoadItem.Type IsNot Nothing Then
                        ' Only wind type position 25 has an EU counterpart, VentoDrift. Every
                        ' other wind type is marked -1 and kept.
                        If cLoadItem.Type.Index <> 25 Then
                            newIndex = -1
                        Else
                            newIndex = CInt(RegEU_LoadItemTypes.VentoDrift)
                        End If
                        ' Skips the lookup when the type is marked -1, leaving the item's existing
                        ' type.
                        If newIndex > -1 Then
                            newType = newReg.FLAreaItemTypes.FLTypeCollection(newIndex)
                            cLoadItem.SetTypeForRegulationChange(newType)
                        End If
                    End If
                    If cLoadItem.RegulationChangeDestinations(newRegIndex) IsNot Nothing Then
                        cLoadItem.SetDestinationForRegulationChange(newRegIndex)
                    ElseIf cLoadItem.Destination IsNot Nothing Then
                        'attenzione devo mappare i carichi da vento a quelli contemplati dalla nuova normativa
                        Select Case cLoadItem.Destination.Index
                            ' Same wind destination shift as in the other branches: 0–7 are kept,
                            ' and 8–11 become 10–13.
                            Case 0 : newIndex = 0
                            Case 1 : newIndex = 1
                            Case 2 : newIndex = 2
                            Case 3 : newIndex = 3
                            Case 4 : newIndex = 4
                            Case 5 : newIndex = 5
                            Case 6 : newIndex = 6
                            Case 7 : newIndex = 7
                            Case 8 : newIndex = 10
                            Case 9 : newIndex = 11
                            Case 10 : newIndex = 12
                            Case 11 : newIndex = 13
                        End Select
                        'new destination 
                        newDestination = newReg.RegDestinations.RegDestinationCollection(newIndex)
                        cLoadItem.SetDestinationForRegulationChange(newDestination)
                    End If
                    'change the load combination rule item 
                    If TypeOf cLoadItem.Combination Is RegITA18_LoadCombinationRule Then
                        Dim oldLoadRule As RegITA18_LoadCombinationRule = CType(cLoadItem.Combination, RegITA18_LoadCombinationRule)
                        ' Guarded conversion to an EU rule: wind items without an ITA18 rule are
                        ' left as they are.
                        cLoadItem.Combination = New RegEU_LoadCombinationRule(oldLoadRule)
                        cLoadItem.Combination.SetCombination(cLoadItem)
                    End If
                Next
            ' When the target is ITA18 itself, nothing is converted, because the items are already
            ' in this scheme.
            Case Regulation.RegulationType.ITA18
            ' Any other regulation type leaves all items, destinations and rules untouched.
            Case Else
        End Select
    End Sub

End Class
