' Declares the board's shared state and renders it. That state covers drawing tools, toolbar
' buttons, snap mode, ruler settings, construction aids, highlight and selection references, and a
' long list of pens, brushes and fonts with their reference widths. Draw paints guidelines,
' direction lines, snap points, axes, arrow, elastic line, mouse line and CohPoints markers.
' DrawUntransformed paints the notes box and legend at fixed positions. Adopt links the stored
' pens to the view: it points Pen at one of them and divides its reference width by ScaleFactor,
' so stored widths act as screen sizes.
Imports BaseLyr
Imports System.Drawing.Drawing2D
Imports ThemeManagementUI

#Disable Warning BC42105 ' La funzione non restituisce un valore su tutti i percorsi di codice
#Disable Warning BC42353 ' La funzione "Load" non restituisce un valore su tutti i percorsi di codice. Il valore NULL potrà essere restituito, nel runtime, se la funzione non restituisce in modo corretto alcun valore.
#Disable Warning BC42105 ' La funzione non restituisce un valore su tutti i percorsi di codice
#Disable Warning BC42105 ' La funzione non restituisce un valore su tutti i percorsi di codice
Partial Public Class TDB
    Inherits TDBBase

    ''' <summary>
    ''' DrawingTool is the active tool, whose InUse SetNormal calls; UpdateMouseModeButtons unchecks
    ''' the Button of every tool in DrawingTools.
    ''' </summary>
    Public DrawingTools As TDBDrawingToolCollection
    Public DrawingTool As TDBDrawingTool
    Public DrawingToolMeasureDistance As TDBDrawingToolMeasureDistance

    Public SelectionButton As ToolStripButton
    Public PasteFormatButton As ToolStripButton
    Public MoveAndStretchButton As ToolStripButton
    Public SnapButton As ToolStripDropDownButton

    ''' <summary>
    ''' Shown on SnapButton by UpdateSnapButton; change it through SetSnapMode so the button stays
    ''' in step.
    ''' </summary>
    Public SnapMode As TDBSnapMode
    Public XRulerPosition As Single
    Public YRulerPosition As Single
    Public RulerDimension As Single
    ''' <summary>
    ''' Its View supplies the ScaleFactor that Adopt, CursorRadius and the cross markers in Draw
    ''' divide by; Draw calls UpdateViewingLimits on it before painting.
    ''' </summary>
    Public PictureBox As ExPictureBox
    ''' <summary>
    ''' The cursor's pick radius in model units: ten screen pixels at the current scale, the
    ''' default tolerance of TDBObjectLine.IsOn.
    ''' </summary>
    Public ReadOnly Property CursorRadius As Single
        Get
            ' Example: at ScaleFactor 4 the radius is 2.5 model units.
            Return 10 / PictureBox.View.ScaleFactor
        End Get
    End Property
    Public GuideLines As TDBGuideLineCollection ' make always sure that NO GuideLine is both an X- and an Y- one
    Public DirectionLines As TDBDirectionLineCollection
    Public SnapPoints As TDBSnapPointCollection
    Public ElasticLine As TDBElasticLine
    ''' <summary>
    ''' pt1 and pt2 are the corners that DoWindowSelection reads, and Intersect chooses crossing
    ''' tests over containment tests.
    ''' </summary>
    Public MouseLine As TDBMouseLine
    Public Axes As TDBAxes
    Public LocalAxes As TDBAxes
    Public Arrow As TDBArrow
    Public ShowMesh As Boolean
    Public ShowModel As Boolean ' is used for example in Wall views to show or not the extruded body of the wall
    ''' <summary>
    ''' Excluded from elastic-vertex snapping in CheckSnapPoints, then snapped and cleared by
    ''' HookedPointReleased.
    ''' </summary>
    Public HookedPoint As TDBPoint
    Public OriginallyHookedPoint As TDBPoint
    Public SnapSettings As New SnapSettings
    Public ExtendState As ExtendStateType
    Public Enum ExtendStateType
        OtherMode
        Extended
        ExtendFailed
    End Enum

    ''' <summary>
    ''' Private, so it is read only through IsModified and changed only by SetModified and
    ''' SetNotModified, both overridable.
    ''' </summary>
    Private Modified As Boolean ' .TDB

    Public SelectionString As String
    Public Enum TDBMouseMode
        Normal
        Selection
        PasteFormat 'in questa modalita' a seconda di dove va il mouse parte il paste o cambia di funzione
        Navigator
        MoveAndStretch
    End Enum
    Public Enum TDBSnapMode
        Disabled
        Auto
        Mandatory
    End Enum
    Public Enum TDBType
        BaseClass = 0
        Wall = 1
        Plan = 2
    End Enum
    ''' <summary>
    ''' The values are powers of two, so they combine with Or. All is 4095, the sum 1 + 2 + ... +
    ''' 2048, so it covers only the first twelve flags and leaves out Slab and the three flags after
    ''' it.
    ''' </summary>
    Enum ElementFilter
        Points = 1
        PlanLines = 2
        Floors = 4
        Frames = 8
        GuideLines = 16
        Regions = 32
        Openings = 64
        MeshConditioners = 128
        Foundations = 256
        Columns = 512
        MeshLinks = 1024
        Intersections = 2048
        ' Read by 001_3DMacroUI (plan editor view filter)
        Slab = 4096
        GeometryOutline = 8192
        BackgroundGeometryFull = 16384
        BackgroundImageOutline = 32768
        All = 4095
    End Enum

    ''' <summary>
    ''' Values are explicit, so IfcClass is 7 even though it is declared after ThirdParty at 999;
    ''' code that stores or compares these as numbers sees these values.
    ''' </summary>
    Enum ColorCriteria
        None = 0
        Format = 1
        Wall = 2
        Load = 3
        CAM = 4
        Thickness = 5
        CorrectiveCoefficients = 6
        ThirdParty = 999
        ' Read by 001_3DMacroUI (plan editor)
        IfcClass = 7
    End Enum

    Public MultipleObjectCurrentlyEditing As TDBObjectCollection
    Public InvertedX As Boolean
    Public HideLegendAndNotes As Boolean
    Public FormatCursor As System.Windows.Forms.Cursor
    Public HighlightedOrigin As Boolean
    ''' <summary>
    ''' Set by CheckSnapPoints and CheckGuidelines; read by GetHighlightedPoint,
    ''' SomethingHighlighted and DrawHighlightedFirst.
    ''' </summary>
    Public HighlightedSnapPoint As TDBSnapPoint
    Public HighlightedHGuideLine As TDBGuideLine
    Public HighlightedVGuideLine As TDBGuideLine
    Public HighlightedDirectionLine As TDBDirectionLine
    ''' <summary>
    ''' Each list must agree with the Selected flags of its items; the Select, Unselect and Invert
    ''' helpers update both sides together.
    ''' </summary>
    Public SelectedHGuideLines As TDBGuideLineCollection
    Public SelectedVGuideLines As TDBGuideLineCollection
    Public SelectedPoints As TDBSnapPointCollection
    ''' <summary>
    ''' Draw paints each point as an X cross, and ClearCohPoints empties the list.
    ''' </summary>
    Public CohPoints As Vector2FCollection
    Public LastSelected As TDBObject
    Public CurrentFormat As formatDescriptor
    ''' <summary>
    ''' Typed Object, so members such as SplitPanel and DataGridView1 are resolved late-bound.
    ''' </summary>
    Public CoordinateContainerControl As Object
    Public MoveAndStretchPolylines As Boolean
    Public RectangleConstraint As Boolean
    Public Legend As VLegend
    Public VisualizationNotes As String
    Private VNBackgroundBrush As New SolidBrush(Color.LightGray)
    Private VNHighlightBrush As New SolidBrush(Color.Yellow)
    Private VNTextBrush As New SolidBrush(Color.Black)
    Private VNHighlightTextBrush As New SolidBrush(Color.Blue)
    Private VNBorderPen As New Pen(Color.Black)
    Private VNFont As New Font("Segoe UI", 10, FontStyle.Regular, GraphicsUnit.Point, 0)
    Public VNImage As Image
    ''' <summary>
    ''' VNShow and VNRectangle are written by DrawUntransformed to record whether and where the
    ''' notes box was last painted; VNHighlighted switches it to the yellow and blue brushes.
    ''' </summary>
    Public VNShow As Boolean
    Public VNHighlighted As Boolean
    Public VNRectangle As RectangleF
    Public EditedPlanLines As TDBPlanLineCollection

    Public DebugPoint As Vector2F
    Public DebugPoints As Vector2FCollection

    ' this region will be removed in future updates
#Region "OLD PROPERTIES TO UPDATE"
    Public SelectableObjects As New SelectableObjectCollection
    Public HighlightedSelectableObject As SelectableObject
    ''' <summary>
    ''' Current pen and brush, set by Adopt. Pen refers to the adopted pen object itself, so its
    ''' width change stays on that pen.
    ''' </summary>
    Public Pen As Pen
    Public Brush As SolidBrush

    Public NoFormatBrush As Brush
    Public IDBrush As Brush
    Public IDBrush2 As Brush
    Public IDCircleBackgroundBrush As Brush
    Public IDCircleSelBackgroundBrush As Brush
    Public IDCircleHighBackgroundBrush As Brush
    Public IDCircleTextBrush As Brush
    Public WhiteBrush As Brush
    Public ArrowBrush As Brush
    Public EdgeNormalPen As Pen
    Public EdgeHighlightedPen As Pen
    Public EdgeHighlightedBoldPen As Pen
    Public EdgeBoldPen As Pen
    Public EdgeOnWallPen As Pen
    Public EdgeOnWallLoadedPen As Pen
    ''' <summary>
    ''' Reference widths copied from the pens when they are created; Adopt divides them by
    ''' ScaleFactor instead of reading the pens' current widths.
    ''' </summary>
    Public EdgeNormalPenRW As Single
    Public EdgeHighlightedPenRW As Single
    Public EdgeHighlightedBoldPenRW As Single
    Public EdgeBoldPenRW As Single
    Public EdgeOnWallPenRW As Single
    Public EdgeOnWallLoadedPenRW As Single
    Public SnapPointNormalPen As Pen
    Public SnapPointNormalPenX As Pen
    Public SnapPointNormalBrush As SolidBrush
    Public SnapPointHighlightedPen As Pen
    Public SnapPointHighlightedPenX As Pen
    Public SnapPointHighlightedBrush As SolidBrush
    Public SnapPointSelectedPen As Pen
    Public SnapPointSelectedPenX As Pen
    Public SnapPointSelectedBrush As SolidBrush
    Public SnapPointNormalPenRW As Single
    Public SnapPointNormalPenXRW As Single
    Public SnapPointHighlightedPenRW As Single
    Public SnapPointHighlightedPenXRW As Single
    Public SnapPointSelectedPenRW As Single
    Public SnapPointSelectedPenXRW As Single
    Public PointNormalPen As Pen
    Public PointNormalBrush As SolidBrush
    Public ClipboardBasePointNormalPen As Pen
    Public ClipboardBasePointNormalBrush As SolidBrush
    Public PointNormalPenRW As Single
    Public ClipboardBasePointNormalPenRW As Single
    Public CohPointNormalPen As Pen
    Public CohPointNormalPenRW As Single
    Public ShadedRegionBrush As Brush
    Public ShadedGroundBrush As Brush
    Public GuideLineTempPen As Pen
    Public GuideLineTempGradient1Pen As Pen
    Public GuideLineTempGradient2Pen As Pen
    Public GuideLineTempGradient3Pen As Pen
    Public DirectionLinePen As Pen
    Public DirectionLineGradient1Pen As Pen
    Public DirectionLineGradient2Pen As Pen
    Public DirectionLineGradient3Pen As Pen
    Public DirectionLinePenAlt As Pen
    Public DirectionLineGradient1PenAlt As Pen
    Public DirectionLineGradient2PenAlt As Pen
    Public DirectionLineGradient3PenAlt As Pen
    Public GuideLineCutterPen As Pen
    Public GuideLineSelectedCutterPen As Pen
    Public GuideLineNormalPen As Pen
    Public GuideLineWallPen As Pen
    Public GuideLineHighlightedPen As Pen
    Public GuideLineSelectedPen As Pen
    Public AutoTimedGuideLinePen As Pen
    Public AutoTimedDirectionLinePen As Pen
    Public GuideLineTempPenRW As Single
    Public GuideLineTempPenGradient1RW As Single
    Public GuideLineTempPenGradient2RW As Single
    Public GuideLineTempPenGradient3RW As Single
    Public DirectionLinePenRW As Single
    Public DirectionLinePenGradient1RW As Single
    Public DirectionLinePenGradient2RW As Single
    Public DirectionLinePenGradient3RW As Single
    Public GuideLineCutterPenRW As Single
    Public GuideLineSelectedCutterPenRW As Single
    Public GuideLineNormalPenRW As Single
    Public GuideLineWallPenRW As Single
    Public GuideLineHighlightedPenRW As Single
    Public GuideLineSelectedPenRW As Single
    Public AutoTimedGuidelinePenRW As Single
    Public AutoTimedDirectionLinePenRW As Single
    Public RefLineNormalPen As Pen
    Public RefLineLockedPen As Pen
    Public RefLineSelectedPen As Pen
    Public RefLineHighlightedPen As Pen
    Public RefLineNormalPenRW As Single
    Public RefLineLockedPenRW As Single
    Public RefLineSelectedPenRW As Single
    Public RefLineHighlightedPenRW As Single
    Public MeshLinkNormalPen As Pen
    Public MeshLinkNormalBrush As SolidBrush
    Public MeshLinkErrorPen As Pen
    Public MeshLinkErrorBrush As SolidBrush
    Public MeshLinkSelectedPen As Pen
    Public MeshLinkSelectedBrush As SolidBrush
    Public MeshLinkHighlightedPen As Pen
    Public MeshLinkHighlightedBrush As SolidBrush
    Public MeshLinkNormalPenRW As Single
    Public MeshLinkErrorPenRW As Single
    Public MeshLinkSelectedPenRW As Single
    Public MeshLinkHighlightedPenRW As Single
    Public MeshDividerLineNormalPen As Pen
    Public MeshDividerLineSelectedPen As Pen
    Public MeshDividerLineHighlightedPen As Pen
    Public MeshDividerLineNormalPenRW As Single
    Public MeshDividerLineSelectedPenRW As Single
    Public MeshDividerLineHighlightedPenRW As Single
    Public PointLoadNormalPen As Pen
    Public PointLoadNormalBrush As SolidBrush
    Public PointLoadNormalBrushAlt As SolidBrush
    Public PointLoadErrorPen As Pen
    Public PointLoadErrorBrush As SolidBrush
    Public PointLoadSelectedPen As Pen
    Public PointLoadSelectedBrush As SolidBrush
    Public PointLoadHighlightedPen As Pen
    Public PointLoadHighlightedBrush As SolidBrush
    Public PointLoadNormalPenRW As Single
    Public PointLoadErrorPenRW As Single
    Public PointLoadSelectedPenRW As Single
    Public PointLoadHighlightedPenRW As Single
    Public ElasticLineNormalPen As Pen
    Public ElasticLineOffsetPen As Pen
    Public ElasticLineNormalBrush As SolidBrush
    Public ElasticLineRotationPen As Pen
    Public ElasticLineRotationBrush As SolidBrush
    Public ElasticLineNormalPenRW As Single
    Public ElasticLineOffsetPenRW As Single
    Public ElasticLineRotationPenRW As Single
    Public MouseLinePenNormal As Pen
    Public MouseLinePenIntersect As Pen
    Public MouseLinePenContain As Pen
    Public MouseLinePenOffset As Pen
    Public MouseLinePenDimension As Pen
    Public MouseLinePenDimensionTick As Pen
    Public MouseLineFontBrush As SolidBrush
    Public MouseLinePenNormalRW As Single
    Public MouseLinePenIntersectRW As Single
    Public MouseLinePenContainRW As Single
    Public MouseLinePenOffsetRW As Single
    Public MouseLinePenDimensionRW As Single
    Public MouseLinePenDimensionTickRW As Single

    Public MouseLineBrushOffset As Brush
    Public AxisMainXBrush As SolidBrush
    Public AxisMainYBrush As SolidBrush
    Public AxisMainZBrush As SolidBrush
    Public AxisMainZBrushHighlighted As SolidBrush
    Public AxisMainZPen As Pen
    Public AxisOtherXBrush As SolidBrush
    Public AxisOtherYBrush As SolidBrush
    Public AxisOtherZBrush As SolidBrush
    Public AxisOtherZPen As Pen
    Public AxisMainZPenRW As Single
    Public AxisOtherZPenRW As Single
    Public FrameNormalPen As Pen
    Public FrameSelectedPen As Pen
    Public FrameReleasePen As Pen
    Public FrameHighlightedPen As Pen
    Public FrameFinishmentNormalPen As Pen
    Public FrameNormalPenRW As Single
    Public FrameReleasePenRW As Single
    Public FrameSelectedPenRW As Single
    Public FrameHighlightedPenRW As Single
    Public FrameFinishmentNormalPenRW As Single
    Public FrameOrthNormalPen As Pen
    Public FrameOrthNormalPen2 As Pen
    Public FrameOrthNormalPenRW As Single
    Public FrameOrthNormalPen2RW As Single
    Public FrameMeshPen As Pen
    Public FrameMeshPenRW As Single
    Public FrameMeshBrush As Brush
    Public FrameMeshVoidBrush As Brush
    Public FrameAttachInPlaneBrush As Brush
    Public FrameAttachOutPlaneBrush As Brush
    Public FrameAttachOutPlanePen As Pen
    Public FrameAttachOutPlanePenRW As Single
    Public WBFoundationNormalPen As Pen
    Public WBFoundationSelectedPen As Pen
    Public WBFoundationHighlightedPen As Pen
    Public WBFoundationDifferPen As Pen
    Public WBFoundationNormalPenRW As Single
    Public WBFoundationSelectedPenRW As Single
    Public WBFoundationHighlightedPenRW As Single
    Public WBFoundationDifferPenRW As Single
    Public WBFoundationNormalBrush As Brush
    Public WBFoundationSelectedBrush As Brush
    Public WBSubFoundationNormalBrush As Brush
    Public WBSubFoundationSelectedBrush As Brush
    Public WBSubFoundationRigidNormalBrush As Brush
    Public WBSubFoundationRigidSelectedBrush As Brush
    Public FloorMeshPointPen As Pen
    Public FloorMeshPointPenRW As Single

    ' The following will not be part of TDB in future
    Public PointLoadBrush1 As Brush
    Public PointLoadBrush2 As Brush
    Public PointLoadBrush3 As Brush
    ''' <summary>
    ''' Rebuilt by ResizeFonts from the matching ReferenceSize fields.
    ''' </summary>
    Public StandardFont As Font
    Public StandardFontReferenceSize As Single
    Public IDFont As Font
    Public IDFontReferenceSize As Single
    Public IDFontS As Font
    Public IDFontSReferenceSize As Single
    Public IDFontXS As Font
    Public IDFontXSReferenceSize As Single
    Public IDFontXXS As Font
    Public IDFontXXSReferenceSize As Single
    Public GLTextBrush As Brush
    Public GLTextSelectedBrush As Brush
