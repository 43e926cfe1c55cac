' Plan drawing tools and small link types for plan openings. Each tool overrides a base tool for
' its prompt text, format filters and cursor. In Completed it turns the finished elastic line into
' model objects on the TDBPlan, then clears the elastic line, removes temporary objects, refreshes
' and marks the plan modified. The frame tool pairs a non-column frame format with a column format
' and previews the column section at the chosen plumbing. The vault tool builds vault properties
' and loads from the rectangle, and PlanLineOpeningRef ties an opening to its plan line and
' reports when that tie needs updating.
Imports System.Collections.Generic
Imports BaseLyr
Imports BelleLio
Imports ThemeManagementUI
Imports lang3dm

''' <summary>
''' Format filters non-column frame templates for the line and Format2 column templates for the
''' posts; ColumnPlumbing places the column section relative to each clicked point.
''' </summary>
Public Class TDBDrawingToolPBFramePlane
    Inherits TDBDrawingToolLineWithPlumbing

    Public ColumnPlumbing As TDBDrawingTool.PlumbingType

    Public Sub New(obj_ As TDB, button_ As ToolStripButton, menuitem_ As ToolStripMenuItem, term_ As ToolStripMenuItem, close_ As ToolStripMenuItem)
        MyBase.New(obj_, button_, menuitem_, term_, close_)
        ColumnPlumbing = TDBDrawingTool.PlumbingType.ColCentre

    End Sub

    ''' <summary>
    ''' Counting lines before AddLine makes the new lines exactly the tail of Lines. Each new line
    ''' gets no format, DisAx 0 and the plumbing of the offset with the same index. Example: 3 lines
    ''' before and 5 after means Lines(3) and Lines(4) take Offsets(0) and Offsets(1), so Offsets
    ''' needs at least as many entries as lines added.
    ''' </summary>
    Public Overrides Sub Completed()
        MyBase.Completed()
        Dim linesnum As Integer = CType(Obj, TDBPlan).Lines.Count
        Dim pbwallscl As New PBWallCollection
        CType(Obj, TDBPlan).AddLine("temp", Obj.ElasticLine, True, Nothing, Nothing, False, False, pbwallscl, True, Format, Format2, Obj.ElasticLine.Sprites, Nothing)
        Dim addinglines As Integer = CType(Obj, TDBPlan).Lines.Count - linesnum
        If addinglines > 0 Then
            Dim i As Integer = 0
            For j As Integer = CType(Obj, TDBPlan).Lines.Count - addinglines To CType(Obj, TDBPlan).Lines.Count - 1
                'differentiated
                Dim pl As TDBPlanLine
                pl = CType(Obj, TDBPlan).Lines(j)
                pl.Format = Nothing
                pl.Plumbing = Obj.ElasticLine.Offsets(i).Plumbing
                pl.DisAx = 0
                i += 1
            Next
        End If
        ' This runs after the loop, so the new lines already carry their plumbing and DisAx.
        CType(Obj, TDBPlan).ProcessPlanLinesToDivide()
        Obj.ElasticLine.Clear()
        Obj.RemoveTemps()
        Obj.RefreshForm()
        Obj.SetModified(False, False, False)
        Obj.RefreshForm()
    End Sub

    Public Overrides Function GetString() As String
        Return Language.GetFromDictionary("TDBDrawingToolPBFramePlane", "TDBDrawingToolPBFramePlane_Msg001")
    End Function

    Public Overrides Function GetPlumbingText() As String
        Return Language.GetFromDictionary("TDBDrawingToolPBFramePlane", "TDBDrawingToolPBFramePlane_Msg002")
    End Function

    Public Overrides Function GetFormatFilter() As formatType
        Return formatType.FrameNotColumn
    End Function


    Public Overrides Function GetFormatFilter2() As formatType
        Return formatType.FrameColumn
    End Function

    Public Overrides Function GetFormatTextForCreate() As String
        Return Language.GetFromDictionary("TDBDrawingToolPBFramePlane", "TDBDrawingToolPBFramePlane_Msg003")
    End Function

    Public Overrides Function GetFormatTextForCreate2() As String
        Return Language.GetFromDictionary("TDBDrawingToolPBFramePlane", "TDBDrawingToolPBFramePlane_Msg004")
    End Function

    Public Overrides Function AllowFormatNothing() As Boolean
        Return True
    End Function

    Public Overrides Function AllowFormatNothing2() As Boolean
        Return True
    End Function

    Public Overrides Function UsePlumbing() As Boolean
        Return True
    End Function

    Public Overrides Function UseColumnPlumbing() As Boolean
        Return True
    End Function

    Public Overrides Function UseDoublePlumbing() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Calls PlumbingChanged once the base activation is done, so the current plumbing setting is
    ''' applied.
    ''' </summary>
    Public Overrides Sub InUse()
        MyBase.InUse()
        PlumbingChanged()
    End Sub

    Public Sub ColumnPlumbingChanged()
    End Sub

    ''' <summary>
    ''' The column preview is drawn at origin minus the section's plumbing delta for ColumnPlumbing.
    ''' Nothing is drawn without Format2 or a section.
    ''' </summary>
    Public Overrides Sub DrawSprite(gr As Graphics, origin As Vector2F)
        'sprite, fisso sulla lista ToolFormat2 che corrisponde a Columnposts
        If Not Format2 Is Nothing Then
            Dim s = CType(Format2, FrameTemplate).GetSection
            If Not s Is Nothing Then
                Dim pt As TDBPoint = s.GetDeltaPlumbing(ColumnPlumbing)
                Using br As New SolidBrush(Color.FromArgb(60, Color.Pink))
                    s.DrawSimple(gr, Pens.Pink, br, origin.x - pt.x, origin.y - pt.y, 0, False, 1)
                End Using
            End If
        End If
    End Sub

    ''' <summary>
    ''' Without Format2 the sprite is a placeholder with no outline points. Otherwise it carries the
    ''' first region of the column section, shifted as in DrawSprite. A Format2 with no section adds
    ''' nothing.
    ''' </summary>
    Public Overrides Sub AddSprite(eline As TDBElasticLine, origin As Vector2F)
        If Format2 Is Nothing Then
            Dim aptg As TDBSprite = New TDBSprite(Pens.DarkOrchid, New SolidBrush(Color.FromArgb(50, Color.Orchid)), Nothing, origin.x, origin.y, Format2, ColumnPlumbing)
            eline.Sprites.Add(aptg)
        Else
            Dim s = CType(Format2, FrameTemplate).GetSection
            If Not s Is Nothing Then
                Dim pt As TDBPoint = s.GetDeltaPlumbing(ColumnPlumbing)
                Dim aptg As TDBSprite = New TDBSprite(Pens.DarkOrchid, New SolidBrush(Color.FromArgb(50, Color.Orchid)), s.Regions(0).Points, origin.x - pt.x, origin.y - pt.y, Format2, ColumnPlumbing)
                eline.Sprites.Add(aptg)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns the section's B of Format, or 0 without a format or a section.
    ''' </summary>
    Public Overrides Function GetThickness() As Single
        If Format Is Nothing Then Return 0
        Dim s = CType(Format, FrameTemplate).GetSection
        If s Is Nothing Then Return 0
        Return s.GetB
    End Function

