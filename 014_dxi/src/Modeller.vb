' Coordinates interactive 3D drawing in a DirectX view. The Modeller owns an elastic line, grids,
' grid lines and a SnapsManager, and passes draw and mouse events on to them only while it is
' enabled. A mouse move is unprojected to world coordinates, replaced by the highlighted snap
' point if there is one, and then handed to the modeller form, the elastic line and the grid
' lines. mTool subclasses plug in as CurrentTool: ClickOnTool starts a tool, which shows its panel
' on the form, and the tool's context menu routes undo, complete and abort back to the modeller.
' Start must run first, because it sets Enabled and the MouseModeManager that right-click handling
' and ShowControls rely on.
Imports Microsoft.DirectX
Imports ThemeManagementUI
Imports BaseLyr
Public Class Modeller
    Public DxView As DXiView
    Public ElasticLine As ElasticLine3D
    Public Grids As Grid3DCollection
    Public SnapsManager As SnapsManager
    ''' <summary>
    ''' Gates Draw, MouseMove and MouseDown. Start sets it, Pause clears it, and Abort sets it to
    ''' its argument.
    ''' </summary>
    Private Enabled As Boolean
    Public Tools As mToolCollection
    ''' <summary>
    ''' Set by ClickOnTool from the sender's Tag. Draw, MouseDown and CompletedTool check it for
    ''' Nothing before using it.
    ''' </summary>
    Public CurrentTool As mTool
    Public CurrentToolButton As System.Windows.Forms.ToolStripDropDownButton
    Public MouseModeManager As MouseModeManager
    ''' <summary>
    ''' DxView is assigned before SnapsManager is built, because the SnapsManager constructor
    ''' creates its sphere mesh through modeller.DxView. The modeller starts disabled until Start is
    ''' called.
    ''' </summary>
    Sub New(ByVal dxview_ As DXiView)
        DxView = dxview_
        ElasticLine = New ElasticLine3D(Me)
        Enabled = False
        SnapsManager = New SnapsManager(Me)
        Grids = New Grid3DCollection
        Tools = New mToolCollection()
    End Sub
    ''' <summary>
    ''' Draw order is: elastic line, then the tool's overlay on top of it, then grids, then gray
    ''' grid lines, and the snap markers last, so they sit over everything else.
    ''' </summary>
    Public Sub Draw()
        If Not Enabled Then Return
        If ElasticLine IsNot Nothing Then
            If ElasticLine.Enabled Then ElasticLine.Draw()
        End If
        If CurrentTool IsNot Nothing Then
            If ElasticLine.Enabled Then CurrentTool.ElasticLineDrawing(Me, ElasticLine)
        End If
        If Grids IsNot Nothing Then
            For Each g As Grid3D In Grids
                g.Draw()
            Next
        End If

        If GridLines IsNot Nothing Then
            If ShowGridLines Then
                For Each g As GridLine3D In GridLines
                    g.Draw(DXiView.GetLineMaterial(DXiView.GetLineColor(Color.Gray)))
                Next
            End If
        End If

        If SnapsManager IsNot Nothing Then
            SnapsManager.Draw()
        End If
    End Sub
    Public Overridable Sub Start(ByVal mouseManger As MouseModeManager)
        MouseModeManager = mouseManger
        Enabled = True
    End Sub
    ''' <summary>
    ''' Clears the elastic line's points so no partial shape survives. The default False disables
    ''' the modeller, while True (used by complete-and-continue) keeps it active for the next shape.
    ''' </summary>
    Public Overridable Sub Abort(Optional ByVal Enabled_ As Boolean = False)
        If ElasticLine IsNot Nothing Then ElasticLine.Points.Clear()
        Enabled = Enabled_
    End Sub
    Public Sub Pause()
        Enabled = False
    End Sub
    Public Sub MouseMove(ByVal XMouse As Single, ByVal YMouse As Single)
        If Not Enabled Then Return
        ' calcolo il punto snappato
        Dim px, py, pz As Single
        ' The form's own Unproject is used only when the form exists, is not disposed and
        ' SomeFilter returns True. Every other case unprojects through the view at a fixed screen
        ' depth of 0.5.
        If frm IsNot Nothing Then
            If Not frm.IsDisposed Then
                If frm.SomeFilter() Then
                    frm.Unproject(XMouse, YMouse, px, py, pz)
                Else
                    DxView.Unproject(XMouse, YMouse, 0.5F, px, py, pz)
                End If
            Else
                DxView.Unproject(XMouse, YMouse, 0.5F, px, py, pz)
            End If
        Else
            DxView.Unproject(XMouse, YMouse, 0.5F, px, py, pz)
        End If

        ' Snapping must come before the form and elastic-line updates. If a snap lies within 10
        ' pixels of the cursor, its exact point replaces the unprojected one, so the readout and
        ' the rubber band both get the snapped coordinates.
        If SnapsManager IsNot Nothing Then
            SnapsManager.MouseMove(XMouse, YMouse)
            If SnapsManager.HighlightedSnap IsNot Nothing Then
                px = SnapsManager.HighlightedSnap.Point.x
                py = SnapsManager.HighlightedSnap.Point.y
                pz = SnapsManager.HighlightedSnap.Point.z
            End If
        End If


        '' aggiorno anche scritte control frm
        If frm IsNot Nothing Then
            If Not frm.IsDisposed Then
                frm.callMouseMove(px, py, pz)
            End If
        End If

        If ElasticLine IsNot Nothing Then
            If ElasticLine.Enabled Then ElasticLine.MouseMove(px, py, pz)
        End If

        ' Grid lines receive the raw screen coordinates, not the snapped world point.
        If GridLines IsNot Nothing Then
            For Each g As GridLine3D In GridLines
                g.MouseMove(XMouse, YMouse)
            Next
        End If
    End Sub
    ''' <summary>
    ''' The elastic line sees every button first. A right click with a tool active then shows the
    ''' tool's menu if points were already placed; otherwise it hands the click to view rotation.
    ''' </summary>
    Public Sub MouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)
        If Not Enabled Then Return
        If ElasticLine IsNot Nothing Then
            If ElasticLine.Enabled Then ElasticLine.MouseDown(e)
        End If
        If e.Button = Windows.Forms.MouseButtons.Right Then
            If CurrentTool IsNot Nothing Then
                If ElasticLine IsNot Nothing AndAlso ElasticLine.Points.Count > 0 Then
                    CurrentTool.ContextMenu.Show(DxView.Parent, New Point(e.X, e.Y))
                Else
                    MouseModeManager.ActivateRotateViewPressed(e.X, e.Y)
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Delegate for wiring tool menu items. Each item's Tag must hold the mTool it selects.
    ''' </summary>
    Public evtClickOnTool As New System.EventHandler(AddressOf ClickOnTool)
    ''' <summary>
    ''' sender.tag is late-bound, so the sender must expose a Tag holding an mTool.
    ''' CurrentToolButton must be assigned before this runs.
    ''' </summary>
    Public Overridable Sub ClickOnTool(ByVal sender As Object, ByVal e As System.EventArgs)
        CurrentTool = sender.tag
        CurrentToolButton.Text = CurrentTool.GetName()
        CurrentTool.Start()
    End Sub
    ''' <summary>
    ''' Filled by ShowControls. It may be Nothing or disposed, which MouseMove checks before every
    ''' use.
    ''' </summary>
    Public frm As frmModeller
    ''' <summary>
    ''' Typed coordinates go straight to the elastic line. This bypasses snapping and the Enabled
    ''' flag.
    ''' </summary>
    Public Sub PointInput(ByVal x As Single, ByVal y As Single, ByVal z As Single)
        If ElasticLine IsNot Nothing Then
            If ElasticLine.Enabled Then ElasticLine.PointInput(x, y, z)
        End If
    End Sub
    ''' <summary>
    ''' The tool's Completed runs before Abort, so the tool still sees the elastic line's points
    ''' before they are cleared.
    ''' </summary>
    Public Overridable Sub CompletedTool(Optional ByVal Enabled As Boolean = False)
        If CurrentTool IsNot Nothing Then CurrentTool.Completed()
        Abort(Enabled)
    End Sub
    Public Overridable Sub AbortTool()
        Abort()
    End Sub
    Public Overridable Sub UndoPoint()
        If ElasticLine IsNot Nothing Then
            If ElasticLine.Enabled Then ElasticLine.UndoPoint()
        End If
    End Sub
    ''' <summary>
    ''' Closing the form clears any points in progress and disables the modeller.
    ''' </summary>
    Public Sub FormClosed()
        AbortTool()
    End Sub
    ''' <summary>
    ''' The form is fetched afresh each time. A tool whose GetControls returns Nothing gets an empty
    ''' panel instead.
    ''' </summary>
    Public Sub ShowControls(ByVal t As mTool)
        frm = MouseModeManager.GetModellerForm()
        If frm IsNot Nothing Then
            Dim p As Panel = t.GetControls(Me)
            If p IsNot Nothing Then
                frm.setToolPanel(p)
            Else
                frm.setVoidPanel()
            End If
        End If
    End Sub
    ''' <summary>
    ''' The grid is built, added unless already present, and its points are then offered as snaps.
    ''' AddSnapFromGrid drops duplicates within 0.1, so re-adding an identical grid creates no extra
    ''' snaps.
    ''' </summary>
    Public Sub AddXYGrid(ByVal color As Color, ByVal zElevation As Single, ByVal xmin As Single, ByVal xmax As Single, ByVal xstep As Single, ByVal ymin As Single, ByVal ymax As Single, ByVal ystep As Single)
        Dim g As New Grid3D(Me, color, Dxi.Grid3D.GridTypeEnum.XY) : g.SetXY(zElevation, xmin, xmax, xstep, ymin, ymax, ystep) : Grids.AddIfNotPresent(g) : AddSnapFromGrid(g)
    End Sub
    Public Sub AddXZGrid(ByVal color As Color, ByVal yElevation As Single, ByVal xmin As Single, ByVal xmax As Single, ByVal xstep As Single, ByVal zmin As Single, ByVal zmax As Single, ByVal zstep As Single)
        Dim g As New Grid3D(Me, color, Dxi.Grid3D.GridTypeEnum.XZ) : g.SetXZ(yElevation, xmin, xmax, xstep, zmin, zmax, zstep) : Grids.AddIfNotPresent(g) : AddSnapFromGrid(g)
    End Sub
    Public Sub AddYZGrid(ByVal color As Color, ByVal xElevation As Single, ByVal ymin As Single, ByVal ymax As Single, ByVal ystep As Single, ByVal zmin As Single, ByVal zmax As Single, ByVal zstep As Single)
        Dim g As New Grid3D(Me, color, Dxi.Grid3D.GridTypeEnum.YZ) : g.SetYZ(xElevation, ymin, ymax, ystep, zmin, zmax, zstep) : Grids.AddIfNotPresent(g) : AddSnapFromGrid(g)
    End Sub

    Public Overridable Sub Refresh()
    End Sub
    ''' <summary>
    ''' Each grid point becomes a snap unless an existing snap lies within 0.1 on every axis.
    ''' </summary>
    Public Sub AddSnapFromGrid(ByVal gr As Dxi.Grid3D)
        If gr.PointsForSnap Is Nothing Then Exit Sub
        For Each p As Vector3F In gr.PointsForSnap
            SnapsManager.AddIfNotPresent(p.x, p.y, p.z)
        Next
    End Sub
    ''' <summary>
    ''' Removal goes through ReturnIndex with tolerance 0, so only a snap with exactly the same
    ''' coordinates is removed, one per grid point.
    ''' </summary>
    Public Sub RemoveSnapByGrid(ByVal gr As Dxi.Grid3D)
        If gr.PointsForSnap Is Nothing Then Exit Sub
        For Each p As Vector3F In gr.PointsForSnap
            SnapsManager.Remove(p.x, p.y, p.z)
        Next
    End Sub

#Region " add grid line 3D"
    Public GridErase As Boolean = False
    Public GridLines As New GridLine3DCollection
    Public ShowGridLines As Boolean = True
    ''' <summary>
    ''' method for Change3d : grid line 3D
    ''' not too good
    ''' </summary>
    Public Sub AddGridLine(ByVal x As Single, ByVal y As Single, ByVal z As Single, ByVal IsVertical As Boolean, Optional ByVal Xangle As Single = 0)
        Dim gridline As GridLine3D
        ' Xangle is in degrees, and 10000 is the half-length each way. A vertical line runs along
        ' z from -10000 to 10000 at (x, y) and ignores z. A horizontal line lies at height z
        ' through (x, y); for example, Xangle 90 gives cos near 0 and sin 1, so it runs from about
        ' (x, y-10000) to (x, y+10000).
        Dim Angle As Single = Xangle * Math.PI / 180
        Dim length As Single = 10000
        If IsVertical Then
            gridline = New GridLine3D(Me, x, y, -length, x, y, length, 0, GridLine3D.DirectionEnum.Vertical)
        Else
            gridline = New GridLine3D(Me, CSng(x - length * Math.Cos(Angle)), CSng(y - length * Math.Sin(Angle)), z, CSng(x + length * Math.Cos(Angle)), CSng(y + length * Math.Sin(Angle)), z, Xangle, GridLine3D.DirectionEnum.Horizontal)
        End If
        GridLines.Add(gridline)
        UpDateSnapFromGridLine(gridline)
    End Sub
    ''' <summary>
    ''' method for Change3D : grid line 3D on frame
    ''' not too good
    ''' </summary>
    Public Sub AddGridLineOnFrame(ByVal x0 As Single, ByVal y0 As Single, ByVal z0 As Single, ByVal x1 As Single, ByVal y1 As Single, ByVal z1 As Single)
        Dim length As Single = 10000
        Dim gridline As GridLine3D
        Dim dir As GridLine3D.DirectionEnum = GridLine3D.DirectionEnum.Obligue
        Dim xx0, yy0, zz0 As Single
        Dim xx1, yy1, zz1 As Single
        Dim Xangle As Single = 0
        ' No coordinate is shared, so the line is parametrised by x: each coordinate equals its p0
        ' value plus (xx - x0) times its slope over x. For example, (0,0,0)-(1,2,3) gives a start
        ' of (-10000,-20000,-30000). The direction stays oblique with angle 0.
        If (x0 <> x1) And (y0 <> y1) And (z0 <> z1) Then
            xx0 = x0 - length
            yy0 = xx0 * (y1 - y0) / (x1 - x0) + y0 - x0 * (y1 - y0) / (x1 - x0)
            zz0 = xx0 * (z1 - z0) / (x1 - x0) + z0 - x0 * (z1 - z0) / (x1 - x0)
            xx1 = x0 + length
            yy1 = xx1 * (y1 - y0) / (x1 - x0) + y0 - x0 * (y1 - y0) / (x1 - x0)
            zz1 = xx1 * (z1 - z0) / (x1 - x0) + z0 - x0 * (z1 - z0) / (x1 - x0)
        ElseIf x0 = x1 And (y0 <> y1) And (z0 <> z1) Then
            xx0 = x0
            yy0 = y0 - length
            zz0 = (yy0 - y0) * (z1 - z0) / (y1 - y0) + z0
            xx1 = x0
            yy1 = y0 + length
            zz1 = (yy1 - y0) * (z1 - z0) / (y1 - y0) + z0
        ElseIf (x0 <> x1) And y0 = y1 And (z0 <> z1) Then
            yy0 = y0
            xx0 = x0 - length
            zz0 = (xx0 - x0) * (z1 - z0) / (x1 - x0) + z0
            yy1 = y0
            xx1 = x0 + length
            zz1 = (xx1 - x0) * (z1 - z0) / (x1 - x0) + z0
        ElseIf (x0 <> x1) And (y0 <> y1) And z0 = z1 Then
            zz0 = z0
            yy0 = y0 - length
            xx0 = (yy0 - y0) * (x1 - x0) / (y1 - y0) + x0
            zz1 = z0
            yy1 = y0 + length
            xx1 = (yy1 - y0) * (x1 - x0) / (y1 - y0) + x0
            dir = GridLine3D.DirectionEnum.Horizontal
            Xangle = Math.Atan((yy0 - yy1) / (xx0 - xx1)) * 180 / Math.PI
        ElseIf x0 = x1 And (y0 <> y1) And z0 = z1 Then
            xx0 = x0
            zz0 = z0
            yy0 = y0 - length
            xx1 = x0
            zz1 = z0
            yy1 = y0 + length
            dir = GridLine3D.DirectionEnum.Horizontal
            Xangle = 90
        ElseIf (x0 <> x1) And y0 = y1 And z0 = z1 Then
            xx0 = x0 - length
            zz0 = z0
            yy0 = y0
            xx1 = x0 + length
            zz1 = z0
            yy1 = y0
            dir = GridLine3D.DirectionEnum.Horizontal
        ElseIf x0 = x1 And y0 = y1 And z0 <> z1 Then
            yy0 = y0
            xx0 = x0
            zz0 = z0 - length
            yy1 = y0
            xx1 = x0
            zz1 = z0 + length
            dir = GridLine3D.DirectionEnum.Vertical
        Else
            Exit Sub
        End If
        gridline = New GridLine3D(Me, xx0, yy0, zz0, xx1, yy1, zz1, Xangle, dir)
        GridLines.Add(gridline)
        UpDateSnapFromGridLine(gridline)
    End Sub
    ''' <summary>
    ''' Intersects only the new line with every other grid line, with tolerance 0.1. Each hit
    ''' becomes a snap flagged IsMidlle, which SnapsManager.Draw shows in green, unless a snap
    ''' within 0.1 already exists.
    ''' </summary>
    Public Sub UpDateSnapFromGridLine(ByVal gr As Dxi.GridLine3D)
        Dim p0 As New Vector3F(gr.p0.X, gr.p0.Y, gr.p0.Z)
        Dim p1 As New Vector3F(gr.p1.X, gr.p1.Y, gr.p1.Z)
        Dim pp0, pp1 As Vector3F, m As New Vector3F
        For Each g As Dxi.GridLine3D In GridLines
            If g IsNot gr Then
                pp0 = New Vector3F(g.p0.X, g.p0.Y, g.p0.Z)
                pp1 = New Vector3F(g.p1.X, g.p1.Y, g.p1.Z)
                m = UtilBase.Intersection3DLines(p0, p1, pp0, pp1, 0.1F)
                If m IsNot Nothing Then
                    SnapsManager.Snaps.AddIfNotPresent(New Snap3D(m.x, m.y, m.z, True))
                End If
            End If
        Next
    End Sub
