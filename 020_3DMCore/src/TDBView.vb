''' <summary>
''' Dati relativi alla vista nel modello
''' </summary>
Public Class TDBView
  ''' <summary>
  ''' Coefficente di scala
  ''' </summary>
  Public ScaleFactor As Single = 1

  ''' <summary>
  ''' Scostamento a sinistra
  ''' </summary>
  Public PanX As Single = 0

  ''' <summary>
  ''' Scostameto in basso
  ''' </summary>
  Public PanY As Single = 0

  ''' <summary>
  ''' Estensione
  ''' </summary>
  Public Extension As Extension2D
  ''' <summary>
  ''' Cached by SetTransform. Until the first call both are Nothing, and ToWorld and ToScreen
  ''' return coordinates unchanged.
  ''' </summary>
  Private Transform As System.Drawing.Drawing2D.Matrix
  Private InvTransform As System.Drawing.Drawing2D.Matrix

  ''' <param name="x0">Limite destro</param>
  ''' <param name="y0">Limite in alto</param>
  ''' <param name="x1">Limite sinistro</param>
  ''' <param name="y1">Limite in basso</param>
  Public Sub New(ByVal x0 As Single, ByVal y0 As Single, ByVal x1 As Single, ByVal y1 As Single)
    Extension = New Extension2D(x0, y0, x1, y1)
  End Sub

  ''' <summary>
  ''' Per traslare la vista
  ''' </summary>
  ''' <param name="x">Scostamento a sinistra</param>
  ''' <param name="y">Scostamento in basso</param>
  Public Sub Pan(ByVal x As Single, ByVal y As Single)
    ' The translation is applied before the scale, so pan values are in screen pixels.
    PanX += x : PanY += y
  End Sub

  Public Sub SetTransform(ByVal graphics As System.Drawing.Graphics, Optional ByVal XInverted As Boolean = False)
    Dim xscale As Single = 1
    Dim yscale As Single = -1
    ' A zero or negative scale is reset to 1; a zero scale would make the matrix impossible to
    ' invert.
    If ScaleFactor <= 0 Then ScaleFactor = 1
    graphics.ResetTransform()
    graphics.TranslateTransform(PanX, PanY)
    graphics.ScaleTransform(ScaleFactor, ScaleFactor)
    If XInverted Then
      xscale = -1
    Else
      xscale = 1
    End If
    ' y is flipped so world y grows upward, and x is mirrored on request. Example: ScaleFactor
    ' 2, PanX 100, PanY 300, world (10,20) gives screen (120,260), or (80,260) with XInverted.
    Using m As New System.Drawing.Drawing2D.Matrix(xscale, 0, 0, yscale, 0, 0)
      graphics.MultiplyTransform(m)
    End Using
    If Transform IsNot Nothing Then Transform.Dispose()
    If InvTransform IsNot Nothing Then InvTransform.Dispose()
    Transform = graphics.Transform
    InvTransform = Transform.Clone
    InvTransform.Invert()
  End Sub

  ''' <summary>
  ''' Coordinate di schermo
  ''' </summary>
  ''' <param name="x">Ascissa</param>
  ''' <param name="y">Ordinata</param>
  Public Function ToWorld(ByVal x As Single, ByVal y As Single, Optional ByVal XInverted As Boolean = False) As BaseLyr.Vector2F
    Dim res As BaseLyr.Vector2F
    If InvTransform Is Nothing Then
      res = New BaseLyr.Vector2F(x, y, 0, False)
    Else
      Dim p() As System.Drawing.PointF = {New System.Drawing.PointF(x, y)}
      ' InvTransform already holds any x mirror from SetTransform, so XInverted, the flag the
      ' caller gave SetTransform, adds no second negation.
      InvTransform.TransformPoints(p)
      res = New BaseLyr.Vector2F(p(0).X, p(0).Y, 0, False)
    End If
    Return res
  End Function

  ''' <summary>
  ''' Coordinate del mondo
  ''' </summary>
  ''' <returns>Coordinate dello schermo</returns>
  Public Function ToScreen(ByVal x As Single, ByVal y As Single) As BaseLyr.Vector2F
    Dim res As BaseLyr.Vector2F
    If Transform Is Nothing Then
      res = New BaseLyr.Vector2F(x, y, 0, False)
    Else
      Dim p() As System.Drawing.PointF = {New System.Drawing.PointF(x, y)}
      ' The x mirror is taken only from the last SetTransform, since this function has no
      ' XInverted parameter.
      Transform.TransformPoints(p)
      res = New BaseLyr.Vector2F(p(0).X, p(0).Y, 0, False)
    End If
    Return res
  End Function

End Class
