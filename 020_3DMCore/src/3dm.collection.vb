' Typed collections and drawable objects for an element-response view, plus per-step hinge
' results. Each collection wraps CollectionBase's untyped List and casts on read. The ERObject
' hierarchy draws onto a Graphics using pens, brushes, fonts and flags held by the parent
' frmElementResponse. ERObjectLine draws a segment as a filled rectangle. ERObjectRegion draws a
' polygon. Draw paints fill and outline when IDOnly is False, and only the ID label when IDOnly is
' True. HingeHistory stores state and numeric results for one hinge per analysis step, and draws a
' marker whose position it keeps. IsPointOn hit-tests against that kept position, so it relies on
' Draw having run first.
Imports BaseLyr
Imports BaseLyr.UtilBase
Imports BaseLyr.BaseMain

''' <summary>
''' Strongly typed list of FrameHistory objects; items are stored as Object in CollectionBase's List
''' and cast back on read.
''' </summary>
Public Class FrameHistoryCollection
    Inherits CollectionBase

    Sub Add(ByVal FrameHistory As FrameHistory)
        List.Add(FrameHistory)
    End Sub

    ''' <summary>
    ''' An index outside 0..Count-1 shows a localized message and leaves the list unchanged instead
    ''' of throwing. With Count 3, index 3 is rejected because 3 &gt; 2. On an empty list Count-1 is
    ''' -1, so every index is rejected.
    ''' </summary>
    Sub Remove(ByVal index As Integer)
        ' Check to see if there is an item at the supplied index. 
        If (index > Count - 1) Or (index < 0) Then
            ThemeManagementUI.ShowMessage.MessageBox(lang3dm.Language.GetFromDictionary("FrameHistoryCollection", "FrameHistoryCollection_Msg001"), "3DMacro", MessageBoxButtons.OK)
        Else
            List.RemoveAt(index)
        End If
    End Sub

    Default Public Property FrameHistoryCollection(ByVal index As Integer) As FrameHistory
        ' This is the Item property for other classes to get access to an item. 
        ' It is marked as the default property so VB.net code doesn't have to specify 
        ' the property name 'Item'; see below. 

        ' e.g. dim Reg as Region = RegionType(2) rather than Dim Reg as Region = RegionType.Item(2) 
        Get
            ' The range check in Remove does not apply here, so a bad index raises
            ' CollectionBase's out-of-range exception.
            Return CType(List.Item(index), FrameHistory)
        End Get
        Set(ByVal Value As FrameHistory)
            List(index) = Value
        End Set
    End Property

End Class
''' <summary>
''' Same pattern as FrameHistoryCollection, holding PanelHistory items.
''' </summary>
Public Class PanelHistoryCollection
    Inherits CollectionBase

    Sub Add(ByVal PanelHistory As PanelHistory)
        List.Add(PanelHistory)
    End Sub

    Sub Remove(ByVal index As Integer)
        ' Check to see if there is an item at the supplied index. 
        If (index > Count - 1) Or (index < 0) Then
            ThemeManagementUI.ShowMessage.MessageBox(lang3dm.Language.GetFromDictionary("PanelHistoryCollection", "PanelHistoryCollection_Msg001"), "3DMacro", MessageBoxButtons.OK)

        Else
            List.RemoveAt(index)
        End If
    End Sub

    Default Public Property PanelHistoryCollection(ByVal index As Integer) As PanelHistory
        ' This is the Item property for other classes to get access to an item. 
        ' It is marked as the default property so VB.net code doesn't have to specify 
        ' the property name 'Item'; see below. 

        ' e.g. dim Reg as Region = RegionType(2) rather than Dim Reg as Region = RegionType.Item(2) 
        Get
            Return CType(List.Item(index), PanelHistory)
        End Get
        Set(ByVal Value As PanelHistory)
            List(index) = Value
        End Set
    End Property

