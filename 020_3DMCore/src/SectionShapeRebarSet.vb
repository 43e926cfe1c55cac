' Models reinforcement bar sets in a section drawing. Each set stores groups of bars in parallel
' arrays: Number(i) bars of Diameter(i), with nGroups and GrandTotal as counts. A line set turns
' these groups into Rebar circles placed along its segment, and Draw paints those circles, or
' fibre strips when fiber is set. SetFromCustom collects groups from custom reinforcement, Reshape
' merges and orders them symmetrically, and SetRebars then stores them and rebuilds the circles.
' The set collection sums areas and diameters, and it ranks sets by mean height through
' PrepareSorting followed by repeated GetHighest calls.
Imports System.Math
Imports BaseLyr.UtilBase
Imports lang3dm

''' <summary>
''' Bars lie on the segment (x0,y0)-(x1,y1) at parameters su from 0 to 1. Corner decides whether the
''' end bars sit on the endpoints or are inset by half a spacing.
''' </summary>
Public Class SectionShapeRebarLine
    Inherits SectionShapeRebarSet

    ''' <summary>
    ''' Changing these fields or calling SetPosition does not move existing Rebars; only
    ''' RefreshRebars, directly or through SetRebars, recomputes their positions.
    ''' </summary>
    Public x0, y0, x1, y1 As Single
    ''' <summary>
    ''' True gives spacing 1/(N-1) with bars on both endpoints; False gives spacing 1/N with half a
    ''' step of cover at each end. AutoSetCorner sets it from the geometry, and fibre lines force it
    ''' to True.
    ''' </summary>
    Public Corner As Boolean
    ''' <summary>
    ''' Stored through Anchor and carried over by CopyFrom.
    ''' </summary>
    Public Enum AnchorType
        None = 0
        Up = 1
        Down = 2
        Straight = 3
    End Enum

    ''' <summary>
    ''' New linea da dimensioni note
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New(ByVal descr As String, ByVal x0_ As Single, ByVal y0_ As Single, ByVal x1_ As Single, ByVal y1_ As Single, Optional ByVal fiber_ As Boolean = False, Optional ByVal anchor_ As AnchorType = AnchorType.None)
        ' The base constructor leaves Rebars as Nothing, so no circles exist until SetRebars or
        ' RefreshRebars runs. AutoSetCorner must follow the coordinate assignments because it
        ' reads them.
        MyBase.New(descr)
        x0 = x0_
        y0 = y0_
        x1 = x1_
        y1 = y1_
        Anchor = anchor_
        AutoSetCorner()
        fiber = fiber_
        ' The fibre override comes after AutoSetCorner, so a fibre line keeps Corner True whatever
        ' its direction.
        If fiber_ Then
            Corner = True
        End If
    End Sub

    ''' <summary>
    ''' New linea da linea
    ''' </summary>
    ''' <param name="PF"></param>
    ''' <remarks></remarks>
    Public Sub New(ByVal PF As SectionShapeRebarLine)
        ' The base constructor already copies the shared data; CopyFrom repeats that copy and then
        ' adds the endpoints, Corner, fiber and Anchor.
        MyBase.New(PF)
        CopyFrom(PF)
    End Sub

    ''' <summary>
    ''' Posizione linea
    ''' </summary>
    ''' <param name="x0_"></param>
    ''' <param name="y0_"></param>
    ''' <param name="x1_"></param>
    ''' <param name="y1_"></param>
    ''' <remarks></remarks>
    Public Sub SetPosition(ByVal x0_ As Single, ByVal y0_ As Single, ByVal x1_ As Single, ByVal y1_ As Single)
        x0 = x0_
        y0 = y0_
        x1 = x1_
        y1 = y1_
        ' Corner is recomputed from the geometry, then the fibre override from the
        ' constructor is repeated here.
        AutoSetCorner()
        If fiber Then
            Corner = True
        End If
    End Sub

    ''' <summary>
    ''' Se si assegnano tondini, allora questi sono disposti in modo costante sulla linea
    ''' </summary>
    ''' <param name="ct"></param>
    ''' <param name="n"></param>
    ''' <param name="fi"></param>
    ''' <remarks></remarks>
    Public Overrides Sub SetRebars(ByVal ct As Integer, ByVal n() As Integer, ByVal fi() As Integer)

        ' Order matters: the base call refills Number, Diameter and GrandTotal, which
        ' RefreshRebars then reads to place the circles.
        MyBase.SetRebars(ct, n, fi)
        RefreshRebars()

    End Sub

    ''' <summary>
    ''' Riaggiorna la collezione "Rebar" (cerchi) secondo le proprieta' dell'oggetto
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub RefreshRebars()
        ' The base call replaces Rebars with an empty collection, so repeated refreshes do not
        ' pile up duplicate circles.
        MyBase.RefreshRebars()
        Dim d As Single
        Dim du, su, delta, v0, v1 As Single

        ' A single bar goes at the midpoint. For fibre lines its start is moved back by
        ' Diameter(0)*Number(0)/2, along x when Description contains either dictionary text and
        ' along y otherwise. Example: midpoint x 50, Diameter(0) 10, Number(0) 1 gives x 45, and
        ' the 10-wide strip drawn from there spans 45..55, centred on 50.
        If GrandTotal = 1 Then
            If fiber Then
                If InStr(Description, Language.GetFromDictionary("SectionShapeRebarLine", "SectionShapeRebarLine_Msg001")) <> 0 Or InStr(Description, Language.GetFromDictionary("SectionShapeRebarLine", "SectionShapeRebarLine_Msg002")) <> 0 Then
                    Rebars.Add(New Rebar(Diameter(0), -Diameter(0) * Number(0) / 2 + 1 / 2 * (x0 + x1), 1 / 2 * (y0 + y1)))
                Else
                    Rebars.Add(New Rebar(Diameter(0), 1 / 2 * (x0 + x1), -Diameter(0) * Number(0) / 2 + 1 / 2 * (y0 + y1)))
                End If
            Else
                Rebars.Add(New Rebar(Diameter(0), 1 / 2 * (x0 + x1), 1 / 2 * (y0 + y1)))
            End If
        Else
            ' The segment length d is used only to normalise the fibre step.
            d = DistanceBetween(x0, y0, 0, x1, y1, 0)
            ' calcolo la distanza del primo rebar
            If Corner Then
                If fiber Then
                    ' mi sono dovuto inventare una normalizzazione particolare
                    ' perche' questo algoritmo non e' applicabile direttamente ai
                    ' tondini agli estremi.
                    delta = Diameter(0) * (Number(0) - 1) / d
                    delta /= (GrandTotal - 1)
                    If InStr(Description, Language.GetFromDictionary("SectionShapeRebarLine", "SectionShapeRebarLine_Msg003")) <> 0 Or InStr(Description, Language.GetFromDictionary("SectionShapeRebarLine", "SectionShapeRebarLine_Msg004")) <> 0 Then
                        v0 = x0 + Diameter(0) * (Number(0)) / 2
                        v1 = 0
                    Else
                        v0 = 0
                        v1 = y0 + Diameter(0) * (Number(0)) / 2
                    End If
                Else
                    ' spaziatura normale di rebar
                    delta = 1 / (GrandTotal - 1)
                    v0 = 0
                    v1 = 0
                End If
                ' copriferro
                du = 0
            Else
                ' spaziatura normale di rebar
                delta = 1 / GrandTotal
                ' copriferro
                du = (delta) / 2
                v0 = 0
                v1 = 0
            End If
            su = du

            ' creazione elemento
            Dim j, iii As Integer
            ' Bars are laid in group order from (x0,y0), so the order Reshape produces decides
            ' which diameters end up at the ends and which in the middle.
            For j = 0 To nGroups - 1
                For iii = 0 To Number(j) - 1
                    Me.Rebars.Add(New Rebar(Diameter(j), x0 - v0 + (x1 - x0) * su, y0 - v1 + (y1 - y0) * su))
                    su += delta
                Next
            Next
        End If
    End Sub

    ''' <summary>
    ''' Restituisce la posizione dell'ii-mo tondino della collezione 'Rebar'
    ''' </summary>
    ''' <param name="ii"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetRebarPosition(ByVal ii As Integer, ByVal GrandTotal_ As Integer) As BaseLyr.Vector2F

        If GrandTotal_ = 1 Then
            GetRebarPosition = New BaseLyr.Vector2F(1 / 2 * (x0 + x1), 1 / 2 * (y0 + y1), 0, False)
        Else
            Dim d As Single = DistanceBetween(x0, y0, 0, x1, y1, 0)
            ' calcolo la distanza dei rebar
            Dim delta, du, su As Single
            If Corner Then
                ' spaziatura normale di rebar
                delta = 1 / (GrandTotal_ - 1)
                ' copriferro
                du = 0
            Else
                ' spaziatura normale di rebar
                delta = 1 / GrandTotal_
                ' copriferro
                du = (delta) / 2
            End If
            su = du
            ' creazione elemento
            Dim iii As Integer
            ' The loop amounts to su = du + ii*delta. Example: Corner False, total 4, ii 2 gives
            ' 0.125 + 0.5 = 0.625.
            For iii = 0 To ii - 1
                su += delta
            Next

            GetRebarPosition = New BaseLyr.Vector2F(x0 + (x1 - x0) * su, y0 + (y1 - y0) * su, 0, False)
        End If

    End Function

    ''' <summary>
    ''' Disegno linea
    ''' </summary>
    ''' <param name="gr"></param>
    ''' <remarks></remarks>
    Public Overrides Sub DrawLine(ByVal gr As System.Drawing.Graphics, ByVal pen As System.Drawing.Pen)
        ' Corner lines are drawn at full length; other lines are trimmed by 10% of their length at
        ' each end. Example: x0 0, x1 100 draws from 10 to 90.
        Dim xx0, xx1, yy0, yy1, factor As Single

        If Corner Then
            xx0 = x0
            yy0 = y0
            xx1 = x1
            yy1 = y1
        Else
            factor = 0.1
            xx0 = x1 * factor + x0 * (1 - factor)
            yy0 = y1 * factor + y0 * (1 - factor)
            xx1 = x0 * factor + x1 * (1 - factor)
            yy1 = y0 * factor + y1 * (1 - factor)
        End If

        ' disegno linea
        gr.DrawLine(pen, xx0, yy0, xx1, yy1)

    End Sub


    ''' <summary>
    ''' Aggiorna proprieta' dell'oggetto secondo "PF"
    ''' </summary>
    ''' <param name="PF"></param>
    ''' <remarks></remarks>
    Public Sub CopyFrom(ByVal PF As SectionShapeRebarLine)
        ' The base part copies the description, groups, totals and a fresh copy of every Rebar;
        ' the line fields follow.
        MyBase.CopyFrom(PF)
        x0 = PF.x0
        y0 = PF.y0
        x1 = PF.x1
        y1 = PF.y1
        Corner = PF.Corner
        fiber = PF.fiber
        Anchor = PF.Anchor
    End Sub

    Public Overrides Function GetSetType() As SetTypeEnum
        GetSetType = SetTypeEnum.Line
    End Function

    ''' <summary>
    ''' Maps the two endpoints from world to device coordinates using the current transform of gr.
    ''' The GetTransformed* functions read only this cached result, so TransformPoints must run
    ''' first, with the graphics whose transform is wanted.
    ''' </summary>
    Public Overrides Sub TransformPoints(gr As System.Drawing.Graphics)
        TransformedPoints(0) = New System.Drawing.PointF(x0, y0)
        TransformedPoints(1) = New System.Drawing.PointF(x1, y1)
        gr.TransformPoints(System.Drawing.Drawing2D.CoordinateSpace.Device, System.Drawing.Drawing2D.CoordinateSpace.World, TransformedPoints)
    End Sub

    Public Function GetTransformedXMin() As Single
        Return BaseLyr.UtilBase.Min(TransformedPoints(0).X, TransformedPoints(1).X)
    End Function

    Public Function GetTransformedYMin() As Single
        Return BaseLyr.UtilBase.Min(TransformedPoints(0).Y, TransformedPoints(1).Y)
    End Function

    Public Function GetTransformedXMax() As Single
        Return BaseLyr.UtilBase.Max(TransformedPoints(0).X, TransformedPoints(1).X)
    End Function

    Public Function GetTransformedYMax() As Single
        Return BaseLyr.UtilBase.Max(TransformedPoints(0).Y, TransformedPoints(1).Y)
    End Function

    ''' <summary>
    ''' ' tondini agli estremi
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub AutoSetCorner()
        ' Only the x extent is tested: a segment whose ends differ by less than 1 in x gets inset
        ' bars, and any other segment gets corner bars. Example: x0 10, x1 10.5 gives False.
        If Abs(x0 - x1) < 1 Then
            Corner = False
        Else
            Corner = True
        End If
    End Sub

    ''' <summary>
    ''' The mean y is the key that the set collection's GetHighest uses for ordering.
    ''' </summary>
    Public Overrides Function GetMeanPosition() As Single
        Return 1 / 2 * (y0 + y1)
    End Function

    Public Overrides Function GetMeanPositionDirX() As Single
        Return 1 / 2 * (x0 + x1)
    End Function

    ''' <summary>
    ''' Concatenates the groups of every custom entry that has RebarPosition pos and contains
    ''' abscissa, then reshapes them and applies them. When nothing matches, the set becomes zero
    ''' groups with an empty Rebars. When lcrCollection is Nothing, the set is left as it was.
    ''' </summary>
    Public Sub SetFromCustom(ByVal pos As Integer, ByVal abscissa As Single, ByVal lcrCollection As LongitudinalCustomReinforcementCollection)
        Dim nGroups_ As Integer = 0
        Dim Number_, Diameter_ As Integer()
        ' ReDim to Nmax gives 21 slots (indices 0 to 20); more matched groups than that raise an
        ' index error.
        Const Nmax = 20
        ReDim Diameter_(Nmax)
        ReDim Number_(Nmax)

        If Not lcrCollection Is Nothing Then
            For Each lcr As LongitudinalCustomReinforcement In lcrCollection
                If lcr.RebarPosition = pos Then
                    If lcr.ContainsAbscissa(abscissa) Then
                        ' copio i dati
                        For i As Integer = 0 To lcr.nGroups - 1
                            Number_(nGroups_) = lcr.Number(i)
                            Diameter_(nGroups_) = lcr.Diameter(i)
                            nGroups_ += 1
                        Next
                    End If
                End If
            Next
            Reshape(nGroups_, Number_, Diameter_)
            SetRebars(nGroups_, Number_, Diameter_)
        End If

    End Sub

    ''' <summary>
    ''' Rewrites the groups in place through ByRef. It merges groups of equal diameter, sorts them
    ''' by decreasing diameter, then lays them out symmetrically: halves in decreasing order, then
    ''' single middle bars, then the halves again in increasing order. Example: 3 bars of 16, 2 of
    ''' 12 and 1 of 16 become 2 of 16, 1 of 12, 1 of 12, 2 of 16, with ct 4.
    ''' </summary>
    Public Sub Reshape(ByRef ct As Integer, ByRef n() As Integer, ByRef fi() As Integer)
        Dim Number_(ct - 1), Diameter_(ct - 1) As Integer
        Dim number__ As Integer
        Dim i As Integer
        Dim ii As Integer

        ' eliminazione doppioni
        number__ = 0
        ' Each later duplicate is added into the first group of its diameter, and its count and
        ' diameter are zeroed so the n>0 test skips it. Groups with a count of zero or less are
        ' dropped.
        For i = 0 To ct - 1
            If n(i) > 0 Then
                Number_(number__) = n(i)
                Diameter_(number__) = fi(i)
                For ii = i + 1 To ct - 1
                    If fi(ii) = fi(i) Then
                        Number_(number__) += n(ii)
                        n(ii) = 0
                        fi(ii) = 0
                    End If
                Next
                number__ += 1
            End If
        Next


        ' riordino
        Dim nMax, fiMax, iMax As Integer
        Dim ctMax As Integer = 0
        ' This is a selection sort: each pass takes the largest remaining diameter and zeroes its
        ' slot. A maximum of 0 ends the sort, so groups with diameter 0 are dropped and ctMax
        ' counts only the sorted groups.
        For i = 0 To ct - 1
            iMax = Me.get_max_fi(number__, Number_, Diameter_, nMax, fiMax)
            If fiMax = 0 Then
                Exit For
            Else
                n(i) = nMax
                fi(i) = fiMax
                Number_(iMax) = 0
                Diameter_(iMax) = 0
                ctMax += 1
            End If
        Next
        Dim d(,) As Integer
        Dim j As Integer = 0
        Dim c As Integer = 0
        ' d holds the single middle bars as pairs of (count 1, diameter).
        ReDim d(ctMax - 1, 1)
        ' Each sorted group is split for symmetry. An even count is halved for the two sides,
        ' a count of one goes to the middle list d, and an odd count above one puts one bar in
        ' d and (n-1)/2 on each side. The halves are moved, in order, to the front of n and fi.
        For i = 0 To ctMax - 1
            If IsEven(n(i)) Then
                n(c) = n(i) / 2
                fi(c) = fi(i)
                c += 1
            ElseIf n(i) = 1 Then
                d(j, 0) = 1
                d(j, 1) = fi(i)
                j += 1
            Else
                n(c) = (n(i) - 1) / 2
                fi(c) = fi(i)
                d(j, 0) = 1
                d(j, 1) = fi(i)
                j += 1
                c += 1
            End If
        Next
        ' Each half appears twice, once on each side, and each middle bar once. Example: 3 bars of
        ' 20 gives c 1 and j 1, so three groups of one bar of 20.
        number__ = j + 2 * c
        ReDim Number_(number__ - 1)
        ReDim Diameter_(number__ - 1)
        ii = 0
        For i = 0 To c - 1
            Number_(ii) = n(i)
            Diameter_(ii) = fi(i)
            ii += 1
        Next
        For i = 0 To j - 1
            Number_(ii) = d(i, 0)
            Diameter_(ii) = d(i, 1)
            ii += 1
        Next
        For i = c - 1 To 0 Step -1
            Number_(ii) = n(i)
            Diameter_(ii) = fi(i)
            ii += 1
        Next
        ' n and fi are reallocated to the new count; callers must use the returned ct rather than
        ' their old array lengths.
        ct = number__
        ReDim n(ct - 1)
        ReDim fi(ct - 1)
        For i = 0 To ct - 1
            n(i) = Number_(i)
            fi(i) = Diameter_(i)
        Next

    End Sub


    ''' <summary>
    ''' Returns the index of the first largest diameter among the first ct entries and sets nMax and
    ''' fiMax from it; ties keep the earlier index. With ct 0 it returns -1 and leaves nMax and
    ''' fiMax unchanged.
    ''' </summary>
    Private Function get_max_fi(ct As Integer, n() As Integer, fi() As Integer, ByRef nMax As Integer, ByRef fiMax As Integer) As Integer
        Dim ii As Integer
        If ct = 0 Then
            Return -1
        End If
        ii = 0
        fiMax = fi(0)
        Dim i As Integer
        For i = 1 To ct - 1
            If fi(i) > fiMax Then
                fiMax = fi(i)
                ii = i
            End If
        Next
        nMax = n(ii)
        Return ii
    End Function

    ''' <summary>
    ''' Public backing field for the Anchor property; writing either one changes the same value.
    ''' </summary>
    Public Anchor__ As AnchorType

    Public Property Anchor As AnchorType
        Get
            Return Anchor__
        End Get
        Set
            Anchor__ = Value
        End Set
    End Property

    ''' <summary>
    ''' Euclidean length of the segment.
    ''' </summary>
    Public Function GetLength() As Single
        Return Sqrt((x0 - x1) ^ 2 + (y0 - y1) ^ 2)
    End Function

