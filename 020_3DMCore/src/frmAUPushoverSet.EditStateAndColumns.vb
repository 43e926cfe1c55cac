Partial Public Class frmAUPushoverSet

    ' Condition name a DataGridView2 row held when its edit began.
    Private prevvalue As Object

    ''' <summary> Column indexes of DataGridView1, in the order InitializeComponent adds them. </summary>
    Private Enum ColumnEnum
        Name = 0
        type = 1
        initial = 2
        direction = 3
        shape = 4
        shape_details = 5
        Control = 6
    End Enum

End Class
