' Holds SimpleBody objects in the inherited List, with index-checked removal, typed indexed
' access, identity search and a merge that skips duplicates. Union relies on AddIfNotPresent, so
' only bodies that are newly added get their CBody reassigned.
Option Strict Off
Option Explicit On

Public Class SimpleBodyCollection
	Inherits ElementCollectionBase
	
	
	Public Sub Add(ByVal SimpleBody As SimpleBody)
		
		List.Add(SimpleBody)
		
	End Sub
	
	
    ''' <summary>
    ''' An index outside 0 to Count-1 shows a localized message and returns without removing
    ''' anything; on an empty collection every index is rejected.
    ''' </summary>
    Public Sub Remove(ByVal index As Integer)
        ' Check to see if there is an element at the supplied index. 
        If (index > Count - 1 Or index < 0) Then
            ' If no element exists then show this message. 
            ThemeManagementUI.ShowMessage.MessageBox(lang3dm.Language.GetFromDictionary("SimpleBodyCollection", "SimpleBodyCollection_Msg001"), "3DMacro", MessageBoxButtons.OK)
            Exit Sub
        End If

        List.RemoveAt(index)
    End Sub

    Default Public Property SimpleBodyCollection(ByVal index As Integer) As SimpleBody
        Get
            Return DirectCast(List(index), SimpleBody)
        End Get
        Set(ByVal Value As SimpleBody)
            List(index) = Value
        End Set
    End Property


    ''' <summary>
    ''' Compares by reference with Is, so an equal but distinct object is not found; returns -1 when
    ''' the body is absent.
    ''' </summary>
    Public Function Find(ByVal sb As SimpleBody) As Integer

        Dim i As Integer

        For i = 0 To List.Count - 1
            If List(i) Is sb Then
                Return i
            End If
        Next

        Return -1

    End Function

    Public Function GetList() As List(Of SimpleBody)
        ' Builds a new list on each call, so adding to or removing from the result leaves the
        ' collection unchanged.
        Return (From x As SimpleBody In List Select x).ToList()
    End Function

    Public Function AddIfNotPresent(ByVal SimpleBody As SimpleBody) As Boolean

        If Not List.Contains(SimpleBody) Then
            Add(SimpleBody)
            Return True
        Else
            Return False
        End If
    End Function

    Public Sub Union(ByVal simplebodies As SimpleBodyCollection, ByVal cbody As CompoundBody)
        For Each sb As SimpleBody In simplebodies
            ' Bodies already present keep their existing CBody; only those actually added here are
            ' assigned cbody.
            If AddIfNotPresent(sb) Then
                sb.CBody = cbody
            End If
        Next
    End Sub
End Class
