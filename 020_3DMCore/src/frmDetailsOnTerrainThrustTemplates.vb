' Edits one terrain thrust template in a themed dialog. Prepare must run first: it links the
' parent editor and the model to the unit input controls, copies the model's templates, and
' translates and themes the form. ShowDetails then picks a template and fills the inputs from it.
' From then on, each input's ValueChanged handler writes its value straight into that template,
' flags the parent editor as modified and calls ShowThrust. ShowThrust copies the computed thrusts
' into the read-only outputs and repaints the picture box, whose Paint handler draws the soil
' layers, the wall and the pressure diagrams from the same template.
Imports lang3dm
Imports ThemeManagementUI

Public Class frmDetailsOnTerrainThrustTemplates
    Inherits ThemeManagementUI.FormBase
    ''' <summary>
    ''' Template currently shown. The input handlers and the Paint handler read and write this
    ''' object itself, so edits land on it directly.
    ''' </summary>
    Public CurrentFormat As PastableFormat
    Public model As Model
    Public ParentFormEditTemplates As frmEditTemplates
    ''' <summary>
    ''' Filled in Prepare with one new TerrainThrustTemplate per template in the model, each given
    ''' its source's data through CopyFrom.
    ''' </summary>
    Public bkTerrainThrusts As PastableFormatCollection
    ''' <summary>
    ''' Must be called before ShowDetails, since tShowDetails reads ParentFormEditTemplates.Modified
    ''' and model.BlockLevel. The validation links check uch against uch0, and uchw against both
    ''' uch0 and uch; ucPhi is held to the 0 to 90 interval. Returns True on every path.
    ''' </summary>
    Function Prepare(ByVal m As Model, ByVal ParentForm_ As frmEditTemplates) As Boolean
        ParentFormEditTemplates = ParentForm_
        model = m
        uch0.PrepareLen(model, UnitsControl.ValidationType.None, 0, 1, Language.GetFromDictionary("frmDetailsOnTerrainThrustTemplates", "frmDetailsOnTerrainThrustTemplates_Msg001"))
        uch.PrepareLen(model, UnitsControl.ValidationType.LargerThanOther, 0, 1, Language.GetFromDictionary("frmDetailsOnTerrainThrustTemplates", "frmDetailsOnTerrainThrustTemplates_Msg002"), uch0)
        uchw.PrepareLen(model, UnitsControl.ValidationType.OtherToOther, 0, 1, Language.GetFromDictionary("frmDetailsOnTerrainThrustTemplates", "frmDetailsOnTerrainThrustTemplates_Msg003"), uch0, uch)
        ucGamma.PrepareForcePerVolume(model, UnitsControl.ValidationType.Positive, 0, 1, Language.GetFromDictionary("frmDetailsOnTerrainThrustTemplates", "frmDetailsOnTerrainThrustTemplates_Msg004"))
        ucPhi.PreparePure(model, UnitsControl.ValidationType.Interval, 0, 90, Language.GetFromDictionary("frmDetailsOnTerrainThrustTemplates", "frmDetailsOnTerrainThrustTemplates_Msg005"), Language.GetFromDictionary("frmDetailsOnTerrainThrustTemplates", "frmDetailsOnTerrainThrustTemplates_Msg006"))
        UnitsControl1.PrepareForcePerSurface(model, UnitsControl.ValidationType.PositiveOrZero, 0, 1, Language.GetFromDictionary("frmDetailsOnTerrainThrustTemplates", "frmDetailsOnTerrainThrustTemplates_Msg007"))
        ' The three thrust results are output only. ShowThrust fills them, and SetReadOnly keeps
        ' the user from typing into them.
        ucS1.PrepareForcePerLen(model, UnitsControl.ValidationType.None, 0, 1)
        ucS1.SetReadOnly()
        ucAcqua.PrepareForcePerLen(model, UnitsControl.ValidationType.None, 0, 1)
        ucAcqua.SetReadOnly()
        ucStot.PrepareForcePerLen(model, UnitsControl.ValidationType.None, 0, 1)
        ucStot.SetReadOnly()

        ' A fresh collection on every call, so calling Prepare again drops the previous copies and
        ' takes new ones from the current model templates.
        bkTerrainThrusts = New PastableFormatCollection
        For Each s As TerrainThrustTemplate In model.Elements.TerrainThrustTemplates
            Dim nuovo As PastableFormat = New TerrainThrustTemplate("temp", model)
            nuovo.CopyFrom(s) 'il membro copyfrom controlla già il tipo
            bkTerrainThrusts.Add(nuovo)
        Next
        InitDictionary()
        ColorManagement.ApplyThemeToControl(Me)
        'PaintTheme
        Dim pp = BaseLyr.UtilBase.GetAll(Me, GetType(UnitsControl))
        For Each p As Control In pp
            ColorManagement.ApplyThemeToControl(p)
            Dim c As UnitsControl = p
        Next
        pp = BaseLyr.UtilBase.GetAll(Me, GetType(cFormatInput))
        For Each p As Control In pp
            ColorManagement.ApplyThemeToControl(p)
            Dim c As cFormatInput = p
        Next
        Return True
    End Function
    Sub InitDictionary()
        ' Each caption comes from the language dictionary under this form's section, keyed by
        ' control name; the form title uses the key Text.
        GroupBox1.Text = Language.GetFromDictionary("frmDetailsOnTerrainThrustTemplates", "GroupBox1", "Text", "Controls")
        Label1.Text = Language.GetFromDictionary("frmDetailsOnTerrainThrustTemplates", "Label1", "Text", "Controls")
        Label10.Text = Language.GetFromDictionary("frmDetailsOnTerrainThrustTemplates", "Label10", "Text", "Controls")
        Label11.Text = Language.GetFromDictionary("frmDetailsOnTerrainThrustTemplates", "Label11", "Text", "Controls")
        Label2.Text = Language.GetFromDictionary("frmDetailsOnTerrainThrustTemplates", "Label2", "Text", "Controls")
        Label3.Text = Language.GetFromDictionary("frmDetailsOnTerrainThrustTemplates", "Label3", "Text", "Controls")
        Label4.Text = Language.GetFromDictionary("frmDetailsOnTerrainThrustTemplates", "Label4", "Text", "Controls")
        Label5.Text = Language.GetFromDictionary("frmDetailsOnTerrainThrustTemplates", "Label5", "Text", "Controls")
        Label6.Text = Language.GetFromDictionary("frmDetailsOnTerrainThrustTemplates", "Label6", "Text", "Controls")
        Label8.Text = Language.GetFromDictionary("frmDetailsOnTerrainThrustTemplates", "Label8", "Text", "Controls")
        Me.Text = Language.GetFromDictionary("frmDetailsOnTerrainThrustTemplates", "Text", "Text", "Controls")
    End Sub

    Public Sub UpdateModelBlockForTerrainThrusts(ByRef m As Model)
        Dim old As Model.blockLevels = m.BlockLevel
    End Sub

    ''' <summary>
    ''' Passing Nothing leaves CurrentFormat and the controls as they were. Only
    ''' formatType.TerrainThrust is displayed; any other type brings up the unknown-format message
    ''' box.
    ''' </summary>
    Public Sub ShowDetails(ByVal p As PastableFormat)
        If (p Is Nothing) Then Exit Sub
        Me.CurrentFormat = p
        Select Case p.FormatType
            Case formatType.TerrainThrust
                tShowDetails(p)
            Case Else
                ShowMessage.CustomBoxMsgs("frmDetailsOnElementTemplates_unknowformat", vbCritical, "3DMacro")
        End Select
    End Sub
    ''' <summary>
    ''' CurrentFormat is set before the controls are filled, so any ValueChanged raised while
    ''' filling writes into p rather than into the previously shown template.
    ''' </summary>
    Sub tShowDetails(ByVal p As TerrainThrustTemplate)
        Dim oldModified As Boolean = ParentFormEditTemplates.Modified
        Me.CurrentFormat = p

        If model.BlockLevel = Model.BlockLevels.None Then
            UpdateModelBlockForTerrainThrusts(model)
        End If

        ' Fills each input from the matching field of p; the read-only result boxes change only
        ' through ShowThrust.
        uch.Assign(p.h, , 6)
        uch0.Assign(p.h0, , 6)
        uchw.Assign(p.hw, , 6)
        ucGamma.Assign(p.Gamma, , 6)
        ucPhi.Assign(p.Phi, , 6)
        UnitsControl1.Assign(p.q, , 6)

        If Not model.BlockLevel = Model.BlockLevels.None Then
            UpdateModelBlockForTerrainThrusts(model)
        End If
    End Sub
    ''' <summary>
    ''' Same pattern in all six input handlers. The parent is flagged modified even when no template
    ''' is shown, the value is written into the template, and ShowThrust recomputes the outputs and
    ''' redraws. CurrentFormat is expected to be a TerrainThrustTemplate, since DirectCast throws
    ''' otherwise.
    ''' </summary>
    Private Sub ucPhi_ValueChanged() Handles ucPhi.ValueChanged
        If ParentFormEditTemplates IsNot Nothing Then ParentFormEditTemplates.Modified = True
        If CurrentFormat Is Nothing Then Exit Sub
        DirectCast(CurrentFormat, TerrainThrustTemplate).Phi = ucPhi.GetValue
        ShowThrust()
    End Sub

    Private Sub ucGamma_ValueChanged() Handles ucGamma.ValueChanged
        If ParentFormEditTemplates IsNot Nothing Then ParentFormEditTemplates.Modified = True
        If CurrentFormat Is Nothing Then Exit Sub
        DirectCast(CurrentFormat, TerrainThrustTemplate).Gamma = ucGamma.GetValue
        ShowThrust()
    End Sub

    Private Sub uch_ValueChanged() Handles uch.ValueChanged
        If ParentFormEditTemplates IsNot Nothing Then ParentFormEditTemplates.Modified = True
        If CurrentFormat Is Nothing Then Exit Sub
        DirectCast(CurrentFormat, TerrainThrustTemplate).h = uch.GetValue
        ShowThrust()
    End Sub

    Private Sub uch0_ValueChanged() Handles uch0.ValueChanged
        If ParentFormEditTemplates IsNot Nothing Then ParentFormEditTemplates.Modified = True
        If CurrentFormat Is Nothing Then Exit Sub
        DirectCast(CurrentFormat, TerrainThrustTemplate).h0 = uch0.GetValue
        ShowThrust()
    End Sub

    Private Sub unitscontrol1_ValueChanged() Handles UnitsControl1.ValueChanged
        If ParentFormEditTemplates IsNot Nothing Then ParentFormEditTemplates.Modified = True
        If CurrentFormat Is Nothing Then Exit Sub
        DirectCast(CurrentFormat, TerrainThrustTemplate).q = UnitsControl1.GetValue
        ShowThrust()
    End Sub

    Private Sub uchw_ValueChanged() Handles uchw.ValueChanged
        If ParentFormEditTemplates IsNot Nothing Then ParentFormEditTemplates.Modified = True
        If CurrentFormat Is Nothing Then Exit Sub
        DirectCast(CurrentFormat, TerrainThrustTemplate).hw = uchw.GetValue
        ShowThrust()
    End Sub

    ''' <summary>
    ''' S1, Sw and Stot are read after the handler has stored the new input, so the outputs reflect
    ''' the edit. Refresh forces PictureBox1_Paint to run at once with the same values.
    ''' </summary>
    Private Sub ShowThrust()
        ucS1.Assign(DirectCast(CurrentFormat, TerrainThrustTemplate).S1, , 6)
        ucAcqua.Assign(DirectCast(CurrentFormat, TerrainThrustTemplate).Sw, , 6)
        ucStot.Assign(DirectCast(CurrentFormat, TerrainThrustTemplate).Stot, , 6)
        PictureBox1.Refresh()
    End Sub

    ''' <summary>
    ''' Nothing is drawn while CurrentFormat does not hold a TerrainThrustTemplate.
    ''' </summary>
    Private Sub PictureBox1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBox1.Paint
        If TryCast(CurrentFormat, TerrainThrustTemplate) Is Nothing Then Exit Sub

        ' Flips the y axis. Transforms prepend by default, so a point is first shifted by Height
        ' minus 10 and then mirrored, giving pixel y = Height - 10 - y: level 0 sits 10 pixels
        ' above the bottom edge and larger heights go up.
        e.Graphics.ScaleTransform(1.0F, -1.0F)
        e.Graphics.TranslateTransform(0, 0 - PictureBox1.Height + 10)
        ' Shrinks the drawing only when h is large. With Height 200, h 100 gives 200/100*0.8 =
        ' 1.6, capped at 1, while h 400 gives 0.4. Heights are drawn in model units, and x
        ' positions computed from Width are scaled by the same factor.
        Dim f As Single = BaseLyr.UtilBase.Min(1, PictureBox1.Height / (DirectCast(CurrentFormat, TerrainThrustTemplate).h) * 0.8)
        e.Graphics.ScaleTransform(f, f)
        ' Clear paints the whole surface regardless of the transforms just set.
        e.Graphics.Clear(System.Drawing.Color.SkyBlue)

        ' b is the wall strip width. The wall's left face x2 lies 40 units from the right edge,
        ' the soil spans from x1 to x2, and the block above h starts at x2a.
        Dim b As Single = 30
        Dim x2 As Single = PictureBox1.Width - b - 10
        Dim x1 As Single = 0
        Dim x1b As Single = x2
        Dim x2a As Single = 10

        ' Lighter layer between hw and h and darker layer between h0 and hw, both ending at the
        ' wall face; gray lines then mark the three levels.
        e.Graphics.FillRectangle(Brushes.BurlyWood, x1, DirectCast(CurrentFormat, TerrainThrustTemplate).hw, x1b - x1, DirectCast(CurrentFormat, TerrainThrustTemplate).h - DirectCast(CurrentFormat, TerrainThrustTemplate).hw)
        e.Graphics.FillRectangle(Brushes.SaddleBrown, x1, DirectCast(CurrentFormat, TerrainThrustTemplate).h0, x1b - x1, DirectCast(CurrentFormat, TerrainThrustTemplate).hw - DirectCast(CurrentFormat, TerrainThrustTemplate).h0)
        e.Graphics.DrawLine(Pens.Gray, x1, DirectCast(CurrentFormat, TerrainThrustTemplate).h0, x1b, DirectCast(CurrentFormat, TerrainThrustTemplate).h0)
        e.Graphics.DrawLine(Pens.Gray, x1, DirectCast(CurrentFormat, TerrainThrustTemplate).hw, x1b, DirectCast(CurrentFormat, TerrainThrustTemplate).hw)
        e.Graphics.DrawLine(Pens.Gray, x1, DirectCast(CurrentFormat, TerrainThrustTemplate).h, x1b, DirectCast(CurrentFormat, TerrainThrustTemplate).h)

        ' Wall strip from h0 up to h, outlined in black.
        e.Graphics.FillRectangle(Brushes.Orange, x2, DirectCast(CurrentFormat, TerrainThrustTemplate).h0, b, DirectCast(CurrentFormat, TerrainThrustTemplate).h - DirectCast(CurrentFormat, TerrainThrustTemplate).h0)
        e.Graphics.DrawRectangle(Pens.Black, x2, DirectCast(CurrentFormat, TerrainThrustTemplate).h0, b, DirectCast(CurrentFormat, TerrainThrustTemplate).h - DirectCast(CurrentFormat, TerrainThrustTemplate).h0)

        ' Block drawn between x2a and the wall face, from h up to EffectiveH; its height is the
        ' amount by which EffectiveH exceeds h.
        e.Graphics.FillRectangle(Brushes.Yellow, x2a, DirectCast(CurrentFormat, TerrainThrustTemplate).h, x2 - x2a, DirectCast(CurrentFormat, TerrainThrustTemplate).EffectiveH - DirectCast(CurrentFormat, TerrainThrustTemplate).h)
        e.Graphics.DrawRectangle(Pens.Black, x2a, DirectCast(CurrentFormat, TerrainThrustTemplate).h, x2 - x2a, DirectCast(CurrentFormat, TerrainThrustTemplate).EffectiveH - DirectCast(CurrentFormat, TerrainThrustTemplate).h)

        Dim k As Single = 100000 'così non diventa eccessivamente lungo
        ' Pressures become horizontal lengths measured leftward from the wall face. For example, a
        ' pressure of 0.0003 becomes 30 units.
        Dim pt As Single = DirectCast(CurrentFormat, TerrainThrustTemplate).pressureTop() * k
        Dim pw As Single = DirectCast(CurrentFormat, TerrainThrustTemplate).pressureWater() * k
        Dim pb As Single = DirectCast(CurrentFormat, TerrainThrustTemplate).pressureBottom() * k
        Dim poTerrain(3) As PointF
        ' The lower quadrilateral spans h0 to hw, with width pb at the base and pw at the water
        ' level. The upper one spans hw to h with widths pw and pt, so the two share the edge at
        ' hw.
        poTerrain(0) = New PointF(x2 - pb, DirectCast(CurrentFormat, TerrainThrustTemplate).h0)
        poTerrain(1) = New PointF(x2, DirectCast(CurrentFormat, TerrainThrustTemplate).h0)
        poTerrain(2) = New PointF(x2, DirectCast(CurrentFormat, TerrainThrustTemplate).hw)
        poTerrain(3) = New PointF(x2 - pw, DirectCast(CurrentFormat, TerrainThrustTemplate).hw)

        Dim poEarth(3) As PointF
        poEarth(0) = New PointF(x2 - pt, DirectCast(CurrentFormat, TerrainThrustTemplate).h)
        poEarth(1) = New PointF(x2, DirectCast(CurrentFormat, TerrainThrustTemplate).h)
        poEarth(2) = New PointF(x2, DirectCast(CurrentFormat, TerrainThrustTemplate).hw)
        poEarth(3) = New PointF(x2 - pw, DirectCast(CurrentFormat, TerrainThrustTemplate).hw)

        ' Alpha 50 keeps both diagrams translucent so the soil layers stay visible beneath them;
        ' Using disposes both brushes.
        Using brTerrain As New SolidBrush(Color.FromArgb(50, Color.Orange)), brEarth As New SolidBrush(Color.FromArgb(50, Color.Red))
            e.Graphics.FillPolygon(brTerrain, poTerrain)
            e.Graphics.FillPolygon(brEarth, poEarth)
        End Using
        ' Outline: the wall face from h0 to h, then the pressure profile from pt at the top
        ' through pw to pb at the base.
        e.Graphics.DrawLine(Pens.Black, x2, DirectCast(CurrentFormat, TerrainThrustTemplate).h0, x2, DirectCast(CurrentFormat, TerrainThrustTemplate).h)
        e.Graphics.DrawLine(Pens.Black, x2 - pt, DirectCast(CurrentFormat, TerrainThrustTemplate).h, x2 - pw, DirectCast(CurrentFormat, TerrainThrustTemplate).hw)
        e.Graphics.DrawLine(Pens.Black, x2 - pw, DirectCast(CurrentFormat, TerrainThrustTemplate).hw, x2 - pb, DirectCast(CurrentFormat, TerrainThrustTemplate).h0)


    End Sub

    ''' <summary>
    ''' Empty Load handlers; these controls are set up in Prepare.
    ''' </summary>
    Private Sub ucS1_Load(sender As Object, e As EventArgs) Handles ucS1.Load

    End Sub

    Private Sub UnitsControl1_Load(sender As Object, e As EventArgs) Handles UnitsControl1.Load

    End Sub
End Class