End Class
''' <summary>
''' Line object tied to a Frame. Its Type of Frame selects the frame colours in ERObjectLine.Draw,
''' and a Nothing FrameHistory makes it draw light gray.
''' </summary>
Public Class ERFrameLine
    Inherits ERObjectLine

    Public Frame As Frame
    Public FrameHistory As FrameHistory

    ''' <summary>
    ''' No parent or endpoints are set here, so pts stays Nothing and IsInterior returns False for
    ''' this object.
    ''' </summary>
    Sub New(ByVal f As Frame)
        MyBase.New()
        Frame = f
    End Sub

    Sub New(ByVal parent_ As frmElementResponse, ByVal p0 As Vector2F, ByVal p1 As Vector2F, ByVal f As Frame)
        MyBase.New(parent_, p0, p1)
        Frame = f
    End Sub

    Overrides Function Type() As ERObject.ERType
        Return ERObject.ERType.Frame
    End Function

    Overrides Function GetElement() As WallElement
        Return Frame
    End Function

End Class
Public Class ERFrameLineCollection
    Inherits CollectionBase

    Sub Add(ByVal ERFrameLine As ERFrameLine)
        List.Add(ERFrameLine)
    End Sub

    Sub Remove(ByVal index As Integer)
        ' Check to see if there is an item at the supplied index. 
        If (index > Count - 1) Or (index < 0) Then
            ThemeManagementUI.ShowMessage.MessageBox(lang3dm.Language.GetFromDictionary("ERFrameLineCollection", "ERFrameLineCollection_Msg001"), "3DMacro", MessageBoxButtons.OK)
        Else
            List.RemoveAt(index)
        End If
    End Sub

    Default Public Property ERFrameLineCollection(ByVal index As Integer) As ERFrameLine
        ' This is the Item property for other classes to get access to an item. 
        ' It is marked as the default property so VB.net code doesn't have to specify 
        ' the property name 'Item'; see below. 

        ' e.g. dim Reg as Region = RegionType(2) rather than Dim Reg as Region = RegionType.Item(2) 
        Get
            Return CType(List.Item(index), ERFrameLine)
        End Get
        Set(ByVal Value As ERFrameLine)
            List(index) = Value
        End Set
    End Property

    ''' <summary>
    ''' Compares by reference and returns the first match. If nothing matches, the function falls
    ''' through and returns Nothing.
    ''' </summary>
    Function Find(ByVal f As Frame) As ERFrameLine
        For Each x As ERFrameLine In List
            If x.Frame Is f Then
                Return x
            End If
        Next
    End Function

End Class
''' <summary>
''' Base for everything drawn in the element-response view; Type and GetElement default to Base and
''' Nothing.
''' </summary>
Public Class ERObject
    Public parent As frmElementResponse
    Public Selected As Boolean
    ''' <summary>
    ''' Sized by subclasses: two entries for lines and four for regions.
    ''' </summary>
    Public UniPoints() As PointF

    ''' <summary>
    ''' Base is -1, so Panel, Frame, Restraint and Body take 0, 1, 2 and 3.
    ''' </summary>
    Enum ERType
        Base = -1
        Panel
        Frame
        Restraint
        Body
    End Enum

    ''' <summary>
    ''' Leaves parent Nothing, so Adopt, which reads parent.View, cannot be used on such an object.
    ''' </summary>
    Sub New()
    End Sub

    Sub New(ByVal parent_ As frmElementResponse)
        parent = parent_
        Selected = False
    End Sub

    ''' <summary>
    ''' Pen is handed to UtilDrawing.Adopt and then used for the outline in ERObjectLine.Draw.
    ''' </summary>
    Protected Pen As Pen
    Protected Brush As SolidBrush

    Overridable Sub Draw(ByVal gr As Graphics, Optional ByVal High As Boolean = False, Optional ByVal IDOnly As Boolean = False)

    End Sub

    Overridable Function Type() As ERType
        Return ERType.Base
    End Function

    ''' <summary>
    ''' Passes this object's Pen, the source pen, its reference width and the view's ScaleFactor to
    ''' UtilDrawing.Adopt, so outline width can follow the view's scale.
    ''' </summary>
    Sub Adopt(ByVal fromPen As Pen, ByVal referenceWidth As Single)
        UtilDrawing.Adopt(Pen, fromPen, referenceWidth, parent.View.ScaleFactor)
    End Sub

    Overridable Function GetElement() As WallElement
        Return Nothing
    End Function

