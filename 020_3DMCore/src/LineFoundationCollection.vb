' A typed list of LineFoundation elements kept in ElementCollectionBase's List, with index access,
' guarded removal and a sum of their lengths.
Imports ThemeManagementUI

Public Class LineFoundationCollection
    Inherits ElementCollectionBase

    Public Sub Add(ByVal LineFoundation As LineFoundation)
        List.Add(LineFoundation)
    End Sub

    ''' <summary>
    ''' An index below 0, or equal to or above Count, shows a message and leaves the list unchanged
    ''' instead of throwing.
    ''' </summary>
    Public Sub Remove(ByVal index As Integer)
        If index > Count - 1 Or index < 0 Then
            ShowMessage.MessageBox(lang3dm.Language.GetFromDictionary("LineFoundationCollection", "LineFoundationCollection_Msg001"), "3DMacro", MessageBoxButtons.OK)
            Exit Sub
        End If
        List.RemoveAt(index)
    End Sub

    Default Public Property LineFoundationCollection(ByVal index As Integer) As LineFoundation
        Get
            Return List(index)
        End Get
        Set(ByVal Value As LineFoundation)
            List(index) = Value
        End Set
    End Property

    ''' <summary>
    ''' Adds up GetLength over every element; an empty collection returns 0.
    ''' </summary>
    Public Function GetTotalLength() As Single
        Dim S As Single = 0.0#

        For Each E As LineFoundation In List
            S = S + E.GetLength()
        Next
        Return S
    End Function

End Class
