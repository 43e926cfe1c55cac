' Models a straight line of reinforcement fibers between two end points in a section. The base
' class stores the fiber groups; RefreshFibers lays the fibers out along the line,
' GetRebarPosition gives a single bar's position, and Reshape reorders group counts and widths
' into a symmetric sequence. The Corner flag, set from the end points by AutoSetCorner, decides
' whether bars sit on the ends or are centred in equal segments, and whether the drawn line is
' trimmed. TransformPoints must run before the GetTransformed methods, which read the device-space
' ends it stores.
Imports System.Drawing
Imports BaseLyr

Public Class SectionShapeFiberLine
    Inherits SectionShapeFiberSet
    '! LINEA
    Public x0 As Single    '! posizione degli estremi della linea (reali) e posizione fissile
    Public y0 As Single    '! posizione degli estremi della linea (reali) e posizione fissile
    Public x1 As Single    '! posizione degli estremi della linea (reali) e posizione fissile
    Public y1 As Single    '! posizione degli estremi della linea (reali) e posizione fissile
    Public Corner As Boolean   '! definisce? distribuzione lungo tutta la linea o solo agli estremi

    Public Enum AnchorType
        None = 0
        Up = 1
        Down = 2
        Straight = 3
    End Enum

    Public Anchor__ As AnchorType


    '''<summary>costruttore</summary>
    Public Sub New(ByVal descr As String, ByVal x0_ As Single, ByVal y0_ As Single, ByVal x1_ As Single, ByVal y1_ As Single, Optional ByVal fiber_ As Boolean = False, Optional ByVal anchor_ As AnchorType = AnchorType.None, Optional ByVal IsVert As Boolean = False)
        ' AutoSetCorner runs first, so fiber_ = True can only force Corner on, never off.
        MyBase.New(descr, IsVert)
        x0 = x0_
        y0 = y0_
        x1 = x1_
        y1 = y1_
        Anchor = anchor_
        AutoSetCorner()
        If fiber_ = True Then Corner = True
    End Sub

    Public Sub New(ByVal PF As SectionShapeFiberLine)
        MyBase.New(CType(PF, SectionShapeFiberSet))
        CopyFrom(PF)
    End Sub

    Public Sub SetPosition(ByVal x0_ As Single, ByVal y0_ As Single, ByVal x1_ As Single, ByVal y1_ As Single)
        x0 = x0_
        y0 = y0_
        x1 = x1_
        y1 = y1_
        ' Recomputes Corner from the new ends, discarding any value forced by the constructor.
        AutoSetCorner()
    End Sub


    '''<summary>genera le fibre</summary>
    '''<remarks>Se ct=0 non lo fa!</remarks>
    ''' <param name="ct">Numero di gruppi di fibre</param>
    ''' <param name="n">Vector in cui ogni valore indica il numero di fibre per ogni gruppo</param>
    ''' <param name="Af">Per ogni gruppo indica l'area della fibra</param>
    ''' <param name="Ls">Per ogni gruppo indica la larghezza</param>
    Public Overrides Sub SetFibers(ByVal ct As Integer, ByVal n() As Integer, ByVal Ls() As Single, ByVal Af() As Single)
        MyBase.SetFibers(ct, n, Ls, Af)
        RefreshFibers()
    End Sub

    ''' <summary>
    ''' At least one group is needed because Larg(0) is read. Coincident ends give L = 0 and
    ''' non-finite positions. Each fiber takes its group's area A(j).
    ''' </summary>
    Public Overrides Sub RefreshFibers()
        Dim step_, L, stX, stY As Single
        Dim i As Integer
        MyBase.RefreshFibers()
        ' A single fiber gets the midpoint in the line's own axis and 0 in the other. A
        ' non-vertical set from y0 = 10 to y1 = 30 gives x 0, y 20.
        If GrandTotal = 1 Then
            If IsVertical = False Then
                Fibers.Add(New Fiber(Larg(0), 0, 0.5 * (y0 + y1), A(0)))
            Else
                Fibers.Add(New Fiber(Larg(0), 0.5 * (x0 + x1), 0, A(0)))
            End If
            Exit Sub
        End If
        L = DistanceBetween(x0, y0, 0, x1, y1, 0)
        ' step_ is the interpolation step that puts consecutive fibers
        ' Larg(0)*(Number(0)-1)/(GrandTotal-1) apart. stX cancels x0, so the first x is
        ' -Larg(0)*(Number(0)-1)/2. Example: ends (0,0) and (100,0) with one group of 3 and width
        ' 10 give L = 100, step_ = 0.1 and stX = 10, so the fibers are at x -10, 0 and 10 with y
        ' 0.
        step_ = Larg(0) * (Number(0) - 1) / L / (GrandTotal - 1)
        If IsVertical = False Then
            stX = x0 + Larg(0) * (Number(0) - 1) / 2 '! In SectionShapeFiberOval è messo anche in nCoordY
            stY = 0
        Else
            stY = y0 + Larg(0) * (Number(0) - 1) / 2 '! In SectionShapeFiberOval è messo anche in nCoordX
            stX = 0
        End If
        L = 0
        ' L is reused as the running parameter and is not reset between groups, so groups follow
        ' one another along the line.
        For j As Integer = 0 To nGroups - 1
            For i = 0 To Number(j) - 1
                Fibers.Add(New Fiber(Larg(j), x0 - stX + (x1 - x0) * L, y0 - stY + (y1 - y0) * L, A(j)))
                L += step_  '! incremento il parametro di interpolazione
            Next
        Next
    End Sub

    Public Function GetRebarPosition(ii As Integer, GrandTotal_ As Integer) As Vector2F
        Dim Aggiunta As Single
        Dim L_ As Single
        Dim DeltaL As Single

        ' A lone bar sits at the midpoint.
        If GrandTotal_ = 1 Then
            Return New Vector2F(0.5 * (x0 + x1), 0.5 * (y0 + y1), 0, False)
        End If

        L_ = DistanceBetween(x0, y0, 0, x1, y1, 0)
        ' With Corner, bars run from end to end at t = ii/(n-1). Otherwise the line is split into
        ' n equal parts with bars at their centres, t = (ii+0.5)/n. For n = 4 and ii = 2 that
        ' gives 2/3 or 0.625.
        If Corner = True Then
            DeltaL = 1.0F / (GrandTotal_ - 1)
            Aggiunta = 0
        Else
            DeltaL = 1.0F / GrandTotal_
            Aggiunta = DeltaL / 2
        End If
        For i As Integer = 0 To ii - 1
            Aggiunta += DeltaL
        Next
        Return New Vector2F(x0 + (x1 - x0) * Aggiunta, y0 + (y1 - y0) * Aggiunta, 0, False)

    End Function

    Public Overrides Sub DrawLine(ByVal gr As Graphics, ByVal pen As Pen)
        Dim x0_, y0_, x1_, y1_, ff As Single
        ff = 0.1
        ' Non-corner lines are drawn with 10% trimmed from each end, so x from 0 to 100 draws 10
        ' to 90.
        If Corner = True Then
            x0_ = x0
            y0_ = y0
            x1_ = x1
            y1_ = y1
        Else
            x0_ = x1 * ff + x0 * (1 - ff)
            y0_ = y1 * ff + y0 * (1 - ff)
            x1_ = x0 * ff + x1 * (1 - ff)
            y1_ = y0 * ff + y1 * (1 - ff)

        End If
        gr.DrawLine(pen, x0_, y0_, x1_, y1_)

    End Sub

    '''<summary>Effettua la copia dei valori di un oggetto SectionShapeFiberLine in un altro (copia profonda)</summary>
    Public Overloads Sub CopyFrom(ByVal PF As SectionShapeFiberLine)
        ' Corner is copied, not recomputed, so a forced value survives the copy.
        MyBase.CopyFrom(CType(PF, SectionShapeFiberSet))
        x0 = PF.x0
        y0 = PF.y0
        x1 = PF.x1
        y1 = PF.y1
        Corner = PF.Corner
        Anchor = PF.Anchor
    End Sub

    '''<summary>Get the type of this one</summary>
    Public Overrides Function GetSetType() As SetTypeEnum
        Return SetTypeEnum.Line
    End Function

    Public Overrides Sub TransformPoints(gr As Graphics)
        TransformedPoints(0) = New PointF(x0, y0)
        TransformedPoints(1) = New PointF(x1, y1)
        ' Converts both ends in place from world to device coordinates, using gr's current
        ' transform.
        gr.TransformPoints(Drawing2D.CoordinateSpace.Device, Drawing2D.CoordinateSpace.World, TransformedPoints)
    End Sub

    Public Function GetTransformedXMin() As Single
        Return Min(TransformedPoints(0).X, TransformedPoints(1).X)
    End Function

    Public Function GetTransformedYMin() As Single
        Return Min(TransformedPoints(0).Y, TransformedPoints(1).Y)
    End Function

    Public Function GetTransformedXMax() As Single
        Return Max(TransformedPoints(0).X, TransformedPoints(1).X)
    End Function

    Public Function GetTransformedYMax() As Single
        Return Max(TransformedPoints(0).Y, TransformedPoints(1).Y)
    End Function

    Public Sub AutoSetCorner()
        ' Ends closer than 1 in x give Corner False: x0 = 0, x1 = 0.5 gives False, while x1 = 30
        ' gives True.
        If Math.Abs(x0 - x1) < 1 Then
            Corner = False
        Else
            Corner = True
        End If
    End Sub

    Public Overrides Function GetMeanPosition() As Single
        Return 0.5 * (y0 + y1)
    End Function

    Public Overrides Function GetMeanPositionDirX() As Single
        Return 0.5 * (x0 + x1)
    End Function

    ''' <summary>
    ''' Works in four passes. It merges groups of equal width, sorts them by width descending, and
    ''' splits each count into a side half plus one middle bar for odd counts. It then writes the
    ''' side, the middle and the mirrored side. Example: n = 3, 2 with Ls = 16, 20 becomes five
    ''' one-bar groups of widths 20, 16, 16, 16, 20. The input arrays are overwritten and resized,
    ''' and ct returns the new group count.
    ''' </summary>
    Public Sub Reshape(ByRef ct As Integer, ByRef n() As Integer, ByRef Ls() As Single)
        Dim fiMax, nMax As Integer
        Dim i, j As Integer
        Dim n_ As Integer
        Dim i_ As Integer
        Dim ct_ As Integer
        Dim n_s(ct - 1) As Integer
        Dim l_s(ct - 1) As Integer


        ct_ = 0
        For i = 0 To ct - 1
            ' Zero-count groups are dropped. Later groups of the same width are added in and
            ' zeroed, so they are skipped.
            If n(i) > 0 Then
                n_s(ct_) = n(i)
                l_s(ct_) = Ls(i)
                For j = i + 1 To ct - 1
                    If Ls(j) = Ls(i) Then
                        n_s(ct_) += n(j)
                        n(j) = 0
                        Ls(j) = 0
                    End If
                Next j
                ct_ += 1
            End If
        Next


        i_ = 0
        For i = 0 To ct - 1
            n_ = get_max_fi(ct_, n_s, l_s, nMax, fiMax)
            ' Stops when the largest remaining width is 0, which happens once every merged group
            ' has been taken.
            If fiMax = 0 Then Exit For
            n(i) = nMax
            Ls(i) = fiMax
            n_s(n_) = 0
            l_s(n_) = 0
            i_ += 1
        Next

        Dim ct_2 As Integer
        Dim ct_3 As Integer

        ct_2 = 0
        ct_3 = 0

        Dim n_s1(i_ - 1) As Integer
        Dim l_s1(i_ - 1) As Integer

        For i = 0 To i_ - 1
            ' Writing at index ct_3, which never exceeds i, only overwrites entries already
            ' processed.
            If (IsEven(n(i))) Then
                n(ct_3) = n(i) / 2
                Ls(ct_3) = Ls(i)
                ct_3 += 1
            ElseIf n(i) = 1 Then
                n_s1(ct_2) = 1
                l_s1(ct_2) = Ls(i)
                ct_2 += 1
            Else
                n(ct_3) = (n(i) - 1) / 2
                Ls(ct_3) = Ls(i)
                n_s1(ct_2) = 1
                l_s1(ct_2) = Ls(i)
                ct_2 += 1
                ct_3 += 1
            End If
        Next

        ct_ = ct_2 + 2 * ct_3
        ReDim n_s(ct_ - 1)
        ReDim l_s(ct_ - 1)
        j = 0
        For i = 0 To ct_3 - 1
            n_s(j) = n(i)
            l_s(j) = Ls(i)
            j += 1
        Next
        For i = 0 To ct_2 - 1
            n_s(j) = n_s1(i)
            l_s(j) = l_s1(i)
            j += 1
        Next
        For i = ct_3 - 1 To 0 Step -1
            n_s(j) = n(i)
            l_s(j) = Ls(i)
            j += 1
        Next
        ct = ct_
        ReDim n(ct - 1)
        ReDim Ls(ct - 1)
        For i = 0 To ct - 1
            n(i) = n_s(i)
            Ls(i) = l_s(i)
        Next
    End Sub

    Private Function get_max_fi(ByVal ct As Integer, ByVal n() As Integer, ByVal fi() As Integer, ByRef nMax As Integer, ByRef fiMax As Integer) As Integer
        Dim i As Integer
        Dim im As Integer

        ' With no groups it returns -1 and leaves nMax and fiMax unchanged. On ties, the first
        ' widest group wins.
        If ct = 0 Then
            get_max_fi = -1
            Exit Function
        End If
        im = 0
        fiMax = fi(0)
        For i = 1 To ct - 1
            If fi(i) > fiMax Then
                fiMax = fi(i)
                im = i
            End If
        Next
        nMax = n(im)
        get_max_fi = im

    End Function

    Public Property Anchor() As AnchorType
        Get
            Return Anchor__
        End Get
        Set(ByVal value As AnchorType)
            Anchor__ = value
        End Set
    End Property

    Public Function GetLength() As Single
        Return Math.Sqrt((x0 - x1) ^ 2 + (y0 - y1) ^ 2)
    End Function


End Class
