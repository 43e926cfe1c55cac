' Point fibres for section integration: each SBFibre holds a position and an area, takes a strain,
' asks the given SBMaterial for the stress and reports that material's Rupture flag. It then gives
' A·sigma as force and A·sigma·y and A·sigma·x as MomentX and MomentY. SBFibreCollection is an
' indexed list that reports a bad Remove index with a message box rather than throwing.
Imports lang3dm
Imports ThemeManagementUI

Public Class SBFibre
    Public x As Single
    Public y As Single
    Public A As Single

    Public epsilon, sigma As Single

    Public Sub New(x_ As Single, y_ As Single, A_ As Single)
        x = x_
        y = y_
        A = A_
    End Sub
    ''' <summary>
    ''' The material is passed on each call, so one fibre can be evaluated against different
    ''' materials; its Rupture is read immediately after Sigma sets it.
    ''' </summary>
    Public Function SetEpsilon(eps As Single, material As SBMaterial) As Boolean
        epsilon = eps
        sigma = material.Sigma(epsilon)
        Return material.Rupture
    End Function
    Public Function NormalForce() As Single
        Return A * sigma
    End Function
    Public Function MomentX() As Single
        Return A * sigma * y
    End Function
    Public Function MomentY() As Single
        Return A * sigma * x
    End Function

End Class
Public Class SBFibreCollection
    Inherits CollectionBase
    Public Sub Add(SBFibre As SBFibre)
        List.Add(SBFibre)
    End Sub
    Public Sub Remove(index As Integer)
        If index > Count - 1 Or index < 0 Then
            ShowMessage.MessageBox(Language.GetFromDictionary("SBFibreCollection", "SBFibreCollection_Msg001"), "3DMacro", MessageBoxButtons.OK)
        Else
            List.RemoveAt(index)
        End If
    End Sub
    Default Public ReadOnly Property Item(index As Integer) As SBFibre
        Get
            Return CType(List.Item(index), SBFibre)
        End Get
    End Property
    Public Property SBFibreCollection(index As Integer) As SBFibre
        Get
            Return CType(List.Item(index), SBFibre)
        End Get
        Set(Value As SBFibre)
            List.Item(index) = Value
        End Set
    End Property
End Class
