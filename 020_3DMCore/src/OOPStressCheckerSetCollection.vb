' Keeps the list of OOPStressCheckerSet objects, one for each wall and analysis. It lets callers
' find out whether an analysis, or the analysis it was generated from, already has a set.
Imports System.Windows.Forms
Imports ThemeManagementUI
Imports lang3dm

Public Class OOPStressCheckerSetCollection
    Inherits CollectionBase

    Public Sub Add(ByVal OOPStressCheckerSet As OOPStressCheckerSet)
        MyBase.List.Add(OOPStressCheckerSet)
    End Sub

    Public Sub Remove(ByVal index As Integer)
        If (index > MyBase.Count - 1 Or index < 0) Then
            ShowMessage.MessageBox(Language.GetFromDictionary("OOPStessCheckerSetCollection", "OOPStessCheckerSetCollection_Msg001"), "3DMacro", MessageBoxButtons.OK)
        Else
            MyBase.List.RemoveAt(index)
        End If
    End Sub
    Default Public Property OOPStressCheckerSetCollection(ByVal index As Integer) As OOPStressCheckerSet
        Get
            Return MyBase.List.Item(index)
        End Get
        Set(ByVal Value As OOPStressCheckerSet)
            MyBase.List.Item(index) = Value
        End Set
    End Property
    ''' <summary>
    ''' Matches a set whose analysis is aus itself, or is the analysis aus was generated from, in
    ''' which case the set's analysis must report HasGenerated(False).
    ''' </summary>
    Public Function FindAUStatic(ByVal aus As AUStatic) As Boolean
        For Each s As OOPStressCheckerSet In MyBase.List
            If s.AUStatic Is aus Then
                Return True
            ElseIf (s.AUStatic.HasGenerated(False)) AndAlso (s.AUStatic Is aus.GeneratedFrom) Then
                Return True
            End If
        Next
        Return False
    End Function
End Class
