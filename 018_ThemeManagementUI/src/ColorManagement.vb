' Recolours Windows Forms control trees from one shared Theme object and swaps the application's
' custom cursors and filter images to match it. Each ApplyThemeTo routine asks the recursive
' GetControl for descendants of one exact control type and sets colours, borders or a renderer on
' them, and ApplyThemeToControl runs all of them over a single root. Tool strips, menu strips and
' status strips all go through SetToolStripTheme, which walks their items and up to three levels
' of drop-down items. Every entry point first checks the shared ApplyCustomTheme flag. A new theme
' is installed with setNewTheme and only reaches controls and cursors when the apply routines and
' ChangeCursors are called again.
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Linq
Imports System.Xml

Public Class ColorManagement

    ''' <summary>
    ''' Master switch read at the top of every public routine; when False no control, strip or
    ''' cursor is touched and GetImageViewFilter returns Nothing.
    ''' </summary>
    Public Shared ApplyCustomTheme As Boolean = True


    Public Shared XMLSETTING As XmlDocument

    ''' <summary>
    ''' Shared source of colours, cursors and filter images. Every routine reads it at call time, so
    ''' replacing it changes nothing on screen until the routines run again.
    ''' </summary>
    Public Shared Theme As New Theme


    ''' <summary>
    ''' Keys accepted by GetImageViewFilter, each mapped one to one to the Filter_ image of the same
    ''' suffix on Theme.
    ''' </summary>
    Public Enum FilterImageView
        LineeGuida
        LineeDiPianta
        Travi
        Pilastri
        Ammorsamenti
        Fondazioni
        Solai
        Opening
        Catene
        Maschi
        Fasce
    End Enum


    ''' <summary>
    ''' Copies each cursor of the current Theme into the matching shared field of CustomCursors.
    ''' Call it after setNewTheme, because the cursors are read from whichever Theme is installed at
    ''' that moment.
    ''' </summary>
    Public Shared Sub ChangeCursors()




        CustomCursors.CursorHand = Theme._cursorHand
        CustomCursors.CursorRotatePlan = Theme._cursorRotatePlan
        CustomCursors.CursorRotatePlanH = Theme._cursorRotatePlanH
        CustomCursors.CursorRotateOutPlan = Theme._cursorRotateOutPlan
        CustomCursors.CursorRotateOutPlanH = Theme._cursorRotateOutPlanH
        CustomCursors.CursorZoom = Theme._cursorZoom

        CustomCursors.CursorDraw = Theme._cursorDraw
        CustomCursors.CursorDrawPlanLine = Theme._cursorDrawPlanLine
        CustomCursors.CursorDrawFloorRectangle = Theme._cursorDrawFloorRectangle
        CustomCursors.CursorDrawPlanLineRectangle = Theme._cursorDrawPlanLineRectangle
        CustomCursors.CursorDrawFloorPolygon = Theme._cursorDrawFloorPolygon
        CustomCursors.CursorDrawFloorPick = Theme._cursorDrawFloorPick
        CustomCursors.CursorPasteFormatWait = Theme._cursorPasteFormatWait
        CustomCursors.CursorPasteFormat = Theme._cursorPasteFormat

        CustomCursors.CursorDraw2 = Theme._cursorDraw2
        CustomCursors.CursorDrawPlanLine2 = Theme._cursorDrawPlanLine2
        CustomCursors.CursorDrawFloorRectangle2 = Theme._cursorDrawFloorRectangle2
        CustomCursors.CursorDrawPlanLineRectangle2 = Theme._cursorDrawPlanLineRectangle2
        CustomCursors.CursorDrawFloorPolygon2 = Theme._cursorDrawFloorPolygon2
        CustomCursors.CursorDrawFloorPick2 = Theme._cursorDrawFloorPick2
        CustomCursors.CursorDrawOpening = Theme._cursorDrawOpening

    End Sub

    ''' <summary>
    ''' Only replaces the shared Theme reference; already themed controls and CustomCursors keep
    ''' their old values until ApplyThemeToControl and ChangeCursors are run again.
    ''' </summary>
    Public Shared Sub setNewTheme(ByRef newTheme As Theme)
        Theme = newTheme
    End Sub


    ''' <summary>
    ''' Recursively collects every descendant of _control, not _control itself, whose runtime type
    ''' equals type exactly, so subclasses are skipped: asking for Panel does not return a
    ''' FlowLayoutPanel, SplitterPanel or TabPage. Deeper descendants come before direct children.
    ''' For example, a Form holding a Panel that holds a Button gives Button and then Panel before
    ''' filtering.
    ''' </summary>
    Public Shared Function GetControl(ByVal _control As Control, ByVal type As Type) As IEnumerable(Of Control)
        Return (From ctrl In _control.Controls.Cast(Of Control).SelectMany(Function(c As Control) GetControl(c, type)).Concat(_control.Controls.Cast(Of Control))
                Where ctrl.GetType Is type)
    End Function


    ''' <summary>
    ''' Only the four edge panels take the theme background; the content panel just gets a single
    ''' border and keeps its colours.
    ''' </summary>
    Public Shared Sub ApplyThemeToToolStripContainer(ByRef uc As Control)

        If ApplyCustomTheme = True Then

            Dim controls As IEnumerable(Of Control) = GetControl(uc, GetType(ToolStripContainer))
            For Each ctrl As ToolStripContainer In controls
                ctrl.ContentPanel.BorderStyle = BorderStyle.FixedSingle
                ctrl.TopToolStripPanel.BackColor = Theme.Background()
                ctrl.BottomToolStripPanel.BackColor = Theme.Background()
                ctrl.LeftToolStripPanel.BackColor = Theme.Background()
                ctrl.RightToolStripPanel.BackColor = Theme.Background()
            Next

        End If

    End Sub
    Public Shared Sub ApplyThemeToToolStrip(ByRef uc As Control)
        If ApplyCustomTheme = True Then

            ' Exact type match means MenuStrip and StatusStrip, which derive from ToolStrip, are
            ' not returned here and need their own routines.
            Dim controls As IEnumerable(Of Control) = GetControl(uc, GetType(ToolStrip))


            For Each ctrl As ToolStrip In controls
                SetToolStripTheme(ctrl)
            Next

        End If

    End Sub


    ''' <summary>
    ''' A transparent background lets the already themed parent colour show through instead of
    ''' painting the panel itself.
    ''' </summary>
    Public Shared Sub ApplyThemeToPanel(ByRef uc As Control)

        If ApplyCustomTheme = True Then

            Dim controls As IEnumerable(Of Control) = GetControl(uc, GetType(Panel))
            For Each ctrl As Panel In controls
                ctrl.BorderStyle = BorderStyle.FixedSingle
                ctrl.BackColor = Color.Transparent
                ctrl.ForeColor = Theme.Foreground()
            Next

        End If

    End Sub


    Public Shared Sub ApplyThemeToTableLayoutPanel(ByRef uc As Control)
        If ApplyCustomTheme = True Then


            Dim controls As IEnumerable(Of Control) = GetControl(uc, GetType(TableLayoutPanel))
            For Each ctrl As TableLayoutPanel In controls
                ctrl.BorderStyle = BorderStyle.FixedSingle
                ctrl.BackColor = Color.Transparent
                ctrl.ForeColor = Theme.Foreground()
            Next


        End If

    End Sub

    ''' <summary>
    ''' The link colour is a fixed value rather than one taken from Theme, so it does not change
    ''' when the theme does.
    ''' </summary>
    Public Shared Sub ApplyThemeToLinkLabel(ByRef uc As Control)

        If ApplyCustomTheme = True Then

            Dim controls As IEnumerable(Of Control) = GetControl(uc, GetType(LinkLabel))
            For Each ctrl As LinkLabel In controls

                ctrl.LinkColor = Color.Aquamarine

            Next

        End If

    End Sub


    ''' <summary>
    ''' WinForms draws FlatAppearance.BorderColor only when FlatStyle is Flat, so the border colour
    ''' has an effect only if Theme supplies that style.
    ''' </summary>
    Public Shared Sub ApplyThemeToButton(ByRef uc As Control)

        If ApplyCustomTheme = True Then

            Dim controls As IEnumerable(Of Control) = GetControl(uc, GetType(Button))
            For Each ctrl As Button In controls
                ctrl.FlatAppearance.BorderColor = Theme.ButtonBorderColor
                ctrl.FlatStyle = Theme.ButtonSlyle
                ctrl.BackColor = Theme.ButtonBackground
                ctrl.ForeColor = Theme.ButtonForeground
            Next

        End If

    End Sub

    Public Shared Sub ApplyThemeToRadioButton(ByRef uc As Control)
        If ApplyCustomTheme = True Then

            Dim controls As IEnumerable(Of Control) = GetControl(uc, GetType(RadioButton))
            For Each ctrl As RadioButton In controls
                ctrl.ForeColor = Theme.Foreground
                ctrl.BackColor = Color.Transparent
            Next

        End If

    End Sub

    ''' <summary>
    ''' Each SplitContainer loses its border, and both of its panels take the theme background and
    ''' foreground. Those panels are SplitterPanel instances, which the Panel routine skips because
    ''' it matches exact types.
    ''' </summary>
    Public Shared Sub ApplyThemeToSplitterPanel(ByRef uc As Control)

        If ApplyCustomTheme = True Then

            Dim controls As IEnumerable(Of Control) = GetControl(uc, GetType(SplitContainer))
            For Each ctrl As SplitContainer In controls

                ctrl.BorderStyle = BorderStyle.None

                Dim p1 As SplitterPanel = ctrl.Panel1
                Dim p2 As SplitterPanel = ctrl.Panel2
                p1.BackColor = Theme.Background()
                p1.ForeColor = Theme.Foreground()
                p2.BackColor = Theme.Background()
                p2.ForeColor = Theme.Foreground()
            Next

        End If

    End Sub

    ''' <summary>
    ''' StatusStrip is matched as an exact type and then handled by the shared tool strip routine.
    ''' </summary>
    Public Shared Sub ApplyThemeToStatusStrip(ByRef uc As Control)
        If ApplyCustomTheme = True Then

            Dim controls As IEnumerable(Of Control) = GetControl(uc, GetType(StatusStrip))
            For Each ctrl As StatusStrip In controls
                SetToolStripTheme(ctrl)


            Next


        End If

    End Sub

    ''' <summary>
    ''' MenuStrip needs its own pass because GetControl does not return it when asked for ToolStrip.
    ''' </summary>
    Public Shared Sub ApplyThemeToMenuStrip(ByRef uc As Control)
        If ApplyCustomTheme = True Then

            Dim controls As IEnumerable(Of Control) = GetControl(uc, GetType(MenuStrip))
            For Each ctrl As MenuStrip In controls
                SetToolStripTheme(ctrl)


            Next


        End If

    End Sub

    ''' <summary>
    ''' A label inside a TableLayoutPanel, directly or two or three levels up, keeps its background
    ''' and gets Foreground if bold, else AltForeground. Any other label becomes transparent with
    ''' Foreground. LinkLabel is a different exact type and is not affected here.
    ''' </summary>
    Public Shared Sub ApplyThemeToLabel(ByRef uc As Control)

        If ApplyCustomTheme = True Then

            Dim controls As IEnumerable(Of Control) = GetControl(uc, GetType(Label))
            For Each ctrl As Label In controls

                If TypeOf ctrl.Parent Is TableLayoutPanel Then
                    ctrl.ForeColor = If(ctrl.Font.Bold, Theme.Foreground(), Theme.AltForeground())
                Else
                    ' The Parent.Parent null test guards the great-grandparent lookup. For
                    ' example, a non-bold label in a Panel inside a TableLayoutPanel matches the
                    ' grandparent test and gets AltForeground.
                    If ctrl.Parent IsNot Nothing AndAlso (TypeOf ctrl.Parent.Parent Is TableLayoutPanel OrElse (ctrl.Parent.Parent IsNot Nothing AndAlso TypeOf ctrl.Parent.Parent.Parent Is TableLayoutPanel)) Then
                        ctrl.ForeColor = If(ctrl.Font.Bold, Theme.Foreground(), Theme.AltForeground())
                        If ctrl.Parent.Parent IsNot Nothing AndAlso TypeOf ctrl.Parent.Parent.Parent Is TableLayoutPanel Then
                            ctrl.ForeColor = If(ctrl.Font.Bold, Theme.Foreground(), Theme.AltForeground())
                        End If
                    Else
                        ctrl.BackColor = Color.Transparent
                        ctrl.ForeColor = Theme.Foreground()
                    End If
                End If

            Next

        End If

    End Sub

    ''' <summary>
    ''' Styles this one ListView, not its descendants. With alternativeColor, rows are striped by
    ''' index: even rows get Background and odd rows get AltBackground. Items added later keep
    ''' default colours until the routine runs again, and skip lets a caller keep its own colours.
    ''' </summary>
    Public Shared Sub ApplyThemeToListView(ByRef uc As Windows.Forms.ListView, Optional alternativeColor As Boolean = True, Optional skip As Boolean = False)

        If ApplyCustomTheme = True AndAlso skip = False Then

            uc.BackColor = Theme.Background()
            uc.ForeColor = Theme.Foreground
            If alternativeColor Then

                For i As Integer = 0 To uc.Items.Count - 1
                    uc.Items(i).ForeColor = Theme.Foreground
                    If i Mod 2 = 0 Then
                        uc.Items(i).BackColor = Theme.Background()
                    Else
                        uc.Items(i).BackColor = Theme.AltBackground()
                    End If
                Next
            End If

        End If

    End Sub

    ''' <summary>
    ''' Overload taking a container. It stripes every ListView found below uc the same way; for
    ''' three items, rows 0 and 2 get Background and row 1 gets AltBackground, and an empty list
    ''' only gets the control colours.
    ''' </summary>
    Public Shared Sub ApplyThemeToListView(ByRef uc As Control, Optional alternativeColor As Boolean = True, Optional skip As Boolean = False)

        If ApplyCustomTheme = True AndAlso skip = False Then

            Dim controls As IEnumerable(Of Control) = GetControl(uc, GetType(ListView))
            For Each ctrl As ListView In controls
                ctrl.BackColor = Theme.Background()
                ctrl.ForeColor = Theme.Foreground()
                If alternativeColor Then
                    For i As Integer = 0 To ctrl.Items.Count - 1
                        ctrl.Items(i).ForeColor = Theme.Foreground
                        If i Mod 2 = 0 Then
                            ctrl.Items(i).BackColor = Theme.Background()
                        Else
                            ctrl.Items(i).BackColor = Theme.AltBackground()
                        End If
                    Next
                End If
            Next


        End If

    End Sub

    ''' <summary>
    ''' Tree views use the BackgroundBox colour rather than the plain background.
    ''' </summary>
    Public Shared Sub ApplyThemeToTreeView(ByRef uc As Control)

        If ApplyCustomTheme = True Then
            Dim controls As IEnumerable(Of Control) = GetControl(uc, GetType(TreeView))
            For Each ctrl As TreeView In controls
                ctrl.BackColor = Theme.BackgroundBox()
                ctrl.ForeColor = Theme.Foreground()
            Next


        End If
    End Sub

    ''' <summary>
    ''' CheckedListBox derives from ListBox but needs its own pass because GetControl matches exact
    ''' types.
    ''' </summary>
    Public Shared Sub ApplyThemeToCheckedListBox(ByRef uc As Control)

        If ApplyCustomTheme = True Then
            Dim controls As IEnumerable(Of Control) = GetControl(uc, GetType(CheckedListBox))
            For Each ctrl As CheckedListBox In controls
                ctrl.BackColor = Theme.Background()
                ctrl.ForeColor = Theme.Foreground()
            Next


        End If

    End Sub

    Public Shared Sub ApplyThemeToListBox(ByRef uc As Control)

        If ApplyCustomTheme = True Then
            Dim controls As IEnumerable(Of Control) = GetControl(uc, GetType(ListBox))
            For Each ctrl As ListBox In controls
                ctrl.BackColor = Theme.Background()
                ctrl.ForeColor = Theme.Foreground()
            Next


        End If

    End Sub



    ''' <summary>
    ''' Unlike Panel and TableLayoutPanel, which become transparent, a FlowLayoutPanel is painted
    ''' with the theme background.
    ''' </summary>
    Public Shared Sub ApplyThemeToFlowLayoutPanel(ByRef uc As Control)

        If ApplyCustomTheme = True Then

            Dim controls As IEnumerable(Of Control) = GetControl(uc, GetType(FlowLayoutPanel))
            For Each ctrl As FlowLayoutPanel In controls
                ctrl.BackColor = Theme.Background()
                ctrl.ForeColor = Theme.Foreground()
            Next

        End If

    End Sub


    ''' <summary>
    ''' Check boxes drawn as toggle buttons take the full button styling so they match real buttons;
    ''' ordinary check boxes only change text colour.
    ''' </summary>
    Public Shared Sub ApplyThemeToCheckBox(ByRef uc As Control)
        If ApplyCustomTheme = True Then

            Dim controls As IEnumerable(Of Control) = GetControl(uc, GetType(CheckBox))
            For Each ctrl As CheckBox In controls


                If ctrl.Appearance = Appearance.Button Then


                    ctrl.FlatAppearance.BorderColor = Theme.ButtonBorderColor
                    ctrl.FlatStyle = Theme.ButtonSlyle
                    ctrl.BackColor = Theme.ButtonBackground
                    ctrl.ForeColor = Theme.ButtonForeground
                Else
                    ctrl.ForeColor = Theme.Foreground()

                End If
            Next

        End If

    End Sub

    ''' <summary>
    ''' Group boxes become transparent so they show their parent's colour, with themed caption text.
    ''' </summary>
    Public Shared Sub ApplyThemeToGroupBox(ByRef uc As Control)

        If ApplyCustomTheme = True Then
            Dim controls As IEnumerable(Of Control) = GetControl(uc, GetType(GroupBox))
            For Each ctrl As GroupBox In controls
                ctrl.BackColor = Color.Transparent
                ctrl.ForeColor = Theme.Foreground
            Next
        End If

    End Sub


    Public Shared Sub ApplyThemeToTextBox(ByRef uc As Control)

        If ApplyCustomTheme = True Then
            Dim controls As IEnumerable(Of Control) = GetControl(uc, GetType(TextBox))
            For Each ctrl As TextBox In controls
            Next

        End If

    End Sub

    ''' <summary>
    ''' Only the background is set; the track and thumb keep their system drawing.
    ''' </summary>
    Public Shared Sub ApplyThemeToTrackBar(ByRef uc As Control)

        If ApplyCustomTheme = True Then

            Dim controls As IEnumerable(Of Control) = GetControl(uc, GetType(TrackBar))
            For Each ctrl As TrackBar In controls
                ctrl.BackColor = Theme.Background
            Next

        End If

    End Sub


    ''' <summary>
    ''' Themes the pages of each TabControl, while the tab strip itself keeps its colours. TabPage
    ''' is not picked up by the Panel pass because matching is by exact type.
    ''' </summary>
    Public Shared Sub ApplyThemeToTabControl(ByRef uc As Control)

        If ApplyCustomTheme = True Then

            Dim controls As IEnumerable(Of Control) = GetControl(uc, GetType(TabControl))
            For Each c As TabControl In controls

                For Each ctrl As TabPage In c.TabPages
                    ctrl.BackColor = Theme.BackgroundBox
                    ctrl.ForeColor = Theme.Foreground
                Next
            Next

        End If

    End Sub
    ''' <summary>
    ''' Matches only nested controls whose type is exactly Form; the root passed in is never
    ''' included, and Form subclasses are not matched.
    ''' </summary>
    Public Shared Sub ApplyThemeToForm(ByRef uc As Control)

        If ApplyCustomTheme = True Then

            Dim controls As IEnumerable(Of Control) = GetControl(uc, GetType(Form))
            For Each ctrl As Form In controls
                ctrl.BackColor = Theme.Background
                ctrl.ForeColor = Theme.Foreground()
            Next

        End If

    End Sub
    ''' <summary>
    ''' Maps theme colours onto the colour properties exposed by CustomTabControl, using the button
    ''' border colour for its border.
    ''' </summary>
    Public Shared Sub ApplyThemeToCustomTabControl(ByRef uc As Control)

        If ApplyCustomTheme = True Then

            Dim controls As IEnumerable(Of Control) = GetControl(uc, GetType(CustomTabControl))
            For Each ctrl As CustomTabControl In controls
                ctrl.BackgroundColor = Theme.Background()
                ctrl.AlternativeBackGroundColor = Theme.BackgroundBox()
                ctrl.ForegroundColor = Theme.Foreground()
                ctrl.SelectedForegroundColor = Theme.SelectedForeground()
                ctrl.BorderColor = Theme.ButtonBorderColor
            Next

        End If

    End Sub

    ''' <summary>
    ''' Sets colours at all three cell style levels so per-row defaults do not override them. Odd
    ''' rows use AltBackground, and only the selection text colour is changed, so the selection
    ''' highlight keeps its default.
    ''' </summary>
    Public Shared Sub ApplyThemeToDataGridView(ByRef uc As Control, Optional skipDataGridView As Boolean = False)

        If ApplyCustomTheme = True AndAlso skipDataGridView = False Then

            Dim controls As IEnumerable(Of Control) = GetControl(uc, GetType(DataGridView))
            For Each ctrl As DataGridView In controls
                ctrl.BackColor = Theme.BackgroundBox()
                ctrl.GridColor = Theme.ButtonBorderColor
                ctrl.BackgroundColor = Theme.Background
                ctrl.DefaultCellStyle.ForeColor = Theme.Foreground()
                ctrl.DefaultCellStyle.BackColor = Theme.Background()
                ctrl.DefaultCellStyle.SelectionForeColor = Theme.Foreground()
                ctrl.RowsDefaultCellStyle.ForeColor = Theme.Foreground()
                ctrl.RowsDefaultCellStyle.BackColor = Theme.Background()
                ctrl.RowsDefaultCellStyle.SelectionForeColor = Theme.Foreground()
                ctrl.AlternatingRowsDefaultCellStyle.ForeColor = Theme.Foreground()
                ctrl.AlternatingRowsDefaultCellStyle.BackColor = Theme.AltBackground()
                ctrl.AlternatingRowsDefaultCellStyle.SelectionForeColor = Theme.Foreground()
                ctrl.RowHeadersBorderStyle = DataGridViewHeaderBorderStyle.Single
                ctrl.ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.Single
            Next

        End If

    End Sub
    ''' <summary>
    ''' Themes a whole control tree in one call. The root's colours are set directly because
    ''' GetControl never returns the root. The two skip flags let a caller leave grids or list views
    ''' with their own colours.
    ''' </summary>
    Public Shared Sub ApplyThemeToControl(ByRef uc As Control, Optional skipDataGridView As Boolean = False, Optional skipListView As Boolean = False)

        If ApplyCustomTheme = True Then

            uc.BackColor = Theme.Background()
            uc.ForeColor = Theme.Foreground()


            ApplyThemeToForm(uc)
            ApplyThemeToToolStripContainer(uc)
            ApplyThemeToToolStrip(uc)
            ApplyThemeToStatusStrip(uc)
            ApplyThemeToMenuStrip(uc)
            ApplyThemeToPanel(uc)
            ApplyThemeToButton(uc)
            ApplyThemeToSplitterPanel(uc)
            ' Because uc is declared as Control, this call binds to the overload that searches
            ' descendants, not the one for a single ListView.
            ApplyThemeToListView(uc, True, skipListView)
            ApplyThemeToTreeView(uc)
            ApplyThemeToCheckedListBox(uc)
            ApplyThemeToListBox(uc)
            ApplyThemeToGroupBox(uc)
            ApplyThemeToTextBox(uc)
            ApplyThemeToTabControl(uc)
            ApplyThemeToCustomTabControl(uc)
            ApplyThemeToDataGridView(uc, skipDataGridView)
            ApplyThemeToRadioButton(uc)
            ApplyThemeToTrackBar(uc)
            ApplyThemeToLinkLabel(uc)
            ApplyThemeToLabel(uc)
            ApplyThemeToCheckBox(uc)
            ApplyThemeToFlowLayoutPanel(uc)
            ApplyThemeToTableLayoutPanel(uc)

        End If

    End Sub


    ''' <summary>
    ''' A ContextMenuStrip is not part of any Controls collection, so ApplyThemeToControl never
    ''' reaches it and it has to be passed here explicitly. Only its renderer is replaced; its items
    ''' are not recoloured.
    ''' </summary>
    Public Shared Sub ApplyThemeToContextMenu(ByRef context As ContextMenuStrip)

        If ApplyCustomTheme = True Then
            context.RenderMode = ToolStripRenderMode.Professional
            context.Renderer = Theme.ToolStripColorScheme()
        End If

    End Sub

    ''' <summary>
    ''' Declared As Object, so the colour assignments are late-bound and any object with BackColor
    ''' and ForeColor members is accepted.
    ''' </summary>
    Public Shared Sub SetToolStripComboBox(ByRef item As Object)

        If ApplyCustomTheme = True Then
            item.BackColor = Theme.Background()
            item.ForeColor = Theme.Foreground()
        End If

    End Sub


    Public Shared Sub SetToolStripTextBox(ByRef item As Object)
        If ApplyCustomTheme = True Then

        End If

    End Sub

    ''' <summary>
    ''' Colours the item, then walks its drop-down items three levels deep, descending only through
    ''' menu items and drop-down buttons. For example, in File, Export, Format, Option, the walk
    ''' reaches Option but nothing nested below it.
    ''' </summary>
    Public Shared Sub SetToolStripDropDownMenuItemTheme(ByRef item As Object)
        If ApplyCustomTheme Then
            item.BackColor = Theme.Background()
            item.ForeColor = Theme.Foreground()
            For Each dItem In item.DropDownItems
                SetToolStripMenuItemTheme(dItem)
                If (TypeOf dItem Is ToolStripMenuItem OrElse TypeOf dItem Is ToolStripDropDownButton) Then
                    For Each dItem2 In dItem.DropDownItems
                        SetToolStripMenuItemTheme(dItem2)
                        If (TypeOf dItem2 Is ToolStripMenuItem OrElse TypeOf dItem2 Is ToolStripDropDownButton) Then
                            For Each dItem3 In dItem2.DropDownItems
                                SetToolStripMenuItemTheme(dItem3)
                            Next
                        End If
                    Next
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Dispatches on the item's runtime type; menu items get the theme colours, combo boxes and
    ''' text boxes go to their own setters, and any other item type is left as it is.
    ''' </summary>
    Public Shared Sub SetToolStripMenuItemTheme(ByRef item As Object)

        If ApplyCustomTheme = True Then
            If TypeOf item Is ToolStripMenuItem Then
                Dim menuItem As ToolStripMenuItem = item
                menuItem.BackColor = Theme.Background()
                menuItem.ForeColor = Theme.Foreground()
            End If
            If TypeOf item Is ToolStripComboBox Then
                SetToolStripComboBox(item)
            End If
            If TypeOf item Is ToolStripTextBox Then
                SetToolStripTextBox(item)
            End If

        End If

    End Sub

    ''' <summary>
    ''' Accepts any ToolStrip, including MenuStrip and StatusStrip subclasses, and ignores other
    ''' objects. It installs the theme renderer and then colours each item by type.
    ''' ToolStripStatusLabel derives from ToolStripLabel, so status labels take the label branch.
    ''' </summary>
    Public Shared Sub SetToolStripTheme(ByRef strip As Object)

        If ApplyCustomTheme = True Then
            If (TypeOf strip Is ToolStrip Or TypeOf strip Is StatusStrip) Then

                strip.RenderMode = ToolStripRenderMode.Professional
                strip.Renderer = Theme.ToolStripColorScheme()
                strip.BackColor = Theme.Background()
                strip.ForeColor = Theme.Foreground()
                For Each item As Object In strip.Items

                    ' Menu items and drop-down buttons are recursed into so that their drop-down
                    ' lists match the strip.
                    If (TypeOf item Is ToolStripMenuItem OrElse TypeOf item Is ToolStripDropDownButton) Then
                        SetToolStripDropDownMenuItemTheme(item)
                    End If

                    If TypeOf item Is ToolStripSeparator Then
                        Dim separatorItem As ToolStripSeparator = item
                        separatorItem.BackColor = Theme.BackgroundBox()
                    End If

                    ' Transparent buttons let the renderer's strip background show behind them.
                    If TypeOf item Is ToolStripButton Then
                        Dim tsButtonItem As ToolStripButton = item
                        tsButtonItem.BackColor = Color.Transparent
                        tsButtonItem.ForeColor = Theme.Foreground()
                    End If

                    If TypeOf item Is ToolStripLabel Then
                        Dim tsLabelItem As ToolStripLabel = item
                        tsLabelItem.ForeColor = Theme.Foreground()
                        tsLabelItem.LinkColor = Color.Aquamarine
                    End If
                Next

            End If
        End If

    End Sub

    ''' <summary>
    ''' Returns the theme image for the given key. It returns Nothing when ApplyCustomTheme is False
    ''' or when filterView matches no case, for example an integer cast outside the enum, so callers
    ''' must handle Nothing.
    ''' </summary>
    Public Shared Function GetImageViewFilter(ByVal filterView As ColorManagement.FilterImageView) As Image

        If ApplyCustomTheme = True Then

            Select Case filterView
                Case FilterImageView.LineeGuida
                    Return Theme.Filter_LineeGuida
                Case FilterImageView.LineeDiPianta
                    Return Theme.Filter_LineeDiPianta
                Case FilterImageView.Pilastri
                    Return Theme.Filter_Pilastri
                Case FilterImageView.Travi
                    Return Theme.Filter_Travi
                Case FilterImageView.Ammorsamenti
                    Return Theme.Filter_Ammorsamenti
                Case FilterImageView.Fondazioni
                    Return Theme.Filter_Fondazioni
                Case FilterImageView.Solai
                    Return Theme.Filter_Solai
                Case FilterImageView.Opening
                    Return Theme.Filter_Opening
                Case FilterImageView.Catene
                    Return Theme.Filter_Catene
                Case FilterImageView.Maschi
                    Return Theme.Filter_Maschi
                Case FilterImageView.Fasce
                    Return Theme.Filter_Fasce
            End Select

        End If

    End Function

End Class
