Imports System.IO

''' <summary>
''' Classe <i>SnapPoint</i>: repersenta un punto di snao
''' </summary>
Public Class TDBSnapPoint
  Inherits TDBObject

  ''' <summary>
  ''' These codes tag each field in the binary record and are matched again by inSerialize, so
  ''' changing a value breaks reading existing files. BFILE_DESCRIPTION is only read, never
  ''' written.
  ''' </summary>
  Private Const BFILE_NAME As Byte = 1
  Private Const BFILE_DESCRIPTION As Byte = 2
  Private Const BFILE_X As Byte = 3
  Private Const BFILE_Y As Byte = 4
  Private Const BFILE_TYPE As Byte = 5
  Private Const BFILE_PLANLEVEL As Byte = 6
  Private Const BFILE_WALL As Byte = 7

  ''' <summary>
  ''' Le coordinate del punto
  ''' </summary>
  Public x, y As Single

  ''' <summary>
  ''' Type is saved as an integer, so these values are stored in files. Keep them, gaps included,
  ''' and append new members with unused numbers.
  ''' </summary>
  Public Enum SnapPointTypes As Integer
    Vertex = 0
    Intersection = 1
    MidPoint = 3
    RefVertex = 6
    ElasticLineVertex = 7
    Temp = 8
  End Enum

  ''' <summary>
  ''' Tipo di punto di snap, tra <i>SnapPintTypes</i>: SnapPointTypes.SnapPointVertex, SnapPointTypes.SnapPointIntersection, SnapPointTypes.SnapPointMidPoint, SnapPointTypes.SnapPointRefVertex, SnapPointTypes.SnapPointElasticLineVertex, SnapPointTypes.SnapPointTemp
  ''' </summary>
  Public Type As SnapPointTypes

  ''' <summary>
  ''' Oggetto a cui è definito il punto di snap
  ''' </summary>
  Public Obj As TDBObject

  ''' <summary>
  ''' Permette di archiviare un punto temporaneo di tipo <i>TDBPoint</i> per non perdere il riferimento
  ''' </summary>
  ''' <remarks>Contiene sempre e solo punti temporanei (Type = SnapPointTypes.SnapPointTemp) che hanno un valore indicizzato in x e y</remarks>
  Public Point As TDBPoint


  ''' <summary>
  ''' Altezza del piano in corrispondenza del vertice 
  ''' </summary>
  Public PlanLevel As Single

  ''' <summary>
  ''' Se non nothing indica il muro a cui appartiene il vertice: nel caso di piano è nothing
  ''' </summary>
  Public Wall As Surface


  ''' <summary>
  ''' Crea un nuovo oggetto <i>SnapPoint</i>
  ''' </summary>
  ''' <param name="parent_">Riferimento al modello di tipo TDB che verrà assegnato alla proprietà Parent dell'oggetto TDBSnapPoint</param>
  ''' <param name="x_">Ascissa</param>
  ''' <param name="y_">Ordinata</param>
  ''' <param name="type_">Tipo di punto di snap, tra <i>TDBSnapPoint.SnapPointTypes</i>: TDBSnapPoint.SnapPointTypes.SnapPointVertex, TDBSnapPoint.SnapPointTypes.SnapPointIntersection, TDBSnapPoint.SnapPointTypes.SnapPointMidPoint, TDBSnapPoint.SnapPointTypes.SnapPointRefVertex, TDBSnapPoint.SnapPointTypes.SnapPointElasticLineVertex, TDBSnapPoint.SnapPointTypes.SnapPointTemp</param>
  ''' <param name="obj_">Oggetto a cui è definito il punto di snap</param>
  Public Sub New(ByVal parent_ As TDB, ByVal x_ As Single, ByVal y_ As Single, ByVal type_ As SnapPointTypes, ByVal obj_ As TDBObject)
    ' PlanLevel, Wall and Point are not set here. Point stays Nothing until SetPoint or Assign
    ' is called.
    MyBase.New(parent_)
    Type = type_
    Obj = obj_
    x = x_
    y = y_
    Highlighted = False
    Selected = False
  End Sub

  Public Sub New(ByVal parent_ As TDB, ByVal pt As TDBPoint, ByVal type_ As SnapPointTypes, ByVal obj_ As TDBObject)
    MyBase.New(parent_)
    Type = type_
    Obj = obj_
    ' Only the coordinates are copied and pt is not kept, so Point stays Nothing. Later changes
    ' to pt are not seen.
    x = pt.x : y = pt.y
    Highlighted = False
    Selected = False
  End Sub

  ''' <summary>
  ''' Type keeps its default 0 (Vertex) and x, y stay 0 until assigned or read by inSerialize.
  ''' </summary>
  Public Sub New(ByVal m As Model)
    MyBase.New(m)
    Highlighted = False
    Selected = False
  End Sub

  ''' <summary>
  ''' Stores the reference only. x and y are left unchanged.
  ''' </summary>
  Public Sub SetPoint(ByVal p As TDBPoint)
    Point = p
  End Sub

  ''' <summary>
  ''' x and y are a snapshot of p. Moving p later updates Point but not x and y.
  ''' </summary>
  Public Sub Assign(ByVal p As TDBPoint)
    SetPoint(p)
    x = p.x
    y = p.y
  End Sub

  ''' <summary>
  ''' Disegna il punto nel controllo grafico (graphics) selezionato.
  ''' </summary>
  ''' <param name="gr">Riferimento al controllo grafico su cui disegnare il punto</param>
  Public Sub Draw(gr As System.Drawing.Graphics)
    ' A point is drawn only when it is highlighted, or is a RefVertex, or is an
    ' ElasticLineVertex while the mouse mode is MoveAndStretch. Selected alone does not make a
    ' plain vertex visible.
    If Not (Highlighted = False And Type <> TDBSnapPoint.SnapPointTypes.RefVertex And (Not Me.Parent.MouseMode = TDB.TDBMouseMode.MoveAndStretch Or Me.Parent.MouseMode = TDB.TDBMouseMode.MoveAndStretch And Type <> TDBSnapPoint.SnapPointTypes.ElasticLineVertex)) Then
      ' Dividing by ScaleFactor keeps the marker 5 pixels wide on screen whatever the zoom,
      ' because the graphics already carries the view scale. Example: ScaleFactor 2 gives r =
      ' 2.5 world units.
      Dim r As Single = 5 / Me.Parent.PictureBox.View.ScaleFactor
      ' Intersections are drawn as an X of lines, so they need pens only and no brush.
      If Type = TDBSnapPoint.SnapPointTypes.Intersection Then
        If Selected Then
          Adopt(Parent.SnapPointSelectedPenX, Parent.SnapPointSelectedPenXRW)
        ElseIf Highlighted Then
          Adopt(Parent.SnapPointHighlightedPenX, Parent.SnapPointHighlightedPenXRW)
        Else
          Adopt(Parent.SnapPointNormalPenX, Parent.SnapPointNormalPenXRW)
        End If
      Else
        If Selected Then
          Adopt(Parent.SnapPointSelectedBrush)
          Adopt(Parent.SnapPointSelectedPen, Parent.SnapPointSelectedPenRW)
        ElseIf Highlighted Then
          Adopt(Parent.SnapPointHighlightedBrush)
          Adopt(Parent.SnapPointHighlightedPen, Parent.SnapPointHighlightedPenRW)
        Else
          Adopt(Parent.SnapPointNormalBrush)
          Adopt(Parent.SnapPointNormalPen, Parent.SnapPointNormalPenRW)
        End If
      End If
      Select Case Type
        Case TDBSnapPoint.SnapPointTypes.Intersection
          ' Marker half-sizes on screen are 6 px for an intersection, 7.5 px for a midpoint
          ' triangle and 5 px for the square.
          r *= 1.2
          gr.DrawLine(Pen, CSng(x - r), CSng(y - r), CSng(x + r), CSng(y + r))
          gr.DrawLine(Pen, CSng(x - r), CSng(y + r), CSng(x + r), CSng(y - r))
        Case TDBSnapPoint.SnapPointTypes.MidPoint
          Dim p(2) As System.Drawing.PointF
          r *= 1.5
          p(0) = New System.Drawing.PointF(CSng(x - r), CSng(y - r))
          ' The view flips y, so the apex at y + r appears at the top of the triangle.
          p(1) = New System.Drawing.PointF(CSng(x), CSng(y + r))
          p(2) = New System.Drawing.PointF(CSng(x + r), CSng(y - r))
          gr.FillPolygon(Brush, p)
          gr.DrawPolygon(Pen, p)
        Case Else
          gr.FillRectangle(Brush, CSng(x - r), CSng(y - r), 2 * r, 2 * r)
          gr.DrawRectangle(Pen, CSng(x - r), CSng(y - r), 2 * r, 2 * r)
      End Select
    End If
  End Sub

  ''' <summary>
  ''' Verifica se l'oggetto è vicino ai punti definiti come ascissa x_ e ordinata y_.
  ''' </summary>
  ''' <param name="x_">Ascissa del punto di riferimento</param>
  ''' <param name="y_">Ordinata del punto di riferimento</param>
  ''' <returns>Restituisce un <i>Boolean</i> TRUE se il punto è abbastanza vicino, FALSE se è troppo distante</returns>
  Public Function IsPointNear(ByVal x_ As Single, ByVal y_ As Single) As Boolean
    ' x_ and y_ are screen coordinates, so the snap point is converted to screen before
    ' comparing. The hit zone is a square of ±7.5 px, edges included. Example: point at
    ' (100,100) is near (107,92) but not (108,100).
    Dim max As Single = 7.5!
    Dim p As BaseLyr.Vector2F
    p = Parent.PictureBox.View.ToScreen(x, y) 'Trasforma le coordinate reali in quelle della posizione del puntatore del mouse
    If (x_ - p.x) > max Then
      Return False
    ElseIf (x_ - p.x) < -max Then
      Return False
    ElseIf (y_ - p.y) > max Then
      Return False
    ElseIf (y_ - p.y) < -max Then
      Return False
    Else
      Return True
    End If
  End Function

  ''' <summary>Restituisce Vero se il punto è contenuto nel rettangolo definito da due estremi, FALSE se non lo è.</summary>
  ''' <param name="p1">Primo angolo del rettangolo</param>
  ''' <param name="p2">Secondo angolo del rettangolo</param>
  Public Function IsInRectangle(ByVal p1 As TDBPoint, ByVal p2 As TDBPoint) As Boolean
    Dim x1, y1, x2, y2 As Single
    ' Corners may be given in any order; they are sorted below.
    If p1 Is Nothing Or p2 Is Nothing Then Return False
    x1 = p1.x : y1 = p1.y : x2 = p2.x : y2 = p2.y
    ' Both assignments after Then belong to the If, so x1 and x2 are swapped together.
    If p2.x < x1 Then x1 = p2.x : x2 = p1.x
    If p2.y < y1 Then y1 = p2.y : y2 = p1.y
    ' The comparisons are strict, so a point on the border is outside and a zero-width or
    ' zero-height rectangle contains nothing.
    If x < x2 And x > x1 And y < y2 And y > y1 Then Return True
    Return False
  End Function

  ''' <summary>
  ''' Scrive i dati dell'oggetto <i>SnapPoint</i> in un file in formato binario
  ''' </summary>
  ''' <param name="nfile">Stream del file in cui salvare i dati oggetto in formato binario</param>
  Public Sub Serialize(ByVal nfile As FileStream)
    ' Wall is written only when set, and as its ModelIndex. On reading it is looked up by that
    ' index in WallCollection, so walls must be loaded first and keep the same order.
    BaseLyr.FileUtilities.BDataFileBracketAdd(nfile)
    BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_NAME, Me.Name)
    BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_X, x)
    BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_Y, y)
    ' Read back with GetInteger, so Type must stay an Integer-based enum.
    BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_TYPE, Type)
    BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_PLANLEVEL, PlanLevel)
    If Not Wall Is Nothing Then BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_WALL, Wall.ModelIndex)
    BaseLyr.FileUtilities.BDataFileBracketClose(nfile)
  End Sub

  Public Sub inSerialize(ByVal nfile As FileStream)
    Dim exitdo As Boolean = False
    Do
      ' Reads tagged fields until the close bracket. Any unknown code throws, so a file with
      ' fields this version does not know cannot be read.
      Dim p As Integer = BaseLyr.BinRead.GetCode(nfile)
      Select Case p
        Case BaseLyr.FileUtilities.BDATAFILE_BRACKET_CLOSE
          exitdo = True
        Case BFILE_NAME
          Me.Name = BaseLyr.BinRead.GetString(nfile, False)
        Case BFILE_DESCRIPTION
          ' The description is read only to move past it. Its value is discarded.
          BaseLyr.BinRead.GetString(nfile, False)
        Case BFILE_X
          x = BaseLyr.BinRead.GetSingle(nfile)
        Case BFILE_Y
          y = BaseLyr.BinRead.GetSingle(nfile)
        Case BFILE_TYPE
          Type = BaseLyr.BinRead.GetInteger(nfile)
        Case BFILE_PLANLEVEL
          PlanLevel = BaseLyr.BinRead.GetSingle(nfile)
        Case BFILE_WALL
          ' Wall is left unchanged when the record has no BFILE_WALL field.
          Wall = Me.model.Elements.Walls.WallCollection(BaseLyr.BinRead.GetInteger(nfile))
        Case Else
          Throw New System.Exception(lang3dm.Language.GetString("Msg_ErrReadFile"))
      End Select
    Loop Until exitdo
    ' Reads one more code past the closing bracket so the stream is positioned for the next
    ' record.
    BaseLyr.BinRead.GetCode(nfile)
  End Sub

  ''' <summary>
  ''' Temp has no case, so the function returns Nothing for temporary points.
  ''' </summary>
  Public Function GetSnapString() As String
    Select Case Type
      Case TDBSnapPoint.SnapPointTypes.Vertex
        Return lang3dm.Language.GetFromDictionary("TDBSnapPoint", "TDBSnapPoint_Msg001")
      Case TDBSnapPoint.SnapPointTypes.Intersection
        Return lang3dm.Language.GetFromDictionary("TDBSnapPoint", "TDBSnapPoint_Msg002")
      Case TDBSnapPoint.SnapPointTypes.MidPoint
        Return lang3dm.Language.GetFromDictionary("TDBSnapPoint", "TDBSnapPoint_Msg003")
      Case TDBSnapPoint.SnapPointTypes.RefVertex
        Return lang3dm.Language.GetFromDictionary("TDBSnapPoint", "TDBSnapPoint_Msg004")
      Case TDBSnapPoint.SnapPointTypes.ElasticLineVertex
        Return lang3dm.Language.GetFromDictionary("TDBSnapPoint", "TDBSnapPoint_Msg005")
    End Select
  End Function


End Class
