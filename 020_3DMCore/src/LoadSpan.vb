' Models a load span: a list of items, each tying a load condition to a value, stored and reloaded
' as one sectioned record in a binary file. GetCondition scans the items for one condition and
' sums their values, each scaled by a factor chosen from the combination type, from whether the
' condition is permanent or the main one, and from the psi and gamma values of the current
' regulation; for a Gravity condition it also adds the frame's own weight. CopyFrom and Uses work
' on the same item list. LoadSpanCollection keeps each span's Index equal to its position and can
' recolor all spans by position.
Option Explicit On
Imports System.IO
Imports BaseLyr
Imports lang3dm
Imports ThemeManagementUI
''' <summary>
''' Class for load span.
''' </summary>
''' <remarks></remarks>
Public Class LoadSpan : Inherits PastableFormat
#Region "Binary file codes for serialization"
    ''' <summary>
    ''' Section codes inside the record; Serialize writes only BFILE_ITEMS, while inSerialize also
    ''' accepts the other three codes and reads and discards their payloads so that records
    ''' containing them still load.
    ''' </summary>
    Const BFILE_TYPE As Byte = 10
    Const BFILE_DEFAULTVALUES As Byte = 11
    Const BFILE_VALUES As Byte = 12
    Const BFILE_ITEMS As Byte = 13
#End Region
    ''' <summary>
    ''' Each item pairs a LoadCondition, compared by reference, with a Value; GetCondition and Uses
    ''' scan this list, and CopyFrom replaces it with new item objects.
    ''' </summary>
    Public Items As LoadSpanItemCollection 'List (group) of items composing the coat
    Public Show As Boolean          'If true, dispays and show items
    Public ShowItem As Integer      'Item to display in wizard
    ''' <summary>
    ''' The model goes to the base class; Items starts empty, so a new span adds nothing to
    ''' GetCondition beyond the frame's own weight until items are added.
    ''' </summary>
    Public Sub New(ByVal name_ As String, ByVal m As Model)
        MyBase.New(m)
        Name = name_    'Even if empty
        Text1 = Language.GetFromDictionary("LoadSpan", "LoadSpan_Msg001")
        Text2 = ""
        Items = New LoadSpanItemCollection
        FormatType = formatType.LoadSpan
    End Sub
    ''' <summary>
    ''' Returns a summary description of the element.
    ''' </summary>
    ''' <returns>The description as String</returns>
    ''' <remarks></remarks>
    Public Overrides Function GetSummary() As String
        Return ""
    End Function
    ''' <summary>
    ''' Writes the element to a binary file.
    ''' </summary>
    ''' <param name="nfile">Binary file stream to write to</param>
    ''' <remarks></remarks>
    Overrides Sub Serialize(ByVal nfile As FileStream)
        Dim i As Integer
        ' Base fields are written first because inSerialize calls the base reader first and then
        ' expects the item section codes; the closing bracket written after the items is what ends
        ' the read loop.
        Call MyBase.Serialize(nfile)
        'Items
        FileUtilities.BinaryWrite(nfile, BFILE_ITEMS, Items.Count)
        For i = 0 To Items.Count - 1
            Items.LoadSpanItemCollection(i).Serialize(nfile)
        Next
        FileUtilities.BDataFileBracketClose(nfile)
    End Sub
    Public Overrides Function inSerialize(ByVal nfile As FileStream) As Byte
        Dim b As Byte
        Dim xs As Integer
        Dim ULSI As LoadSpanItem
        ' Sink arrays for the discarded sections; an upper bound of 100 gives 101 slots each.
        Dim dummyB(100) As Boolean
        Dim dummyS(100) As Single
        ' The base reader consumes the inherited fields and hands back the next section code,
        ' which the loop dispatches on.
        b = MyBase.inSerialize(nfile)
        Do While (True)
            Select Case b

                Case BFILE_TYPE : BinRead.GetInteger(nfile)
                Case BFILE_DEFAULTVALUES : BinRead.GetBooleanArray(nfile, dummyB)
                Case BFILE_VALUES : BinRead.GetSingleArray(nfile, dummyS)
                Case BFILE_ITEMS 'Load span items
                    xs = BinRead.GetInteger(nfile)  '# of load span items'
                    ' A count of zero or less skips the loop, leaving Items as it was.
                    For i As Integer = 0 To xs - 1
                        ' Each item is created with this span as owner and added to Items before
                        ' it reads its own fields, so it is already in the list while it reads.
                        ULSI = New LoadSpanItem(Me)
                        Me.Items.Add(ULSI)
                        ULSI.inSerialize(nfile)
                    Next
                ' On the closing bracket, one more code is read from the stream before leaving the
                ' loop.
                Case FileUtilities.BDATAFILE_BRACKET_CLOSE : BinRead.GetCode(nfile) : Exit Do
                ' Any unknown section code raises run-time error 200 and stops the load.
                Case Else : Error 200
            End Select
            ' Reads the code for the next pass, so each case above must leave the stream at a
            ' section code.
            b = BinRead.GetCode(nfile)
        Loop
    End Function
    ''' <summary>
    ''' Returns the breakdown of the load according to LoadSpan to use in structural modeling.
    ''' </summary>
    ''' <param name="fr">Frame where the Loadspan is applied</param>
    ''' <param name="cidx">Condition that's being currently dealt with</param>
    ''' <param name="CombType">Combination type that consider the Loadspan</param>
    ''' <param name="MainCondition">Main condition of the combination</param>
    ''' <param name="Favourable">True if calculating favourable effect</param>
    ''' <param name="UsePsi">If true, the contribution of psi and gamma coefficients is adjusted. Else, coefficients have to be already applied.</param>
    ''' <returns>The load condition contribution to be used in the calculation of SLU</returns>
    ''' <remarks></remarks>
    Public Function GetCondition(ByVal fr As Frame, ByVal cidx As Integer, ByVal CombType As LoadCombination.CombinationTypeEnum, ByVal MainCondition As LoadCondition, ByVal Favourable As Boolean, Optional ByVal UsePsi As Boolean = True) As Single
        Dim v, gammapsi As Single
        Dim lsitem As LoadSpanItem

        ' v collects the total for condition cidx; gammapsi holds the factor of the item being
        ' processed.
        v = 0
        'If the condition is gravity, considers the structural weight
        If Me.Model.Elements.LoadConditions.LoadConditionCollection(cidx).ConditionType = LoadCondition.TypeCodeEnum.Gravity Then    'Si sta considerando un carico di gravità...
            If fr IsNot Nothing Then
                v = fr.GetOwnWeight() 'Consider the structural weight
            End If
        End If
        For Each lsitem In Items 'Consider Loadspan items
            ' Only items whose Condition is the very object at index cidx contribute; items of
            ' other conditions are ignored, and several matching items are summed.
            If lsitem.Condition Is Me.Model.Elements.LoadConditions.LoadConditionCollection(cidx) Then
                Dim value As Single
                If lsitem.Condition.ConditionType = LoadCondition.TypeCodeEnum.Gravity Then     'Gravity condition
                    ' For a Gravity-type item a warning built from dictionary text, cidx and the
                    ' item name is shown on each call, but the item's Value is still used
                    ' unchanged.
                    ShowMessage.ShowMsg(Language.GetFromDictionary("LoadSpan", "LoadSpan_Msg002") + Trim(Str(cidx)) + Language.GetFromDictionary("LoadSpan", "LoadSpan_Msg003") + lsitem.Name + Language.GetFromDictionary("LoadSpan", "LoadSpan_Msg004"), MsgBoxStyle.Exclamation, "3DMacro", False, False, -1)
                    value = lsitem.Value
                Else
                    value = lsitem.Value
                End If
                ' The four permanent types (Gravity, StructuralPermanent, NonStructuralPermanent,
                ' NonStructuralPermanentDefined) get factor 1 in every SLE case and in
                ' ProRalsalix, and the regulation's gamma in SLU and SLUGeo; only the other,
                ' variable conditions use psi values.
                Select Case CombType            'Check type
                    Case LoadCombination.CombinationTypeEnum.Unit
                        gammapsi = 1!
                    Case LoadCombination.CombinationTypeEnum.SLERara    'Condizioni SLE rare
                        If lsitem.Condition.ConditionType = LoadCondition.TypeCodeEnum.Gravity Or lsitem.Condition.ConditionType = LoadCondition.TypeCodeEnum.StructuralPermanent Or lsitem.Condition.ConditionType = LoadCondition.TypeCodeEnum.NonStructuralPermanent Or lsitem.Condition.ConditionType = LoadCondition.TypeCodeEnum.NonStructuralPermanentDefined Then
                            gammapsi = 1.0
                        Else
                            ' In SLERara the main condition, compared by reference, counts at full
                            ' value and every other variable condition is scaled by Psi0.
                            If lsitem.Condition Is MainCondition Then
                                gammapsi = 1.0
                            Else
                                ' Each cast needs lsitem.Combination to be the rule class of the
                                ' current regulation's type; a rule of another class throws
                                ' InvalidCastException.
                                Select Case Me.Model.Regulations.RegulationCollection(Me.Model.CurrentRegulation).Type()
                                    Case Regulation.RegulationType.ITA03 : gammapsi = CType(lsitem.Combination, RegITA03_LoadCombinationRule).Psi0
                                    Case Regulation.RegulationType.ITA05 : gammapsi = CType(lsitem.Combination, RegITA05_LoadCombinationRule).Psi0
                                    Case Regulation.RegulationType.ITA08 : gammapsi = CType(lsitem.Combination, RegITA08_LoadCombinationRule).Psi0
                                    Case Regulation.RegulationType.EU : gammapsi = CType(lsitem.Combination, RegEU_LoadCombinationRule).Psi0
                                    Case Regulation.RegulationType.ITA18 : gammapsi = CType(lsitem.Combination, RegITA18_LoadCombinationRule).Psi0
                                End Select
                            End If
                        End If
                    Case LoadCombination.CombinationTypeEnum.SLEFrequente   'Condizioni SLE frequente
                        If lsitem.Condition.ConditionType = LoadCondition.TypeCodeEnum.Gravity Or lsitem.Condition.ConditionType = LoadCondition.TypeCodeEnum.StructuralPermanent Or lsitem.Condition.ConditionType = LoadCondition.TypeCodeEnum.NonStructuralPermanent Or lsitem.Condition.ConditionType = LoadCondition.TypeCodeEnum.NonStructuralPermanentDefined Then
                            gammapsi = 1.0
                        Else
                            ' In SLEFrequente the main condition takes Psi1 and every other
                            ' variable condition takes Psi2.
                            If lsitem.Condition Is MainCondition Then
                                Select Case Me.Model.Regulations.RegulationCollection(Me.Model.CurrentRegulation).Type()
                                    Case Regulation.RegulationType.ITA03 : gammapsi = CType(lsitem.Combination, RegITA03_LoadCombinationRule).Psi1
                                    Case Regulation.RegulationType.ITA05 : gammapsi = CType(lsitem.Combination, RegITA05_LoadCombinationRule).Psi1
                                    Case Regulation.RegulationType.ITA08 : gammapsi = CType(lsitem.Combination, RegITA08_LoadCombinationRule).Psi1
                                    Case Regulation.RegulationType.EU : gammapsi = CType(lsitem.Combination, RegEU_LoadCombinationRule).Psi1
                                    Case Regulation.RegulationType.ITA18 : gammapsi = CType(lsitem.Combination, RegITA18_LoadCombinationRule).Psi1
                                End Select
                            Else
                                Select Case Me.Model.Regulations.RegulationCollection(Me.Model.CurrentRegulation).Type()
                                    Case Regulation.RegulationType.ITA03 : gammapsi = CType(lsitem.Combination, RegITA03_LoadCombinationRule).Psi2
                                    Case Regulation.RegulationType.ITA05 : gammapsi = CType(lsitem.Combination, RegITA05_LoadCombinationRule).Psi2
                                    Case Regulation.RegulationType.ITA08 : gammapsi = CType(lsitem.Combination, RegITA08_LoadCombinationRule).Psi2
                                    Case Regulation.RegulationType.EU : gammapsi = CType(lsitem.Combination, RegEU_LoadCombinationRule).Psi2
                                    Case Regulation.RegulationType.ITA18 : gammapsi = CType(lsitem.Combination, RegITA18_LoadCombinationRule).Psi2
                                End Select
                            End If
                        End If
                    Case LoadCombination.CombinationTypeEnum.SLEQuasiPermanente 'Condizioni SLE quasi permanente
                        If lsitem.Condition.ConditionType = LoadCondition.TypeCodeEnum.Gravity Or lsitem.Condition.ConditionType = LoadCondition.TypeCodeEnum.StructuralPermanent Or lsitem.Condition.ConditionType = LoadCondition.TypeCodeEnum.NonStructuralPermanent Or lsitem.Condition.ConditionType = LoadCondition.TypeCodeEnum.NonStructuralPermanentDefined Then
                            gammapsi = 1.0
                        Else
                            ' In SLEQuasiPermanente every variable condition takes Psi2, main or
                            ' not; MainCondition is not looked at here.
                            Select Case Me.Model.Regulations.RegulationCollection(Me.Model.CurrentRegulation).Type()
                                Case Regulation.RegulationType.ITA03 : gammapsi = CType(lsitem.Combination, RegITA03_LoadCombinationRule).Psi2
                                Case Regulation.RegulationType.ITA05 : gammapsi = CType(lsitem.Combination, RegITA05_LoadCombinationRule).Psi2
                                Case Regulation.RegulationType.ITA08 : gammapsi = CType(lsitem.Combination, RegITA08_LoadCombinationRule).Psi2
                                Case Regulation.RegulationType.EU : gammapsi = CType(lsitem.Combination, RegEU_LoadCombinationRule).Psi2
                                Case Regulation.RegulationType.ITA18 : gammapsi = CType(lsitem.Combination, RegITA18_LoadCombinationRule).Psi2
                            End Select
                        End If
                    Case LoadCombination.CombinationTypeEnum.SLU 'Condizioni SLU
                        If lsitem.Condition.ConditionType = LoadCondition.TypeCodeEnum.Gravity Or lsitem.Condition.ConditionType = LoadCondition.TypeCodeEnum.StructuralPermanent Or lsitem.Condition.ConditionType = LoadCondition.TypeCodeEnum.NonStructuralPermanent Or lsitem.Condition.ConditionType = LoadCondition.TypeCodeEnum.NonStructuralPermanentDefined Then
                            ' GetLoadGamma receives the item, the Favourable flag and the SLU_Str
                            ' check, so favourable and unfavourable calls can yield different
                            ' factors for the same item.
                            gammapsi = Me.Model.Regulations.RegulationCollection(Me.Model.CurrentRegulation).GetLoadGamma(lsitem, Favourable, Regulation.CheckTypeEnum.SLU_Str)
                        Else
                            If lsitem.Condition Is MainCondition Then
                                gammapsi = Me.Model.Regulations.RegulationCollection(Me.Model.CurrentRegulation).GetLoadGamma(lsitem, Favourable, Regulation.CheckTypeEnum.SLU_Str)
                            Else
                                ' A variable condition that is not the main one gets Psi0 times
                                ' gamma; for example Value 2.0, Psi0 0.7 and gamma 1.5 give
                                ' gammapsi 1.05 and add 2.1 to v.
                                Select Case Me.Model.Regulations.RegulationCollection(Me.Model.CurrentRegulation).Type()
                                    Case Regulation.RegulationType.ITA03 : gammapsi = CType(lsitem.Combination, RegITA03_LoadCombinationRule).Psi0 * Me.Model.Regulations.RegulationCollection(Me.Model.CurrentRegulation).GetLoadGamma(lsitem, Favourable, Regulation.CheckTypeEnum.SLU_Str)
                                    Case Regulation.RegulationType.ITA05 : gammapsi = CType(lsitem.Combination, RegITA05_LoadCombinationRule).Psi0 * Me.Model.Regulations.RegulationCollection(Me.Model.CurrentRegulation).GetLoadGamma(lsitem, Favourable, Regulation.CheckTypeEnum.SLU_Str)
                                    Case Regulation.RegulationType.ITA08 : gammapsi = CType(lsitem.Combination, RegITA08_LoadCombinationRule).Psi0 * Me.Model.Regulations.RegulationCollection(Me.Model.CurrentRegulation).GetLoadGamma(lsitem, Favourable, Regulation.CheckTypeEnum.SLU_Str)
                                    Case Regulation.RegulationType.EU : gammapsi = CType(lsitem.Combination, RegEU_LoadCombinationRule).Psi0 * Me.Model.Regulations.RegulationCollection(Me.Model.CurrentRegulation).GetLoadGamma(lsitem, Favourable, Regulation.CheckTypeEnum.SLU_Str)
                                    Case Regulation.RegulationType.ITA18 : gammapsi = CType(lsitem.Combination, RegITA18_LoadCombinationRule).Psi0 * Me.Model.Regulations.RegulationCollection(Me.Model.CurrentRegulation).GetLoadGamma(lsitem, Favourable, Regulation.CheckTypeEnum.SLU_Str)
                                End Select
                            End If
                        End If
                    Case LoadCombination.CombinationTypeEnum.SLUGeo 'Condizioni SLU geotecnico
                        If lsitem.Condition.ConditionType = LoadCondition.TypeCodeEnum.Gravity Or lsitem.Condition.ConditionType = LoadCondition.TypeCodeEnum.StructuralPermanent Or lsitem.Condition.ConditionType = LoadCondition.TypeCodeEnum.NonStructuralPermanent Or lsitem.Condition.ConditionType = LoadCondition.TypeCodeEnum.NonStructuralPermanentDefined Then
                            ' SLUGeo follows the SLU rules but asks GetLoadGamma for the SLU_Geo
                            ' check.
                            gammapsi = Me.Model.Regulations.RegulationCollection(Me.Model.CurrentRegulation).GetLoadGamma(lsitem, Favourable, Regulation.CheckTypeEnum.SLU_Geo)
                        Else
                            If lsitem.Condition Is MainCondition Then
                                gammapsi = Me.Model.Regulations.RegulationCollection(Me.Model.CurrentRegulation).GetLoadGamma(lsitem, Favourable, Regulation.CheckTypeEnum.SLU_Geo)
                            Else
                                Select Case Me.Model.Regulations.RegulationCollection(Me.Model.CurrentRegulation).Type()
                                    Case Regulation.RegulationType.ITA03 : gammapsi = CType(lsitem.Combination, RegITA03_LoadCombinationRule).Psi0 * Me.Model.Regulations.RegulationCollection(Me.Model.CurrentRegulation).GetLoadGamma(lsitem, Favourable, Regulation.CheckTypeEnum.SLU_Geo)
                                    Case Regulation.RegulationType.ITA05 : gammapsi = CType(lsitem.Combination, RegITA05_LoadCombinationRule).Psi0 * Me.Model.Regulations.RegulationCollection(Me.Model.CurrentRegulation).GetLoadGamma(lsitem, Favourable, Regulation.CheckTypeEnum.SLU_Geo)
                                    Case Regulation.RegulationType.ITA08 : gammapsi = CType(lsitem.Combination, RegITA08_LoadCombinationRule).Psi0 * Me.Model.Regulations.RegulationCollection(Me.Model.CurrentRegulation).GetLoadGamma(lsitem, Favourable, Regulation.CheckTypeEnum.SLU_Geo)
                                    Case Regulation.RegulationType.EU : gammapsi = CType(lsitem.Combination, RegEU_LoadCombinationRule).Psi0 * Me.Model.Regulations.RegulationCollection(Me.Model.CurrentRegulation).GetLoadGamma(lsitem, Favourable, Regulation.CheckTypeEnum.SLU_Geo)
                                    Case Regulation.RegulationType.ITA18 : gammapsi = CType(lsitem.Combination, RegITA18_LoadCombinationRule).Psi0 * Me.Model.Regulations.RegulationCollection(Me.Model.CurrentRegulation).GetLoadGamma(lsitem, Favourable, Regulation.CheckTypeEnum.SLU_Geo)
                                End Select
                            End If
                        End If
                    Case LoadCombination.CombinationTypeEnum.ProRalsalix     'Condizioni pro-ralsalix
                        If lsitem.Condition.ConditionType = LoadCondition.TypeCodeEnum.Gravity Or lsitem.Condition.ConditionType = LoadCondition.TypeCodeEnum.StructuralPermanent Or lsitem.Condition.ConditionType = LoadCondition.TypeCodeEnum.NonStructuralPermanent Or lsitem.Condition.ConditionType = LoadCondition.TypeCodeEnum.NonStructuralPermanentDefined Then
                            gammapsi = 1.0
                        Else
                            ' In ProRalsalix every variable condition takes Psi2seismic, whatever
                            ' MainCondition is.
                            Select Case Me.Model.Regulations.RegulationCollection(Me.Model.CurrentRegulation).Type()
                                Case Regulation.RegulationType.ITA03 : gammapsi = CType(lsitem.Combination, RegITA03_LoadCombinationRule).Psi2seismic
                                Case Regulation.RegulationType.ITA05 : gammapsi = CType(lsitem.Combination, RegITA05_LoadCombinationRule).Psi2seismic
                                Case Regulation.RegulationType.ITA08 : gammapsi = CType(lsitem.Combination, RegITA08_LoadCombinationRule).Psi2seismic
                                Case Regulation.RegulationType.EU : gammapsi = CType(lsitem.Combination, RegEU_LoadCombinationRule).Psi2seismic
                                Case Regulation.RegulationType.ITA18 : gammapsi = CType(lsitem.Combination, RegITA18_LoadCombinationRule).Psi2seismic
                            End Select
                        End If
                    ' Any other combination type raises run-time error 200.
                    Case Else : Error 200
                End Select
                ' With UsePsi False the factor is still chosen but ignored, for callers whose
                ' values already carry their coefficients.
                If UsePsi Then
                    v = v + gammapsi * value
                Else
                    v = v + value
                End If
            End If
        Next
        ' Returns 0 when no item matches and the own weight was not added.
        Return v
    End Function

    Public Overrides Sub CopyFrom(ByVal PF As PastableFormat)
        ' Base data is copied first; the casts below throw if PF is not a LoadSpan.
        Call MyBase.CopyFrom(PF)
        Dim lsi As LoadSpanItem
        ' If the source has no item list, the current Items is kept; otherwise a new collection of
        ' new LoadSpanItem objects built from the source items replaces it, so later adds or
        ' removals in one span do not change the other's list.
        If CType(PF, LoadSpan).Items IsNot Nothing Then
            Me.Items = New LoadSpanItemCollection
            For Each lsi In CType(PF, LoadSpan).Items
                Me.Items.Add(New LoadSpanItem(lsi))
            Next
        End If
        Me.Show = CType(PF, LoadSpan).Show
        Me.ShowItem = CType(PF, LoadSpan).ShowItem
    End Sub
    ''' <summary>
    ''' Search for a specified condition among loadspan items.
    ''' </summary>
    ''' <param name="lc">The condition searched</param>
    ''' <returns>TRUE if the specified condition is found in loadspan items. Returns FALSE otherwise</returns>
    ''' <remarks></remarks>
    Public Function Uses(ByVal lc As LoadCondition) As Boolean
        Dim lsi As LoadSpanItem
        For Each lsi In Me.Items
            ' Compares by reference, so an equal but distinct condition object is not found; an
            ' empty Items gives False.
            If lsi.Condition Is lc Then Return True
        Next
        Return False
    End Function
