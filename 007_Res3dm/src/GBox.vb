' A user control that draws a vertical list of collapsible groups of name/value items on
' PictureBox1, with animated opening and closing and with drag or wheel scrolling. Callers set
' colors, add groups and items, then call EditingCompleted so each group measures its heights. At
' paint time each GBoxGroup.Draw gets a scroll-adjusted y and returns the y where the next group
' starts. A click makes one group the CurrentGroup and starts a timer that moves the shared
' AnimationStep between 0 and 1. GroupStateChanged measures the content height from the groups'
' ymin and ymax, and CheckOutOfFieldScroll uses that height to clamp scrolling.
Imports System.Drawing.Drawing2D
Public Class GBox
    'final margin for the top of the box
    Public UpperMargin As Single = 4
    'margin between the bottom of a group and the beginning of the next one
    Public BetweenMargin As Single = 8
    'margin for the group title
    Public TitleMargin As Single = 24
    'side margin from the left and right
    Public SideMargin As Single = 14
    'height of one group item
    Public ItemH As Single = 26
    Public SmallItemH As Single = 15
    'width of one group item
    Public ItemW As Single = 200
    'margin for texts
    Public TextMargin As Single = 4
    Public sfLeft As New StringFormat
    Public sfRight As New StringFormat
    Public sfCenter As New StringFormat
    Public sfTitle As New StringFormat
    Public sfTitleCenter As New StringFormat
    Public BoldFont As Font
    Public SmallFont As Font
    Public Radius As Single = 1
    Public FontSize As Single = 10
    Public SmallFontSize As Single = 8
    Public ValueBrush As Brush
    Public PlusBoxSize As Single = 10

    ''' <summary>
    ''' Progress of the running animation, from 0 (closed) to 1 (open); with an increment of 0.251
    ''' it goes 0, 0.251, 0.502, 0.753, 1.004 and is clamped to 1 on the fourth tick.
    ''' </summary>
    Public AnimationStep As Single = 0
    Public AnimationIncrement As Single = 0

    Dim Groups As GBoxGroupCollection
    ''' <summary>
    ''' Group whose animation is running; Nothing when no animation runs, and Paint tells each group
    ''' whether it is this one.
    ''' </summary>
    Dim CurrentGroup As GBoxGroup
    Dim ControlOpenH As Single
    ''' <summary>
    ''' Span between the lowest ymin and the highest ymax, recomputed by GroupStateChanged and used
    ''' to clamp scrolling.
    ''' </summary>
    Dim ControlCurrentH As Single

    ''' <summary>
    ''' The applied scroll offset is ScrollTo - ScrollBase; a negative offset moves the content up.
    ''' </summary>
    Dim ScrollBase As Single = 0
    Dim ScrollTo As Single = 0

    Dim groupColor As Color

    Dim StringColor As Brush = Nothing
    Dim SecondStringColor As Brush = Nothing
    Dim SelectStringColor As Brush = Nothing
    Dim BackGroundBox As Brush = Nothing

    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()

        ' The title format centers text horizontally and aligns it to the top, while the other
        ' formats center it vertically.
        sfTitle.Alignment = StringAlignment.Center
        sfTitle.LineAlignment = StringAlignment.Near
        sfTitleCenter.Alignment = StringAlignment.Center
        sfTitleCenter.LineAlignment = StringAlignment.Center
        sfCenter.Alignment = StringAlignment.Center
        sfCenter.LineAlignment = StringAlignment.Center
        sfLeft.Alignment = StringAlignment.Near
        sfLeft.LineAlignment = StringAlignment.Center
        sfRight.Alignment = StringAlignment.Far
        sfRight.LineAlignment = StringAlignment.Center

        Me.Font = New Font("Segoe UI", FontSize)

        BoldFont = New Font("Segoe UI", FontSize, FontStyle.Bold)
        SmallFont = New Font("Segoe UI", SmallFontSize, FontStyle.Regular)
        ValueBrush = Brushes.Brown

        Groups = New GBoxGroupCollection
    End Sub

    Public Sub setColorGroup(c As Color)
        Me.groupColor = c
    End Sub
    Public Sub SetStringColor(ByVal col As Brush)
        Me.StringColor = col
    End Sub
    Public Sub SetSecondStringColor(ByVal col As Brush)
        Me.SecondStringColor = col
    End Sub
    Public Sub SetSelectStringColor(ByVal col As Brush)
        Me.SelectStringColor = col
    End Sub
    Public Sub SetValueBrush(ByVal col As Brush)
        Me.ValueBrush = col
    End Sub
    Public Sub SetBackGroundBox(ByVal col As Brush)
        Me.BackGroundBox = col
    End Sub

    Public Function AddGroup(Name As String, Comment As String) As GBoxGroup
        ' Colors are passed as they stand when the group is created, so the Set methods should be
        ' called before AddGroup.
        Dim gp As New GBoxGroup(Name, Comment, Me, groupColor, StringColor, SecondStringColor, SelectStringColor, BackGroundBox)
        Groups.Add(gp)
        Return gp
    End Function

    Public Sub AddItem(Name As String, Value As String, Optional small As Boolean = False)
        ' Items always go to the most recently added group, so at least one group must exist.
        CType(Groups(Groups.Count - 1), GBoxGroup).Add(Name, Value, small)
    End Sub

    Public Sub Clear()
        Groups.Clear()
        ScrollTo = 0
        ScrollBase = 0
    End Sub

    Public Sub Resized()
        ' Items span the box minus both side margins; a 228-pixel-wide box gives 200.
        ItemW = PictureBox1.ClientRectangle.Width - SideMargin * 2
        Me.Refresh()
    End Sub

    Private Sub PictureBox1_MouseDown(sender As Object, e As MouseEventArgs) Handles PictureBox1.MouseDown
        If e.Button = MouseButtons.Left Then
            tmrAnimation.Interval = 1
            Dim oldCurrent = CurrentGroup
            ' A click during an animation finishes it at once: a closing group ends closed, an
            ' opening group ends open, and the timer stops.
            If CurrentGroup IsNot Nothing And tmrAnimation.Enabled Then
                If CurrentGroup.Closing Then
                    AnimationStep = 0
                    CurrentGroup.Open = False
                    CurrentGroup.Closing = False
                    CurrentGroup = Nothing
                    tmrAnimation.Stop()
                ElseIf CurrentGroup.Opening Then
                    AnimationStep = 1
                    CurrentGroup.Open = True
                    CurrentGroup.Opening = False
                    CurrentGroup = Nothing
                    tmrAnimation.Stop()
                End If
            End If
            Dim y As Single = e.Y
            For Each grp As GBoxGroup In Groups
                If grp.ymin < y And grp.ymax > y Then
                    ' Clicking the group whose animation was just finished only completes that
                    ' animation and does not reverse it.
                    If oldCurrent Is grp Then Exit Sub
                    CurrentGroup = grp
                    Exit For
                End If
            Next

            ' Only closable groups react; an open group animates down from 1 and a closed group
            ' animates up from 0.
            If CurrentGroup IsNot Nothing AndAlso CurrentGroup.Closable Then
                If CurrentGroup.Open Then
                    CurrentGroup.Closing = True

                    AnimationStep = 1
                    AnimationIncrement = -0.251
                    tmrAnimation.Start()
                Else
                    CurrentGroup.Opening = True

                    AnimationStep = 0
                    AnimationIncrement = 0.251
                    tmrAnimation.Start()
                End If
                GroupStateChanged()
                Me.Refresh()
            End If
        ElseIf e.Button = MouseButtons.Middle Or e.Button = MouseButtons.Right Then
            Me.Cursor = Cursors.NoMoveVert
            ' The base is shifted so the offset does not change when the drag starts. For example,
            ' with To 0 and Base 50 the offset is -50; pressing at y 100 sets Base 150 and To 100,
            ' still -50, and moving to y 130 gives -20.
            ScrollBase = e.Y + (ScrollBase - ScrollTo)
            ScrollTo = e.Y
            Refresh()
        End If
    End Sub

    Private Sub PictureBox1_MouseMove(sender As Object, e As MouseEventArgs) Handles PictureBox1.MouseMove
        Me.Cursor = Cursors.Default
        Dim y As Single = e.Y
        ' All highlights are cleared first, so at most one group, the first one under the pointer,
        ' is highlighted.
        For Each grp As GBoxGroup In Groups
            grp.Highlighted = False
        Next
        For Each grp As GBoxGroup In Groups
            If grp.ymin < y And grp.ymax > y Then
                grp.Highlighted = True
                Me.Cursor = Cursors.Hand
                Exit For
            End If
        Next

        If e.Button = MouseButtons.Middle Or e.Button = MouseButtons.Right Then
            Me.Cursor = Cursors.NoMoveVert
            ScrollTo = e.Y
        End If
        Me.Refresh()
    End Sub

    Private Sub PictureBox1_MouseUp(sender As Object, e As MouseEventArgs) Handles PictureBox1.MouseUp
        CheckOutOfFieldScroll()
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub CheckOutOfFieldScroll()
        GroupStateChanged()
        ' Content pushed below the top, or content that fits, snaps back to offset 0. Otherwise
        ' the offset may not go below the box height minus the content height; with 500 of content
        ' in a 300-pixel box, -260 becomes -200.
        If ScrollTo - ScrollBase > 0 Or ControlCurrentH <= PictureBox1.Height Then
            ScrollTo = 0 : ScrollBase = 0 : Me.Refresh()
            Return
        End If
        If ScrollTo - ScrollBase < -ControlCurrentH + PictureBox1.Height Then
            ScrollTo = -ControlCurrentH + PictureBox1.Height : ScrollBase = 0 : Me.Refresh()
            Return
        End If

    End Sub

    Private Sub PictureBox1_Paint(sender As Object, e As PaintEventArgs) Handles PictureBox1.Paint
        ' Groups are stacked from the top margin, shifted by the scroll offset.
        Dim y As Single = UpperMargin + ScrollTo - ScrollBase
        For Each gp As GBoxGroup In Groups
            y = gp.Draw(e.Graphics, y, gp IsNot CurrentGroup)
        Next


        ' Three 6-pixel strips in the background color, with alpha 200, 150 and 100 (held in
        ' width), fade the edge where more content lies beyond view; the strongest strip touches
        ' the edge.
        Dim i As Integer = 6
        Dim width, ys As Integer

        ' True while content still extends below the bottom edge.
        If ScrollTo - ScrollBase > -ControlCurrentH + PictureBox1.Height Then
            ys = 0
            width = 200
            e.Graphics.FillRectangle(New SolidBrush(Color.FromArgb(width, Me.BackColor)), 0, PictureBox1.Height - i - ys, PictureBox1.Width, i)
            ys += i : width -= 50
            e.Graphics.FillRectangle(New SolidBrush(Color.FromArgb(width, Me.BackColor)), 0, PictureBox1.Height - i - ys, PictureBox1.Width, i)
            ys += i : width -= 50
            e.Graphics.FillRectangle(New SolidBrush(Color.FromArgb(width, Me.BackColor)), 0, PictureBox1.Height - i - ys, PictureBox1.Width, i)
        End If


        ' True while content is scrolled up past the top edge.
        If ScrollTo - ScrollBase < 0 Then
            ys = 0
            width = 200
            e.Graphics.FillRectangle(New SolidBrush(Color.FromArgb(width, Me.BackColor)), 0, ys, PictureBox1.Width, i)
            ys += i : width -= 50
            e.Graphics.FillRectangle(New SolidBrush(Color.FromArgb(width, Me.BackColor)), 0, ys, PictureBox1.Width, i)
            ys += i : width -= 50
            e.Graphics.FillRectangle(New SolidBrush(Color.FromArgb(width, Me.BackColor)), 0, ys, PictureBox1.Width, i)
        End If

    End Sub

    Private Sub tmrAnimation_Tick(sender As Object, e As EventArgs) Handles tmrAnimation.Tick
        AnimationStep += AnimationIncrement
        ' At either end the step is clamped, the group's final state is set, and the animation
        ' ends.
        If AnimationStep >= 1 Then
            AnimationStep = 1
            CurrentGroup.Open = True
            CurrentGroup.Opening = False
            CurrentGroup = Nothing
            tmrAnimation.Stop()
        ElseIf AnimationStep <= 0 Then
            AnimationStep = 0
            CurrentGroup.Open = False
            CurrentGroup.Closing = False
            CurrentGroup = Nothing
            tmrAnimation.Stop()
        End If
        Me.Refresh()
        ' The height is measured again after the repaint on every tick, so scroll clamping follows
        ' the changing group sizes.
        GroupStateChanged()
    End Sub

    Private Sub GBox_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        Resized()
    End Sub

    ''' <summary>
    ''' To be called after all items are added; it sums the open heights of all groups into
    ''' ControlOpenH.
    ''' </summary>
    Public Sub EditingCompleted()
        ControlOpenH = 0
        For Each grp As GBoxGroup In Groups
            grp.ComputeClosedTotalH()
            ControlOpenH += grp.ComputeOpenTotalH()
        Next
        Me.Refresh()
        GroupStateChanged()
    End Sub

    Public Sub GroupStateChanged()
        ControlCurrentH = Groups.Count * ItemH

        ' Both bounds start at 0, so the span always includes 0; groups from -40 to 360 give a
        ' height of 400.
        Dim ymin As Single = 0
        Dim ymax As Single = 0

        For Each grp As GBoxGroup In Groups
            If grp.ymax > ymax Then ymax = grp.ymax
            If grp.ymin < ymin Then ymin = grp.ymin
        Next
        ControlCurrentH = ymax - ymin
        ' Resized recomputes the item width and repaints.
        Resized()
    End Sub

    Public Sub CompressAll()
        ' Sets every group closed at once, without animation.
        For Each grp As GBoxGroup In Groups
            grp.Open = False
        Next
        GroupStateChanged()
    End Sub
    Public Sub expandAll()
        For Each grp As GBoxGroup In Groups
            grp.Open = True
        Next
        GroupStateChanged()
    End Sub

    Public Sub ScrollMouseWheel(ByVal delta As Integer)
        Dim s As Single = 40
        ' Only the sign of delta counts; each call scrolls 40 pixels and is then clamped.
        If delta > 0 Then
            ScrollTo += (s)
        Else
            ScrollTo -= (s)
        End If
        CheckOutOfFieldScroll()
    End Sub

    Public Function GetLastGroup() As GBoxGroup
        ' Requires at least one group.
        Return Groups(Groups.Count - 1)
    End Function



End Class
