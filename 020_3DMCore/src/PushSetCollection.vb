''' <summary>
''' Typed list of PushSet objects built on CollectionBase. Lookups by wall reference, by name or by
''' AUStatic reference return the first match in list order, or Nothing (-1 for FindIndex). An
''' out-of-range Remove shows a message instead of throwing.
''' </summary>
Public Class PushSetCollection
    Inherits CollectionBase

    Public Sub Add(POvr As PushSet)
        List.Add(POvr)
    End Sub


    Public Sub Remove(index As Integer)
        ' Valid indexes are 0 to Count-1, so with Count 3, index 3 or -1 is rejected.
        If index > Count - 1 Or index < 0 Then
            ThemeManagementUI.ShowMessage.MessageBox(lang3dm.Language.GetFromDictionary("PushSetCollection", "PushSetCollection_Msg001"), "3DMacro", System.Windows.Forms.MessageBoxButtons.OK)
        Else
            List.RemoveAt(index)
        End If
    End Sub


    Default Public Property PushSetCollection(index As Integer) As PushSet
        Get
            Return CType(List(index), PushSet)
        End Get
        Set(Value As PushSet)
            List(index) = Value
        End Set
    End Property

    Public Function FindWall(w As Surface) As PushSet
        For Each POvr As PushSet In List
            ' Is compares references, so only the same Surface instance matches, not an equal
            ' copy.
            If POvr.SingleWall Is w Then Return POvr
        Next
        Return Nothing
    End Function

    Public Function Find(name As String) As PushSet
        For Each POvr As PushSet In List
            If POvr.Name = name Then Return POvr
        Next
        Return Nothing
    End Function

    Public Function Find(AUStatic As AUStatic) As PushSet
        For Each POvr As PushSet In List
            If POvr.AUStatic Is AUStatic Then Return POvr
        Next
        Return Nothing
    End Function

    Public Function FindIndex(name As String) As Integer
        For i As Integer = 0 To List.Count - 1
            ' List(i) is typed Object, so Name is resolved at run time.
            If List(i).Name = name Then Return i
        Next
        Return -1
    End Function

End Class