End Class
''' <summary>
''' Holds any mix of ERObject subclasses; callers use Type() to tell them apart.
''' </summary>
Public Class ERObjectCollection
    Inherits CollectionBase

    Sub Add(ByVal ERObject As ERObject)
        List.Add(ERObject)
    End Sub

    Sub Remove(ByVal index As Integer)
        ' Check to see if there is an item at the supplied index. 
        If (index > Count - 1) Or (index < 0) Then
            ThemeManagementUI.ShowMessage.MessageBox(lang3dm.Language.GetFromDictionary("ERObjectCollection", "ERObjectCollection_Msg001"), "3DMacro", MessageBoxButtons.OK)
        Else
            List.RemoveAt(index)
        End If
    End Sub

    Default Public Property ERObjectCollection(ByVal index As Integer) As ERObject
        ' This is the Item property for other classes to get access to an item. 
        ' It is marked as the default property so VB.net code doesn't have to specify 
        ' the property name 'Item'; see below. 

        ' e.g. dim Reg as Region = RegionType(2) rather than Dim Reg as Region = RegionType.Item(2) 
        Get
            Return CType(List.Item(index), ERObject)
        End Get
        Set(ByVal Value As ERObject)
            List(index) = Value
        End Set
    End Property


End Class
''' <summary>
''' Segment drawn as a rectangle of width Thickness. Frames get frame colours; every other type uses
''' the restraint pen and brush.
''' </summary>
Public Class ERObjectLine
    Inherits ERObject
    ''' <summary>
    ''' The rectangle is computed once in the constructor, so changing p0, p1 or Thickness later
    ''' does not move what is drawn or hit-tested.
    ''' </summary>
    Public p0, p1 As Vector2F
    Private pts() As PointF
    Public Thickness As Single

    Sub New()
        MyBase.new()
    End Sub

    Sub New(ByVal parent_ As frmElementResponse, ByVal p0_ As Vector2F, ByVal p1_ As Vector2F)
        MyBase.New(parent_)
        ReDim UniPoints(1)
        p0 = p0_
        p1 = p1_
        Thickness = 30
        ' IsInterior assumes exactly four corners here. Draw takes the label centre as the
        ' midpoint of corners 0 and 2, treating them as opposite corners.
        pts = LineToRectangle(p0, p1, Thickness)
    End Sub

    Overrides Sub Draw(ByVal gr As Graphics, Optional ByVal high As Boolean = False, Optional ByVal IDOnly As Boolean = False)

        If Not IDOnly Then
            ' Precedence for frames is highlighted, then selected, then a plain colour chosen by
            ' whether a history exists.
            If Type() = ERObject.ERType.Frame Then
                If high Then
                    Brush = parent.BrushOtherFramesHighlighted
                ElseIf Selected Then
                    Brush = parent.BrushOtherFramesSelected
                Else
                    ' In the code shown, only ERFrameLine reports Frame from Type, which is what
                    ' this cast depends on.
                    If CType(Me, ERFrameLine).FrameHistory Is Nothing Then
                        Brush = Brushes.LightGray
                    Else
                        Brush = parent.BrushOtherFrames
                    End If
                End If
                Adopt(parent.PenOtherFrames, parent.PenOtherFramesRW)
            Else
                ' Non-frame lines use the restraint style whatever the high and Selected flags
                ' are.
                Brush = parent.BrushRestraints
                Adopt(parent.PenRestraints, parent.PenRestraintsRW)
            End If
            ' The fill goes first so the outline is drawn on top of it.
            gr.FillPolygon(Brush, pts)
            gr.DrawPolygon(Pen, pts)
        End If
        ' A label is drawn only on the IDOnly pass, with ShowElementsID on, for a frame line that
        ' has a Frame.
        If IDOnly AndAlso parent.ShowElementsID = True AndAlso Type() = ERObject.ERType.Frame AndAlso CType(Me, ERFrameLine).Frame IsNot Nothing Then
            ' The transform is cloned and restored after the label, so the translate and flip do
            ' not leak into later drawing.
            Dim m As Drawing2D.Matrix = gr.Transform.Clone
            ' Midpoint of opposite corners: pts(0)=(0,0) and pts(2)=(100,30) place the label at
            ' (50,15).
            gr.TranslateTransform(0.5 * (pts(0).X + pts(2).X), 0.5 * (pts(0).Y + pts(2).Y))
            ' Reverses the y axis at the label point before the text is drawn; the saved matrix
            ' undoes this afterwards.
            gr.ScaleTransform(1, -1)
            ' Str puts a leading space before non-negative numbers, so Str(12) is " 12"; Trim
            ' removes it.
            gr.DrawString(Trim(Str(CType(Me, ERFrameLine).Frame.Id)), parent.Font, parent.FontBrush, 0, 0, sfCenter)
            gr.Transform = m
        End If

    End Sub

    ''' <summary>
    ''' Even-odd crossing test against the four rectangle corners. It counts the edges that cross
    ''' the horizontal line through p to the right of p, and an odd count means inside.
    ''' </summary>
    Function IsInterior(ByVal p As Vector2F) As Boolean
        If pts Is Nothing Then Return False
        If p Is Nothing Then Return False
        Const nsides As Integer = 4
        Dim j, jold As Integer
        Dim oddnodes As Boolean
        oddnodes = False
        jold = nsides - 1
        For j = 0 To nsides - 1
            ' The half-open test (<= on one end, < on the other) counts a shared vertex once. It
            ' also skips horizontal edges, so the division below never has equal y values.
            If (((pts(j).Y <= p.y) And (p.y < pts(jold).Y)) Or _
                ((pts(jold).Y <= p.y) And (p.y < pts(j).Y))) Then
                ' Rectangle (0,0),(10,0),(10,5),(0,5) with p=(3,2): the left edge crosses at x=0
                ' and is not counted, and the right edge crosses at x=10, which toggles once to
                ' give True.
                If (p.x < (pts(jold).X - pts(j).X) * (p.y - pts(j).Y) / (pts(jold).Y - pts(j).Y) + pts(j).X) Then
                    oddnodes = Not oddnodes

                End If
            End If
            jold = j
        Next
        IsInterior = oddnodes
    End Function
End Class
''' <summary>
''' Polygon object built from a Vector2FCollection. Points are converted to PointF on every Draw, so
''' edits to Points appear on the next draw.
''' </summary>
Public Class ERObjectRegion
    Inherits ERObject

    Public Points As Vector2FCollection

    Sub New(ByVal parent_ As frmElementResponse, ByVal points_ As Vector2FCollection)
        MyBase.new(parent_)
        ReDim UniPoints(3)
        Points = points_
    End Sub

    Overrides Sub Draw(ByVal gr As Graphics, Optional ByVal high As Boolean = False, Optional ByVal IDOnly As Boolean = False)
        Dim pts(Points.Count - 1) As PointF
        For i As Integer = 0 To Points.Count - 1
            pts(i) = New PointF(Points.Vector2FCollection(i).x, Points.Vector2FCollection(i).y)
        Next
        If Not IDOnly Then
            ' Highlighted uses the highlight brush and pen. Selected uses the selected brush with
            ' the normal pen. Otherwise the fill depends on the type.
            If high Then
                gr.FillPolygon(parent.BrushOtherPanelsHighlighted, pts)
                gr.DrawPolygon(parent.PenOtherPanelsHighlighted, pts)
            Else
                If Selected Then
                    gr.FillPolygon(parent.BrushOtherPanelsSelected, pts)
                    gr.DrawPolygon(parent.PenOtherPanels, pts)
                Else
                    ' A panel without PanelHistory fills light gray, and a body without Springs
                    ' fills sandy brown. Any other type gets no fill, only the outline.
                    If Type() = ERObject.ERType.Panel Then
                        If CType(Me, ERPanelRegion).PanelHistory Is Nothing Then
                            gr.FillPolygon(Brushes.LightGray, pts)
                        Else
                            gr.FillPolygon(parent.BrushOtherPanels, pts)
                        End If
                    ElseIf Type() = ERObject.ERType.Body Then
                        ' Expects any object reporting Body to be an ERBodyRegion.
                        If CType(Me, ERBodyRegion).Springs Is Nothing Then
                            gr.FillPolygon(Brushes.SandyBrown, pts)
                        Else
                            gr.FillPolygon(parent.BrushOtherPanels, pts)
                        End If

                    End If
                    gr.DrawPolygon(parent.PenOtherPanels, pts)
                End If
            End If
        End If



        ' Panel labels sit at the midpoint of points 0 and 2, and body labels at GCentre. Both are
        ' shifted 20 units in y before the flip.
        If IDOnly AndAlso parent.ShowElementsID = True Then
            If Type() = ERObject.ERType.Panel Then
                If CType(Me, ERPanelRegion).Panel IsNot Nothing Then
                    Dim m As Drawing2D.Matrix = gr.Transform.Clone
                    gr.TranslateTransform(0.5 * (pts(0).X + pts(2).X), 0.5 * (pts(0).Y + pts(2).Y) + 20)
                    gr.ScaleTransform(1, -1)
                    gr.DrawString(Trim(Str(CType(Me, ERPanelRegion).Panel.Id)), parent.Font, parent.FontBrush, 0, 0, sfCenter)
                    gr.Transform = m
                End If
            ElseIf Type() = ERObject.ERType.Body Then
                If CType(Me, ERBodyRegion).Body IsNot Nothing Then
                    Dim m As Drawing2D.Matrix = gr.Transform.Clone
                    gr.TranslateTransform(CType(Me, ERBodyRegion).GCentre.x, CType(Me, ERBodyRegion).GCentre.y + 20)
                    gr.ScaleTransform(1, -1)
                    gr.DrawString(Trim(Str(CType(Me, ERBodyRegion).Body.Id)), parent.Font, parent.FontBrush, 0, 0, sfCenter)
                    gr.Transform = m
                End If

            End If

        End If
    End Sub

    ''' <summary>
    ''' Default hit test: a base region never reports a hit.
    ''' </summary>
    Overridable Function IsPointIn(p As Vector2F) As Boolean
        Return False
    End Function

