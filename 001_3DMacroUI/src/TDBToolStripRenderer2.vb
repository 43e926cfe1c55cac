' Custom toolstrip renderer that paints chosen buttons and split buttons with tiled 55-pixel
' bitmap backgrounds, and draws drop-down menu items and separators itself. SetTDB must run first
' to choose the Plan or Wall layout; until then button backgrounds fall through to the base
' renderer. In each layout only items with specific names get custom art. For those, a pressed
' state wins over checked (or the plan utility's mode range), then a truthy Tag, then normal. The
' three private draw helpers share one tiling scheme, and for split buttons they add a right-hand
' arrow cap.
Imports _3DMCore
Imports lang3dm

Public Class TDBToolStripRenderer2
    Inherits ToolStripRenderer
    ''' <summary>
    ''' Layout selector set by SetTDB; while it still holds the enum's default value the button
    ''' overrides defer to the base renderer.
    ''' </summary>
    Private TDBType As TDB.TDBType
    ''' <summary>
    ''' Assigned only in Plan mode and read only by the Plan split-button branch, so Plan mode needs
    ''' a non-null utility passed to SetTDB.
    ''' </summary>
    Private utility As frmPlanBuilder2Utility

    Private bkColor As Color = Color.FromKnownColor(System.Drawing.KnownColor.Control)
    Private hlColor As Color = Color.FromKnownColor(System.Drawing.KnownColor.Highlight)
    ''' <summary>
    ''' These pens and brushes are reused across paints by the menu item and separator overrides;
    ''' ColorMenuBack is the colour each of those paints clears to first.
    ''' </summary>
    Dim PenNormal As New Pen(Color.Black)
    Dim PenSelected As New Pen(Color.DarkBlue)
    Dim BrushSelected As New SolidBrush(Color.Blue)
    Dim BrushTitle As New SolidBrush(Color.BlanchedAlmond)
    Dim BrushTitleSelected As New SolidBrush(Color.BurlyWood)
    Dim BrushBack As New SolidBrush(Color.LightGray)
    Dim BrushImage As New SolidBrush(Color.Gray)
    Dim ColorMenuBack As Color = Color.White
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Wall mode leaves utility untouched, so a renderer switched from Plan to Wall keeps the
    ''' earlier reference.
    ''' </summary>
    Public Sub SetTDB(ByVal IsPlanbuilder As Boolean, utility_ As frmPlanBuilder2Utility)
        If IsPlanbuilder Then
            Me.TDBType = TDB.TDBType.Plan
            Me.utility = utility_
        Else
            Me.TDBType = TDB.TDBType.Wall
        End If
    End Sub

    Protected Overrides Sub OnRenderSplitButtonBackground(ByVal e As System.Windows.Forms.ToolStripItemRenderEventArgs)
        ' Comparing an enum to Nothing tests for its default value, the state before SetTDB has
        ' run.
        If Me.TDBType = Nothing Then
            MyBase.OnRenderSplitButtonBackground(e)
            Exit Sub
        End If

        If Me.TDBType = TDB.TDBType.Plan Then
            ' link1 and void1 always get one fixed bitmap at the item origin, whatever their
            ' state.
            If e.Item.Name = "link1" Then
                e.Graphics.DrawImage(My.Resources.Resources.bk_50x30_link, 0, 0)
            ElseIf e.Item.Name = "void1" Then
                e.Graphics.DrawImage(My.Resources.Resources.bk_50x30_full1, 0, 0)
            ElseIf e.Item.Name = "ToolStripSplitButton1" Then

                ' Or does not short-circuit, so Tag is converted to Boolean even when IsOnDropDown
                ' is already true; a Nothing Tag converts to False. A modeOfUseCurrent from 10 to
                ' 17 shows the button as checked only when it is neither pressed, open nor tagged.
                If DirectCast(e.Item, ToolStripSplitButton).Pressed Then
                    Me.draw_pressed_background(e, True)
                ElseIf DirectCast(e.Item, ToolStripSplitButton).IsOnDropDown Or
                                                DirectCast(e.Item, ToolStripSplitButton).Tag Then
                    Me.draw_pressed_background(e, True)
                ElseIf utility.modeOfUseCurrent >= 10 And
                                                utility.modeOfUseCurrent <= 17 Then
                    Me.draw_checked_background(e, True)
                Else
                    Me.draw_normal_background(e, True)
                End If
            Else
                MyBase.OnRenderSplitButtonBackground(e)
            End If
        ElseIf Me.TDBType = TDB.TDBType.Wall Then
            If e.Item.Name = "link1" Then
                e.Graphics.DrawImage(My.Resources.Resources.bk_50x30_link, 0, 0)
            ElseIf e.Item.Name = "void1" Then
                e.Graphics.DrawImage(My.Resources.Resources.bk_50x30_full1, 0, 0)
            ElseIf e.Item.Name = "ToolStripDropDownButton2" Then


                ' This named item is cast to ToolStripSplitButton, so it must be one for this
                ' branch to run.
                If DirectCast(e.Item, ToolStripSplitButton).Pressed Then
                    Me.draw_pressed_background(e, True)
                ElseIf DirectCast(e.Item, ToolStripSplitButton).IsOnDropDown Or
                                                DirectCast(e.Item, ToolStripSplitButton).Tag Then
                    Me.draw_pressed_background(e, True)
                Else
                    Me.draw_normal_background(e, True)
                End If

            Else
                MyBase.OnRenderSplitButtonBackground(e)
            End If
        End If
    End Sub
    Protected Overrides Sub OnRenderButtonBackground(ByVal e As System.Windows.Forms.ToolStripItemRenderEventArgs)

        If Me.TDBType = Nothing Then
            MyBase.OnRenderButtonBackground(e)
            Exit Sub
        End If

        If Me.TDBType = TDB.TDBType.Plan Then
            If e.Item.Name = "ToolStripButton15" Then
                e.Graphics.DrawImage(My.Resources.Resources.bk_tdb_55x55_link, 0, 0)

            ElseIf e.Item.Name = "ToolStripButton1" Or
                                    e.Item.Name = "ToolStripButton9" Or
                                    e.Item.Name = "ToolStripButton2" Or
                                    e.Item.Name = "ToolStripButton16" Then
                ' Pressed wins over Checked, which wins over a truthy Tag, so a Tag only shows on
                ' an unchecked button; the Wall branch uses the same order.
                If DirectCast(e.Item, ToolStripButton).Pressed Then
                    Me.draw_pressed_background(e)
                ElseIf DirectCast(e.Item, ToolStripButton).Checked Then
                    Me.draw_checked_background(e)
                ElseIf DirectCast(e.Item, ToolStripButton).Tag Then
                    Me.draw_pressed_background(e)
                Else
                    Me.draw_normal_background(e)
                End If
            Else
                MyBase.OnRenderButtonBackground(e)
            End If
        ElseIf Me.TDBType = TDB.TDBType.Wall Then
            ' In Wall mode ToolStripButton2 gets the link bitmap, while in Plan mode the same name
            ' is a state-drawn button.
            If e.Item.Name = "ToolStripButton2" Then
                e.Graphics.DrawImage(My.Resources.Resources.bk_tdb_55x55_link, 0, 0)
            ElseIf e.Item.Name = "bSelectionMode" Or
                                    e.Item.Name = "ToolStripButton4" Or
                                    e.Item.Name = "bPasteFormatMode" Or
                                    e.Item.Name = "ToolStripButton9" Then
                If DirectCast(e.Item, ToolStripButton).Pressed Then
                    Me.draw_pressed_background(e)
                ElseIf DirectCast(e.Item, ToolStripButton).Checked Then
                    Me.draw_checked_background(e)
                ElseIf DirectCast(e.Item, ToolStripButton).Tag Then
                    Me.draw_pressed_background(e)
                Else
                    Me.draw_normal_background(e)
                End If
            Else
                MyBase.OnRenderButtonBackground(e)
            End If
        End If
    End Sub
    Protected Overrides Sub OnRenderMenuItemBackground(ByVal e As System.Windows.Forms.ToolStripItemRenderEventArgs)
        ' Items whose parent text equals the localized TDBToolStripRenderer_Msg001 string get a
        ' cumulative highlight: every item from the top down to the hovered one is filled blue and
        ' the rest grey.
        If DirectCast(e.Item, ToolStripMenuItem).OwnerItem.Text = Language.GetFromDictionary("TDBToolStripRenderer", "TDBToolStripRenderer_Msg001") Then
            If Not e.Item.Selected Then
                Dim selezionatoTrovato As Boolean = False
                Dim mioTrovato As Boolean = False
                Dim indexSelected As Integer
                ' Finds the first selected sibling; the owner item must be a
                ' ToolStripDropDownButton for these casts.
                For i = 0 To DirectCast(e.Item.OwnerItem, ToolStripDropDownButton).DropDownItems.Count - 1
                    If DirectCast(e.Item.OwnerItem, ToolStripDropDownButton).DropDownItems(i).Selected Then
                        indexSelected = i
                        selezionatoTrovato = True
                        Exit For
                    End If
                Next
                ' Every sibling is invalidated so the band repaints as the hover moves, and
                ' mioTrovato marks items at or above the selected index. Example: five items with
                ' index 2 hovered give items 0 to 2 blue and items 3 and 4 grey.
                If selezionatoTrovato Then
                    For i = 0 To indexSelected
                        DirectCast(e.Item.OwnerItem, ToolStripDropDownButton).DropDownItems(i).Invalidate()
                        If DirectCast(e.Item.OwnerItem, ToolStripDropDownButton).DropDownItems(i) Is e.Item Then
                            mioTrovato = True
                        End If
                    Next
                    For i = indexSelected + 1 To DirectCast(e.Item.OwnerItem, ToolStripDropDownButton).DropDownItems.Count - 1
                        DirectCast(e.Item.OwnerItem, ToolStripDropDownButton).DropDownItems(i).Invalidate()
                    Next
                End If
                ' Also reached when no sibling is selected, so the whole list then paints grey
                ' with the image column.
                If Not mioTrovato Then
                    e.Graphics.Clear(ColorMenuBack)
                    e.Graphics.FillRectangle(Me.BrushBack, 1, 0, e.Item.Width - 2, e.Item.Height)
                    If e.Item.Image IsNot Nothing Then
                        e.Graphics.FillRectangle(Me.BrushImage, 1, 0, 8 + e.Item.Image.Width, e.Item.Height)
                    End If
                    Exit Sub
                End If
            End If
            ' Reached by the selected item itself and by the unselected items above it.
            e.Graphics.Clear(ColorMenuBack)
            e.Graphics.FillRectangle(Me.BrushSelected, 1, 0, e.Item.Width - 2, e.Item.Height)
            Return
        End If
        Dim primo As Boolean = False
        ' primo is true only when this item is the first visible item of its owner; hidden items
        ' before it are skipped.
        For i = 0 To e.Item.Owner.Items.Count - 1
            If e.Item.Owner.Items(i).Visible Then
                If Not e.Item Is e.Item.Owner.Items(i) Then
                    Exit For
                Else
                    primo = True
                    Exit For
                End If
            End If
        Next
        Dim ultimo As Boolean = False
        ' Same scan from the end: ultimo is true only for the last visible item.
        For i = e.Item.Owner.Items.Count - 1 To 0 Step -1
            If e.Item.Owner.Items(i).Visible Then
                If Not e.Item Is e.Item.Owner.Items(i) Then
                    Exit For
                Else
                    ultimo = True
                    Exit For
                End If
            End If
        Next
        If e.Item.Font.Bold Then
            ' Bold items act as section titles: a 28-pixel band along the bottom edge. Example:
            ' Height 40 puts the band at y 12 with a drawn height of 27, and a line across y 0
            ' unless the item is first.
            Dim heightBloccoTitolo As Integer = 28
            If e.Item.Selected Then
                e.Graphics.Clear(ColorMenuBack)
                If Not primo Then e.Graphics.DrawLine(Me.PenNormal, 1, 0, e.Item.Width - 2, 0)
                e.Graphics.FillRectangle(Me.BrushTitleSelected, 0, e.Item.Height - heightBloccoTitolo, e.Item.Width - 1, heightBloccoTitolo - 1)
                e.Graphics.DrawRectangle(Me.PenNormal, 0, e.Item.Height - heightBloccoTitolo, e.Item.Width - 1, heightBloccoTitolo - 1)
            Else
                e.Graphics.Clear(ColorMenuBack)
                If Not primo Then e.Graphics.DrawLine(Me.PenNormal, 1, 0, e.Item.Width - 2, 0)
                e.Graphics.FillRectangle(Me.BrushTitle, 0, e.Item.Height - heightBloccoTitolo, e.Item.Width - 1, heightBloccoTitolo - 1)
                e.Graphics.DrawRectangle(Me.PenNormal, 0, e.Item.Height - heightBloccoTitolo, e.Item.Width - 1, heightBloccoTitolo - 1)
            End If
        Else
            ' Plain items get a grey body, a darker image column 8 pixels wider than the image,
            ' and vertical borders at x 1 and Width-2; selection adds a blue inset box at (4,2).
            ' Top and bottom borders are added only on the first and last visible items, closing
            ' the frame.
            If e.Item.Selected Then
                e.Graphics.Clear(ColorMenuBack)
                e.Graphics.FillRectangle(Me.BrushBack, 1, 0, e.Item.Width - 2, e.Item.Height)
                If e.Item.Image IsNot Nothing Then
                    e.Graphics.FillRectangle(Me.BrushImage, 1, 0, 8 + e.Item.Image.Width, e.Item.Height)
                End If
                e.Graphics.DrawLine(Me.PenNormal, 1, 0, 1, e.Item.Height)
                e.Graphics.DrawLine(Me.PenNormal, e.Item.Width - 2, 0, e.Item.Width - 2, e.Item.Height)
                e.Graphics.FillRectangle(Me.BrushSelected, 4, 2, e.Item.Width - 9, e.Item.Height - 6)
                e.Graphics.DrawRectangle(Me.PenSelected, 4, 2, e.Item.Width - 9, e.Item.Height - 6)
                If primo Then
                    e.Graphics.DrawLine(Me.PenNormal, 1, 0, e.Item.Width - 2, 0)
                End If
                If ultimo Then
                    e.Graphics.DrawLine(Me.PenNormal, 1, e.Item.Height - 1, e.Item.Width - 2, e.Item.Height - 1)
                End If
            Else
                e.Graphics.Clear(ColorMenuBack)
                e.Graphics.FillRectangle(Me.BrushBack, 1, 0, e.Item.Width - 2, e.Item.Height)
                If e.Item.Image IsNot Nothing Then
                    e.Graphics.FillRectangle(Me.BrushImage, 1, 0, 8 + e.Item.Image.Width, e.Item.Height)
                End If
                e.Graphics.DrawLine(Me.PenNormal, 1, 0, 1, e.Item.Height)
                e.Graphics.DrawLine(Me.PenNormal, e.Item.Width - 2, 0, e.Item.Width - 2, e.Item.Height)
                If primo Then
                    e.Graphics.DrawLine(Me.PenNormal, 1, 0, e.Item.Width - 2, 0)
                End If
                If ultimo Then
                    e.Graphics.DrawLine(Me.PenNormal, 1, e.Item.Height - 1, e.Item.Width - 2, e.Item.Height - 1)
                End If
            End If
        End If
    End Sub

    Protected Overrides Sub OnRenderSeparator(ByVal e As System.Windows.Forms.ToolStripSeparatorRenderEventArgs)
        ' Same last-visible scan as for menu items; the check below also marks the separator as
        ' last when it is the final entry of the collection.
        Dim ultimo As Boolean = False
        For i = e.Item.Owner.Items.Count - 1 To 0 Step -1
            If e.Item.Owner.Items(i).Visible Then
                If Not e.Item Is e.Item.Owner.Items(i) Then
                    Exit For
                Else
                    ultimo = True
                    Exit For
                End If
            End If
        Next
        If e.Item Is e.Item.Owner.Items(e.Item.Owner.Items.Count - 1) Then ultimo = True
        e.Graphics.Clear(ColorMenuBack)
        ' The top line is always drawn; the bottom line only when the separator is not last.
        e.Graphics.DrawLine(Me.PenNormal, 0, 0, e.Item.Width - 1, 0)
        If Not ultimo Then
            e.Graphics.DrawLine(Me.PenNormal, 0, e.Item.Height - 1, e.Item.Width - 1, e.Item.Height - 1)
        End If
    End Sub

    ''' <summary>
    ''' Tiles 55-pixel bitmaps from x 0 up to and including x = Width. Example: Width 110 draws at
    ''' 0, 55 and 110, the last starting past the item's width. The arrow bitmap overlays the
    ''' rightmost 55 pixels.
    ''' </summary>
    Private Sub draw_normal_background(e As System.Windows.Forms.ToolStripItemRenderEventArgs, Optional arrow As Boolean = False)
        For i = 0 To e.Item.Width Step 55
            e.Graphics.DrawImage(My.Resources.Resources.bk_tdb_55x55, i, 0)
        Next
        If arrow Then
            e.Graphics.DrawImage(My.Resources.Resources.bk_tdb_55x55_arrow, e.Item.Width - 55, 0)
        End If
    End Sub
    ''' <summary>
    ''' Tiles are drawn first, then the left cap at x 0 and the right cap at Width-55 overwrite the
    ''' ends; split buttons take the arrow version of the right cap.
    ''' </summary>
    Private Sub draw_checked_background(e As System.Windows.Forms.ToolStripItemRenderEventArgs, Optional arrow As Boolean = False)
        For i = 0 To e.Item.Width Step 55
            e.Graphics.DrawImage(My.Resources.Resources.bk_tdb_55x55_check, i, 0)
        Next
        e.Graphics.DrawImage(My.Resources.Resources.bk_tdb_55x55_side1, 0, 0)
        If arrow Then
            e.Graphics.DrawImage(My.Resources.Resources.bk_tdb_55x55_side2_arrow, e.Item.Width - 55, 0)
        Else
            e.Graphics.DrawImage(My.Resources.Resources.bk_tdb_55x55_side2, e.Item.Width - 55, 0)
        End If
    End Sub
    ''' <summary>
    ''' Same layout as the checked background, using the pressed bitmap set.
    ''' </summary>
    Private Sub draw_pressed_background(e As System.Windows.Forms.ToolStripItemRenderEventArgs, Optional arrow As Boolean = False)
        For i = 0 To e.Item.Width Step 55
            e.Graphics.DrawImage(My.Resources.Resources.bk_tdb_55x55_pressed, i, 0)
        Next
        e.Graphics.DrawImage(My.Resources.Resources.bk_tdb_55x55_side1_pressed, 0, 0)

        If arrow Then
            e.Graphics.DrawImage(My.Resources.Resources.bk_tdb_55x55_side2_arrow_pressed, e.Item.Width - 55, 0)
        Else
            e.Graphics.DrawImage(My.Resources.Resources.bk_tdb_55x55_side2_pressed, e.Item.Width - 55, 0)
        End If
    End Sub

    ''' <summary>
    ''' Empty override, so no border is drawn around the toolstrip.
    ''' </summary>
    Protected Overrides Sub OnRenderToolStripBorder(ByVal e As System.Windows.Forms.ToolStripRenderEventArgs)
    End Sub
End Class
