' Keeps strings in a typed list over CollectionBase with a default indexer. Remove shows a
' localized message box on a bad index instead of throwing. Find returns the first index holding
' an equal string, or -1 when none does.
Imports lang3dm
Imports ThemeManagementUI

Public Class StringCollection
    Inherits CollectionBase
    Public Sub Add(ByVal str As String)
        MyBase.List.Add(str)
    End Sub

    Public Sub Remove(ByVal index As Integer)
        ' Check to see if there is a str at the supplied index.
        If index > (Count - 1) Or index < 0 Then
            ShowMessage.MessageBox(Language.GetFromDictionary("StringCollection", "StringCollection_Msg001"), "3DMacro", MessageBoxButtons.OK)
        Else
            MyBase.List.RemoveAt(index)
        End If
    End Sub

    Default Public Property StringCollection(ByVal index As Integer) As String
        Get
            Return CStr(MyBase.List.Item(index))
        End Get
        Set(ByVal Value As String)
            MyBase.List.Item(index) = Value
        End Set
    End Property

    Public Function Find(ByVal s As String) As Integer
        Dim i As Integer

        For i = 0 To Me.Count - 1
            If Me.StringCollection(i) = s Then Return i
        Next i

        Return (-1)
    End Function

End Class
