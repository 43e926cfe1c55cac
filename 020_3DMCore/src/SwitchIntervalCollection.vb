''' <summary>
''' Typed list of SwitchInterval over CollectionBase. Add appends, and the default property reads or
''' replaces an item by position through a cast. Remove deletes by position, but an out-of-range
''' index only shows a localized message box. The indexer leaves range errors to the underlying
''' list.
''' </summary>
Public Class SwitchIntervalCollection
    Inherits CollectionBase

#Region "costruttori"
    Public Sub New()
        MyBase.New()
    End Sub
#End Region

#Region "metodi"
    Public Sub Add(ByVal SwitchInterval As SwitchInterval)
        List.Add(SwitchInterval)
    End Sub

    Public Sub Remove(ByVal index As Integer)
        'Controllo sulla presenza di indici esterni al range permesso
        If index > Count - 1 Or index < 0 Then
            ThemeManagementUI.ShowMessage.MessageBox(lang3dm.Language.GetFromDictionary("SwitchIntervalCollection", "SwitchIntervalCollection_Msg001"), "3DMacro", MessageBoxButtons.OK)
        Else
            List.RemoveAt(index)
        End If
    End Sub
#End Region

#Region "listemetodi"
    Default Public Property SwitchIntervalCollection(ByVal index As Integer) As SwitchInterval
        Get
            Return CType(List(index), SwitchInterval)
        End Get
        Set(ByVal Value As SwitchInterval)
            List(index) = Value
        End Set
    End Property

#End Region

End Class
