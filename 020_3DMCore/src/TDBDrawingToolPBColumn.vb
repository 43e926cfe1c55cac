' Drawing tool that places frame columns at picked points on a plan, using the plan's current
' frame format. While points are being picked, a preview of the column section is drawn at each
' point and stored as a sprite on the elastic line. The Plumbing value decides which point of the
' section lies under the cursor. On completion the points and sprites become columns, and plan
' lines are then processed for division.
Imports BaseLyr
Imports System.Drawing
Imports lang3dm

Public Class TDBDrawingToolPBColumn
  Inherits TDBDrawingToolPoints

  ''' <summary>
  ''' The section reference point that is aligned to each picked point, passed to GetDeltaPlumbing
  ''' and stored on each sprite.
  ''' </summary>
  Public Plumbing As PlumbingType = PlumbingType.ColCentre

  Public Sub New(ByVal obj_ As TDB, ByVal button_ As ToolStripButton, ByVal menuitem_ As ToolStripMenuItem, ByVal term_ As ToolStripMenuItem, ByVal close_ As ToolStripMenuItem)
    MyBase.New(obj_, button_, menuitem_, term_, close_)
    Format = CType(Obj, TDBPlan).CurrentFrameFormat
  End Sub

  Public Overrides Sub Completed()
    MyBase.Completed()

    ' Both the points and the sprites are passed here, so each column keeps the offset and format
    ' recorded when its sprite was added.
    CType(Obj, TDBPlan).AddColumns("temp", Obj.ElasticLine.Points, True, Obj.ElasticLine.Sprites, False, True, -1, -1, Nothing)
    ' This runs after the columns are added so that plan lines affected by the new columns are
    ' divided.
    CType(Obj, TDBPlan).ProcessPlanLinesToDivide()
    Obj.ElasticLine.Clear()
    Obj.RemoveTemps()
    Obj.SetModified(False, False, False)
  End Sub

  Public Overrides Function GetString() As String
    Return Language.GetFromDictionary("TDBDrawingToolPBColumn", "TDBDrawingToolPBColumn_Msg001")
  End Function

  Public Overrides Function GetFormatFilter() As formatType
    Return formatType.FrameColumn
  End Function

  Public Overrides Function UsePlumbing() As Boolean
    Return True
  End Function

  Public Overrides Function UseColumnPlumbing() As Boolean
    Return True
  End Function

  Public Overrides Sub InUse()
    MyBase.InUse()
    PlumbingChanged()
  End Sub

  Public Sub PlumbingChanged()
  End Sub

  Public Overrides Sub DrawSprite(ByVal gr As Graphics, ByVal origin As Vector2F)
    If Format Is Nothing Then Exit Sub

    ' Format is assumed to be a FrameTemplate, and the cast throws otherwise.
    Dim section As Section = CType(Format, FrameTemplate).GetSection
    If section Is Nothing Then Exit Sub

    ' Subtracting the delta from the origin shifts the section so that its plumbing point, rather
    ' than its own origin, sits on the cursor.
    Dim delta As TDBPoint = section.GetDeltaPlumbing(Plumbing)
    Using spriteBrush As New SolidBrush(Color.FromArgb(60, Color.Pink))
      section.DrawSimple(gr, Pens.Pink, _
                         spriteBrush, _
                         origin.x - delta.x, _
                         origin.y - delta.y, _
                         0.0F, False, 1.0F)
    End Using
  End Sub

  Public Overrides Sub AddSprite(ByVal eline As TDBElasticLine, ByVal origin As Vector2F)

    If Format Is Nothing Then Exit Sub

    Dim section As Section = CType(Format, FrameTemplate).GetSection
    If section Is Nothing Then Exit Sub

    Dim delta As TDBPoint = section.GetDeltaPlumbing(Plumbing)
    ' The sprite outline comes only from the first section region, so a section with no regions
    ' would throw here.
    Dim sprite As New TDBSprite(Pens.DarkOrchid, New SolidBrush(Color.FromArgb(50, Color.Orchid)), section.Regions.SectionRegionCollection(0).Points, origin.x - delta.x, origin.y - delta.y, Format, Plumbing)
    eline.Sprites.Add(sprite)
  End Sub

End Class
