' Keeps an ordered list of limit-state definitions whose Index fields track their list positions.
' Add and Remove keep those indexes in step. Return period Tr is used to pick the highest limit
' state, either among those marked for assessment or among all of them. GetHigherOrderString sorts
' every item by Tr and lists the ones after a given item. Lookups by name or by out-of-plane role
' return the first match, or Nothing.
Imports ThemeManagementUI
Imports lang3dm
Public Class LimitStateDefinitionCollection
    Inherits CollectionBase
    Public Sub Add(ByVal LimitStateDefinition As LimitStateDefinition)
        List.Add(LimitStateDefinition)
        ' Set its index
        LimitStateDefinition.Index = List.Count - 1
    End Sub
    Public Sub Remove(ByVal index As Integer)
        ' An out-of-range index shows a message instead of removing anything.
        If (index > Count - 1) Or (index < 0) Then
            ShowMessage.MessageBox(Language.GetFromDictionary("LimitStateDefinitionCollection", "LimitStateDefinitionCollection_Msg001"), "3DMacro", MessageBoxButtons.OK)
        Else
            List.RemoveAt(index)
            ' Items after the removed one move down by one, so their indexes are renumbered from
            ' the removed position onward.
            For i As Integer = index To List.Count - 1
                CType(List.Item(i), LimitStateDefinition).Index = i
            Next i
        End If
    End Sub
    Public Default ReadOnly Property Item(ByVal index As Integer) As LimitStateDefinition
        Get
            Return CType(List.Item(index), LimitStateDefinition)
        End Get
    End Property
    Public Property LimitStateDefinitionCollection(ByVal index As Integer) As LimitStateDefinition
        Get
            Return CType(List.Item(index), LimitStateDefinition)
        End Get
        Set(ByVal Value As LimitStateDefinition)
            List.Item(index) = Value
        End Set
    End Property

    Public Function GetHigherOrderString(ByVal lsd As LimitStateDefinition) As String
        Dim l As New SortedList(Of Single, LimitStateDefinition)
        Dim cg As Single = 0.0F
        For Each ls As LimitStateDefinition In List
            ' A repeated Tr triggers a warning and is nudged upward, and the change is written
            ' back to the item itself. The step cg grows with each clash across the whole loop, so
            ' later clashes move by larger amounts.
            Do While l.ContainsKey(ls.Tr)
                ShowMessage.ShowMsg(Language.GetFromDictionary("LimitStateDefinitionCollection", "LimitStateDefinitionCollection_Warning") + ls.Name +
                        Language.GetFromDictionary("LimitStateDefinitionCollection", "LimitStateDefinitionCollection_Msg002"))
                cg += 0.01F
                ls.Tr += cg
            Loop
            l.Add(ls.Tr, ls)
        Next
        ' If lsd's Tr is not in the sorted list, IndexOfKey gives -1, so the loop starts at 0 and
        ' lists every name.
        Dim indice As Integer = l.IndexOfKey(lsd.Tr) + 1
        Dim s As String = ""
        ' cerco gli stati limite successivi con Tr maggiore
        For i As Integer = indice To l.Count - 1
            ' For example, with Tr values 50, 475 and 975 and lsd at 475, the result is just the
            ' name of the 975 item.
            s += l.Values(i).Name + "; "
        Next i
        ' Drops the trailing "; " separator.
        If s <> "" Then s = Left(s, Len(s) - 2)

        Return s
    End Function
    Public Function GetHigherOrder() As LimitStateDefinition
        Dim c As Integer = 0
        Dim iMax As Integer = 0
        Dim TrMax As Single = 0
        For Each ls As LimitStateDefinition In List
            ' The strict < keeps the first item on ties. If no item qualifies, iMax stays 0 and
            ' the first item is returned.
            If TrMax < ls.Tr AndAlso ls.MustBeConsideredForAssessment = LimitState.LDToBeConsidered.ToBeConsidered Then
                TrMax = ls.Tr
                iMax = c
            End If
            c += 1
        Next
        Return Me.LimitStateDefinitionCollection(iMax)
    End Function
    Public Function GetHigherOrderAmongstAll() As LimitStateDefinition
        Dim c As Integer = 0
        Dim iMax As Integer = 0
        Dim TrMax As Single = 0
        For Each ls As LimitStateDefinition In List
            ' Same selection as GetHigherOrder, but with no assessment filter.
            If TrMax < ls.Tr Then
                TrMax = ls.Tr
                iMax = c
            End If
            c += 1
        Next
        Return Me.LimitStateDefinitionCollection(iMax)
    End Function
    Public Function FindLimitState(ByVal name As String) As LimitStateDefinition
        For Each ls As LimitStateDefinition In List
            ' Names are compared exactly with =, and the first match wins.
            If ls.Name = name Then
                Return ls
            End If
        Next
        Return Nothing
    End Function

    Function IsRSL_inUse() As Boolean
        For Each item As LimitStateDefinition In List
            ' True as soon as any enabled item uses spectrum data for the base regulation type.
            If (item.Enabled AndAlso item.UseSpectrumData(Regulation.RegulationType.baseclass)) Then Return True
        Next
        Return False
    End Function
    Public Function FindLSByOutOfPlaneRole(oopr As LimitStateDefinition.OutOfPlaneRoleEnum) As LimitStateDefinition
        For Each ls As LimitStateDefinition In List
            If ls.OutOfPlaneRole = oopr Then
                Return ls
            End If
        Next
        Return Nothing

    End Function
End Class
