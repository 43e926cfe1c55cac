''' <summary>
''' Floating window that paints a graph's legend and lets the user drag it around the screen.
''' Prepare must run first, because the enter and leave handlers read Legend without a check and the
''' menu handlers call Graph. A left press stores the grab point in client coordinates. Each move
''' then converts the cursor to screen coordinates and places the window so that point stays under
''' the cursor. Double-clicking or the first menu item docks the legend back into the graph, and the
''' second menu item hides it.
''' </summary>
Public Class frmGraphLegend
    Public Graph As cGraph
    Public Legend As VLegendBase
    Public DX As Single
    Public DY As Single
    Public FirstMouseDown As Boolean
    Public ct As Integer

    Public Sub Prepare(ByVal gr As cGraph)
        Graph = gr
        Legend = gr.Legend
        FirstMouseDown = False
    End Sub


    Private Sub frmGraphLegend_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.DoubleClick
        Graph.ShowLegendDocked()

    End Sub

    Private Sub frmGraphLegend_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        mouse_down(e.X, e.Y, e.Button)
    End Sub

    ''' <summary>
    ''' Lets other code start a drag from a screen point. FirstMouseDown keeps CallMouseMove moving
    ''' the window even without the left button, until MouseUp on this form clears it.
    ''' </summary>
    Public Sub CallMouseDown(ByVal pscr As Point)
        FirstMouseDown = True
        Dim p As Point = PointToClient(pscr)
        mouse_down(p.X, p.Y, Windows.Forms.MouseButtons.Left)
    End Sub

    Private Sub mouse_down(ByVal xloc As Integer, ByVal yloc As Integer, ByVal Button As System.Windows.Forms.MouseButtons)
        If Button = Windows.Forms.MouseButtons.Right Then
            ContextMenuStrip1.Show(Me, xloc, yloc)
        End If
        If Button = Windows.Forms.MouseButtons.Left Then
            ' Example: a grab at (30, 12) followed by a cursor at screen (400, 300) places the
            ' window at (370, 288).
            DX = xloc
            DY = yloc
        End If
    End Sub


    Private Sub frmGraphLegend_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        If Legend IsNot Nothing Then
            Using shadowBrush As New SolidBrush(Color.FromArgb(100, Color.Gray))
                ' A translucent shadow the size of the legend, offset by 5 pixels, is painted
                ' first so the legend is drawn over it.
                e.Graphics.FillRectangle(shadowBrush, 5, 5, Legend.Location.Width, Legend.Location.Height)
            End Using
            Legend.Draw(e.Graphics, 0, 0, 0, VLegendBase.Alignment.UpLeft, False, False, -1)
        End If
    End Sub


    Private Sub frmGraphLegend_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
    End Sub

    Private Sub frmGraphLegend_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        Dim p As Point = (New Point(e.X, e.Y))
        ' Screen coordinates are needed because client coordinates are measured from the very
        ' window that is being moved.
        Dim scr As Point = PointToScreen(p)
        CallMouseMove(scr.X, scr.Y, e.Button)

    End Sub
    Public Sub CallMouseMove(xscr As Integer, yscr As Integer, Button As Windows.Forms.MouseButtons)
        If Button = Windows.Forms.MouseButtons.Left Or FirstMouseDown Then
            Location = New Point(xscr - DX, yscr - DY)
            ct += 1
            Dim xct As Integer = ct
        End If
    End Sub

    Private Sub frmGraphLegend_MouseEnter(sender As Object, e As EventArgs) Handles Me.MouseEnter
        Legend.Highlight = True
        Refresh()
    End Sub

    Private Sub frmGraphLegend_MouseLeave(sender As Object, e As EventArgs) Handles Me.MouseLeave
        Legend.Highlight = False
        Refresh()
    End Sub

    Private Sub BloccaSulGraficoToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles BloccaSulGraficoToolStripMenuItem.Click
        Graph.ShowLegendDocked()
    End Sub

    Private Sub NascondiToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles NascondiToolStripMenuItem.Click
        Graph.HideLegend()
    End Sub

    Private Sub frmGraphLegend_MouseUp(sender As Object, e As MouseEventArgs) Handles Me.MouseUp
        FirstMouseDown = False
    End Sub

    Private Sub frmGraphLegend_MouseHover(sender As Object, e As EventArgs) Handles Me.MouseHover
    End Sub
End Class
