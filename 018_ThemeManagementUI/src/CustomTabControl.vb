''' <summary>
''' Tab control that draws its own tabs and frame, and lets single tabs be disabled through a flag
''' array. EnableArray holds one flag per tab. OnControlAdded resets it to all enabled whenever a
''' page is added. SetEnabled replaces it and repaints. OnSelecting cancels selection of a tab whose
''' flag is cleared, and OnPaint greys out that tab's text. The text colors are properties whose
''' setters rebuild the cached brushes that OnPaint picks from.
''' </summary>
Public Class CustomTabControl
    Inherits TabControl
    ''' <summary>
    ''' Fills the control, the background of every tab and the selected page during painting.
    ''' </summary>
    Public Shadows BackgroundColor As Color = Color.White

    Public Shadows AlternativeBackGroundColor As Color = Color.FromArgb(209, 209, 209)
    Private _ForegroundColor As Color = Color.Black
    Private _SelectedForegroundColor As Color = Color.OrangeRed
    ''' <summary>
    ''' Outlines the page frame and each tab.
    ''' </summary>
    Public BorderColor As Color = Color.FromArgb(170, 187, 204)
    Private ColoreTesto As New SolidBrush(ForegroundColor)
    Private ColoreTestoSelezionato As New SolidBrush(SelectedForegroundColor)
    Private ColorText As New SolidBrush(ForegroundColor)
    ''' <summary>
    ''' Grey text brush for tabs whose enable flag is cleared.
    ''' </summary>
    Private HiddenText As New SolidBrush(Color.FromArgb(109, 109, 109))
    ''' <summary>
    ''' One flag per tab, where true means enabled. It starts as a single cleared flag until the
    ''' first page is added.
    ''' </summary>
    Private EnableArray As BitArray = New BitArray(1)

    ''' <summary>
    ''' Setting this rebuilds the brush for unselected enabled tab text, so the new color shows on
    ''' the next paint.
    ''' </summary>
    Public Property ForegroundColor As Color

        Get
            Return _ForegroundColor
        End Get
        Set
            _ForegroundColor = Value
            ColoreTesto = New SolidBrush(_ForegroundColor)
        End Set
    End Property


    ''' <summary>
    ''' A non-empty array becomes the enable flags itself, not a copy, so later changes by the
    ''' caller show after the next repaint. An empty array keeps the current flags. Pass one flag
    ''' per tab, since OnSelecting and OnPaint index it by tab position.
    ''' </summary>
    Public Sub SetEnabled(ar As BitArray)
        Dim ExternTotalCount = ar.Count
        If ExternTotalCount > 0 AndAlso EnableArray IsNot Nothing Then
            EnableArray.Length = ExternTotalCount
            EnableArray = ar
        End If

        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Setting this rebuilds the brush for the selected tab's text.
    ''' </summary>
    Public Property SelectedForegroundColor As Color

        Get
            Return _SelectedForegroundColor
        End Get
        Set
            _SelectedForegroundColor = Value
            ColoreTestoSelezionato = New SolidBrush(_SelectedForegroundColor)
        End Set
    End Property

    Public Sub New()

        InitializeComponent()

        ' UserPaint with AllPaintingInWmPaint sends all drawing through OnPaint, and double
        ' buffering stops flicker while the frame and tabs are redrawn.
        Me.SetStyle(ControlStyles.[UserPaint], True)
        Me.SetStyle(ControlStyles.[AllPaintingInWmPaint], True)
        Me.SetStyle(ControlStyles.[DoubleBuffer], True)
        Me.DoubleBuffered = True

        ' Fixed size mode gives every tab the same ItemSize, which OnPaint also uses to place the
        ' top of the page frame.
        Me.SizeMode = TabSizeMode.Fixed

    End Sub


    Protected Overrides Sub WndProc(ByRef m As Message)
        MyBase.WndProc(m)
    End Sub

    Protected Overrides Sub OnControlAdded(ByVal e As ControlEventArgs)
        MyBase.OnControlAdded(e)

        ' Each added page resets every flag to enabled, sized to the current TabCount. Tabs
        ' disabled earlier become enabled again, so call SetEnabled after all pages are in place.
        If TypeOf e.Control Is TabPage Then
            Dim ExternTotalCount = TabCount
            Dim ar As BitArray
            ar = New BitArray(ExternTotalCount)
            ar.SetAll(True)
            SetEnabled(ar)
        End If
    End Sub

    Protected Overrides Sub OnSelecting(e As TabControlCancelEventArgs)
        Dim ExternEnableArray As Boolean = True

        ' A negative index means there is no target page, so the lookup is skipped and the
        ' selection stays allowed.
        If e.TabPageIndex >= 0 Then
            ExternEnableArray = EnableArray(e.TabPageIndex)
        End If

        ' Cancelling keeps the current tab selected when the target's flag is cleared. For
        ' example, flags {True, False} block switching to the second tab.
        If EnableArray.Count > 0 AndAlso ExternEnableArray Then
            MyBase.OnSelecting(e)
        Else
            e.Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' Each call returns a new pen that the caller must dispose.
    ''' </summary>
    Public Function ToPen(ByVal color As Color) As Pen

        Return New Pen(color)
    End Function

    Public Function ToBrush(ByVal color As Color) As Brush

        Return New SolidBrush(color)
    End Function

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        Dim Ex As Exception
        Dim g As Graphics = e.Graphics

        ' The selected page's own background is set to match the control, so the page and its tabs
        ' look continuous.
        If (SelectedTab IsNot Nothing) Then
            SelectedTab.BackColor = BackgroundColor
        End If

        ' The four lines outline the page area below the tab strip, with its top edge at 3 +
        ' ItemSize.Height.
        g.Clear(BackgroundColor)
        g.DrawLine(New Pen(BorderColor), New Point(2, 4 + ItemSize.Height), New Point(2, Me.Height - 4))
        g.DrawLine(New Pen(BorderColor), New Point(2, Me.Height - 4), New Point(-4 + Me.Width, Me.Height - 4))
        g.DrawLine(New Pen(BorderColor), New Point(-4 + Me.Width, Me.Height - 4), New Point(-4 + Me.Width, 3 + ItemSize.Height))
        g.DrawLine(New Pen(BorderColor), New Point(2, 3 + ItemSize.Height), New Point(-5 + Me.Width, 3 + ItemSize.Height))
        Dim ExternCount = TabCount
        For i As Integer = 0 To ExternCount - 1
            ' Enabled tabs use the selected or the normal text brush, and cleared tabs use the
            ' grey HiddenText brush.
            If (EnableArray.Count > 0) = True AndAlso EnableArray(i) Then
                If i = SelectedIndex Then
                    ColorText = ColoreTestoSelezionato
                Else
                    ColorText = ColoreTesto
                End If
            Else
                ColorText = HiddenText
            End If

            ' The tab rectangle is made 2 pixels taller so its bottom edge reaches the page frame.
            ' For example, a 100 x 20 tab at (2, 2) gives tr with Bottom 24.
            Dim tr As Rectangle = New Rectangle(New Point(GetTabRect(i).Location.X, GetTabRect(i).Location.Y), New Size(GetTabRect(i).Width, GetTabRect(i).Height + 2))
            g.FillRectangle(New SolidBrush(BackgroundColor), tr)

            If ImageList IsNot Nothing Then
                Try

                    ' With an image, the image is drawn 8 and 6 pixels in from the tab corner. The
                    ' centered text is then padded with six spaces to clear it and uses the
                    ' regular font. Without an image, the text is bold.
                    If ImageList.Images(TabPages(i).ImageIndex) IsNot Nothing Then
                        g.DrawImage(ImageList.Images(TabPages(i).ImageIndex), New Point(tr.Location.X + 8, tr.Location.Y + 6))
                        g.DrawString("      " & TabPages(i).Text, Me.Font, ColorText, tr, New StringFormat() With {
                            .LineAlignment = StringAlignment.Center,
                            .Alignment = StringAlignment.Center
                        })
                    Else
                        g.DrawString(TabPages(i).Text, New Font(Me.Font.FontFamily, Me.Font.Size, FontStyle.Bold), ColorText, tr, New StringFormat() With {
                            .LineAlignment = StringAlignment.Center,
                            .Alignment = StringAlignment.Center
                        })
                    End If
                Catch Ex
                    ' If looking up the image throws, for example for an ImageIndex outside the
                    ' list, the tab falls back to plain bold text.
                    g.DrawString(TabPages(i).Text, New Font(Me.Font.FontFamily, Me.Font.Size, FontStyle.Bold), ColorText, tr, New StringFormat() With {
                            .LineAlignment = StringAlignment.Center,
                            .Alignment = StringAlignment.Center
                        })
                End Try
            Else
                g.DrawString(TabPages(i).Text, New Font(Me.Font.FontFamily, Me.Font.Size, FontStyle.Bold), ColorText, tr, New StringFormat() With {
                            .LineAlignment = StringAlignment.Center,
                            .Alignment = StringAlignment.Center
                        })
            End If

            ' These lines draw the top, left and right edges of each tab. The bottom edge is
            ' handled below, depending on selection.
            g.DrawLine(New Pen(BorderColor), New Point(tr.Left, tr.Top), New Point(tr.Right, tr.Top))
            g.DrawLine(New Pen(BorderColor), New Point(tr.Left, tr.Bottom), New Point(tr.Left, tr.Top))
            g.DrawLine(New Pen(BorderColor), New Point(tr.Right, tr.Bottom), New Point(tr.Right, tr.Top))

            If i = SelectedIndex Then
                If (EnableArray.Count > 0) = True AndAlso EnableArray(i) Then
                    ' For the selected enabled tab, the bottom edge is drawn in the background
                    ' color. This erases the frame line beneath it, so the tab opens into its
                    ' page.
                    g.DrawLine(New Pen(BackgroundColor), New Point(tr.Left, tr.Bottom), New Point(tr.Right, tr.Bottom))
                End If
            Else
                ' Unselected tabs get a bottom border one pixel up, which closes them off from the
                ' page.
                g.DrawLine(New Pen(BorderColor), New Point(tr.Left, tr.Bottom - 1), New Point(tr.Right, tr.Bottom - 1))
            End If
        Next
    End Sub

End Class
