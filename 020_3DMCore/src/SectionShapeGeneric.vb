''' <summary>
''' Represents a section whose properties are entered as numbers rather than derived from geometry.
''' Sett stores the values in public fields, and the area, inertia and plastic overrides return
''' those fields while ignoring the Section argument. The description is a fixed string and the
''' dimension collection stays empty, so there are no dimensions to edit.
''' </summary>
Public Class SectionShapeGeneric
    Inherits SectionShape

    ''' <summary>
    ''' Holds the area, the two inertias and the plastic moduli for each side of each axis, as
    ''' passed to Sett.
    ''' </summary>
    Public A As Single
    Public I2 As Single
    Public I3 As Single
    Public W2pos As Single
    Public W3pos As Single
    Public W2neg As Single
    Public W3neg As Single

    Public Sub New()
        Me.Description = "Generica"
        Me.Dimensions = New SectionShapeDimensionCollection()
    End Sub

    ''' <summary>
    ''' Returns the stored value unchanged, so it is 0 until Sett or a direct field assignment sets
    ''' it.
    ''' </summary>
    Public Overrides Function Area(s As Section) As Single
        Return A
    End Function

    Public Overrides Function InertiaX(s As Section) As Single
        Return I2
    End Function

    Public Overrides Function InertiaY(s As Section) As Single
        Return I3
    End Function

    Public Overrides Function PlasticXPos(s As Section) As Single
        Return W2pos
    End Function

    Public Overrides Function PlasticYPos(s As Section) As Single
        Return W3pos
    End Function

    Public Overrides Function PlasticXNeg(s As Section) As Single
        Return W2neg
    End Function

    Public Overrides Function PlasticYNeg(s As Section) As Single
        Return W3neg
    End Function

    ''' <summary>
    ''' Copies the seven property values into the fields that the overrides return.
    ''' </summary>
    Public Sub Sett(ByVal Area_ As Single, ByVal I2_ As Single, ByVal I3_ As Single, ByVal W2pos_ As Single, ByVal W3pos_ As Single, ByVal W2neg_ As Single, ByVal W3neg_ As Single, ByVal Mass_ As Single, ByVal SW_ As Single)
        Me.A = Area_
        Me.I2 = I2_
        Me.I3 = I3_
        Me.W2pos = W2pos_
        Me.W3pos = W3pos_
        Me.W2neg = W2neg_
        Me.W3neg = W3neg_
    End Sub

End Class
