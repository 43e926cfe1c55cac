''' <summary>
''' Describes how a corner behaves: a mode (perfect, ineffective or custom), three quality factors
''' for traction, compression and sliding, an optional masonry material and angle-specific
''' overrides. Only SetCustom writes the factors and material, so SetPerfect and SetIneffective
''' leave earlier factor values in place.
''' </summary>
Public Class CornerQuality

    Public Ammors As TDBIntersectionInfo.AmmorsEnum
    Public QualityTraction As Single
    Public QualityCompression As Single
    Public QualitySliding As Single
    Public Advanced As CornerAdvancedQualityCollection
    Public MasonryMaterial As MasonryMaterial = Nothing

    ''' <summary>
    ''' A new corner starts perfect, with all three factors at 1 and an empty override collection.
    ''' </summary>
    Public Sub New()
        SetPerfect()
        QualityTraction = 1
        QualityCompression = 1
        QualitySliding = 1
        Advanced = New CornerAdvancedQualityCollection
    End Sub

    Public Sub New(ByVal other As CornerQuality)
        CopyFrom(other)
    End Sub

    ''' <summary>
    ''' Overrides are copied entry by entry into a new collection, so editing the copy leaves the
    ''' source untouched. MasonryMaterial is assigned by reference and stays shared. A Nothing
    ''' collection is copied as Nothing.
    ''' </summary>
    Public Sub CopyFrom(ByVal other As CornerQuality)
        Me.Ammors = other.Ammors
        Me.QualityTraction = other.QualityTraction
        Me.QualityCompression = other.QualityCompression
        Me.QualitySliding = other.QualitySliding
        Me.MasonryMaterial = other.MasonryMaterial
        If Not other.Advanced Is Nothing Then
            Me.Advanced = New CornerAdvancedQualityCollection
            For Each adv As CornerAdvancedQuality In other.Advanced
                Me.Advanced.Add(New CornerAdvancedQuality(adv))
            Next
        Else
            Me.Advanced = Nothing
        End If
    End Sub

    Public Sub SetPerfect()
        Me.Ammors = TDBIntersectionInfo.AmmorsEnum.Perfect
    End Sub

    Public Sub SetIneffective()
        Me.Ammors = TDBIntersectionInfo.AmmorsEnum.Ineffective
    End Sub

    Public Sub SetCustom(ByVal tract As Single, ByVal compr As Single, ByVal slid As Single, ByVal MasonryMaterial As MasonryMaterial)
        Me.Ammors = TDBIntersectionInfo.AmmorsEnum.Custom
        Me.QualityTraction = tract
        Me.QualityCompression = compr
        Me.QualitySliding = slid
        Me.MasonryMaterial = MasonryMaterial
    End Sub

End Class
