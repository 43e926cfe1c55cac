''' <summary>
''' Lets the user lay an evenly spaced grid of guide lines over a chosen width and height and adds
''' those lines to a model. Prepare must run first: it stores the model, plan level, wall and filter
''' context in fields, fills the inputs with defaults and sets the localized captions. Button1_Click
''' reads the inputs and builds the row lines first, then the column lines. Each line goes either to
''' the plan guideline collections or to the wall guideline collection, depending on the stored
''' context. Both buttons dispose the form when they finish.
''' </summary>
Public Class frmSimpleGrid2
    Inherits ThemeManagementUI.FormBase

#Region "attributes"
    Dim model As _3DMCore.Model
    Dim currentLevel As Single
    Dim _preFilterContext As BaseLyr.BaseMain.PreFilterContextEnum
    ''' <summary>
    ''' Used only when the context is not Plan, where each row and column line is tied to this wall.
    ''' </summary>
    Dim _currentWall As _3DMCore.Wall
#End Region
#Region "public methods"
    ''' <summary>
    ''' Both length inputs are assigned 500, both counts start at 1 and the global-line box starts
    ''' checked, so an unchanged form yields lines at offsets 0 and 500 in each direction.
    ''' </summary>
    Public Sub Prepare(m As _3DMCore.Model, level As Single, ByRef wall As _3DMCore.Wall, PreFilterContext As BaseLyr.BaseMain.PreFilterContextEnum)

        model = m
        currentLevel = level
        UnitsControl1.PrepareLen(model, _3DMCore.UnitsControl.ValidationType.Larger, 0.0!, 1.0!, "", Nothing, Nothing)
        UnitsControl2.PrepareLen(model, _3DMCore.UnitsControl.ValidationType.Larger, 0.0!, 1.0!, "", Nothing, Nothing)

        UnitsControl1.Assign(500, True, 6)
        UnitsControl2.Assign(500, True, 6)
        NumericUpDown1.Value = 1
        NumericUpDown2.Value = 1
        CheckBox1.Checked = True
        _preFilterContext = PreFilterContext
        _currentWall = wall
        InitDictionary()
        ThemeManagementUI.ColorManagement.ApplyThemeToControl(Me, False, False)

    End Sub
#End Region
#Region "private methods"
    ''' <summary>
    ''' Captions are looked up in the "frmSimpleGrid" dictionary section by control name, with
    ''' "this" used for the window title.
    ''' </summary>
    Private Sub InitDictionary()
        Button1.Text = lang3dm.Language.GetFromDictionary("frmSimpleGrid", "Button1", "Text", "Controls")
        Button2.Text = lang3dm.Language.GetFromDictionary("frmSimpleGrid", "Button2", "Text", "Controls")
        CheckBox1.Text = lang3dm.Language.GetFromDictionary("frmSimpleGrid", "CheckBox1", "Text", "Controls")
        Label1.Text = lang3dm.Language.GetFromDictionary("frmSimpleGrid", "Label1", "Text", "Controls")
        Label2.Text = lang3dm.Language.GetFromDictionary("frmSimpleGrid", "Label2", "Text", "Controls")
        Label3.Text = lang3dm.Language.GetFromDictionary("frmSimpleGrid", "Label3", "Text", "Controls")
        Label4.Text = lang3dm.Language.GetFromDictionary("frmSimpleGrid", "Label4", "Text", "Controls")
        Me.Text = lang3dm.Language.GetFromDictionary("frmSimpleGrid", "this", "Text", "Controls")
    End Sub
#End Region

#Region "event handlers"
    ''' <summary>
    ''' Closes the form without adding any lines.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Me.Dispose()
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click

        Dim width As Single = UnitsControl1.GetValue(0)
        Dim height As Single = UnitsControl2.GetValue(0)
        Dim columns As Integer = CInt(NumericUpDown1.Value)
        Dim rows As Integer = CInt(NumericUpDown2.Value)
        ' Spacing is the total size divided by the count, so a width of 1000 with 4 columns gives
        ' 250.
        Dim columnSpacing As Single = width / columns
        Dim rowSpacing As Single = height / rows
        Dim g As _3DMCore.TDBGuideLine


        Dim offset As Single = 0
        ' The loop runs rows+1 times so both edges get a line: a height of 500 with 2 rows gives
        ' lines at 0, 250 and 500.
        For i As Integer = 0 To rows
            g = New _3DMCore.TDBGuideLine(model, True, offset, "", False, False)
            g.GlobalLine = CheckBox1.Checked
            g.PlanLevel = currentLevel
            ' Plan lines go to the plan guideline list and also to XGuideLines here, or to
            ' YGuideLines for columns. Otherwise they are tied to the stored wall and go only to
            ' the wall list.
            If _preFilterContext = BaseLyr.BaseMain.PreFilterContextEnum.Plan Then
                model.Elements.PBGuidelines.Add(g, False)
                model.XGuideLines.Add(g, False)
            Else
                g.Wall = _currentWall
                model.Elements.WBGuidelines.Add(g, False)
            End If
            offset += rowSpacing
        Next

        offset = 0
        ' Column lines are created with False where row lines use True, and their offset restarts
        ' from 0.
        For i As Integer = 0 To columns
            g = New _3DMCore.TDBGuideLine(model, False, offset, "", False, False)
            g.GlobalLine = CheckBox1.Checked
            g.PlanLevel = currentLevel
            If _preFilterContext = BaseLyr.BaseMain.PreFilterContextEnum.Plan Then
                model.Elements.PBGuidelines.Add(g, False)
                model.YGuideLines.Add(g, False)
            Else
                g.Wall = _currentWall
                model.Elements.WBGuidelines.Add(g, False)
            End If
            offset += columnSpacing
        Next
        ' Disposing closes the form once every row and column line has been added.
        Me.Dispose()
        End Sub
#End Region

End Class
