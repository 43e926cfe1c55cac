''' <summary>
''' An item of the editable property list. DataItemIntegerNumberType is the kind of value a shown
''' row holds, passed as the row's icon code: Unspecified for plain rows, Real for coordinates.
''' </summary>
Public Class cEditableItem
    Public Enum DataItemIntegerNumberType
        Unspecified = 0
        Real = 1
    End Enum
End Class
