''' <summary>
''' A toolbar drop-down that lets the user pick a reference point of a model: one of the compound
''' bodies of the first wall entry, a flagged computational node of a panel or frame, or none.
''' Prepare must run first, since it stores the model, resets ChosenPoint and fills both submenus
''' from the model. Each menu click then updates ChosenPoint, refreshes the button caption and icon
''' through ShowPoint, and raises PointChosen. The "none" item passes Nothing to listeners, while
''' every other choice passes the ChosenPoint object itself.
''' </summary>
Public Class PointInput
    ''' <summary>
    ''' Set only by Prepare; AssignFloor uses it to build a new ChosenPoint.
    ''' </summary>
    Public model As Model
    ''' <summary>
    ''' Replaced by Prepare, SetPoint and AssignFloor, but changed in place by ClickOnFloor,
    ''' ClickOnControlNode and the none item, so any caller holding this object sees those changes.
    ''' </summary>
    Public ChosenPoint As ChosenPoint

    Public Event PointChosen(ByVal cp As ChosenPoint)

    ''' <summary>
    ''' Built once so every menu item created in Prepare shares the same handler instance.
    ''' </summary>
    Private evtFloorClick As New EventHandler(AddressOf ClickOnFloor)
    Private evtControlNodeClick As New EventHandler(AddressOf ClickOnControlNode)

    Public Sub New()

        ' Chiamata richiesta da Progettazione
        InitializeComponent()

        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().
        InitDictionary()

        ' With a custom theme the none item's image is swapped, and ShowPoint reuses that image
        ' for every empty or unset state.
        Dim TI As ThemeManagementUI.Theme
        If ThemeManagementUI.ColorManagement.ApplyCustomTheme Then
            TI = ThemeManagementUI.ColorManagement.Theme
            Me.NessunoToolStripMenuItem.ImageTransparentColor = Nothing
            Me.NessunoToolStripMenuItem.Image = TI.Close_Icon_16
        End If

    End Sub

    ''' <summary>
    ''' Menu captions are looked up by form name, control name and property, so the dictionary keys
    ''' must follow the control names.
    ''' </summary>
    Private Sub InitDictionary()
        Me.BaricentroDiUnSolaioToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("PointInput", "BaricentroDiUnSolaioToolStripMenuItem", "Text", "Controls")
        Me.NessunoToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("PointInput", "NessunoToolStripMenuItem", "Text", "Controls")
        Me.PuntiDiControlloDelModelloToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("PointInput", "PuntiDiControlloDelModelloToolStripMenuItem", "Text", "Controls")
        Me.ScegliDalModelloToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("PointInput", "ScegliDalModelloToolStripMenuItem", "Text", "Controls")

    End Sub
    Public Sub Prepare(ByVal m As Model, ByVal AllowNone As Boolean)
        Dim i As Integer

        model = m
        ChosenPoint = New ChosenPoint(model)
        ' Refreshed before the UserControlNode flags below are read.
        model.Elements.UpdateControlPoints()
        NessunoToolStripMenuItem.Enabled = AllowNone
        Me.BaricentroDiUnSolaioToolStripMenuItem.DropDownItems.Clear()
        Dim TSDI As ToolStripDropDownItem
        ' Only Walls(0) supplies this list, so Walls must hold at least one entry.
        For Each cb As CompoundBody In model.Elements.Walls(0).Elements.CBodies
            TSDI = CType(BaricentroDiUnSolaioToolStripMenuItem.DropDownItems.Add(cb.ElementName(False), cb.Icon, evtFloorClick), ToolStripDropDownItem)
            TSDI.Tag = cb
            TSDI.ImageScaling = ToolStripItemImageScaling.None
            TSDI.ImageTransparentColor = Color.Magenta
        Next
        ' An empty list leaves the parent item disabled, and SelectDefault then does nothing.
        If BaricentroDiUnSolaioToolStripMenuItem.DropDownItems.Count = 0 Then
            BaricentroDiUnSolaioToolStripMenuItem.Enabled = False
        Else
            BaricentroDiUnSolaioToolStripMenuItem.Enabled = True
        End If

        PuntiDiControlloDelModelloToolStripMenuItem.DropDownItems.Clear()
        For Each w As Surface In model.Elements.Walls
            For Each p As Panel In w.Elements.Panels
                If p.UserControlNode IsNot Nothing Then
                    ' The first pass finds any flagged node only to create a single parent entry
                    ' per panel, and Exit For stops it adding duplicates; the second pass adds one
                    ' child per flagged node. For example, flags True, False, True, False give one
                    ' parent with children for nodes 0 and 2.
                    For i = 0 To 3
                        If p.UserControlNode(i) Then
                            ' Caption is the panel name, a localized separator and the id of the
                            ' panel's wall.
                            TSDI = CType(PuntiDiControlloDelModelloToolStripMenuItem.DropDownItems.Add(p.ElementName(False) & lang3dm.Language.GetFromDictionary("PointInput", "PointInput_Msg001") & Trim(Str(p.Wall.Id)), p.Icon), ToolStripDropDownItem)
                            TSDI.Tag = p
                            TSDI.ImageScaling = ToolStripItemImageScaling.None
                            TSDI.ImageTransparentColor = Color.Magenta
                            Exit For
                        End If
                    Next i
                    For i = 0 To 3
                        If p.UserControlNode(i) Then
                            ' The child's Tag holds the node, and ClickOnControlNode recovers the
                            ' panel from the parent item's Tag, so both Tags must be set this way.
                            Dim dd As ToolStripDropDownItem = CType(TSDI.DropDownItems.Add(p.ComputationalNode(i).ElementName(False), p.ComputationalNode(i).Icon, evtControlNodeClick), ToolStripDropDownItem)
                            dd.Tag = p.ComputationalNode(i)
                            dd.ImageScaling = ToolStripItemImageScaling.None
                            dd.ImageTransparentColor = Color.Magenta
                        End If
                    Next i
                End If
            Next
            For Each f As Frame In w.Elements.Frames
                If f.UserControlNode IsNot Nothing Then
                    ' Frames are checked on two nodes, 0 and 1, where panels are checked on four.
                    For i = 0 To 1
                        If f.UserControlNode(i) Then
                            ' Unlike panels, the caption ends with the frame's own id.
                            TSDI = CType(PuntiDiControlloDelModelloToolStripMenuItem.DropDownItems.Add(f.ElementName(False) & lang3dm.Language.GetFromDictionary("PointInput", "PointInput_Msg002") & Trim(Str(f.Id)), f.Icon), ToolStripDropDownItem)
                            TSDI.Tag = f
                            TSDI.ImageScaling = ToolStripItemImageScaling.None
                            TSDI.ImageTransparentColor = Color.Magenta
                            Exit For
                        End If
                    Next i
                    For i = 0 To 1
                        If f.UserControlNode(i) Then
                            Dim dd As ToolStripDropDownItem = CType(TSDI.DropDownItems.Add(f.ComputationalNode(i).ElementName(False), f.ComputationalNode(i).Icon, evtControlNodeClick), ToolStripDropDownItem)
                            dd.Tag = f.ComputationalNode(i)
                            dd.ImageScaling = ToolStripItemImageScaling.None
                            dd.ImageTransparentColor = Color.Magenta
                        End If
                    Next i
                End If
            Next
        Next
        If PuntiDiControlloDelModelloToolStripMenuItem.DropDownItems.Count = 0 Then
            PuntiDiControlloDelModelloToolStripMenuItem.Enabled = False
        Else
            PuntiDiControlloDelModelloToolStripMenuItem.Enabled = True
        End If

        ' This option is hidden each time Prepare runs.
        ScegliDalModelloToolStripMenuItem.Visible = False
        ' Shows the freshly reset ChosenPoint, whose type is set by the ChosenPoint constructor.
        ShowPoint()
    End Sub
    ''' <summary>
    ''' Maps ChosenPoint.Type to the button's text and icon; a Floor or Element type with no target
    ''' gets a localized placeholder and the none image.
    ''' </summary>
    Public Sub ShowPoint()
        Select Case ChosenPoint.Type
            Case ChosenPoint.ChosenPointType.None
                ToolStripDropDownButton1.Text = lang3dm.Language.GetFromDictionary("PointInput", "PointInput_Msg003")
                ToolStripDropDownButton1.Image = Me.NessunoToolStripMenuItem.Image
                ToolStripDropDownButton1.ImageScaling = ToolStripItemImageScaling.None
                ToolStripDropDownButton1.ImageTransparentColor = Color.Magenta
            Case ChosenPoint.ChosenPointType.Floor
                If ChosenPoint.Floor Is Nothing Then
                    ToolStripDropDownButton1.Text = lang3dm.Language.GetFromDictionary("PointInput", "PointInput_Msg004")
                    ToolStripDropDownButton1.Image = Me.NessunoToolStripMenuItem.Image
                    ToolStripDropDownButton1.ImageScaling = ToolStripItemImageScaling.None
                    ToolStripDropDownButton1.ImageTransparentColor = Color.Magenta
                Else
                    ToolStripDropDownButton1.Text = ChosenPoint.Floor.ElementName(False)
                    ToolStripDropDownButton1.Image = Me.BaricentroDiUnSolaioToolStripMenuItem.Image
                    ToolStripDropDownButton1.ImageScaling = ToolStripItemImageScaling.None
                    ToolStripDropDownButton1.ImageTransparentColor = Color.Magenta
                End If
            Case ChosenPoint.ChosenPointType.Element
                If ChosenPoint.Element Is Nothing Then
                    ToolStripDropDownButton1.Text = lang3dm.Language.GetFromDictionary("PointInput", "PointInput_Msg005")
                    ToolStripDropDownButton1.Image = NessunoToolStripMenuItem.Image
                    ToolStripDropDownButton1.ImageScaling = ToolStripItemImageScaling.None
                    ToolStripDropDownButton1.ImageTransparentColor = Color.Magenta
                Else
                    ' Text is a localized prefix, the id of the node at ElementNodeIndex, another
                    ' localized piece and the element name.
                    ToolStripDropDownButton1.Text = lang3dm.Language.GetFromDictionary("PointInput", "PointInput_Msg006") & Trim(Str(ChosenPoint.Element.ComputationalNode(ChosenPoint.ElementNodeIndex).Id)) & lang3dm.Language.GetFromDictionary("PointInput", "PointInput_Msg007") & ChosenPoint.Element.ElementName(False)
                    ToolStripDropDownButton1.Image = Me.ChosenPoint.Element.Icon
                    ToolStripDropDownButton1.ImageScaling = ToolStripItemImageScaling.None
                    ToolStripDropDownButton1.ImageTransparentColor = Color.Magenta
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Keeps the caller's instance and raises no event, so later menu clicks modify the object the
    ''' caller passed in.
    ''' </summary>
    Public Sub SetPoint(ByVal cp As ChosenPoint)
        ChosenPoint = cp
        ShowPoint()
    End Sub

    ''' <summary>
    ''' Creates a new ChosenPoint, unlike ClickOnFloor, so objects handed out earlier keep their old
    ''' state.
    ''' </summary>
    Public Sub AssignFloor(ByVal cb As CompoundBody)
        ChosenPoint = New ChosenPoint(model)
        ChosenPoint.SetFloor(cb)
        ShowPoint()
        RaiseEvent PointChosen(ChosenPoint)
    End Sub
    Public Sub ClickOnFloor(ByVal sender As Object, ByVal e As EventArgs)
        ' Tag was set to the CompoundBody in Prepare; sender.tag is resolved through late binding.
        ChosenPoint.SetFloor(DirectCast(sender.tag, CompoundBody))
        ShowPoint()
        RaiseEvent PointChosen(ChosenPoint)
    End Sub
    Public Sub ClickOnControlNode(ByVal sender As Object, ByVal e As EventArgs)
        ' The clicked item is a child node entry whose owner is the panel or frame entry, and both
        ' are cast to WallElement.
        Dim Wel As WallElement = DirectCast(DirectCast(sender, ToolStripMenuItem).OwnerItem.Tag, WallElement)
        Dim Nd As Node = DirectCast(sender.tag, Node)
        ChosenPoint.SetElement(Wel, Nd)
        ShowPoint()
        RaiseEvent PointChosen(ChosenPoint)
    End Sub

    ''' <summary>
    ''' Picks the last floor entry, the last CompoundBody of Walls(0) in enumeration order, and
    ''' raises PointChosen through AssignFloor.
    ''' </summary>
    Public Sub SelectDefault()
        If BaricentroDiUnSolaioToolStripMenuItem.Enabled AndAlso BaricentroDiUnSolaioToolStripMenuItem.DropDownItems.Count > 0 Then
            Dim Floor As CompoundBody = DirectCast(DirectCast(BaricentroDiUnSolaioToolStripMenuItem.DropDownItems(BaricentroDiUnSolaioToolStripMenuItem.DropDownItems.Count - 1), ToolStripMenuItem).Tag, CompoundBody)
            AssignFloor(Floor)
        End If
    End Sub

    Private Sub NessunoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NessunoToolStripMenuItem.Click
        If Not ChosenPoint Is Nothing Then
            ' Only the type changes, and any stored floor or element stays in the object; when
            ' Prepare never ran the display is not refreshed, but the event is still raised.
            ChosenPoint.Type = ChosenPoint.ChosenPointType.None
            ShowPoint()
        End If
        RaiseEvent PointChosen(Nothing)
    End Sub

End Class
