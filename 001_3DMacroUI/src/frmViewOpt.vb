' A modal options dialog that reads display settings from the main form's model, shows them in its
' controls, and writes every change straight back as the user edits. Prepare must run before the
' form is shown, because it stores the MainForm that every handler uses. Prepare sets DoNotRegen
' while it loads the controls, so that handlers that check it skip redrawing while values are
' assigned. Handlers then redraw the view through either RidisegnaTutto or RigeneraTutto(False,
' True). Closing the form always runs DoOK, which pushes the default scale back to the main form
' and regenerates it.
Imports _3DMCore
Imports dxi
Imports lang3dm
Imports BaseLyr
Imports System.Windows.Forms

''' <summary>
''' Most controls have no pending state of their own: each handler writes to frm.model.ViewOptions
''' at once, so closing the form does not roll anything back.
''' </summary>
Public Class frmViewOpt : Inherits ThemeManagementUI.FormBase
    ''' <summary>
    ''' Main form whose model is read and changed. It is Nothing until Prepare runs, which is why
    ''' several handlers test it before touching the model.
    ''' </summary>
    Private frm As MainForm
    ''' <summary>
    ''' Captions are localised right after the designer creates the controls, so any caption set in
    ''' the designer is replaced by its dictionary entry.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        InitDictionary()
    End Sub
    ''' <summary>
    ''' Each caption is looked up by form name, control name, property "Text" and section
    ''' "Controls". Adding a control means adding both a line here and a matching dictionary entry.
    ''' </summary>
    Public Sub InitDictionary()
        Me.Button1.Text = lang3dm.Language.GetFromDictionary("frmViewOpt", "Button1", "Text", "Controls")
        Me.CheckBox1.Text = lang3dm.Language.GetFromDictionary("frmViewOpt", "CheckBox1", "Text", "Controls")
        Me.CheckBox10.Text = lang3dm.Language.GetFromDictionary("frmViewOpt", "CheckBox10", "Text", "Controls")
        Me.CheckBox11.Text = lang3dm.Language.GetFromDictionary("frmViewOpt", "CheckBox11", "Text", "Controls")
        Me.CheckBox12.Text = lang3dm.Language.GetFromDictionary("frmViewOpt", "CheckBox12", "Text", "Controls")
        Me.CheckBox13.Text = lang3dm.Language.GetFromDictionary("frmViewOpt", "CheckBox13", "Text", "Controls")
        Me.CheckBox14.Text = lang3dm.Language.GetFromDictionary("frmViewOpt", "CheckBox14", "Text", "Controls")
        Me.CheckBox15.Text = lang3dm.Language.GetFromDictionary("frmViewOpt", "CheckBox15", "Text", "Controls")
        Me.CheckBox16.Text = lang3dm.Language.GetFromDictionary("frmViewOpt", "CheckBox16", "Text", "Controls")
        Me.CheckBox17.Text = lang3dm.Language.GetFromDictionary("frmViewOpt", "CheckBox17", "Text", "Controls")
        Me.CheckBox18.Text = lang3dm.Language.GetFromDictionary("frmViewOpt", "CheckBox18", "Text", "Controls")
        Me.CheckBox19.Text = lang3dm.Language.GetFromDictionary("frmViewOpt", "CheckBox19", "Text", "Controls")
        Me.CheckBox23.Text = lang3dm.Language.GetFromDictionary("frmViewOpt", "CheckBox23", "Text", "Controls")
        Me.CheckBox24.Text = lang3dm.Language.GetFromDictionary("frmViewOpt", "CheckBox24", "Text", "Controls")
        Me.CheckBox25.Text = lang3dm.Language.GetFromDictionary("frmViewOpt", "CheckBox25", "Text", "Controls")
        Me.CheckBox26.Text = lang3dm.Language.GetFromDictionary("frmViewOpt", "CheckBox26", "Text", "Controls")
        Me.CheckBox2.Text = lang3dm.Language.GetFromDictionary("frmViewOpt", "CheckBox2", "Text", "Controls")
        Me.CheckBox20.Text = lang3dm.Language.GetFromDictionary("frmViewOpt", "CheckBox20", "Text", "Controls")
        Me.CheckBox21.Text = lang3dm.Language.GetFromDictionary("frmViewOpt", "CheckBox21", "Text", "Controls")
        Me.CheckBox3.Text = lang3dm.Language.GetFromDictionary("frmViewOpt", "CheckBox3", "Text", "Controls")
        Me.CheckBox4.Text = lang3dm.Language.GetFromDictionary("frmViewOpt", "CheckBox4", "Text", "Controls")
        Me.CheckBox5.Text = lang3dm.Language.GetFromDictionary("frmViewOpt", "CheckBox5", "Text", "Controls")
        Me.CheckBox6.Text = lang3dm.Language.GetFromDictionary("frmViewOpt", "CheckBox6", "Text", "Controls")
        Me.CheckBox7.Text = lang3dm.Language.GetFromDictionary("frmViewOpt", "CheckBox7", "Text", "Controls")
        Me.CheckBox8.Text = lang3dm.Language.GetFromDictionary("frmViewOpt", "CheckBox8", "Text", "Controls")
        Me.CheckBox9.Text = lang3dm.Language.GetFromDictionary("frmViewOpt", "CheckBox9", "Text", "Controls")
        Me.GroupBox1.Text = lang3dm.Language.GetFromDictionary("frmViewOpt", "GroupBox1", "Text", "Controls")
        Me.GroupBox10.Text = lang3dm.Language.GetFromDictionary("frmViewOpt", "GroupBox10", "Text", "Controls")
        Me.GroupBox2.Text = lang3dm.Language.GetFromDictionary("frmViewOpt", "GroupBox2", "Text", "Controls")
        Me.GroupBox3.Text = lang3dm.Language.GetFromDictionary("frmViewOpt", "GroupBox3", "Text", "Controls")
        Me.GroupBox4.Text = lang3dm.Language.GetFromDictionary("frmViewOpt", "GroupBox4", "Text", "Controls")
        Me.GroupBox5.Text = lang3dm.Language.GetFromDictionary("frmViewOpt", "GroupBox5", "Text", "Controls")
        Me.GroupBox6.Text = lang3dm.Language.GetFromDictionary("frmViewOpt", "GroupBox6", "Text", "Controls")
        Me.GroupBox7.Text = lang3dm.Language.GetFromDictionary("frmViewOpt", "GroupBox7", "Text", "Controls")
        Me.GroupBox8.Text = lang3dm.Language.GetFromDictionary("frmViewOpt", "GroupBox8", "Text", "Controls")
        Me.GroupBox9.Text = lang3dm.Language.GetFromDictionary("frmViewOpt", "GroupBox9", "Text", "Controls")
        Me.Label1.Text = lang3dm.Language.GetFromDictionary("frmViewOpt", "Label1", "Text", "Controls")
        Me.Label10.Text = lang3dm.Language.GetFromDictionary("frmViewOpt", "Label10", "Text", "Controls")
        Me.Label2.Text = lang3dm.Language.GetFromDictionary("frmViewOpt", "Label2", "Text", "Controls")
        Me.Label3.Text = lang3dm.Language.GetFromDictionary("frmViewOpt", "Label3", "Text", "Controls")
        Me.Label4.Text = lang3dm.Language.GetFromDictionary("frmViewOpt", "Label4", "Text", "Controls")
        Me.Label5.Text = lang3dm.Language.GetFromDictionary("frmViewOpt", "Label5", "Text", "Controls")
        Me.Label6.Text = lang3dm.Language.GetFromDictionary("frmViewOpt", "Label6", "Text", "Controls")
        Me.Label7.Text = lang3dm.Language.GetFromDictionary("frmViewOpt", "Label7", "Text", "Controls")
        Me.Label8.Text = lang3dm.Language.GetFromDictionary("frmViewOpt", "Label8", "Text", "Controls")
        Me.Label9.Text = lang3dm.Language.GetFromDictionary("frmViewOpt", "Label9", "Text", "Controls")
        Me.LinkLabel1.Text = lang3dm.Language.GetFromDictionary("frmViewOpt", "LinkLabel1", "Text", "Controls")
        Me.LinkLabel2.Text = lang3dm.Language.GetFromDictionary("frmViewOpt", "LinkLabel2", "Text", "Controls")
        Me.LinkLabel3.Text = lang3dm.Language.GetFromDictionary("frmViewOpt", "LinkLabel3", "Text", "Controls")
        Me.RadioButton1.Text = lang3dm.Language.GetFromDictionary("frmViewOpt", "RadioButton1", "Text", "Controls")
        Me.RadioButton2.Text = lang3dm.Language.GetFromDictionary("frmViewOpt", "RadioButton2", "Text", "Controls")
        Me.RadioButton3.Text = lang3dm.Language.GetFromDictionary("frmViewOpt", "RadioButton3", "Text", "Controls")
        Me.RadioButton4.Text = lang3dm.Language.GetFromDictionary("frmViewOpt", "RadioButton4", "Text", "Controls")
        Me.RadioButton5.Text = lang3dm.Language.GetFromDictionary("frmViewOpt", "RadioButton5", "Text", "Controls")
        Me.RadioButton6.Text = lang3dm.Language.GetFromDictionary("frmViewOpt", "RadioButton6", "Text", "Controls")
        Me.RadioButton7.Text = lang3dm.Language.GetFromDictionary("frmViewOpt", "RadioButton7", "Text", "Controls")
        Me.RadioButton8.Text = lang3dm.Language.GetFromDictionary("frmViewOpt", "RadioButton8", "Text", "Controls")
        Me.TabPage1.Text = lang3dm.Language.GetFromDictionary("frmViewOpt", "TabPage1", "Text", "Controls")
        Me.TabPage10.Text = lang3dm.Language.GetFromDictionary("frmViewOpt", "TabPage10", "Text", "Controls")
        Me.TabPage11.Text = lang3dm.Language.GetFromDictionary("frmViewOpt", "TabPage11", "Text", "Controls")
        Me.TabPage2.Text = lang3dm.Language.GetFromDictionary("frmViewOpt", "TabPage2", "Text", "Controls")
        Me.TabPage3.Text = lang3dm.Language.GetFromDictionary("frmViewOpt", "TabPage3", "Text", "Controls")
        Me.TabPage4.Text = lang3dm.Language.GetFromDictionary("frmViewOpt", "TabPage4", "Text", "Controls")
        Me.TabPage5.Text = lang3dm.Language.GetFromDictionary("frmViewOpt", "TabPage5", "Text", "Controls")
        Me.TabPage6.Text = lang3dm.Language.GetFromDictionary("frmViewOpt", "TabPage6", "Text", "Controls")
        Me.TabPage8.Text = lang3dm.Language.GetFromDictionary("frmViewOpt", "TabPage8", "Text", "Controls")
        Me.TabPage9.Text = lang3dm.Language.GetFromDictionary("frmViewOpt", "TabPage9", "Text", "Controls")
        ' The form's own caption uses the key "this" rather than a control name.
        Me.Text = lang3dm.Language.GetFromDictionary("frmViewOpt", "this", "Text", "Controls")
        Me.ToolStripButton1.Text = lang3dm.Language.GetFromDictionary("frmViewOpt", "ToolStripButton1", "Text", "Controls")
        Me.ToolStripButton2.Text = lang3dm.Language.GetFromDictionary("frmViewOpt", "ToolStripButton2", "Text", "Controls")
        Me.ToolStripButton3.Text = lang3dm.Language.GetFromDictionary("frmViewOpt", "ToolStripButton3", "Text", "Controls")

    End Sub

    ''' <summary>
    ''' Loads every control from the model. StartingPanel selects which SlidingPanel1 page is shown
    ''' first, and the ToolStrip wall buttons call it again with 0 to rebuild the lists.
    ''' </summary>
    Public Sub Prepare(ByVal frm1 As MainForm, Optional ByVal StartingPanel As Integer = 0)
        ' Setting Checked or Value below raises the change handlers. Handlers that test this flag
        ' store the value but skip the redraw until the flag is cleared at the end.
        DoNotRegen = True
        frm = frm1

        CheckBox10.Checked = frm.model.ViewOptions.DrawPanels
        CheckBox18.Checked = frm.model.ViewOptions.DrawFloors
        CheckBox11.Checked = frm.model.ViewOptions.DrawRestraints
        CheckBox12.Checked = frm.model.ViewOptions.DrawFrames
        CheckBox13.Checked = frm.model.ViewOptions.DrawTraces
        CheckBox20.Checked = frm.model.ViewOptions.DrawHiddenTraces
        CheckBox20.Enabled = frm.model.ViewOptions.DrawTraces

        ' The shared load handler writes all five load flags from the current checkboxes. If
        ' CheckBox19 were set while CheckBox23 still held its old state, DrawLineLoads would be
        ' overwritten before it was read, so that handler is muted here.
        suspendEvent = True
        CheckBox19.Checked = frm.model.ViewOptions.DrawAreaLoads
        CheckBox23.Checked = frm.model.ViewOptions.DrawLineLoads
        CheckBox24.Checked = frm.model.ViewOptions.DrawPointLoads
        CheckBox25.Checked = frm.model.ViewOptions.DrawWindLoads
        CheckBox26.Checked = frm.model.ViewOptions.DrawTerrainLoads
        suspendEvent = False

        ' The scale bar and the analysis picker only matter when at least one of the five load
        ' types is drawn.
        ComboBox1.Enabled = CheckBox19.Checked Or CheckBox23.Checked Or CheckBox24.Checked Or CheckBox25.Checked Or CheckBox26.Checked
        TrackBar4.Enabled = CheckBox19.Checked Or CheckBox23.Checked Or CheckBox24.Checked Or CheckBox25.Checked Or CheckBox26.Checked
        ' The range is set before the value. A LoadsScale outside 0 to 10 would be rejected by the
        ' TrackBar. A changed value also fires TrackBar4_ValueChanged, which writes it back and
        ' redraws.
        TrackBar4.Minimum = 0
        TrackBar4.Maximum = 10
        TrackBar4.TickFrequency = 1
        TrackBar4.Value = frm.model.ViewOptions.LoadsScale
        ComboBox1.Items.Clear()
        ' Items are the AUStatic objects themselves, so ComboBox1_SelectedIndexChanged can cast
        ' the selection straight back.
        For Each st As AUStatic In frm1.model.Elements.AUStatics
            ComboBox1.Items.Add(st)
        Next

        ' Either branch raises SelectedIndexChanged, which stores the selected item as
        ' LoadAnalysis. With no saved analysis, the first listed AUStatic becomes the stored one,
        ' and index 0 requires at least one to exist.
        If frm.model.ViewOptions.LoadAnalysis IsNot Nothing Then
            ComboBox1.SelectedItem = frm.model.ViewOptions.LoadAnalysis
        Else
            ComboBox1.SelectedIndex = 0
        End If

        CheckedListBox2.Items.Clear()
        Dim i2 As Integer
        Dim w As Surface
        ' List positions follow the enumeration order of Walls, and UpdateFormListWall maps a
        ' position back through WallCollection(idx), so the two orders must match.
        For Each w In frm.model.Elements.Walls
            ' The wall with ModelIndex 0 gets a fixed caption; every other wall is labelled by a
            ' message followed by its Id.
            If w.ModelIndex = 0 Then
                CheckedListBox2.Items.Add(Language.GetFromDictionary("frmViewOpt", "frmViewOpt_Msg001"), w.Show)
            Else
                CheckedListBox2.Items.Add(Language.GetFromDictionary("frmViewOpt", "frmViewOpt_Msg002") & Trim(Str(w.Id)), w.Show)
            End If

        Next
        CheckedListBox2.CheckOnClick = True

        CheckBox17.Checked = frm.model.ViewOptions.IncludeHiddenWallsInZoom

        CheckedListBox4.Items.Clear()

        ' Each level item shows a range running from the previous level's height to this one's.
        ' With BaseLevel 0 and levels at 3 and 6, item 1 spans 0 to 3 and item 2 spans 3 to 6,
        ' each height formatted in the model's current units.
        Dim cZ As Single = frm.model.BaseLevel, ttotH As Single
        For i2 = 0 To frm.model.Levels.Count - 1
            ttotH = frm.model.Levels.TDBFloorLevelCollection(i2).Level
            CheckedListBox4.Items.Add(Language.GetFromDictionary("frmViewOpt", "frmViewOpt_Msg003") & Trim(Str(i2 + 1)) & Language.GetFromDictionary("frmViewOpt", "frmViewOpt_Msg004") & UtilBase.FormatUnits(cZ, DimensionalFiguresLibrary.dfLen, frm.model.CurrentUnits) & Language.GetFromDictionary("frmViewOpt", "frmViewOpt_Msg005") & UtilBase.FormatUnits(ttotH, DimensionalFiguresLibrary.dfLen, frm.model.CurrentUnits) & ")", frm.model.Levels.TDBFloorLevelCollection(i2).Show)
            ' The top of this level becomes the bottom of the next item.
            cZ = ttotH

        Next
        CheckedListBox4.CheckOnClick = True

        CheckedListBox5.Items.Clear()
        ' Panel, frame and floor templates share one list. UpdateFromListFormats casts the item
        ' back to PastableFormat, so it does not need to know which collection an index came from.
        For Each p As PastableFormat In frm.model.Elements.PanelTemplates
            CheckedListBox5.Items.Add(p, p.Show)
        Next
        For Each p As PastableFormat In frm.model.Elements.FrameTemplates
            CheckedListBox5.Items.Add(p, p.Show)
        Next
        For Each p As PastableFormat In frm.model.Elements.FloorTemplates
            CheckedListBox5.Items.Add(p, p.Show)
        Next

        ' Str puts a leading space before non-negative numbers, which Trim removes. Assigning the
        ' text fires TextBox1_TextChanged, which writes the duration back and recomputes frames.
        TextBox1.Text = Trim(Str(frm.model.UI.Camera.MCDuration))
        TextBox2.Text = Trim(Str(frm.model.UI.Camera.FPS))

        ' DefScale must lie within NumericUpDown1's Minimum and Maximum, or the control rejects
        ' the assignment.
        NumericUpDown1.Value = frm.DefScale

        NumericUpDown2.Value = frm.model.ViewOptions.DefReportScale

        TextBox4.Text = UtilBase.FormatStd(frm.model.ViewOptions.PlasticHingesRadius)
        CheckBox8.Checked = frm.model.ViewOptions.DrawVectorialDwgOnPanels

        CheckBox1.Checked = frm.model.ViewOptions.ShowTraceCaps
        CheckBox2.Checked = frm.model.ViewOptions.ShowRenderContours
        CheckBox3.Checked = frm.model.ViewOptions.ShowGround
        ' The ground type can only be changed while the ground is shown.
        RadioButton7.Enabled = frm.model.ViewOptions.ShowGround
        RadioButton8.Enabled = frm.model.ViewOptions.ShowGround

        ' Any GroundType other than Picture is shown as Grid.
        If frm.model.ViewOptions.GroundType = ViewOptions.GroundTypeEnum.Picture Then
            RadioButton7.Checked = True
        Else
            RadioButton8.Checked = True
        End If
        CheckBox4.Checked = frm.model.ViewOptions.ShowFloorTextures
        CheckBox5.Checked = frm.model.ViewOptions.ApplyMasonryAlpha
        ' Masonry transparency is offered only while panels are drawn, and its strength bar only
        ' while the transparency is on.
        CheckBox5.Enabled = CheckBox10.Checked
        TrackBar1.Enabled = CheckBox5.Checked
        TrackBar1.Value = frm.model.ViewOptions.MasonryAlpha

        TrackBar2.Value = frm.model.ReportImagesResolution

        ' A ShowNodesID or ColoringCriterion value matching none of these cases leaves the radio
        ' buttons as they were.
        Select Case frm.model.ViewOptions.ShowNodesID
            Case ViewOptions.ShowNodesIDEnum.Never : RadioButton1.Checked = True
            Case ViewOptions.ShowNodesIDEnum.All : RadioButton2.Checked = True
            Case ViewOptions.ShowNodesIDEnum.OnlyComputational : RadioButton3.Checked = True
        End Select

        Select Case frm.model.ViewOptions.ColoringCriterion
            Case ViewOptions.ColoringCriterionEnum.Standard : RadioButton6.Checked = True
            Case ViewOptions.ColoringCriterionEnum.Formats : RadioButton5.Checked = True
            Case ViewOptions.ColoringCriterionEnum.ErrorCodes : RadioButton4.Checked = True
        End Select

        CheckBox6.Checked = frm.model.ViewOptions.ColorPanels
        CheckBox7.Checked = frm.model.ViewOptions.ColorFloors
        CheckBox9.Checked = frm.model.ViewOptions.ColorFrames


        DoNotRegen = True
        CheckBox14.Checked = frm.model.ViewOptions.ShowAxes
        CheckBox15.Checked = frm.model.ViewOptions.AxesOnOrigin
        ' AxesSize is clamped into TrackBar3's range and the clamped value is stored in the model,
        ' not just shown. A size above TrackBar3.Maximum becomes that maximum.
        If frm.model.ViewOptions.AxesSize < TrackBar3.Minimum Then frm.model.ViewOptions.AxesSize = TrackBar3.Minimum
        If frm.model.ViewOptions.AxesSize > TrackBar3.Maximum Then frm.model.ViewOptions.AxesSize = TrackBar3.Maximum
        ' TrackBar3 stores its value only from its Scroll handler, which fires on user movement,
        ' so this assignment does not write back.
        TrackBar3.Value = frm.model.ViewOptions.AxesSize
        CheckBox15.Enabled = CheckBox14.Checked
        TrackBar3.Enabled = CheckBox14.Checked

        TextBox3.Text = frm.model.ViewOptions.Text
        CheckBox16.Checked = frm.model.ViewOptions.ShowText
        TextBox3.Enabled = frm.model.ViewOptions.ShowText

        SlidingPanel1.StartSliding()
        SlidingPanel1.StartingPanel = StartingPanel

        ToolStrip1.Visible = True

        CheckBox21.Checked = frm.model.ViewOptions.HiddenWallsAreTransparent

        ' i1 is the index of the last item added, so SetItemChecked targets the item just appended
        ' even when some models are skipped.
        Dim i1 As Integer = -1

        With frm1.model
            If .ThirdPartyModels IsNot Nothing Then
                cbThirdParty.Items.Clear()
                For Each m As ThirdPartyModel In .ThirdPartyModels
                    ' Models with empty option text get no list item.
                    If m.GetVisualizationOptionsText() <> "" Then
                        i1 = i1 + 1
                        cbThirdParty.Items.Add(m.GetVisualizationOptionsText())
                        ' A change in check state raises cbThirdParty_ItemCheck, which may call
                        ' AssignDraw3D for a Geo model with the same value read from GetDraw3D.
                        cbThirdParty.SetItemChecked(i1, m.GetDraw3D())
                    End If
                Next
            Else
                ' With no third-party models the list is hidden rather than cleared, so it keeps
                ' whatever items it held before.
                cbThirdParty.Visible = False
            End If
        End With

        CheckBox22.Checked = frm.model.ViewOptions.ShowAttach

        ThemeManagementUI.ColorManagement.ApplyThemeToControl(Me, False, False)
        ' From here on, handlers that test DoNotRegen redraw, including any ToolStrip handler that
        ' called Prepare.
        DoNotRegen = False
    End Sub

    ''' <summary>
    ''' The frm test matters because ValueChanged can fire before Prepare has stored the main form.
    ''' The scale is kept both on the main form and in ViewOptions.DefScaleTotal.
    ''' </summary>
    Private Sub NumericUpDown1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NumericUpDown1.ValueChanged
        If frm IsNot Nothing Then
            frm.DefScale = NumericUpDown1.Value
            frm.model.ViewOptions.DefScaleTotal = frm.DefScale
        End If
    End Sub

    Private Sub NumericUpDown2_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NumericUpDown2.ValueChanged
        If frm IsNot Nothing Then
            frm.model.ViewOptions.DefReportScale = NumericUpDown2.Value
        End If
    End Sub

    Private Sub frmViewOpt_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
    End Sub
    Private Sub frmDisplayOpt_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
    End Sub
    ''' <summary>
    ''' Runs on every close, whether from Button1 or the window's close box, so the scale is pushed
    ''' to the main form either way.
    ''' </summary>
    Private Sub frmDisplayOpt_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Closed
        DoOK()
    End Sub

    ''' <summary>
    ''' CheckState converts to 0 for Unchecked, 1 for Checked and 2 for Indeterminate, so anything
    ''' but Unchecked counts as shown.
    ''' </summary>
    Private Sub CheckedListBox3_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs)
        UpdateFormListElements(e.Index, (CType(e.NewValue, Integer) <> 0))

    End Sub
    ''' <summary>
    ''' Indexes 0 to 2 map to panels, frames and restraints. Any other index changes nothing but
    ''' still redraws when allowed.
    ''' </summary>
    Public Sub UpdateFormListElements(ByVal idx As Integer, ByVal val As Boolean)
        Select Case idx
            Case 0 : frm.model.ViewOptions.DrawPanels = val
            Case 1 : frm.model.ViewOptions.DrawFrames = val
            Case 2 : frm.model.ViewOptions.DrawRestraints = val
        End Select
        If DoNotRegen = False Then
            frm.model.RidisegnaTutto()
        End If
    End Sub
    ''' <summary>
    ''' The item is the PastableFormat itself, so its Show flag is set directly. ItemCheck runs
    ''' before the list's own check state changes, but the model is already updated when the redraw
    ''' happens.
    ''' </summary>
    Public Sub UpdateFromListFormats(ByVal idx As Integer, ByVal val As Boolean)
        CType(CheckedListBox5.Items.Item(idx), PastableFormat).Show = val
        If DoNotRegen = False Then
            frm.RidisegnaTutto()
        End If
    End Sub
    Private Sub CheckedListBox2_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles CheckedListBox2.ItemCheck
        UpdateFormListWall(e.Index, (CType(e.NewValue, Integer) <> 0))
    End Sub
    ''' <summary>
    ''' idx is the list position, which matches the WallCollection position because Prepare fills
    ''' the list in the same order.
    ''' </summary>
    Public Sub UpdateFormListWall(ByVal idx As Integer, ByVal val As Boolean)
        frm.model.Elements.Walls.WallCollection(idx).Show = val
        If DoNotRegen = False Then
            frm.RigeneraTutto(False, True)
        End If
    End Sub
    ''' <summary>
    ''' HiddenLevels records whether any level is hidden. Hiding one sets it at once. Showing one
    ''' requires a rescan, because others may still be hidden.
    ''' </summary>
    Public Sub UpdateFormListLevels(ByVal idx As Integer, ByVal val As Boolean)
        frm.model.Levels.TDBFloorLevelCollection(idx).Show = val
        If val = False Then
            frm.model.Levels.HiddenLevels = True
        Else
            frm.model.Levels.HiddenLevels = False
            ' The scan runs after this level's Show was set, so it sees the new value. With levels
            ' 1 and 2 hidden, showing level 1 finds level 2 and leaves HiddenLevels True.
            For Each lv As TDBFloorLevel In frm.model.Levels
                If lv.Show = False Then
                    frm.model.Levels.HiddenLevels = True
                    Exit For
                End If
            Next
        End If
        If DoNotRegen = False Then
            frm.RigeneraTutto(False, True)
        End If
    End Sub

    ''' <summary>
    ''' True while Prepare loads controls. Handlers that test it store the value but skip the
    ''' redraw.
    ''' </summary>
    Private DoNotRegen As Boolean
    ''' <summary>
    ''' True only while Prepare sets the five load checkboxes, making their shared handler exit
    ''' early.
    ''' </summary>
    Private suspendEvent As Boolean
    ''' <summary>
    ''' Stores the flag without redrawing, so the view changes only at the next redraw.
    ''' </summary>
    Private Sub CheckBox8_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox8.CheckedChanged
        frm.model.ViewOptions.DrawVectorialDwgOnPanels = CheckBox8.Checked
    End Sub
    ''' <summary>
    ''' ShowComputationalModel is saved first and restored after the scale is copied into the main
    ''' form's own NumericUpDown1. Whatever that assignment triggers, the flag ends as it started.
    ''' </summary>
    Private Sub DoOK()
        Dim old_s As Boolean
        old_s = (frm.ShowComputationalModel)

        frm.DefScale = NumericUpDown1.Value
        frm.NumericUpDown1.Value = frm.DefScale

        frm.ShowComputationalModel = old_s
        frm.RigeneraTutto(False, True)

    End Sub
    ''' <summary>
    ''' Closing raises Closed, which runs DoOK.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()

    End Sub
    ''' <summary>
    ''' Val reads the leading number and gives 0 for text that does not start with one, so "1.2m"
    ''' stores 1.2 and "abc" stores 0. Abs turns "-0.5" into 0.5.
    ''' </summary>
    Private Sub TextBox4_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox4.TextChanged
        If frm IsNot Nothing Then
            frm.model.ViewOptions.PlasticHingesRadius = Math.Abs(Val(TextBox4.Text))
        End If

    End Sub
    ''' <summary>
    ''' As in the wall list, a Checked or Indeterminate new state counts as shown.
    ''' </summary>
    Private Sub CheckedListBox4_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles CheckedListBox4.ItemCheck
        UpdateFormListLevels(e.Index, CType(e.NewValue, Integer) <> 0)
    End Sub

    ''' <summary>
    ''' The model is changed first and Prepare then rebuilds the lists from it, so the checkboxes
    ''' match. Prepare leaves DoNotRegen False, so the redraw below runs.
    ''' </summary>
    Private Sub ToolStripButton1_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripButton1.Click
        For Each w As Surface In frm.model.Elements.Walls
            w.Show = True
        Next
        Prepare(frm, 0)
        If DoNotRegen = False Then
            frm.RidisegnaTutto()
        End If

    End Sub

    ''' <summary>
    ''' Shows only the selected wall. Nothing happens without a selection. Prepare rebuilds the list
    ''' and resets the sliding panel to page 0.
    ''' </summary>
    Private Sub ToolStripButton2_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripButton2.Click
        If CheckedListBox2.SelectedIndex >= 0 Then
            For Each w As Surface In frm.model.Elements.Walls
                w.Show = False
            Next
            frm.model.Elements.Walls.WallCollection(CheckedListBox2.SelectedIndex).Show = True
            Prepare(frm, 0)
            If DoNotRegen = False Then
                frm.RidisegnaTutto()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Shows only the first wall in WallCollection, which needs at least one wall to exist.
    ''' </summary>
    Private Sub ToolStripButton3_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripButton3.Click
        For Each w As Surface In frm.model.Elements.Walls
            w.Show = False
        Next
        frm.model.Elements.Walls.WallCollection(0).Show = True
        Prepare(frm, 0)
        If DoNotRegen = False Then
            frm.RidisegnaTutto()
        End If

    End Sub
    Private Sub CheckBox1_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CheckBox1.CheckedChanged
        frm.model.ViewOptions.ShowTraceCaps = CheckBox1.Checked
        If DoNotRegen = False Then
            frm.RidisegnaTutto()
        End If
    End Sub

    ''' <summary>
    ''' A zero duration, including text Val cannot read, disables the FPS box. Each change
    ''' recomputes the camera's frame count from duration and FPS.
    ''' </summary>
    Private Sub TextBox1_TextChanged(sender As System.Object, e As System.EventArgs) Handles TextBox1.TextChanged
        If Val(TextBox1.Text) = 0 Then
            TextBox2.Enabled = False
        Else
            TextBox2.Enabled = True
        End If
        frm.model.UI.Camera.MCDuration = Val(TextBox1.Text)
        frm.model.UI.Camera.SetNFrames()
    End Sub
    Private Sub TextBox2_TextChanged(sender As System.Object, e As System.EventArgs) Handles TextBox2.TextChanged
        frm.model.UI.Camera.FPS = Val(TextBox2.Text)
        frm.model.UI.Camera.SetNFrames()
    End Sub

    ''' <summary>
    ''' Presets duration 1.5 and 4 FPS. Each assignment fires its TextChanged handler, which writes
    ''' the camera value and recomputes frames.
    ''' </summary>
    Private Sub LinkLabel2_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel2.LinkClicked
        TextBox1.Text = 1.5
        TextBox2.Text = 4
    End Sub

    ''' <summary>
    ''' Duration "0" disables the FPS box through TextBox1_TextChanged, while FPS is still set to 4.
    ''' </summary>
    Private Sub LinkLabel3_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel3.LinkClicked
        TextBox1.Text = "0"
        TextBox2.Text = "4"
    End Sub

    Private Sub CheckedListBox5_ItemCheck(sender As Object, e As System.Windows.Forms.ItemCheckEventArgs) Handles CheckedListBox5.ItemCheck
        UpdateFromListFormats(e.Index, CType(e.NewValue, Integer) <> 0)
    End Sub

    Private Sub CheckBox2_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CheckBox2.CheckedChanged
        frm.model.ViewOptions.ShowRenderContours = CheckBox2.Checked
        If DoNotRegen = False Then
            frm.RidisegnaTutto()
        End If
    End Sub
    ''' <summary>
    ''' Refresh repaints the dialog after the ground options are enabled or disabled.
    ''' </summary>
    Private Sub CheckBox3_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CheckBox3.CheckedChanged
        frm.model.ViewOptions.ShowGround = CheckBox3.Checked
        RadioButton7.Enabled = CheckBox3.Checked
        RadioButton8.Enabled = CheckBox3.Checked
        If DoNotRegen = False Then
            frm.RigeneraTutto(False, True)
        End If
        Refresh()
    End Sub

    Private Sub CheckBox4_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CheckBox4.CheckedChanged
        frm.model.ViewOptions.ShowFloorTextures = CheckBox4.Checked
        If DoNotRegen = False Then
            frm.RidisegnaTutto()
        End If
    End Sub


    ''' <summary>
    ''' The dialog's result is not tested: whatever ColorDialog1.Color holds when it closes becomes
    ''' the sky colour, and Refresh repaints the swatch.
    ''' </summary>
    Private Sub PictureBox1_Click(sender As System.Object, e As System.EventArgs) Handles PictureBox1.Click
        ColorDialog1.ShowDialog(Me)
        frm.model.ViewOptions.SkyColor = ColorDialog1.Color
        frm.RigeneraTutto(False, True)
        Refresh()
    End Sub

    ''' <summary>
    ''' The swatch is a plain fill of the current sky colour, so it always reflects the model.
    ''' </summary>
    Private Sub PictureBox1_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles PictureBox1.Paint
        e.Graphics.Clear(frm.model.ViewOptions.SkyColor)
    End Sub

    ''' <summary>
    ''' Restores a preset look. SkyColor is set first, so redraws fired by the checkbox and radio
    ''' handlers below already use it. Each assignment goes through that control's handler and only
    ''' changes the model if the state actually changes.
    ''' </summary>
    Private Sub LinkLabel1_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        frm.model.ViewOptions.SkyColor = Color.SkyBlue
        CheckBox3.Checked = True
        CheckBox4.Checked = True
        CheckBox2.Checked = False
        CheckBox1.Checked = False
        RadioButton8.Checked = True
        Refresh()
    End Sub

    Private Sub CheckedListBox4_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles CheckedListBox4.SelectedIndexChanged

    End Sub

    Private Sub TrackBar1_Scroll(sender As System.Object, e As System.EventArgs) Handles TrackBar1.Scroll

    End Sub

    ''' <summary>
    ''' This handler tests frm instead of DoNotRegen, so a change while Prepare runs also redraws.
    ''' </summary>
    Private Sub CheckBox5_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CheckBox5.CheckedChanged
        If frm IsNot Nothing Then
            TrackBar1.Enabled = CheckBox5.Checked
            frm.model.ViewOptions.ApplyMasonryAlpha = CheckBox5.Checked
            frm.RidisegnaTutto()
        End If

    End Sub


    ''' <summary>
    ''' MasonryAlpha takes the bar value directly, within TrackBar1's Minimum and Maximum.
    ''' </summary>
    Private Sub TrackBar1_ValueChanged(sender As System.Object, e As System.EventArgs) Handles TrackBar1.ValueChanged
        If frm IsNot Nothing Then
            frm.model.ViewOptions.MasonryAlpha = TrackBar1.Value
            frm.RidisegnaTutto()
        End If
    End Sub


    ''' <summary>
    ''' CheckedChanged fires for the button losing the check too. The Checked test lets only the
    ''' newly selected button write the mode. Label IDs are refreshed before the redraw so it uses
    ''' the new mode.
    ''' </summary>
    Private Sub RadioButton1_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles RadioButton1.CheckedChanged
        If frm IsNot Nothing Then
            If RadioButton1.Checked Then
                frm.model.ViewOptions.ShowNodesID = ViewOptions.ShowNodesIDEnum.Never
                frm.model.Drawer.UpdateLabelIDs()
                frm.RidisegnaTutto()
            End If
        End If

    End Sub

    Private Sub RadioButton2_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles RadioButton2.CheckedChanged
        If frm IsNot Nothing Then
            If RadioButton2.Checked Then
                frm.model.ViewOptions.ShowNodesID = ViewOptions.ShowNodesIDEnum.All
                frm.model.Drawer.UpdateLabelIDs()
                frm.RidisegnaTutto()
            End If
        End If

    End Sub

    Private Sub RadioButton3_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles RadioButton3.CheckedChanged
        If frm IsNot Nothing Then
            If RadioButton3.Checked Then
                frm.model.ViewOptions.ShowNodesID = ViewOptions.ShowNodesIDEnum.OnlyComputational
                frm.model.Drawer.UpdateLabelIDs()
                frm.RidisegnaTutto()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Same pattern as the node ID buttons, but these three buttons do not test frm, so they rely
    ''' on Prepare having run.
    ''' </summary>
    Private Sub RadioButton6_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles RadioButton6.CheckedChanged
        If RadioButton6.Checked Then
            frm.model.ViewOptions.ColoringCriterion = ViewOptions.ColoringCriterionEnum.Standard
            If DoNotRegen = False Then
                frm.RidisegnaTutto()
            End If
        End If
    End Sub


    Private Sub RadioButton5_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles RadioButton5.CheckedChanged
        If RadioButton5.Checked Then
            frm.model.ViewOptions.ColoringCriterion = ViewOptions.ColoringCriterionEnum.Formats
            If DoNotRegen = False Then
                frm.RidisegnaTutto()
            End If
        End If
    End Sub


    Private Sub RadioButton4_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles RadioButton4.CheckedChanged
        If RadioButton4.Checked Then
            frm.model.ViewOptions.ColoringCriterion = ViewOptions.ColoringCriterionEnum.ErrorCodes
            If DoNotRegen = False Then
                frm.RidisegnaTutto()
            End If
        End If
    End Sub
    Private Sub CheckBox6_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CheckBox6.CheckedChanged
        frm.model.ViewOptions.ColorPanels = CheckBox6.Checked
        If DoNotRegen = False Then
            frm.RidisegnaTutto()
        End If
    End Sub

    Private Sub CheckBox7_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CheckBox7.CheckedChanged
        frm.model.ViewOptions.ColorFloors = CheckBox7.Checked
        If DoNotRegen = False Then
            frm.RidisegnaTutto()
        End If
    End Sub

    Private Sub CheckBox9_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CheckBox9.CheckedChanged
        frm.model.ViewOptions.ColorFrames = CheckBox9.Checked
        If DoNotRegen = False Then
            frm.RidisegnaTutto()
        End If
    End Sub

    ''' <summary>
    ''' Besides drawing panels, this gates the masonry transparency checkbox, which only concerns
    ''' panels.
    ''' </summary>
    Private Sub CheckBox10_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CheckBox10.CheckedChanged
        frm.model.ViewOptions.DrawPanels = CheckBox10.Checked
        CheckBox5.Enabled = CheckBox10.Checked
        If DoNotRegen = False Then
            frm.RidisegnaTutto()
        End If
    End Sub

    Private Sub CheckBox12_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CheckBox12.CheckedChanged
        frm.model.ViewOptions.DrawFrames = CheckBox12.Checked
        If DoNotRegen = False Then
            frm.RidisegnaTutto()
        End If
    End Sub

    ''' <summary>
    ''' Redraws through the model's RidisegnaTutto rather than the form's.
    ''' </summary>
    Private Sub CheckBox11_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CheckBox11.CheckedChanged
        frm.model.ViewOptions.DrawRestraints = CheckBox11.Checked
        If DoNotRegen = False Then
            frm.model.RidisegnaTutto()
        End If
    End Sub

    ''' <summary>
    ''' Hidden traces can only be toggled while traces are drawn.
    ''' </summary>
    Private Sub CheckBox13_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CheckBox13.CheckedChanged
        frm.model.ViewOptions.DrawTraces = CheckBox13.Checked
        CheckBox20.Enabled = frm.model.ViewOptions.DrawTraces
        If DoNotRegen = False Then
            frm.RidisegnaTutto()
        End If
    End Sub

    ''' <summary>
    ''' The axes checkbox drives both ShowAxes and ColorQuads, and gates the origin option and the
    ''' size bar.
    ''' </summary>
    Private Sub CheckBox14_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CheckBox14.CheckedChanged
        CheckBox15.Enabled = CheckBox14.Checked
        TrackBar3.Enabled = CheckBox14.Checked
        frm.model.ViewOptions.ShowAxes = CheckBox14.Checked
        frm.model.ViewOptions.ColorQuads = CheckBox14.Checked
        If DoNotRegen = False Then
            frm.RigeneraTutto(False, True)
        End If
        Refresh()
    End Sub

    Private Sub CheckBox15_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CheckBox15.CheckedChanged
        frm.model.ViewOptions.AxesOnOrigin = CheckBox15.Checked
        If DoNotRegen = False Then
            frm.RigeneraTutto(False, True)
        End If
        Refresh()
    End Sub

    ''' <summary>
    ''' Scroll fires only on user movement, so Prepare setting Value does not reach this handler.
    ''' </summary>
    Private Sub TrackBar3_Scroll(sender As System.Object, e As System.EventArgs) Handles TrackBar3.Scroll
        frm.model.ViewOptions.AxesSize = TrackBar3.Value
        If DoNotRegen = False Then
            frm.RigeneraTutto(False, True)
        End If
        Refresh()
    End Sub

    Private Sub CheckBox16_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CheckBox16.CheckedChanged
        frm.model.ViewOptions.ShowText = CheckBox16.Checked
        TextBox3.Enabled = frm.model.ViewOptions.ShowText
        If DoNotRegen = False Then
            frm.RigeneraTutto(False, True)
        End If
        Refresh()
    End Sub

    ''' <summary>
    ''' Only stores the text. It appears at the next redraw, such as toggling CheckBox16.
    ''' </summary>
    Private Sub TextBox3_TextChanged(sender As System.Object, e As System.EventArgs) Handles TextBox3.TextChanged
        frm.model.ViewOptions.Text = TextBox3.Text
    End Sub

    Private Sub CheckBox17_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CheckBox17.CheckedChanged
        frm.model.ViewOptions.IncludeHiddenWallsInZoom = CheckBox17.Checked
        If DoNotRegen = False Then
            frm.RidisegnaTutto()
        End If
    End Sub

    Private Sub CheckBox18_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CheckBox18.CheckedChanged
        frm.model.ViewOptions.DrawFloors = CheckBox18.Checked
        If DoNotRegen = False Then
            frm.RidisegnaTutto()
        End If
    End Sub

    Private Sub RadioButton7_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles RadioButton7.CheckedChanged
        If RadioButton7.Checked Then
            frm.model.ViewOptions.GroundType = ViewOptions.GroundTypeEnum.Picture
        End If
        If DoNotRegen = False Then
            frm.RidisegnaTutto()
        End If
    End Sub

    Private Sub RadioButton8_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles RadioButton8.CheckedChanged
        If RadioButton8.Checked Then
            frm.model.ViewOptions.GroundType = ViewOptions.GroundTypeEnum.Grid
        End If
        If DoNotRegen = False Then
            frm.RidisegnaTutto()
        End If
    End Sub

    ''' <summary>
    ''' One handler serves all five load checkboxes. It rewrites all five flags from the current
    ''' boxes, whichever one changed, and enables the scale and analysis controls while any is
    ''' checked.
    ''' </summary>
    Private Sub CheckBox19_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CheckBox19.CheckedChanged, CheckBox23.CheckedChanged, CheckBox24.CheckedChanged, CheckBox25.CheckedChanged, CheckBox26.CheckedChanged
        If frm IsNot Nothing Then
            If suspendEvent Then Exit Sub
            TrackBar4.Enabled = CheckBox19.Checked Or CheckBox23.Checked Or CheckBox24.Checked Or CheckBox25.Checked Or CheckBox26.Checked
            ComboBox1.Enabled = CheckBox19.Checked Or CheckBox23.Checked Or CheckBox24.Checked Or CheckBox25.Checked Or CheckBox26.Checked
            frm.model.ViewOptions.DrawAreaLoads = CheckBox19.Checked
            frm.model.ViewOptions.DrawLineLoads = CheckBox23.Checked
            frm.model.ViewOptions.DrawPointLoads = CheckBox24.Checked
            frm.model.ViewOptions.DrawWindLoads = CheckBox25.Checked
            frm.model.ViewOptions.DrawTerrainLoads = CheckBox26.Checked
            If DoNotRegen = False Then frm.RidisegnaTutto()
        End If
    End Sub


    Private Sub CheckBox20_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CheckBox20.CheckedChanged
        frm.model.ViewOptions.DrawHiddenTraces = CheckBox20.Checked
        If DoNotRegen = False Then
            frm.RidisegnaTutto()
        End If
    End Sub


    ''' <summary>
    ''' Also fires when Prepare assigns Value, since it tests only frm.
    ''' </summary>
    Private Sub TrackBar4_ValueChanged(sender As System.Object, e As System.EventArgs) Handles TrackBar4.ValueChanged
        If frm IsNot Nothing Then
            frm.model.ViewOptions.LoadsScale = TrackBar4.Value
            frm.RidisegnaTutto()
        End If
    End Sub

    ''' <summary>
    ''' When nothing is selected, SelectedItem is Nothing and LoadAnalysis becomes Nothing.
    ''' </summary>
    Private Sub ComboBox1_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        frm.model.ViewOptions.LoadAnalysis = CType(ComboBox1.SelectedItem, AUStatic)
    End Sub

    Private Sub CheckBox21_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CheckBox21.CheckedChanged
        frm.model.ViewOptions.HiddenWallsAreTransparent = CheckBox21.Checked
        If DoNotRegen = False Then
            frm.RidisegnaTutto()
        End If
    End Sub

    Private Sub cbThirdParty_ItemCheck(sender As System.Object, e As System.Windows.Forms.ItemCheckEventArgs) Handles cbThirdParty.ItemCheck
        ' As in Prepare, i1 counts only the models listed (those with option text), so it is the
        ' index of m's item, and only the item checked is applied.
        Dim i1 As Integer = -1
        For Each m As ThirdPartyModel In frm.model.ThirdPartyModels
            If m.GetVisualizationOptionsText() = "" Then Continue For
            i1 = i1 + 1
            ' Only Geo models are updated. ItemCheck fires before the check changes, so Not
            ' GetItemChecked(i1) is the new state. Any exception from AssignDraw3D is swallowed,
            ' and the list then shows a state the model may not have.
            If i1 = e.Index AndAlso m.GetID = Model.ThirdPartyID.Geo Then
                Try
                    m.AssignDraw3D(Not cbThirdParty.GetItemChecked(i1))
                Catch
                End Try
            End If
        Next
    End Sub

    Private Sub CheckBox22_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CheckBox22.CheckedChanged
        frm.model.ViewOptions.ShowAttach = CheckBox22.Checked
        If DoNotRegen = False Then
            frm.RidisegnaTutto()
        End If
    End Sub

    Private Sub TrackBar2_Scroll(sender As System.Object, e As System.EventArgs) Handles TrackBar2.Scroll

    End Sub

    ''' <summary>
    ''' Also fires when Prepare assigns Value. No redraw follows, so the resolution only affects
    ''' later use of the model.
    ''' </summary>
    Private Sub TrackBar2_ValueChanged(sender As System.Object, e As System.EventArgs) Handles TrackBar2.ValueChanged
        If frm IsNot Nothing Then
            frm.model.ReportImagesResolution = TrackBar2.Value
        End If
    End Sub
End Class
