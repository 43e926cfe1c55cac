''' <summary>
''' Insieme di campiture
''' </summary>

Public Class TDBPlanLineCollection
  Inherits TDBObjectLineCollection


  ''' <summary>
  ''' Proprietà di Default, permette di accedere agli elementi semplicemente digitando <i>Objectcollection(i)</i>
  ''' </summary>
  ''' <param name="index">Indice dell'elemento</param>
  ''' <value>Elemento di indice <i>index</i></value>
  ''' <returns>Elemento di indice <i>index</i></returns>
  ''' <remarks>Questa proprietà permette di utilizzare la collection come se fosse un array</remarks>
  Public Overloads Default Property TDBPlanLineCollection(ByVal index As Int32) As TDBPlanLine
    Get
      ' Throws if the stored item is not a TDBPlanLine.
      Return CType(List.Item(index), TDBPlanLine)
    End Get
    Set(ByVal Value As TDBPlanLine)
      List.Item(index) = Value
    End Set
  End Property

  ''' <summary>
  ''' Restituisce il numero di oggetti contenuti in <i>ObjectLine</i>
  ''' </summary>
  ''' <value>Numero intero</value>
  ''' <returns>Un intero che che rappresenta il numero di elementi della collection</returns>
  Public Overloads ReadOnly Property Count() As Int32
    Get
      Return List.Count
    End Get
  End Property

  ''' <summary>
  ''' Aggiunge un elemento a ObjectLine
  ''' </summary>
  ''' <param name="TDBPlanLine">Oggetto di tipo TDBPlanLine da inserire</param>
  Public Sub Add(ByVal TDBPlanLine As TDBPlanLine)
    List.Add(TDBPlanLine)
  End Sub

  ''' <summary>
  ''' Verifica se tutti gli elementi della collezione hanno assegnato il tipo di apertura "piena". Se è così viene restituito <i>TRUE</i>.
  ''' </summary>
  ''' <returns><i>Boolean</i> di non verifica</returns>
  Public Function AllMeshOperationFull() As Boolean
    ' On an empty collection each of the All... and NoneRestrained checks returns True, so both
    ' AllMeshOperationFull and AllMeshOperationVoid hold at once.
    For Each o As TDBPlanLine In List
      If o.MeshOperation <> BaseLyr.MeshOperationType.AsFull Then Return False
    Next
    Return True
  End Function

  ''' <summary>
  ''' Verifica se tutti gli elementi della collezione hanno assegnato il tipo di apertura "vuota". Se è così viene restituito <i>TRUE</i>.
  ''' </summary>
  ''' <returns><i>Boolean</i> di non verifica</returns>
  Public Function AllMeshOperationVoid() As Boolean
    For Each o As TDBPlanLine In List
      If o.MeshOperation <> BaseLyr.MeshOperationType.AsVoid Then Return False
    Next
    Return True
  End Function

  ''' <summary>
  ''' Verifica se tutti gli elementi della collezione hanno assegnato il tipo di losanga "piena". 
  ''' </summary>
  ''' <returns>Se è così viene restituito <i>TRUE</i>.</returns>
  Public Function AllFrameOperationFull() As Boolean
    For Each o As TDBPlanLine In List
      ' AsStar counts as full here.
      If o.FrameOperation <> BaseLyr.FrameOperationType.AsFull And o.FrameOperation <> BaseLyr.FrameOperationType.AsStar Then Return False
    Next
    Return True
  End Function

  ''' <summary>
  ''' Verifica se tutti gli elementi della collezione hanno assegnato il tipo di losanga "vuota". Se è così viene restituito <i>TRUE</i>.
  ''' </summary>
  ''' <returns><i>Boolean</i> di non verifica</returns>
  Public Function AllFrameOperationVoid() As Boolean
    For Each o As TDBPlanLine In List
      ' AsHole counts as void here.
      If o.FrameOperation <> BaseLyr.FrameOperationType.AsVoid And o.FrameOperation <> BaseLyr.FrameOperationType.AsHole Then Return False
    Next
    Return True
  End Function

  ''' <summary>
  ''' Verifica se tutti gli elementi della collezione sono contenuti in un vincolo. Se è così viene restituito <i>TRUE</i>.
  ''' </summary>
  ''' <returns><i>Boolean</i> di non verifica</returns>
  Public Function AllRestrained() As Boolean
    For Each o As TDBPlanLine In List
      ' A line counts as restrained when Foundation is set.
      If o.Foundation Is Nothing Then Return False
    Next
    Return True
  End Function

  ''' <summary>
  ''' Verifica se nessun elemento della collezione è contenuto in un vincolo. Se è così viene restituito <i>TRUE</i>.
  ''' </summary>
  ''' <returns><i>Boolean</i> di non verifica</returns>
  Public Function NoneRestrained() As Boolean
    For Each o As TDBPlanLine In List
      If Not o.Foundation Is Nothing Then Return False
    Next
    Return True
  End Function

  ''' <summary>
  ''' Matches by reference to the same Strip object, not by geometry. Returns the first match,
  ''' which can be _line itself when it is in the list.
  ''' </summary>
  Public Function FindFromStrip(_line As TDBPlanLine) As TDBObjectLine
    For Each l As TDBPlanLine In List
      If l.Trace.Strip Is _line.Trace.Strip Then Return l
    Next
    Return Nothing
  End Function

  ''' <summary>
  ''' Endpoints match in either order within tol. With useBeforeEditing, lines lacking either
  ''' before-editing point are skipped.
  ''' </summary>
  Public Overloads Function FindFromPoints(ByVal p As TDBPoint, ByVal q As TDBPoint, ByVal tol As Single, Optional ByVal useBeforeEditing As Boolean = False) As TDBObjectLine
    If useBeforeEditing Then
      For Each Line_ As TDBPlanLine In List
        If Line_.p0BeforeEditing IsNot Nothing And Line_.p1BeforeEditing IsNot Nothing Then
          If Line_.p0BeforeEditing.IsCoincidentWith(p, tol) And Line_.p1BeforeEditing.IsCoincidentWith(q, tol) Then Return Line_
          If Line_.p1BeforeEditing.IsCoincidentWith(p, tol) And Line_.p0BeforeEditing.IsCoincidentWith(q, tol) Then Return Line_
        End If
      Next
    Else
      For Each Line_ As TDBPlanLine In List
        If Line_.p0.IsCoincidentWith(p, tol) And Line_.p1.IsCoincidentWith(q, tol) Then Return Line_
        If Line_.p1.IsCoincidentWith(p, tol) And Line_.p0.IsCoincidentWith(q, tol) Then Return Line_
      Next
    End If
    Return Nothing
  End Function

  Public Function FindContainsPoint(ByVal p As BaseLyr.Vector2F) As Object
    For Each Line_ As TDBPlanLine In List
      ' Uses a fixed tolerance of 1 and returns the first line in list order.
      If Line_.Contains(p, 1) Then Return Line_
    Next
    Return Nothing
  End Function

  Public Function FindContainsPoints(ByVal p1 As BaseLyr.Vector2F, ByVal p2 As BaseLyr.Vector2F) As TDBPlanLine
    For Each Line_ As TDBPlanLine In List
      ' Each point must lie on the line or inside it; the first line holding both points wins.
      If Line_.Contains(p1, 1) OrElse Line_.IsInterior(New TDBPoint(p1)) Then
        If Line_.Contains(p2, 1) OrElse Line_.IsInterior(New TDBPoint(p2)) Then Return Line_
      End If
    Next
    Return Nothing
  End Function

  ''' <summary>
  ''' Imposta il tipo di controllo fuori piano per tutti gli elementi della lista per uno specifico Limit State.
  ''' </summary>
  ''' <param name="LimitStateIndex">Indice nell'array dei Limit State del modello del Limit State </param>
  ''' <param name="value">Valore dell'enumerativo controllo fuori piano</param>
  Public Sub SetOutOfPlaneCheck(ByVal LimitStateIndex As Integer, ByVal value As Trace.OutOfPlaneCheckEnum)
    For Each OP As TDBPlanLine In List
      ' LimitStateIndex must be a valid index for every line's OutOfPlaneCheck.
      OP.Trace.OutOfPlaneCheck(LimitStateIndex) = value
    Next
  End Sub

  ''' <summary>
  ''' Restituisce <i>TRUE</i> se c'è almeno un elemento solido, <i>FALSE</i> se non ce ne sono
  ''' </summary>
  ''' <returns>Boolean</returns>
  ''' <remarks>Non c'è accesso per modificare il valore della proprietà. P</remarks>
  Public Function SomeWall() As Boolean
    For Each Line_ As TDBPlanLine In List
      ' A line counts as a wall when it is not a FramePlane. An empty list returns False.
      If Not Line_.FramePlane Then Return True
    Next
    Return False
  End Function

  ''' <summary>
  ''' Verifica se la lista contiene un elemento
  ''' </summary>
  Public Function Contains(line As TDBPlanLine) As Boolean
    If (Me.List.Contains(line)) Then
      Return True
    End If
    Return False
  End Function

  ''' <summary>
  ''' Lines without FloorAmmors are skipped.
  ''' </summary>
  Public Sub SetAllFloorAmmorsDontUse()
    For Each line As TDBPlanLine In Me.List
      If line.FloorAmmors IsNot Nothing Then
        For Each Amm As TDBFloorOutOfPlaneItem In line.FloorAmmors
          Amm.JustUse = False
        Next
      End If
    Next
  End Sub

End Class
