''' <summary>
''' Raised by the model readers when a record does not hold what its tag announces (for example,
''' a frame record whose node list has not two entries).
''' </summary>
Public Class Res3dmException
    Inherits Exception

    Public Sub New()
        MyBase.New("The model file holds a record that cannot be read.")
    End Sub

End Class
