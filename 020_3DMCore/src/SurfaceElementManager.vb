''' <summary>
''' Holds every structural element of one surface in typed collections plus the combined Elements
''' list, and keeps each element's WallIndex and WallFullIndex in step with those lists.
''' </summary>
Public Class SurfaceElementManager

#Region "Costruttore"
  Public Surface As Surface
  ''' <summary>
  ''' Collection of all the planar element of the wall except quads
  ''' </summary>
  Public Panels As PanelCollection
  Public Bodies As BodyCollection
  Public Quads As QuadCollection
  Public Vertexes As VertexCollection
  ''' <summary>
  ''' Collection of all the linear elements of the wall
  ''' </summary>
  Public Frames As FrameCollection
  ''' <summary>
  ''' Collections of all the interface elements of the wall
  ''' </summary>
  Public Interfaces As InterfaceCollection
  ''' <summary>
  ''' Collection of all the restraining points elements of the wall
  ''' </summary>
  Public Restraints As RestraintCollection
  ''' <summary>
  ''' Collections of all the link elements of the wall
  ''' </summary>
  Public NLinks As NLinkCollection
  Public CBodies As CompoundBodyCollection
  Public LineFoundations As LineFoundationCollection
  Public MeshDividerLines As TDBMeshDividerLineCollection
  Public MeshLinkLines As TDBMeshLinkCollection
  Public Elements As WallElementCollection
  Public Joints As JointCollection
  Public Springs As SpringCollection
  Public CAMZones As CAMZoneCollection

  ''' <summary>
  ''' All collections start empty. The manager belongs to the given surface and stamps it on every
  ''' element it adds.
  ''' </summary>
  Public Sub New(ByVal surf As Surface)
    Me.Surface = surf
    Me.Panels = New PanelCollection
    Me.Quads = New QuadCollection
    Me.Vertexes = New VertexCollection
    Me.Bodies = New BodyCollection
    Me.CBodies = New CompoundBodyCollection
    Me.Frames = New FrameCollection
    Me.Interfaces = New InterfaceCollection
    Me.Restraints = New RestraintCollection
    Me.NLinks = New NLinkCollection
    Me.Springs = New SpringCollection
    Me.Joints = New JointCollection
    Me.Elements = New WallElementCollection
    Me.LineFoundations = New LineFoundationCollection
    Me.CAMZones = New CAMZoneCollection
    Me.MeshDividerLines = New TDBMeshDividerLineCollection
    Me.MeshLinkLines = New TDBMeshLinkCollection
  End Sub

  ''' <summary>
  ''' WallIndex is the element's position in its typed collection and WallFullIndex its position in
  ''' Elements. The Remove overloads depend on both staying current.
  ''' </summary>
  Public Sub Add(ByVal p As Panel)
    Me.Panels.Add(p)
    Me.Elements.Add(p)
    p.Wall = Me.Surface
    p.WallIndex = Me.Panels.Count - 1
    p.WallFullIndex = Me.Elements.Count - 1
  End Sub

  Public Sub Add(ByVal p As Quad)
    Me.Quads.Add(p)
    Me.Elements.Add(p)
    p.Wall = Me.Surface
    p.WallIndex = Me.Quads.Count - 1
    p.WallFullIndex = Me.Elements.Count - 1
  End Sub

  Public Sub Add(ByVal p As Vertex)
    Me.Vertexes.Add(p)
    Me.Elements.Add(p)
    p.Wall = Me.Surface
    p.WallIndex = Me.Vertexes.Count - 1
    p.WallFullIndex = Me.Elements.Count - 1
  End Sub

  Public Sub Add(ByVal b As Body)
    Me.Bodies.Add(b)
    Me.Elements.Add(b)
    b.Wall = Me.Surface
    b.WallIndex = Bodies.Count - 1
    b.WallFullIndex = Me.Elements.Count - 1
  End Sub

  Public Sub Add(ByVal b As CompoundBody)
    Me.CBodies.Add(b)
    Me.Elements.Add(b)
    b.Wall = Me.Surface
    b.WallIndex = Me.CBodies.Count - 1
    b.WallFullIndex = Me.Elements.Count - 1
  End Sub

  Public Sub Add(ByVal f As Frame)
    Me.Frames.Add(f)
    Me.Elements.Add(f)
    f.Wall = Me.Surface
    f.WallIndex = Me.Frames.Count - 1
    f.WallFullIndex = Me.Elements.Count - 1
  End Sub

  Public Sub Add(ByVal i As _Interface)
    Me.Interfaces.Add(i)
    Me.Elements.Add(i)
    i.Wall = Me.Surface
    i.WallIndex = Me.Interfaces.Count - 1
    i.WallFullIndex = Me.Elements.Count - 1
  End Sub

  Public Sub Add(ByVal r As Restraint)
    Me.Restraints.Add(r)
    Me.Elements.Add(r)
    r.Wall = Me.Surface
    r.WallIndex = Me.Restraints.Count - 1
    r.WallFullIndex = Me.Elements.Count - 1
  End Sub

  Public Sub Add(ByVal r As LineFoundation)
    Me.LineFoundations.Add(r)
    Me.Elements.Add(r)

    r.Wall = Me.Surface
    If Me.LineFoundations.Count > 1 Then
      ' The new index continues from the last entry's WallIndex rather than from Count, so it
      ' follows whatever numbering the existing foundations carry.
      r.WallIndex = Me.LineFoundations.LineFoundationCollection(Me.LineFoundations.Count - 2).WallIndex + 1
    Else
      r.WallIndex = Me.LineFoundations.Count - 1
    End If
    r.WallFullIndex = Me.Elements.Count - 1
  End Sub

  Public Sub Add(ByVal l As NLink)
    Me.NLinks.Add(l)
    Me.Elements.Add(l)
    l.Wall = Me.Surface
    l.WallIndex = Me.NLinks.Count - 1
    l.WallFullIndex = Me.Elements.Count - 1
  End Sub

  ''' <summary>
  ''' Divider and link lines are kept only in their own collections, outside Elements, and get no
  ''' wall indexes.
  ''' </summary>
  Public Sub Add(ByVal l As TDBMeshDividerLine)
    Me.MeshDividerLines.Add(l)
  End Sub

  Public Sub Add(ByVal l As TDBMeshLink)
    Me.MeshLinkLines.Add(l)
  End Sub

  Public Sub RemoveAll()
    Dim i As Integer

    ' Each loop walks backwards so every removal takes the last remaining item and the indexes of
    ' those still to go stay valid.
    For i = Me.Panels.Count - 1 To 0 Step -1
      Remove(Me.Panels.panelcollection(i))
    Next
    For i = Me.Quads.Count - 1 To 0 Step -1
      Remove(Me.Quads.quadcollection(i))
    Next
    For i = Me.Vertexes.Count - 1 To 0 Step -1
      Remove(Me.Vertexes.vertexCollection(i))
    Next
    For i = Me.Bodies.Count - 1 To 0 Step -1
      Remove(Me.Bodies.BodyCollection(i))
    Next
    For i = Me.CBodies.Count - 1 To 0 Step -1
      Remove(Me.CBodies.CompoundBodyCollection(i))
    Next
    For i = Me.Frames.Count - 1 To 0 Step -1
      Me.Remove(Me.Frames.FrameCollection(i), False)
    Next
    For i = Me.Interfaces.Count - 1 To 0 Step -1
      Me.Remove(Me.Interfaces.InterfaceCollection(i))
    Next
    For i = Me.Restraints.Count - 1 To 0 Step -1
      Me.Remove(Me.Restraints.RestraintCollection(i))
    Next
    For i = Me.LineFoundations.Count - 1 To 0 Step -1
      Me.Remove(Me.LineFoundations.LineFoundationCollection(i))
    Next
    For i = Me.NLinks.Count - 1 To 0 Step -1
      Me.Remove(Me.NLinks.NLinkCollection(i))
    Next
    ' MeshDividerLines, MeshLinkLines and CAMZones are not touched by this method.
    Me.Elements.Clear()
    Me.Joints.Clear()
    Me.Springs.Clear()
  End Sub

  Public Sub Remove(ByVal e As Panel)
    Dim i As Integer
    ' Later panels and elements move down by one before the removal, so stored indexes match
    ' positions afterwards. The loop starts past e and leaves e's own indexes untouched for the
    ' Remove calls.
    For i = e.WallIndex + 1 To Me.Panels.Count - 1
      Me.Panels.PanelCollection(i).WallIndex = i - 1
    Next
    For i = e.WallFullIndex + 1 To Me.Elements.Count - 1
      Me.Elements.WallElementCollection(i).WallFullIndex = i - 1
    Next
    Me.Panels.Remove(e.WallIndex)
    Me.Elements.Remove(e.WallFullIndex)
    e.RemoveElementToNode(True, True)
  End Sub

  Public Sub Remove(ByVal e As Quad)
    Dim i As Integer
    For i = e.WallIndex + 1 To Me.Quads.Count - 1
      Me.Quads.quadcollection(i).WallIndex = i - 1
    Next
    For i = e.WallFullIndex + 1 To Me.Elements.Count - 1
      Me.Elements.WallElementCollection(i).WallFullIndex = i - 1
    Next
    Me.Quads.Remove(e.WallIndex)
    Me.Elements.Remove(e.WallFullIndex)
  End Sub

  Public Sub Remove(ByVal e As Vertex)
    Dim i As Integer
    For i = e.WallIndex + 1 To Me.Vertexes.Count - 1
      Me.Vertexes.vertexCollection(i).WallIndex = i - 1
    Next
    For i = e.WallFullIndex + 1 To Me.Elements.Count - 1
      Me.Elements.WallElementCollection(i).WallFullIndex = i - 1
    Next
    Me.Vertexes.Remove(e.WallIndex)
    Me.Elements.Remove(e.WallFullIndex)
  End Sub

  Public Sub Remove(ByVal e As Body)
    Dim i As Integer
    For i = e.WallIndex + 1 To Me.Bodies.Count - 1
      Me.Bodies.BodyCollection(i).WallIndex = i - 1
    Next
    For i = e.WallFullIndex + 1 To Me.Elements.Count - 1
      Me.Elements.WallElementCollection(i).WallFullIndex = i - 1
    Next
    Me.Bodies.Remove(e.WallIndex)
    Me.Elements.Remove(e.WallFullIndex)
    e.RemoveElementToNode(True, True)
  End Sub

  Public Sub Remove(ByVal e As CompoundBody)
    Dim i As Integer
    For i = e.WallIndex + 1 To Me.CBodies.Count - 1
      Me.CBodies.CompoundBodyCollection(i).WallIndex = i - 1
    Next
    For i = e.WallFullIndex + 1 To Me.Elements.Count - 1
      Me.Elements.WallElementCollection(i).WallFullIndex = i - 1
    Next
    Me.CBodies.Remove(e.WallIndex)
    Me.Elements.Remove(e.WallFullIndex)
    ' The compound body is also taken off every floor level of its model.
    For Each lev As TDBFloorLevel In e.model.Levels
      lev.CompoundBodies.RemoveObj(e)
    Next
  End Sub

  Public Sub Remove(ByVal e As _3DMCore.Frame, Optional DoNotReindex As Boolean = False)
    ' Reindexing and removal are skipped for a frame this wall does not hold; RemoveElementToNode
    ' still runs.
    If DoNotReindex = False AndAlso Me.Frames.Contains(e) Then
      Me.ReindexFrames(e.WallIndex + 1, e.WallFullIndex + 1)
    End If

    ' Any exception while building the log line is swallowed, so logging never stops the removal.
    Try
      BaseLyr.Logger.Log(Me.Surface.Id.ToString + "> Remove Frame (" + e.Id.ToString + ") in wall(" + e.Trace.wall.Id.ToString + ") trace (" + e.Trace.Index.ToString + ")")
    Catch : End Try

    If Me.Frames.Contains(e) Then Me.Frames.Remove(e.WallIndex)
    If Me.Elements.Contains(e) Then Me.Elements.Remove(e.WallFullIndex)
    e.RemoveElementToNode(True, True)
  End Sub

  Public Sub Remove(ByVal e As _Interface)
    Dim i As Integer
    For i = e.WallIndex + 1 To Me.Interfaces.Count - 1
      Me.Interfaces.InterfaceCollection(i).WallIndex = i - 1
    Next
    For i = e.WallFullIndex + 1 To Me.Elements.Count - 1
      Me.Elements.WallElementCollection(i).WallFullIndex = i - 1
    Next
    Me.Interfaces.Remove(e.WallIndex)
    Me.Elements.Remove(e.WallFullIndex)
  End Sub

  Public Sub Remove(ByVal e As Restraint)
    Dim i As Integer
    For i = e.WallIndex + 1 To Me.Restraints.Count - 1
      Me.Restraints.RestraintCollection(i).WallIndex = i - 1
    Next
    For i = e.WallFullIndex + 1 To Me.Elements.Count - 1
      Me.Elements.WallElementCollection(i).WallFullIndex = i - 1
    Next
    Me.Restraints.Remove(e.WallIndex)
    Me.Elements.Remove(e.WallFullIndex)
  End Sub

  Public Sub Remove(ByVal e As LineFoundation)
    ' If the stored index no longer matches the real position, all foundation and element indexes
    ' are rebuilt before the shift below relies on them.
    If Me.LineFoundations.IndexOf(e) <> e.WallIndex Then
      Me.ReindexLineFoundations()
    End If
    Dim i As Integer
    For i = e.WallIndex + 1 To Me.LineFoundations.Count - 1
      Me.LineFoundations.LineFoundationCollection(i).WallIndex = i - 1
    Next
    For i = e.WallFullIndex + 1 To Me.Elements.Count - 1
      Me.Elements.WallElementCollection(i).WallFullIndex = i - 1
    Next
    Me.LineFoundations.Remove(e.WallIndex)
    Me.Elements.Remove(e.WallFullIndex)
    e.RemoveElementToNode(True, True)
  End Sub

  Public Sub Remove(ByVal e As NLink)
    Dim i As Integer
    For i = e.WallIndex + 1 To Me.NLinks.Count - 1
      Me.NLinks.NLinkCollection(i).WallIndex = i - 1
    Next
    For i = e.WallFullIndex + 1 To Me.Elements.Count - 1
      Me.Elements.WallElementCollection(i).WallFullIndex = i - 1
    Next
    Me.NLinks.Remove(e.WallIndex)
    Me.Elements.Remove(e.WallFullIndex)
  End Sub
#End Region

#Region "Pick Element"
  ''' <summary>
  ''' ritorna l'elemento all'interno quello con bounds più prossimo al punto 
  ''' </summary>
  Public Function PickElement(ByVal x As Single, ByVal y As Single, ByVal filter As ElementTypeFilter) As Element
    ' Element types are tried in a fixed priority: frames, restraints, interfaces, panels, then
    ' bodies. The first hit wins.
    Dim P As Element = Nothing
    'Se il Filter è attivo considera solo gli elementi selezionati
    If filter.Test(ElementType.Frame) Then P = PickFrame(x, y)
    If P IsNot Nothing Then Return P
    If filter.Test(ElementType.Restraint) Then P = PickRestraint(x, y)
    If P IsNot Nothing Then Return P
    If filter.Test(ElementType.Interface) Then P = PickInterface(x, y)
    If P IsNot Nothing Then Return P
    If filter.Test(ElementType.Panel) Then P = PickPanel(x, y) ' prova con i pannelli
    If P IsNot Nothing Then Return P
    If filter.Test(ElementType.Body) Then P = PickBody(x, y) ' prova con i body
    Return P
  End Function
  ''' <summary>
  ''' ritorna il pannello/body all'interno quello con bounds più prossimo al punto 
  ''' </summary>
  Public Function PickFaceElement(ByVal x As Single, ByVal y As Single) As FaceElement
    Dim P As Panel = Me.PickPanel(x, y) ' prova con i pannelli
    If P Is Nothing Then
      Return Me.PickBody(x, y)
    Else
      Return P
    End If
  End Function
  ''' <summary>
  ''' ritorna il pannello all'interno quello con bounds più prossimo al punto 
  ''' </summary>
  Public Function PickPanel(ByVal x As Single, ByVal y As Single) As Panel
    Return Nothing
  End Function
  ''' <summary>
  ''' ritorna il body all'interno quello con bounds più prossimo al punto 
  ''' </summary>
  Public Function PickBody(ByVal x As Single, ByVal y As Single) As Body
    Return Nothing
  End Function
  ''' <summary>
  ''' ritorna il frame all'interno quello con bounds più prossimo al punto 
  ''' </summary>
  Public Function PickFrame(ByVal x As Single, ByVal y As Single) As Frame
    Return Nothing
  End Function
  ''' <summary>
  ''' ritorna il Restraint all'interno quello con bounds più prossimo al punto 
  ''' </summary>
  Public Function PickRestraint(ByVal x As Single, ByVal y As Single) As Restraint
    Return Nothing
  End Function
  ''' <summary>
  ''' ritorna l'Interface all'interno quello con bounds più prossimo al punto 
  ''' </summary>
  Public Function PickInterface(ByVal x As Single, ByVal y As Single) As _Interface
    Return Nothing
  End Function
