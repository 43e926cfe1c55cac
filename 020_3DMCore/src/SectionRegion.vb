' Describes one polygonal piece of a section: its own points in section coordinates and an
' optional material that falls back to the owning section's material. It fills itself on a
' Graphics surface, with an optional mirror; computes its area through UtilBase for three or four
' points; and writes and reads itself as a bracketed block of tagged binary records. Reading
' resolves the material by name through Section.Model.Finder, so Section must be set before
' inSerialize runs. SectionRegionCollection is a typed list of these regions.
Imports BaseLyr

Public Class SectionRegion
   '************************* Membri *******************************
   Private Const BFILE_MATERIAL As Byte = 1      'identificativo nel file di salvataggio 'DA_MODIF_ONLY_BIN_FILE
   Private Const BFILE_POINT As Byte = 2

   Public Section As Section
   Public Points As Vector2FCollection
   ''' <summary>
   ''' Nothing means the region has no material of its own, and GetMaterial then returns
   ''' Section.Material.
   ''' </summary>
   Public Material As SectionMaterial

   '************************* Costruttore *******************************
   Public Sub New(ByVal section_ As Section)
      Me.Section = section_
      Me.Material = Nothing
      Me.Points = New Vector2FCollection
   End Sub
   ''' <summary>
   ''' Builds an axis-aligned rectangle with corners (x1,y1), (x2,y1), (x2,y2), (x1,y2); for example
   ''' 0,0,2,1 gives (0,0), (2,0), (2,1), (0,1).
   ''' </summary>
   Public Sub New(ByVal section_ As Section, ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single, ByVal mat As SectionMaterial)
      Me.Section = section_
      Me.Material = mat
      Me.Points = New Vector2FCollection

      Me.Points.Add(New Vector2F(x1, y1, 0, False))
      Me.Points.Add(New Vector2F(x2, y1, 0, False))
      Me.Points.Add(New Vector2F(x2, y2, 0, False))
      Me.Points.Add(New Vector2F(x1, y2, 0, False))
   End Sub
   Public Sub New(ByVal section_ As Section, ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single, ByVal x3 As Single, ByVal y3 As Single, ByVal mat As SectionMaterial)
      Me.Section = section_
      Me.Material = mat
      Me.Points = New Vector2FCollection

      Me.Points.Add(New Vector2F(x1, y1, 0, False))
      Me.Points.Add(New Vector2F(x2, y2, 0, False))
      Me.Points.Add(New Vector2F(x3, y3, 0, False))
   End Sub
   ''' <summary>
   ''' Keeps the four corners in the order given, so the caller fixes their orientation;
   ''' CullingVerse reads it from the first three points.
   ''' </summary>
   Public Sub New(ByVal section_ As Section, ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single, ByVal x3 As Single, ByVal y3 As Single, ByVal x4 As Single, ByVal y4 As Single, ByVal mat As SectionMaterial)
      Me.Section = section_
      Me.Material = mat
      Me.Points = New Vector2FCollection

      Me.Points.Add(New Vector2F(x1, y1, 0, False))
      Me.Points.Add(New Vector2F(x2, y2, 0, False))
      Me.Points.Add(New Vector2F(x3, y3, 0, False))
      Me.Points.Add(New Vector2F(x4, y4, 0, False))
   End Sub
   Public Sub New(ByVal PF As SectionRegion)
      CopyFrom(PF)
   End Sub

   '************************* Metodi Pubblici *******************************
   Public Sub Draw(ByVal gr As Drawing.Graphics, ByVal brush As Drawing.Brush, Optional ByVal Mirror As Integer = 0, Optional ByVal Shift As Single = 0, Optional ByVal DeltaX As Single = 0, Optional ByVal DeltaY As Single = 0)
      ' Regions with fewer than three points are skipped. Mirror 1 negates y and replaces DeltaY
      ' with Shift, and Mirror 2 does the same for x. For example, point (2,3) with Mirror 1 and
      ' Shift 10 is drawn at (2+DeltaX, 7).
      If Points.Count > 2 Then
         Dim kx As Single = 1
         Dim ky As Single = 1
         Dim dltX As Single = DeltaX
         Dim dltY As Single = DeltaY
         If Mirror = 1 Then
            ky = -1
            dltY = Shift
         ElseIf Mirror = 2 Then
            kx = -1
            dltX = Shift
         End If
         Dim p(Points.Count - 1) As Drawing.PointF
         For i As Integer = 0 To Points.Count - 1
            p(i) = New Drawing.PointF(Points.Vector2FCollection(i).x * kx + dltX, Points.Vector2FCollection(i).y * ky + dltY)
         Next
         gr.FillPolygon(brush, p)
      End If
   End Sub
   ''' <summary>
   '''  Restituisce l'area della regione (gestisce anche sagome d'armatura non triangolari o quadrangolari producendo eccezione), 3D Macro
   ''' </summary>
   ''' <returns>Single</returns>
   ''' <remarks></remarks>
   Public Function Area() As Single
      ' Any point count other than three or four raises error 200. Because SectionShape.Area sums
      ' these values, each region in a section must have three or four points.
      Select Case Me.Points.Count
         Case 3
            Return UtilBase.Area(Points.Vector2FCollection(0), Points.Vector2FCollection(1), Points.Vector2FCollection(2))
         Case 4
            Return UtilBase.Area(Points.Vector2FCollection(0), Points.Vector2FCollection(1), Points.Vector2FCollection(2), Points.Vector2FCollection(3))
         Case Else : Error 200
      End Select
   End Function
   ''' <summary>
   ''' The material is stored by name only, and nothing is written for it when it is Nothing. Points
   ''' follow in collection order.
   ''' </summary>
   Public Sub Serialize(ByVal nfile As IO.FileStream) 'DA_MODIF_ONLY_BIN_FILE
      FileUtilities.BDataFileBracketAdd(nfile)
      If Me.Material IsNot Nothing Then
         FileUtilities.BinaryWrite(nfile, BFILE_MATERIAL, Me.Material.Name)
      End If
      For Each p As Vector2F In Me.Points
         FileUtilities.BinaryWrite(nfile, BFILE_POINT, p)
      Next
      FileUtilities.BDataFileBracketClose(nfile)
   End Sub
   ''' <summary>
   ''' Points are appended to the current collection, so the region should start empty, as the
   ''' New(section) constructor leaves it. Codes are read until the bracket-close code arrives, and
   ''' any unknown code raises error 200. One more code is then read and discarded after the loop.
   ''' </summary>
   Public Overridable Function inSerialize(ByVal nfile As IO.FileStream) As Byte
      FileUtilities.BFileCheckAdd(nfile)
      Do
         Select Case BinRead.GetCode(nfile)
            Case FileUtilities.BDATAFILE_BRACKET_CLOSE : Exit Do
            Case BFILE_MATERIAL : Me.Material = Me.Section.Model.Finder.FindSectionMaterial(BinRead.GetString(nfile, False))
            Case BFILE_POINT : Me.Points.Add(BinRead.GetTDBPoint(nfile))
            Case Else : Error 200
         End Select
      Loop
      BinRead.GetCode(nfile)
   End Function
   Public Function GetMaterial() As SectionMaterial
      If Me.Material Is Nothing Then
         Return Me.Section.Material
      Else
         Return Me.Material
      End If
   End Function
   ''' <summary>
   ''' Section and Material are shared with the source. The points are rebuilt into a new
   ''' collection, with a new Vector2F made from each source point, and Nothing points stay Nothing.
   ''' </summary>
   Public Sub CopyFrom(ByVal PF As SectionRegion)
      Me.Section = PF.Section
      Me.Material = PF.Material
      If PF.Points IsNot Nothing Then
         Me.Points = New Vector2FCollection
         For Each p As Vector2F In PF.Points
            Me.Points.Add(New Vector2F(p))
         Next
      Else
         Me.Points = Nothing
      End If
   End Sub
   ''' <summary>
   ''' Forms two edge vectors from points 0, 1 and 2 and returns True when the z cross product is
   ''' positive. This reports the orientation of the first three points and needs at least three of
   ''' them.
   ''' </summary>
   Public Function CullingVerse() As Boolean
      Dim v1 As New Vector2F(Points.Vector2FCollection(1), Points.Vector2FCollection(0))
      Dim v2 As New Vector2F(Points.Vector2FCollection(2), Points.Vector2FCollection(1))
      If v1.CrossProductZ(v2) > 0 Then Return True Else Return False
   End Function
End Class
Public Class SectionRegionCollection
   Inherits ElementCollectionBase
   Public Sub New()
      MyBase.New()
   End Sub
   Public Sub Add(ByVal SectionRegion As SectionRegion)
      Me.List.Add(SectionRegion)
   End Sub

   Public Sub Remove(ByVal index As Integer)
      ' An out-of-range index shows a localized message box instead of throwing, and the list is
      ' left unchanged.
      If index > Me.Count - 1 Or index < 0 Then
         ThemeManagementUI.ShowMessage.MessageBox(lang3dm.Language.GetFromDictionary("SectionRegionCollection", "SectionRegionCollection_Msg001"), "3DMacro", Windows.Forms.MessageBoxButtons.OK)
      Else
         Me.List.RemoveAt(index)
      End If
   End Sub

   Default Public Property SectionRegionCollection(ByVal index As Integer) As SectionRegion
      Get
         Return CType(Me.List(index), SectionRegion)
      End Get
      Set(ByVal Value As SectionRegion)
         Me.List(index) = Value
      End Set
   End Property
End Class
