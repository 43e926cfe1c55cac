''' <summary>
''' Keeps at most one instance of each of six detail forms, created on demand. The ctor methods
''' build their form only while the matching field is still Nothing, so repeated calls leave the
''' same instance in the public field. Dispose resets all six fields, so the next ctor calls build
''' new forms.
''' </summary>
Public Class FormatRepositories
    Public Repository As frmDetailsOnElementTemplates = Nothing
    Public RepSections As frmDetailsOnFrameSections
    Public RepCAM As frmDetailsOnCAMTemplates = Nothing
    Public RepMaterials As frmDetailsOnMaterials = Nothing
    Public RepFiber As frmDetailsOnFiberTemplates = Nothing
    Public RepTerreinThrust As frmDetailsOnTerrainThrustTemplates = Nothing

    Public Sub ctorRepository()
        If Repository Is Nothing Then Repository = New frmDetailsOnElementTemplates()
    End Sub
    Public Sub ctorRepCAM()
        If RepCAM Is Nothing Then RepCAM = New frmDetailsOnCAMTemplates
    End Sub
    Public Sub ctorRepMaterials()
        If RepMaterials Is Nothing Then RepMaterials = New frmDetailsOnMaterials()
    End Sub
    Public Sub ctorRepFiber()
        If RepFiber Is Nothing Then RepFiber = New frmDetailsOnFiberTemplates()
    End Sub
    Public Sub ctorRepReinforcementNodi()
    End Sub
    Public Sub ctorRepSections()
        If RepSections Is Nothing Then RepSections = New frmDetailsOnFrameSections
    End Sub
    Public Sub ctorRepTerrainThrust()
        If RepTerreinThrust Is Nothing Then RepTerreinThrust = New frmDetailsOnTerrainThrustTemplates()
    End Sub
    ''' <summary>
    ''' Only the references are cleared. The forms get no Dispose call here, and each ctor method
    ''' builds a fresh instance on its next call.
    ''' </summary>
    Public Sub Dispose()
        Repository = Nothing
        RepCAM = Nothing
        RepMaterials = Nothing
        RepFiber = Nothing
        RepSections = Nothing
        RepTerreinThrust = Nothing
    End Sub
End Class
