Imports Microsoft.VisualBasic
Imports System
Imports System.Windows.Forms

Public Class ElementCollection
    Inherits ElementCollectionBase

    ' Aggiunge alla fine della collezione, il Element o.
    Public Sub Add(ByVal Element As Element)
        ' CollectionBase rejects Nothing with ArgumentNullException.
        List.Add(Element)
    End Sub

    'Rimuove dalla collezione, dalla posizione indicata, il Element
    Public Sub Remove(ByVal index As Integer)
        ' Controlla che Element sia all'interno dei limiti della lista
        If (index > Count - 1 Or index < 0) Then
            ' A bad index shows a message and removes nothing, instead of throwing.
            ThemeManagementUI.ShowMessage.MessageBox(lang3dm.Language.GetFromDictionary("ElementCollection", "ElementCollection_Msg001"), "3DMacro", MessageBoxButtons.OK)
        Else
            List.RemoveAt(index)
        End If
    End Sub

    ' Indexer restituisce o setta un Element dalla collezione, in base al suo indice
    Default Public Property ElementCollection(ByVal index As Integer) As Element
        Get
            Return CType(List.Item(index), Element)
        End Get

        Set(ByVal Value As Element)
            ' Unlike Remove, an out-of-range index throws here.
            List.Item(index) = Value
        End Set
    End Property

End Class