End Class
''' <summary>
''' Region for a Panel, carrying its histories, springs and interface data for the response view.
''' </summary>
Public Class ERPanelRegion
    Inherits ERObjectRegion

    Public Panel As Panel
    Public PanelHistory As PanelHistory
    Public QuadHistory As QuadHistory
    Public VertexHistory As VertexHistory
    Public Springs As SpringReferenceCollection
    Public PanelInterfaceInfo As PanelInterfaceInfoCollection
    Public QuadInterfaceInfo As QuadInterfaceInfoCollection
    Public VertexInterfaceInfo As VertexInterfaceInfoCollection
    Public GroupedUpper As Boolean
    Public GroupedLower As Boolean


    Sub New(ByVal parent_ As frmElementResponse, ByVal points_ As Vector2FCollection, ByVal p As Panel)
        MyBase.New(parent_, points_)
        Panel = p
    End Sub

    Overrides Function Type() As ERType
        Return ERType.Panel
    End Function

    ''' <summary>
    ''' Uses only points 0 and 2 as opposite corners of an axis-aligned box. With corners (0,0) and
    ''' (10,4), the point (5,2) is inside, while (10,2) is outside because the comparisons are
    ''' strict.
    ''' </summary>
    Overrides Function IsPointIn(ByVal p As Vector2F) As Boolean
        Dim xmin As Single = Min(Points.Vector2FCollection(0).x, Points.Vector2FCollection(2).x)
        Dim xmax As Single = Max(Points.Vector2FCollection(0).x, Points.Vector2FCollection(2).x)
        Dim ymin As Single = Min(Points.Vector2FCollection(0).y, Points.Vector2FCollection(2).y)
        Dim ymax As Single = Max(Points.Vector2FCollection(0).y, Points.Vector2FCollection(2).y)
        If p.x > xmin And p.x < xmax And p.y > ymin And p.y < ymax Then Return True
        Return False
    End Function

    Overrides Function GetElement() As WallElement
        Return Panel
    End Function

