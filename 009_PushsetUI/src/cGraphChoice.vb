''' <summary>
''' A clickable tile inside a FlowLayoutPanel that shows a graph with the model silhouette, a
''' load-direction arrow and a gauge value. When disabled, it instead shows two text labels over a
''' gray panel and paints its own dimmed silhouette and arrow. Prepare must run first: until it
''' stores the container, the select and highlight methods and every mouse handler do nothing. Mouse
''' events from the child controls clear selection or highlight on every sibling, set it on this
''' tile, and report clicks to the parent form. All visual state is applied in UpdateMe, which gives
''' priority to Disabled, then Selected, then Highlighted.
''' </summary>
Public Class cGraphChoice
    ''' <summary>
    ''' Supplies the silhouette bitmap and size to the graph, and to Panel2_Paint when the tile is
    ''' disabled.
    ''' </summary>
    Private model As _3DMCore.Model
    ''' <summary>
    ''' The For Each loops cast every control in this container to cGraphChoice, so it should hold
    ''' only these tiles.
    ''' </summary>
    Private ParentContainer As FlowLayoutPanel
    Private Index As Integer
    Public Description As String
    Private Selected As Boolean
    Private Highlighted As Boolean


    Private Disabled As Boolean
    ''' <summary>
    ''' Set only by Disable; no code in this class branches on it.
    ''' </summary>
    Public DisabledReason As DisabledReasonEnum
    Private ParentForm As frmVulnerability


    ''' <summary>
    ''' Stays Nothing until Prepare creates it, so the gauge-related code checks it first.
    ''' </summary>
    Private cGauge As Res3dm.cGauge

    ''' <summary>
    ''' These three colors apply only while the tile is enabled; the disabled look uses fixed grays.
    ''' </summary>
    Private ColorNormal As Color
    Private ColorHighlighted As Color
    Private ColorSelected As Color

    Public Sub Prepare(parent_ As FlowLayoutPanel, parentform_ As frmVulnerability,
                       m As _3DMCore.Model,
                       idx As Integer,
                       text As String, descr As String,
                       xlabel As String, ylabel As String,
                       Optional p As _3DMCore.AUStatic = Nothing)

        model = m

        ParentContainer = parent_
        ParentForm = parentform_

        Index = idx
        Description = descr

        Label1.Text = text

        ' ColorSet calls UpdateMe before the gauge exists; the Nothing check on cGauge in the
        ' enabled branch lets that first call pass.
        ColorSet(Color.SteelBlue, Color.LightBlue, Color.Yellow)

        CGraph1.Visible = True

        Label2.Visible = False
        Label3.Visible = False

        Selected = False
        Highlighted = False

        CGraph1.Prepare(Color.White, xlabel, ylabel, False, False, 25, -1, -1, -1, True, False)
        CGraph1.NoZoomAndPan = True

        cGauge = New Res3dm.cGauge
        CGraph1.Gauge = cGauge
        cGauge.Size = New Size(90, 90)
        cGauge.CompactMode = True
        ' Pins the 90x90 gauge to the top-right corner; for a client width of 300 it sits at x =
        ' 210, y = 0.
        cGauge.Location = New Point(Me.ClientRectangle.Width - cGauge.Width, 0)
        cGauge.CreateBackground(False)
        cGauge.BringToFront()
        cGauge.Visible = True

        CGraph1.Bitmap = model.Silhouette
        CGraph1.BitmapSize = model.SilhouetteSize

        ' The arrow starts on the side opposite the load direction: NegativeX draws from positive
        ' X, and PositiveY from negative Y. Any other direction uses the raw DirectionVector. With
        ' no p, ArrowBack keeps whatever the graph already had.
        If p IsNot Nothing Then
            Select Case p.Direction
                Case _3DMCore.AUStatic.DirectionType.NegativeX
                    CGraph1.ArrowBack = BaseLyr.cGraph.ArrowBackEnum.FromXpositive
                Case _3DMCore.AUStatic.DirectionType.PositiveX
                    CGraph1.ArrowBack = BaseLyr.cGraph.ArrowBackEnum.FromXnegative
                Case _3DMCore.AUStatic.DirectionType.NegativeY
                    CGraph1.ArrowBack = BaseLyr.cGraph.ArrowBackEnum.FromYpositive
                Case _3DMCore.AUStatic.DirectionType.PositiveY
                    CGraph1.ArrowBack = BaseLyr.cGraph.ArrowBackEnum.FromYnegative
                Case Else
                    CGraph1.ArrowBack = BaseLyr.cGraph.ArrowBackEnum.CustomDir
                    CGraph1.Dir = p.DirectionVector
            End Select
        End If

        UpdateMe()
    End Sub

    Public Sub ColorSet(c As Color, cHighlighted As Color, cSelected As Color)
        ColorNormal = c
        ColorHighlighted = cHighlighted
        ColorSelected = cSelected
        UpdateMe()
    End Sub

    ''' <summary>
    ''' After this, UpdateMe hides the gauge and graph and shows both labels. Nothing in this class
    ''' clears Disabled again.
    ''' </summary>
    Public Sub Disable(text As String, subtext As String, reason As DisabledReasonEnum)
        Disabled = True
        DisabledReason = reason
        Label2.Text = text
        Label3.Text = subtext
        UpdateMe()

    End Sub

