''' <summary>
''' FLArea is a floor-load format that holds a list of load items, each tied to a load condition,
''' and FLAreaCollection keeps these formats in order and indexed. Serialize writes the base data,
''' the item count and then each item, and closes with a bracket. inSerialize reads tagged records
''' until it reaches that bracket and rebuilds the items in the order they were read. GetCondition
''' adds up the load for one condition and one combination type. Each matching item's value is
''' scaled by a factor taken from the current regulation's psi values or load gammas, and the
''' floor's own weight can be added. Uses and IsUsed let callers check whether a load condition is
''' referenced by any item.
''' </summary>
Public Class FLArea
    Inherits _3DMCore.PastableFormat
    ''' <summary>
    ''' Record tags recognised by inSerialize. Serialize writes only BFILE_ITEMS; the other tags are
    ''' still read so the stream stays aligned, but their values are not kept.
    ''' </summary>
    Const BFILE_TYPE As Byte = 10
    Const BFILE_DEFAULTVALUES As Byte = 11
    Const BFILE_VALUES As Byte = 12
    Const BFILE_ITEMS As Byte = 13
    Const BFILE_DESTINATION As Byte = 14
    Const BFILE_COEFFICIENTQSEISMIC As Byte = 15

    ''' <summary>
    ''' Load entries. GetCondition reads each entry's Condition, Type, Value and Combination.
    ''' </summary>
    Public Items As FLAreaItemCollection
    Public Show As Boolean
    Public ShowItem As Integer
    ''' <summary>
    ''' A new area starts visible, with an empty item list and a localised default Text1.
    ''' </summary>
    Public Sub New(ByVal name_ As String, ByVal m As Model)
        MyBase.New(m)
        Name = name_
        Text1 = lang3dm.Language.GetFromDictionary("FLArea", "FLArea_Msg001")
        Text2 = ""
        Items = New FLAreaItemCollection()
        ' Marks the format as a floor-load format in the base class.
        MyBase.FormatType = formatType.FloorLoad
        Show = True
    End Sub

    Public Overrides Function GetSummary() As String
        Return ""
    End Function

    ''' <summary>
    ''' Layout: base data, then the BFILE_ITEMS tag with the item count, then each item's own record
    ''' in index order, then the close bracket.
    ''' </summary>
    Public Overrides Sub Serialize(ByVal nfile As System.IO.FileStream)
        MyBase.Serialize(nfile)
        ' The count is stored with the tag so the reader knows how many item records follow.
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_ITEMS, Items.Count)
        For kk As Integer = 0 To Items.Count - 1
            Items.FLAreaItemCollection(kk).Serialize(nfile)
        Next kk
        ' The close bracket is what ends the read loop in inSerialize. Without it, reading would
        ' run into the following data and reach the Error 200 branch.
        BaseLyr.FileUtilities.BDataFileBracketClose(nfile)
    End Sub

    ''' <summary>
    ''' The base class reads its own fields and returns the first code it did not recognise. The
    ''' loop then handles codes one at a time until the close bracket.
    ''' </summary>
    Public Overrides Function inSerialize(ByVal nfile As System.IO.FileStream) As Byte
        Dim bb As Byte = MyBase.inSerialize(nfile)
        Dim nbytes As Integer
        Dim i As Integer

        Dim NewItem As FLAreaItem
        ' Buffers with 101 slots (0 to 100) that receive the BFILE_DEFAULTVALUES and BFILE_VALUES
        ' arrays. Their contents are not used after reading.
        Dim DefaultValues(100) As Boolean
        Dim Values(100) As Single


        Do
            Select Case bb
                Case BFILE_TYPE : BaseLyr.BinRead.GetInteger(nfile)
                Case BFILE_DEFAULTVALUES : BaseLyr.BinRead.GetBooleanArray(nfile, DefaultValues)
                Case BFILE_VALUES : BaseLyr.BinRead.GetSingleArray(nfile, Values)
                Case BFILE_ITEMS
                    ' The stored count minus one becomes the loop's upper bound. A count of 3
                    ' gives i = 0..2, and a count of 0 gives -1, so no item is read.
                    nbytes = BaseLyr.BinRead.GetInteger(nfile) - 1
                    For i = 0 To nbytes
                        ' Each item is created with this area as its parent and added to Items
                        ' before its own inSerialize runs, so it fills in its data in place.
                        NewItem = New FLAreaItem(Me)
                        Items.Add(NewItem)
                        NewItem.inSerialize(nfile)
                    Next i
                Case BFILE_DESTINATION : BaseLyr.BinRead.GetInteger(nfile) 'legacy
                Case BFILE_COEFFICIENTQSEISMIC : BaseLyr.BinRead.GetSingle(nfile)
                ' On the close-bracket code, one more code is read from the stream and dropped
                ' before the loop ends.
                Case BaseLyr.FileUtilities.BDATAFILE_BRACKET_CLOSE : BaseLyr.BinRead.GetCode(nfile) : Exit Do
                ' Any unrecognised tag raises runtime error 200, so a stream that contains a tag
                ' this version does not know stops the load.
                Case Else : Error 200 ' coding error :  Format update problem
            End Select
            ' Reads the next tag so the Select can dispatch on it.
            bb = BaseLyr.BinRead.GetCode(nfile)
        Loop

    End Function

    ''' <summary>
    ''' Returns the total load for the condition at index cidx under CombType. With UsePsi False,
    ''' item values are summed without factors. Because only items on condition cidx count, the "Is
    ''' MainCondition" test gives the same answer for every counted item in one call. Example:
    ''' SLEFrequente, cidx not the main condition, two variable items of 2 and 3 with Psi2 = 0.3
    ''' each gives 0.6 + 0.9 = 1.5.
    ''' </summary>
    Public Function GetCondition(ByVal seftWeightFloor As SimpleBody, ByVal cidx As Integer, ByVal CombType As LoadCombination.CombinationTypeEnum, ByVal MainCondition As LoadCondition, ByVal Favourable As Boolean, Optional ByVal UsePsi As Boolean = True) As Single
        Dim rv As Single = 0
        '
        Dim ltot As Single
        Dim gamma As Single
        Dim AreaItem As FLAreaItem
        ' The current regulation decides both which rule class the psi values come from and which
        ' gammas GetLoadGamma returns.
        Dim RCurrent As Regulation = Me.Model.Regulations.RegulationCollection(Me.Model.CurrentRegulation)
        Dim Psi0 As Single, Psi1 As Single, Psi2 As Single, Psi2seismic As Single
        Dim ErrorMsg As String = ""

        ' Own weight is added only when a floor body is passed and the condition at cidx is
        ' Gravity. SLU and SLUGeo scale it by the own-load gamma for their check type times Kf for
        ' the regulation's consequences class; every other combination adds it unscaled.
        If Not (seftWeightFloor Is Nothing) Then
            If Me.Model.Elements.LoadConditions.LoadConditionCollection(cidx).ConditionType = LoadCondition.TypeCodeEnum.Gravity Then
                If CombType = LoadCombination.CombinationTypeEnum.SLU Then
                    rv = seftWeightFloor.GetOwnWeight * RCurrent.GetLoadGamma(LoadItemType.ItemSpecEnum.Own, Favourable, Regulation.CheckTypeEnum.SLU_Str) * RCurrent.Kf(RCurrent.ConsequencesClass, ErrorMsg)
                ElseIf CombType = LoadCombination.CombinationTypeEnum.SLUGeo Then
                    rv = seftWeightFloor.GetOwnWeight * RCurrent.GetLoadGamma(LoadItemType.ItemSpecEnum.Own, Favourable, Regulation.CheckTypeEnum.SLU_Geo) * RCurrent.Kf(RCurrent.ConsequencesClass, ErrorMsg)
                Else
                    rv = seftWeightFloor.GetOwnWeight
                End If
            End If
        End If
        ' Psi values are extracted for every item, including items whose condition does not match
        ' cidx.
        For Each AreaItem In Items
            ' Each item's Combination must be of the rule class for the current regulation type,
            ' or CType throws. For a regulation type not listed here, the Psi values keep what the
            ' previous item set, or 0 for the first item.
            Select Case RCurrent.Type
                Case Regulation.RegulationType.ITA03
                    Psi0 = CType(AreaItem.Combination, RegITA03_LoadCombinationRule).Psi0
                    Psi1 = CType(AreaItem.Combination, RegITA03_LoadCombinationRule).Psi1
                    Psi2 = CType(AreaItem.Combination, RegITA03_LoadCombinationRule).Psi2
                    Psi2seismic = CType(AreaItem.Combination, RegITA03_LoadCombinationRule).Psi2seismic
                Case Regulation.RegulationType.ITA05
                    Psi2 = CType(AreaItem.Combination, RegITA05_LoadCombinationRule).Psi2
                    Psi0 = CType(AreaItem.Combination, RegITA05_LoadCombinationRule).Psi0
                    Psi1 = CType(AreaItem.Combination, RegITA05_LoadCombinationRule).Psi1
                    Psi2seismic = CType(AreaItem.Combination, RegITA05_LoadCombinationRule).Psi2seismic
                Case Regulation.RegulationType.ITA08
                    Psi0 = CType(AreaItem.Combination, RegITA08_LoadCombinationRule).Psi0
                    Psi1 = CType(AreaItem.Combination, RegITA08_LoadCombinationRule).Psi1
                    Psi2 = CType(AreaItem.Combination, RegITA08_LoadCombinationRule).Psi2
                    Psi2seismic = CType(AreaItem.Combination, RegITA08_LoadCombinationRule).Psi2seismic
                Case Regulation.RegulationType.EU
                    Psi0 = CType(AreaItem.Combination, RegEU_LoadCombinationRule).Psi0
                    Psi1 = CType(AreaItem.Combination, RegEU_LoadCombinationRule).Psi1
                    Psi2 = CType(AreaItem.Combination, RegEU_LoadCombinationRule).Psi2
                    Psi2seismic = CType(AreaItem.Combination, RegEU_LoadCombinationRule).Psi2seismic
                Case Regulation.RegulationType.ITA18
                    Psi0 = CType(AreaItem.Combination, RegITA18_LoadCombinationRule).Psi0
                    Psi1 = CType(AreaItem.Combination, RegITA18_LoadCombinationRule).Psi1
                    Psi2 = CType(AreaItem.Combination, RegITA18_LoadCombinationRule).Psi2
                    Psi2seismic = CType(AreaItem.Combination, RegITA18_LoadCombinationRule).Psi2seismic
            End Select
            ' Matching is by object reference against the condition stored at cidx, not by name or
            ' index.
            If AreaItem.Condition Is Me.Model.Elements.LoadConditions.LoadConditionCollection(cidx) Then
                If Not AreaItem.Type Is Nothing Then
                    ' An item typed as own weight shows a warning and adds 0, because own weight
                    ' is taken only from seftWeightFloor above.
                    If AreaItem.Type.Spec = LoadItemType.ItemSpecEnum.Own Then
                        ThemeManagementUI.ShowMessage.CustomBoxMsgs("FLArea_invaliditemload", vbExclamation, "3DMacro")
                        ltot = 0.0
                    Else
                        ltot = AreaItem.Value
                    End If
                Else
                    ltot = AreaItem.Value
                End If
                ' In the branches below, "permanent" means the specs Own, PermanentStructural,
                ' PermanentNonStructural and PermanentNonStructuralCD.
                Select Case CombType
                    Case LoadCombination.CombinationTypeEnum.Unit
                        gamma = 1.0
                    ' Characteristic case: permanent items and main-condition items take 1; any
                    ' other item takes Psi0.
                    Case LoadCombination.CombinationTypeEnum.SLERara
                        If AreaItem.Type Is Nothing Then
                            If AreaItem.Condition Is MainCondition Then
                                gamma = 1.0
                            Else
                                gamma = Psi0
                            End If
                        Else
                            If AreaItem.Type.Spec = LoadItemType.ItemSpecEnum.Own Or AreaItem.Type.Spec = LoadItemType.ItemSpecEnum.PermanentStructural Or AreaItem.Type.Spec = LoadItemType.ItemSpecEnum.PermanentNonStructuralCD Or AreaItem.Type.Spec = LoadItemType.ItemSpecEnum.PermanentNonStructural Then
                                gamma = 1.0
                            Else
                                If AreaItem.Condition Is MainCondition Then
                                    gamma = 1.0
                                Else
                                    gamma = Psi0 * 1.0
                                End If
                            End If
                        End If
                    ' Frequent case: permanent items take 1, main-condition items take Psi1, and
                    ' the rest take Psi2.
                    Case LoadCombination.CombinationTypeEnum.SLEFrequente
                        If AreaItem.Type Is Nothing Then
                            If AreaItem.Condition Is MainCondition Then
                                gamma = Psi1
                            Else
                                gamma = Psi2
                            End If
                        Else
                            If AreaItem.Type.Spec = LoadItemType.ItemSpecEnum.Own Or AreaItem.Type.Spec = LoadItemType.ItemSpecEnum.PermanentStructural Or AreaItem.Type.Spec = LoadItemType.ItemSpecEnum.PermanentNonStructuralCD Or AreaItem.Type.Spec = LoadItemType.ItemSpecEnum.PermanentNonStructural Then
                                gamma = 1.0
                            Else
                                If AreaItem.Condition Is MainCondition Then
                                    gamma = Psi1
                                Else
                                    gamma = Psi2
                                End If
                            End If
                        End If
                    ' Quasi-permanent: permanent specs take
                    ' 1. Every other item, untyped ones included, takes Psi2.
                    Case LoadCombination.CombinationTypeEnum.SLEQuasiPermanente
                        If AreaItem.Type Is Nothing Then
                            gamma = Psi2
                        Else
                            If AreaItem.Type.Spec = LoadItemType.ItemSpecEnum.Own Or AreaItem.Type.Spec = LoadItemType.ItemSpecEnum.PermanentStructural Or AreaItem.Type.Spec = LoadItemType.ItemSpecEnum.PermanentNonStructuralCD Or AreaItem.Type.Spec = LoadItemType.ItemSpecEnum.PermanentNonStructural Then
                                gamma = 1.0
                            Else
                                gamma = Psi2
                            End If
                        End If
                    ' Permanent items and main-condition items take the regulation's SLU_Str
                    ' gamma; other variable items take Psi0 times that gamma. For example, Psi0 =
                    ' 0.7 and gamma = 1.5 gives 1.05.
                    Case LoadCombination.CombinationTypeEnum.SLU
                        If AreaItem.Type Is Nothing Then
                            If AreaItem.Condition Is MainCondition Then
                                gamma = RCurrent.GetLoadGamma(AreaItem, Favourable, Regulation.CheckTypeEnum.SLU_Str)
                            Else
                                gamma = Psi0 * RCurrent.GetLoadGamma(AreaItem, Favourable, Regulation.CheckTypeEnum.SLU_Str)
                            End If
                        Else
                            If AreaItem.Type.Spec = LoadItemType.ItemSpecEnum.Own Or AreaItem.Type.Spec = LoadItemType.ItemSpecEnum.PermanentStructural Or AreaItem.Type.Spec = LoadItemType.ItemSpecEnum.PermanentNonStructural Or AreaItem.Type.Spec = LoadItemType.ItemSpecEnum.PermanentNonStructuralCD Then
                                gamma = RCurrent.GetLoadGamma(AreaItem, Favourable, Regulation.CheckTypeEnum.SLU_Str)
                            Else
                                If AreaItem.Condition Is MainCondition Then
                                    gamma = RCurrent.GetLoadGamma(AreaItem, Favourable, Regulation.CheckTypeEnum.SLU_Str)
                                Else
                                    gamma = Psi0 * RCurrent.GetLoadGamma(AreaItem, Favourable, Regulation.CheckTypeEnum.SLU_Str)
                                End If
                            End If
                        End If
                    ' Same rule as SLU, but with the SLU_Geo gammas.
                    Case LoadCombination.CombinationTypeEnum.SLUGeo
                        If AreaItem.Type Is Nothing Then
                            If AreaItem.Condition Is MainCondition Then
                                gamma = RCurrent.GetLoadGamma(AreaItem, Favourable, Regulation.CheckTypeEnum.SLU_Geo)
                            Else
                                gamma = Psi0 * RCurrent.GetLoadGamma(AreaItem, Favourable, Regulation.CheckTypeEnum.SLU_Geo)
                            End If
                        Else
                            If AreaItem.Type.Spec = LoadItemType.ItemSpecEnum.Own Or AreaItem.Type.Spec = LoadItemType.ItemSpecEnum.PermanentStructural Or AreaItem.Type.Spec = LoadItemType.ItemSpecEnum.PermanentNonStructural Or AreaItem.Type.Spec = LoadItemType.ItemSpecEnum.PermanentNonStructuralCD Then
                                gamma = RCurrent.GetLoadGamma(AreaItem, Favourable, Regulation.CheckTypeEnum.SLU_Geo)
                            Else
                                If AreaItem.Condition Is MainCondition Then
                                    gamma = RCurrent.GetLoadGamma(AreaItem, Favourable, Regulation.CheckTypeEnum.SLU_Geo)
                                Else
                                    gamma = Psi0 * RCurrent.GetLoadGamma(AreaItem, Favourable, Regulation.CheckTypeEnum.SLU_Geo)
                                End If
                            End If

                        End If
                    ' Permanent items take 1; every other item, untyped ones included, takes
                    ' Psi2seismic.
                    Case LoadCombination.CombinationTypeEnum.ProRalsalix
                        If Not AreaItem.Type Is Nothing Then
                            If AreaItem.Type.Spec = LoadItemType.ItemSpecEnum.Own Or AreaItem.Type.Spec = LoadItemType.ItemSpecEnum.PermanentStructural Or AreaItem.Type.Spec = LoadItemType.ItemSpecEnum.PermanentNonStructural Or AreaItem.Type.Spec = LoadItemType.ItemSpecEnum.PermanentNonStructuralCD Then
                                gamma = 1.0
                            Else
                                gamma = Psi2seismic
                            End If
                        Else
                            gamma = Psi2seismic
                        End If
                    Case Else
                        ' Any combination type not handled above raises runtime error 200.
                        Error 200 ' wrong coding
                End Select
                ' UsePsi False drops only the item factor. Own weight added above keeps its SLU or
                ' SLUGeo scaling.
                If UsePsi Then
                    rv += gamma * ltot
                Else
                    rv += ltot
                End If
            End If
        Next
        Return rv
    End Function

    ''' <summary>
    ''' PF must be an FLArea. Items are rebuilt through the FLAreaItem copy constructor, so this
    ''' area does not share item objects with the source. If the source's Items is Nothing, this
    ''' area keeps its own list.
    ''' </summary>
    Public Overrides Sub CopyFrom(ByVal PF As _3DMCore.PastableFormat)
        MyBase.CopyFrom(PF)
        If Not (CType(PF, FLArea).Items Is Nothing) Then
            Items = New FLAreaItemCollection
            For Each FLI As FLAreaItem In CType(PF, FLArea).Items
                Items.Add(New FLAreaItem(FLI))
            Next
        End If
        Me.Show = CType(PF, FLArea).Show
        ShowItem = CType(PF, FLArea).ShowItem
    End Sub

    ''' <summary>
    ''' itemindex must be within Items, or the collection indexer throws.
    ''' </summary>
    Public Sub SetType(ByVal itemindex As Integer, ByVal type As LoadItemType)
        Items.FLAreaItemCollection(itemindex).Type = type
    End Sub

    ''' <summary>
    ''' Compares by reference and stops at the first match. An empty item list gives False.
    ''' </summary>
    Public Function Uses(ByVal lc As LoadCondition) As Boolean
        For Each loaditem As FLAreaItem In Me.Items
            If loaditem.Condition Is lc Then
                Return True
            End If
        Next
        Return False
    End Function

