''' <summary>
''' Base material shared by a section's regions and rebars. Hom gives the modular ratio, E divided
''' by the E of the section's reference material, or 1 when the section has none (200000 over 30000
''' gives about 6.67). The overridable queries default to a material that works in both compression
''' and tension, has no ultimate or yielding strain, and never yields.
''' </summary>
Public Class SBMaterial
    Public id As String
    Public Section As SBSection
    Public Rupture As Boolean
    Public E As Single

    Public Function Hom() As Single
        If Section.ReferenceMaterial Is Nothing Then
            Return 1
        End If
        Return E / Section.ReferenceMaterial.E
    End Function

    Public Overridable Function IsCompression() As Boolean
        Return True
    End Function

    Public Overridable Function IsTension() As Boolean
        Return True
    End Function

    Public Overridable Function HasUltimateEpsilon() As Boolean
        Return False
    End Function

    Public Overridable Function UltimateEpsilon() As Single
        Return 0
    End Function

    Public Overridable Function HasYieldingEpsilon() As Boolean
        Return False
    End Function

    Public Overridable Function YieldingEpsilon() As Single
        Return 0
    End Function

    Public Overridable Function Sigma(ByVal eps As Single) As Single

    End Function

    Public Overridable Function IsYielded() As Boolean
        Return False
    End Function

End Class
