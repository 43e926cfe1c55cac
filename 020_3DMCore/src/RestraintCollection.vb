' Typed list of restraints, with the indexer reading and writing the underlying List directly.
' Remove checks the index and shows a message instead of removing when the index is outside 0 to
' Count - 1.
Imports Res3dm
Imports lang3dm
Imports System.Windows.Forms
Imports ThemeManagementUI

Public Class RestraintCollection : Inherits ElementCollectionBase

    Default Public Property RestraintCollection(ByVal index As Integer) As Restraint
        Get
            Return List(index)
        End Get
        Set(ByVal Value As Restraint)
            List(index) = Value
        End Set
    End Property

    Public Sub Add(ByVal restraint As Restraint)
        List.Add(restraint)
    End Sub


    Public Sub Remove(ByVal index As Integer)
        ' Valid indexes run from 0 to Count - 1. For example, index 3 in a list of 3 is rejected.
        If index > Count - 1 Or index < 0 Then
            ShowMessage.MessageBox(Language.GetFromDictionary("RestraintCollection", "RestraintCollection_Msg001"), "3DMacro", MessageBoxButtons.OK)
            Exit Sub
        End If

        List.RemoveAt(index)

    End Sub


End Class
