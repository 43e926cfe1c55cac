' Declares the field state of a partial Windows Forms class. Visual Basic merges partial
' declarations into one type, so every other part of this class shares these fields. The fields
' cover several groups: background loading, current, highlighted and selected items, diagram
' choice and scaling, pens, brushes and fonts for drawing, dimensional figures with their unit
' strings, and mouse, pan, scale and shift values. None is initialised here. Reference fields
' start as Nothing, numeric fields as zero and flags as False until other code sets them.
Imports System
Imports System.Windows.Forms

Imports BaseLyr
Imports slvr
Imports dxi
Imports res3dm
Imports lang3dm
Imports CLicenseUtil

Partial Public Class frmElementResponse

#Region "Declarations"

    ''' <summary>
    ''' Public, like LoadingInProgress beside it, so code outside the form can read or set both.
    ''' </summary>
    Public LoadingThread As System.Threading.Thread
    Public LoadingInProgress As Boolean
    Public ui As FormsResponse
    Public Wall As Surface
    Public MouseMode As MouseModeEnum
    Public CurrentElement As WallElement
    Public CurrentERObject As ERObject
    ''' <summary>
    ''' The origin and three direction vectors are four independent Vector3F fields, and nothing in
    ''' this declaration keeps them consistent with CurrentElement.
    ''' </summary>
    Public CurrentElementOrigin As BaseLyr.Vector3F
    Public CurrentElementDirX As BaseLyr.Vector3F
    Public CurrentElementDirY As BaseLyr.Vector3F
    Public CurrentElementDirZ As BaseLyr.Vector3F
    Public HighlightedElement As ERObject
    Public SelectedElements As ERObjectCollection
    Public Diagrams As DiagramCollection
    ''' <summary>
    ''' An Integer rather than a reference into Diagrams, so it starts at zero before any diagram is
    ''' chosen.
    ''' </summary>
    Public CurrentDiagram As Integer
    Private DiagramChoice As DiagramChoiceItem
    Public CurrentAnalysis As AUStatic
    Public CurrentSpring As SpringReference
    Public HighlightedSpring As SpringReference
    Public CurrentHinge As HingeHistory
    Public HighlightedHinge As HingeHistory
    ''' <summary>
    ''' Both extremes start at zero, so they stay zero until other code assigns them.
    ''' </summary>
    Public OverallMaximum As Single
    Public OverallMinimum As Single
    Public DiagramScaleMode As Boolean
    Public DiagramScalePoint As BaseLyr.Vector2F
    Public DiagramScaleMax As BaseLyr.Vector2F
    Public MouseScale As Single
    Public diArrows As diArrowCollection
    Private PenFrame As System.Drawing.Pen
    Private PenInterface As System.Drawing.Pen
    Private PenPanel As System.Drawing.Pen
    Private PenSpringL1 As System.Drawing.Pen
    Private PenSpringL2 As System.Drawing.Pen
    Public PenOtherFrames As System.Drawing.Pen
    ''' <summary>
    ''' Each public pen in this group has a Single field ending in RW declared directly after it.
    ''' </summary>
    Public PenOtherFramesRW As Single
    Public PenOtherPanels As System.Drawing.Pen
    Public PenOtherPanelsRW As Single
    Public PenRestraints As System.Drawing.Pen
    Public PenRestraintsRW As Single
    Public BrushOtherPanels As System.Drawing.SolidBrush
    Public BrushOtherPanelsHighlighted As System.Drawing.SolidBrush
    Public BrushOtherPanelsSelected As System.Drawing.SolidBrush
    Public BrushOtherFrames As System.Drawing.SolidBrush
    Public BrushOtherFramesHighlighted As System.Drawing.SolidBrush
    Public BrushOtherFramesSelected As System.Drawing.SolidBrush
    Public BrushRestraints As System.Drawing.SolidBrush
    Public PenOtherPanelsHighlighted As System.Drawing.Pen
    Public PenOtherPanelsHRW As Single
    Private BrushInterface As System.Drawing.SolidBrush
    Private BrushPanel As System.Drawing.SolidBrush
    Private brushpanel1 As System.Drawing.SolidBrush
    Private BrushPanelShadow As System.Drawing.SolidBrush
    Private FontDefault As System.Drawing.Font
    Private TextBrush As System.Drawing.SolidBrush
    Private ValueBrush As System.Drawing.SolidBrush
    Private PenDiagram As System.Drawing.Pen
    Private BrushDiagramPos As System.Drawing.SolidBrush
    Private BrushDiagramNeg As System.Drawing.SolidBrush
    Private BrushDiagramPos1 As System.Drawing.SolidBrush
    Private BrushDiagramNeg1 As System.Drawing.SolidBrush
    Private PenMouse As System.Drawing.Pen
    Private penmousebold As System.Drawing.Pen
    Private BrushX As System.Drawing.Brush
    Private BrushY As System.Drawing.Brush
    Private BrushZ As System.Drawing.Brush
    Public FontBrush As System.Drawing.SolidBrush
    ''' <summary>
    ''' Shadows hides the inherited Font member by name. Code using this class type reaches this
    ''' field, while code holding the object as a Form or Control still reaches the base property.
    ''' </summary>
    Public Shadows Font As System.Drawing.Font
    Private Suspend2 As Boolean
    Private SuspendCbxForceOrStress As Boolean
    Private DimensionLen As BaseLyr.DimensionalFigure
    Private DimensionForce As BaseLyr.DimensionalFigure
    Private DimensionForcePerLen As BaseLyr.DimensionalFigure
    Private DimensionForcePerArea As BaseLyr.DimensionalFigure
    Private DimensionUnits As BaseLyr.DimensionalFigure
    Private UnitsString As String
    Private CurrentY As Single
    Private CurrentDiagramAbscissa As Single
    Private GlobalFrames As FrameCollection
    Private Summative As SummativeEnum
    Private ResultantDimensionUnits As BaseLyr.DimensionalFigure
    Private ResultantUnitsString As String

    ''' <summary>
    ''' Visual Basic gives each name on this line its own As clause, so all four mouse values are
    ''' Single.
    ''' </summary>
    Private MouseX As Single, MouseY As Single
    Private PanelMouseX As Single, PanelMouseY As Single
    Public View As TDBView
    Public PanStartX As Integer
    Public PanStartY As Integer
    Public PrevPointX As Integer
    Public PrevPointY As Integer
    ''' <summary>
    ''' One As clause at the end types every name listed before it, so FreeB and FreeH are both
    ''' Single.
    ''' </summary>
    Private FreeB, FreeH As Single
    Private ScaleX As Single
    Private ScaleY As Single
    Private ShiftX As Single
    Private ShiftY As Single
    Public RestraintLines As ERRestraintLineCollection
    ''' <summary>
    ''' As with FreeB and FreeH, the single trailing As clause makes both names Boolean.
    ''' </summary>
    Public ShowFrames, NoVerifyUnstirrupSection As Boolean
    Private TreeViewClick As Boolean
    Public lv As ListView
    Public OnlyForChecker As Boolean

    Public ShowElementsID As Boolean
    Public ShowLegend As Boolean
    Public InterfaceSpringsMode As SpringModeEnum
    Public DiagonalSpringsMode As SpringValueEnum
    Public Legend As VLegend
    ''' <summary>
    ''' A private reference to another form, held here and Nothing until assigned.
    ''' </summary>
    Private frmDominium As frmSectionNMBehaviour
    Private TentativeSegmentIndex As Integer
    Private TentativePhase As Boolean
    Private FixScale As Boolean
    Private LastScale As Single
    Private inPicture As Boolean
    ''' <summary>
    ''' The two region fields and the edge field below start as Nothing, so code reading them must
    ''' handle that case.
    ''' </summary>
    Private p0 As ERPanelRegion
    Private p1 As ERPanelRegion
    Private interf As InterfaceEdge
    Private ElementIndex0 As Integer

#End Region

End Class
