Imports _3DMCore

''' <summary>
''' The foundation as the geotechnical checks see it: built by ModelGeo.DoCheck from a line
''' foundation (its name, total length L and contact width B) and from the geotechnical data of its
''' trace (depth D of the base, slopes beta and alpha, stratigraphy, foundation type). DoCheck adds
''' the soil that stands for the stratigraphy in the bearing checks (TerrenoVerificaSLU). Lengths are
''' in cm, like the stratigraphy depths.
''' </summary>
Public Class Fondazione

    Public Model As Model
    Public lineFoundation As LineFoundation
    Public NomeFondazione As String
    Public L As Single
    Public B As Single
    Public D As Single
    Public beta As Single
    Public alpha As Single
    Public Stratigrafia As Stratigrafia
    Public TypeFoundation As ModelGeo.TypeFoundationEnum
    Public TerrenoVerificaSLU As Terreno

    Public Sub New(ByVal m As Model)
        Model = m
    End Sub

    Public Sub assegna(ByVal lineFoundation_ As LineFoundation, ByVal NomeFondazione_ As String, ByVal L_ As Single, ByVal B_ As Single,
                       ByVal D_ As Single, ByVal beta_ As Single, ByVal alpha_ As Single, ByVal Stratigrafia_ As Stratigrafia,
                       ByVal TypeFoundation_ As ModelGeo.TypeFoundationEnum)
        lineFoundation = lineFoundation_
        NomeFondazione = NomeFondazione_
        L = L_
        B = B_
        D = D_
        beta = beta_
        alpha = alpha_
        Stratigrafia = Stratigrafia_
        TypeFoundation = TypeFoundation_
    End Sub

End Class
