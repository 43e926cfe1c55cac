' Provides a Windows Forms tool control that lets the user choose how a beam line, a column or a
' floor texture is aligned, using groups of toolstrip buttons. Init stores the utility object,
' sets the default line and column alignments, sizes the control and then branches on the current
' mode of use. Each branch calls one SetControlsFor method to choose which toolstrip groups are
' shown, and ShowPlumbing or ShowTexture to check the matching button. Init has to run before the
' open-line, column and frame setup methods, because they read PreFilterContext from the stored
' utility. The expand button toggles the parent's height between a collapsed and a full size.
Imports BaseLyr.BaseMain
Imports _3DMCore.SimpleBody
Imports _3DMCore.FloorTexture
Imports _3DMCore.TDBDrawingTool
Imports _3DMCore.TDMGeometry
Imports _3DMCore.TDMGeometry.TDMTransformationModule
Imports System.Runtime.InteropServices
Imports lang3dm
''' <summary>
''' The public fields hold the current line, column and texture choices so the owner can read or set
''' them. Within this class they are written only by Init.
''' </summary>
Public Class AllineamentiToolUserControl
    ''' <summary>
    ''' Set only by Init. SetControlsForOpenLinePlumbing, SetControlsForColumnPlumbing and
    ''' SetControlsForFramePlumbing read its PreFilterContext, so calling any of them before Init
    ''' raises a NullReferenceException.
    ''' </summary>
    Private _utility As frmPlanBuilder2Utility
    ''' <summary>
    ''' Holds one of the line values (LeftOrInternal, Middle, RightOrExternal, NotSet), which
    ''' ShowPlumbing maps onto the three Sx/Midle/Dx buttons.
    ''' </summary>
    Public PlumbingLine As PlumbingType
    ''' <summary>
    ''' Holds one of the nine column positions. It shares the PlumbingType enum with PlumbingLine,
    ''' so ShowPlumbing tells the two button groups apart by the value alone.
    ''' </summary>
    Public PlumbingColumn As PlumbingType
    ''' <summary>
    ''' The selected floor texture pattern. Init seeds it only in the AdvancedTexturing branch.
    ''' </summary>
    Public TextureType As _3DMCore.FloorTexture.TextureTypes
    ''' <summary>
    ''' InitializeComponent must come first, because InitDictionary writes to
    ''' ToolStripButtonEspandi, which exists only after the designer code has built it.
    ''' </summary>
    Public Sub New()

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()
        'setta traduzioni
        InitDictionary()

    End Sub

    Private Sub InitDictionary()

        ' Skips the dictionary lookup when the control reports that it is hosted at design time.
        If Not DesignMode Then
            'setta traduzioni
            'toolTip Maximize ToolStripButtonEspandi
            ToolStripButtonEspandi.Text = Language.GetFromDictionary("CoordinateContainerControl", "ToolStripButton5", "Text", "Controls")
        End If

    End Sub
    ''' <summary>
    ''' Call this once after construction, before any other setup method. It fixes the defaults, the
    ''' height and the visible groups for the current mode of use. A mode that matches no branch
    ''' leaves only the defaults and the height set.
    ''' </summary>
    Public Sub Init(ByVal utility As frmPlanBuilder2Utility)
        _utility = utility
        'Inizializzo tutte le variabili nelle costanti
        'inizializzo
        Me.PlumbingLine = PlumbingType.Middle
        Me.PlumbingColumn = PlumbingType.ColCentre
        ' The height is the beam strip plus ToolStrip6 plus a 5 pixel margin, for example 25 + 25
        ' + 5 = 55. The expand handler later restores the parent to this height.
        Me.Height = Me.ToolStripAllineamentiTrave.Height + Me.ToolStrip6.Height + 5

        'nel caso di piano
        If _utility.modeOfUseCurrent = BaseLyr.ModeOfUseEnum.FloorPlanBuild Then
            'Inizializzo il label che in questo caso sarà la planline della trave aperta
            Me.ToolStripLabel5.Text = Language.GetFromDictionary("CoordinateContainerControl", "ToolStripLabel5", "Text", "Controls")
            ' FloorPlanBuild shows both the beam and the column groups. The line value checks
            ' Midle here, and the second ShowPlumbing call checks ColCentre. That call touches
            ' only the column buttons, so it does not undo the first.
            Call ShowPlumbing(Me.PlumbingLine)
            Call SetControlsForFramePlumbing(Language.GetFromDictionary("TDBDrawingToolPBFramePlane", "TDBDrawingToolPBFramePlane_Msg002"))
            Call ShowPlumbing(Me.PlumbingColumn)

        ElseIf _utility.modeOfUseCurrent = BaseLyr.ModeOfUseEnum.FrameBuild OrElse _utility.modeOfUseCurrent = BaseLyr.ModeOfUseEnum.BeamEditorByFloor Then
            'Inizializzo il label che in questo caso sarà la planline della trave aperta
            Me.ToolStripLabel5.Text = Language.GetFromDictionary("CoordinateContainerControl", "ToolStripLabel5", "Text", "Controls")
            Call ShowPlumbing(Me.PlumbingLine)
            ' Frame and beam-by-floor editing use the open-line layout, which has left, centre and
            ' right texts and images. The beam strip appears only in the WallEditing context.
            Call SetControlsForOpenLinePlumbing(Language.GetFromDictionary("TDBDrawingTool", "TDBDrawingTool_Msg003"))

            'gestisce stati dei controlli nel caso di trave aperta o chiusa
        ElseIf _utility.modeOfUseCurrent = BaseLyr.ModeOfUseEnum.ClosedFrameBuild Then
            'Inizializzo il label che in questo caso sarà la planline della trave aperta
            Me.ToolStripLabel5.Text = Language.GetFromDictionary("CoordinateContainerControl", "ToolStripLabel5", "Text", "Controls")
            Call ShowPlumbing(Me.PlumbingLine)
            ' Closed frames use the internal, middle and external layout. Here the beam strip is
            ' shown whatever the PreFilterContext.
            Call SetControlsForClosedLinePlumbing(Language.GetFromDictionary("TDBDrawingTool", "TDBDrawingTool_Msg003"))
        ElseIf _utility.modeOfUseCurrent = BaseLyr.ModeOfUseEnum.ColumnBuild Then
            'Inizializzo il label che in questo caso sarà la planline della trave aperta
            Me.ToolStripLabel5.Text = Language.GetFromDictionary("CoordinateContainerControl", "ToolStripLabel5", "Text", "Controls")
            ' The group visibility is set before the centre button is checked. The check state is
            ' applied even when the column strip ends up hidden.
            Call SetControlsForColumnPlumbing()
            Call ShowPlumbing(Me.PlumbingColumn)
        ElseIf _utility.modeOfUseCurrent = BaseLyr.ModeOfUseEnum.AdvancedTexturing Then
            'Inizializzo il label che in questo caso sarà la planline della trave aperta
            Me.ToolStripLabel5.Text = Language.GetFromDictionary("CoordinateContainerControl", "ToolStripLabel5", "Text", "Controls")
            ' Replaces the dictionary text assigned on the previous line with the literal
            ' "Texture".
            Me.ToolStripLabel5.Text = "Texture"
            ' Shows only the floor strip. The default Single02 then checks the SolaioX button
            ' through the private ShowTexture overload.
            Call SetControlsForTexture("Floor")
            Me.TextureType = _3DMCore.FloorTexture.TextureTypes.Single02
            Call Me.ShowTexture(Me.TextureType)
        End If

    End Sub
    ''' <summary>
    ''' Checks exactly one of the five floor buttons for each handled value, for example Uniform13
    ''' checks DoppioY and clears the others. A TextureTypes value not listed here matches no Case,
    ''' so every button keeps its current state.
    ''' </summary>
    Private Sub ShowTexture(ByVal ft As _3DMCore.FloorTexture.TextureTypes)
        Select Case ft
            Case TextureTypes.Single13
                ToolStripButtonAllineamentoSolaioY.Checked = True
                ToolStripButtonAllineamentoSolaioX.Checked = False
                ToolStripButtonAllineamentoDoppioX.Checked = False
                ToolStripButtonAllineamentoDoppioY.Checked = False
                ToolStripButtonOrdituraCustom.Checked = False

            Case TextureTypes.Single02
                ToolStripButtonAllineamentoSolaioY.Checked = False
                ToolStripButtonAllineamentoSolaioX.Checked = True
                ToolStripButtonAllineamentoDoppioX.Checked = False
                ToolStripButtonAllineamentoDoppioY.Checked = False
                ToolStripButtonOrdituraCustom.Checked = False

            Case TextureTypes.Uniform02
                ToolStripButtonAllineamentoSolaioX.Checked = False
                ToolStripButtonAllineamentoSolaioY.Checked = False
                ToolStripButtonAllineamentoDoppioX.Checked = True
                ToolStripButtonAllineamentoDoppioY.Checked = False
                ToolStripButtonOrdituraCustom.Checked = False

            Case TextureTypes.Uniform13
                ToolStripButtonAllineamentoSolaioX.Checked = False
                ToolStripButtonAllineamentoSolaioY.Checked = False
                ToolStripButtonAllineamentoDoppioX.Checked = False
                ToolStripButtonAllineamentoDoppioY.Checked = True
                ToolStripButtonOrdituraCustom.Checked = False

            Case TextureTypes.Custom
                ToolStripButtonAllineamentoSolaioX.Checked = False
                ToolStripButtonAllineamentoSolaioY.Checked = False
                ToolStripButtonAllineamentoDoppioX.Checked = False
                ToolStripButtonAllineamentoDoppioY.Checked = False
                ToolStripButtonOrdituraCustom.Checked = True
        End Select
    End Sub
    ''' <summary>
    ''' Reads the type from the body's Texture and reuses the private overload. If fl or its Texture
    ''' is Nothing, a NullReferenceException is raised.
    ''' </summary>
    Public Sub ShowTexture(ByVal fl As _3DMCore.SimpleBody)

        Call Me.ShowTexture(fl.Texture.Type)

    End Sub
    'effettua modifiche ai comportamenti delle studiolines
    Public Sub SetControlsForClosedLinePlumbing(ByVal PlanLinePlumbingText As String)
        Me.EditAllineamenti.Visible = True
        ToolStripLabel7.Text = PlanLinePlumbingText
        ToolStripAllineamentiTrave.Visible = True
        ToolStripAllineamentiTrave.Enabled = True
        ToolStripAllineamentiPilastro.Visible = False
        ToolStripAllineamentiSolaio.Visible = False
        ToolStripAllineamentiTrave.Dock = DockStyle.Fill
        ToolStripButtonAllineamentoSx.Text = Language.GetFromDictionary("CoordinateContainerControl", "CoordinateContainerControl_Msg002")
        ToolStripButtonAllineamentoDx.Text = Language.GetFromDictionary("CoordinateContainerControl", "CoordinateContainerControl_Msg003")
        ToolStripButtonAllineamentoSx.Image = My.Resources.Resources.sm_plumbing_in
        ToolStripButtonAllineamentoMidle.Image = My.Resources.Resources.sm_plumbing_middle
        ToolStripButtonAllineamentoDx.Image = My.Resources.Resources.sm_plumbing_out
    End Sub
    ''' <summary>
    ''' The beam strip is visible only in the WallEditing context, and the column and floor strips
    ''' are hidden. ShowEditAllineamenti then receives these three flags.
    ''' </summary>
    Public Sub SetControlsForOpenLinePlumbing(ByVal PlanLinePlumbingText As String)
        Me.EditAllineamenti.Visible = True
        ToolStripLabel7.Text = PlanLinePlumbingText
        ' For example, in the WallEditing context this gives True. In any other context it gives
        ' False, and all three flags passed below are False, so the container is hidden.
        ToolStripAllineamentiTrave.Visible = (_utility.PreFilterContext = BaseLyr.BaseMain.PreFilterContextEnum.WallEditing)
        ToolStripAllineamentiTrave.Enabled = True
        ToolStripAllineamentiPilastro.Visible = False
        ToolStripAllineamentiSolaio.Visible = False
        ' This must follow the three visibility assignments, because it derives the container's
        ' visibility from them.
        Call Me.ShowEditAllineamenti(ToolStripAllineamentiTrave.Visible, ToolStripAllineamentiPilastro.Visible, ToolStripAllineamentiSolaio.Visible)
        ToolStripAllineamentiTrave.Dock = DockStyle.Fill
        ToolStripButtonAllineamentoSx.Text = Language.GetFromDictionary("CoordinateContainerControl", "CoordinateContainerControl_Msg004")
        ToolStripButtonAllineamentoDx.Text = Language.GetFromDictionary("CoordinateContainerControl", "CoordinateContainerControl_Msg005")
        ToolStripButtonAllineamentoSx.Image = My.Resources.Resources.sm_plumbing_left
        ToolStripButtonAllineamentoMidle.Image = My.Resources.Resources.sm_plumbing_center
        ToolStripButtonAllineamentoDx.Image = My.Resources.Resources.sm_plumbing_right
    End Sub
    ''' <summary>
    ''' Both the visibility and the enabled state of the column strip follow the WallEditing test.
    ''' Unlike the line layouts, no label text is set here.
    ''' </summary>
    Public Sub SetControlsForColumnPlumbing()
        Me.EditAllineamenti.Visible = True
        ToolStripAllineamentiTrave.Visible = False
        ToolStripAllineamentiSolaio.Visible = False
        ToolStripAllineamentiPilastro.Visible = (_utility.PreFilterContext = BaseLyr.BaseMain.PreFilterContextEnum.WallEditing)
        ToolStripAllineamentiPilastro.Enabled = (_utility.PreFilterContext = BaseLyr.BaseMain.PreFilterContextEnum.WallEditing)
        Call Me.ShowEditAllineamenti(ToolStripAllineamentiTrave.Visible, ToolStripAllineamentiPilastro.Visible, ToolStripAllineamentiSolaio.Visible)

        ' The column strip fills the container because it is the only strip shown in this layout.
        ToolStripAllineamentiPilastro.Dock = DockStyle.Fill
    End Sub
    ''' <summary>
    ''' Both the beam and the column strips depend on the WallEditing context. The beam strip fills
    ''' the space and the column strip docks at the bottom below it. The Sx and Dx buttons use the
    ''' left and right texts and images, as in the open-line layout.
    ''' </summary>
    Public Sub SetControlsForFramePlumbing(ByVal PlanLinePlumbingText As String)
        Me.EditAllineamenti.Visible = True
        ToolStripLabel7.Text = PlanLinePlumbingText
        ToolStripAllineamentiTrave.Visible = (_utility.PreFilterContext = BaseLyr.BaseMain.PreFilterContextEnum.WallEditing)
        ToolStripAllineamentiPilastro.Visible = (_utility.PreFilterContext = BaseLyr.BaseMain.PreFilterContextEnum.WallEditing)
        ToolStripAllineamentiSolaio.Visible = False
        Call Me.ShowEditAllineamenti(ToolStripAllineamentiTrave.Visible, ToolStripAllineamentiPilastro.Visible, ToolStripAllineamentiSolaio.Visible)
        ToolStripAllineamentiTrave.Dock = DockStyle.Fill
        ToolStripAllineamentiPilastro.Dock = DockStyle.Bottom
        ' The column strip is always enabled here, even when the previous steps have hidden it.
        ToolStripAllineamentiPilastro.Enabled = True
        ToolStripButtonAllineamentoSx.Text = Language.GetFromDictionary("CoordinateContainerControl", "CoordinateContainerControl_Msg004")
        ToolStripButtonAllineamentoDx.Text = Language.GetFromDictionary("CoordinateContainerControl", "CoordinateContainerControl_Msg005")
        ToolStripButtonAllineamentoSx.Image = My.Resources.Resources.sm_plumbing_left
        ToolStripButtonAllineamentoMidle.Image = My.Resources.Resources.sm_plumbing_center
        ToolStripButtonAllineamentoDx.Image = My.Resources.Resources.sm_plumbing_right
    End Sub
    ''' <summary>
    ''' Makes the container visible when any one of the three flags is True. For example, (False,
    ''' True, False) shows it and (False, False, False) hides it.
    ''' </summary>
    Public Sub ShowEditAllineamenti(ByVal fr As Boolean, ByVal cl As Boolean, ByVal fl As Boolean)
        Me.EditAllineamenti.Visible = (fr Or cl Or fl)
    End Sub
    ''' <summary>
    ''' Only the floor strip is visible and enabled; the beam and column strips are both hidden and
    ''' disabled. This method does not call ShowEditAllineamenti, so the container stays visible.
    ''' </summary>
    Public Sub SetControlsForTexture(ByVal text As String)

        Me.EditAllineamenti.Visible = True
        ToolStripLabel7.Text = text
        ToolStripAllineamentiTrave.Visible = False
        ToolStripAllineamentiPilastro.Visible = False
        ToolStripAllineamentiSolaio.Visible = True
        ToolStripAllineamentiTrave.Enabled = False
        ToolStripAllineamentiPilastro.Enabled = False
        ToolStripAllineamentiSolaio.Enabled = True

    End Sub
    ''' <summary>
    ''' The first four cases touch only the three line buttons, and the remaining nine touch only
    ''' the column buttons. A single call therefore updates one group and leaves the other as it
    ''' was. NotSet clears all three line buttons. A value outside these cases changes nothing.
    ''' </summary>
    Private Sub ShowPlumbing(ByVal pl As PlumbingType)

        'Riporta l'user control nell' i bottoni delle planline e delle columnline
        Select Case pl
            Case PlumbingType.LeftOrInternal
                ToolStripButtonAllineamentoSx.Checked = True
                ToolStripButtonAllineamentoMidle.Checked = False
                ToolStripButtonAllineamentoDx.Checked = False
            Case PlumbingType.Middle
                ToolStripButtonAllineamentoSx.Checked = False
                ToolStripButtonAllineamentoMidle.Checked = True
                ToolStripButtonAllineamentoDx.Checked = False
            Case PlumbingType.RightOrExternal
                ToolStripButtonAllineamentoSx.Checked = False
                ToolStripButtonAllineamentoMidle.Checked = False
                ToolStripButtonAllineamentoDx.Checked = True
            Case PlumbingType.NotSet
                ToolStripButtonAllineamentoSx.Checked = False
                ToolStripButtonAllineamentoMidle.Checked = False
                ToolStripButtonAllineamentoDx.Checked = False

            ' Each column case checks exactly one of the nine position buttons and clears the
            ' other eight.
            Case PlumbingType.ColCentre
                ToolStripButtonColCentre.Checked = True
                ToolStripButtonColDownLeft.Checked = False
                ToolStripButtonColDownRight.Checked = False
                ToolStripButtonColUpLeft.Checked = False
                ToolStripButtonColUpRight.Checked = False
                ToolStripButtonColDownMid.Checked = False
                ToolStripButtonColUpMid.Checked = False
                ToolStripButtonColMidLeft.Checked = False
                ToolStripButtonColMidRight.Checked = False
            Case PlumbingType.DownLeft
                ToolStripButtonColCentre.Checked = False
                ToolStripButtonColDownLeft.Checked = True
                ToolStripButtonColDownRight.Checked = False
                ToolStripButtonColUpLeft.Checked = False
                ToolStripButtonColUpRight.Checked = False
                ToolStripButtonColDownMid.Checked = False
                ToolStripButtonColUpMid.Checked = False
                ToolStripButtonColMidLeft.Checked = False
                ToolStripButtonColMidRight.Checked = False
            Case PlumbingType.DownRight
                ToolStripButtonColCentre.Checked = False
                ToolStripButtonColDownLeft.Checked = False
                ToolStripButtonColDownRight.Checked = True
                ToolStripButtonColUpLeft.Checked = False
                ToolStripButtonColUpRight.Checked = False
                ToolStripButtonColDownMid.Checked = False
                ToolStripButtonColUpMid.Checked = False
                ToolStripButtonColMidLeft.Checked = False
                ToolStripButtonColMidRight.Checked = False
            Case PlumbingType.UpLeft
                ToolStripButtonColCentre.Checked = False
                ToolStripButtonColDownLeft.Checked = False
                ToolStripButtonColDownRight.Checked = False
                ToolStripButtonColUpLeft.Checked = True
                ToolStripButtonColUpRight.Checked = False
                ToolStripButtonColDownMid.Checked = False
                ToolStripButtonColUpMid.Checked = False
                ToolStripButtonColMidLeft.Checked = False
                ToolStripButtonColMidRight.Checked = False
            Case PlumbingType.UpRight
                ToolStripButtonColCentre.Checked = False
                ToolStripButtonColDownLeft.Checked = False
                ToolStripButtonColDownRight.Checked = False
                ToolStripButtonColUpLeft.Checked = False
                ToolStripButtonColUpRight.Checked = True
                ToolStripButtonColDownMid.Checked = False
                ToolStripButtonColUpMid.Checked = False
                ToolStripButtonColMidLeft.Checked = False
                ToolStripButtonColMidRight.Checked = False
            Case PlumbingType.DownMid
                ToolStripButtonColCentre.Checked = False
                ToolStripButtonColDownLeft.Checked = False
                ToolStripButtonColDownRight.Checked = False
                ToolStripButtonColUpLeft.Checked = False
                ToolStripButtonColUpRight.Checked = False
                ToolStripButtonColDownMid.Checked = True
                ToolStripButtonColUpMid.Checked = False
                ToolStripButtonColMidLeft.Checked = False
                ToolStripButtonColMidRight.Checked = False
            Case PlumbingType.UpMid
                ToolStripButtonColCentre.Checked = False
                ToolStripButtonColDownLeft.Checked = False
                ToolStripButtonColDownRight.Checked = False
                ToolStripButtonColUpLeft.Checked = False
                ToolStripButtonColUpRight.Checked = False
                ToolStripButtonColDownMid.Checked = False
                ToolStripButtonColUpMid.Checked = True
                ToolStripButtonColMidLeft.Checked = False
                ToolStripButtonColMidRight.Checked = False
            Case PlumbingType.MidLeft
                ToolStripButtonColCentre.Checked = False
                ToolStripButtonColDownLeft.Checked = False
                ToolStripButtonColDownRight.Checked = False
                ToolStripButtonColUpLeft.Checked = False
                ToolStripButtonColUpRight.Checked = False
                ToolStripButtonColDownMid.Checked = False
                ToolStripButtonColUpMid.Checked = False
                ToolStripButtonColMidLeft.Checked = True
                ToolStripButtonColMidRight.Checked = False
            Case PlumbingType.MidRight
                ToolStripButtonColCentre.Checked = False
                ToolStripButtonColDownLeft.Checked = False
                ToolStripButtonColDownRight.Checked = False
                ToolStripButtonColUpLeft.Checked = False
                ToolStripButtonColUpRight.Checked = False
                ToolStripButtonColDownMid.Checked = False
                ToolStripButtonColUpMid.Checked = False
                ToolStripButtonColMidLeft.Checked = False
                ToolStripButtonColMidRight.Checked = True
        End Select

    End Sub
    Private Sub ToolStripButtonAllineamentoSx_Click(sender As Object, e As EventArgs) Handles ToolStripButtonAllineamentoSx.Click

    End Sub

    Private Sub ToolStripButtonAllineamentoMidle_Click(sender As Object, e As EventArgs) Handles ToolStripButtonAllineamentoMidle.Click

    End Sub

    Private Sub ToolStripButtonAllineamentoDx_Click(sender As Object, e As EventArgs) Handles ToolStripButtonAllineamentoDx.Click

    End Sub

    Private Sub ToolStripButtonColCentre_Click(sender As Object, e As EventArgs) Handles ToolStripButtonColCentre.Click

    End Sub

    Private Sub ToolStripButtonColDownLeft_Click(sender As Object, e As EventArgs) Handles ToolStripButtonColDownLeft.Click

    End Sub

    Private Sub ToolStripButtonColDownRight_Click(sender As Object, e As EventArgs) Handles ToolStripButtonColDownRight.Click

    End Sub

    Private Sub ToolStripButtonColUpLeft_Click(sender As Object, e As EventArgs) Handles ToolStripButtonColUpLeft.Click

    End Sub

    Private Sub ToolStripButtonColUpRight_Click(sender As Object, e As EventArgs) Handles ToolStripButtonColUpRight.Click

    End Sub

    Private Sub ToolStripButtonColDownMid_Click(sender As Object, e As EventArgs) Handles ToolStripButtonColDownMid.Click

    End Sub

    Private Sub ToolStripButtonColUpMid_Click(sender As Object, e As EventArgs) Handles ToolStripButtonColUpMid.Click

    End Sub

    Private Sub ToolStripButtonColMidLeft_Click(sender As Object, e As EventArgs) Handles ToolStripButtonColMidLeft.Click

    End Sub

    Private Sub ToolStripButtonColMidRight_Click(sender As Object, e As EventArgs) Handles ToolStripButtonColMidRight.Click

    End Sub
    Private Sub ToolStripButtonAllineamentoSolaioX_Click(sender As Object, e As EventArgs) Handles ToolStripButtonAllineamentoSolaioX.Click

    End Sub

    Private Sub ToolStripButtonAllineamentoSolaioY_Click(sender As Object, e As EventArgs) Handles ToolStripButtonAllineamentoSolaioY.Click

    End Sub
    Private Sub ToolStripButtonAllineamentoDoppioX_Click(sender As Object, e As EventArgs) Handles ToolStripButtonAllineamentoDoppioX.Click

    End Sub

    Private Sub ToolStripButtonAllineamentoDoppioY_Click(sender As Object, e As EventArgs) Handles ToolStripButtonAllineamentoDoppioY.Click

    End Sub
    Private Sub ToolStripButtonOrdituraCustom_Click(sender As Object, e As EventArgs) Handles ToolStripButtonOrdituraCustom.Click

    End Sub

    ''' <summary>
    ''' Toggles the parent's height. If the parent is taller than ToolStrip6, it collapses to that
    ''' strip's height; otherwise it returns to this control's height. For example, with a control
    ''' height of 55 and a ToolStrip6 height of 25, the first click goes from 55 to 25. On the next
    ''' click 25 is not greater than 25, so the height goes back to 55. A missing Parent raises a
    ''' NullReferenceException.
    ''' </summary>
    Private Sub ToolStripButtonEspandi_Click(sender As Object, e As EventArgs) Handles ToolStripButtonEspandi.Click
        If Me.Parent.Height > Me.ToolStrip6.Height Then
            Me.Parent.Height = Me.ToolStrip6.Height
        Else
            Me.Parent.Height = Me.Height
        End If
    End Sub
End Class
