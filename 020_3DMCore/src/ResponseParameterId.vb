''' <summary>
''' Pairs an integer id with a subid, where a subid of -1 means only an id was supplied; the
''' constructors and the Sett overloads assign both fields together.
''' </summary>
Public Class ResponseParameterId
    Public id As Integer
    Public subid As Integer
    Sub New(ByVal i As Integer)
        id = i
        ' subid is -1 when only an id is given.
        subid = -1
    End Sub
    Sub New(ByVal i As Integer, ByVal s As Integer)
        id = i
        subid = s
    End Sub
    Public Sub Sett(ByVal i As Integer)
        id = i
        subid = -1
    End Sub
    Public Sub Sett(ByVal i As Integer, ByVal s As Integer)
        id = i
        subid = s
    End Sub

End Class
