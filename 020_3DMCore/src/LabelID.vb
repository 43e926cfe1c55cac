' Shows a small clickable label for one model element, floating over a 3D view. The constructor
' picks the label's text, its detail text and a fixed world-space anchor point according to the
' element type. The owner calls UpdatePosition whenever the view changes, which projects the
' anchor point to screen coordinates. Painting switches between a compact tag and a wider detail
' strip: hovering sets ExtendedMode and leaving clears it. For node labels, Shift+click toggles
' the node's selection. A plain click opens a menu of the node's connected elements, and choosing
' an item toggles that element's selection and redraws the scene.
Imports _3DMCore.Node
Imports BaseLyr
Imports lang3dm
Imports ThemeManagementUI
Public Class LabelID
    Inherits Windows.Forms.PictureBox

    ''' <summary>
    ''' Chooses where panels and bodies are anchored: at their G point, or halfway along the top
    ''' edge or at the maximum height.
    ''' </summary>
    Public Enum LocationEnum
        [Default_] = 0
        [UpperEdge] = 1
    End Enum

    ''' <summary>
    ''' The labelled element. Its Type chooses the constructor branch and its Selected state is read
    ''' on every paint. Click handling acts only when it is a Node.
    ''' </summary>
    Public Element As Element

    ''' <summary>
    ''' World-space anchor, fixed at construction. UpdatePosition projects it but never recomputes
    ''' it, so it does not follow a later change to the element's geometry.
    ''' </summary>
    Private Point As Vector3F
    Private Details As String
    ''' <summary>
    ''' Fraction of the details area that extended mode paints orange. Nothing is drawn unless it is
    ''' above zero.
    ''' </summary>
    Private DetailsValue As Single
    Private ExtendedMode As Boolean
    Private Image As System.Drawing.Image
    Private MyLocation As LocationEnum

    Friend WithEvents contextmenu As Windows.Forms.ContextMenuStrip

    Public Sub New(Element_ As Element, Image_ As System.Drawing.Image, Optional Details_ As String = "default", Optional DetailsValue_ As Single = 0, Optional Location_ As LocationEnum = LocationEnum.Default_)

        ' The literal "default" is a sentinel replaced by the localized Msg001 text. The node
        ' branch compares against that same text to decide whether to build its coordinate
        ' summary.
        If Details_ = "default" Then
            Details_ = Language.GetFromDictionary("LabelID", "LabelID_Msg001")
        End If
        Me.Element = Element_
        Me.MyLocation = Location_
        If Image_ Is Nothing Then
            Image = My.Resources.sm_node_id
        Else
            Image = Image_
        End If
        Me.Font = New Drawing.Font("Segoe UI", 8, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        Me.ExtendedMode = False
        Me.AutoSize = False
        Me.BorderStyle = BorderStyle.FixedSingle

        Me.Text = Me.Element.ElementName(False)

        DetailsValue = DetailsValue_

        Select Case Me.Element.Type
            Case ElementType.NODE
                If Details_ = Language.GetFromDictionary("LabelID", "LabelID_Msg001") Then
                    ' By default a node's details are its coordinates. When it has an align
                    ' restraint, the names and coordinates of both restraint nodes are appended.
                    Me.Details = DirectCast(Me.Element, _3DMCore.Node).GetAsVector3F.GetString(False, True)
                    If DirectCast(Me.Element, Node).AlignRestraint IsNot Nothing Then
                        Me.Details &= Language.GetFromDictionary("LabelID", "LabelID_Msg003") & DirectCast(Me.Element, Node).AlignRestraint.Node1.GetName() & " " & DirectCast(Me.Element, Node).AlignRestraint.Node1.GetAsVector3F.GetString(False, False) & Language.GetFromDictionary("LabelID", "LabelID_Msg004") & DirectCast(Me.Element, Node).AlignRestraint.Node2.GetName() & " " & DirectCast(Me.Element, Node).AlignRestraint.Node2.GetAsVector3F.GetString(False, False) & "  "
                    End If
                Else
                    Me.Details = Details_
                End If
                Me.Point = New Vector3F(DirectCast(Me.Element, _3DMCore.Node).GetAsVector3F)

            Case ElementType.PANEL
                ' For panels, only details equal to the localized Msg005 text are blanked. Any
                ' other text, including the Msg001 default set above, is shown as given.
                If Details_ = Language.GetFromDictionary("LabelID", "LabelID_Msg005") Then
                    Me.Details = ""
                Else
                    Me.Details = Details_
                End If

                If Me.MyLocation = LocationEnum.UpperEdge Then
                    ' Example of the upper-edge anchor: Node(0)=(0,0,1) and Node(2)=(4,2,3) give
                    ' the midpoint (2,1) in x and y, with the higher z of 3.
                    Dim MaxZ As Single = Max(DirectCast(Me.Element, Panel).Node(0).z, DirectCast(Me.Element, Panel).Node(2).z)
                    Me.Point = New Vector3F(0.5 * (DirectCast(Me.Element, Panel).Node(0).x + DirectCast(Me.Element, Panel).Node(2).x), 0.5 * (DirectCast(Me.Element, Panel).Node(0).y + DirectCast(Me.Element, Panel).Node(2).y), MaxZ)
                Else
                    Me.Point = New Vector3F(DirectCast(Me.Element, Panel).G)
                End If

            Case ElementType.BODY

                If Details_ = Language.GetFromDictionary("LabelID", "LabelID_Msg006") Then
                    Me.Details = ""
                Else
                    Me.Details = Details_
                End If

                If Me.MyLocation = LocationEnum.UpperEdge Then
                    ' Bodies keep the centroid's x and y, and take z from MaxZ for the upper edge
                    ' or from zG otherwise.
                    Dim MaxZ As Single = DirectCast(Me.Element, Body).MaxZ
                    Me.Point = New Vector3F(DirectCast(Me.Element, Body).xG, DirectCast(Me.Element, Body).yG, MaxZ)
                Else
                    Me.Point = New Vector3F(DirectCast(Me.Element, Body).xG, DirectCast(Me.Element, Body).yG, DirectCast(Me.Element, Body).zG)
                End If

            Case ElementType.SIMPLEBODY

                If Not (DirectCast(Me.Element, SimpleBody).Load Is Nothing) Then
                    ' A simple body that carries a load is titled with the Msg007 prefix plus the
                    ' load's name instead of the element name.
                    Me.Text = Language.GetFromDictionary("LabelID", "LabelID_Msg007") & DirectCast(Me.Element, SimpleBody).Load.Name
                End If

                If Details_ = Language.GetFromDictionary("LabelID", "LabelID_Msg008") Then
                    Me.Details = ""
                Else
                    Me.Details = Details_
                End If
                Me.Point = New Vector3F(DirectCast(Me.Element, SimpleBody).G.x, DirectCast(Me.Element, SimpleBody).G.y, DirectCast(Me.Element, SimpleBody).G.z)

            Case ElementType.FRAME
                If Details_ = Language.GetFromDictionary("LabelID", "LabelID_Msg009") Then
                    Me.Details = ""
                Else
                    Me.Details = Details_
                End If
                ' The anchor is the midpoint of the frame's two nodes: for example, (0,0,0) and
                ' (2,4,6) give (1,2,3).
                Me.Point = New Vector3F(0.5 * (DirectCast(Me.Element, Frame).Node(0).x + DirectCast(Me.Element, Frame).Node(1).x), 0.5 * (DirectCast(Me.Element, Frame).Node(0).y + DirectCast(Me.Element, Frame).Node(1).y), 0.5 * (DirectCast(Me.Element, Frame).Node(0).z + DirectCast(Me.Element, Frame).Node(1).z))

            Case Else
                Me.Details = Details_
                ' Element types without a branch are anchored at the world origin.
                Me.Point = New Vector3F(0, 0, 0)

        End Select

        ' Only the height of 20 lasts. OnPaint resizes the width to fit the content on every
        ' paint.
        Me.ClientSize = New Size(50, 20)
        Me.BackColor = Color.White

        contextmenu = New System.Windows.Forms.ContextMenuStrip
        'Modify color for the contextmenustrip
        ColorManagement.ApplyThemeToContextMenu(contextmenu)
        ' With AutoClose off, the menu stays open after a click so several elements can be
        ' toggled. contextmenu_MouseLeave closes it.
        contextmenu.AutoClose = False

    End Sub

    Public Sub UpdatePosition(dx As DXModelView)
        Dim p As Vector3F = dx.Project(Me.Point)
        ' CInt rounds the projected x and y to the control's top-left corner, so the label's
        ' corner, not its centre, sits on the anchor.
        Me.Location = New Drawing.Point(CInt(p.x), CInt(p.y))
    End Sub

    Protected Overrides Sub OnPaint(pe As PaintEventArgs)

        ' Call OnPaint method of base class.
        MyBase.OnPaint(pe)

        If Me.ExtendedMode Then
            Dim WIcon As Integer = Image.Width

            Dim sizeTxt As SizeF = pe.Graphics.MeasureString(Me.Text, Me.Font, New PointF(0, Me.ClientSize.Height / 2), sfLeftCenter)

            Dim br As SizeF = pe.Graphics.MeasureString(Me.Details, Me.Font, New PointF(0, Me.ClientSize.Height / 2), sfLeftCenter)
            Dim f As Single = 4
            ' Worked width: a 16 px icon, 30 px of text and 40 px of details give 16+30+4+40 = 90
            ' px.
            Me.ClientSize = New Drawing.Size(WIcon + sizeTxt.Width + f + br.Width, Me.ClientSize.Height)

            pe.Graphics.DrawImage(Image, 0, 0)
            pe.Graphics.DrawString(Me.Text, Me.Font, Brushes.Blue, WIcon, Me.ClientSize.Height / 2, sfLeftCenter)

            '###################

            If Me.Element.Selected Then
                pe.Graphics.FillRectangle(Brushes.White, WIcon + f + sizeTxt.Width, 0, br.Width, Me.ClientSize.Height)
            End If

            ' The lower half of the details area is painted light gray under the orange bar. A
            ' selected element also gets a white upper half from the previous step.
            pe.Graphics.FillRectangle(Brushes.LightGray, WIcon + f + sizeTxt.Width, CSng(Me.ClientSize.Height / 2), br.Width, CSng(Me.ClientSize.Height / 2))

            If DetailsValue > 0 Then
                ' The bar is proportional: a DetailsValue of 0.25 over 40 px of details gives 10
                ' px. Values above 1 run past the details area.
                pe.Graphics.FillRectangle(Brushes.Orange, WIcon + f + sizeTxt.Width, 0, br.Width * DetailsValue, Me.ClientSize.Height)
            End If

            pe.Graphics.DrawString(Me.Details, Me.Font, Brushes.Black, WIcon + f + sizeTxt.Width, Me.ClientSize.Height / 2, sfLeftCenter)
            '###################
            pe.Graphics.DrawLine(Pens.Gray, WIcon + f / 2 + sizeTxt.Width, 0, WIcon + f / 2 + sizeTxt.Width, Me.ClientSize.Height)
        Else

            ' In compact mode, selection is shown by a magenta background instead of a white one.
            Me.BackColor = If(Me.Element.Selected, Color.Magenta, Color.White)

            Dim WIcon As Integer = Image.Width

            Dim size As SizeF = pe.Graphics.MeasureString(Me.Text, Me.Font, New PointF(0, Me.ClientSize.Height / 2), sfLeftCenter)
            Dim f As Single = 8
            Me.ClientSize = New Drawing.Size(WIcon + size.Width + f, Me.ClientSize.Height)
            pe.Graphics.DrawImage(Image, 0, 0)
            pe.Graphics.DrawString(Me.Text, Me.Font, Brushes.Black, WIcon, Me.ClientSize.Height / 2, sfLeftCenter)
            Dim p As PointF() = New PointF(2) {}
            ' These three points form a right triangle whose legs are f=8 px, tucked into the
            ' bottom-right corner after the text.
            p(0) = New PointF(WIcon + size.Width, Me.ClientSize.Height)
            p(1) = New PointF(WIcon + f + size.Width, Me.ClientSize.Height)
            p(2) = New PointF(WIcon + f + size.Width, Me.ClientSize.Height - f)
            pe.Graphics.FillPolygon(Brushes.Orange, p)

        End If

    End Sub

    Private Sub LabelID_MouseClick(sender As Object, e As MouseEventArgs) Handles Me.MouseClick

        ' Only node labels react to clicks. Other element types ignore them.
        If TypeOf Me.Element Is Node Then
            Dim el As Node = DirectCast(Me.Element, Node)


            If My.Computer.Keyboard.ShiftKeyDown Then
                ' A selected node is taken out of the selection and an unselected one is added, so
                ' Shift+click toggles the node.
                el.model.Selector.SelectElement(el, If(el.Selected, ModelSelector.SelectionModeType.SubtractFromSeleciton, ModelSelector.SelectionModeType.AddToSelection))
                Me.Refresh()

            Else
                ' The menu is rebuilt on every click from el.Elements in order, so item index j
                ' matches element index j. contextmenu_ItemClicked relies on that.
                contextmenu.Items.Clear()
                For Each f In el.Elements
                    Dim it As ToolStripMenuItem
                    If TypeOf f Is WallElement Then
                        it = DirectCast(contextmenu.Items.Add(DirectCast(f, WallElement).ElementName(False)), ToolStripMenuItem)
                        If TypeOf f Is Frame Then
                            ' Frames are listed only while the computational model is shown, and
                            ' geometry frames only while it is not. Hidden items still keep their
                            ' index.
                            it.Visible = el.model.ShowComputationalModel
                        End If
                        it.Checked = f.selected
                    Else
                        it = DirectCast(contextmenu.Items.Add(DirectCast(f, TDBGeometryFrame).GetDescription), ToolStripMenuItem)
                        it.Visible = Not (el.model.ShowComputationalModel)

                        For Each mesh As TDBMeshFrame In DirectCast(f, TDBGeometryFrame).Mesh
                            ' A geometry frame counts as checked when any one of its mesh frames
                            ' is selected.
                            If mesh.Frame.Selected Then it.Checked = True
                        Next
                    End If
                Next

                contextmenu.Show(Me, e.Location)
            End If

        End If
    End Sub

    Private Sub LabelID_MouseHover(sender As Object, e As EventArgs) Handles Me.MouseHover
        Me.ExtendedMode = True
        Me.Refresh()
    End Sub

    Private Sub LabelID_MouseLeave(sender As Object, e As EventArgs) Handles Me.MouseLeave
        Me.ExtendedMode = False
        Me.Refresh()
    End Sub

#Region "ContextMenu"

    Private Sub contextmenu_ItemClicked(sender As Object, e As ToolStripItemClickedEventArgs) Handles contextmenu.ItemClicked
        ' Finds the highlighted item and flips its check mark. When the check is cleared, the
        ' item's image is removed as well.
        Dim selectedIndex As Integer = -1
        For j As Integer = 0 To contextmenu.Items.Count - 1
            If contextmenu.Items(j).Selected Then
                Dim oo As ToolStripMenuItem = DirectCast(contextmenu.Items(j), ToolStripMenuItem)
                selectedIndex = j
                oo.Checked = Not oo.Checked
                If oo.Checked Then Exit For
                oo.Image = Nothing
                Exit For
            End If
        Next

        If selectedIndex > -1 Then
            Dim ee As Node = DirectCast(Me.Element, Node)
            ' A wall element flips its own selection. A geometry frame sets every mesh frame to
            ' the item's new check state.
            If TypeOf ee.Elements(selectedIndex) Is WallElement Then
                DirectCast(ee.Elements(selectedIndex), WallElement).Selected = Not DirectCast(ee.Elements(selectedIndex), WallElement).Selected
            Else
                For Each mesh As TDBMeshFrame In DirectCast(ee.Elements(selectedIndex), TDBGeometryFrame).Mesh
                    mesh.Frame.Selected = DirectCast(contextmenu.Items(selectedIndex), ToolStripMenuItem).Checked
                Next
            End If
        End If

        ' The scene is redrawn even when no item was found highlighted.
        Me.Element.model.UI.DXView.DrawScene()

    End Sub

    Private Sub contextmenu_MouseLeave(sender As Object, e As EventArgs) Handles contextmenu.MouseLeave
        ' Needed because AutoClose is disabled, so leaving the menu is what closes it.
        contextmenu.Close()
    End Sub

#End Region


End Class