End Class


Public Class TDBDrawingToolPlanOpening
    Inherits TDBDrawingToolLine

    Public Sub New(obj_ As TDB, button_ As ToolStripButton, menuitem_ As ToolStripMenuItem, term_ As ToolStripMenuItem, close_ As ToolStripMenuItem)
        MyBase.New(obj_, button_, menuitem_, term_, close_, 2)
    End Sub

    ''' <summary>
    ''' The new opening is selected for one refresh and deselected for the next; AddOpening must
    ''' return an opening, as Selected is set on it without a check.
    ''' </summary>
    Public Overrides Sub Completed()
        MyBase.Completed()
        Dim op As TDBPlanOpening = CType(Obj, TDBPlan).AddOpening(Obj.ElasticLine)
        Obj.ElasticLine.Clear()
        Obj.RemoveTemps()
        Obj.RefreshForm()
        Obj.SetModified(False, False, False)
        Obj.RefreshForm()
        op.Selected = True
        CType(Obj, TDBPlan).RefreshForm()
        Dim frmso As New frmSetOpening
        op.Selected = False
        CType(Obj, TDBPlan).RefreshForm()
    End Sub

    Public Overrides Function GetString() As String
        Return Language.GetFromDictionary("TDBDrawingToolPlanOpening", "TDBDrawingToolPlanOpening_Msg001")
    End Function

    Public Overrides Function GetFormatFilter() As formatType
        Return formatType.Nothing_
    End Function

    Public Overrides Function Cursor() As Windows.Forms.Cursor
        Return CustomCursors.CursorDrawPlanLine
    End Function


