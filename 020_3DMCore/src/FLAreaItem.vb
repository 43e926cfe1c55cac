' Models a single load entry of an FLArea. It holds a load type, a value (or that type's default),
' a load condition, an optional destination and an optional combination rule, and it reads and
' writes itself as tagged binary records. The main constructor chooses the condition by mapping
' the type's Spec to a condition code and then calls SetCombinationFromDestination. The Type
' setter records the type per regulation in RegulationChangeTypes, and SetTypeForRegulationChange
' restores an entry from that table. Loading looks up types, destinations and combination rules in
' the model's current regulation, so that regulation must match the one the file was written
' under.
Imports BaseLyr.FileUtilities
Imports BaseLyr.BinRead
Imports ThemeManagementUI.ShowMessage
Public Class FLAreaItem
    Inherits LoadItemBase

    ''' <summary>
    ''' Tags that Serialize writes before each field and inSerialize matches on. BFILE_ITEMEND (100)
    ''' ends an item, so any new tag needs a value distinct from all of these.
    ''' </summary>
    Private Const BFILE_NAME As Byte = 1
    Private Const BFILE_TYPE As Byte = 2
    Private Const BFILE_SETTODEFAULT As Byte = 3
    Private Const BFILE_VALUE As Byte = 4
    Private Const BFILE_COMBINATION As Byte = 5
    Private Const BFILE_CONDITION As Byte = 6
    Private Const BFILE_DESTINATION As Byte = 7
    Private Const BFILE_ITEMEND As Byte = 100

    Public Parent As FLArea

    Public IsSetToDefaultValue As Boolean

    ''' <summary>
    ''' Backing field of Type. CopyFrom and SetTypeForRegulationChange write it directly so the
    ''' setter does not clear RegulationChangeTypes.
    ''' </summary>
    Private Type_ As LoadItemType
    ''' <summary>
    ''' One slot per entry of model.Regulations, indexed like model.CurrentRegulation. Each
    ''' constructor sizes it before Type is assigned, because the setter writes into it.
    ''' </summary>
    Public RegulationChangeTypes() As LoadItemType
    Public PertainingDataGrid As DataGridView
    Public PertaniningRow As Integer

    ''' <summary>
    ''' If notUsedCondition is true, the item takes the first LoadCondition whose Used is False and
    ''' then drops its type, so GetValue returns 0 for it. Otherwise the first condition whose
    ''' ConditionType matches the mapped code is used.
    ''' </summary>
    Public Sub New(ByVal name_ As String, ByVal parent_ As FLArea, ByVal type_ As LoadItemType, ByVal settodefault_ As Boolean, ByVal value_ As Single, Optional ByVal notUsedCondition As Boolean = False)
        MyBase.New(parent_.Model, name_, value_)
        Parent = parent_
        ParentName = Parent.Name
        ReDim RegulationChangeTypes(model.Regulations.Count - 1)
        For i = 0 To model.Regulations.Count - 1
            RegulationChangeTypes(i) = Nothing
        Next
        Type = type_
        IsSetToDefaultValue = settodefault_
        ' With settodefault_ true, value_ is replaced by Type.DefaultValue, so type_ must not be
        ' Nothing here.
        If IsSetToDefaultValue = True Then
            Value = Type.DefaultValue
        End If
        If notUsedCondition Then
            If model.Elements.LoadConditions.Count > 0 Then
                For i = 0 To model.Elements.LoadConditions.Count - 1
                    If model.Elements.LoadConditions.LoadConditionCollection(i).Used = False Then
                        Condition = model.Elements.LoadConditions.LoadConditionCollection(i)
                        Exit For
                    End If
                Next
            End If
            Type = Nothing
        Else
            '************************UPDATE IN NEW REGULATION
            Dim codec As LoadCondition.TypeCodeEnum
            Select Case Type.Spec
                Case LoadItemType.ItemSpecEnum.Own
                    codec = LoadCondition.TypeCodeEnum.Gravity
                Case LoadItemType.ItemSpecEnum.PermanentStructural
                    codec = LoadCondition.TypeCodeEnum.StructuralPermanent
                Case LoadItemType.ItemSpecEnum.PermanentNonStructural
                    codec = LoadCondition.TypeCodeEnum.NonStructuralPermanent
                Case LoadItemType.ItemSpecEnum.PermanentNonStructuralCD
                    codec = LoadCondition.TypeCodeEnum.NonStructuralPermanentDefined
                Case LoadItemType.ItemSpecEnum.Variable
                    codec = LoadCondition.TypeCodeEnum.Variable
                Case LoadItemType.ItemSpecEnum.Customized
                    codec = LoadCondition.TypeCodeEnum.UserVariable
                Case LoadItemType.ItemSpecEnum.WindPressure
                    codec = LoadCondition.TypeCodeEnum.WindPressure
                Case LoadItemType.ItemSpecEnum.TerrainThrust
                    codec = LoadCondition.TypeCodeEnum.TerrainThrust
            End Select
            ' When a match is found, the combination is set and Exit Sub skips the final call.
            ' When nothing matches, Condition is left unassigned and the last line still runs.
            If model.Elements.LoadConditions.Count > 0 Then
                For i = 0 To model.Elements.LoadConditions.Count - 1
                    If model.Elements.LoadConditions.LoadConditionCollection(i).ConditionType = codec Then
                        Condition = model.Elements.LoadConditions.LoadConditionCollection(i)
                        SetCombinationFromDestination()
                        Exit Sub
                    End If
                Next
            End If
        End If
        SetCombinationFromDestination()
    End Sub

    ''' <summary>
    ''' Sets only the parent links and an empty per-regulation table; Type, Condition and Value are
    ''' not assigned here.
    ''' </summary>
    Public Sub New(ByVal parent_ As FLArea)
        MyBase.New(parent_.Model)
        ReDim RegulationChangeTypes(model.Regulations.Count - 1)
        For i = 0 To model.Regulations.Count - 1
            RegulationChangeTypes(i) = Nothing
        Next
        Parent = parent_
        ParentName = Parent.Name

        IsSetToDefaultValue = False
    End Sub

    Public Sub New(ByVal PF As FLAreaItem)
        MyBase.New(PF)
        CopyFrom(PF)
    End Sub

    ''' <summary>
    ''' Records are written in this order: name, type index when a type exists, default flag, value,
    ''' condition index, destination index when present, combination when present, then the end tag.
    ''' </summary>
    Public Sub Serialize(ByVal nfile As System.IO.FileStream)

        BinaryWrite(nfile, BFILE_NAME, Name)
        If Type IsNot Nothing Then

            BinaryWrite(nfile, BFILE_TYPE, Type.Index) ' FEAR TYPE--------
        End If

        BinaryWrite(nfile, BFILE_SETTODEFAULT, IsSetToDefaultValue)
        BinaryWrite(nfile, BFILE_VALUE, Value)

        ' inSerialize resolves this index directly in LoadConditionCollection, so the condition
        ' order must be the same when the file is loaded.
        BinaryWrite(nfile, BFILE_CONDITION, model.Finder.FindLoadConditionIndex(Condition))
        If Destination IsNot Nothing Then

            BinaryWrite(nfile, BFILE_DESTINATION, Destination.Index) ' FEAR TYPE--------
        End If

        If Combination IsNot Nothing Then
            ' inSerialize reads this 0 as an integer before the rule reads its own records.
            BinaryWrite(nfile, BFILE_COMBINATION, 0)
            Combination.Serialize(nfile)
        End If

        BinaryWrite(nfile, BFILE_ITEMEND, 0)

    End Sub

    ''' <summary>
    ''' Reads records in any order until BFILE_ITEMEND. An unknown tag raises error 200.
    ''' </summary>
    Public Sub inSerialize(ByVal nfile As System.IO.FileStream)
        Dim ncode As Byte
        Dim i As Integer

        ' Cleared first, so an item with no destination record loads with none.
        Destination = Nothing

        ncode = GetCode(nfile)
        While True
            Select Case ncode
                Case BFILE_NAME
                    Name = GetString(nfile)

                Case BFILE_TYPE
                    i = GetInteger(nfile)
                    If Parent.Model.Regulations.RegulationCollection(Parent.Model.CurrentRegulation).FLAreaItemTypes Is Nothing Then
                        CustomBoxMsgs("FLAreaItem_loadoutofnorm", MsgBoxStyle.Exclamation, "3DMacro")
                    ElseIf i < 0 Then
                        Type = New LoadItemType("", "Variabile definito dall'utente", LoadItemType.ItemSpecEnum.Customized, False, 0)
                        Type.Index = i
                    ElseIf Parent.Model.Regulations.RegulationCollection(Parent.Model.CurrentRegulation).FLAreaItemTypes.Count > i Then
                        Type = Parent.Model.Regulations.RegulationCollection(Parent.Model.CurrentRegulation).FLAreaItemTypes.FLTypeCollection(i)
                    Else
                        CustomBoxMsgs("FLAreaItem_loadoutofnorm", MsgBoxStyle.Exclamation, "3DMacro")
                    End If
                Case BFILE_DESTINATION
                    Destination = model.Regulations.RegulationCollection(model.CurrentRegulation).RegDestinations.RegDestinationCollection(GetInteger(nfile))

                Case BFILE_SETTODEFAULT
                    IsSetToDefaultValue = GetBoolean(nfile)

                Case BFILE_VALUE
                    Value = GetSingle(nfile)

                Case BFILE_CONDITION
                    Condition = model.Elements.LoadConditions.LoadConditionCollection(GetInteger(nfile))

                Case BFILE_COMBINATION
                    i = GetInteger(nfile)
                    ' The rule class follows the current regulation's type, and the rule then
                    ' reads its own records. For any other regulation type, Combination keeps its
                    ' previous value.
                    Select Case model.Regulations.RegulationCollection(model.CurrentRegulation).Type
                        Case Regulation.RegulationType.ITA03
                            Combination = New RegITA03_LoadCombinationRule(0, 0, 0, 0, 0)
                        Case Regulation.RegulationType.ITA05
                            Combination = New RegITA05_LoadCombinationRule(0, 0, 0, 0)
                        Case Regulation.RegulationType.ITA08
                            Combination = New RegITA08_LoadCombinationRule(0, 0, 0, 0)
                        Case Regulation.RegulationType.EU
                            Combination = New RegEU_LoadCombinationRule(0, 0, 0, 0)
                        case regulation.regulationtype.ITA18
                            Combination = New RegITA18_LoadCombinationRule(0,0,0,0)
                    End Select
                    Combination.inSerialize(nfile)

                Case BFILE_ITEMEND
                    i = GetInteger(nfile)
                    ' If no combination was read, one is derived from the destination and a
                    ' message naming the item is shown.
                    If Combination Is Nothing Then 'SE C'è STATO UN ERRORE NELLA COMBINIAZIONE. AGGIUSTALA
                        SetCombinationFromDestination()
                        CustomBoxMsgs("FLAreaItem_elementload", MsgBoxStyle.Information, "3DMacro", Name)
                        Exit Sub
                    Else
                        Exit Sub
                    End If

                Case Else
                    Error 200
            End Select
            ncode = GetCode(nfile)
        End While
    End Sub

    ''' <summary>
    ''' For the Own spec the value is the body's section self-weight area rather than Value, and
    ''' error 200 is raised if the body or its Format is missing.
    ''' </summary>
    Public Function GetValue(Optional sb As SimpleBody = Nothing) As Object
        If Type Is Nothing Then Return 0
        If Type.Spec = LoadItemType.ItemSpecEnum.Own Then
            If sb Is Nothing Then Error 200
            If sb.Format Is Nothing Then Error 200
            Return sb.Format.Section.SelfWeightArea
        End If

        Return Value
    End Function

    ''' <summary>
    ''' Requires PF.RegulationChangeTypes to have at least model.Regulations.Count entries. Type_ is
    ''' assigned last, bypassing the setter, so the copied table survives.
    ''' </summary>
    Public Sub CopyFrom(ByVal PF As FLAreaItem)
        Parent = PF.Parent
        IsSetToDefaultValue = PF.IsSetToDefaultValue

        ReDim RegulationChangeTypes(model.Regulations.Count - 1)
        For i = 0 To model.Regulations.Count - 1
            RegulationChangeTypes(i) = PF.RegulationChangeTypes(i)
        Next
        Type_ = PF.Type
    End Sub

    Public Property Type() As LoadItemType
        Get
            Return Type_
        End Get
        Set(ByVal value As LoadItemType)
            ' Switching to a different type clears what every regulation remembered; reassigning
            ' the same type keeps it. In both cases the current regulation's slot receives the
            ' value.
            If Type_ IsNot value Then
                Type_ = value
                For i = 0 To model.Regulations.Count - 1
                    RegulationChangeTypes(i) = Nothing

                Next
            End If
            RegulationChangeTypes(model.CurrentRegulation) = value
        End Set
    End Property

    ''' <summary>
    ''' Restores the type stored for regIndex, which may be Nothing. It goes through the field, so
    ''' the table is not altered.
    ''' </summary>
    Public Sub SetTypeForRegulationChange(ByVal regIndex As Integer)
        Type_ = RegulationChangeTypes(regIndex)
    End Sub
    Public Sub SetTypeForRegulationChange(ByVal regType As LoadItemType)
        Type_ = regType
    End Sub
End Class
