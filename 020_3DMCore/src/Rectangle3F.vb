' Holds a four-cornered shape as four Vector3F vertices, built as new objects from the
' constructor's arguments, plus up to four Node references attached later by index 0 to 3.
Option Explicit On 

Imports System.Math
Imports Sirio.Math.Algebra
Imports BaseLyr

Public Class Rectangle3F
    Private vertex(3) As Vector3F
    ''' <summary>
    ''' A node slot is Nothing until AssignNode fills it; indices outside 0 to 3 throw.
    ''' </summary>
    Private node(3) As Node
    Public Sub New(ByVal vv0 As Vector3F, ByVal vv1 As Vector3F, ByVal vv2 As Vector3F, ByVal vv3 As Vector3F)
        vertex(0) = New Vector3F(vv0)
        vertex(1) = New Vector3F(vv1)
        vertex(2) = New Vector3F(vv2)
        vertex(3) = New Vector3F(vv3)
    End Sub
    Public Sub AssignNode(ByVal i As Integer, ByVal n As Node)
        node(i) = n
    End Sub
    Public Function GetVertex(ByVal i As Integer) As Vector3F
        GetVertex = vertex(i)
    End Function
    Public Function GetNode(ByVal i As Integer) As Node
        GetNode = node(i)
    End Function
End Class
