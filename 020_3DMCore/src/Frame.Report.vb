' Foundation-beam quantities the report (012, Report3DMacro.TablesCheckOutput) reads.
Partial Public Class Frame

    ''' <summary>
    ''' The material of the frame's section (Nothing without a section).
    ''' </summary>
    Public ReadOnly Property materiale As SectionMaterial
        Get
            Dim s As Section = GetSection()
            If s Is Nothing Then Return Nothing
            Return s.Material
        End Get
    End Property

    ''' <summary>
    ''' Width and length of the footing under a foundation beam (its FoundationTemplate), 0 without
    ''' one, and the height of the beam's section.
    ''' </summary>
    Public ReadOnly Property FoundationWidth As Single
        Get
            If FoundationFormat Is Nothing Then Return 0
            Return FoundationFormat.SubFoundationWidth
        End Get
    End Property

    Public ReadOnly Property FoundationDepth As Single
        Get
            If FoundationFormat Is Nothing Then Return 0
            Return FoundationFormat.SubFoundationLength
        End Get
    End Property

    Public ReadOnly Property FoundationHeight As Single
        Get
            Dim s As Section = GetSection()
            If s Is Nothing Then Return 0
            Return s.GetH()
        End Get
    End Property

    ''' <summary>
    ''' Eccentricity of the axial force across the footing at the first end, |Mz| / |N| in the
    ''' current step; 0 without axial force.
    ''' </summary>
    Public Function YEccentricity() As Single
        Dim n As Single = Math.Abs(CurrentForceXAxialExternal(0))
        If n = 0 Then Return 0
        Return Math.Abs(CurrentMomentZBendingExternal(0)) / n
    End Function

    ''' <summary>
    ''' Lever arms across the beam: half the section width for shear, half the footing width for
    ''' torsion.
    ''' </summary>
    Public Function DistYShearing() As Single
        Dim s As Section = GetSection()
        If s Is Nothing Then Return 0
        Return s.GetB() / 2
    End Function

    Public Function DistYTorsional() As Single
        Return FoundationWidth / 2
    End Function

    ''' <summary>
    ''' Footing check of a foundation beam: the axial force must fall inside the middle third of
    ''' the footing width (eccentricity at most width / 6, the whole base in compression). values
    ''' keeps the caller's captions (0..5) and gets the eccentricity (6) and "OK"/"NO" (7).
    ''' </summary>
    Public Function CalcCheckFondation1(ByRef values As String()) As Boolean
        Dim e As Single = YEccentricity()
        Dim ok As Boolean = e <= FoundationWidth / 6
        If values Is Nothing Then values = New String() {}
        If values.Length < 8 Then ReDim Preserve values(7)
        values(6) = BaseLyr.UtilBase.FormatStd(e)
        values(7) = If(ok, "OK", "NO")
        Return ok
    End Function

End Class
