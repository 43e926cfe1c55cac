' Models one horizontal cut through the structure at height Level. It gathers the stress-checker
' panels and bodies that cross that height, groups consecutive adjacent ones into numbered
' SectionCutBlocks, runs each block's check and draws a status bar with archive and remove
' buttons. The Level setter derives h from model.Levels, so model must be set before Level.
' ProcessPanels replaces Blocks, while ProcessBodies only creates Blocks when it is Nothing, so
' calling ProcessBodies second appends body blocks after the panel blocks. DoCheck should follow
' both, since DrawBar and GetWorstChecker read block results.
Imports System.Drawing
Imports BaseLyr

Public Class SectionCut
    Public model As Model
    Public ID As Integer
    Public Strips As StripCollection
    Public aus As AUStatic

    ''' <summary>
    ''' Both the main constructor and CopyFrom reset this to a new empty collection, and nothing in
    ''' this class fills it.
    ''' </summary>
    Public WallCheckers As OOPStressCheckerCollection 'came back to support Back Compatibility
    Public dObj As SectionCutDrawingObjects

    ''' <summary>
    ''' Defaults to Worst in the main constructor and is carried over by CopyFrom; no method here
    ''' reads it.
    ''' </summary>
    Public CheckType As CheckTypeEnum
    Enum CheckTypeEnum
        Extrema
        Interstorey
        Worst
    End Enum

    ''' <summary>
    ''' Backing field of Level; writing it directly leaves h unchanged.
    ''' </summary>
    Public Level_ As Single
    ''' <summary>
    ''' Storey height at Level, taken from model.Levels.StoreyH; unrelated to the local h in
    ''' DrawBar, which is the bar height.
    ''' </summary>
    Public h As Single

    Public Panels As StressCheckerPanelCollection
    Public Bodies As StressCheckerBodyCollection

    ''' <summary>
    ''' Contiguous groups of panels or bodies, numbered from 1 in creation order.
    ''' </summary>
    Public Blocks As SectionCutBlockCollection

    'analisi e progetto
    Public BarPosition As RectangleF
    ''' <summary>
    ''' When True, DrawBar uses the normal palette even in archive mode and always shows the
    ''' buttons.
    ''' </summary>
    Public Highlight As Boolean

    ''' <summary>
    ''' These stay Nothing when built with NoUI, so DrawBar checks each one before use.
    ''' </summary>
    Public bArchive As drButton
    Public bUnarchive As drButton
    Public bRemove As drButton

    ''' <summary>
    ''' model must not be Nothing, because assigning Level calls model.Levels; DrawBar also
    ''' dereferences dObj and aus.
    ''' </summary>
    Sub New(ByVal m As Model, ByVal lev As Single, ByVal id_ As Integer, ByVal strips_ As StripCollection, ByVal aus_ As AUStatic, Optional ByVal NoUI As Boolean = False, Optional ByVal dObj_ As SectionCutDrawingObjects = Nothing)
        model = m
        Level = lev
        ID = id_
        Strips = strips_
        aus = aus_
        dObj = dObj_
        If NoUI = False Then
            CreateButtons()
        End If

        Highlight = False
        CheckType = CheckTypeEnum.Worst

        WallCheckers = New OOPStressCheckerCollection

    End Sub

    ''' <summary>
    ''' Unlike the main constructor, this always creates buttons and takes CheckType from the
    ''' source.
    ''' </summary>
    Sub New(other As SectionCut)
        CopyFrom(other)
        dObj = other.dObj
        CreateButtons()
        Highlight = False
    End Sub

    ''' <summary>
    ''' Each icon is loaded in a normal and an alternate image, with White substituted by Wheat.
    ''' </summary>
    Private Sub CreateButtons()
        Dim t As System.Drawing.Color = System.Drawing.Color.Wheat
        bArchive = New drButton( _
                                    UtilDrawing.ImageSubsColor(My.Resources.sm15_archive, System.Drawing.Color.White, t), _
                                    UtilDrawing.ImageSubsColor(My.Resources.sm15_archiveh, System.Drawing.Color.White, t), _
                                    0, 0, Me, PushButtonType.Archive)
        bRemove = New drButton( _
                                    UtilDrawing.ImageSubsColor(My.Resources.sm15_close, System.Drawing.Color.White, t), _
                                    UtilDrawing.ImageSubsColor(My.Resources.sm15_closeh, System.Drawing.Color.White, t), _
                                    0, 0, Me, PushButtonType.Remove)
        bUnarchive = New drButton( _
                                    UtilDrawing.ImageSubsColor(My.Resources.sm15_unarchive, System.Drawing.Color.White, t), _
                                    UtilDrawing.ImageSubsColor(My.Resources.sm15_unarchiveh, System.Drawing.Color.White, t), _
                                    0, 0, Me, PushButtonType.Archive)
    End Sub

    ''' <summary>
    ''' Strips gets a new list that holds the same Strip objects, while panels, bodies and blocks
    ''' are copied through their copy constructors. Returns Me so it can be chained after New.
    ''' </summary>
    Public Function CopyFrom(other As SectionCut) As SectionCut
        model = other.model
        ID = other.ID
        Strips = New StripCollection
        For Each chk As Strip In other.Strips
            Strips.Add(chk)
        Next chk
        aus = other.aus
        CheckType = other.CheckType
        ' The property setter recomputes h from this model, but the next line then overwrites it
        ' with the source's h.
        Level = other.Level_ 'per aggiornare anche h
        h = other.h

        Panels = New StressCheckerPanelCollection
        If other.Panels IsNot Nothing Then
            For Each p As StressCheckerPanel In other.Panels
                Panels.Add(New StressCheckerPanel(p))
            Next p
        End If
        Bodies = New StressCheckerBodyCollection
        If other.Bodies IsNot Nothing Then
            For Each b As StressCheckerBody In other.Bodies
                Bodies.Add(New StressCheckerBody(b)) ' per ora le film_face non servono...
            Next b
        End If

        Blocks = New SectionCutBlockCollection
        If other.Blocks IsNot Nothing Then
            For Each blk As SectionCutBlock In other.Blocks
                ' Each block is rebuilt with Me as its owner, so the copy's blocks point to the
                ' copy and not to the original cut.
                Blocks.Add(New SectionCutBlock(blk, Me))
            Next blk
        End If

        dObj = other.dObj
        WallCheckers = New OOPStressCheckerCollection
        Return Me
    End Function

    Public Property Level As Single
        Get
            Return Level_
        End Get
        Set(value As Single)
            Level_ = value
            h = model.Levels.StoreyH(model, Level_)
        End Set
    End Property

    ''' <summary>
    ''' Returns True at the first body crossing Level that is either not a masonry panel or is a
    ''' masonry panel whose trace reports a tympanum, and False if none qualifies. Each crossing
    ''' body visited before that return also gets its section-cut points updated at Level.
    ''' </summary>
    Public Function IsTympanum(ByVal AllBodies As StressCheckerBodyCollection) As Boolean

        For Each stb As StressCheckerBody In AllBodies
            If stb.Body.zIntersect(Level) Then
                stb.UpdateSectionCutPoints(Level)
                If stb.Body.Format.FormatType = formatType.MasonryPanel Then
                    If stb.Body.Region.Trace.IsTympanum Then
                        Return True
                    End If
                Else
                    Return True
                End If
            End If
        Next stb

        Return False
    End Function

    Public Sub ProcessPanels(ByVal AllPanels As StressCheckerPanelCollection)

        Dim i As Integer

        'initialization
        Panels = New StressCheckerPanelCollection
        'selezionare i panels che intersecano la sezione
        For Each p As StressCheckerPanel In AllPanels
            ' Only panels whose vertical extent crosses Level are taken.
            If p.Panel.zIntersect(Level) Then
                If p.Panel.Format.FormatType <> formatType.MasonryPanel Then
                    ' One crossing non-masonry panel leaves the cut with no panels. Blocks is not
                    ' touched before this exit, so any earlier blocks stay.
                    Panels.Clear()
                    Exit Sub
                Else
                    Panels.Add(p)
                End If
            End If
        Next p

        'initialization
        Blocks = New SectionCutBlockCollection

        'divisione in blocchi contigui
        Dim blk As SectionCutBlock = Nothing
        ' After Reset, GetMin is called exactly Count times, and each returned panel is compared
        ' only with the one returned just before it. Example: order A, B, C with A adjacent to B
        ' and B not adjacent to C gives block 1 = {A, B} and block 2 = {C}.
        Panels.Reset()
        Dim pp As StressCheckerPanel = Nothing
        For i = 0 To Panels.Count - 1
            Dim p As StressCheckerPanel = Panels.GetMin
            If pp Is Nothing OrElse p.IsAdjacent(pp) = False Then
                blk = New SectionCutBlock(Me, Blocks.Count + 1, p)
                Blocks.Add(blk)
            Else
                blk.Add(p)
            End If
            pp = p
        Next i

        ' Blocks are complete only after the loop, so per-block processing must come after
        ' grouping.
        For Each blk In Blocks
            blk.ProcessPanels()
        Next blk

    End Sub

    ''' <summary>
    ''' Works like ProcessPanels for bodies, but it refreshes section-cut points on every crossing
    ''' body before testing its type and keeps an existing Blocks collection.
    ''' </summary>
    Public Sub ProcessBodies(ByVal AllBodies As StressCheckerBodyCollection)

        Dim i As Integer

        'initialization
        Bodies = New StressCheckerBodyCollection
        'selezionare i bodies che intersecano la sezione
        For Each p As StressCheckerBody In AllBodies
            If p.Body.zIntersect(Level) Then
                p.UpdateSectionCutPoints(Level)
                If p.Body.Format.FormatType <> formatType.MasonryPanel Then
                    ' Crossing non-masonry bodies empty Bodies but leave the blocks built by
                    ' ProcessPanels in place.
                    Bodies.Clear()
                    Exit Sub
                Else
                    Bodies.Add(p)
                End If
            End If
        Next p

        'initialization
        If Blocks Is Nothing Then Blocks = New SectionCutBlockCollection

        'divisione in blocchi contigui
        Dim blk As SectionCutBlock = Nothing
        Bodies.Reset()
        Dim pp As StressCheckerBody = Nothing
        For i = 0 To Bodies.Count - 1
            Dim p As StressCheckerBody = Bodies.GetMin
            If pp Is Nothing OrElse p.IsAdjacent(pp) = False Then
                ' Blocks.Count + 1 continues the numbering after any panel blocks already present.
                blk = New SectionCutBlock(Me, Blocks.Count + 1, p)
                Blocks.Add(blk)
            Else
                blk.Add(p)
            End If
            pp = p
        Next i

        For Each blk In Blocks
            blk.ProcessBodies()
        Next blk

    End Sub

    ''' <summary>
    ''' Draws a bar vertically centred on Level, starting at x0. zf is the zoom factor, so the bar
    ''' keeps a constant on-screen height: with zf = 2, h = 15 and y = Level - 7.5. A Width of zero
    ''' or less makes the bar size itself to its text.
    ''' </summary>
    Public Sub DrawBar(ByVal gr As Graphics, ByVal x0 As Single, Optional ByVal Archive As Boolean = False, Optional ByVal Width As Single = -1, Optional ByVal zf As Single = 1)

        Dim h As Single = 30 / zf
        Dim y As Single = Level - h * 0.5
        Dim p As Pen = Nothing
        Dim b1 As Brush
        Dim b2 As Brush

        If Blocks Is Nothing Then Exit Sub

        ' Colours are chosen by priority: the ignored-limit style when SomeNotValid is set and
        ' aus.IgnoreLimit is on, then not checked, then not satisfied, and otherwise satisfied.
        Dim allChecked As Boolean = Blocks.SomeNotChecked
        Dim allSatisfied As Boolean = Blocks.SomeNotSatisfied
        Dim allValid As Boolean = Blocks.SomeNotValid
        ' The archive palette is used only when drawing in archive mode and the cut is not
        ' highlighted.
        If Archive And Highlight = False Then
            If allValid And aus.IgnoreLimit Then
                b1 = dObj.brushArchiveIgnoredLimit1
                b2 = dObj.brushArchiveIgnoredLimit2
                UtilDrawing.Adopt(p, dObj.penArchiveIgnoredLimit, dObj.penArchiveIgnoredLimitRW, zf)
            ElseIf allChecked Then
                b1 = dObj.brushArchiveNotChecked1
                b2 = dObj.brushArchiveNotChecked2
                UtilDrawing.Adopt(p, dObj.penArchiveNotChecked, dObj.penArchiveNotCheckedRW, zf)
            ElseIf allSatisfied Then
                b1 = dObj.brushArchiveNotSatisfied1
                b2 = dObj.brushArchiveNotSatisfied2
                UtilDrawing.Adopt(p, dObj.penArchiveNotSatisfied, dObj.penArchiveNotSatisfiedRW, zf)
            Else
                b1 = dObj.brushArchiveSatisfied1
                b2 = dObj.brushArchiveSatisfied2
                UtilDrawing.Adopt(p, dObj.penArchiveSatisfied, dObj.penArchiveSatisfiedRW, zf)
            End If
        Else
            If allValid And aus.IgnoreLimit Then
                b1 = dObj.brushIgnoredLimit1
                b2 = dObj.brushIgnoredLimit2
                UtilDrawing.Adopt(p, dObj.penIgnoredLimit, dObj.penIgnoredLimitRW, zf)
            ElseIf allChecked Then
                b1 = dObj.brushNotChecked1
                b2 = dObj.brushNotChecked2
                UtilDrawing.Adopt(p, dObj.penNotChecked, dObj.penNotCheckedRW, zf)
            ElseIf allSatisfied Then
                b1 = dObj.brushNotSatisfied1
                b2 = dObj.brushNotSatisfied2
                UtilDrawing.Adopt(p, dObj.penNotSatisfied, dObj.penNotSatisfiedRW, zf)
            Else
                b1 = dObj.brushSatisfied1
                b2 = dObj.brushSatisfied2
                UtilDrawing.Adopt(p, dObj.penSatisfied, dObj.penSatisfiedRW, zf)
            End If
        End If

        Dim ft As Font = dObj.Adopt(dObj.smallFont, zf * 1.2)
        Dim ft2 As Font = dObj.Adopt(dObj.stdFont, zf)
        Dim dx As Single = 2
        Dim s1 As String = "z = " & UtilBase.FormatUnits(Level, DimensionalFiguresLibrary.dfLen, model.UnitskNcm, 4)
        Dim N As Single = 0
        Dim N1 As Single = 0
        Dim N2 As Single = 0
        Dim s2 As String
        ' The force label shows the sum of ProspectUpperForce over all blocks and is left empty
        ' when there are no blocks.
        If Blocks IsNot Nothing AndAlso Blocks.Count > 0 Then
            For Each b As SectionCutBlock In Blocks
                N += b.ProspectUpperForce
                N1 += b.N1
                N2 += b.N2
            Next
            s2 = "N = " & UtilBase.FormatUnits(N, DimensionalFiguresLibrary.dfForce, model.UnitskNcm, 4)
        Else
            s2 = ""
        End If
        ' Automatic width is the square ID cell of side h plus the measured width of the z label.
        If Width <= 0 Then
            Width = h + gr.MeasureString(s1, ft, 10000).Width
        End If
        ' Only a positive ID gets a filled ID cell; ID 0 gets an empty frame later, and only
        ' outside archive mode.
        If ID > 0 Then
            gr.FillRectangle(b1, x0 + dx, y, h - 2 * dx, h)
        End If
        gr.FillRectangle(b2, x0 + h, y, Width - h, h)
        Dim t As System.Drawing.Drawing2D.Matrix = gr.Transform
        ' Text is drawn in a local frame at the bar corner with y flipped, so it appears upright.
        ' The saved transform is restored and then disposed.
        gr.TranslateTransform(x0, y)
        gr.ScaleTransform(1, -1)
        If ID > 0 Then
            ' Shows the last two digits of the ID with zero padding: 7 becomes "07", 123 becomes
            ' "23".
            gr.DrawString(Right("00" & Trim(Str(ID)), 2), ft2, dObj.TextBrush, 0.5 * h, -0.5 * h, BaseMain.sfCenter)
        End If
        ' Without a force label the z label is centred vertically; otherwise z sits in the upper
        ' half and N in the lower half.
        If s2 = "" Then
            gr.DrawString(s1, ft, Brushes.Black, h, -0.5 * h, BaseMain.sfLeftCenter)
        Else
            gr.DrawString(s1, ft, Brushes.Black, h, -h, BaseMain.sfLeftUp)
            gr.DrawString(s2, ft, Brushes.Black, h, 0, BaseMain.sfLeftDown)
        End If
        gr.Transform = t
        t.Dispose()

        If Archive = False Then
            gr.DrawRectangle(p, x0 + h, y, Width - h, h)
            If ID = 0 Then
                UtilDrawing.Adopt(p, dObj.penVoidFrame, dObj.penVoidFrameRW, zf)
                gr.DrawRectangle(p, x0 + dx, y, h - 2 * dx, h)
            End If
        End If

        ' Buttons are placed 2 units below the bar: remove at its right end, and archive or
        ' unarchive centred under the ID cell. ID 0 offers archive, any other ID offers unarchive,
        ' and the hidden ones are marked not visible.
        If Archive = True Or Highlight = True Or allChecked = False Then
            If bRemove IsNot Nothing Then
                bRemove.Visible = True
                bRemove.Location.X = x0 + Width - bRemove.Width / zf
                bRemove.Location.Y = y + h + 2
                bRemove.Draw(gr, zf)
            End If
            If ID = 0 Then
                If bArchive IsNot Nothing Then
                    bArchive.Location.X = x0 + (h - bArchive.Width / zf) / 2
                    bArchive.Location.Y = y + h + 2
                    bArchive.Draw(gr, zf)
                    bArchive.Visible = True
                End If
                If bUnarchive IsNot Nothing Then
                    bUnarchive.Visible = False
                End If
            Else
                If bUnarchive IsNot Nothing Then
                    bUnarchive.Location.X = x0 + (h - bUnarchive.Width / zf) / 2
                    bUnarchive.Location.Y = y + h + 2
                    bUnarchive.Draw(gr, zf)
                    bUnarchive.Visible = True
                End If
                If bArchive IsNot Nothing Then
                    bArchive.Visible = False
                End If
            End If
        Else
            If bArchive IsNot Nothing Then bArchive.Visible = False
            If bUnarchive IsNot Nothing Then bUnarchive.Visible = False
            If bRemove IsNot Nothing Then bRemove.Visible = False
        End If
        ' This is reached only when Blocks is not Nothing; otherwise the earlier exit keeps the
        ' previous rectangle.
        BarPosition = New RectangleF(x0, y, Width, h)
    End Sub

    ''' <summary>
    ''' Matches by reference, not by value; Blocks must not be Nothing.
    ''' </summary>
    Public Function Contains(ByVal blk As SectionCutBlock) As Boolean
        For Each b As SectionCutBlock In Blocks
            If b Is blk Then
                Return True
            End If
        Next b
        Return False
    End Function

    Public Sub DoCheck()
        ' Does nothing if the cut was never processed.
        If Blocks IsNot Nothing Then
            For Each blk As SectionCutBlock In Blocks
                blk.DoCheck()
            Next
        End If
    End Sub

    ''' <summary>
    ''' Starts from the first block's checker and replaces it only when a later one is worse, so on
    ''' a tie the earlier block wins. Returns Nothing for an empty Blocks collection; Blocks must
    ''' not be Nothing.
    ''' </summary>
    Public Function GetWorstChecker() As OOPStressChecker
        Dim first As Boolean = True
        Dim WorstChecker As OOPStressChecker = Nothing
        For Each blk As SectionCutBlock In Blocks
            If first OrElse blk.Checker.IsWorstThan(WorstChecker) Then
                WorstChecker = blk.Checker
                first = False
            End If
        Next blk
        Return WorstChecker
    End Function

    ''' <summary>
    ''' Counts selected panels and bodies only, treating Nothing as zero; blocks are ignored, so a
    ''' cut emptied by a non-masonry early exit reports empty even if old blocks remain.
    ''' </summary>
    Public Function IsEmpty() As Boolean
        Dim n As Integer = 0
        If Panels IsNot Nothing Then n = Panels.Count
        If Bodies IsNot Nothing Then n = n + Bodies.Count
        If n = 0 Then
            Return True
        End If
        Return False
    End Function

    Public mark As Boolean ' used for details check
End Class
