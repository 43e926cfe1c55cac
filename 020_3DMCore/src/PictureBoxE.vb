' A picture box that calls its model's EscPressed on Escape, then keeps the base class's input-key
' answer.
Imports System.Windows.Forms

Public Class PictureBoxE
    Inherits PictureBox
    Public EventsModel As Model
    Protected Overrides Function IsInputKey(ByVal keyData As Keys) As Boolean
        If EventsModel IsNot Nothing AndAlso keyData = Keys.Escape Then
            EventsModel.EscPressed()
        End If
        Return MyBase.IsInputKey(keyData)
    End Function
End Class
