' Holds a typed list of ParamDetailsTag in the base class's List, with bounds-checked removal,
' indexed access, filling of a ListView and case-insensitive lookup by name.
Imports System.Windows.Forms
Imports ThemeManagementUI
Public Class ParamDetailsTagCollection
    Inherits ElementCollectionBase

    Public Sub Add(ByVal p As ParamDetailsTag)
        MyBase.List.Add(p)
    End Sub

    Public Sub Remove(ByVal index As Integer)
        ' An index out of range shows a message instead of throwing, and the list is left
        ' unchanged.
        If index > Count - 1 Or index < 0 Then ' Check to see if there is an item to remove.
            ShowMessage.MessageBox(lang3dm.Language.GetFromDictionary("ParamDetailsTagCollection", "ParamDetailsTagCollection_Msg001"), "3DMacro", MessageBoxButtons.OK)
        Else
            MyBase.List.RemoveAt(index)
        End If
    End Sub

    Default Public Property ParamDetailsTagCollection(ByVal index As Integer) As ParamDetailsTag
        Get
            Return MyBase.List.Item(index)
        End Get
        Set(ByVal Value As ParamDetailsTag)
            MyBase.List.Item(index) = Value
        End Set
    End Property

    Public Sub CopyTo(ByVal lw As System.Windows.Forms.ListView)
        ' The ListView is cleared first; items are then added in list order and none are selected.
        lw.Items.Clear()
        For i As Integer = 0 To Count - 1
            Me.ParamDetailsTagCollection(i).AddInListView(lw)
        Next
    End Sub

    Public Function Find(ByVal name As String) As ParamDetailsTag
        For Each pa As ParamDetailsTag In MyBase.List
            ' Names are compared after UCase, so "abc" matches "ABC"; with duplicate names the
            ' first one wins, and Nothing is returned if none matches.
            If UCase(pa.Name) = UCase(name) Then Return pa
        Next
        Return Nothing
    End Function
End Class