#End Region

    ''' <summary>
    ''' Paints the base aids in a fixed order, so later items overlap earlier ones: guidelines and
    ''' direction lines (only when model.ShowGuideLines is set), snap points, axes, arrow, elastic
    ''' line, mouse line, then the CohPoints crosses. Any exception is logged and stops the rest of
    ''' the painting for that call.
    ''' </summary>
    Public Overridable Sub Draw(gr As Graphics, Optional Inactive As Boolean = False, Optional AssignedPenScaleFactor As Single = -1, Optional Kinematics As Boolean = False)
        Dim wasHighlighted As Boolean
        Try
            PictureBox.UpdateViewingLimits()
            If model.ShowGuideLines Then
                For Each gl As TDBGuideLine In GuideLines
                    gl.Draw(gr)
                Next
            End If
            If model.ShowGuideLines Then
                For Each dl As TDBDirectionLine In DirectionLines
                    dl.Draw(gr)
                Next
            End If
            For Each sp As TDBSnapPoint In SnapPoints
                ' Each snap point is drawn with Highlighted forced off and then restored, so the
                ' highlight flags survive the paint; DrawHighlightedFirst draws the highlighted
                ' point with its flag intact.
                wasHighlighted = sp.Highlighted
                sp.Highlighted = False
                sp.Draw(gr)
                sp.Highlighted = wasHighlighted
            Next
            If MustShowAxes() Then
                ' The axes receive whether the local axes will be drawn and whether the origin is
                ' highlighted.
                Axes.Draw(gr, AxesScale, LocalAxes.WillBeDrawed(), HighlightedOrigin)
                LocalAxes.Draw(gr, AxesScale, False, False)
            End If
            If Arrow IsNot Nothing Then
                Arrow.Draw(gr)
            End If
            ElasticLine.Draw(gr)
            MouseLine.Draw(gr)
            If CohPoints IsNot Nothing Then
                For Each cp As Vector2F In CohPoints
                    Adopt(CohPointNormalPen, CohPointNormalPenRW)
                    ' Each arm reaches 10 screen pixels from the point: at ScaleFactor 2 that is 5
                    ' model units, giving a cross 10 units wide.
                    Dim dx As Single = 10 / PictureBox.View.ScaleFactor
                    Dim dy As Single = dx
                    gr.DrawLine(Pen, cp.x - dx, cp.y - dy, cp.x + dx, cp.y + dy)
                    gr.DrawLine(Pen, cp.x - dx, cp.y + dy, cp.x + dx, cp.y - dy)
                Next
            End If
        Catch ex As Exception
            Logger.Log(ex, "", DebugLevel.Error, False)
        End Try
    End Sub

    ''' <summary>
    ''' Paints the notes box at (15, 15) with the image, if any, on its left and the text beside it,
    ''' centred vertically. The box is as tall as the taller of text and image. The legend goes
    ''' below it when it has items and HideLegendAndNotes is off.
    ''' </summary>
    Public Overridable Sub DrawUntransformed(gr As Graphics)
        Dim notesBottom As Single = 0
        Dim x0 As Single = 15
        Dim y0 As Single = 15
        If VisualizationNotes <> "" And Not HideLegendAndNotes Then
            Dim textSize As SizeF = gr.MeasureString(VisualizationNotes, VNFont)
            Dim imageWidth As Single = 0
            Dim imageHeight As Single = 0
            If VNImage IsNot Nothing Then
                imageWidth = VNImage.Width
                imageHeight = VNImage.Height
            End If
            textSize.Height = UtilBase.Max(textSize.Height, imageHeight)
            If VNHighlighted Then
                gr.FillRectangle(VNHighlightBrush, x0, y0, textSize.Width + imageWidth, textSize.Height)
                gr.DrawString(VisualizationNotes, VNFont, VNHighlightTextBrush, x0 + imageWidth, y0 + textSize.Height / 2, BaseMain.sfLeftCenter)
            Else
                gr.FillRectangle(VNBackgroundBrush, x0, y0, textSize.Width + imageWidth, textSize.Height)
                gr.DrawString(VisualizationNotes, VNFont, VNTextBrush, x0 + imageWidth, y0 + textSize.Height / 2, BaseMain.sfLeftCenter)
            End If
            If VNImage IsNot Nothing Then
                gr.DrawImage(VNImage, x0, y0)
            End If
            gr.DrawRectangle(VNBorderPen, x0, y0, textSize.Width + imageWidth, textSize.Height)
            notesBottom = y0 + textSize.Height
            VNShow = True
            VNRectangle = New RectangleF(x0, y0, textSize.Width + imageWidth, textSize.Height)
        Else
            VNShow = False
        End If
        If Legend IsNot Nothing And Not HideLegendAndNotes AndAlso Legend.Items.Count > 0 Then
            ' notesBottom already contains y0, and y0 is added again here: text 20 high gives
            ' notesBottom 35 and a legend at y 50, while with no notes the legend sits at y 15.
            Legend.Draw(gr, x0, y0 + notesBottom, 0, VLegendBase.Alignment.Left, False, False, -1)
        End If
    End Sub

    Public Sub DrawHighlightedFirst(gr As Graphics)
        If HighlightedSnapPoint IsNot Nothing Then
            HighlightedSnapPoint.Draw(gr)
        End If
    End Sub

    ''' <summary>
    ''' Disposes the previous fonts before replacing them, and the null-conditional calls cover the
    ''' first call, when none exist yet. StandardFont is sized in points, the ID fonts in pixels and
    ''' bold. Example: ScaleFactor 2 makes IDFont 28 pixels.
    ''' </summary>
    Public Sub ResizeFonts(Optional ScaleFactor As Single = 1)
        StandardFont?.Dispose()
        IDFont?.Dispose()
        IDFontS?.Dispose()
        IDFontXS?.Dispose()
        IDFontXXS?.Dispose()
        StandardFont = New Font("Segoe UI", StandardFontReferenceSize * ScaleFactor, FontStyle.Regular, GraphicsUnit.Point, 0)
        IDFont = New Font("Segoe UI", IDFontReferenceSize * ScaleFactor, FontStyle.Bold, GraphicsUnit.Pixel, 0)
        IDFontS = New Font("Segoe UI", IDFontSReferenceSize * ScaleFactor, FontStyle.Bold, GraphicsUnit.Pixel, 0)
        IDFontXS = New Font("Segoe UI", IDFontXSReferenceSize * ScaleFactor, FontStyle.Bold, GraphicsUnit.Pixel, 0)
        IDFontXXS = New Font("Segoe UI", IDFontXXSReferenceSize * ScaleFactor, FontStyle.Bold, GraphicsUnit.Pixel, 0)
    End Sub

    ''' <summary>
    ''' Points Pen at fromPen and sets its width to referenceWidth / ScaleFactor, changing the
    ''' shared pen itself. Callers pass the pen's RW field rather than its current width, so
    ''' repeated calls do not compound. Example: RW 5 at ScaleFactor 2.5 gives width 2. Passing
    ''' Nothing leaves Pen unchanged.
    ''' </summary>
    Public Sub Adopt(fromPen As Pen, referenceWidth As Single)
        If fromPen IsNot Nothing Then
            Pen = fromPen
            Pen.Width = referenceWidth / PictureBox.View.ScaleFactor
        End If
    End Sub

    ''' <summary>
    ''' Only SolidBrush instances may be passed, since CType throws for any other brush, including
    ''' the hatch brushes. Passing Nothing leaves Brush unchanged.
    ''' </summary>
    Public Sub Adopt(fromBrush As Brush)
        If fromBrush IsNot Nothing Then
            Brush = CType(fromBrush, SolidBrush)
        End If
    End Sub

End Class
