''' <summary>
''' Shape family of the section of a frame drawn in the 3D modeller: B, H and V sections are
''' placed on the computational nodes, the others on the geometric nodes.
''' </summary>
Public Enum FrameSectionType
    B
    H
    V
End Enum

''' <summary>
''' A frame drawn in the 3D modeller (Modeler3D set), which also knows the shape family of its
''' section.
''' </summary>
Public Class Frame3D
    Inherits Frame

    Public SectionType As FrameSectionType

    Public Sub New(ByVal m As Model, ByVal w As Surface)
        MyBase.New(m, w)
    End Sub
End Class
