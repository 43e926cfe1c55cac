Imports BaseLyr

''' <summary>
''' A masonry type of a regulation's table: its name, picture and texture, the ranges of E, G,
''' fm and tau0, the specific weight w, and the correction factors each regulation's type
''' defines (RegITA03_, RegITA05_, RegITA08_, RegITA18_, RegEU_MasonryTypology).
''' Index is its position in the regulation's MasonryTypologyCollection.
''' </summary>
Public MustInherit Class MasonryTypology
    Public Index As Integer
    Public Description As String
    Public Brief As String
    Public Image As System.Drawing.Image
    ''' <summary>Built from Image the first time a material of this type is drawn.</summary>
    Public Texture As dxi.TextureWithScale
    Public txWidth As Single
    Public txHeight As Single

    Public Emin As Single
    Public Emax As Single
    Public Gmin As Single
    Public Gmax As Single
    Public fmmin As Single
    Public fmmax As Single
    Public tau0min As Single
    Public tau0max As Single
    Public w As Single

    ''' <summary>
    ''' The correction factor of the masonry's strength for the given improvement.
    ''' </summary>
    Public MustOverride Function GetCC(ByVal id As Regulation.CCIDEnum) As Single

    ''' <summary>
    ''' True when this type defines the factor GetCC returns for the id.
    ''' </summary>
    Public MustOverride Function IsValidCC(ByVal id As Regulation.CCIDEnum) As Boolean

    ''' <summary>
    ''' The wall type of the reinforcement rules; a type of a regulation that has none gives
    ''' NONDEFINITO.
    ''' </summary>
    Public Overridable Function GetTipoMuroDalteren() As TipoMuroDalterenEnum
        Return TipoMuroDalterenEnum.NONDEFINITO
    End Function

End Class
