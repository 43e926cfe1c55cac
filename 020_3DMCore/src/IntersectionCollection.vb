' Groups the intersections found along one segment of a subject element, which is identified by
' the element, a sub-element index and two node indices. Besides typed add, remove and indexing,
' the collection counts the frames that fully interact and sums the length of the pressure-type
' intersections.
Imports System.Windows.Forms
Imports lang3dm

Public Class IntersectionCollection
    Inherits ElementCollectionBase

    Public SubjectElement As WallElement
    Public SubjectElementary As Integer
    Public SubjectNode(1) As Integer    'numero di indice del nodo

    Sub New(ByVal el As WallElement, ByVal n0 As Integer, ByVal n1 As Integer)
        SubjectElement = el
        SubjectElementary = 0
        SubjectNode(0) = n0
        SubjectNode(1) = n1
    End Sub
    Sub New(ByVal el As WallElement, ByVal subel As Integer, ByVal n0 As Integer, ByVal n1 As Integer)
        SubjectElement = el
        SubjectElementary = subel
        SubjectNode(0) = n0
        SubjectNode(1) = n1
    End Sub
    Public Sub Add(ByVal Intersection As Intersection)
        List.Add(Intersection)
    End Sub
    Public Sub Remove(ByVal index As Integer)
        ' Verifica se l'indice dell'elemento è valido 
        If (index > Count - 1 Or index < 0) Then
            ThemeManagementUI.ShowMessage.MessageBox(Language.GetFromDictionary("IntersectionCollection", "IntersectionCollection_Msg001"), "3DMacro", MessageBoxButtons.OK)
            Exit Sub
        Else
            List.RemoveAt(index)
        End If
    End Sub
    Default Public Property IntersectionCollection(ByVal index As Integer) As Intersection
        Get
            Return CType(List.Item(index), Intersection)
        End Get
        Set(ByVal Value As Intersection)
            List.Item(index) = Value
        End Set
    End Property
    Public Function CountInteractingFrames() As Integer
        Dim inter As Intersection
        Dim nf As Integer = 0
        For Each inter In Me.List
            ' AndAlso matters here, because the cast to Frame is attempted only after the type
            ' check has passed.
            If inter.Element.Type = Model.elemFrame AndAlso CType(inter.Element, Frame).GetInteraction() Then nf += 1
        Next
        CountInteractingFrames = nf
    End Function
    Public Function GetPLen()
        Dim inter As Intersection
        Dim length As Single = 0
        For Each inter In Me.List
            ' Only pressure-type lengths are summed. A panel of length 1.5, a body of length 2.0
            ' and an interacting frame give 3.5. An element of an unsupported type makes
            ' Interaction raise error 200 at this point.
            If inter.Interaction() = Intersection.InteractionType.P Then length += inter.Len()
        Next
        GetPLen = length
    End Function

End Class
