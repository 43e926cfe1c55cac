' Lets the user choose a direction vector with three axis buttons and turn an angle with a speed
' bar, showing both in the form's text boxes and label. SetDirection copies the vector and resets
' the angle to zero, and each speed bar change adds its increment to the angle before
' redisplaying.
Imports BaseLyr

Public Class DirectionInput

   Public Direction As Vector3F
   Public CurrentAngle As Single

   Public Sub SetDirection(ByVal dir As Vector3F)
      SpeedBar1.Prepare(15)
      ' Direction starts as Nothing, so the first call creates it before Assign copies the
      ' components in.
      If Direction Is Nothing Then Direction = New Vector3F
      Direction.Assign(dir) : CurrentAngle = 0
      ShowDirection()
   End Sub

   Public Sub ShowDirection()
      TextBox1.Text = UtilBase.FormatStd(Direction.x)
      TextBox2.Text = UtilBase.FormatStd(Direction.y)
      TextBox3.Text = UtilBase.FormatStd(Direction.z)
      Label3.Text = UtilBase.FormatStd(CurrentAngle) & lang3dm.Language.GetFromDictionary("DirectionInput", "DirectionInput_Msg001")
   End Sub

   Private Sub SpeedBar1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles SpeedBar1.Load
   End Sub

   Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
      SetDirection(New Vector3F(1, 0, 0))
   End Sub

   Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
      SetDirection(New Vector3F(0, 1, 0))
   End Sub

   Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
      SetDirection(New Vector3F(0, 0, 1))
   End Sub

   Private Sub SpeedBar1_ValueChanged(ByVal Increment As Single) Handles SpeedBar1.ValueChanged
      ' Increments accumulate: +5 then -2 shows 3.
      CurrentAngle += Increment
      ShowDirection()
   End Sub

   Private Sub SetPlaneAngle()
      If RadioButton1.Checked Then
      End If
   End Sub
End Class
