''' <summary>
''' Holds lighting and material settings as plain Single arrays: four-component ambient, diffuse,
''' specular, position and material arrays, a three-component direction, and three shininess levels
''' of 0, 5 and 100. The constructor fills only the material defaults, for example an ambient of 0.7
''' on the first three components with 1 in the fourth, and an emission whose fourth component is 0.
''' ModelAmbient, Ambient, Diffuse, Specular, Position and Direction stay zero until their setters
''' run. Each setter writes its arguments in order, u1 into index 0, and no value is checked or
''' clamped.
''' </summary>
Public Class LightSettings
    Public ModelAmbient(3) As Single
    Public Ambient(3) As Single
    Public Diffuse(3) As Single
    Public Specular(3) As Single
    Public Position(3) As Single
    Public Direction(2) As Single
    Public no_mat(3) As Single
    Public mat_ambient(3) As Single
    Public mat_ambient_color(3) As Single
    Public mat_diffuse(3) As Single
    Public mat_specular(3) As Single
    Public mat_emission(3) As Single
    Public no_shininess As Single
    Public low_shininess As Single
    Public high_shininess As Single

    Public Sub New()
        no_mat(0) = 0.0
        no_mat(1) = 0.0
        no_mat(2) = 0.0
        no_mat(3) = 1.0

        mat_ambient(0) = 0.7
        mat_ambient(1) = 0.7
        mat_ambient(2) = 0.7
        mat_ambient(3) = 1.0
        mat_ambient_color(0) = 0.8
        mat_ambient_color(1) = 0.8
        mat_ambient_color(2) = 0.2
        mat_ambient_color(3) = 1.0
        mat_diffuse(0) = 0.1
        mat_diffuse(1) = 0.5
        mat_diffuse(2) = 0.8
        mat_diffuse(3) = 1.0
        mat_specular(0) = 1.0
        mat_specular(1) = 1.0
        mat_specular(2) = 1.0
        mat_specular(3) = 1.0

        no_shininess = 0.0
        low_shininess = 5.0
        high_shininess = 100.0

        mat_emission(0) = 0.3
        mat_emission(1) = 0.2
        mat_emission(2) = 0.2
        mat_emission(3) = 0.0
    End Sub
    Public Sub SetModelAmbient(ByVal u1 As Single, ByVal u2 As Single, ByVal u3 As Single, ByVal u4 As Single)
        ModelAmbient(0) = u1
        ModelAmbient(1) = u2
        ModelAmbient(2) = u3
        ModelAmbient(3) = u4
    End Sub
    Public Sub SetAmbient(ByVal u1 As Single, ByVal u2 As Single, ByVal u3 As Single, ByVal u4 As Single)
        Ambient(0) = u1
        Ambient(1) = u2
        Ambient(2) = u3
        Ambient(3) = u4
    End Sub
    Public Sub SetDiffuse(ByVal u1 As Single, ByVal u2 As Single, ByVal u3 As Single, ByVal u4 As Single)
        Diffuse(0) = u1
        Diffuse(1) = u2
        Diffuse(2) = u3
        Diffuse(3) = u4
    End Sub
    Public Sub SetSpecular(ByVal u1 As Single, ByVal u2 As Single, ByVal u3 As Single, ByVal u4 As Single)
        Specular(0) = u1
        Specular(1) = u2
        Specular(2) = u3
        Specular(3) = u4
    End Sub
    Public Sub SetPosition(ByVal u1 As Single, ByVal u2 As Single, ByVal u3 As Single, ByVal u4 As Single)
        Position(0) = u1
        Position(1) = u2
        Position(2) = u3
        Position(3) = u4
    End Sub
    Public Sub SetDirection(ByVal u1 As Single, ByVal u2 As Single, ByVal u3 As Single)
        Direction(0) = u1
        Direction(1) = u2
        Direction(2) = u3
    End Sub
End Class
