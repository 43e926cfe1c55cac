' Defines per-shape behaviour for a cross-section, while the numbers live in the Section passed in
' as s (Dimensions, Regions, Vertices, RebarSets, StirrupSets). SectionShape supplies do-nothing
' or zero defaults: its geometric properties return 0, its closed-form solvers return False, and
' its Area sums the section's regions. SectionShapeCircularHollow models a ring from
' s.Dimensions(0) as mid radius, (1) as wall width and (2) and (3) as offsets from the outer and
' inner faces. From these it builds drawing regions, outline vertices, rebar and stirrup sets,
' dimension lines and closed-form properties. RefreshRebarSets only repositions existing sets, so
' UpdateRebarSets must have created them first.
Imports BaseLyr
Imports lang3dm

Public MustInherit Class SectionShape
   Public Description As String
   ''' <summary>
   ''' Holds the labels and dimension lines for each entry. The values themselves are kept in
   ''' Section.Dimensions at the same index.
   ''' </summary>
   Public Dimensions As New SectionShapeDimensionCollection
   Public Index As Integer  'id in libreria
   ''' <summary>
   ''' Stays NotInLibrary unless a subclass constructor sets a library code.
   ''' </summary>
   Public LibraryCode As LibraryFormatSection.LibraryShapesCodes = LibraryFormatSection.LibraryShapesCodes.NotInLibrary

   'per nuove ShapeSegment rabberci in attesa di rabberciare le vecchie
   Public Enum ShearDimensionEnum : d : bw : hw : dd : End Enum


   Public Overridable Sub SetDefault(ByVal s As Section)

   End Sub
   'funzione che aggiorna le regioni a seguito di una modifica delle dimensioni agenti sulla sezione
   Public Overridable Sub UpdateRegions(ByVal s As Section)
      ' The default leaves the section with no regions, so the base Area then returns 0.
      s.Regions.Clear()
   End Sub
   Public Overridable Sub UpdateVertices(ByVal s As Section)
      s.Vertices = Nothing
   End Sub
   ''' <summary>
   ''' Adds up SectionRegion.Area for each region, so a region that does not have three or four
   ''' points raises error 200 here.
   ''' </summary>
   Public Overridable Function Area(ByVal s As Section) As Single
      Dim sum As Single = 0
      For Each r As SectionRegion In s.Regions
         sum += r.Area
      Next
      Return sum
   End Function
   Public Overridable Function InertiaX(ByVal s As Section) As Single

   End Function
   Public Overridable Function InertiaY(ByVal s As Section) As Single

   End Function
   Public Overridable Function ElasticXPos(ByVal s As Section) As Single

   End Function
   Public Overridable Function ElasticYPos(ByVal s As Section) As Single

   End Function
   Public Overridable Function ElasticXNeg(ByVal s As Section) As Single

   End Function
   Public Overridable Function ElasticYNeg(ByVal s As Section) As Single

   End Function

   Public Overridable Function PlasticXPos(ByVal s As Section) As Single

   End Function
   Public Overridable Function PlasticXNeg(ByVal s As Section) As Single

   End Function
   Public Overridable Function PlasticYPos(ByVal s As Section) As Single

   End Function
   Public Overridable Function PlasticYNeg(ByVal s As Section) As Single

   End Function

   ''' <summary>
   ''' Divides the total area by a fixed 100, so an area of 1885 gives 18.85.
   ''' </summary>
   Public Function Thickness(ByVal s As Section) As Single
      Return Area(s) / 100
   End Function
   Public Overridable Sub UpdateRebarSets(ByVal s As Section, Optional ByVal StirrupOn As Boolean = True)
      s.RebarSets = New SectionShapeRebarSetCollection
   End Sub
   Public Overridable Sub RefreshRebarSets(ByVal s As Section)
   End Sub
   Public Overridable Sub UpdateFiberSets(ByVal s As Section)
      s.FiberSets = New SectionShapeFibersetCollection
   End Sub
   Public Overridable Sub RefreshFiberSets(ByVal s As Section)
   End Sub
   Public Overridable Function GetImage() As Drawing.Image
      Return Nothing
   End Function
   'disegna una linea in corrispondenza del nodo reticolo più in basso a sinistra dell'armatura
   Public Overridable Sub DrawLine(ByVal s As Section, ByVal gr As Drawing.Graphics, ByVal pen As Drawing.Pen, ByVal dx As Single, ByVal dy As Single)
   End Sub
   Public Overridable Function GetDimensionsString(ByVal s As Section, Optional ByVal str As String = "") As String
      Return str
   End Function
   ''' <summary>
   ''' setta le dimensioni a partire da un oggetto libreria
   ''' </summary>
   ''' <param name="it"></param>
   ''' <remarks></remarks>
   Public Overridable Sub SetDimension(ByVal it As LibraryItem, ByVal s As Section)
   End Sub
   ''' <summary>
   ''' Stringa descrittiva dell'armatura presente (24.5 cm2 + staffe o altre armature )
   ''' </summary>
   ''' <returns></returns>
   ''' <remarks></remarks>
   Public Overridable Function GetReinforcementDescription(ByVal s As Section, Optional ByVal rtf As Boolean = False, Optional ByVal pref As Boolean = True) As String
      ' Sections with no rebar sets return "-". Otherwise the result is an optional localized
      ' prefix followed by the total rebar area and " cm²".
      If s.RebarSets Is Nothing OrElse s.RebarSets.Count = 0 Then Return "-"
      Dim str As String = ""
      If pref Then str = Language.GetFromDictionary("SectionShape", "SectionShape_Msg001") '"Sup.: "
      Return str & UtilBase.FormatStd(s.RebarSets.GetArea) & " cm²"
   End Function
   ''' <summary>
   '''  Aggiorna le linee d'indicazione delle dimensioni
   ''' </summary>
   ''' <param name="s"></param>
   ''' <remarks></remarks>
   Public Overridable Sub UpdateDimensionLines(ByVal s As Section)
   End Sub
   Public Overridable Function GetAltezzaUtile(ByVal s As Section) As Single
      Return 0
   End Function

   Public Overridable Sub UpdateDictionary()

   End Sub

   ''' <summary>
   ''' Aggiorna il dizionario delle Armature
   ''' </summary>
   ''' <param name="s">Sezione</param>
   ''' <remarks></remarks>
   Public Overridable Sub UpdateDictionaryRebarSets(ByVal s As Section)

   End Sub

   ''' <summary>
   ''' Aggiorna la Descrizione delle Armatura con Traduzione aggiornata da Descrizione
   ''' </summary>
   ''' <param name="FileXML">Nome del FILE XML in Dizionario Armature</param>
   ''' <param name="i">Indice i</param>
   ''' <remarks></remarks>
   Public Function SetDescriptionFromDictionary(ByVal FileXML As String, ByVal i As Integer) As String
      ' Pads the number to three digits in the key: i = 7 gives FileXML & "_Msg007" and i = 12
      ' gives "_Msg012". Values of 100 or more keep the extra leading zero, as in "_Msg0100".
      If i < 10 Then
         Return Language.GetFromDictionary(FileXML, FileXML & "_Msg00" & i.ToString())
      Else
         Return Language.GetFromDictionary(FileXML, FileXML & "_Msg0" & i.ToString())
      End If
   End Function
   ''' <summary>
   ''' restituisce vero se è disponibile una formulazione chiusa che risolve il problema elastico
   ''' </summary>
   ''' <returns></returns>
   ''' <remarks></remarks>
   Public Overridable Function ClosedFormAvailable() As Boolean
      Return False
   End Function
   ''' <summary>
   ''' restituisce le azioni assiali positive e negative in forma chiusa se possibile (se no false)
   ''' </summary>
   ''' <param name="s"></param>
   ''' <param name="Npos"></param>
   ''' <param name="Nneg"></param>
   ''' <returns></returns>
   ''' <remarks></remarks>
   Public Overridable Function ClosedFormN(ByVal s As Section, ByRef Npos As Single, ByRef Nneg As Single) As Boolean
      ' Both outputs are zeroed before returning False, so callers always get defined values even
      ' when no closed form exists.
      Npos = 0
      Nneg = 0
      Return False
   End Function

   Public Overridable Function ClosedFormM(ByVal s As Section, ByVal Npos As Single, ByVal Nneg As Single, ByVal Axis As Boolean,
                                           ByRef Mpos As Single, ByRef Mneg As Single, ByRef ChiUPos As Single, ByRef ChiUNeg As Single, ByVal IdLimite As Byte) As Boolean
      Mpos = 0
      Mneg = 0
      ChiUPos = 0
      ChiUNeg = 0
      Return False
   End Function


   Public Overridable Function ClosedFormChiY(ByVal s As Section, ByVal Axis As Boolean, ByRef ChiYPos As Single, ByRef ChiYNeg As Single) As Boolean
      ChiYPos = 0
      ChiYNeg = 0
      Return False
   End Function

   Public Overridable Function IsFiber() As Boolean
      Return False
   End Function
   Public Overridable Function ShearDimension(ByVal s As Section, ByVal i As ShearDimensionEnum, ByVal direction As Integer) As Object
      ' Returns -1 boxed as Object, which subclasses can use to mark an unsupported dimension.
      Return -1
   End Function

   Public Overridable Sub DrawCAM(ByVal s As Section, ByVal gr As Drawing.Graphics, ByVal pen As Drawing.Pen, ByVal dx As Single, ByVal dy As Single)
   End Sub

End Class

Public Class SectionShapeCircularHollow
   Inherits SectionShape

   Public Sub New()
      ' The four dimension labels use keys Msg002 to Msg005, and UpdateDictionary relies on the
      ' same i + 2 mapping when it relabels them.
      Me.Description = lang3dm.Language.GetFromDictionary("SectionShapeCircularHollow", "SectionShapeCircularHollow_Msg001") '"circolare cava"
      Me.LibraryCode = LibraryFormatSection.LibraryShapesCodes.CircularHollow

      Me.Dimensions = New SectionShapeDimensionCollection
      Me.Dimensions.Add(New SectionShapeDimension(lang3dm.Language.GetFromDictionary("SectionShapeCircularHollow", "SectionShapeCircularHollow_Msg002"), False))
      Me.Dimensions.Add(New SectionShapeDimension(lang3dm.Language.GetFromDictionary("SectionShapeCircularHollow", "SectionShapeCircularHollow_Msg003"), False))
      Me.Dimensions.Add(New SectionShapeDimension(lang3dm.Language.GetFromDictionary("SectionShapeCircularHollow", "SectionShapeCircularHollow_Msg004"), True))
      Me.Dimensions.Add(New SectionShapeDimension(lang3dm.Language.GetFromDictionary("SectionShapeCircularHollow", "SectionShapeCircularHollow_Msg005"), True))
   End Sub

   Public Overrides Sub UpdateDictionary()
      Me.Description = Language.GetFromDictionary("SectionShapeCircularHollow", "SectionShapeCircularHollow_Msg001")
      For i As Integer = 0 To Me.Dimensions.Count - 1
         ' Offsets by two because Msg001 is the description, so dimension 0 maps to Msg002 and
         ' dimension 3 to Msg005.
         Dim k As Integer = i + 2
         If k < 10 Then
            Me.Dimensions.SectionShapeDimensionCollection(i).Description = Language.GetFromDictionary("SectionShapeCircularHollow", "SectionShapeCircularHollow_Msg00" & k.ToString())
         Else
            Me.Dimensions.SectionShapeDimensionCollection(i).Description = Language.GetFromDictionary("SectionShapeCircularHollow", "SectionShapeCircularHollow_Msg0" & k.ToString())
         End If
      Next
   End Sub

   Public Overrides Sub SetDefault(ByVal s As Section)
      ' The defaults give a mid radius of 30 and a wall of 10, so the faces sit at 25 and 35, with
      ' 3 for each face offset.
      s.Dimensions(0) = 30
      s.Dimensions(1) = 10
      s.Dimensions(2) = 3
      s.Dimensions(3) = 3
   End Sub
   Public Overrides Sub UpdateRegions(ByVal s As Section)
      Dim R As Single = s.Dimensions(0)
      Dim sp As Single = s.Dimensions(1)
      ' R1 and R2 are the inner and outer faces. With the defaults they are 25 and 35.
      Dim R1 As Single = R - sp / 2
      Dim R2 As Single = R + sp / 2

      s.Regions.Clear()
      Dim x1, y1, x2, y2, x3, y3, x4, y4 As Single
      ' Splits the ring into 50 quadrilaterals, each spanning d = 2π/50 and centred on angle i*d.
      ' Angles are measured from the y axis, since x uses Sin and y uses Cos. Each quad goes
      ' inner, outer, outer, inner, so the regions tile the ring with no gaps.
      Dim nvert As Integer = 50
      Dim d As Single = 2 * Math.PI / nvert
      For i As Integer = 0 To nvert - 1
         x1 = CType(R1 * Math.Sin(i * d - d / 2), Single)
         y1 = CType(R1 * Math.Cos(i * d - d / 2), Single)
         x2 = CType(R2 * Math.Sin(i * d - d / 2), Single)
         y2 = CType(R2 * Math.Cos(i * d - d / 2), Single)
         x3 = CType(R2 * Math.Sin(i * d + d / 2), Single)
         y3 = CType(R2 * Math.Cos(i * d + d / 2), Single)
         x4 = CType(R1 * Math.Sin(i * d + d / 2), Single)
         y4 = CType(R1 * Math.Cos(i * d + d / 2), Single)
         s.Regions.Add(New SectionRegion(s, x1, y1, x2, y2, x3, y3, x4, y4, Nothing))
      Next

      ' Sets the extents to 1.5 times the outer radius on each side, so with the defaults they run
      ' from -52.5 to 52.5.
      s.RegionXMin = CType(-R2 * 1.5, Single)
      s.RegionXMax = CType(R2 * 1.5, Single)
      s.RegionYMin = CType(-R2 * 1.5, Single)
      s.RegionYMax = CType(R2 * 1.5, Single)
   End Sub
   Public Overrides Sub DrawLine(ByVal s As Section, ByVal gr As Drawing.Graphics, ByVal pen As Drawing.Pen, ByVal dx As Single, ByVal dy As Single)
      Dim R As Single = s.Dimensions(0)
      Dim sp As Single = s.Dimensions(1)
      Dim R1 As Single = R - sp / 2
      Dim R2 As Single = R + sp / 2
      Dim x1, y1, x2, y2 As Single
      Dim nvert As Integer = 50
      Dim d As Single = 2 * Math.PI / nvert
      ' The arrays have nvert + 1 slots so the last point can repeat the first, which closes each
      ' DrawLines polyline. The points sit at i*d + d/2, the same corner angles UpdateRegions
      ' uses, moved by dx and dy.
      Dim p1(nvert), p2(nvert) As Drawing.PointF
      For i As Integer = 0 To nvert - 1
         x1 = CType(R1 * Math.Sin(i * d + d / 2), Single)
         y1 = CType(R1 * Math.Cos(i * d + d / 2), Single)
         x2 = CType(R2 * Math.Sin(i * d + d / 2), Single)
         y2 = CType(R2 * Math.Cos(i * d + d / 2), Single)
         p1(i) = New Drawing.PointF(x1 + dx, y1 + dy)
         p2(i) = New Drawing.PointF(x2 + dx, y2 + dy)
      Next
      p1(nvert) = p1(0)
      p2(nvert) = p2(0)
      gr.DrawLines(pen, p1)
      gr.DrawLines(pen, p2)
   End Sub
   Public Overrides Function Area(ByVal s As Section) As Single
      Dim R As Single = s.Dimensions(0)
      Dim sp As Single = s.Dimensions(1)
      ' Closed-form ring area π(R2² − R1²). With the defaults it is π·600 ≈ 1885, matching the sum
      ' of the 50 regions only approximately because they are straight-sided.
      Return CType(Math.PI * ((R + sp / 2) ^ 2 - (R - sp / 2) ^ 2), Single)
   End Function
   Public Overrides Function InertiaX(ByVal s As Section) As Single
      Dim R As Single = s.Dimensions(0)
      Dim sp As Single = s.Dimensions(1)
      Dim R1 As Single = R - sp / 2
      Dim R2 As Single = R + sp / 2
      ' Uses π/4·(R2⁴ − R1⁴). With the defaults that is π/4·1110000 ≈ 871792, and InertiaY returns
      ' the same value because the ring is symmetric.
      Return CType(Math.PI / 4 * (R2 ^ 4 - R1 ^ 4), Single)
   End Function
   Public Overrides Function InertiaY(ByVal s As Section) As Single
      Return InertiaX(s)
   End Function
   Public Overrides Function ElasticXPos(ByVal s As Section) As Single
      Dim R As Single = s.Dimensions(0)
      Dim sp As Single = s.Dimensions(1)
      ' Divides the inertia by the outer radius, giving about 871792 / 35 ≈ 24908 with the
      ' defaults. All four elastic getters return this value.
      Return CType(InertiaX(s) / (R + sp / 2), Single)
   End Function
   Public Overrides Function ElasticYPos(ByVal s As Section) As Single
      Return ElasticXPos(s)
   End Function
   Public Overrides Function ElasticXNeg(ByVal s As Section) As Single
      Return ElasticXPos(s)
   End Function
   Public Overrides Function ElasticYNeg(ByVal s As Section) As Single
      Return ElasticYPos(s)
   End Function

   Public Overrides Function PlasticXPos(ByVal s As Section) As Single
      Dim R As Single = s.Dimensions(0)
      Dim sp As Single = s.Dimensions(1)
      Dim R1 As Single = R - sp / 2
      Dim R2 As Single = R + sp / 2

      ' Multiplies the area by 4/(3π)·(R2³ − R1³)/(R2² − R1²). With the defaults this is 1885 ·
      ' 0.4244 · 27250/600 ≈ 36330, and all four plastic getters share it.
      Return CType(Me.Area(s) * 4 / 3 / Math.PI * (R2 ^ 3 - R1 ^ 3) / (R2 ^ 2 - R1 ^ 2), Single)
   End Function
   Public Overrides Function PlasticYPos(ByVal s As Section) As Single
      Return PlasticXPos(s)
   End Function
   Public Overrides Function PlasticXNeg(ByVal s As Section) As Single
      Return PlasticXPos(s)
   End Function
   Public Overrides Function PlasticYNeg(ByVal s As Section) As Single
      Return PlasticYPos(s)
   End Function

   Public Overrides Sub UpdateDictionaryRebarSets(ByVal s As Section)
      ' Numbering starts at 6 so the two rebar sets take Msg006 and Msg007 and the two stirrup
      ' sets take Msg008 and Msg009, matching the keys UpdateRebarSets uses. Non-composite
      ' sections are left unchanged.
      If s.Composite Then
         Dim FileXML As String = "SectionShapeCircularHollow"
         Dim i As Integer = 6

         For Each rbs As SectionShapeRebarCircular In s.RebarSets
            rbs.Description = SetDescriptionFromDictionary(FileXML, i)
            i += 1
         Next

         For Each rbs As SectionShapeStirrupSet In s.StirrupSets
            rbs.Description = SetDescriptionFromDictionary(FileXML, i)
            i += 1
         Next
      End If
   End Sub

   Public Overrides Sub UpdateRebarSets(ByVal s As Section, Optional ByVal StirrupOn As Boolean = True)
      If s.Composite Then
         Dim R As Single = s.Dimensions(0)
         Dim sp As Single = s.Dimensions(1)
         Dim c1 As Single = s.Dimensions(2)
         Dim c2 As Single = s.Dimensions(3)
         ' The rebar radii are r1 = inner face + s.Dimensions(3) and r2 = outer face −
         ' s.Dimensions(2). With the defaults these are 25 + 3 = 28 and 35 − 3 = 32.
         Dim r1 As Single = R - sp / 2 + c2
         Dim r2 As Single = R + sp / 2 - c1

         s.RebarSets = New SectionShapeRebarSetCollection
         s.RebarSets.Add(New SectionShapeRebarCircular(Language.GetFromDictionary("SectionShapeCircularHollow", "SectionShapeCircularHollow_Msg006"), r1))
         s.RebarSets.Add(New SectionShapeRebarCircular(Language.GetFromDictionary("SectionShapeCircularHollow", "SectionShapeCircularHollow_Msg007"), r2))

         If StirrupOn Then
            s.StirrupSets = New SectionShapeStirrupSetCollection
            ' Each stirrup set gets the square bounds −r to r with the Circular type, outer first
            ' and then inner. RefreshRebarSets and UpdateDictionaryRebarSets depend on this order.
            s.StirrupSets.Add(New SectionShapeStirrupSet(Language.GetFromDictionary("SectionShapeCircularHollow", "SectionShapeCircularHollow_Msg008"), -r2, -r2, r2, r2, SectionShapeStirrupSet.SetTypeEnum.Circular))
            s.StirrupSets.Add(New SectionShapeStirrupSet(Language.GetFromDictionary("SectionShapeCircularHollow", "SectionShapeCircularHollow_Msg009"), -r1, -r1, r1, r1, SectionShapeStirrupSet.SetTypeEnum.Circular))
         End If
      Else
         ' Non-composite sections get empty collections. StirrupSets is replaced only when
         ' StirrupOn is True, so with False the previous stirrups remain.
         s.RebarSets = New SectionShapeRebarSetCollection
         If StirrupOn Then s.StirrupSets = New SectionShapeStirrupSetCollection
      End If
   End Sub

   Public Overrides Sub RefreshRebarSets(ByVal s As Section)
      Dim R As Single = s.Dimensions(0)
      Dim sp As Single = s.Dimensions(1)
      Dim c1 As Single = s.Dimensions(2)
      Dim c2 As Single = s.Dimensions(3)
      Dim r1 As Single = R - sp / 2 + c2
      Dim r2 As Single = R + sp / 2 - c1
      ' Index 0 is the inner bar ring and index 1 the outer, in the order UpdateRebarSets added
      ' them. Empty or non-composite collections leave nothing at these indexes.
      CType(s.RebarSets.SectionShapeRebarSetCollection(0), SectionShapeRebarCircular).SetPosition(r1)
      CType(s.RebarSets.SectionShapeRebarSetCollection(1), SectionShapeRebarCircular).SetPosition(r2)

      s.StirrupSets.SectionShapeStirrupSetCollection(0).SetPosition(-r2, -r2, r2, r2)
      s.StirrupSets.SectionShapeStirrupSetCollection(1).SetPosition(-r1, -r1, r1, r1)
   End Sub
   Public Overrides Sub UpdateVertices(ByVal s As Section)
      Dim R As Single = s.Dimensions(0)
      Dim sp As Single = s.Dimensions(1)
      Dim R1 As Single = R - sp / 2
      Dim R2 As Single = R + sp / 2
      Dim x1, y1, x2, y2 As Single
      ' Uses 20 points per outline instead of the 50 used for regions. The inner vertices go
      ' through angle −i*d, so they run in the opposite angular direction to the outer ones.
      Dim nvert As Integer = 20
      Dim d As Single = 2 * Math.PI / nvert
      s.Vertices = New SectionVertexCollection
      s.InternalVertices = New SectionVertexCollection
      For i As Integer = 0 To nvert - 1
         x1 = CType(R1 * Math.Sin(-i * d), Single)
         y1 = CType(R1 * Math.Cos(-i * d), Single)
         x2 = CType(R2 * Math.Sin(i * d), Single)
         y2 = CType(R2 * Math.Cos(i * d), Single)
         s.Vertices.Add(New SectionVertex(x2, y2))
         s.InternalVertices.Add(New SectionVertex(x1, y1))
      Next
   End Sub
   Public Overrides Function GetImage() As Drawing.Image
      Return My.Resources.shape_circh
   End Function
   Public Overrides Sub SetDimension(ByVal it As LibraryItem, ByVal s As Section)
      ' Sets the mid radius so that R + sp/2, the outer radius used everywhere else, equals half
      ' of it.Data(11). The wall is it.Data(13).
      s.Dimensions(0) = it.Data(11) / 2 - it.Data(13) / 2
      s.Dimensions(1) = it.Data(13)
   End Sub
   Public Overrides Sub UpdateDimensionLines(ByVal s As Section)
      Dim R As Single = s.Dimensions(0)
      Dim sp As Single = s.Dimensions(1)
      Dim c1 As Single = s.Dimensions(2)
      Dim c2 As Single = s.Dimensions(3)
      Dim R1 As Single = R - sp / 2
      Dim R2 As Single = R + sp / 2
      ' Dimension 0 runs from the centre to R divided by the same constant on both axes, so it
      ' points at 45 degrees. Dimension 1 spans the wall along x, and dimensions 2 and 3 mark the
      ' two face offsets along y.
      Me.Dimensions(0).DimensionLine.SetPoints(0, 0, CSng(R / 1.4142135623730951), CSng(R / 1.4142135623730951))
      Me.Dimensions(1).DimensionLine.SetPoints(R1, 0, R2, 0)
      Me.Dimensions(2).DimensionLine.SetPoints(0, R2 - c1, 0, R2)
      Me.Dimensions(3).DimensionLine.SetPoints(0, R1, 0, R1 + c2)
   End Sub
   Public Overrides Function ShearDimension(ByVal s As Section, ByVal i As SectionShape.ShearDimensionEnum, ByVal direction As Integer) As Object
      ' Area/4/sp equals πR/2 for this ring. With the defaults hwT = 1885/4/10 + 10 ≈ 57.1, so d ≈
      ' 57.1 − 3 = 54.1 and bw and hw are 20.
      Dim hwT As Single = Area(s) / 4 / s.Dimensions(1) + s.Dimensions(1)  'larghezza efficace in direz
      ' Directions 2 and 3 give the same results. Any other direction, or any other
      ' ShearDimensionEnum value, raises error 200.
      Select Case direction
         Case 2
            Select Case i
               Case Is = ShearDimensionEnum.d : Return hwT - s.Dimensions(2)
               Case Is = ShearDimensionEnum.bw, ShearDimensionEnum.hw : Return 2 * s.Dimensions(1)
               Case Else : Error 200
            End Select
         Case 3
            Select Case i
               Case Is = ShearDimensionEnum.d : Return hwT - s.Dimensions(2)
               Case Is = ShearDimensionEnum.bw, ShearDimensionEnum.hw : Return 2 * s.Dimensions(1)
               Case Else : Error 200
            End Select
         Case Else : Error 200
      End Select
   End Function
End Class
