''' <summary>
''' Drop-down button that lets the user pick one of the model's unit sets, optionally with a default
''' entry that stands for no unit set. Prepare fills the menu and sets the starting choice.
''' ClickOnUnit handles a menu choice and SetUnits sets the choice from code. Each menu item keeps
''' its UnitSet in Tag, and the default item's Tag is Nothing. Every change raises UnitsClick with
''' the new units, where Nothing means default. A menu click first raises UnitsJustClick with the
''' previous units.
''' </summary>
Public Class SimpleUnitsControl

    Public Event UnitsJustClick(ByVal PrevUnits As BaseLyr.UnitSet)
    Public Event UnitsClick(ByVal NewUnits As BaseLyr.UnitSet)

    ''' <summary>
    ''' One shared handler delegate is attached to every menu item, so all choices go through
    ''' ClickOnUnit.
    ''' </summary>
    Public evtUnitClick As EventHandler = AddressOf ClickOnUnit

    Public model As Model
    Public CurrentUnits As BaseLyr.UnitSet
    Public Figure As BaseLyr.DimensionalFigure
    Public HasDefault As Boolean
    Private DefaultString As String

    Private color As System.Drawing.Color
    Public Sub Prepare(ByVal m As Model, ByVal Fig As BaseLyr.DimensionalFigure, Optional ByVal HasDefault_ As Boolean = False)
        DefaultString = lang3dm.Language.GetFromDictionary("SimpleUnitsControl", "SimpleUnitsControl_Msg001")

        Me.ToolStrip1.Renderer = New UnitsControlToolStripRenderer

        Dim t As String
        Dim it As ToolStripMenuItem

        If ThemeManagementUI.ColorManagement.ApplyCustomTheme Then
            ThemeManagementUI.ColorManagement.ApplyThemeToControl(Me, False, False)

            Dim Theme As ThemeManagementUI.Theme = ThemeManagementUI.ColorManagement.Theme

            With ToolStripDropDownButton1
                .ImageTransparentColor = Nothing
                .Image = Theme.UnitadiMis_Icon_16
            End With
        End If

        model = m
        HasDefault = HasDefault_
        Figure = Fig
        ' The starting choice is the model's current unit set, unless HasDefault replaces it
        ' further down.
        CurrentUnits = model.CurrentUnits

        With ToolStripDropDownButton1
            If Figure Is Nothing Then
                .Text = CurrentUnits.GetSymbol
            Else
                .Text = Figure.UnitText(CurrentUnits, False, False, False, 1)
            End If

            ' The menu is cleared first, so calling Prepare again rebuilds it instead of adding
            ' items twice.
            .DropDownItems.Clear()

            If HasDefault Then
                it = .DropDownItems.Add(DefaultString, .Image, evtUnitClick)
                it.ImageTransparentColor = .ImageTransparentColor
                it.ImageScaling = .ImageScaling
                it.Tag = Nothing
            End If

            For Each u As BaseLyr.UnitSet In model.UnitSets
                ' When a figure is given, unit sets that give the same text for that figure are
                ' listed only once. The first one wins, and the check also compares against the
                ' default entry.
                If Not Figure Is Nothing Then
                    t = Figure.UnitText(u, False, False, False, 1)
                    Dim gi As ToolStripMenuItem
                    For Each gi In ToolStripDropDownButton1.DropDownItems
                        If gi.Text = t Then GoTo NextUnit
                    Next
                Else
                    t = u.GetSymbol
                End If
                it = .DropDownItems.Add(t, .Image, evtUnitClick)
                it.ImageTransparentColor = .ImageTransparentColor
                it.ImageScaling = .ImageScaling
                it.Tag = u
NextUnit:
            Next


            ' With a default entry, the control always starts on the default and tells listeners
            ' at once by raising UnitsClick with Nothing.
            If HasDefault Then
                CurrentUnits = Nothing
                .Text = DefaultString
                RaiseEvent UnitsClick(CurrentUnits)
            End If
        End With
    End Sub

    ''' <summary>
    ''' These helpers call Prepare with a fixed dimensional figure and no default entry.
    ''' </summary>
    Public Sub PrepareForce(ByVal model As Model)
        Prepare(model, BaseLyr.DimensionalFiguresLibrary.dfForce)
    End Sub

    Public Sub PrepareForcePerSurface(ByVal model As Model)
        Prepare(model, BaseLyr.DimensionalFiguresLibrary.dfForcePerSurface)
    End Sub

    Public Sub PrepareForcePerLen(ByVal model As Model)
        Prepare(model, BaseLyr.DimensionalFiguresLibrary.dfForcePerLen)
    End Sub

    Public Sub PrepareMass(ByVal model As Model)
        Prepare(model, BaseLyr.DimensionalFiguresLibrary.dfMass)
    End Sub

    Public Sub PrepareTime(ByVal model As Model)
        Prepare(model, BaseLyr.DimensionalFiguresLibrary.dfTime)
    End Sub

    Public Sub PrepareLen(ByVal model As Model)
        Prepare(model, BaseLyr.DimensionalFiguresLibrary.dfLen)
    End Sub

    Private Sub ClickOnUnit(ByVal sender As Object, ByVal e As EventArgs)
        RaiseEvent UnitsJustClick(CurrentUnits)

        Dim it As ToolStripMenuItem = DirectCast(sender, ToolStripMenuItem)

        ' A Tag of Nothing is valid only for the default entry. Without HasDefault it raises
        ' runtime error 200.
        If it.Tag Is Nothing Then
            If Not HasDefault Then
                Error 200
            Else
                CurrentUnits = Nothing
                ToolStripDropDownButton1.Text = DefaultString
            End If
        Else
            CurrentUnits = DirectCast(it.Tag, BaseLyr.UnitSet)

            If Figure Is Nothing Then
                ToolStripDropDownButton1.Text = CurrentUnits.GetSymbol
            Else
                ToolStripDropDownButton1.Text = Figure.UnitText(CurrentUnits, False, False, False, 1)
            End If
        End If

        RaiseEvent UnitsClick(CurrentUnits)
    End Sub


    ''' <summary>
    ''' Nothing shows the default text even when HasDefault is False. UnitsClick is raised even if
    ''' the units did not change.
    ''' </summary>
    Public Sub SetUnits(u As BaseLyr.UnitSet)
        CurrentUnits = u

        If CurrentUnits Is Nothing Then
            ToolStripDropDownButton1.Text = DefaultString
        Else
            If Figure Is Nothing Then
                ToolStripDropDownButton1.Text = CurrentUnits.GetSymbol
            Else
                ToolStripDropDownButton1.Text = Figure.UnitText(CurrentUnits, False, False, False, 1)
            End If
        End If

        RaiseEvent UnitsClick(CurrentUnits)
    End Sub


    Private Sub ToolStripDropDownButton1_MouseEnter(sender As Object, e As EventArgs) Handles ToolStripDropDownButton1.MouseEnter
        ' Tag records whether the mouse is over the button. Invalidate makes the button repaint so
        ' the renderer can draw that state.
        ToolStripDropDownButton1.Tag = True
        ToolStripDropDownButton1.Invalidate()
    End Sub

    Private Sub ToolStripDropDownButton1_MouseLeave(sender As Object, e As EventArgs) Handles ToolStripDropDownButton1.MouseLeave
        ToolStripDropDownButton1.Tag = False
        ToolStripDropDownButton1.Invalidate()
    End Sub

End Class
