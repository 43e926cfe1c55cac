' Wraps the untyped list inherited from CollectionBase so integers can be added, read and
' overwritten by index. Removal checks the index first and shows a localized message box instead
' of removing when it is out of range.
Imports System
Imports System.Collections
Imports System.Collections.Generic

Public Class IntegerCollection
    Inherits System.Collections.CollectionBase

    Public Sub Add(i As Integer)

        List.Add(i)
    End Sub

    Public Sub Remove(index As Integer)

        ' Valid indexes run from 0 to Count - 1, so on an empty collection every index shows the
        ' message.
        If index > Count - 1 Or index < 0 Then
            ThemeManagementUI.ShowMessage.MessageBox(lang3dm.Language.GetFromDictionary("IntegerCollection", "IntegerCollection_Msg001"), "3DMacro", Windows.Forms.MessageBoxButtons.OK)
        Else
            List.RemoveAt(index)
        End If
    End Sub

    Default Public Property IntegerCollection(index As Integer) As Integer
        Get
            Return List.Item(index)
        End Get

        Set(Value As Integer)
            List.Item(index) = Value
        End Set
    End Property

End Class
