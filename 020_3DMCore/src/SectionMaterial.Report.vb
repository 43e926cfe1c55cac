Partial Public Class SectionMaterial

    ''' <summary>
    ''' The material library the material belongs to, by kind: 0 HLE, 1 concrete, 2 steel (the
    ''' report (012) makes one combination table per library in use).
    ''' </summary>
    Public ReadOnly Property IdLibreria As Integer
        Get
            Return CInt(GetSectionMaterialType())
        End Get
    End Property

End Class