#Region "FUNZIONI UTENTE"
    Public Function IsDisabled() As Boolean
        Return Disabled
    End Function
    ''' <summary>
    ''' Does nothing without a container or when the state would not change, so a repaint happens
    ''' only on a real change; the other three state setters follow the same pattern.
    ''' </summary>
    Public Sub SelectMe()
        If ParentContainer IsNot Nothing Then
            If Selected = False Then
                Selected = True
                UpdateMe()
            End If
        End If
    End Sub
    Public Sub UnSelectMe()
        If ParentContainer IsNot Nothing Then
            If Selected = True Then
                Selected = False
                UpdateMe()
            End If
        End If
    End Sub
    Public Sub HighlightMe()
        If ParentContainer IsNot Nothing Then
            If Highlighted = False Then
                Highlighted = True
                UpdateMe()
            End If
        End If
    End Sub
    Public Sub UnhighlightMe()
        If ParentContainer IsNot Nothing Then
            If Highlighted = True Then
                Highlighted = False
                UpdateMe()
            End If
        End If
    End Sub

    ''' <summary>
    ''' When disabled, Selected is ignored and Highlighted only brightens the text colors. When
    ''' enabled, Selected beats Highlighted, so a hovered selected tile shows ColorSelected. Refresh
    ''' repaints at once, which also runs Panel2_Paint.
    ''' </summary>
    Public Sub UpdateMe()
        If Disabled Then
            cGauge.Visible = False
            CGraph1.Visible = False
            Label2.Visible = True
            Label3.Visible = True

            'colore di sfondo di tutto il pannello
            Panel2.BackColor = Color.Gray

            'colore della testata
            Label1.BackColor = Color.Gray

            If Highlighted Then
                Label1.ForeColor = Color.White
                Label2.ForeColor = Color.Black
                Label3.ForeColor = Color.Black
            Else
                Label1.ForeColor = Color.LightGray
                Label2.ForeColor = Color.LightGray
                Label3.ForeColor = Color.LightGray
            End If
        Else
            If cGauge IsNot Nothing Then cGauge.Visible = True
            CGraph1.Visible = True
            Label2.Visible = False
            Label3.Visible = False

            If Selected Then
                'colore di sfondo di tutto il pannello
                Panel2.BackColor = ColorSelected

                'colore della testata
                Label1.BackColor = ColorSelected

                Label1.ForeColor = Color.Black


                Label2.ForeColor = Color.Gray
                Label3.ForeColor = Color.Gray
            ElseIf Highlighted Then
                'colore di sfondo di tutto il pannello
                Panel2.BackColor = ColorHighlighted

                'colore della testata
                Label1.BackColor = ColorHighlighted

                Label1.ForeColor = Color.Black

                Label2.ForeColor = Color.Black
                Label3.ForeColor = Color.Black
            Else
                'colore di sfondo di tutto il pannello
                Panel2.BackColor = ColorNormal

                'colore della testata
                Label1.BackColor = ColorNormal

                Label1.ForeColor = Color.White
                Label2.ForeColor = Color.White
                Label3.ForeColor = Color.White
            End If
        End If
        Refresh()
    End Sub

    ''' <summary>
    ''' The flag can only become True once a container is set, so the container check only matters
    ''' before Prepare.
    ''' </summary>
    Public Function IsHighlighted() As Boolean
        If ParentContainer Is Nothing Then Return False
        Return Highlighted
    End Function

    Public Function IsSelected() As Boolean
        If ParentContainer Is Nothing Then Return False
        Return Selected
    End Function
    ''' <summary>
    ''' NaN shows 0. Infinity of either sign, or anything above 100000, shows PositiveInfinity.
    ''' Other values are rounded by CInt with banker's rounding: 42.6 gives 43, 2.5 gives 2. Calls
    ''' made before Prepare are ignored.
    ''' </summary>
    Public Sub SetValue(v As Single)
        If cGauge IsNot Nothing Then
            If Single.IsNaN(v) Then
                cGauge.Current = 0
            ElseIf Single.IsInfinity(v) OrElse v > 100000 Then
                cGauge.Current = Single.PositiveInfinity
            Else
                cGauge.Current = CInt(v)
            End If
        End If

    End Sub

