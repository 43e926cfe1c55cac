''' <summary>
''' Walks a form's controls and their nested children recursively and gives the model to every
''' UnitsColumn in any DataGridView, so units columns inside panels or other containers are reached
''' too.
''' </summary>
Module UtilUI
	
	Sub SetModelInUnitsColumns(ByVal model As Model, ByVal form As Form)
		SetModelInUnitsColumns(model, form.Controls)
    End Sub
	
	Sub SetModelInUnitsColumns(ByVal model As Model, ByVal controls As Control.ControlCollection)
        For Each c As Control In controls
            If TypeOf c Is DataGridView Then
                For Each col As DataGridViewColumn In DirectCast(c, DataGridView).Columns
                    If (TypeOf col Is UnitsColumn) Then
                        DirectCast(col, UnitsColumn).model = model
                    End If
                Next
            End If
            For Each cc As Control In c.Controls
                SetModelInUnitsColumns(model, c.Controls)
            Next
        Next
    End Sub

End Module
