' Draws floor levels and the model's base level as dashed horizontal guide lines with a height
' label, and keeps the model's level collection in order. AddLevel appends a level, sorts the
' collection by height, adds a wall guide line at that height and can split walls with a mesh
' divider there. RemoveLevel deletes a level above the base level only after removing the
' structural pieces lying between it and the level below. LevelUp and LevelDown rely on the
' ascending order that ReorderLevel produces. The shared pens are class-wide state, and every draw
' call rewrites their colour, dash style and width values.
Imports BaseLyr
Imports _3DMCore


Public Class LevelOperations

    ' ABSTRACT CONSTRUCTION OBJECT METHODS

    'DRAWING

    Public IDFontReferenceSize As Single = 12.0

    'definition of Level display properties

    ' Pen for Level Template
    Public Shared GuideLineTempPen As New Pen(Brushes.Black)
    ''' <summary>
    ''' Every pen starts as a black pen. Draw and DrawBaseLevel change the normal pen's colour and
    ''' dash style and the selected pen's colour in place, so these shared objects keep whatever the
    ''' last draw call set.
    ''' </summary>
    Public Shared GuideLineTempGradient1Pen As New Pen(Brushes.Black)
    Public Shared GuideLineTempGradient2Pen As New Pen(Brushes.Black)
    Public Shared GuideLineTempGradient3Pen As New Pen(Brushes.Black)

    ' Pen for Direction Line in Level Template
    Public Shared DirectionLinePen As New Pen(Brushes.Black)
    Public Shared DirectionLineGradient1Pen As New Pen(Brushes.Black)
    Public Shared DirectionLineGradient2Pen As New Pen(Brushes.Black)
    Public Shared DirectionLineGradient3Pen As New Pen(Brushes.Black)
    Public Shared DirectionLinePenAlt As New Pen(Brushes.Black)
    Public Shared DirectionLineGradient1PenAlt As New Pen(Brushes.Black)
    Public Shared DirectionLineGradient2PenAlt As New Pen(Brushes.Black)
    Public Shared DirectionLineGradient3PenAlt As New Pen(Brushes.Black)

    ' Pen for open level, unused levels and highlighted level 
    Public Shared GuideLineCutterPen As New Pen(Brushes.Black)
    Public Shared GuideLineSelectedCutterPen As New Pen(Brushes.Black)
    Public Shared GuideLineNormalPen As New Pen(Brushes.Black)
    Public Shared GuideLineWallPen As New Pen(Brushes.Black)
    Public Shared GuideLineHighlightedPen As New Pen(Brushes.Black)
    Public Shared GuideLineSelectedPen As New Pen(Brushes.Black)
    Public Shared AutoTimedGuideLinePen As New Pen(Brushes.Black)
    Public Shared AutoTimedDirectionLinePen As New Pen(Brushes.Black)

    ' Pen for open level Width
    Public Shared GuideLineTempPenRW As Single = 1.0
    ''' <summary>
    ''' Draw and DrawBaseLevel reset GuideLineSelectedPenRW to 3 and GuideLineNormalPenRW to 1 on
    ''' each call.
    ''' </summary>
    Public Shared GuideLineTempPenGradient1RW As Single = 1.0
    Public Shared GuideLineTempPenGradient2RW As Single = 1.0
    Public Shared GuideLineTempPenGradient3RW As Single = 1.0

    ' Pen for Direction Line in Level Template Width
    Public Shared DirectionLinePenRW As Single = 1.0
    Public Shared DirectionLinePenGradient1RW As Single = 1.0
    Public Shared DirectionLinePenGradient2RW As Single = 1.0
    Public Shared DirectionLinePenGradient3RW As Single = 1.0

    ' Pen for open level, unused levels and highlighted level Width
    Public Shared GuideLineCutterPenRW As Single = 1.0
    Public Shared GuideLineSelectedCutterPenRW As Single = 1.0
    Public Shared GuideLineNormalPenRW As Single = 1.0
    Public Shared GuideLineWallPenRW As Single = 1.0
    Public Shared GuideLineHighlightedPenRW As Single = 1.0
    Public Shared GuideLineSelectedPenRW As Single = 1.0
    Public Shared AutoTimedGuidelinePenRW As Single = 1.0
    Public Shared AutoTimedDirectionLinePenRW As Single = 1.0

    ''' <summary>
    ''' The draw methods here paint their labels with the normal pen's brush, so a label takes the
    ''' same colour as its line.
    ''' </summary>
    Public Shared GLTextBrush As Brush = Brushes.Black
    Public Shared GLTextSelectedBrush As Brush = Brushes.Black

    ''' <summary>
    ''' A 12-point font built once from the generic sans-serif family name and shared by both draw
    ''' methods.
    ''' </summary>
    Public Shared IDFont As System.Drawing.Font = New Font(Drawing.FontFamily.GenericSansSerif.Name, 12)


    ''' <summary>
    ''' Draws one level as a dashed line across the visible x-range, red when the level is seismic
    ''' and gray otherwise. It then writes "y = height | comment" at the left edge. The line is
    ''' drawn in the coordinates already set on gr, with y equal to the level height.
    ''' </summary>
    Public Shared Sub Draw(ByVal gr As System.Drawing.Graphics, ByVal gl As TDBFloorLevel, _
                            ByVal ViewingXMin As Single, ByVal ViewingXMax As Single, ByVal ViewingYMin As Single, ByVal ViewingYMax As Single, _
                            ByVal ScaleFactor As Single)

        ' A level without a model has no units to format its label with, so nothing is drawn.
        If gl.model Is Nothing Then Exit Sub
        ' A viewport bound beyond 1e10 in magnitude skips drawing. Or, unlike OrElse, evaluates
        ' all four tests.
        If Math.Abs(ViewingXMin) > 10000000000.0# Or Math.Abs(ViewingXMax) > 10000000000.0# Or _
                Math.Abs(ViewingYMin) > 10000000000.0# Or Math.Abs(ViewingYMax) > 10000000000.0# Then Exit Sub

        Dim points(1) As PointF
        points(0) = New PointF(ViewingXMin, gl.Level)
        points(1) = New PointF(ViewingXMax, gl.Level)
        ' These assignments run on every draw, so the shared pen state is reset for every other
        ' user of these pens.
        GuideLineSelectedPen.Brush = Brushes.Yellow
        GuideLineSelectedPenRW = 3
        GuideLineNormalPenRW = 1
        GuideLineNormalPen.DashStyle = Drawing2D.DashStyle.Dash
        If gl.Seismic Then
            GuideLineNormalPen.Brush = Brushes.Red
        Else
            GuideLineNormalPen.Brush = Brushes.Gray
        End If
        gr.DrawLine(GuideLineNormalPen, points(0), points(1))
        ' The prepended scale flips y and divides by ScaleFactor, so label coordinates are
        ' multiplied back. For example, with ScaleFactor 50 and level 3, the text y is -150, which
        ' maps back to model y 3, and x = 50·ViewingXMin maps back to ViewingXMin.
        Dim oldMatrix As Drawing2D.Matrix = gr.Transform
        gr.ScaleTransform(1 / ScaleFactor, -1 / ScaleFactor, Drawing2D.MatrixOrder.Prepend)

        Dim Comm As String = " | " & gl.Comment
        Dim xTextDlg As Single = ViewingXMin
        ' The label is anchored with sfLeftDown at the left viewport edge, and the height is
        ' formatted in the model's current units.
        gr.DrawString("y = " & UtilBase.FormatUnits(gl.Level, dfLen, gl.model.CurrentUnits) & Comm, _
                    IDFont, GuideLineNormalPen.Brush, _
                    ScaleFactor * xTextDlg, -ScaleFactor * gl.Level, sfLeftDown)
        ' Graphics.Transform returns a copy, so the saved matrix is assigned back and then
        ' disposed.
        gr.Transform = oldMatrix
        oldMatrix.Dispose()
    End Sub


    ''' <summary>
    ''' Works like Draw but uses model.BaseLevel, is always gray, carries the fixed label "Livello
    ''' Base" and does not test model for Nothing.
    ''' </summary>
    Public Shared Sub DrawBaseLevel(ByVal gr As System.Drawing.Graphics, ByVal model As Model, _
                            ByVal ViewingXMin As Single, ByVal ViewingXMax As Single, ByVal ViewingYMin As Single, ByVal ViewingYMax As Single, _
                            ByVal ScaleFactor As Single)

        Dim level As Single = model.BaseLevel
        If Math.Abs(ViewingXMin) > 10000000000.0# Or Math.Abs(ViewingXMax) > 10000000000.0# Or _
                Math.Abs(ViewingYMin) > 10000000000.0# Or Math.Abs(ViewingYMax) > 10000000000.0# Then Exit Sub
        Dim points(1) As PointF
        points(0) = New PointF(ViewingXMin, level)
        points(1) = New PointF(ViewingXMax, level)
        GuideLineSelectedPen.Brush = Brushes.Yellow
        GuideLineSelectedPenRW = 3
        GuideLineNormalPenRW = 1
        GuideLineNormalPen.DashStyle = Drawing2D.DashStyle.Dash
        GuideLineNormalPen.Brush = Brushes.Gray
        gr.DrawLine(GuideLineNormalPen, points(0), points(1))
        Dim oldMatrix As Drawing2D.Matrix = gr.Transform
        gr.ScaleTransform(1 / ScaleFactor, -1 / ScaleFactor, Drawing2D.MatrixOrder.Prepend)

        Dim Comm As String = " | Livello Base"
        Dim xTextDlg As Single = ViewingXMin
        gr.DrawString("y = " & UtilBase.FormatUnits(level, dfLen, model.CurrentUnits) & Comm, _
                    IDFont, GuideLineNormalPen.Brush, _
                    ScaleFactor * xTextDlg, -ScaleFactor * level, sfLeftDown)
        gr.Transform = oldMatrix
        oldMatrix.Dispose()
    End Sub

    ''' <summary>
    ''' Returns the entry after the given one, matched by reference, which is the next higher level
    ''' once ReorderLevel has sorted the collection. With heights [0, 3, 6], level 3 gives 6. The
    ''' last entry, or a level not in the collection, gives Nothing, because the loop stops at
    ''' Count-2.
    ''' </summary>
    Public Shared Function LevelUp(ByRef collection As TDBFloorLevelCollection, ByRef level As TDBFloorLevel) As TDBFloorLevel
        For i As Integer = 0 To collection.Count - 2 Step 1
            If level Is collection.TDBFloorLevelCollection(i) Then
                Return collection.TDBFloorLevelCollection(i + 1)
            End If
        Next i
        Return Nothing
    End Function
    ''' <summary>
    ''' This is the mirror of LevelUp. The loop starts at 1, so the first, lowest entry gives
    ''' Nothing.
    ''' </summary>
    Public Shared Function LevelDown(ByRef collection As TDBFloorLevelCollection, ByRef level As TDBFloorLevel) As TDBFloorLevel
        For i As Integer = 1 To collection.Count - 1 Step 1
            If level Is collection.TDBFloorLevelCollection(i) Then
                Return collection.TDBFloorLevelCollection(i - 1)
            End If
        Next i
        Return Nothing
    End Function

    Public Shared Sub AddLevel(ByRef model As Model, ByRef level As TDBFloorLevel, ByVal meshDivide As Boolean)
        ' The new level is appended and the collection is then sorted, so it ends up in its place
        ' by height. A level with the same height as an existing one is kept.
        model.Levels.Add(level)
        ReorderLevel(model.Levels)

        ' Inserimento linea di allineamento fittizio tra un terreno e
        ' la muratura dei piani sottostanti
        GuideLineOperations.TryAddWallGuideLineX(model, Nothing, level.Level, True)

        ' Aggiunta delle divisioni muratura su tutta la regione con geometria
        If meshDivide Then
            ' meshAllRegion finds the new level by reference in model.Levels, so this call must
            ' come after the Add.
            meshAllRegion(model, level)
        End If
    End Sub

    ''' <summary>
    ''' A level at or below the base level is left in the collection, but mesh division still runs
    ''' when meshDivide is set.
    ''' </summary>
    Public Shared Sub RemoveLevel(ByRef model As Model, ByVal level As TDBFloorLevel, meshDivide As Boolean)
        'Se il piano non è inferiore ai terreni lo elimino
        If level.Level > model.BaseLevel Then
            'Elimina gli elementi strutturali su di esso appoggiati
            DeleteElementsOnLevel(model, level)

            'Elimina il piano dalla collezione
            model.Levels.RemoveAt(model.Levels.FindLevel(level.Level, False))

            'Ordina la collezione dei piani
            ReorderLevel(model.Levels)
        End If

        'Aggiunge su tutta la regione la mesh delle modifiche sugli elementi
        If meshDivide Then
            meshAllRegion(model, level)
        End If
    End Sub

    Private Shared Sub DeleteElementsOnLevel(ByVal model As Model, ByVal level As TDBFloorLevel)
        Dim downLevel As Single = model.BaseLevel
        ' The band to clear runs from the level below up to this one. For the first level, or when
        ' FindLevel gives a negative index, the lower bound stays at the base level.
        Dim index As Integer = model.Levels.FindLevel(level.Level, False)
        If index > 0 Then downLevel = model.Levels.TDBFloorLevelCollection(index - 1).Level
        ' Loops run backwards here and below because each Delete call removes items from the
        ' collection being walked.
        For i As Integer = model.Elements.Walls.Count - 1 To 0 Step -1 'ciclo per tutte le pareti
            Dim Wall As Wall = model.Elements.Walls.WallCollection(i)
            If Wall.Id > 0 Then
                'ciclo per tutti i tratti
                For j As Integer = Wall.Traces.Count - 1 To 0 Step -1
                    Dim trace As Trace = Wall.Traces.TraceCollection(j)
                    ' Traces are matched by exact equality of their upper level's height.
                    If trace.UpLevel.Level = level.Level Then TraceOperations.Delete(trace, False, True)
                Next
                'ciclo per tutte le linee di suddivisione mesh geometria sciolta
                For j As Integer = Wall.MeshDividerLines.Count - 1 To 0 Step -1
                    Dim divider As TDBMeshDividerLine = Wall.MeshDividerLines.TDBMeshDividerLineCollection(j)
                    ' A divider or link is deleted when either endpoint lies in [downLevel,
                    ' level]. With downLevel 3 and level 6, a line from y 2 to y 4 goes because y
                    ' 4 is inside the band.
                    If (divider.p0.y <= level.Level AndAlso divider.p0.y >= downLevel) OrElse _
                            (divider.p1.y <= level.Level AndAlso divider.p1.y >= downLevel) Then

                        MeshDividerLineOperations.Delete(Wall, divider)
                    End If
                Next
                'ciclo per tutte le linee di collegamento mesh geometria sciolta
                For j As Integer = Wall.MeshLinks.Count - 1 To 0 Step -1
                    Dim Link As TDBMeshLink = Wall.MeshLinks.TDBMeshLinkCollection(j)
                    If (Link.p0.y <= level.Level AndAlso Link.p0.y >= downLevel) OrElse _
                            (Link.p1.y <= level.Level AndAlso Link.p1.y >= downLevel) Then

                        MeshLinkLineOperations.Delete(Wall, Link)
                    End If
                Next
            Else
                ' grid geometria automatica eliminato con frame al porto a cui appartine come troncone principale

                'ciclo per tutti i grid dei telai
                For j As Integer = Wall.Traces.TraceCollection(0).GFrames.Count - 1 To 0 Step -1
                    Dim grid As TDBGeometryFrame = Wall.Traces.TraceCollection(0).GFrames.TDBGeometryFrameCollection(j)
                    If Not grid.IsHorizontal(0) Then 'colonne
                        ' A column goes when it lies within the band, with 0.01 of slack at both
                        ' ends. For example, with band 3 to 6, a column from 3 to 6 is deleted.
                        If (grid.GetMaximumLevel() - level.Level < 0.01 AndAlso downLevel - grid.GetMinimumLevel() < 0.01) Then
                            GFrameOperations.Delete(grid, grid.Column, Nothing, Nothing, CType(2, BaseMain.PreFilterContextEnum))
                        End If
                    Else
                        ' A horizontal frame needs its minimum strictly above downLevel. With band
                        ' 3 to 6, a beam at 6 is deleted and a beam at 3 is kept for the level
                        ' below.
                        If (grid.GetMaximumLevel() - level.Level < 0.01 AndAlso grid.GetMinimumLevel() > downLevel) Then
                            GFrameOperations.Delete(grid, grid.Column, Nothing, Nothing, CType(2, BaseMain.PreFilterContextEnum))
                        End If
                    End If
                Next

                ' bodies geometria automatica eliminati con frame al porto a cui appartine come troncone principale
                For j As Integer = Wall.Elements.CBodies.Count - 1 To 0 Step -1
                    Dim cBody As CompoundBody = Wall.Elements.CBodies.CompoundBodyCollection(j)
                    ' Compound bodies are matched by the exact height of their floor level, and
                    ' all of their simple bodies are deleted one by one.
                    If cBody.FloorLevel.Level = level.Level Then
                        For k As Integer = cBody.Elements.Count - 1 To 0 Step -1
                            SimpleBodyOperations.Delete(cBody.Elements.SimpleBodyCollection(k))
                        Next
                    End If
                Next
            End If
        Next
    End Sub

    Public Shared Sub ReorderLevel(ByRef levels As TDBFloorLevelCollection)
        ' On an empty collection n is -1, so the inner loop never runs.
        Dim n As Integer = levels.Count - 1
        Dim swapped As Boolean
        Do
            swapped = False

            ' The For bound is evaluated once per pass, so a change to n only shortens the next
            ' pass.
            For j As Integer = 0 To n - 1
                If levels.TDBFloorLevelCollection(j).Level > levels.TDBFloorLevelCollection(j + 1).Level Then
                    Swap(levels, j, j + 1)
                    swapped = True
                    ' Entries after the last swap are already in order. For [6, 0, 3], the first
                    ' pass swaps at j = 0 and j = 1, ending with n = 1. The next pass compares
                    ' only indexes 0 and 1, finds no swap and stops.
                    n = j
                End If
            Next j

        Loop Until Not swapped
    End Sub

    ''' <summary>
    ''' Compares the owning model by reference and the height, comment, seismic flag and meshDivide
    ''' flag by exact value. With no declared return type, the result is a boxed Boolean Object.
    ''' </summary>
    Public Shared Function AreEqual(ByRef level1 As TDBFloorLevel, ByRef level2 As TDBFloorLevel)
        If level1.model Is level2.model AndAlso level1.Level = level2.Level AndAlso level1.Comment = level2.Comment AndAlso level1.Seismic = level2.Seismic AndAlso level1.meshDivide = level2.meshDivide Then Return True
        Return False
    End Function
    ''' <summary>
    ''' Exchanges two entries through the collection's indexer.
    ''' </summary>
    Private Shared Sub Swap(ByRef levels As TDBFloorLevelCollection, First As Integer, Second As Integer)
        Dim templevel As TDBFloorLevel
        templevel = levels.TDBFloorLevelCollection(First)
        levels.TDBFloorLevelCollection(First) = levels.TDBFloorLevelCollection(Second)
        levels.TDBFloorLevelCollection(Second) = templevel
    End Sub

    ''' <summary>
    ''' For each wall with Id &gt; 0, adds one horizontal mesh divider at newLevel's height. The
    ''' divider reaches 10 mesher tolerances past the wall's x-extent on each side, so a wall from x
    ''' = 0 to 5 with tolerance t gets a divider from -10t to 5 + 10t. If newLevel is not in
    ''' model.Levels by reference, no divider is added.
    ''' </summary>
    Public Shared Sub meshAllRegion(ByRef model As Model, ByRef newLevel As TDBFloorLevel)
        For Each wall As Wall In model.Elements.Walls
            If wall.Id > 0 Then
                'ciclo per tutti i piani (solo quello nuovo)
                For Each level As TDBFloorLevel In model.Levels
                    If level Is newLevel Then
                        wall.GetMinX()
                        ModelDesigner.TryAddMeshDivider(model, wall, New TDBPoint(wall.GetMinX() - 10 * ModelMesher.Tollerance, level.Level, 0, False), New _
                                                    TDBPoint(wall.GetMaxX() + 10 * ModelMesher.Tollerance, level.Level, 0, False), True)
                    End If
                Next
            End If
        Next
    End Sub
End Class
