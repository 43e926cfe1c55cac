' Keeps load combinations in the base collection's List, with a typed default indexer and a
' removal by index that checks the range first.
Imports ThemeManagementUI

Public Class LoadComboCollection
    Inherits ElementCollectionBase

    Public Sub Add(ByVal load As LoadCombo)
        List.Add(load)
    End Sub

    Public Sub Remove(ByVal index As Integer)
        ' An out-of-range index shows a localized message and leaves the list unchanged. For
        ' example, index 3 is rejected in a 3-item list.
        If (index > (Count() - 1)) Or (index < 0) Then
            ShowMessage.MessageBox(lang3dm.Language.GetFromDictionary("LoadComboCollection", "LoadComboCollection_Msg001"), "3DMacro", MessageBoxButtons.OK)
        Else
            List.RemoveAt(index)
        End If
    End Sub

    ''' <summary>
    ''' The getter casts the stored item to LoadCombo.
    ''' </summary>
    Default Public Property LoadComboCollection(ByVal index As Integer) As LoadCombo
        Get
            Return CType(List(index), LoadCombo)
        End Get
        Set(ByVal Value As LoadCombo)
            List(index) = Value
        End Set
    End Property
End Class
