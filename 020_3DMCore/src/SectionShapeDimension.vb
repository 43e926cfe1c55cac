''' <summary>
''' Pairs a translated label with its dimension line. CompositeOnly marks values, such as a cover,
''' that apply only to composite sections.
''' </summary>
Public Class SectionShapeDimension
    Public Description As String
    Public CompositeOnly As Boolean
    Public DimensionLine As SectionShapeDimensionLine
    Sub New(ByVal descr As String, Optional only_composite As Boolean = False)
        Me.Description = descr
        Me.CompositeOnly = only_composite
        Me.DimensionLine = New SectionShapeDimensionLine
    End Sub
End Class
