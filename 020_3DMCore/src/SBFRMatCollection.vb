' Keeps a typed list of SBFRMat objects on top of CollectionBase, with lookup either by the id
' field or by object identity. Removing with an out-of-range index shows a localized message box
' instead of throwing.
Imports System.Windows.Forms
Imports ThemeManagementUI
Imports lang3dm

Public Class SBFRMatCollection
    Inherits CollectionBase

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub Add(ByVal SBFRMat As SBFRMat)
        List.Add(SBFRMat)
    End Sub

    ''' <summary>
    ''' The index must lie in 0..Count-1; otherwise the list is left unchanged and only the message
    ''' is shown.
    ''' </summary>
    Public Sub Remove(ByVal index As Integer)
        If index > Count - 1 Or index < 0 Then
            ShowMessage.MessageBox(Language.GetFromDictionary("SBFRMatCollection", "SBFRMatCollection_Msg001"), "3DMacro", MessageBoxButtons.OK)
        Else
            List.RemoveAt(index)
        End If
    End Sub

    Public Property SBFRMatCollection(ByVal index As Integer) As SBFRMat
        Get
            Return CType(List.Item(index), SBFRMat)
        End Get
        Set(ByVal Value As SBFRMat)
            List.Item(index) = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns the first item whose id equals name exactly, or Nothing when none does.
    ''' </summary>
    Public Function Find(ByVal name As String) As SBFRMat
        Dim a As SBFRMat
        For Each a In List
            If a.id = name Then
                Return a
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' References are compared with Is, so an equal but distinct object gives -1.
    ''' </summary>
    Public Function Find(ByVal c As SBFRMat) As Integer
        Dim i As Integer
        For i = 0 To List.Count - 1
            If List.Item(i) Is c Then
                Return i
            End If
        Next
        Return -1
    End Function

End Class
