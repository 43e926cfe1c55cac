''' <summary>
''' Base for post-processors working on a Model. Subclasses must read and write general data and
''' push sets through a file stream, compute minimum capacities, create default push sets and write
''' the output file. The overridable members give neutral defaults: no push sets, no period range
''' and no action on removal.
''' </summary>
Public MustInherit Class ModelPostProcessorBase

    Inherits ServiceModel

#Region " OverRidable Shared Methods "

#Region "Serialization-Deserialization"
    Public MustOverride Sub SerializeGeneralData(nfile As System.IO.FileStream)
    Public MustOverride Sub inSerializeGeneralData(nfile As System.IO.FileStream)

    Public MustOverride Sub SerializePushSets(ByVal nfile As System.IO.FileStream)
    Public MustOverride Sub InSerializePushsets(ByVal nfile As System.IO.FileStream)
#End Region

#End Region


#Region " OverRidable Methods "
    Public Overridable Function GetPushsetsCount() As Integer
        Return 0
    End Function

    ''' <summary>
    ''' Returns False and leaves T1min and T1max unchanged, so callers should read the bounds only
    ''' when the result is True.
    ''' </summary>
    Public Overridable Function GetT1MinMax(ByRef T1min As Single, ByRef T1max As Single) As Boolean
        Return False
    End Function
#End Region

#Region " Abstract functions "
    Public MustOverride Sub MinDisplacementCapacity()
    Public MustOverride Sub MinForceCapacity()
    Public MustOverride Sub DefaultPushSets()
    Public MustOverride Function InitPushSets(Optional ByVal SingleWall As Surface = Nothing, Optional ByVal Silent As Boolean = False, Optional ByVal ExectutedNowOnly As Boolean = False, Optional currentpush As PushSetBase = Nothing) As Boolean
    Public MustOverride Sub WriteFileModP2(ByVal model As Model)
#End Region

    Public Overridable Sub RemovePushSet(PushSet As PushSetBase)
        'Do nothing
    End Sub

End Class
