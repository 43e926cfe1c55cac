' Spring-back slider that emits repeated increments. Prepare sets a symmetric range of ±max and
' enables a 100 ms timer. While the thumb is away from zero, each tick raises ValueChanged with
' the current offset, so holding the thumb keeps repeating the increment. Releasing the mouse
' snaps the value back to zero, which stops the events.
Partial Public Class SpeedBar
   Inherits System.Windows.Forms.UserControl

   Public Sub New()
      MyBase.New()

      'This call is required by the Windows Form Designer.
      InitializeComponent()

      'Add any initialization after the InitializeComponent() call

   End Sub

   Public Sub Prepare(ByVal max As Single)
      TrackBar1.Minimum = CInt(-max)
      TrackBar1.Maximum = CInt(max)
      TrackBar1.LargeChange = CInt(max)
      TrackBar1.SmallChange = CInt(max / 5)
      TrackBar1.TickFrequency = TrackBar1.LargeChange
      Timer1.Interval = 100
      Timer1.Enabled = True

   End Sub

   Public Event ValueChanged(ByVal Increment As Single)

   Private Sub TrackBar1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TrackBar1.MouseUp
      TrackBar1.Value = 0
   End Sub

   ReadOnly Property Value() As Single
      Get
         Return TrackBar1.Value
      End Get
   End Property

   Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
      If TrackBar1.Value <> 0 Then
         RaiseEvent ValueChanged(TrackBar1.Value)

      End If
   End Sub


End Class