#End Region

#Region "Funzioni"
  ''' <summary>
  ''' Il pannello 'index' considerando i pannelli    'index' è associato a un pannello
  ''' </summary>
  ''' <returns>ritorna un valore booleano che indica se il pannello 'index' esiste o no.</returns>
  Public Function ExistsPanel(ByVal index As Integer) As Boolean
    Dim b As Boolean
    If index < Me.Panels.Count Then b = True Else b = False
    Return b
  End Function
  ''' <summary>
  ''' Il pannello 'index' considerando i quad    'index' è associato a un quad
  ''' </summary>
  ''' <returns>ritorna un valore booleano che indica se il quad 'index' esiste o no.</returns>
  Public Function ExistsQuad(ByVal index As Integer) As Boolean
    Dim b As Boolean
    If index < Me.Quads.Count Then b = True Else b = False
    Return b
  End Function
  ''' <summary>
  ''' Il vertex 'index' considerando i Vertexes    'index' è associato a un Vertex
  ''' </summary>
  ''' <returns>ritorna un valore booleano che indica se il Vertex 'index' esiste o no.</returns>
  Public Function ExistsVertex(ByVal index As Integer) As Boolean
    Dim b As Boolean
    If index < Me.Vertexes.Count Then b = True Else b = False
    Return b
  End Function
  ''' <summary>
  ''' Il body 'index' considerando i body    'index' è associato a un body
  ''' </summary>
  ''' <returns>ritorna un valore booleano che indica se il body 'index' esiste o no.</returns>
  Public Function ExistsBody(ByVal index As Integer) As Boolean
    Dim b As Boolean
    If index < Me.Bodies.Count Then b = True Else b = False
    Return b
  End Function
  ''' <summary>
  ''' Il Frame 'index'    'index' è associato a un frame
  ''' </summary>
  ''' <returns>ritorna un valore booleano che indica se il Frame 'index' esiste o no.</returns>
  Public Function ExistsFrame(ByVal index As Integer) As Boolean
    Dim b As Boolean
    If index < Me.Frames.Count Then b = True Else b = False
    Return b
  End Function
  ''' <summary>
  ''' L'interface 'index'    'index' è associato a un interface
  ''' </summary>
  ''' <returns>ritorna un valore booleano che indica se il _Interface 'index' esiste o no.</returns>
  Public Function ExistsInterface(ByVal index As Integer) As Boolean
    Dim b As Boolean
    If index < Me.Interfaces.Count Then b = True Else b = False
    Return b
  End Function
  ''' <summary>
  ''' La restraint 'index'    'index' è associata a una restraint
  ''' </summary>
  ''' <returns>ritorna un valore booleano che indica se la Restraint 'index' esiste o no.</returns>
  Public Function ExistsRestraint(ByVal index As Integer) As Boolean
    Dim b As Boolean
    If index < Me.Restraints.Count Then b = True Else b = False
    Return b
  End Function
  ''' <summary>
  ''' L'NLink 'index'    'index' è associato a un NLink
  ''' </summary>
  ''' <returns>ritorna un valore booleano che indica se il NLink 'index' esiste o no.</returns>
  Public Function ExistsNLink(ByVal index As Integer) As Boolean
    Dim b As Boolean
    If index < Me.NLinks.Count Then b = True Else b = False
    Return b
  End Function
  ''' <summary>
  ''' Ritorna l'elemento di intice 'index' dello specificato tipo
  ''' </summary>
  ''' <param name="type">tipo di elemento: the element's Type, as the files store it</param>
  ''' <param name="idx">indice dell'elemento</param>
  Public Function FindElementFromIndex(ByVal type As Integer, ByVal idx As Integer) As Element
    Select Case type
      Case ElementType.Panel
        If idx < Me.Panels.Count Then Return Me.Panels.PanelCollection(idx) Else Return Nothing
      Case ElementType.Body
        If idx < Me.Bodies.Count Then Return Me.Bodies.BodyCollection(idx) Else Return Nothing
      Case ElementType.Quad
        If idx < Me.Quads.Count Then Return Me.Quads.quadcollection(idx) Else Return Nothing
      Case ElementType.Vertex
        If idx < Me.Vertexes.Count Then Return Me.Vertexes.vertexCollection(idx) Else Return Nothing
      Case ElementType.CompoundBody
        Dim j As Integer = 0
        ' idx counts only compound bodies that BodyToBeSkipped lets through. Example: with element
        ' counts 0, 2, 1 (structural behaviour None) and 3, idx 1 returns the body at position 3.
        For i As Integer = 0 To idx
          Do While Me.BodyToBeSkipped(j)
            j += 1
          Loop
          j += 1
        Next
        Return Me.CBodies.CompoundBodyCollection(j - 1)
      Case ElementType.Frame
        If idx < Me.Frames.Count Then Return Me.Frames.FrameCollection(idx) Else Return Nothing
      Case ElementType.Restraint
        If idx < Me.Restraints.Count Then Return Me.Restraints.RestraintCollection(idx) Else Return Nothing
      Case ElementType.NLink
        If idx < Me.NLinks.Count Then Return Me.NLinks.NLinkCollection(idx) Else Return Nothing
      Case ElementType.Interface
        If idx < Me.Interfaces.Count Then Return Me.Interfaces.InterfaceCollection(idx) Else Return Nothing
      Case ElementType.Undefined
        Return Nothing
      Case Else
        Return Nothing
    End Select
  End Function
  ''' <summary>
  ''' Trova il Face_Element a cui appartiene il nodo n sul bordo
  ''' </summary>
  ''' <param name="n">nodo di cui si cerca l'elemento a cui appartine sul bordo</param>
  ''' <returns>ritorna nothing se non lo trova</returns>
  Public Function FindFaceElement(ByVal n As Node) As FaceElement
    Dim q As Quad
    Dim p As Panel
    ' Search order is panels, bodies, quads, vertexes. The first element with n on an edge is
    ' returned.
    For Each p In Me.Panels
      If p.IsNodeOnEdge(n) >= 0 Then Return p.GetAsFaceElement()
    Next
    For Each b As Body In Me.Bodies
      If b.IsNodeOnEdge(n) >= 0 Then Return b.GetAsFaceElement()
    Next
    For Each q In Me.Quads
      If q.IsNodeOnEdge(n) >= 0 Then Return q.GetAsFaceElement()
    Next
    For Each v As Vertex In Me.Vertexes
      If v.IsNodeOnEdge(n) >= 0 Then Return v.GetAsFaceElement()
    Next
    Return Nothing
  End Function
  ''' <summary>
  ''' Trova il pannello con id 'id'
  ''' </summary>
  ''' <param name="id">Id del pannello da cercare</param>
  ''' <returns>Ritorna nothing nel caso in cui non sia stato trovato il pannello cercato</returns>
  Public Function FindPanel(ByVal id As Integer) As Panel
    For Each p As Panel In Me.Panels ' cerca fra i pannelli
      If p.Id = id Then Return p
    Next
    Return Nothing 'Ý Nothing se non lo trova
  End Function
  ''' <summary>
  ''' Trova il pannello che contiene un nodo con stesso riferimento di n0
  ''' </summary>
  ''' <param name="n0">Nodo di riferiemento del pannello da cercare</param>
  ''' <returns>Ritorna nothing nel caso in cui non sia stato trovato il pannello cercato</returns>
  Public Function FindPanel(ByVal n0 As Node) As Panel
    For Each p As Panel In Me.Panels ' cerca fra i pannelli
      For Each Nd As Node In p.Node
        If Nd Is n0 Then Return p
      Next
    Next
    Return Nothing
  End Function
  ''' <summary>
  ''' Trova il Quad con id 'id'
  ''' </summary>
  ''' <param name="id">Id del Quad da cercare</param>
  ''' <returns>Ritorna nothing nel caso in cui non sia stato trovato il Quad cercato</returns>
  Public Function FindQuad(ByVal id As Integer) As Quad
    For Each p As Quad In Me.Quads ' cerca fra i quad
      If p.Id = id Then Return p
    Next
    Return Nothing 'Ý Nothing se non lo trova
  End Function
  ''' <summary>
  ''' Trova il Quad che contiene un nodo con stesso riferimento di n0
  ''' </summary>
  ''' <param name="n0">Nodo di riferiemento del Quad da cercare</param>
  ''' <returns>Ritorna nothing nel caso in cui non sia stato trovato il Quad cercato</returns>
  Public Function FindQuad(ByVal n0 As Node) As Quad
    For Each p As Quad In Me.Quads ' cerca fra i quad
      For Each Nd As Node In p.Node
        If Nd Is n0 Then Return p
      Next
    Next
    Return Nothing
  End Function
  ''' <summary>
  ''' Trova il Vertex con id 'id'
  ''' </summary>
  ''' <param name="id">Id del Vertex da cercare</param>
  ''' <returns>Ritorna nothing nel caso in cui non sia stato trovato il Vertex cercato</returns>
  Public Function FindVertex(ByVal id As Integer) As Vertex
    For Each p As Vertex In Me.Vertexes ' cerca fra i vertex
      If p.Id = id Then Return p
    Next
    Return Nothing 'Ý Nothing se non lo trova
  End Function
  ''' <summary>
  ''' Trova il Vertex che contiene un nodo con stesso riferimento di n0
  ''' </summary>
  ''' <param name="n0">Nodo di riferiemento del Vertex da cercare</param>
  ''' <returns>Ritorna nothing nel caso in cui non sia stato trovato il Vertex cercato</returns>
  Public Function FindVertex(ByVal n0 As Node) As Vertex
    For Each p As Vertex In Me.Vertexes ' cerca fra i vertex
      For Each Nd As Node In p.Node
        If Nd Is n0 Then Return p
      Next
    Next
    Return Nothing
  End Function
  ''' <summary>
  ''' Trova il Body con id 'id'
  ''' </summary>
  ''' <param name="id">Id del Body da cercare</param>
  ''' <returns>Ritorna nothing nel caso in cui non sia stato trovato il Body cercato</returns>
  Public Function FindBody(ByVal id As Integer) As Body
    For Each b As Body In Me.Bodies ' cerca fra i body
      If b.Id = id Then Return b
    Next
    Return Nothing 'Ý Nothing se non lo trova
  End Function
  ''' <summary>
  ''' Trova il CompoundBody con id 'id'
  ''' </summary>
  ''' <param name="id">Id del CompoundBody da cercare</param>
  ''' <returns>Ritorna nothing nel caso in cui non sia stato trovato il Body cercato</returns>
  Public Function FindCBody(ByVal id As Integer) As CompoundBody
    For Each b As CompoundBody In Me.CBodies ' cerca fra i body
      If b.Id = id Then Return b
    Next
    Return Nothing 'Ý Nothing se non lo trova
  End Function
  Public Function FindCompoundBody(ByVal id As Integer) As CompoundBody
    For Each b As CompoundBody In Me.CBodies ' cerca fra i body
      If b.Id = id Then Return b
    Next
    Return Nothing 'Ý Nothing se non lo trova
  End Function
  ''' <summary>
  ''' Only bodies inside compound bodies are searched, not the Bodies collection.
  ''' </summary>
  Public Function FindSimpleBody(ByVal id As Integer) As SimpleBody
    For Each b As CompoundBody In Me.CBodies ' cerca fra i body
      Dim bod As SimpleBody
      For Each bod In b.Elements
        If bod.Id = id Then Return bod
      Next
    Next
    Return Nothing 'Ý Nothing se non lo trova
  End Function
  ''' <summary>
  ''' Trova il Frame con id 'id'
  ''' </summary>
  ''' <param name="id">Id del Frame da cercare</param>
  ''' <returns>Ritorna nothing nel caso in cui non sia stato trovato il Frame cercato</returns>
  Public Function FindFrame(ByVal id As Integer) As Frame
    For Each f As Frame In Me.Frames ' cerca fra i frames
      If f.Id = id Then Return f
    Next
    Return Nothing 'Ý Nothing se non lo trova
  End Function
  Public Function FindFrame(ByVal fr As Frame) As Integer
    For i As Integer = 0 To Me.Frames.Count - 1
      If Me.Frames.FrameCollection(i) Is fr Then Return i
    Next
    Return -1
  End Function
  ''' <summary>
  ''' Trova il Frame che contiene i nodi 'n1' e 'n2'
  ''' </summary>
  ''' <param name="n1">Nodo 1 del Frame da cercare</param>
  ''' <param name="n2">Nodo 2 del Frame da cercare</param>
  ''' <returns>Ritorna nothing nel caso in cui non sia stato trovato il Frame cercato</returns>
  Public Function FindFrame(ByVal n1 As Node, ByVal n2 As Node, Optional ByVal InteractingOnly As Boolean = False, Optional ComputationalNode As Boolean = False) As Frame
    If ComputationalNode Then
      For Each f As Frame In Me.Frames ' cerca fra i frames
        ' In VB And binds tighter than Or, so this matches the frame in either direction. And and
        ' Or evaluate both sides.
        If f.ComputationalNode(0) Is n1 And f.ComputationalNode(1) Is n2 Or f.ComputationalNode(0) Is n2 And f.ComputationalNode(1) Is n1 Then
          ' With InteractingOnly, a matching frame that does not interact is passed over and the
          ' search goes on.
          If Not InteractingOnly Then Return f
          If InteractingOnly And f.GetInteraction Then Return f
        End If
      Next
    Else
      For Each f As Frame In Me.Frames ' cerca fra i frames
        If f.Node(0) Is n1 And f.Node(1) Is n2 Or f.node(0) Is n2 And f.node(1) Is n1 Then
          If Not InteractingOnly Then Return f
          If InteractingOnly And f.GetInteraction Then Return f
        End If
      Next
    End If
    Return Nothing 'Ý Nothing se non lo trova
  End Function
  Public Function FindFrame(ByVal node As Node, Optional ByVal ComputationalNode As Boolean = False) As Frame
    If ComputationalNode Then
      For Each f As Frame In Me.Frames
        If f.ComputationalNode(0) Is node Or f.ComputationalNode(1) Is node Then
          Return f
        End If
      Next
    Else
      For Each f As Frame In Me.Frames    ' cerca fra i frames
        If f.Node(0) Is node Or f.node(1) Is node Then
          Return f
        End If
      Next
    End If
    Return Nothing 'Ý Nothing se non lo trova
  End Function
  ''' <summary>
  ''' Trova la LineFoundation con id 'id'
  ''' </summary>
  ''' <param name="id">Id dell' LineFoundation da cercare</param>
  ''' <returns>Ritorna nothing nel caso in cui non sia stata trovata l' LineFoundation cercata</returns>
  Public Function FindLineFoundation(ByVal id As Integer) As LineFoundation
    For Each r As LineFoundation In Me.LineFoundations    ' cerca fra le line foundation
      If r.Id = id Then
        Return r
      End If
    Next
    Return Nothing 'Ý Nothing se non lo trova
  End Function
  ''' <summary>
  ''' Trova la restraint con id 'id'
  ''' </summary>
  ''' <param name="id">Id della restraint da cercare</param>
  ''' <returns>Ritorna nothing nel caso in cui non sia stata trovato la restraint cercata cercata</returns>
  Public Function FindRestraint(ByVal id As Integer) As Restraint
    For Each r As Restraint In Me.Restraints    ' cerca fra i restraint
      If r.Id = id Then
        Return r
      End If
    Next
    Return Nothing 'Ý Nothing se non lo trova
  End Function
  ''' <summary>
  ''' Trova il Restraint che contiene i nodi 'n1' e 'n2'
  ''' </summary>
  ''' <param name="n1">Nodo 1 del Restraint</param>
  ''' <param name="n2">Nodo 2 del Restraint</param>
  ''' <returns>Ritorna nothing nel caso in cui non sia stato trovato il Restraint cercato</returns>
  Public Function FindRestraint(ByVal n1 As Node, ByVal n2 As Node) As Restraint
    For Each r As Restraint In Me.Restraints    ' cerca fra i restraint
      If r.Node(0) Is n1 And r.Node(1) Is n2 Or r.Node(0) Is n2 And r.Node(1) Is n1 Then
        Return r
      End If
    Next
    Return Nothing 'Ý Nothing se non lo trova
  End Function
  ''' <summary>
  ''' Trova il NLink con id 'id'
  ''' </summary>
  ''' <param name="id">Id del NLink da cercare</param>
  ''' <returns>Ritorna nothing nel caso in cui non sia stato trovato il NLink cercato</returns>
  Public Function FindNLink(ByVal id As Integer) As NLink
    For Each r As NLink In Me.NLinks    ' cerca fra gli NLink
      If r.Id = id Then
        Return r
      End If
    Next
    Return Nothing 'Ý Nothing se non lo trova
  End Function
  ''' <summary>
  ''' Trova il NLink che contiene i nodi 'n1' e 'n2'
  ''' </summary>
  ''' <param name="n1">Nodo 1 del NLink</param>
  ''' <param name="n2">Nodo 2 del NLink</param>
  ''' <returns>Ritorna nothing nel caso in cui non sia stato trovato il NLink cercato</returns>
  Public Function FindNLink(ByVal n1 As Node, ByVal n2 As Node) As NLink
    For Each r As NLink In Me.NLinks    ' cerca fra gli NLink
      If r.Node(0) Is n1 And r.Node(1) Is n2 Or r.Node(0) Is n2 And r.Node(1) Is n1 Then
        Return r
      End If
    Next
    Return Nothing 'Ý Nothing se non lo trova
  End Function
  ''' <summary>
  ''' Trova l'interface con id 'id'
  ''' </summary>
  ''' <param name="id">Id dell'interface da cercare</param>
  ''' <returns>Ritorna nothing nel caso in cui non sia stato trovato l'interface cercato</returns>
  Public Function FindInterface(ByVal id As Integer) As _Interface
    For Each i As _Interface In Me.Interfaces     ' cerca fra gli interface
      If i.Id = id Then
        Return i
      End If
    Next
    Return Nothing 'Ý Nothing se non lo trova
  End Function

  ''' <summary>
  ''' Restraints, interfaces, links, foundations and compound bodies do not count as elements here.
  ''' </summary>
  Public Function IsThereAnElement() As Boolean
    If Me.Panels.Count > 0 Then Return True
    If Me.Quads.Count > 0 Then Return True
    If Me.Vertexes.Count > 0 Then Return True
    If Me.Bodies.Count > 0 Then Return True
    If Me.Frames.Count > 0 Then Return True
    Return False
  End Function

  ''' <summary>
  ''' Materials are compared by reference, not by value.
  ''' </summary>
  Public Function IsMaterialUsed(mat As SimpleMaterial) As Boolean
    For Each p As Panel In Me.Panels
      If p.matShearing Is mat Then Return True
      If p.matBending Is mat Then Return True
      If p.matSliding Is mat Then Return True
    Next
    For Each q As Quad In Me.Quads
      If q.matShearing Is mat Then Return True
      If q.matBending Is mat Then Return True
      If q.matSliding Is mat Then Return True
    Next
    For Each v As Vertex In Me.Vertexes
      If v.matBending Is mat Then Return True
      If v.matSliding Is mat Then Return True
    Next
    For Each b As Body In Me.Bodies
      If b.matBending Is mat Then Return True
      If b.matSliding Is mat Then Return True
    Next
    For Each nlink As NLink In Me.NLinks
      If nlink.XLaw Is mat Then Return True
      If nlink.YLaw Is mat Then Return True
      If nlink.ZLaw Is mat Then Return True
      If nlink.RXLaw Is mat Then Return True
      If nlink.RYLaw Is mat Then Return True
      If nlink.RZLaw Is mat Then Return True
    Next
    Return False
  End Function

  Public Function IsFrameSectionUsed(fs As Section) As Boolean
    For Each f As Frame In Me.Frames
      If f.Section Is fs Then Return True
    Next
    Return False
  End Function
