''' <summary>
''' Icon index of a property box item (PropBoxItem.Icon): VNC marks a value that cannot be
''' edited, Letto one that is read and can be changed.
''' </summary>
Public Enum PropertyUtilType As Integer
    VNC = 0
    Letto = 1
End Enum
