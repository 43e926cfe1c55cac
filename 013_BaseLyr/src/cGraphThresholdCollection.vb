#Region "Imports"

Imports lang3dm
Imports ThemeManagementUI

#End Region


''' <summary>
''' Typed list of thresholds.
''' </summary>
Public Class cGraphThresholdCollection
    Inherits System.Collections.CollectionBase

#Region "Methods"

    Public Sub Add(ByVal cGraphThreshold As cGraphThreshold)
        List.Add(cGraphThreshold)
    End Sub

    ''' <summary>
    ''' Delete a threshold
    ''' </summary>
    ''' <param name="index">Index of threshold in collection</param>
    ''' <remarks></remarks>
    Public Sub Remove(ByVal index As Integer)

        ' Check to see if there is a threshold at the supplied index.
        If index > Count - 1 Or index < 0 Then
            ' An out-of-range index only shows a message. Nothing is removed and no exception
            ' reaches the caller.
            ShowMessage.MessageBox(Language.GetFromDictionary("cGraphThresholdCollection", "cGraphThresholdCollection_Msg001"), "3DMacro", MessageBoxButtons.OK)
        Else
            List.RemoveAt(index)
        End If
    End Sub

    ''' <summary>
    ''' Get threshold from index
    ''' </summary>
    ''' <param name="index">Index of requested threshold</param>
    ''' <returns>Requested threshold</returns>
    ''' <remarks></remarks>
    Default Public Property cGraphThresholdCollection(ByVal index As Integer) As cGraphThreshold
        Get
            Return CType(List.Item(index), cGraphThreshold)
        End Get
        Set(ByVal Value As cGraphThreshold)
            List.Item(index) = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns the first highlighted threshold in list order, or Nothing when none is highlighted.
    ''' Nothing here keeps only one highlighted, so later highlighted ones are not returned.
    ''' </summary>
    Public Function SomeHighlight() As cGraphThreshold
        For Each th As cGraphThreshold In List
            If th.Highlighted Then
                SomeHighlight = th
                Exit Function
            End If
        Next
        SomeHighlight = Nothing
    End Function
#End Region

End Class
