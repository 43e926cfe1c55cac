' Builds and draws a 2D picture of one surface's elements and sizes the result diagrams over it.
' The Import routines turn the surface's frames, panels, bodies and restraints into ERFrameLine,
' ERPanelRegion, ERBodyRegion and ERRestraintLine objects in the surface's local x,y. They fill
' the shared GlobalFrames and RestraintLines collections. DrawTheModel, UnselectAll and the scale
' methods then read those objects, so importing must come first. Diagram size flows from
' UpdateDiagramMaxima (OverallMaximum/OverallMinimum) into GetCurrentScaleFactor (cached in
' LastScale, multiplied by MouseScale) and on to each diagram through RefreshDiagrams. The
' remaining handlers keep the section fields, the failed-check list and the mouse-mode menus in
' step with the current hinge or element.
Imports ThemeManagementUI
Imports BaseLyr

Partial Public Class frmElementResponse
    Inherits FormBase
    ''' <summary>
    ''' Returns the factor handed to Diagram.UpdatePoints. Each selected frame, panel and body
    ''' proposes a size, and the smallest proposal wins. That size is divided by OverallMaximum and
    ''' multiplied by MouseScale, and the result is also stored in LastScale. Example: a selected
    ''' frame proposing 0.6 and a panel proposing 0.75 give sf = 0.6; with OverallMaximum 30 and
    ''' MouseScale 6000 the result is 0.6 / 30 * 6000 = 120.
    ''' </summary>
    Private Function GetCurrentScaleFactor() As Single
        ' With FixScale on, a non-negative cached scale and a nonzero range already known,
        ' LastScale is returned as is and nothing is recomputed. Because And does not
        ' short-circuit, all four conditions are evaluated.
        If FixScale And LastScale >= 0 And OverallMaximum <> 0 And OverallMinimum <> 0 Then Return LastScale
        If Wall Is Nothing Then Return LastScale
        Dim sf As Single = 0
        Dim current_sf As Single = 0
        ' first records that no selected element has proposed a size yet; if nothing is selected,
        ' sf stays 0 and the method returns 0.
        Dim first As Boolean = True
        For Each fr As Frame In Wall.GetFrames(True)
            If fr.erf IsNot Nothing AndAlso fr.erf.Selected Then
                current_sf = xGetCurrentScaleFactor(fr.erf)
                If first Then
                    sf = current_sf
                    first = False
                Else
                    If current_sf < sf Then sf = current_sf
                End If
            End If
        Next
        For Each pnl As Panel In Wall.Elements.Panels
            If pnl.erp.Selected Then
                current_sf = xGetCurrentScaleFactor(pnl.erp)
                If first Then
                    sf = current_sf
                    first = False
                Else
                    If current_sf < sf Then sf = current_sf
                End If
            End If
        Next
        For Each bd As Body In Wall.Elements.Bodies
            If bd.erb.Selected Then
                current_sf = xGetCurrentScaleFactor(bd.erb)
                If first Then
                    sf = current_sf
                    first = False
                Else
                    If current_sf < sf Then sf = current_sf
                End If
            End If
        Next
        ' The maxima are refreshed here so the division below uses the peak of the current
        ' diagrams rather than an older value.
        UpdateDiagramMaxima()
        ' A maximum below 0.001 in magnitude is not used as a divisor, so the result falls back to
        ' sf * MouseScale.
        If Math.Abs(OverallMaximum) > 0.001 Then
            LastScale = sf / OverallMaximum * MouseScale
            Return sf / OverallMaximum * MouseScale
        Else
            LastScale = sf * MouseScale
            Return sf * MouseScale
        End If
    End Function
    ''' <summary>
    ''' Dispatches on the ER object's type to the matching size rule; a type not listed leaves the
    ''' Select and the function returns the Single default of 0.
    ''' </summary>
    Private Function xGetCurrentScaleFactor(ByVal er As ERObject) As Single
        Select Case er.Type()
            Case ERObject.ERType.Frame
                Return GetCurrentScaleFactorForFrame(er)
            Case ERObject.ERType.Panel
                Return GetCurrentScaleFactorForPanel(er)
            Case ERObject.ERType.Body
                Return GetCurrentScaleFactorForBody(er)
        End Select
    End Function
    ''' <summary>
    ''' Proposes 30% of the distance between the frame line's two points, divided by the view's
    ''' scale factor. Example: distance 4 and View.ScaleFactor 2 give 4 * 0.3 / 2 = 0.6.
    ''' </summary>
    Private Shadows Function GetCurrentScaleFactorForFrame(ByVal erf As ERFrameLine) As Single
        Dim v_span As Single = 0.3
        Return UtilBase.DistanceBetween(erf.UniPoints(0), erf.UniPoints(1)) * v_span / View.ScaleFactor
    End Function
    ''' <summary>
    ''' Same 30% rule as frames, measured as the distance between region points 0 and 2.
    ''' </summary>
    Private Shadows Function GetCurrentScaleFactorForPanel(ByVal erp As ERPanelRegion) As Single
        Dim v_span As Single = 0.3
        Return UtilBase.DistanceBetween(erp.UniPoints(0), erp.UniPoints(2)) * v_span / View.ScaleFactor
    End Function
    ''' <summary>
    ''' Same rule as panels, applied to a body region's points 0 and 2.
    ''' </summary>
    Private Shadows Function GetCurrentScaleFactorForBody(ByVal erp As ERBodyRegion) As Single
        Dim v_span As Single = 0.3
        Return UtilBase.DistanceBetween(erp.UniPoints(0), erp.UniPoints(2)) * v_span / View.ScaleFactor
    End Function


    ''' <summary>
    ''' With a hinge selected, draws the section found at the hinge's abscissa along its frame.
    ''' Otherwise it draws the current frame's section, or clears to gray when the current object is
    ''' not a frame line with a Frame.
    ''' </summary>
    Private Sub PictureBox2_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBox2.Paint
        If CurrentHinge IsNot Nothing Then
            Dim sec As Section = CurrentHinge.Frame.GetSectionAtAbscissa(CurrentHinge.Abscissa)
            If sec Is Nothing Then Return
            sec.Draw(e.Graphics, PictureBox2, Color.FromKnownColor(KnownColor.Control))
        Else
            If CurrentERObject Is Nothing OrElse Not CurrentERObject.Type() = ERObject.ERType.Frame OrElse CType(CurrentERObject, ERFrameLine).Frame Is Nothing Then
                e.Graphics.Clear(Color.Gray)
                Return
            End If
            Dim sec As Section = CType(CurrentERObject, ERFrameLine).Frame.GetSection()
            If sec IsNot Nothing Then
                sec.Draw(e.Graphics, PictureBox2, Color.FromKnownColor(KnownColor.Control))
            End If
        End If
    End Sub
    ''' <summary>
    ''' Fills the section fields: name, three descriptions and the rebar text. The hinge branch also
    ''' fills the position along the frame and keeps an open domain window on the same section.
    ''' </summary>
    Private Sub UpdateSectionInfo()
        If CurrentHinge IsNot Nothing Then
            Dim sec As Section = CurrentHinge.Frame.GetSectionAtAbscissa(CurrentHinge.Abscissa)
            If sec Is Nothing Then Return
            ' The abscissa is multiplied by the frame length, so it is a fraction of it: 0.25 on a
            ' frame of length 4 shows 1.0, formatted in the model's current units. The length
            ' comes from the current ER object's frame, so that object is expected to be a frame
            ' line.
            TextBox2.Text = UtilBase.FormatUnits(CurrentHinge.Abscissa * CType(CurrentERObject, ERFrameLine).Frame.Len, DimensionalFiguresLibrary.dfLen, sec.Model.CurrentUnits)
            TextBox1.Text = sec.Name
            TextBox13.Text = sec.GetDescription(0,, "", "")
            TextBox14.Text = sec.GetDescription(1,, "", "")
            ' When the hinge frame's geometry frame has custom reinforcement, a label line is
            ' passed ahead of the rebar description.
            If CurrentHinge.Frame.GeometryFrame IsNot Nothing AndAlso CurrentHinge.Frame.GeometryFrame.HasCustomReinforcement Then
                sec.RebarsDescription(RichTextBox1, "Personalizzata" & ChrW(13))
            Else
                sec.RebarsDescription(RichTextBox1)
            End If
            TextBox16.Text = sec.GetDescription(2,, "", "")
            ' The domain window is touched only while it exists and is not disposed. It gets the
            ' new section, hinge, analysis step and analysis only when its section's string
            ' differs from this one.
            If frmDominium Is Nothing OrElse frmDominium.IsDisposed Then Return
            If frmDominium.Section.ToString = sec.ToString Then
            Else
                frmDominium.CurrentSectionChanged(sec, CurrentHinge, CAnalysisBar1.CurrentStep, CurrentAnalysis)
            End If
        Else
            ' Without a hinge there is no position along the frame, so the position box shows
            ' "--"; the method returns quietly when the current object is not a frame line with a
            ' Frame.
            If CurrentERObject Is Nothing OrElse Not CurrentERObject.Type() = ERObject.ERType.Frame OrElse CType(CurrentERObject, ERFrameLine).Frame Is Nothing Then Return
            Dim sec As Section = CType(CurrentERObject, ERFrameLine).Frame.GetSection()
            If sec Is Nothing Then Return
            TextBox1.Text = sec.Name
            TextBox13.Text = sec.GetDescription(0,, "", "")
            TextBox14.Text = sec.GetDescription(1,, "", "")
            sec.RebarsDescription(RichTextBox1)
            TextBox16.Text = sec.GetDescription(2,, "", "")
            TextBox2.Text = "--"
        End If
    End Sub

    ''' <summary>
    ''' Setting the splitter distance to the full client width on every resize gives the first panel
    ''' all the room the container's minimum panel sizes allow.
    ''' </summary>
    Private Sub SplitContainer7_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles SplitContainer7.Resize
        SplitContainer7.SplitterDistance = SplitContainer7.ClientSize.Width
    End Sub

    Private Sub DominioMNToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ShowMN()
    End Sub

    ''' <summary>
    ''' Opens the N-M domain dialog modally for the current hinge and disposes it after it closes.
    ''' It needs a selected hinge and the add-on flag in the model's user info; otherwise a warning
    ''' message keyed by name is shown. CurrentElement is cast to Frame here, so it must be a frame.
    ''' </summary>
    Public Sub ShowMN()
        If CurrentHinge Is Nothing Then
            ShowMessage.CustomBoxMsgs("frmElementResponse_needselection", MsgBoxStyle.Exclamation, "3DMacro")
            Return
        End If
        If CurrentElement.model.UserInfo.MixedStructuresAddOn Then
            Dim frm As New frmSectionNMBehaviour
            Dim sec As Section = CType(CurrentElement, Frame).GetSection()
            frm.Prepare(sec, CurrentHinge, 0, 0, Nothing, Nothing)
            frm.ShowDialog(Me)
            frm.Dispose()
        Else
            ShowMessage.CustomBoxMsgs("frmElementResponse_needextramodulus", MsgBoxStyle.Exclamation, "3DMacro")
        End If
    End Sub
    Private Sub DominioMNToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DominioMNToolStripMenuItem1.Click
        ShowMN()
    End Sub

    ''' <summary>
    ''' RestraintLines and GlobalFrames are recreated before the imports because ImportFrames and
    ''' ImportRestraints add to them. The frame, panel and body ER objects are replaced directly on
    ''' the elements.
    ''' </summary>
    Private Sub ImportTheModel(ByVal w As Surface, Optional ByVal selectedframe As Frame = Nothing)
        'Importing the model
        RestraintLines = New ERRestraintLineCollection
        GlobalFrames = New FrameCollection
        ImportFrames(w, selectedframe)
        ImportPanels(w)
        ImportBodies(w)
        ImportRestraints(w)
    End Sub
    ''' <summary>
    ''' Gives each frame an ERFrameLine by projecting its end nodes into a reference system and
    ''' keeping x and y. Frames from other surfaces that are also drawn here go into GlobalFrames.
    ''' </summary>
    Private Sub ImportFrames(ByVal w As Surface, Optional ByVal selectedframe As Frame = Nothing)
        Dim p0, p1 As Vector3F
        ' For surface Id 0, a pseudo reference system is derived from the selected frame's
        ' geometry frame and stored as the surface's main reference system. selectedframe must be
        ' supplied whenever that surface has frames.
        If w.Id = 0 Then
            If w.Elements.Frames.Count > 0 Then
                'ricostrutiamo un pseudo sistema di riferimento facendo riferimento ad un elemento di parete....
                'mediante la GeometryFrame dell'elemento selezionato
                Dim ggf As TDBGeometryFrame = selectedframe.GeometryFrame
                Dim pseudoref As ReferenceSystem = ggf.GetReferenceSystemInWb(w)
                w.MainReferenceSystem = pseudoref
                'creiamo l'ERFrame associato
                Dim f As Frame
                For Each f In w.Elements.Frames
                    ' The in-plane test uses the geometry frame's end points: only frames within
                    ' 2.0 of the pseudo plane along its z join GlobalFrames and get a line built
                    ' from their node positions. The others get erf = Nothing, which later loops
                    ' check for.
                    p0 = pseudoref.ConvertFromGlobal(f.GeometryFrame.V0)
                    p1 = pseudoref.ConvertFromGlobal(f.GeometryFrame.V1)
                    'aggiungiamo l'aggiuntina delle aste di comando spalmate uniformemente nello spessore della parete...
                    If Math.Abs(p0.z) < 2.0 And Math.Abs(p1.z) < 2.0 Then
                        GlobalFrames.Add(f)
                        p0 = pseudoref.ConvertFromGlobal(f.Node(0).GetAsVector3F)
                        p1 = pseudoref.ConvertFromGlobal(f.Node(1).GetAsVector3F)
                        f.erf = New ERFrameLine(Me, New Vector2F(p0.x, p0.y), New Vector2F(p1.x, p1.y), f)
                    Else
                        f.erf = Nothing
                    End If
                Next
            End If
        Else
            'importiamo i frame del corrente solaio...
            For Each f As Frame In w.Elements.Frames
                ' Frames owned by this surface are placed from their computational nodes in the
                ' surface's reference system.
                p0 = w.GetReferenceSystem.ConvertFromGlobal(f.ComputationalNode(0).GetAsVector3F)
                p1 = w.GetReferenceSystem.ConvertFromGlobal(f.ComputationalNode(1).GetAsVector3F)
                f.erf = New ERFrameLine(Me, New Vector2F(p0.x, p0.y), New Vector2F(p1.x, p1.y), f)
            Next
            'importiamo i frame comuni a piu solai e dello stesso piano.... (non i modeler 3D...)
            For Each f As Frame In w.model.Elements.Walls(0).Elements.Frames
                ' Frames in Walls(0) that also belong to this surface and are not 3D-modeler
                ' frames are shared. They go into GlobalFrames so that drawing and unselection
                ' treat them like the surface's own frames.
                If f.BelongsToWall(w) And Not f.Modeler3D Then
                    p0 = w.GetReferenceSystem.ConvertFromGlobal(f.ComputationalNode(0).GetAsVector3F)
                    p1 = w.GetReferenceSystem.ConvertFromGlobal(f.ComputationalNode(1).GetAsVector3F)
                    GlobalFrames.Add(f)
                    f.erf = New ERFrameLine(Me, New Vector2F(p0.x, p0.y), New Vector2F(p1.x, p1.y), f)
                End If
            Next
        End If
    End Sub
    Private Sub ImportRestraints(ByVal w As Surface)
        Dim p0, p1 As Vector3F
        For Each r As Restraint In w.Elements.Restraints
            ' A restraint with no second node has no line to draw and is skipped.
            If r.Node(1) Is Nothing Then Continue For
            p0 = w.GetReferenceSystem.ConvertFromGlobal(r.Node(0).GetAsVector3F)
            p1 = w.GetReferenceSystem.ConvertFromGlobal(r.Node(1).GetAsVector3F)
            RestraintLines.Add(New ERRestraintLine(Me, New Vector2F(p0.x, p0.y), New Vector2F(p1.x, p1.y), r))
        Next
    End Sub
    Private Sub ImportPanels(ByVal w As Surface)
        ' A panel becomes a four-point region from its computational nodes 0 to 3, in that order.
        For Each p As Panel In w.Elements.Panels
            Dim pts As New Vector2FCollection
            pts.Add(New Vector2F(w.GetReferenceSystem.ConvertFromGlobal(p.ComputationalNode(0).GetAsVector3F)))
            pts.Add(New Vector2F(w.GetReferenceSystem.ConvertFromGlobal(p.ComputationalNode(1).GetAsVector3F)))
            pts.Add(New Vector2F(w.GetReferenceSystem.ConvertFromGlobal(p.ComputationalNode(2).GetAsVector3F)))
            pts.Add(New Vector2F(w.GetReferenceSystem.ConvertFromGlobal(p.ComputationalNode(3).GetAsVector3F)))
            p.erp = New ERPanelRegion(Me, pts, p)
        Next
    End Sub
    Private Sub ImportBodies(ByVal w As Surface)
        ' A body has nNodes nodes, and every one is projected, so the region's point count follows
        ' the body.
        For Each p As Body In w.Elements.Bodies
            Dim pts As New Vector2FCollection
            For i As Integer = 0 To p.nNodes - 1
                pts.Add(New Vector2F(w.GetReferenceSystem.ConvertFromGlobal(p.ComputationalNode(i).GetAsVector3F)))
            Next
            p.erb = New ERBodyRegion(Me, pts, p)
        Next
    End Sub

    ''' <summary>
    ''' Rebuilds a single frame's line using the frame's own main reference system rather than a
    ''' surface's.
    ''' </summary>
    Private Sub ImportFrame(ByVal f As Frame)
        Dim p0 As Vector3F = f.MainReferenceSystem.ConvertFromGlobal(f.ComputationalNode(0).GetAsVector3F)
        Dim p1 As Vector3F = f.MainReferenceSystem.ConvertFromGlobal(f.ComputationalNode(1).GetAsVector3F)
        f.erf = New ERFrameLine(Me, New Vector2F(p0.x, p0.y), New Vector2F(p1.x, p1.y), f)
    End Sub

    ''' <summary>
    ''' Drawing order sets the stacking: restraints, bodies, panels, frames, then selected elements
    ''' and, last, the highlighted element with its highlight flag, so selection and highlight
    ''' appear on top. IDsOnly is passed through to every draw call.
    ''' </summary>
    Private Sub DrawTheModel(ByVal gr As Graphics, Optional ByVal IDsOnly As Boolean = False)
        If RestraintLines IsNot Nothing Then
            For Each rr As ERRestraintLine In RestraintLines
                rr.Draw(gr, , IDsOnly)
            Next
        End If
        For Each b As Body In Wall.Elements.Bodies
            b.erb.Draw(gr, , IDsOnly)
        Next
        For Each p As Panel In Wall.Elements.Panels
            p.erp.Draw(gr, , IDsOnly)
        Next
        If ShowFrames Then
            For Each F As Frame In Wall.Elements.Frames
                'ripreso qui dalla modifica fatta per la travatura 221212
                If Wall.Id = 0 Then
                    ' On surface Id 0 only the frame that is the model's current selection is
                    ' drawn, and only if it has a line. Other surfaces draw every frame, so every
                    ' frame there needs an erf.
                    If F.erf IsNot Nothing AndAlso F Is F.model.Selector.Selection Then F.erf.Draw(gr, , IDsOnly)
                Else
                    F.erf.Draw(gr, , IDsOnly)
                End If
            Next
            ' Shared frames collected by ImportFrames are drawn from GlobalFrames in addition to
            ' the surface's own frames.
            For Each F As Frame In GlobalFrames
                F.erf.Draw(gr, , IDsOnly)
            Next
        End If
        For Each er As ERObject In SelectedElements
            er.Draw(gr, False, IDsOnly)
        Next
        If HighlightedElement IsNot Nothing Then
            HighlightedElement.Draw(gr, True, IDsOnly)
        End If
    End Sub
    Private Sub DrawAxis(ByVal p0 As Vector3F, ByVal dir As Vector3F, ByVal gr As Graphics, ByVal brush As SolidBrush)
        ' A direction shorter than 0.001 draws nothing.
        If dir.Abs < 0.001 Then Return
        Dim p1 As New Vector3F(p0)
        p1.Sum(dir.MultipliedBy(100.0))
        Dim len As Single = dir.Abs * 100.0
        ' When the in-plane part of dir is shorter than 0.1 (squared under 0.01), it points mostly
        ' out of the drawing. A z-arrow sized 0.2 of the scaled length, with the sign of z, is
        ' drawn instead. Example: dir (0,0,-1) gives len 100, size 20 and versoz -1.
        If (dir.x ^ 2 + dir.y ^ 2) < 0.01 Then
            Dim versoz As Integer = 1
            If dir.z < 0 Then versoz = -1
            UtilDrawing.DrawZArrow(gr, p0.GetAsVector2F, 0.2 * len, versoz, brush)
        Else
            UtilDrawing.DrawArrow(gr, p0.GetAsVector2F, p1.GetAsVector2F, 0.3, -0.2, -0.1, brush, Nothing)
        End If
    End Sub

    Private Sub ToolStripButton5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton5.Click
        MouseMode = MouseModeEnum.Elements
        update_mousemode_controls()
    End Sub
    Private Sub ZoomTuttoToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ZoomTuttoToolStripMenuItem1.Click
        ZoomAll(False)
    End Sub

    Private Sub EvidenziaDiagrammiToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EvidenziaDiagrammiToolStripMenuItem1.Click
        MouseMode = MouseModeEnum.Diagram
        ' Entering diagram mode from the frame menu picks a default frame moment diagram about Z
        ' only when no diagram is chosen yet; an existing choice is kept.
        If DiagramChoice Is Nothing Then
            DiagramChoice = New DiagramChoiceItem(DiagramChoiceItem.DiagramTypeEnum.FrameMoment, DiagramChoiceItem.DiagramSubTypeEnum.Z)
            UpdateAllDiagrams()
        End If
        update_mousemode_controls()
    End Sub

    Private Sub EvidenziaDiagrammiToolStripMenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EvidenziaDiagrammiToolStripMenuItem2.Click
        MouseMode = MouseModeEnum.Diagram
        ' From the panel menu the default, again only when none is chosen, is the panel diagonal
        ' force in X.
        If DiagramChoice Is Nothing Then
            DiagramChoice = New DiagramChoiceItem(DiagramChoiceItem.DiagramTypeEnum.PanelDiagonaleForce, DiagramChoiceItem.DiagramSubTypeEnum.X)
            UpdateAllDiagrams()
        End If
        update_mousemode_controls()
    End Sub

    Private Sub EvidenziaMolleToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EvidenziaMolleToolStripMenuItem1.Click
        MouseMode = MouseModeEnum.SpringsAndHinges
        update_mousemode_controls()
    End Sub

    Private Sub EvidenziaMolleToolStripMenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EvidenziaMolleToolStripMenuItem2.Click
        MouseMode = MouseModeEnum.SpringsAndHinges
        update_mousemode_controls()
    End Sub
    Private Sub EvidenziaElementiToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EvidenziaElementiToolStripMenuItem1.Click
        MouseMode = MouseModeEnum.Elements
        update_mousemode_controls()
    End Sub

    Private Sub EvidenziaElementiToolStripMenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EvidenziaElementiToolStripMenuItem2.Click
        MouseMode = MouseModeEnum.Elements
        update_mousemode_controls()
    End Sub

    ''' <summary>
    ''' The menu header shows the current element's name, and the three check marks mirror
    ''' MouseMode.
    ''' </summary>
    Private Sub ContextMenuFrame_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ContextMenuFrame.Opening
        AstaToolStripMenuItem.Text = CurrentElement.ElementName(False)
        EvidenziaDiagrammiToolStripMenuItem1.Checked = (MouseMode = MouseModeEnum.Diagram)
        EvidenziaMolleToolStripMenuItem1.Checked = (MouseMode = MouseModeEnum.SpringsAndHinges)
        EvidenziaElementiToolStripMenuItem1.Checked = (MouseMode = MouseModeEnum.Elements)
    End Sub
    Private Sub ContextMenuPanel_Opening(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ContextMenuPanel.Opening
        PannelloToolStripMenuItem.Text = CurrentElement.ElementName(False)
        EvidenziaDiagrammiToolStripMenuItem2.Checked = (MouseMode = MouseModeEnum.Diagram)
        EvidenziaMolleToolStripMenuItem2.Checked = (MouseMode = MouseModeEnum.SpringsAndHinges)
        EvidenziaElementiToolStripMenuItem2.Checked = (MouseMode = MouseModeEnum.Elements)
    End Sub

    ''' <summary>
    ''' Clears every selection flag and the selected list, current element and diagrams, then
    ''' updates spring results and repaints. Frames are null-checked because ImportFrames may leave
    ''' erf as Nothing; panels and bodies are expected to have been imported.
    ''' </summary>
    Public Sub UnselectAll()
        For Each F As Frame In Wall.Elements.Frames
            If F.erf IsNot Nothing Then F.erf.Selected = False
        Next
        For Each F As Frame In GlobalFrames
            If F.erf IsNot Nothing Then F.erf.Selected = False
        Next
        For Each p As Panel In Wall.Elements.Panels
            p.erp.Selected = False
        Next
        For Each b As Body In Wall.Elements.Bodies
            b.erb.Selected = False
        Next
        SelectedElements.Clear()
        CurrentElement = Nothing
        If Diagrams IsNot Nothing Then
            Diagrams.Clear()
        End If
        ' Hinge selection flags inside each frame history are cleared for the surface's own frames
        ' and then for the shared frames.
        For i As Integer = 0 To Wall.Elements.Frames.Count - 1
            If Wall.Elements.Frames.FrameCollection(i).erf IsNot Nothing AndAlso Wall.Elements.Frames.FrameCollection(i).erf.FrameHistory IsNot Nothing Then
                For j As Integer = 0 To Wall.Elements.Frames.FrameCollection(i).erf.FrameHistory.nHinges - 1
                    Wall.Elements.Frames.FrameCollection(i).erf.FrameHistory.HingeHistories(j).Selected = False
                Next
            End If
        Next
        For i As Integer = 0 To GlobalFrames.Count - 1
            If GlobalFrames.FrameCollection(i).erf IsNot Nothing AndAlso GlobalFrames.FrameCollection(i).erf.FrameHistory IsNot Nothing Then
                For j As Integer = 0 To GlobalFrames.FrameCollection(i).erf.FrameHistory.nHinges - 1
                    GlobalFrames.FrameCollection(i).erf.FrameHistory.HingeHistories(j).Selected = False
                Next
            End If
        Next
        UpdateSpringsResults()
        Refresh()
    End Sub
    ''' <summary>
    ''' Sets OverallMaximum to the largest MaxAbs among diagrams that have data, converted from base
    ''' units into DimensionUnits, and OverallMinimum to its negative. Example: diagrams peaking at
    ''' 12 and 30 give 30 and -30. With no data both become 0.
    ''' </summary>
    Public Sub UpdateDiagramMaxima()
        Dim test As Single = 0
        Dim test2 As Single
        Dim first As Boolean = True
        For Each diag As Diagram In Diagrams
            If diag.Data IsNot Nothing Then
                ' UpdateMinMax runs first so that MaxAbs reflects the diagram's current data.
                diag.Data.UpdateMinMax()
                If first Then
                    test = diag.Data.MaxAbs()
                    first = False
                Else
                    test2 = diag.Data.MaxAbs()
                    If test2 > test Then
                        test = test2
                    End If
                End If
            End If
        Next
        test = Wall.model.CurrentUnits.ConvertFromBase(test, DimensionUnits)
        OverallMaximum = test
        OverallMinimum = -test
    End Sub
    ''' <summary>
    ''' Recomputes each diagram's points with the current scale factor, then repaints the form;
    ''' nothing happens when there is no diagram list.
    ''' </summary>
    Public Sub RefreshDiagrams()
        If Diagrams Is Nothing Then Return
        For Each diag As Diagram In Diagrams
            diag.UpdatePoints(GetCurrentScaleFactor())
        Next
        Me.Refresh()
    End Sub

    Private Sub ToolStripButton8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton8.Click
        ZoomAll(True)
    End Sub

    Private Sub ToolStripButton7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton7.Click
        ZoomAll(False)
    End Sub

    Private Sub ToolStripButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton2.Click
        ResetDiagramScale()
    End Sub
    ''' <summary>
    ''' Setting MouseScale to 200 * OverallMaximum cancels the division in GetCurrentScaleFactor, so
    ''' the factor becomes 200 * sf (sf 0.6 gives 120). A zero maximum falls back to 1 so that the
    ''' scale is not zero.
    ''' </summary>
    Public Sub ResetDiagramScale()
        MouseScale = 200.0 * OverallMaximum
        If MouseScale = 0 Then MouseScale = 1
        RefreshDiagrams()
    End Sub

    Private Sub ListViewAdd(ByVal n As TreeNode, ByVal nn As TreeNode, ByVal nnn As TreeNode)
        ' Nothing is listed when no list view is attached.
        If lv Is Nothing Then Return
        ' Frames with 3D (F3D) behaviour are listed when either check2 or check3 fails, showing
        ' the smaller of the two ratios. Other frames are listed only on a failed check2.
        If CType(nnn.Tag, Checker).Frame.GetBehaviour <> FrameTemplate.BehaviourType.F3D Then
            If Not CType(nnn.Tag, Checker).check2 Then
                Dim group As ListViewGroup
                Dim LVitem As ListViewItem
                If CType(nnn.Tag, Checker).LimitState Is Nothing Then
                    ' Rows are grouped by analysis name, or by analysis name plus limit state name
                    ' when a limit state is present; a missing group is created with that text as
                    ' both key and header.
                    group = lv.Groups.Item(CType(nnn.Tag, Checker).Analysis.Name)
                    If group Is Nothing Then group = New ListViewGroup(CType(nnn.Tag, Checker).Analysis.Name, CType(nnn.Tag, Checker).Analysis.Name)
                    lv.Groups.Add(group)
                    LVitem = lv.Items.Add(CType(nnn.Tag, Checker).Frame.ElementName(False), 0)
                    LVitem.Group = group
                Else
                    group = lv.Groups.Item(CType(nnn.Tag, Checker).Analysis.Name & " " & CType(nnn.Tag, Checker).LimitState.LimitState.Name)
                    If group Is Nothing Then group = New ListViewGroup(CType(nnn.Tag, Checker).Analysis.Name & " " & CType(nnn.Tag, Checker).LimitState.LimitState.Name, CType(nnn.Tag, Checker).Analysis.Name & " " & CType(nnn.Tag, Checker).LimitState.LimitState.Name)
                    lv.Groups.Add(group)
                    LVitem = lv.Items.Add(CType(nnn.Tag, Checker).Frame.ElementName(False), 0)
                    LVitem.Group = group
                End If
                ' After the element name come the hinge index, the wall name, the classification
                ' and the safety ratio formatted with 3 digits.
                LVitem.SubItems.Add(CStr(CType(nnn.Tag, Checker).HingeIndex))
                LVitem.SubItems.Add(CType(nnn.Tag, Checker).Frame.GetWallName())
                LVitem.SubItems.Add(CType(nnn.Tag, Checker).Frame.GetElementClassification)
                LVitem.SubItems.Add(UtilBase.FormatStd(CType(nnn.Tag, Checker).SafetyRatio2, 3))
            End If
        Else
            If Not CType(nnn.Tag, Checker).check2 Or Not CType(nnn.Tag, Checker).check3 Then
                Dim group As ListViewGroup
                Dim LVitem As ListViewItem
                If CType(nnn.Tag, Checker).LimitState Is Nothing Then
                    group = lv.Groups.Item(CType(nnn.Tag, Checker).Analysis.Name)
                    If group Is Nothing Then group = New ListViewGroup(CType(nnn.Tag, Checker).Analysis.Name, CType(nnn.Tag, Checker).Analysis.Name)
                    lv.Groups.Add(group)
                    LVitem = lv.Items.Add(CType(nnn.Tag, Checker).Frame.ElementName(False), 0)
                    LVitem.Group = group
                Else
                    group = lv.Groups.Item(CType(nnn.Tag, Checker).Analysis.Name & " " & CType(nnn.Tag, Checker).LimitState.LimitState.Name)
                    If group Is Nothing Then group = New ListViewGroup(CType(nnn.Tag, Checker).Analysis.Name & " " & CType(nnn.Tag, Checker).LimitState.LimitState.Name, CType(nnn.Tag, Checker).Analysis.Name & " " & CType(nnn.Tag, Checker).LimitState.LimitState.Name)
                    lv.Groups.Add(group)
                    LVitem = lv.Items.Add(CType(nnn.Tag, Checker).Frame.ElementName(False), 0)
                    LVitem.Group = group
                End If
                LVitem.SubItems.Add(CStr(CType(nnn.Tag, Checker).HingeIndex))
                LVitem.SubItems.Add(CType(nnn.Tag, Checker).Frame.GetWallName())
                LVitem.SubItems.Add(CType(nnn.Tag, Checker).Frame.GetElementClassification)
                LVitem.SubItems.Add(UtilBase.FormatStd(Math.Min(CType(nnn.Tag, Checker).SafetyRatio2, CType(nnn.Tag, Checker).SafetyRatio3), 3))
            End If
        End If
    End Sub

    ''' <summary>
    ''' "None" clears the diagram choice and rebuilds the diagrams, but still switches to diagram
    ''' mode, refreshes the diagram toolbar and shows the diagram view.
    ''' </summary>
    Private Sub NessunoToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NessunoToolStripMenuItem.Click, ToolStripButton10.Click
        DiagramChoice = Nothing
        UpdateAllDiagrams()
        MouseMode = MouseModeEnum.Diagram
        update_mousemode_controls()
        UpdateDiagramToolbar()
        SwitchToDiag()
    End Sub

    ''' <summary>
    ''' Selects the frame displacement diagram in X, completes the results, and resets the scale so
    ''' the new diagram is sized against its own maximum before the diagram view is shown.
    ''' </summary>
    Private Sub Direzione11assialeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Direzione11assialeToolStripMenuItem.Click
        DiagramChoice = New DiagramChoiceItem(DiagramChoiceItem.DiagramTypeEnum.FrameDisplacement, DiagramChoiceItem.DiagramSubTypeEnum.X)
        CompleteResults(-1, False)
        MouseMode = MouseModeEnum.Diagram
        update_mousemode_controls()
        ResetDiagramScale()
        UpdateDiagramToolbar()
        SwitchToDiag()
    End Sub

End Class
