' Stores colour schemes in order and can build a combined scheme from a range of them. Removing an
' index that is out of range shows a message instead of throwing.
Imports System.Windows.Forms
Imports ThemeManagementUI.ShowMessage

Public Class PlanColorSchemeCollection
    Inherits System.Collections.CollectionBase


    Public Sub New()
    End Sub
    Public Sub Add(ByVal PlanColorScheme As PlanColorScheme)
        List.Add(PlanColorScheme)
    End Sub

    ''' <summary>
    ''' Starts from a copy of item first, then folds each later item into it with Envelope. The
    ''' result is appended at the end of the list. A bad first index throws when the item is read.
    ''' </summary>
    Public Sub AddEnvelope(ByVal Name As String, ByVal first As Integer)
        Dim pcs As New PlanColorScheme(Name)
        pcs.Assign(List.Item(first))
        For i As Integer = first + 1 To List.Count - 1
            pcs.Envelope(List.Item(i))
        Next
        Add(pcs)
    End Sub

    Public Sub Remove(ByVal index As Integer)
        If (index > Count - 1 Or index < 0) Then
            ThemeManagementUI.ShowMessage.MessageBox(lang3dm.Language.GetFromDictionary("PlanColorSchemeCollection", "PlanColorSchemeCollection_Msg001"), "3DMacro", MessageBoxButtons.OK)
        Else
            List.RemoveAt(index)
        End If
    End Sub

    Default Public Property PlanColorSchemeCollection(ByVal index As Integer) As PlanColorScheme
        Get
            Return CType(List.Item(index), PlanColorScheme)
        End Get
        Set(ByVal Value As PlanColorScheme)
            List.Item(index) = Value
        End Set
    End Property
End Class
