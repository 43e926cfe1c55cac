''' <summary>
''' What a drawn push button (drButton.Index) of a section cut does: archive or unarchive the
''' cut, or remove it.
''' </summary>
Public Enum PushButtonType As Integer
    Archive = 0
    Remove = 1
End Enum
