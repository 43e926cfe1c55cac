''' <summary>
''' Collection of reinforcement fiber sets for one section shape, with area totals, top-to-bottom
''' ordering and diameter limits.
''' </summary>
Public Class SectionShapeFibersetCollection
    Inherits CollectionBase

    ''' <summary>
    ''' Filled only by SetPositionIndices: entry 0 holds the list index of the highest fiber set,
    ''' the last entry the lowest.
    ''' </summary>
    Public PositionIndex() As Integer
    Public Sub Add(ByVal SectionShapeFiberSet As SectionShapeFiberSet)
        List.Add(SectionShapeFiberSet)
    End Sub
    ''' <summary>
    ''' An out-of-range index only shows a message and leaves the list unchanged; no exception is
    ''' raised.
    ''' </summary>
    Public Sub Remove(ByVal index As Integer)
        ' Check to see if there is a widget at the supplied index.
        If (index > Count - 1 Or index < 0) Then
            'Returns notification to the user.
            ThemeManagementUI.ShowMessage.MessageBox(lang3dm.Language.GetFromDictionary("SectionShapeFibersetCollection", "SectionShapeFibersetCollection_Msg001"), "3DMacro", Windows.Forms.MessageBoxButtons.OK)
        Else
            ' If a widget exists at the supplied index, then remove it.
            List.RemoveAt(index)
        End If
    End Sub
    Default Public ReadOnly Property Item(ByVal index As Integer) As SectionShapeFiberSet
        Get
            Return DirectCast(List.Item(index), SectionShapeFiberSet)
        End Get
    End Property
    ''' <summary>
    ''' Same lookup as Item, but this one can also replace the set at the index.
    ''' </summary>
    Public Property SectionShapeFiberSetCollection(ByVal index As Integer) As SectionShapeFiberSet
        Get
            Return DirectCast(List.Item(index), SectionShapeFiberSet)
        End Get
        Set(ByVal Value As SectionShapeFiberSet)
            List.Item(index) = Value
        End Set
    End Property
    Public Sub RemoveBars()
        For Each Par As SectionShapeFiberSet In List
            Par.RemoveRebars()
        Next

    End Sub
    ''' <summary>
    ''' Sum of the areas of all fiber sets; an empty collection gives 0.
    ''' </summary>
    Public Function GetArea() As Single
        ' calcola l'area
        Dim TotalArea As Single = 0

        For Each FS As SectionShapeFiberSet In List
            TotalArea = TotalArea + FS.GetArea
        Next

        Return TotalArea
    End Function
    Public Function SomeRebar() As Boolean
        ' restituisce vero quando c'è almeno un rebar
        For Each FS As SectionShapeFiberSet In List
            ' A set counts only when its area is strictly positive, so sets with zero area do not
            ' make this True.
            If FS.GetArea > 0 Then
                Return True
            End If
        Next
        Return False
    End Function
    ''' <summary>
    ''' Example: mean positions 5, 12, 8 for sets 0, 1, 2 give PositionIndex = 1, 2, 0. An empty
    ''' list gives an empty array and no calls.
    ''' </summary>
    Public Sub SetPositionIndices()
        ' Questa routine parte dal fiberset più alto e via dicendo
        ' setta la lista degli indici in modo da scandire la FSC dall'alto verso il basso
        ' non cancella i fiberset, ma setta solo gli indici nella lista PositionIndex()

        ReDim PositionIndex(List.Count - 1)

        ' Must run first: GetHighest skips marked sets and returns each set's index, so marks are
        ' cleared and indices match list positions here.
        PrepareSorting()

        For i = 0 To List.Count - 1
            ' Each call marks the set it returns, so n calls visit every set once, from highest to
            ' lowest.
            PositionIndex(i) = GetHighest.index
        Next

    End Sub
    Public Sub PrepareSorting()
        ' scandisce tutti i fiberset per resettare lo stato e gli indici
        For i = 0 To List.Count - 1
            Me(i).mark = False
            Me(i).index = i
        Next
    End Sub
    Public Function GetHighest() As SectionShapeFiberSet
        ' Trova il fiberset più alto e gli setta la mark
        Dim HighestSectionShapeFiberSet As SectionShapeFiberSet = Nothing
        ' Never compared before being overwritten by the first unmarked set, so sets entirely
        ' below zero are still ranked.
        Dim HeightHighestYC As Single = 0

        For Each FS As SectionShapeFiberSet In List
            If Not FS.mark Then
                If HighestSectionShapeFiberSet Is Nothing Then
                    ' è il primo fiberset trovato
                    HighestSectionShapeFiberSet = FS
                    HeightHighestYC = FS.GetMeanPosition
                Else
                    ' Se trova un fiberset più alto lo setta come il più alto trovato
                    If FS.GetMeanPosition > HeightHighestYC Then
                        HighestSectionShapeFiberSet = FS
                        HeightHighestYC = FS.GetMeanPosition
                    End If
                End If
            End If
        Next

        ' Happens only when every set is already marked or the list is empty; the caller then gets
        ' Nothing.
        If HighestSectionShapeFiberSet Is Nothing Then
            ThemeManagementUI.ShowMessage.ShowMsg(lang3dm.Language.GetFromDictionary("SectionShapeFibersetCollection", "SectionShapeFibersetCollection_Msg002"), vbOKOnly, "3DMacro", False, False, -1)
        Else
            ' Se lo ha trovato lo setta come già trovato
            HighestSectionShapeFiberSet.mark = True
        End If

        Return HighestSectionShapeFiberSet

    End Function
    Public Function CountOpen() As Integer
        '--- conta il numero di elementi aperti
        Dim numopen As Integer = 0
        For Each Fiberset As SectionShapeFiberSet In List
            If Fiberset.Open Then numopen += 1
        Next

        Return numopen

    End Function
    Public Function GetMinDiameter() As Single

        ' Restituisce il diametro minore di tutti i rebars tralasciando quelli nulli
        If List.Count = 0 Then Return 0

        ' Stays 0 when no set has any groups, so that case returns 0.
        Dim MinDiameter As Single

        'trova il primo non nullo, valutando in base all'indice I
        For i = 0 To List.Count - 1
            ' Sets with no groups have no bars and are left out of the minimum.
            If Me(i).nGroups = 0 Then Continue For
            MinDiameter = Me(i).GetMinDiameter
            Exit For
        Next


        'trova il più piccolo, valutando in base all'indice I
        For i = 0 To List.Count - 1
            If Me(i).nGroups = 0 Then Continue For
            If Me(i).GetMinDiameter < MinDiameter Then MinDiameter = Me(i).GetMinDiameter
        Next

        Return MinDiameter

    End Function
    Public Function GetMaxDiameter() As Single
        ' Restituisce il diametro maggiore di tutti i rebars 
        If List.Count = 0 Then Return 0

        ' Seeded from set 0; an empty list has already returned 0.
        Dim MaxDiameter As Single = Me(0).GetMaxDiameter

        For i = 1 To List.Count - 1
            If Me(i).GetMaxDiameter > MaxDiameter Then MaxDiameter = Me(i).GetMaxDiameter
        Next

        Return MaxDiameter

    End Function

End Class
