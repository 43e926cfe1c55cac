Partial Public Class KinematicsCheckerCollection

    ''' <summary>
    ''' True when some checker holds, on either side, a mechanism whose kinematics is valid; the
    ''' report lists the out-of-plane checks of a wall only then.
    ''' </summary>
    Public Function ContainsValid() As Boolean
        For Each kc As KinematicsChecker In List
            For Each side As KinCollection In {kc.KinematicsLeft, kc.KinematicsRight}
                If side Is Nothing Then Continue For
                For Each k As Kin In side
                    If k.Kinematics IsNot Nothing AndAlso k.Kinematics.IsValid Then Return True
                Next
            Next
        Next
        Return False
    End Function

End Class
