' Stores compound bodies in a collection with counting helpers, and keeps and displays the
' per-step displacement and force series computed for one compound body. CompoundBodyResponse must
' have AllocDisplacementParameters or AllocForceParameters called before the matching Rewind or
' Add methods, because those methods index the ugdl and fgdl arrays that the Alloc calls create.
' Both the array sizes and every loop bound come from the owning CompoundBody's GetNParamD and
' GetNParamF. ShowStatus reads entry n of each displacement series into a grouped ListView. A
' rigid body shows up to six values, and a single-element plate shows values walked in node and
' mesh-node order.
Imports System.Xml.Serialization
Imports lang3dm.Language

#Region "Collection di Compund Bodies"

''' <summary>
''' Typed wrapper over the inherited List, so every stored item is expected to be a CompoundBody.
''' </summary>
Public Class CompoundBodyCollection
    Inherits ElementCollectionBase
    Sub New()
    End Sub
    Sub Add(ByVal CompoundBody As CompoundBody)
        List.Add(CompoundBody)
    End Sub
    ''' <summary>
    ''' The match uses reference identity (Is), so a distinct instance with equal contents is still
    ''' added. The check scans the whole list on each call.
    ''' </summary>
    Sub AddIfNotPresent(ByVal CompoundBody As CompoundBody)
        For Each sl As CompoundBody In List
            If sl Is CompoundBody Then
                Exit Sub
            End If
        Next
        List.Add(CompoundBody)
    End Sub
    Sub Remove(ByVal index As Integer)
        ' Check to see if there is an item at the supplied index.
        If index > Me.Count() - 1 Or index < 0 Then
            ThemeManagementUI.ShowMessage.MessageBox(GetFromDictionary("CompoundBodyCollection", "CompoundBodyCollection_Msg001"), "3DMacro", MessageBoxButtons.OK)
        Else
            ' The index was valid, remove the item.
            List.RemoveAt(index)
        End If
    End Sub

    ''' <summary>
    ''' Default indexer, so collection(i) works directly. The getter casts the stored object back to
    ''' CompoundBody.
    ''' </summary>
    Default Public Property CompoundBodyCollection(ByVal index As Integer) As CompoundBody
        Get
            Return CType(List.Item(index), CompoundBody)
        End Get
        Set(ByVal Value As CompoundBody)
            List.Item(index) = Value
        End Set
    End Property

    ''' <summary>
    ''' Counts only bodies that hold at least one element. For example, bodies with 2, 0 and 5
    ''' elements give 2.
    ''' </summary>
    Function CountValid() As Integer
        Dim sl As CompoundBody
        Dim cont As Integer = 0
        For Each sl In List
            If sl.Elements.Count > 0 Then cont += 1
        Next

        Return cont
    End Function

    Function Count() As Integer
        Return List.Count
    End Function

    ''' <summary>
    ''' Totals the elements across all bodies. The same 2, 0 and 5 example gives 7.
    ''' </summary>
    Function CountSB() As Integer
        Dim sl As CompoundBody
        Dim cont As Integer = 0
        For Each sl In List
            cont += sl.Elements.Count
        Next
        Return cont
    End Function

End Class

#End Region

