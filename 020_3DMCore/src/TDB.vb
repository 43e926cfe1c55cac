Imports BaseLyr

#Disable Warning BC42353 ' La funzione "Load" non restituisce un valore su tutti i percorsi di codice. Il valore NULL potrà essere restituito, nel runtime, se la funzione non restituisce in modo corretto alcun valore.
#Disable Warning BC42105 ' La funzione non restituisce un valore su tutti i percorsi di codice
Partial Public Class TDB
    Inherits TDBBase

    ''' <summary>
    ''' Undo state flag; the full constructor starts it as False.
    ''' </summary>
    Public Undoing As Boolean

    ''' <summary>
    ''' Does nothing at this level; only an override records guide line offset undo data.
    ''' </summary>
    Public Overridable Sub GuideLineOffsetUndoInfo(gl As TDBGuideLine)
    End Sub

End Class
