''' <summary>
''' Provides a rectangular snap grid on a wall, with origin (x0, y0) and spacing dx, dy. It starts
''' hidden with origin 0 and spacing 10. SetGrid replaces all five settings at once. InspectNode
''' rounds a point to the nearest grid indices and returns a WallGridNode at that node when the
''' point lies within 10 units; a hidden grid never returns a node.
''' </summary>
Public Class WallGrid
  Private Wall As Surface
  Private Show As Boolean
  Private x0 As Single
  Private y0 As Single
  Private dx As Single
  Private dy As Single
  Sub New(w As Surface)
    Wall = w
    SetGrid(False, 0, 0, 10, 10)
  End Sub
  Property Visible As Boolean
    Get
      Visible = Show
    End Get
    Set(value As Boolean)
      Show = value
    End Set
  End Property
  ReadOnly Property GetX0 As Single
    Get
      GetX0 = x0
    End Get
  End Property
  ReadOnly Property GetY0 As Single
    Get
      GetY0 = y0
    End Get
  End Property
  ReadOnly Property GetDX As Single
    Get
      GetDX = dx
    End Get
  End Property
  ReadOnly Property GetDY As Single
    Get
      GetDY = dy
    End Get
  End Property
  Sub SetGrid(Visible As Boolean, x As Single, y As Single, d_x As Single, d_y As Single)
    Show = Visible
    x0 = x
    y0 = y
    dx = d_x
    dy = d_y
  End Sub
  Sub Draw(g As Graphics)
  End Sub
  Function InspectNode(x As Single, y As Single) As WallGridNode
    If Visible = False Then
      InspectNode = Nothing
      Exit Function
    End If
    Dim dsx As Single
    Dim dsy As Single
    Dim nx As Single
    Dim ny As Single
    Dim ndx As Integer
    Dim ndy As Integer
    ' Example: origin 0, spacing 10, point (23, 27). nx = 2.3 rounds down to index 2 with dsx = 3,
    ' and ny = 2.7 rounds up to index 3 with dsy = 3. Int floors, so negative offsets round
    ' correctly too.
    nx = (x - x0) / dx
    ny = (y - y0) / dy
    If nx - Int(nx) > 0.5 Then
      ndx = CInt(Int(nx) + 1)
      dsx = (1 - nx + Int(nx)) * dx
    Else
      ndx = CInt(Int(nx))
      dsx = (nx - Int(nx)) * dx
    End If
    If ny - Int(ny) > 0.5 Then
      ndy = CInt(Int(ny) + 1)
      dsy = (1 - ny + Int(ny)) * dy
    Else
      ndy = CInt(Int(ny))
      dsy = (ny - Int(ny)) * dy
    End If
    Dim d As Double
    d = dsx ^ 2 + dsy ^ 2
    ' Compares squared distance against 100, so only nodes closer than 10 units qualify; the
    ' example above gives 18 and returns node (20, 30).
    If d < 100 Then
      InspectNode = New WallGridNode(Me, ndx, ndy)
    Else
      InspectNode = Nothing
    End If
  End Function
End Class


Public Class WallGridNode
  Public Grid As WallGrid
  Public x As Single
  Public y As Single
  Sub New(g As WallGrid, nx As Integer, ny As Integer)
    Grid = g
    x = Grid.GetX0 + nx * Grid.GetDX
    y = Grid.GetY0 + ny * Grid.GetDY
  End Sub
End Class
