' Point loads are modelled as a LoadPoint holding a list of LoadPointItem entries, each pairing a
' value with a load condition and a combination rule, while LoadPointCollection keeps the model's
' load points with their Index and colours in step with list position. LoadPoint.GetCondition
' turns the items into one factored value for a chosen condition and combination type, picking a
' factor from the condition's kind, the main condition and the current regulation. Saving and
' loading use tagged binary records: LoadPoint writes its base data, an item count and each item,
' then a closing bracket, and the reader rebuilds the items in that order. Loading resolves
' condition, destination and combination rule against the model's current collections and
' regulation, so those must already be in place when a file is read.
Imports BaseLyr
Imports BaseLyr.FileUtilities
Imports Models.ModelEnums
Imports System.IO

''' <summary>
''' A named point load whose magnitude is split over items by load condition; Name, Model and the
''' text fields come from PastableFormat.
''' </summary>
Public Class LoadPoint
    Inherits PastableFormat

    ''' <summary>
    ''' Record tags for the binary file; Serialize writes only BFILE_ITEMS, while the reader also
    ''' accepts BFILE_TYPE, BFILE_DEFAULTVALUES and BFILE_VALUES and skips their payloads.
    ''' </summary>
    Private Const BFILE_TYPE As Byte = 10
    Private Const BFILE_DEFAULTVALUES As Byte = 11
    Private Const BFILE_VALUES As Byte = 12
    Private Const BFILE_ITEMS As Byte = 13

    ''' <summary>
    ''' Items belong to this load point, and each item's Parent points back here through the
    ''' LoadPointItem constructor used in inSerialize.
    ''' </summary>
    Public Items As LoadPointItemCollection
    ''' <summary>
    ''' Show and ShowItem are copied by CopyFrom but are not written by this class's Serialize.
    ''' </summary>
    Public Show As Boolean
    Public ShowItem As Integer

    ''' <summary>
    ''' Starts with an empty item list; Text1 comes from the language dictionary, Text2 is blank,
    ''' and FormatType marks the object as a load point for the base class.
    ''' </summary>
    Sub New(ByVal name_ As String, ByVal m As Model)
        MyBase.new(m)
        Name = name_
        Text1 = lang3dm.Language.GetFromDictionary("LoadPoint", "LoadPoint_Msg001")
        Text2 = ""
        Items = New LoadPointItemCollection()
        FormatType = formatType.LoadPoint
    End Sub


    ''' <summary>
    ''' Every load point returns an empty summary.
    ''' </summary>
    Public Overrides Function GetSummary() As String
        Return ""
    End Function

    ''' <summary>
    ''' Writes the base record first, then the item count under BFILE_ITEMS, each item's own tagged
    ''' fields, and a closing bracket; inSerialize expects exactly this order, since it reads the
    ''' count with GetInteger before creating that many items.
    ''' </summary>
    Public Overrides Sub Serialize(nfile As System.IO.FileStream)
        MyBase.Serialize(nfile)
        BinaryWrite(nfile, BFILE_ITEMS, Items.Count)
        For i As Integer = 0 To Items.Count - 1
            Items.LoadPointItemCollection(i).Serialize(nfile)
        Next
        BDataFileBracketClose(nfile)
    End Sub
    ''' <summary>
    ''' Continues from the key returned by the base reader and loops over tagged records until the
    ''' closing bracket; any tag not listed here raises error 200, so such a file cannot be loaded.
    ''' </summary>
    Public Overrides Function inSerialize(nfile As System.IO.FileStream) As Byte
        Dim key As Byte, idx As Integer
        ' Scratch arrays of 101 elements each; values read into them are dropped, which only moves
        ' the stream past those records.
        Dim tmpb(100) As Boolean, tmp(100) As Single

        key = MyBase.inSerialize(nfile)
        Do
            Select Case key
                Case BFILE_TYPE
                    ' The integer is read and discarded, leaving the object unchanged.
                    BinRead.GetInteger(nfile)
                Case BFILE_DEFAULTVALUES
                    BinRead.GetBooleanArray(nfile, tmpb)
                Case BFILE_VALUES
                    BinRead.GetSingleArray(nfile, tmp)
                Case BFILE_ITEMS
                    Dim nPC As LoadPointItem
                    ' The count is read once when the loop starts; each new item is linked to this
                    ' load point and added to Items before its fields are read, so an error
                    ' partway through leaves a partly filled item in the list.
                    For idx = 0 To BinRead.GetInteger(nfile) - 1
                        nPC = New LoadPointItem(Me)
                        Me.Items.Add(nPC)
                        nPC.inSerialize(nfile)
                    Next
                ' The code after the bracket is consumed here as well before leaving, so the
                ' stream ends one code past this object's closing bracket.
                Case FileUtilities.BDATAFILE_BRACKET_CLOSE
                    BinRead.GetCode(nfile)
                    Exit Do
                Case Else
                    Error 200
            End Select
            ' Each pass reads the next tag; after the item case the stream sits at the tag that
            ' follows the last item's end record.
            key = BinRead.GetCode(nfile)
        Loop
    End Function

    ''' <summary>
    ''' Plain sum of every item's Value, whatever its condition or rule; an empty list gives 0.
    ''' Example: items of 2.5 and 4 give 6.5.
    ''' </summary>
    Public Function Combine() As Single
        Dim i As LoadPointItem
        Combine = 0
        For Each i In Me.Items
            Combine = Combine + i.Value
        Next
    End Function

    ''' <summary>
    ''' Sums fac times value over only the items whose condition is the very object at position cidx
    ''' in the model's load conditions, so items of other conditions add nothing and no match
    ''' returns 0. The factor depends on CombType, on whether the condition is one of the four
    ''' permanent kinds (Gravity, StructuralPermanent, NonStructuralPermanent,
    ''' NonStructuralPermanentDefined), on whether it is MainCondition, and, for SLU and SLUGeo, on
    ''' Favourable through GetLoadGamma.
    ''' </summary>
    Public Function GetCondition(ByVal cidx As Integer,
                             ByVal CombType As LoadCombination.CombinationTypeEnum,
                             ByVal MainCondition As LoadCondition,
                             ByVal Favourable As Boolean) As Single
        Dim iit As LoadPointItem
        Dim fac As Single
        GetCondition = 0
        For Each iit In Me.Items
            Dim temp As Single
            ' Compared by reference, so a distinct condition object with the same content does not
            ' match.
            If iit.Condition Is Model.Elements.LoadConditions.LoadConditionCollection(cidx) Then
                ' For a Gravity condition a warning naming cidx and the item is shown; in either
                ' branch temp takes the item's own Value unchanged.
                If iit.Condition.ConditionType = LoadCondition.TypeCodeEnum.Gravity Then
                    ThemeManagementUI.ShowMessage.ShowMsg(lang3dm.Language.GetFromDictionary("LoadPoint", "LoadPoint_Msg002") & Trim(Str(cidx)) & lang3dm.Language.GetFromDictionary("LoadPoint", "LoadPoint_Msg003") & iit.Name & lang3dm.Language.GetFromDictionary("LoadPoint", "LoadPoint_Msg004"), MsgBoxStyle.Exclamation, "3DMacro", False, False, -1)
                    temp = iit.Value
                Else
                    temp = iit.Value
                End If
                Select Case CombType
                    ' Unit applies factor 1 to every matching item, so the result is the plain sum
                    ' of their values.
                    Case LoadCombination.CombinationTypeEnum.Unit
                        fac = 1
                    ' SLERara: permanent kinds and the main condition take 1, other variable
                    ' conditions take Psi0 from the item's rule. DirectCast needs iit.Combination
                    ' to be the rule class of the current regulation, otherwise it raises
                    ' InvalidCastException.
                    Case LoadCombination.CombinationTypeEnum.SLERara
                        If iit.Condition.ConditionType = LoadCondition.TypeCodeEnum.Gravity Or
                           iit.Condition.ConditionType = LoadCondition.TypeCodeEnum.StructuralPermanent Or
                           iit.Condition.ConditionType = LoadCondition.TypeCodeEnum.NonStructuralPermanent Or
                           iit.Condition.ConditionType = LoadCondition.TypeCodeEnum.NonStructuralPermanentDefined Then
                            fac = 1
                        ElseIf iit.Condition Is MainCondition Then
                            fac = 1
                        Else
                            Select Case Model.Regulations.RegulationCollection(Model.CurrentRegulation).Type
                                Case Regulation.RegulationType.ITA03
                                    fac = DirectCast(iit.Combination, RegITA03_LoadCombinationRule).Psi0
                                Case Regulation.RegulationType.ITA05
                                    fac = DirectCast(iit.Combination, RegITA05_LoadCombinationRule).Psi0
                                Case Regulation.RegulationType.ITA08
                                    fac = DirectCast(iit.Combination, RegITA08_LoadCombinationRule).Psi0
                                Case Regulation.RegulationType.EU
                                    fac = DirectCast(iit.Combination, RegEU_LoadCombinationRule).Psi0
                                Case Regulation.RegulationType.ITA18
                                    fac = DirectCast(iit.Combination, RegITA18_LoadCombinationRule).Psi0
                            End Select
                        End If
                    ' SLEFrequente: permanent kinds take 1, the main variable condition takes
                    ' Psi1, and secondary ones take Psi2.
                    Case LoadCombination.CombinationTypeEnum.SLEFrequente
                        If iit.Condition.ConditionType = LoadCondition.TypeCodeEnum.Gravity Or
                           iit.Condition.ConditionType = LoadCondition.TypeCodeEnum.StructuralPermanent Or
                           iit.Condition.ConditionType = LoadCondition.TypeCodeEnum.NonStructuralPermanent Or
                           iit.Condition.ConditionType = LoadCondition.TypeCodeEnum.NonStructuralPermanentDefined Then
                            fac = 1
                        Else
                            If iit.Condition Is MainCondition Then
                                'Condizione primaria sotto carico variabile
                                Select Case Model.Regulations.RegulationCollection(Model.CurrentRegulation).Type
                                    Case Regulation.RegulationType.ITA03
                                        fac = DirectCast(iit.Combination, RegITA03_LoadCombinationRule).Psi1
                                    Case Regulation.RegulationType.ITA05
                                        fac = DirectCast(iit.Combination, RegITA05_LoadCombinationRule).Psi1
                                    Case Regulation.RegulationType.ITA08
                                        fac = DirectCast(iit.Combination, RegITA08_LoadCombinationRule).Psi1
                                    Case Regulation.RegulationType.EU
                                        fac = DirectCast(iit.Combination, RegEU_LoadCombinationRule).Psi1
                                    Case Regulation.RegulationType.ITA18
                                        fac = DirectCast(iit.Combination, RegITA18_LoadCombinationRule).Psi1
                                End Select
                            Else
                                'Condizioni secondarie
                                Select Case Model.Regulations.RegulationCollection(Model.CurrentRegulation).Type
                                    Case Regulation.RegulationType.ITA03
                                        fac = DirectCast(iit.Combination, RegITA03_LoadCombinationRule).Psi2
                                    Case Regulation.RegulationType.ITA05
                                        fac = DirectCast(iit.Combination, RegITA05_LoadCombinationRule).Psi2
                                    Case Regulation.RegulationType.ITA08
                                        fac = DirectCast(iit.Combination, RegITA08_LoadCombinationRule).Psi2
                                    Case Regulation.RegulationType.EU
                                        fac = DirectCast(iit.Combination, RegEU_LoadCombinationRule).Psi2
                                    Case Regulation.RegulationType.ITA18
                                        fac = DirectCast(iit.Combination, RegITA18_LoadCombinationRule).Psi2
                                End Select
                            End If
                        End If
                    ' SLEQuasiPermanente does not single out the main condition: every variable
                    ' condition takes Psi2 and permanent kinds take 1.
                    Case LoadCombination.CombinationTypeEnum.SLEQuasiPermanente
                        If iit.Condition.ConditionType = LoadCondition.TypeCodeEnum.Gravity Or
                           iit.Condition.ConditionType = LoadCondition.TypeCodeEnum.StructuralPermanent Or
                           iit.Condition.ConditionType = LoadCondition.TypeCodeEnum.NonStructuralPermanent Or
                           iit.Condition.ConditionType = LoadCondition.TypeCodeEnum.NonStructuralPermanentDefined Then
                            fac = 1
                        Else
                            Select Case Model.Regulations.RegulationCollection(Model.CurrentRegulation).Type
                                Case Regulation.RegulationType.ITA03
                                    fac = DirectCast(iit.Combination, RegITA03_LoadCombinationRule).Psi2
                                Case Regulation.RegulationType.ITA05
                                    fac = DirectCast(iit.Combination, RegITA05_LoadCombinationRule).Psi2
                                Case Regulation.RegulationType.ITA08
                                    fac = DirectCast(iit.Combination, RegITA08_LoadCombinationRule).Psi2
                                Case Regulation.RegulationType.EU
                                    fac = DirectCast(iit.Combination, RegEU_LoadCombinationRule).Psi2
                                Case Regulation.RegulationType.ITA18
                                    fac = DirectCast(iit.Combination, RegITA18_LoadCombinationRule).Psi2
                            End Select
                        End If
                    ' SLU: permanent kinds and the main condition take the regulation's gamma for
                    ' SLU_Str with the given Favourable flag; secondary variable conditions take
                    ' Psi0 times that gamma. Example: a secondary item of value 5 with Psi0 0.7
                    ' and gamma 1.5 adds 0.7 × 1.5 × 5 = 5.25.
                    Case LoadCombination.CombinationTypeEnum.SLU
                        If iit.Condition.ConditionType = LoadCondition.TypeCodeEnum.Gravity Or
                           iit.Condition.ConditionType = LoadCondition.TypeCodeEnum.StructuralPermanent Or
                           iit.Condition.ConditionType = LoadCondition.TypeCodeEnum.NonStructuralPermanent Or
                           iit.Condition.ConditionType = LoadCondition.TypeCodeEnum.NonStructuralPermanentDefined Then
                            fac = Model.Regulations.RegulationCollection(Model.CurrentRegulation).GetLoadGamma(iit, Favourable, Regulation.CheckTypeEnum.SLU_Str)
                        Else
                            If iit.Condition Is MainCondition Then
                                fac = Model.Regulations.RegulationCollection(Model.CurrentRegulation).GetLoadGamma(iit, Favourable, Regulation.CheckTypeEnum.SLU_Str)
                            Else
                                Select Case Model.Regulations.RegulationCollection(Model.CurrentRegulation).Type
                                    Case Regulation.RegulationType.ITA03
                                        fac = DirectCast(iit.Combination, RegITA03_LoadCombinationRule).Psi0 * Model.Regulations.RegulationCollection(Model.CurrentRegulation).GetLoadGamma(iit, Favourable, Regulation.CheckTypeEnum.SLU_Str)
                                    Case Regulation.RegulationType.ITA05
                                        fac = DirectCast(iit.Combination, RegITA05_LoadCombinationRule).Psi0 * Model.Regulations.RegulationCollection(Model.CurrentRegulation).GetLoadGamma(iit, Favourable, Regulation.CheckTypeEnum.SLU_Str)
                                    Case Regulation.RegulationType.ITA08
                                        fac = DirectCast(iit.Combination, RegITA08_LoadCombinationRule).Psi0 * Model.Regulations.RegulationCollection(Model.CurrentRegulation).GetLoadGamma(iit, Favourable, Regulation.CheckTypeEnum.SLU_Str)
                                    Case Regulation.RegulationType.EU
                                        fac = DirectCast(iit.Combination, RegEU_LoadCombinationRule).Psi0 * Model.Regulations.RegulationCollection(Model.CurrentRegulation).GetLoadGamma(iit, Favourable, Regulation.CheckTypeEnum.SLU_Str)
                                    Case Regulation.RegulationType.ITA18
                                        fac = DirectCast(iit.Combination, RegITA18_LoadCombinationRule).Psi0 * Model.Regulations.RegulationCollection(Model.CurrentRegulation).GetLoadGamma(iit, Favourable, Regulation.CheckTypeEnum.SLU_Str)
                                End Select
                            End If
                        End If
                    ' SLUGeo follows the same pattern as SLU but asks GetLoadGamma for SLU_Geo.
                    Case LoadCombination.CombinationTypeEnum.SLUGeo
                        If iit.Condition.ConditionType = LoadCondition.TypeCodeEnum.Gravity Or
                           iit.Condition.ConditionType = LoadCondition.TypeCodeEnum.StructuralPermanent Or
                           iit.Condition.ConditionType = LoadCondition.TypeCodeEnum.NonStructuralPermanent Or
                           iit.Condition.ConditionType = LoadCondition.TypeCodeEnum.NonStructuralPermanentDefined Then
                            fac = Model.Regulations.RegulationCollection(Model.CurrentRegulation).GetLoadGamma(iit, Favourable, Regulation.CheckTypeEnum.SLU_Geo)
                        Else
                            If iit.Condition Is MainCondition Then
                                fac = Model.Regulations.RegulationCollection(Model.CurrentRegulation).GetLoadGamma(iit, Favourable, Regulation.CheckTypeEnum.SLU_Geo)
                            Else
                                Select Case Model.Regulations.RegulationCollection(Model.CurrentRegulation).Type
                                    Case Regulation.RegulationType.ITA03
                                        fac = DirectCast(iit.Combination, RegITA03_LoadCombinationRule).Psi0 * Model.Regulations.RegulationCollection(Model.CurrentRegulation).GetLoadGamma(iit, Favourable, Regulation.CheckTypeEnum.SLU_Geo)
                                    Case Regulation.RegulationType.ITA05
                                        fac = DirectCast(iit.Combination, RegITA05_LoadCombinationRule).Psi0 * Model.Regulations.RegulationCollection(Model.CurrentRegulation).GetLoadGamma(iit, Favourable, Regulation.CheckTypeEnum.SLU_Geo)
                                    Case Regulation.RegulationType.ITA08
                                        fac = DirectCast(iit.Combination, RegITA08_LoadCombinationRule).Psi0 * Model.Regulations.RegulationCollection(Model.CurrentRegulation).GetLoadGamma(iit, Favourable, Regulation.CheckTypeEnum.SLU_Geo)
                                    Case Regulation.RegulationType.EU
                                        fac = DirectCast(iit.Combination, RegEU_LoadCombinationRule).Psi0 * Model.Regulations.RegulationCollection(Model.CurrentRegulation).GetLoadGamma(iit, Favourable, Regulation.CheckTypeEnum.SLU_Geo)
                                    Case Regulation.RegulationType.ITA18
                                        fac = DirectCast(iit.Combination, RegITA18_LoadCombinationRule).Psi0 * Model.Regulations.RegulationCollection(Model.CurrentRegulation).GetLoadGamma(iit, Favourable, Regulation.CheckTypeEnum.SLU_Geo)
                                End Select
                            End If
                        End If
                    ' ProRalsalix: permanent kinds take 1 and every variable condition takes
                    ' Psi2seismic, with no separate handling of the main condition.
                    Case LoadCombination.CombinationTypeEnum.ProRalsalix
                        If iit.Condition.ConditionType = LoadCondition.TypeCodeEnum.Gravity Or
                           iit.Condition.ConditionType = LoadCondition.TypeCodeEnum.StructuralPermanent Or
                           iit.Condition.ConditionType = LoadCondition.TypeCodeEnum.NonStructuralPermanent Or
                           iit.Condition.ConditionType = LoadCondition.TypeCodeEnum.NonStructuralPermanentDefined Then
                            fac = 1
                        Else
                            Select Case Model.Regulations.RegulationCollection(Model.CurrentRegulation).Type
                                Case Regulation.RegulationType.ITA03
                                    fac = DirectCast(iit.Combination, RegITA03_LoadCombinationRule).Psi2seismic
                                Case Regulation.RegulationType.ITA05
                                    fac = DirectCast(iit.Combination, RegITA05_LoadCombinationRule).Psi2seismic
                                Case Regulation.RegulationType.ITA08
                                    fac = DirectCast(iit.Combination, RegITA08_LoadCombinationRule).Psi2seismic
                                Case Regulation.RegulationType.EU
                                    fac = DirectCast(iit.Combination, RegEU_LoadCombinationRule).Psi2seismic
                                Case Regulation.RegulationType.ITA18
                                    fac = DirectCast(iit.Combination, RegITA18_LoadCombinationRule).Psi2seismic
                            End Select
                        End If
                    ' Any other combination type raises error 200.
                    Case Else
                        Error 200
                End Select
                ' Each matching item adds its own factored value, so several items on one
                ' condition add up. Example: items of 2 and 3 on one permanent condition under
                ' SLEFrequente give 1 × 2 + 1 × 3 = 5.
                GetCondition = GetCondition + fac * temp
            End If
        Next
    End Function

    ''' <summary>
    ''' Copies base data, then builds a new item list from copies made by the LoadPointItem copy
    ''' constructor, so the two load points share neither the list nor its items. If the source list
    ''' is Nothing, the list already here is kept. PF must be a LoadPoint, since DirectCast raises
    ''' InvalidCastException otherwise.
    ''' </summary>
    Public Overloads Overrides Sub CopyFrom(ByVal PF As PastableFormat)
        Dim LPI As LoadPointItem
        MyBase.CopyFrom(PF)
        If DirectCast(PF, LoadPoint).Items IsNot Nothing Then
            Me.Items = New LoadPointItemCollection()
            For Each LPI In DirectCast(PF, LoadPoint).Items
                Me.Items.Add(New LoadPointItem(LPI))
            Next
        End If
        Me.Show = DirectCast(PF, LoadPoint).Show
        Me.ShowItem = DirectCast(PF, LoadPoint).ShowItem
    End Sub

    ''' <summary>
    ''' Reports whether any item refers to this exact condition object, compared by reference; an
    ''' empty list gives False.
    ''' </summary>
    Public Function Uses(ByVal lc As LoadCondition) As Boolean
        For Each iit As LoadPointItem In Items
            If iit.Condition Is lc Then
                Return True
            End If
        Next
        Return False
    End Function


End Class

''' <summary>
''' Holds the model's load points in order, keeping each one's Index equal to its position.
''' </summary>
Public Class LoadPointCollection
    Inherits System.Collections.CollectionBase

    ''' <summary>
    ''' Index is taken from the count after the append, which is the new position. When the model
    ''' manages colours, every member is recoloured, because colour follows position.
    ''' </summary>
    Public Sub Add(ByVal LoadPoint As LoadPoint)
        List.Add(LoadPoint)
        LoadPoint.Index = List.Count - 1
        If LoadPoint.Model.AutoManageColors Then
            RearrangeColors(LoadPoint.Model.ColorDispenser, LoadPoint)
        End If
    End Sub

    ''' <summary>
    ''' Gives each member the dispenser colour for its position, passing the same options value
    ''' every time, so colours shift whenever positions do.
    ''' </summary>
    Public Sub RearrangeColors(ByVal d As BaseLyr.ColorDispenser, ByVal LoadPoint As LoadPoint)
        Dim opt As BaseLyr.ColorDispenser.DispenserOptions
        Dim itb As Integer
        opt = CType(0, BaseLyr.ColorDispenser.DispenserOptions)
        For itb = 0 To Count - 1
            Me.LoadPointCollection(itb).MyColor = d.GetColor(itb, opt)
        Next itb
    End Sub

    ''' <summary>
    ''' A negative index is read as 0, so -1 returns the first load point and still raises on an
    ''' empty list; indexes past the end raise from the underlying list. Set does no such clamping.
    ''' </summary>
    Default Public Property LoadPointCollection(ByVal index As Integer) As LoadPoint
        Get
            If index < 0 Then
                index = 0
            End If
            Return DirectCast(List(index), LoadPoint)
        End Get
        Set(ByVal Value As LoadPoint)
            List(index) = Value
        End Set
    End Property

    ''' <summary>
    ''' An out-of-range index only shows a message and removes nothing. After a removal each later
    ''' item's Index drops to its new position: removing at 1 from four items renumbers the old 2
    ''' and 3 to 1 and 2.
    ''' </summary>
    Public Sub Remove(ByVal index As Integer)
        If index > Count - 1 Or index < 0 Then
            ThemeManagementUI.ShowMessage.MessageBox(lang3dm.Language.GetFromDictionary("LoadPointCollection", "LoadPointCollection_Msg001"), "3DMacro", System.Windows.Forms.MessageBoxButtons.OK)
        Else
            List.RemoveAt(index)
            For i As Integer = index To List.Count - 1
                Me.LoadPointCollection(i).Index = i
            Next
        End If
    End Sub

    ''' <summary>
    ''' A Gravity condition always counts as used, even with no load points. Otherwise returns True
    ''' at the first load point that uses lc; with SearchOnlyInUsedLoads set, load points for which
    ''' IsUsedNoCopy is False are skipped.
    ''' </summary>
    Public Function IsUsed(ByVal lc As LoadCondition,
                           Optional ByVal SearchOnlyInUsedLoads As Boolean = False) As Boolean
        If lc.ConditionType = LoadCondition.TypeCodeEnum.Gravity Then Return True
        For Each itr As LoadPoint In List
            If SearchOnlyInUsedLoads Then
                If itr.IsUsedNoCopy() Then
                    If itr.Uses(lc) Then
                        Return True
                    End If
                End If
            Else
                If itr.Uses(lc) Then
                    Return True
                End If
            End If
        Next
        Return False
    End Function
End Class

''' <summary>
''' One share of a point load: a value tied to a load condition, an optional destination and
''' combination rule, and a back reference to its LoadPoint.
''' </summary>
Public Class LoadPointItem
    Inherits LoadItemBase

    ''' <summary>
    ''' Tags of the item record; BFILE_ITEMEND closes each item and is followed by an integer that
    ''' the reader consumes.
    ''' </summary>
    Private Const BFILE_NAME As Byte = 1
    Private Const BFILE_TYPE As Byte = 2
    Private Const BFILE_SETTODEFAULT As Byte = 3
    Private Const BFILE_VALUE As Byte = 4
    Private Const BFILE_COMBINATION As Byte = 5
    Private Const BFILE_CONDITION As Byte = 6
    Private Const BFILE_DESTINATION As Byte = 7
    Private Const BFILE_ITEMEND As Byte = 100

    Public Parent As LoadPoint

    ''' <summary>
    ''' Builds a complete item; condition_index must be a valid position in the model's load
    ''' conditions at construction time.
    ''' </summary>
    Public Sub New(ByVal name_ As String,
               ByVal parent_ As LoadPoint,
               ByVal value_ As Single,
               ByVal condition_index As Integer)
        MyBase.New(parent_.Model, name_, value_)
        Parent = parent_
        ' The condition object is held, not its position, so a later reorder of the model's
        ' conditions does not change which condition this item refers to.
        Condition = model.Elements.LoadConditions.LoadConditionCollection(condition_index)
        ParentName = Parent.Name
    End Sub


    ''' <summary>
    ''' Builds an empty item for loading; inSerialize fills in name, value, condition and rule
    ''' afterwards.
    ''' </summary>
    Public Sub New(ByVal parent_ As LoadPoint)
        MyBase.new(parent_.Model)
        Parent = parent_
        ParentName = Parent.Name
    End Sub

    ''' <summary>
    ''' Copies through the base constructor and then CopyFrom; LoadPoint.CopyFrom uses this to give
    ''' the copy its own items.
    ''' </summary>
    Public Sub New(ByVal PF As LoadPointItem)
        MyBase.new(PF)
        CopyFrom(PF)
    End Sub

    ''' <summary>
    ''' Writes name, value and condition index every time, the destination index and the combination
    ''' rule only when set, then the end tag. The condition is stored as the index the model's
    ''' Finder returns, so reading it back depends on the same ordering of load conditions.
    ''' </summary>
    Public Sub Serialize(ByVal nfile As System.IO.FileStream)

        BinaryWrite(nfile, BFILE_NAME, Name)
        BinaryWrite(nfile, BFILE_VALUE, Value)
        BinaryWrite(nfile, BFILE_CONDITION, model.Finder.FindLoadConditionIndex(Condition))
        If Destination IsNot Nothing Then
            BinaryWrite(nfile, BFILE_DESTINATION, Destination.Index)
        End If
        If Combination IsNot Nothing Then
            ' The integer after BFILE_COMBINATION comes before the rule's own record, which the
            ' rule writes itself.
            BinaryWrite(nfile, BFILE_COMBINATION, 0)
            Combination.Serialize(nfile)
        End If
        BinaryWrite(nfile, BFILE_ITEMEND, 0)
    End Sub

    ''' <summary>
    ''' Reads tagged fields in any order until BFILE_ITEMEND; unknown tags raise error 200. The
    ''' condition and destination indexes are resolved against the model's current collections, so
    ''' those must be loaded first.
    ''' </summary>
    Public Overloads Sub inSerialize(ByVal nfile As System.IO.FileStream)
        Dim key As Byte, tmp As Integer

        key = BinRead.GetCode(nfile)
        Do
            Select Case key
                Case BFILE_NAME
                    Name = BinRead.GetString(nfile, False)
                Case BFILE_CONDITION
                    Condition = model.Elements.LoadConditions.LoadConditionCollection(BinRead.GetInteger(nfile))
                Case BFILE_VALUE
                    Value = BinRead.GetSingle(nfile)
                Case BFILE_COMBINATION
                    'tmp è l'indice dell'istruzione remota
                    tmp = BinRead.GetInteger(nfile)
                    'Necessario GetInteger anziche' GetByte per salvare i file in condizioni particolari
                    Select Case model.Regulations.RegulationCollection(model.CurrentRegulation).Type
                        ' The rule class is chosen from the current regulation, not from the file,
                        ' so the regulation must be set before loading; the rule's own inSerialize
                        ' then reads its fields.
                        Case Regulation.RegulationType.ITA03
                            Me.Combination = New RegITA03_LoadCombinationRule(0, 0, 0, 0, 0)
                        Case Regulation.RegulationType.ITA05
                            Me.Combination = New RegITA05_LoadCombinationRule(0, 0, 0, 0)
                        Case Regulation.RegulationType.ITA08
                            Me.Combination = New RegITA08_LoadCombinationRule(0, 0, 0, 0)
                        Case Regulation.RegulationType.EU
                            Me.Combination = New RegEU_LoadCombinationRule(0, 0, 0, 0)
                        Case Regulation.RegulationType.ITA18
                            Me.Combination = New RegITA18_LoadCombinationRule(0, 0, 0, 0)
                    End Select
                    Me.Combination.inSerialize(nfile)
                Case BFILE_DESTINATION
                    ' The destination index refers to the current regulation's destination list.
                    Destination = model.Regulations.RegulationCollection(model.CurrentRegulation).RegDestinations.RegDestinationCollection(BinRead.GetInteger(nfile))
                Case BFILE_ITEMEND
                    BinRead.GetInteger(nfile)
                    ' An item saved without a rule gets one derived from its destination, and the
                    ' user sees a message naming the item.
                    If Me.Combination Is Nothing Then
                        SetCombinationFromDestination()
                        ThemeManagementUI.ShowMessage.CustomBoxMsgs("LoadSpanItem_elementload", MsgBoxStyle.Information, "3DMacro", {Name})
                    End If
                    Exit Do
                Case Else
                    Error 200
            End Select
            key = BinRead.GetCode(nfile)
        Loop
    End Sub


End Class

''' <summary>
''' Item list of one load point; unlike LoadPointCollection it keeps no Index on its items, so Add
''' and Remove do no renumbering.
''' </summary>
Public Class LoadPointItemCollection
    Inherits System.Collections.CollectionBase

    Public Sub Add(ByVal LoadPointItem As LoadPointItem)
        List.Add(LoadPointItem)
    End Sub

    Default Public Property LoadPointItemCollection(ByVal index As Integer) As LoadPointItem
        Get
            ' No clamping here: any index outside 0 to Count-1 raises from the underlying list.
            Return DirectCast(List(index), LoadPointItem)
        End Get
        Set(ByVal Value As LoadPointItem)
            List(index) = Value
        End Set
    End Property

    Public Sub Remove(ByVal index As Integer)
        ' An out-of-range index only shows a message, leaving the list unchanged.
        If index > Count - 1 Or index < 0 Then
            ThemeManagementUI.ShowMessage.MessageBox(lang3dm.Language.GetFromDictionary("LoadPointItemCollection", "LoadPointItemCollection_Msg001"), "3DMacro", System.Windows.Forms.MessageBoxButtons.OK)
        Else
            List.RemoveAt(index)
        End If
    End Sub

End Class
