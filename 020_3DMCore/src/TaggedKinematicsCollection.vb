''' <summary>
''' A typed list of TaggedKinematics whose Find returns the first entry whose level range contains a
''' given level, or a section cut's level.
''' </summary>
Public Class TaggedKinematicsCollection
    Inherits CollectionBase

    Public Sub Add(ByVal TaggedKinematics As TaggedKinematics)
        Me.List.Add(TaggedKinematics)
    End Sub

    Default Public Property TaggedKinematicsCollection(ByVal index As Integer) As TaggedKinematics
        Get
            Return Me.List.Item(index)
        End Get
        Set(ByVal Value As TaggedKinematics)
            Me.List.Item(index) = Value
        End Set
    End Property

    ''' <summary>
    ''' The range is open below and closed above. A range of 0 to 300 matches 300 but not 0. When no
    ''' entry matches, Nothing is returned.
    ''' </summary>
    Public Function Find(ByVal level As Single) As TaggedKinematics
        For Each tk As TaggedKinematics In Me.List
            If level <= tk.LevelMax And level > tk.LevelMin Then
                Return tk
            End If
        Next
        Return Nothing
    End Function

    Public Function Find(ByVal SectionCut As SectionCut) As TaggedKinematics
        Return Find(SectionCut.Level)
    End Function

End Class