#End Region

End Class
''' <summary>
''' Base tool with no behaviour of its own. Subclasses override the name, panel, completion and
''' overlay drawing. SetContextMenu is called from this constructor, so an override runs before the
''' subclass's own constructor body.
''' </summary>
Public Class mTool
    Public Modeller As Modeller
    Public ContextMenu As ContextMenuStrip
    Sub New(ByVal mlr As Object)
        Modeller = mlr
        SetContextMenu()
    End Sub
    Public Overridable Sub Start()
        Modeller.ShowControls(Me)
    End Sub
    Public Overridable Function GetName() As String
        Return "base"
    End Function
    Public Overridable Sub Completed()
    End Sub
    Public Overridable Sub SetContextMenu()
        ContextMenu = New ContextMenuStrip()
        ' Items in order: undo, separator, complete and continue, complete and close, separator,
        ' abort. The loop stops at Count - 2, so with six items it styles indexes 0 to 4 and
        ' leaves the abort item at default image settings.
        ContextMenu.Items.Add(lang3dm.Language.GetFromDictionary("mTool", "mTool_Msg001"), My.Resources.undo, evtUndoPoint)
        ContextMenu.Items.Add(New System.Windows.Forms.ToolStripSeparator)
        ContextMenu.Items.Add(lang3dm.Language.GetFromDictionary("mTool", "mTool_Msg004"), My.Resources.ok_and_continue, evtCompletedAndContunue)
        ContextMenu.Items.Add(lang3dm.Language.GetFromDictionary("mTool", "mTool_Msg002"), My.Resources.ok_and_close, evtCompleted)
        ContextMenu.Items.Add(New System.Windows.Forms.ToolStripSeparator)
        ContextMenu.Items.Add(lang3dm.Language.GetFromDictionary("mTool", "mTool_Msg003"), My.Resources.remove_white15, evtAbort)
        For i As Integer = 0 To ContextMenu.Items.Count - 2
            ContextMenu.Items(i).ImageScaling = ToolStripItemImageScaling.None
            ContextMenu.Items(i).ImageAlign = ContentAlignment.MiddleCenter
            ContextMenu.Items(i).ImageTransparentColor = Color.Magenta
        Next
    End Sub
    ''' <summary>
    ''' These field initializers run before the constructor body calls SetContextMenu, so the
    ''' handlers already exist when the menu items are created. The parameterless subs bind through
    ''' relaxed delegate conversion.
    ''' </summary>
    Private evtCompleted As New System.EventHandler(AddressOf ClickOnCompleted)
    Private evtAbort As New System.EventHandler(AddressOf ClickOnAbort)
    Private evtUndoPoint As New System.EventHandler(AddressOf ClickOnUndoPoint)
    Private evtCompletedAndContunue As New System.EventHandler(AddressOf ClickOnCompletedAndContinue)
    Private Sub ClickOnCompleted()
        Modeller.CompletedTool()
    End Sub
    Private Sub ClickOnAbort()
        Modeller.AbortTool()
    End Sub
    Private Sub ClickOnUndoPoint()
        Modeller.UndoPoint()
    End Sub
    Private Sub ClickOnCompletedAndContinue()
        Modeller.CompletedTool(True)
    End Sub
    ''' <summary>
    ''' Returning Nothing makes ShowControls show an empty panel.
    ''' </summary>
    Public Overridable Function GetControls(ByVal m As Modeller) As Panel
        Return Nothing
    End Function
    Public Overridable Sub ElasticLineDrawing(ByVal mdl As Modeller, ByVal e As ElasticLine3D)
    End Sub
    ''' <summary>
    ''' With no Return, the base version yields False.
    ''' </summary>
    Public Overridable Function CheckForColumn(ByVal p1 As Object, ByVal p2 As Object, ByVal s As String) As Boolean
    End Function