#End Region

#Region "Subroutine"
  ''' <summary>
  ''' Toglie selezione da tutti i pannelli nella wall
  ''' </summary>
  Public Sub UnselectPanels()
    For Each p As Panel In Panels
      p.Sel(False)
    Next
  End Sub
  ''' <summary>
  ''' Toglie selezione da tutti i quad nella wall
  ''' </summary>
  Public Sub UnselectQuads()
    For Each p As Quad In Quads
      p.Sel(False)
    Next
  End Sub
  ''' <summary>
  ''' Toglie selezione da tutti i vertex nella wall
  ''' </summary>
  Public Sub UnselectVertexes()
    For Each p As Vertex In vertexes
      p.Sel(False)
    Next
  End Sub
  ''' <summary>
  ''' Toglie selezione da tutti i body nella wall
  ''' </summary>
  Public Sub UnselectBodies()
    For Each b As Body In Bodies
      b.Sel(False)
    Next
  End Sub
  Public Sub UnselectCompoundBodies()
    For Each b As CompoundBody In CBodies
      b.Sel(False)
    Next
  End Sub
  Public Sub UnselectSimpleBodies()
    For Each cb As CompoundBody In CBodies
      For Each b As SimpleBody In cb.Elements
        b.Sel(False)
      Next
    Next
  End Sub
  ''' <summary>
  ''' Toglie selezione da tutti i frame nella wall
  ''' </summary>
  Public Sub UnselectFrames()
    For Each f As Frame In Me.Frames
      f.Sel(False)
    Next
  End Sub
  ''' <summary>
  ''' Toglie selezione da tutti i restraint nella wall
  ''' </summary>
  Public Sub UnselectRestraints()
    For Each r As Restraint In Me.Restraints
      r.Sel(False)
    Next
  End Sub
  ''' <summary>
  ''' Toglie selezione da tutte le line foundation nella wall
  ''' </summary>
  Public Sub UnselectGRestraints()
    For Each r As LineFoundation In Me.LineFoundations
      r.Sel(False)
    Next
  End Sub
  ''' <summary>
  ''' Toglie selezione da tutti gli NLink nella wall
  ''' </summary>
  Public Sub UnselectNLinks()
    For Each r As NLink In Me.NLinks
      r.Sel(False)
    Next
  End Sub
  ''' <summary>
  ''' Toglie selezione da tutti gli interface nella wall
  ''' </summary>
  Public Sub UnselectInterfaces(ByVal SpringsToo As Boolean)
    Dim i As _Interface
    For Each i In Me.Interfaces
      i.Sel(False)
      If SpringsToo Then
        Dim s As Spring
        For Each s In i.SpringsTransversal0
          s.Sel(False)
        Next
        For Each s In i.SpringsTransversal1
          s.Sel(False)
        Next
      End If
    Next
  End Sub
  ''' <summary>
  ''' Ritorna il primo elemento che non presenta collinearità fra i suoi nodi
  ''' </summary>
  Public Function CheckPlanarity() As PlanarityCheckOutput
    ' Results are merged in the order panels, bodies, frames, restraints, stopping at the first
    ' failure. Quads and vertexes are not checked.
    Dim out As New PlanarityCheckOutput
    For Each p As Panel In Me.Panels
      out.Merge(p.CheckPlanarity(True, False))
      If Not out.Success Then Return out
    Next
    For Each b As Body In Me.Bodies
      out.Merge(b.CheckPlanarity(True, False))
      If Not out.Success Then Return out
    Next
    For Each f As Frame In Me.Frames
      out.Merge(f.CheckPlanarity(True, False))
      If Not out.Success Then Return out
    Next
    For Each r As Restraint In Me.Restraints
      out.Merge(r.CheckPlanarity(True, False))
      If Not out.Success Then Return out
    Next
    Return out
  End Function
  ''' <summary>
  ''' Rinumera indici wall associati a frame e a elementi
  ''' </summary>
  ''' <param name="StartFromIndex">Indice collection da cui inizia la rienumerazione</param>
  ''' <param name="StartFromFullIndex">Indice full collection da cui inizia la rienumerazione</param>
  Public Sub ReindexFrames(ByVal StartFromIndex As Object, ByVal StartFromFullIndex As Object)
    ' Shifts every frame from StartFromIndex, and every element from StartFromFullIndex, down by
    ' one position. It is meant to run before the item just below the start is removed.
    Dim i As Integer
    For i = CInt(StartFromIndex) To Me.Frames.Count - 1
      Me.Frames.FrameCollection(i).WallIndex = i - 1
    Next
    For i = CInt(StartFromFullIndex) To Me.Elements.Count - 1
      Me.Elements.WallElementCollection(i).WallFullIndex = i - 1
    Next
  End Sub
  ''' <summary>
  ''' Rinumera indici wall associati a frame e a elementi
  ''' </summary>
  Public Sub ReindexFrames()
    ' Rebuilds every frame and element index from its actual position.
    Dim i As Integer
    For i = 0 To Me.Frames.Count - 1
      Me.Frames.FrameCollection(i).WallIndex = i
    Next
    For i = 0 To Me.Elements.Count - 1
      Me.Elements.WallElementCollection(i).WallFullIndex = i
    Next
  End Sub
  ''' <summary>
  ''' Rinumera indici wall associati ai Body e a elementi
  ''' </summary>
  ''' <param name="StartFromIndex">Indice collection da cui inizia la rienumerazione</param>
  ''' <param name="StartFromFullIndex">Indice full collection da cui inizia la rienumerazione</param>
  Public Sub ReindexBodies(ByVal StartFromIndex As Object, ByVal StartFromFullIndex As Object)
    Dim i As Integer
    For i = CInt(StartFromIndex) To Me.Bodies.Count - 1
      Me.Bodies.BodyCollection(i).WallIndex = i - 1
    Next
    For i = CInt(StartFromFullIndex) To Me.Elements.Count - 1
      Me.Elements.WallElementCollection(i).WallFullIndex = i - 1
    Next
  End Sub
  ''' <summary>
  ''' Rinumera indici wall associati a LineFoundation e a elementi
  ''' </summary>
  Public Sub ReindexLineFoundations()
    Dim i As Integer
    For i = 0 To Me.LineFoundations.Count - 1
      Me.LineFoundations.LineFoundationCollection(i).WallIndex = i
    Next
    For i = 0 To Me.Elements.Count - 1
      Me.Elements.WallElementCollection(i).WallFullIndex = i
    Next
  End Sub
  ''' <summary>
  ''' verifica se il nodo è usato in un elemento faccia, escluso interface
  ''' </summary>
  Public Function UsedByFace(ByVal n As Node) As Boolean
    ' Restraint nodes count as face use here.
    Dim i As Integer
    For Each p As Panel In Me.Panels
      For i = 0 To p.nNodes - 1
        If p.Node(i) Is n Then Return True
      Next
    Next
    For Each q As Quad In Me.Quads
      For i = 0 To q.nNodes - 1
        If q.Node(i) Is n Then Return True
      Next
    Next
    For Each v As Vertex In Me.Vertexes
      For i = 0 To v.nNodes - 1
        If v.Node(i) Is n Then Return True
      Next
    Next
    For Each b As Body In Me.Bodies
      For i = 0 To b.nNodes - 1
        If b.Node(i) Is n Then Return True
      Next
    Next
    For Each r As Restraint In Me.Restraints
      For i = 0 To r.nNodes - 1
        If r.Node(i) Is n Then Return True
      Next
    Next
    Return False
  End Function
  ''' <summary>
  ''' verifica se il nodo è usato in un elemento linea, escluso interface
  ''' </summary>
  Public Function UsedByFrame(ByVal n As Node) As Boolean
    Dim i As Integer
    For Each f As Frame In Me.Frames
      For i = 0 To f.nNodes - 1
        If f.Node(i) Is n Then Return True
      Next
    Next
    Return False
  End Function
  Public Sub SubstituteNode(ByVal OldNode As Node, ByVal NewNode As Node)
    For Each p As Panel In Me.Panels
      p.SubstituteNode(OldNode, NewNode)
    Next
    For Each p As Quad In Me.Quads
      p.SubstituteNode(OldNode, NewNode)
    Next
    For Each v As Vertex In Me.Vertexes
      v.SubstituteNode(OldNode, NewNode)
    Next
    For Each b As Body In Me.Bodies
      b.SubstituteNode(OldNode, NewNode)
    Next
    For Each cb As CompoundBody In Me.CBodies
      cb.SubstituteNode(OldNode, NewNode)
    Next
    For Each f As Frame In Me.Frames
      f.SubstituteNode(OldNode, NewNode)
    Next
    For Each r As Restraint In Me.Restraints
      r.SubstituteNode(OldNode, NewNode)
    Next
    For Each r As LineFoundation In Me.LineFoundations
      r.SubstituteNode(OldNode, NewNode)
    Next
    For Each l As NLink In Me.NLinks
      l.SubstituteNode(OldNode, NewNode)
    Next
  End Sub
