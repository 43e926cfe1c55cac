Option Explicit On
Imports ThemeManagementUI.ShowMessage
Imports lang3dm

''' <summary>
''' Classe collezione per accumulo delle cariche generiche
''' </summary>
Public Class RegulationCollection
    Inherits CollectionBase

    ''' <summary>
    ''' Aggiunge un oggetto cariche generiche nella collezione
    ''' </summary>
    Public Sub Add(ByVal regulation As _3DMCore.Regulation)
        ' Nothing and duplicates are not checked, so the same regulation can be added more than
        ' once.
        List.Add(regulation)
    End Sub

    ''' <summary>
    ''' Rimuove l'oggetto associato all'index passato
    ''' </summary>
    Public Sub Remove(ByVal index As Integer)
        ' An out-of-range index only shows a message and returns, so callers get no exception and
        ' nothing is removed.
        If (index > Count - 1 Or index < 0) Then
            MessageBox(Language.GetFromDictionary("RegulationCollection", "RegulationCollection_Msg001"), "3DMacro", System.Windows.Forms.MessageBoxButtons.OK)
        Else
            List.RemoveAt(index)
        End If
    End Sub

    ''' <summary>
    ''' Ottiene l'oggetto associato all'index passato
    ''' </summary>
    Default Public Property _
       RegulationCollection(ByVal index As Integer) As _3DMCore.Regulation
        Get
            ' Unlike Remove, an out-of-range index here throws instead of showing a message.
            Return CType(List(index), _3DMCore.Regulation)
        End Get
        Set(ByVal Value As _3DMCore.Regulation)
            List(index) = Value
        End Set
    End Property

End Class