End Class
''' <summary>
''' Typed list of tools. An out-of-range Remove shows a message instead of throwing.
''' </summary>
Public Class mToolCollection
    Inherits CollectionBase
    Public Sub Add(ByVal mTool As mTool)
        List.Add(mTool)
    End Sub
    Public Sub Remove(ByVal index As Integer)
        If index > Count - 1 Or index < 0 Then
            ShowMessage.MessageBox(lang3dm.Language.GetFromDictionary("mToolCollection", "mToolCollection_Msg001"), "3DMacro", MessageBoxButtons.OK)
        Else
            List.RemoveAt(index)
        End If
    End Sub
    Default Public Property mToolCollection(ByVal index As Integer) As mTool
        Get
            Return List.Item(index)
        End Get
        Set(ByVal Value As mTool)
            List.Item(index) = Value
        End Set
    End Property
End Class
Public Class Snap3D
    Public Point As Vector3F
    Public IsMidlle As Boolean
    Sub New(ByVal x As Single, ByVal y As Single, ByVal z As Single, Optional ByVal IsMidlle_ As Boolean = False)
        Point = New Vector3F(x, y, z)
        IsMidlle = IsMidlle_
    End Sub

    ''' <summary>
    ''' Box test: the points coincide when every axis differs by at most tol, inclusive. With tol 1,
    ''' (0,0,0) matches (1,0,0) but not (2,0,0).
    ''' </summary>
    Public Function IsCoincidentWith(ByVal p As Vector3F, ByVal tol As Single) As Boolean
        If Me.Point.x - p.x > tol Then Return False
        If -Me.Point.x + p.x > tol Then Return False
        If Me.Point.y - p.y > tol Then Return False
        If -Me.Point.y + p.y > tol Then Return False
        If Me.Point.z - p.z > tol Then Return False
        If -Me.Point.z + p.z > tol Then Return False
        Return True
    End Function
End Class
Public Class Snap3DCollection
    Inherits CollectionBase
    Public Sub Add(ByVal Snap3D As Snap3D)
        List.Add(Snap3D)
    End Sub
    Public Sub Remove(ByVal index As Integer)
        If index > Count - 1 Or index < 0 Then
            ShowMessage.MessageBox(lang3dm.Language.GetFromDictionary("Snap3DCollection", "Snap3DCollection_Msg001"), "3DMacro", MessageBoxButtons.OK)
        Else
            List.RemoveAt(index)
        End If
    End Sub
    Default Public Property Snap3DCollection(ByVal index As Integer) As Snap3D
        Get
            Return List.Item(index)
        End Get
        Set(ByVal Value As Snap3D)
            List.Item(index) = Value
        End Set
    End Property
    ''' <summary>
    ''' The default tolerance of 0 demands exactly equal coordinates.
    ''' </summary>
    Public Function Exists(ByVal p0 As Snap3D, Optional ByVal tol As Single = 0) As Boolean
        For Each p As Snap3D In List
            If p.IsCoincidentWith(p0.Point, tol) Then Return True
        Next
        Return False
    End Function
    ''' <summary>
    ''' The default tolerance here is 0.1, unlike Exists and ReturnIndex, which default to exact
    ''' matching.
    ''' </summary>
    Public Sub AddIfNotPresent(ByVal p As Snap3D, Optional ByVal tol As Single = 0.1)
        If Exists(p, tol) Then Exit Sub
        List.Add(p)
    End Sub
    ''' <summary>
    ''' Returns the position of the first coincident snap, or -1 when none matches.
    ''' </summary>
    Public Function ReturnIndex(ByVal p0 As Snap3D, Optional ByVal tol As Single = 0) As Integer
        For Each p As Snap3D In List
            If p.IsCoincidentWith(p0.Point, tol) Then
                Return List.IndexOf(p)
            End If
        Next
        Return -1
    End Function
    ''' <summary>
    ''' Replaces the whole contents with the given list, keeping its order.
    ''' </summary>
    Public Sub Change(ByVal Snaps3D As List(Of Snap3D))
        List.Clear()
        For Each p As Snap3D In Snaps3D
            List.Add(p)
        Next
    End Sub
