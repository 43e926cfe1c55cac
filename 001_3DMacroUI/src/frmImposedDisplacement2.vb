' Dialog that edits imposed displacements at the two ends of one chosen edge of a four-cornered
' geometry region. The caller passes the region to Prepare, which loads into the controls the
' region's edge index, the displacement load conditions of its model and any displacements already
' stored in its first two point loads. PictureBox1's paint handler draws the region with the
' chosen edge highlighted and its ends labelled A and B, and it redraws whenever the edge
' selection changes. The save button writes the edge, the shared load condition and the node A and
' node B values back into the region, then disposes the form. The other button disposes it without
' writing any point loads.
Imports _3DMCore
Imports BaseLyr
Imports lang3dm
Imports ThemeManagementUI


Public Class frmImposedDisplacement2

    ''' <summary>
    ''' Read by the close button to decide whether to ask before discarding the dialog.
    ''' </summary>
    Private Modified As Boolean
    ''' <summary>
    ''' Model that owns SelectedRegion, taken from it in Prepare; it sets the length units of the
    ''' six value controls and is passed to each new PointLoad.
    ''' </summary>
    Private m As Model
    ''' <summary>
    ''' Region being edited; it stays Nothing until Prepare runs, so the paint handler draws nothing
    ''' before then.
    ''' </summary>
    Private SelectedRegion As TDBGeometryRegion
    ''' <summary>
    ''' Raised while Prepare fills the controls and lowered once the stored values are in place.
    ''' </summary>
    Private SuspendCheckBox As Boolean

    Public Sub New()

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        InitDictionary()
        ColorManagement.ApplyThemeToControl(Me)

        ' The theme is applied to the form and then again to every UnitsControl that
        ' UtilBase.GetAll finds inside it.
        Dim unitsControls As IEnumerable(Of Control) = UtilBase.GetAll(Me, GetType(UnitsControl))
        For Each item As Control In unitsControls
            ColorManagement.ApplyThemeToControl(item)
            Dim temp As UnitsControl = CType(item, UnitsControl)
        Next

    End Sub

    ''' <summary>
    ''' Captions come from the "frmImposedDisplacement" section of the language dictionary, keyed by
    ''' control name, so the labels follow the current language rather than the designer text.
    ''' </summary>
    Private Sub InitDictionary()
        CheckBox1.Text = Language.GetFromDictionary("frmImposedDisplacement", "CheckBox1", "Text", "Controls")
        CheckBox2.Text = Language.GetFromDictionary("frmImposedDisplacement", "CheckBox2", "Text", "Controls")
        CheckBox3.Text = Language.GetFromDictionary("frmImposedDisplacement", "CheckBox3", "Text", "Controls")
        CheckBox4.Text = Language.GetFromDictionary("frmImposedDisplacement", "CheckBox4", "Text", "Controls")
        Label1.Text = Language.GetFromDictionary("frmImposedDisplacement", "Label1", "Text", "Controls")
        Label10.Text = Language.GetFromDictionary("frmImposedDisplacement", "Label10", "Text", "Controls")
        Label11.Text = Language.GetFromDictionary("frmImposedDisplacement", "Label11", "Text", "Controls")
        Label26.Text = Language.GetFromDictionary("frmImposedDisplacement", "Label26", "Text", "Controls")
        Label3.Text = Language.GetFromDictionary("frmImposedDisplacement", "Label3", "Text", "Controls")
        Label4.Text = Language.GetFromDictionary("frmImposedDisplacement", "Label4", "Text", "Controls")
        Label6.Text = Language.GetFromDictionary("frmImposedDisplacement", "Label6", "Text", "Controls")
        Label7.Text = Language.GetFromDictionary("frmImposedDisplacement", "Label7", "Text", "Controls")
        Label9.Text = Language.GetFromDictionary("frmImposedDisplacement", "Label9", "Text", "Controls")
        WarningLabel.Text = Language.GetFromDictionary("frmImposedDisplacement", "WarningLabel", "Text", "Controls")

        Me.Text = Language.GetFromDictionary("frmImposedDisplacement", "frmImposedDisplacement_Msg001")

        ToolStripButton1.Text = Language.GetFromDictionary("frmImposedDisplacement", "ToolStripButton1", "Text", "Controls")
        ToolStripButton2.Text = Language.GetFromDictionary("frmImposedDisplacement", "ToolStripButton2", "Text", "Controls")
    End Sub

    ''' <summary>
    ''' Must run before the form is shown, since the paint and save handlers read SelectedRegion and
    ''' m; region_ must not be Nothing, because its model is read on the next line.
    ''' </summary>
    Public Sub Prepare(ByVal region_ As TDBGeometryRegion)
        Me.SelectedRegion = region_
        Me.m = Me.SelectedRegion.model

        If Not SelectedRegion Is Nothing Then
            SuspendCheckBox = True
            PictureBox1.Refresh()
            ComboBox2.Items.Clear()
            ' The four entries stand for the region's edges in order: index k is the side from
            ' Points(k) to the next point, so with corners labelled 1 to 4, index 3 is side 4-1.
            ComboBox2.Items.Add(Language.GetFromDictionary("frmImposedDisplacement", "frmImposedDisplacement_Msg002"))
            ComboBox2.Items.Add(Language.GetFromDictionary("frmImposedDisplacement", "frmImposedDisplacement_Msg003"))
            ComboBox2.Items.Add(Language.GetFromDictionary("frmImposedDisplacement", "frmImposedDisplacement_Msg004"))
            ComboBox2.Items.Add(Language.GetFromDictionary("frmImposedDisplacement", "frmImposedDisplacement_Msg005"))
            ComboBox2.SelectedIndex = 0
            ' CheckBox1 is hidden, disabled and checked here, and no other code in the form checks
            ' or clears it, so at save time the Interpolated flag depends only on CheckBox2 and
            ' CheckBox3.
            CheckBox1.Visible = False
            CheckBox1.Enabled = False
            CheckBox1.Checked = True

            ' Edge must be 0 to 3 to match one of the four entries; setting SelectedIndex raises
            ' SelectedIndexChanged, which repaints the preview.
            ComboBox2.SelectedIndex = SelectedRegion.Edge

            ' Each of the six value controls is set up as a length in the model's units with no
            ' validation.
            UnitsControl1.PrepareLen(m, UnitsControl.ValidationType.NONE)
            UnitsControl2.PrepareLen(m, UnitsControl.ValidationType.NONE)
            UnitsControl3.PrepareLen(m, UnitsControl.ValidationType.NONE)
            UnitsControl4.PrepareLen(m, UnitsControl.ValidationType.NONE)
            UnitsControl5.PrepareLen(m, UnitsControl.ValidationType.NONE)
            UnitsControl6.PrepareLen(m, UnitsControl.ValidationType.NONE)
            ' CheckBox2 (node A) and CheckBox3 (node B) stay hidden; the visible CheckBox4 drives
            ' both of them through CheckBox4_CheckedChanged.
            CheckBox2.Visible = False
            CheckBox3.Visible = False

            '-----------------------------------
            'Setto le condizioni di carico correnti dei punti
            ComboBox1.Items.Clear()
            ' Only Displacement and UserDisplacement conditions are offered; later steps read
            ' Items(0), so the model needs at least one of them.
            For Each temp As LoadCondition In m.Elements.LoadConditions
                If temp.ConditionType = LoadCondition.TypeCodeEnum.Displacement Or temp.ConditionType = LoadCondition.TypeCodeEnum.UserDisplacement Then
                    ComboBox1.Items.Add(temp)
                End If
            Next

            ' Entered when node A or node B already holds a point load flagged as a displacement;
            ' otherwise the else branch starts from a blank state with every value control
            ' disabled.
            If (SelectedRegion.PointLoad(0) IsNot Nothing AndAlso SelectedRegion.PointLoad(0).Displacement = True) Or
                (SelectedRegion.PointLoad(1) IsNot Nothing AndAlso SelectedRegion.PointLoad(1).Displacement = True) Then
                ComboBox2.SelectedIndex = SelectedRegion.Edge
                ' Each change to CheckBox4 is copied to CheckBox2 and CheckBox3, so the later
                ' assignment wins. With node A empty and node B set, the False here is followed by
                ' the True below, which re-checks both node boxes.
                If SelectedRegion.PointLoad(0) IsNot Nothing Then
                    CheckBox4.Checked = True
                    ComboBox1.SelectedItem = SelectedRegion.PointLoad(0).LoadCondition
                Else
                    CheckBox4.Checked = False
                    UnitsControl1.Enabled = False
                    UnitsControl2.Enabled = False
                    UnitsControl3.Enabled = False
                End If

                ' When node B is absent only CheckBox3 is cleared, so a region with only node A
                ' set keeps node A assigned while the node B fields stay disabled.
                If SelectedRegion.PointLoad(1) IsNot Nothing Then
                    CheckBox4.Checked = True
                    ComboBox1.SelectedItem = SelectedRegion.PointLoad(1).LoadCondition
                Else
                    CheckBox3.Checked = False
                    UnitsControl4.Enabled = False
                    UnitsControl5.Enabled = False
                    UnitsControl6.Enabled = False
                End If

                '-----------------------------------------------------------------
                Dim there_are As Boolean = False

                'gestione parametri diversi degli DELTA proposti e 
                'diversi da quelli attualmente nella regione
                If SelectedRegion.PointLoad(0) IsNot Nothing AndAlso SelectedRegion.PointLoad(0).Displacement = True Then
                    ' The stored X, Y and Z displacements of node A fill the first three controls,
                    ' and those of node B fill the last three.
                    UnitsControl1.Assign(SelectedRegion.PointLoad(0).XValue, True, 6)
                    UnitsControl2.Assign(SelectedRegion.PointLoad(0).YValue, True, 6)
                    UnitsControl3.Assign(SelectedRegion.PointLoad(0).ZValue, True, 6)
                    there_are = True
                End If

                If SelectedRegion.PointLoad(1) IsNot Nothing AndAlso SelectedRegion.PointLoad(1).Displacement = True Then
                    UnitsControl4.Assign(SelectedRegion.PointLoad(1).XValue, True, 6)
                    UnitsControl5.Assign(SelectedRegion.PointLoad(1).YValue, True, 6)
                    UnitsControl6.Assign(SelectedRegion.PointLoad(1).ZValue, True, 6)
                    there_are = True
                End If

                ' The reset clears CheckBox4, disables all six controls and keeps node A's load
                ' condition selected, while the values just assigned stay visible.
                If there_are = False Or SelectedRegion.PointLoad(2) IsNot Nothing Then
                    ComboBox1.SelectedItem = ComboBox1.Items(0)
                    CheckBox4.Checked = False
                    UnitsControl1.Enabled = False
                    UnitsControl2.Enabled = False
                    UnitsControl3.Enabled = False
                    UnitsControl4.Enabled = False
                    UnitsControl5.Enabled = False
                    UnitsControl6.Enabled = False
                    If SelectedRegion.PointLoad(0) IsNot Nothing Then ComboBox1.SelectedItem = SelectedRegion.PointLoad(0).LoadCondition
                End If

            Else
                ' With no stored displacement, the dialog opens with both nodes off and the first
                ' listed condition selected.
                ComboBox1.SelectedItem = ComboBox1.Items(0)
                CheckBox4.Checked = False
                UnitsControl1.Enabled = False
                UnitsControl2.Enabled = False
                UnitsControl3.Enabled = False
                UnitsControl4.Enabled = False
                UnitsControl5.Enabled = False
                UnitsControl6.Enabled = False
                ComboBox1.SelectedItem = 0
            End If

            SuspendCheckBox = False
            ' Index 0 is set first as a fallback. If node A's load condition is not among the
            ' listed items, assigning SelectedItem leaves the selection unchanged, so the first
            ' condition stays selected; node B's condition is never the final choice here.
            ComboBox1.SelectedIndex = 0

            If Not SelectedRegion.PointLoad(0) Is Nothing Then
                ComboBox1.SelectedItem = SelectedRegion.PointLoad(0).LoadCondition
            Else
                ComboBox1.SelectedItem = ComboBox1.Items(0)
            End If
            If CheckBox2.Checked = True And CheckBox3.Checked = True Then
                CheckBox1.Enabled = False
            Else
                CheckBox1.Enabled = False
            End If
        End If

    End Sub

    ''' <summary>
    ''' Draws in world coordinates. The bounding box is taken from corners 0 and 2 only, so those
    ''' two points must span the region's full extent.
    ''' </summary>
    Private Sub PictureBox1_Paint(sender As Object, e As PaintEventArgs) Handles PictureBox1.Paint
        If Not SelectedRegion Is Nothing Then
            ' Find the smallest scale that will allow
            ' the entire world to be visible in the panel.
            ' Pay attention to the Panel's ClientRectangle
            ' because it does not include the Border.
            ' Get the extent of the world bounding box.
            Dim xmin, xmax, ymin, ymax As Single
            ' Get the extent of the world bounding box.
            xmax = UtilBase.Max(SelectedRegion.Points(0).x, SelectedRegion.Points(2).X)
            xmin = UtilBase.Min(SelectedRegion.Points(0).x, SelectedRegion.Points(2).x)
            ymax = UtilBase.Max(SelectedRegion.Points(0).y, SelectedRegion.Points(2).y)
            ymin = UtilBase.Min(SelectedRegion.Points(0).y, SelectedRegion.Points(2).y)
            Dim wid As Single = xmax - xmin
            Dim hgt As Single = ymax - ymin
            ' The 0.85 factor leaves a margin. For example, a 200 by 100 pixel box and a region 10
            ' wide and 4 tall give min(20, 25) × 0.85 = 17 pixels per world unit.
            Dim scale As Single = UtilBase.Min(PictureBox1.ClientSize.Width / wid, PictureBox1.ClientSize.Height / hgt) * 0.85

            ' The negative y scale flips the axis so that world y points up. TranslateTransform
            ' prepends by default, so its offset is applied before the scale and is given in world
            ' units; in the example the x offset is -xmin + (200/17 - 10)/2, about -xmin + 0.88.
            e.Graphics.ScaleTransform(scale, -scale)
            ' The offset centres the region in the box. Because of the flip, y is shifted by
            ' -ymax. The centring offset keeps its fractional part, so small regions are centred
            ' too.
            e.Graphics.TranslateTransform(-xmin + (PictureBox1.ClientSize.Width / scale - wid) / 2, _
                  -ymax - (PictureBox1.ClientSize.Height / scale - hgt) / 2)

            'Perimetro geometrico della regione

            e.Graphics.DrawLine(Pens.Blue, SelectedRegion.Points(0).x, SelectedRegion.Points(0).y, SelectedRegion.Points(1).x, SelectedRegion.Points(1).y)
            e.Graphics.DrawLine(Pens.Blue, SelectedRegion.Points(1).x, SelectedRegion.Points(1).y, SelectedRegion.Points(2).x, SelectedRegion.Points(2).y)
            e.Graphics.DrawLine(Pens.Blue, SelectedRegion.Points(2).x, SelectedRegion.Points(2).y, SelectedRegion.Points(3).x, SelectedRegion.Points(3).y)
            e.Graphics.DrawLine(Pens.Blue, SelectedRegion.Points(3).x, SelectedRegion.Points(3).y, SelectedRegion.Points(0).x, SelectedRegion.Points(0).y)

            ' The chosen edge is repainted in yellow over the blue outline; edge k joins point k
            ' to point k+1, and edge 3 closes back to point 0.
            Select Case ComboBox2.SelectedIndex
                Case 0
                    e.Graphics.DrawLine(Pens.Yellow, SelectedRegion.Points(0).x, SelectedRegion.Points(0).y, SelectedRegion.Points(1).x, SelectedRegion.Points(1).y)
                Case 1
                    e.Graphics.DrawLine(Pens.Yellow, SelectedRegion.Points(1).x, SelectedRegion.Points(1).y, SelectedRegion.Points(2).x, SelectedRegion.Points(2).y)
                Case 2
                    e.Graphics.DrawLine(Pens.Yellow, SelectedRegion.Points(2).x, SelectedRegion.Points(2).y, SelectedRegion.Points(3).x, SelectedRegion.Points(3).y)
                Case 3
                    e.Graphics.DrawLine(Pens.Yellow, SelectedRegion.Points(3).x, SelectedRegion.Points(3).y, SelectedRegion.Points(0).x, SelectedRegion.Points(0).y)
            End Select

            ' Dividing 6 by scale turns six screen pixels into world units, so the label offsets
            ' and the font (twice that, 12 pixels) keep the same on-screen size at any zoom; at
            ' scale 17 this is about 0.35 world units.
            Dim spessorePen As Single = 6 / scale
            Dim carFont As New System.Drawing.Font("Segoe UI", 2 * spessorePen, FontStyle.Regular, GraphicsUnit.Pixel)

            ' Mirroring x and then rotating by 180 degrees nets a second y flip, which undoes the
            ' earlier one so the text reads upright; this is why every label below passes -y.
            e.Graphics.ScaleTransform(-1, +1)
            e.Graphics.RotateTransform(180)
        
            ' Corners are numbered 1 to 4 for Points(0) to Points(3), each nudged by one or two
            ' pen widths so the digit sits beside its corner.
            e.Graphics.DrawString("1", carFont, Brushes.Black, SelectedRegion.Points(0).x, -SelectedRegion.Points(0).y + spessorePen, BaseMain.sfRightCenter)
            e.Graphics.DrawString("2", carFont, Brushes.Black, SelectedRegion.Points(1).x + 2 * spessorePen, -SelectedRegion.Points(1).y + spessorePen, BaseMain.sfRightCenter)
            e.Graphics.DrawString("3", carFont, Brushes.Black, SelectedRegion.Points(2).x + 2 * spessorePen, -SelectedRegion.Points(2).y - spessorePen, BaseMain.sfRightCenter)
            e.Graphics.DrawString("4", carFont, Brushes.Black, SelectedRegion.Points(3).x, -SelectedRegion.Points(3).y - spessorePen, BaseMain.sfRightCenter)


            ' A marks the start point of the chosen edge and B its end, matching node A (first
            ' three value controls, PointLoad(0)) and node B (last three, PointLoad(1)).
            Select Case ComboBox2.SelectedIndex
                Case 0
                    e.Graphics.DrawString("A", carFont, Brushes.Black, SelectedRegion.Points(0).x + 2 * spessorePen, -SelectedRegion.Points(0).y + spessorePen, BaseMain.sfRightCenter)
                    e.Graphics.DrawString("B", carFont, Brushes.Black, SelectedRegion.Points(1).x, -SelectedRegion.Points(1).y + spessorePen, BaseMain.sfRightCenter)

                Case 1
                    e.Graphics.DrawString("A", carFont, Brushes.Black, SelectedRegion.Points(1).x + 2 * spessorePen, -SelectedRegion.Points(1).y - spessorePen, BaseMain.sfRightCenter)
                    e.Graphics.DrawString("B", carFont, Brushes.Black, SelectedRegion.Points(2).x + 2 * spessorePen, -SelectedRegion.Points(2).y + +spessorePen, BaseMain.sfRightCenter)
                Case 2
                    e.Graphics.DrawString("A", carFont, Brushes.Black, SelectedRegion.Points(2).x + 2 * spessorePen, -SelectedRegion.Points(2).y + spessorePen, BaseMain.sfRightCenter)
                    e.Graphics.DrawString("B", carFont, Brushes.Black, SelectedRegion.Points(3).x, -SelectedRegion.Points(3).y + +spessorePen, BaseMain.sfRightCenter)
                Case 3
                    e.Graphics.DrawString("A", carFont, Brushes.Black, SelectedRegion.Points(3).x, -SelectedRegion.Points(3).y + +spessorePen, BaseMain.sfRightCenter)
                    e.Graphics.DrawString("B", carFont, Brushes.Black, SelectedRegion.Points(0).x + 2 * spessorePen, -SelectedRegion.Points(0).y + spessorePen, BaseMain.sfRightCenter)

            End Select

            e.Graphics.ScaleTransform(scale, +scale)
        End If
    End Sub

    ''' <summary>
    ''' Save: the load condition selected in ComboBox1 is shared by both nodes. An unchecked node
    ''' gets no point load, and the third and fourth point loads are cleared in every case, so any
    ''' load they held is dropped.
    ''' </summary>
    Private Sub ToolStripButton2_Click(sender As Object, e As EventArgs) Handles ToolStripButton2.Click

        Dim carico As LoadCondition = ComboBox1.SelectedItem
        SelectedRegion.Edge = ComboBox2.SelectedIndex
        ' Interpolated is cleared first and becomes True only when both node boxes and the hidden,
        ' always-checked CheckBox1 are ticked.
        SelectedRegion.Interpolated = False

        If CheckBox2.Checked = True Then
            SelectedRegion.PointLoad(0) = New PointLoad(m, carico, UnitsControl1.GetValue(0), UnitsControl2.GetValue(0), UnitsControl3.GetValue(0), True)
        Else
            SelectedRegion.PointLoad(0) = Nothing
        End If

        If CheckBox3.Checked = True Then
            SelectedRegion.PointLoad(1) = New PointLoad(m, carico, UnitsControl4.GetValue(0), UnitsControl5.GetValue(0), UnitsControl6.GetValue(0), True)
        Else
            SelectedRegion.PointLoad(1) = Nothing
        End If

        SelectedRegion.PointLoad(2) = Nothing
        SelectedRegion.PointLoad(3) = Nothing

        If CheckBox3.Checked = True And CheckBox2.Checked = True And CheckBox1.Checked = True Then
            SelectedRegion.Interpolated = True
        End If

        ' Flags the wall of the region's trace as needing an update now that its loads have
        ' changed.
        SelectedRegion.Trace.wall.IsToUpdate = True

        ' Disposing closes the dialog, so the instance is not reused after saving.
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' Without Modified set, the form is disposed at once; otherwise the user confirms with a
    ''' Yes/No message, and choosing No keeps the dialog open. The region's point loads and edge are
    ''' left untouched either way.
    ''' </summary>
    Private Sub ToolStripButton1_Click(sender As Object, e As EventArgs) Handles ToolStripButton1.Click

        If Not Modified Then
            Me.Dispose()
            Exit Sub
        End If

        Dim msgResult As MsgBoxResult = ShowMessage.CustomBoxMsgs("frmSetLoad_nosave", vbQuestion Or vbYesNo, "3DMacro")

        If msgResult = MsgBoxResult.Yes Then
            Me.Dispose()
        End If

    End Sub

    ''' <summary>
    ''' Both states set the region's Interpolated flag to True. The check made in Prepare can run
    ''' this before any user action, and the save button later recomputes the flag.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox1.CheckedChanged
        If CheckBox1.Checked = True Then
            If Not SelectedRegion Is Nothing Then
                SelectedRegion.Interpolated = True
            End If
        Else
            If Not SelectedRegion Is Nothing Then
                SelectedRegion.Interpolated = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Ticking node A enables its three value controls and unticking disables them; CheckBox1 stays
    ''' disabled on every path.
    ''' </summary>
    Private Sub CheckBox2_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox2.CheckedChanged
        If CheckBox2.Checked Then
            UnitsControl1.Enabled = True
            UnitsControl2.Enabled = True
            UnitsControl3.Enabled = True
            If CheckBox3.Checked = True Then
                CheckBox1.Enabled = False
            End If
        Else
            UnitsControl1.Enabled = False
            UnitsControl2.Enabled = False
            UnitsControl3.Enabled = False
            CheckBox1.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Same rule for node B and the last three value controls; CheckBox1 stays disabled on every
    ''' path.
    ''' </summary>
    Private Sub CheckBox3_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox3.CheckedChanged
        If CheckBox3.Checked Then
            UnitsControl4.Enabled = True
            UnitsControl5.Enabled = True
            UnitsControl6.Enabled = True

            If CheckBox2.Checked = True Then
                CheckBox1.Enabled = False
            End If
        Else
            UnitsControl4.Enabled = False
            UnitsControl5.Enabled = False
            UnitsControl6.Enabled = False
            CheckBox1.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Repaints so that the yellow edge and the A and B labels follow the new choice.
    ''' </summary>
    Private Sub ComboBox2_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox2.SelectedIndexChanged
        PictureBox1.Refresh()
    End Sub

    ''' <summary>
    ''' CheckBox4 is the only visible node switch; copying its state into both hidden boxes turns
    ''' node A and node B on or off together through their own handlers.
    ''' </summary>
    Private Sub CheckBox4_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox4.CheckedChanged
        CheckBox2.Checked = CheckBox4.Checked
        CheckBox3.Checked = CheckBox4.Checked
    End Sub
End Class
