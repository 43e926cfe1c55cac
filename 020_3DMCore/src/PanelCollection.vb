''' <summary>
''' Holds Panel objects in the base list and adds typed add, indexed get and set, remove, and counts
''' of panels by format type. Remove shows a localized message box for an out-of-range index instead
''' of removing anything.
''' </summary>
Public Class PanelCollection
    Inherits ElementCollectionBase

    Public Sub Add(ByVal panel As Panel)
        List.Add(panel)
    End Sub

    Public Sub Remove(ByVal index As Integer)
        ' Check to see if there is a panel at the supplied index.
        If (index > Count() - 1) Or index < 0 Then
            ThemeManagementUI.ShowMessage.MessageBox(lang3dm.Language.GetFromDictionary("PanelCollection", "PanelCollection_Msg001"), "3DMacro", MessageBoxButtons.OK)
        Else
            List.RemoveAt(index)
        End If
    End Sub

    Default Public Property PanelCollection(ByVal index As Integer) As Panel
        Get
            Return CType(List(index), Panel)
        End Get
        Set(ByVal Value As Panel)
            List(index) = Value
        End Set
    End Property

    Public Function Count() As Integer
        Count = List.Count
    End Function

    Public Function CountMasonry() As Integer
        Dim result As Integer = 0
        For Each pan As Panel In List
            ' A panel is counted only when its Format.FormatType equals the wanted type, so panels
            ' whose type is NotDefined are counted by neither method.
            If Not pan.Format.FormatType = formatType.NotDefined AndAlso pan.Format.FormatType = formatType.MasonryPanel Then result = result + 1
        Next
        Return result
    End Function

    Public Function CountRCWall() As Integer
        Dim result As Integer = 0
        For Each pan As Panel In List
            If Not pan.Format.FormatType = formatType.NotDefined AndAlso pan.Format.FormatType = formatType.RCWall Then result = result + 1
        Next
        Return result
    End Function
End Class
