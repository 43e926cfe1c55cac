''' <summary>
''' Shared window titles and button texts, read from the language dictionary section
''' "ResourceUtils" (Title_KEY and Button_KEY).
''' </summary>
Public Module ResourceUtils

    Public Function GetTitle(ByVal key As String) As String
        Return lang3dm.Language.GetFromDictionary("ResourceUtils", "Title_" & key)
    End Function

    Public Function GetButton(ByVal key As String) As String
        Return lang3dm.Language.GetFromDictionary("ResourceUtils", "Button_" & key)
    End Function

End Module
