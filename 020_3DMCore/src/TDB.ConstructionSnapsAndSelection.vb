' Sets up a drawing board's pens, brushes and fonts, and drives its construction aids and its base
' selection. On mouse movement, CheckGuidelines and CheckSnapPoints flag what lies under the
' cursor and fill the Highlighted* references; a highlighted snap point can also add automatic
' guidelines. Window selection reads the two corners of MouseLine and moves items into the
' Selected* collections, setting each item's Selected flag to match, and the Unselect, Select and
' Invert helpers keep that same pairing. The mode switches clear the elastic line, set MouseMode
' and resync the toolbar buttons. Many members are overridable hooks that do nothing or return
' neutral values here.
Imports System.Collections.Generic
Imports BaseLyr
Imports ThemeManagementUI
Imports System.Drawing.Drawing2D

#Disable Warning BC42105 ' La funzione non restituisce un valore su tutti i percorsi di codice
#Disable Warning BC42105 ' La funzione non restituisce un valore su tutti i percorsi di codice
#Disable Warning BC42105 ' La funzione non restituisce un valore su tutti i percorsi di codice
#Disable Warning BC42105 ' La funzione non restituisce un valore su tutti i percorsi di codice
#Disable Warning BC42105 ' La funzione non restituisce un valore su tutti i percorsi di codice
#Disable Warning BC42105 ' La funzione non restituisce un valore su tutti i percorsi di codice
#Disable Warning BC42105 ' La funzione non restituisce un valore su tutti i percorsi di codice
#Disable Warning BC42105 ' La funzione non restituisce un valore su tutti i percorsi di codice
Partial Public Class TDB
    Inherits TDBBase

    ''' <summary>
    ''' Scale handed to Axes.Draw and LocalAxes.Draw on every repaint; the full constructor sets it
    ''' to 10.
    ''' </summary>
    Public AxesScale As Single
    ''' <summary>
    ''' Supplies the display switches (ShowGuideLines, DirectionLinesOrtho, DirectionLinesAlign,
    ''' AutoGuideLines), the snap-button captions and the current units, so it must be assigned
    ''' before UpdateSnapButton or ConvertCoordinateContainerUnits run.
    ''' </summary>
    Public model As Model
    ''' <summary>
    ''' Current interaction mode, changed by the Set*Mode methods and mirrored on the toolbar by
    ''' UpdateMouseModeButtons; CheckSnapPoints lets a highlighted column pull in its snap points
    ''' only while this is Normal.
    ''' </summary>
    Public MouseMode As TDBMouseMode

    ''' <summary>
    ''' Builds a fully wired board, and the order of assignments matters. model and SnapButton are
    ''' set before UpdateSnapButton reads model.Model_Msg, and the collections exist before anything
    ''' walks them. SnapMode starts as Mandatory, both rulers sit at -50 with size 15, and
    ''' CreateDrawingObjects then builds pens and fonts. The selection, paste-format and
    ''' move-and-stretch buttons may be Nothing, because UpdateMouseModeButtons tests each one.
    ''' </summary>
    Public Sub New(model_ As Model, pb As ExPictureBox, selButton As ToolStripButton, pforButton As ToolStripButton, movestrButton As ToolStripButton, Optional SnapButton_ As ToolStripDropDownButton = Nothing)
        InvertedX = False
        HighlightedOrigin = False
        CohPoints = New Vector2FCollection
        AxesScale = 10.0
        model = model_
        SnapMode = TDBSnapMode.Mandatory
        Modified = False
        SelectionButton = selButton
        PasteFormatButton = pforButton
        MoveAndStretchButton = movestrButton
        SnapButton = SnapButton_
        XRulerPosition = -50.0
        YRulerPosition = -50.0
        RulerDimension = 15.0
        PictureBox = pb
        Axes = New TDBAxes(Me, True)
        LocalAxes = New TDBAxes(Me, False)
        Arrow = Nothing
        GuideLines = New TDBGuideLineCollection
        DirectionLines = New TDBDirectionLineCollection
        SnapPoints = New TDBSnapPointCollection
        ElasticLine = New TDBElasticLine(Me, False)
        MouseLine = New TDBMouseLine(Me)
        SelectedHGuideLines = New TDBGuideLineCollection
        SelectedVGuideLines = New TDBGuideLineCollection
        SelectedPoints = New TDBSnapPointCollection
        DrawingTools = New TDBDrawingToolCollection
        ExtendState = ExtendStateType.OtherMode
        Undoing = False
        UpdateSnapButton()
        CreateDrawingObjects()
        EditedPlanLines = New TDBPlanLineCollection
    End Sub

    ''' <summary>
    ''' Builds only pens, brushes and fonts: model, PictureBox and every collection stay Nothing, so
    ''' methods that walk GuideLines or SnapPoints, or that read the view scale, need the full
    ''' constructor.
    ''' </summary>
    Public Sub New()
        CreateDrawingObjects()
    End Sub

    ''' <summary>
    ''' Creates every pen and brush and copies each pen's starting width into its matching RW field.
    ''' Adopt later sets Pen.Width to that RW value divided by the view's ScaleFactor, so widths
    ''' stay constant on screen, and because the RW copy is used, repeated Adopt calls never
    ''' compound. The reference font sizes are set first because ResizeFonts multiplies them.
    ''' </summary>
    Public Sub CreateDrawingObjects()

        StandardFontReferenceSize = 10
        IDFontReferenceSize = 14
        IDFontSReferenceSize = 12
        IDFontXSReferenceSize = 10
        IDFontXXSReferenceSize = 8
        ResizeFonts(1)

        WhiteBrush = New SolidBrush(Color.White)
        NoFormatBrush = New SolidBrush(Color.Gray)
        IDBrush = New SolidBrush(Color.Black)
        IDBrush2 = New SolidBrush(Color.Blue)
        IDCircleBackgroundBrush = New SolidBrush(Color.Gray)
        IDCircleSelBackgroundBrush = New SolidBrush(Color.Red)
        IDCircleHighBackgroundBrush = New SolidBrush(Color.Black)
        IDCircleTextBrush = New SolidBrush(Color.White)
        ArrowBrush = New SolidBrush(Color.FromArgb(100, Color.Gray))

        EdgeNormalPen = New Pen(Color.Black)
        EdgeNormalPenRW = EdgeNormalPen.Width
        EdgeNormalPen.DashStyle = DashStyle.Dash
        EdgeHighlightedPen = New Pen(Color.Yellow, 10.0F)
        EdgeHighlightedPenRW = EdgeHighlightedPen.Width
        EdgeHighlightedBoldPen = New Pen(Color.Yellow, 20.0F)
        EdgeHighlightedBoldPenRW = EdgeHighlightedBoldPen.Width
        EdgeBoldPen = New Pen(Color.Black, 10.0F)
        EdgeBoldPenRW = EdgeBoldPen.Width
        EdgeOnWallPen = New Pen(Color.BlueViolet, 10.0F)
        EdgeOnWallPenRW = EdgeOnWallPen.Width
        EdgeOnWallLoadedPen = New Pen(Color.Red, 10.0F)
        EdgeOnWallLoadedPenRW = EdgeOnWallLoadedPen.Width
        SnapPointNormalPen = New Pen(Color.CadetBlue)
        SnapPointNormalPenRW = SnapPointNormalPen.Width
        SnapPointNormalPenX = New Pen(Color.Gray, 3)
        SnapPointNormalPenXRW = SnapPointNormalPenX.Width
        SnapPointNormalBrush = New SolidBrush(Color.Gray)
        SnapPointHighlightedPen = New Pen(Color.CadetBlue)
        SnapPointHighlightedPenRW = SnapPointHighlightedPen.Width
        SnapPointHighlightedPenX = New Pen(Color.Red, 3)
        SnapPointHighlightedPenXRW = SnapPointHighlightedPenX.Width
        SnapPointHighlightedBrush = New SolidBrush(Color.Red)
        SnapPointSelectedPen = New Pen(Color.Red)
        SnapPointSelectedPenRW = SnapPointSelectedPen.Width
        SnapPointSelectedPenX = New Pen(Color.Magenta, 3)
        SnapPointSelectedPenXRW = SnapPointSelectedPenX.Width
        SnapPointSelectedBrush = New SolidBrush(Color.Magenta)
        PointNormalPen = New Pen(Color.CadetBlue)
        PointNormalPenRW = PointNormalPen.Width
        PointNormalBrush = New SolidBrush(Color.Gray)
        ClipboardBasePointNormalPen = New Pen(Color.DarkGray)
        ClipboardBasePointNormalPenRW = ClipboardBasePointNormalPen.Width
        ClipboardBasePointNormalBrush = New SolidBrush(Color.LightGray)
        CohPointNormalPen = New Pen(Color.Red, 5)
        CohPointNormalPenRW = CohPointNormalPen.Width
        ' Dark gray at alpha 75 of 255, so shaded regions let what lies beneath show through.
        ShadedRegionBrush = New SolidBrush(Color.FromArgb(75, Color.DarkGray.R, Color.DarkGray.G, Color.DarkGray.B))
        ShadedGroundBrush = New SolidBrush(Color.DarkKhaki)

        GuideLineNormalPen = New Pen(Color.Gray)
        GuideLineNormalPenRW = GuideLineNormalPen.Width
        GuideLineNormalPen.DashStyle = DashStyle.Dash
        GuideLineWallPen = New Pen(Color.Brown, 2.0F)
        GuideLineWallPenRW = GuideLineWallPen.Width
        GuideLineWallPen.DashStyle = DashStyle.Solid
        GuideLineTempPen = New Pen(Color.LightBlue)
        GuideLineTempPenRW = GuideLineTempPen.Width
        ' The three gradient pens fade in alpha (180, 100, 50) and take 0.8, 0.6 and 0.4 of the
        ' base temporary pen's reference width; with the default 1-pixel pen those widths are 0.8,
        ' 0.6 and 0.4.
        GuideLineTempGradient1Pen = New Pen(Color.FromArgb(180, Color.LightBlue.R, Color.LightBlue.G, Color.LightBlue.B))
        GuideLineTempPenGradient1RW = GuideLineTempPen.Width * 0.8
        GuideLineTempGradient2Pen = New Pen(Color.FromArgb(100, Color.LightBlue.R, Color.LightBlue.G, Color.LightBlue.B))
        GuideLineTempPenGradient2RW = GuideLineTempPen.Width * 0.6
        GuideLineTempGradient3Pen = New Pen(Color.FromArgb(50, Color.LightBlue.R, Color.LightBlue.G, Color.LightBlue.B))
        GuideLineTempPenGradient3RW = GuideLineTempPen.Width * 0.4
        GuideLineCutterPen = New Pen(Color.Green)
        GuideLineCutterPenRW = GuideLineCutterPen.Width
        GuideLineHighlightedPen = New Pen(Color.Yellow, 5)
        GuideLineHighlightedPenRW = GuideLineHighlightedPen.Width
        GuideLineSelectedPen = New Pen(Color.Red, 3)
        GuideLineSelectedPenRW = GuideLineSelectedPen.Width
        GuideLineSelectedPen.DashStyle = DashStyle.Dash
        GuideLineSelectedCutterPen = New Pen(Color.Green, 3)
        GuideLineSelectedCutterPenRW = GuideLineSelectedCutterPen.Width

        DirectionLinePen = New Pen(Color.Pink)
        DirectionLinePenRW = DirectionLinePen.Width
        ' Same fading scheme as the temporary guideline pens but in pink; the Alt set below
        ' repeats the same colours with a dashed style.
        DirectionLineGradient1Pen = New Pen(Color.FromArgb(180, Color.Pink.R, Color.Pink.G, Color.Pink.B))
        DirectionLinePenGradient1RW = DirectionLinePen.Width * 0.8
        DirectionLineGradient2Pen = New Pen(Color.FromArgb(100, Color.Pink.R, Color.Pink.G, Color.Pink.B))
        DirectionLinePenGradient2RW = DirectionLinePen.Width * 0.6
        DirectionLineGradient3Pen = New Pen(Color.FromArgb(50, Color.Pink.R, Color.Pink.G, Color.Pink.B))
        DirectionLinePenGradient3RW = DirectionLinePen.Width * 0.4
        DirectionLinePenAlt = New Pen(Color.Pink)
        DirectionLinePenAlt.DashStyle = Drawing2D.DashStyle.Dash
        DirectionLineGradient1PenAlt = New Pen(Color.FromArgb(180, Color.Pink.R, Color.Pink.G, Color.Pink.B))
        DirectionLineGradient1PenAlt.DashStyle = Drawing2D.DashStyle.Dash
        DirectionLineGradient2PenAlt = New Pen(Color.FromArgb(100, Color.Pink.R, Color.Pink.G, Color.Pink.B))
        DirectionLineGradient2PenAlt.DashStyle = Drawing2D.DashStyle.Dash
        DirectionLineGradient3PenAlt = New Pen(Color.FromArgb(50, Color.Pink.R, Color.Pink.G, Color.Pink.B))
        DirectionLineGradient3PenAlt.DashStyle = Drawing2D.DashStyle.Dash

        AutoTimedGuideLinePen = New Pen(Color.LightBlue)
        AutoTimedGuidelinePenRW = AutoTimedGuideLinePen.Width
        AutoTimedGuideLinePen.DashStyle = Drawing2D.DashStyle.DashDotDot

        AutoTimedDirectionLinePen = New Pen(Color.Pink)
        AutoTimedDirectionLinePenRW = AutoTimedDirectionLinePen.Width
        AutoTimedDirectionLinePen.DashStyle = Drawing2D.DashStyle.DashDotDot

        RefLineNormalPen = New Pen(Color.DarkCyan, 1.0F)
        RefLineNormalPenRW = RefLineNormalPen.Width
        RefLineLockedPen = New Pen(Color.DarkGreen, 1.0F)
        RefLineLockedPenRW = RefLineLockedPen.Width
        RefLineSelectedPen = New Pen(Color.Blue, 2.0F)
        RefLineSelectedPenRW = RefLineSelectedPen.Width
        RefLineHighlightedPen = New Pen(Color.Yellow, 8.0F)
        RefLineHighlightedPenRW = RefLineHighlightedPen.Width

        MeshLinkNormalPen = New Pen(Color.DarkCyan, 3.0F)
        MeshLinkNormalPen.DashStyle = DashStyle.Dash
        MeshLinkNormalPenRW = MeshLinkNormalPen.Width
        MeshLinkErrorPen = New Pen(Color.Red, 3.0F)
        MeshLinkErrorPen.DashStyle = DashStyle.Dash
        MeshLinkErrorPenRW = MeshLinkErrorPen.Width
        MeshLinkSelectedPen = New Pen(Color.Blue, 4.0F)
        MeshLinkSelectedPenRW = MeshLinkSelectedPen.Width
        MeshLinkHighlightedPen = New Pen(Color.Yellow, 12.0F)
        MeshLinkHighlightedPenRW = MeshLinkHighlightedPen.Width
        MeshLinkNormalBrush = New SolidBrush(Color.DarkCyan)
        MeshLinkErrorBrush = New SolidBrush(Color.Red)
        MeshLinkSelectedBrush = New SolidBrush(Color.Blue)
        MeshLinkHighlightedBrush = New SolidBrush(Color.Yellow)

        MeshDividerLineNormalPen = New Pen(Color.Red, 5)
        MeshDividerLineNormalPen.DashStyle = DashStyle.Dash
        MeshDividerLineNormalPenRW = MeshDividerLineNormalPen.Width
        MeshDividerLineSelectedPen = New Pen(Color.Pink, 7)
        MeshDividerLineSelectedPen.DashStyle = DashStyle.Dash
        MeshDividerLineSelectedPenRW = MeshDividerLineSelectedPen.Width
        MeshDividerLineHighlightedPen = New Pen(Color.Yellow, 15)
        MeshDividerLineHighlightedPenRW = MeshDividerLineHighlightedPen.Width

        PointLoadNormalPen = New Pen(Color.DarkGray, 3.0F)
        PointLoadNormalPen.DashStyle = DashStyle.Dash
        PointLoadNormalPenRW = PointLoadNormalPen.Width
        PointLoadErrorPen = New Pen(Color.Red, 3.0F)
        PointLoadErrorPen.DashStyle = DashStyle.Dash
        PointLoadErrorPenRW = PointLoadErrorPen.Width
        PointLoadSelectedPen = New Pen(Color.Brown, 4.0F)
        PointLoadSelectedPenRW = PointLoadSelectedPen.Width
        PointLoadHighlightedPen = New Pen(Color.Orange, 12.0F)
        PointLoadHighlightedPenRW = PointLoadHighlightedPen.Width
        PointLoadNormalBrush = New SolidBrush(Color.DarkCyan)
        PointLoadNormalBrushAlt = New SolidBrush(Color.DarkGray)
        PointLoadErrorBrush = New SolidBrush(Color.Red)
        PointLoadSelectedBrush = New SolidBrush(Color.Brown)
        PointLoadHighlightedBrush = New SolidBrush(Color.Orange)

        ElasticLineNormalPen = New Pen(Color.Brown, 2)
        ElasticLineNormalPenRW = ElasticLineNormalPen.Width
        ElasticLineOffsetPen = New Pen(Color.Gray, 1)
        ElasticLineOffsetPenRW = ElasticLineOffsetPen.Width
        ElasticLineRotationPen = New Pen(Color.Blue, 2)
        ElasticLineRotationPenRW = ElasticLineNormalPen.Width
        ElasticLineNormalBrush = New SolidBrush(Color.FromArgb(120, 120, 100, 100))
        ElasticLineRotationBrush = New SolidBrush(Color.FromArgb(80, Color.LightSkyBlue))

        MouseLinePenNormal = New Pen(Color.Chocolate, 3)
        MouseLinePenNormalRW = MouseLinePenNormal.Width
        MouseLinePenOffset = New Pen(Color.Chocolate, 1)
        MouseLinePenOffsetRW = MouseLinePenOffset.Width
        MouseLineBrushOffset = New SolidBrush(Color.FromArgb(100, Color.Pink.R, Color.Pink.G, Color.Pink.B))
        MouseLinePenDimension = New Pen(Color.Gray, 1)
        MouseLinePenDimensionRW = MouseLinePenDimension.Width
        MouseLinePenDimensionTick = New Pen(Color.Gray, 3)
        MouseLinePenDimensionTickRW = MouseLinePenDimensionTick.Width
        MouseLinePenIntersect = New Pen(Color.Green, 1)
        MouseLinePenIntersect.DashStyle = DashStyle.Dash
        MouseLinePenIntersectRW = MouseLinePenIntersect.Width
        MouseLinePenContain = New Pen(Color.DarkCyan, 1)
        MouseLinePenContainRW = MouseLinePenIntersect.Width
        MouseLineFontBrush = New SolidBrush(Color.Gray)

        AxisMainZBrushHighlighted = New SolidBrush(Color.FromArgb(100, Color.Yellow))
        AxisMainZPen = New Pen(Color.DarkGreen)
        AxisMainZPenRW = AxisMainZPen.Width
        AxisOtherXBrush = New SolidBrush(Color.FromArgb(100, Color.Gray))
        AxisOtherYBrush = New SolidBrush(Color.FromArgb(100, Color.Gray))
        AxisOtherZBrush = New SolidBrush(Color.FromArgb(100, Color.DarkGray))
        AxisOtherZPen = New Pen(Color.Black)
        AxisOtherZPenRW = AxisOtherZPen.Width

        FrameNormalPen = New Pen(Color.Blue, 10.0F)
        FrameNormalPenRW = FrameNormalPen.Width
        FrameFinishmentNormalPen = New Pen(Color.Black, 10.0F)
        FrameFinishmentNormalPenRW = FrameFinishmentNormalPen.Width
        FrameSelectedPen = New Pen(Color.LightBlue, 10.0F)
        FrameSelectedPenRW = FrameSelectedPen.Width
        FrameHighlightedPen = New Pen(Color.Yellow, 15.0F)
        FrameHighlightedPenRW = FrameHighlightedPen.Width
        FrameReleasePen = New Pen(Color.Gray, 4.0F)
        FrameReleasePenRW = FrameReleasePen.Width
        FrameOrthNormalPen = New Pen(Color.Blue, 10.0F)
        FrameOrthNormalPenRW = FrameOrthNormalPen.Width
        FrameOrthNormalPen.DashStyle = DashStyle.Dot
        FrameOrthNormalPen2 = New Pen(Color.LightGray, 10.0F)
        FrameOrthNormalPen2RW = FrameOrthNormalPen2.Width
        FrameOrthNormalPen2.DashStyle = DashStyle.Solid
        FrameMeshBrush = New SolidBrush(Color.Yellow)
        FrameMeshVoidBrush = New SolidBrush(Color.LightYellow)
        FrameMeshPen = New Pen(Color.Black)
        FrameMeshPenRW = FrameMeshPen.Width
        FrameAttachInPlaneBrush = New SolidBrush(Color.SkyBlue)
        FrameAttachOutPlaneBrush = New SolidBrush(Color.DarkBlue)
        FrameAttachOutPlanePen = New Pen(Color.DarkBlue, 2.0F)
        FrameAttachOutPlanePenRW = FrameAttachOutPlanePen.Width

        WBFoundationNormalPen = New Pen(Color.Black, 1.0F)
        WBFoundationNormalPenRW = WBFoundationNormalPen.Width
        WBFoundationSelectedPen = New Pen(Color.LightCyan, 6.0F)
        WBFoundationSelectedPenRW = WBFoundationSelectedPen.Width
        WBFoundationHighlightedPen = New Pen(Color.Yellow, 12.0F)
        WBFoundationHighlightedPenRW = WBFoundationHighlightedPen.Width
        WBFoundationDifferPen = New Pen(Color.OrangeRed, 6.0F)
        WBFoundationDifferPenRW = WBFoundationDifferPen.Width
        WBFoundationNormalBrush = New SolidBrush(Color.Gray)
        WBFoundationSelectedBrush = New SolidBrush(Color.Yellow)
        WBSubFoundationNormalBrush = New SolidBrush(Color.Brown)
        WBSubFoundationSelectedBrush = New SolidBrush(Color.Yellow)
        ' Hatch brushes, not solid ones: they fit these Brush fields but must not go through
        ' Adopt(Brush), whose cast to SolidBrush would throw.
        WBSubFoundationRigidNormalBrush = New HatchBrush(HatchStyle.ForwardDiagonal, Color.Black, Color.Brown)
        WBSubFoundationRigidSelectedBrush = New HatchBrush(HatchStyle.ForwardDiagonal, Color.Black, Color.Yellow)

        FloorMeshPointPen = New Pen(Color.Red, 20.0F)
        FloorMeshPointPenRW = FloorMeshPointPen.Width

        PointLoadBrush1 = New SolidBrush(Color.FromArgb(100, Color.Red))
        PointLoadBrush2 = New SolidBrush(Color.FromArgb(100, Color.Green))
        PointLoadBrush3 = New SolidBrush(Color.FromArgb(100, Color.Black))

        ' Assigned through the overridable property, so a subclass override of the setter already
        ' runs here while the object is still being constructed.
        ColorCriterion = ColorCriteria.None
        HighlightWithMouse = True
        ' With an empty legend and empty notes, DrawUntransformed paints nothing until notes text
        ' or legend items are added.
        Legend = New VLegend
        VisualizationNotes = ""
        HideLegendAndNotes = False

        GLTextBrush = New SolidBrush(Color.Gray)
        GLTextSelectedBrush = New SolidBrush(Color.Red)

    End Sub

    ''' <summary>
    ''' Backing store of ColorCriterion; it is public, so writing it directly bypasses any override
    ''' of the property setter.
    ''' </summary>
    Public ColorCriterion_ As ColorCriteria
    Public ThirdPartyColorCriterionModel As ThirdPartyModel
    Public ThirdPartyColorCriterion As Integer

    Public HighlightWithMouse As Boolean ' If TRUE it is IDRIS, if FALSE it is WAX

    ''' <summary>
    ''' The base getter and setter only read and write ColorCriterion_; subclasses may override
    ''' both.
    ''' </summary>
    Public Overridable Property ColorCriterion As ColorCriteria
        Get
            Return ColorCriterion_
        End Get
        Set(value As ColorCriteria)
            ColorCriterion_ = value
        End Set
    End Property

    ''' <summary>
    ''' Identifies the board kind; the base returns BaseClass, while TDBType also lists Wall and
    ''' Plan.
    ''' </summary>
    Public Overridable Function [Type]() As TDBType
        Return TDBType.BaseClass
    End Function

    ''' <summary>
    ''' Refreshes guideline and direction-line highlighting for the cursor at (x, y). The three
    ''' references are cleared first, so only lines found near this position survive. When several
    ''' lines of one orientation are within reach, each gets its Highlighted flag but the reference
    ''' keeps the last one in collection order. A horizontal and a vertical line can be held
    ''' together, and GetHighlightedPoint turns that pair into a crossing point.
    ''' </summary>
    Public Sub CheckGuidelines(x As Single, y As Single)
        HighlightedHGuideLine = Nothing
        HighlightedVGuideLine = Nothing
        HighlightedDirectionLine = Nothing
        ' With guidelines hidden every flag is dropped first, though the loop below can set flags
        ' again when SnapGuideLine is on.
        If Not model.ShowGuideLines Then
            For Each gl As TDBGuideLine In GuideLines
                gl.Highlighted = False
            Next
        End If
        ' With guideline snapping off neither loop runs: the lines' Highlighted flags keep their
        ' previous values while the three references stay Nothing.
        If SnapSettings.SnapGuideLine Then
            For Each gl As TDBGuideLine In GuideLines
                ' And binds tighter than Or, so permanent guidelines are always tested and
                ' temporary ones only while DirectionLinesOrtho is set; any other line is
                ' unflagged.
                If gl.Temp And model.DirectionLinesOrtho Or Not gl.Temp Then
                    ' The tolerance 5 is passed to IsPointNear, which defines its units.
                    If gl.IsPointNear(x, y, 5) Then
                        gl.Highlighted = True
                        If gl.Horizontal Then
                            HighlightedHGuideLine = gl
                        Else
                            HighlightedVGuideLine = gl
                        End If
                    Else
                        gl.Highlighted = False
                    End If
                Else
                    gl.Highlighted = False
                End If
            Next
            ' Direction lines are tested only while DirectionLinesAlign is on; otherwise each one
            ' is unflagged.
            If model.DirectionLinesAlign Then
                For Each dl As TDBDirectionLine In DirectionLines
                    If dl.IsPointNear(x, y) Then
                        HighlightedDirectionLine = dl
                        dl.Highlighted = True
                    Else
                        dl.Highlighted = False
                    End If
                Next
            Else
                For Each dl As TDBDirectionLine In DirectionLines
                    dl.Highlighted = False
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Picks at most one highlighted snap point for (x, y) in two passes: elastic-line vertices
    ''' first, then midpoints, reference vertices, intersections, vertices and temp points. The
    ''' first eligible match wins, and every later eligible point is unflagged, so an elastic vertex
    ''' beats any point of the second pass. Each win also calls StartAutoGuideline at that point.
    ''' Points whose type is switched off in SnapSettings are skipped and keep their old flag.
    ''' </summary>
    Public Sub CheckSnapPoints(x As Single, y As Single)
        HighlightedSnapPoint = Nothing
        Dim sp As TDBSnapPoint
        If SnapSettings.SnapElasticLine Then
            For i As Integer = 0 To SnapPoints.Count - 1
                sp = SnapPoints.TDBSnapPointCollection(i)
                ' A snap point whose Point is the same object as HookedPoint is skipped and its
                ' flag left as it was, so the point held by the mouse is never offered as its own
                ' snap target.
                If sp.Type = TDBSnapPoint.SnapPointTypes.ElasticLineVertex And SnapSettings.SnapElasticLine And sp.Point IsNot HookedPoint Then
                    ' AndAlso binds tighter than OrElse. In Normal mode a point owned by a
                    ' highlighted column wins even when IsPointNear would fail; otherwise the
                    ' cursor must be near. Example: with the cursor inside a highlighted column,
                    ' that column's corner snap point is chosen even if the corner lies well
                    ' outside the pick tolerance.
                    If HighlightedSnapPoint Is Nothing And (MouseMode = TDBMouseMode.Normal AndAlso sp.Obj IsNot Nothing AndAlso sp.Obj.Type() = TDBObject.TDBObjectType.Column AndAlso sp.Obj.Highlighted OrElse sp.IsPointNear(x, y)) Then
                        sp.Highlighted = True
                        StartAutoGuideline(sp.x, sp.y)
                        HighlightedSnapPoint = sp
                    Else
                        sp.Highlighted = False
                    End If
                End If
            Next
        End If
        If SnapSettings.SnapMidPoint Or SnapSettings.SnapVertex Or SnapSettings.SnapRefVertex Or SnapSettings.SnapIntersection Then
            For i As Integer = 0 To SnapPoints.Count - 1
                sp = SnapPoints.TDBSnapPointCollection(i)
                ' Temp points have no switch of their own and are eligible whenever this pass
                ' runs; the pass runs only if at least one of the four switches is on.
                If sp.Type = TDBSnapPoint.SnapPointTypes.MidPoint And SnapSettings.SnapMidPoint Or sp.Type = TDBSnapPoint.SnapPointTypes.RefVertex And SnapSettings.SnapRefVertex Or sp.Type = TDBSnapPoint.SnapPointTypes.Intersection And SnapSettings.SnapIntersection Or sp.Type = TDBSnapPoint.SnapPointTypes.Vertex And SnapSettings.SnapVertex Or sp.Type = TDBSnapPoint.SnapPointTypes.Temp Then
                    If HighlightedSnapPoint Is Nothing And (MouseMode = TDBMouseMode.Normal AndAlso sp.Obj IsNot Nothing AndAlso sp.Obj.Type() = TDBObject.TDBObjectType.Column AndAlso sp.Obj.Highlighted OrElse sp.IsPointNear(x, y)) Then
                        sp.Highlighted = True
                        StartAutoGuideline(sp.x, sp.y)
                        HighlightedSnapPoint = sp
                    Else
                        sp.Highlighted = False
                    End If
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' When model.AutoGuideLines is on, adds a pair of guidelines through the given point, one
    ''' built from y and one from x, with captions from the language dictionary. No existing line at
    ''' the same place is checked, so repeated calls stack exact duplicates, which PurgeGuidelines
    ''' can remove.
    ''' </summary>
    Public Overridable Sub StartAutoGuideline(x As Single, y As Single)
        If model.AutoGuideLines Then
            Dim gl As New TDBGuideLine(Me, True, y, lang3dm.Language.GetFromDictionary("TDB", "TDB_Msg001"), True, True)
            GuideLines.Add(gl, False)
            gl = New TDBGuideLine(Me, False, x, lang3dm.Language.GetFromDictionary("TDB", "TDB_Msg002"), True, True)
            GuideLines.Add(gl, False)
        End If
    End Sub

    ''' <summary>
    ''' Removes every temporary aid: guidelines with Temp set, all direction lines whatever their
    ''' kind, Temp snap points and the mouse line. Guidelines are walked backwards so that
    ''' index-based removal skips nothing. Example: with Temp lines at indexes 1 and 3 of four,
    ''' index 3 goes first, so index 1 still names the same line when its turn comes.
    ''' </summary>
    Public Sub RemoveTemps()
        For i As Integer = GuideLines.Count - 1 To 0 Step -1
            If GuideLines.WBGuideLineCollection(i).Temp Then
                GuideLines.Remove(i)
            End If
        Next
        DirectionLines.Clear()
        RemoveSnaps(TDBSnapPoint.SnapPointTypes.Temp)
        MouseLine.Unset()
    End Sub

    ''' <summary>
    ''' Walks from the end so that Remove(i) shifts only entries already visited; a forward walk
    ''' would skip the element that follows each removed one.
    ''' </summary>
    Public Sub RemoveSnaps(ty As TDBSnapPoint.SnapPointTypes)
        For i As Integer = SnapPoints.Count - 1 To 0 Step -1
            If SnapPoints.TDBSnapPointCollection(i).Type = ty Then
                SnapPoints.Remove(i)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Empties the elastic polyline and then every temporary aid, mouse line included.
    ''' </summary>
    Public Sub RemoveElasticLine()
        ElasticLine.Clear()
        RemoveTemps()
    End Sub

    ''' <summary>
    ''' Counts guidelines of both orientations and selected points only.
    ''' </summary>
    Public Overridable Function SelectionCount() As Integer
        Return SelectedHGuideLines.Count + SelectedVGuideLines.Count + SelectedPoints.Count
    End Function

    Public Overridable Sub AddRefPoints(Name As String, points As TDBPointCollection)
    End Sub

    ''' <summary>
    ''' Adds a RefVertex snap point offset by (x, y) from the last elastic-line vertex, or from the
    ''' origin when the elastic line is empty. Example: last vertex (100, 50) and offset (20, -10)
    ''' give a snap point at (120, 40).
    ''' </summary>
    Public Sub AddXYRelativeSnap(x As Single, y As Single)
        Dim x0, y0 As Single
        If ElasticLine.Points.Count = 0 Then
            x0 = 0
            y0 = 0
        Else
            Dim last As TDBPoint = ElasticLine.Points.TDBPointCollection(ElasticLine.Points.Count - 1)
            x0 = last.x
            y0 = last.y
        End If
        SnapPoints.Add(New TDBSnapPoint(Me, x0 + x, y0 + y, TDBSnapPoint.SnapPointTypes.RefVertex, Nothing))
    End Sub

    ''' <summary>
    ''' Polar version: an is in degrees, measured from the +x axis towards +y, and is converted to
    ''' radians before Sin and Cos. Example: from (0, 0) with d = 10 and an = 90, cos is about zero
    ''' and sin is 1, so the snap point lands at about (0, 10). The base point follows the same rule
    ''' as AddXYRelativeSnap.
    ''' </summary>
    Public Sub AddPolarRelativeSnap(d As Single, an As Single)
        Dim angle As Single = an / 180 * Math.PI
        Dim sinA As Single = Math.Sin(angle)
        Dim cosA As Single = Math.Cos(angle)
        Dim x0, y0 As Single
        If ElasticLine.Points.Count = 0 Then
            x0 = 0
            y0 = 0
        Else
            Dim last As TDBPoint = ElasticLine.Points.TDBPointCollection(ElasticLine.Points.Count - 1)
            x0 = last.x
            y0 = last.y
        End If
        SnapPoints.Add(New TDBSnapPoint(Me, x0 + d * cosA, y0 + d * sinA, TDBSnapPoint.SnapPointTypes.RefVertex, Nothing))
    End Sub

    ''' <summary>
    ''' Called by SetModified unless DoNotRecalc is set; the base version does nothing.
    ''' </summary>
    Public Overridable Sub UpdateSnaps()
    End Sub

    Public Overridable Sub AddTempSnapPoints(gl As TDBGuideLine)
    End Sub

    Public Overridable Sub AddTempSnapPoints(dl As TDBDirectionLine)
    End Sub

    ''' <summary>
    ''' Removes each listed guideline from GuideLines, and lines not found are ignored. The
    ''' Selected* collections are not touched, so callers removing a selection must clear those
    ''' lists as well.
    ''' </summary>
    Public Overridable Sub RemoveGuideLines(gc As TDBGuideLineCollection)
        For Each gl As TDBGuideLine In gc
            RemoveGuideLine(gl, False)
        Next
    End Sub

    ''' <summary>
    ''' Removes each listed snap point; RemoveSnapPoint shows one error box for every point missing
    ''' from SnapPoints.
    ''' </summary>
    Public Sub RemovePoints(pc As TDBSnapPointCollection)
        For Each sp As TDBSnapPoint In pc
            RemoveSnapPoint(sp)
        Next
    End Sub

    ''' <summary>
    ''' Looks the line up with Find and removes it by index; an absent line (negative index) is
    ''' ignored silently.
    ''' </summary>
    Public Sub RemoveGuideLine(g As TDBGuideLine, Optional DoNotUpdate As Boolean = False)
        Dim index As Integer = GuideLines.Find(g, False)
        If index >= 0 Then
            GuideLines.Remove(index)
        End If
    End Sub

    ''' <summary>
    ''' Unlike RemoveGuideLine, a point not found in SnapPoints raises an exclamation message box
    ''' instead of passing silently.
    ''' </summary>
    Public Overridable Sub RemoveSnapPoint(p As TDBSnapPoint)
        Dim index As Integer = SnapPoints.Find(p)
        If index >= 0 Then
            SnapPoints.Remove(index)
            Return
        End If
        ShowMessage.CustomBoxMsgs("TDB_err", MsgBoxStyle.Exclamation, "3DMacro")
    End Sub

    ''' <summary>
    ''' If a wait form was flagged to stop, pumps Windows messages until it is hidden or its thread
    ''' ends, then resets the flag, so the wait window is gone before highlighting continues. It
    ''' then sets HighlightedSelectableObject to the last object in SelectableObjects whose interior
    ''' holds p, or Nothing when none does.
    ''' </summary>
    Public Overridable Sub MouseMoveChecks(p As Vector2F, pUnsnapped As TDBPoint)
        If FormWait.StopFrmWait And FormWait.frmWait IsNot Nothing Then
            While FormWait.frmWait.Visible And FormWait.FormWaitThread.IsAlive
                Application.DoEvents()
            End While
            FormWait.StopFrmWait = False
        End If
        HighlightedSelectableObject = Nothing
        For Each so As SelectableObject In SelectableObjects
            If so.IsInterior(p) Then
                HighlightedSelectableObject = so
            End If
        Next
    End Sub

    ''' <summary>
    ''' Shows the point and guideline count entries only when their count exceeds zero, and the
    ''' three create-guideline entries only while a snap point is highlighted. The helpers only ever
    ''' raise show to True and never lower it, so the caller must start it at False and can read it
    ''' afterwards to decide whether the menu has anything to show.
    ''' </summary>
    Public Overridable Sub ContextMenuEditChecks(CMEdit As ContextMenuStrip, ByRef show As Boolean)
        ShowMenuItemCount(CMEdit, "Punti0ToolStripMenuItem", SelectedPoints.Count, show, 0, "")
        ShowMenuItem(CMEdit, "CreaLineaGuidaToolStripMenuItem", HighlightedSnapPoint IsNot Nothing, show)
        ShowMenuItem(CMEdit, "CreaLineaGuidaVerticaleToolStripMenuItem", HighlightedSnapPoint IsNot Nothing, show)
        ShowMenuItem(CMEdit, "CreaLineeGuidaToolStripMenuItem", HighlightedSnapPoint IsNot Nothing, show)
        ShowMenuItemCount(CMEdit, "LineeGuidaToolStripMenuItem", SelectedHGuideLines.Count, show, 0, "")
        ShowMenuItemCount(CMEdit, "LineeGuidaVerticali0ToolStripMenuItem", SelectedVGuideLines.Count, show, 0, "")
    End Sub

    ''' <summary>
    ''' Finds the item anywhere in the menu tree through FindMenuItem, sets its Visible and raises
    ''' Show when it becomes visible; a missing item changes nothing. Returns Show, possibly
    ''' updated.
    ''' </summary>
    Protected Function ShowMenuItem(CMEdit As ContextMenuStrip, MenuItem As String, Visible As Boolean, ByRef Show As Boolean) As Boolean
        Dim item As ToolStripMenuItem = FindMenuItem(MenuItem, CMEdit.Items)
        If item IsNot Nothing Then
            item.Visible = Visible
            If Visible Then
                Show = True
            End If
        End If
        Return Show
    End Function

    ''' <summary>
    ''' Depth-first search by Name through items and their drop-down children. It returns the first
    ''' match in menu order, or Nothing if there is none. Separators and other items that are not
    ''' menu items are neither matched nor searched.
    ''' </summary>
    Public Function FindMenuItem(MenuItemName As String, Items As ToolStripItemCollection) As ToolStripMenuItem
        For Each item As ToolStripItem In Items
            If TypeOf item Is ToolStripMenuItem Then
                If item.Name = MenuItemName Then
                    Return CType(item, ToolStripMenuItem)
                End If
                If CType(item, ToolStripMenuItem).DropDown IsNot Nothing Then
                    Dim found As ToolStripMenuItem = FindMenuItem(MenuItemName, CType(item, ToolStripMenuItem).DropDown.Items)
                    If found IsNot Nothing Then
                        Return found
                    End If
                End If
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Shows the item only when Number &gt; Comparison. Unlike ShowMenuItem, Items.Find with False
    ''' searches only the top level of the strip, and only the first match is used. Without
    ''' CustomString the caption keeps the text before its first '(' and gets the count appended:
    ''' 'Punti (3)' with Number 7 becomes 'Punti (7)'. The caption must already contain '(' because
    ''' InStr returning 0 would pass -1 to Left. Str puts a leading space before positive numbers,
    ''' which Trim removes.
    ''' </summary>
    Protected Function ShowMenuItemCount(CMEdit As ContextMenuStrip, MenuItem As String, Number As Integer, ByRef Show As Boolean, Optional Comparison As Integer = 0, Optional CustomString As String = "") As Boolean
        Dim text As String
        Dim items As ToolStripItem() = CMEdit.Items.Find(MenuItem, False)
        If items.Length > 0 Then
            If Number > Comparison Then
                Show = True
                If CustomString = "" Then
                    text = items(0).Text
                    items(0).Text = Left(text, InStr(text, "(") - 1) & "(" & Trim(Str(Number)) & ")"
                Else
                    items(0).Text = CustomString
                End If
                items(0).Visible = True
            Else
                items(0).Visible = False
            End If
        End If
        Return Show
    End Function

    ''' <summary>
    ''' Returns to normal drawing: closes the selection window, empties the elastic line, switches
    ''' MouseMode and refreshes the buttons, then calls InUse on DrawingTool. A drawing tool must
    ''' therefore be assigned before this runs.
    ''' </summary>
    Public Overridable Sub SetNormal()
        PictureBox.SelectionWindow = False
        HideFormatContainer()
        ElasticLine.Clear()
        MouseMode = TDBMouseMode.Normal
        UpdateMouseModeButtons()
        DrawingTool.InUse()
    End Sub

    ''' <summary>
    ''' Enters selection mode and, unlike the other mode switches, tolerates a missing PictureBox.
    ''' Turning off UseOffset and setting Selection prepares MouseLine, whose pt1 and pt2
    ''' DoWindowSelection reads later.
    ''' </summary>
    Public Overridable Sub SetSelection()
        If PictureBox IsNot Nothing Then
            PictureBox.SelectionWindow = False
        End If
        HideFormatContainer()
        ElasticLine.Clear()
        MouseMode = TDBMouseMode.Selection
        UpdateMouseModeButtons()
        MouseLine.UseOffset = False
        MouseLine.Selection = True
    End Sub

    ''' <summary>
    ''' Stores the format to paste and builds a cursor coloured and labelled from it. When f is
    ''' Nothing no cursor is built and FormatCursor keeps whatever the previous call set.
    ''' </summary>
    Public Overridable Sub SetPasteFormatMode(f As formatDescriptor)
        PictureBox.SelectionWindow = False
        ElasticLine.Clear()
        CurrentFormat = f
        If CurrentFormat IsNot Nothing Then
            FormatCursor = CustomCursors.CreateCursor(My.Resources.Resources.cursors_format, CustomCursors.HotSpotLocation.LowerLeft, CurrentFormat.Format.MyColor, CurrentFormat.Format.Name, 0, 0, Color.Magenta, True, 3, 2, 100, 255, 0, 0, 1)
        End If
        MouseMode = TDBMouseMode.PasteFormat
        UpdateMouseModeButtons()
    End Sub

    Public Overridable Sub SetMoveAndStretchMode()
        PictureBox.SelectionWindow = False
        ElasticLine.Clear()
        MouseMode = TDBMouseMode.MoveAndStretch
        UpdateMouseModeButtons()
    End Sub

    ''' <summary>
    ''' Applies the rectangle between MouseLine.pt1 and pt2 to guidelines and reference points,
    ''' clearing the old selection first unless AddToSelection is set. In intersect mode a guideline
    ''' is picked when it crosses the pt1–pt2 segment; lines already selected are skipped, so none
    ''' is added twice. Points are always judged by containment, whatever the mode, and only
    ''' RefVertex points take part. The mouse line and elastic-line points are reset at the end, so
    ''' overrides needing pt1 and pt2 must read them before calling this.
    ''' </summary>
    Public Overridable Sub DoWindowSelection(AddToSelection As Boolean)
        If Not AddToSelection Then
            UnselectAllHGuideLines()
            UnselectAllVGuideLines()
        End If
        If MouseLine.Intersect Then
            For Each gl As TDBGuideLine In GuideLines
                If Not gl.Selected Then
                    If gl.Intersection(MouseLine.pt1, MouseLine.pt2) IsNot Nothing Then
                        If gl.Horizontal Then
                            SelectedHGuideLines.Add(gl, False)
                        Else
                            SelectedVGuideLines.Add(gl, False)
                        End If
                        gl.Selected = True
                    Else
                        gl.Selected = False
                    End If
                End If
            Next
        ElseIf Not AddToSelection Then
            ' In containment mode guidelines are never picked: they are all cleared when replacing
            ' the selection and left as they were when adding.
            For Each gl As TDBGuideLine In GuideLines
                gl.Selected = False
            Next
        End If
        If Not AddToSelection Then
            UnselectAllPoints()
        End If
        For Each sp As TDBSnapPoint In SnapPoints
            If sp.Type = TDBSnapPoint.SnapPointTypes.RefVertex AndAlso Not sp.Selected Then
                If sp.IsInRectangle(MouseLine.pt1, MouseLine.pt2) Then
                    sp.Selected = True
                    SelectedPoints.Add(sp)
                Else
                    sp.Selected = False
                End If
            End If
        Next
        MouseLine.Unset()
        ElasticLine.Points.Clear()
    End Sub

    ''' <summary>
    ''' Region version, which does nothing until both corners exist. Intersect mode tries the
    ''' cheapest test first: a rectangle corner inside the region, then a region vertex inside the
    ''' rectangle, then a region edge crossing a rectangle side. Containment mode needs every vertex
    ''' inside. A missed region keeps its state when adding and is deselected otherwise.
    ''' </summary>
    Protected Sub DoWindowSelection(All As TDBObjectRegionCollection, Selected As TDBObjectRegionCollection, AddToSelection As Boolean)
        If MouseLine.pt1 IsNot Nothing AndAlso MouseLine.pt2 IsNot Nothing Then
            Dim i As Integer
            If MouseLine.Intersect Then
                For Each objRegion As TDBObjectRegion In All
                    ' The corners are pt1, pt2 and the two mixed ones (pt1.x, pt2.y) and (pt2.x,
                    ' pt1.y). Example: pt1 (0, 0) and pt2 (10, 5) give the extra corners (0, 5)
                    ' and (10, 0).
                    Dim hit As Boolean = objRegion.IsInterior(MouseLine.pt1) Or objRegion.IsInterior(MouseLine.pt2) Or objRegion.IsInterior(New TDBPoint(MouseLine.pt1.x, MouseLine.pt2.y, 0, False)) Or objRegion.IsInterior(New TDBPoint(MouseLine.pt2.x, MouseLine.pt1.y, 0, False))
                    If Not hit Then
                        For i = 0 To objRegion.Points.Count - 1
                            If objRegion.Points.TDBPointCollection(i).Point.IsInRectangle(MouseLine.pt1.Point, MouseLine.pt2.Point, 0) Then
                                hit = True
                                Exit For
                            End If
                        Next
                    End If
                    If Not hit Then
                        For i = 0 To objRegion.Points.Count - 1
                            ' The four segments are the rectangle's sides: pt1 to (pt1.x, pt2.y)
                            ' and pt2 to (pt2.x, pt1.y) are vertical, the other two horizontal.
                            ' Edge i is tested against each side, and one crossing is enough.
                            If objRegion.Intersects(i, MouseLine.pt1, New TDBPoint(MouseLine.pt1.x, MouseLine.pt2.y, 0, False)) IsNot Nothing OrElse objRegion.Intersects(i, MouseLine.pt1, New TDBPoint(MouseLine.pt2.x, MouseLine.pt1.y, 0, False)) IsNot Nothing OrElse objRegion.Intersects(i, MouseLine.pt2, New TDBPoint(MouseLine.pt1.x, MouseLine.pt2.y, 0, False)) IsNot Nothing OrElse objRegion.Intersects(i, MouseLine.pt2, New TDBPoint(MouseLine.pt2.x, MouseLine.pt1.y, 0, False)) IsNot Nothing Then
                                hit = True
                                Exit For
                            End If
                        Next
                    End If
                    If hit Then
                        objRegion.Selected = True
                        Selected.Add(objRegion, True)
                    ElseIf Not AddToSelection Then
                        objRegion.Selected = False
                    End If
                Next
            Else
                For Each objRegion As TDBObjectRegion In All
                    ' A region with no points leaves allInside True and is therefore selected in
                    ' containment mode.
                    Dim allInside As Boolean = True
                    For i = 0 To objRegion.Points.Count - 1
                        If Not objRegion.Points.TDBPointCollection(i).Point.IsInRectangle(MouseLine.pt1.Point, MouseLine.pt2.Point, 0) Then
                            allInside = False
                            Exit For
                        End If
                    Next
                    If allInside Then
                        objRegion.Selected = True
                        Selected.Add(objRegion, True)
                    ElseIf Not AddToSelection Then
                        objRegion.Selected = False
                    End If
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Line version, judged by endpoints. Intersect mode picks a line if either endpoint lies
    ''' inside the rectangle or the segment crosses any side, while containment needs both endpoints
    ''' inside. Hidden mesh links, openings with a LockedTo object, and frames acting as architrave
    ''' or surround are left out entirely, so their Selected flags stay untouched even when the
    ''' selection is being replaced.
    ''' </summary>
    Protected Sub DoWindowSelection(All As TDBObjectLineCollection, Selected As TDBObjectLineCollection, AddToSelection As Boolean)
        If MouseLine.pt1 IsNot Nothing AndAlso MouseLine.pt2 IsNot Nothing Then
            If MouseLine.Intersect Then
                For Each line As TDBObjectLine In All
                    If Not TypeOf line Is TDBMeshLink OrElse Not CType(line, TDBMeshLink).Hidden Then
                        If Not TypeOf line Is TDBPlanOpening OrElse CType(line, TDBPlanOpening).LockedTo Is Nothing Then
                            ' OrElse binds looser than AndAlso: any line that is not a frame
                            ' passes, and a frame passes only when its function is none of the
                            ' four listed.
                            If Not TypeOf line Is TDBGeometryFrame OrElse CType(line, TDBGeometryFrame).FrameFunction <> Frame.FrameFunctionEnum.Architrave AndAlso CType(line, TDBGeometryFrame).FrameFunction <> Frame.FrameFunctionEnum.SurroundDown AndAlso CType(line, TDBGeometryFrame).FrameFunction <> Frame.FrameFunctionEnum.SurroundUp AndAlso CType(line, TDBGeometryFrame).FrameFunction <> Frame.FrameFunctionEnum.SurroundSide Then
                                If Not line.p0.Point.IsInRectangle(MouseLine.pt1.Point, MouseLine.pt2.Point, 0) AndAlso Not line.p1.Point.IsInRectangle(MouseLine.pt1.Point, MouseLine.pt2.Point, 0) AndAlso line.Intersects(MouseLine.pt1, New TDBPoint(MouseLine.pt1.x, MouseLine.pt2.y, 0, False)) Is Nothing AndAlso line.Intersects(MouseLine.pt1, New TDBPoint(MouseLine.pt2.x, MouseLine.pt1.y, 0, False)) Is Nothing AndAlso line.Intersects(MouseLine.pt2, New TDBPoint(MouseLine.pt1.x, MouseLine.pt2.y, 0, False)) Is Nothing AndAlso line.Intersects(MouseLine.pt2, New TDBPoint(MouseLine.pt2.x, MouseLine.pt1.y, 0, False)) Is Nothing Then
                                    If Not AddToSelection Then
                                        line.Selected = False
                                    End If
                                Else
                                    line.Selected = True
                                    Selected.Add(line)
                                End If
                            End If
                        End If
                    End If
                Next
            Else
                For Each line As TDBObjectLine In All
                    If Not TypeOf line Is TDBMeshLink OrElse Not CType(line, TDBMeshLink).Hidden Then
                        If Not TypeOf line Is TDBPlanOpening OrElse CType(line, TDBPlanOpening).LockedTo Is Nothing Then
                            If Not TypeOf line Is TDBGeometryFrame OrElse CType(line, TDBGeometryFrame).FrameFunction <> Frame.FrameFunctionEnum.Architrave AndAlso CType(line, TDBGeometryFrame).FrameFunction <> Frame.FrameFunctionEnum.SurroundDown AndAlso CType(line, TDBGeometryFrame).FrameFunction <> Frame.FrameFunctionEnum.SurroundUp AndAlso CType(line, TDBGeometryFrame).FrameFunction <> Frame.FrameFunctionEnum.SurroundSide Then
                                If line.p0.Point.IsInRectangle(MouseLine.pt1.Point, MouseLine.pt2.Point, 0) AndAlso line.p1.Point.IsInRectangle(MouseLine.pt1.Point, MouseLine.pt2.Point, 0) Then
                                    line.Selected = True
                                    Selected.Add(line)
                                ElseIf Not AddToSelection Then
                                    line.Selected = False
                                End If
                            End If
                        End If
                    End If
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Column version of the region test, with the same order of checks and the same rules, filling
    ''' a TDBColumnCollection.
    ''' </summary>
    Protected Sub DoWindowSelection(All As TDBColumnCollection, Selected As TDBColumnCollection, AddToSelection As Boolean)
        If MouseLine.pt1 IsNot Nothing AndAlso MouseLine.pt2 IsNot Nothing Then
            Dim i As Integer
            If MouseLine.Intersect Then
                For Each column As TDBColumn In All
                    Dim hit As Boolean = column.IsInterior(MouseLine.pt1) Or column.IsInterior(MouseLine.pt2) Or column.IsInterior(New TDBPoint(MouseLine.pt1.x, MouseLine.pt2.y, 0, False)) Or column.IsInterior(New TDBPoint(MouseLine.pt2.x, MouseLine.pt1.y, 0, False))
                    If Not hit Then
                        For i = 0 To column.Points.Count - 1
                            If column.Points.TDBPointCollection(i).Point.IsInRectangle(MouseLine.pt1.Point, MouseLine.pt2.Point, 0) Then
                                hit = True
                                Exit For
                            End If
                        Next
                    End If
                    If Not hit Then
                        For i = 0 To column.Points.Count - 1
                            If column.Intersects(i, MouseLine.pt1, New TDBPoint(MouseLine.pt1.x, MouseLine.pt2.y, 0, False)) IsNot Nothing OrElse column.Intersects(i, MouseLine.pt1, New TDBPoint(MouseLine.pt2.x, MouseLine.pt1.y, 0, False)) IsNot Nothing OrElse column.Intersects(i, MouseLine.pt2, New TDBPoint(MouseLine.pt1.x, MouseLine.pt2.y, 0, False)) IsNot Nothing OrElse column.Intersects(i, MouseLine.pt2, New TDBPoint(MouseLine.pt2.x, MouseLine.pt1.y, 0, False)) IsNot Nothing Then
                                hit = True
                                Exit For
                            End If
                        Next
                    End If
                    If hit Then
                        column.Selected = True
                        Selected.Add(column)
                    ElseIf Not AddToSelection Then
                        column.Selected = False
                    End If
                Next
            Else
                For Each column As TDBColumn In All
                    Dim allInside As Boolean = True
                    For i = 0 To column.Points.Count - 1
                        If Not column.Points.TDBPointCollection(i).Point.IsInRectangle(MouseLine.pt1.Point, MouseLine.pt2.Point, 0) Then
                            allInside = False
                            Exit For
                        End If
                    Next
                    If allInside Then
                        column.Selected = True
                        Selected.Add(column)
                    ElseIf Not AddToSelection Then
                        column.Selected = False
                    End If
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Intersection-info version, working on Vector2F values and on BackPoints. When BackPoints is
    ''' Nothing, intersect mode can still hit through the corner-inside test, but containment mode
    ''' skips the item completely and leaves its flag as it was. An empty BackPoints counts as fully
    ''' inside.
    ''' </summary>
    Protected Sub DoWindowSelection(All As TDBIntersectionInfoCollection, Selected As TDBIntersectionInfoCollection, AddToSelection As Boolean)
        If MouseLine.pt1 IsNot Nothing AndAlso MouseLine.pt2 IsNot Nothing Then
            Dim i As Integer
            If MouseLine.Intersect Then
                For Each info As TDBIntersectionInfo In All
                    Dim hit As Boolean = info.IsInterior(MouseLine.pt1.Point) Or info.IsInterior(MouseLine.pt2.Point) Or info.IsInterior(New Vector2F(MouseLine.pt1.x, MouseLine.pt2.y, 0, False)) Or info.IsInterior(New Vector2F(MouseLine.pt2.x, MouseLine.pt1.y, 0, False))
                    If Not hit AndAlso info.BackPoints IsNot Nothing Then
                        For i = 0 To info.BackPoints.Count - 1
                            If info.BackPoints.Vector2FCollection(i).IsInRectangle(MouseLine.pt1.Point, MouseLine.pt2.Point, 0) Then
                                hit = True
                                Exit For
                            End If
                        Next
                    End If
                    If Not hit AndAlso info.BackPoints IsNot Nothing Then
                        For i = 0 To info.BackPoints.Count - 1
                            If info.Intersects(i, MouseLine.pt1.Point, New Vector2F(MouseLine.pt1.x, MouseLine.pt2.y, 0, False)) IsNot Nothing OrElse info.Intersects(i, MouseLine.pt1.Point, New Vector2F(MouseLine.pt2.x, MouseLine.pt1.y, 0, False)) IsNot Nothing OrElse info.Intersects(i, MouseLine.pt2.Point, New Vector2F(MouseLine.pt1.x, MouseLine.pt2.y, 0, False)) IsNot Nothing OrElse info.Intersects(i, MouseLine.pt2.Point, New Vector2F(MouseLine.pt2.x, MouseLine.pt1.y, 0, False)) IsNot Nothing Then
                                hit = True
                                Exit For
                            End If
                        Next
                    End If
                    If hit Then
                        info.Selected = True
                        Selected.Add(info)
                    ElseIf Not AddToSelection Then
                        info.Selected = False
                    End If
                Next
            Else
                For Each info As TDBIntersectionInfo In All
                    If info.BackPoints IsNot Nothing Then
                        Dim allInside As Boolean = True
                        For i = 0 To info.BackPoints.Count - 1
                            If Not info.BackPoints.Vector2FCollection(i).IsInRectangle(MouseLine.pt1.Point, MouseLine.pt2.Point, 0) Then
                                allInside = False
                                Exit For
                            End If
                        Next
                        If allInside Then
                            info.Selected = True
                            Selected.Add(info)
                        ElseIf Not AddToSelection Then
                            info.Selected = False
                        End If
                    End If
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Clears the Selected flag of each horizontal guideline and empties SelectedHGuideLines
    ''' together, keeping flags and list in step; the vertical version mirrors it.
    ''' </summary>
    Public Sub UnselectAllHGuideLines()
        For Each gl As TDBGuideLine In GuideLines
            If gl.Horizontal Then
                gl.Selected = False
            End If
        Next
        SelectedHGuideLines.Clear()
    End Sub

    Public Sub UnselectAllVGuideLines()
        For Each gl As TDBGuideLine In GuideLines
            If Not gl.Horizontal Then
                gl.Selected = False
            End If
        Next
        SelectedVGuideLines.Clear()
    End Sub

    ''' <summary>
    ''' Clears the horizontal flags and the HighlightedHGuideLine reference together, so
    ''' SomethingHighlighted and GetHighlightedPoint stop seeing the line.
    ''' </summary>
    Public Sub UnhighlightAllHGuideLines()
        For Each gl As TDBGuideLine In GuideLines
            If gl.Horizontal Then
                gl.Highlighted = False
            End If
        Next
        HighlightedHGuideLine = Nothing
    End Sub

    Public Sub UnhighlightAllVGuideLines()
        For Each gl As TDBGuideLine In GuideLines
            If Not gl.Horizontal Then
                gl.Highlighted = False
            End If
        Next
        HighlightedVGuideLine = Nothing
    End Sub

    ''' <summary>
    ''' Drops every highlight the base owns: guideline, direction-line and snap-point flags plus all
    ''' four references.
    ''' </summary>
    Public Overridable Sub UnhighlightAll()
        UnhighlightAllHGuideLines()
        UnhighlightAllVGuideLines()
        For Each dl As TDBDirectionLine In DirectionLines
            dl.Highlighted = False
        Next
        HighlightedDirectionLine = Nothing
        For Each sp As TDBSnapPoint In SnapPoints
            sp.Highlighted = False
        Next
        HighlightedSnapPoint = Nothing
    End Sub

    ''' <summary>
    ''' Deselects snap points of every type, not only the RefVertex points that window selection
    ''' picks.
    ''' </summary>
    Public Sub UnselectAllPoints()
        For Each sp As TDBSnapPoint In SnapPoints
            sp.Selected = False
        Next
        SelectedPoints.Clear()
    End Sub

    ''' <summary>
    ''' Clears the guideline and point selection, in both the item flags and the lists.
    ''' </summary>
    Public Overridable Sub UnselectAll()
        UnselectAllHGuideLines()
        UnselectAllVGuideLines()
        UnselectAllPoints()
    End Sub

    ''' <summary>
    ''' Rebuilds the list from scratch, so after this call it holds each horizontal guideline
    ''' exactly once.
    ''' </summary>
    Public Sub SelectAllHGuideLines()
        SelectedHGuideLines.Clear()
        For Each gl As TDBGuideLine In GuideLines
            If gl.Horizontal Then
                gl.Selected = True
                SelectedHGuideLines.Add(gl, False)
            End If
        Next
    End Sub

    Public Sub SelectAllVGuideLines()
        SelectedVGuideLines.Clear()
        For Each gl As TDBGuideLine In GuideLines
            If Not gl.Horizontal Then
                gl.Selected = True
                SelectedVGuideLines.Add(gl, False)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Selects snap points of every type, Temp and elastic-line ones included, unlike window
    ''' selection, which takes only RefVertex points.
    ''' </summary>
    Public Sub SelectAllPoints()
        SelectedPoints.Clear()
        For Each sp As TDBSnapPoint In SnapPoints
            sp.Selected = True
            SelectedPoints.Add(sp)
        Next
    End Sub

    Public Overridable Sub SelectAll()
        SelectAllHGuideLines()
        SelectAllVGuideLines()
        SelectAllPoints()
    End Sub

    Public Overridable Sub SelectObject(obj As TDBObject)
    End Sub

    Public Overridable Sub EditObject(obj As TDBObject)
    End Sub

    ''' <summary>
    ''' Toggles each horizontal guideline and rebuilds the list from the new flags. Example: three
    ''' horizontal lines with one selected end with the other two selected and a list count of 2.
    ''' </summary>
    Public Sub InvertSelectionHGuideLines()
        SelectedHGuideLines.Clear()
        For Each gl As TDBGuideLine In GuideLines
            If gl.Horizontal Then
                gl.Selected = Not gl.Selected
                If gl.Selected Then
                    SelectedHGuideLines.Add(gl, False)
                End If
            End If
        Next
    End Sub

    Public Sub InvertSelectionVGuideLines()
        SelectedVGuideLines.Clear()
        For Each gl As TDBGuideLine In GuideLines
            If Not gl.Horizontal Then
                gl.Selected = Not gl.Selected
                If gl.Selected Then
                    SelectedVGuideLines.Add(gl, False)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Toggles every snap point, whatever its type, and rebuilds SelectedPoints from the new flags.
    ''' </summary>
    Public Sub InvertSelectionPoints()
        SelectedPoints.Clear()
        For Each sp As TDBSnapPoint In SnapPoints
            sp.Selected = Not sp.Selected
            If sp.Selected Then
                SelectedPoints.Add(sp)
            End If
        Next
    End Sub

    Public Overridable Sub InvertSelection()
        InvertSelectionHGuideLines()
        InvertSelectionVGuideLines()
        InvertSelectionPoints()
    End Sub

    ''' <summary>
    ''' Tests the references, not the per-item Highlighted flags, so an item flagged but not
    ''' referenced does not count.
    ''' </summary>
    Public Overridable Function SomethingHighlighted() As Boolean
        If HighlightedHGuideLine IsNot Nothing Then
            Return True
        ElseIf HighlightedVGuideLine IsNot Nothing Then
            Return True
        ElseIf HighlightedDirectionLine IsNot Nothing Then
            Return True
        ElseIf HighlightedSnapPoint IsNot Nothing Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Tests the list counts, not the per-item Selected flags.
    ''' </summary>
    Public Overridable Function SomethingSelected() As Boolean
        If SelectedHGuideLines.Count > 0 Then
            Return True
        ElseIf SelectedVGuideLines.Count > 0 Then
            Return True
        ElseIf SelectedPoints.Count > 0 Then
            Return True
        Else
            Return False
        End If
    End Function

    Public Overridable Sub ClickSelectionChecks(RightButton As Boolean)
    End Sub

    ''' <summary>
    ''' Marks the board modified with DoNotRecalc True, so SetModified skips UpdateSnaps.
    ''' </summary>
    Public Overridable Sub ClickPasteFormatChecks()
        SetModified(True, False, False)
    End Sub

    ''' <summary>
    ''' Removes guidelines that duplicate another of the same orientation at exactly the same
    ''' Position, and walking backwards keeps the earliest copy. Example: with copies at indexes 0,
    ''' 1 and 2, index 2 and then index 1 are removed because index 0 still matches, and index 0
    ''' stays because nothing else matches it any more.
    ''' </summary>
    Public Sub PurgeGuidelines()
        For i As Integer = GuideLines.Count - 1 To 0 Step -1
            If guideline_duplicated(GuideLines.WBGuideLineCollection(i)) Then
                GuideLines.Remove(i)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Reference inequality excludes g0 itself. Position is compared exactly, so lines that differ
    ''' by any rounding amount are not treated as duplicates.
    ''' </summary>
    Private Function guideline_duplicated(g0 As TDBGuideLine) As Boolean
        For Each gl As TDBGuideLine In GuideLines
            If gl IsNot g0 AndAlso (gl.Horizontal = g0.Horizontal And gl.Position = g0.Position) Then
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' The tool is assigned before SetNormal because SetNormal calls InUse on DrawingTool.
    ''' </summary>
    Public Sub SetDrawingTool(tool As TDBDrawingTool)
        DrawingTool = tool
        SetNormal()
    End Sub

    ''' <summary>
    ''' Unchecks every drawing-tool button, then checks only the mode button matching MouseMode; in
    ''' Normal mode all three stay unchecked. Invalidate forces each button to repaint, and
    ''' RefreshForm, empty in the base, is called last.
    ''' </summary>
    Public Overridable Sub UpdateMouseModeButtons()
        For Each tool As TDBDrawingTool In DrawingTools
            If tool.Button IsNot Nothing Then
                tool.Button.Checked = False
            End If
        Next
        If SelectionButton IsNot Nothing Then
            SelectionButton.Checked = (MouseMode = TDBMouseMode.Selection)
            SelectionButton.Invalidate()
        End If
        If PasteFormatButton IsNot Nothing Then
            PasteFormatButton.Checked = (MouseMode = TDBMouseMode.PasteFormat)
            PasteFormatButton.Invalidate()
        End If
        If MoveAndStretchButton IsNot Nothing Then
            MoveAndStretchButton.Checked = (MouseMode = TDBMouseMode.MoveAndStretch)
            MoveAndStretchButton.Invalidate()
        End If
        RefreshForm()
    End Sub

    ''' <summary>
    ''' Resets the view's extent and, unless OnlyStructure is set, grows it to include every
    ''' guideline.
    ''' </summary>
    Public Overridable Sub ComputeExtension(view As TDBView, OnlyStructure As Boolean, NoOffsets As Boolean)
        view.Extension.Reset()
        If Not OnlyStructure Then
            For Each gl As TDBGuideLine In GuideLines
                view.Extension.Include(gl)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Adds to pc each point where line meets an edge of region. An edge is skipped when its slope
    ''' m() differs from the line's by less than 0.01, when Intersection reports parallel within
    ''' 0.001, or when the point is already in pc as an exact match, so a vertex shared by two edges
    ''' is added once. Example: line slope 1.000 and edge slope 1.005 differ by 0.005, so that edge
    ''' contributes nothing.
    ''' </summary>
    Public Sub Intersections(line As TDBObjectLine, region As TDBObjectRegion, pc As TDBPointCollection)
        Dim pt As TDBPoint
        Dim isParallel As Boolean
        Dim sameSlope As Boolean
        For Each edge As TDBEdge In region.Edges
            sameSlope = False
            If Math.Abs(line.m() - edge.m()) < 0.01 Then
                sameSlope = True
            End If
            pt = UtilModel.SafeTDBPoint(UtilBase.Intersection(line.p0.Point, line.p1.Point, edge.p0.Point, edge.p1.Point, isParallel, 0.001F))
            If pt IsNot Nothing And Not isParallel AndAlso Not pc.Exists(pt, 0) AndAlso Not sameSlope Then
                pc.Add(pt)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Local-mesh version: the relative points are turned into absolute ones and the outline is
    ''' closed, so with four points the edges are 0–1, 1–2, 2–3 and 3–0. Near-parallel edges are
    ''' found through the line's versor and IsParallel with a 0.001 tolerance instead of by
    ''' comparing slopes.
    ''' </summary>
    Public Sub Intersections(line As TDBObjectLine, localmesh As LocalMeshElement, pc As TDBPointCollection)
        Dim pt As TDBPoint
        Dim isParallel As Boolean
        Dim sameDirection As Boolean
        For i As Integer = 0 To localmesh.RelativePoints.Count - 1
            sameDirection = False
            If i < localmesh.RelativePoints.Count - 1 Then
                pt = UtilModel.SafeTDBPoint(UtilBase.Intersection(line.p0.Point, line.p1.Point, localmesh.GetAbsolutePoint(i), localmesh.GetAbsolutePoint(i + 1), isParallel, 0.001F))
                If line.GetVersor().IsParallel(New Vector2F(localmesh.GetAbsolutePoint(i), localmesh.GetAbsolutePoint(i + 1)), 0.001F) Then
                    sameDirection = True
                End If
            Else
                pt = UtilModel.SafeTDBPoint(UtilBase.Intersection(line.p0.Point, line.p1.Point, localmesh.GetAbsolutePoint(i), localmesh.GetAbsolutePoint(0), isParallel, 0.001F))
                If line.GetVersor().IsParallel(New Vector2F(localmesh.GetAbsolutePoint(i), localmesh.GetAbsolutePoint(0)), 0.001F) Then
                    sameDirection = True
                End If
            End If
            If pt IsNot Nothing And Not isParallel AndAlso Not pc.Exists(pt, 0) AndAlso Not sameDirection Then
                pc.Add(pt)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Adds the single crossing of two lines unless they are parallel within 0.001 or the point is
    ''' already in pc.
    ''' </summary>
    Public Sub Intersections(line1 As TDBObjectLine, line2 As TDBObjectLine, pc As TDBPointCollection)
        Dim pt As TDBPoint
        Dim isParallel As Boolean
        pt = UtilModel.SafeTDBPoint(UtilBase.Intersection(line1.p0.Point, line1.p1.Point, line2.p0.Point, line2.p1.Point, isParallel, 0.001F))
        If pt IsNot Nothing And Not isParallel AndAlso Not pc.Exists(pt, 0) Then
            pc.Add(pt)
        End If
    End Sub

    ''' <summary>
    ''' Like RemoveTemps, but temp snap points and the mouse line are kept.
    ''' </summary>
    Public Sub RemoveTempGuideLines()
        For i As Integer = GuideLines.Count - 1 To 0 Step -1
            If GuideLines.WBGuideLineCollection(i).Temp Then
                GuideLines.Remove(i)
            End If
        Next
        DirectionLines.Clear()
    End Sub

    ''' <summary>
    ''' Nothing_ covers both a missing descriptor and a descriptor without a format, so callers need
    ''' not test either case.
    ''' </summary>
    Public Function GetCurrentFormatType() As formatType
        If CurrentFormat Is Nothing Then
            Return formatType.Nothing_
        ElseIf CurrentFormat.Format Is Nothing Then
            Return formatType.Nothing_
        Else
            Return CurrentFormat.Format.FormatType
        End If
    End Function

    ''' <summary>
    ''' Casts to FrameTemplate only after the type is confirmed as Frame; a Frame-typed format of
    ''' another class would make CType throw.
    ''' </summary>
    Public Function CurrentFormatIsColumn() As Boolean
        If GetCurrentFormatType() = formatType.Frame Then
            If CType(CurrentFormat.Format, FrameTemplate).FrameType = FrameTemplate.FrameTypeEnum.Column Then
                Return True
            Else
                Return False
            End If
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' True only in PasteFormat mode with a descriptor whose Format is Nothing; a missing
    ''' descriptor gives False.
    ''' </summary>
    Public Function IsPastingOverridingFeatuers() As Boolean
        If MouseMode = TDBMouseMode.PasteFormat Then
            If CurrentFormat Is Nothing Then
                Return False
            ElseIf CurrentFormat.Format Is Nothing Then
                Return True
            Else
                Return False
            End If
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Falls back to selection mode when the format container is disposed.
    ''' </summary>
    Public Overridable Sub FormatContainerDisposed()
        SetSelection()
        UpdateMouseModeButtons()
    End Sub

    Private Sub HideFormatContainer()
    End Sub

    ''' <summary>
    ''' Hides the local axes and falls back to selection mode.
    ''' </summary>
    Public Overridable Sub CoordinateContainerDisposed()
        LocalAxes.Visible = False
        SetSelection()
        UpdateMouseModeButtons()
    End Sub

    ''' <summary>
    ''' CoordinateContainerControl is typed Object, so SplitPanel is resolved late-bound at run
    ''' time; CollapseSide runs only when both the control and its panel exist.
    ''' </summary>
    Public Sub HideCoordinateContainer()
        LocalAxes.Visible = False
        If CoordinateContainerControl IsNot Nothing AndAlso CoordinateContainerControl.SplitPanel IsNot Nothing Then
            CollapseSide()
        End If
    End Sub

    Public Overridable Sub CollapseSide()
    End Sub

    Public Overridable Sub ShowSide()
    End Sub

    Public Overridable Sub PointMoved(p As TDBPoint)
    End Sub

    Public Overridable Sub SelectionMoved(dx As Single, dy As Single)
    End Sub

    Public Overridable Sub SelectionRotated(angle As Single)
    End Sub

    Public Overridable Function HookLine() As TDBObjectLine
        Return Nothing
    End Function

    Public Overridable Sub CloneSelection()
    End Sub

    ''' <summary>
    ''' Draw consults this before painting Axes and LocalAxes; the base always shows them.
    ''' </summary>
    Public Overridable Function MustShowAxes() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Sets the modified flag and, unless DoNotRecalc is set, rebuilds snaps through the
    ''' overridable UpdateSnaps.
    ''' </summary>
    Public Overridable Sub SetModified(DoNotRecalc As Boolean, InACycle As Boolean, Optional DontFurtherUpdates As Boolean = False)
        Modified = True
        If Not DoNotRecalc Then
            UpdateSnaps()
        End If
    End Sub

    ''' <summary>
    ''' The picture box snaps the hooked point before the reference is cleared, because DoPointSnap
    ''' receives HookedPoint itself.
    ''' </summary>
    Public Overridable Sub HookedPointReleased()
        PictureBox.DoPointSnap(HookedPoint, True)
        HookedPoint = Nothing
    End Sub

    Public Overridable Sub SetNotModified()
        Modified = False
    End Sub

    Public Function IsModified() As Boolean
        Return Modified
    End Function

    ''' <summary>
    ''' Captions come from model.Model_Msg 51 to 53, and the drop-down must hold at least three menu
    ''' items in the order Auto, Mandatory, Disabled. The matching item is checked and the other two
    ''' cleared; without a snap button nothing happens.
    ''' </summary>
    Public Sub UpdateSnapButton()
        If SnapButton IsNot Nothing Then
            Select Case SnapMode
                Case TDBSnapMode.Auto
                    SnapButton.Text = model.Model_Msg(51)
                    CType(SnapButton.DropDownItems(0), ToolStripMenuItem).Checked = True
                    CType(SnapButton.DropDownItems(1), ToolStripMenuItem).Checked = False
                    CType(SnapButton.DropDownItems(2), ToolStripMenuItem).Checked = False
                Case TDBSnapMode.Mandatory
                    SnapButton.Text = model.Model_Msg(52)
                    CType(SnapButton.DropDownItems(1), ToolStripMenuItem).Checked = True
                    CType(SnapButton.DropDownItems(0), ToolStripMenuItem).Checked = False
                    CType(SnapButton.DropDownItems(2), ToolStripMenuItem).Checked = False
                Case TDBSnapMode.Disabled
                    SnapButton.Text = model.Model_Msg(53)
                    CType(SnapButton.DropDownItems(2), ToolStripMenuItem).Checked = True
                    CType(SnapButton.DropDownItems(0), ToolStripMenuItem).Checked = False
                    CType(SnapButton.DropDownItems(1), ToolStripMenuItem).Checked = False
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Changes the mode and refreshes the button together, so the two never disagree.
    ''' </summary>
    Public Sub SetSnapMode(mode As TDBSnapMode)
        SnapMode = mode
        UpdateSnapButton()
    End Sub

    Public Overridable Sub CoordinateContainerMirrorH()
    End Sub

    Public Overridable Sub CoordinateContainerMirrorV()
    End Sub

    Public Overridable Sub FillComboWithObjects(cb As ComboBox, filter As TDBObject.TDBObjectType)
    End Sub

    Public Overridable Sub RefreshForm()
    End Sub

    Public Overridable Function GetForm() As Form
        Return Nothing
    End Function

    Public Overridable Sub ZoomAll()
    End Sub

    ''' <summary>
    ''' Converts the first two grid columns of each row from uOld to the model's current units,
    ''' passing through base units. The loop stops one row before the end, so the final row is left
    ''' as it is. Val reads the leading number of each cell and yields 0 for text that does not
    ''' start with one.
    ''' </summary>
    Public Sub ConvertCoordinateContainerUnits(uOld As UnitSet)
        If CoordinateContainerControl IsNot Nothing Then
            Dim value As Single
            For i As Integer = 0 To CoordinateContainerControl.DataGridView1.Rows.Count - 2
                value = Val(CoordinateContainerControl.DataGridView1.Item(0, i).Value)
                value = uOld.ConvertToBase(value, DimensionalFiguresLibrary.dfLen)
                value = model.CurrentUnits.ConvertFromBase(value, DimensionalFiguresLibrary.dfLen)
                CoordinateContainerControl.DataGridView1.Item(0, i).Value = value
                value = Val(CoordinateContainerControl.DataGridView1.Item(1, i).Value)
                value = uOld.ConvertToBase(value, DimensionalFiguresLibrary.dfLen)
                value = model.CurrentUnits.ConvertFromBase(value, DimensionalFiguresLibrary.dfLen)
                CoordinateContainerControl.DataGridView1.Item(1, i).Value = value
            Next
        End If
    End Sub

    Public Overridable Sub EditingInProgress()
    End Sub

    Public Overridable Sub MouseDoubleClick()
    End Sub

    Public Overridable Sub ShowOnly(Format As formatType)
    End Sub

    Public Overridable Sub BackupFilter()
    End Sub

    Public Overridable Sub RestoreFilter()
    End Sub

    Public Overridable Function HighlightedObjectFormat() As PastableFormat
        Return Nothing
    End Function

    Public Overridable Function HighlightedObjectOverridingFeatuers() As PanelOverridingFeatures
        Return Nothing
    End Function

    ''' <summary>
    ''' Applies the edited format to each object and marks its format as modified; Nothing or an
    ''' empty collection does nothing.
    ''' </summary>
    Public Overridable Sub FormatEditedByFENSALIX(objects As TDBObjectCollection, format As PastableFormat)
        If objects IsNot Nothing AndAlso objects.Count <> 0 Then
            For Each obj As TDBObject In objects
                obj.SetFormatFromEdit(format)
                obj.ModifiedState.SetModifiedFormat()
            Next
        End If
    End Sub

    Public Overridable Function ShowGuidelines() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Clears the cross markers and repaints only when the list exists.
    ''' </summary>
    Public Sub ClearCohPoints()
        If CohPoints IsNot Nothing Then
            CohPoints.Clear()
            RefreshForm()
        End If
    End Sub

    ''' <summary>
    ''' A highlighted snap point wins. Otherwise a point is returned only when both a vertical and a
    ''' horizontal guideline are highlighted, taking x from the vertical line and y from the
    ''' horizontal. Example: vertical at 300 and horizontal at 120 give (300, 120, 0); with either
    ''' one missing the result is Nothing.
    ''' </summary>
    Public Function GetHighlightedPoint() As TDBPoint
        If HighlightedSnapPoint IsNot Nothing Then
            Return New TDBPoint(HighlightedSnapPoint.x, HighlightedSnapPoint.y, 0, False)
        ElseIf HighlightedHGuideLine IsNot Nothing And HighlightedVGuideLine IsNot Nothing Then
            Return New TDBPoint(HighlightedVGuideLine.Position, HighlightedHGuideLine.Position, 0, False)
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Returns an empty collection rather than Nothing, so callers can loop over the result
    ''' directly.
    ''' </summary>
    Public Overridable Function FindLinesInPoint(p As TDBPoint) As TDBObjectLineCollection
        Return New TDBObjectLineCollection
    End Function

    Public Overridable Sub OpenVNMenu()
    End Sub

    Public Overridable Function GetInitialAngleForRotation() As Single
        Return 0
    End Function

End Class
