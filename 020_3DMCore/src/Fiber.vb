''' <summary>
''' One fiber of a section: centre (x, y), drawn width Larg and area A.
''' </summary>
Public Class Fiber
    Public Larg As Integer      'Larghezza della fibra (in cm). Tipicamente Larg/2 = 1
    Public x As Single
    Public y As Single
    Public A As Single          'Area della fibra
    Public Sub New(ByVal L As Integer, ByVal x_ As Single, ByVal y_ As Single, ByVal A_ As Single)
        Larg = L
        x = x_
        y = y_
        A = A_
    End Sub
    Public Sub New(ByVal PF As Fiber)
        CopyFrom(PF)
    End Sub
    Public Sub CopyFrom(ByVal PF As Fiber)
        Larg = PF.Larg
        x = PF.x
        y = PF.y
        A = PF.A
    End Sub
    ''' <summary>
    ''' Draws a rectangle Larg wide and 1 high centred on (x, y). Example: x=10, y=20, Larg=2 fills
    ''' from (9, 19.5), size 2 x 1.
    ''' </summary>
    Public Sub DrawFiberOriz(ByVal gr As System.Drawing.Graphics, ByVal brush As System.Drawing.SolidBrush)
        ' calcola il punto in alto a sx e poi il rettangolo direttamente nel FillRectangle
        ' Disegna la fibra con quadrettino nero
        gr.FillRectangle(brush, x - Larg / 2.0F, y - 0.5F, Larg, 1)
    End Sub
    Public Sub DrawFiberVert(ByVal gr As System.Drawing.Graphics, ByVal brush As System.Drawing.SolidBrush)
        ' calcola il punto in alto a sx e poi il rettangolo direttamente nel FillRectangle
        ' Disegna la fibra con quadrettino nero
        gr.FillRectangle(brush, x - 0.5F, y - Larg / 2.0F, 1, Larg)
    End Sub
End Class
