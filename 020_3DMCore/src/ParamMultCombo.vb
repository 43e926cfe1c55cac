' Holds a list of ParamMult terms that form a weighted combination, with bounds-checked removal
' and indexed access to the base class's List.
Imports System.Windows.Forms
Public Class ParamMultCombo
    Inherits ElementCollectionBase

    Public Sub Add(ByVal pm As ParamMult)
        ' Add raises runtime error 200 for an infinite or NaN multiplier; the indexer setter below
        ' does not make this check.
        If Single.IsInfinity(pm.Multiplier) Then Error 200
        If Single.IsNaN(pm.Multiplier) Then Error 200
        MyBase.List.Add(pm)
    End Sub

    Public Sub Remove(ByVal index As Integer)
        ' An index out of range shows a message instead of throwing, and the list is left
        ' unchanged.
        If index > Count - 1 Or index < 0 Then ' Check to see if there is an item to remove.
            ThemeManagementUI.ShowMessage.MessageBox(lang3dm.Language.GetFromDictionary("ParamMultCombo", "ParamMultCombo_Msg001"), "3DMacro", MessageBoxButtons.OK)
        Else
            MyBase.List.RemoveAt(index)
        End If
    End Sub

    Default Public Property ParamMultCombo(ByVal index As Integer) As ParamMult
        Get
            Return MyBase.List.Item(index)
        End Get
        Set(ByVal Value As ParamMult)
            MyBase.List.Item(index) = Value
        End Set
    End Property

End Class
