' Holds SectionShape objects in the List inherited from ElementCollectionBase and exposes them by
' index, with the default property reading through Item. UpdateDictionary asks each stored shape
' to reload its translated texts.
Imports lang3dm

Public Class SectionShapeCollection : Inherits ElementCollectionBase
    Public Sub New()
    End Sub
    Public Sub Add(ByVal SectionShape As SectionShape)
        MyBase.List.Add(SectionShape)
    End Sub
    Public Sub Remove(ByVal index As Integer)
        ' An out-of-range index shows a message box instead of throwing, and the list is left
        ' unchanged.
        If (index > Count - 1 Or index < 0) Then
            ThemeManagementUI.ShowMessage.MessageBox(Language.GetFromDictionary("SectionShapeCollection", "SectionShapeCollection_Msg001"), "3DMacro", System.Windows.Forms.MessageBoxButtons.OK)
        Else
            MyBase.List.RemoveAt(index)
        End If
    End Sub
    Public ReadOnly Property Item(ByVal index As Integer) As SectionShape
        Get
            Return MyBase.List(index)
        End Get
    End Property

    Sub UpdateDictionary()
        For Each s As SectionShape In MyBase.List
            s.UpdateDictionary()
        Next
    End Sub

    Default Public Property SectionShapeCollection(ByVal index As Integer) As SectionShape
        Get
            Return Item(index)
        End Get
        Set(ByVal Value As SectionShape)
            MyBase.List(index) = Value
        End Set
    End Property
End Class
