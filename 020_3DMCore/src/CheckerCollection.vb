' Holds Checker objects in a typed list built on CollectionBase, with add, bounds-checked removal
' and indexed get and set. Two lookups scan the list for the checker whose envelope refers to a
' given LimitStateDefinition or AUStatic.
Imports lang3dm
Imports ThemeManagementUI
Public Class CheckerCollection
    Inherits System.Collections.CollectionBase

    Public Sub Add(ByVal Checker As Checker)

        List.Add(Checker)

    End Sub

    Public Sub Remove(ByVal index As Integer)
        ' An out-of-range index shows a localized message box and removes nothing; with Count 3,
        ' indexes 3 and -1 are refused.
        If index > Count - 1 Or index < 0 Then
            ShowMessage.MessageBox(Language.GetFromDictionary("CheckerCollection", "CheckerCollection_Msg001"), "3DMacro", System.Windows.Forms.MessageBoxButtons.OK)
            'Index out of range
        Else
            List.RemoveAt(index)
        End If
    End Sub

    Default Public Property CheckerCollection(ByVal index As Integer) As Checker
        Get

            Return CType(List(index), Checker)

        End Get
        Set(ByVal Value As Checker)

            List(index) = Value

        End Set
    End Property


    ''' <summary>
    ''' Matches by reference, returning the first hit in list order or Nothing.
    ''' </summary>
    Public Function GetEnvelope(lsd As LimitStateDefinition) As Checker
        For Each c As Checker In List
            If c.EnvelopeLimitStateDefinition Is lsd Then
                Return c
            End If
        Next
        Return Nothing
    End Function
    Public Function GetEnvelope(aus As AUStatic) As Checker
        For Each c As Checker In List
            If c.EnvelopeSLUAnalysis Is aus Then
                Return c
            End If
        Next
        Return Nothing
    End Function

End Class
