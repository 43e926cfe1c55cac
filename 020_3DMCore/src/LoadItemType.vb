''' <summary>
''' LoadItemType describes one kind of load item: a name, a spec category, an optional default
''' value, a read-only flag and an optional combination rule. LoadItemTypeCollection keeps each
''' type's Index equal to its list position, fills grid combo cells with type names filtered by
''' spec, and finds the first type of a given spec.
''' </summary>
Public Class LoadItemType
    ''' <summary>
    ''' FLArea.GetCondition treats Own and the three Permanent specs as permanent and all other
    ''' specs as variable.
    ''' </summary>
    Enum ItemSpecEnum
        [Own] = -1
        PermanentStructural = 0
        [Variable] = 1
        [Customized] = 2
        PermanentNonStructural = 3
        PermanentNonStructuralCD = 4
        WindPressure = 5
        TerrainThrust = 6
    End Enum
    Public Name As String           ' name of the type
    Public Description As String    ' second line of docs 
    Public Index As Integer
    Public Spec As ItemSpecEnum
    Public HasDefaultValue As Boolean
    Public DefaultValue As Single
    Public IsReadonly As Boolean

    Public Combination As LoadCombinationRule


    ''' <summary>
    ''' This overload always makes the type read-only. The combination rule stays Nothing until
    ''' SetCombination is called.
    ''' </summary>
    Public Sub New(ByVal name_ As String, ByVal description_ As String, ByVal spec_ As ItemSpecEnum, ByVal hasdefault_ As Boolean, ByVal default_ As Single)
        Name = name_
        Description = description_
        Spec = spec_
        HasDefaultValue = hasdefault_
        DefaultValue = default_
        Combination = Nothing
        IsReadonly = True
    End Sub


    ''' <summary>
    ''' Same as the five-argument overload, but the caller chooses the read-only flag.
    ''' </summary>
    Public Sub New(ByVal name_ As String, ByVal description_ As String, ByVal spec_ As ItemSpecEnum, ByVal hasdefault_ As Boolean, ByVal default_ As Single, ByVal IsReadonly_ As Boolean)
        Name = name_
        Description = description_
        Spec = spec_
        HasDefaultValue = hasdefault_
        DefaultValue = default_
        IsReadonly = IsReadonly_
        Combination = Nothing
    End Sub
    Public Sub SetCombination(ByVal lcr As LoadCombinationRule)
        Combination = lcr
    End Sub
End Class

Public Class LoadItemTypeCollection
    Inherits System.Collections.CollectionBase
    Public Sub New()
    End Sub
    Public Sub Add(ByVal FLType As LoadItemType)
        Me.List.Add(FLType)
        ' Index records the position at the time of the append.
        FLType.Index = List.Count - 1
    End Sub
    Default Public Property FLTypeCollection(ByVal index As Integer) As LoadItemType
        Get
            Return CType(List(index), LoadItemType)
        End Get
        Set(ByVal Value As LoadItemType)
            List(index) = Value
        End Set
    End Property
    ''' <summary>
    ''' An invalid index shows a message and returns. Otherwise the later entries are re-indexed to
    ''' their new positions.
    ''' </summary>
    Public Sub Remove(ByVal index As Integer)
        If index > Count - 1 Or index < 0 Then
            ThemeManagementUI.ShowMessage.MessageBox(lang3dm.Language.GetFromDictionary("LoadItemTypeCollection", "LoadItemTypeCollection_Msg001"), "3DMacro", System.Windows.Forms.MessageBoxButtons.OK)
            Return
        End If
        List.RemoveAt(index)
        For k As Integer = index To List.Count - 1
            Me.FLTypeCollection(k).Index = k
        Next k
    End Sub
    ''' <summary>
    ''' The cell is cleared first, and the optional custom entry goes at the top. Types with the
    ''' Customized spec are never listed, even when spec asks for them.
    ''' </summary>
    Public Sub AddToGridCombo(ByVal cell As System.Windows.Forms.DataGridViewComboBoxCell, ByVal spec As LoadItemType.ItemSpecEnum, Optional ByVal AddCustom As Boolean = False)
        cell.Items.Clear()
        If AddCustom Then cell.Items.Add(lang3dm.Language.GetFromDictionary("LoadItemTypeCollection", "LoadItemTypeCollection_Msg002"))
        For Each FLT As LoadItemType In List
            If FLT.Spec = spec AndAlso FLT.Spec <> LoadItemType.ItemSpecEnum.Customized Then
                cell.Items.Add(FLT.Name)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Searches in list order and returns Nothing when no type has this spec.
    ''' </summary>
    Public Function GetFirst(ByVal spec As LoadItemType.ItemSpecEnum) As LoadItemType
        For Each FLT As LoadItemType In List
            If FLT.Spec = spec Then
                Return FLT
            End If
        Next
        Return Nothing
    End Function
End Class
