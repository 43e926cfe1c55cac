''' <summary>
''' Pairs a plan line with a point, both kept by reference.
''' </summary>
Public Class PlanLineAndPoint
    Public PlanLine As TDBPlanLine
    Public Point As TDBPoint

    Sub New(ByVal pl As TDBPlanLine, ByVal pt As TDBPoint)
        PlanLine = pl
        Point = pt
    End Sub
End Class

''' <summary>
''' Typed wrapper over CollectionBase; a wrong type from List throws on CType.
''' </summary>
Public Class PlanLineAndPointCollection
    Inherits System.Collections.CollectionBase

    Public Sub New()
    End Sub

    Public Sub Add(ByVal PlanLineAndPoint As PlanLineAndPoint)
        List.Add(PlanLineAndPoint)
    End Sub

    Default Public ReadOnly Property Item(ByVal index As Integer) As PlanLineAndPoint
        Get
            Return CType(List(index), PlanLineAndPoint)
        End Get
    End Property

    ''' <summary>
    ''' The setter replaces the entry at index; the getter goes through Item.
    ''' </summary>
    Public Property PlanLineAndPointCollection(ByVal index As Integer) As PlanLineAndPoint
        Get
            Return Me(index)
        End Get
        Set(ByVal Value As PlanLineAndPoint)
            List(index) = Value
        End Set
    End Property
End Class