Public Class CompoundBodyResponse
    Inherits ElementResponse


    ''' <summary>
    ''' Node count passed in at construction. ShowStatus does not read it.
    ''' </summary>
    Public nNodes As Integer
    ''' <summary>
    ''' Displacement series, one NumericList per parameter, indexed as the Owner's parameter order.
    ''' </summary>
    Public ugdl() As BaseLyr.NumericList
    ''' <summary>
    ''' Force series, built the same way as ugdl but sized by GetNForceParam.
    ''' </summary>
    Public fgdl() As BaseLyr.NumericList

    Sub New(ByVal n As Integer, ByVal nnod As Integer, ByVal e As CompoundBody)
        ' nStep is passed to every NumericList created in the Alloc methods.
        nStep = n
        nNodes = nnod
        Owner = e
    End Sub


    ''' <summary>
    ''' Rebuilds the ListView from scratch for step n. Each value row is ugdl(k).Data(n), so n must
    ''' be a step that has already been stored.
    ''' </summary>
    Public Overrides Sub ShowStatus(n As Integer, lst As ListView, Optional Model As Model = Nothing)
        Dim color1 As Color = Color.AliceBlue
        Dim color2 As Color = Color.DarkBlue

        Dim i As Integer

        With Owner.GetAsCompoundBody

            ' BeginUpdate and EndUpdate bracket the rebuild so the list redraws once.
            lst.BeginUpdate()
            lst.Items.Clear()
            lst.Groups.Clear()
            ' Groups 0 and 1 are created here, so the group added for the rigid case lands at
            ' index 2.
            lst.Groups.Add(GetFromDictionary("CompoundBodyResponse", "CompoundBodyResponse_Msg001"), GetFromDictionary("CompoundBodyResponse", "CompoundBodyResponse_Msg001"))
            lst.Groups.Add(GetFromDictionary("CompoundBodyResponse", "CompoundBodyResponse_Msg003"), GetFromDictionary("CompoundBodyResponse", "CompoundBodyResponse_Msg004"))

            If .GetCBType = FloorTemplate.StructuralType.Rigid Then

                lst.Items.Add(GetFromDictionary("CompoundBodyResponse", "CompoundBodyResponse_Msg005"), Owner.IconIndex)
                lst.Items(lst.Items.Count - 1).SubItems.Add(.ElementName(False))
                lst.Items(lst.Items.Count - 1).SubItems(1).BackColor = color1
                lst.Items(lst.Items.Count - 1).Group = lst.Groups(0)


                lst.Groups.Add("BaricentroRot", GetFromDictionary("CompoundBodyResponse", "CompoundBodyResponse_Msg006"))

                ' Rigid bodies show up to six parameters, and any slot left Nothing is skipped
                ' without a row.
                For i = 0 To 5

                    If Not (ugdl(i) Is Nothing) Then


                        Select Case i
                            Case 0
                                lst.Items.Add(GetFromDictionary("CompoundBodyResponse", "CompoundBodyResponse_Msg007"), 7)
                            Case 1
                                lst.Items.Add(GetFromDictionary("CompoundBodyResponse", "CompoundBodyResponse_Msg008"), 7)
                            Case 2
                                lst.Items.Add(GetFromDictionary("CompoundBodyResponse", "CompoundBodyResponse_Msg009"), 7)
                            Case 3
                                lst.Items.Add(GetFromDictionary("CompoundBodyResponse", "CompoundBodyResponse_Msg010"), 7)
                            Case 4
                                lst.Items.Add(GetFromDictionary("CompoundBodyResponse", "CompoundBodyResponse_Msg011"), 7)
                            Case 5
                                lst.Items.Add(GetFromDictionary("CompoundBodyResponse", "CompoundBodyResponse_Msg012"), 7)
                        End Select

                        ' Slots 0 to 2 are formatted as lengths in group 1. Slots 3 to 5 are
                        ' formatted as pure numbers in group 2, the "BaricentroRot" group.
                        If i < 3 Then
                            lst.Items(lst.Items.Count - 1).SubItems.Add(BaseLyr.UtilBase.FormatUnits(ugdl(i).Data(n), BaseLyr.DimensionalFiguresLibrary.dfLen, Owner.model.CurrentUnits))
                            lst.Items(lst.Items.Count - 1).Group = lst.Groups(1)
                        Else
                            lst.Items(lst.Items.Count - 1).SubItems.Add(BaseLyr.UtilBase.FormatUnits(ugdl(i).Data(n), BaseLyr.DimensionalFiguresLibrary.dfPure, Owner.model.CurrentUnits))
                            lst.Items(lst.Items.Count - 1).Group = lst.Groups(2)
                        End If

                    End If

                Next

            ElseIf .GetCBType = FloorTemplate.StructuralType.Plate Then

                ' The plate listing only runs when the body has exactly one simple body. Otherwise
                ' only the header groups are shown.
                If .Elements.Count = 1 Then

                    Dim sb As SimpleBody
                    sb = .Elements.SimpleBodyCollection(0)

                    lst.Items.Add(GetFromDictionary("CompoundBodyResponse", "CompoundBodyResponse_Msg013"), Owner.IconIndex)
                    lst.Items(lst.Items.Count - 1).SubItems.Add(.ElementName(False))
                    lst.Items(lst.Items.Count - 1).SubItems(1).BackColor = color1
                    lst.Items(lst.Items.Count - 1).Group = lst.Groups(0)


                    ' Only ugdl(0) is tested. Slot 1 and all later slots are then read directly,
                    ' so they must exist whenever slot 0 does.
                    If Not (ugdl(0) Is Nothing) Then

                        lst.Items.Add(GetFromDictionary("CompoundBodyResponse", "CompoundBodyResponse_Msg014"), 7)
                        lst.Items(lst.Items.Count - 1).SubItems.Add(BaseLyr.UtilBase.FormatUnits(ugdl(0).Data(n), BaseLyr.DimensionalFiguresLibrary.dfLen, Owner.model.CurrentUnits))
                        lst.Items(lst.Items.Count - 1).SubItems(1).BackColor = color1
                        lst.Items(lst.Items.Count - 1).Group = lst.Groups(1)

                        lst.Items.Add(GetFromDictionary("CompoundBodyResponse", "CompoundBodyResponse_Msg015"), 7)
                        lst.Items(lst.Items.Count - 1).SubItems.Add(BaseLyr.UtilBase.FormatUnits(ugdl(1).Data(n), BaseLyr.DimensionalFiguresLibrary.dfLen, Owner.model.CurrentUnits))
                        lst.Items(lst.Items.Count - 1).SubItems(1).BackColor = color1
                        lst.Items(lst.Items.Count - 1).Group = lst.Groups(1)

                        ' nl walks ugdl in order: slots 0 and 1 come first, then two per node,
                        ' then two per mesh node on that node's edge. For example, with 3 nodes
                        ' whose edges each carry 2 mesh nodes, the walk reads 2 + 3 × (2 + 2 × 2)
                        ' = 20 slots, indices 0 to 19.
                        Dim nl As Integer = 2

                        For i = 0 To sb.nNodes - 1

                            ' A new group is opened per node, and the rows that follow attach to
                            ' the last group added.
                            lst.Groups.Add(GetFromDictionary("CompoundBodyResponse", "CompoundBodyResponse_Msg016"),
                                               GetFromDictionary("CompoundBodyResponse", "CompoundBodyResponse_Msg017") & Trim(Str(sb.ComputationalNode(i).Id)) & GetFromDictionary("CompoundBodyResponse", "CompoundBodyResponse_Msg018"))

                            lst.Items.Add(GetFromDictionary("CompoundBodyResponse", "CompoundBodyResponse_Msg019"), 7)
                            lst.Items(lst.Items.Count - 1).SubItems.Add(BaseLyr.UtilBase.FormatUnits(ugdl(nl).Data(n), BaseLyr.DimensionalFiguresLibrary.dfLen, Owner.model.CurrentUnits))
                            lst.Items(lst.Items.Count - 1).SubItems(1).BackColor = color1
                            lst.Items(lst.Items.Count - 1).Group = lst.Groups(lst.Groups.Count - 1)
                            nl = nl + 1

                            lst.Items.Add(GetFromDictionary("CompoundBodyResponse", "CompoundBodyResponse_Msg020"), 7)
                            lst.Items(lst.Items.Count - 1).SubItems.Add(BaseLyr.UtilBase.FormatUnits(ugdl(nl).Data(n), BaseLyr.DimensionalFiguresLibrary.dfLen, Owner.model.CurrentUnits))
                            lst.Items(lst.Items.Count - 1).SubItems(1).BackColor = color1
                            lst.Items(lst.Items.Count - 1).Group = lst.Groups(lst.Groups.Count - 1)
                            nl = nl + 1

                            ' Edge i is paired with node i, so the edge and node numbering must
                            ' agree for the slots to line up.
                            For j As Integer = 0 To sb.Edge(i).MeshNodes.Count - 1

                                ' Each mesh node gets its own group, and it becomes the last group
                                ' for the next two rows.
                                lst.Groups.Add(GetFromDictionary("CompoundBodyResponse", "CompoundBodyResponse_Msg021"),
                                               GetFromDictionary("CompoundBodyResponse", "CompoundBodyResponse_Msg022") & Trim(Str(sb.Edge(i).MeshNodes.NodeCollection(j).Id)))

                                lst.Items.Add(GetFromDictionary("CompoundBodyResponse", "CompoundBodyResponse_Msg023"), 7)
                                lst.Items(lst.Items.Count - 1).SubItems.Add(BaseLyr.UtilBase.FormatUnits(ugdl(nl).Data(n), BaseLyr.DimensionalFiguresLibrary.dfLen, Owner.model.CurrentUnits))
                                lst.Items(lst.Items.Count - 1).SubItems(1).BackColor = color1
                                lst.Items(lst.Items.Count - 1).Group = lst.Groups(lst.Groups.Count - 1)

                                nl = nl + 1

                                lst.Items.Add(GetFromDictionary("CompoundBodyResponse", "CompoundBodyResponse_Msg024"), 7)
                                lst.Items(lst.Items.Count - 1).SubItems.Add(BaseLyr.UtilBase.FormatUnits(ugdl(nl).Data(n), BaseLyr.DimensionalFiguresLibrary.dfLen, Owner.model.CurrentUnits))
                                lst.Items(lst.Items.Count - 1).SubItems(1).BackColor = color1
                                lst.Items(lst.Items.Count - 1).Group = lst.Groups(lst.Groups.Count - 1)

                                nl = nl + 1

                            Next

                        Next

                    End If


                End If


            End If
        End With

        lst.EndUpdate()
        ' A width of -2 tells the ListView to auto-size the column to fit its header and contents.
        lst.Columns(0).Width = -2
        lst.Columns(1).Width = -2
    End Sub

    ''' <summary>
    ''' Creates one empty NumericList per displacement parameter. Calling it again replaces any
    ''' series already stored.
    ''' </summary>
    Public Sub AllocDisplacementParameters()
        ReDim ugdl(CInt(GetNDispParam() - 1))
        For i As Integer = 0 To CInt(GetNDispParam() - 1)
            ugdl(i) = New BaseLyr.NumericList("CBody", 0, i, nStep, False)
        Next
        ' Plate bodies also have their first simple body index its deformable response. This
        ' assumes Elements holds at least one entry.
        If (CType(Owner, CompoundBody).GetCBType = FloorTemplate.StructuralType.Plate) Then
            CType(Owner, CompoundBody) _
                        .Elements.SimpleBodyCollection(0).IndicizeDeformabileResponse()
        End If
    End Sub

    ''' <summary>
    ''' Creates one empty NumericList per force parameter, discarding previous force series.
    ''' </summary>
    Public Sub AllocForceParameters()
        ReDim fgdl(CInt(GetNForceParam() - 1))
        For i As Integer = 0 To CInt(GetNForceParam() - 1)
            fgdl(i) = New BaseLyr.NumericList("CBody", 0, i, nStep, False)
        Next
    End Sub

    ''' <summary>
    ''' Moves every displacement series to position pos. The arrays must already be allocated.
    ''' </summary>
    Public Sub RewindDisplacementParameters(ByVal pos As Integer)
        For i As Integer = 0 To CInt(GetNDispParam() - 1)
            ugdl(i).SetPos(pos)
        Next
    End Sub

    Public Sub RewindForceParameters(ByVal pos As Integer)
        For i As Integer = 0 To CInt(GetNForceParam() - 1)
            fgdl(i).SetPos(pos)
        Next
    End Sub

    ''' <summary>
    ''' Appends one value per displacement parameter. gdl must have at least GetNDispParam entries,
    ''' and any extra entries are ignored.
    ''' </summary>
    Public Sub AddDisplacementParameters(ByVal gdl() As Single)
        For i As Integer = 0 To CInt(GetNDispParam() - 1)
            ugdl(i).Add(gdl(i))
        Next
    End Sub

    ''' <summary>
    ''' Appends one value per force parameter, with the same length rule as
    ''' AddDisplacementParameters.
    ''' </summary>
    Public Sub AddForceParameters(ByVal gdl() As Single)
        For i As Integer = 0 To CInt(GetNForceParam() - 1)
            fgdl(i).Add(gdl(i))
        Next
    End Sub

    ''' <summary>
    ''' Restituisce l'elemento "subid" di "ugdl"
    ''' </summary>
    Public Overrides Function GetDataListFromID(ByVal id As Integer, subid As Integer) As BaseLyr.DataList
        ' id is not used, and only displacement series are returned. subid must be a valid ugdl
        ' index.
        Return ugdl(subid)
    End Function

    ''' <summary>
    ''' Returns a Single, so callers convert it with CInt, which rounds to the nearest integer.
    ''' </summary>
    Public Function GetNDispParam() As Single
        Return CType(Owner, CompoundBody).GetNParamD()
    End Function

    Public Function GetNForceParam() As Single
        Return CType(Owner, CompoundBody).GetNParamF()
    End Function

End Class
