''' <summary>
''' Typed list of accelerograms; unlike AUDynamicCollection it never writes an Index, so items keep
''' whatever Index they already had.
''' </summary>
Public Class AccelerogramCollection
    Inherits CollectionBase
    Public Function Add(ByVal Acc As Accelerogram) As Accelerogram
        List.Add(Acc)
        Return Acc
    End Function
    Default Public Property AccelerogramCollection(ByVal index As Integer) As Accelerogram
        Get
            Return CType(List(index), Accelerogram)
        End Get
        Set(ByVal Value As Accelerogram)
            List(index) = Value
        End Set
    End Property

End Class
