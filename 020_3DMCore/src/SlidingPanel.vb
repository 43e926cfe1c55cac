' Shows the pages of a TabControl as a stack of clickable title bars with one page open at a time,
' moving the open page's controls into Panel1. Titles for pages 0 to UpperCount - 1 sit in
' SplitContainer1.Panel1 and the rest sit in SplitContainer2.Panel2, both in index order, so the
' open page is the last upper title. TitleClick moves titles one at a time between the two stacks
' through move_up and move_down, which keep the running Top positions and splitter distances in
' step. prepare builds one lower title per page of TabControl only when both tab controls are set.
' StartSliding rebuilds TabControl's pages from TabControl0.
Imports _3DMCore
Imports System.ComponentModel

Namespace Global._3DMCore
Public Class SlidingPanel
    ''' <summary>
    ''' Height of each title bar and the gap below it; each title placed advances its stack's
    ''' position by H + d, and prepare overwrites both from SmallTitle.
    ''' </summary>
    Public H As Integer = 20
    Public d As Integer = 1
    Public SmallTitle_ As Boolean
    ''' <summary>
    ''' Top of the next title in the upper and lower stacks, which is the stack's title count times
    ''' H + d (three titles at H = 25, d = 1 give 78).
    ''' </summary>
    Public UpperButtonsPosition As Integer
    Public LowerButtonsPosition As Integer
    ''' <summary>
    ''' Count is the total number of titles; UpperCount is how many sit in the upper stack, so
    ''' CurrentPage is UpperCount - 1, which is -1 before any page has been opened.
    ''' </summary>
    Public Count As Integer
    Public UpperCount As Integer
    Dim TabControl_ As TabControl
    Dim TabControl0_ As TabControl
    ''' <summary>
    ''' Index of the page opened on Load; it is ignored unless it is below the number of lower
    ''' titles.
    ''' </summary>
    Public StartingPanel As Integer = 0
    Private Sub SlidingPanel_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        Me.Enabled = False
    End Sub

    Private Sub SlidingPanel_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        prepare()
        If SplitContainer2.Panel2.Controls.Count > 0 Then
            If StartingPanel < SplitContainer2.Panel2.Controls.Count Then
                ' With no page open yet, this moves StartingPanel + 1 titles up; StartingPanel 2
                ' gives three move_up calls and opens page 2.
                TitleClick(SplitContainer2.Panel2.Controls(StartingPanel))
            End If
        End If
    End Sub

    Private Sub prepare()
        If Me.SmallTitle = False Then
            H = 25
            d = 1
        Else
            H = 22
            d = 1
        End If
        ' The counters are reset here, then one lower title is added per page of TabControl, in
        ' page order.
        If TabControl_ IsNot Nothing And TabControl0_ IsNot Nothing Then
            Me.Enabled = True
            Count = 0
            UpperCount = 0
            UpperButtonsPosition = 0
            LowerButtonsPosition = 0
            ' Both splitters are fixed and the title panels are the fixed panels, so the title
            ' areas change height only through the splitter distances set in update_splitters.
            SplitContainer2.IsSplitterFixed = True
            SplitContainer2.FixedPanel = FixedPanel.Panel2
            SplitContainer1.IsSplitterFixed = True
            SplitContainer1.FixedPanel = FixedPanel.Panel1
            For c As Integer = 0 To TabControl_.TabPages.Count - 1
                add(TabControl_.TabPages(c).Text)
            Next
        End If
    End Sub

    <Category("Aspetto")>
    Property SmallTitle() As Boolean
        Get
            Return SmallTitle_
        End Get
        Set(ByVal value As Boolean)
            SmallTitle_ = value
        End Set
    End Property

    <Category("Comportamento")>
    Property TabControl() As TabControl
        Get
            Return TabControl_
        End Get
        Set(ByVal value As TabControl)
            TabControl_ = value
        End Set
    End Property
    <Category("Comportamento")>
    Property TabControl0() As TabControl
        Get
            Return TabControl0_
        End Get
        Set(ByVal value As TabControl)
            TabControl0_ = value
        End Set
    End Property

    Public Sub StartSliding()
        If (Me.TabControl0 IsNot Nothing AndAlso Me.TabControl IsNot Nothing) Then
            ' Me.Parent has to be a SplitterPanel inside a SplitContainer; the second panel of
            ' that container is collapsed.
            CType(CType(Me.Parent, SplitterPanel).Parent, SplitContainer).Panel2Collapsed = True
            TabControl.TabPages.Clear()
            ' TabControl is emptied and rebuilt with one page per TabControl0 page, with the same
            ' text, and each source page's controls are moved into the new page.
            For Each p As TabPage In TabControl0.TabPages
                TabControl.TabPages.Add(p.Text)
                ' Adding a control to another container removes it from its current one, so this
                ' loop, like those in show_panel and hide_panel, runs backwards to keep the
                ' remaining indexes valid.
                For k As Integer = p.Controls.Count - 1 To 0 Step -1
                    Dim ctrl As Control = p.Controls(k)
                    TabControl.TabPages(TabControl.TabPages.Count - 1).Controls.Add(ctrl)
                Next
            Next
        End If
    End Sub

    Private Sub add(name As String)
        add_down(name, Count)
        Count += 1
    End Sub

    ''' <summary>
    ''' Empties Panel1 and moves page i's controls into it; a negative i, meaning no open page, does
    ''' nothing.
    ''' </summary>
    Private Sub show_panel(ByVal i As Integer)
        If i >= 0 Then
            Panel1.Controls.Clear()

            For k As Integer = TabControl_.TabPages(i).Controls.Count - 1 To 0 Step -1
                Dim ctrl As Control = TabControl_.TabPages(i).Controls(k)
                Panel1.Controls.Add(ctrl)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Moves Panel1's controls back into page i, so it has to run while CurrentPage still names the
    ''' page being shown.
    ''' </summary>
    Private Sub hide_panel(ByVal i As Integer)
        If i >= 0 Then
            For k As Integer = Panel1.Controls.Count - 1 To 0 Step -1
                Dim ctrl As Control = Panel1.Controls(k)
                TabControl_.TabPages(i).Controls.Add(ctrl)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Opens the clicked title's page by moving titles between the stacks until bar is the last
    ''' upper title; clicking the already open title does nothing.
    ''' </summary>
    Public Sub TitleClick(ByVal bar As SlidingPanelTitle)
        If bar.Index <> UpperCount - 1 Then
            hide_panel(CurrentPage)
            If bar.Index < UpperCount - 1 Then
                ' Bar is in the upper stack, so UpperCount - bar.Index - 1 titles move down;
                ' UpperCount 4 and bar 1 give two moves and leave UpperCount 2.
                For i As Integer = 1 To UpperCount - bar.Index - 1
                    move_down()
                Next
            Else
                ' Bar is in the lower stack, so bar.Index - UpperCount + 1 titles move up;
                ' UpperCount 2 and bar 3 give two moves and leave UpperCount 4.
                For i As Integer = 0 To bar.Index - UpperCount
                    move_up()
                Next
            End If
            show_panel(CurrentPage)
            ' Every title is re-formatted, because the moves change which title is open and
            ' CopyFrom does not restyle.
            For Each r As SlidingPanelTitle In SplitContainer1.Panel1.Controls
                r.Format()
            Next
            For Each r As SlidingPanelTitle In SplitContainer2.Panel2.Controls
                r.Format()
            Next

            ' On a frmModelSettings form, opening page 5 passes the form's current limit state
            ' back to SetCurrentLimitState.
            If TypeOf Me.ParentForm Is frmModelSettings AndAlso CurrentPage() = 5 Then
                CType(Me.ParentForm, frmModelSettings).SetCurrentLimitState(CType(Me.ParentForm, frmModelSettings).CurrentLimitState)
            End If
        End If
    End Sub

    Public Function IsOpen(ByVal bar As SlidingPanelTitle) As Boolean
        If bar.Index = UpperCount - 1 Then
            Return True
        Else
            Return False
        End If
    End Function

    Public Function CurrentPage() As Integer
        Return UpperCount - 1
    End Function

    ''' <summary>
    ''' Appends a title at the bottom of the lower stack; it does not change Count, which only add
    ''' increments.
    ''' </summary>
    Private Sub add_down(ByVal name As String, ByVal index As Integer)
        Dim bar As New SlidingPanelTitle
        bar.Prepare(name, index, Me)
        bar.Height = H
        bar.Top = LowerButtonsPosition
        bar.Width = Me.ClientRectangle.Width
        LowerButtonsPosition += H + d
        SplitContainer2.Panel2.Controls.Add(bar)
        update_splitters()
    End Sub

    ''' <summary>
    ''' Puts a title at the top of the lower stack without moving controls: names and indexes shift
    ''' down one slot through CopyFrom, the new title is written into slot 0, and the displaced last
    ''' title is re-added at the end.
    ''' </summary>
    Private Sub insert_down(ByVal name As String, ByVal index As Integer)
        If SplitContainer2.Panel2.Controls.Count = 0 Then
            add_down(name, index)
        Else
            Dim temp_name As String = CType(SplitContainer2.Panel2.Controls(SplitContainer2.Panel2.Controls.Count - 1), SlidingPanelTitle).Name
            Dim temp_index As String = CType(SplitContainer2.Panel2.Controls(SplitContainer2.Panel2.Controls.Count - 1), SlidingPanelTitle).Index
            Dim bar As New SlidingPanelTitle
            bar.Prepare(name, index, Me)
            ' Shifting runs from the bottom up, so each slot copies its neighbour before that
            ' neighbour is overwritten.
            For i As Integer = SplitContainer2.Panel2.Controls.Count - 1 To 1 Step -1
                CType(SplitContainer2.Panel2.Controls(i), SlidingPanelTitle).CopyFrom(CType(SplitContainer2.Panel2.Controls(i - 1), SlidingPanelTitle))
            Next
            CType(SplitContainer2.Panel2.Controls(0), SlidingPanelTitle).CopyFrom(bar)
            add_down(temp_name, temp_index)
        End If
    End Sub

    ''' <summary>
    ''' Appends a title to the upper stack and grows that panel to fit; it is the only place where
    ''' UpperCount rises.
    ''' </summary>
    Private Sub add_up(ByVal name As String, ByVal index As Integer)
        Dim bar As New SlidingPanelTitle
        bar.Prepare(name, index, Me)
        bar.Height = H
        bar.Top = UpperButtonsPosition
        bar.Width = Me.ClientRectangle.Width
        UpperButtonsPosition += H + d
        SplitContainer1.Panel1.Controls.Add(bar)
        SplitContainer1.SplitterDistance = UpperButtonsPosition
        UpperCount += 1
    End Sub

    ''' <summary>
    ''' Takes the top lower title, returns its name and index through the ByRef parameters, disposes
    ''' it and moves the remaining lower titles up one slot.
    ''' </summary>
    Private Sub remove_down(ByRef Name As String, ByRef Index As Integer)
        Name = CType(SplitContainer2.Panel2.Controls(0), SlidingPanelTitle).Name
        Index = CType(SplitContainer2.Panel2.Controls(0), SlidingPanelTitle).Index
        Dim removed As Control = SplitContainer2.Panel2.Controls(0)
        SplitContainer2.Panel2.Controls.RemoveAt(0)
        removed.Dispose()
        For Each ctrl As Control In SplitContainer2.Panel2.Controls
            ctrl.Top -= (H + d)
        Next
        LowerButtonsPosition -= (H + d)
        update_splitters()
    End Sub

    ''' <summary>
    ''' Takes the last upper title and returns its name and index before disposing it; UpperCount
    ''' drops only after the splitters are updated.
    ''' </summary>
    Private Sub remove_up(ByRef Name As String, ByRef Index As Integer)
        Name = CType(SplitContainer1.Panel1.Controls(SplitContainer1.Panel1.Controls.Count - 1), SlidingPanelTitle).Name
        Index = CType(SplitContainer1.Panel1.Controls(SplitContainer1.Panel1.Controls.Count - 1), SlidingPanelTitle).Index
        Dim removed As Control = SplitContainer1.Panel1.Controls(SplitContainer1.Panel1.Controls.Count - 1)
        SplitContainer1.Panel1.Controls.RemoveAt(SplitContainer1.Panel1.Controls.Count - 1)
        removed.Dispose()
        UpperButtonsPosition -= (H + d)
        update_splitters()
        UpperCount -= 1
    End Sub

    ''' <summary>
    ''' Moves the first lower title to the end of the upper stack, which opens the next page.
    ''' </summary>
    Private Sub move_up()
        Dim name As String = ""
        Dim index As Integer
        remove_down(name, index)
        add_up(name, index)
        update_collapsed()
    End Sub

    ''' <summary>
    ''' Moves the last upper title to the top of the lower stack, keeping both stacks in index
    ''' order.
    ''' </summary>
    Private Sub move_down()
        Dim name As String = ""
        Dim index As Integer
        remove_up(name, index)
        insert_down(name, index)
        update_collapsed()
    End Sub

    Private Sub update_collapsed()
        ' The lower stack is collapsed once every title is in the upper stack.
        If UpperCount = Count Then
            SplitContainer2.Panel2Collapsed = True
        Else
            SplitContainer2.Panel2Collapsed = False
        End If
    End Sub

    Private Sub update_splitters()
        If UpperButtonsPosition > 0 Then
            SplitContainer1.SplitterDistance = UpperButtonsPosition
        End If
        ' The lower panel is sized to its titles by placing the splitter LowerButtonsPosition plus
        ' the splitter width above the bottom; a value that would not be positive is skipped, as
        ' is an empty upper stack above.
        If SplitContainer2.ClientRectangle.Height - LowerButtonsPosition - SplitContainer2.SplitterWidth > 0 Then
            SplitContainer2.SplitterDistance = SplitContainer2.ClientRectangle.Height - LowerButtonsPosition - SplitContainer2.SplitterWidth
        End If
    End Sub

    Private Sub SlidingPanel_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' Titles are stretched to the control's client width on every resize.
        For Each btn As SlidingPanelTitle In SplitContainer2.Panel2.Controls
            btn.Width = Me.ClientRectangle.Width
        Next
        For Each btn As SlidingPanelTitle In SplitContainer1.Panel1.Controls
            btn.Width = Me.ClientRectangle.Width
        Next
    End Sub

    ''' <summary>
    ''' Opens a page by overall index: below UpperCount it is the i-th upper title, otherwise the (i
    ''' - UpperCount)-th lower title; indexes out of range are ignored.
    ''' </summary>
    Public Sub ShowPanel(ByVal i As Integer)
        If i < UpperCount Then
            If i < SplitContainer1.Panel1.Controls.Count Then
                TitleClick(SplitContainer1.Panel1.Controls(i))
            End If
        Else
            If i - UpperCount < SplitContainer2.Panel2.Controls.Count Then
                TitleClick(SplitContainer2.Panel2.Controls(i - UpperCount))
            End If
        End If
    End Sub

End Class
End Namespace
