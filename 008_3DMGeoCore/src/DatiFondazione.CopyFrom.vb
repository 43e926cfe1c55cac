' The assign form (002 frmAssegnaGeotecnica) edits a copy of the data and writes it
' back to every selected foundation through CopyFrom.
Partial Public Class DatiFondazione

    ''' <summary>
    ''' Takes the stratigraphy, depth, slopes and foundation type of other; the model and menu item
    ''' stay this object's own.
    ''' </summary>
    Public Sub CopyFrom(ByVal other As DatiFondazione)
        Stratigrafia = other.Stratigrafia
        D = other.D
        beta = other.beta
        alpha = other.alpha
        TypeFoundation = other.TypeFoundation
    End Sub

End Class
