''' <summary>
''' Holds a typed list of TDBGeometryFrame over the inherited List. CommonFormat returns the
''' FrameTemplate that every frame shares as the same instance. It returns Nothing when the list is
''' empty or when any frame holds a different object, even one with equal content. GetLastIndex
''' returns -1 for an empty list, and RemoveObj ignores frames that are not present.
''' </summary>
Public Class TDBGeometryFrameCollection
    Inherits TDBObjectLineCollection
    Public Sub Add(ByVal TDBGeometryFrame As TDBGeometryFrame)
        List.Add(TDBGeometryFrame)
    End Sub
    Default Public Property TDBGeometryFrameCollection(ByVal index As Integer) As TDBGeometryFrame
        Get
            Return List.Item(index)
        End Get
        Set(ByVal Value As TDBGeometryFrame)
            List.Item(index) = Value
        End Set
    End Property
    Function CommonFormat() As FrameTemplate
        If List.Count = 0 Then
            Return Nothing
        Else
            Dim Fmt As FrameTemplate = Me(0).Format
            If List.Count = 1 Then
                Return Fmt
            End If
            For i = 1 To List.Count - 1
                If Me(i).Format IsNot Fmt Then
                    Return Nothing
                End If
            Next
            Return Fmt
        End If
    End Function
    Function GetLastIndex() As Integer
        If List.Count > 0 Then
            Return List.Count - 1
        Else
            Return -1
        End If
    End Function
    Public Sub RemoveObj(ByVal gf As TDBGeometryFrame)
        If List.Contains(gf) Then
            List.Remove(gf)
        End If
    End Sub
End Class
