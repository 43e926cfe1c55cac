' A typed list of LimitState objects built on CollectionBase. It supports lookup by state name, by
' definition name, or by the definition a regulation rates as higher order. Each lookup scans in
' insertion order and returns the first match, or Nothing or -1 when there is none.
Imports ThemeManagementUI

Public Class LimitStateCollection
    Inherits CollectionBase
    Public Sub New()
    End Sub
    Public Function Add(ByVal v As LimitState) As LimitState
        List.Add(v)
        Return v
    End Function
    ''' <summary>
    ''' An out-of-range index shows a message box and leaves the list unchanged, instead of letting
    ''' RemoveAt throw.
    ''' </summary>
    Public Sub Remove(ByVal index As Integer)
        'Controllo di validità
        If index > Count - 1 Or index < 0 Then
            ShowMessage.MessageBox(lang3dm.Language.GetFromDictionary("LimitStateCollection", "LimitStateCollection_Msg001"), "3DMacro", MessageBoxButtons.OK)
            Exit Sub
        End If
        List.RemoveAt(index)


    End Sub
    Default Public ReadOnly Property Item(ByVal index As Integer) As LimitState
        Get
            Return DirectCast(List(index), LimitState)
        End Get
    End Property
    ''' <summary>
    ''' Reads the same slots as the default Item property but also allows replacing an item in
    ''' place.
    ''' </summary>
    Public Property LimitStateCollection(ByVal index As Integer) As LimitState
        Get
            Return DirectCast(List(index), LimitState)
        End Get
        Set(ByVal Value As LimitState)
            List(index) = Value
        End Set
    End Property

    Public Function Find(ByVal name As String) As LimitState

        For Each v As LimitState In List
            If v.Name = name Then Return v

        Next
        Return Nothing

    End Function

    ''' <summary>
    ''' Return the first item with matching definition
    ''' </summary>
    ''' <param name="lsd"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Find(ByVal lsd As LimitStateDefinition) As LimitState
        ' Matching is by definition name, not by reference, so a state using an equal-named
        ' definition object also matches.
        For Each v As LimitState In List
            If v.LSD.Name = lsd.Name Then Return v
        Next
        Return Nothing
    End Function

    Public Function FindIndex(ByVal name As String) As Integer
        For n As Integer = 0 To List.Count - 1
            If List(n).Name = name Then Return n
        Next
        ' -1 means no state has that name.
        Return -1
    End Function


    ''' <summary>
    ''' The regulation picks the definition, and this method maps it to the first state whose
    ''' definition has the same name. It returns Nothing when this collection has no such state.
    ''' </summary>
    Public Function GetHigherOrderAmongstAll(ByVal reg As Regulation) As LimitState
        Dim lsd As LimitStateDefinition = reg.LimitStateDefinitions.GetHigherOrderAmongstAll
        For Each ls As LimitState In List
            If ls.LSD.Name = lsd.Name Then Return ls
        Next
        Return Nothing

    End Function
    Public Function GetHigherOrder(ByVal reg As Regulation) As LimitState
        Dim lsd As LimitStateDefinition = reg.LimitStateDefinitions.GetHigherOrder
        For Each ls As LimitState In List
            If ls.LSD.Name = lsd.Name Then Return ls
        Next
        Return Nothing

    End Function

End Class
