' Abstract base for structural elements: it marks them as Structural and uses the integer Id for
' display text, OpenGL selection names and saved output. GetName and GetNameQ fall back to the Id
' when Name is empty. Because Id is overridable, every Id-based member follows a subclass
' override.
Imports BaseLyr

Public MustInherit Class StructuralElement
    Inherits Element

    Public Overrides Function ElementIdString() As String
        ' Str adds a leading space for non-negative numbers and Trim removes it, so 12 gives "12".
        Return Trim(Str(Id))
    End Function

    Public Overrides ReadOnly Property BelongsTo() As Element.BelongsToType
        Get
            BelongsTo = Element.BelongsToType.Structural
        End Get
    End Property

    Overrides Sub SetOGLNames(ByRef name1 As UInteger, ByRef name2 As UInteger, ByRef name3 As UInteger)
        ' Only the first name carries the element type, and the other two are always zero.
        name1 = CUInt(Me.Type)
        name2 = CUInt(0)
        name3 = CUInt(0)
    End Sub

    Overrides Sub SaveElementToFile(ByVal nfile As IO.StreamWriter)
        FileUtilities.PrintLine(nfile, "*Element.Id")
        FileUtilities.PrintLine(nfile, CStr(Id))
    End Sub

    Protected id_ As Integer

    Public Name As String

    Public Sub ChangeId(ByVal newId As Integer)
        Id = newId
        ' The tree label is rebuilt so it shows the new id.
        TreeNode.Text = ElementName(False)
    End Sub

    Public Overridable Function UniversalID() As String
        Return "UID.STRUCTURALBASE"
    End Function

    Public Function GetName() As String
        ' A Nothing name is treated as empty, so with Id 7 the result is "7".
        If Me.Name Is Nothing Then Me.Name = ""
        If Me.Name <> "" Then
            Return Me.Name
        Else
            Return Trim(Str(Id))
        End If
    End Function
    Public Function GetNameQ() As String
        If Me.Name Is Nothing Then Me.Name = ""
        If Me.Name <> "" Then
            ' Only a real name is quoted; the Id fallback stays unquoted.
            Return """" & Me.Name & """"
        Else
            Return Trim(Str(Id))
        End If
    End Function

    Public Overridable Function GetLevel() As Single
        Return 0
    End Function

    Public Overridable Property Id() As Integer
        Get
            Id = id_
        End Get
        Set(ByVal value As Integer)
            id_ = value
        End Set
    End Property

End Class
