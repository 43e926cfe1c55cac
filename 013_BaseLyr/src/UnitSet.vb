' Pairs a force, a length and a time unit so values can be moved between base units and this set's
' units, and keeps such sets in a list searchable by unit symbol. Conversion raises each unit's
' BaseFactor to the exponent its dimension has in the quantity and applies an overall multiplier.
' The DimensionalFigure overloads feed those exponents from a figure. The collection lookups
' return the first matching set in insertion order, or Nothing.
Imports System.Windows.Forms
Imports ThemeManagementUI
Imports lang3dm

Public Class UnitSet
    Public Name As String
    Public Force As Unit
    Public Len As Unit
    Public Time As Unit
    Public Sub New(ByVal n As String, ByVal f As Unit, ByVal l As Unit, ByVal t As Unit)
        Name = n
        Force = f
        Len = l
        Time = t
    End Sub
    Public Sub New(ByVal f As Unit, ByVal l As Unit, ByVal t As Unit)
        Force = f
        Len = l
        Time = t
        ' Name is built last because GetSymbol reads the three units; symbols kN, m and s give
        ' "kN, m, s".
        Name = GetSymbol()
    End Sub
    Public Overrides Function ToString() As String
        Return Name
    End Function
    Public Function GetSymbol() As String
        Return Force.Symbol + ", " + Len.Symbol + ", " + Time.Symbol
    End Function
    Public Function ConvertToBase(ByVal val As Single, ByVal f As Single, ByVal l As Single, ByVal t As Single, Optional ByVal OverallMultiplier As DimensionalFigure.OverallMultiplierEnum = DimensionalFigure.OverallMultiplierEnum.Unit) As Single
        ' The factor product scales the value, then the multiplier's numeric value divides it.
        ' With Force.BaseFactor 1000, Len.BaseFactor 0.001, f=1, l=-2, t=0 and val 2, the result
        ' is 2*1000*1000000 = 2e9 before the division.
        ConvertToBase = Convert.ToSingle(val * Force.BaseFactor ^ f * Len.BaseFactor ^ l * Time.BaseFactor ^ t / OverallMultiplier)
    End Function
    Public Function ConvertFromBase(ByVal val As Single, ByVal f As Single, ByVal l As Single, ByVal t As Single, Optional ByVal OverallMultiplier As DimensionalFigure.OverallMultiplierEnum = DimensionalFigure.OverallMultiplierEnum.Unit) As Single
        ' Divides by the same factor product and multiplies by the multiplier, undoing
        ' ConvertToBase up to Single rounding.
        ConvertFromBase = CType(val / (Force.BaseFactor ^ f * Len.BaseFactor ^ l * Time.BaseFactor ^ t) * OverallMultiplier, Single)
    End Function
    Public Function ConvertToBase(ByVal val As Single, ByVal figure As DimensionalFigure) As Single
        Return ConvertToBase(val, figure.Force, figure.Len, figure.Time, figure.OverallMultiplier)
    End Function
    Public Function ConvertFromBase(ByVal val As Single, ByVal figure As DimensionalFigure) As Single
        ' With no figure the function returns the default Single, 0.
        If Not figure Is Nothing Then
            Return ConvertFromBase(val, figure.Force, figure.Len, figure.Time, figure.OverallMultiplier)
        End If
    End Function
    Public Function ConvertFromBaseNL(ByVal val As NumericList, ByVal figure As DimensionalFigure) As NumericList
        If Not figure Is Nothing Then
            ' Each element is converted on its own and keeps its position; with no figure the
            ' result is Nothing.
            Dim nl As New NumericList(val.NumOfData)
            For I As Integer = 0 To val.NumOfData - 1
                nl.Add(ConvertFromBase(val.NumericList(I), figure.Force, figure.Len, figure.Time, figure.OverallMultiplier))
            Next
            Return nl
        End If
    End Function
End Class
Public Class UnitSetCollection
    Inherits CollectionBase
    Sub Add(ByVal v As UnitSet)
        List.Add(v)
    End Sub
    Sub Remove(ByVal index As Integer)
        ' An out-of-range index shows a localized message instead of throwing.
        If index > Count - 1 Or index < 0 Then
            ShowMessage.MessageBox(Language.GetFromDictionary("UnitSetCollection", "UnitSetCollection_Msg001"), "3DMacro", MessageBoxButtons.OK)
        Else
            List.RemoveAt(index)
        End If
    End Sub
    Default Public Property UnitSetCollection(ByVal index As Integer) As UnitSet
        Get
            Return CType(List.Item(index), UnitSet)
        End Get
        Set(ByVal Value As UnitSet)
            List.Item(index) = Value
        End Set
    End Property
    Function Find(ByVal SymF As String, ByVal SymL As String, ByVal SymT As String) As UnitSet
        For Each us As UnitSet In List
            ' All three symbols must match; the first such set wins.
            If us.Force.Symbol = SymF And us.Len.Symbol = SymL And us.Time.Symbol = SymT Then Return us
        Next
        Return Nothing
    End Function
    Function FindLen(ByVal SymL As String) As UnitSet
        For Each us As UnitSet In List
            ' Only the length symbol is compared, so other units of the returned set may differ.
            If us.Len.Symbol = SymL Then Return us
        Next
        Return Nothing
    End Function
    Function FindForce(ByVal SymF As String) As UnitSet
        For Each us As UnitSet In List
            If us.Force.Symbol = SymF Then Return us
        Next
        Return Nothing
    End Function
End Class
