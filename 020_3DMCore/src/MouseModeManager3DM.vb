' Adapts the dxi mouse-mode manager to a 3D model: mouse events, picking and toolbar state are
' routed to the Model's selector, drawer, UI and the inherited modeller. One constructor takes a
' ContextUI toolbar host and no Graph3D, the other takes a Graph3D and no ContextUI. With the
' second, UpdateLocalToolbar does nothing and GetModellerForm returns Nothing, while ZoomAll goes
' to the Graph3D instead of the model UI. ElementSelection sets SameSelection when a click lands
' on the element already singly selected, and post_DXMouseDown reads that flag to queue a context
' menu. A middle-button pan lowers drawing accuracy, and a later plain mouse move restores it.
Imports dxi

Public Class MouseModeManager3DM
    Inherits MouseModeManager
    Private loc As ContextUI
    Private Graph3D As cGraph3D
    Public model As Model
    Private SameSelection As Boolean
    Public Sub New(ByVal m As Model, ByVal pc As System.Windows.Forms.Control, ByVal label As System.Windows.Forms.ToolStripLabel, ByVal dxv As DXModelView, ByVal cam As dxi.Camera, ByVal loc_ As ContextUI)
        MyBase.New(pc, label, dxv, cam)
        model = m
        loc = loc_
        Graph3D = Nothing
    End Sub

    ''' <summary>
    ''' Leaves loc unset (Nothing), so every toolbar and modeller-form member that tests loc does
    ''' nothing for managers built this way.
    ''' </summary>
    Public Sub New(ByVal gr As cGraph3D, ByVal m As Model, ByVal pc As System.Windows.Forms.Control, ByVal label As System.Windows.Forms.ToolStripLabel, ByVal dxv As DXModelView, ByVal cam As dxi.Camera)
        MyBase.New(pc, label, dxv, cam)
        model = m
        Graph3D = gr
    End Sub

    ''' <summary>
    ''' Pauses the modeller, if one exists, before free rotation takes over the mouse; it does
    ''' nothing without a model.
    ''' </summary>
    Protected Overrides Sub pre_ActivateRotateViewFree()
        If Not model Is Nothing Then
            If Not modeller Is Nothing Then
                modeller.Pause()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Pauses the modeller before element selection, with the same model and modeller checks as the
    ''' rotation hook.
    ''' </summary>
    Protected Overrides Sub pre_ActivateElementSelection()
        If Not model Is Nothing Then
            If Not modeller Is Nothing Then
                modeller.Pause()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs only when no zoom region and no on-the-fly operation is active. If DrawingAccuracy
    ''' tests false, it is set back to NormalAccuracy and the scene is redrawn once, so full quality
    ''' returns after a pan has ended.
    ''' </summary>
    Protected Overrides Sub pre_DXMouseMove(ByVal e As System.Windows.Forms.MouseEventArgs)
        If Me.MouseMode <> dxi.MouseModeManager.MouseModeType.ZoomRegion And MouseModeOnFly = dxi.MouseModeManager.MouseModeOnFlyType.None Then
            If model Is Nothing Then Exit Sub
            If Not model.Drawer.DrawingAccuracy Then
                model.Drawer.DrawingAccuracy = model.Drawer.NormalAccuracy
                RidisegnaTutto()
            End If

        End If
    End Sub
    ''' <summary>
    ''' Forwards the cursor position to the modeller after the base handling, when both a model and
    ''' a modeller exist.
    ''' </summary>
    Protected Overrides Sub post_DXMouseMove(ByVal e As System.Windows.Forms.MouseEventArgs)
        If Not model Is Nothing Then
            If Not modeller Is Nothing Then
                modeller.MouseMove(e.X, e.Y)
            End If
        End If
    End Sub
    ''' <summary>
    ''' A middle click starts an on-the-fly pan drawn at OperationAccuracy. The move hook above
    ''' restores NormalAccuracy when the on-the-fly mode is None again.
    ''' </summary>
    Protected Overrides Sub pre_DXMouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)
        If e.Button = Windows.Forms.MouseButtons.Middle Then
            model.Drawer.DrawingAccuracy = model.Drawer.OperationAccuracy
            MyBase.OnFlyPan(e.X, e.Y)
        End If
    End Sub
    ''' <summary>
    ''' Left clicks reach the modeller only when a highlighted snap lies under the cursor; other
    ''' buttons always reach it. A right click that ElementSelection flagged as SameSelection also
    ''' queues a context menu for the current selection.
    ''' </summary>
    Protected Overrides Sub post_DXMouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)
        If model Is Nothing Then Exit Sub

        If Not modeller Is Nothing Then
            If e.Button <> Windows.Forms.MouseButtons.Left OrElse Not modeller.SnapsManager.FindHighlightedSnap(e.X, e.Y) Is Nothing Then
                modeller.MouseDown(e)
                If e.Button = Windows.Forms.MouseButtons.Right And SameSelection Then model.UI.MainUISettings.UIOrders.AddOrder(UIOrders.UIOrdersEnum.ShowContextMenu, model.Selector.Selection, e.X, e.Y)
                model.UI.ShowSelectionInfo()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Handles left and right clicks: it picks the element under the cursor, updates the selection
    ''' and the info panels, and then decides which context menu to queue. SameSelection is cleared
    ''' first so that a stale value from an earlier click cannot open a menu.
    ''' </summary>
    Protected Overrides Sub ElementSelection(ByVal x As Integer, ByVal y As Integer, ByVal Button As MouseButtons)

        SameSelection = False
        Dim menuWithoutElement As Boolean = False
        If Button = Windows.Forms.MouseButtons.Left Or Button = Windows.Forms.MouseButtons.Right Then 'selected Nodes

            '_______________________________ elements ____________________________________________________
            Dim ed As Element

            ed = DirectCast(DXView(), DXModelView).Pick(x, y)
            If Not ed Is Nothing Then


                Select Case MouseElementSelect
                    Case Is = dxi.MouseModeManager.MouseElementSelectType.Standard
                        ' Holding Shift adds the picked element to the selection; otherwise the
                        ' selection is replaced.
                        If My.Computer.Keyboard.ShiftKeyDown Then
                            model.Selector.SelectionMode = ModelSelector.SelectionModeType.AddToSelection
                        Else
                            model.Selector.SelectionMode = ModelSelector.SelectionModeType.SingleSelection        'Default
                        End If
                        ' Clicking again on the element that is already the single selection
                        ' leaves the selection as it is and raises SameSelection instead.
                        If model.Selector.SelectionMode = ModelSelector.SelectionModeType.SingleSelection AndAlso model.Selector.Selection Is ed Then
                            SameSelection = True
                        Else
                            model.Selector.SelectElement(ed, model.Selector.SelectionMode)
                        End If
                        menuWithoutElement = False
                    Case Is = dxi.MouseModeManager.MouseElementSelectType.InFormEditNodes
                    Case Else
                End Select
            End If

            ' Set before the tree view is synchronised at the end of this block.
            model.UI.MainUISettings.SuspendTreeView1AfterSelectEvent = True
            ' With a picked element, a selection of exactly one and a mode other than Modeller,
            ' only the selection info is shown. Otherwise a selection of one first shows its
            ' properties and is then cleared on a left click. On a right click it is cleared only
            ' in ZoomDynamic. For example, a left click in Modeller mode on a single selected
            ' element shows its properties and then deselects it.
            If Not ed Is Nothing AndAlso model.Selector.MultipleSelection.Count = 1 AndAlso MouseMode <> dxi.MouseModeManager.MouseModeType.Modeller Then
                model.UI.ShowSelectionInfo()
            Else
                If model.Selector.MultipleSelection.Count = 1 Then
                    model.UI.ShowProps()

                    If Button = Windows.Forms.MouseButtons.Left Then
                        model.Selector.SelectVoid()
                        model.UI.ShowSelectionInfo()
                    Else
                        If MouseMode = dxi.MouseModeManager.MouseModeType.ZoomDynamic Then
                            model.Selector.SelectVoid()
                        End If
                    End If

                End If
            End If

            model.Drawer.ShowSelectionOnTreeView()

        End If


        ' A right click queues a menu only when exactly one item is selected and the click either
        ' hit that same element or the mode is ElementSelection.
        If Button = Windows.Forms.MouseButtons.Right And (SameSelection OrElse MouseMode = dxi.MouseModeManager.MouseModeType.ElementSelection) Then
            If model.Selector.MultipleSelection.Count = 1 Then
                If menuWithoutElement Then
                    model.UI.MainUISettings.UIOrders.AddOrder(UIOrders.UIOrdersEnum.ShowContextMenu, Nothing, x, y)
                Else
                    If MouseMode = dxi.MouseModeManager.MouseModeType.Modeller Then Exit Sub 'aggiunto per ritardare il chiamare immediato del context menu delle dimensioni
                    model.UI.MainUISettings.UIOrders.AddOrder(UIOrders.UIOrdersEnum.ShowContextMenu, model.Selector.Selection, x, y)
                End If
            ElseIf model.Selector.MultipleSelection.Count <> 1 Then

            End If
        Else

            ' For other clicks in Modeller mode, a highlighted snap gets a context menu. Without
            ' one, each grid line that is both highlighted and already selected gets a menu, and
            ' then every line's Selected is set to its Highlighted. So a first click on a grid
            ' line selects it, and a second click on the same line opens its menu.
            If Not modeller Is Nothing Then
                If Not modeller.SnapsManager.HighlightedSnap Is Nothing Then
                    If MouseMode = dxi.MouseModeManager.MouseModeType.Modeller Then
                        Dim sp As Snap3D = modeller.SnapsManager.HighlightedSnap
                        model.UI.MainUISettings.UIOrders.AddOrder(UIOrders.UIOrdersEnum.ShowContextMenu, sp, x, y)
                    End If
                ElseIf Not modeller.GridLines Is Nothing Then
                    If MouseMode = dxi.MouseModeManager.MouseModeType.Modeller Then
                        For Each g As GridLine3D In modeller.GridLines
                            If g.Highlighted And g.Selected Then
                                model.UI.MainUISettings.UIOrders.AddOrder(UIOrders.UIOrdersEnum.ShowContextMenu, g, x, y)
                            End If
                            g.Selected = g.Highlighted
                        Next
                    End If
                End If
            End If
        End If

    End Sub
    Public Overrides Sub RigeneraTutto()
        model.RigeneraTutto(False)
    End Sub
    Public Overrides Sub RidisegnaTutto()
        model.RidisegnaTutto()
    End Sub
    Public Overrides Sub ZoomAll()
        If Graph3D Is Nothing Then
            model.UI.ZoomAll()
        Else
            Graph3D.ZoomAll()
        End If
    End Sub
    ''' <summary>
    ''' Sets the mode label and the visibility of the local toolbar buttons from the current mouse
    ''' mode. Zoom modes enable the selection group, while ElementSelection and PanX enable the
    ''' modify group.
    ''' </summary>
    Public Overrides Sub UpdateLocalToolbar()
        If Not loc Is Nothing Then
            Dim AbilitaModify As Boolean = False
            Dim AbilitaSelection As Boolean = False
            Dim StayHere As Boolean = False
            Select Case model.UI.MouseMgr.MouseMode
                Case Is = dxi.MouseModeManager.MouseModeType.ZoomDynamic
                    AbilitaSelection = True
                    loc.ToolStripLabel3.Text = lang3dm.Language.GetFromDictionary("MouseModeManager3DM", "MouseModeManager3DM_Msg001")
                    loc.ToolStrip13.Visible = False

                Case Is = dxi.MouseModeManager.MouseModeType.ZoomRegion
                    AbilitaSelection = True
                    loc.ToolStripLabel3.Text = lang3dm.Language.GetFromDictionary("MouseModeManager3DM", "MouseModeManager3DM_Msg002")
                    loc.ToolStrip13.Visible = False

                Case Is = dxi.MouseModeManager.MouseModeType.ElementSelection
                    AbilitaModify = True
                    loc.ToolStripLabel3.Text = lang3dm.Language.GetFromDictionary("MouseModeManager3DM", "MouseModeManager3DM_Msg003")
                    loc.ToolStrip13.Visible = False

                Case Is = dxi.MouseModeManager.MouseModeType.PanX
                    AbilitaModify = True
                    loc.ToolStripLabel3.Text = lang3dm.Language.GetFromDictionary("MouseModeManager3DM", "MouseModeManager3DM_Msg004")
                    StayHere = True

                Case Is = dxi.MouseModeManager.MouseModeType.Modeller
                    loc.ToolStripLabel3.Text = lang3dm.Language.GetFromDictionary("MouseModeManager3DM", "MouseModeManager3DM_Msg005")
                    StayHere = True

            End Select
            ' Repeats the flag choice from the Select Case and, in ElementSelection, checks the
            ' selection-mode button that matches the selector's current mode.
            If model.UI.MouseMgr.MouseMode = dxi.MouseModeManager.MouseModeType.ZoomDynamic Or model.UI.MouseMgr.MouseMode = dxi.MouseModeManager.MouseModeType.ZoomRegion Then
                AbilitaSelection = True
            ElseIf model.UI.MouseMgr.MouseMode = dxi.MouseModeManager.MouseModeType.ElementSelection Then
                AbilitaModify = True
                loc.ToolStripButton17.Checked = model.Selector.SelectionMode = ModelSelector.SelectionModeType.SingleSelection
                loc.ToolStripButton39.Checked = model.Selector.SelectionMode = ModelSelector.SelectionModeType.AddToSelection
                loc.ToolStripButton40.Checked = model.Selector.SelectionMode = ModelSelector.SelectionModeType.SubtractFromSeleciton

            End If

            loc.ToolStripButton25.Visible = True
            loc.ToolStripButton4.Visible = True
            loc.ToolStripButton26.Visible = True
            loc.ToolStripButton27.Visible = True
            loc.ToolStripButton44.Visible = True
            loc.ToolStripButton45.Visible = True
            loc.ToolStripButton5.Visible = True
            loc.ToolStripButton36.Visible = True
            loc.ToolStripButton42.Visible = True
            loc.ToolStripButton43.Visible = True
            loc.ToolStripButton41.Visible = True
            loc.ToolStripSeparator29.Visible = True


            loc.ToolStripButton17.Visible = False 'selezione singola
            loc.ToolStripButton39.Visible = False
            loc.ToolStripButton40.Visible = False

            loc.ToolStripButton7.Visible = AbilitaModify
            loc.ToolStripButton18.Visible = AbilitaModify
            loc.ToolStripButton19.Visible = AbilitaModify
            loc.ToolStripButton20.Visible = AbilitaModify
            loc.ToolStripButton21.Visible = AbilitaModify
            ' These three buttons depend only on ExecutionMode being non-zero, not on the mouse
            ' mode.
            loc.ToolStripButton22.Visible = BaseLyr.BaseMain.ExecutionMode <> 0
            loc.ToolStripButton23.Visible = BaseLyr.BaseMain.ExecutionMode <> 0
            loc.ToolStripButton24.Visible = BaseLyr.BaseMain.ExecutionMode <> 0

            loc.ToolStripSeparator18.Visible = False
            loc.ToolStripSeparator21.Visible = AbilitaModify
            loc.ToolStripSeparator25.Visible = AbilitaModify

            loc.ToolStripButton28.Visible = AbilitaSelection
            loc.ToolStripButton29.Visible = AbilitaSelection
            loc.ToolStripButton30.Visible = AbilitaSelection
            loc.ToolStripButton35.Visible = AbilitaSelection
            loc.ToolStripButton31.Visible = AbilitaSelection
            loc.ToolStripButton32.Visible = AbilitaSelection
            loc.ToolStripButton33.Visible = AbilitaSelection
            loc.ToolStripButton34.Visible = AbilitaSelection
            loc.ToolStripSeparator23.Visible = AbilitaSelection
            loc.ToolStripSeparator24.Visible = AbilitaSelection

            ' The modeller form stays open only in PanX and Modeller modes, which set StayHere;
            ' every other mode hides it.
            If Not StayHere Then loc.HideModellerForm()
        End If

    End Sub
    ''' <summary>
    ''' Returns the view passed to the base constructor when there is one, and falls back to the
    ''' model UI's view otherwise.
    ''' </summary>
    Public Overrides Function DXView() As dxi.DXiView
        If Not DXView_ Is Nothing Then
            Return DXView_
        Else
            Return model.UI.DXView
        End If

    End Function
    ''' <summary>
    ''' Returns the camera passed to the base constructor when there is one, and falls back to the
    ''' model UI's camera otherwise.
    ''' </summary>
    Public Overrides Function Camera() As dxi.Camera
        If Not Camera_ Is Nothing Then
            Return Camera_
        Else
            Return model.UI.Camera
        End If

    End Function

    ''' <summary>
    ''' Returns Nothing for managers built with the Graph3D constructor, because they have no
    ''' ContextUI.
    ''' </summary>
    Public Overrides Function GetModellerForm() As System.Windows.Forms.Form
        If loc Is Nothing Then Return Nothing
        Return loc.modellerForm
    End Function

End Class
