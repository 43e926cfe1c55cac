''' <summary>
''' Base for elements that belong to the model itself, identifying each one by its Type and
''' ModelIndex in OpenGL name triples and binary IDs, and additionally by Id in string IDs.
''' </summary>
Public MustInherit Class ModelElement
    Inherits StructuralElement
    Public ModelIndex As Integer

    Public Overrides ReadOnly Property BelongsTo() As BelongsToType
        Get
            BelongsTo = BelongsToType.TheModel
        End Get
    End Property
    Public Overrides Sub SetOGLNames(ByRef name1 As UInteger, ByRef name2 As UInteger, ByRef name3 As UInteger)
        name1 = Type
        name2 = 0
        name3 = ModelIndex
    End Sub
    Public Overrides Function UniversalID() As String
        ' Trim drops the leading space Str$ puts before non-negative numbers, so Type 3, Id 7 and
        ' ModelIndex 12 give "UID.M.3.7.12".
        UniversalID = "UID.M." & Trim(Str$(Type)) & "." & Trim(Str$(Id)) & "." & Trim(Str$(ModelIndex))
    End Function
    Public Overrides Function UniversalBID() As UniversalBinaryID
        UniversalBID = New UniversalBinaryID(Type, ModelIndex)
    End Function
End Class