End Class

''' <summary>
''' Starts from the plan's current floor format and, on completion, stores its format as the plan's
''' current vault format.
''' </summary>
Public Class TDBDrawingToolVault
    Inherits TDBDrawingToolRectangle


    Public Sub New(obj_ As TDB, button_ As ToolStripButton, menuitem_ As ToolStripMenuItem, term_ As ToolStripMenuItem, close_ As ToolStripMenuItem)
        MyBase.New(obj_, button_, menuitem_, term_, close_)
        Format = CType(Obj, TDBPlan).CurrentFloorFormat
    End Sub

    ''' <summary>
    ''' Properties and loads read the rectangle's points before the elastic line is cleared;
    ''' SetModified runs only if AddVault returned a vault.
    ''' </summary>
    Public Overrides Sub Completed()
        MyBase.Completed()
        CType(Obj, TDBPlan).CurrentVaultFormat = Format

        Dim VaultProperties As VaultProperties = New VaultProperties(Obj.model, Obj.ElasticLine.Points)
        Dim VaultLoad As VaultLoad = New VaultLoad(Obj.model)

        Dim va As TDBVault = CType(Obj, TDBPlan).AddVault("temp", Obj.ElasticLine.Points, VaultProperties, VaultLoad, False, False)
        Obj.ElasticLine.Clear()
        Obj.RemoveTemps()
        If Not va Is Nothing Then Obj.SetModified(False, False, True)
    End Sub

    Public Overrides Function GetString() As String
        Return "Volta"
    End Function

    Public Overrides Function GetFormatFilter() As formatType
        Return formatType.MasonryPanel
    End Function

    Public Overrides Function Cursor() As Windows.Forms.Cursor
        Return CustomCursors.CursorDrawFloorRectangle
    End Function

End Class

''' <summary>
''' The one-argument constructor takes the plan line from the opening itself.
''' </summary>
Public Class PlanLineOpeningRef
    Public PlanLine As TDBPlanLine
    Public Opening As TDBPlanOpening

    Public Sub New(op As TDBPlanOpening, pl As TDBPlanLine)
        PlanLine = pl
        Opening = op
    End Sub

    Public Sub New(op As TDBPlanOpening)
        PlanLine = op.PlanLine
        Opening = op
    End Sub

    ''' <summary>
    ''' True when the opening is missing, its geometry changed or it was removed.
    ''' </summary>
    Public Function NeedUpdate() As Boolean
        If Opening Is Nothing Then Return True
        If Opening.ModifiedState.IsModifiedGeometry Or Opening.ModifiedState.IsRemoved Then Return True
        Return False
    End Function

End Class
Public Class PlanLineOpeningRefCollection
    Inherits System.Collections.CollectionBase

    Public Sub Add(PlanLineOpeningRef As PlanLineOpeningRef)
        List.Add(PlanLineOpeningRef)
    End Sub

    Public Sub Add(op As TDBPlanOpening)
        List.Add(New PlanLineOpeningRef(op))
    End Sub

    Default Public Property PlanLineOpeningRefCollection(index As Integer) As PlanLineOpeningRef
        Get
            Return List(index)
        End Get
        Set(Value As PlanLineOpeningRef)
            List(index) = Value
        End Set
    End Property

End Class
