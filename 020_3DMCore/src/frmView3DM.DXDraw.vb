' Renders a structural model and 3D graphs through the Direct3D device that dxi.DXiView supplies,
' and also captures screenshots, builds 256-pixel preview thumbnails and generates CAM strip
' textures. DrawScene sends each frame to DrawMainFormScene or DrawGraphScene according to
' Purpose. The main-form path clears the target, sets the lights and calls model.Drawer.Draw in a
' fixed sequence of passes: fillings, contours, vectorial fillings, then vectorial contours. The
' drawer calls back into drawPolygon, drawPoint, Draw and the other DrawX helpers here. Material,
' vertex format, texture stages, cull mode and world transform stay set on the shared device until
' a later helper changes them, so helpers that move the world transform put it back to a zero
' translation. Graph views read parentGraph instead of model, and device exceptions are logged and
' reported through DeviceIsLost so that a later frame can recover.
Imports Microsoft.DirectX.Direct3D
Imports System.Drawing
Imports Microsoft.DirectX
Imports BaseLyr

''' <summary>
''' One view class serves both uses: it draws the model when model is set and Purpose is MainForm,
''' and the graph in parentGraph otherwise.
''' </summary>
Public Class DXModelView
    Inherits dxi.DXiView

    ''' <summary>
    ''' Pick, GetImage (with CaptureModel), GetImagePreview and DrawCrackedSections read this
    ''' without a Nothing check, so Init must have set it before they are called.
    ''' </summary>
    Public model As Model

    ''' <summary>
    ''' Backing field of parentGraph; CameraRender and RecoverDevice read it directly to test
    ''' whether the graph control or its parent has been disposed.
    ''' </summary>
    Protected parentGraph_ As cGraph3D


    ''' <summary>
    ''' Stores the model before anything else, processes pending window messages, and then passes
    ''' the render control, camera, mouse manager and GraphMode unchanged to the base
    ''' initialisation.
    ''' </summary>
    Overloads Sub Init(ByVal model_ As Model, ByVal renderWindowHandle As System.Windows.Forms.Control, ByVal cam As dxi.Camera, ByVal mouse_mgr As dxi.MouseModeManager, Optional ByVal GraphMode As Boolean = False)
        model = model_
        Application.DoEvents()
        MyBase.Init(renderWindowHandle, cam, mouse_mgr, GraphMode)
    End Sub


    ''' <summary>
    ''' A frame is skipped entirely while the device is marked lost, so recovery from this entry
    ''' point happens only through the branch methods when they are called directly.
    ''' </summary>
    Public Overrides Sub DrawScene()
        If deviceLost Then Exit Sub
        If Purpose = PurposeEnum.MainForm Then
            DrawMainFormScene()
        Else
            DrawGraphScene()
        End If
    End Sub

    ''' <summary>
    ''' Draws one main-form frame. It sets up the camera and lights, clears the target, runs the
    ''' drawer passes between BeginScene and EndScene, presents the frame and finally repositions
    ''' the LabelID overlays. Passive mode, a quit in progress or a missing model end the call
    ''' before any device work.
    ''' </summary>
    Public Sub DrawMainFormScene()
        If DXPassiveMode Then Exit Sub
        Try
            If QuitNoAsk Then Exit Sub
            If model Is Nothing Then Exit Sub
            ' Recovery must come before the first device call. This line matters only when the
            ' method is called directly, because DrawScene already returns while deviceLost is
            ' set.
            If deviceLost Then RecoverDevice()

            CameraRender()

            ' Lighting is enabled in both branches; only the light rig changes, with SetupLights0
            ' for the computational model and SetupLights for the rendered view.
            If model.ShowComputationalModel Then
                device.RenderState.Lighting = True
                Me.SetupLights0()
            Else
                device.RenderState.Lighting = True
                Me.SetupLights()
            End If

            device.RenderState.PointSize = 10

            ' Wrap addressing makes texture coordinates outside 0..1 repeat the texture.
            ' drawPolygon depends on this when it scales coordinates with the CAM and fibre
            ' texture transforms, which produce coordinates well beyond 1.
            device.SetSamplerState(0, SamplerStageStates.AddressU, TextureAddress.Wrap)
            device.SetSamplerState(0, SamplerStageStates.AddressV, TextureAddress.Wrap)

            ' The computational model is always drawn on white. The rendered view uses the
            ' configured sky colour, which GetImagePreview temporarily sets to white for
            ' thumbnails.
            If model.ShowComputationalModel Then
                device.Clear(ClearFlags.Target Or ClearFlags.ZBuffer, Color.White, 1.0, 0)
            Else
                device.Clear(ClearFlags.Target Or ClearFlags.ZBuffer, model.ViewOptions.SkyColor, 1.0, 0)
            End If

            device.BeginScene()
            ' Solid fillings use a strict Less depth test with no bias, so only the nearest face
            ' at each pixel survives.
            device.RenderState.ZBufferFunction = Compare.Less
            device.RenderState.DepthBias = 0.0


            model.Drawer.Draw(Me, MainModelDrawer.DrawingModeType.RenderFillings)

            ' The contour pass switches to LessEqual and a depth bias of 1.0. Edge lines lying
            ' exactly on faces already drawn in the fillings pass can then pass the depth test,
            ' where a strict Less test would reject them at equal depth.
            device.Material = materials(MaterialEnum.SuperficeContour)
            device.RenderState.ZBufferFunction = Compare.LessEqual
            device.RenderState.DepthBias = 1.0
            model.Drawer.Draw(Me, MainModelDrawer.DrawingModeType.RenderContours)

            ' Vectorial fillings go back to zero bias but keep LessEqual, so they can draw on top
            ' of model faces at the same depth.
            device.RenderState.ZBufferFunction = Compare.LessEqual
            device.RenderState.DepthBias = 0.0
            model.Drawer.Draw(Me, MainModelDrawer.DrawingModeType.RenderVectorialDrawingsFillings)

            model.Drawer.Draw(Me, MainModelDrawer.DrawingModeType.RenderVectorialDrawingsFillings)
            ' Vectorial contours get a small 0.1 bias, which offsets their depth from the
            ' vectorial fillings drawn just before.
            device.RenderState.ZBufferFunction = Compare.LessEqual
            device.RenderState.DepthBias = 0.1


            model.Drawer.Draw(Me, MainModelDrawer.DrawingModeType.RenderVectorialDrawingsCountours)

            model.Drawer.Draw(Me, MainModelDrawer.DrawingModeType.RenderVectorialDrawingsCountours)


            ' The orbit guide appears only in the two rotation mouse modes and only while the
            ' cursor is strictly inside the picture box. For example, a cursor at client point (0,
            ' 50) sits on the left border and is excluded by the > 0 test.
            If model.UI.MouseMgr IsNot Nothing AndAlso (model.UI.MouseMgr.MouseMode = dxi.MouseModeManager.MouseModeType.RotateView Or _
            model.UI.MouseMgr.MouseMode = dxi.MouseModeManager.MouseModeType.FreeRotation) Then
                Dim mousePosition As Point = Control.MousePosition
                Dim localPoint As Point = MyPictureBox.PointToClient(mousePosition)

                If localPoint.X > 0 And localPoint.Y > 0 And localPoint.X < MyPictureBox.Width And localPoint.Y < MyPictureBox.Height Then
                    model.UI.MouseMgr.drawOrbit()
                End If
            End If

            If model.ViewOptions.ShowText Then
                Me.DrawTitleText(model.ViewOptions.Text)
            End If

            ' Present has its own handler, so a failure there is always logged and marks the
            ' device lost even when its exception type is not one of the outer Direct3D types.
            device.EndScene()
            Try
                device.Present()
            Catch ex As Exception
                Logger.Log(ex)
                Me.DeviceIsLost()
            End Try
        Catch ex As GraphicsException
            Logger.Log(ex)
            Me.DeviceIsLost()
        Catch ex As DeviceLostException
            Logger.Log(ex)
            Me.DeviceIsLost()
        Catch ex As Exception
            Logger.Log(ex)
        End Try

        ' The overlay labels are updated after the scene, outside the rendering Try, so a
        ' rendering exception does not stop them from following the model. Each label has its own
        ' handler so one failing label does not skip the others. The early Exit Sub paths above
        ' also skip this loop.
        For Each cc As Control In MyPictureBox.Controls
            If TypeOf cc Is LabelID Then
                Try
                    CType(cc, LabelID).UpdatePosition(Me)
                Catch exIN As Exception
                    Logger.Log(exIN.ToString)
                End Try

            End If
        Next

    End Sub

    ''' <summary>
    ''' Draws one graph frame from parentGraph. It sets a fixed light rig and a white background,
    ''' then draws axes, series labels, lines, series, surfaces, meta-meshes, the orbit guide and
    ''' optionally the coordinate triad.
    ''' </summary>
    Public Sub DrawGraphScene()
        Try
            ' Pending window messages are processed before the graph is checked, so the graph can
            ' be closed during this call; the Nothing test comes after it.
            Application.DoEvents()
            If parentGraph Is Nothing Then Exit Sub
            If deviceLost Then RecoverDevice()

            CameraRender()

            device.RenderState.Lighting = True
            Me.SetupLights0()

            device.RenderState.PointSize = 10

            device.SetSamplerState(0, SamplerStageStates.AddressU, TextureAddress.Wrap)
            device.SetSamplerState(0, SamplerStageStates.AddressV, TextureAddress.Wrap)

            device.Clear(ClearFlags.Target Or ClearFlags.ZBuffer, Color.White, 1.0, 0)

            device.BeginScene()

            ' Vertex colours are enabled and culling is turned off so both faces of plot geometry
            ' are visible from any camera angle.
            device.RenderState.ColorVertex = True
            device.RenderState.CullMode = Cull.None

            device.Material = materials(MaterialEnum.text_Yellow)

            If Not parentGraph Is Nothing Then
                If parentGraph.ShowAxesValues Then
                    parentGraph.DrawAxes(parentGraph.IsBasketDominium)
                End If
                ' Each series label is placed at its first data point, so every series in the list
                ' needs at least one point or data(0) throws; the outer handler then logs it and
                ' the rest of the frame is abandoned.
                For Each s As DXPlotSeries In parentGraph.Series
                    DrawText(s.Label, s.data(0).X, s.data(0).Y, s.data(0).Z, parentGraph.IsBasketDominium)
                Next
                For Each l As DXPlotLine In parentGraph.Lines
                    drawLine(l.dxp0, l.dxp1, l.Material)
                    ' In basket mode each line also gets a 0.01-radius cylinder and a cone
                    ' arrowhead. The cone runs from v1 to v1 scaled by 1.05, that is radially away
                    ' from the origin: an end point (2, 0, 0) gives a tip at (2.1, 0, 0).
                    If parentGraph.IsBasketDominium Then
                        Dim v0 As New Vector3F(l.dxp0.X, l.dxp0.Y, l.dxp0.Z)
                        Dim v1 As New Vector3F(l.dxp1.X, l.dxp1.Y, l.dxp1.Z)
                        drawCylinder(v0, v1, 0.01, 10, 1, materials(l.Material))

                        drawCone(v1, v1.MultipliedBy(1.05), 0.02, 10, 1, materials(l.Material), 1, materials(MaterialEnum.text_White))
                    End If
                Next

                For Each s As DXPlotSeries In parentGraph.Series
                    If s.Visible Then
                        ' A thickness of zero or less draws plain line segments, nData - 1 of
                        ' them. Otherwise each segment becomes a cylinder whose radius and z scale
                        ' are chosen below.
                        If s.Thickness <= 0 Then
                            drawLines(s.nData - 1, s.data, s.Material)
                        Else
                            Dim zScale As Single = 5
                            Dim s_thickness As Single
                            If s.Graph.IsBasketDominium Then
                                s_thickness = s.Thickness
                                zScale = 20
                            Else
                                ' Outside basket mode the radius comes from the parent form's
                                ' hinge history: the largest absolute M2 or M3 value divided by
                                ' 20. For example, M2 in [-40, 30] and M3 in [-10, 60] give
                                ' max(40, 60) / 20 = 3. The parent form must be a
                                ' frmSectionNMBehaviour or DirectCast throws and the frame is
                                ' abandoned.
                                Dim m2 As NumericList = DirectCast(parentGraph.ParentForm, frmSectionNMBehaviour).HingeHistory.M2
                                Dim m3 As NumericList = DirectCast(parentGraph.ParentForm, frmSectionNMBehaviour).HingeHistory.M3
                                m2.UpdateMinMax()
                                m3.UpdateMinMax()
                                s_thickness = Math.Max(Math.Max(Math.Abs(m2.Max), Math.Abs(m2.Min)), Math.Max(Math.Abs(m3.Max), Math.Abs(m3.Min))) / 20
                            End If
                            drawCylinderLines(s.nData - 1, s.data, s_thickness, s.Material, zScale)
                        End If

                    End If
                Next

                ' Lighting is switched off while surfaces are drawn so their per-vertex diffuse
                ' colours show unshaded, and it is switched back on afterwards for the
                ' meta-meshes.
                device.SetRenderState(RenderStates.ColorVertex, True)
                device.SetRenderState(RenderStates.Lighting, False)

                For Each surf As DXPlotSurface In parentGraph.Surfaces
                    device.RenderState.CullMode = Cull.None
                    device.RenderState.Ambient = Color.White
                    device.Material = materials(MaterialEnum.Ferro)
                    device.VertexFormat = VertexFormats.Position Or VertexFormats.Diffuse
                    device.RenderState.FillMode = FillMode.Solid
                    ' Only attribute subset 0 of each surface mesh is drawn; surfaces whose mesh
                    ' has not been built are skipped.
                    If Not surf.Mesh Is Nothing Then surf.Mesh.DrawSubset(0)
                Next
                device.SetRenderState(RenderStates.ColorVertex, True)
                device.SetRenderState(RenderStates.Lighting, True)

                For Each mm As dxi.DXMetaMesh In parentGraph.MetaMeshes
                    If mm.Visible Then
                        drawMetaMesh(mm)
                    End If
                Next
            End If


            ' Same orbit rule as the main form, but the bounds test uses Parent's client area
            ' instead of MyPictureBox.
            If MouseMgr IsNot Nothing AndAlso (MouseMgr.MouseMode = dxi.MouseModeManager.MouseModeType.RotateView Or _
            MouseMgr.MouseMode = dxi.MouseModeManager.MouseModeType.FreeRotation) Then
                Dim mousePosition As Point = Control.MousePosition
                Dim localPoint As Point = Parent.PointToClient(mousePosition)

                If localPoint.X > 0 And localPoint.Y > 0 And localPoint.X < Parent.Width And localPoint.Y < Parent.Height Then
                    MouseMgr.drawOrbit()
                End If
            End If

            ' The coordinate triad size factor is 0.1 normally and 3000 in basket mode;
            ' drawCoordinateSystemDirect multiplies it into the on-screen axis length.
            Dim axisScale As Single = 0.1
            If parentGraph.IsBasketDominium Then
                axisScale = 3000
            End If

            If parentGraph.ShowSdR Then
                ' Passing False for AxesOnOrigin places the triad in the lower-left screen corner
                ' rather than at the world origin, and the graph's axis labels, colours and
                ' materials replace the defaults.
                Me.drawCoordinateSystemDirect(False, axisScale, parentGraph.Camera, parentGraph.XAxis.Label, parentGraph.YAxis.Label, parentGraph.ZAxis.Label, parentGraph.XAxis.Color.ToArgb, parentGraph.YAxis.Color.ToArgb, parentGraph.ZAxis.Color.ToArgb, parentGraph.XAxis.Material, parentGraph.YAxis.Material, parentGraph.ZAxis.Material)
            End If

            ' Unlike the main form, Present is covered only by the outer handlers here, so a
            ' Present failure of another exception type is logged without marking the device lost.
            device.EndScene()
            device.Present()
        Catch ex As GraphicsException
            Logger.Log(ex)
            Me.DeviceIsLost()
        Catch ex As DeviceLostException
            Logger.Log(ex)
            Me.DeviceIsLost()
        Catch ex As Exception
            Logger.Log(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Draws the model's axes only when ViewOptions.ShowAxes is on, with empty labels and the
    ''' default colours and materials.
    ''' </summary>
    Public Sub drawCoordinateSystem()
        If model Is Nothing Then Exit Sub
        If Not model.ViewOptions.ShowAxes Then Exit Sub
        Me.drawCoordinateSystemDirect(model.ViewOptions.AxesOnOrigin, model.ViewOptions.AxesSize, model.UI.Camera, "", "", "")
    End Sub

    ''' <summary>
    ''' Default colour arguments use -1 as the marker for "not given". Opaque white also has the
    ''' ARGB value -1, so passing white yields the default instead. The axis length is computed so
    ''' that the triad keeps a constant on-screen size as the camera zooms.
    ''' </summary>
    Public Sub drawCoordinateSystemDirect(ByVal AxesOnOrigin As Boolean, ByVal AxesSize As Single, ByVal Camera As dxi.Camera, Optional ByVal XAxisText As String = "X", Optional ByVal YAxisText As String = "Y", Optional ByVal ZAxisText As String = "Z", Optional ByVal XAxisColor As Integer = -1, Optional ByVal YAxisColor As Integer = -1, Optional ByVal ZAxisColor As Integer = -1, Optional ByVal XAxisMaterial As MaterialEnum = MaterialEnum.axis_x, Optional ByVal YAxisMaterial As MaterialEnum = MaterialEnum.axis_y, Optional ByVal ZAxisMaterial As MaterialEnum = MaterialEnum.axis_z)
        If XAxisColor = -1 Then XAxisColor = Color.Red.ToArgb
        If YAxisColor = -1 Then YAxisColor = Color.Blue.ToArgb
        If ZAxisColor = -1 Then ZAxisColor = Color.Blue.ToArgb

        Dim size As System.Drawing.Size = Parent.ClientSize

        Dim cornerScreen As Single = 0.1
        ' Both reference points use the client height for x as well as y. With height 500, the
        ' corner is screen (50, 450) and the shift point is (0, 400), about 70.7 pixels apart;
        ' both are at mid depth 0.5.
        Dim cornerAxes3d As New Vector3F(size.Height * cornerScreen, size.Height * (1 - cornerScreen), 0.5)
        Dim shiftAxes3d As New Vector3F(0, size.Height * 0.8, 0.5)

        Me.Unproject(cornerAxes3d.x, cornerAxes3d.y, cornerAxes3d.z, cornerAxes3d.x, cornerAxes3d.y, cornerAxes3d.z)
        Me.Unproject(shiftAxes3d.x, shiftAxes3d.y, shiftAxes3d.z, shiftAxes3d.x, shiftAxes3d.y, shiftAxes3d.z)

        ' The world distance between the two unprojected points corresponds to those roughly 70.7
        ' screen pixels at the current zoom, so scale = AxesSize / 8 times that distance keeps the
        ' axes a fixed screen length.
        Dim scale As Single = AxesSize / 8 * cornerAxes3d.Subtracted(shiftAxes3d).Abs

        Dim center As Vector3F
        If AxesOnOrigin Then
            center = New Vector3F(0, 0, 0)
        Else
            center = cornerAxes3d
        End If

        Me.drawAxis(center, 1, 0, 0, scale, XAxisColor, materials(XAxisMaterial), XAxisText)
        Me.drawAxis(center, 0, 1, 0, scale, YAxisColor, materials(YAxisMaterial), YAxisText)
        Me.drawAxis(center, 0, 0, 1, scale, ZAxisColor, materials(ZAxisMaterial), ZAxisText)
    End Sub

    ''' <summary>
    ''' Points are emitted only during the contour pass, one point per node from LineVertices, at
    ''' the 10-pixel point size that the scene methods set.
    ''' </summary>
    Public Sub drawPoint(ByVal polygon As Polygon, ByVal DrawingMode As MainModelDrawer.DrawingModeType)
        device.VertexFormat = VertexFormats.Position Or VertexFormats.Diffuse
        If DrawingMode = MainModelDrawer.DrawingModeType.RenderContours Then
            device.DrawUserPrimitives(PrimitiveType.PointList, polygon.NNodes, polygon.LineVertices)
        End If
    End Sub


    ''' <summary>
    ''' Fill is forced to True, so the fill branch depends only on DrawingMode. In RenderFillings
    ''' mode the polygon is drawn as the computational model (coloured by selection or criterion,
    ''' optional overall alpha) or as the rendered model (blending, textures, CAM or fibre
    ''' overlays). In RenderContours mode its outline is drawn. Stage 0's texture is cleared before
    ''' the contour step in every mode.
    ''' </summary>
    Public Sub drawPolygon(ByVal polygon As Polygon, ByVal DrawingMode As MainModelDrawer.DrawingModeType, Optional ByVal NoCull As Boolean = False)
        Fill = True


        If Fill And DrawingMode = MainModelDrawer.DrawingModeType.RenderFillings Then

            ' Computational view: a selected source element is always magenta. Otherwise the
            ' ambient colour follows the coloring criterion, and a criterion outside the three
            ' listed cases leaves the previous ambient in place. Polygons without a source element
            ' use white.
            If (Not model Is Nothing) AndAlso model.ShowComputationalModel Then
                If Not polygon.SourceElement Is Nothing Then
                    device.Material = materials(polygon.Material)
                    If polygon.SourceElement.IsSelectedExtended Then
                        device.RenderState.Ambient = Color.Magenta
                    Else
                        Select Case model.ViewOptions.ColoringCriterion
                            Case ViewOptions.ColoringCriterionEnum.Standard
                                device.RenderState.Ambient = polygon.SourceElement.GetDefaultColor
                            Case ViewOptions.ColoringCriterionEnum.Formats
                                device.RenderState.Ambient = polygon.SourceElement.GetFormatColor
                            Case ViewOptions.ColoringCriterionEnum.Loads
                                device.RenderState.Ambient = polygon.SourceElement.GetLoadColor
                        End Select
                    End If
                Else
                    device.Material = materials(polygon.Material)
                    device.RenderState.Ambient = Color.White
                End If

                ' EnableOverallAlpha takes precedence over the polygon's own alpha. The alpha is
                ' shifted into the top byte of the constant: 128 << 24 gives &H80000000. Only
                ' values 0..255 fit, because higher bits are shifted out. Texture alpha is then
                ' modulated by that constant.
                If polygon.EnableAlpha Or EnableOverallAlpha Then
                    Dim texture As TextureEnum = TextureEnum.TransparentForAlpha

                    Dim alpha As Integer
                    If EnableOverallAlpha Then
                        alpha = OverallAlpha
                    Else
                        alpha = polygon.Alpha
                    End If

                    device.SetTexture(0, textures(texture).Texture)
                    device.SetTextureStageState(0, TextureStageStates.ColorOperation, TextureOperation.Modulate)
                    device.SetTextureStageState(0, TextureStageStates.ColorArgument1, TextureArgument.TextureColor)
                    device.SetTextureStageState(0, TextureStageStates.ColorArgument2, TextureArgument.Current)
                    device.SetTextureStageState(0, TextureStageStates.AlphaOperation, TextureOperation.Modulate)
                    device.SetTextureStageState(0, TextureStageStates.AlphaArgument1, TextureArgument.TextureColor)
                    device.SetTextureStageState(0, TextureStageStates.Constant, alpha << 24)
                    device.SetTextureStageState(0, TextureStageStates.AlphaArgument2, TextureArgument.Constant)
                    device.TextureState(0).TextureTransform = TextureTransform.Disable
                Else
                    device.SetTexture(0, Nothing)
                End If

                ' The triangles use PositionNormalTextured vertices and take their colour from
                ' material and lighting, not from vertex colours; culling is off so both faces
                ' show.
                device.RenderState.ColorVertex = False
                device.VertexFormat = CustomVertex.PositionNormalTextured.Format
                device.RenderState.CullMode = Cull.None


                ' A bad vertex buffer is logged rather than rethrown, so one failing polygon does
                ' not abort the whole fillings pass.
                If Not polygon.TriangleVerticesC Is Nothing AndAlso polygon.NTriangles > 0 Then

                    Try
                        device.DrawUserPrimitives(PrimitiveType.TriangleList, polygon.NTriangles, polygon.TriangleVerticesC)
                    Catch ex As Exception
                        Logger.Log(ex)
                    End Try


                End If

                ' Ambient goes back to white so the next computational polygon without its own
                ' setting does not inherit a magenta or criterion colour.
                device.RenderState.Ambient = Color.White
            Else
                ' 1) disegna il poligono
                If Not polygon.SourceElement Is Nothing Then
                    ' Rendered view: selected elements are lit with magenta ambient, all others
                    ' with gray; the material always comes from the polygon.
                    If polygon.SourceElement.IsSelectedExtended Then
                        device.RenderState.Ambient = Color.Magenta
                    Else
                        device.RenderState.Ambient = Color.Gray
                    End If
                    device.Material = materials(polygon.Material)
                Else
                    device.Material = materials(polygon.Material)
                    device.RenderState.Ambient = Color.Gray

                End If

                device.RenderState.ColorVertex = False
                ' Standard alpha blending: the final colour is src * a + dst * (1 - a). At a =
                ' 0.5, a white face over a black background gives mid gray.
                device.RenderState.AlphaBlendEnable = True
                device.RenderState.SourceBlend = Blend.SourceAlpha
                device.RenderState.DestinationBlend = Blend.InvSourceAlpha


                device.RenderState.BlendOperation = BlendOperation.Add ' Necessario se non si ricerca (prima del disegno dei poligoni), come si ? fatto nel passato
                ' l'ultimo poligono piu' piccolo, dopo l'ordinamento suddetto.

                device.RenderState.DiffuseMaterialSource = ColorSource.Material
                device.VertexFormat = CustomVertex.PositionNormalTextured.Format


                ' Ordinary polygons go through the texture pipeline below; trace planes take the
                ' Else branch and are textured only when they carry a texture.
                If Not polygon.IsTracePlane Then


                    If polygon.Texture Is Nothing Then
                        device.SetTexture(0, Nothing)
                    Else
                        device.SetTexture(0, polygon.Texture.Texture)
                        device.SetTextureStageState(0, TextureStageStates.ColorOperation, TextureOperation.Modulate)
                        device.SetTextureStageState(0, TextureStageStates.ColorArgument1, TextureArgument.TextureColor)
                        device.SetTextureStageState(0, TextureStageStates.ColorArgument2, TextureArgument.Current)

                        ' Alpha precedence on stage 0: the polygon's own alpha when EnableAlpha is
                        ' set, otherwise GetAlpha when masonry alpha is enabled in the view
                        ' options, otherwise alpha stays opaque because the alpha operation is
                        ' disabled.
                        If polygon.EnableAlpha Then
                            device.SetTextureStageState(0, TextureStageStates.AlphaOperation, TextureOperation.Modulate)
                            device.SetTextureStageState(0, TextureStageStates.AlphaArgument1, TextureArgument.TextureColor)
                            device.SetTextureStageState(0, TextureStageStates.Constant, polygon.Alpha << 24)
                            device.SetTextureStageState(0, TextureStageStates.AlphaArgument2, TextureArgument.Constant)
                        Else
                            If Not model Is Nothing AndAlso model.ViewOptions.ApplyMasonryAlpha Then
                                device.SetTextureStageState(0, TextureStageStates.AlphaOperation, TextureOperation.Modulate)
                                device.SetTextureStageState(0, TextureStageStates.AlphaArgument1, TextureArgument.TextureColor)
                                device.SetTextureStageState(0, TextureStageStates.Constant, CInt(polygon.GetAlpha) << 24)
                                device.SetTextureStageState(0, TextureStageStates.AlphaArgument2, TextureArgument.Constant)
                            Else
                                device.SetTextureStageState(0, TextureStageStates.AlphaOperation, TextureOperation.Disable)
                            End If
                        End If

                        ' Stage 0 samples coordinate set 0 with no transform, so the base texture
                        ' keeps the mesh's own mapping while stages 1 and 2 use a scaled second
                        ' set.
                        device.TextureState(0).TextureTransform = TextureTransform.Disable
                        device.TextureState(0).TextureCoordinateIndex = 0

                        ' CAM overlay: stage 1 multiplies by the mask (white keeps the base
                        ' colour, black zeroes it under strips and plates), and stage 2 adds the
                        ' steel CAM image, whose black background adds nothing. Both stages read
                        ' coordinate set 1, scaled by 0.5 * texture height / step. For a texture
                        ' height of 200 and VStep 50, the scale is 2, so the pattern repeats twice
                        ' per unit of that coordinate.
                        If Not polygon.CAMTemplate Is Nothing Then


                            device.VertexFormat = CustomVertex.PositionNormalTextured.Format Or VertexFormats.Texture2
                            device.SetTransform(TransformType.Texture1, Matrix.Scaling(0.5 * polygon.Texture.Dimension.Height / polygon.CAMTemplate.VStep, 0.5 * polygon.Texture.Dimension.Height / polygon.CAMTemplate.HStep, 1))
                            device.SetTransform(TransformType.Texture2, Matrix.Scaling(0.5 * polygon.Texture.Dimension.Height / polygon.CAMTemplate.VStep, 0.5 * polygon.Texture.Dimension.Height / polygon.CAMTemplate.HStep, 1))

                            device.SetTexture(1, polygon.CAMTemplate.TextureMask.Texture)
                            device.SetTextureStageState(1, TextureStageStates.ColorOperation, TextureOperation.Modulate)
                            device.SetTextureStageState(1, TextureStageStates.ColorArgument1, TextureArgument.TextureColor)
                            device.SetTextureStageState(1, TextureStageStates.ColorArgument2, TextureArgument.Current)
                            device.TextureState(1).TextureCoordinateIndex = 1
                            device.TextureState(1).TextureTransform = TextureTransform.Count2

                            device.SetTexture(2, polygon.CAMTemplate.TextureCAM.Texture)
                            device.SetTextureStageState(2, TextureStageStates.ColorOperation, TextureOperation.Add)
                            device.SetTextureStageState(2, TextureStageStates.ColorArgument1, TextureArgument.TextureColor)
                            device.SetTextureStageState(2, TextureStageStates.ColorArgument2, TextureArgument.Current)
                            device.TextureState(2).TextureCoordinateIndex = 1
                            device.TextureState(2).TextureTransform = TextureTransform.Count2



                        Else

                            ' Fibre overlay: same mask-then-add layout with built-in textures
                            ' chosen by ReinforceType. The repeat divisor is 10 by default, 50 for
                            ' Strip and 70 for CLT Armox. With a texture height of 200 the scale
                            ' is 0.5 * 200 / 10 = 10 repeats by default.
                            If Not polygon.FibersTemplate Is Nothing Then


                                device.VertexFormat = CustomVertex.PositionNormalTextured.Format Or VertexFormats.Texture2

                                Dim texture As TextureEnum
                                Dim texturePerp As TextureEnum

                                Dim nodiX As Single = 10
                                Dim nodiY As Single = 10
                                Select Case polygon.FibersTemplate.ReinforceType
                                    Case FibersTemplate.ReinforceTypeEnum.Drape
                                        texture = TextureEnum.ReinforceSteelMeshTrasv
                                        texturePerp = TextureEnum.ReinforceSteelMeshLong
                                    Case FibersTemplate.ReinforceTypeEnum.Strip
                                        texture = TextureEnum.ReinforceSteelMeshTrasv
                                        texturePerp = TextureEnum.ReinforceSteelMeshLong
                                        nodiX = 50
                                        nodiY = 50
                                    Case FibersTemplate.ReinforceTypeEnum.DalterenIntonacoArmato
                                        texture = TextureEnum.ReinforceSteelLong
                                        texturePerp = TextureEnum.ReinforceSteelTrasv
                                    Case FibersTemplate.ReinforceTypeEnum.MuraturaArmata
                                        texture = TextureEnum.ReinforceMasonryLong
                                        texturePerp = TextureEnum.ReinforceMasonryTrasv
                                    Case FibersTemplate.ReinforceTypeEnum.Armox
                                        If polygon.FibersTemplate.IsCLT Then
                                            texture = TextureEnum.wood_core
                                            texturePerp = TextureEnum.wood_core
                                            nodiX = 70
                                            nodiY = 70
                                        Else
                                            texture = TextureEnum.carbon
                                            texturePerp = TextureEnum.carbon2
                                        End If
                                End Select

                                device.SetTransform(TransformType.Texture1, Matrix.Scaling(0.5 * polygon.Texture.Dimension.Height / nodiX, 0.5 * polygon.Texture.Dimension.Height / nodiY, 1))
                                device.SetTransform(TransformType.Texture2, Matrix.Scaling(0.5 * polygon.Texture.Dimension.Height / nodiX, 0.5 * polygon.Texture.Dimension.Height / nodiY, 1))

                                device.SetTexture(1, textures(texturePerp).Texture)
                                device.SetTextureStageState(1, TextureStageStates.ColorOperation, TextureOperation.Modulate)
                                device.SetTextureStageState(1, TextureStageStates.ColorArgument1, TextureArgument.TextureColor)
                                device.SetTextureStageState(1, TextureStageStates.ColorArgument2, TextureArgument.Current)
                                device.TextureState(1).TextureCoordinateIndex = 1
                                device.TextureState(1).TextureTransform = TextureTransform.Count2

                                device.SetTexture(2, textures(texture).Texture)
                                device.SetTextureStageState(2, TextureStageStates.ColorOperation, TextureOperation.Add)
                                device.SetTextureStageState(2, TextureStageStates.ColorArgument1, TextureArgument.TextureColor)
                                device.SetTextureStageState(2, TextureStageStates.ColorArgument2, TextureArgument.Current)
                                device.TextureState(2).TextureCoordinateIndex = 1
                                device.TextureState(2).TextureTransform = TextureTransform.Count2
                            Else
                                ' With neither template, stages 1 and 2 are cleared so a previous
                                ' polygon's overlay does not carry over.
                                device.SetTexture(1, Nothing)
                                device.SetTexture(2, Nothing)
                            End If

                        End If
                    End If
                Else
                    ' A textured trace plane uses the generic Texture material, and its texture
                    ' alpha is modulated by GetAlpha.
                    If Not polygon.Texture Is Nothing Then
                        device.Material = materials(MaterialEnum.Texture)
                        device.SetTexture(0, polygon.Texture.Texture)
                        device.SetTextureStageState(0, TextureStageStates.ColorOperation, TextureOperation.Modulate)
                        device.SetTextureStageState(0, TextureStageStates.ColorArgument1, TextureArgument.TextureColor)
                        device.SetTextureStageState(0, TextureStageStates.ColorArgument2, TextureArgument.Current)
                        device.SetTextureStageState(0, TextureStageStates.AlphaOperation, TextureOperation.Modulate)
                        device.SetTextureStageState(0, TextureStageStates.AlphaArgument1, TextureArgument.TextureColor)
                        device.SetTextureStageState(0, TextureStageStates.Constant, polygon.GetAlpha << 24)
                        device.SetTextureStageState(0, TextureStageStates.AlphaArgument2, TextureArgument.Constant)
                        device.TextureState(0).TextureTransform = TextureTransform.Disable
                    End If
                End If
                ' Culling is off when the caller asks for it or the polygon comes from a trace.
                ' Otherwise faces wound clockwise are culled. Frames whose format is a Tie
                ' override this below and always draw both faces.
                If NoCull Then
                    device.RenderState.CullMode = Cull.None
                ElseIf Not polygon.SourceTrace Is Nothing Then
                    device.RenderState.CullMode = Cull.None
                Else
                    device.RenderState.CullMode = Cull.Clockwise
                End If

                If Not polygon.SourceElement Is Nothing Then
                    If TypeOf polygon.SourceElement Is Frame AndAlso CType(polygon.SourceElement, Frame).Format IsNot Nothing AndAlso CType(polygon.SourceElement, Frame).Format.FrameType = FrameTemplate.FrameTypeEnum.Tie Then
                        device.RenderState.CullMode = Cull.None
                    End If
                End If

                ' The rendered model draws from TriangleVerticesG, while the computational branch
                ' uses TriangleVerticesC.
                If Not polygon.TriangleVerticesG Is Nothing AndAlso polygon.NTriangles > 0 Then
                    device.DrawUserPrimitives(PrimitiveType.TriangleList, polygon.NTriangles, polygon.TriangleVerticesG)
                End If
                ' A tie key adds three black cylinders on the tie's successive drawing point
                ' pairs, with radii R, 0.8 R and 0.6 R of DrawingRadius.
                If polygon.IsTraceTieKey AndAlso Not polygon.SourceTie Is Nothing Then
                    drawCylinder(polygon.SourceTie.DrawingP0, polygon.SourceTie.DrawingP1, polygon.SourceTie.DrawingRadius, 5, Color.Black.ToArgb, materials(MaterialEnum.axis_x))
                    drawCylinder(polygon.SourceTie.DrawingP2, polygon.SourceTie.DrawingP3, polygon.SourceTie.DrawingRadius * 0.8, 5, Color.Black.ToArgb, materials(MaterialEnum.axis_x))
                    drawCylinder(polygon.SourceTie.DrawingP4, polygon.SourceTie.DrawingP5, polygon.SourceTie.DrawingRadius * 0.6, 5, Color.Black.ToArgb, materials(MaterialEnum.axis_x))
                End If

                device.RenderState.Ambient = Color.Gray
            End If
        End If

        ' Stage 0's texture is cleared after every fillings call and during contour calls, so
        ' textures never leak into the next polygon or into line drawing.
        device.SetTexture(0, Nothing)

        ' Contorni poligono
        If DrawingMode = MainModelDrawer.DrawingModeType.RenderContours Then
            ' Outlines are drawn in the contour pass only for the computational model or when
            ' render contours are enabled; NLines segments come from LineVertices as a line strip.
            If (Not model Is Nothing) AndAlso (model.ShowComputationalModel Or model.ViewOptions.ShowRenderContours) Then
                device.Material = materials(MaterialEnum.text_Yellow)
                device.VertexFormat = VertexFormats.Position Or VertexFormats.Diffuse
                device.DrawUserPrimitives(PrimitiveType.LineStrip, polygon.NLines, polygon.LineVertices)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Draws a copy of the polygon's triangles translated by shift, with a given material and an
    ''' optional texture and constant alpha. A shift of (0, 0, 10) raises every vertex by 10 while
    ''' normals and texture coordinates stay the same. The polygon's own vertex array is not
    ''' modified.
    ''' </summary>
    Public Sub drawPolygon(ByVal polygon As Polygon, ByVal shift As BaseLyr.Vector3F, Optional ByVal Material As MaterialEnum = MaterialEnum.Ferro, Optional ByVal texture As TextureEnum = TextureEnum.None, Optional ByVal alpha As Integer = 255)
        device.VertexFormat = CustomVertex.PositionNormalTextured.Format
        device.Material = materials(Material)

        If texture <> TextureEnum.None Then
            device.SetTexture(0, textures(texture).Texture)
            device.SetTextureStageState(0, TextureStageStates.ColorOperation, TextureOperation.Modulate)
            device.SetTextureStageState(0, TextureStageStates.ColorArgument1, TextureArgument.TextureColor)
            device.SetTextureStageState(0, TextureStageStates.ColorArgument2, TextureArgument.Current)

            ' The constant alpha stage is configured only when alpha is below 255; at 255 stage 0
            ' keeps whatever alpha operation was set before.
            If alpha < 255 Then
                device.SetTextureStageState(0, TextureStageStates.AlphaOperation, TextureOperation.Modulate)
                device.SetTextureStageState(0, TextureStageStates.AlphaArgument1, TextureArgument.TextureColor)
                device.SetTextureStageState(0, TextureStageStates.Constant, alpha << 24)
                device.SetTextureStageState(0, TextureStageStates.AlphaArgument2, TextureArgument.Constant)
            End If
            device.TextureState(0).TextureTransform = TextureTransform.Disable
        End If

        ' All three counts must be positive; the temporary array holds NTriangleVertices shifted
        ' vertices, and drawing failures are logged rather than rethrown.
        If Not polygon.TriangleVerticesG Is Nothing AndAlso polygon.NTriangles > 0 AndAlso polygon.NTriangleVertices > 0 Then

            Dim triangleVertices(0 To polygon.NTriangleVertices - 1) As CustomVertex.PositionNormalTextured
            Dim i As Integer
            For i = 0 To polygon.NTriangleVertices - 1
                triangleVertices(i) = New CustomVertex.PositionNormalTextured(polygon.TriangleVerticesG(i).X + shift.x, polygon.TriangleVerticesG(i).Y + shift.y, polygon.TriangleVerticesG(i).Z + shift.z, _
                                                                             polygon.TriangleVerticesG(i).Nx, polygon.TriangleVerticesG(i).Ny, polygon.TriangleVerticesG(i).Nz, polygon.TriangleVerticesG(i).tu, polygon.TriangleVerticesG(i).tv)
            Next i
            Try
                device.DrawUserPrimitives(PrimitiveType.TriangleList, polygon.NTriangles, triangleVertices)
            Catch ex As Exception
                Logger.Log(ex)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Skips the camera update while a quit is in progress for a model view, or when the graph
    ''' control or its parent has been disposed or detached, so no transform is computed for a
    ''' closed window.
    ''' </summary>
    Public Overrides Sub CameraRender(Optional ByVal Part As Integer = 0, Optional ByVal FixedTarget As Boolean = False)
        If model IsNot Nothing AndAlso QuitNoAsk Then Exit Sub
        If (Not parentGraph Is Nothing) Then
            If parentGraph_.IsDisposed Or (parentGraph_.Parent Is Nothing) Then Exit Sub
            If parentGraph_.Parent.IsDisposed Then Exit Sub
        End If
        MyBase.CameraRender(Part, FixedTarget)
    End Sub


    ''' <summary>
    ''' Builds a picking ray by unprojecting the mouse position at near depth 0 and far depth 1. The
    ''' direction is far minus near and is not normalised. For example, near (0, 0, 5) and far (0,
    ''' 0, -95) give the direction (0, 0, -100). The drawer's RayPicking chooses the element.
    ''' </summary>
    Public Function Pick(ByVal MouseX As Integer, ByVal MouseY As Integer) As Element
        Dim nSpX As Single
        Dim nSpY As Single
        Dim nSpZ As Single
        Me.Unproject(MouseX, MouseY, 0, nSpX, nSpY, nSpZ)
        Dim ObjP0 As Vector3 = New Vector3(nSpX, nSpY, nSpZ)

        Dim nSpXL As Single
        Dim nSpYL As Single
        Dim nSpZL As Single
        Me.Unproject(MouseX, MouseY, 1, nSpXL, nSpYL, nSpZL)
        Dim ObjL As Vector3 = New Vector3(nSpXL - nSpX, nSpYL - nSpY, nSpZL - nSpZ)

        Return model.Drawer.RayPicking(ObjP0, ObjL)
    End Function

    ''' <summary>
    ''' Captures the back buffer to fileName and returns an in-memory copy. With CaptureModel, the
    ''' capture area is the model's screen bounding box enlarged by 5% on each side and clipped to
    ''' the client area; otherwise it is the whole client area. Any failure is logged and returns
    ''' Nothing.
    ''' </summary>
    Public Function GetImage(ByVal CaptureModel As Boolean, ByVal fileName As String) As Image
        Try
            Dim cRect As System.Drawing.Size = Parent.ClientSize
            Dim rect As Rectangle
            If CaptureModel Then
                rect = model.Drawer.GetScreenBoundingRectangle
                ' An empty bounding box from the drawer ends the capture with Nothing and writes
                ' no file.
                If rect = Nothing Then Return Nothing
                ' Example: a box (100, 50, 200, 100) becomes X 90, Y 45, width 220, height 110.
                ' With a client width of 300, the right edge 310 is clipped by reducing the width
                ' to 210.
                rect.X -= rect.Width * 0.05
                rect.Y -= rect.Height * 0.05
                rect.Width *= 1.1
                rect.Height *= 1.1
                If rect.Y < 0 Then rect.Y = 0
                If rect.X < 0 Then rect.X = 0
                If rect.Right > cRect.Width Then
                    rect.Width -= rect.Right - cRect.Width
                End If
                If rect.Bottom > cRect.Height Then
                    rect.Height -= rect.Bottom - cRect.Height
                End If
            Else
                rect = New Rectangle(0, 0, cRect.Width, cRect.Height)

            End If


            Dim dirName As String = System.IO.Path.GetDirectoryName(fileName)
            ' The target directory is created if needed and any existing file is deleted before
            ' the new image is written.
            If Not System.IO.Directory.Exists(dirName) Then System.IO.Directory.CreateDirectory(dirName)
            If System.IO.File.Exists(fileName) Then System.IO.File.Delete(fileName)

            Dim bmpSurface As System.Drawing.Bitmap = Nothing

            ' The back buffer region is encoded as BMP into a stream and decoded with GDI+. A GDI+
            ' Bitmap built from a stream needs that stream for its whole lifetime, so a detached
            ' copy is made before the Using blocks close the stream.
            Using backSurface As Direct3D.Surface = device.GetBackBuffer(0, 0, BackBufferType.Mono)
                Using backSurfaceStream = SurfaceLoader.SaveToStream( _
                                                    ImageFileFormat.Bmp, backSurface, rect)
                    Using orig As New System.Drawing.Bitmap(backSurfaceStream)
                        orig.Save(fileName)
                        bmpSurface = New System.Drawing.Bitmap(orig)
                    End Using
                End Using
            End Using
            Return bmpSurface
        Catch ex As Exception
            Logger.Log(ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Returns the saved image's pixel size, or (0, 0) when the capture failed; the returned image
    ''' is disposed here, so only the file remains.
    ''' </summary>
    Public Function WriteBitmap(ByVal filename As String, ByVal CaptureModel As Boolean) As Size
        Using img As Image = GetImage(CaptureModel, filename)
            If Not img Is Nothing Then
                Return New Size(img.Width, img.Height)
            Else
                Return New Size(0, 0)
            End If
        End Using
    End Function

    ''' <summary>
    ''' Builds a PNG thumbnail of the whole model seen from the standard Dall_alto camera view. It
    ''' temporarily hides the ground, sets a white sky, shows all walls and switches to passive
    ''' mode, then captures and restores. Every exit path restores the sky colour, ground flag,
    ''' hidden-walls zoom flag and camera, then re-activates the view and free rotation. Returns
    ''' Nothing when there is no current analysis, when the model's bounding box is empty or when an
    ''' error occurs.
    ''' </summary>
    Public Function GetImagePreview() As Byte()
        If model.CurrentAn Is Nothing Then Return Nothing

        ' preparazione per lo zoom
        Dim OldIncludeNicheHiddenDuringZoom As Boolean = model.ViewOptions.IncludeHiddenWallsInZoom
        model.ViewOptions.IncludeHiddenWallsInZoom = False
        Dim OldShowGround As Boolean = model.ViewOptions.ShowGround
        Dim OldSkyColor As Color = model.ViewOptions.SkyColor
        model.ViewOptions.ShowGround = False
        model.ViewOptions.SkyColor = Color.White


        ' preparazione all'operazione suddetta
        model.CurrentAn.SetTo(Nothing, 0, Nothing)
        model.UI.MouseMgr.ActivateElementSelection(False)
        Application.DoEvents()
        model.ShowComputationalModel = False
        model.SetAllWallShow(True)
        model.RigeneraTutto()
        model.UI.SetDXPassiveMode(True)
        ' A new camera copies the current one before the view is switched, so the same settings
        ' can be copied back in each restore path.
        Dim cam As Camera3DM = New Camera3DM(model, model.UI.Camera.Context, Nothing, model.UI.Camera.UISettings, True)
        cam.CopyFrom(model.UI.Camera)
        model.UI.Camera.SetStandard(dxi.Camera.StandardCameraView.Dall_alto)
        model.UI.CompleteCamera()
        model.RidisegnaTutto()
        Application.DoEvents()


        Try

            Dim cRect As System.Drawing.Size = Parent.ClientSize

            Dim rect As Rectangle
            rect = model.Drawer.GetScreenBoundingRectangle
            If rect = Nothing Then
                model.ViewOptions.SkyColor = OldSkyColor
                model.ViewOptions.ShowGround = OldShowGround
                model.ViewOptions.IncludeHiddenWallsInZoom = OldIncludeNicheHiddenDuringZoom

                model.UI.Camera.CopyFrom(cam)
                model.UI.CompleteCamera()
                model.RidisegnaTutto()
                Application.DoEvents()
                Me.model.UI.SetDXActiveMode()
                Me.model.UI.MouseMgr.model.UI.MouseMgr.ActivateRotateViewFree()
                Return Nothing
            End If
            ' Same 5% margin and clipping as GetImage, applied to the model's box after the
            ' top-down redraw.
            rect.X -= rect.Width * 0.05
            rect.Y -= rect.Height * 0.05
            rect.Width *= 1.1
            rect.Height *= 1.1
            If rect.Y < 0 Then rect.Y = 0
            If rect.X < 0 Then rect.X = 0
            If rect.Right > cRect.Width Then
                rect.Width -= rect.Right - cRect.Width
            End If
            If rect.Bottom > cRect.Height Then
                rect.Height -= rect.Bottom - cRect.Height
            End If

            Dim b As Byte() = Nothing
            Using backSurface As Direct3D.Surface = device.GetBackBuffer(0, 0, BackBufferType.Mono)
                Using backSurfaceStream = SurfaceLoader.SaveToStream( _
                                                    ImageFileFormat.Bmp, backSurface, rect)


                    Using orig As System.Drawing.Bitmap = New System.Drawing.Bitmap(backSurfaceStream)


                        ' The thumbnail keeps the aspect ratio and makes the longer side 256
                        ' pixels: a 400 x 200 capture becomes 256 x 128.
                        Dim dim_ext As Integer = Math.Max(orig.Width, orig.Height)

                        Using final As New Bitmap(orig, New Size( _
                                             CInt(orig.Width / dim_ext * 256), _
                                               CInt(orig.Height / dim_ext * 256)))
                            Using ms As New System.IO.MemoryStream

                                final.Save(ms, System.Drawing.Imaging.ImageFormat.Png)
                                b = ms.ToArray

                            End Using
                        End Using
                    End Using
                End Using
            End Using


            model.ViewOptions.SkyColor = OldSkyColor
            model.ViewOptions.ShowGround = OldShowGround
            model.ViewOptions.IncludeHiddenWallsInZoom = OldIncludeNicheHiddenDuringZoom

            model.UI.Camera.CopyFrom(cam)
            model.UI.CompleteCamera()
            model.RidisegnaTutto()
            Application.DoEvents()
            Me.model.UI.SetDXActiveMode()
            Me.model.UI.MouseMgr.model.UI.MouseMgr.ActivateRotateViewFree()

            Return b
        Catch ex As Exception
            Logger.Log(ex)

            ' The error path repeats the same restore sequence as the success path so the view is
            ' not left top-down, white and passive after a failure.
            model.ViewOptions.SkyColor = OldSkyColor
            model.ViewOptions.ShowGround = OldShowGround
            model.ViewOptions.IncludeHiddenWallsInZoom = OldIncludeNicheHiddenDuringZoom

            model.UI.Camera.CopyFrom(cam)
            model.UI.CompleteCamera()
            model.RidisegnaTutto()
            Application.DoEvents()

            Me.model.UI.SetDXActiveMode()
            Me.model.UI.MouseMgr.model.UI.MouseMgr.ActivateRotateViewFree()
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Draws one vectorial drawing element. Polygon elements are drawn only in the vectorial
    ''' fillings pass as a triangle list; non-polygon elements are drawn only in the vectorial
    ''' contours pass as a line strip. Vertices carry position, normal and diffuse colour.
    ''' </summary>
    Public Sub Draw(ByVal vd As VectorialDrawingMappedElement, ByVal DrawingMode As MainModelDrawer.DrawingModeType)
        device.RenderState.ColorVertex = True

        device.VertexFormat = VertexFormats.Position Or VertexFormats.Normal Or VertexFormats.Diffuse

        If DrawingMode = MainModelDrawer.DrawingModeType.RenderVectorialDrawingsFillings And vd.Polygon Then
            ' The fill material follows DXColor; a value outside these five cases keeps the
            ' material set earlier on the device.
            Select Case vd.DXColor
                Case VectorialDrawing.DXMaterialColor.FillingTraction
                    device.Material = materials(MaterialEnum.VectorialDrawingsTraction)
                Case VectorialDrawing.DXMaterialColor.FillingCompression
                    device.Material = materials(MaterialEnum.VectorialDrawingsCompression)
                Case VectorialDrawing.DXMaterialColor.FillingRupture
                    device.Material = materials(MaterialEnum.VectorialDrawingsRupture)
                Case VectorialDrawing.DXMaterialColor.FillingGeometricCrack
                    device.Material = materials(MaterialEnum.VectorialDrawingsGeometricCrack)
                Case VectorialDrawing.DXMaterialColor.FillingInactive
                    device.Material = materials(MaterialEnum.VectorialDrawingsInactive)
            End Select

            ' Integer division sets the triangle count: 9 vertices give 3 triangles, and 10
            ' vertices also give 3, so the extra vertex is not drawn.
            device.DrawUserPrimitives(PrimitiveType.TriangleList, vd.VerticesCount \ 3, vd.Vertices)
        End If
        If DrawingMode = MainModelDrawer.DrawingModeType.RenderVectorialDrawingsCountours And Not vd.Polygon Then
            device.Material = materials(MaterialEnum.VectorialDrawings)
            ' A strip of n vertices draws n - 1 connected segments.
            device.DrawUserPrimitives(PrimitiveType.LineStrip, vd.VerticesCount - 1, vd.Vertices)
        End If
    End Sub

    ''' <summary>
    ''' Draws the shared PlasticHinge mesh at the hinge position with a material chosen by hinge
    ''' type (an unmatched type keeps the previous material), then resets the world transform so
    ''' later geometry is not displaced.
    ''' </summary>
    Public Sub DrawPlasticHinge(ByVal hinge As PlasticHinge)
        Select Case hinge.HingeType
            Case _3DMCore.PlasticHinge.HingeTypeEnum.Yield
                device.Material = materials(MaterialEnum.PlasticHingePlastic)
            Case _3DMCore.PlasticHinge.HingeTypeEnum.Rupture75
                device.Material = materials(MaterialEnum.PlasticHinge75Rupture)
            Case _3DMCore.PlasticHinge.HingeTypeEnum.Rupture
                device.Material = materials(MaterialEnum.PlasticHingeRupture)
        End Select

        device.Transform.World = Matrix.Translation(hinge.Position.x, hinge.Position.y, hinge.Position.z)
        Dim i As Integer
        For i = 0 To PlasticHinge.GetAttributeTable().Length - 1
            PlasticHinge.DrawSubset(i)
        Next
        device.Transform.World = Matrix.Translation(0, 0, 0)
    End Sub


    ''' <summary>
    ''' For a cracked frame, draws the CrackedSection marker mesh in blue when the model is in shear
    ''' rupture and in green otherwise. One marker goes at the midpoint of each segment listed in
    ''' EventShearRuputureSub. Index i places it between pSegi(i - 1) and pSegi(i), so 3 uses points
    ''' 2 and 3; index 0 is skipped because it has no previous point.
    ''' </summary>
    Public Sub DrawCrackedSections(ByVal f As Frame)
        If f.IsCracked Then
            Dim m As New Material()

            If model.OnShearRupture Then
                m.Ambient = Color.Blue
                m.Diffuse = Color.Blue
            Else
                m.Ambient = Color.Green
                m.Diffuse = Color.Green
            End If

            device.Material = m
            For Each i As Integer In f.EventShearRuputureSub
                If i <> 0 Then
                    Dim p As Vector3F = UtilBase.Midpoint(f.pSegi(i - 1), f.pSegi(i))
                    device.Transform.World = Matrix.Translation(p.x, p.y, p.z)
                    For ii As Integer = 0 To CrackedSection.GetAttributeTable().Length - 1
                        CrackedSection.DrawSubset(ii)
                    Next
                    device.Transform.World = Matrix.Translation(0, 0, 0)
                End If

            Next


        End If
    End Sub

    ''' <summary>
    ''' For an axially cracked frame, draws both AxialCrackedSection meshes at the midpoint between
    ''' the first and last segment points. Ends (0, 0, 0) and (0, 0, 300) give (0, 0, 150).
    ''' </summary>
    Public Sub DrawAxialCrackedSections(ByVal f As Frame)
        If f.IsAxialCracked Then
            Dim m As New Material()
            m.Ambient = Color.Green
            m.Diffuse = Color.Green
            device.Material = m
            f.CalculateDirection(Nothing)
            For ii As Integer = 0 To 1
                Dim p As Vector3F = f.pSegi(0).SummedWith(f.pSegi(f.pSegi.Count - 1))
                p.Multiply(0.5)
                If Not p Is Nothing Then
                    device.Transform.World = Matrix.Translation(p.x, p.y, p.z)
                    For i As Integer = 0 To AxialCrackedSection(ii).GetAttributeTable().Length - 1
                        AxialCrackedSection(ii).DrawSubset(i)
                    Next
                End If
            Next
            device.Transform.World = Matrix.Translation(0, 0, 0)
        End If
    End Sub

    ''' <summary>
    ''' Builds the colour texture (mask False) and the mask texture (mask True) for a CAM template
    ''' in the managed pool, each wrapped with a 100 x 100 scale. TextureCAM is assigned before the
    ''' mask is built, so a failure on the mask is logged and leaves the new colour texture paired
    ''' with the previous mask.
    ''' </summary>
    Public Sub CreateCAMTextures(ByVal CAM As CAMStripesTemplate)
        Try
            CAM.TextureCAM = New dxi.TextureWithScale(Texture.FromBitmap(device, CreateCAMBitmap(CAM, False), Usage.None, Pool.Managed), 100, 100, 0, 0, False)
            CAM.TextureMask = New dxi.TextureWithScale(Texture.FromBitmap(device, CreateCAMBitmap(CAM, True), Usage.None, Pool.Managed), 100, 100, 0, 0, False)
        Catch ex As Exception
            Logger.Log(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Plate size 15 and strip width 2 are fixed here and passed in halves: px = py = 7.5 and s =
    ''' 1. The layout is rectangular when the template's Collocation is Rectangular.
    ''' </summary>
    Private Function CreateCAMBitmap(ByVal CAM As CAMStripesTemplate, ByVal mask As Boolean) As Bitmap
        Dim s As Single = 2
        Dim pH As Single = 15
        Return Me.CreateCAMBitmap(CAM.VStep, CAM.HStep, pH * 0.5, pH * 0.5, s * 0.5, CAM.HCheck, CAM.VCheck, CAM.DCheck, CAM.Collocation = CAMStripesTemplate.CAMCollocationEnum.Rectangular, mask)
    End Function

    ''' <summary>
    ''' Draws one repeating tile of the CAM pattern, either as a black-on-white mask or as steel
    ''' strips and plates on black. The tile spans -dx..dx by -dy..dy around a centred origin. Items
    ''' on the tile edges are drawn in halves that meet their other halves in the next tile, because
    ''' the texture wraps.
    ''' </summary>
    Private Function CreateCAMBitmap(ByVal dx As Single, ByVal dy As Single, ByVal px As Single, ByVal py As Single, ByVal s As Single, ByVal horizontal As Boolean, _
    ByVal vertical As Boolean, ByVal diagonal As Boolean, ByVal rectangular As Boolean, ByVal mask As Boolean) As Bitmap


        ' All lengths are scaled so the smaller step becomes 400 pixels. For dx = 50 and dy = 100,
        ' k = 8: the bitmap is 800 x 1600, s becomes 8 and px becomes 60.
        Dim k As Single = UtilBase.Max(400 / dx, 400 / dy)

        Dim ff As Single = 0.85 ' fattore di forma

        ' Steps under 5 return Nothing instead of a bitmap.
        If dx < 5 Or dy < 5 Then Exit Function

        dx *= k
        dy *= k
        px *= k
        py *= k
        s *= k

        Dim bitmap As New Bitmap(CInt(dx) * 2, CInt(dy) * 2)
        Using g As Graphics = Graphics.FromImage(bitmap)


            g.TranslateTransform(dx, dy) ' traslazione origine


            If mask Then
                g.Clear(Color.White)

                If horizontal Then
                    ' The horizontal strip is 2s thick through the centre, with s-thick halves on
                    ' the top and bottom edges that join into a full 2s strip when the tile
                    ' repeats; the vertical strips follow the same rule.
                    g.FillRectangle(Brushes.Black, -dx, -s, 2 * dx, 2 * s)
                    g.FillRectangle(Brushes.Black, -dx, -dy, 2 * dx, s)
                    g.FillRectangle(Brushes.Black, -dx, dy - s, 2 * dx, s)
                End If
                If vertical Then
                    g.FillRectangle(Brushes.Black, -s, -dy, 2 * s, 2 * dy)
                    g.FillRectangle(Brushes.Black, -dx, -dy, s, 2 * dy)
                    g.FillRectangle(Brushes.Black, dx - s, -dy, s, 2 * dy)
                End If
                ' Diagonals join the midpoints of the tile edges: p0 bottom, p1 right, p2 left, p3
                ' top. Each band is a quadrilateral offset by plus and minus vp, a perpendicular
                ' of length 0.85 * s, so the band is 1.7 * s wide: 13.6 pixels when s = 8.
                If diagonal Then
                    Dim p0 As PointF = New PointF(0, dy)
                    Dim p1 As PointF = New PointF(dx, 0)
                    Dim p2 As PointF = New PointF(-dx, 0)
                    Dim p3 As PointF = New PointF(0, -dy)

                    Dim v As New Vector2F(p1, p0)
                    v.Normalize()
                    Dim vp As Vector2F = v.Perpendicular
                    vp.MultiplyBy(ff * s)


                    Dim pp(0 To 3) As PointF
                    pp(0) = New PointF(p0.X + vp.x, p0.Y + vp.y)
                    pp(1) = New PointF(p1.X + vp.x, p1.Y + vp.y)
                    pp(2) = New PointF(p1.X - vp.x, p1.Y - vp.y)
                    pp(3) = New PointF(p0.X - vp.x, p0.Y - vp.y)
                    g.FillPolygon(Brushes.Black, pp)

                    pp(0) = New PointF(p2.X + vp.x, p2.Y + vp.y)
                    pp(1) = New PointF(p3.X + vp.x, p3.Y + vp.y)
                    pp(2) = New PointF(p3.X - vp.x, p3.Y - vp.y)
                    pp(3) = New PointF(p2.X - vp.x, p2.Y - vp.y)
                    g.FillPolygon(Brushes.Black, pp)

                    ' The rectangular layout adds a full diagonal through the centre: shifting p0
                    ' by -dx and p1 by -dy gives the band from (-dx, dy) to (dx, -dy). The second
                    ' block below gives the one from (dx, dy) to (-dx, -dy).
                    If rectangular Then
                        pp(0) = New PointF(p0.X + vp.x - dx, p0.Y + vp.y)
                        pp(1) = New PointF(p1.X + vp.x, p1.Y + vp.y - dy)
                        pp(2) = New PointF(p1.X - vp.x, p1.Y - vp.y - dy)
                        pp(3) = New PointF(p0.X - vp.x - dx, p0.Y - vp.y)
                        g.FillPolygon(Brushes.Black, pp)
                    End If

                    v = New Vector2F(p2, p0)
                    v.Normalize()
                    vp = v.Perpendicular
                    vp.MultiplyBy(ff * s)

                    pp(0) = New PointF(p0.X + vp.x, p0.Y + vp.y)
                    pp(1) = New PointF(p2.X + vp.x, p2.Y + vp.y)
                    pp(2) = New PointF(p2.X - vp.x, p2.Y - vp.y)
                    pp(3) = New PointF(p0.X - vp.x, p0.Y - vp.y)
                    g.FillPolygon(Brushes.Black, pp)

                    pp(0) = New PointF(p1.X + vp.x, p1.Y + vp.y)
                    pp(1) = New PointF(p3.X + vp.x, p3.Y + vp.y)
                    pp(2) = New PointF(p3.X - vp.x, p3.Y - vp.y)
                    pp(3) = New PointF(p1.X - vp.x, p1.Y - vp.y)
                    g.FillPolygon(Brushes.Black, pp)

                    If rectangular Then
                        pp(0) = New PointF(p0.X + vp.x + dx, p0.Y + vp.y)
                        pp(1) = New PointF(p2.X + vp.x, p2.Y + vp.y - dy)
                        pp(2) = New PointF(p2.X - vp.x, p2.Y - vp.y - dy)
                        pp(3) = New PointF(p0.X - vp.x + dx, p0.Y - vp.y)
                        g.FillPolygon(Brushes.Black, pp)
                    End If

                End If

                ' Plates at the four edge midpoints are filled as halves on each edge, completed
                ' by the neighbouring tile. The rectangular layout adds a plate at the centre and
                ' one at each corner.
                g.FillRectangle(Brushes.Black, -dx, -py, px, 2 * py)
                g.FillRectangle(Brushes.Black, dx - px, -py, px, 2 * py)
                g.FillRectangle(Brushes.Black, -px, dy - py, 2 * px, py)
                g.FillRectangle(Brushes.Black, -px, -dy, 2 * px, py)

                If rectangular Then
                    g.FillRectangle(Brushes.Black, -px, -py, 2 * px, 2 * py)
                    g.FillRectangle(Brushes.Black, -dx - px, -dy - px, 2 * px, 2 * py)
                    g.FillRectangle(Brushes.Black, -dx - px, dy - py, 2 * px, 2 * py)
                    g.FillRectangle(Brushes.Black, dx - px, -dy - px, 2 * px, 2 * py)
                    g.FillRectangle(Brushes.Black, dx - px, dy - py, 2 * px, 2 * py)
                End If

            Else
                ' The colour tile has a black background so the Add stage in drawPolygon
                ' contributes nothing outside strips and plates. Strips are painted with the steel
                ' texture brush, diagonals first, then the straight strips.
                g.Clear(Color.Black)

                Using steelBmp As Bitmap = My.Resources.Resources.tex_steel, tex_ferro As New TextureBrush(steelBmp)

                If diagonal Then
                    Dim p0 As PointF = New PointF(0, dy)

                    Dim p1 As PointF = New PointF(dx, 0)

                    Dim p2 As PointF = New PointF(-dx, 0)

                    Dim p3 As PointF = New PointF(0, -dy)

                    Dim v As New Vector2F(p1, p0)
                    v.Normalize()

                    Dim vp As Vector2F = v.Perpendicular
                    vp.MultiplyBy(ff * s)


                    Dim pp(0 To 3) As PointF
                    pp(0) = New PointF(p0.X + vp.x, p0.Y + vp.y)
                    pp(1) = New PointF(p1.X + vp.x, p1.Y + vp.y)
                    pp(2) = New PointF(p1.X - vp.x, p1.Y - vp.y)
                    pp(3) = New PointF(p0.X - vp.x, p0.Y - vp.y)
                    g.FillPolygon(tex_ferro, pp)

                    pp(0) = New PointF(p2.X + vp.x, p2.Y + vp.y)
                    pp(1) = New PointF(p3.X + vp.x, p3.Y + vp.y)
                    pp(2) = New PointF(p3.X - vp.x, p3.Y - vp.y)
                    pp(3) = New PointF(p2.X - vp.x, p2.Y - vp.y)
                    g.FillPolygon(tex_ferro, pp)

                    If rectangular Then
                        pp(0) = New PointF(p0.X + vp.x - dx, p0.Y + vp.y)
                        pp(1) = New PointF(p1.X + vp.x, p1.Y + vp.y - dy)
                        pp(2) = New PointF(p1.X - vp.x, p1.Y - vp.y - dy)
                        pp(3) = New PointF(p0.X - vp.x - dx, p0.Y - vp.y)
                        g.FillPolygon(tex_ferro, pp)
                    End If

                    v = New Vector2F(p2, p0)
                    v.Normalize()
                    vp = v.Perpendicular
                    vp.MultiplyBy(ff * s)

                    pp(0) = New PointF(p0.X + vp.x, p0.Y + vp.y)
                    pp(1) = New PointF(p2.X + vp.x, p2.Y + vp.y)
                    pp(2) = New PointF(p2.X - vp.x, p2.Y - vp.y)
                    pp(3) = New PointF(p0.X - vp.x, p0.Y - vp.y)
                    g.FillPolygon(tex_ferro, pp)

                    pp(0) = New PointF(p1.X + vp.x, p1.Y + vp.y)
                    pp(1) = New PointF(p3.X + vp.x, p3.Y + vp.y)
                    pp(2) = New PointF(p3.X - vp.x, p3.Y - vp.y)
                    pp(3) = New PointF(p1.X - vp.x, p1.Y - vp.y)
                    g.FillPolygon(tex_ferro, pp)

                    If rectangular Then
                        pp(0) = New PointF(p0.X + vp.x + dx, p0.Y + vp.y)
                        pp(1) = New PointF(p2.X + vp.x, p2.Y + vp.y - dy)
                        pp(2) = New PointF(p2.X - vp.x, p2.Y - vp.y - dy)
                        pp(3) = New PointF(p0.X - vp.x + dx, p0.Y - vp.y)
                        g.FillPolygon(tex_ferro, pp)
                    End If

                End If

                If horizontal Then
                    g.FillRectangle(tex_ferro, -dx, -s, 2 * dx, 2 * s)
                    g.FillRectangle(tex_ferro, -dx, -dy, 2 * dx, s)
                    g.FillRectangle(tex_ferro, -dx, dy - s, 2 * dx, s)
                End If
                If vertical Then
                    g.FillRectangle(tex_ferro, -s, -dy, 2 * s, 2 * dy)
                    g.FillRectangle(tex_ferro, -dx, -dy, s, 2 * dy)
                    g.FillRectangle(tex_ferro, dx - s, -dy, s, 2 * dy)
                End If
                End Using


                ' Plates are drawn last, over the strips, as full 2px x 2py images centred on each
                ' point; the part outside the bitmap is clipped and supplied by the adjacent tile.
                Using plate As Bitmap = My.Resources.Resources.tex_cam_plate
                    g.DrawImage(plate, -dx - px, -py, 2 * px, 2 * py)
                    g.DrawImage(plate, dx - px, -py, 2 * px, 2 * py)
                    g.DrawImage(plate, -px, dy - py, 2 * px, 2 * py)
                    g.DrawImage(plate, -px, -dy - py, 2 * px, 2 * py)


                    If rectangular Then
                        g.DrawImage(plate, -px, -py, 2 * px, 2 * py)
                        g.DrawImage(plate, -dx - px, -dy - py, 2 * px, 2 * py)
                        g.DrawImage(plate, -dx - px, dy - py, 2 * px, 2 * py)
                        g.DrawImage(plate, dx - px, -dy - py, 2 * px, 2 * py)
                        g.DrawImage(plate, dx - px, dy - py, 2 * px, 2 * py)
                    End If
                End Using
            End If
        End Using
        Return bitmap
    End Function

    ''' <summary>
    ''' Graph views draw from this graph. Setting it also sets frm_ to Nothing, and the disposal
    ''' checks in CameraRender and RecoverDevice run only while it is not Nothing.
    ''' </summary>
    Public Property parentGraph As cGraph3D
        Get
            Return parentGraph_
        End Get
        Set(value As cGraph3D)
            parentGraph_ = value
            frm_ = Nothing
        End Set
    End Property


    ''' <summary>
    ''' Skips device recovery when the graph control or its parent is gone or disposed; otherwise
    ''' defers to the base recovery.
    ''' </summary>
    Protected Overrides Sub RecoverDevice()
        If Not parentGraph Is Nothing Then
            If parentGraph_.IsDisposed Or (parentGraph_.Parent Is Nothing) Then Exit Sub
            If parentGraph_.Parent.IsDisposed Then Exit Sub
        End If
        MyBase.RecoverDevice()
    End Sub

    ''' <summary>
    ''' Draws the Attachframe mesh near end p of the frame (0 for the first end, 1 for the last).
    ''' The anchor is moved 15 units along the frame axis towards the other end. For a frame from x
    ''' = 0 to x = 300, end 0 ends up at x = 15 and end 1 at x = 285 when the segment points
    ''' coincide with the nodes. Errors are logged with the message below.
    ''' </summary>
    Public Sub DrawAttachframe(ByVal frame As Frame, ByVal p As Integer)
        Try

            Dim AttachOffset As Single = 15
            Dim s As Integer = 1

            If p = 1 Then
                s = -1
            End If

            ' The offset is the unit axis vector from node 1 to node 0 times 15, with the sign
            ' flipped for end 1. Subtracting it from the anchor always moves inward along the
            ' frame.
            Dim WorkPlane_point_x As Single = s * AttachOffset * (frame.ComputationalNode(0).x - frame.ComputationalNode(1).x) / frame.Len
            Dim WorkPlane_point_y As Single = s * AttachOffset * (frame.ComputationalNode(0).y - frame.ComputationalNode(1).y) / frame.Len
            Dim WorkPlane_point_z As Single = s * AttachOffset * (frame.ComputationalNode(0).z - frame.ComputationalNode(1).z) / frame.Len

            ' With only two segment points (or no third one), the anchor is the end point itself;
            ' otherwise it is the midpoint of the first segment for end 0 or of the last segment,
            ' nSegment - 1 to nSegment, for end 1.
            If Not frame.pSegi Is Nothing AndAlso (frame.pSegi.Count = 2 OrElse frame.pSegi(2) Is Nothing) Then
                device.Transform.World = Matrix.Translation(frame.pSegi(p).x - WorkPlane_point_x, frame.pSegi(p).y - WorkPlane_point_y, frame.pSegi(p).z - WorkPlane_point_z)
            ElseIf Not frame.pSegi Is Nothing Then
                If p = 0 Then
                    device.Transform.World = Matrix.Translation(UtilBase.Midpoint(frame.pSegi(0), frame.pSegi(1)).x - WorkPlane_point_x, UtilBase.Midpoint(frame.pSegi(0), frame.pSegi(1)).y - WorkPlane_point_y, UtilBase.Midpoint(frame.pSegi(0), frame.pSegi(1)).z - WorkPlane_point_z)

                End If

                If p = 1 Then
                    device.Transform.World = Matrix.Translation(UtilBase.Midpoint(frame.pSegi(frame.nSegment - 1), frame.pSegi(frame.nSegment)).x - WorkPlane_point_x, UtilBase.Midpoint(frame.pSegi(frame.nSegment - 1), frame.pSegi(frame.nSegment)).y - WorkPlane_point_y, UtilBase.Midpoint(frame.pSegi(frame.nSegment - 1), frame.pSegi(frame.nSegment)).z - WorkPlane_point_z)
                End If
            End If

            Dim m As New Material()
            ' Diffuse alpha is 100 and emissive and specular are zero, so the marker takes its
            ' look from ambient and diffuse only.
            m.Ambient = Color.FromArgb(0, 0, 255, 255)
            m.Diffuse = Color.FromArgb(100, 0, 0, 0)
            m.Emissive = Color.FromArgb(0, 0, 0, 0)
            m.Specular = Color.FromArgb(0, 0, 0, 0)

            device.Material = m

            Dim i As Integer
            For i = 0 To Attachframe.GetAttributeTable().Length - 1
                Attachframe.DrawSubset(i)
            Next
            device.Transform.World = Matrix.Translation(0, 0, 0)

        Catch ex As Exception
            Logger.Log(ex, "Impossibile disegnare correttamente i vincoli attach delle travi.")
        End Try

    End Sub

    ''' <summary>
    ''' Draws a label at a world point. In basket mode the point is pushed outward and the label is
    ''' drawn only when a view ray through it is not blocked by graph surfaces or by thin box
    ''' proxies. Outside basket mode, text appears only when ForCapturedNodeToCheck is set, at the
    ''' projected point with no occlusion test.
    ''' </summary>
    Public Overrides Sub DrawText(ByVal s As String, ByVal x As Single, ByVal y As Single, ByVal z As Single, Optional ByVal Basket As Boolean = False, Optional ByVal ForCapturedNodeToCheck As Boolean = False)
        If Basket Then
            Dim k_x As Single = 1.05
            Dim k_y As Single = 1.05
            ' The outward push is 5% on each axis, raised to 25% for clearly negative x and 15%
            ' for clearly positive y. For example, (-1, 0.5) becomes (-1.25, 0.575).
            If x < -1 * 10 ^ -3 Then k_x = 1.25
            If y > 10 ^ -3 Then k_y = 1.15

            x *= k_x
            y *= k_y

            Dim xs, ys, zs As Single
            Me.Project(x, y, z, xs, ys, zs)

            Dim pScreen As New Vector3F(xs, ys, 0)
            ' Unprojecting the label's screen position at depths 0 and -1 and subtracting gives
            ' the view direction through that pixel, normalised for the intersection tests.
            Dim pw1 As Vector3F = Unproject(pScreen)
            Dim pwi As Vector3F = Unproject(New Vector3F(xs, ys, -1)).Subtracted(pw1)
            pwi.Normalize()



            ' The two thin boxes are created for each call and disposed at the end; each test
            ' applies the box's local geometry at the label point.
            Dim MBoxX As Mesh = Mesh.Box(device, 2.5, 0.01, 0.5)
            Dim MBoxY As Mesh = Mesh.Box(device, 0.01, 2.5, 0.5)

            For Each n As DXPlotSurface In parentGraph_.Surfaces
                Dim intersected As Boolean = n.Mesh.Intersect(New Microsoft.DirectX.Vector3(x, y, z), New Vector3(pwi.x, pwi.y, pwi.z))


                If Not intersected Then
                    ' A second ray, offset by (0.08, 0.02), catches surfaces that the first ray
                    ' just misses near the label's edge.
                    intersected = n.Mesh.Intersect(New Microsoft.DirectX.Vector3(x + 0.08, y + 0.02, z), New Vector3(pwi.x, pwi.y, pwi.z))
                End If


                Dim ybox_intersected As Boolean = MBoxX.Intersect(New Microsoft.DirectX.Vector3(x, y - 0.01, z), New Vector3(pwi.x, pwi.y, pwi.z))
                Dim xbox_intersected As Boolean = MBoxY.Intersect(New Microsoft.DirectX.Vector3(x, y, z), New Vector3(pwi.x, pwi.y, pwi.z))

                ' When the view looks along X the Y-oriented box decides visibility, when it looks
                ' along Y the X-oriented box decides, and in any other direction the surface mesh
                ' test decides.
                If pwi.IsParallel(New Vector3F(1, 0, 0)) Then
                    If Not xbox_intersected Then axisFont.DrawText(Nothing, s, xs, ys, Color.Black)
                ElseIf pwi.IsParallel(New Vector3F(0, 1, 0)) Then
                    If Not ybox_intersected Then axisFont.DrawText(Nothing, s, xs, ys, Color.Black)
                Else
                    If Not intersected Then axisFont.DrawText(Nothing, s, xs, ys, Color.Black)
                End If

            Next
            MBoxX.Dispose()
            MBoxY.Dispose()
        End If

        If ForCapturedNodeToCheck Then
            Dim xs As Single
            Dim ys As Single
            Dim zs As Single
            Me.Project(x, y, z, xs, ys, zs)
            axisFont.DrawText(Nothing, s, xs, ys, Color.Black)
        End If
    End Sub

    Public Sub DrawFixedText(ByVal s As String, ByVal rect As Rectangle, ByVal c As Color)
        standardFont.DrawText(Nothing, s, rect, Microsoft.DirectX.Direct3D.DrawTextFormat.Right, c)
        standardFont.DrawText(Nothing, s, rect, Microsoft.DirectX.Direct3D.DrawTextFormat.Bottom, c)
    End Sub

    ''' <summary>
    ''' For a node to check, draws translucent blocks for each listed direction whose status is not
    ''' None, coloured by status: a column block under the node and a second block for the meeting
    ''' walls. The node id is written when anything was drawn and FromCaptured is set. Alpha is 80,
    ''' or 150 once a Reinforced direction is met.
    ''' </summary>
    Public Sub DrawNodeToCheck(ByVal n As Node)
        If n.IsNodeToCheck AndAlso Not n.listaDir Is Nothing Then
            '' disegno il parallelpipedo se sotto c'è un pilastro

            Dim alpha As Integer = 80
            Dim pilastro As Boolean = False
            Dim a As Single = 0
            Dim t As Single = 0
            Dim h As Single = 0
            Dim kScale As Single = 1.01
            Dim ciDisegno As Boolean = False

            For i As Integer = 0 To n.listaDir.Count - 1
                a = 0
                t = 0
                h = 0
                Dim colore As Color
                Dim aPilastro As Single
                Dim tPilastro As Single

                Select Case n.StatusNode(i)
                    Case Node.StatusNodeEnum.None
                        Continue For
                    Case Node.StatusNodeEnum.Selected
                        colore = Color.Magenta
                    Case Node.StatusNodeEnum.Reinforced
                        colore = Color.Black
                        alpha = 150
                    Case Node.StatusNodeEnum.Verified
                        colore = Color.Green
                    Case Node.StatusNodeEnum.NotVerified
                        colore = Color.Red
                    Case Node.StatusNodeEnum.VerifiedButInteract
                        colore = Color.Orange
                End Select

                ciDisegno = True

                Dim currElementArray = n.model.Elements.Walls(0).Elements.Frames

                For Each f As Frame In n.listaFramesInDir(i)
                    ' Frames whose geometry is hidden and that have no shown affected wall are
                    ' left out of the size scan.
                    If Not f.GeometryFrame Is Nothing AndAlso ((Not f.GeometryFrame.Show) And (Not f.GeometryFrame.SomeAfferenceWallToShow)) Then
                        Continue For
                    End If
                    Dim s As Section = f.GetSection
                    If f.Column Then
                        ' A column counts only when its other node lies below this node, so
                        ' columns rising above the node are ignored. The section dimensions are
                        ' swapped when the frame is not oriented on Axis3.
                        If (f.ComputationalNode(0) Is n AndAlso f.ComputationalNode(1).z < n.z) OrElse _
                            (f.ComputationalNode(1) Is n AndAlso f.ComputationalNode(0).z < n.z) Then
                            pilastro = True
                            If Not f.GeometryFrame Is Nothing Then
                                If f.GeometryFrame.Orientation = Frame.SectionOrientationEnum.Axis3 Then
                                    aPilastro = s.Dimensions(0)
                                    tPilastro = s.Dimensions(1)
                                Else
                                    aPilastro = s.Dimensions(1)
                                    tPilastro = s.Dimensions(0)
                                End If
                            Else
                                aPilastro = s.Dimensions(0)
                                tPilastro = s.Dimensions(1)
                            End If
                        End If
                    Else
                        ' Non-column frames contribute the largest section dimensions met so far
                        ' in this direction, with a, t and h reset at the start of each direction.
                        a = UtilBase.Max(a, s.Dimensions(0))
                        t = UtilBase.Max(t, s.Dimensions(1))
                        h = UtilBase.Max(h, s.Dimensions(1))
                    End If
                Next

                If Not pilastro Then Exit Sub

                Dim m As New Material()
                m.Ambient = Color.FromArgb(alpha, colore)
                m.Diffuse = Color.FromArgb(alpha, colore)
                device.Material = m
                ' The column block is centred 2/3 h below the node and is 4/3 h tall, scaled by
                ' 1.01 so it sits just outside the real geometry. For h = 30 that is an offset of
                ' 20 and a height of 40.4.
                device.Transform.World = Matrix.Translation(n.x, n.y, n.z - 2 / 3 * h)
                Dim M1 As Mesh = Me.Createparallelepiped(New Vector3F(aPilastro * kScale, tPilastro * kScale, 4 / 3 * h * kScale))
                Dim i_Meshator As Integer
                For i_Meshator = 0 To M1.GetAttributeTable().Length - 1
                    M1.DrawSubset(i_Meshator)
                Next

                Dim dirlocal As Vector3F = New Vector3F(0, 0, 0)

                Dim x As Single
                Dim y As Single

                Dim locala As Single
                Dim localt As Single

                Dim M2 As Mesh

                ' With exactly one wall frame in this direction, dirlocal is the unit vector from
                ' the node towards that frame's other node; otherwise it stays zero and the wall
                ' block is not offset.
                Dim mur As IEnumerable(Of Frame) = From d1 As Frame In n.listaFramesInDir(i) Where Not d1.Column Select (d1)

                If mur.Count = 1 Then
                    Dim murFrame As Frame = mur(0)
                    dirlocal = If(n IsNot murFrame.ComputationalNode(0), murFrame.ComputationalNode(0).GetAsVector3F.Subtracted(n.GetAsVector3F), murFrame.ComputationalNode(1).GetAsVector3F.Subtracted(n.GetAsVector3F))
                    dirlocal.Normalize()
                End If

                ' The wall block is offset by half the column size along dirlocal on each axis
                ' where the listed direction is non-zero. A column 40 wide with dirlocal (1, 0, 0)
                ' and direction x = 1 shifts the block by 20 in x.
                x = (If(Math.Abs(n.listaDir(i).x) > 0.01 AndAlso mur.Count = 1, aPilastro / 2, 0)) * dirlocal.x
                y = (If(Math.Abs(n.listaDir(i).y) > 0.01 AndAlso mur.Count = 1, tPilastro / 2, 0)) * dirlocal.y

                device.Transform.World = Matrix.Translation(n.x + x, n.y + y, n.z - h / 2)

                ' Along an active axis the wall block spans the column dimension for one wall and
                ' twice that for more walls, and otherwise the beam dimension a. It is then scaled
                ' by 1.01, so aPilastro 40 with two walls gives 80.8.
                locala = (If(Math.Abs(n.listaDir(i).x) > 0.01, If(mur.Count = 1, aPilastro, 2 * aPilastro), a)) * kScale
                localt = (If(Math.Abs(n.listaDir(i).y) > 0.01, If(mur.Count = 1, tPilastro, 2 * tPilastro), a)) * kScale

                M2 = Me.Createparallelepiped(New Vector3F(locala, localt, t * kScale))
                For i_Meshator = 0 To M2.GetAttributeTable().Length - 1
                    M2.DrawSubset(i_Meshator)
                Next
                device.Transform.World = Matrix.Translation(0, 0, 0)
                ' Both meshes are created for each direction and disposed once that direction is
                ' drawn, after the world transform is reset.
                M1.Dispose()
                M2.Dispose()

            Next

            If ciDisegno AndAlso FromCaptured Then
                DrawText(n.GetGNode.Id.ToString, n.x, n.y, n.z, False, True)
            End If

        End If

    End Sub
End Class