End Class

''' <summary>
''' Base bar set holding the group arrays, the totals and the Rebar circles. The overridable members
''' return neutral values or do nothing here; subclasses supply the geometry.
''' </summary>
Public Class SectionShapeRebarSet
    Public Enum SetTypeEnum
        base = -1
        Line = 0
        Circular = 1
    End Enum
    ''' <summary>
    ''' When True, placement shifts bars into abutting strips and Draw paints strips instead of
    ''' circles.
    ''' </summary>
    Public fiber As Boolean
    ''' <summary>
    ''' mark and index are scratch state written by the collection's PrepareSorting and GetHighest.
    ''' </summary>
    Public mark As Boolean
    Public index As Integer
    ''' <summary>
    ''' Set True by the constructor and counted by the collection's CountOpen.
    ''' </summary>
    Public Open As Boolean
    Public DataFiber(6) As Object ' 0,1,2,3,4,5,6 : usate solo dei primi 4 
    Public epsilon_fu As Single
    ''' <summary> descrizione del set</summary>
    ''' <remarks></remarks>
    Public Description As String
    ''' <summary> numero group</summary>
    ''' <remarks></remarks>
    Public nGroups, GrandTotal As Integer
    ''' <summary>
    ''' Start with one slot each while nGroups is 0; SetRebars and CopyFrom resize them to nGroups.
    ''' </summary>
    Public Number(0), Diameter(0) As Integer
    Public Rebars As RebarCollection
    Public TransformedPoints(1) As System.Drawing.PointF

    ''' <summary>
    ''' New set da descrizione
    ''' </summary>
    ''' <param name="descr"></param>
    ''' <remarks></remarks>
    Public Sub New(ByVal descr As String)
        ' Rebars stays Nothing here. Draw and RemoveRebars check for Nothing, and other code
        ' should too until SetRebars or RefreshRebars has run.
        Description = descr
        nGroups = 0
        Open = True
        DataFiber(1) = 0
        DataFiber(2) = 1
        DataFiber(3) = 1
    End Sub

    ''' <summary>
    ''' New set da set
    ''' </summary>
    ''' <param name="PF"></param>
    ''' <remarks></remarks>
    Public Sub New(ByVal PF As SectionShapeRebarSet)
        ' The copy includes the groups and Rebars but not fiber, Open, DataFiber, epsilon_fu, mark
        ' or index.
        CopyFrom(PF)
    End Sub

    ''' <summary>
    ''' Se si assegnano tondini, allora questi sono disposti in modo costante sulla linea
    ''' </summary>
    ''' <param name="ct"></param>
    ''' <param name="n"></param>
    ''' <param name="fi"></param>
    ''' <remarks></remarks>
    Public Overridable Sub SetRebars(ByVal ct As Integer, ByVal n() As Integer, ByVal fi() As Integer)
        ' Copies the first ct entries of n and fi, which must each hold at least ct elements, and
        ' sums the counts into GrandTotal. ct 0 gives empty arrays. The base version leaves Rebars
        ' empty; positions come from an override of RefreshRebars.
        Dim i As Integer
        nGroups = ct
        GrandTotal = 0
        ReDim Number(ct - 1)
        ReDim Diameter(ct - 1)
        For i = 0 To ct - 1
            Number(i) = n(i)
            Diameter(i) = fi(i)
            GrandTotal += n(i)
        Next
        Rebars = New RebarCollection()
    End Sub

    Public Overridable Sub RefreshRebars()
        Rebars = New RebarCollection()
    End Sub


    ''' <summary>
    ''' Cancella la collezione "Rebar" (cerchi)
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub RemoveRebars()
        ' Only the counts and circles are cleared; Number and Diameter keep their old contents,
        ' but every loop here is bounded by nGroups, so they read as empty.
        nGroups = 0
        GrandTotal = 0
        If Me.Rebars IsNot Nothing Then
            Rebars.Clear()
        End If
    End Sub

    ''' <summary>
    ''' Disegno dei tondini
    ''' </summary>
    ''' <param name="gr"></param>
    ''' <remarks></remarks>
    Public Sub Draw(ByVal gr As System.Drawing.Graphics, ByVal brush As System.Drawing.SolidBrush)
        ' Non-fibre bars use the caller's brush. Fibre strips use a copy of it: black stays black,
        ' and any other colour gives Blue for the 1st, 3rd, ... strips and DarkBlue for the
        ' others. The copy is disposed after the loop.
        Dim c As Integer
        Dim brush2 As System.Drawing.SolidBrush

        ' disegno dei rebars

        If Rebars IsNot Nothing Then
            c = 0
            brush2 = New System.Drawing.SolidBrush(brush.Color)
            For Each pt As Rebar In Rebars
                c += 1

                If fiber Then
                    If c Mod 2 <> 0 And brush2.Color <> Color.Black Then
                        brush2.Color = Color.Blue
                    Else
                        If brush2.Color <> Color.Black Then
                            brush2.Color = Color.DarkBlue
                        End If

                    End If
                    ' Two dictionary texts found in Description choose horizontal strips; any
                    ' other description gives vertical strips.
                    If InStr(Description, Language.GetFromDictionary("SectionShapeRebarSet", "SectionShapeRebarSet_Msg001")) <> 0 Or InStr(Description, Language.GetFromDictionary("SectionShapeRebarSet", "SectionShapeRebarSet_Msg002")) <> 0 Then
                        pt.DrawFiberOriz(gr, brush2)
                    Else
                        pt.DrawFiberVert(gr, brush2)
                    End If

                Else
                    pt.Draw(gr, brush)
                End If

            Next
            brush2.Dispose()

        End If


    End Sub

    ''' <summary>
    ''' Disegno linea
    ''' </summary>
    ''' <param name="gr"></param>
    ''' <remarks></remarks>
    Public Overridable Sub DrawLine(ByVal gr As System.Drawing.Graphics, ByVal pen As System.Drawing.Pen)

    End Sub

    ''' <summary>
    ''' Output in formato stringa della descrizione rebars
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function ToString() As String
        ' Str puts a leading space before positive numbers, which Trim removes. Example: groups
        ' (2,16) and (3,12) give "2", Chr(216), "16", "+", "3", Chr(216), "12".
        Dim i As Integer

        ToString = ""
        For i = 0 To nGroups - 1
            ToString &= Trim(Str(Number(i))) & Chr(216) & Trim(Str(Diameter(i)))
            If i < nGroups - 1 Then ToString &= "+"
        Next
    End Function

    ''' <summary>
    ''' Output in formato stringa della descrizione rebars
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ToStringCSV() As String
        Dim i As Integer

        ToStringCSV = ""
        For i = 0 To nGroups - 1
            ' Same layout with the letter f as separator. Example: "2f16+3f12".
            ToStringCSV &= Trim(Str(Number(i))) & "f" & Trim(Str(Diameter(i)))
            If i < nGroups - 1 Then ToStringCSV &= "+"
        Next
    End Function

    ''' <summary>
    ''' Output in formato stringa della descrizione rebars
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ToHTML(Optional ByVal rtf As Boolean = False) As String
        Dim i As Integer
        Dim phi As String

        ' rtf selects a literal φ; otherwise the separator is built from three dictionary texts
        ' joined by double quotes.
        If rtf Then
            phi = "φ"
        Else
            phi = Language.GetFromDictionary("SectionShapeRebarSet", "SectionShapeRebarSet_Msg003") & Chr(34) & Language.GetFromDictionary("SectionShapeRebarSet", "SectionShapeRebarSet_Msg004") & Chr(34) & Language.GetFromDictionary("SectionShapeRebarSet", "SectionShapeRebarSet_Msg005")
        End If

        ToHTML = ""
        For i = 0 To nGroups - 1
            ToHTML &= Trim(Str(Number(i))) & phi & Trim(Str(Diameter(i)))
            If i < nGroups - 1 Then ToHTML &= "+"
        Next
    End Function

    ''' <summary>
    ''' Somma delle armature
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function RebarsArea() As Single
        RebarsArea = BaseLyr.UtilBase.RebarsArea(nGroups, Number, Diameter)
    End Function


    ''' <summary>
    ''' Aggiorna proprieta' dell'oggetto secondo "PF"
    ''' </summary>
    ''' <param name="PF"></param>
    ''' <remarks></remarks>
    Public Sub CopyFrom(ByVal PF As SectionShapeRebarSet)
        Dim i As Integer
        Description = PF.Description
        nGroups = PF.nGroups
        GrandTotal = PF.GrandTotal
        ReDim Number(nGroups - 1)
        ReDim Diameter(nGroups - 1)
        For i = 0 To nGroups - 1
            Number(i) = PF.Number(i)
            Diameter(i) = PF.Diameter(i)
        Next
        Rebars = New RebarCollection()
        If PF.Rebars IsNot Nothing Then
            For Each pt_ As Rebar In PF.Rebars
                Rebars.Add(New Rebar(pt_))
            Next
        End If
    End Sub

    ''' <summary>
    ''' Restituisce l'area d'acciaio dei tondini
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetArea() As Single
        Dim j As Integer
        Dim [as] As Single = Nothing
        For j = 0 To nGroups - 1
            ' Sums count * π * (Diameter/10)² / 4 over the groups. Example: 2 bars of diameter 20
            ' give 2 * π * 2² / 4 ≈ 6.28.
            [as] += Number(j) * PI * (Diameter(j) / 10) ^ 2 / 4
        Next
        GetArea = [as]
    End Function

    Public Function GetMinDiameter() As Single

        ' An empty set reports 0 rather than reading Diameter(0).
        If nGroups = 0 Then
            GetMinDiameter = 0
        Else

            GetMinDiameter = Diameter(0)
            For j As Integer = 1 To nGroups - 1
                If Diameter(j) < GetMinDiameter Then
                    GetMinDiameter = Diameter(j)
                End If
            Next
        End If
    End Function

    Public Function GetMaxDiameter() As Single

        If nGroups = 0 Then
            GetMaxDiameter = 0
        Else

            GetMaxDiameter = Diameter(0)
            For j As Integer = 1 To nGroups - 1
                If Diameter(j) > GetMaxDiameter Then
                    GetMaxDiameter = Diameter(j)
                End If
            Next
        End If
    End Function

    Public Overridable Function GetSetType() As SetTypeEnum
        Return SetTypeEnum.base
    End Function

    Public Overridable Sub TransformPoints(gr As System.Drawing.Graphics)

    End Sub

    Public Overridable Function GetMeanPosition() As Single
        Return 0
    End Function

    Public Overridable Function GetMeanPositionDirX() As Single
        Return 0
    End Function

End Class

''' <summary>
''' Typed list of bar sets with totals and a ranking by mean position.
''' </summary>
Public Class SectionShapeRebarSetCollection
    Inherits CollectionBase
    ''' <summary>
    ''' After SetPositionIndices, entry k holds the list index of the set with the k-th highest
    ''' GetMeanPosition.
    ''' </summary>
    Public PositionIndex() As Integer

    Public Sub Add(ByVal SectionShapeRebarSet As SectionShapeRebarSet)
        List.Add(SectionShapeRebarSet)
    End Sub

    Public Sub Remove(ByVal index As Integer)
        ' An out-of-range index shows a message and leaves the list unchanged.
        If index > Count - 1 Or index < 0 Then
            ThemeManagementUI.ShowMessage.MessageBox(Language.GetFromDictionary("SectionShapeRebarSetCollection", "SectionShapeRebarSetCollection_Msg001"), "3DMacro", MessageBoxButtons.OK)
        Else
            List.RemoveAt(index)
        End If
    End Sub

    Default Public ReadOnly Property Item(ByVal index As Integer) As SectionShapeRebarSet
        Get
            Return CType(List.Item(index), SectionShapeRebarSet)
        End Get
    End Property

    Public Property SectionShapeRebarSetCollection(ByVal index As Integer) As SectionShapeRebarSet
        Get
            Return Me.Item(index)
        End Get
        Set(ByVal Value As SectionShapeRebarSet)
            List.Item(index) = Value
        End Set
    End Property


    ''' <summary>
    ''' Cancella la collezione "Rebars" di ogni set
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub RemoveBars()
        Dim j As SectionShapeRebarSet
        For Each j In List
            j.RemoveRebars()
        Next
    End Sub

    Public Function GetArea() As Single
        Dim j As SectionShapeRebarSet
        Dim res As Single = 0
        For Each j In List
            res += j.GetArea
        Next
        Return res
    End Function

    ''' <summary>
    ''' True as soon as any set has a positive steel area.
    ''' </summary>
    Public Function SomeRebar() As Boolean
        Dim j As SectionShapeRebarSet
        For Each j In List
            If (j.GetArea) > 0 Then
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Must call PrepareSorting before the GetHighest loop, since GetHighest skips marked sets and
    ''' reports index. Example: mean positions 10, 30, 20 give PositionIndex 1, 2, 0.
    ''' </summary>
    Public Sub SetPositionIndices()
        ReDim PositionIndex(List.Count - 1)
        PrepareSorting()
        For i As Integer = 0 To List.Count - 1
            PositionIndex(i) = Me.GetHighest.index
        Next
    End Sub

    Public Sub PrepareSorting()
        For i As Integer = 0 To List.Count - 1
            Me.Item(i).mark = False
            Me.Item(i).index = i
        Next
    End Sub

    Public Function GetHighest() As SectionShapeRebarSet
        Dim pos As Single = 0
        Dim line As SectionShapeRebarSet = Nothing

        ' Strict > keeps the earlier set on ties. The Nothing test makes the first unmarked set
        ' the start even when its mean is negative.
        For Each point As SectionShapeRebarSet In List
            If point.mark Then Continue For
            If line Is Nothing Then
                line = point
                pos = point.GetMeanPosition
            ElseIf point.GetMeanPosition > pos Then
                line = point
                pos = point.GetMeanPosition
            End If
        Next
        ' When every set is already marked, a message is shown and Nothing is returned; the caller
        ' then fails when it reads index.
        If line Is Nothing Then
            ThemeManagementUI.ShowMessage.ShowMsg(Language.GetFromDictionary("SectionShapeRebarSetCollection", "SectionShapeRebarSetCollection_Msg002"), MsgBoxStyle.OkOnly, "3DMacro", False, False, -1)
            Return Nothing
        End If
        ' Marking the chosen set makes the next call return the next-highest one.
        line.mark = True
        Return line
    End Function


    Public Function CountOpen() As Integer
        Dim i As Integer = 0
        For Each point As SectionShapeRebarSet In List
            If point.Open Then i += 1
        Next
        Return i
    End Function

    Public Function GetMinDiameter() As Single

        If List.Count = 0 Then
            GetMinDiameter = 0
        Else

            ' The first set with groups seeds the minimum, and sets with no groups are skipped.
            ' When every set is empty, the function's default of 0 is returned.
            For i As Integer = 0 To List.Count - 1
                If (Me.Item(i).nGroups <> 0) Then
                    GetMinDiameter = Me.Item(i).GetMinDiameter
                    Exit For
                End If
            Next

            For i As Integer = 0 To List.Count - 1
                If (Me.Item(i).nGroups <> 0) Then
                    If (Me.Item(i).GetMinDiameter < GetMinDiameter) Then
                        GetMinDiameter = Me.Item(i).GetMinDiameter
                    End If
                End If
            Next
        End If
    End Function

    Public Function GetMaxDiameter() As Single

        If List.Count = 0 Then
            GetMaxDiameter = 0
        Else

            ' Empty sets return 0 from their own GetMaxDiameter, so they cannot raise the maximum.
            GetMaxDiameter = Me.Item(0).GetMaxDiameter
            For i As Integer = 1 To List.Count - 1
                If (Me.Item(i).GetMaxDiameter > GetMaxDiameter) Then
                    GetMaxDiameter = Me.Item(i).GetMaxDiameter
                End If
            Next
        End If
    End Function
End Class

''' <summary>
''' A single bar: its diameter, its drawing radius and its centre.
''' </summary>
Public Class Rebar
    Public Diameter As Integer
    Public r As Single
    Public x, y As Single

    ''' <summary>
    ''' New tondino da dimensioni note
    ''' </summary>
    ''' <param name="fi"></param>
    ''' <param name="x_"></param>
    ''' <param name="y_"></param>
    ''' <remarks></remarks>
    Public Sub New(ByVal fi As Integer, ByVal x_ As Single, ByVal y_ As Single)
        Diameter = fi
        ' The radius is Diameter/20, which is half of Diameter/10, the same scale GetArea uses.
        ' Example: Diameter 16 gives r 0.8.
        r = CSng(fi / 20)
        x = x_
        y = y_
    End Sub


    ''' <summary>
    ''' New tondino da tondino
    ''' </summary>
    ''' <param name="PF"></param>
    ''' <remarks></remarks>
    Public Sub New(ByVal PF As Rebar)
        CopyFrom(PF)
    End Sub

    Public Sub Draw(ByVal gr As System.Drawing.Graphics, ByVal brush As System.Drawing.SolidBrush)
        ' The bounding box is offset by r so the circle is centred on (x,y).
        gr.FillEllipse(brush, x - r, y - r, 2 * r, 2 * r)
    End Sub


    ''' <summary>
    ''' Aggiorna proprieta' dell'oggetto secondo "PF"
    ''' </summary>
    ''' <param name="PF"></param>
    ''' <remarks></remarks>
    Public Sub CopyFrom(ByVal PF As Rebar)
        Diameter = PF.Diameter
        r = PF.r
        x = PF.x
        y = PF.y
    End Sub

    Public Sub DrawFiberOriz(ByVal gr As System.Drawing.Graphics, ByVal brush As System.Drawing.SolidBrush)
        ' Nota: stesso algoritmo utilizzato sui disegni in cad
        ' disegna rettangolo coperto di fibre
        gr.FillRectangle(brush, x, y - 0.5F, r * 20, 1)
    End Sub

    Public Sub DrawFiberVert(ByVal gr As System.Drawing.Graphics, ByVal brush As System.Drawing.SolidBrush)
        ' Nota: stesso algoritmo utilizzato sui disegni in cad
        ' disegna rettangolo coperto di fibre
        gr.FillRectangle(brush, x - 0.5F, y, 1, r * 20)
    End Sub
End Class

''' <summary>
''' Collezione dei tondini
''' </summary>
''' <remarks></remarks>
Public Class RebarCollection
    Inherits CollectionBase

    ''' <summary>
    ''' Aggiunta tondini
    ''' </summary>
    ''' <param name="Rebar"></param>
    ''' <remarks></remarks>
    Public Sub Add(ByVal Rebar As Rebar)
        List.Add(Rebar)
    End Sub

    ''' <summary>
    ''' rimozione tondini
    ''' </summary>
    ''' <param name="index"></param>
    ''' <remarks></remarks>
    Public Sub Remove(ByVal index As Integer)
        ' An out-of-range index shows a message and leaves the list unchanged.
        If index > Count - 1 Or index < 0 Then
            ThemeManagementUI.ShowMessage.MessageBox(Language.GetFromDictionary("RebarCollection", "RebarCollection_Msg001"), "3DMacro", MessageBoxButtons.OK)
        Else
            List.RemoveAt(index)
        End If
    End Sub

    ''' <summary>
    ''' Indicizzazione di un tondino
    ''' </summary>
    ''' <param name="index"></param>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Default Public ReadOnly Property Item(ByVal index As Integer) As Rebar
        Get
            Return CType(List.Item(index), Rebar)
        End Get
    End Property

    Public Property RebarCollection(ByVal index As Integer) As Rebar
        Get
            Return Me.Item(index)
        End Get
        Set(ByVal Value As Rebar)
            ' Replaces the bar at index without copying it, so the collection then shares that
            ' Rebar object with the caller.
            List.Item(index) = Value
        End Set
    End Property

End Class
