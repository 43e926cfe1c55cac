' Paints the plan view of the form in layers. It clears the picture box, sets a zoomed, Y-flipped
' transform, and draws the parent plan, the out-of-plane floor items, the wall plan lines, the
' plan lines with their ties, and the frames. It finishes with a section marker across the first
' plan line. The marker's position comes from origin, dir and p, which are rebuilt from the first
' plan line and SectionLine unless KeepCurrentKinematics keeps the earlier values.
Imports Microsoft.DirectX
Imports Microsoft.DirectX.Direct3D

Imports BaseLyr.Utility
Imports BaseLyr.UtilDrawing
Imports BelleLio.UtilString

Partial Public Class frmPlanLineOutOfPlaneInfo
    Inherits ThemeManagementUI.FormBase

    Private Sub PlanPictureBox_Paint(sender As System.Object, e As System.Windows.Forms.PaintEventArgs) Handles PlanPictureBox.Paint
        ' Nothing is cleared or redrawn while drawing is suspended.
        If ApplicationSettings.SuspendDrawing Then Exit Sub
        ' A gray background means there are no plan lines to show.
        If PlanLines Is Nothing Then
            e.Graphics.Clear(System.Drawing.Color.Gray)
            Exit Sub
        End If

        Dim pFloorsDrawed() As Integer

        e.Graphics.Clear(System.Drawing.Color.White)
        e.Graphics.ResetTransform()
        e.Graphics.TranslateTransform(PlanViewTranslationX, PlanViewTranslationY)
        ' The negative Y scale makes plan Y grow upward; with zoom 2, the plan point (10,5) lands
        ' at (20,-10) before translation.
        e.Graphics.ScaleTransform(PlanViewZoomFactor, -PlanViewZoomFactor)
        TransformPBPlan = e.Graphics.Transform
        '1)Disegna PlanLine.DrawPlan
        If PlanLines.Count > 0 Then
            ' The plan is taken from the first line's parent only.
            Dim pdbFrom As TDBPlan = PlanLines(0).ParentPlan
            PlanControl.PC_Utility.DrawPlan(e.Graphics, pdbFrom)
        End If

        '1.1) Disegna Floors
        ReDim pFloorsDrawed(FloorAmmors.Count - 1)
        ' pFloorsDrawed stores each drawn floor's SimpleBody id at the same index as FloorAmmors,
        ' so a body shared by several items is drawn once.
        For j As Integer = 0 To FloorAmmors.Count - 1
            Dim CurTie As TDBFloorOutOfPlaneItem = FloorAmmors(j)
            If Not CurTie.SimpleBody Is Nothing AndAlso Not pFloorsDrawed.Contains(CurTie.SimpleBody.Id) Then
                ' The item chosen in the combo box is drawn highlighted, and its Selected flag is
                ' reset straight after so the highlight does not persist.
                If ToolStripComboBox1.SelectedItem Is CurTie Then
                    CurTie.Floor.Selected = True
                    CurTie.Floor.Draw(e.Graphics, False, Nothing, Nothing, -1, PlanViewZoomFactor, False, True)
                    CurTie.Floor.Selected = False
                Else
                    CurTie.Floor.Draw(e.Graphics, False, Nothing, Nothing, -1, PlanViewZoomFactor, False, True)
                End If
                pFloorsDrawed(j) = CurTie.SimpleBody.Id
            End If
        Next

        '1.2) Disegna PlanLinesWall
        For Each pdb As TDBPlanLine In PlanLinesWall
            ' Fillings are drawn before lines so the outlines sit on top of the fills.
            pdb.Draw(e.Graphics, True, False, False, True, False, False, TDBObject.TDBDrawingPhaseEnum.Fillings, False, Nothing, Nothing, False, True, PlanViewZoomFactor, Nothing, Nothing)
            pdb.Draw(e.Graphics, True, False, False, True, False, False, TDBObject.TDBDrawingPhaseEnum.Lines, False, Nothing, Nothing, False, True, PlanViewZoomFactor, Nothing, Nothing)
        Next
        '2)Disegna the plan lines
        For Each pdb As TDBPlanLine In PlanLines
            ' Every plan line is flagged selected and drawn in pass 0 and then pass 1.
            pdb.Selected = True
            PlanControl.PC_Utility.DrawLine(e.Graphics, True, False, True, 0, pdb, True, PlanViewZoomFactor, Nothing, Nothing)
            PlanControl.PC_Utility.DrawLine(e.Graphics, True, False, True, 1, pdb, True, PlanViewZoomFactor, Nothing, Nothing)
            ' A string in the combo box draws the ties with no item passed; otherwise the chosen
            ' item goes along with them.
            If TypeOf ToolStripComboBox1.SelectedItem Is String Then
                PlanControl.PC_Utility.DrawLine(e.Graphics, True, False, True, 1, pdb, True, PlanViewZoomFactor, Ties, Nothing)
            Else
                PlanControl.PC_Utility.DrawLine(e.Graphics, True, False, True, 1, pdb, True, PlanViewZoomFactor, Ties, ToolStripComboBox1.SelectedItem)
            End If
        Next
        '3) Disegna Falde
        For Each frm As TDBOutOfPlaneFrame In InPlaneFrames
            frm.DrawPlan(e.Graphics, PlanViewZoomFactor)
        Next

        'Calcola Origin e Direction
        If Not KeepCurrentKinematics Then
            ' At least one plan line is needed here. With dir (1,0), origin (0,0) and SectionLine
            ' 30, p ends at (30,0).
            origin = New TDBPoint(PlanLines(0).p0)
            dir = New TDBPoint(PlanLines(0).p1, PlanLines(0).p0) 'Dalla linea proietto il punto 
            dir.Point.Normalize()
            p = New TDBPoint(origin) 'Dall'origine proietto il punto
            p.Point.Sum(dir.Point.MultipliedBy(SectionLine))
        End If

        ' The section line runs 300 plan units through p, perpendicular to dir.
        Dim perp As New TDBPoint(dir.Point.Perpendicular())
        Dim p1 As New TDBPoint(p)
        p1.Point.Sum(perp.Point.MultipliedBy(+150.0F))
        Dim p2 As New TDBPoint(p)
        p2.Point.Sum(perp.Point.MultipliedBy(-150.0F))
        ' a is the arrow length along dir, b the overhang behind the section line, and c sets the
        ' arrowhead size.
        Dim a As Single = 50.0F
        Dim b As Single = 4.0F
        Dim c As Single = 20.0F

        Adopt(Pen, SectionPen, SectionPenRW, PlanViewZoomFactor)

        e.Graphics.DrawLine(Pen, p1.x, p1.y, p2.x, p2.y)
        e.Graphics.DrawLine(Pen, p1.x - dir.x * b, p1.y - dir.y * b, p1.x + dir.x * a, p1.y + dir.y * a)
        e.Graphics.DrawLine(Pen, p2.x - dir.x * b, p2.y - dir.y * b, p2.x + dir.x * a, p2.y + dir.y * a)

        ' The arrowhead tip is at p1 + a·dir; with a=50 and c=20, each barb ends 30 along dir and
        ' 40 to one side.
        e.Graphics.DrawLine(Pen, p1.x + dir.x * a, p1.y + dir.y * a, p1.x + dir.x * (a - c) + perp.x * 2 * c, p1.y + dir.y * (a - c) + perp.y * 2 * c)
        e.Graphics.DrawLine(Pen, p1.x + dir.x * a, p1.y + dir.y * a, p1.x + dir.x * (a - c) - perp.x * 2 * c, p1.y + dir.y * (a - c) - perp.y * 2 * c)

        ' The same arrowhead is drawn at p2, with the two barbs in the opposite order.
        e.Graphics.DrawLine(Pen, p2.x + dir.x * a, p2.y + dir.y * a, p2.x + dir.x * (a - c) - perp.x * 2 * c, p2.y + dir.y * (a - c) - perp.y * 2 * c)
        e.Graphics.DrawLine(Pen, p2.x + dir.x * a, p2.y + dir.y * a, p2.x + dir.x * (a - c) + perp.x * 2 * c, p2.y + dir.y * (a - c) + perp.y * 2 * c)

    End Sub

End Class
