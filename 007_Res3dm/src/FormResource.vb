''' <summary>
''' The texts of one form, looked up in the language dictionary under the form's name: key K of
''' form F is the message "F_K" of section F.
''' </summary>
Public MustInherit Class FormResource

    Public ReadOnly FormName As String

    Protected Sub New(ByVal formName_ As String)
        FormName = formName_
    End Sub

    Protected Function GetText(ByVal key As String) As String
        Return lang3dm.Language.GetFromDictionary(FormName, FormName & "_" & key)
    End Function

    ''' <summary>
    ''' Names of the initial states an analysis can start from, in the order of their index.
    ''' </summary>
    Public Overridable Function GetInitialState() As String()
        Return New String() {}
    End Function

End Class
