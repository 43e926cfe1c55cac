''' <summary>
''' Ordered list of DownloadElement items of an edge or of a line load.
''' </summary>
Public Class DownloadElementCollection
    Inherits CollectionBase

    Public Sub Add(ByVal d As DownloadElement)
        MyBase.List.Add(d)
    End Sub

    ''' <summary>
    ''' Adds d unless an entry for the same element is already there.
    ''' </summary>
    Public Sub AddIfNotPresent(ByVal d As DownloadElement)
        For Each de As DownloadElement In MyBase.List
            If de.Element Is d.Element Then Exit Sub
        Next
        MyBase.List.Add(d)
    End Sub

    Public Sub Remove(ByVal d As DownloadElement)
        MyBase.List.Remove(d)
    End Sub

    Default Public Property DownloadElementCollection(ByVal index As Integer) As DownloadElement
        Get
            Return MyBase.List.Item(index)
        End Get
        Set(ByVal Value As DownloadElement)
            MyBase.List.Item(index) = Value
        End Set
    End Property

    ''' <summary>
    ''' Number of entries that have an element, the ones that are written to the file.
    ''' </summary>
    Public Function CountValid() As Integer
        Dim n As Integer = 0
        For Each de As DownloadElement In MyBase.List
            If de.Element IsNot Nothing Then n += 1
        Next
        Return n
    End Function
End Class
