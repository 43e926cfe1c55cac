' Lays out and paints one collapsible group of a GBox: a rounded title box that can open to show a
' list of name/value rows. Draw paints the group at a given y and returns the y where the next
' group should start, recording its own vertical extent in ymin and ymax. The Parent GBox supplies
' every size, font, string format and the AnimationStep fraction, which runs from 0 (closed) to 1
' (fully open) while Opening or Closing is set. ComputeFullH must run before Draw, because Draw,
' DrawBox and DrawItem size the box from ItemsFullH, which only ComputeFullH sets.
Imports lang3dm

''' <summary>
''' Each group holds its items and its open state; all geometry comes from Parent, so a group cannot
''' be drawn before Parent is set.
''' </summary>
Public Class GBoxGroup
    '** FirstLine = Title (first line in long title)
    '       Comment = text under Title but in the same quad
    '           if Comment separate by chr(10)=vartical character - remaining part are written in following lines
    '           Only in the case of Closed box - text are written in the following line(s) 
    '           and in that case chr(10) are ignored

    Public Parent As GBox
    Public Title As String
    Public Comment As String
    Public Items As GBoxItemCollection
    Public Closable As Boolean
    ''' <summary>
    ''' Opening and Closing mark a running animation; while either is set, drawing follows
    ''' Parent.AnimationStep instead of Open.
    ''' </summary>
    Public Open, Opening, Closing As Boolean
    ''' <summary>
    ''' Filled by Draw with the top y and the y handed to the next group, so they describe the area
    ''' last painted.
    ''' </summary>
    Public ymin, ymax As Single
    Public Highlighted As Boolean
    ''' <summary>
    ''' Sum of item row heights, without margins; stays 0 until ComputeFullH is called.
    ''' </summary>
    Public ItemsFullH As Single
    Public OpenTotalH As Single
    Public ClosedTotalH As Single

    ''' <summary>
    ''' Defaults, kept when the constructor receives Nothing for the matching argument.
    ''' </summary>
    Private BaseColor As Color = Color.BlanchedAlmond
    Private StringColor As Brush = Brushes.Black
    Private SecondStringColor As Brush = Brushes.Gray
    Private SelectedStringColor As Brush = Brushes.Brown
    Private BackGroundBox As Brush = Brushes.White

    '*** Structure, element, fullstructure are changed
    Public Sub New(
       ByVal title_ As String,
       ByVal comment_ As String,
       ByVal parent_ As GBox,
       ByVal c As Color,
       ByVal stringCol As Brush,
       ByVal secStringCol As Brush,
       ByVal selStringColor As Brush,
       ByVal backBoxColor As Brush
    )
        Me.Parent = parent_
        Me.Title = title_
        Me.Comment = comment_

        Me.Items = New GBoxItemCollection

        Me.Highlighted = False
        Me.Closable = True

        ' Nothing for a Color structure is its default value, so passing Nothing or Color.Empty
        ' keeps BlanchedAlmond.
        If c <> Nothing Then Me.BaseColor = c
        If stringCol IsNot Nothing Then Me.StringColor = stringCol
        If secStringCol IsNot Nothing Then Me.SecondStringColor = secStringCol
        If selStringColor IsNot Nothing Then Me.SelectedStringColor = selStringColor
        If backBoxColor IsNot Nothing Then Me.BackGroundBox = backBoxColor
    End Sub

    ''' <summary>
    ''' Forces the group open and stops Draw from painting the collapse box beside the title.
    ''' </summary>
    Public Sub SetUnClosable()
        Me.Open = True
        Me.Closable = False
    End Sub

    ''' <summary>
    ''' Small items are drawn as one right-aligned line in the small font and take SmallItemH
    ''' instead of ItemH.
    ''' </summary>
    Public Sub Add(ByVal name As String, ByVal value As String, Optional ByVal small As Boolean = False)
        Me.Items.Add(New GBoxItem(name, value, small))
    End Sub

    ''' <summary>
    ''' Returns the y where the next group starts: the bottom of this group plus
    ''' Parent.BetweenMargin.
    ''' </summary>
    Public Function Draw(ByVal gr As Graphics, ByVal y As Single, ByVal IgnoreAnimation As Boolean) As Single
        Dim myH As Single = Me.ItemsFullH
        Dim h0 As Single = gr.MeasureString("A", Me.Parent.BoldFont).Height   '*** It is good enough line-feed to calculate with
        Dim H1 As Single

        Me.ymin = y

        ' While animating, the white item box and the items are painted first, so the closed title
        ' box painted by DrawClosedTitle sits over them.
        If Open Or Opening Or Closing Then  '*** if openingy then have no box
            Me.DrawBox(gr, y, IgnoreAnimation)

            For i As Integer = 0 To Me.Items.Count - 1
                Me.DrawItem(gr, i, y, IgnoreAnimation)
            Next
        End If

        ' Not binds tighter than Or, so this reads (Not Open) Or Opening Or Closing: closed or
        ' animating groups use the closed title, and only a group that is open and still takes the
        ' Else branch.
        If Not Open Or Opening Or Closing Then
            H1 = Me.DrawClosedTitle(gr, y, IgnoreAnimation)
        Else
            If Me.Closable Then
                ' Centres the collapse box on the first title line; only a horizontal bar is
                ' drawn, a minus sign, while the closed title draws a plus.
                Dim y1 As Single = y + 0.5 * (h0 - Me.Parent.PlusBoxSize)
                If Me.Highlighted Then gr.FillRectangle(Brushes.PaleGoldenrod, Me.Parent.SideMargin + 10, y1, Me.Parent.PlusBoxSize, Me.Parent.PlusBoxSize)
                If Not Me.Highlighted Then gr.FillRectangle(Brushes.White, Me.Parent.SideMargin + 10, y1, Me.Parent.PlusBoxSize, Me.Parent.PlusBoxSize)
                gr.DrawRectangle(Pens.Gray, Me.Parent.SideMargin + 10, y1, Me.Parent.PlusBoxSize, Me.Parent.PlusBoxSize)
                gr.DrawLine(Pens.Gray, Me.Parent.SideMargin + 12, y1 + Me.Parent.PlusBoxSize * 0.5F, Me.Parent.SideMargin + 10 + Me.Parent.PlusBoxSize - 2, y1 + Me.Parent.PlusBoxSize * 0.5F)
            End If

            If Me.Highlighted Then gr.DrawString(Me.Title, Me.Parent.BoldFont, Me.SelectedStringColor, Me.Parent.SideMargin + Me.Parent.ItemW * 0.5, y, Me.Parent.sfTitle)
            If Not Me.Highlighted Then gr.DrawString(Me.Title, Me.Parent.BoldFont, Me.SecondStringColor, Me.Parent.SideMargin + Me.Parent.ItemW * 0.5, y, Me.Parent.sfTitle)

            Dim w As Single = gr.MeasureString(Me.Title, Me.Parent.BoldFont).Width '*** Centered
            ' w2 is the x of the right edge of the centred title, so the comment's allowed width
            ' shrinks as the title grows.
            Dim w2 As Single = w * 0.5 + Me.Parent.SideMargin + 0.5 * Me.Parent.ItemW
            If Me.Comment <> "" Then
                Dim _h As Single = gr.MeasureString("A", Me.Parent.SmallFont).Height

                ' The comment is right-aligned against the right corner radius and cut with "..."
                ' when it does not fit.
                gr.DrawString(Me.CutString(gr, Me.Parent.SmallFont, Me.Comment, Me.Parent.ItemW - Me.Parent.Radius - w2), Me.Parent.SmallFont, Brushes.Gray, Me.Parent.SideMargin + Me.Parent.ItemW - Me.Parent.Radius, y + 0.5 * _h, Me.Parent.sfRight)
            End If

            ' In the open, still state the box starts TitleMargin below y, leaving the title line
            ' above it.
            Me.DrawBox(gr, y, IgnoreAnimation)

            ' Height is built from the row heights DrawItem returns, not from ItemsFullH.
            H1 = y + Me.Parent.TitleMargin
            For i As Integer = 0 To Me.Items.Count - 1
                H1 += Me.DrawItem(gr, i, y, IgnoreAnimation)
            Next
        End If

        ' In both branches H1 is the bottom of the painted box, so the gap to the next group is
        ' always BetweenMargin.
        y = H1 + Me.Parent.BetweenMargin
        Me.ymax = y

        Return y
    End Function

    ''' <summary>
    ''' Paints the coloured title box, the plus box, the title and the comment, and returns the
    ''' bottom y of the title box.
    ''' </summary>
    Private Function DrawClosedTitle(ByVal gr As Graphics, ByVal y As Single, ByVal IgnoreAnimation As Boolean) As Single
        Dim h0 As Single = gr.MeasureString("A", Me.Parent.BoldFont).Height
        Dim y1 As Single = y   '*** Text Base-line / Title

        ' While animating the box slides down by a fraction of TitleMargin, e.g. AnimationStep
        ' 0.25 with TitleMargin 20 moves it 5 down; y1 keeps the unshifted title line.
        If Not IgnoreAnimation Then
            y += Me.Parent.AnimationStep * Me.Parent.TitleMargin
        Else
            If Open Then
                y += Me.Parent.TitleMargin
            End If
        End If

        Dim myH As Single = Me.ItemsFullH
        Dim myColor As Color = Me.BaseColor
        Dim secondColor As Color = Me.BaseColor
        '*** Brush
        Dim myBrush As New SolidBrush(myColor)
        Dim mySecondBrush As New SolidBrush(secondColor)

        '*** Heights ***
        Dim H2 As Single
        ' At step 0 the box is one row plus BetweenMargin high, at step 1 it reaches ItemsFullH;
        ' the open formula simplifies to myH.
        If IgnoreAnimation Then
            If Me.Open Then
                H2 = Me.Parent.BetweenMargin + Me.Parent.ItemH + (myH - Me.Parent.ItemH - Me.Parent.BetweenMargin)  '*** Last line is box word (whole line)
            Else
                H2 = Me.Parent.BetweenMargin + Me.Parent.ItemH
            End If
        Else
            H2 = Me.Parent.BetweenMargin + Me.Parent.ItemH + Me.Parent.AnimationStep * (myH - Me.Parent.ItemH - Me.Parent.BetweenMargin)
        End If

        ' The comment is placed at the title line y1, not at the shifted box top.
        If Me.Comment <> "" Then '*** Print the NOTES
            Dim _h As Single = gr.MeasureString("A", Me.Parent.SmallFont).Height

            Dim w As Single = gr.MeasureString(Me.Title, Me.Parent.BoldFont).Width '*** Centered (both sides)
            Dim w2 As String = w * 0.5 + Me.Parent.SideMargin + 0.5 * Me.Parent.ItemW

            gr.DrawString(Me.CutString(gr, Me.Parent.SmallFont, Me.Comment, Me.Parent.ItemW - Me.Parent.Radius - w2), Me.Parent.SmallFont, Brushes.Gray, Me.Parent.SideMargin + Me.Parent.ItemW - Me.Parent.Radius, y1 + 0.5 * _h, Me.Parent.sfRight)
        End If

        '*** DRAW TITLE BOX ***
        gr.FillEllipse(myBrush, Me.Parent.SideMargin, y, 2 * Me.Parent.Radius, 2 * Me.Parent.Radius)
        gr.FillEllipse(myBrush, Me.Parent.SideMargin + Me.Parent.ItemW - 2 * Me.Parent.Radius, y, 2 * Me.Parent.Radius, 2 * Me.Parent.Radius)
        gr.FillEllipse(mySecondBrush, Me.Parent.SideMargin, y + H2 - 2 * Me.Parent.Radius, 2 * Me.Parent.Radius, 2 * Me.Parent.Radius)
        gr.FillEllipse(mySecondBrush, Me.Parent.SideMargin + Me.Parent.ItemW - 2 * Me.Parent.Radius, y + H2 - 2 * Me.Parent.Radius, 2 * Me.Parent.Radius, 2 * Me.Parent.Radius)

        ' The box is filled as a top strip between the corner circles, two half-height bands and a
        ' bottom strip, so its corners stay rounded.
        gr.FillRectangle(myBrush, Me.Parent.SideMargin + Me.Parent.Radius, y, Me.Parent.ItemW - 2 * Me.Parent.Radius, Me.Parent.Radius)
        gr.FillRectangle(myBrush, Me.Parent.SideMargin, y + Me.Parent.Radius, Me.Parent.ItemW, 0.5F * H2 - Me.Parent.Radius)
        gr.FillRectangle(mySecondBrush, Me.Parent.SideMargin, y + Me.Parent.Radius + 0.5F * H2 - Me.Parent.Radius, Me.Parent.ItemW, 0.5F * H2 - Me.Parent.Radius)
        gr.FillRectangle(mySecondBrush, Me.Parent.SideMargin + Me.Parent.Radius, y + H2 - Me.Parent.Radius, Me.Parent.ItemW - 2 * Me.Parent.Radius, Me.Parent.Radius)

        ' Outline is four quarter arcs joined by straight edges, matching the fill.
        gr.DrawArc(Pens.Gray, Me.Parent.SideMargin, y, 2 * Me.Parent.Radius, 2 * Me.Parent.Radius, 180, 90)
        gr.DrawArc(Pens.Gray, Me.Parent.SideMargin + Me.Parent.ItemW - 2 * Me.Parent.Radius, y, 2 * Me.Parent.Radius, 2 * Me.Parent.Radius, 270, 90)
        gr.DrawLine(Pens.Gray, Me.Parent.SideMargin + Me.Parent.Radius, y, Me.Parent.SideMargin + Me.Parent.ItemW - Me.Parent.Radius, y)

        gr.DrawLine(Pens.Gray, Me.Parent.SideMargin, y + Me.Parent.Radius, Me.Parent.SideMargin, y + H2 - Me.Parent.Radius)
        gr.DrawLine(Pens.Gray, Me.Parent.SideMargin + Me.Parent.ItemW, y + Me.Parent.Radius, Me.Parent.SideMargin + Me.Parent.ItemW, y + H2 - Me.Parent.Radius)

        gr.DrawArc(Pens.Gray, Me.Parent.SideMargin, y + H2 - 2 * Me.Parent.Radius, 2 * Me.Parent.Radius, 2 * Me.Parent.Radius, 90, 90)
        gr.DrawArc(Pens.Gray, Me.Parent.SideMargin + Me.Parent.ItemW - 2 * Me.Parent.Radius, y + H2 - 2 * Me.Parent.Radius, 2 * Me.Parent.Radius, 2 * Me.Parent.Radius, 0, 90)
        gr.DrawLine(Pens.Gray, Me.Parent.SideMargin + Me.Parent.Radius, y + H2, Me.Parent.SideMargin + Me.Parent.ItemW - Me.Parent.Radius, y + H2)

        ' A second line one pixel inside thickens the top and left edges.
        gr.DrawLine(Pens.Gray, Me.Parent.SideMargin + Me.Parent.Radius, y + 1, Me.Parent.SideMargin + Me.Parent.ItemW - Me.Parent.Radius, y + 1)
        gr.DrawLine(Pens.Gray, Me.Parent.SideMargin + 1, y + Me.Parent.Radius, Me.Parent.SideMargin + 1, y + H2 - Me.Parent.Radius)

        '*** Highlighted DrawPlusBox
        Dim _y0 As Single = y1 + (H2 - Me.Parent.PlusBoxSize) * 0.5
        Dim _y1 As Single = y1 + 0.5 * (h0 - Me.Parent.PlusBoxSize)
        Dim _y2 As Single
        If IgnoreAnimation Then
            _y2 = _y0
        Else
            ' Moves the plus box from the box middle toward the title line as the group opens,
            ' e.g. _y0 120, _y1 100 and step 0.5 give 110.
            _y2 = _y0 * (1 - Me.Parent.AnimationStep) + _y1 * Me.Parent.AnimationStep  '*** Interpolation between the middle and top position
        End If

        gr.FillRectangle(Brushes.White, Me.Parent.SideMargin + 10, _y2, Me.Parent.PlusBoxSize, Me.Parent.PlusBoxSize)
        gr.DrawRectangle(Pens.Gray, Me.Parent.SideMargin + 10, _y2, Me.Parent.PlusBoxSize, Me.Parent.PlusBoxSize)
        gr.DrawLine(Pens.Gray, Me.Parent.SideMargin + 12, _y2 + 0.5F * Me.Parent.PlusBoxSize, Me.Parent.SideMargin + 10 + Me.Parent.PlusBoxSize - 2, _y2 + 0.5F * Me.Parent.PlusBoxSize) '*** horizontal line
        gr.DrawLine(Pens.Gray, Me.Parent.SideMargin + 10 + 0.5F * Me.Parent.PlusBoxSize, _y2 + 2, Me.Parent.SideMargin + 10 + 0.5F * Me.Parent.PlusBoxSize, _y2 + Me.Parent.PlusBoxSize - 2) '*** Vertical line

        '*** If HighLightet/Static not then
        Dim printed As Boolean = False
        Dim _comment As String = ""
        ' A highlighted group without its own comment shows a text taken from the language
        ' dictionary instead.
        If Me.Comment = "" And Me.Highlighted Then
            _comment = Language.GetFromDictionary("GBoxGroup", "GBoxGroup_Msg002")
        Else
            _comment = Me.Comment
        End If

        ' The centred comment line is drawn only when the box is still, because during animation
        ' the box height is changing under it.
        If (IgnoreAnimation Or Me.Parent.AnimationStep = 0) And _comment <> "" Then
            gr.DrawString(_comment, Me.Parent.SmallFont, Me.SecondStringColor, Me.Parent.SideMargin + 0.5 * Me.Parent.ItemW - Me.Parent.TextMargin, y + Me.Parent.ItemH, Me.Parent.sfCenter)
            printed = True
        End If

        ' With a comment line or during animation the title stays at the top line; otherwise it is
        ' centred in the box height.
        If printed Or (Opening Or Closing) Then
            gr.DrawString(Me.Title, Me.Parent.BoldFont, Me.StringColor, Me.Parent.SideMargin + 0.5 * Me.Parent.ItemW, y1, Me.Parent.sfTitle)
        Else    '*** csak egyféle igazitas
            gr.DrawString(Me.Title, Me.Parent.BoldFont, Me.StringColor, Me.Parent.SideMargin + 0.5 * Me.Parent.ItemW, y + 0.5 * H2, Me.Parent.sfTitleCenter)  '*** Del 0.5 Height
        End If

        ' Only the two brushes created here are disposed; the shared brushes and pens are not.
        myBrush.Dispose()
        mySecondBrush.Dispose()

        ''''only for computing height
        Return y + H2

    End Function

    ''' <summary>
    ''' Paints the white rounded background box behind the items, using the same y1 and H2 rules as
    ''' DrawClosedTitle so the two boxes line up.
    ''' </summary>
    Private Sub DrawBox(ByVal gr As Graphics, ByVal y0 As Single, ByVal IgnoreAnimation As Boolean)
        Dim y1 As Single
        Dim myH As Single = Me.ItemsFullH
        Dim H2 As Single

        '*** Heights ***
        If IgnoreAnimation Then
            If Me.Open Then
                y1 = y0 + Me.Parent.TitleMargin
                H2 = Me.Parent.BetweenMargin + Me.Parent.ItemH + (myH - Me.Parent.ItemH - Me.Parent.BetweenMargin)  '*** Last line is box word (whole line)
            Else
                y1 = y0
                H2 = Me.Parent.BetweenMargin + Me.Parent.ItemH
            End If
        Else
            y1 = y0 + Me.Parent.AnimationStep * Me.Parent.TitleMargin
            H2 = Me.Parent.BetweenMargin + Me.Parent.ItemH + Me.Parent.AnimationStep * (myH - Me.Parent.ItemH - Me.Parent.BetweenMargin)
        End If

        '*** DRAW BOX ***
        Dim myBrush As Brush
        Dim myPen As Pen
        ' Both branches choose the same brush and pen, so highlighting does not change the box.
        If Me.Highlighted Then '*** Grey, while MoveTo
            myBrush = Me.BackGroundBox
            myPen = Pens.Gray
        Else
            myBrush = Me.BackGroundBox
            myPen = Pens.Gray
        End If

        ' Four corner circles plus three rectangles fill the rounded shape; arcs and lines below
        ' then outline it.
        gr.FillEllipse(myBrush, Me.Parent.SideMargin, y1, 2 * Me.Parent.Radius, 2 * Me.Parent.Radius)
        gr.FillEllipse(myBrush, Me.Parent.SideMargin + Me.Parent.ItemW - 2 * Me.Parent.Radius, y1, 2 * Me.Parent.Radius, 2 * Me.Parent.Radius)
        gr.FillEllipse(myBrush, Me.Parent.SideMargin, y1 + H2 - 2 * Me.Parent.Radius, 2 * Me.Parent.Radius, 2 * Me.Parent.Radius)
        gr.FillEllipse(myBrush, Me.Parent.SideMargin + Me.Parent.ItemW - 2 * Me.Parent.Radius, y1 + H2 - 2 * Me.Parent.Radius, 2 * Me.Parent.Radius, 2 * Me.Parent.Radius)

        gr.FillRectangle(myBrush, Me.Parent.SideMargin + Me.Parent.Radius, y1, Me.Parent.ItemW - 2 * Me.Parent.Radius, Me.Parent.Radius)
        gr.FillRectangle(myBrush, Me.Parent.SideMargin, y1 + Me.Parent.Radius, Me.Parent.ItemW, H2 - 2 * Me.Parent.Radius)
        gr.FillRectangle(myBrush, Me.Parent.SideMargin + Me.Parent.Radius, y1 + H2 - Me.Parent.Radius, Me.Parent.ItemW - 2 * Me.Parent.Radius, Me.Parent.Radius)

        gr.DrawArc(myPen, Me.Parent.SideMargin, y1, 2 * Me.Parent.Radius, 2 * Me.Parent.Radius, 180, 90)
        gr.DrawArc(myPen, Me.Parent.SideMargin + Me.Parent.ItemW - 2 * Me.Parent.Radius, y1, 2 * Me.Parent.Radius, 2 * Me.Parent.Radius, 270, 90)
        gr.DrawLine(myPen, Me.Parent.SideMargin + Me.Parent.Radius, y1, Me.Parent.SideMargin + Me.Parent.ItemW - Me.Parent.Radius, y1)

        gr.DrawLine(myPen, Me.Parent.SideMargin, y1 + Me.Parent.Radius, Me.Parent.SideMargin, y1 + H2 - Me.Parent.Radius)
        gr.DrawLine(myPen, Me.Parent.SideMargin + Me.Parent.ItemW, y1 + Me.Parent.Radius, Me.Parent.SideMargin + Me.Parent.ItemW, y1 + H2 - Me.Parent.Radius)

        gr.DrawArc(myPen, Me.Parent.SideMargin, y1 + H2 - 2 * Me.Parent.Radius, 2 * Me.Parent.Radius, 2 * Me.Parent.Radius, 90, 90)
        gr.DrawArc(myPen, Me.Parent.SideMargin + Me.Parent.ItemW - 2 * Me.Parent.Radius, y1 + H2 - 2 * Me.Parent.Radius, 2 * Me.Parent.Radius, 2 * Me.Parent.Radius, 0, 90)

        gr.DrawLine(myPen, Me.Parent.SideMargin + Me.Parent.Radius, y1 + H2, Me.Parent.SideMargin + Me.Parent.ItemW - Me.Parent.Radius, y1 + H2)
    End Sub

    ''' <summary>
    ''' Paints item i and returns its row height, which Draw sums even when the row is hidden by the
    ''' animation.
    ''' </summary>
    Private Function DrawItem(ByVal gr As Graphics, ByVal i As Integer, ByVal y0 As Single, ByVal IgnoreAnimaton As Boolean) As Single
        Dim myCurrentY As Single = y0
        Dim myH As Single = Me.ItemsFullH
        Dim ratio As Single '*** Interpolation
        Dim h As Single
        '*** Interpolation beetween leading nodes, must summer the parts of previous parts
        For j As Integer = 0 To i - 1
            ' Row top is y0 plus the heights of all earlier rows; myH also grows by TitleMargin
            ' per earlier row, scaled by the animation step.
            If DirectCast(Me.Items(j), GBoxItem).SmallItem Then
                h = Me.Parent.SmallItemH
            Else
                h = Me.Parent.ItemH
            End If
            If IgnoreAnimaton Then
                If Open Then
                    myCurrentY += h
                    myH += Me.Parent.TitleMargin
                    ratio = 1.0
                Else
                    myCurrentY += h
                    ratio = 0.0
                End If
            Else
                myCurrentY += h
                myH += Me.Parent.AnimationStep * Me.Parent.TitleMargin
                ratio = Me.Parent.AnimationStep
            End If
        Next

        '*** From previous step
        If IgnoreAnimaton Then
            ' Adds the gap between the title and the first row.
            myCurrentY += Me.Parent.TitleMargin '*** That one comming from upper part
        Else
            myCurrentY += Me.Parent.AnimationStep * Me.Parent.TitleMargin '*** That one comming from upper part
        End If

        '*** Next item
        If DirectCast(Me.Items(i), GBoxItem).SmallItem Then
            h = Me.Parent.SmallItemH
        Else
            h = Me.Parent.ItemH
        End If

        ' ratio is the visible fraction of the box: 1 when open, 0 when closed, AnimationStep
        ' while animating.
        If IgnoreAnimaton Then
            If Me.Open Then
                myH += Me.Parent.TitleMargin
                ratio = 1.0
            Else
                ratio = 0.0
            End If
        Else
            myH += Me.Parent.AnimationStep * Me.Parent.TitleMargin
            ratio = Me.Parent.AnimationStep
        End If

        ' A row is drawn only if its top lies inside the revealed part, e.g. y0 100, TitleMargin
        ' 20, ItemH 20, ItemsFullH 60, step 0.5: row 1 has top 130 and limit 140 and is drawn, row
        ' 2 has top 150 and limit 145 and is skipped.
        If myCurrentY <= y0 + ratio * myH Then
            ' A normal row with an empty value is treated as a heading and gets a two-tone
            ' background band.
            If DirectCast(Me.Items(i), GBoxItem).Value = "" And Not DirectCast(Me.Items(i), GBoxItem).SmallItem Then
                gr.FillRectangle(Brushes.GhostWhite, Me.Parent.SideMargin + 1 + Me.Parent.Radius, myCurrentY + 1, Me.Parent.ItemW - 2 - 2 * Me.Parent.Radius, 0.5F * h - 1)
                gr.FillRectangle(Brushes.WhiteSmoke, Me.Parent.SideMargin + 1 + Me.Parent.Radius, 1 + myCurrentY + 0.5F * h - 1, Me.Parent.ItemW - 2 - 2 * Me.Parent.Radius, 0.5F * h - 1)
            End If

            ' Each normal row after the first gets a separator line at its top; small rows do not.
            If i > 0 And Not DirectCast(Me.Items(i), GBoxItem).SmallItem Then
                If Me.Highlighted Then gr.DrawLine(Pens.Gray, Me.Parent.SideMargin, myCurrentY, Me.Parent.SideMargin + Me.Parent.ItemW, myCurrentY)
                If Not Me.Highlighted Then gr.DrawLine(Pens.Gray, Me.Parent.SideMargin, myCurrentY, Me.Parent.SideMargin + Me.Parent.ItemW, myCurrentY)
            End If

            Dim myNameBrush As Brush
            Dim myValueBrush As Brush
            Dim mySmallBrush As Brush
            If Me.Highlighted Then
                myNameBrush = Me.StringColor
                myValueBrush = Me.Parent.ValueBrush
                mySmallBrush = Me.StringColor
            Else
                myNameBrush = Me.StringColor
                myValueBrush = Me.Parent.ValueBrush
                mySmallBrush = Me.StringColor
            End If

            If DirectCast(Me.Items(i), GBoxItem).SmallItem Then
                Dim _s As String
                ' The colon separator appears only when both name and value are present.
                If DirectCast(Me.Items(i), GBoxItem).Name <> "" And DirectCast(Me.Items(i), GBoxItem).Value <> "" Then
                    _s = DirectCast(Me.Items(i), GBoxItem).Name & ": " & DirectCast(Me.Items(i), GBoxItem).Value
                Else
                    _s = DirectCast(Me.Items(i), GBoxItem).Name & DirectCast(Me.Items(i), GBoxItem).Value
                End If

                Dim mysmallitemw As Single = Me.Parent.ItemW
                Dim _s2 = Me.CutString(gr, Me.Parent.SmallFont, _s, mysmallitemw)

                gr.DrawString(_s2, Me.Parent.SmallFont, mySmallBrush, Me.Parent.SideMargin + Me.Parent.ItemW - Me.Parent.TextMargin, myCurrentY + 0.5 * h, Me.Parent.sfRight)
            Else
                If DirectCast(Me.Items(i), GBoxItem).Value = "" Then
                    gr.DrawString(DirectCast(Me.Items(i), GBoxItem).Name, Me.Parent.BoldFont, myNameBrush, Me.Parent.SideMargin + Me.Parent.ItemW * 0.5, myCurrentY + 0.5 * h, Me.Parent.sfCenter)
                Else
                    gr.DrawString(DirectCast(Me.Items(i), GBoxItem).Name, Me.Parent.BoldFont, myNameBrush, Me.Parent.SideMargin + Me.Parent.TextMargin, myCurrentY + 0.5 * h, Me.Parent.sfLeft)

                    ' The value may use the width left after the bold name, before it is cut with
                    ' "...".
                    Dim maxW As Single = Me.Parent.ItemW - gr.MeasureString(DirectCast(Me.Items(i), GBoxItem).Name, Me.Parent.BoldFont).Width

                    Dim value2 = Me.CutString(gr, Me.Parent.Font, DirectCast(Me.Items(i), GBoxItem).Value, maxW)
                    gr.DrawString(value2, Me.Parent.Font, myValueBrush, Me.Parent.SideMargin + Me.Parent.ItemW - Me.Parent.TextMargin, myCurrentY + 0.5 * h, Me.Parent.sfRight) ' Value word
                End If
            End If

        End If
        ' Returned height is the row's own height, whether or not the row was drawn.
        Return h
    End Function

    ''' <summary>
    ''' Recomputes ItemsFullH from scratch, e.g. two normal rows of 20 and one small row of 12 give
    ''' 52.
    ''' </summary>
    Public Function ComputeFullH() As Single
        Me.ItemsFullH = 0
        '*** Sets the ItemFullH
        For Each it In Me.Items
            If DirectCast(it, GBoxItem).SmallItem Then
                Me.ItemsFullH += Me.Parent.SmallItemH
            Else
                Me.ItemsFullH += Me.Parent.ItemH
            End If
        Next

        Return Me.ItemsFullH
    End Function

    ''' <summary>
    ''' Calls ComputeFullH, so ItemsFullH is refreshed as a side effect.
    ''' </summary>
    Public Function ComputeOpenTotalH() As Single
        '*** Sets the Total Box Height in open case
        Me.OpenTotalH = ComputeFullH() + Me.Parent.TitleMargin + Me.Parent.UpperMargin

        Return Me.OpenTotalH
    End Function

    ''' <summary>
    ''' A closed group's height depends only on Parent margins, not on its items.
    ''' </summary>
    Public Function ComputeClosedTotalH() As Single
        '*** Sets the Total Box Height in closed case
        Me.ClosedTotalH = Me.Parent.TitleMargin + Me.Parent.UpperMargin

        Return Me.ClosedTotalH
    End Function

    ''' <summary>
    ''' An animating group reports its open height; the result is 0 until the matching Compute
    ''' method has run.
    ''' </summary>
    Public Function GetCurrentTotalH() As Single
        Dim s As Single
        If Me.Open Or Me.Opening Or Me.Closing Then s = Me.OpenTotalH Else s = Me.ClosedTotalH

        Return s
    End Function

    ''' <summary>
    ''' Returns s unchanged when it fits width w; otherwise the longest prefix followed by "..."
    ''' that fits.
    ''' </summary>
    Public Function CutString(ByVal gr As Graphics, ByVal font As Font, ByVal s As String, ByVal w As Single) As String
        Dim sz As String

        If gr.MeasureString(s, font).Width <= w Then
            Return s
        Else
            ' Tries shorter prefixes one character at a time, e.g. "Example" gives "Exampl...",
            ' then "Examp...", measuring each until one fits.
            For i As Integer = Len(s) - 1 To 1 Step -1
                sz = Left(s, i) & "..."

                If gr.MeasureString(sz, font).Width <= w Then Return sz
            Next

            ' Returned when even one character plus "..." is wider than w.
            Return ""
        End If
    End Function