#End Region

  ''' <summary>
  ''' Simula gli spostamenti fuori piano
  ''' </summary>
  Public Sub SimulateOutofplaneDisplacements()
    ' Adds the out-of-plane displacement of each node to the stored responses of every analysis
    ' and step. Running it twice adds the displacement twice.
    Dim an As Integer
    Dim i As Integer, j As Integer, k As Integer

    For an = 0 To Me.Surface.model.Elements.Analyses.Count - 1
      Dim A As Analysis = Me.Surface.model.Elements.Analyses.AnalysisCollection(an)
      ' CurrentAn is pointed at this analysis, and below at each relative step, before
      ' DisplacementPerpendicular is called. The model is left on the last analysis and step when
      ' the method returns.
      Me.Surface.model.CurrentAn.AnIndex = an
      Me.Surface.model.CurrentAn.AnType = A.type
      Dim WAr As WallResponse = Me.Surface.model.Response.WallResponses(Me.Surface.ModelIndex)
      For Each p As Panel In Me.Panels
        ' Responses are looked up by WallIndex, so panel, body and frame indexes must match the
        ' order of the wall response collections.
        Dim pr As PanelResponse = WAr.PanelResponses(p.WallIndex)
        ' Panels are read at four nodes here.
        For i = 0 To 3
          Dim nd As Node = p.Node(i)
          For k = 0 To A.nStep - 1
            Me.Surface.model.CurrentAn.AnRelativeStep = k
            ' The out-of-plane value is a local z displacement. Panels and bodies convert it to
            ' global axes, frames to their own axes from the parent system.
            Dim dp As Single = Me.Surface.DisplacementPerpendicular(nd)
            Dim dvp As New BaseLyr.Vector3F(0, 0, dp)
            Dim dg As BaseLyr.Vector3F = Me.Surface.MainReferenceSystem.ConvertDispToGlobal(dvp)
            pr.JointResponses.JointResponseCollection(i).ux.Data(k) += dg.x
            pr.JointResponses.JointResponseCollection(i).uy.Data(k) += dg.y
            pr.JointResponses.JointResponseCollection(i).uz.Data(k) += dg.z
          Next
        Next
      Next
      For Each body As Body In Me.Bodies
        Dim br As BodyResponse = WAr.BodyResponses(body.WallIndex)
        For i = 0 To body.nNodes - 1
          Dim nd As Node = body.Node(i)
          For k = 0 To A.nStep - 1
            Me.Surface.model.CurrentAn.AnRelativeStep = k
            Dim dp As Single = Me.Surface.DisplacementPerpendicular(nd)
            Dim dvp As New BaseLyr.Vector3F(0, 0, dp)
            Dim dg As BaseLyr.Vector3F = Me.Surface.MainReferenceSystem.ConvertDispToGlobal(dvp)
            br.ux(i).Data(k) += dg.x
            br.uy(i).Data(k) += dg.y
            br.uz(i).Data(k) += dg.z
          Next
        Next
      Next
      Dim v0 As New BaseLyr.Vector3F
      Dim v1 As New BaseLyr.Vector3F
      For Each frame As Frame In Me.Frames
        Dim fr As FrameResponse = WAr.FrameResponses(frame.WallIndex)
        For i = 0 To 1
          Dim nd As Node = frame.Node(i)
          For k = 0 To A.nStep - 1
            Me.Surface.model.CurrentAn.AnRelativeStep = k
            Dim dp As Single = Me.Surface.DisplacementPerpendicular(nd)
            Dim dvp As New BaseLyr.Vector3F(0, 0, dp)
            Dim dg As BaseLyr.Vector3F = frame.MainReferenceSystem.ConvertDispFromParent(dvp)
            fr.External(i).xAxial.Data(k) += dg.x
            fr.External(i).yShearing.Data(k) += dg.y
            fr.External(i).zShearing.Data(k) += dg.z
            If i = 0 Then
              v0.Assign(dg)
            Else
              v1.Assign(dg)
            End If
            ' Internal segments are updated only on the second end, after v1 has been assigned.
            If i = 1 Then
              v0.Assign(frame.MainReferenceSystem.ConvertDispFromParent(New BaseLyr.Vector3F(0, 0, Me.Surface.DisplacementPerpendicular(frame.Node(0)))))
              For j = 0 To frame.nSegment - 1
                If fr.Internal(j) IsNot Nothing Then
                  Dim cf As Single = frame.SegEnd(j)
                  Dim cf_ As Single = 1 - cf
                  ' Internal stations get a linear blend of the two end displacements, weighted by
                  ' SegEnd. Example: SegEnd 0.25 with v0.x 2 and v1.x 6 adds 0.75 * 2 + 0.25 * 6 =
                  ' 3.
                  fr.Internal(j).xAxial.Data(k) += cf_ * v0.x + cf * v1.x
                  fr.Internal(j).yShearing.Data(k) += cf_ * v0.y + cf * v1.y
                  fr.Internal(j).zShearing.Data(k) += cf_ * v0.z + cf * v1.z
                End If
              Next
            End If
          Next
        Next
      Next
    Next

  End Sub

  ''' <summary>
  ''' Rebuilds all generated foundation restraints and beams of the surface from its line
  ''' foundations.
  ''' </summary>
  Public Sub GenerateRestraints()
    Dim v As New BaseLyr.Vector3F
    ' Previously generated restraints and foundation beams are removed first, walking backwards
    ' because each removal shifts later indexes. This lets the method be rerun without duplicating
    ' them.
    For i As Integer = Me.Restraints.Count - 1 To 0 Step -1
      Dim c As Restraint = Me.Restraints.RestraintCollection(i)
      If c.Generated Then
        Me.Surface.RemoveRestraint(c, False)
      End If
    Next
    For i As Integer = Me.Frames.Count - 1 To 0 Step -1
      Dim f As Frame = Me.Frames.FrameCollection(i)
      If f.FoundationBeam Then
        Me.Surface.RemoveFrame(f, False, False, False)
      End If
    Next
    ' Edge and node flags are cleared so every foundation starts from unrestrained edges. A flag
    ' set by one foundation keeps later foundations from restraining the same edge or frame end.
    For Each p As Panel In Me.Panels
      ReDim p.EdgeRestrained(p.nNodes - 1)
      For i As Integer = 0 To p.nNodes - 1
        p.EdgeRestrained(i) = False
      Next
    Next
    For Each b As Body In Me.Bodies
      ReDim b.EdgeRestrained(b.nNodes - 1)
      For i As Integer = 0 To b.nNodes - 1
        b.EdgeRestrained(i) = False
      Next
    Next
    For Each q As Quad In Me.Quads
      ReDim q.EdgeRestrained(q.nNodes - 1)
      For i As Integer = 0 To q.nNodes - 1
        q.EdgeRestrained(i) = False
      Next
    Next
    For Each q As Vertex In Me.Vertexes
      ReDim q.EdgeRestrained(q.nNodes - 1)
      For i As Integer = 0 To q.nNodes - 1
        q.EdgeRestrained(i) = False
      Next
    Next
    For Each f As Frame In Me.Frames
      For i As Integer = 0 To 1
        f.NodeRestrained(i) = False
      Next
    Next
    For Each g As LineFoundation In Me.LineFoundations
      Dim res As Restraint
      g.InitSegments()
      For Each p As Panel In Me.Panels
        If p.ComputationalNode Is Nothing Then
          ThemeManagementUI.ShowMessage.CustomBoxMsgs("WallElementManager_computationalmodelerr", MsgBoxStyle.Exclamation, System.Windows.Forms.Application.ProductName)
          ' Returning here abandons the rest of the generation. Foundations handled earlier in the
          ' loop keep what they produced.
          Return
        End If
        ' Tolerances scale with the panel but are capped. Example: B 60 gives delta_plan 30 and B
        ' 200 gives 50; H 30 gives delta_z 3 and H 80 gives 5.
        Dim delta_plan As Single = Math.Min(p.B * 0.5F, 50.0)
        Dim delta_z As Single = Math.Min(p.H * 0.1F, 5.0)
        For i As Integer = 0 To p.nNodes - 1
          If Not p.EdgeRestrained(i) Then
            ' Edge i runs from node i to the next node, wrapping from the last node back to node
            ' 0.
            Dim j As Integer = i + 1
            If j > p.nNodes - 1 Then j = 0

            If p.IsHorizontalEdge(i) AndAlso Math.Abs(p.ComputationalNode(i).z - g.ComputationalNode(0).z) < delta_z Then
              v.AssignToMidPoint(p.Node(i).GetAsVector3F, p.Node(j).GetAsVector3F, 0.5F)

              If point_projected(v, g.Node(0).GetAsVector3F, g.Node(1).GetAsVector3F, 0.001) Then
                ' An edge is restrained only when both of its end nodes lie within delta_plan of
                ' the foundation line.
                If UtilModel.IsAlignedWith(p.Node(i).GetAsVector3F, g.Node(0).GetAsVector3F, g.Node(1).GetAsVector3F, delta_plan) = 1 AndAlso
                          UtilModel.IsAlignedWith(p.Node(j).GetAsVector3F, g.Node(0).GetAsVector3F, g.Node(1).GetAsVector3F, delta_plan) = 1 Then
                  res = Me.Surface.AddRestraint(RestraintType.Vertexes_, p.ComputationalNode(i), p.ComputationalNode(j), g.Format, g, Nothing)
                  res.Generated = True
                  p.EdgeRestrained(i) = True
                  res.SpecificMaterialCC_Anchor = p.SpecificMaterialCC_Anchor
                  g.AddSegment(p.ComputationalNode(i), p.ComputationalNode(j), p.Node(i), p.Node(j))
                  ' With FoundationElement, a beam is added under each restrained edge as well as
                  ' the restraint.
                  If g.Format.FoundationType = FoundationTemplate.FoundationTypeEnum.FoundationElement Then
                    Me.Surface.model.Elements.AddFoundationBeam(Me.Surface, p.Node(i), p.Node(j), p.ComputationalNode(i), p.ComputationalNode(j), g.Format, 1, 10, 10, Nothing, Frame.SectionOrientationEnum.Axis2, 0, p.Trace)
                  End If
                End If
              End If
            End If
          End If
        Next
      Next
      For Each b As Body In Me.Bodies
        If b.ComputationalNode Is Nothing Then
          ThemeManagementUI.ShowMessage.CustomBoxMsgs("WallElementManager_computationalmodelerr", MsgBoxStyle.Exclamation, System.Windows.Forms.Application.ProductName)
          Return
        End If
        ' Bodies use the same rule with a larger vertical cap of 15.
        Dim delta_plan As Single = Math.Min(b.GetDeltaPlan * 0.5F, 50.0)
        Dim delta_z As Single = Math.Min(b.GetDeltaZ * 0.1F, 15.0)
        For i As Integer = 0 To b.nNodes - 1
          If Not b.EdgeRestrained(i) Then
            Dim j As Integer = i + 1
            If j > b.nNodes - 1 Then j = 0
            If b.IsHorizontalEdge(i) AndAlso Math.Abs(b.ComputationalNode(i).z - g.ComputationalNode(0).z) < delta_z Then
              v.AssignToMidPoint(b.ComputationalNode(i).GetAsVector3F, b.ComputationalNode(j).GetAsVector3F, 0.5F)
              If point_projected(v, g.ComputationalNode(0).GetAsVector3F, g.ComputationalNode(1).GetAsVector3F, 0.001) Then
                If UtilModel.IsAlignedWith(b.ComputationalNode(i).GetAsVector3F, g.ComputationalNode(0).GetAsVector3F, g.ComputationalNode(1).GetAsVector3F, delta_plan) = 1 AndAlso
                          UtilModel.IsAlignedWith(b.ComputationalNode(j).GetAsVector3F, g.ComputationalNode(0).GetAsVector3F, g.ComputationalNode(1).GetAsVector3F, delta_plan) = 1 Then
                  res = Me.Surface.AddRestraint(RestraintType.Vertexes_, b.ComputationalNode(i), b.ComputationalNode(j), g.Format, g, Nothing)
                  res.Generated = True
                  b.EdgeRestrained(i) = True
                  g.AddSegment(b.ComputationalNode(i), b.ComputationalNode(j), b.Node(i), b.Node(j))
                  If g.Format.FoundationType = FoundationTemplate.FoundationTypeEnum.FoundationElement Then
                    Me.Surface.model.Elements.AddFoundationBeam(Me.Surface, b.Node(i), b.Node(j), b.ComputationalNode(i), b.ComputationalNode(j), g.Format, 1, 10, 10, Nothing, Frame.SectionOrientationEnum.Axis2, 0, b.Trace)
                  End If
                End If
              End If
            End If
          End If
        Next
      Next
      If g.Format.FoundationType = FoundationTemplate.FoundationTypeEnum.FoundationElement Then
        Dim x1I As Single = 0
        Dim n1I As Node = g.ComputationalNode(0)
        Dim n1 As Node = g.Node(0)
        Dim seg As RestraintSegment = g.GetMinSegment
        Dim delta_tresh As Single = 1
        ' The loop ends only when GetMinSegment returns Nothing, so each call has to hand back a
        ' segment not yet visited.
        While seg IsNot Nothing
          ' Segments are taken in order of increasing x. Any stretch longer than delta_tresh (1)
          ' between the end of the previous segment and the start of this one gets its own
          ' restraint and foundation beam. Example: segments covering x 0 to 120 and 125 to 300
          ' leave a gap of 5, so a filler runs from the node at 120 to the node at 125.
          If seg.GetMinX - x1I > delta_tresh Then
            Dim n2I As Node = seg.GetMinXComputationalNode
            Dim n2 As Node = seg.GetMinXNode
            res = Me.Surface.AddRestraint(RestraintType.Vertexes_, n1I, n2I, g.Format, g, Nothing)
            res.Generated = True
            Me.Surface.model.Elements.AddFoundationBeam(Me.Surface, n1, n2, n1I, n2I, g.Format, 1, 10, 10, Nothing, Frame.SectionOrientationEnum.Axis2, 0, g.Trace)
          End If
          x1I = seg.GetMaxX
          n1I = seg.GetMaxXComputationalNode
          n1 = seg.GetMaxXNode
          seg = g.GetMinSegment
        End While
        ' Closes the stretch between the last covered x and the foundation length. The identity
        ' check on n1I and n2I keeps a restraint from being built between a node and itself.
        If g.GetLen - x1I > delta_tresh Then
          Dim n2I As Node = g.ComputationalNode(1)
          If n1I IsNot n2I Then
            Dim n2 As Node = g.Node(1)
            res = Me.Surface.AddRestraint(RestraintType.Vertexes_, n1I, n2I, g.Format, g, Nothing)
            res.Generated = True
            Me.Surface.model.Elements.AddFoundationBeam(Me.Surface, n1, n2, n1I, n2I, g.Format, 1, 10, 10, Nothing, Frame.SectionOrientationEnum.Axis2, 0, g.Trace)
          End If
        End If
      End If
      ' tol is the parallelism tolerance passed on to pr_frame; x_ gives the foundation direction
      ' it is compared with.
      Dim tol As Single = 0.1
      Dim x_ As New BaseLyr.Vector3F(g.Node(1).GetAsVector3F, g.Node(0).GetAsVector3F)
      For Each f As Frame In Me.Frames
        If Not f.FoundationBeam Then
          If g.Format.FoundationType = FoundationTemplate.FoundationTypeEnum.FoundationElement Then
            pr_frame(f, g, x_, tol, True)
          Else
            pr_frame(f, g, x_, tol)
          End If
        End If
      Next
      ' Frames of the first wall in the model are checked against this foundation as well, in
      ' addition to this surface's frames.
      For Each f As Frame In Me.Surface.model.Elements.Walls.WallCollection(0).Elements.Frames
        If g.Format.FoundationType = FoundationTemplate.FoundationTypeEnum.FoundationElement Then
          pr_frame(f, g, x_, tol, True)
        Else
          pr_frame(f, g, x_, tol)
        End If
      Next
    Next
  End Sub

  Private Function point_projected(p As BaseLyr.Vector3F, p0 As BaseLyr.Vector3F, p1 As BaseLyr.Vector3F, tol As Single) As Boolean
    Dim x_ As New BaseLyr.Vector3F(p1, p0)
    Dim d0 As Single = x_.Abs
    Dim x As New BaseLyr.Vector3F(p, p0)
    x_.Normalize()
    Dim d As Single = x.ScalarProduct(x_)
    If d < -(tol) Then
      Return False
    ElseIf d > d0 + tol Then
      Return False
    Else
      Return True
    End If
  End Function

  ''' <summary>
  ''' Adds a restraint at each end of a non-horizontal frame that lies on the foundation line,
  ''' unless that end is already restrained.
  ''' </summary>
  Private Sub pr_frame(f As Frame, gr As LineFoundation, rv As BaseLyr.Vector3F, tol As Single, Optional ByVal beam As Boolean = False)
    If f.FoundationBeam Then Exit Sub
    ' Foundation beams and horizontal frames never get end restraints.
    If f.GeometryFrame.IsHorizontal(0.01) Then Exit Sub
    Dim v_ As New BaseLyr.Vector3F

    For i As Integer = 0 To 1
      If f.NodeRestrained(i) Then Continue For
      Dim ok As Boolean = False
      ' Thick frames count as touching the foundation when any perimetral line has its i-th node
      ' on it. Other frames test their computational node with an alignment tolerance of 1.
      If f.ThickFrame IsNot Nothing Then
        For k As Integer = 0 To f.ThickFrame.PerimetralLines.Count - 1
          If UtilModel.IsAlignedWith(f.ThickFrame.PerimetralLines.PerimetralLineCollection(k).GetNode(i).GetAsVector3F, gr.ComputationalNode(0).GetAsVector3F, gr.ComputationalNode(1).GetAsVector3F, 1) = 1 Then
            ok = True
            Exit For
          End If
        Next
      Else
        If f.ComputationalNode IsNot Nothing AndAlso UtilModel.IsAlignedWith(f.ComputationalNode(i).GetAsVector3F, gr.ComputationalNode(0).GetAsVector3F, gr.ComputationalNode(1).GetAsVector3F, 1) = 1 Then
          ok = True
        End If
      End If
      If ok Then
        Call UtilModel.AssignVector(v_, f.ComputationalNode(1), f.ComputationalNode(0))
        ' In beam mode, or when the frame runs parallel to the foundation, no end restraint is
        ' made and NodeRestrained stays False, so a later foundation may still restrain that end.
        If Not v_.IsParallel(rv, tol) AndAlso Not beam Then
          ' The restraint goes to the first wall of the model, not to this surface, and carries
          ' the frame's section.
          Me.Surface.model.Elements.Walls.WallCollection(0).AddRestraint(RestraintType.Vertexes_, f.ComputationalNode(i), Nothing, gr.Format, gr, f.GetSection).Generated = True
          f.NodeRestrained(i) = True
        End If
      End If
    Next


  End Sub

  Public Sub ProcessFramesSearchAttach()
    For Each f As Frame In Me.Frames
      f.ProcessSearchAttach()
    Next
  End Sub
  Public Sub ProcessNLinksSearchAttach()
    For Each nl As NLink In Me.NLinks
      nl.ProcessSearchAttach()
    Next
  End Sub

  Public Sub NLinksAutoRestraint()
    For Each nl As NLink In Me.NLinks
      nl.AutoRestraint()
    Next
  End Sub

  ''' <summary>
  ''' Panels and quads are tested on four edges, vertexes on three, bodies on nNodes; the alignment
  ''' tolerance is 1.
  ''' </summary>
  Public Function FindSidePanel(ByVal n0 As Node) As Panel
    Dim i As Integer, j As Integer
    For Each p As Panel In Me.Panels
      For i = 0 To 3
        If i <> 3 Then j = i + 1 Else j = 0
        If UtilModel.IsAlignedWith(n0, p.ComputationalNode(i), p.ComputationalNode(j), 1) = 1 Then
          Return p
        End If
      Next
    Next
    Return Nothing
  End Function

  Public Function FindSideQuad(ByVal n0 As Node) As Quad
    Dim i As Integer, j As Integer
    For Each q As Quad In Me.Quads
      For i = 0 To 3
        If i <> 3 Then j = i + 1 Else j = 0
        If UtilModel.IsAlignedWith(n0, q.ComputationalNode(i), q.ComputationalNode(j), 1) = 1 Then
          Return q
        End If
      Next
    Next
    Return Nothing
  End Function

  Public Function FindSideVertex(ByVal n0 As Node) As Vertex
    Dim i As Integer, j As Integer
    For Each q As Vertex In Me.Vertexes
      For i = 0 To 2
        If i <> 2 Then j = i + 1 Else j = 0
        If UtilModel.IsAlignedWith(n0, q.ComputationalNode(i), q.ComputationalNode(j), 1) = 1 Then
          Return q
        End If
      Next
    Next
    Return Nothing
  End Function

  Public Function FindSideBody(ByVal n0 As Node) As Body
    Dim i As Integer, j As Integer
    For Each b As Body In Me.Bodies
      For i = 0 To b.nNodes - 1
        If i <> b.nNodes - 1 Then j = i + 1 Else j = 0
        If UtilModel.IsAlignedWith(n0, b.ComputationalNode(i), b.ComputationalNode(j), 1) = 1 Then
          Return b
        End If
      Next
    Next
    Return Nothing
  End Function

  ''' <summary>
  ''' Panels are tried before bodies; quads and vertexes are not searched.
  ''' </summary>
  Public Function FindSideFace(ByVal n0 As Node) As FaceElement
    Dim p As FaceElement = Me.FindSidePanel(n0)
    If p Is Nothing Then p = Me.FindSideBody(n0)
    Return p
  End Function
  ''' <summary>
  ''' A compound body is skipped when it has no elements, or a single element whose structural
  ''' behaviour is None.
  ''' </summary>
  Private Function BodyToBeSkipped(j As Integer) As Boolean
    If Me.CBodies.CompoundBodyCollection(j).Elements.Count = 0 Then
      Return True
    ElseIf Me.CBodies.CompoundBodyCollection(j).Elements.Count = 1 AndAlso Me.CBodies.CompoundBodyCollection(j).Elements.SimpleBodyCollection(0).Format.StructuralBehaviour = FloorTemplate.StructuralType.Undefined Then
      Return True
    End If
    Return False
  End Function


End Class
