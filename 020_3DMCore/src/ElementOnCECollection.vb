' Typed list of ElementOnCE entries stored in the base class's List. It adds indexed access, a
' guarded removal and a sum of each entry's InteractingLen.
Imports System
Imports System.Windows.Forms
Imports lang3dm
Imports ThemeManagementUI

Public Class ElementOnCECollection
    Inherits ElementCollectionBase

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub Add(ByVal ElementOnCE As ElementOnCE)
        List.Add(ElementOnCE)
    End Sub

    Public Sub Remove(ByVal index As Integer)
        ' An out-of-range index shows a localized message and returns without removing anything or
        ' raising an error.
        If index > Count - 1 Or index < 0 Then
            Call ShowMessage.MessageBox(Language.GetFromDictionary("ElementOnCECollection", "ElementOnCECollection_Msg001"), "3DMacro", MessageBoxButtons.OK) 'Index out of range: cannot remove
            Return
        End If
        List.RemoveAt(index)
    End Sub

    Default Public Property ElementOnCECollection(ByVal index As Integer) As ElementOnCE
        Get
            ' No range check here, so a bad index fails in the underlying list.
            Return CType(List(index), ElementOnCE)
        End Get
        Set(ByVal Value As ElementOnCE)
            List(index) = Value
        End Set
    End Property

    Public Function InteractingLen() As Single
        Dim i As ElementOnCE

        ' An empty collection returns 0.
        InteractingLen = 0
        For Each i In Me.List
            InteractingLen += i.InteractingLen
        Next
    End Function
End Class
