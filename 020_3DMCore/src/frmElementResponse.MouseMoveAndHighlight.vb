' Tracks the pointer over the result picture box, converts it to world coordinates and, depending
' on MouseMode, finds the diagram, spring, hinge or element under it. The mouse-move handler then
' fills the status strip, side labels and data grid from the current diagram and highlighted
' spring, pans on a middle-button drag and invalidates the picture box so the highlights are
' repainted. HighlightElement does the search for the element mode, and ComputeExtension writes
' the world bounding rectangle into View.Extension. The parts share form fields such as
' CurrentDiagram, HighlightedSpring, HighlightedHinge and HighlightedElement, which the searches
' clear before looking again.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing

Imports BaseLyr
Imports BaseLyr.Frm3DM.View
Imports lang3dm
Imports ThemeManagementUI

Imports _3DMCore.DiagramChoiceItem

Partial Public Class frmElementResponse
    Inherits ThemeManagementUI.FormBase

#Region "PictureBox Mouse Events"

    ''' <summary>
    ''' Runs on every pointer move, with or without buttons, so each search and readout here is
    ''' repeated at mouse-move rate. The hit test comes first, then the readouts from its result,
    ''' then panning and repaint.
    ''' </summary>
    Private Sub PictureBox1_MouseMove(sender As Object, e As MouseEventArgs) Handles PictureBox1.MouseMove
        ' Pointer position as a percentage of the box size: e.X = 150 in a 300-pixel-wide box
        ' gives 50.
        MouseX = e.X * 100 / PictureBox1.Width
        MouseY = e.Y * 100 / PictureBox1.Height
        Dim PointXY As Vector2F = View.ToWorld(e.X, e.Y, False)
        PanelMouseX = PointXY.x
        PanelMouseY = PointXY.y
        Dim i As Integer, PointerOverlays As Boolean
        lblDebug.Text = ""
        Select Case MouseMode
            Case MouseModeEnum.Diagram
                CurrentSpring = Nothing
                HighlightedSpring = Nothing
                HighlightedElement = Nothing
                ' A value of -1 means no diagram is under the pointer.
                CurrentDiagram = -1
                ' A nonzero Count is read as True, so an empty collection skips the whole diagram
                ' search.
                If Not Diagrams Is Nothing AndAlso Diagrams.Count Then
                    ' The loop does not stop at the first hit, so when diagrams overlap, the one
                    ' with the highest index wins.
                    For i = 0 To Diagrams.Count - 1
                        If Diagrams.DiagramCollection(i).IsPointIn(PointXY) Then
                            CurrentDiagram = i
                        End If
                    Next
                    PointerOverlays = FixScale
                    FixScale = False
                    If CurrentDiagram > -1 Then
                        PictureBox1.Cursor = CustomCursors.CursorSelectDiagramResize
                    Else
                        PictureBox1.Cursor = CustomCursors.CursorSelectDiagram
                    End If
                    ' Resize only works while scale mode is on and the pointer is over a diagram.
                    If DiagramScaleMode And CurrentDiagram > -1 Then
                        If e.Button = MouseButtons.Left Then
                            ' Normal to the diagram's base line p0→p1, built as (dy, -dx). With p0
                            ' = (0,0) and p1 = (10,0) it is (0,-10).
                            Dim NormVect As New Vector2F(Diagrams.DiagramCollection(CurrentDiagram).p1.y - Diagrams.DiagramCollection(CurrentDiagram).p0.y, Diagrams.DiagramCollection(CurrentDiagram).p0.x - Diagrams.DiagramCollection(CurrentDiagram).p1.x, 0.0!, False)
                            ' Both scalar products are the offset from the base line times the
                            ' normal's length. Their ratio is therefore the ratio of the two
                            ' distances from the axis: 20 before and 30 now scales by 1.5.
                            Dim Pro As Single = New Vector2F(DiagramScalePoint, Diagrams.DiagramCollection(CurrentDiagram).p0.GetAsVector2F).ScalarProduct(NormVect)
                            Dim Pro2 As Single = New Vector2F(PointXY, Diagrams.DiagramCollection(CurrentDiagram).p0.GetAsVector2F).ScalarProduct(NormVect)
                            ' Points within one unit of the axis are ignored, so the scale is not
                            ' driven to near zero or flipped in sign by crossing the base line.
                            If Math.Abs(Pro2) > 1.0! Then
                                MouseScale *= Pro2 / Pro
                                ' The reference point moves to the current pointer, so the next
                                ' move scales relative to this one rather than to where the drag
                                ' began.
                                DiagramScalePoint.Assign(PointXY)
                                RefreshDiagrams()
                            End If
                        Else
                            ' Scale mode ends as soon as a move arrives without the left button
                            ' held.
                            DiagramScaleMode = False
                        End If
                    End If
                    FixScale = PointerOverlays
                End If
            Case MouseModeEnum.SpringsAndHinges
                Dim Panel As ERPanelRegion, Body2 As ERBodyRegion
                HighlightedElement = Nothing
                ' Clears the Highlighted flag on every hinge of the selected frames. The frame
                ' search below then treats a set flag as the hinge picked on this move.
                For Each obj As ERObject In SelectedElements
                    If obj.Type = ERObject.ERType.Frame Then
                        With CType(obj, ERFrameLine)
                            If Not .FrameHistory Is Nothing Then
                                For i = 0 To .FrameHistory.nHinges - 1
                                    .FrameHistory.HingeHistories(i).Highlighted = False
                                Next
                            End If
                        End With
                    End If
                Next
                ' Exit Select leaves only the Select Case, not the For Each. Each later panel or
                ' body with springs resets HighlightedSpring and searches again, so the last such
                ' element decides the result.
                For Each obj As ERObject In SelectedElements
                    Select Case obj.Type
                        Case ERObject.ERType.Panel
                            Panel = CType(obj, ERPanelRegion)
                            If Not Panel.Springs Is Nothing Then
                                CurrentDiagram = -1
                                HighlightedSpring = Nothing
                                For i = 0 To Panel.Springs.Count - 1
                                    ' Only interface-type springs are matched in this pass;
                                    ' panel-type springs come in the third pass.
                                    If Panel.Springs.SpringReferenceCollection(i).IsInterfaceType AndAlso Panel.Springs.SpringReferenceCollection(i).IsPointOn(PointXY) Then
                                        HighlightedSpring = Panel.Springs.SpringReferenceCollection(i)
                                        Exit Select
                                    End If
                                Next
                            End If
                        Case ERObject.ERType.Body
                            Body2 = CType(obj, ERBodyRegion)
                            If Not Body2.Springs Is Nothing Then
                                CurrentDiagram = -1
                                HighlightedSpring = Nothing
                                For i = 0 To Body2.Springs.Count - 1
                                    If Body2.Springs.SpringReferenceCollection(i).IsInterfaceType AndAlso Body2.Springs.SpringReferenceCollection(i).IsPointOn(PointXY) Then
                                        HighlightedSpring = Body2.Springs.SpringReferenceCollection(i)
                                        Exit Select
                                    End If
                                Next
                            End If
                        Case ERObject.ERType.Frame
                            ' Hinges can only be picked while frames are drawn.
                            If ShowFrames Then
                                With CType(obj, ERFrameLine)
                                    If Not .FrameHistory Is Nothing Then
                                        CurrentDiagram = -1
                                        HighlightedHinge = Nothing
                                        For i = 0 To .FrameHistory.nHinges - 1
                                            ' The upper-bound test guards against nHinges being
                                            ' larger than the HingeHistories array.
                                            If i <= .FrameHistory.HingeHistories.GetUpperBound(0) AndAlso _
                                                    Not (.FrameHistory.HingeHistories(i).Highlighted) AndAlso _
                                                    .FrameHistory.HingeHistories(i).IsPointOn(PointXY) Then
                                                HighlightedHinge = .FrameHistory.HingeHistories(i)
                                                .FrameHistory.HingeHistories(i).Highlighted = True
                                                Exit Select
                                            End If
                                        Next
                                    End If
                                End With
                            End If
                    End Select
                Next
                ' Panel-type springs are searched in a separate pass, after interface springs and
                ' hinges, and only while no spring has been found.
                For Each obj As ERObject In SelectedElements
                    Select Case obj.Type
                        Case ERObject.ERType.Panel
                            Panel = CType(obj, ERPanelRegion)
                            ' Once a spring has been found, by either pass, later panels skip this
                            ' search, so here the first match wins. Bodies are not searched for
                            ' panel-type springs.
                            If Not Panel.Springs Is Nothing AndAlso HighlightedSpring Is Nothing Then
                                CurrentDiagram = -1
                                HighlightedSpring = Nothing
                                For i = 0 To Panel.Springs.Count - 1
                                    If Panel.Springs.SpringReferenceCollection(i).IsPanelType AndAlso Panel.Springs.SpringReferenceCollection(i).IsPointOn(PointXY) Then
                                        HighlightedSpring = Panel.Springs.SpringReferenceCollection(i)
                                        Exit Select
                                    End If
                                Next
                            End If
                    End Select
                Next
            Case MouseModeEnum.Elements
                HighlightElement(PointXY)
        End Select
        ' CurrentDiagram is not reset on every path, for example in spring mode when no selected
        ' element has springs. It is therefore range-checked against the present collection before
        ' use.
        If CurrentDiagram >= 0 AndAlso Not Diagrams Is Nothing AndAlso CurrentDiagram < Diagrams.Count Then
            If Not Diagrams.DiagramCollection(CurrentDiagram).Abscissa Is Nothing Then
                Dim Len As Single = Diagrams.DiagramCollection(CurrentDiagram).Length
                Dim Ascissa As Single = Diagrams.DiagramCollection(CurrentDiagram).GetAbscissaAtPoint(PointXY)
                CurrentDiagramAbscissa = Ascissa / Len
                ' The index found is used below as the upper of two bracketing samples.
                i = Diagrams.DiagramCollection(CurrentDiagram).Abscissa.Find(CurrentDiagramAbscissa)
                ' Conversion to display units happens only after the normalised value was taken,
                ' since that fraction must be computed in base units.
                Ascissa = Wall.model.CurrentUnits.ConvertFromBase(Ascissa, DimensionLen)
                ToolStripStatusLabel6.Text = "x = " & UtilBase.FormatStd(Ascissa) & " " & _
                                    DimensionLen.UnitText(Wall.model.CurrentUnits, False, False, False, 1)
                ' Interpolation runs only when both i - 1 and i are valid sample indices.
                ' Otherwise CurrentY keeps its value from an earlier move.
                If i > 0 And i < Diagrams.DiagramCollection(CurrentDiagram).Abscissa.NumOfData Then
                    Dim a0 As Single = Diagrams.DiagramCollection(CurrentDiagram).Abscissa.Data(i - 1)
                    Dim a1 As Single = Diagrams.DiagramCollection(CurrentDiagram).Abscissa.Data(i)
                    Dim v0 As Single = Diagrams.DiagramCollection(CurrentDiagram).Data.Data(i - 1)
                    Dim v1 As Single = Diagrams.DiagramCollection(CurrentDiagram).Data.Data(i)
                    ' Linear interpolation between the bracketing samples. With a0 = 0.2, a1 =
                    ' 0.4, v0 = 10, v1 = 20 and an abscissa of 0.25, the result is 10 +
                    ' 0.05·10/0.2 = 12.5.
                    CurrentY = v0 + (CurrentDiagramAbscissa - a0) * (v1 - v0) / (a1 - a0)
                End If
                ToolStripLabel7.Text = Language.GetFromDictionary("frmElementResponse", "Label3", "Text", "Controls") & " (" & Diagrams.DiagramCollection(CurrentDiagram).GetElement.ElementName(False) & ")"
                ToolStripStatusLabel8.Text = Diagrams.DiagramCollection(CurrentDiagram).Name
                CurrentY = Wall.model.CurrentUnits.ConvertFromBase(CurrentY, DimensionUnits)
                ToolStripStatusLabel7.Text = "y = " & UtilBase.FormatStd(CurrentY) & " " & UnitsString

                Label13.Text = Language.GetFromDictionary("frmElementResponse", "frmElementResponse_Msg024")
                Label14.Text = UtilBase.FormatStd(Ascissa) & " " & _
                                    DimensionLen.UnitText(Wall.model.CurrentUnits, False, False, False, 1)
                Label22.Text = Language.GetFromDictionary("frmElementResponse", "frmElementResponse_Msg025")
                Label15.Text = UtilBase.FormatStd(CurrentY) & " " & UnitsString
                ToolStripStatusLabel9.Text = "max = " & UtilBase.FormatStd(OverallMaximum) & " " & UnitsString
                set_diagram_title(Diagrams.DiagramCollection(CurrentDiagram).Name)
                ' For volume-type results the side panel shows the diagram's integrated volume in
                ' resultant units; otherwise it shows the overall maximum.
                If Summative = SummativeEnum.Volume Then
                    Dim diagramsVolume As Single = Diagrams.DiagramCollection(CurrentDiagram).Volume
                    diagramsVolume = Wall.model.CurrentUnits.ConvertFromBase(diagramsVolume, ResultantDimensionUnits)
                    Label5.Text = Language.GetFromDictionary("frmElementResponse", "frmElementResponse_Msg026")
                    Label6.Text = UtilBase.FormatStd(diagramsVolume) & " " & ResultantUnitsString

                Else
                    Label5.Text = Language.GetFromDictionary("frmElementResponse", "frmElementResponse_Msg027")
                    Label6.Text = UtilBase.FormatStd(OverallMaximum) & " " & UnitsString
                End If

                ' The grid is rebuilt from all samples on every move while a diagram is current.
                ' Each normalised abscissa is turned back into a length via Len before unit
                ' conversion.
                dgvDiagramData.Visible = True
                dgvDiagramData.Rows.Clear()
                For i = 0 To Diagrams.DiagramCollection(CurrentDiagram).Abscissa.NumOfData - 1
                    dgvDiagramData.Rows.Add()
                    Dim Abs As Single = Diagrams.DiagramCollection(CurrentDiagram).Abscissa.NumericList(i) * Len
                    Dim Val As Single = Diagrams.DiagramCollection(CurrentDiagram).Data.NumericList(i)
                    Abs = Wall.model.CurrentUnits.ConvertFromBase(Abs, DimensionLen)
                    Val = Wall.model.CurrentUnits.ConvertFromBase(Val, DimensionUnits)
                    dgvDiagramData.Item(0, i).Value = UtilBase.FormatStd(Abs)
                    dgvDiagramData.Item(1, i).Value = UtilBase.FormatStd(Val)
                    dgvDiagramData.Item(0, i).ReadOnly = True
                    dgvDiagramData.Item(1, i).ReadOnly = True
                Next
                ' Clearing CurrentCell removes the grid's default selection highlight from the
                ' first cell.
                dgvDiagramData.CurrentCell = Nothing
                ' Stretches the grid to the bottom of its parent, leaving a 20-pixel margin.
                dgvDiagramData.Height = dgvDiagramData.Parent.ClientSize.Height - dgvDiagramData.Location.Y - 20
                dgvDiagramData.Refresh()
                lblDiagramTitle.Parent.Refresh()
            Else
                ' This branch is reached when a diagram is current but has no abscissa data. While
                ' ToolStripButton22 is checked the readouts are not cleared, so the last diagram's
                ' values stay visible.
                If Not ToolStripButton22.Checked Then
                    ToolStripLabel7.Text = Language.GetFromDictionary("frmElementResponse", "Label3", "Text", "Controls")
                    ToolStripStatusLabel8.Text = Language.GetFromDictionary("frmElementResponse", "frmElementResponse_Msg028")
                    ToolStripStatusLabel6.Text = "--"
                    ToolStripStatusLabel7.Text = "--"
                    ToolStripStatusLabel9.Text = "--"
                    set_diagram_title(Language.GetFromDictionary("frmElementResponse", "frmElementResponse_Msg029"))
                    Label5.Text = ""
                    Label6.Text = ""
                    Label13.Text = ""
                    Label15.Text = ""
                    Label22.Text = ""
                    Label14.Text = ""
                    dgvDiagramData.Rows.Clear()
                    dgvDiagramData.Height = dgvDiagramData.Parent.ClientSize.Height - dgvDiagramData.Location.Y - 20
                    lblDiagramTitle.Parent.Refresh()
                    dgvDiagramData.Visible = False
                End If
            End If
        Else
            ' Same reset, with different messages, for when no valid diagram is under the pointer.
            ' It is skipped likewise while ToolStripButton22 is checked.
            If Not ToolStripButton22.Checked Then
                ToolStripLabel7.Text = Language.GetFromDictionary("frmElementResponse", "Label3", "Text", "Controls")
                ToolStripStatusLabel8.Text = Language.GetFromDictionary("frmElementResponse", "frmElementResponse_Msg030")
                ToolStripStatusLabel6.Text = "--"
                ToolStripStatusLabel7.Text = "--"
                ToolStripStatusLabel9.Text = "--"
                set_diagram_title(Language.GetFromDictionary("frmElementResponse", "frmElementResponse_Msg031"))
                Label5.Text = ""
                Label6.Text = ""
                Label13.Text = ""
                Label15.Text = ""
                Label22.Text = ""
                Label14.Text = ""
                dgvDiagramData.Rows.Clear()
                dgvDiagramData.Height = dgvDiagramData.Parent.ClientSize.Height - dgvDiagramData.Location.Y - 20
                lblDiagramTitle.Parent.Refresh()
                dgvDiagramData.Visible = False
            End If
        End If
        ' Width fills the parent less the left margin on both sides: a 300-pixel client with the
        ' label at X = 10 gives 280.
        i = Label13.Parent.ClientSize.Width - 2 * Label13.Location.X
        Label5.Width = i
        Label22.Width = i
        Label13.Width = i
        dgvDiagramData.Width = i
        If Not HighlightedSpring Is Nothing Then
            ' Spring values are shown only when the response has data for the analysis step
            ' currently selected in CAnalysisBar1.
            If (HighlightedSpring.Response IsNot Nothing) AndAlso HighlightedSpring.Response.Elongation.NumOfData > CAnalysisBar1.CurrentStep Then
                Dim Elongation As Single = HighlightedSpring.Response.Elongation.Data(CAnalysisBar1.CurrentStep)
                Dim Strength As Single = HighlightedSpring.Response.Strength.Data(CAnalysisBar1.CurrentStep)
                ' The spring's force is read in force units, or in force per area where it is divided
                ' by the spring's area below.
                Dim SpringUnits As BaseLyr.DimensionalFigure = DimensionForce
                ' For the panel-interface force diagram, an interface spring's force is divided by
                ' its transverse area and labelled as force per area. For example, 1000 over an
                ' area of 0.5 gives 2000.
                If (Not DiagramChoice Is Nothing) AndAlso DiagramChoice.DiagramType = DiagramChoiceItem.DiagramTypeEnum.PanelInterfaceForce AndAlso _
                        TypeOf HighlightedSpring.Spring.Owner Is _Interface Then
                    With CType(HighlightedSpring.Spring.Owner, _Interface)
                        Dim SpringArea As Single = .SpringTrasvArea
                        Strength /= SpringArea
                        SpringUnits = DimensionForcePerArea
                    End With
                End If
                Elongation = Wall.model.CurrentUnits.ConvertFromBase(Elongation, DimensionLen)
                Strength = Wall.model.CurrentUnits.ConvertFromBase(Strength, SpringUnits)
                ToolStripStatusLabel2.Text = "u = " & UtilBase.FormatStd(Elongation) & _
                            DimensionLen.UnitText(Wall.model.CurrentUnits, False, False, False, 1)
                ToolStripStatusLabel3.Text = "f = " & UtilBase.FormatStd(Strength) & _
                            SpringUnits.UnitText(Wall.model.CurrentUnits, False, False, False, 1)
                ToolStripStatusLabel4.Text = Language.GetFromDictionary("frmElementResponse", "frmElementResponse_Msg032") & _
                        HighlightedSpring.Response.State.GetString(CAnalysisBar1.CurrentStep)
            Else
                ' A spring is highlighted but has no response for this step, so placeholders are
                ' shown.
                ToolStripStatusLabel2.Text = "u = " & "--"
                ToolStripStatusLabel3.Text = "f = " & "--"
                ToolStripStatusLabel4.Text = Language.GetFromDictionary("frmElementResponse", "frmElementResponse_Msg033")
            End If
        Else
            ' No spring is highlighted, so the spring readouts are blanked.
            ToolStripStatusLabel2.Text = ""
            ToolStripStatusLabel3.Text = ""
            ToolStripStatusLabel4.Text = ""
        End If
        ' Panning moves the view by the offset since the last recorded position, then records the
        ' new one, so each move pans incrementally. From PanStartX = 100 to e.X = 110, it pans by
        ' 10.
        If Not (e.X = PrevPointX And e.Y = PrevPointY) Then
            If e.Button = Windows.Forms.MouseButtons.Middle Then
                View.Pan(e.X - PanStartX, e.Y - PanStartY)
                PanStartX = e.X
                PanStartY = e.Y
            End If
        End If
        ' Forces a repaint so the highlight changes made above are drawn.
        PictureBox1.Invalidate()
    End Sub


#End Region

#Region "3DM Picture Box Mouse Wheel , Zoom & Pan"

    ''' <summary>
    ''' Finds the first unselected element under point p and stores it in HighlightedElement. The
    ''' order is wall frames, then GlobalFrames, then panels, then bodies; Exit Sub stops at the
    ''' first hit. The highlight fields are cleared first, so nothing stays highlighted when the
    ''' point misses everything.
    ''' </summary>
    Private Sub HighlightElement(ByVal p As Vector2F)
        CurrentSpring = Nothing
        HighlightedSpring = Nothing
        HighlightedElement = Nothing
        CurrentDiagram = -1
        Dim IsPanel As Boolean, IsFrame As Boolean

        ' While Shift or Ctrl extends an existing selection, only elements of the first selected
        ' element's type are offered. A body first selected sets neither flag, so every type is
        ' still searched.
        If SelectedElements.Count > 0 And (My.Computer.Keyboard.ShiftKeyDown Or My.Computer.Keyboard.CtrlKeyDown) Then
            'If elements of different types are selected, do not highlight anything
            Select Case SelectedElements.ERObjectCollection(0).Type
                Case ERObject.ERType.Panel
                    IsPanel = True
                Case ERObject.ERType.Frame
                    IsFrame = True
            End Select
        End If

        'frames first
        If Not IsPanel And ShowFrames Then
            ' Frames without an erf region are skipped.
            For Each frameItem As Frame In Wall.Elements.Frames
                If Not frameItem.erf Is Nothing AndAlso Not frameItem.erf.Selected AndAlso frameItem.erf.IsInterior(p) Then
                    HighlightedElement = frameItem.erf
                    Exit Sub
                End If
            Next
            For Each frameItem As Frame In GlobalFrames
                If Not frameItem.erf Is Nothing AndAlso Not frameItem.erf.Selected AndAlso frameItem.erf.IsInterior(p) Then
                    HighlightedElement = frameItem.erf
                    Exit Sub
                End If
            Next
        End If
        'if no frame then panels
        If Not IsFrame Then
            ' Bodies are only reached when no panel contains the point.
            For Each Panel As Panel In Wall.Elements.Panels
                If Not (Panel.erp.Selected) AndAlso Panel.erp.IsPointIn(p) Then
                    HighlightedElement = Panel.erp
                    Exit Sub
                End If
            Next
            For Each bodyItem As Body In Wall.Elements.Bodies
                If Not (bodyItem.erb.Selected) AndAlso bodyItem.erb.IsPointIn(p) Then
                    HighlightedElement = bodyItem.erb
                    Exit Sub
                End If
            Next
        End If
    End Sub
 

    ''' <summary>
    ''' Sets View.Extension to the bounding rectangle in world units. With Element True it covers
    ''' only CurrentERObject. Otherwise it covers the current object, all panels, the applicable
    ''' frames and GlobalFrames.
    ''' </summary>
    Private Sub ComputeExtension(ByVal Element As Boolean)
        'finding the bounding rectangle 
        Dim xMin As Single, xMax As Single, yMin As Single, yMax As Single
        ' Without a current object, only the whole-model bounds can be computed.
        If CurrentERObject Is Nothing Then Element = False
        ' When there is no current object, the bounds start from the default 0 values, so the
        ' rectangle then always includes the origin. A current object of a type other than panel
        ' or frame also leaves them at 0.
        If Not CurrentERObject Is Nothing Then
            Select Case CurrentERObject.Type
                Case ERObject.ERType.Panel
                    xMin = CurrentERObject.UniPoints(0).X : xMax = CurrentERObject.UniPoints(0).X
                    yMin = CurrentERObject.UniPoints(0).Y : yMax = CurrentERObject.UniPoints(0).Y
                    ' A panel contributes its four UniPoints.
                    For i As Integer = 1 To 3
                        If CurrentERObject.UniPoints(i).X < xMin Then xMin = CurrentERObject.UniPoints(i).X
                        If CurrentERObject.UniPoints(i).X > xMax Then xMax = CurrentERObject.UniPoints(i).X
                        If CurrentERObject.UniPoints(i).Y < yMin Then yMin = CurrentERObject.UniPoints(i).Y
                        If CurrentERObject.UniPoints(i).Y > yMax Then yMax = CurrentERObject.UniPoints(i).Y
                    Next i
                Case ERObject.ERType.Frame
                    xMin = CurrentERObject.UniPoints(0).X : xMax = CurrentERObject.UniPoints(0).X
                    yMin = CurrentERObject.UniPoints(0).Y : yMax = CurrentERObject.UniPoints(0).Y
                    ' A frame contributes only its two end points, UniPoints 0 and 1.
                    For i As Integer = 1 To 1
                        If CurrentERObject.UniPoints(i).X < xMin Then xMin = CurrentERObject.UniPoints(i).X
                        If CurrentERObject.UniPoints(i).X > xMax Then xMax = CurrentERObject.UniPoints(i).X
                        If CurrentERObject.UniPoints(i).Y < yMin Then yMin = CurrentERObject.UniPoints(i).Y
                        If CurrentERObject.UniPoints(i).Y > yMax Then yMax = CurrentERObject.UniPoints(i).Y
                    Next i
            End Select
        End If
        If Not Element Then
            For Each Panel As Panel In Wall.Elements.Panels
                For Each pt As Vector2F In Panel.erp.Points
                    If pt.x < xMin Then xMin = pt.x
                    If pt.x > xMax Then xMax = pt.x
                    If pt.y < yMin Then yMin = pt.y
                    If pt.y > yMax Then yMax = pt.y
                Next
            Next
            For Each Frame As Frame In Wall.Elements.Frames
                ' For the wall with Id 0, the only frame counted is the one that is the model
                ' selector's current selection. For any other wall every frame is counted.
                If Wall.Id = 0 AndAlso Frame Is Frame.model.Selector.Selection Then
                    If Frame.erf.p0.x < xMin Then xMin = Frame.erf.p0.x
                    If Frame.erf.p0.x > xMax Then xMax = Frame.erf.p0.x
                    If Frame.erf.p0.y < yMin Then yMin = Frame.erf.p0.y
                    If Frame.erf.p0.y > yMax Then yMax = Frame.erf.p0.y
                    If Frame.erf.p1.x < xMin Then xMin = Frame.erf.p1.x
                    If Frame.erf.p1.x > xMax Then xMax = Frame.erf.p1.x
                    If Frame.erf.p1.y < yMin Then yMin = Frame.erf.p1.y
                    If Frame.erf.p1.y > yMax Then yMax = Frame.erf.p1.y
                Else
                    If Wall.Id <> 0 Then
                        If Frame.erf.p0.x < xMin Then xMin = Frame.erf.p0.x
                        If Frame.erf.p0.x > xMax Then xMax = Frame.erf.p0.x
                        If Frame.erf.p0.y < yMin Then yMin = Frame.erf.p0.y
                        If Frame.erf.p0.y > yMax Then yMax = Frame.erf.p0.y
                        If Frame.erf.p1.x < xMin Then xMin = Frame.erf.p1.x
                        If Frame.erf.p1.x > xMax Then xMax = Frame.erf.p1.x
                        If Frame.erf.p1.y < yMin Then yMin = Frame.erf.p1.y
                        If Frame.erf.p1.y > yMax Then yMax = Frame.erf.p1.y
                    End If
                End If
            Next
            ' GlobalFrames may be Nothing here, so it is tested before the loop.
            If Not GlobalFrames Is Nothing Then
                For Each Frame As Frame In GlobalFrames
                    If Frame.erf.p0.x < xMin Then xMin = Frame.erf.p0.x
                    If Frame.erf.p0.x > xMax Then xMax = Frame.erf.p0.x
                    If Frame.erf.p0.y < yMin Then yMin = Frame.erf.p0.y
                    If Frame.erf.p0.y > yMax Then yMax = Frame.erf.p0.y
                    If Frame.erf.p1.x < xMin Then xMin = Frame.erf.p1.x
                    If Frame.erf.p1.x > xMax Then xMax = Frame.erf.p1.x
                    If Frame.erf.p1.y < yMin Then yMin = Frame.erf.p1.y
                    If Frame.erf.p1.y > yMax Then yMax = Frame.erf.p1.y
                Next
            End If
        End If
        ' A zero-width or zero-height extent is widened by one unit so the view never has an empty
        ' range. A single vertical frame at x = 5 gives 5 to 6.
        If xMin = xMax Then xMax = xMin + 1
        If yMin = yMax Then yMax = yMin + 1
        View.Extension.XMin = xMin
        View.Extension.YMin = yMin
        View.Extension.XMax = xMax
        View.Extension.YMax = yMax
    End Sub

#End Region

End Class
