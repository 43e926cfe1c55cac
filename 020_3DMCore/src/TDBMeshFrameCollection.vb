''' <summary>
''' Holds a typed list of TDBMeshFrame. CopyFrom clears this list and then adds the same object
''' references from other, so both collections share the items. RemoveObj removes only items that
''' are present.
''' </summary>
Public Class TDBMeshFrameCollection
    Inherits TDBObjectLineCollection
    Public Sub Add(ByVal TDBMeshFrame As TDBMeshFrame)
        List.Add(TDBMeshFrame)
    End Sub
    Default Public Property TDBMeshFrameCollection(ByVal index As Integer) As TDBMeshFrame
        Get
            Return List.Item(index)
        End Get
        Set(ByVal Value As TDBMeshFrame)
            List.Item(index) = Value
        End Set
    End Property
    Public Sub CopyFrom(ByVal other As TDBMeshFrameCollection)
        List.Clear()
        For Each o As TDBMeshFrame In other
            List.Add(o)
        Next
    End Sub

    Public Sub RemoveObj(ByVal obj As Object)
        If List.Contains(obj) Then
            List.Remove(obj)
        End If
    End Sub
End Class