End Class
Public Class ERPanelRegionCollection
    Inherits CollectionBase

    Sub Add(ByVal ERPanelRegion As ERPanelRegion)
        List.Add(ERPanelRegion)
    End Sub

    Sub Remove(ByVal index As Integer)
        ' Check to see if there is an item at the supplied index. 
        If (index > Count - 1) Or (index < 0) Then
            ThemeManagementUI.ShowMessage.MessageBox(lang3dm.Language.GetFromDictionary("ERPanelRegionCollection", "ERPanelRegionCollection_Msg001"), "3DMacro", MessageBoxButtons.OK)
        Else
            List.RemoveAt(index)
        End If
    End Sub

    Default Public Property ERPanelRegionCollection(ByVal index As Integer) As ERPanelRegion
        ' This is the Item property for other classes to get access to an item. 
        ' It is marked as the default property so VB.net code doesn't have to specify 
        ' the property name 'Item'; see below. 

        ' e.g. dim Reg as Region = RegionType(2) rather than Dim Reg as Region = RegionType.Item(2) 
        Get
            Return CType(List.Item(index), ERPanelRegion)
        End Get
        Set(ByVal Value As ERPanelRegion)
            List(index) = Value
        End Set
    End Property

    ''' <summary>
    ''' Reference match on Panel; returns Nothing when none matches.
    ''' </summary>
    Function Find(ByVal p As Panel) As ERPanelRegion
        For Each x As ERPanelRegion In List
            If x.Panel Is p Then
                Return x
            End If
        Next
    End Function

End Class
''' <summary>
''' Results for one hinge of a frame, with one slot per analysis step, plus the screen position and
''' selection flags used when it is drawn.
''' </summary>
Public Class HingeHistory
    Public Frame As Frame
    Public HingeIndex As Integer
    Public Abscissa As Single
    Public State As SpringStateList
    ''' <summary>
    ''' Each list is created with nSteps entries in the constructor, and steps are indexed from 0.
    ''' </summary>
    Public Chi3, Chi2, Epsilon, M3, M2, N As NumericList

    Public DrawX As Single
    Public DrawY As Single
    Public Highlighted As Boolean
    Public Selected As Boolean

    Public Sub New(ByVal nSteps As Integer, ByVal frame_ As Frame, ByVal hingeindex_ As Integer)
        Frame = frame_
        HingeIndex = hingeindex_
        ' Relative position along the frame: SegPosition 1.5 on a frame of Len 6 gives 0.25. A
        ' zero Len gives NaN or Infinity rather than an exception.
        Abscissa = Frame.SegPosition(HingeIndex) / Frame.Len
        State = New SpringStateList(nSteps)
        Chi3 = New NumericList(nSteps, False)
        Chi2 = New NumericList(nSteps, False)
        Epsilon = New NumericList(nSteps, False)
        M3 = New NumericList(nSteps, False)
        M2 = New NumericList(nSteps, False)
        N = New NumericList(nSteps, False)
        Highlighted = False
        Selected = False
    End Sub

    Enum HingeState
        Initial
        Yielded
        Rupture
    End Enum

    ''' <summary>
    ''' Draws the hinge on the segment (x0,y0)-(x1,y1) in the colour of its state at HingeStep.
    ''' </summary>
    Public Sub Draw(ByVal gr As Graphics, _
                      ByVal HingeStep As Integer, _
                      ByVal x0 As Single, _
                      ByVal y0 As Single, _
                      ByVal x1 As Single, _
                      ByVal y1 As Single)

        ' HingeStep must be a valid index into State.data.
        Dim _HingeState As HingeState = GetHingeState(State.data(HingeStep))

        ' Linear interpolation: x0=0, x1=200 and Abscissa 0.25 give x=50.
        Dim x As Single = x0 + (x1 - x0) * Abscissa
        Dim y As Single = y0 + (y1 - y0) * Abscissa

        ' Kept for IsPointOn, which tests against the position from the most recent Draw.
        DrawX = x
        DrawY = y

        ' Radius is 5 normally and 10 when selected. The yellow highlight ring is 1.5 times that
        ' (7.5 or 15) and is drawn first, so the marker sits on top.
        Dim rad1 As Single = 5
        Dim radN1 As Single = 1.5 * rad1
        Dim rad2 As Single = 10
        Dim radN2 As Single = 1.5 * rad2


        Dim brush1 As SolidBrush
        Dim brush2 As SolidBrush
        Dim pen As Pen = Pens.Black
        Dim rad, radN As Single
        If Selected Then
            brush1 = Brushes.CadetBlue
            brush2 = Brushes.Red
            rad = rad2
            radN = radN2
        Else
            brush1 = Brushes.Blue
            brush2 = Brushes.Brown
            rad = rad1
            radN = radN1
        End If
        If Highlighted Then
            gr.FillEllipse(Brushes.Yellow, x - radN, y - radN, 2 * radN, 2 * radN)
        End If
        ' Initial fills with brush1 and Yielded with brush2. Rupture uses brush2 plus a black
        ' cross through the marker's bounding square.
        Select Case _HingeState
            Case Is = HingeState.Initial
                gr.FillEllipse(brush1, x - rad, y - rad, 2 * rad, 2 * rad)

            Case Is = HingeState.Yielded
                gr.FillEllipse(brush2, x - rad, y - rad, 2 * rad, 2 * rad)
            Case Is = HingeState.Rupture
                gr.FillEllipse(brush2, x - rad, y - rad, 2 * rad, 2 * rad)
                gr.DrawLine(pen, x - rad, y - rad, x + rad, y + rad)
                gr.DrawLine(pen, x - rad, y + rad, x + rad, y - rad)
        End Select


    End Sub

    ''' <summary>
    ''' Groups slip, plastic, Coulomb and PMMOutP states as Yielded, and rupture states and PMMOutN
    ''' as Rupture. Any other state counts as Initial.
    ''' </summary>
    Public Function GetHingeState(ByVal springstate As SpringState) As HingeState
        Select Case springstate

            Case SpringState.SlipCompression, _
                SpringState.PlasticCompression, _
                SpringState.PlasticTraction, _
                SpringState.SlipTraction, _
                SpringState.CoulombSoft, _
                SpringState.CoulombSlip, _
                SpringState.PMMOutP, _
                SpringState.CoulombPlastic, _
                SpringState.CoulombPlastic2
                Return HingeState.Yielded

            Case SpringState.RuptureCompression, _
                      SpringState.RuptureTraction, _
                      SpringState.PMMOutN, _
                      SpringState.CoulombRupture, _
                      SpringState.PMMRupture

                Return HingeState.Rupture

            Case Else
                Return HingeState.Initial

        End Select
    End Function

    ''' <summary>
    ''' Square tolerance of 5 units on each axis around the last drawn position. Before any Draw,
    ''' that position is (0,0).
    ''' </summary>
    Public Function IsPointOn(ByVal p As Vector2F) As Boolean
        Dim tol As Single = 5
        If Math.Abs(DrawX - p.x) <= tol And Math.Abs(DrawY - p.y) <= tol Then Return True Else Return False
    End Function

    ''' <summary>
    ''' Returns True only when SafeSet allows the step; otherwise the function falls through to its
    ''' default of False and writes nothing.
    ''' </summary>
    Public Function SetState(ByVal nStep As Integer, ByVal state_ As SpringState) As Boolean
        If SafeSet(State, nStep) Then
            State.data(nStep) = state_
            Return True
        End If
    End Function

    ''' <summary>
    ''' Epsilon is written before N is checked, so if N's check fails, Epsilon keeps the new value
    ''' while False is returned.
    ''' </summary>
    Public Function SetAxial(ByVal nStep As Integer, ByVal u As Single, ByVal f As Single) As Boolean
        If SafeSet(Epsilon, nStep) Then
            Epsilon.Data(nStep) = u
        Else
            Return False
        End If
        If SafeSet(N, nStep) Then
            N.Data(nStep) = f
        Else
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Same write-then-check order as SetAxial, for the Chi3/M3 pair; SetFlex2 does the same for
    ''' Chi2/M2.
    ''' </summary>
    Public Function SetFlex1(ByVal nStep As Integer, ByVal u As Single, ByVal f As Single) As Boolean
        If SafeSet(Chi3, nStep) Then
            Chi3.Data(nStep) = u
        Else
            Return False
        End If
        If SafeSet(M3, nStep) Then
            M3.Data(nStep) = f
        Else
            Return False
        End If
        Return True
    End Function

    Public Function SetFlex2(ByVal nStep As Integer, ByVal u As Single, ByVal f As Single) As Boolean
        If SafeSet(Chi2, nStep) Then
            Chi2.Data(nStep) = u
        Else
            Return False
        End If
        If SafeSet(M2, nStep) Then
            M2.Data(nStep) = f
        Else
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' params needs at least six entries, in the order Chi3, Chi2, Epsilon, M3, M2, N. Writing
    ''' stops at the first refused list, and earlier writes stay.
    ''' </summary>
    Public Function SetPMM(ByVal nStep As Integer, ByVal params() As Single) As Boolean
        If SafeSet(Chi3, nStep) Then
            Chi3.Data(nStep) = params(0)
        Else
            Return False
        End If
        If SafeSet(Chi2, nStep) Then
            Chi2.Data(nStep) = params(1)
        Else
            Return False
        End If
        If SafeSet(Epsilon, nStep) Then
            Epsilon.Data(nStep) = params(2)
        Else
            Return False
        End If
        If SafeSet(M3, nStep) Then
            M3.Data(nStep) = params(3)
        Else
            Return False
        End If
        If SafeSet(M2, nStep) Then
            M2.Data(nStep) = params(4)
        Else
            Return False
        End If
        If SafeSet(N, nStep) Then
            N.Data(nStep) = params(5)
        Else
            Return False
        End If
        Return True
    End Function

End Class
''' <summary>
''' A force value with the kind of point it acts on, plus an index and sub-index into that kind;
''' both indices default to 0.
''' </summary>
Public Class AUS_sbforce
    Public Force As Single
    Public Point As PointCode

    Public PointIndex As Integer
    Public PointSubIndex As Integer

    Public Enum PointCode
        GCentre
        Corner
        Mesh
    End Enum

    Public Sub New(ByVal f As Single, ByVal pt As AUS_sbforce.PointCode, Optional ByVal index As Integer = 0, Optional subindex As Integer = 0)
        Force = f
        Point = pt
        PointIndex = index
        PointSubIndex = subindex
    End Sub

End Class
Public Class AUS_sbforce_collection
    Inherits CollectionBase
    ''' <summary>
    ''' Returns the added object so a caller can create, add and keep it in one expression.
    ''' </summary>
    Function Add(ByVal AUS_sbforce As AUS_sbforce) As AUS_sbforce
        List.Add(AUS_sbforce)
        Return AUS_sbforce
    End Function

    Default Property AUS_sbforce_Collection(ByVal index As Integer) As AUS_sbforce
        Get
            Return CType(List.Item(index), AUS_sbforce)
        End Get
        Set(ByVal Value As AUS_sbforce)
            List(index) = Value
        End Set
    End Property

    ''' <summary>
    ''' Same out-of-range handling as the other collections: a localized message and no removal.
    ''' </summary>
    Sub Remove(ByVal index As Integer)
        If (index > Count - 1) Or (index < 0) Then
            ThemeManagementUI.ShowMessage.MessageBox(lang3dm.Language.GetFromDictionary("AUS_sbforce_collection", "AUS_sbforce_collection_Msg001"), "3DMacro", MessageBoxButtons.OK)
        Else : List.RemoveAt(index)
        End If
    End Sub
End Class
