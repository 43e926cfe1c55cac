''' <summary>
''' A panel that lets what lies behind it show through: the WS_EX_TRANSPARENT extended style and an
''' empty background paint leave the area underneath undrawn, and each paint lays a blue tint at
''' alpha 50 over the whole client area.
''' </summary>
Public Class TransparentPanel
  Inherits System.Windows.Forms.Panel
  Public Sub New()
    MyBase.New()
    Me.SetStyle(ControlStyles.SupportsTransparentBackColor, True)
  End Sub

  Protected Overrides ReadOnly Property CreateParams() As CreateParams
    Get
      Const WS_EX_TRANSPARENT As Integer = 32
      Dim Params As CreateParams = MyBase.CreateParams
      Params.ExStyle = Params.ExStyle Or WS_EX_TRANSPARENT
      Return Params
    End Get
  End Property

  Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
    Using TintBrush As New SolidBrush(Color.FromArgb(50, Color.Blue))
      e.Graphics.FillRectangle(TintBrush, Me.ClientRectangle)
    End Using
  End Sub

  Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
  End Sub
End Class
