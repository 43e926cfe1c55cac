Imports lang3dm
Imports ThemeManagementUI
Imports BaseLyr.ScreenCapture

Public Class UnitsSynonym
    Public Name As String
    Private ForceUnit As String
    Private LenUnit As String
    Private TimeUnit As String
    Public UseFactor As Boolean
    Public Factor As Single

    Public Sub New(ByVal n As String, ByVal f As String, ByVal l As String, ByVal t As String)
        Name = n
        ForceUnit = f
        LenUnit = l
        TimeUnit = t
        UseFactor = False
    End Sub
    Public Sub New(ByVal n As String, ByVal factor_ As Single)
        Name = n
        UseFactor = True
        Factor = factor_
    End Sub

    'Restituisce True se il sistema di unità passato è uguale a quello di questo synonumys
    Public Function CheckSet(ByVal units As UnitSet) As Boolean
        If UseFactor Then
            CheckSet = False
        ElseIf (units.Force.Name = ForceUnit) And (units.Len.Name = LenUnit) And (units.Time.Name = TimeUnit) Then
            CheckSet = True
        Else
            CheckSet = False
        End If
    End Function

    'Converte un valore dall'unità di misura del sistema alla nuova unità di misura
    Public Function ConvertFromBase(ByVal value As Single, ByVal figure As DimensionalFigure) As Single
        Return value / Factor
    End Function

    'Converte un valore dall'unità di misura generica della grandezza nella nuova unità di misura
    Public Function ConvertToBase(ByVal value As Single, ByVal figure As DimensionalFigure) As Single
        Return value * Factor
    End Function
End Class
Public Class UnitsSynonymCollection
    Inherits CollectionBase
    Public Sub Add(ByVal v As UnitsSynonym)
        List.Add(v)
    End Sub
    Public Sub Remove(ByVal index As Integer)

        If index > Count - 1 Or index < 0 Then
            ShowMessage.MessageBox(Language.GetFromDictionary("UnitsSynonymCollection", "UnitsSynonymCollection_Msg001"), "3DMacro", MessageBoxButtons.OK)
            Return
        End If
        List.RemoveAt(index)
    End Sub
    Default Public Property UnitSetCollection(ByVal index As Integer) As UnitsSynonym
        Get
            Return CType(List.Item(index), UnitsSynonym)
        End Get
        Set(ByVal Value As UnitsSynonym)
            List.Item(index) = Value
        End Set
    End Property
End Class
