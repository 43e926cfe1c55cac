' Represents a line between two nodes as a plain pair plus a Trace reference, and keeps such lines
' in a typed list. Removing by index reports a bad index through a localized message box rather
' than raising an error.
Option Explicit On
Option Strict On
Imports System.Windows.Forms
Imports ThemeManagementUI
Imports lang3dm

Public Class PerimetralLine
    Public Node1 As Node
    Public Node2 As Node
    Public Trace As Trace

    Sub New(ByVal n1 As Node, ByVal n2 As Node)
        Node1 = n1
        Node2 = n2
    End Sub
    ''' <summary>
    ''' Index 0 returns Node1; every other value, including negatives, returns Node2.
    ''' </summary>
    Public Function GetNode(ByVal i As Integer) As Node
        If i = 0 Then
            GetNode = Me.Node1
        Else
            GetNode = Me.Node2
        End If
    End Function
End Class
''' <summary>
''' Collection of PerimetralLine type objects
''' </summary>
Public Class PerimetralLineCollection
    Inherits ElementCollectionBase
    '''<summary>
    ''' add a PerimetralLine
    '''</summary>
    Public Sub Add(ByVal PerimetralLine As PerimetralLine)
        List.Add(Perimetralline)
    End Sub
    '''<summary>
    ''' remove a PerimetralLine
    '''</summary>
    Public Sub Remove(ByVal index As Integer)
        ' An index outside 0 to Count-1 only shows the message; nothing is removed and no
        ' exception reaches the caller.
        If index > Count - 1 Or index < 0 Then
            ShowMessage.MessageBox(Language.GetFromDictionary("PerimetralLineCollection", "PerimetralLineCollection_Msg001"), "3DMacro", MessageBoxButtons.OK)
        Else
            List.RemoveAt(index)
        End If
    End Sub
    '''<summary>
    ''' retrieve a PerimetralLine
    '''</summary>
    Default Public Property PerimetralLineCollection(ByVal index As Integer) As PerimetralLine
        Get
            Return CType(List(index), PerimetralLine)
        End Get

        ' replace the existing PerimetralLine with this PerimetralLine
        Set(ByVal Value As PerimetralLine)
            List(index) = Value
        End Set
    End Property
End Class
