Imports ThemeManagementUI.ShowMessage
Imports lang3dm.Language

''' <summary>
''' Typed list of diArrow. CollectionBase rejects Nothing on Add and on the setter with
''' ArgumentNullException.
''' </summary>
Public Class diArrowCollection
    Inherits CollectionBase

    ''' <summary>
    ''' Crea una diArrowCollection vuota
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub
    ''' <summary>
    ''' Aggiunge un oggetto diArrow alla collezione
    ''' </summary>
    ''' <param name="diArrow">Oggetto diArrow da aggiungere alla collezione</param>
    Public Sub Add(ByVal diArrow As diArrow)
        List.Add(diArrow)
    End Sub
    ''' <summary>
    ''' Rimuove un oggetto diArrow avente come indice idx dalla collezione
    ''' </summary>
    ''' <param name="index">Indice dell'oggetto diArrow da rimuovere dalla collezione</param>
    Public Sub Remove(ByVal index As Integer)
        ' Check to see if there is an item at the supplied index.
        If index > Count - 1 Or index < 0 Then
            ' An out-of-range index only shows a localized warning, leaving the collection
            ' unchanged, and nothing is thrown to the caller.
            MessageBox(GetFromDictionary("diArrowCollection", "diArrowCollection_Msg001"), "3DMacro", MessageBoxButtons.OK)
        Else
            List.RemoveAt(index)
        End If
    End Sub

    ''' <summary>
    ''' Restituisce l'oggetto diArrow della collezione avente come indice index
    ''' </summary>
    Default Public Property diArrowCollection(ByVal index As Integer) As diArrow
        Get
            ' The indexer has no such check, so an out-of-range index throws
            ' ArgumentOutOfRangeException.
            Return List(index)
        End Get
        Set(ByVal Value As diArrow)
            List(index) = Value
        End Set
    End Property
End Class
