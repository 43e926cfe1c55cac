' Hosts a Direct3D plot for a model and keeps the camera, the mouse manager and the drawing view
' working together. Prepare must run first: it creates the camera, the view, the mouse manager,
' the collections and the three axes that every other method uses. Each added series widens
' running per-axis minima and maxima. ZoomAll and ScaleFit read those extrema to set the camera
' zoom, limits and position, and to set the axis scales. Camera changes follow one sequence:
' PrepareToMoveG, then set the view and zoom, then MoveNow. The tool strip buttons switch between
' plane views and a 3D view and, in basket mode, highlight the chosen button.
Option Explicit On

Imports dxi, BaseLyr, lang3dm
Public Class cGraph3D

    Public model As Model
    ''' <summary>
    ''' Taken from DXView once DXView.Init has run in Prepare. AddSurface builds surfaces on it.
    ''' </summary>
    Public device As Microsoft.DirectX.Direct3D.Device
    Public DXView As DXModelView

    ''' <summary>
    ''' Declared WithEvents so that Camera_CameraArrived can relay its arrival to this class's own
    ''' CameraArrived event.
    ''' </summary>
    Public WithEvents Camera As Camera3DM

    Public MouseMgr As MouseModeManager3DM
    ''' <summary>
    ''' tmrCamera_Tick calls DoStep on this camera on every tick. This class does not assign it.
    ''' </summary>
    Public CameraWhichIsMoving As Camera3DM

    Public Series As DXPlotSeriesCollection
    Public Surfaces As DXPlotSurfaceCollection
    Public Lines As DXPlotLineCollection

    ''' <summary>
    ''' Grid and axis lines divide data coordinates by these factors, while AddPoint multiplies by
    ''' them. Prepare overwrites all three.
    ''' </summary>
    Public ScaleX As Single = 1
    Public ScaleY As Single = 1
    Public ScaleZ As Single = 1

    ''' <summary>
    ''' Running extremum of all series points on this axis. It holds a meaningful value only once
    ''' the matching Undefined flag is False.
    ''' </summary>
    Public MaxX As Single
    Public MinX As Single

    Public MaxY As Single
    Public MinY As Single

    Public MaxZ As Single
    Public MinZ As Single

    ''' <summary>
    ''' True means no value has been seen on the axis yet, so the next UpdateExtrema call sets both
    ''' minimum and maximum to that value.
    ''' </summary>
    Public UndefinedX As Boolean = True
    Public UndefinedY As Boolean = True
    Public UndefinedZ As Boolean = True

    Public XAxis As PlotAxis3D
    Public YAxis As PlotAxis3D
    Public ZAxis As PlotAxis3D

    Public ShowAxesValues As Boolean

    ''' <summary>
    ''' Sets which plane each of the three view buttons shows. CustomizePlanViewButtons can remap
    ''' them.
    ''' </summary>
    Private Button1View As PlaneViewEnum = PlaneViewEnum.XY
    Private Button2View As PlaneViewEnum = PlaneViewEnum.XZ
    Private Button3View As PlaneViewEnum = PlaneViewEnum.YZ

    Public Event CameraArrived()
    Public MetaMeshes As DXMetaMeshCollection

    ''' <summary>
    ''' In basket mode, button 5 and its separator are shown, SetXZ or SetYZ is used instead of
    ''' SetZX or SetZY, ScaleFit forces a common X/Y range, and the view buttons are highlighted.
    ''' </summary>
    Public IsBasketDominium As Boolean
    Public Legend As New VLegendBase(1.5)
    Public ShowLegend As Boolean
    ''' <summary>
    ''' Set by button 5 and cleared by the plane buttons and by UnHighlightedViewButton. When True,
    ''' ZoomAll_nomoving uses sqrt(3)/2 as its zoom factor.
    ''' </summary>
    Public View3D As Boolean = False
    Public ShowSdR As Boolean = True

    'COSTANTI
    'newXYZ
    Public factor3D As Single = 1

    Public Enum PlaneViewEnum
        XY
        XZ
        YZ
    End Enum

    Public Sub New()

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        ' Aggiungere l'eventuale inizializzazione dopo la chiamata InitializeComponent().
        InitDictionary()
    End Sub
    ''' <summary>
    ''' Loads localized texts for the tool strip items, keyed by form and control name.
    ''' CustomizePlanViewButtons later overwrites the texts of buttons 1 to 3.
    ''' </summary>
    Public Sub InitDictionary()
        ToolStripButton1.Text = Language.GetFromDictionary("cGraph3D", "ToolStripButton1", "Text", "Controls")
        ToolStripButton2.Text = Language.GetFromDictionary("cGraph3D", "ToolStripButton2", "Text", "Controls")
        ToolStripButton3.Text = Language.GetFromDictionary("cGraph3D", "ToolStripButton3", "Text", "Controls")
        ToolStripButton4.Text = Language.GetFromDictionary("cGraph3D", "ToolStripButton4", "Text", "Controls")
        ToolStripLabel1.Text = Language.GetFromDictionary("cGraph3D", "ToolStripLabel1", "Text", "Controls")
    End Sub

    ''' <summary>
    ''' The order of steps matters. The camera needs the model, DXView needs parentGraph before
    ''' Init, the mouse manager is passed to Init, and device can be read only after Init.
    ''' </summary>
    Public Sub Prepare(ByVal m As Model,
                       ByVal p0 As Vector3F, ByVal p1 As Vector3F,
                       Optional ByVal xscale_ As Single = 1.0#, Optional ByVal yscale_ As Single = 1.0#, Optional ByVal zscale_ As Single = 1.0#,
                       Optional ByVal xlabel As String = "X", Optional ByVal ylabel As String = "Y", Optional ByVal zlabel As String = "Z",
                       Optional ByVal xmaterial As DXiView.MaterialEnum = DXiView.MaterialEnum.LineX2,
                       Optional ByVal ymaterial As DXiView.MaterialEnum = DXiView.MaterialEnum.LineY2,
                       Optional ByVal zmaterial As DXiView.MaterialEnum = DXiView.MaterialEnum.LineZ2,
                       Optional ByVal IsBasket As Boolean = False,
                       Optional ByVal titolo As String = ""
                      )
        model = m
        MetaMeshes = New DXMetaMeshCollection

        Camera = New Camera3DM(model, Nothing, tmrCamera, model.UI.UISettings, True)
        DXView = New DXModelView
        DXView.parentGraph = Me

        MouseMgr = New MouseModeManager3DM(Me, model, PictureBoxE1, Nothing, DXView, Camera)
        DXView.Init(model, PictureBoxE1, Camera, MouseMgr, True)
        device = DXView.device
        ' Lets the form process pending messages after the Direct3D view is initialized.
        Application.DoEvents()

        Series = New DXPlotSeriesCollection
        Surfaces = New DXPlotSurfaceCollection
        Lines = New DXPlotLineCollection

        ScaleX = xscale_
        ScaleY = yscale_
        ScaleZ = zscale_

        ' Resets the flags so that extrema from an earlier Prepare are replaced by the first new
        ' series rather than merged with it.
        UndefinedX = True
        UndefinedY = True
        UndefinedZ = True

        Dim colX As System.Drawing.Color = DXView.GetAxisColor(xmaterial)
        Dim colY As System.Drawing.Color = DXView.GetAxisColor(ymaterial)
        Dim colZ As System.Drawing.Color = DXView.GetAxisColor(zmaterial)

        ' Each axis starts at p0 and changes only its own coordinate to p1's value. Example: p0 =
        ' (0,0,0) and p1 = (10,5,2) give an X axis from (0,0,0) to (10,0,0).
        XAxis = New PlotAxis3D(p0.x, p0.y, p0.z, p1.x, p0.y, p0.z, PlotAxis.AxisTypeEnum.X, xlabel, colX, xmaterial)
        YAxis = New PlotAxis3D(p0.x, p0.y, p0.z, p0.x, p1.y, p0.z, PlotAxis.AxisTypeEnum.Y, ylabel, colY, ymaterial)
        ZAxis = New PlotAxis3D(p0.x, p0.y, p0.z, p0.x, p0.y, p1.z, PlotAxis.AxisTypeEnum.Z, zlabel, colZ, zmaterial)

        MouseMgr.ActivateRotateViewFree()

        IsBasketDominium = IsBasket
        ToolStripButton5.Visible = IsBasket
        ToolStripSeparator1.Visible = IsBasket

        ' The title is hidden when no title text is given.
        Me.Titolo.Visible = titolo <> ""
        Me.Titolo.Text = titolo

        'TEMA core
        If ThemeManagementUI.ColorManagement.ApplyCustomTheme Then

            Dim themeUsed As ThemeManagementUI.Theme = ThemeManagementUI.ColorManagement.Theme

            ThemeManagementUI.ColorManagement.ApplyThemeToControl(Me) 'applico il tema cambiando i colori

            ToolStripButton4.ImageTransparentColor = Nothing
            ToolStripButton4.Image = themeUsed.Search_Icon_16
            ToolStripButton5.ImageTransparentColor = Nothing
            ToolStripButton5.Image = themeUsed.img3D_Icon_16
        End If
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' The surface is created on the current device. It does not update the extrema, so it has no
    ''' effect on ZoomAll.
    ''' </summary>
    Public Function AddSurface() As DXPlotSurface
        Dim ps As New DXPlotSurface(device, Me)
        Surfaces.Add(ps)
        AddSurface = ps
    End Function

    ''' <summary>
    ''' Places two lists of values in 3D along dirx and diry, with datum 0 and no trimming. The
    ''' extrema are updated from the series' computed 3D points before it is stored.
    ''' </summary>
    Public Function AddSeries(x As NumericList, y As NumericList, dirx As Vector3F, diry As Vector3F,
                              Optional ByVal MultX As Single = 1, Optional ByVal MultY As Single = 1,
                              Optional ByVal Name As String = "",
                              Optional ByVal Material As DXiView.MaterialEnum = DXiView.MaterialEnum.LineX3,
                              Optional ByVal Thickness As Single = -1, Optional ByVal mark As Integer = -1) As DXPlotSeries
        Dim ps As New DXPlotSeries(Me, x, y, dirx, diry, 0, False, False, MultX, MultY, Name, Material, Thickness, mark)
        UpdateExtrema(ps)
        Series.Add(ps)
        AddSeries = ps
    End Function

    ''' <summary>
    ''' Three-list variant. dirx and diry default to Nothing, and limit-state steps are passed
    ''' through to the series.
    ''' </summary>
    Public Function AddSeries(x As NumericList, y As NumericList, z As NumericList,
                              Optional ByVal dirx As Vector3F = Nothing, Optional ByVal diry As Vector3F = Nothing,
                              Optional ByVal MultX As Single = 1, Optional ByVal MultY As Single = 1, Optional ByVal MultZ As Single = 1,
                              Optional ByVal Name As String = "",
                              Optional ByVal Material As DXiView.MaterialEnum = DXiView.MaterialEnum.LineX3,
                              Optional ByVal Thickness As Single = -1, Optional ByVal mark As Integer = -1,
                              Optional ByVal LimitStateSteps_ As AnalysisLimitStateStepCollection = Nothing) As DXPlotSeries
        Dim ps As New DXPlotSeries(Me, x, y, z, dirx, diry, MultX, MultY, MultZ, Name, Material, Thickness, mark, LimitStateSteps_)
        UpdateExtrema(ps)
        Series.Add(ps)
        AddSeries = ps
    End Function

    ''' <summary>
    ''' Takes data and label from an OutputPlotSeries, with both multipliers set to 1.
    ''' </summary>
    Public Function AddSeries(se As OutputPlotSeries, dirx As Vector3F, diry As Vector3F,
                              Optional ByVal Material As DXiView.MaterialEnum = DXiView.MaterialEnum.LineX3,
                              Optional ByVal Thickness As Single = -1, Optional ByVal mark As Integer = -1) As DXPlotSeries
        Dim ps As New DXPlotSeries(Me, se.XData, se.YData, dirx, diry, 0, False, False, 1, 1, se.Label, Material, Thickness, mark)
        UpdateExtrema(ps)
        Series.Add(ps)
        AddSeries = ps
    End Function

    ''' <summary>
    ''' Copies every data-type series of a 2D graph. A negative OnlyMark1 accepts all of them;
    ''' otherwise only marks equal to OnlyMark1 or OnlyMark2 pass. Example: OnlyMark1 = 2 and
    ''' OnlyMark2 = 5 keep only marks 2 and 5.
    ''' </summary>
    Public Sub AddSeries(cGraph As cGraphS, dirx As Vector3F, diry As Vector3F, Optional ByVal TrimX As Boolean = False, Optional ByVal TrimY As Boolean = False, _
                         Optional ByVal MultX As Single = 1, Optional ByVal MultY As Single = 1,
                         Optional ByVal Material As DXiView.MaterialEnum = DXiView.MaterialEnum.LineX3,
                         Optional ByVal ThicknessFactor As Single = -1, Optional ByVal OnlyMark1 As Integer = -1, Optional ByVal OnlyMark2 As Integer = -1)
        For Each se As OutputPlotSeries In cGraph.Series
            If se.Type = OutputPlotSeries.SeriesTypeEnum.Data Then
                If (OnlyMark1 < 0) Or (se.mark = OnlyMark1) Or (se.mark = OnlyMark2) Then
                    ' The thickness is the source series' thickness multiplied by ThicknessFactor,
                    ' and the source's datum is kept.
                    Dim ps As New DXPlotSeries(Me, se.XData, se.YData, dirx, diry, se.SeriesDatum, TrimX, TrimY, MultX, MultY, se.Label, Material, se.Thickness * ThicknessFactor, se.mark)
                    UpdateExtrema(ps)
                    Series.Add(ps)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Stores the line without scaling its points or touching the extrema, so callers pass
    ''' coordinates already in drawing units.
    ''' </summary>
    Public Sub AddLine(p0 As Vector3F, p1 As Vector3F, Optional ByVal Material As DXiView.MaterialEnum = DXiView.MaterialEnum.LineX3)
        Lines.Add(New DXPlotLine(Me, p0, p1, Material))
    End Sub
    ''' <summary>
    ''' Builds a grid from a 2D graph's ranges at height zPosition, without dividing by the Scale
    ''' fields. Despite their names, mgly and MgLy1 hold the X range and MgLx and MgLx1 the Y range.
    ''' </summary>
    Public Sub AddXYGrid(cGraph As cGraphS, zPosition As Single, Optional ByVal Material As DXiView.MaterialEnum = DXiView.MaterialEnum.LineX3)
        Dim mgly As Single = cGraph.Area.XAxis.min
        Dim MgLy1 As Single = cGraph.Area.XAxis.max
        Dim myTicky As Single = cGraph.Area.XAxis.tick

        Dim MgLx As Single = cGraph.Area.YAxis.min
        Dim MgLx1 As Single = cGraph.Area.YAxis.max
        Dim myTickx As Single = cGraph.Area.YAxis.tick

        ' Draws one line per X tick, parallel to Y and spanning the full Y range.
        For y As Single = mgly To MgLy1 Step myTicky
            AddLine(New Vector3F(y, MgLx, zPosition), New Vector3F(y, MgLx1, zPosition), Material)
        Next
        ' Draws one line per Y tick, parallel to X and spanning the full X range.
        For x As Single = MgLx To MgLx1 Step myTickx
            AddLine(New Vector3F(mgly, x, zPosition), New Vector3F(MgLy1, x, zPosition), Material)
        Next
    End Sub
    ''' <summary>
    ''' Builds a grid from this graph's own axes. Every coordinate is divided by its Scale factor to
    ''' convert axis values into drawing units.
    ''' </summary>
    Public Sub AddXYGrid(zPosition As Single, Optional ByVal Material As DXiView.MaterialEnum = DXiView.MaterialEnum.LineX3)
        Dim mgly As Single = XAxis.min
        Dim MgLy1 As Single = XAxis.max
        Dim myTicky As Single = XAxis.tick

        Dim MgLx As Single = YAxis.min
        Dim MgLx1 As Single = YAxis.max
        Dim myTickx As Single = YAxis.tick

        ' If the range does not contain zero, ticks run from min to max. Otherwise they start at
        ' zero in both directions so that a line falls exactly on zero. Example: -3 to 5 with tick
        ' 2 gives 0, 2, 4 and then 0, -2, so zero is added by both loops.
        If (MgLy1 < 0) Or (mgly > 0) Then
            For y As Single = mgly To MgLy1 Step myTicky
                AddLine(New Vector3F(y / ScaleX, MgLx / ScaleY, zPosition / ScaleZ), New Vector3F(y / ScaleX, MgLx1 / ScaleY, zPosition / ScaleZ), Material)
            Next
        Else
            For y As Single = 0 To MgLy1 Step myTicky
                AddLine(New Vector3F(y / ScaleX, MgLx / ScaleY, zPosition / ScaleZ), New Vector3F(y / ScaleX, MgLx1 / ScaleY, zPosition / ScaleZ), Material)
            Next
            For y As Single = 0 To mgly Step -myTicky
                AddLine(New Vector3F(y / ScaleX, MgLx / ScaleY, zPosition / ScaleZ), New Vector3F(y / ScaleX, MgLx1 / ScaleY, zPosition / ScaleZ), Material)
            Next
        End If
        ' The same zero-anchored tick walk is applied to the Y ticks, which give lines parallel to
        ' X.
        If (MgLx1 < 0) Or (MgLx > 0) Then
            For x As Single = MgLx To MgLx1 Step myTickx
                AddLine(New Vector3F(mgly / ScaleX, x / ScaleY, zPosition / ScaleZ), New Vector3F(MgLy1 / ScaleX, x / ScaleY, zPosition / ScaleZ), Material)
            Next
        Else
            For x As Single = 0 To MgLx1 Step myTickx
                AddLine(New Vector3F(mgly / ScaleX, x / ScaleY, zPosition / ScaleZ), New Vector3F(MgLy1 / ScaleX, x / ScaleY, zPosition / ScaleZ), Material)
            Next
            For x As Single = 0 To MgLx Step -myTickx
                AddLine(New Vector3F(mgly / ScaleX, x / ScaleY, zPosition / ScaleZ), New Vector3F(MgLy1 / ScaleX, x / ScaleY, zPosition / ScaleZ), Material)
            Next
        End If
    End Sub
    ''' <summary>
    ''' Works like AddXYGrid but at a fixed Y. X-tick lines run along Z between the Z limits, and
    ''' Z-tick lines run along X.
    ''' </summary>
    Public Sub AddXZGrid(yPosition As Single, Optional ByVal Material As DXiView.MaterialEnum = DXiView.MaterialEnum.LineX3)
        Dim mgly As Single = XAxis.min
        Dim MgLy1 As Single = XAxis.max
        Dim myTicky As Single = XAxis.tick

        Dim MgLz As Single = ZAxis.min
        Dim MgLz1 As Single = ZAxis.max
        Dim myTickz As Single = ZAxis.tick

        If (MgLy1 < 0) Or (mgly > 0) Then
            For y As Single = mgly To MgLy1 Step myTicky
                AddLine(New Vector3F(y / ScaleX, yPosition / ScaleY, MgLz / ScaleZ), New Vector3F(y / ScaleX, yPosition / ScaleY, MgLz1 / ScaleZ), Material)
            Next
        Else
            For y As Single = 0 To MgLy1 Step myTicky
                AddLine(New Vector3F(y / ScaleX, yPosition / ScaleY, MgLz / ScaleZ), New Vector3F(y / ScaleX, yPosition / ScaleY, MgLz1 / ScaleZ), Material)
            Next
            For y As Single = 0 To mgly Step -myTicky
                AddLine(New Vector3F(y / ScaleX, yPosition / ScaleY, MgLz / ScaleZ), New Vector3F(y / ScaleX, yPosition / ScaleY, MgLz1 / ScaleZ), Material)
            Next
        End If
        If (MgLz1 < 0) Or (MgLz > 0) Then
            For x As Single = MgLz To MgLz1 Step myTickz
                AddLine(New Vector3F(mgly / ScaleX, yPosition / ScaleY, x / ScaleZ), New Vector3F(MgLy1 / ScaleX, yPosition / ScaleY, x / ScaleZ), Material)
            Next
        Else
            For x As Single = 0 To MgLz1 Step myTickz
                AddLine(New Vector3F(mgly / ScaleX, yPosition / ScaleY, x / ScaleZ), New Vector3F(MgLy1 / ScaleX, yPosition / ScaleY, x / ScaleZ), Material)
            Next
            For x As Single = 0 To MgLz Step -myTickz
                AddLine(New Vector3F(mgly / ScaleX, yPosition / ScaleY, x / ScaleZ), New Vector3F(MgLy1 / ScaleX, yPosition / ScaleY, x / ScaleZ), Material)
            Next
        End If
    End Sub
    ''' <summary>
    ''' Works like AddXYGrid but at a fixed X. Y-tick lines run along Z, and Z-tick lines run along
    ''' Y.
    ''' </summary>
    Public Sub AddYZGrid(xPosition As Single, Optional ByVal Material As DXiView.MaterialEnum = DXiView.MaterialEnum.LineX3)
        Dim mgly As Single = YAxis.min
        Dim MgLy1 As Single = YAxis.max
        Dim myTicky As Single = YAxis.tick

        Dim MgLz As Single = ZAxis.min
        Dim MgLz1 As Single = ZAxis.max
        Dim myTickz As Single = ZAxis.tick

        If (MgLy1 < 0) Or (mgly > 0) Then
            For y As Single = mgly To MgLy1 Step myTicky
                AddLine(New Vector3F(xPosition / ScaleX, y / ScaleY, MgLz / ScaleZ), New Vector3F(xPosition / ScaleX, y / ScaleY, MgLz1 / ScaleZ), Material)
            Next
        Else
            For y As Single = 0 To MgLy1 Step myTicky
                AddLine(New Vector3F(xPosition / ScaleX, y / ScaleY, MgLz / ScaleZ), New Vector3F(xPosition / ScaleX, y / ScaleY, MgLz1 / ScaleZ), Material)
            Next
            For y As Single = 0 To mgly Step -myTicky
                AddLine(New Vector3F(xPosition / ScaleX, y / ScaleY, MgLz / ScaleZ), New Vector3F(xPosition / ScaleX, y / ScaleY, MgLz1 / ScaleZ), Material)
            Next
        End If
        If (MgLz1 < 0) Or (MgLz > 0) Then
            For x As Single = MgLz To MgLz1 Step myTickz
                AddLine(New Vector3F(xPosition / ScaleX, mgly / ScaleY, x / ScaleZ), New Vector3F(xPosition / ScaleX, MgLy1 / ScaleY, x / ScaleZ), Material)
            Next
        Else
            For x As Single = 0 To MgLz1 Step myTickz
                AddLine(New Vector3F(xPosition / ScaleX, mgly / ScaleY, x / ScaleZ), New Vector3F(xPosition / ScaleX, MgLy1 / ScaleY, x / ScaleZ), Material)
            Next
            For x As Single = 0 To MgLz Step -myTickz
                AddLine(New Vector3F(xPosition / ScaleX, mgly / ScaleY, x / ScaleZ), New Vector3F(xPosition / ScaleX, MgLy1 / ScaleY, x / ScaleZ), Material)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Draws three axis lines through the origin, stretched 20% beyond the axis limits. Example: X
    ''' axis -10 to 10 with ScaleX 2 gives a line from -6 to 6.
    ''' </summary>
    Public Sub AddXYZ(Optional ByVal MaterialX As DXiView.MaterialEnum = DXiView.MaterialEnum.LineX2,
                      Optional ByVal MaterialY As DXiView.MaterialEnum = DXiView.MaterialEnum.LineY2,
                      Optional ByVal MaterialZ As DXiView.MaterialEnum = DXiView.MaterialEnum.LineZ2)
        Dim factor As Single = 1.2
        Dim xmin As Single = XAxis.min * factor
        Dim xmax As Single = XAxis.max * factor
        Dim ymin As Single = YAxis.min * factor
        Dim ymax As Single = YAxis.max * factor
        Dim zmin As Single = ZAxis.min * factor
        Dim zmax As Single = ZAxis.max * factor
        AddLine(New Vector3F(xmin / ScaleX, 0, 0), New Vector3F(xmax / ScaleX, 0, 0), MaterialX)
        AddLine(New Vector3F(0, ymin / ScaleY, 0), New Vector3F(0, ymax / ScaleY, 0), MaterialY)
        AddLine(New Vector3F(0, 0, zmin / ScaleZ), New Vector3F(0, 0, zmax / ScaleZ), MaterialZ)
    End Sub

    ''' <summary>
    ''' Returns False only when mQuit is already set on entry. Otherwise it processes pending
    ''' messages, redraws the scene when a view exists, and returns True.
    ''' </summary>
    Public Function Idle() As Boolean
        If mQuit Then Return False
        If DXView IsNot Nothing Then
            Try
                ' Only a lost device raised while messages are processed is handled here. The view
                ' is told so that it can recover before the next draw.
                Application.DoEvents()
            Catch ex As Microsoft.DirectX.Direct3D.DeviceLostException
                Logger.Log(ex)
                DXView.DeviceIsLost()
            End Try
            ' Checked again because handlers that run during DoEvents may have set the quit flag.
            If Not mQuit Then DXView.DrawScene()
        Else
            Application.DoEvents()
        End If
        Return True
    End Function


    ''' <summary>
    ''' The sphere is built at the origin and then placed at the point multiplied by the Scale
    ''' factors. It is stored as a meta mesh and does not affect the extrema.
    ''' </summary>
    Public Sub AddPoint(ByVal x As Integer, ByVal y As Integer, ByVal z As Integer, radius As Single, resolution As Integer, ByVal color As System.Drawing.Color, ByVal material As DXiView.MaterialEnum, Optional ByVal Label As String = "")
        Dim p As New DXMetaMesh(DXView.createSphere(New Vector3F(0, 0, 0), radius, resolution), material, New Vector3F(x * ScaleX, y * ScaleY, z * ScaleZ), Label)
        MetaMeshes.Add(p)
    End Sub

    ''' <summary>
    ''' Places the zoom changes between PrepareToMoveG and MoveNow, as every view button does.
    ''' </summary>
    Public Sub ZoomAll()
        If Camera Is Nothing Then Exit Sub
        Camera.PrepareToMoveG(Me)
        ZoomAll_nomoving()
        Camera.MoveNow()
    End Sub
    ''' <summary>
    ''' Zoom = min(client width, height) x factor3D / largest extent. Example: extents 10, 4 and 2
    ''' in a 600x400 box with factor 1 give 400/10 = 40.
    ''' </summary>
    Public Sub ZoomAll_nomoving(Optional ByVal factor3D_ As Single = 0)
        If factor3D_ <> 0 Then factor3D = factor3D_ 'in caso di vista 3D
        'newXYZ
        If View3D = True Then factor3D = Math.Sqrt(3) / 2
        Dim maxSize As Single = Max(MaxX - MinX, MaxY - MinY, MaxZ - MinZ)
        ' A zero extent, from identical points or untouched extrema, falls back to 100 so the
        ' division stays finite.
        If maxSize = 0 Then maxSize = 100
        Dim size As System.Drawing.Size = PictureBoxE1.ClientSize
        Camera.SetZoomFactor(Min(size.Width, size.Height) * factor3D / maxSize)
        Camera.SetLimits(-maxSize, maxSize, -maxSize, maxSize, -maxSize, maxSize)
        ' The camera aims at the centre of the extrema. Only the Z centre is multiplied by
        ' factor3D.
        Camera.SetPosition(New Vector3F(0.5 * (MaxX + MinX), 0.5 * (MaxY + MinY), 0.5 * (MaxZ + MinZ) * factor3D))
    End Sub

    ''' <summary>
    ''' The first view button always uses SetZX for XZ and SetZY for YZ. Its factor of 0.8 stays in
    ''' factor3D until another nonzero factor is passed.
    ''' </summary>
    Private Sub ToolStripButton1_Click(sender As Object, e As EventArgs) Handles ToolStripButton1.Click
        Camera.PrepareToMoveG(Me)
        Select Case Button1View
            Case PlaneViewEnum.XY
                Camera.SetXY(False)
            Case PlaneViewEnum.XZ
                Camera.SetZX(False)
            Case PlaneViewEnum.YZ
                Camera.SetZY(False)
        End Select
        View3D = False
        ZoomAll_nomoving(0.8)
        Camera.MoveNow()
        SetHighlightedViewButton(Button1View)
    End Sub

    Private Sub ToolStripButton2_Click(sender As Object, e As EventArgs) Handles ToolStripButton2.Click
        Camera.PrepareToMoveG(Me)
        Select Case Button2View
            Case PlaneViewEnum.XY
                Camera.SetXY(False)
            Case PlaneViewEnum.XZ
                ' In basket mode the XZ view uses SetXZ instead of SetZX.
                If IsBasketDominium Then
                    Camera.SetXZ(False)
                Else
                    Camera.SetZX(False)
                End If
            Case PlaneViewEnum.YZ
                Camera.SetZY(False)
        End Select
        View3D = False
        ZoomAll_nomoving(1)
        Camera.MoveNow()
        SetHighlightedViewButton(Button2View)
    End Sub

    Private Sub ToolStripButton3_Click(sender As Object, e As EventArgs) Handles ToolStripButton3.Click
        Camera.PrepareToMoveG(Me)
        Select Case Button3View
            Case PlaneViewEnum.XY
                Camera.SetXY(False)
            Case PlaneViewEnum.XZ
                Camera.SetZX(False)
            Case PlaneViewEnum.YZ
                ' In basket mode the YZ view uses SetYZ instead of SetZY.
                If IsBasketDominium Then
                    Camera.SetYZ(False)
                Else
                    Camera.SetZY(False)
                End If
        End Select
        View3D = False
        ZoomAll_nomoving(1)
        Camera.MoveNow()
        SetHighlightedViewButton(Button3View)
    End Sub

    ''' <summary>
    ''' This is the timer handed to the camera in Prepare. Each tick advances the moving camera by
    ''' one step.
    ''' </summary>
    Private Sub tmrCamera_Tick(sender As Object, e As EventArgs) Handles tmrCamera.Tick
        CameraWhichIsMoving.DoStep()
    End Sub

    Private Sub PictureBoxE1_MouseDown(sender As Object, e As MouseEventArgs) Handles PictureBoxE1.MouseDown
        OnMouseDown(e)
    End Sub

    Private Sub PictureBoxE1_MouseMove(sender As Object, e As MouseEventArgs) Handles PictureBoxE1.MouseMove
        OnMouseMove(e)
    End Sub

    Private Sub PictureBoxE1_MouseUp(sender As Object, e As MouseEventArgs) Handles PictureBoxE1.MouseUp
        OnMouseUp(e)
    End Sub

    ''' <summary>
    ''' Mouse events reach the mouse manager only after Prepare has created it.
    ''' </summary>
    Private Sub OnMouseDown(ByVal e As MouseEventArgs)
        If MouseMgr IsNot Nothing Then MouseMgr.DXMouseDown(e)
    End Sub
    Private Sub OnMouseMove(ByVal e As MouseEventArgs)
        If (MouseMgr IsNot Nothing) AndAlso (DXView IsNot Nothing) Then
            MouseMgr.DXMouseMove(e)
            ' In Selec3DM mode any mouse move clears the button highlight, and in basket mode it
            ' also leaves the 3D view.
            If MouseMgr.MouseMode = MouseModeManager.MouseModeType.Selec3DM Then UnHighlightedViewButton()
        End If
    End Sub

    Private Sub OnMouseUp(ByVal e As MouseEventArgs)
        If (MouseMgr IsNot Nothing) AndAlso (DXView IsNot Nothing) Then
            MouseMgr.DXMouseUp(e)
        End If
    End Sub

    ''' <summary>
    ''' MousePosition is in screen coordinates, so the picture box origin is converted to screen
    ''' coordinates to test whether the cursor lies strictly inside it. Example: box at (100,200) of
    ''' size 300x200 with the cursor at (250,300) gives client point (150,100). Returns True only
    ''' when the wheel was handled.
    ''' </summary>
    Public Function TryMouseWheelZoom(ByVal delta As Integer) As Boolean
        If MouseMgr Is Nothing Then Return False
        If DXView Is Nothing Then Return False
        Dim MX As Single = MousePosition.X
        Dim MY As Single = MousePosition.Y
        Dim Coord As Drawing.Point = PictureBoxE1.PointToScreen(New Drawing.Point(0, 0))
        If (MX > Coord.X) And (MX < Coord.X + PictureBoxE1.ClientRectangle.Width) And (MY > Coord.Y) And (MY < Coord.Y + PictureBoxE1.ClientRectangle.Height) Then
            Dim p As Drawing.Point = PictureBoxE1.PointToClient(New Drawing.Point(MX, MY))
            MouseMgr.DXMouseWheel(p.X, p.Y, delta)
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' The first value sets both bounds, and later values only widen them. Example: 3, -1, 7 give
    ''' min -1 and max 7.
    ''' </summary>
    Public Sub UpdateExtremaX(v As Single)
        If UndefinedX Then
            MaxX = v
            MinX = v
            UndefinedX = False
        Else
            If v > MaxX Then MaxX = v
            If v < MinX Then MinX = v
        End If
    End Sub
    Public Sub UpdateExtremaY(v As Single)
        If UndefinedY Then
            MaxY = v
            MinY = v
            UndefinedY = False
        Else
            If v > MaxY Then MaxY = v
            If v < MinY Then MinY = v
        End If
    End Sub
    Public Sub UpdateExtremaZ(v As Single)
        If UndefinedZ Then
            MaxZ = v
            MinZ = v
            UndefinedZ = False
        Else
            If v > MaxZ Then MaxZ = v
            If v < MinZ Then MinZ = v
        End If
    End Sub

    ''' <summary>
    ''' Pushing the list's maximum and its minimum is enough, because only the bounds matter.
    ''' </summary>
    Public Sub UpdateExtremaX(s As NumericList)
        UpdateExtremaX(s.Max)
        UpdateExtremaX(s.Min)
    End Sub
    Public Sub UpdateExtremaY(s As NumericList)
        UpdateExtremaY(s.Max)
        UpdateExtremaY(s.Min)
    End Sub
    Public Sub UpdateExtremaZ(s As NumericList)
        UpdateExtremaZ(s.Max)
        UpdateExtremaZ(s.Min)
    End Sub

    ''' <summary>
    ''' Uses the series' computed 3D points, so multipliers and directions applied by the series are
    ''' reflected in the extrema.
    ''' </summary>
    Public Sub UpdateExtrema(s As DXPlotSeries)
        For i As Integer = 0 To s.nData - 1
            UpdateExtremaX(s.data(i).X)
            UpdateExtremaY(s.data(i).Y)
            UpdateExtremaZ(s.data(i).Z)
        Next
    End Sub

    Private Sub ToolStripButton4_Click(sender As Object, e As EventArgs) Handles ToolStripButton4.Click
        ZoomAll()
    End Sub


    ''' <summary>
    ''' When a model was prepared, the main form reference goes back to the model's UI form once
    ''' this control is disposed.
    ''' </summary>
    Private Sub cGraph3D_Disposed(sender As Object, e As System.EventArgs) Handles Me.Disposed
        If model IsNot Nothing Then
            BaseMain.frmMain = model.UIForm
        End If
    End Sub

    ''' <summary>
    ''' Each extremum is passed through ApproxS with 2 before the axis scales are set. Later ZoomAll
    ''' calls read these same fields.
    ''' </summary>
    Public Sub ScaleFit()
        Dim IsUndefined As Boolean = UndefinedX Or UndefinedY Or UndefinedZ
        ApproxS(MaxX, 2)
        ApproxS(MinX, 2)
        ApproxS(MaxY, 2)
        ApproxS(MinY, 2)
        ApproxS(MaxZ, 2)
        ApproxS(MinZ, 2)
        Dim _max As Single = Math.Max(MaxX, MaxY)
        Dim _min As Single = Math.Min(MinX, MinY)
        ' Basket mode gives X and Y one shared range: min of the minima and max of the maxima.
        ' Example: X 0 to 8 and Y -2 to 5 both become -2 to 8.
        If IsBasketDominium Then
            MinX = _min
            MinY = _min
            MaxX = _max
            MaxY = _max
        End If
        XAxis.SetScale(MinX, MaxX)
        YAxis.SetScale(MinY, MaxY)
        ZAxis.SetScale(MinZ, MaxZ)
        Refresh()
    End Sub

    ''' <summary>
    ''' Labels an axis only when its projected length exceeds a third of the smaller client
    ''' dimension. Example: a 600x400 box gives a 133-pixel threshold. Labels use axis values
    ''' without dividing by the Scale fields.
    ''' </summary>
    Public Sub DrawAxes(Optional ByVal Basket As Boolean = False)
        'draw
        Dim w As Single = Min(PictureBoxE1.ClientSize.Width, PictureBoxE1.ClientSize.Height) / 3 'pixel
        Dim px0 As Single, py0 As Single, pz0 As Single, px1 As Single, py1 As Single, pz1 As Single
        DXView.Project(XAxis.min, 0, 0, px0, py0, pz0)
        DXView.Project(XAxis.max, 0, 0, px1, py1, pz1)
        If DistanceBetween2D(px0, py0, px1, py1) > w Then
            ' Uses the zero-anchored tick walk of the grids, so a label falls on zero whenever the
            ' range contains it.
            If (XAxis.min > 0) Or (XAxis.max < 0) Then
                For x As Single = XAxis.min To XAxis.max Step XAxis.tick
                    DXView.DrawText(FormatStd(x), x, YAxis.min, 0, Basket)
                Next
            Else
                For x As Single = 0 To XAxis.max Step XAxis.tick
                    DXView.DrawText(FormatStd(x), x, YAxis.min, 0, Basket)
                Next
                For x As Single = 0 To XAxis.min Step -XAxis.tick
                    DXView.DrawText(FormatStd(x), x, YAxis.min, 0, Basket)
                Next
            End If
        End If
        DXView.Project(0, YAxis.min, 0, px0, py0, pz0)
        DXView.Project(0, YAxis.max, 0, px1, py1, pz1)
        If DistanceBetween2D(px0, py0, px1, py1) > w Then
            If (YAxis.min > 0) Or (YAxis.max < 0) Then
                For y As Single = YAxis.min To YAxis.max Step YAxis.tick
                    DXView.DrawText(FormatStd(y), XAxis.min, y, 0, Basket)
                Next
            Else
                For y As Single = 0 To YAxis.max Step YAxis.tick
                    DXView.DrawText(FormatStd(y), XAxis.min, y, 0, Basket)
                Next
                For y As Single = 0 To YAxis.min Step -YAxis.tick
                    DXView.DrawText(FormatStd(y), XAxis.min, y, 0, Basket)
                Next
            End If
        End If
        DXView.Project(0, 0, ZAxis.min, px0, py0, pz0)
        DXView.Project(0, 0, ZAxis.max, px1, py1, pz1)
        If DistanceBetween2D(px0, py0, px1, py1) > w Then
            If (ZAxis.min > 0) Or (ZAxis.max < 0) Then
                For z As Single = ZAxis.min To ZAxis.max Step ZAxis.tick
                    DXView.DrawText(FormatStd(z), XAxis.min, 0, z, Basket)
                Next
            Else
                For z As Single = 0 To ZAxis.max Step ZAxis.tick
                    DXView.DrawText(FormatStd(z), XAxis.min, 0, z, Basket)
                Next
                For z As Single = 0 To ZAxis.min Step -ZAxis.tick
                    DXView.DrawText(FormatStd(z), XAxis.min, 0, z, Basket)
                Next
            End If
        End If
    End Sub


    ''' <summary>
    ''' "/" is the value that keeps the current label text. Images are replaced only when given, but
    ''' texts are always set, and an empty text switches a button to image-only display.
    ''' </summary>
    Public Sub CustomizePlanViewButtons(Optional ByVal PlanViewsText As String = "/", _
                                        Optional ByVal Button1Image As System.Drawing.Image = Nothing, _
                                        Optional ByVal Button1Text As String = "", _
                                        Optional ByVal Button1View_ As PlaneViewEnum = PlaneViewEnum.XY, _
                                        Optional ByVal Button2Image As System.Drawing.Image = Nothing, _
                                        Optional ByVal Button2Text As String = "", _
                                        Optional ByVal Button2View_ As PlaneViewEnum = PlaneViewEnum.XZ, _
                                        Optional ByVal Button3Image As System.Drawing.Image = Nothing, _
                                        Optional ByVal Button3Text As String = "", _
                                        Optional ByVal Button3View_ As PlaneViewEnum = PlaneViewEnum.YZ)

        ' The remapped planes take effect on the next click, because the click handlers read these
        ' fields.
        Button1View = Button1View_
        Button2View = Button2View_
        Button3View = Button3View_

        If PlanViewsText <> "/" Then ToolStripLabel1.Text = PlanViewsText
        If Button1Image IsNot Nothing Then ToolStripButton1.Image = Button1Image
        If Button2Image IsNot Nothing Then ToolStripButton2.Image = Button2Image
        If Button3Image IsNot Nothing Then ToolStripButton3.Image = Button3Image
        ToolStripButton1.Text = Button1Text
        ToolStripButton2.Text = Button2Text
        ToolStripButton3.Text = Button3Text

        If Button1Text = "" Then
            ToolStripButton1.DisplayStyle = ToolStripItemDisplayStyle.Image
        Else
            ToolStripButton1.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText
        End If
        If Button2Text = "" Then
            ToolStripButton2.DisplayStyle = ToolStripItemDisplayStyle.Image
        Else
            ToolStripButton2.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText
        End If
        If Button3Text = "" Then
            ToolStripButton3.DisplayStyle = ToolStripItemDisplayStyle.Image
        Else
            ToolStripButton3.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText
        End If

    End Sub

    Private Sub Camera_CameraArrived() Handles Camera.CameraArrived
        RaiseEvent CameraArrived()
    End Sub

    ''' <summary>
    ''' Matching ignores case through UCase, and every series with the label is removed. The loop
    ''' runs backwards so that removals do not shift indices still to be visited.
    ''' </summary>
    Public Sub RemoveSeries(ByVal label As String)
        label = UCase(label)
        For i As Integer = Series.Count - 1 To 0 Step -1 'ottimizzabile
            If UCase(Series(i).Label) = label Then
                Series.RemoveAt(i)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Uses the same case-insensitive backward removal as RemoveSeries, applied to meta meshes.
    ''' </summary>
    Public Sub RemoveMetaMesh(ByVal label As String)
        label = UCase(label)
        For i As Integer = MetaMeshes.Count - 1 To 0 Step -1
            If UCase(MetaMeshes(i).Label) = label Then
                MetaMeshes.RemoveAt(i)
            End If
        Next
    End Sub


    ''' <summary>
    ''' Scans from the highest index, so the last match in the collection wins. Returns Nothing when
    ''' no label matches.
    ''' </summary>
    Public Function FindSeries(ByVal name As String) As DXPlotSeries
        name = UCase(name)
        For i As Integer = Series.Count - 1 To 0 Step -1
            If UCase(Series(i).Label) = name Then
                Return Series(i)
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Searches meta meshes the same way, returning the highest-index match or Nothing.
    ''' </summary>
    Public Function FindMetaMesh(ByVal name As String) As DXMetaMesh
        name = UCase(name)
        For i As Integer = MetaMeshes.Count - 1 To 0 Step -1
            If UCase(MetaMeshes(i).Label) = name Then
                Return MetaMeshes(i)
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Switches to the 3D view. In basket mode, SetHighlightedViewButton then takes its 3D branch,
    ''' and the XY argument has no effect.
    ''' </summary>
    Private Sub ToolStripButton5_Click(sender As Object, e As EventArgs) Handles ToolStripButton5.Click
        Camera.PrepareToMoveG(Me)
        Camera.Set3D(False)
        View3D = True
        ZoomAll_nomoving(1)
        Camera.MoveNow()
        SetHighlightedViewButton(PlaneViewEnum.XY)
    End Sub
    ''' <summary>
    ''' Needs at least one surface and reads only the first. Its colour range is divided by ScaleZ
    ''' in place, so each call rescales it again. A new legend replaces the one built with 1.5.
    ''' </summary>
    Public Sub AddLegend()
        Legend = New VLegendBase(1.05)
        Surfaces(0).ColorRangeMax /= ScaleZ
        Surfaces(0).ColorRangeMin /= ScaleZ
        Dim v As Double
        Dim delta As Double = (Surfaces(0).ColorRangeMax - Surfaces(0).ColorRangeMin) / 20 'step costante
        ' Twenty equal steps from max down to min. Example: a range of 0 to 10 gives delta 0.5 and
        ' 21 entries. An empty range gives delta 0 and only the single entry for the minimum.
        If delta <> 0 Then
            For v = Surfaces(0).ColorRangeMax To Surfaces(0).ColorRangeMin Step -delta
                Legend.Add(System.Drawing.Color.FromArgb(Surfaces(0).ColorCoordinateNew(0, 0, v)), UtilBase.FormatDecimal(v, 4))
            Next
        End If
        ' After the loop, v is one step past the last drawn value, so v + delta is that value. The
        ' minimum is added only when the loop did not already end on it: range 0 to 10 ends at 0
        ' and adds nothing more.
        If delta = 0 OrElse Math.Abs(v + delta - Surfaces(0).ColorRangeMin) > 0.0001 Then
            Legend.Add(System.Drawing.Color.FromArgb(Surfaces(0).ColorCoordinateNew(0, 0, Surfaces(0).ColorRangeMin)), UtilBase.FormatDecimal(Surfaces(0).ColorRangeMin, 4))
        End If
        ShowLegend = True
    End Sub

    ''' <summary>
    ''' Acts only in basket mode. The 3D state takes precedence over the view argument. The title is
    ''' a dictionary text followed by the view name.
    ''' </summary>
    Public Sub SetHighlightedViewButton(view As PlaneViewEnum)
        If IsBasketDominium Then
            If View3D Then
                ToolStripButton5.BackColor = Color.Yellow
                ToolStripButton1.Image = My.Resources.sm_xy
                ToolStripButton2.Image = My.Resources.sm_xz
                ToolStripButton3.Image = My.Resources.sm_yz

                Titolo.Text = Language.GetFromDictionary("frmVulnerability", "frmVulnerability_Msg068") + " (3D)         "
                Exit Sub
            End If
            Select Case view
                Case PlaneViewEnum.XY
                    ToolStripButton5.BackColor = Color.Transparent
                    ToolStripButton1.Image = My.Resources.xy_highl
                    ToolStripButton2.Image = My.Resources.sm_xz
                    ToolStripButton3.Image = My.Resources.sm_yz

                    Titolo.Text = Language.GetFromDictionary("frmVulnerability", "frmVulnerability_Msg068") + " (XY)         "
                Case PlaneViewEnum.XZ
                    ToolStripButton5.BackColor = Color.Transparent
                    ToolStripButton1.Image = My.Resources.sm_xy
                    ToolStripButton2.Image = My.Resources.xz_highl
                    ToolStripButton3.Image = My.Resources.sm_yz

                    Titolo.Text = Language.GetFromDictionary("frmVulnerability", "frmVulnerability_Msg068") + " (XZ)         "
                Case PlaneViewEnum.YZ
                    ToolStripButton5.BackColor = Color.Transparent
                    ToolStripButton1.Image = My.Resources.sm_xy
                    ToolStripButton2.Image = My.Resources.sm_xz
                    ToolStripButton3.Image = My.Resources.yz_highl

                    Titolo.Text = Language.GetFromDictionary("frmVulnerability", "frmVulnerability_Msg068") + " (YZ)         "
            End Select
        End If
    End Sub
    ''' <summary>
    ''' Outside basket mode this does nothing, so View3D is then left unchanged.
    ''' </summary>
    Public Sub UnHighlightedViewButton()
        If IsBasketDominium Then
            View3D = False 'newXYZ
            ToolStripButton5.BackColor = Color.Transparent
            ToolStripButton1.Image = My.Resources.sm_xy
            ToolStripButton2.Image = My.Resources.sm_xz
            ToolStripButton3.Image = My.Resources.sm_yz

            Titolo.Text = Language.GetFromDictionary("frmVulnerability", "frmVulnerability_Msg068") + "         "
        End If
    End Sub

    ''' <summary>
    ''' Sets the global quit flag that ends the drawing loop.
    ''' </summary>
    Public Sub CloseGraph()
        BaseMain.mQuit = True
    End Sub
End Class
