''' <summary>
''' Typed collection of Fiber objects.
''' </summary>
Public Class FiberCollection
    Inherits CollectionBase
    Public Sub New()
    End Sub
    Public Sub Add(ByVal Fiber As Fiber)
        List.Add(Fiber)
    End Sub
    ''' <summary>
    ''' An out-of-range index only shows a message; the list is left unchanged.
    ''' </summary>
    Public Sub Remove(ByVal index As Integer)
        ' Check to see if there is a widget at the supplied index.
        If (index > Count - 1 Or index < 0) Then
            'Returns notification to the user.
            ThemeManagementUI.ShowMessage.MessageBox(lang3dm.Language.GetFromDictionary("FiberCollection", "FiberCollection_Msg001"), "3DMacro", Windows.Forms.MessageBoxButtons.OK)
        Else
            ' If a widget exists at the supplied index, then remove it.
            List.RemoveAt(index)
        End If
    End Sub
    Default Public ReadOnly Property Item(ByVal index As Integer) As Fiber
        Get
            Return DirectCast(List.Item(index), Fiber)
        End Get
    End Property
    ''' <summary>
    ''' Same lookup as Item, but this one can also replace the fiber at the index.
    ''' </summary>
    Public Property RebarCollection(ByVal index As Integer) As Fiber
        Get
            Return DirectCast(List.Item(index), Fiber)
        End Get
        Set(ByVal Value As Fiber)
            List.Item(index) = Value
        End Set
    End Property
End Class