End Class
''' <summary>
''' Holds the snap points, tracks which one is under the cursor, and draws the markers.
''' </summary>
Public Class SnapsManager
    Public modeller As Modeller
    Public Snaps As Snap3DCollection
    Public HighlightedSnap As Snap3D = Nothing
    Public Mesh As DXMetaMesh
    Sub New(ByVal mdl As Modeller)
        modeller = mdl
        Snaps = New Snap3DCollection
        ' Sphere mesh created through the view. FindHighlightedSnap moves it onto each snap it
        ' finds.
        Mesh = New DXMetaMesh(modeller.DxView.createSphere(New Vector3F(0, 0, 0), 40, 10), DXiView.MaterialEnum.RedAxis, New Vector3F(0, 0, 0), "")
    End Sub
    ''' <summary>
    ''' Adds without any duplicate check.
    ''' </summary>
    Public Sub Add(ByVal x As Single, ByVal y As Single, ByVal z As Single, Optional ByVal IsMidlle_ As Boolean = False)
        Snaps.Add(New Snap3D(x, y, z, IsMidlle_))
    End Sub
    Public Sub AddIfNotPresent(ByVal x As Single, ByVal y As Single, ByVal z As Single, Optional ByVal IsMidlle_ As Boolean = False)
        Snaps.AddIfNotPresent(New Snap3D(x, y, z, IsMidlle_))
    End Sub
    ''' <summary>
    ''' Exact-coordinate match only. Nothing happens when no snap matches.
    ''' </summary>
    Public Sub Remove(ByVal x As Single, ByVal y As Single, ByVal z As Single)
        Dim index As Integer = Snaps.ReturnIndex(New Snap3D(x, y, z))
        If index >= 0 Then
            Snaps.Remove(index)
        End If
    End Sub
    ''' <summary>
    ''' A highlighted snap is drawn alone in red. Otherwise only IsMidlle snaps are drawn, in green,
    ''' so plain grid snaps stay hidden until the cursor is near. Each marker is projected to the
    ''' screen, its depth is set to 0.01, and it is unprojected again, which places it near the
    ''' front of the depth range.
    ''' </summary>
    Public Sub Draw()
        '' make draw of snap in screen
        If HighlightedSnap IsNot Nothing Then
            Dim scrp As Vector3F = modeller.DxView.Project(HighlightedSnap.Point)
            scrp.z = 0.01
            Dim c3 As Vector3F = modeller.DxView.Unproject(scrp)
            Dim cc As Color = Color.Red
            modeller.DxView.drawPoint(c3.x, c3.y, c3.z, cc)
        Else
            For Each p As Snap3D In Snaps
                If p.IsMidlle Then
                    Dim scrp As Vector3F = modeller.DxView.Project(p.Point)
                    scrp.z = 0.01
                    Dim c3 As Vector3F = modeller.DxView.Unproject(scrp)
                    Dim cc As Color = Color.Green
                    modeller.DxView.drawPoint(c3.x, c3.y, c3.z, cc)
                End If
            Next
        End If
    End Sub
    Public Sub MouseMove(ByVal xScr As Single, ByVal yScr As Single)
        '' evidenzio se esiste il punto ecc.
        HighlightedSnap = FindHighlightedSnap(xScr, yScr)

    End Sub

    ''' <summary>
    ''' Returns the first snap whose screen projection is within 10 pixels on both axes, so the hit
    ''' area is a square. With the cursor at (100,100), a snap projected to (108,95) hits and one at
    ''' (111,100) misses. Collection order settles ties.
    ''' </summary>
    Public Function FindHighlightedSnap(ByVal xScr As Single, ByVal yScr As Single) As Snap3D
        Dim xs, ys, zs As Single
        For Each p As Snap3D In Snaps
            modeller.DxView.Project(p.Point.x, p.Point.y, p.Point.z, xs, ys, zs)
            If Math.Abs(xs - xScr) < 10 And Math.Abs(ys - yScr) < 10 Then
                Mesh.Location.Assign(p.Point)
                Return p
            End If
        Next
        Return Nothing
    End Function
End Class
