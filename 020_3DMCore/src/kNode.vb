''' <summary>
''' Stores a level z and a value u, which is zero unless given, with an optional friction restraint
''' and a mark flag that starts False.
''' </summary>
Public Class kNode
Public z As Single
Public u As Single
Public FrictionRestraint As TDBOutOfPlaneFrictionRestraint
Public mark As Boolean
Public Sub New(ByVal z_ As Single, Optional fr As TDBOutOfPlaneFrictionRestraint = Nothing)
    z = z_
    u = 0.0F
  mark = False
  FrictionRestraint = fr
End Sub
Public Sub New(ByVal z_ As Single, ByVal u_ As Single, Optional fr As TDBOutOfPlaneFrictionRestraint = Nothing)
    z = z_
    u = u_
  mark = False
  FrictionRestraint = fr
End Sub

End Class

''' <summary>
''' Typed list of kNode items, reached by zero-based index through Add and the default property.
''' </summary>
Public Class kNodeCollection 
    Inherits System.Collections.CollectionBase

    Public Sub Add(ByVal kNode As kNode)
        List.Add(kNode)
    End Sub

    Default Public Property kNodeCollection(ByVal Index As Integer) As kNode
        Get
            Return CType(List(Index), kNode)
        End Get

        Set(ByVal Value As kNode)
            List(Index) = Value
        End Set
    End Property

End Class