End Class

''' <summary>
''' Ordered list of FLArea whose Index fields are kept equal to their positions by Add and Remove.
''' </summary>
Public Class FLAreaCollection
    Inherits System.Collections.CollectionBase
    Public Sub New()

    End Sub

    Public Sub Add(ByVal FLNamed As FLArea)
        Me.List.Add(FLNamed)
        ' The new area's Index is its position after the append.
        FLNamed.Index = List.Count - 1
        ' With automatic colours on, every area in the collection is recoloured, not just the new
        ' one.
        If FLNamed.Model.AutoManageColors Then RearrangeColors(FLNamed.Model.ColorDispenser, FLNamed)
    End Sub

    Public Sub Remove(ByVal index As Integer)
        ' An out-of-range index shows a message and returns with the list unchanged.
        If index > Count - 1 Or index < 0 Then
            ThemeManagementUI.ShowMessage.MessageBox(lang3dm.Language.GetFromDictionary("FLAreaCollection", "FLAreaCollection_Msg001"), "3DMacro", System.Windows.Forms.MessageBoxButtons.OK)
            Return
        End If

        List.RemoveAt(index)

        ' Entries after the removed one shift down by one, so their Index values are rewritten to
        ' match their new positions.
        For k As Integer = index To List.Count - 1
            Me.FLAreaCollection(k).Index = k
        Next k
    End Sub

    ''' <summary>
    ''' Colours are handed out by position k, so any insert or remove changes which colour each area
    ''' gets.
    ''' </summary>
    Public Sub RearrangeColors(ByVal d As BaseLyr.ColorDispenser, ByVal FLArea As FLArea)
        For k As Integer = 0 To Count - 1
            Me.FLAreaCollection(k).MyColor = d.GetColor(k, CType(0, BaseLyr.ColorDispenser.DispenserOptions))
        Next
    End Sub

    Default Public Property FLAreaCollection(ByVal index As Integer) As FLArea
        Get
            Return CType(List(index), FLArea)
        End Get
        Set(ByVal Value As FLArea)
            List(index) = Value
        End Set
    End Property

    ''' <summary>
    ''' Gravity conditions always count as used. For any other condition, the result is True if some
    ''' area references lc. With SearchOnlyInUsedLoads, only areas whose IsUsedNoCopy returns True
    ''' are searched.
    ''' </summary>
    Public Function IsUsed(ByVal lc As LoadCondition, Optional ByVal SearchOnlyInUsedLoads As Boolean = False) As Boolean
        If lc.ConditionType = LoadCondition.TypeCodeEnum.Gravity Then
            Return True
        End If
        For Each FL As FLArea In List
            If Not SearchOnlyInUsedLoads OrElse FL.IsUsedNoCopy() Then
                If FL.Uses(lc) Then
                    Return True
                End If
            End If
        Next
        Return False
    End Function

End Class
