Option Strict Off
Option Explicit On
Imports ThemeManagementUI
Imports lang3dm

''' <summary>
''' Typed list of _Interface items, indexed by position.
''' </summary>
Public Class InterfaceCollection
    Inherits ElementCollectionBase

    ' New Interface
    Public Sub New()
        MyBase.New()
    End Sub
    ' Add object Interface to the _InterfaceCollection
    Public Sub Add(ByVal int As _Interface)
        List.Add(int)
    End Sub
    ' Remove the object identified with his Index from _InterfaceCollection 
    Public Sub Remove(ByVal index As Integer)
        ' An index that is out of range only shows a message. The list is left unchanged and no
        ' exception is thrown.
        If index > Count - 1 Or index < 0 Then
            ShowMessage.MessageBox(Language.GetFromDictionary("InterfaceCollection", "InterfaceCollection_Msg001"), "3DMacro", MessageBoxButtons.OK)
        Else
            List.RemoveAt(index)
        End If
    End Sub
    ' Get Interface from the _InterfaceCollection
    Default Public Property InterfaceCollection(ByVal index As Integer) As _Interface
        Get
            Return List.Item(index)
        End Get
        Set(ByVal value As _Interface)
            List.Item(index) = value
        End Set
    End Property
End Class
