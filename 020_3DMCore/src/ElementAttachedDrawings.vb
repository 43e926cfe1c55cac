''' <summary>
''' Holds and renders the 3D drawing of one model element or of one trace. The drawing is an array
''' of Polygon faces, lines and point spheres plus an optional list of extra faces. The Init methods
''' size that array, set the face, line and point counts and create the polygons. UpdateArrow and
''' ConnectPolygons later fill in vertex positions. ConnectAdditionalFaces appends side faces to
''' AdditionalFaces. Draw and RayPicking walk the same index ranges, bounded by the Suspend, Reprise
''' and Stop markers. Draw also adds selection nodes, hinges, diagrams and frame overlays, and uses
''' the Drawed flag to skip repeat drawing.
''' </summary>
Public Class ElementAttachedDrawings
    ''' <summary>
    ''' Passed to every Polygon this class creates; Draw reads its view options.
    ''' </summary>
    Public model As Model
    ''' <summary>
    ''' Set by the element constructor and Nothing for a trace drawing; exactly one of SourceElement
    ''' and SourceTrace is non-Nothing after construction.
    ''' </summary>
    Public SourceElement As Element
    Public SourceTrace As Trace
    ''' <summary>
    ''' Combined methods store faces first, then lines, then points or spheres, so an index's kind
    ''' follows from nFaces and nLines.
    ''' </summary>
    Public Polygon() As Polygon
    Public nFaces As Integer
    Public nLines As Integer
    Public nPoints As Integer
    ''' <summary>
    ''' Always recomputed as nFaces + nLines + nPoints by each Init method; Draw and RayPicking use
    ''' it as the upper bound of the array walk.
    ''' </summary>
    Public nPolygons As Integer
    ''' <summary>
    ''' Drawn and picked after the main array. Stays Nothing unless assigned outside this class, and
    ''' ConnectAdditionalFaces needs it already assigned.
    ''' </summary>
    Public AdditionalFaces As PolygonCollection
    ''' <summary>
    ''' A positive value ends the first pass of Draw and RayPicking before this index; a second pass
    ''' then restarts at RepriseDrawingAtPolygon.
    ''' </summary>
    Public SuspendDrawingAtPolygon As Integer
    ''' <summary>
    ''' Only read when SuspendDrawingAtPolygon is positive. Neither constructor sets it, so it
    ''' starts at 0.
    ''' </summary>
    Public RepriseDrawingAtPolygon As Integer
    ''' <summary>
    ''' A positive value caps the last index drawn or picked, exclusive; -1 from the constructors
    ''' means no cap.
    ''' </summary>
    Public StopDrawingAtPolygon As Integer
    ''' <summary>
    ''' Each hinge in this collection is drawn by Draw in render modes.
    ''' </summary>
    Public PlasticHinges As PlasticHingeCollection
    Public Text As DrawingText
    Public Grid As WallGrid
    Private IncludeSprings As Boolean
    ''' <summary>
    ''' All three axis indices start at -1 in both constructors.
    ''' </summary>
    Public XAxisIndex As Integer
    Public yAxisIndex As Integer
    Public zAxisIndex As Integer
    ''' <summary>
    ''' Created by SetDiagram. Draw renders it only in render modes with the computational model
    ''' shown.
    ''' </summary>
    Public Diagram As Diagram
    ''' <summary>
    ''' Set at the end of Draw; a later Draw call returns at once unless Fore is True.
    ''' </summary>
    Public Drawed As Boolean
    ''' <summary>
    ''' Aggiunge al modello i parametri per creare un nuovo ElementAttachedDrawings
    ''' associato ad un elemento
    ''' </summary>
    ''' <param name="m">Modello</param>
    ''' <param name="e">Elemento a cui la drawn element si riferisce</param>
    Public Sub New(m As Model, e As Element)
        model = m
        SourceElement = e
        SourceTrace = Nothing
        nFaces = 0 : nLines = 0 : nPolygons = 0
        PlasticHinges = New PlasticHingeCollection()
        Text = Nothing
        Grid = Nothing
        IncludeSprings = False
        Drawed = False
        ' Both -1 values mean no Stop or Suspend marker, because Draw and RayPicking only test for
        ' values above 0.
        XAxisIndex = -1 : yAxisIndex = -1 : zAxisIndex = -1
        StopDrawingAtPolygon = -1 : SuspendDrawingAtPolygon = -1
    End Sub

    ''' <summary>
    ''' Builds an empty drawing tied to a trace instead of an element.
    ''' </summary>
    Public Sub New(m As Model, tr As Trace)
        '---disegno non associato ad un elemento, ma ad una traccia
        model = m
        ' With SourceElement Nothing, the element-specific parts of Draw are skipped: nodes, frame
        ' overlays, node check and custom planes.
        SourceElement = Nothing
        SourceTrace = tr
        nFaces = 0 : nLines = 0 : nPolygons = 0
        PlasticHinges = New PlasticHingeCollection()
        Text = Nothing
        Grid = Nothing
        IncludeSprings = False
        Drawed = False
        XAxisIndex = -1 : yAxisIndex = -1 : zAxisIndex = -1
        StopDrawingAtPolygon = -1 : SuspendDrawingAtPolygon = -1
    End Sub
    ''' <summary>
    ''' Aggiunge un testo all'elemento
    ''' </summary>
    Public Sub InitText()
        ' Creates the text holder with no source and index 0; SetText needs this call first, since
        ' Text is Nothing after construction.
        Text = New DrawingText(model, Nothing, 0)
    End Sub
    ''' <summary>
    ''' Aggiunge una griglia alla parete
    ''' </summary>
    ''' <param name="wg">Griglia da aggiungere</param>
    Public Sub InitGrid(wg As WallGrid)
        ' Only stores the reference; the grid object is shared with the caller.
        Grid = wg
    End Sub
    ''' <summary>
    ''' Inizializza le superfici piane dell'elemento
    ''' </summary>
    ''' <param name="nFac">Numero di facce</param>
    ''' <param name="Whats">Tipo di dato richiesto come sorgente</param>
    ''' <param name="N">Codice numerico che identifica il tipo</param>
    ''' <param name="ColorFill">Colore faccia</param>
    ''' <param name="ColorBorder">Colore bordi</param>
    Public Sub InitFaces(nFac As Integer, ByVal Whats As Polygon.WhatsInSourceElementType, ByVal N As Integer, ColorFill As System.Drawing.Color, ColorBorder As System.Drawing.Color, Optional showString As Boolean = False)
        ' Turns the drawing into nFac faces only, each with the same N. The polygons are rebuilt
        ' on every call, even when the array is reused.
        Dim i As Integer

        nFaces = nFac
        nLines = 0
        nPoints = 0
        nPolygons = nFaces + nLines + nPoints

        If (nFaces > 0) Then
            ' The array is kept when its length already matches, which saves a reallocation; stale
            ' entries are overwritten by the loop below.
            If (Polygon Is Nothing) OrElse (Polygon.Length <> nFaces) Then
                ReDim Polygon(0 To nFaces - 1)
            End If
        Else
            ' Zero or negative nFac leaves no array, and the loop below does not run.
            Polygon = Nothing
        End If
        For i = 0 To nFaces - 1
            ' A trace drawing uses the shorter Polygon constructor, so the colors and showString
            ' are not passed to it.
            If SourceTrace Is Nothing Then
                Polygon(i) = New Polygon(_3DMCore.Polygon.PolygonType.Face, model, SourceElement, Whats, N, "", showString, ColorFill, ColorBorder)
            Else
                Polygon(i) = New Polygon(_3DMCore.Polygon.PolygonType.Face, model, SourceTrace, Whats, N)
            End If
        Next i
    End Sub
    ''' <summary>
    ''' Same as the other InitFaces, but face i gets its own node count N(i), so N needs at least
    ''' nFac entries. This overload always uses SourceElement, even for a trace drawing.
    ''' </summary>
    Public Sub InitFaces(nFac As Integer, ByVal Whats As Polygon.WhatsInSourceElementType, ByVal N() As Integer, ColorFill As System.Drawing.Color, ColorBorder As System.Drawing.Color, Optional showString As Boolean = False)
        Dim i As Integer

        nFaces = nFac
        nLines = 0
        nPoints = 0
        nPolygons = nFaces + nLines + nPoints

        If (nFaces > 0) Then
            If (Polygon Is Nothing) OrElse (Polygon.Length <> nFaces) Then
                ReDim Polygon(0 To nFaces - 1)
            End If
        Else
            Polygon = Nothing
        End If
        For i = 0 To nFaces - 1
            ' When the array length matched, the existing Polygon objects are reset with Prepare
            ' instead of being replaced; new objects are made only for empty slots.
            If Polygon(i) Is Nothing Then
                Polygon(i) = New Polygon(_3DMCore.Polygon.PolygonType.Face, model, SourceElement, Whats, N(i), "", showString, ColorFill, ColorBorder)
            Else
                Polygon(i).Prepare(_3DMCore.Polygon.PolygonType.Face, model, SourceElement, Whats, N(i), "", showString, ColorFill, ColorBorder)
            End If
        Next i
    End Sub

    ''' <summary>
    ''' Builds a prism: nFac side faces of N nodes each, plus two caps of nFac nodes. For example,
    ''' nFac=6 and N=4 gives 8 faces: indices 0–5 are quads and indices 6 and 7 are hexagons.
    ''' </summary>
    Public Sub InitPrism(nFac As Integer, ByVal Whats As Polygon.WhatsInSourceElementType, ByVal N As Integer, ColorFill As System.Drawing.Color, ColorBorder As System.Drawing.Color, Optional showString As Boolean = False)
        Dim i As Integer

        ' The two extra slots hold the caps at the last two indices.
        nFaces = nFac + 2
        nLines = 0
        nPoints = 0
        nPolygons = nFaces + nLines + nPoints

        If (nFaces > 0) Then
            If (Polygon Is Nothing) OrElse (Polygon.Length <> nFaces) Then
                ReDim Polygon(0 To nFaces - 1)
            End If
        Else
            Polygon = Nothing
        End If
        ' Runs to nFaces-3, which is nFac-1, so it fills only the side faces.
        For i = 0 To (nFaces - 3)
            Polygon(i) = New Polygon(_3DMCore.Polygon.PolygonType.Face, model, SourceElement, Whats, N, "", showString, ColorFill, ColorBorder)
        Next i
        ' Each cap has as many nodes as the prism has sides.
        Polygon(nFaces - 2) = New Polygon(_3DMCore.Polygon.PolygonType.Face, model, SourceElement, Whats, nFac, "", showString, ColorFill, ColorBorder)
        Polygon(nFaces - 1) = New Polygon(_3DMCore.Polygon.PolygonType.Face, model, SourceElement, Whats, nFac, "", showString, ColorFill, ColorBorder)
    End Sub

    ''' <summary>
    ''' Inizializza la faccia dell'elemento arrow
    ''' </summary>
    Public Sub InitArrowFace(ByVal Whats As Polygon.WhatsInSourceElementType, ColorFill As System.Drawing.Color, ColorBorder As System.Drawing.Color, Optional showString As Boolean = False)
        ' Builds the two faces that UpdateArrow expects: a 4-node shaft at index 0 and a 3-node
        ' head at index 1.
        nFaces = 2
        nLines = 0
        nPoints = 0
        nPolygons = nFaces + nLines + nPoints

        If (nFaces > 0) Then
            ' Unlike the other Init methods, the array is always reallocated here, even when it
            ' already has two entries.
            ReDim Polygon(0 To nFaces - 1)
        End If

        ' The extra True argument is passed to both arrow faces and to no other polygon built in
        ' this class.
        Polygon(0) = New Polygon(_3DMCore.Polygon.PolygonType.Face, model, SourceElement, Whats, 4, "", showString, ColorFill, ColorBorder, True)
        Polygon(1) = New Polygon(_3DMCore.Polygon.PolygonType.Face, model, SourceElement, Whats, 3, "", showString, ColorFill, ColorBorder, True)
    End Sub
    ''' <summary>
    ''' Inizializza le superfici piane e sferiche dell'elemento
    ''' </summary>
    ''' <param name="nFac">Numero di facce</param>
    ''' <param name="Whats">Tipo di dato richiesto come sorgente</param>
    ''' <param name="N">Codice numerico che identifica il tipo</param>
    ''' <param name="nSph">Numero di sfere</param>
    ''' <param name="Radius">Raggio delle sfere</param>
    Public Sub InitFacesAndSpheres(nFac As Integer, ByVal Whats As Polygon.WhatsInSourceElementType, ByVal N As Integer, ByVal nSph As Integer, Radius As Single, ColorFill As System.Drawing.Color, ColorBorder As System.Drawing.Color, ColorSphere As System.Drawing.Color)
        Dim i As Integer

        ' Faces occupy indices 0..nFac-1 and spheres follow them. For example, nFac=3 and nSph=2
        ' gives 5 entries, with spheres at 3 and 4.
        nFaces = nFac
        nLines = 0
        nPoints = nSph
        nPolygons = nFaces + nLines + nPoints

        ' The array is sized on nPolygons, not nFaces, so that the spheres fit.
        If (nPolygons > 0) Then
            If (Polygon Is Nothing) OrElse (Polygon.Length <> nPolygons) Then
                ReDim Polygon(0 To nPolygons - 1)
            End If
        Else
            Polygon = Nothing
        End If
        For i = 0 To nFaces - 1
            Polygon(i) = New Polygon(_3DMCore.Polygon.PolygonType.Face, model, SourceElement, Whats, N, "", False, ColorFill, ColorBorder)
        Next i

        For i = 0 To nPoints - 1
            ' Color channels are turned from 0–255 bytes into 0–1 fractions. For example, R=255
            ' becomes 1.0 and R=51 becomes 0.2. All spheres share one Radius.
            Polygon(nFaces + i) = New Polygon(model, SourceElement, -1, 0, 0, 0, Radius, ColorSphere.R / 255, ColorSphere.G / 255, ColorSphere.B / 255, , )
        Next i
    End Sub
    ''' <summary>
    ''' Inizializza il numero nLin di linee relative all'elemento
    ''' </summary>
    ''' <param name="nLin">Numero di lnee da aggiungere</param>
    ''' <param name="whats">Tipo di dato richiesto come sorgente</param>
    ''' <param name="LineStep">bo</param>
    Public Sub InitLines(nLin As Integer, ByVal whats As Polygon.WhatsInSourceElementType, ByVal LineStep As Integer, Color As System.Drawing.Color, Optional Arrow As Boolean = False)
        ' Turns the drawing into nLin line polygons only, dropping any faces and points from
        ' earlier calls.
        Dim i As Integer

        nLines = nLin
        nFaces = 0
        nPoints = 0
        nPolygons = nFaces + nLines + nPoints

        If (nLines > 0) Then
            If (Polygon Is Nothing) OrElse (Polygon.Length <> nLines) Then
                ReDim Polygon(0 To nLines - 1)
            End If
        Else
            Polygon = Nothing
        End If
        For i = 0 To nLines - 1
            ' LineStep is passed in the slot where face builders pass their node count.
            Polygon(i) = New Polygon(_3DMCore.Polygon.PolygonType.Line, model, SourceElement, whats, LineStep, "", False, Color, Arrow)
        Next i
    End Sub
    ''' <summary>
    ''' Imposta delle linee per l'elemento
    ''' </summary>
    ''' <param name="Start">indice di partenza</param>
    ''' <param name="NumOfLines">Numero delle linee</param>
    ''' <param name="whats">tipo di dato richiesto</param>
    ''' <param name="LineStep">bo</param>
    ''' <param name="Color">Colore</param>
    ''' <param name="Arrow">Se verra' disegnata una freccetta</param>
    Public Sub SetLines(Start As Integer, NumOfLines As Integer, ByVal whats As Polygon.WhatsInSourceElementType, ByVal LineStep As Integer, Color As System.Drawing.Color, Optional Arrow As Boolean = False)
        ' Overwrites slots Start..Start+NumOfLines-1 without changing any count. The array must
        ' already be long enough, which DimensionLines ensures, or an index error follows.
        Dim i As Integer
        For i = Start To Start + NumOfLines - 1
            Polygon(i) = New Polygon(_3DMCore.Polygon.PolygonType.Line, model, SourceElement, whats, LineStep, "", False, Color, Arrow)
        Next i
    End Sub


    ''' <summary>
    ''' Sets the line count and sizes the array without creating polygons. Slots stay Nothing, or
    ''' keep old objects if the length matched. Every slot must be filled, for example with
    ''' SetLines, before Draw or RayPicking touch it.
    ''' </summary>
    Public Sub DimensionLines(nLin As Integer)
        nLines = nLin
        nFaces = 0
        nPoints = 0
        nPolygons = nFaces + nLines + nPoints

        If (nLines > 0) Then
            If (Polygon Is Nothing) OrElse (Polygon.Length <> nLines) Then
                ReDim Polygon(0 To nLines - 1)
            End If
        Else
            Polygon = Nothing
        End If
    End Sub
    ''' <summary>
    ''' Inizializza nPts punti relativi all'elemento
    ''' </summary>
    ''' <param name="nPts">Numero di punti da inserire</param>
    ''' <param name="cr">colore rosso punto</param>
    ''' <param name="cg">colore verde punto</param>
    ''' <param name="cb">colore blu punto</param>
    Public Sub InitPoints(nPts As Integer, ByVal cr As Single, ByVal cg As Single, ByVal cb As Single)
        ' Turns the drawing into nPts point polygons, with no faces or lines.
        Dim i As Integer

        nFaces = 0
        nLines = 0
        nPoints = nPts
        nPolygons = nFaces + nLines + nPoints

        If (nPoints > 0) Then
            If (Polygon Is Nothing) OrElse (Polygon.Length <> nPoints) Then
                ReDim Polygon(0 To nPoints - 1)
            End If
        Else
            Polygon = Nothing
        End If
        For i = 0 To nPoints - 1
            ' Every point is built with the same fixed arguments, so all points start identical.
            Polygon(i) = New Polygon(model, SourceElement, 0, 0, 0, System.Drawing.Color.Red, , )
        Next i
    End Sub


    ''' <summary>
    ''' Like InitPoints, but each point is a sphere of the given radius.
    ''' </summary>
    Public Sub InitSpherePoints(nPts As Integer, ByVal radius As Single, ByVal cr As Single, ByVal cg As Single, ByVal cb As Single)
        Dim i As Integer

        nFaces = 0
        nLines = 0
        nPoints = nPts
        nPolygons = nFaces + nLines + nPoints

        If (nPoints > 0) Then
            If (Polygon Is Nothing) OrElse (Polygon.Length <> nPoints) Then
                ReDim Polygon(0 To nPoints - 1)
            End If
        Else
            Polygon = Nothing
        End If
        For i = 0 To nPoints - 1
            ' Unlike InitFacesAndSpheres, cr, cg and cb go through unscaled, so they must already
            ' be 0–1 fractions.
            Polygon(i) = New Polygon(model, SourceElement, -1, 0, 0, 0, radius, cr, cg, cb, , )
        Next i
    End Sub
    ''' <summary>
    ''' Inizializza le linee e le superfici piane relative all'elemento
    ''' </summary>
    ''' <param name="nFac">Numero di facce da aggiungere</param>
    ''' <param name="nLin">Numero di linee da aggiungere</param>
    ''' <param name="whatsFaces">tipo di dato richiesto facce</param>
    ''' <param name="whatsLines">tipo di dato richiesto per le linee</param>
    ''' <param name="N">indice delle superfici</param>
    ''' <param name="LineStep">inizio delle linee</param>
    ''' <param name="ColorFill">Colore superficie</param>
    ''' <param name="ColorBorder">Colore bordi superfici</param>
    ''' <param name="ColorLines">Colore delle linee</param>
    ''' <param name="Arrow">Se verranno disegnate delle frecce</param>
    Public Sub InitFacesAndLines(nFac As Integer, ByVal nLin As Integer, ByVal whatsFaces As Polygon.WhatsInSourceElementType, ByVal whatsLines As Polygon.WhatsInSourceElementType, ByVal N As Integer, ByVal LineStep As Integer, ColorFill As System.Drawing.Color, ColorBorder As System.Drawing.Color, ColorLines As System.Drawing.Color, Optional Arrow As Boolean = False)
        ' Builds faces followed by lines in one array. For example, nFac=2 and nLin=3 gives 5
        ' slots: faces at 0 and 1, lines at 2, 3 and 4.
        Dim i As Integer
        Dim i1 As Integer

        nFaces = nFac
        nLines = nLin
        nPoints = 0
        nPolygons = nFaces + nLines + nPoints
        ' i1 equals nPolygons here, since nPoints is 0.
        i1 = nFaces + nLines

        If (i1 > 0) Then
            If (Polygon Is Nothing) OrElse (Polygon.Length <> i1) Then
                ReDim Polygon(0 To i1 - 1)
            End If
        Else
            Polygon = Nothing
        End If
        For i = 0 To nFaces - 1
            Polygon(i) = New Polygon(_3DMCore.Polygon.PolygonType.Face, model, SourceElement, whatsFaces, N, "", False, ColorFill, ColorBorder)
        Next i

        For i = 0 To nLines - 1
            ' The nFaces offset places each line after the last face.
            Polygon(nFaces + i) = New Polygon(_3DMCore.Polygon.PolygonType.Line, model, SourceElement, whatsLines, LineStep, "", False, ColorLines, Arrow)
        Next i
    End Sub

    ''' <summary>
    ''' Assegna una stringa al disegno
    ''' </summary>
    ''' <param name="str">Stringa da assegnare</param>
    ''' <param name="x">Coordinata x</param>
    ''' <param name="y">Coordinata y</param>
    ''' <param name="z">Coordinata z</param>
    Public Sub SetText(ByVal str As String, ByVal x As Single, ByVal y As Single, ByVal z As Single)
        ' Fails if InitText has not run, because Text is Nothing until then.
        Text.SetText(x, y, z, str)
    End Sub

    '====================================
    Public Sub HasToIncludeSprings()
        ' Only sets the private flag; nothing resets it to False later.
        IncludeSprings = True
    End Sub
    '=========================================================================================
    '             MISCELLANEOUS
    '=========================================================================================
    '-----------------creazione del disegno-----------------
    ''' <summary>
    ''' Timbratura della diagramma
    ''' </summary>
    ''' <param name="n">Numero della diagramma</param>
    ''' <param name="p0">Prima punto</param>
    ''' <param name="p1">Sencondo punto</param>
    ''' <param name="Dir">DIrezione</param>
    Public Sub SetDiagram(n As Integer, p0 As BaseLyr.Vector3F, p1 As BaseLyr.Vector3F, Dir As BaseLyr.Vector3F)
        ' Replaces any earlier diagram. The empty name and the two Nothing arguments leave those
        ' diagram inputs unset, and the resultant type is fixed to area.
        Me.Diagram = New Diagram(n, Me, "", Nothing, Nothing, _3DMCore.Diagram.ResultantTypeEnum.DiagramArea)
        ' p0 and p1 are the end points and Dir is the direction passed to the diagram.
        Diagram.SetPosition(p0, p1, Dir)
    End Sub

    ''' <summary>
    ''' Renders the polygons in the allowed range, then the additional faces, then the
    ''' element-specific overlays, and marks the drawing done. Fore=True forces a redraw; StartFrom
    ''' and EndTo narrow only the first pass.
    ''' </summary>
    Public Sub Draw(DXView As DXModelView, DrawingMode As MainModelDrawer.DrawingModeType, Optional Fore As Boolean = False, Optional StartFrom As Integer = 0, Optional EndTo As Integer = -1)
        Dim i As Integer
        Dim LastPolygon As Integer
        Dim nf As Integer
        Dim nd As Node
        Dim p As Panel
        ' Node drawings are called with Fore=True below, so they redraw even when already marked
        ' as drawn.
        If Fore = False And Drawed = True Then Exit Sub '---è già disegnato


        '------verifica se gli oggetti  disegnati  sono visualizzabili--------------
        LastPolygon = nPolygons
        ' The first pass ends at the smallest of nPolygons, Stop, Suspend and EndTo+1. Example:
        ' nPolygons=10, Stop=8 and Suspend=4 give LastPolygon 4, so indices 0–3 are drawn.
        If StopDrawingAtPolygon > 0 Then LastPolygon = BaseLyr.UtilBase.Min(StopDrawingAtPolygon, LastPolygon)
        If SuspendDrawingAtPolygon > 0 Then LastPolygon = BaseLyr.UtilBase.Min(SuspendDrawingAtPolygon, LastPolygon)
        ' EndTo is inclusive, hence the +1. EndTo=2 with the example above gives min(3,4)=3, so
        ' indices 0–2 are drawn.
        If EndTo >= 0 Then LastPolygon = BaseLyr.UtilBase.Min(EndTo + 1, LastPolygon)
        ' Every index in range is dereferenced, so those slots must hold polygons.
        For i = StartFrom To LastPolygon - 1
            Polygon(i).Draw(DXView, DrawingMode)
        Next i


        '---se ho sospeso il disegno di qualcosa, la riprendo---------
        If SuspendDrawingAtPolygon > 0 Then
            ' With the example Stop=8 and Reprise=6, the second pass draws 6 and 7. Indices 4, 5,
            ' 8 and 9 are never drawn, and StartFrom and EndTo do not apply to this pass.
            If StopDrawingAtPolygon > 0 Then
                LastPolygon = StopDrawingAtPolygon
            End If
            ' When Stop is not positive, LastPolygon keeps its first-pass value here.
            For i = RepriseDrawingAtPolygon To LastPolygon - 1
                Polygon(i).Draw(DXView, DrawingMode)
            Next i
        End If

        ' Extra faces are drawn in full, whatever the markers and EndTo say.
        If AdditionalFaces IsNot Nothing Then
            For Each V As Polygon In AdditionalFaces
                V.Draw(DXView, DrawingMode)
            Next
        End If





        ' The overlays below appear only in the two render modes; custom planes further down are
        ' drawn in any mode.
        If DrawingMode = MainModelDrawer.DrawingModeType.RenderFillings Or DrawingMode = MainModelDrawer.DrawingModeType.RenderContours Then

            '---disegna gli eventuali nodi di elementi caricati
            If Me.SourceElement IsNot Nothing Then
                ' Both conditions are evaluated because And does not short-circuit. The node
                ' drawing only happens when a wall element is selected.
                If Me.SourceElement.Selected = True And Me.SourceElement.BelongsTo = Element.BelongsToType.TheWall Then
                    For nf = 0 To Me.SourceElement.GetAsWallElement.nNodes - 1
                        ' The computational node array is checked for Nothing, but the regular
                        ' node array is not.
                        If model.ShowComputationalModel Then
                            If Me.SourceElement.GetAsWallElement.ComputationalNode IsNot Nothing Then Me.SourceElement.GetAsWallElement.ComputationalNode(nf).AttachedDrawings.Draw(DXView, DrawingMode, True)
                        Else
                            Me.SourceElement.GetAsWallElement.Node(nf).AttachedDrawings.Draw(DXView, DrawingMode, True)
                        End If
                    Next
                    ' A selected panel also draws every model node that the panel reports as
                    ' inside it; this loops over all nodes of the model.
                    If SourceElement.Type = ElementType.Panel Then
                        p = SourceElement.GetAsPanel
                        For Each nd In model.Elements.Nodes
                            If p.IsInternalToMe(nd) Then nd.AttachedDrawings.Draw(DXView, DrawingMode, True)
                        Next
                    End If
                End If
            End If

            '---disegna le eventuali cerniere plastiche
            For Each n1 As PlasticHinge In Me.PlasticHinges
                ' Each hinge is drawn by the view rather than by a Polygon.
                DXView.DrawPlasticHinge(n1)
            Next

            '---disegna la traccia di un frame o di una wall
            If model.ShowComputationalModel And model.ViewOptions.ShowAttach Then
                ' Ends 0 and 1 are checked one by one, and each end is drawn only if its attach
                ' type is not None.
                If TypeOf SourceElement Is Frame AndAlso CType(SourceElement, Frame).SearchAttachType(0) <> Frame.AttachType.None Then
                    DXView.DrawAttachframe(SourceElement, 0)
                End If
                If TypeOf SourceElement Is Frame AndAlso CType(SourceElement, Frame).SearchAttachType(1) <> Frame.AttachType.None Then
                    DXView.DrawAttachframe(SourceElement, 1)
                End If
            End If


            '---disegna eventuali sezioni criccate per elementi Frame
            If TypeOf SourceElement Is Frame Then
                ' Both cracked-section overlays are drawn for any Frame, whatever the view
                ' options.
                DXView.DrawCrackedSections(SourceElement)
                DXView.DrawAxialCrackedSections(SourceElement)
            End If
            '---disegna le eventuali sollecitazioni
            If model.ShowComputationalModel AndAlso Diagram IsNot Nothing Then Me.Diagram.Draw(DXView)

            '---disegna la freccia che indica il nodo da controllare, se richiesto---
            If model.ShowComputationalModel = False Then
                ' The check arrow appears only in the plain model view, not in the computational
                ' one.
                If TypeOf Me.SourceElement Is Node Then
                    DXView.DrawNodeToCheck(Me.SourceElement)
                End If
            End If
        End If


        ' Custom planes are drawn in every drawing mode, after the render-mode block.
        If Me.SourceElement IsNot Nothing AndAlso Me.SourceElement.CustomPlanes IsNot Nothing Then
            Me.SourceElement.DrawCustomPlanes()
        End If
        ' Set even when the loops drew nothing, so the next non-forced call returns at once.
        Drawed = True
    End Sub
    '-----------------------------------------------
    '             PER SELEZIONARE il disegno
    '-----------------------------------------------------------------
    Public Function RayPicking(RayPos As Microsoft.DirectX.Vector3, RayDir As Microsoft.DirectX.Vector3,
            ByRef First As Boolean, ByRef Distance As Single) As Boolean
        ' Reports whether any visible polygon or additional face is hit by the ray. First and
        ' Distance go by reference to every test, so each test sees the values left by the
        ' previous ones.
        Dim i As Integer
        Dim LastPolygon As Integer
        Dim Out As Boolean

        Out = False

        '--------Verifica se gli oggetti selezionati sono visibili----------------
        LastPolygon = nPolygons
        ' Stop and Suspend apply only when they fall inside the array, which keeps LastPolygon at
        ' most nPolygons.
        If (StopDrawingAtPolygon > 0) And (StopDrawingAtPolygon < nPolygons) Then
            LastPolygon = StopDrawingAtPolygon
        End If
        If (SuspendDrawingAtPolygon > 0) And (SuspendDrawingAtPolygon < nPolygons) Then
            LastPolygon = SuspendDrawingAtPolygon
        End If
        ' Uses the same example split as Draw: with Suspend=4, Reprise=6 and Stop=8, this loop
        ' tests 0–3 and the later loop tests 6–7. There is no StartFrom or EndTo here.
        For i = 0 To LastPolygon - 1
            ' Out is not returned early, so every polygon is tested even after a hit.
            If Polygon(i).RayPicking(RayPos, RayDir, First, Distance) = True Then
                Out = True
            End If
        Next i
        ' Additional faces are tested between the two passes, while Draw draws them after both.
        If Me.AdditionalFaces IsNot Nothing AndAlso Me.AdditionalFaces.Count > 0 Then
            For Each v As Polygon In AdditionalFaces
                If v.RayPicking(RayPos, RayDir, First, Distance) = True Then
                    Out = True
                End If
            Next
        End If
        ' If Stop is not inside the array, the second pass runs from Reprise up to the Suspend
        ' value left in LastPolygon.
        If SuspendDrawingAtPolygon > 0 Then
            If (StopDrawingAtPolygon > 0) And (StopDrawingAtPolygon < nPolygons) Then
                LastPolygon = StopDrawingAtPolygon
            End If
            For i = RepriseDrawingAtPolygon To LastPolygon - 1
                If Polygon(i).RayPicking(RayPos, RayDir, First, Distance) = True Then
                    Out = True
                End If
            Next i
        End If

        ' True if at least one test reported a hit.
        Return Out
    End Function


    ''' <summary>
    ''' Fills existing slots from `from` onward with quads joining the outlines of polygons p1 and
    ''' p2. It reads their LineVertices and calls Update on each slot. It returns False only when
    ''' the Panel scheme cannot build a normal; Quad and Vertex fall through and return True.
    ''' </summary>
    Public Function ConnectPolygons(p1 As Integer, p2 As Integer, ByVal from As Integer, Optional scheme As ConnectionSchemeEnum = ConnectionSchemeEnum.Old, Optional ByVal Texture As dxi.TextureWithScale = Nothing, Optional ByVal material As dxi.DXiView.MaterialEnum = Nothing) As Boolean
        Dim l1 As Integer, l2 As Integer
        Dim px(0 To 3) As Single
        Dim py(0 To 3) As Single
        Dim pz(0 To 3) As Single

        Select Case scheme
            Case ConnectionSchemeEnum.Old
                ' Old: one quad for each line of p1, with no normal given. LineVertices must hold
                ' nLines+1 entries, because l2 reaches nLines.
                For l1 = 0 To Polygon(p1).nLines - 1
                    ' Each quad takes edge l1→l1+1 on p1 and the same edge, reversed, on p2. With
                    ' 4 lines this fills slots from..from+3.
                    l2 = l1 + 1
                    '-----vertici-----
                    px(0) = Polygon(p1).LineVertices(l1).Position.X : py(0) = Polygon(p1).LineVertices(l1).Position.Y : pz(0) = Polygon(p1).LineVertices(l1).Position.Z
                    px(1) = Polygon(p1).LineVertices(l2).Position.X : py(1) = Polygon(p1).LineVertices(l2).Position.Y : pz(1) = Polygon(p1).LineVertices(l2).Position.Z
                    px(2) = Polygon(p2).LineVertices(l2).Position.X : py(2) = Polygon(p2).LineVertices(l2).Position.Y : pz(2) = Polygon(p2).LineVertices(l2).Position.Z
                    px(3) = Polygon(p2).LineVertices(l1).Position.X : py(3) = Polygon(p2).LineVertices(l1).Position.Y : pz(3) = Polygon(p2).LineVertices(l1).Position.Z
                    Polygon(from + l1).Update(px, py, pz, 1.0F, 1.0F, Nothing, Texture, material)
                Next l1


            ' Panel: four quads from 4-vertex outlines, written to from..from+3. Two use fixed ±Z
            ' normals and two use a computed normal.
            Case ConnectionSchemeEnum.Panel
                ' An enum compared with Nothing means the value 0, so an omitted or zero material
                ' becomes 4.
                If material = Nothing Then material = 4
                Dim cx As Integer = 0
                Dim D As BaseLyr.Vector3F
                ' l1 takes only 0 and 2. At 0 the quad joins vertices 1,0 of both outlines with
                ' normal (0,0,-1); at 2 it joins vertices 3,2 with normal (0,0,1).
                For l1 = 0 To 2 Step 2
                    If l1 = 0 Then
                        D = New BaseLyr.Vector3F(0, 0, -1)
                    Else
                        D = New BaseLyr.Vector3F(0, 0, 1)
                    End If
                    '-----vertici-----
                    px(0) = Polygon(p1).LineVertices(l1 + 1).Position.X : py(0) = Polygon(p1).LineVertices(l1 + 1).Position.Y : pz(0) = Polygon(p1).LineVertices(l1 + 1).Position.Z
                    px(1) = Polygon(p1).LineVertices(l1).Position.X : py(1) = Polygon(p1).LineVertices(l1).Position.Y : pz(1) = Polygon(p1).LineVertices(l1).Position.Z
                    px(2) = Polygon(p2).LineVertices(l1 + 1).Position.X : py(2) = Polygon(p2).LineVertices(l1 + 1).Position.Y : pz(2) = Polygon(p2).LineVertices(l1 + 1).Position.Z
                    px(3) = Polygon(p2).LineVertices(l1).Position.X : py(3) = Polygon(p2).LineVertices(l1).Position.Y : pz(3) = Polygon(p2).LineVertices(l1).Position.Z
                    Polygon(from + cx).Update(px, py, pz, 1.0F, 1.0F, D, Texture, material)
                    cx += 1
                Next l1
                '----base+1,base+2
                px(0) = Polygon(p1).LineVertices(2).Position.X : py(0) = Polygon(p1).LineVertices(2).Position.Y : pz(0) = Polygon(p1).LineVertices(2).Position.Z
                ' The third quad joins p1's vertices 2,1 to p2's vertices 0,3.
                px(1) = Polygon(p1).LineVertices(1).Position.X : py(1) = Polygon(p1).LineVertices(1).Position.Y : pz(1) = Polygon(p1).LineVertices(1).Position.Z
                px(2) = Polygon(p2).LineVertices(0).Position.X : py(2) = Polygon(p2).LineVertices(0).Position.Y : pz(2) = Polygon(p2).LineVertices(0).Position.Z
                px(3) = Polygon(p2).LineVertices(3).Position.X : py(3) = Polygon(p2).LineVertices(3).Position.Y : pz(3) = Polygon(p2).LineVertices(3).Position.Z
                ' The normal comes from two edges that leave corner px(3) and is then normalized.
                D = BaseLyr.UtilBase.RightHandTriad(New BaseLyr.Vector3F(px(0) - px(3), py(0) - py(3), pz(0) - pz(3)), New BaseLyr.Vector3F(px(2) - px(3), py(2) - py(3), pz(2) - pz(3))).Normalize
                ' A Nothing normal here stops the method after two of the four quads are updated;
                ' slots from+2 and from+3 keep their old geometry.
                If D Is Nothing Then
                    If SourceElement.BelongsTo = Element.BelongsToType.TheWall Then
                        model.AddWarning(lang3dm.Language.GetFromDictionary("ElementAttachedDrawings", "ElementAttachedDrawings_Msg001") & SourceElement.ElementName(False) & lang3dm.Language.GetFromDictionary("ElementAttachedDrawings", "ElementAttachedDrawings_Msg002") & CType(SourceElement, WallElement).Wall.ElementName(False) & ".")
                    Else
                        model.AddWarning(lang3dm.Language.GetFromDictionary("ElementAttachedDrawings", "ElementAttachedDrawings_Msg003") & SourceElement.ElementName(False) & ".")
                    End If
                    ' The warning names the element, and for a wall element the wall it belongs to
                    ' as well.
                    Return False
                End If

                ' cx is 2 here, so the computed face goes to from+2.
                Polygon(from + cx).Update(px, py, pz, 1.0F, 1.0F, D, Texture, material)
                cx += 1

                ' The fourth quad mirrors the third, with p1 and p2 swapped.
                px(0) = Polygon(p2).LineVertices(2).Position.X : py(0) = Polygon(p2).LineVertices(2).Position.Y : pz(0) = Polygon(p2).LineVertices(2).Position.Z
                px(1) = Polygon(p2).LineVertices(1).Position.X : py(1) = Polygon(p2).LineVertices(1).Position.Y : pz(1) = Polygon(p2).LineVertices(1).Position.Z
                px(2) = Polygon(p1).LineVertices(0).Position.X : py(2) = Polygon(p1).LineVertices(0).Position.Y : pz(2) = Polygon(p1).LineVertices(0).Position.Z
                px(3) = Polygon(p1).LineVertices(3).Position.X : py(3) = Polygon(p1).LineVertices(3).Position.Y : pz(3) = Polygon(p1).LineVertices(3).Position.Z
                ' The opposite face gets the negated normal, so both face outward from each other.
                Polygon(from + cx).Update(px, py, pz, 1.0F, 1.0F, D.MultipliedBy(-1), Texture, material)
                cx += 1


            ' Floor and Restraint: one quad per edge of p1, nf quads in all, written to
            ' from..from+nf-1. Material defaults to 5 when 0.
            Case ConnectionSchemeEnum.Floor, ConnectionSchemeEnum.Restraint
                If material = Nothing Then material = 5
                Dim D As BaseLyr.Vector3F
                ' The edge count comes from p1, so p2 must have at least as many vertices.
                Dim nf As Integer = Polygon(p1).NNodes
                Dim ln1 As Integer, ln2 As Integer
                For ln1 = 0 To nf - 1
                    ' The last edge wraps back to vertex 0, which closes the loop.
                    If ln1 = nf - 1 Then ln2 = 0 Else ln2 = ln1 + 1
                    px(0) = Polygon(p1).LineVertices(ln2).Position.X : py(0) = Polygon(p1).LineVertices(ln2).Position.Y : pz(0) = Polygon(p1).LineVertices(ln2).Position.Z
                    px(1) = Polygon(p1).LineVertices(ln1).Position.X : py(1) = Polygon(p1).LineVertices(ln1).Position.Y : pz(1) = Polygon(p1).LineVertices(ln1).Position.Z
                    ' p2's vertices are read in reverse. For nf=4 and ln1=0, p1's 1,0 pair with
                    ' p2's 3,2; at ln1=3, p1's 0,3 pair with p2's 0,3.
                    px(2) = Polygon(p2).LineVertices(nf - 1 - ln1).Position.X : py(2) = Polygon(p2).LineVertices(nf - 1 - ln1).Position.Y : pz(2) = Polygon(p2).LineVertices(nf - 1 - ln1).Position.Z
                    px(3) = Polygon(p2).LineVertices(nf - 1 - ln2).Position.X : py(3) = Polygon(p2).LineVertices(nf - 1 - ln2).Position.Y : pz(3) = Polygon(p2).LineVertices(nf - 1 - ln2).Position.Z
                    Dim v1 As New BaseLyr.Vector3F(px(1) - px(0), py(1) - py(0), pz(1) - pz(0))
                    Dim v2 As New BaseLyr.Vector3F(px(3) - px(0), py(3) - py(0), pz(3) - pz(0))
                    ' The normal is the cross product of the edges from px(0) to px(1) and from
                    ' px(0) to px(3).
                    D = New BaseLyr.Vector3F() : D.CrossProduct(v1, v2) : D.Normalize()
                    ' Each edge gets its own computed normal, unlike the fixed normals of the
                    ' Panel caps.
                    Polygon(from + ln1).Update(px, py, pz, 1.0F, 1.0F, D, Texture, material)
                Next ln1


            ' PointFoundation: four side quads of a box joining two 4-vertex outlines, written to
            ' from..from+3. The material is passed on as given, with no default.
            Case ConnectionSchemeEnum.PointFoundation
                Dim cx As Integer
                Dim D As BaseLyr.Vector3F
                Dim v1 As New BaseLyr.Vector3F
                Dim v2 As New BaseLyr.Vector3F
                cx = 0
                'P0 P2 P6 P4
                px(0) = Polygon(p1).LineVertices(0).Position.X : py(0) = Polygon(p1).LineVertices(0).Position.Y : pz(0) = Polygon(p1).LineVertices(0).Position.Z
                ' Each quad fills its corners in a fixed order, so that the cross-product normal
                ' below faces the intended way.
                px(3) = Polygon(p1).LineVertices(1).Position.X : py(3) = Polygon(p1).LineVertices(1).Position.Y : pz(3) = Polygon(p1).LineVertices(1).Position.Z
                px(2) = Polygon(p2).LineVertices(3).Position.X : py(2) = Polygon(p2).LineVertices(3).Position.Y : pz(2) = Polygon(p2).LineVertices(3).Position.Z
                px(1) = Polygon(p2).LineVertices(0).Position.X : py(1) = Polygon(p2).LineVertices(0).Position.Y : pz(1) = Polygon(p2).LineVertices(0).Position.Z
                v1.Assign(px(1) - px(0), py(1) - py(0), pz(1) - pz(0))
                v2.Assign(px(3) - px(0), py(3) - py(0), pz(3) - pz(0))
                D = New BaseLyr.Vector3F() : D.CrossProduct(v1, v2) : D.Normalize()
                ' All four quads get their normal in the same way, from the edges that leave
                ' px(0).
                Polygon(from + cx).Update(px, py, pz, 1.0F, 1.0F, D, Texture, material)
                cx += 1
                'P2 P3 P7 P6
                px(0) = Polygon(p1).LineVertices(2).Position.X : py(0) = Polygon(p1).LineVertices(2).Position.Y : pz(0) = Polygon(p1).LineVertices(2).Position.Z
                px(3) = Polygon(p1).LineVertices(3).Position.X : py(3) = Polygon(p1).LineVertices(3).Position.Y : pz(3) = Polygon(p1).LineVertices(3).Position.Z
                px(2) = Polygon(p2).LineVertices(1).Position.X : py(2) = Polygon(p2).LineVertices(1).Position.Y : pz(2) = Polygon(p2).LineVertices(1).Position.Z
                px(1) = Polygon(p2).LineVertices(2).Position.X : py(1) = Polygon(p2).LineVertices(2).Position.Y : pz(1) = Polygon(p2).LineVertices(2).Position.Z
                v1.Assign(px(1) - px(0), py(1) - py(0), pz(1) - pz(0))
                v2.Assign(px(3) - px(0), py(3) - py(0), pz(3) - pz(0))
                D = New BaseLyr.Vector3F() : D.CrossProduct(v1, v2) : D.Normalize()
                Polygon(from + cx).Update(px, py, pz, 1.0F, 1.0F, D, Texture, material)
                cx += 1
                'P2 P1 P5 P6
                px(0) = Polygon(p1).LineVertices(2).Position.X : py(0) = Polygon(p1).LineVertices(2).Position.Y : pz(0) = Polygon(p1).LineVertices(2).Position.Z
                px(1) = Polygon(p1).LineVertices(1).Position.X : py(1) = Polygon(p1).LineVertices(1).Position.Y : pz(1) = Polygon(p1).LineVertices(1).Position.Z
                px(2) = Polygon(p2).LineVertices(3).Position.X : py(2) = Polygon(p2).LineVertices(3).Position.Y : pz(2) = Polygon(p2).LineVertices(3).Position.Z
                px(3) = Polygon(p2).LineVertices(2).Position.X : py(3) = Polygon(p2).LineVertices(2).Position.Y : pz(3) = Polygon(p2).LineVertices(2).Position.Z
                v1.Assign(px(1) - px(0), py(1) - py(0), pz(1) - pz(0))
                v2.Assign(px(3) - px(0), py(3) - py(0), pz(3) - pz(0))
                D = New BaseLyr.Vector3F() : D.CrossProduct(v1, v2) : D.Normalize()
                Polygon(from + cx).Update(px, py, pz, 1.0F, 1.0F, D, Texture, material)
                cx += 1
                'P0 P4 P5 P1
                px(0) = Polygon(p1).LineVertices(0).Position.X : py(0) = Polygon(p1).LineVertices(0).Position.Y : pz(0) = Polygon(p1).LineVertices(0).Position.Z
                px(1) = Polygon(p1).LineVertices(3).Position.X : py(1) = Polygon(p1).LineVertices(3).Position.Y : pz(1) = Polygon(p1).LineVertices(3).Position.Z
                px(2) = Polygon(p2).LineVertices(1).Position.X : py(2) = Polygon(p2).LineVertices(1).Position.Y : pz(2) = Polygon(p2).LineVertices(1).Position.Z
                px(3) = Polygon(p2).LineVertices(0).Position.X : py(3) = Polygon(p2).LineVertices(0).Position.Y : pz(3) = Polygon(p2).LineVertices(0).Position.Z
                v1.Assign(px(1) - px(0), py(1) - py(0), pz(1) - pz(0))
                v2.Assign(px(3) - px(0), py(3) - py(0), pz(3) - pz(0))
                D = New BaseLyr.Vector3F() : D.CrossProduct(v1, v2) : D.Normalize()
                Polygon(from + cx).Update(px, py, pz, 1.0F, 1.0F, D, Texture, material)

        End Select

        ' Reached by every scheme except a failed Panel normal, including Quad and Vertex, which
        ' change nothing.
        Return True
    End Function

    ''' <summary>
    ''' Like ConnectPolygons, but p1 and p2 index AdditionalFaces, and each quad is a new polygon
    ''' appended to it and owned by parent. Material is 4 for Old and Panel and 5 for Floor and
    ''' Restraint, and no result is returned.
    ''' </summary>
    Public Sub ConnectAdditionalFaces(ByVal parent As Element, p1 As Integer, p2 As Integer, Optional scheme As ConnectionSchemeEnum = ConnectionSchemeEnum.Old)
        Dim l1 As Integer, l2 As Integer
        Dim px(0 To 3) As Single
        Dim py(0 To 3) As Single
        Dim pz(0 To 3) As Single

        ' f is the count before appending, so the k-th new face lands at index f+k. Example: with
        ' 2 faces, the first new quad is index 2.
        Dim f As Integer = AdditionalFaces.Count
        Select Case scheme
            Case ConnectionSchemeEnum.Old
                ' AdditionalFaces must already exist, and p1 must have nLines+1 vertices, as in
                ' ConnectPolygons.
                For l1 = 0 To AdditionalFaces.PolygonCollection(p1).nLines - 1
                    l2 = l1 + 1
                    '-----vertici-----
                    px(0) = AdditionalFaces.PolygonCollection(p1).LineVertices(l1).Position.X : py(0) = AdditionalFaces.PolygonCollection(p1).LineVertices(l1).Position.Y : pz(0) = AdditionalFaces.PolygonCollection(p1).LineVertices(l1).Position.Z
                    px(1) = AdditionalFaces.PolygonCollection(p1).LineVertices(l2).Position.X : py(1) = AdditionalFaces.PolygonCollection(p1).LineVertices(l2).Position.Y : pz(1) = AdditionalFaces.PolygonCollection(p1).LineVertices(l2).Position.Z
                    px(2) = AdditionalFaces.PolygonCollection(p2).LineVertices(l2).Position.X : py(2) = AdditionalFaces.PolygonCollection(p2).LineVertices(l2).Position.Y : pz(2) = AdditionalFaces.PolygonCollection(p2).LineVertices(l2).Position.Z
                    px(3) = AdditionalFaces.PolygonCollection(p2).LineVertices(l1).Position.X : py(3) = AdditionalFaces.PolygonCollection(p2).LineVertices(l1).Position.Y : pz(3) = AdditionalFaces.PolygonCollection(p2).LineVertices(l1).Position.Z
                    ' Each face is appended first, then updated by index, so Add and the index
                    ' f+l1 must stay in step.
                    AdditionalFaces.Add(New Polygon(_3DMCore.Polygon.PolygonType.Face, model, parent, _3DMCore.Polygon.WhatsInSourceElementType.ElementDrawing, 4, "", False, System.Drawing.Color.Black, System.Drawing.Color.Black))
                    AdditionalFaces.PolygonCollection(f + l1).Update(px, py, pz, 1.0F, 1.0F, Nothing, Nothing, 4)
                Next l1


            ' Builds the same four Panel quads as ConnectPolygons, with the fixed ±Z normals for
            ' the first two.
            Case ConnectionSchemeEnum.Panel
                Dim cx As Integer = 0
                Dim cy As Integer = 0
                Dim D As BaseLyr.Vector3F
                For cy = 0 To 2 Step 2
                    If cy = 0 Then
                        D = New BaseLyr.Vector3F(0, 0, -1)
                    Else
                        D = New BaseLyr.Vector3F(0, 0, 1)
                    End If
                    '-----vertici-----
                    px(0) = AdditionalFaces.PolygonCollection(p1).LineVertices(cy + 1).Position.X : py(0) = AdditionalFaces.PolygonCollection(p1).LineVertices(cy + 1).Position.Y : pz(0) = AdditionalFaces.PolygonCollection(p1).LineVertices(cy + 1).Position.Z
                    px(1) = AdditionalFaces.PolygonCollection(p1).LineVertices(cy).Position.X : py(1) = AdditionalFaces.PolygonCollection(p1).LineVertices(cy).Position.Y : pz(1) = AdditionalFaces.PolygonCollection(p1).LineVertices(cy).Position.Z
                    px(2) = AdditionalFaces.PolygonCollection(p2).LineVertices(cy + 1).Position.X : py(2) = AdditionalFaces.PolygonCollection(p2).LineVertices(cy + 1).Position.Y : pz(2) = AdditionalFaces.PolygonCollection(p2).LineVertices(cy + 1).Position.Z
                    px(3) = AdditionalFaces.PolygonCollection(p2).LineVertices(cy).Position.X : py(3) = AdditionalFaces.PolygonCollection(p2).LineVertices(cy).Position.Y : pz(3) = AdditionalFaces.PolygonCollection(p2).LineVertices(cy).Position.Z
                    AdditionalFaces.Add(New Polygon(_3DMCore.Polygon.PolygonType.Face, model, parent, _3DMCore.Polygon.WhatsInSourceElementType.ElementDrawing, 4, "", False, System.Drawing.Color.Black, System.Drawing.Color.Black))
                    AdditionalFaces.PolygonCollection(f + cx).Update(px, py, pz, 1.0F, 1.0F, D, Nothing, 4)
                    cx += 1
                Next cy
                '----base+1,base+2
                px(0) = AdditionalFaces.PolygonCollection(p1).LineVertices(2).Position.X : py(0) = AdditionalFaces.PolygonCollection(p1).LineVertices(2).Position.Y : pz(0) = AdditionalFaces.PolygonCollection(p1).LineVertices(2).Position.Z
                px(1) = AdditionalFaces.PolygonCollection(p1).LineVertices(1).Position.X : py(1) = AdditionalFaces.PolygonCollection(p1).LineVertices(1).Position.Y : pz(1) = AdditionalFaces.PolygonCollection(p1).LineVertices(1).Position.Z
                px(2) = AdditionalFaces.PolygonCollection(p2).LineVertices(0).Position.X : py(2) = AdditionalFaces.PolygonCollection(p2).LineVertices(0).Position.Y : pz(2) = AdditionalFaces.PolygonCollection(p2).LineVertices(0).Position.Z
                px(3) = AdditionalFaces.PolygonCollection(p2).LineVertices(3).Position.X : py(3) = AdditionalFaces.PolygonCollection(p2).LineVertices(3).Position.Y : pz(3) = AdditionalFaces.PolygonCollection(p2).LineVertices(3).Position.Z
                ' The third and fourth faces are appended only if the normal can be formed. If
                ' not, they are skipped silently, with no warning or result.
                D = BaseLyr.UtilBase.RightHandTriad(New BaseLyr.Vector3F(px(0) - px(3), py(0) - py(3), pz(0) - pz(3)), New BaseLyr.Vector3F(px(2) - px(3), py(2) - py(3), pz(2) - pz(3))).Normalize
                If D IsNot Nothing Then
                    AdditionalFaces.Add(New Polygon(_3DMCore.Polygon.PolygonType.Face, model, parent, _3DMCore.Polygon.WhatsInSourceElementType.ElementDrawing, 4, "", False, System.Drawing.Color.Black, System.Drawing.Color.Black))
                    AdditionalFaces.PolygonCollection(f + cx).Update(px, py, pz, 1.0F, 1.0F, D, Nothing, 4)
                    cx += 1

                    px(0) = AdditionalFaces.PolygonCollection(p2).LineVertices(2).Position.X : py(0) = AdditionalFaces.PolygonCollection(p2).LineVertices(2).Position.Y : pz(0) = AdditionalFaces.PolygonCollection(p2).LineVertices(2).Position.Z
                    px(1) = AdditionalFaces.PolygonCollection(p2).LineVertices(1).Position.X : py(1) = AdditionalFaces.PolygonCollection(p2).LineVertices(1).Position.Y : pz(1) = AdditionalFaces.PolygonCollection(p2).LineVertices(1).Position.Z
                    px(2) = AdditionalFaces.PolygonCollection(p1).LineVertices(0).Position.X : py(2) = AdditionalFaces.PolygonCollection(p1).LineVertices(0).Position.Y : pz(2) = AdditionalFaces.PolygonCollection(p1).LineVertices(0).Position.Z
                    px(3) = AdditionalFaces.PolygonCollection(p1).LineVertices(3).Position.X : py(3) = AdditionalFaces.PolygonCollection(p1).LineVertices(3).Position.Y : pz(3) = AdditionalFaces.PolygonCollection(p1).LineVertices(3).Position.Z
                    AdditionalFaces.Add(New Polygon(_3DMCore.Polygon.PolygonType.Face, model, parent, _3DMCore.Polygon.WhatsInSourceElementType.ElementDrawing, 4, "", False, System.Drawing.Color.Black, System.Drawing.Color.Black))
                    AdditionalFaces.PolygonCollection(f + cx).Update(px, py, pz, 1.0F, 1.0F, D.MultipliedBy(-1), Nothing, 4)
                    cx += 1
                End If


            ' One appended quad per edge of p1, with p2 read in reverse, as in ConnectPolygons.
            Case ConnectionSchemeEnum.Floor, ConnectionSchemeEnum.Restraint
                Dim D As BaseLyr.Vector3F
                Dim nf As Integer = AdditionalFaces.PolygonCollection(p1).NNodes
                Dim ln1 As Integer, ln2 As Integer
                For ln1 = 0 To nf - 1
                    If ln1 = nf - 1 Then ln2 = 0 Else ln2 = ln1 + 1
                    If ln1 = 0 Then
                        D = New BaseLyr.Vector3F(0, 0, -1)
                    Else
                        D = New BaseLyr.Vector3F(0, 0, 1)
                    End If
                    px(0) = AdditionalFaces.PolygonCollection(p1).LineVertices(ln2).Position.X : py(0) = AdditionalFaces.PolygonCollection(p1).LineVertices(ln2).Position.Y : pz(0) = AdditionalFaces.PolygonCollection(p1).LineVertices(ln2).Position.Z
                    px(1) = AdditionalFaces.PolygonCollection(p1).LineVertices(ln1).Position.X : py(1) = AdditionalFaces.PolygonCollection(p1).LineVertices(ln1).Position.Y : pz(1) = AdditionalFaces.PolygonCollection(p1).LineVertices(ln1).Position.Z
                    px(2) = AdditionalFaces.PolygonCollection(p2).LineVertices(nf - 1 - ln1).Position.X : py(2) = AdditionalFaces.PolygonCollection(p2).LineVertices(nf - 1 - ln1).Position.Y : pz(2) = AdditionalFaces.PolygonCollection(p2).LineVertices(nf - 1 - ln1).Position.Z
                    px(3) = AdditionalFaces.PolygonCollection(p2).LineVertices(nf - 1 - ln2).Position.X : py(3) = AdditionalFaces.PolygonCollection(p2).LineVertices(nf - 1 - ln2).Position.Y : pz(3) = AdditionalFaces.PolygonCollection(p2).LineVertices(nf - 1 - ln2).Position.Z
                    AdditionalFaces.Add(New Polygon(_3DMCore.Polygon.PolygonType.Face, model, parent, _3DMCore.Polygon.WhatsInSourceElementType.ElementDrawing, 4, "", False, System.Drawing.Color.Black, System.Drawing.Color.Black))
                    ' No normal is passed here, and material 5 is fixed.
                    AdditionalFaces.PolygonCollection(f + ln1).Update(px, py, pz, 1.0F, 1.0F, Nothing, Nothing, 5)
                Next ln1
        End Select
    End Sub
    ''' <summary>
    ''' Chooses how ConnectPolygons and ConnectAdditionalFaces join two outlines.
    ''' </summary>
    Public Enum ConnectionSchemeEnum
        Old
        Panel
        Floor
        Restraint
        ''' <summary>
        ''' Quad and Vertex have no case in either connect method, so passing them changes nothing.
        ''' </summary>
        Quad
        Vertex
        PointFoundation
    End Enum
    '-------------------------------------------------------
    '           permette di costruire una freccia
    '-------------------------------------------------------
    ''' <summary>
    ''' costruzione di una freccia
    ''' </summary>
    ''' <param name="pA">Punto di partenza</param>
    ''' <param name="pB">Punto di arrivo</param>
    ''' <param name="dirPerp">Direzione perpendicolare</param>
    ''' <param name="str">Stringa</param>
    Public Sub UpdateArrow(pA As BaseLyr.Vector3F, pB As BaseLyr.Vector3F, dirPerp As BaseLyr.Vector3F, Optional ByVal SubIdx As Integer = -1, Optional ByVal str As String = Nothing)
        ' Sets the vertices of the two arrow faces from InitArrowFace. The lengths scale with the
        ' distance L from pA to pB: shaft and head half-widths are 0.2·L, and l1 is 0.4·L.
        Dim i As Integer


        ' The legacy Error statement raises error 200 unless slot 0 is a 4-node face and slot 1 a
        ' 3-node face, as InitArrowFace builds them.
        If Polygon(0).ObjectType <> _3DMCore.Polygon.PolygonType.Face Then Error 200
        If Polygon(1).ObjectType <> _3DMCore.Polygon.PolygonType.Face Then Error 200
        If Polygon(0).NNodes <> 4 Then Error 200
        If Polygon(1).NNodes <> 3 Then Error 200

        ' Every offset below is a multiple of L, so the arrow's shape stays the same at any
        ' length.
        Dim L As Single = BaseLyr.UtilBase.DistanceBetween(pA, pB)
        Dim Dir As New BaseLyr.Vector3F(pA, pB) : Dir.Normalize()
        ' R, the direction for the side offsets, comes from Dir and dirPerp.
        Dim RotToPerp As BaseLyr.Vector3F = BaseLyr.UtilBase.RightHandTriad(Dir, dirPerp)
        ' Example L=10: w1=2, w2=2 and l1=4, so the shaft runs 6 along Dir and the head has 4
        ' left.
        Dim w1 As Single = 0.2 * L
        Dim w2 As Single = 0.2 * L
        Dim l1 As Single = 0.4 * L

        Dim x(3) As Single
        Dim y(3) As Single
        Dim z(3) As Single
        Dim x2(2) As Single
        Dim y2(2) As Single
        Dim z2(2) As Single

        ' Walks one point p around the outline, adding offsets in turn. Shaft corner 0 is pB+2R in
        ' the example.
        Dim p As New BaseLyr.Vector3F(pB)
        p.Sum(RotToPerp.MultipliedBy(w1))
        i = 0
        x(i) = p.x : y(i) = p.y : z(i) = p.z
        ' Shaft corner 1 is pB+2R+6·Dir.
        p.Sum(Dir.MultipliedBy(L - l1))
        i = 1
        x(i) = p.x : y(i) = p.y : z(i) = p.z

        ' The head's first base corner is pB+4R+6·Dir, which sticks out w2 past the shaft.
        p.Sum(RotToPerp.MultipliedBy(w2))
        i = 0
        x2(i) = p.x : y2(i) = p.y : z2(i) = p.z
        i = 1
        ' The head's tip is pA itself.
        x2(i) = pA.x : y2(i) = pA.y : z2(i) = pA.z
        ' Stepping back -8R gives the other base corner, pB-4R+6·Dir, so the head base is 8 wide
        ' against the shaft's 4.
        p.Sum(RotToPerp.MultipliedBy(-2 * (w2 + w1)))
        i = 2
        x2(i) = p.x : y2(i) = p.y : z2(i) = p.z

        ' Shaft corner 2 is pB-2R+6·Dir.
        p.Sum(RotToPerp.MultipliedBy(w1))
        i = 2
        x(i) = p.x : y(i) = p.y : z(i) = p.z
        ' Shaft corner 3 is pB-2R, which closes the 4-wide rectangle back at pB.
        p.Sum(Dir.MultipliedBy(-(L - l1)))
        i = 3
        x(i) = p.x : y(i) = p.y : z(i) = p.z

        ' Both faces are updated by position only, using the Update overload with vertex arrays
        ' alone.
        Polygon(0).Update(x, y, z)
        Polygon(1).Update(x2, y2, z2)
    End Sub
End Class
