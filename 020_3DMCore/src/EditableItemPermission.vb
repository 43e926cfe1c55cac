''' <summary>
''' Bundles an Editable flag, an ElementTypeFilter and a NothingAllowed flag. The second constructor
''' always sets Editable and builds the filter from one element type.
''' </summary>
Public Class EditableItemPermission

    ' editazione nodi
    Public Editable As Boolean
    Public ElementFilter As ElementTypeFilter
    Public NothingAllowed As Boolean

    Public Sub New(Optional ByVal edit As Boolean = True)
        Editable = edit
        ElementFilter = New ElementTypeFilter
        NothingAllowed = True
    End Sub

    Public Sub New(ByVal ElementType As Integer, ByVal nothAllowed As Boolean)
        Editable = True
        ElementFilter = New ElementTypeFilter(ElementType)
        NothingAllowed = nothAllowed
    End Sub

End Class
