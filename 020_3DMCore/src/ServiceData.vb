''' <summary>
''' Base for serializable data; by default Serialize writes nothing.
''' </summary>
Public MustInherit Class ServiceData

#Region " Methods "
    Public Overridable Sub Serialize(ByVal fs As System.IO.FileStream)

    End Sub
#End Region

End Class