End Class

''' <summary>
''' Only this Add is typed. CollectionBase's IList accepts any object.
''' Groups is just a shallow specialized copy of a ArrayList, acts like pointer
''' </summary>
Public Class GBoxGroupCollection
    Inherits System.Collections.CollectionBase

    ''' <summary>
    ''' Returns the index at which the group was stored.
    ''' </summary>
    Public Function Add(ByVal it As GBoxGroup) As Integer
        Return Me.List.Add(it)
    End Function

End Class

''' <summary>
''' One row of a group: a name with an optional value, drawn as a normal or a small row.
''' </summary>
Public Class GBoxItem
    '*** Only one part of line, open or closed boxes have that
    '*** Application Name / No data

    Public Name, Value As String
    Public SmallItem As Boolean

    Public Sub New(ByVal name_ As String, ByVal value_ As String, Optional ByVal SmallItem_ As Boolean = False)
        Me.Name = name_
        Me.Value = value_
        Me.SmallItem = SmallItem_
    End Sub

End Class

''' <summary>
''' Add accepts only GBoxItem, and the drawing code casts each stored element to GBoxItem when
''' reading it.
''' </summary>
Public Class GBoxItemCollection
    Inherits System.Collections.CollectionBase

    Public Sub Add(ByVal it As GBoxItem)
        Me.List.Add(it)
    End Sub

End Class
