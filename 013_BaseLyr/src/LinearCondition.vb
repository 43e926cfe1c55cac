''' <summary>
''' Half-plane a*x + b*y + c &gt;= 0, with a tolerance scaled by |a| + |b|.
''' </summary>
Public Class LinearCondition

    Public Sub New(ByVal a_ As Single, ByVal b_ As Single, ByVal c_ As Single)
        a = a_
        b = b_
        c = c_
    End Sub

    ''' <summary>
    ''' Builds the line through p0 and p1 and orients it so that pHemiPlane lies on the satisfied
    ''' side. Single division by zero gives infinity rather than an error. For a vertical line
    ''' SlopeXY is infinite, so the YX form is chosen.
    ''' </summary>
    Public Sub New(ByVal p0 As Vector2F, ByVal p1 As Vector2F, ByVal pHemiPlane As Vector2F)
        Dim SlopeXY As Single
        Dim SlopeYX As Single
        SlopeXY = (p1.y - p0.y) / (p1.x - p0.x)
        SlopeYX = (p1.x - p0.x) / (p1.y - p0.y)

        'con gli accorgimenti precedenti ottengo pendenze max pari a 1, uguali lungo assi coordinati, in modo da raddoppiare il tolerance in plausible_norm senza
        'errori significativi; l'incremento si sorregge sulla possibilità di confonfere un piano con un quadrato inclinato (lo si potrebbe realisticamente fare);
        'comunque devo precedere sempre lo SlopeXY a quello YX, sennò c'è possibilità che si verifichi un caso non soddsfacente, con rapporto infinito e per caso
        'la pendenza dichiarata infinita si verifica quando si rispetta la linearità dei punti
        If Math.Abs(SlopeXY) < Math.Abs(SlopeYX) Then
            ' Keeps b = -1 with |a| <= 1, so |a| + |b| stays between 1 and 2 whichever branch is
            ' taken.
            a = SlopeXY
            b = -1
            c = -SlopeXY * p0.x + p0.y
        Else
            ' Form -x + SlopeYX*y + c = 0, that is x = p0.x + SlopeYX*(y - p0.y).
            a = -1
            b = SlopeYX
            c = -SlopeYX * p0.y + p0.x
        End If

        ' Zero tolerance here, so a point exactly on the line counts as satisfied and triggers no
        ' flip. For example, p0 = (0,0), p1 = (2,1) and pHemiPlane = (0,1) give 0.5x - y = -1 < 0,
        ' so the result is -0.5x + y >= 0.
        If Not Me.Satisfy(pHemiPlane, 0) Then
            a *= -1
            b *= -1
            c *= -1
        End If

    End Sub

    Public a As Single
    Public b As Single
    Public c As Single

    Public Function Satisfy(ByVal x As Single, ByVal y As Single, ByVal tol As Single) As Boolean
        ' tol is a distance-like margin. For example, a = 0.5, b = -1, c = 0, point (0, 0.1) and
        ' tol 0.2 give -0.1 >= -0.3, so the point is accepted.
        If a * x + b * y + c >= -(Math.Abs(a) + Math.Abs(b)) * tol Then
            Return True
        Else
            Return False
        End If
    End Function

    Public Function Satisfy(ByVal p As Vector2F, ByVal tol As Single) As Boolean
        Return Satisfy(p.x, p.y, tol)
    End Function

End Class
