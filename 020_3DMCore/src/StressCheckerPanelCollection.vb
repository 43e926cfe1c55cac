' A typed list of StressCheckerPanel. Remove reports an out-of-range index with a localized
' message box instead of throwing. To visit panels in ascending mean x, call Reset and then GetMin
' repeatedly until it returns Nothing.
Imports System.Windows.Forms
Imports ThemeManagementUI
Imports lang3dm

Public Class StressCheckerPanelCollection
    Inherits CollectionBase

    Public Sub Add(ByVal StressCheckerPanel As StressCheckerPanel)
        Me.List.Add(StressCheckerPanel)
    End Sub

    Public Sub Remove(ByVal index As Integer)
        ' An out-of-range index leaves the list unchanged and only shows the message.
        If index > Count - 1 Or index < 0 Then
            ShowMessage.MessageBox(Language.GetFromDictionary("StressCheckerPanelCollection", "StressCheckerPanelCollection_Msg001"), "3DMacro", MessageBoxButtons.OK)
        Else
            Me.List.RemoveAt(index)
        End If
    End Sub

    Default Public Property StressCheckerPanelCollection(ByVal index As Integer) As StressCheckerPanel
        Get
            Return Me.List.Item(index)
        End Get
        Set(ByVal Value As StressCheckerPanel)
            Me.List.Item(index) = Value
        End Set
    End Property

    Public Sub Reset()
        For Each StressCheckerPanel As StressCheckerPanel In Me.List
            StressCheckerPanel.marked = False
        Next
    End Sub

    ''' <summary>
    ''' The first unmarked panel becomes the candidate, and later ones replace it only when strictly
    ''' smaller, so ties keep the earlier panel. The result is marked so the next call skips it.
    ''' Nothing is returned when the list is empty or all panels are marked.
    ''' </summary>
    Public Function GetMin() As StressCheckerPanel
        Dim xm As Single
        Dim check As Boolean = True
        Dim sptoreturn As StressCheckerPanel
        For Each sp As StressCheckerPanel In Me.List
            If Not sp.marked Then
                If check Then
                    sptoreturn = sp
                    xm = sp.GetMeanX
                    check = False
                Else
                    If sp.GetMeanX < xm Then
                        sptoreturn = sp
                        xm = sp.GetMeanX
                    End If
                End If
            End If
        Next
        If sptoreturn IsNot Nothing Then sptoreturn.marked = True
        Return sptoreturn
    End Function

End Class
