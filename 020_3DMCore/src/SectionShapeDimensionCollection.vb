' Stores SectionShapeDimension entries in the inherited List in insertion order, so index i is the
' i-th one added. Access is through Item and the default property, which also allows replacing an
' entry.
Imports lang3dm

Public Class SectionShapeDimensionCollection : Inherits ElementCollectionBase
    Public Sub New()
    End Sub
    Public Sub Add(ByVal SectionShapeDimension As SectionShapeDimension)
        MyBase.List.Add(SectionShapeDimension)
    End Sub
    Public Sub Remove(ByVal index As Integer)
        ' An index outside 0..Count−1 only shows a message box: nothing is removed and no
        ' exception is thrown.
        If (index > Count - 1 Or index < 0) Then
            ThemeManagementUI.ShowMessage.MessageBox(Language.GetFromDictionary _
                  ("SectionShapeDimensionCollection", "SectionShapeDimensionCollection_Msg001"), "3DMacro", System.Windows.Forms.MessageBoxButtons.OK)
        Else
            MyBase.List.RemoveAt(index)
        End If
    End Sub
    Public ReadOnly Property Item(ByVal index As Integer) As SectionShapeDimension
        Get
            Return MyBase.List(index)
        End Get
    End Property

    Default Public Property SectionShapeDimensionCollection(ByVal index As Integer) As SectionShapeDimension
        Get
            Return Item(index)
        End Get
        Set(ByVal Value As SectionShapeDimension)
            MyBase.List(index) = Value
        End Set
    End Property
End Class
