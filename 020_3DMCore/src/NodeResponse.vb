''' <summary>
''' Pairs a node and CNode with empty lists of frames and analysis steps for callers to fill.
''' </summary>
Public Class NodeResponse
    Public Node As Node
    Public CNode As Node
    Public Frames As New List(Of Frame)
    Public AnStep As New List(Of AnStep)


    Public Sub New(ByVal n As Node, ByVal cn As Node)
        Node = n
        CNode = cn
    End Sub

End Class
