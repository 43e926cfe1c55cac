' Describes an interface by two 2D end points, a 2D normal and two spring references, and keeps
' such records in a typed CollectionBase list. The list supports adding, reading or replacing by
' position, removing by index, and finding the first record whose _Interface is a given object,
' with -1 when none matches.
Imports System.Windows.Forms
Imports BaseLyr

Public Class VertexInterfaceInfo
    Public _Interface As _Interface
    Public Point0, Point1 As Vector2F
    Public n As Vector2F
    ''' <summary>
    ''' Neither constructor sets the spring references, so both stay 0 until the caller assigns
    ''' them.
    ''' </summary>
    Public SpringReferenceStart As Integer
    Public SpringReferenceEnd As Integer


    Public Sub New(ByVal int As _Interface, ByVal p0 As Vector2F, ByVal p1 As Vector2F, ByVal norm As Vector2F)
        _Interface = int
        ' Building new Vector2F values from the coordinates means the stored points are not the
        ' caller's p0 and p1 objects.
        Point0 = New Vector2F(p0.x, p0.y)
        Point1 = New Vector2F(p1.x, p1.y)
        n = New Vector2F(norm)
    End Sub
    ''' <summary>
    ''' The Vector3F overload keeps only x and y, so the z coordinate of each end point is
    ''' discarded.
    ''' </summary>
    Public Sub New(ByVal int As _Interface, ByVal p0 As Vector3F, ByVal p1 As Vector3F, ByVal norm As Vector2F)
        _Interface = int
        Point0 = New Vector2F(p0.x, p0.y)
        Point1 = New Vector2F(p1.x, p1.y)
        n = New Vector2F(norm)
    End Sub

End Class


Public Class VertexInterfaceInfoCollection
    Inherits CollectionBase

    Public Sub Add(ByVal VertexInterfaceInfo As VertexInterfaceInfo)
        List.Add(VertexInterfaceInfo)
    End Sub

    Public Sub Remove(ByVal index As Integer)
        ' An index equal to Count or below zero only shows a localized message and returns, so
        ' callers cannot tell that nothing was removed.
        If (index > Count - 1) Or (index < 0) Then
            ThemeManagementUI.ShowMessage.MessageBox(lang3dm.Language.GetFromDictionary("VertexInterfaceInfoCollection", "VertexInterfaceInfoCollection_Msg001"), "3DMacro", System.Windows.Forms.MessageBoxButtons.OK)
            Exit Sub
        Else
            List.RemoveAt(index)
        End If
    End Sub

    Default Public Property VertexInterfaceInfoCollection(ByVal index As Integer) As VertexInterfaceInfo
        Get
            Return CType(List.Item(index), VertexInterfaceInfo)
        End Get
        Set(ByVal Value As VertexInterfaceInfo)
            List.Item(index) = Value
        End Set
    End Property

    Public Function FindInterface(ByVal int As _Interface) As Integer
        For i As Integer = 0 To List.Count - 1
            ' The match is by reference and the scan runs from index 0, so duplicates yield the
            ' lowest index.
            If VertexInterfaceInfoCollection(i)._Interface Is int Then
                Return i
            End If
        Next
        Return -1
    End Function
End Class
