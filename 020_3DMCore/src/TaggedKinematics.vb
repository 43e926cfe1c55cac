' Stores the non-Nothing block kinematics of a section cut together with a level range, so they
' can later be pasted back onto a section cut's blocks.
Imports BaseLyr

Public Class TaggedKinematics
    Public Kinematics As KinematicsCollection
    Public LevelMin, LevelMax As Single

    Public Sub New(ByVal min As Single, ByVal max As Single, ByVal SectionCut As SectionCut)
        LevelMin = min
        LevelMax = max
        Kinematics = New KinematicsCollection
        For i As Integer = 0 To SectionCut.Blocks.Count - 1
            If SectionCut.Blocks(i).Kinematics IsNot Nothing Then
                Kinematics.Add(SectionCut.Blocks(i).Kinematics)
            End If
        Next
    End Sub

    Public Sub PasteTo(ByVal SectionCut As SectionCut)
        ' Assignment goes by position up to the shorter count. Blocks skipped at capture because
        ' they had no kinematics shift the stored order.
        For i As Integer = 0 To Min(SectionCut.Blocks.Count - 1, Kinematics.Count - 1)
            SectionCut.Blocks(i).Kinematics = Kinematics(i)
        Next
    End Sub

End Class
