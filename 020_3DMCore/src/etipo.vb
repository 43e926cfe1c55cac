''' <summary>
''' Kinds of the elements a spring belongs to or faces, as Spring reads them from the elements'
''' Type: panel (with or without an opening), frame (telaio), interface (intradosso), foundation
''' beam, and the spring and vertex themselves. The values are the elements' ElementType codes.
''' </summary>
Public Enum etipo As Integer
    Cpanel = ElementType.Panel
    Cpanelhole = ElementType.Panel
    Ctelaio = ElementType.Frame
    Cintradosso = ElementType.Interface
    CFoundationBeam = ElementType.FoundationSimBeam
    CSpring = ElementType.Spring
    CVertexData = ElementType.Vertex
End Enum
