''' <summary>
''' One library entry holds its name, description, code and file position, plus the values of its
''' Format in Data.
''' </summary>
Public Class LibraryItem

    Public Format As LibraryFormat
    Public Name As String
    Public Description As String
    Public Index As Integer
    Public Code As Integer 'Some more info about cross-sections
    Public Data() As Single

    Public Sub New(ByVal name_ As String, ByVal descr As String, ByVal format_ As LibraryFormat, ByVal code_ As Integer, ByVal ix As Integer)

        Name = name_
        Description = descr
        Code = code_
        Index = ix
        Format = format_
        ' Data gets nData+1 elements; Library's loops use indexes 0 to nData-1.
        ReDim Data(Format.nData)

    End Sub

End Class
