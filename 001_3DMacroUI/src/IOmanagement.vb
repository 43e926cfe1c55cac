' Save, SaveAs and Open each return True for a model without reading or changing the model or
' filename passed in.
Imports System.Windows.Forms


Module IOmanagement

    Function Save(ByRef Model As _3DMCore.Model, ByVal filename As String) As Boolean
        Return True
    End Function

    Function SaveAs(ByRef Model As _3DMCore.Model) As Boolean
        Return True
    End Function

    Function Open(ByRef Model As _3DMCore.Model) As Boolean
        Return True
    End Function

End Module
