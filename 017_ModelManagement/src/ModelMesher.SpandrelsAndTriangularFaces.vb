' Generates rectangular masonry-band element groups (TypeGroup FasciaMuraria) on walls whose
' AutomaticGroups flag is set, classifies regions against a bounding region, and meshes a
' triangular wall face. AddFasceToWall places one band above and possibly one below each opening,
' bounded by the nearest overlapping openings, unspecified element groups or trace levels.
' AddFasceFullToWall merges regular fill regions into rectangles stacked by Y and passes each one
' to AddFasceFullToThisWall. That method keeps only the openings inside each rectangle's Y range
' and hands them to AddFasceFullToThisWall_MetodoD, which creates full-width bands in the
' opening-free Y gaps. Every band-creating path increments the shared ByRef counter indFascia,
' which numbers the band names.
Imports System.Runtime.InteropServices
Imports _3DMCore
Imports _3DMCore.Trace
Imports _3DMCore.TDBFloorLevel
Imports _3DMCore.TDBGeometryRegion
Imports BaseLyr
Imports _3DMCore.Model
Imports _3DMCore.TDBMeshPattern
Imports lang3dm
Imports _3DMCore.ElementGroup

Partial Public Class ModelMesher

    ''' <summary>
    ''' For each opening, the upper band runs from the opening's top to the lowest obstacle above it
    ''' that overlaps in X. That obstacle is another opening's bottom, an unspecified element group
    ''' of the wall, or the trace level. The lower band runs from a bound below the opening up to
    ''' its bottom, and is built only when no overlapping opening below was recorded.
    ''' </summary>
    Private Shared Sub AddFasceToWall(wall As Wall, Openings As List(Of TDBGeometryRegion), ByRef indFascia As Integer)

        If wall.AutomaticGroups Then

            'Se ho delle aperture allora aggiungo fasce su wall intero
            If Openings.Count > 0 Then

                ' Reset at each opening to the model base level, then raised to the highest
                ' GetMaximumLevel of any trace that spans the opening's X range; it later caps the
                ' upper band.
                Dim minLevelWall As Single = 0

                'scorro tutte le aperture
                For Each Apertura As TDBGeometryRegion In Openings

                    Dim minXApertura As Single = Apertura.MinX
                    Dim maxXApertura As Single = Apertura.MaxX
                    Dim minYApertura As Single = Apertura.MinY
                    Dim maxYApertura As Single = Apertura.MaxY
                    Dim traceUpApertura As Trace = Nothing

                    minLevelWall = wall.model.BaseLevel
                    'recupero i traceUp dell'apertura
                    For Each t As Trace In wall.Traces
                        ' Only traces whose pt1.x to pt2.x span covers the whole opening width
                        ' count, and only a higher maximum level replaces the current one. If none
                        ' qualifies, traceUpApertura stays Nothing and no upper band is built for
                        ' this opening.
                        If (t.pt1.x <= minXApertura) AndAlso (maxXApertura <= t.pt2.x) AndAlso (minLevelWall < t.GetMaximumLevel) Then

                            minLevelWall = t.GetMaximumLevel
                            traceUpApertura = t


                        End If
                    Next

                    ' Both lists are keyed by Y and sorted ascending. aperturaMinYSort gathers
                    ' bottoms of things above the opening, so its first key is the nearest
                    ' ceiling; aperturaMaxYSort gathers tops of openings below it.
                    Dim aperturaMinYSort As New SortedList(Of Single, TDBGeometryRegion)
                    Dim aperturaMaxYSort As New SortedList(Of Single, TDBGeometryRegion)
                    'cerco le aperture che sono superiori alla mia apertura corrente
                    For Each aperturaUp As TDBGeometryRegion In Openings

                        ' Reference comparison skips the opening being processed, so it is never
                        ' compared against itself.
                        If (Apertura Is aperturaUp) = False Then

                            Dim minXApertureUp As Single = aperturaUp.MinX
                            Dim maxXApertureUp As Single = aperturaUp.MaxX
                            Dim minYApertureUp As Single = aperturaUp.MinY
                            Dim maxYApertureUp As Single = aperturaUp.MaxY

                            'se le aperture sono complanari non aggiungo nessuna fascia inferiore
                            'se l'apertura superiore è già più in alto della fascia aggiungo una fascia
                            If Math.Round(maxYApertura, 2) >= Math.Round(minYApertureUp, 2) Then
                            Else

                                'scarto le aperture non sovrapposte
                                If (minXApertureUp <= minXApertura) AndAlso (maxXApertureUp >= minXApertura) OrElse
                                        (minXApertureUp <= maxXApertura) AndAlso (maxXApertureUp >= maxXApertura) OrElse
                                        (minXApertura <= minXApertureUp) AndAlso (maxXApertureUp <= maxXApertura) Then

                                    'aggiungo a questa fascia una tollerancia sulla minY dell'apertura sup
                                    While aperturaMinYSort.ContainsKey(minYApertureUp)
                                        ' SortedList.Add throws on a duplicate key, so a repeated
                                        ' bottom is nudged upward by Tollerance until it is
                                        ' unique. For example, two openings with bottoms at 4.0
                                        ' are stored at 4.0 and 4.0+Tollerance.
                                        minYApertureUp += Tollerance
                                    End While


                                    ' The empty Then branch means a bottom is recorded only when
                                    ' the other opening starts strictly above this one's top
                                    ' (rounded to 2 decimals). It must also overlap in X: it
                                    ' covers the left edge, covers the right edge, or lies inside.
                                    aperturaMinYSort.Add(minYApertureUp, aperturaUp)

                                End If

                            End If

                            'se le aperture sono complanari non aggiungo nessuna fascia inferiore
                            'se l'apertura superiore è già più in alto della fascia aggiungo una fascia
                            If Math.Round(minYApertura, 2) <= Math.Round(maxYApertureUp, 2) Then
                            Else

                                'scarto le aperture non sovrapposte
                                If (minXApertureUp <= minXApertura) AndAlso (maxXApertureUp >= minXApertura) OrElse
                                        (minXApertureUp <= maxXApertura) AndAlso (maxXApertureUp >= maxXApertura) Then
                                Else
                                    ' Same three X-overlap cases as above, split into nested
                                    ' tests; Continue For skips only the lower-list insertion,
                                    ' because the upper list was already handled for this
                                    ' aperturaUp.
                                    If (minXApertura <= minXApertureUp) AndAlso (maxXApertureUp <= maxXApertura) Then
                                    Else
                                        Continue For
                                    End If

                                End If

                                ' Tops are nudged downward when duplicated, so a repeated top
                                ' stays at or below its true value while remaining a unique key.
                                While aperturaMaxYSort.ContainsKey(maxYApertureUp)
                                    maxYApertureUp -= Tollerance
                                End While


                                aperturaMaxYSort.Add(maxYApertureUp, aperturaUp)

                            End If

                        End If
                    Next

                    'aggiungo l'eventuale altezza dell'enter
                    For Each eg As ElementGroup In wall.model.Elements.ElementGroups

                        ' Element groups of unspecified type on this wall also limit the upper
                        ' band when they start at or above the opening's top and overlap it in X.
                        If eg.BelongsToWall(wall) Then

                            If eg.TypeGroup = ElementGroup.TypeGroupEnum.NotSpecified Then

                                Dim xmin As Single
                                Dim xmax As Single
                                Dim ymin As Single
                                Dim ymax As Single

                                eg.GetExtremeAbscissa(xmin, xmax, ymin, ymax)

                                ' Groups whose ymin is below the opening's rounded top are
                                ' skipped. For example, with an opening top of 2.10, a group with
                                ' ymin 2.10 is kept and one with ymin 2.05 is skipped.
                                If Math.Round(maxYApertura, 2) <= Math.Round(ymin, 2) Then 'aggiungo una fascia
                                Else
                                    Continue For
                                End If

                                'scarto le aperture non sovrapposte
                                If (xmin <= minXApertura) AndAlso (xmax >= minXApertura) OrElse
                                        (xmin <= maxXApertura) AndAlso (xmax >= maxXApertura) Then
                                Else
                                    If (minXApertura <= xmin) AndAlso (xmax <= maxXApertura) Then
                                    Else
                                        Continue For
                                    End If

                                End If

                                'aggiungo a questa fascia una tollerancia sulla minY dell'apertura sup
                                While aperturaMinYSort.ContainsKey(ymin)
                                    ymin += Tollerance
                                End While

                                ' Nothing as the value marks a bound that is not an opening; if it
                                ' ends up first, the band's level falls back to
                                ' traceUpApertura.UpLevel.
                                aperturaMinYSort.Add(ymin, Nothing)

                            End If

                        End If

                    Next

                    ' The highest spanning trace level is always a candidate ceiling, so the upper
                    ' band never extends past it.
                    If aperturaMinYSort.ContainsKey(minLevelWall) = False Then

                        aperturaMinYSort.Add(minLevelWall, Nothing)

                    End If

                    ' The level below the opening's trace UpLevel is the default floor; after
                    ' this, aperturaMaxYSort holds at least one key, so Count = 1 means no
                    ' distinct opening top below was recorded.
                    If aperturaMaxYSort.ContainsKey(Apertura.Trace.UpLevel.GetLevelDown) = False Then

                        aperturaMaxYSort.Add(Apertura.Trace.UpLevel.GetLevelDown, Nothing)

                    End If

                    'aggiungo la fascia superiore
                    If (traceUpApertura IsNot Nothing) AndAlso (aperturaMinYSort.Count > 0) Then

                        'recupero la maxY del livello up
                        Dim MaxYup As Single = aperturaMinYSort.Keys.First
                        ' The lowest key is the nearest ceiling. Example: opening top 2.1, opening
                        ' above starting at 3.4, trace level 6.0 gives keys 3.4 and 6.0, so the
                        ' band spans 2.1 to 3.4 and takes the upper opening's level.
                        Dim aperturaUp As TDBGeometryRegion = aperturaMinYSort.Values.FirstOrDefault


                        ' The level is used only to build the band's name.
                        Dim levelAttacco As TDBFloorLevel = Nothing
                        If aperturaUp IsNot Nothing Then

                            levelAttacco = aperturaUp.Trace.UpLevel

                        Else

                            levelAttacco = traceUpApertura.UpLevel

                        End If

                        ' indFascia is ByRef, so numbering continues across openings, walls and
                        ' the other band methods, keeping the names distinct.
                        indFascia += 1
                        ' The group receives the current group count as its index but is not
                        ' registered until the superposition check below passes.
                        Dim fascia As New ElementGroup(wall.model, wall.ToString() & " - " & levelAttacco.ToString & " - Fascia " & indFascia.ToString, wall.model.Elements.ElementGroups.Count, wall.model.Tree.Groups)
                        fascia.TypeGroup = ElementGroup.TypeGroupEnum.FasciaMuraria
                        fascia.Points.Add(New TDBPoint(minXApertura, maxYApertura, 0, False))
                        fascia.Points.Add(New TDBPoint(maxXApertura, maxYApertura, 0, False))
                        fascia.Points.Add(New TDBPoint(maxXApertura, MaxYup, 0, False))
                        fascia.Points.Add(New TDBPoint(minXApertura, MaxYup, 0, False))

                        ' A band is registered with the model, linked to the wall and flagged for
                        ' update only when IsGroupSuperposition returns False; otherwise it is
                        ' discarded.
                        If fascia.IsGroupSuperposition = False Then

                            wall.model.Elements.AddElementGroup(fascia)
                            fascia.Add(wall)
                            fascia.IsToUpdate = True

                        End If

                    End If

                    'aggiungo la fascia inferiore
                    If aperturaMaxYSort.Count = 1 Then


                        'recupero la minY del livello down
                        Dim MinYDown As Single = aperturaMaxYSort.Keys.First
                        'recupero il level down fascia
                        Dim levelDownFascia As TDBFloorLevel = Apertura.Trace.UpLevel

                        ' The lower band is named after the opening's own trace UpLevel, and its
                        ' bottom is the single key left in aperturaMaxYSort.
                        indFascia += 1
                        Dim fascia As New ElementGroup(wall.model, wall.ToString() & " - " & levelDownFascia.ToString & " - Fascia " & indFascia.ToString, wall.model.Elements.ElementGroups.Count, wall.model.Tree.Groups)
                        fascia.TypeGroup = ElementGroup.TypeGroupEnum.FasciaMuraria
                        ' The band runs from MinYDown up to the opening's bottom edge.
                        fascia.Points.Add(New TDBPoint(minXApertura, MinYDown, 0, False))
                        fascia.Points.Add(New TDBPoint(maxXApertura, MinYDown, 0, False))
                        fascia.Points.Add(New TDBPoint(maxXApertura, minYApertura, 0, False))
                        fascia.Points.Add(New TDBPoint(minXApertura, minYApertura, 0, False))


                        If fascia.IsGroupSuperposition = False Then

                            wall.model.Elements.AddElementGroup(fascia)
                            fascia.Add(wall)
                            fascia.IsToUpdate = True

                        End If

                    End If


                Next
            End If
        End If

    End Sub

    ''' <summary>
    ''' Regular fill regions from all traces are grouped by MinY. For each distinct MinY the three
    ''' lists keep the largest MaxY, largest MaxX and smallest MinX. Strips are then walked in
    ''' ascending MinY, and vertically adjacent strips with identical X extents are merged. Each
    ''' resulting rectangle is sent to AddFasceFullToThisWall with no level.
    ''' </summary>
    Private Shared Sub AddFasceFullToWall(wall As Wall, AllOpenings As List(Of TDBGeometryRegion), ByRef indFascia As Integer)

        If wall.AutomaticGroups Then

            Dim minY As Single
            Dim maxY As Single
            Dim minX As Single
            Dim maxX As Single

            ' Keyed by region MinY; the value is the largest MaxY seen for that MinY.
            Dim MinYMinXMaxX As New SortedList(Of Single, Single)

            Dim MinYMaxYMinX As New SortedList(Of Single, Single)

            Dim MinYMaxYMaxX As New SortedList(Of Single, Single)

            ' Stays False when the wall has no regular fill region, in which case nothing is
            ' emitted and the uninitialised extents are never used.
            Dim BGroupFasciaUno As Boolean = False

            For Each tra As Trace In wall.Traces
                For Each r As TDBGeometryRegion In tra.Regions
                    If r.IsFillRegular Then
                        BGroupFasciaUno = True
                        minX = r.MinX
                        maxX = r.MaxX
                        minY = r.MinY
                        maxY = r.MaxY

                        If MinYMinXMaxX.ContainsKey(minY) Then

                            ' Regions sharing a MinY widen the stored rectangle to the union of
                            ' their extents.
                            MinYMinXMaxX(minY) = Max(maxY, MinYMinXMaxX(minY))
                            MinYMaxYMaxX(minY) = Max(maxX, MinYMaxYMaxX(minY))
                            MinYMaxYMinX(minY) = Min(minX, MinYMaxYMinX(minY))

                        Else

                            MinYMinXMaxX.Add(minY, maxY)
                            MinYMaxYMaxX.Add(minY, maxX)
                            MinYMaxYMinX.Add(minY, minX)

                        End If

                    End If

                Next

            Next

            If BGroupFasciaUno Then

                For i As Integer = 0 To MinYMinXMaxX.Count - 1

                    ' The three lists share the same keys, so indexing them with KeyMinY always
                    ' finds a value.
                    Dim KeyMinY As Single = MinYMinXMaxX.Keys(i)
                    Dim KeyMaxY As Single = MinYMinXMaxX(KeyMinY)
                    Dim KeyMaxX As Single = MinYMaxYMaxX(KeyMinY)
                    Dim KeyMinX As Single = MinYMaxYMinX(KeyMinY)

                    'minimaY comune precedente = massima Y fascia attuale
                    If i > 0 Then

                        'se la X è la stessa allora creo un'unica fascia con min e max Y differenti
                        If KeyMinY = maxY AndAlso minX = KeyMinX AndAlso maxX = KeyMaxX Then

                            ' Merging needs exact Single equality. Example: strips 0–3 and 3–6,
                            ' both spanning X 0–5, become one rectangle 0–6; a strip 3–6 spanning
                            ' X 0–4 starts a new one.
                            maxY = KeyMaxY

                        Else

                            'salvataggio sul gruppo precedente se è diverso dal nuovo
                            AddFasceFullToThisWall(wall, AllOpenings, minX, maxX, minY, maxY, Nothing, indFascia)
                            'inizializzazione della nuova fascia
                            minY = KeyMinY
                            ' The previous rectangle has just been emitted, so the running extents
                            ' restart from the current strip.
                            maxY = KeyMaxY
                            minX = KeyMinX
                            maxX = KeyMaxX

                        End If

                    Else

                        'prima fascia: inizializzazione
                        minY = KeyMinY
                        ' First strip: only initialises the running rectangle.
                        maxY = KeyMaxY
                        minX = KeyMinX
                        maxX = KeyMaxX

                    End If

                Next

                ' Emits the last open rectangle, which the loop itself never flushes.
                AddFasceFullToThisWall(wall, AllOpenings, minX, maxX, minY, maxY, Nothing, indFascia)
            End If


        End If

    End Sub

    ''' <summary>
    ''' Keeps only the openings lying fully inside [Ymin, Ymax] vertically that touch the rectangle
    ''' horizontally, then delegates to the band builder with the same bounds and level.
    ''' </summary>
    Private Shared Sub AddFasceFullToThisWall(wall As Wall, AllOpenings As List(Of TDBGeometryRegion), Xmin As Single, Xmax As Single, Ymin As Single, Ymax As Single, UpLevel As TDBFloorLevel, ByRef indFascia As Integer)

        Dim HorizontalsOpeningsToTest As List(Of TDBGeometryRegion) = New List(Of TDBGeometryRegion)
        For Each reg As TDBGeometryRegion In AllOpenings
            Dim Xmino As Single = reg.MinX
            Dim Xmaxo As Single = reg.MaxX
            Dim Ymino As Single = reg.MinY
            Dim Ymaxo As Single = reg.MaxY

            ' All four cases require vertical containment. In X the opening is either fully
            ' inside, has its left edge strictly inside, has its right edge strictly inside, or
            ' extends beyond both sides. Example: rectangle X 0–10 keeps an opening at 8–12 by the
            ' third case and drops one at 11–13.
            If (Ymin <= Ymino AndAlso Ymaxo <= Ymax) AndAlso (Xmin <= Xmino AndAlso Xmaxo <= Xmax) Then
                ' aggiungi
                HorizontalsOpeningsToTest.Add(reg)
            ElseIf (Ymin <= Ymino AndAlso Ymaxo <= Ymax) AndAlso (Xmin < Xmino AndAlso Xmino < Xmax) Then
                HorizontalsOpeningsToTest.Add(reg)
            ElseIf (Ymin <= Ymino AndAlso Ymaxo <= Ymax) AndAlso (Xmin < Xmaxo AndAlso Xmaxo < Xmax) Then
                HorizontalsOpeningsToTest.Add(reg)
            ElseIf (Ymin <= Ymino AndAlso Ymaxo <= Ymax) AndAlso (Xmin > Xmino AndAlso Xmaxo > Xmax) Then
                HorizontalsOpeningsToTest.Add(reg)
            End If
        Next

        ' Only the filtered openings reach the band builder, so openings outside this rectangle
        ' cannot split it.
        AddFasceFullToThisWall_MetodoD(wall, HorizontalsOpeningsToTest, Xmin, Xmax, Ymin, Ymax, UpLevel, indFascia)

    End Sub

    ''' <summary>
    ''' Bottoms and tops of openings are collected as start and end nodes, and an overlap counter
    ''' merges overlapping openings into clusters. Cluster boundaries, with Ymin and Ymax, form a
    ''' sorted list of key pairs whose gaps contain no opening, and each gap becomes a band spanning
    ''' Xmin to Xmax. Example: Ymin 0, Ymax 10, openings 2–4, 3–6 and 7–8 give keys 0,2,6,7,8,10 and
    ''' bands 0–2, 6–7 and 8–10.
    ''' </summary>
    Private Shared Sub AddFasceFullToThisWall_MetodoD(wall As Wall, Openings As List(Of TDBGeometryRegion), Xmin As Single, Xmax As Single, Ymin As Single, Ymax As Single, UpLevel As TDBFloorLevel, ByRef indFascia As Integer)


        ' With UpLevel Nothing, the level part of every band name is empty.
        Dim sUpLevel As String = ""

        If UpLevel IsNot Nothing Then

            sUpLevel = UpLevel.ToString

        End If

        ' With no openings in the rectangle, no band is created.
        If Openings.Count = 0 Then

            Exit Sub

        End If

        'algoritmo generale: 
        ' 1. disgiungo le aperture 
        '2. inserisco "spazio vuoto" nei nodi esterni tra aperture
        '3. inserisco "spazio vuoto" tra ymin e ymax
        '4. salvo i nodi 
        '5. creo le fasce

        Dim Delta As Single = Tollerance

        'contiene i nodi esterni in ordine crescente, se true è un inizio spazio vuoto
        Dim SortNodiEsterni As New SortedList(Of Single, Boolean)
        For Each reg As TDBGeometryRegion In Openings

            Dim minYo = reg.MinY
            Dim maxYo = reg.MaxY
            'minY
            Dim bIsSpazioVuoto As Boolean

            ' On a key clash the new node moves away from the existing one by Delta: up if the
            ' existing node is a start, down if it is an end. The step repeats until the key is
            ' free, as SortedList rejects duplicates.
            If SortNodiEsterni.ContainsKey(minYo) Then

                bIsSpazioVuoto = SortNodiEsterni(minYo)
                While SortNodiEsterni.ContainsKey(minYo)
                    If bIsSpazioVuoto Then
                        minYo += Delta
                    Else
                        minYo -= Delta
                    End If
                End While

            End If

            ' True marks an opening's bottom, where an occupied span begins.
            SortNodiEsterni.Add(minYo, True)

            'maxY
            If SortNodiEsterni.ContainsKey(maxYo) Then

                bIsSpazioVuoto = SortNodiEsterni(maxYo)
                While SortNodiEsterni.ContainsKey(maxYo)
                    If bIsSpazioVuoto Then
                        maxYo += Delta
                    Else
                        maxYo -= Delta
                    End If
                End While

            End If

            ' False marks an opening's top, where an occupied span ends.
            SortNodiEsterni.Add(maxYo, False)

        Next

        'scorro la sortList e determino gli intervalli Sorriso colorati
        Dim SortIntervalliYcoOk As New SortedList(Of Single, Boolean)
        'contatore Aperture Sovrapposte
        Dim SovraOp As Integer = 0

        ' Ymin is seeded as an end node, so the first pair of keys describes the solid gap from
        ' Ymin to the first cluster.
        SortIntervalliYcoOk.Add(Ymin, False)

        Dim laste As Single
        For Each e In SortNodiEsterni.Keys

            Dim TypeNodes As Boolean = SortNodiEsterni(e)

            laste = e
            ' Only the first start of a cluster (counter 0) and the end that closes it (counter
            ' back from 1) are recorded; nested starts and ends inside a cluster are ignored.
            If (SovraOp = 0 AndAlso TypeNodes) OrElse (SovraOp = 1 AndAlso TypeNodes = False) Then

                ' A cluster starting exactly at Ymin overwrites Ymin's end flag with a start flag;
                ' the first key is then removed further down.
                If SortIntervalliYcoOk.ContainsKey(e) Then

                    SortIntervalliYcoOk(e) = TypeNodes

                Else

                    SortIntervalliYcoOk.Add(e, TypeNodes)

                End If

            End If

            ' The counter tracks how many openings cover the current Y, so overlapping openings
            ' form a single occupied span.
            If TypeNodes Then
                SovraOp += 1
            Else
                SovraOp -= 1
            End If

        Next

        If SovraOp = 1 AndAlso SortNodiEsterni.ContainsKey(laste) = False Then

            SortIntervalliYcoOk.Add(laste, SortNodiEsterni(laste))

        End If

        ' Closes the final gap at Ymax as a start node when the last opening ends below it.
        If laste < Ymax AndAlso SortIntervalliYcoOk.ContainsKey(Ymax) = False Then

            SortIntervalliYcoOk.Add(Ymax, True)

        End If

        'cerco le fasce senza buchi all'interno di una regione sorriso
        Dim creaFasce As Boolean = (SortIntervalliYcoOk.Count > 1)
        ' A leading start means there is no gap above Ymin, and a trailing end means the last
        ' cluster reaches Ymax; those unmatched extremes are dropped.
        If creaFasce Then

            'rimuovi gli estremi
            If SortIntervalliYcoOk.Values.First Then
                'rimuovo il primo
                SortIntervalliYcoOk.RemoveAt(0)
            End If
            If SortIntervalliYcoOk.Values(SortIntervalliYcoOk.Count - 1) = False Then
                'rimuovo l'ultimo
                SortIntervalliYcoOk.RemoveAt(SortIntervalliYcoOk.Count - 1)
            End If

            ' An odd number of keys cannot be split into gap pairs, so no band is created.
            creaFasce = (SortIntervalliYcoOk.Count Mod 2 = 0)

        End If

        If creaFasce Then 'ovvero ok

            Dim maxIntervalliYcoOk As Integer = SortIntervalliYcoOk.Count

            'cerco le fasce senza buchi all'interno di una regione sorriso
            Dim ico As Integer = 0
            ' Keys are consumed two at a time as the bottom and top of a gap.
            While ico < maxIntervalliYcoOk
                If ico < maxIntervalliYcoOk Then

                    Dim ySo As Single = SortIntervalliYcoOk.Keys(ico)
                    ico += 1
                    Dim yie As Single = SortIntervalliYcoOk.Keys(ico)
                    ico += 1

                    ' Gaps of zero or negative height, such as those produced by Delta shifts,
                    ' create no band.
                    If ySo < yie Then

                        indFascia += 1
                        ' These bands are added to the model directly by name, with no
                        ' superposition check.
                        Dim fascia As ElementGroup = wall.model.Elements.AddElementGroup(wall.ToString() & " - " & sUpLevel & " - Fascia " & indFascia.ToString)
                        fascia.TypeGroup = ElementGroup.TypeGroupEnum.FasciaMuraria
                        fascia.Points.Add(New TDBPoint(Xmin, ySo, 0, False))
                        fascia.Points.Add(New TDBPoint(Xmax, ySo, 0, False))
                        fascia.Points.Add(New TDBPoint(Xmax, yie, 0, False))
                        fascia.Points.Add(New TDBPoint(Xmin, yie, 0, False))
                        fascia.Add(wall)
                        fascia.IsToUpdate = True

                    End If

                End If
            End While

        End If

    End Sub

    ''' <summary>
    ''' Visits AllRegions indexes 0 through Nregion inclusive. Each region's centre and
    ''' mesh-conditioner state is refreshed, then the region is classified against r by how many of
    ''' its points lie inside r. Accepted regions have their temporary nodes set, are appended to
    ''' SpecialRegions and get ErrorState False; rejected ones get ErrorState True. Unclear cases go
    ''' to CheckAgainInternal.
    ''' </summary>
    Private Shared Sub AddAndCheckStateRegion(r As TDBGeometryRegion, ByRef SpecialRegions As List(Of TDBGeometryRegion), Nregion As Integer, ByRef AllRegions As List(Of TDBGeometryRegion), KeyNodiInterni As List(Of Integer))

        For c As Integer = 0 To Nregion

            Dim reg As TDBGeometryRegion = AllRegions(c)
            reg.UpdateGCentre()
            reg.IsMeshConditioner()

            ' A region fully included in r is accepted as a whole.
            If reg.IsIncludedIn(r, 0) Then

                SetNodiTemp(reg, True)
                SpecialRegions.Add(reg)
                reg.ErrorState = False

            ElseIf reg.AreTherePointsInternal(r, KeyNodiInterni, 0) Then

                ' The counts tested here are those of KeyNodiInterni after the preceding call,
                ' used as indices into reg's points; counts 1 and 3 are rechecked with a 0.001
                ' tolerance.
                If KeyNodiInterni.Count = 1 OrElse KeyNodiInterni.Count = 3 Then

                    If reg.AreTherePointsInternal(r, KeyNodiInterni, 0.001F) Then

                        If KeyNodiInterni.Count = 1 AndAlso r.IsOnBoundary(reg.Points.TDBPointCollection(KeyNodiInterni(0)), 0) Then

                            ' Or keeps any error already set, so this branch can raise ErrorState
                            ' but never clear it.
                            reg.ErrorState = RegionOperations.IsRegionSuperposition(reg, r, False) Or reg.ErrorState

                        ElseIf KeyNodiInterni.Count = 3 Then

                            ' Three points inside after the tolerant check is treated as an
                            ' invalid overlap.
                            reg.ErrorState = True

                        ElseIf KeyNodiInterni.Count = 4 Then

                            ' All four points inside at tolerance counts as full inclusion.
                            SetNodiTemp(reg, True)
                            SpecialRegions.Add(reg)
                            reg.ErrorState = False

                        ElseIf KeyNodiInterni.Count = 2 Then

                            ' Two inside points are accepted when reg is an opening or neither
                            ' point lies on r's boundary; otherwise the region is re-examined with
                            ' offset points.
                            If reg.IsOpening() OrElse (Not r.IsOnBoundary(reg.Points.TDBPointCollection(KeyNodiInterni(0)), 0) AndAlso Not r.IsOnBoundary(reg.Points.TDBPointCollection(KeyNodiInterni(1)), 0)) Then

                                SetNodiTemp3(r, reg, KeyNodiInterni, True)
                                SpecialRegions.Add(reg)
                                reg.ErrorState = False

                            Else

                                CheckAgainInternal(r, SpecialRegions, KeyNodiInterni, reg)

                            End If

                        Else

                            reg.ErrorState = True

                        End If

                    Else

                        reg.ErrorState = True

                    End If

                ElseIf Not r.IsOnBoundary(reg.Points.TDBPointCollection(KeyNodiInterni(0)), 0) AndAlso Not r.IsOnBoundary(reg.Points.TDBPointCollection(KeyNodiInterni(1)), 0) Then

                    ' For an arch, inside points {0,1} or {2,3} are rejected and the region is
                    ' skipped.
                    If reg.IsArch() Then
                        If (KeyNodiInterni.Contains(0) And KeyNodiInterni.Contains(1)) OrElse (KeyNodiInterni.Contains(2) And KeyNodiInterni.Contains(3)) Then
                            reg.ErrorState = True
                            Continue For
                        End If
                    End If

                    ' SetNodiTemp3 receives r and the inside indices, unlike the whole-region
                    ' SetNodiTemp used for full inclusion.
                    SetNodiTemp3(r, reg, KeyNodiInterni, True)
                    SpecialRegions.Add(reg)
                    reg.ErrorState = False

                Else

                    CheckAgainInternal(r, SpecialRegions, KeyNodiInterni, reg)

                End If

            Else

                ' No point inside at zero tolerance: only the offset points can still place the
                ' region in r.
                CheckAgainInternal(r, SpecialRegions, KeyNodiInterni, reg)

            End If

        Next

    End Sub

    ''' <summary>
    ''' Uses sr's offset points as a second test. If none lies inside r, sr's ErrorState and
    ''' SpecialRegions are left unchanged. Otherwise sr is reclassified with a 0.1 tolerance and
    ''' accepted only with 2 or 4 inside points, excluding arch pairs {0,1} and {2,3}.
    ''' </summary>
    Private Shared Sub CheckAgainInternal(r As TDBGeometryRegion, ByRef SpecialRegions As List(Of TDBGeometryRegion), ByRef KeyNodiInterni As List(Of Integer), ByRef sr As TDBGeometryRegion)

        Dim bInterno As Boolean = False

        For Each pt As TDBPoint In sr.OffsetPts
            If r.IsInterior(pt) Then
                bInterno = True
                Exit For
            End If
        Next

        If bInterno Then

            ' The larger 0.1 tolerance refills KeyNodiInterni, and the counts below are read from
            ' it.
            sr.AreTherePointsInternal(r, KeyNodiInterni, 0.1F)

            If KeyNodiInterni.Count = 4 OrElse KeyNodiInterni.Count = 2 Then

                If sr.IsArch() AndAlso KeyNodiInterni.Count = 2 Then
                    If (KeyNodiInterni.Contains(0) And KeyNodiInterni.Contains(1)) OrElse (KeyNodiInterni.Contains(2) And KeyNodiInterni.Contains(3)) Then
                        sr.ErrorState = True
                        Exit Sub
                    End If
                End If

                SetNodiTemp3(r, sr, KeyNodiInterni, True)
                SpecialRegions.Add(sr)
                sr.ErrorState = False

            Else

                sr.ErrorState = True

            End If

        End If

    End Sub

    ''' <summary>
    ''' Builds a four-point region from the triangle n1, n2, n3 and a grid of divider lines with
    ''' spacing near QuadLengthMax. Extra lines pass through point loads and single out-of-plane
    ''' frame nodes lying on the face. Everything is then passed to MeshRegion with no openings and
    ''' at most one mesh conditioner.
    ''' </summary>
    Private Shared Sub AddPanelsAndBodiesForTriangularFace(ByRef model As Model, ByRef wall As Wall, fill As TDBGeometryRegion, n1 As Vector3F, n2 As Vector3F, n3 As Vector3F, QuadLengthMax As Single, meshconditioner As TDBGeometryRegion)

        Dim Openings As New List(Of TDBGeometryRegion)
        Dim MeshConditioners As New List(Of TDBGeometryRegion)
        Dim HorizontalLines As New List(Of TDBMeshDividerLine)
        Dim VerticalLines As New List(Of TDBMeshDividerLine)

        Dim triangolo As New TDBGeometryRegion(model, fill.Trace, "", Nothing, True, False)
        triangolo.Format = fill.Format
        triangolo.Points = New TDBPointCollection()
        triangolo.Points.Add(New TDBPoint(n1))
        triangolo.Points.Add(New TDBPoint(n2))
        triangolo.Points.Add(New TDBPoint(n3))
        ' n3 is added twice, so the region carries four points with a zero-length last edge.
        triangolo.Points.Add(New TDBPoint(n3))
        ' This must run before the grid loops, which read NodiSorted(0) as the origin of the
        ' lines.
        SetNodiTemp(triangolo, True)

        ' Lines extend 10 units beyond the wall's bounding box, so each one crosses the whole
        ' face.
        Dim xMaxLine As Single = wall.GetMaxX() + 10
        Dim xMinLine As Single = wall.GetMinX() - 10
        Dim yMaxLine As Single = wall.GetMaxY() + 10
        Dim yMinLine As Single = wall.GetMinY() - 10

        Dim baseLength As Single = 0
        Dim height As Single = 0

        ' The base is the horizontal edge; when neither n1-n2 nor n2-n3 is horizontal, the n1-n3
        ' edge is used with the vertical distance of n2 from n1.
        If n2.y = n1.y Then
            ' Example: n1 (0,0), n2 (4,0), n3 (0,3) gives base 4 and height 3.
            baseLength = n2.Subtracted(n1).Abs()
            height = Math.Abs(n3.y - n2.y)
        ElseIf n2.y = n3.y Then
            baseLength = n2.Subtracted(n3).Abs()
            height = Math.Abs(n1.y - n2.y)
        Else
            baseLength = n3.Subtracted(n1).Abs()
            height = Math.Abs(n2.y - n1.y)
        End If

        ' Math.Max keeps at least one division, so a zero base or height gives a step of 0 rather
        ' than a division by zero.
        Dim nDivX As Integer = Math.Max(1, Arrotonda(baseLength / QuadLengthMax))
        Dim stepX As Single = baseLength / nDivX
        Dim nDivY As Integer = Math.Max(1, Arrotonda(height / QuadLengthMax))
        Dim stepY As Single = height / nDivY

        'linee verticali
        For ix As Integer = 0 To nDivX
            ' ix runs from 0 to nDivX inclusive, giving nDivX+1 lines from the first sorted node
            ' to one full base length beyond it.
            Dim xLine As Single = ix * stepX + triangolo.NodiSorted(0).x
            Dim vLine As New TDBMeshDividerLine(Nothing, xLine, yMinLine, xLine, yMaxLine)
            SetNodiTemp(vLine)
            VerticalLines.Add(vLine)
        Next

        'linee orizzontali
        For iy As Integer = 0 To nDivY
            Dim yLine As Single = iy * stepY + triangolo.NodiSorted(0).y
            Dim hLine As New TDBMeshDividerLine(Nothing, xMinLine, yLine, xMaxLine, yLine)
            SetNodiTemp(hLine)
            HorizontalLines.Add(hLine)
        Next

        'linee sui carichi puntuali
        For Each pl As TDBPointLoad In wall.PointLoads
            ' Each point load on the triangle adds one vertical and one horizontal line through
            ' it, so a mesh node can fall on the load.
            If triangolo.IsOnRegion(pl.p0, 0) Then
                Dim loadLine As New TDBMeshDividerLine(Nothing, pl.p0.x, yMinLine, pl.p0.x, yMaxLine)
                SetNodiTemp(loadLine)
                VerticalLines.Add(loadLine)
                loadLine = New TDBMeshDividerLine(Nothing, xMinLine, pl.p0.y, xMaxLine, pl.p0.y)
                SetNodiTemp(loadLine)
                HorizontalLines.Add(loadLine)
            End If
        Next

        'linee sui nodi dei frame fuori piano
        For Each w As Wall In model.Elements.Walls
            For Each tr As Trace In w.Traces
                For Each gframe As TDBGeometryFrame In tr.GFrames
                    Dim ptNode As TDBPoint = Nothing
                    ' Every frame of every wall in the model is tested against this wall, and
                    ' ptNode is set by the call; a node is used only if it also lies on the
                    ' triangle.
                    If CBool(GFrameOperations.GFrameIsNotInPlaneButOnlyOneNode(model, gframe, wall, ptNode)) AndAlso triangolo.IsOnRegion(ptNode, 0) Then
                        Dim frameLine As New TDBMeshDividerLine(Nothing, ptNode.x, yMinLine, ptNode.x, yMaxLine)
                        SetNodiTemp(frameLine)
                        VerticalLines.Add(frameLine)
                        frameLine = New TDBMeshDividerLine(Nothing, xMinLine, ptNode.y, xMaxLine, ptNode.y)
                        SetNodiTemp(frameLine)
                        HorizontalLines.Add(frameLine)
                    End If
                Next
            Next
        Next

        If meshconditioner IsNot Nothing Then
            MeshConditioners.Add(meshconditioner)
        End If

        ' Openings is always empty here, and MeshConditioners holds the passed conditioner only
        ' when it is not Nothing.
        MeshRegion(model, triangolo, Openings, MeshConditioners, HorizontalLines, VerticalLines, False, fill)

    End Sub

End Class
