''' <summary>
''' Typed list of Kinematics objects built on CollectionBase: Add appends to the end, and the
''' default indexed property reads or replaces an entry by zero-based position.
''' </summary>
Public Class KinematicsCollection
    Inherits CollectionBase

    ' Constructor
    Public Sub New()
        MyBase.New()
    End Sub

    ' Add method
    Public Sub Add(ByVal Kinematics As Kinematics)
        List.Add(Kinematics)
    End Sub

    ' Item property
    Default Public Property KinematicsCollection(ByVal index As Integer) As Kinematics
        Get
            Return (List(index))
        End Get
        Set(ByVal Value As Kinematics)
            List(index) = Value
        End Set
    End Property
End Class
