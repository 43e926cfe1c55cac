Imports System.IO
Imports System.Math
Imports System.Drawing.Drawing2D.Matrix
Imports lang3dm

''' <summary>
''' Gestisce il vettore a tre coordinate
''' </summary>
''' <remarks> </remarks>
Public Class Vector3F
    Public Enum AxisSpecification
        x
        y
        z
    End Enum

    ''' <summary>
    ''' Pubblica le coordinate (m)
    ''' </summary>
    ''' <remarks></remarks>
    Public x, y, z As Single 'Pubblica le coordinate (m)

    'Tolleranza
    Public Const tol As Single = 0.0001 'm
    ''' <summary>
    ''' These are shared mutable instances. An in-place method such as Normalize or Multiply called
    ''' on e1, e2 or e3 changes them for every user, so copy them first.
    ''' </summary>
    Public Shared e1 As Vector3F = New Vector3F(1.0F, 0.0F, 0.0F)
    Public Shared e2 As Vector3F = New Vector3F(0.0F, 1.0F, 0.0F)
    Public Shared e3 As Vector3F = New Vector3F(0.0F, 0.0F, 1.0F)
    'in m
    Public Sub New()
        Assign(0!, 0!, 0!)
    End Sub

    ''' <summary>
    ''' </summary>
    ''' <param name="x0">Coordinate (m)</param>
    ''' <param name="y0">Coordinate (m)</param>
    ''' <param name="z0">Coordinate (m)</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal x0 As Single, ByVal y0 As Single, ByVal z0 As Single)
        Assign(x0, y0, z0)
    End Sub
    Public Sub New(v As Vector3F)
        Assign(v)
    End Sub
    ''' <summary>
    ''' Builds v2 - v1, the vector from v1 to v2.
    ''' </summary>
    Public Sub New(v2 As Vector3F, v1 As Vector3F)
        Assign(v2)
        Subtr(v1)
    End Sub

    Public Sub New(p As Vector2F, Optional z As Single = 0.0F)
        Assign(p.x, p.y, z)
    End Sub
    ''' <summary>
    ''' Vector from p1 to p2 in the plane, with z set to 0.
    ''' </summary>
    Public Sub New(p1 As Vector2F, p2 As Vector2F)
        Assign(p2.x - p1.x, p2.y - p1.y, 0)
    End Sub

    Public Function Assign(ByVal x0 As Single, ByVal y0 As Single, ByVal z0 As Single) As Vector3F
        x = x0
        y = y0
        z = z0
        Return Me
    End Function
    ''' <summary>
    ''' Assegna le coordinate x e y del punto 2D
    ''' </summary>
    ''' <param name="p"></param>
    ''' <returns></returns>
    Public Function Assign(p As Vector2F) As Vector3F
        ' Only x and y are taken from the 2D point; z keeps its previous value.
        x = p.x
        y = p.y
        Return Me
    End Function


    Function Assign(v2 As Vector3F, v1 As Vector3F) As Vector3F
        Subtr(v2, v1)
        Return Me
    End Function
    'in m

    'Copia tre due valori
    Public Function Assign(v As Vector3F) As Vector3F
        ' A Nothing argument leaves this vector unchanged, and Me is still returned.
        If v IsNot Nothing Then
            x = v.x : y = v.y : z = v.z
        End If
        Return Me
    End Function
    Public Function Assign(v As Vector3F, w As Single) As Vector3F
        If v IsNot Nothing Then
            ' Each component is divided by w. When w = 0, Single division gives infinite or NaN
            ' components instead of throwing.
            x = v.x / w : y = v.y / w : z = v.z / w
        End If
        Return Me
    End Function

    ''' <summary>
    ''' Assegna il punto medio ad un altro punto su una certa direzione
    ''' </summary>
    ''' <param name="v1">Punto 1</param>
    ''' <param name="v2">Punto 2</param>
    ''' <param name="bias">Bias, dalla parte di 2</param>
    Public Function AssignToMidPoint(v1 As Vector3F, v2 As Vector3F, Optional bias As Single = 0.5) As Vector3F
        ' Bias 0 gives v1 and bias 1 gives v2. Between (0,0,0) and (4,0,0), bias 0.25 gives
        ' (1,0,0).
        x = bias * v2.x + (1.0F - bias) * v1.x
        y = bias * v2.y + (1.0F - bias) * v1.y
        z = bias * v2.z + (1.0F - bias) * v1.z
        Return Me
    End Function

    Public Sub Equal(ByVal v As Vector3F)
        Assign(v)
    End Sub

    Public Function IsEqual(ByVal v As Vector3F) As Boolean
        ' Exact comparison with no tolerance. v must not be Nothing.
        If x <> v.x Then Return False
        If y <> v.y Then Return False
        If z <> v.z Then Return False
        Return True
    End Function
    ''' <summary>
    ''' Restituisce True se non differisce oltre la tolleranza
    ''' </summary>
    ''' <param name="v"></param>
    ''' <returns></returns>
    Public Function IsEqual(v As Vector3F, tol As Single) As Boolean
        ' Unlike the exact overload, Nothing returns False. Each component is tested separately,
        ' so the accepted region is a cube of half-side tol.
        If v Is Nothing Then Return False
        If Math.Abs(x - v.x) > tol Then Return False
        If Math.Abs(y - v.y) > tol Then Return False
        If Math.Abs(z - v.z) > tol Then Return False
        Return True
    End Function

    Public Function IsOpposite(ByVal v As Vector3F) As Boolean
        If x <> -v.x Then Return False
        If y <> -v.y Then Return False
        If z <> -v.z Then Return False
        Return True
    End Function
    Public Function IsOpposite(v As Vector3F, tol As Single) As Boolean
        ' Tests this + v against tol, one component at a time.
        If Math.Abs(x + v.x) > tol Then Return False
        If Math.Abs(y + v.y) > tol Then Return False
        If Math.Abs(z + v.z) > tol Then Return False
        Return True

    End Function
    ''' <summary>
    ''' Restituisce TRUE se sono paralleli
    ''' </summary>
    ''' <param name="v">Vettore da verificare</param>
    ''' <remarks>Il risultato è indipendente dalla magnitudine</remarks>
    Public Function IsParallel(ByVal v As Vector3F) As Boolean
        Dim vUnit As Vector3F = New Vector3F(v)
        ' v is scaled to this vector's length, then compared as is and then reversed. A zero v
        ' stays zero, so it matches only a zero vector.
        vUnit.ScaleTo(Me.Abs)
        ' Exact comparison, so the scaled copy must match this vector to the last bit.
        If Me.IsEqual(vUnit) Then Return True
        vUnit.Multiply(-1.0F)
        If Me.IsEqual(vUnit) Then Return True
        Return False
    End Function

    ''' <summary>
    ''' Restituisce True se si equivalgono oltre la tolleranza
    ''' </summary>
    ''' <param name="v"></param>
    ''' <param name="tol"></param>
    ''' <returns></returns>
    Public Function IsParallel(v As Vector3F, tol As Single) As Boolean
        Dim vUnit As Vector3F = New Vector3F(v)
        vUnit.ScaleTo(Me.Abs)
        If Me.IsEqual(vUnit, tol) Then Return True
        vUnit.Multiply(-1.0F)
        If Me.IsEqual(vUnit, tol) Then Return True
        Return False
    End Function

    ''' <summary>
    ''' Restituisce True se hanno la stessa direzione 
    ''' </summary>
    Public Function HasSameVerse(v As Vector3F)
        Dim vUnit As Vector3F = New Vector3F(v)
        vUnit.ScaleTo(Me.Abs)
        ' Same test as IsParallel without the reversed check, so opposite vectors return False.
        If Me.IsEqual(vUnit) Then Return True
        Return False
    End Function

    Public Function HasSameVerse(v As Vector3F, tol As Single)
        Dim vUnit As Vector3F = New Vector3F(v)
        vUnit.ScaleTo(Me.Abs)
        If Me.IsEqual(vUnit, tol) Then Return True
        Return False
    End Function

    ''' <summary>
    ''' Restituisce TRUE se sono ortogonali
    ''' </summary>
    ''' <param name="v">Vettore da verificare</param>
    ''' <remarks>La verifica è fatta all'interno di una tolleranza legata alla magnitudine dei vettori</remarks>
    Public Function IsOrthogonal(ByVal v As Vector3F) As Boolean
        ' tol bounds the dot product |u||v|cos θ, not the angle. Two 10 m vectors pass only with
        ' |cos θ| below 1e-6; two 0.01 m vectors pass with |cos θ| below 1.
        If Math.Abs(Me.ScalarProduct(v)) < tol Then
            Return True
        End If
        Return False
    End Function
    Public Function IsOrthogonal(ByVal v As Vector3F, ByVal tol As Single) As Boolean
        If Math.Abs(Me.ScalarProduct(v)) < tol Then
            Return True
        End If
        Return False
    End Function


    ''' <summary>
    '''Restituisce la magnitudine
    ''' </summary>
    Public Function Abs() As Single
        ' Math.Sqrt works in Double, and the result is narrowed to Single.
        Return Math.Sqrt(x ^ 2 + y ^ 2 + z ^ 2)
    End Function

    ''' <summary>
    '''Restituisce il quadrato della magnitudine
    ''' </summary>
    Public Function Abs2() As Single
        ' Avoids the square root when only comparing lengths.
        Return x ^ 2 + y ^ 2 + z ^ 2
    End Function

    ''' <summary>
    ''' Restituisce TRUE se sono sullo stesso piano
    ''' </summary>
    ''' <param name="a">Vettore da verificare</param>
    ''' <param name="b">Vettore da verificare</param>
    Public Function ArePlanar(a As Vector3F, b As Vector3F) As Boolean
        'calcola il prodotto misto
        If Math.Abs(Me.TripleProduct(a, b)) < tol Then
            ' The triple product is the volume spanned by the three vectors, so tol is an absolute
            ' volume. Longer vectors must lie closer to a common plane to pass.
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Restituisce l'angolo tra il proprio vettore ed l'altro (in rad)
    ''' </summary>
    ''' <param name="v">Vettore dell'angolo</param>
    Public Function Angle(ByVal v As Vector3F) As Single
        ' A zero-length vector on either side gives 0/0, and Acos then returns NaN. Otherwise the
        ' result lies between 0 and π.
        Return Math.Acos(Math.Max(-1.0F, Math.Min(1.0F, ScalarProduct(v) / (Abs() * v.Abs))))
    End Function

    ''' <summary>
    ''' Restituisce la stringa che fornisce le 3 coordinate. In caso di vettori unitari, restituisce la stringa dell'assex
    ''' </summary>
    ''' <param name="RecognizeAxes">Se TRUE riconosce i valori unitari come le direzioni degli assi</param>
    ''' <returns>(x,y,z) o il nome dell'asse per valori unitari</returns>
    ''' <remarks></remarks>
    Public Function GetString(Optional ByVal RecognizeAxes As Boolean = False, Optional ByVal NoBrackets As Boolean = False) As String
        If RecognizeAxes = True Then
            ' Axis names are recognised only for exact unit components. A vector such as (0.99999,
            ' 0, 0) is printed as coordinates.
            If x = 1.0F And y = 0.0F And z = 0.0F Then
                Return Language.GetFromDictionary("Vector3F", "Vector3F_Msg001")
            End If
            If x = 0.0F And y = 1.0F And z = 0.0F Then
                Return Language.GetFromDictionary("Vector3F", "Vector3F_Msg002")
            End If
            If x = 0.0F And y = 0.0F And z = 1.0F Then
                Return "Z globale"
            End If
            If x = -1.0F And y = 0.0F And z = 0.0F Then
                Return Language.GetFromDictionary("Vector3F", "Vector3F_Msg003")
            End If
            If x = 0.0F And y = -1.0F And z = 0.0F Then
                Return Language.GetFromDictionary("Vector3F", "Vector3F_Msg004")
            End If
            If x = 0.0F And y = 0.0F And z = -1.0F Then
                Return Language.GetFromDictionary("Vector3F", "Vector3F_Msg005")
            End If
        End If

        If NoBrackets = True Then
            Return UtilBase.FormatStd(x) & ", " & UtilBase.FormatStd(y) & ", " & UtilBase.FormatStd(z)
        Else
            Return "(" & UtilBase.FormatStd(x) & ", " & UtilBase.FormatStd(y) & ", " & UtilBase.FormatStd(z) & ")"
        End If
    End Function

    ''' <summary>
    ''' Restituisce la stringa che fornisce le 2 coordinate
    ''' </summary>
    Public Function GetString2D() As String
        Return "(" & UtilBase.FormatStd(x) & ", " & UtilBase.FormatStd(y) & ")"
    End Function
    Public Function GetAngle2D() As String
        ' Axis-aligned directions are caught first, so x = 0 reaches Atan only for the zero
        ' vector, where 0/0 gives NaN.
        If x = 0 And y > 0 Then
            Return Language.GetFromDictionary("Vector3F", "Vector3F_Msg006")
        ElseIf y = 0 And x > 0 Then
            Return Language.GetFromDictionary("Vector3F", "Vector3F_Msg007")
        ElseIf x = 0 And y < 0 Then
            Return Language.GetFromDictionary("Vector3F", "Vector3F_Msg008")
        ElseIf y = 0 And x < 0 Then
            Return Language.GetFromDictionary("Vector3F", "Vector3F_Msg009")
        Else
            ' Atan(y / x) gives -90 to 90 degrees, so opposite directions share a value: (1, 1)
            ' and (-1, -1) both give 45.
            Return UtilBase.FormatStd(CSng(CSng(Math.Atan(y / x)) / Math.PI * 180)) + Language.GetFromDictionary("Vector3F", "Vector3F_Msg010")
        End If
    End Function

    ''' <summary>
    ''' Restituisce la stringa che fornisce le 3 coordinate senza formattzare i decimali
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetStringNoFormat() As String
        ' Str always uses a period as the decimal separator and puts a leading space before
        ' non-negative numbers, which Trim removes.
        Return "(" & Trim(Str(x)) & ", " & Trim(Str(y)) & ", " & Trim(Str(z)) & ")"
    End Function

    ''' <summary>
    ''' Restiuisce il dato numerico per la memorizzazione dei dati
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetStringData() As String
        ' Storage format: comma-separated, with no brackets or spaces, unlike GetString.
        Return UtilBase.FormatStd(x) & "," & UtilBase.FormatStd(y) & "," & UtilBase.FormatStd(z)
    End Function
    ''' <summary>
    ''' Restiuisce il dato numerico per la memorizzazione dei dati
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetStringDataNoFormat() As String
        Return Trim(Str(x)) & "," & Trim(Str(y)) & "," & Trim(Str(z))
    End Function

    ''' <summary>
    ''' Modifica il punto sommando un punto a questo punto
    ''' </summary>
    Public Function Sum(v As Vector3F) As Vector3F
        ' Modifies this vector in place. SummedWith returns a new vector instead.
        x += v.x
        y += v.y
        z += v.z
        Return Me
    End Function
    Public Function Sum(p As Vector2F, z As Single) As Vector3F
        Me.x += p.x
        Me.y += p.y
        Me.z += z
        Return Me
    End Function

    ''' <summary>
    ''' Usato come operatore
    ''' </summary>
    ''' <param name="v"></param>
    ''' <returns></returns>
    Public Function SummedWith(v As Vector3F) As Vector3F
        ' Works on a copy, so this vector is unchanged.
        Dim newValue As Vector3F = New Vector3F(Me)
        newValue.Sum(v)
        Return newValue
    End Function

    Public Function Sum(dx As Single, dy As Single, dz As Single) As Vector3F
        x += dx
        y += dy
        z += dz
        Return Me
    End Function

    ''' <summary>
    ''' Modifica il punto sottraendo un punto a questo punto
    ''' </summary>
    Public Function Subtr(v As Vector3F) As Vector3F
        x -= v.x
        y -= v.y
        z -= v.z
        Return Me
    End Function

    ''' <summary>
    ''' Usato come operatore
    ''' </summary>
    ''' <param name="v"></param>
    ''' <returns></returns>
    Public Function Subtracted(v As Vector3F) As Vector3F
        Dim newValue As Vector3F = New Vector3F(Me)
        newValue.Subtr(v)
        Return newValue
    End Function

    ''' <summary>
    ''' Crea, dopo il rispettivo reset, una somma di vettori (anche diretti)
    ''' </summary>
    Public Function Sum(ByVal u As Vector3F, ByVal v As Vector3F) As Vector3F
        ' Overwrites this vector with u + v. Each component is read before it is written, so Me
        ' may also be passed as u or v.
        x = u.x + v.x
        y = u.y + v.y
        z = u.z + v.z
        Return Me
    End Function

    ''' <summary>
    ''' Restituisce il punto medio di due vettori
    ''' </summary>
    ''' <param name="u"></param>
    ''' <param name="v"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Mean(ByVal u As Vector3F, ByVal v As Vector3F) As Vector3F
        ' Midpoint example: (0,0,0) and (2,4,6) give (1,2,3).
        Sum(u, v)
        Multiply(0.5)
        Return Me
    End Function

    ''' <summary>
    ''' Crea, dopo il rispettivo reset, una differenza di vettori (anche diretti)
    ''' </summary>
    Public Function Subtr(ByVal u As Vector3F, ByVal v As Vector3F) As Vector3F
        ' Same per-component overwrite as Sum(u, v), so Me may be passed as u or v.
        x = u.x - v.x
        y = u.y - v.y
        z = u.z - v.z
        Return Me
    End Function

    ''' <summary>
    ''' Moltiplica un valore scalare con il vettore
    ''' </summary>
    Public Function Multiply(s As Single) As Vector3F
        x *= s
        y *= s
        z *= s
        Return Me
    End Function

    ''' <summary>
    ''' REstituisce il vettore moltiplicati
    ''' </summary>
    ''' <param name="s">Valore scalare da moltiplicare</param>
    ''' <returns>Nuno vettore </returns>
    Public Function MultipliedBy(s As Single) As Vector3F
        Return New Vector3F(Me.x * s, Me.y * s, Me.z * s)
    End Function

    ''' <summary>
    ''' Restituisce il prodotto scalare
    ''' </summary>
    ''' <param name="v">Il vettore col quale si esegue il prodotto scalare</param>
    ''' <remarks></remarks>
    Public Function ScalarProduct(ByVal v As Vector3F) As Single
        Return x * v.x + y * v.y + z * v.z
    End Function

    Public Function ScalarProduct2D(v As Vector3F) As Single
        Return x * v.x + y * v.y
    End Function

    ''' <summary>
    ''' The same as ScalarProduct.
    ''' </summary>
    Public Function Dot(ByVal v As Vector3F) As Single
        Return ScalarProduct(v)
    End Function

    ''' <summary>
    ''' A new vector with the same coordinates.
    ''' </summary>
    Public Function Clone() As Vector3F
        Return New Vector3F(Me)
    End Function


    ''' <summary>
    '''Crea il prodotto vettoriale dei due vettori forniti svolgendo tutto nel vettore proprietà
    ''' </summary>
    ''' <param name="u">Il primo vettore del prodotto</param>
    ''' <param name="v">Il secondo vettore del prodotto</param>
    Public Sub CrossProduct(ByVal u As Vector3F, ByVal v As Vector3F)
        ' Me must not be passed as u or v, because x is overwritten before the y and z lines read
        ' it.
        x = u.y * v.z - u.z * v.y
        y = u.z * v.x - u.x * v.z
        z = u.x * v.y - u.y * v.x
    End Sub

    ''' <summary>
    ''' Restituisce il prodotto vettoriale
    ''' </summary>
    ''' <param name="v">Il vettore col quale si esegue il prodotto vettoriale</param>
    ''' <remarks>Svolge il prodotto in un nuovo vettore. Non modifica le proprietà del vettore di partenza</remarks>
    Public Function CrossProduct(ByVal v As Vector3F) As Vector3F
        ' The result is a new vector, and this one is not changed.
        CrossProduct = New Vector3F(0, 0, 0)
        CrossProduct.x = y * v.z - z * v.y
        CrossProduct.y = z * v.x - x * v.z
        CrossProduct.z = x * v.y - y * v.x
        Return CrossProduct
    End Function

    ''' <summary>
    '''Restituisce il prodotto misto, ovvero il prodotto vettoriale di this e w che viene poi moltiplicato scalarmente per u.
    ''' </summary>
    ''' <param name="u">Il vettore del prodotto scalare</param>
    ''' <param name="w">Il vettore moltiplicato vettorialmente</param>
    ''' <remarks>Svolge il prodotto in un nuovo vettore. Non modifica le proprietà del vettore di partenza</remarks>
    Public Function TripleProduct(ByVal u As Vector3F, ByVal w As Vector3F) As Single
        'crea un vettore di comodo che è il prodotto vettoriale di questo vettore e w
        Dim cross As New Vector3F(0, 0, 0)
        ' Computes (this × w) · u. Swapping u and w changes the sign.
        cross.Equal(Me.CrossProduct(w))
        'fa eseguire il prodotto scalare di cross e fornito
        TripleProduct = cross.ScalarProduct(u)
    End Function

    ''' <summary>
    ''' Rende l'oggetto unitario
    ''' </summary>
    ''' <remarks></remarks>
    Public Function Normalize() As Vector3F
        Dim magnitude As Single = Me.Abs
        ' A zero vector is left unchanged and Nothing is returned, so chained calls such as
        ' Normalize().Multiply(...) throw on it.
        If magnitude = 0 Then
            Return Nothing
        End If
        x = x / magnitude
        y = y / magnitude
        z = z / magnitude
        Return Me
    End Function
    ''' <summary>
    ''' Restituisce l'unitario
    ''' 
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetNormalized() As Vector3F
        GetNormalized = New Vector3F
        Dim magnitude As Single = Me.Abs
        ' Zero length returns Nothing instead of a vector.
        If magnitude = 0 Then
            Return Nothing
        End If
        GetNormalized.x = x / magnitude
        GetNormalized.y = y / magnitude
        GetNormalized.z = z / magnitude
        Return GetNormalized
    End Function

    ''' <summary>
    ''' Modifica la magnituine del vettore
    ''' </summary>
    ''' <param name="m">Magnitudine da assumere (in unità SAP)</param>
    Public Function ScaleTo(m As Single) As Vector3F
        ' Normalize's return value is ignored. A zero vector therefore stays zero, and the result
        ' is zero whatever m is.
        Normalize()
        Multiply(m)
        Return Me
    End Function

    ''' <summary>
    ''' Restituisce una copia con la magnitudine indicata
    ''' </summary>
    ''' <param name="m">Magnitudine da assumere (in unità SAP)</param>
    Public Function ScaledTo(m As Single) As Vector3F
        Dim newValue As Vector3F = New Vector3F(Me)
        newValue.ScaleTo(m)
        Return newValue
    End Function

    ''' <summary>
    ''' Scambia i valori di due vettori
    ''' </summary>
    ''' <param name="v">Vettore da scambiare</param>
    Public Sub Swap(ByRef v As Vector3F)
        ' Exchanges coordinates, not references. v must not be Nothing.
        Dim vtmp As New Vector3F(Me)
        Equal(v)
        v.Equal(vtmp)
    End Sub

    ''' <summary>
    ''' Assegna a questo punto l'interpolazione lineare ad un determinate bias dei due punti
    ''' </summary>
    ''' <param name="v1">Primo vettore</param>
    ''' <param name="v2">Secondo vettore</param>
    ''' <param name="a">Bias sul primo vettore</param>
    ''' <param name="b">Bias sul secondo vettore</param>
    Public Sub Interp(v1 As Vector3F, v2 As Vector3F, a As Single, b As Single)
        ' a and b need not sum to 1. a = b = 0.5 gives the midpoint.
        x = a * v1.x + b * v2.x
        y = a * v1.y + b * v2.y
        z = a * v1.z + b * v2.z
    End Sub
    ''' <summary>
    ''' Restituisce, a coordinata z costante, la nuova posizione rispetto al centro C e agli assi vx e vy
    ''' </summary>
    ''' <remarks></remarks>
    Public Function RotateZ(c As Vector3F, vx As Vector3F, vy As Vector3F) As Vector3F
        Dim newPos As Vector3F
        Dim A As Vector3F 'Vettore che unisce il centro di rotazione al punto da muovere

        ' vx and vy are normalized in place, so the caller's vectors change.
        vx.Normalize()
        vy.Normalize()

        'Calcola il vettore che unisce il centro di rotazione al punto da muovere
        A = New Vector3F(Me)
        A.Subtr(c)

        'Assegna il vettore alla differenza dei vettori
        newPos = New Vector3F

        ' vpvd is the 2D cross product of the unit axes. It is zero when vx and vy are parallel,
        ' and the divisions below then give infinite or NaN coordinates.
        Dim vpvd As Single = (vx.x * vy.y - vx.y * vy.x)
        newPos.x = (A.x * vy.y - A.y * vx.y) / vpvd + c.x
        newPos.y = (A.y * vx.x - A.x * vy.x) / vpvd + c.y
        ' z is copied unchanged from this point; c.z plays no part.
        newPos.z = z
        Return newPos

    End Function


    ''' <summary>
    ''' Ruota attorno a A con dir. dir il corrente punto di un valore di angle
    ''' </summary>
    ''' <param name="A">SAP</param>
    ''' <param name="dir">Direzione dell'asse attorno al quale ruotare</param>
    ''' <param name="angle">Angolo di rotazione in rad</param>
    ''' <remarks></remarks>
    Public Sub RotateAbout(A As Vector3F, dir As Vector3F, angle As Single)
        'Crea il punto stesso ed il vettore
        dir.Normalize()
        ' dir has just been normalized in place, so the caller's vector changes. Pstes is a second
        ' point on the axis, one unit from A.
        Dim Pstes As Vector3F = New Vector3F(A)
        Pstes.Sum(dir)

        'Crea un vettore perpendicolare
        Dim perpNudedir As Vector3F = New Vector3F()
        Dim A1 As Vector3F = New Vector3F(A, Me)
        Dim A2 As Vector3F = New Vector3F(Pstes, Me)
        perpNudedir.Assign(UtilBase.RightHandTriad(A1, A2)).Normalize()

        'Calcola un vettore perpendicolare all'asse di rotazione inclinato come perpNudedir, partendo da dir
        Dim ndextdir As Vector3F = New Vector3F()
        ndextdir.Assign(UtilBase.RightHandTriad(dir, perpNudedir))

        'Calcola la coordinata dell'inclinazione
        Dim zDir As Single = A1.ScalarProduct(ndextdir)

        'Copia il punto di partenza
        Dim p As New Vector3F(Me)
        p.Sum(ndextdir.MultipliedBy(zDir))

        'Ruota il punto attorno al centro
        x = -zDir * Cos(angle)
        y = -zDir * Sin(angle)
        z = 0

        ' The offset is first set in the local axes (ndextdir, perpNudedir, dir) and converted.
        ' Only then is p added, so the translation is not passed through the conversion.
        ConvertDispFrom(ndextdir, perpNudedir, dir)
        Sum(p)
    End Sub

    ''' <summary>
    '''Ruota un punto attorno ai 3 assi (in rad)
    ''' </summary>
    ''' <param name="axis">Asse attorno al quale ruotare</param>
    ''' <param name="angle">Angolo di rotazione (rad)</param>
    ''' <remarks>Svolge la rotazione nella proprietà. La coordinata sull'asse di rotazione viene lasciata. Restituisce sempre il vettore</remarks>
    Public Function RotateAbout(axis As AxisSpecification, angle As Single) As Vector3F
        Dim dummyx As Single, dummyy As Single
        Dim cosinus As Single = Math.Cos(angle)
        Dim sinus As Single = Math.Sin(angle)

        'Predispone la permutazione delle coordinate
        If axis = AxisSpecification.x Then
            ' CircleRew moves y and z into x and y, so the plane rotation below turns about x.
            ' Axis y uses CircleFwd the same way, and axis z needs no permutation.
            CircleRew()
        ElseIf axis = AxisSpecification.y Then
            CircleFwd()
        End If

        'Ruota le coordinate (la coordinata sull'asse di rotazione rimane inalterata)
        dummyx = x * cosinus + y * sinus
        ' With this sign convention, (1, 0, 0) rotated about z by +90° becomes (0, -1, 0).
        dummyy = -x * sinus + y * cosinus

        x = dummyx
        y = dummyy

        'Annulla la permutazione
        If axis = AxisSpecification.x Then
            ' The inverse permutation restores the original coordinate order.
            CircleFwd()
        ElseIf axis = AxisSpecification.y Then
            CircleRew()
        End If
        Return Me
    End Function

    ''' <summary>
    ''' Permuta le coordinate verso il fwd: scambia x con z, y con x, z con y
    ''' </summary>
    ''' <returns></returns>
    Public Function CircleFwd() As Vector3F
        Dim dummy As Single
        dummy = Me.x
        ' Example: (1, 2, 3) becomes (3, 1, 2).
        Me.x = Me.z
        Me.z = Me.y
        Me.y = dummy
        Return Me
    End Function

    ''' <summary>
    ''' Permuta le coordinate verso il rew: scambia z e x, x e y, y e z.E' sempre l'inverso del fwd.
    ''' </summary>
    ''' <returns></returns>
    Public Function CircleRew() As Vector3F
        Dim dummy As Single
        ' Example: (1, 2, 3) becomes (2, 3, 1), which undoes CircleFwd.
        dummy = Me.z
        Me.z = Me.x
        Me.x = Me.y
        Me.y = dummy
        Return Me
    End Function


    ''' <summary>
    '''Trasla un punto st sul piano più vicino definito tre i punti p1,p2,p3 (lo stesso punto può essere trasformato).
    ''' </summary>
    ''' <param name="p0">punto CORRENTE</param>
    ''' <param name="px">Punto da approsimare con p0 sul piano normale passante per pn.</param>
    ''' <param name="pn">Punto sul piano</param>
    Public Sub PerpTo(ByVal p0 As Vector3F, ByVal px As Vector3F, ByVal pn As Vector3F)
        Dim dst As New Vector3F
        Dim dstnorm As New Vector3F
        Dim cross12 As New Vector3F
        Dim cross13_2 As New Vector3F
        dst.Subtr(px, p0) '  Calcola il vettore dst AL centro del piano
        dstnorm.Subtr(pn, p0)   'calcola un vettore perpendicolare al centro del vettore dst
        cross12.CrossProduct(dst, dstnorm)
        ' (dst × dstnorm) × dst equals |dst|² times the part of dstnorm perpendicular to dst. The
        ' offset is therefore divided by |dst|² before it is added to p0, and if pn lies on the line
        ' p0–px the result is p0.
        cross13_2.CrossProduct(cross12, dst)
        If dst.Abs2 > 0 Then cross13_2.Assign(cross13_2, dst.Abs2)
        Sum(p0, cross13_2)
    End Sub

    ''' <summary>
    ''' Legge i valori da un file
    ''' </summary>
    ''' <param name="nfile"></param>
    ''' <remarks></remarks>
    Public Sub ReadFromFile(ByVal nfile As FileStream)
        ' Reads three Singles in x, y, z order, so the file must have been written in the same
        ' order.
        x = BinRead.GetSingle(nfile)
        y = BinRead.GetSingle(nfile)
        z = BinRead.GetSingle(nfile)
    End Sub

    ''' <summary>
    '''Traslazione sul piano movendo il piano parimenti alle entità al suo interno
    ''' </summary>
    ''' <param name="SX">In m SAP. DImensione del piano iniziale in x</param>
    ''' <param name="SY">In m SAP.DImensione del piano iniziale in Y</param> 
    ''' <param name="DX">In m SAP. Ingombro finale del piano in x</param>
    ''' <param name="DY">In m SAP. Ingombro finale del piano in y</param>
    ''' <returns>Restituisce il vettore mappato</returns>
    ''' <remarks></remarks>
    Public Function Map2D(ByVal SX As Single, ByVal SY As Single, ByVal DX As Single, ByVal DY As Single) As Vector3F
        Dim res As New Vector3F(Me)
        ' Scales, then offsets: x = 2 with SX = 3 and DX = 1 gives 7. z is kept.
        res.x = res.x * SX + DX
        res.y = res.y * SY + DY
        Return res
    End Function


    ''' <summary>
    ''' Converte un valore di REAz, REAx e REAy in rappresentazione locale a seguito della modifica della terna
    ''' </summary>
    ''' <param name="ADirX">Nuova direzione x degli assi presenti nel piano di inserimento</param>
    ''' <param name="ADirY">Nuova direzione y degli assi presenti nel piano di inserimento</param> 
    ''' <param name="ADirZ">Nuova direzione z degli assi presenti nel piano di inserimento</param> 
    ''' <returns>Restituisce il vettore aggiornato</returns>
    ''' <remarks></remarks>
    Public Function ConvertDispTo(ADirX As Vector3F, ADirY As Vector3F, ADirZ As Vector3F) As Vector3F
        ' Calls the same UtilBase.ConvertDispFrom as ConvertDispFrom below, so both methods give
        ' the same result.
        Dim converted As Vector3F = UtilBase.ConvertDispFrom(ADirX, ADirY, ADirZ, Me)
        Me.x = converted.x
        Me.y = converted.y
        Me.z = converted.z
        Return Me
    End Function

    ''' <summary>
    ''' Converte da coordinate globali a locali
    ''' </summary>
    ''' <param name="ADirX">Asse x del piano di riferimento</param>
    ''' <param name="ADirY">Asse y del piano di riferimento</param>
    ''' <param name="ADirZ">Asse z del piano di riferimento</param>
    ''' <returns>Restituisce il vettore aggiornato</returns>
    ''' <remarks>Il vettore viene modificato stesso e restituitoi anche come risultato.</remarks>
    Public Function ConvertDispFrom(ADirX As Vector3F, ADirY As Vector3F, ADirZ As Vector3F) As Vector3F
        Dim converted As Vector3F = UtilBase.ConvertDispFrom(ADirX, ADirY, ADirZ, Me)
        Me.x = converted.x 'Coord. x Nella terna locale
        Me.y = converted.y 'Coord. y Nella terna locale
        Me.z = converted.z 'Coord. z Nella terna locale
        Return Me
    End Function


    ''' <summary>
    ''' Crea un vettore da 2 (usato per il disegno)
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetAsVector2F() As Vector2F
        Return New Vector2F(Me.x, Me.y, 0.0F, False)
    End Function

    ''' <summary>
    ''' Rappresentazione come pointF
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetAsPointF() As PointF
        Return New PointF(x, y)
    End Function


    ''' <summary>
    ''' Verifica se il punto è lo stesso
    ''' </summary>
    ''' <param name="P">Punto da verificare</param>
    ''' <param name="tol">Tolleranza</param>
    ''' <returns>Torna True se vetici coincidenti (tolleranza.)</returns>
    Public Function IsCoincidentWith(p As Vector3F, tol As Single) As Boolean
        ' Compares the squared distance with tol² and avoids a square root. tol = 0.01 accepts
        ' squared distances up to 0.0001.
        If UtilBase.SquaredDistanceBetween(Me, p) <= tol ^ 2 Then
            Return True
        Else
            Return False
        End If
    End Function
    Public Sub SetTo(ByRef xs As Single, ByRef ys As Single, ByRef zs As Single)
        ' Copies the coordinates out through ByRef arguments.
        xs = x : ys = y : zs = z
    End Sub
    Public Sub SetToZero()
        x = 0 : y = 0 : z = 0
    End Sub

    Public Overrides Function ToString() As String
        Return "{X = " & x.ToString & ", Y = " & y.ToString & ", Z = " & z.ToString & "}"
    End Function

    ''' <summary>
    ''' Restituisce I.J.K se unitarioi
    ''' </summary>
    ''' <param name="tol">Tolleranza sulle componenti nulle</param>
    ''' <returns></returns>
    Function GetDirection(Optional tol As Single = 0) As String 'su versa
        ' The unit component must equal ±1 exactly, and tol applies only to the other two. The
        ' sign is dropped, so (-1, 0, 0) also gives "X"; anything else returns ToString.
        If Math.Abs(Me.x) = 1 AndAlso Math.Abs(Me.y) <= tol AndAlso Math.Abs(Me.z) <= tol Then Return "X"
        If Math.Abs(Me.y) = 1 AndAlso Math.Abs(Me.x) <= tol AndAlso Math.Abs(Me.z) <= tol Then Return "Y"
        If Math.Abs(Me.z) = 1 AndAlso Math.Abs(Me.y) <= tol AndAlso Math.Abs(Me.x) <= tol Then Return "Z"
        Return Me.ToString
    End Function
End Class