#End Region

#Region "Functions"
    ''' <summary>
    ''' The right button takes the right-click path with X and Y relative to the control that raised
    ''' the event. Every other button counts as a left click.
    ''' </summary>
    Private Sub Some_Click(sender As Object, e As EventArgs) Handles Me.Click, Panel1.Click, Panel2.Click, Label1.Click, Label2.Click, Label3.Click, CGraph1.MouseClick
        If ParentContainer IsNot Nothing Then
            If DirectCast(e, MouseEventArgs).Button = Windows.Forms.MouseButtons.Right Then
                RightClickOnItem(DirectCast(e, MouseEventArgs).X, DirectCast(e, MouseEventArgs).Y)
            Else
                Me.LeftClickOnItem()
            End If
        End If
    End Sub
    ''' <summary>
    ''' WinForms raises the click events before the double-click, so the tile is normally already
    ''' selected when this runs.
    ''' </summary>
    Private Sub Some_DoubleClick(sender As Object, e As EventArgs) Handles Me.DoubleClick, Panel1.DoubleClick, Panel2.DoubleClick, Label1.DoubleClick, Label2.DoubleClick, Label3.DoubleClick, CGraph1.MouseDoubleClick
        If ParentContainer IsNot Nothing Then
            Me.DoubleClickOnItem()
        End If
    End Sub
    ''' <summary>
    ''' Only child controls are wired here, not the tile itself. Moving from one child to another
    ''' raises a leave and then an enter, so the highlight is cleared and then restored.
    ''' </summary>
    Private Sub Some_MouseEnter(sender As Object, e As EventArgs) Handles Panel1.MouseEnter, Panel2.MouseEnter, Label1.MouseEnter, Label2.MouseEnter, Label3.MouseEnter, CGraph1.MouseEnter
        If ParentContainer IsNot Nothing Then
            Me.MouseOnItem()
        End If
    End Sub
    Private Sub Some_MouseLeave(sender As Object, e As EventArgs) Handles Panel1.MouseLeave, Panel2.MouseLeave, Label1.MouseLeave, Label2.MouseLeave, Label3.MouseLeave, CGraph1.MouseLeave
        If ParentContainer IsNot Nothing Then
            Me.MouseOffItem()
        End If
    End Sub

    ''' <summary>
    ''' Every tile is cleared, including this one, before this tile is selected. Clicking an already
    ''' selected tile therefore repaints it twice. The form receives zero coordinates and True to
    ''' mark a left click.
    ''' </summary>
    Private Sub LeftClickOnItem()
        If ParentContainer IsNot Nothing Then

            For Each a As cGraphChoice In ParentContainer.Controls
                a.UnSelectMe()
            Next
            Me.SelectMe()
            If ParentForm IsNot Nothing Then

                ParentForm.GraphChoiceFeedbackClick(Me, 0, 0, True)
            End If

        End If
    End Sub

    ''' <summary>
    ''' Same selection sequence as a left click, but the mouse position is passed on and the flag is
    ''' False.
    ''' </summary>
    Private Sub RightClickOnItem(x As Single, y As Single)
        If ParentContainer IsNot Nothing Then
            For Each a As cGraphChoice In ParentContainer.Controls
                a.UnSelectMe()
            Next
            Me.SelectMe()
            If ParentForm IsNot Nothing Then

                ParentForm.GraphChoiceFeedbackClick(Me, x, y, False)
            End If
        End If

    End Sub
    Private Sub DoubleClickOnItem()
        If ParentContainer IsNot Nothing Then
            For Each a As cGraphChoice In ParentContainer.Controls
                a.UnSelectMe()
            Next
            Me.SelectMe()
            If ParentForm IsNot Nothing Then
                ParentForm.GraphChoiceFeedbackDoubleClick(Me)
            End If
        End If
    End Sub

    Private Sub MouseOnItem()
        If ParentContainer IsNot Nothing Then
            For Each a As cGraphChoice In ParentContainer.Controls
                a.UnhighlightMe()
            Next
            Me.HighlightMe()

        End If
    End Sub
    ''' <summary>
    ''' Clears the highlight on every tile, not only this one, so no tile stays highlighted once the
    ''' pointer leaves.
    ''' </summary>
    Private Sub MouseOffItem()
        If ParentContainer IsNot Nothing Then
            For Each a As cGraphChoice In ParentContainer.Controls
                a.UnhighlightMe()
            Next
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Draws only for a disabled tile whose Tag has a late-bound tag member holding an AUStatic.
    ''' Both the silhouette and the arrow are centered in a 100-pixel square.
    ''' </summary>
    Private Sub Panel2_Paint(sender As Object, e As PaintEventArgs) Handles Panel2.Paint
        If Disabled Then
            If Tag IsNot Nothing AndAlso Tag.tag IsNot Nothing AndAlso TypeOf Tag.tag Is _3DMCore.AUStatic Then
                Dim p As _3DMCore.AUStatic = Tag.tag
                If model.Silhouette IsNot Nothing Then

                    Dim maxLenght As Single = 100
                    ' The smaller ratio makes both sides fit. A 400x200 silhouette gets min(0.25,
                    ' 0.5) = 0.25 and is drawn as 100x50.
                    Dim Scale As Single = BaseLyr.UtilBase.Min(maxLenght / model.SilhouetteSize.Width, maxLenght / model.SilhouetteSize.Height)

                    e.Graphics.ScaleTransform(Scale, Scale)

                    ' Offsets are divided by Scale because the transform multiplies them again.
                    ' With a panel 300 wide, (300-100)/2 = 100 pixels becomes 400 units, and after
                    ' scaling by 0.25 lands back at 100 pixels.
                    e.Graphics.DrawImage(model.Silhouette, 1.0F / Scale * (Panel2.ClientSize.Width - maxLenght) * 0.5F, 1.0F / Scale * (Panel2.ClientSize.Height - maxLenght) * 0.5F)
                    ' The translucent gray rectangle covers exactly the silhouette area to dim it.
                    e.Graphics.FillRectangle(New SolidBrush(Color.FromArgb(150, Color.Gray)), 1.0F / Scale * (Panel2.ClientSize.Width - maxLenght) * 0.5F, 1.0F / Scale * (Panel2.ClientSize.Height - maxLenght) * 0.5F, CSng(model.SilhouetteSize.Width), CSng(model.SilhouetteSize.Height))

                End If

                Dim p2(2) As PointF
                Dim w As Single = 100
                Dim h As Single = 20
                Dim x As Single = (Panel2.ClientSize.Width - w) * 0.5
                ' Uses w for both axes because the arrow area is a w by w square, not w by h.
                Dim y As Single = (Panel2.ClientSize.Height - w) * 0.5
                ' Drops the silhouette scaling so the arrow and highlight are drawn in plain
                ' pixels from the square's top-left corner.
                e.Graphics.ResetTransform()


                e.Graphics.TranslateTransform(x, y)
                If Highlighted Then
                    ' The highlight glow extends h = 20 beyond each side, giving a 140x140 area
                    ' around the 100 square.
                    e.Graphics.FillRectangle(New SolidBrush(Color.FromArgb(100, Color.White)), -h, -h, w + 2 * h, w + 2 * h)
                End If

                ' Arrows run across the square's middle in the load direction. Screen Y grows
                ' downward, so NegativeY goes from top to bottom. A custom direction draws no
                ' arrow here.
                Select Case p.Direction
                    Case _3DMCore.AUStatic.DirectionType.PositiveX
                        BaseLyr.UtilDrawing.DrawArrow(e.Graphics,
                                          New BaseLyr.Vector2F(0, CSng(w * 0.5), 0, False),
                                          New BaseLyr.Vector2F(w, w * 0.5, 0, False),
                                          0.3, -0.2, -0.1,
                                          New SolidBrush(Color.FromArgb(200, Color.White)), Nothing)
                    Case _3DMCore.AUStatic.DirectionType.NegativeX
                        BaseLyr.UtilDrawing.DrawArrow(e.Graphics,
                                          New BaseLyr.Vector2F(w, CSng(w * 0.5), 0, False),
                                          New BaseLyr.Vector2F(0, w * 0.5, 0, False),
                                          0.3, -0.2, -0.1,
                                          New SolidBrush(Color.FromArgb(200, Color.White)), Nothing)
                    Case _3DMCore.AUStatic.DirectionType.NegativeY
                        BaseLyr.UtilDrawing.DrawArrow(e.Graphics,
                                          New BaseLyr.Vector2F(w * 0.5, 0, 0, False),
                                          New BaseLyr.Vector2F(w * 0.5, w, 0, False),
                                          0.3, -0.2, -0.1,
                                          New SolidBrush(Color.FromArgb(200, Color.White)), Nothing)
                    Case _3DMCore.AUStatic.DirectionType.PositiveY
                        BaseLyr.UtilDrawing.DrawArrow(e.Graphics,
                                          New BaseLyr.Vector2F(w * 0.5, w, 0, False),
                                          New BaseLyr.Vector2F(w * 0.5, 0, 0, False),
                                          0.3, -0.2, -0.1,
                                          New SolidBrush(Color.FromArgb(200, Color.White)), Nothing)

                End Select

            End If

        End If
    End Sub
    Private Sub CGraph1_Load(sender As Object, e As EventArgs) Handles CGraph1.Load

    End Sub

    ''' <summary>
    ''' Stored in DisabledReason for callers; the tile's appearance does not depend on which reason
    ''' is set.
    ''' </summary>
    Public Enum DisabledReasonEnum
        Unknown
        AnalysisNotDefined
        AnalysisNotRunned
        EstimantionNotRunned
        WeightNotSet
        LimitStateNotSet
    End Enum
End Class
