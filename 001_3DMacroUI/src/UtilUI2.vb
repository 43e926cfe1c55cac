' Walks a control tree recursively and assigns the given model to every UnitsColumn of every
' DataGridView found, at any nesting depth.
Imports _3DMCore

Module UtilUI2
    Sub SetModelInUnitsColumns(ByVal model As _3DMCore.Model, ByVal form As System.Windows.Forms.Form)
        SetModelInUnitsColumns(model, form.Controls)
    End Sub

    ''' <summary>
    ''' The form overload starts at the form's top-level controls; containers are descended through
    ''' their own Controls collections.
    ''' </summary>
    Public Sub SetModelInUnitsColumns(ByVal model As _3DMCore.Model, ByVal controls As System.Windows.Forms.Control.ControlCollection)
        For Each control As Control In controls
            If TypeOf (control) Is DataGridView Then
                For Each column As DataGridViewColumn In DirectCast(control, DataGridView).Columns
                    If TypeOf (column) Is UnitsColumn Then
                        DirectCast(column, UnitsColumn).model = model
                    End If
                Next
            End If
            If control.Controls.Count > 0 Then
                SetModelInUnitsColumns(model, control.Controls)
            End If
        Next
    End Sub

End Module