End Class
''' <summary>
''' Represents a collection of load spans.
''' </summary>
''' <remarks></remarks>
Public Class LoadSpanCollection : Inherits CollectionBase
    Public Sub Add(ByVal LoadSpan As LoadSpan)
        List.Add(LoadSpan)
        ' Index records the position in the list; Remove renumbers after a deletion so Index keeps
        ' matching it.
        LoadSpan.Index = List.Count - 1
        ' When the span's model manages colors, every span in the collection is recolored, not
        ' only the new one.
        If LoadSpan.Model.AutoManageColors Then Me.RearrangeColors(LoadSpan.Model.ColorDispenser, LoadSpan)
    End Sub
    Default Public Property LoadSpanCollection(ByVal index As Integer) As LoadSpan
        Get
            Return CType(List.Item(index), LoadSpan)
        End Get
        Set(ByVal Value As LoadSpan)
            List.Item(index) = Value
        End Set
    End Property
    Public Sub Remove(ByVal index As Integer)
        ' An out-of-range index shows a dictionary message and leaves the collection unchanged.
        If (index > Count - 1 Or index < 0) Then
            ShowMessage.MessageBox(Language.GetFromDictionary("LoadSpanCollection", "LoadSpanCollection_Msg001"), "3DMacro", MessageBoxButtons.OK)
            Exit Sub
        End If
        List.RemoveAt(index)
        Dim i As Integer
        ' Renumbers the spans that shifted down; for example removing index 1 from four spans
        ' gives the former spans 2 and 3 the indexes 1 and 2.
        For i = index To List.Count - 1 Step 1
            Me.LoadSpanCollection(i).Index = i
        Next
    End Sub
    ''' <summary>
    ''' Assigns new colors to the collection based on a ColorDispenser
    ''' </summary>
    ''' <param name="d">Color dispenser</param>
    ''' <remarks></remarks>
    Sub RearrangeColors(ByVal d As ColorDispenser, ByVal LoadSpan As LoadSpan)
        Dim doption As ColorDispenser.DispenserOptions
        Dim i As Integer
        For i = 0 To Count - 1
            ' The color depends only on position i; doption is never assigned, so its default
            ' value is passed to the dispenser.
            Me.LoadSpanCollection(i).MyColor = d.GetColor(i, doption)
        Next
    End Sub
    Public Function IsUsed(ByVal lc As LoadCondition, Optional ByVal SearchOnlyInUsedLoads As Boolean = False) As Boolean
        Dim ls As LoadSpan
        ' A Gravity condition always counts as used, even when the collection is empty.
        If lc.ConditionType = LoadCondition.TypeCodeEnum.Gravity Then Return True
        For Each ls In Me.List
            If SearchOnlyInUsedLoads Then
                ' With SearchOnlyInUsedLoads, spans whose IsUsedNoCopy is False are skipped by
                ' jumping to NextOne.
                If ls.IsUsedNoCopy() = False Then GoTo NextOne
            End If
            If ls.Uses(lc) Then Return True
NextOne:
        Next
        Return False
    End Function
End Class
