' Keeps a typed list of SBRegion objects over CollectionBase. Remove with an out-of-range index
' shows a localized message and changes nothing.
Imports System.Windows.Forms
Imports ThemeManagementUI
Imports lang3dm

Public Class SBRegionCollection
    Inherits CollectionBase

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub Add(ByVal SBRegion As SBRegion)
        List.Add(SBRegion)
    End Sub

    Public Sub Remove(ByVal index As Integer)
        If index > Count - 1 Or index < 0 Then
            ShowMessage.MessageBox(Language.GetFromDictionary("SBRegionCollection", "SBRegionCollection_Msg001"), "3DMacro", MessageBoxButtons.OK)
        Else
            List.RemoveAt(index)
        End If
    End Sub

    Public Property SBRegionCollection(ByVal index As Integer) As SBRegion
        Get
            Return CType(List.Item(index), SBRegion)
        End Get
        Set(ByVal Value As SBRegion)
            List.Item(index) = Value
        End Set
    End Property

    ''' <summary>
    ''' Searches by reference with Is and returns the position, or -1 if this exact region is not in
    ''' the list.
    ''' </summary>
    Public Function Find(ByVal r As SBRegion) As Integer
        Dim i As Integer
        For i = 0 To List.Count - 1
            If List.Item(i) Is r Then
                Return i
            End If
        Next
        Return -1
    End Function

End Class
