' Wraps a Direct3D device created on a Windows Forms control and supplies the drawing primitives
' used by views built on it. Init stores the camera and mouse manager and then runs InitDX, which
' creates the device with progressively weaker options and fills the shared materials and textures
' tables, the lights and the fonts. Every draw method afterwards indexes those tables by
' MaterialEnum or TextureEnum and changes device render state in place, so each call inherits the
' state left by the previous one. CameraRender rebuilds the orthographic projection and the view
' from the Camera before a scene is drawn. RecoverDevice resets the device with the stored present
' parameters after a loss. DrawText and DrawScene are Overridable with empty bodies, so in this
' class they draw nothing.
Imports Microsoft.DirectX
Imports Microsoft.DirectX.Direct3D
Imports BaseLyr
Imports ThemeManagementUI

Public Class DXiView

    Public Const PI As Double = 3.1415926535897931
    ''' <summary>
    ''' Degrees-to-radians factor, PI / 180. drawCylinder and drawCone write a full turn as 2 *
    ''' PIdiv180 * 180, which equals 2 * PI radians.
    ''' </summary>
    Public Const PIdiv180 As Double = 0.017453292519943295
    ''' <summary>
    ''' InitDX picks this value from its GraphMode flag. In Graph mode InitDX skips SetupTextures,
    ''' so the textures table is not filled by this class.
    ''' </summary>
    Public Enum PurposeEnum
        MainForm
        Graph
    End Enum

    ''' <summary>
    ''' A small line palette. GetLineColor maps a System.Drawing color onto it, and GetLineMaterial
    ''' maps each value onto one of the *Line entries of MaterialEnum.
    ''' </summary>
    Public Enum LineColor As Integer
        Red
        Blue
        Green
        Magenta
        Yellow
        Brown
        Gray
        DarkGray
    End Enum


    ''' <summary>
    ''' miscellanea
    ''' </summary>
    Public Structure CustomVertex2
        ''' <summary>
        ''' Position and normal are kept in the two Vector3 fields p and n. The X/Y/Z and Nx/Ny/Nz
        ''' properties read or write one component of them. Because this is a structure, setting a
        ''' property on a copied value, for example one fetched into a local variable, leaves the
        ''' original untouched.
        ''' </summary>
        Public Property X As Single
            Get
                Return p.X
            End Get
            Set(value As Single)
                p.X = value
            End Set
        End Property

        Public Property Y As Single
            Get
                Return p.Y
            End Get
            Set(value As Single)
                p.Y = value
            End Set
        End Property

        Public Property Z As Single
            Get
                Return p.Z
            End Get
            Set(value As Single)
                p.Z = value
            End Set
        End Property

        Public Property Position As Vector3
            Get
                Return p
            End Get
            Set(value As Vector3)
                p = value
            End Set
        End Property

        Public Property Nx As Single
            Get
                Return n.X
            End Get
            Set(value As Single)
                n.X = value
            End Set
        End Property

        Public Property Ny As Single
            Get
                Return n.Y
            End Get
            Set(value As Single)
                n.Y = value
            End Set
        End Property

        Public Property Nz As Single
            Get
                Return n.Z
            End Get
            Set(value As Single)
                n.Z = value
            End Set
        End Property

        ''' <summary>
        ''' The public fields hold the actual data. The properties above are views over p and n
        ''' only.
        ''' </summary>
        Public p As Vector3
        Public n As Vector3
        ''' <summary>
        ''' Two texture coordinate sets. The eight-argument constructor copies the first set into
        ''' the second.
        ''' </summary>
        Public tu As Single, tv As Single, tu2 As Single, tv2 As Single

#Region "Constructors"
        ''' <summary>
        ''' Fills every field explicitly, so each texture stage gets its own coordinates.
        ''' </summary>
        Public Sub New(x As Single, y As Single, z As Single, nx As Single, ny As Single, nz As Single, u As Single, v As Single, u2 As Single, v2 As Single)
            p = New Vector3(x, y, z)
            n = New Vector3(nx, ny, nz)
            tu = u
            tv = v
            tu2 = u2
            tv2 = v2
        End Sub

        ''' <summary>
        ''' Example: New CustomVertex2(1, 2, 3, 0, 0, 1, 0.5, 0.25) sets tu2 = 0.5 and tv2 = 0.25,
        ''' the same values as tu and tv.
        ''' </summary>
        Public Sub New(x As Single, y As Single, z As Single, nx As Single, ny As Single, nz As Single, u As Single, v As Single)
            p = New Vector3(x, y, z)
            n = New Vector3(nx, ny, nz)
            tu = u
            tv = v
            tu2 = u
            tv2 = v
        End Sub
#End Region
    End Structure


    ''' <summary>
    ''' Values 0..13 are explicit, and later members continue upward by one. Each value is used as
    ''' an index into materials, which SetupMaterials sizes with NumOfMaterials slots. So
    ''' NumOfMaterials must stay the last member, and None (-1) has no slot. The line and
    ''' cylinder-line draw methods test for None before indexing.
    ''' </summary>
    Public Enum MaterialEnum
        None = -1
        Default_ = 0
        Lines = 1
        Texture = 2
        Selected = 3
        Masonry = 4
        Floor = 5
        Restraint = 6
        ComputationalElement = 7
        RedAxis = 8
        BlueAxis = 9
        GreenAxis = 10
        BackAxis = 11
        VectorialDrawings = 12
        VectorialDrawingsTraction = 13
        ''' <summary>
        ''' First implicit value: one past VectorialDrawingsTraction, so 14. Every member below it
        ''' adds one more.
        ''' </summary>
        PlasticHingePlastic
        PlasticHingeRupture
        TransparentMasonry
        ThickFrame
        NonStructuralFloor
        VectorialDrawingsCompression
        VectorialDrawingsRupture
        VectorialDrawingsGeometricCrack
        ReinforcedTexture
        ThickFrameWithInnerFrame
        PlasticHinge75Rupture
        VectorialDrawingsInactive
        RedLine
        GrayLine
        BrownLine
        DarkGrayLine
        DarkGreenLine
        SpringStateUnloaded
        SpringStateElastic
        SpringStatePlastic
        SpringStateRupture
        Trace
        LoadYellow1
        LoadYellow2
        LoadYellow3
        LoadRed1
        LoadRed2
        LoadRed3
        BlueLine
        YellowLine
        MagentaLine
        BaseMaterial
        Material
        Material1
        MaterialDifColor
        PolygonDifColor
        NoMaterial
        NotAssigned
        NotSet
        mtUndefined
        Color1
        Concrete
        Wall
        FalseFloor
        FeSlab
        TsRectanMat
        Vision
        RCFilling
        RegionSoil
        ShortFiberedMat
        GraphShaded
        SuperficeContour
        Ferro
        AluminiumCharcoalGrey
        bump_map_wallsurface
        bump_map_slabsurface
        CLEARGLASS
        CL_GHOSTCOLOR
        CL_GRAY
        CL_GREEN
        DK_GREENTE
        LIGHTBLUR
        LIGHTYELLOW
        iBLACKM
        Red
        Green
        Yellow
        Orange
        Pink
        RedArrow
        RedArrow2
        RedArrowUp
        LoadX
        LoadY
        LoadZ
        LoadX2
        LoadZ2
        LineX2
        LineY2
        LineZ2
        LineX3
        axis_x
        axis_y
        axis_z
        text_White
        text_Yellow
        ''' <summary>
        ''' A count, not a material: SetupMaterials allocates indices 0 to NumOfMaterials - 1.
        ''' </summary>
        NumOfMaterials
    End Enum

    ''' <summary>
    ''' NumOfTextures sizes the textures array, so it must stay one past the highest explicit
    ''' value. Every index 0..40 is filled in SetupTextures.
    ''' </summary>
    Public Enum TextureEnum
        ''' <summary>
        ''' Means "no texture". drawQuad tests for this value and then leaves texture stage 0
        ''' untouched, and there is no slot for it in textures.
        ''' </summary>
        None = -1
        Concrete = 0
        Steel = 1
        Wood = 2
        Masonry = 3
        NotStructuralFloor = 4
        GroundSurface = 5
        GroundDeep = 6
        SubFoundation = 7
        SideMasonry = 8
        Trace = 9
        TieKey = 10
        Grid = 11
        RigidFoundation = 12
        dalteren = 13
        drape = 14
        MasonrySteel = 15
        dalterenMask = 16
        drapeMask = 17
        MasonrySteelMask = 18
        ConcreteFRP_L = 19
        ConcreteFRP_T = 20
        ConcreteCAM = 21
        ConcreteCAL = 22
        Armox = 23
        ArmoxMask = 24
        CLT = 25
        Hatching = 26
        Lawn = 27
        Earth = 28
        Asphalt = 29
        Soil = 30
        ReinforceMasonryLong = 31
        ReinforceMasonryTrasv = 32
        ReinforceSteelLong = 33
        ReinforceSteelTrasv = 34
        ReinforceSteelMeshLong = 35
        ReinforceSteelMeshTrasv = 36
        TransparentForAlpha = 37
        carbon = 38
        carbon2 = 39
        wood_core = 40
        NumOfTextures = 41
    End Enum


#Region "Common methods"

    ''' <summary>
    ''' The camera and mouse manager are stored first, then InitDX builds the device, and overall
    ''' alpha is switched off last. The Application.DoEvents calls between steps let the window
    ''' handle pending messages while setup runs.
    ''' </summary>
    Public Sub Init(renderWindowHandle As Control, cam As Camera, mouse_mgr As MouseModeManager, Optional GraphMode As Boolean = False)
        Camera = cam
        Application.DoEvents()
        MouseMgr = mouse_mgr
        Application.DoEvents()
        InitDX(renderWindowHandle, GraphMode)
        Application.DoEvents()
        EnableOverallAlpha = False
    End Sub

    ''' <summary>
    ''' Creates the device on the given control, trying a hardware device with hardware vertex
    ''' processing, then with software vertex processing, then a software device. After that it sets
    ''' depth buffering and builds materials, lights, textures (not in graph mode), fonts and the
    ''' Line drawer.
    ''' </summary>
    Protected Sub InitDX(renderWindowHandle As Control, Optional GraphMode As Boolean = False)

        ' CameraRender reads Parent.ClientSize to size the projection, so this control's client
        ' area defines the visible volume.
        Parent = renderWindowHandle

        ' Stored in the present field. RecoverDevice passes this same object to Device.Reset, so
        ' settings made here also apply after a reset.
        present = New PresentParameters()
        present.Windowed = True
        present.SwapEffect = SwapEffect.Discard
        present.BackBufferFormat = Format.Unknown ' better choose the current display format
        ' Direct3D creates and attaches a 16-bit depth buffer along with the swap chain. The
        ' Z-buffer render states set near the end of InitDX depend on it.
        present.EnableAutoDepthStencil = True
        present.AutoDepthStencilFormat = DepthFormat.D16

        If GraphMode Then
            Purpose = PurposeEnum.Graph
        Else
            Purpose = PurposeEnum.MainForm
        End If

        MyPictureBox = renderWindowHandle

        Dim i As Integer
        ' Up to ten attempts at a hardware device with hardware vertex processing. Exceptions are
        ' swallowed, and the loop exits at the first success. If all ten attempts fail, device is
        ' still Nothing and the next fallback runs.
        For i = 0 To 9
            Try
                device = New Device(0, DeviceType.Hardware, renderWindowHandle, CreateFlags.HardwareVertexProcessing, present)
                Application.DoEvents()

            Catch ex As Exception
                ' Catch non-DX Exceptions here
            End Try
            If device IsNot Nothing Then
                Exit For
            End If
            Application.DoEvents()
        Next i
        ' Second fallback: the same hardware device type, with vertex processing done on the CPU.
        ' A failure here is logged and leaves device Nothing.
        If device Is Nothing Then
            Try
                device = New Device(0, DeviceType.Hardware, renderWindowHandle, CreateFlags.SoftwareVertexProcessing, present)
            Catch ex As Exception
                ' Catch non-DX Exceptions here
                Logger.Log(ex, "", DebugLevel.Error, False)
            End Try
        End If
        Application.DoEvents()

        ' Last fallback: a software device with mixed vertex processing. After it is created the
        ' user is asked a question. A Retry answer disposes the device and repeats the creation,
        ' and any other answer keeps it. If creation throws, an error box is shown and InitDX
        ' returns with device Nothing and with no materials, lights, textures or fonts set up.
        If device Is Nothing Then
            Do
                Try
                    device = New Device(0, DeviceType.Software, renderWindowHandle, CreateFlags.MixedVertexProcessing, present)
                    If ShowMessage.CustomBoxMsgs("DXView_err1", MsgBoxStyle.Question Or MsgBoxStyle.Critical Or MsgBoxStyle.YesNo Or MsgBoxStyle.OkCancel, "3DMacro") = MsgBoxResult.Retry Then
                        device.Dispose()
                        device = Nothing
                        Continue Do
                    End If
                Catch ex As Exception
                    ' Catch non-DX Exceptions here
                    Logger.Log(ex, "", DebugLevel.Error, False)
                    ShowMessage.CustomBoxMsgs("DXView_err2", MsgBoxStyle.Critical, "3DMacro")
                    Exit Sub
                End Try
                Exit Do
            Loop
        End If
        Application.DoEvents()
        ' Depth testing and depth writes are turned on, so overlapping triangles are resolved by
        ' the D16 buffer requested above rather than by draw order.
        device.RenderState.ZBufferEnable = True
        device.RenderState.ZBufferWriteEnable = True
        Application.DoEvents()
        ' Materials and lights need only the device. Textures are skipped when GraphMode is set.
        ' Line is created last among these because it is bound to the device.
        SetupMaterials()
        Application.DoEvents()
        SetupLights()
        Application.DoEvents()
        If Not GraphMode Then SetupTextures()
        Application.DoEvents()
        SetupFonts()
        Line = New Line(device)
        Line.Width = 1
        Application.DoEvents()
        ' Cleared once every setup step has run. CameraRender sets it again if building the
        ' projection fails.
        deviceLost = False

        Application.DoEvents()

    End Sub

    ''' <summary>
    ''' Create the materials to be used for rendering
    ''' </summary>
    Private Sub SetupMaterials()

        ' set up the various materials

        materials = New Material(MaterialEnum.NumOfMaterials - 1) {}

        ' Each block allocates a fresh Material and sets its Ambient color. Most blocks leave
        ' Diffuse white, so the gray directional light adds shading on top of the ambient tint.
        Dim mat As MaterialEnum = MaterialEnum.Default_
        materials(mat) = New Material()
        materials(mat).Ambient = Color.BlanchedAlmond
        materials(mat).Diffuse = Color.BlanchedAlmond

        mat = MaterialEnum.Lines
        materials(mat) = New Material()
        materials(mat).Ambient = Color.Black
        materials(mat).Diffuse = Color.Black

        mat = MaterialEnum.Texture
        materials(mat) = New Material()
        materials(mat).Ambient = Color.Gray
        materials(mat).Diffuse = Color.White

        mat = MaterialEnum.Selected
        materials(mat) = New Material()
        materials(mat).Ambient = Color.Magenta
        materials(mat).Diffuse = Color.White

        mat = MaterialEnum.Masonry
        materials(mat) = New Material()
        ' Brown is (165, 42, 42), so dividing each channel by 10 gives 16.5, 4.2 and 4.2. The
        ' implicit conversion to Integer rounds half to even, giving (16, 4, 4), a very dark brown
        ' ambient.
        materials(mat).Ambient = Color.FromArgb(255, Color.Brown.R / 10, Color.Brown.G / 10, Color.Brown.B / 10)
        materials(mat).Diffuse = Color.White

        ' Unlike the other entries, all four color components (ambient, diffuse, emissive and
        ' specular) get the same dark brown here.
        mat = MaterialEnum.TransparentMasonry
        materials(mat) = New Material()
        materials(mat).Ambient = Color.FromArgb(255, Color.Brown.R / 10, Color.Brown.G / 10, Color.Brown.B / 10)
        materials(mat).Diffuse = Color.FromArgb(255, Color.Brown.R / 10, Color.Brown.G / 10, Color.Brown.B / 10)
        materials(mat).Emissive = Color.FromArgb(255, Color.Brown.R / 10, Color.Brown.G / 10, Color.Brown.B / 10)
        materials(mat).Specular = Color.FromArgb(255, Color.Brown.R / 10, Color.Brown.G / 10, Color.Brown.B / 10)

        mat = MaterialEnum.Floor
        materials(mat) = New Material()
        materials(mat).Ambient = Color.FromArgb(255, 51, 51, 51)
        materials(mat).Diffuse = Color.White

        mat = MaterialEnum.NonStructuralFloor
        materials(mat) = New Material()
        materials(mat).Ambient = Color.FromArgb(255, 128, 128, 128)
        materials(mat).Diffuse = Color.White

        mat = MaterialEnum.Restraint
        materials(mat) = New Material()
        materials(mat).Ambient = Color.FromArgb(255, Color.Brown.R / 10, Color.Brown.G / 10, Color.Brown.B / 10)
        materials(mat).Diffuse = Color.White

        mat = MaterialEnum.ComputationalElement
        materials(mat) = New Material()
        materials(mat).Ambient = Color.FromArgb(255, 255, 255, 255)
        materials(mat).Diffuse = Color.White

        mat = MaterialEnum.ThickFrame
        materials(mat) = New Material()
        materials(mat).Ambient = Color.LightGray
        materials(mat).Diffuse = Color.White

        mat = MaterialEnum.ThickFrameWithInnerFrame
        materials(mat) = New Material()
        materials(mat).Ambient = Color.LightGray
        materials(mat).Diffuse = Color.White

        mat = MaterialEnum.RedAxis
        materials(mat) = New Material()
        ' Red / 2 gives 127.5 for the red channel, which rounds to 128. So the axis materials are
        ' half-intensity versions of their colors.
        materials(mat).Ambient = Color.FromArgb(255, Color.Red.R / 2, Color.Red.G / 2, Color.Red.B / 2)
        materials(mat).Diffuse = Color.White

        mat = MaterialEnum.BlueAxis
        materials(mat) = New Material()
        materials(mat).Ambient = Color.FromArgb(255, Color.Blue.R / 2, Color.Blue.G / 2, Color.Blue.B / 2)
        materials(mat).Diffuse = Color.White

        mat = MaterialEnum.GreenAxis
        materials(mat) = New Material()
        materials(mat).Ambient = Color.FromArgb(255, Color.Green.R / 2, Color.Green.G / 2, Color.Green.B / 2)
        materials(mat).Diffuse = Color.White

        mat = MaterialEnum.BackAxis
        materials(mat) = New Material()
        ' White / 20 gives 12.75 per channel, which rounds to 13: a near-black ambient.
        materials(mat).Ambient = Color.FromArgb(255, Color.White.R / 20, Color.White.G / 20, Color.White.B / 20)
        materials(mat).Diffuse = Color.White

        mat = MaterialEnum.VectorialDrawings
        materials(mat) = New Material()
        materials(mat).Ambient = Color.FromArgb(255, Color.White.R / 20, Color.White.G / 20, Color.White.B / 20)
        materials(mat).Diffuse = Color.White

        mat = MaterialEnum.VectorialDrawingsTraction
        materials(mat) = New Material()
        ' These five materials take their tint from colors held by BaseMain and read once here. A
        ' later change to those colors is not seen until SetupMaterials runs again, and it is
        ' called only from InitDX.
        materials(mat).Ambient = Color.FromArgb(255, BaseMain.VDColorTraction.R, BaseMain.VDColorTraction.G, BaseMain.VDColorTraction.B)
        materials(mat).Diffuse = Color.White

        mat = MaterialEnum.VectorialDrawingsCompression
        materials(mat) = New Material()
        materials(mat).Ambient = Color.FromArgb(255, BaseMain.VDColorCompression.R, BaseMain.VDColorCompression.G, BaseMain.VDColorCompression.B)
        materials(mat).Diffuse = Color.White

        mat = MaterialEnum.VectorialDrawingsInactive
        materials(mat) = New Material()
        materials(mat).Ambient = Color.FromArgb(255, BaseMain.VDColorInactive.R, BaseMain.VDColorInactive.G, BaseMain.VDColorInactive.B)
        materials(mat).Diffuse = Color.White

        mat = MaterialEnum.VectorialDrawingsRupture
        materials(mat) = New Material()
        materials(mat).Ambient = Color.FromArgb(255, BaseMain.VDColorRupture.R, BaseMain.VDColorRupture.G, BaseMain.VDColorRupture.B)
        materials(mat).Diffuse = Color.White

        mat = MaterialEnum.VectorialDrawingsGeometricCrack
        materials(mat) = New Material()
        materials(mat).Ambient = Color.FromArgb(255, BaseMain.VDColorGeometricCrack.R, BaseMain.VDColorGeometricCrack.G, BaseMain.VDColorGeometricCrack.B)
        materials(mat).Diffuse = Color.White

        mat = MaterialEnum.PlasticHingePlastic
        materials(mat) = New Material()
        materials(mat).Ambient = Color.FromArgb(255, Color.Green.R / 2, Color.Green.G / 2, Color.Green.B / 2)
        materials(mat).Diffuse = Color.White

        mat = MaterialEnum.PlasticHinge75Rupture
        materials(mat) = New Material()
        materials(mat).Ambient = Color.FromArgb(255, Color.Orange.R / 2, Color.Orange.G / 2, Color.Orange.B / 2)
        materials(mat).Diffuse = Color.White

        mat = MaterialEnum.PlasticHingeRupture
        materials(mat) = New Material()
        materials(mat).Ambient = Color.FromArgb(255, Color.Red.R / 2, Color.Red.G / 2, Color.Red.B / 2)
        materials(mat).Diffuse = Color.White

        mat = MaterialEnum.ReinforcedTexture
        materials(mat) = New Material()
        materials(mat).Ambient = Color.FromArgb(255, Color.Gray.R / 2, Color.Gray.G / 2, Color.Gray.B / 2)
        materials(mat).Diffuse = Color.White

        mat = MaterialEnum.RedLine
        materials(mat) = New Material()
        materials(mat).Ambient = Color.Red
        materials(mat).Diffuse = Color.White

        mat = MaterialEnum.GrayLine
        materials(mat) = New Material()
        materials(mat).Ambient = Color.Gray
        materials(mat).Diffuse = Color.White

        mat = MaterialEnum.BrownLine
        materials(mat) = New Material()
        materials(mat).Ambient = Color.Brown
        materials(mat).Diffuse = Color.White

        mat = MaterialEnum.DarkGrayLine
        materials(mat) = New Material()
        materials(mat).Ambient = Color.DimGray
        materials(mat).Diffuse = Color.White

        mat = MaterialEnum.DarkGreenLine
        materials(mat) = New Material()
        materials(mat).Ambient = Color.DarkGreen
        materials(mat).Diffuse = Color.White

        mat = MaterialEnum.SpringStateUnloaded
        materials(mat) = New Material()
        materials(mat).Ambient = Color.LightGray
        materials(mat).Diffuse = Color.White

        mat = MaterialEnum.SpringStateElastic
        materials(mat) = New Material()
        materials(mat).Ambient = Color.Gray
        materials(mat).Diffuse = Color.White

        mat = MaterialEnum.SpringStatePlastic
        materials(mat) = New Material()
        materials(mat).Ambient = Color.Orange
        materials(mat).Diffuse = Color.White

        mat = MaterialEnum.SpringStateRupture
        materials(mat) = New Material()
        materials(mat).Ambient = Color.Red
        materials(mat).Diffuse = Color.White

        mat = MaterialEnum.Trace
        materials(mat) = New Material()
        materials(mat).Ambient = Color.LightSkyBlue
        materials(mat).Diffuse = Color.White

        mat = MaterialEnum.LoadYellow1
        materials(mat) = New Material()
        materials(mat).Ambient = Color.FromArgb(255, Color.LightYellow.R / 2, Color.LightYellow.G / 2, Color.LightYellow.B / 2)
        materials(mat).Diffuse = Color.White

        mat = MaterialEnum.LoadYellow2
        materials(mat) = New Material()
        materials(mat).Ambient = Color.FromArgb(255, Color.Yellow.R / 2, Color.Yellow.G / 2, Color.Yellow.B / 2)
        materials(mat).Diffuse = Color.White

        mat = MaterialEnum.LoadYellow3
        materials(mat) = New Material()
        ' Dividing by 1.5 gives 170 on each full channel, a brighter tint than the divide-by-2
        ' variants.
        materials(mat).Ambient = Color.FromArgb(255, Color.Yellow.R / 1.5, Color.Yellow.G / 1.5, Color.Yellow.B / 1.5)
        materials(mat).Diffuse = Color.White

        mat = MaterialEnum.LoadRed1
        materials(mat) = New Material()
        materials(mat).Ambient = Color.FromArgb(255, Color.Pink.R / 2, Color.Pink.G / 2, Color.Pink.B / 2)
        materials(mat).Diffuse = Color.White

        mat = MaterialEnum.LoadRed2
        materials(mat) = New Material()
        materials(mat).Ambient = Color.FromArgb(255, Color.Red.R / 2, Color.Red.G / 2, Color.Red.B / 2)
        materials(mat).Diffuse = Color.White

        mat = MaterialEnum.LoadRed3
        materials(mat) = New Material()
        materials(mat).Ambient = Color.FromArgb(255, Color.Red.R / 1.5, Color.Red.G / 1.5, Color.Red.B / 1.5)
        materials(mat).Diffuse = Color.White

        mat = MaterialEnum.BlueLine
        materials(mat) = New Material()
        materials(mat).Ambient = Color.Blue
        materials(mat).Diffuse = Color.White

        mat = MaterialEnum.YellowLine
        materials(mat) = New Material()
        materials(mat).Ambient = Color.Yellow
        materials(mat).Diffuse = Color.White

        mat = MaterialEnum.MagentaLine
        materials(mat) = New Material()
        materials(mat).Ambient = Color.Magenta
        materials(mat).Diffuse = Color.White

        ' Names the 3DM views use, each in its own color under a white diffuse.
        SetupMaterial(MaterialEnum.BaseMaterial, Color.Black)
        SetupMaterial(MaterialEnum.Material, Color.Gray)
        SetupMaterial(MaterialEnum.Material1, Color.Gray)
        SetupMaterial(MaterialEnum.MaterialDifColor, Color.DarkGray)
        SetupMaterial(MaterialEnum.PolygonDifColor, Color.DarkGray)
        SetupMaterial(MaterialEnum.NoMaterial, Color.White)
        SetupMaterial(MaterialEnum.NotAssigned, Color.White)
        SetupMaterial(MaterialEnum.NotSet, Color.White)
        SetupMaterial(MaterialEnum.mtUndefined, Color.Black)
        SetupMaterial(MaterialEnum.Color1, Color.Gray)
        SetupMaterial(MaterialEnum.Concrete, Color.LightGray)
        SetupMaterial(MaterialEnum.Wall, Color.FromArgb(255, Color.Brown.R / 10, Color.Brown.G / 10, Color.Brown.B / 10))
        SetupMaterial(MaterialEnum.FalseFloor, Color.FromArgb(255, 128, 128, 128))
        SetupMaterial(MaterialEnum.FeSlab, Color.FromArgb(255, 51, 51, 51))
        SetupMaterial(MaterialEnum.TsRectanMat, Color.LightGray)
        SetupMaterial(MaterialEnum.Vision, Color.White)
        SetupMaterial(MaterialEnum.RCFilling, Color.Gray)
        SetupMaterial(MaterialEnum.RegionSoil, Color.SaddleBrown)
        SetupMaterial(MaterialEnum.ShortFiberedMat, Color.Gray)
        SetupMaterial(MaterialEnum.GraphShaded, Color.LightGray)
        SetupMaterial(MaterialEnum.SuperficeContour, Color.Black)
        SetupMaterial(MaterialEnum.Ferro, Color.SlateGray)
        SetupMaterial(MaterialEnum.AluminiumCharcoalGrey, Color.FromArgb(255, 54, 69, 79))
        SetupMaterial(MaterialEnum.bump_map_wallsurface, Color.Gray)
        SetupMaterial(MaterialEnum.bump_map_slabsurface, Color.Gray)
        SetupMaterial(MaterialEnum.CLEARGLASS, Color.LightCyan)
        SetupMaterial(MaterialEnum.CL_GHOSTCOLOR, Color.Gainsboro)
        SetupMaterial(MaterialEnum.CL_GRAY, Color.Gray)
        SetupMaterial(MaterialEnum.CL_GREEN, Color.Green)
        SetupMaterial(MaterialEnum.DK_GREENTE, Color.DarkGreen)
        SetupMaterial(MaterialEnum.LIGHTBLUR, Color.LightBlue)
        SetupMaterial(MaterialEnum.LIGHTYELLOW, Color.LightYellow)
        SetupMaterial(MaterialEnum.iBLACKM, Color.Black)
        SetupMaterial(MaterialEnum.Red, Color.Red)
        SetupMaterial(MaterialEnum.Green, Color.Green)
        SetupMaterial(MaterialEnum.Yellow, Color.Yellow)
        SetupMaterial(MaterialEnum.Orange, Color.Orange)
        SetupMaterial(MaterialEnum.Pink, Color.Pink)
        SetupMaterial(MaterialEnum.RedArrow, Color.FromArgb(255, Color.Red.R / 2, Color.Red.G / 2, Color.Red.B / 2))
        SetupMaterial(MaterialEnum.RedArrow2, Color.DarkRed)
        SetupMaterial(MaterialEnum.RedArrowUp, Color.FromArgb(255, Color.Red.R / 1.5, Color.Red.G / 1.5, Color.Red.B / 1.5))
        SetupMaterial(MaterialEnum.LoadX, Color.FromArgb(255, Color.Yellow.R / 1.5, Color.Yellow.G / 1.5, Color.Yellow.B / 1.5))
        SetupMaterial(MaterialEnum.LoadY, Color.FromArgb(255, Color.LightYellow.R / 2, Color.LightYellow.G / 2, Color.LightYellow.B / 2))
        SetupMaterial(MaterialEnum.LoadZ, Color.FromArgb(255, Color.Yellow.R / 2, Color.Yellow.G / 2, Color.Yellow.B / 2))
        SetupMaterial(MaterialEnum.LoadX2, Color.FromArgb(255, Color.Red.R / 1.5, Color.Red.G / 1.5, Color.Red.B / 1.5))
        SetupMaterial(MaterialEnum.LoadZ2, Color.FromArgb(255, Color.Red.R / 2, Color.Red.G / 2, Color.Red.B / 2))
        SetupMaterial(MaterialEnum.LineX2, Color.Red)
        SetupMaterial(MaterialEnum.LineY2, Color.Green)
        SetupMaterial(MaterialEnum.LineZ2, Color.Blue)
        SetupMaterial(MaterialEnum.LineX3, Color.Gray)
        SetupMaterial(MaterialEnum.axis_x, Color.Red)
        SetupMaterial(MaterialEnum.axis_y, Color.Green)
        SetupMaterial(MaterialEnum.axis_z, Color.Blue)
        SetupMaterial(MaterialEnum.text_White, Color.White)
        SetupMaterial(MaterialEnum.text_Yellow, Color.Yellow)
    End Sub

    ''' <summary>
    ''' Does in one call what the blocks above do: it puts a new Material at index mat with the
    ''' given ambient color and a white diffuse. It overwrites any earlier entry at that index.
    ''' </summary>
    Private Sub SetupMaterial(ByVal mat As MaterialEnum, ByVal ambient As Color)
        materials(mat) = New Material()
        materials(mat).Ambient = ambient
        materials(mat).Diffuse = Color.White

    End Sub

    ''' <summary>
    ''' Create the lights to be used for rendering
    ''' </summary>
    Protected Sub SetupLights()
        ' Light 0 points straight down, and light 1 points along the diagonal (1, -1, 1). Both
        ' directions are first passed through the View matrix the device holds at the time of the
        ' call, so the result depends on when this runs relative to CameraRender.
        Dim vecDir0 As Vector3 = New Vector3(0, -1, 0)
        Dim vecDir1 As Vector3 = New Vector3(1, -1, 1)
        vecDir0.TransformNormal(device.Transform.View)
        vecDir1.TransformNormal(device.Transform.View)

        device.Lights(0).Type = LightType.Directional
        device.Lights(0).Diffuse = Color.Gray
        device.Lights(0).Ambient = Color.Gray
        device.Lights(0).Direction = vecDir0
        ' Light 0 is configured but left off. Only light 1 lights the scene, together with the
        ' gray global ambient set below.
        device.Lights(0).Enabled = False

        device.Lights(1).Type = LightType.Directional
        device.Lights(1).Diffuse = Color.Gray
        device.Lights(1).Ambient = Color.Gray
        device.Lights(1).Direction = vecDir1
        device.Lights(1).Enabled = True

        device.RenderState.Ambient = Color.Gray

        ' Update commits the edited light settings to the device. Without it, the changes above
        ' are not applied.
        device.Lights(0).Update()
        device.Lights(1).Update()
    End Sub

    ''' <summary>
    ''' Turns both lights off and sets a white global ambient. A surface then shows its material
    ''' ambient color at full strength, with no directional shading. SetupLights restores the lit
    ''' state.
    ''' </summary>
    Protected Sub SetupLights0()
        device.Lights(0).Enabled = False
        device.Lights(1).Enabled = False
        device.RenderState.Ambient = Color.White
    End Sub


    ''' <summary>
    ''' The mesh is built only when a device exists. If createSphere fails, it returns Nothing and
    ''' PlasticHinge becomes Nothing. The three Setup methods below follow the same pattern.
    ''' </summary>
    Public Sub SetupPlasticHinge(Optional radius As Single = 15)
        If device Is Nothing = False Then
            PlasticHinge = createSphere(New Vector3F(0, 0, 0), radius, 50)
        End If
    End Sub

    Public Sub SetupCrackedSection()
        If device Is Nothing = False Then
            CrackedSection = CreateCube(New Vector3F(0, 0, 0), 20)
        End If
    End Sub

    Public Sub SetupAttachFrame(Optional radius As Single = 10)
        If device Is Nothing = False Then
            Attachframe = createSphere(New Vector3F(0, 0, 0), radius, 50)
        End If
    End Sub

    Public Sub SetupAxialCrackedSection()
        If device Is Nothing = False Then
            ' Index 0 holds a cone that is wide at its first end and narrow at the other, and
            ' index 1 holds the reverse. The radii are set in CreateCone.
            AxialCrackedSection(0) = CreateCone(New Vector3F(0, 0, 0), 15, 50, True)
            AxialCrackedSection(1) = CreateCone(New Vector3F(0, 0, 0), 15, 50, False)
        End If
    End Sub

    Public Property MyPictureBox() As System.Windows.Forms.Control
        Get
            Return PictureBox_
        End Get
        Set(ByVal Value As System.Windows.Forms.Control)
            PictureBox_ = Value
        End Set
    End Property
    ''' <summary>
    ''' draw points
    ''' </summary>
    ''' <param name="points"> array of vertexes</param>
    Public Sub drawPoints(points As CustomVertex.PositionColored())
        ' PointList draws one point per array entry, so the primitive count is the array length.
        device.VertexFormat = VertexFormats.PositionColored
        device.DrawUserPrimitives(PrimitiveType.PointList, points.GetLength(0), points)
    End Sub

    ''' <summary>
    ''' draw a point
    ''' </summary>
    Public Sub drawPoint(x As Single, y As Single, z As Single, color As Color)
        ' Only red and green change the material. Any other color keeps whatever material the
        ' previous draw left on the device. The comparison uses Color equality, which also
        ' compares the color's name, so Color.FromArgb(255, 0, 0) does not match Color.Red.
        If color = Color.Red Then device.Material = materials(DXiView.MaterialEnum.RedLine)
        If color = Color.Green Then device.Material = materials(DXiView.MaterialEnum.GreenAxis)
        Dim points(0) As CustomVertex.PositionColored
        points(0) = New CustomVertex.PositionColored(x, y, z, color.ToArgb)
        device.VertexFormat = VertexFormats.PositionColored
        device.DrawUserPrimitives(PrimitiveType.PointList, 1, points)
    End Sub

    ''' <summary>
    ''' draw a circle on screen at the given Z
    ''' </summary>
    Public Sub drawScreenCircle(Radius As Single, Center As Vector3F, Color As Color)
        ' Builds FineNess + 1 = 41 screen-space points from angle 0 to 2 * PI. The last point
        ' repeats the first, which closes the outline. Sin feeds x and Cos feeds y, so the first
        ' point is (Center.x, Center.y + Radius). Only the x and y of Center are used.
        Dim FineNess As Integer = 40
        Dim v(FineNess) As Vector2
        Dim i As Integer
        Dim x, y As Single
        Dim t As Double
        For i = 0 To FineNess
            t = 2 * PI * i / FineNess
            x = Radius * Math.Sin(t)
            y = Radius * Math.Cos(t)
            v(i) = New Vector2(Center.x + x, Center.y + y)
        Next
        Line.Draw(v, Color)
    End Sub

    ''' <summary>
    ''' draw a triangle
    ''' </summary>
    ''' <param name="data"></param>
    Public Sub drawTriang(data As CustomVertex.PositionColored())
        device.VertexFormat = VertexFormats.PositionColored
        device.Material = materials(MaterialEnum.Texture)
        ' A TriangleStrip with one primitive uses the first three vertices of data.
        device.DrawUserPrimitives(PrimitiveType.TriangleStrip, 1, data)
    End Sub

    ''' <summary>
    ''' draw a triangle
    ''' </summary>
    ''' <param name="data"></param>
    Public Sub drawTriang(data As CustomVertex.PositionOnly())
        device.VertexFormat = VertexFormats.Position
        device.Material = materials(MaterialEnum.Texture)
        device.DrawUserPrimitives(PrimitiveType.TriangleStrip, 1, data)
    End Sub

    Public Sub drawQuad(data As CustomVertex.PositionColored())
        device.VertexFormat = VertexFormats.PositionColored
        device.Material = materials(MaterialEnum.Texture)
        ' Two strip triangles from four vertices, (0, 1, 2) and (1, 2, 3). So the vertices must
        ' come in zigzag order, not in order around the quad's edge.
        device.DrawUserPrimitives(PrimitiveType.TriangleStrip, 2, data)

    End Sub

    Public Sub drawQuad(data As CustomVertex.PositionNormalTextured(), Optional Material As MaterialEnum = MaterialEnum.Texture, Optional texture As TextureEnum = TextureEnum.None, Optional alpha As Integer = 255)
        ' The vertex format is written out as Position, Normal and one texture coordinate set, to
        ' match PositionNormalTextured. With a texture, the stage-0 color is the texture color
        ' times the lit vertex color.
        device.VertexFormat = VertexFormats.Position Or VertexFormats.Normal Or VertexFormats.Texture1
        device.Material = materials(Material)
        If texture <> TextureEnum.None Then
            device.SetTexture(0, textures(texture).Texture)
            device.SetTextureStageState(0, TextureStageStates.ColorOperation, TextureOperation.Modulate)
            device.SetTextureStageState(0, TextureStageStates.ColorArgument1, TextureArgument.TextureColor)
            device.SetTextureStageState(0, TextureStageStates.ColorArgument2, TextureArgument.Current)
            ' For alpha below 255, the stage alpha becomes the texture alpha times a constant
            ' whose top byte is alpha. For example, alpha = 128 gives 128 << 24, which is
            ' &H80000000 in the Integer, half opacity. These stage states remain on the device
            ' after the call, and a later call with alpha 255 does not set them back.
            If alpha < 255 Then
                device.SetTextureStageState(0, TextureStageStates.AlphaOperation, TextureOperation.Modulate)
                device.SetTextureStageState(0, TextureStageStates.AlphaArgument1, TextureArgument.TextureColor)
                device.SetTextureStageState(0, TextureStageStates.Constant, (alpha << 24))
                device.SetTextureStageState(0, TextureStageStates.AlphaArgument2, TextureArgument.Constant)
            End If
            ' Texture coordinates are used as stored, with no texture matrix applied.
            device.TextureState(0).TextureTransform = TextureTransform.Disable
        End If
        device.DrawUserPrimitives(PrimitiveType.TriangleStrip, 2, data)
    End Sub

    ''' <summary>
    ''' draw a number of lines at once
    ''' </summary>
    ''' <param name="data"></param>
    Public Sub drawLines(nLines As Integer, data As CustomVertex.PositionColored(), Optional Material As MaterialEnum = MaterialEnum.None)
        ' LineStrip draws nLines connected segments, so data must hold at least nLines + 1
        ' vertices. With MaterialEnum.None the device gets a default Material instead of one from
        ' the table.
        device.VertexFormat = VertexFormats.PositionColored
        If Material = MaterialEnum.None Then
            device.Material = Nothing
        Else
            device.Material = materials(Material)
        End If
        device.DrawUserPrimitives(PrimitiveType.LineStrip, nLines, data)

    End Sub

    ''' <summary>
    ''' draw a number of lines at once
    ''' </summary>
    ''' <param name="data"></param>
    Public Sub drawLines(nLines As Integer, data As CustomVertex.PositionOnly(), Optional Material As MaterialEnum = MaterialEnum.Texture)
        ' Works like the colored overload, but the default material is Texture. The vertices carry
        ' no color, so their appearance comes from the material and the lights.
        device.VertexFormat = VertexFormats.Position
        If Material = MaterialEnum.None Then
            device.Material = Nothing
        Else
            device.Material = materials(Material)
        End If
        device.DrawUserPrimitives(PrimitiveType.LineStrip, nLines, data)

    End Sub

    Public Sub drawLine(p0 As CustomVertex.PositionColored, p1 As CustomVertex.PositionColored, Optional Material As MaterialEnum = MaterialEnum.None)
        device.VertexFormat = VertexFormats.PositionColored
        If Material = MaterialEnum.None Then
            device.Material = Nothing
        Else
            device.Material = materials(Material)
        End If

        Dim p(1) As CustomVertex.PositionColored
        p(0) = p0
        p(1) = p1
        ' LineList with one primitive draws exactly the segment between the two given points,
        ' separate from any other segment.
        device.DrawUserPrimitives(PrimitiveType.LineList, 1, p)
    End Sub

    Public Sub drawLine(p0 As CustomVertex.PositionOnly, p1 As CustomVertex.PositionOnly, Optional Material As MaterialEnum = MaterialEnum.Texture)
        device.VertexFormat = VertexFormats.Position
        If Material = MaterialEnum.None Then
            device.Material = Nothing
        Else
            device.Material = materials(Material)
        End If

        Dim p(1) As CustomVertex.PositionOnly
        p(0) = p0
        p(1) = p1
        device.DrawUserPrimitives(PrimitiveType.LineList, 1, p)
    End Sub

    ''' <summary>
    ''' draw a number of lines using a cylinder of given diameter
    ''' </summary>
    ''' <param name="data">
    ''' data must be the set of the interned trusts axis with the following way
    '''(simple concatenated series of trusts)
    '''         x---x     ---x      x---x
    ''' data =   a   a *** a   ***   a  a  ...
    '''         b   b     b    ***   b  b
    ''' </param>
    Public Sub drawCylinderLines(nLines As Integer, data As CustomVertex.PositionColored(), Diameter As Single, Optional MaterialIndex As MaterialEnum = MaterialEnum.None, Optional resolution As Integer = 5)


        ' Each segment joins data(i) and data(i + 1), so, as with a line strip, nLines segments
        ' read nLines + 1 vertices; the colors in data are ignored. Example: nLines = 2 draws
        ' cylinders from data(0) to data(1) and from data(1) to data(2), each with radius Diameter
        ' / 2.
        Dim radius As Single = Diameter * 0.5
        Dim p0 As Vector3F
        Dim p1 As Vector3F
        For i = 0 To nLines - 1 Step 1
            p0 = New Vector3F(data(i).X, data(i).Y, data(i).Z)
            p1 = New Vector3F(data(i + 1).X, data(i + 1).Y, data(i + 1).Z)
            ' MaterialIndex is used as an array index here, so apart from None (a zeroed
            ' material) it must lie in 0..NumOfMaterials - 1. The Nothing color becomes 0 on every vertex.
            drawCylinder(p0, p1, radius, resolution, Nothing, If(MaterialIndex = MaterialEnum.None, Nothing, materials(MaterialIndex)))
        Next
    End Sub

    ''' <summary>
    ''' crea uno sfera 3D a partire da un centro e un raggio, con un certo livello di approssimazione
    ''' </summary>
    ''' <param name="c"></param>
    ''' <param name="radius"></param>
    ''' <param name="resolution"></param>
    Public Function createSphere(c As Vector3F, radius As Single, resolution As Integer) As Direct3D.Mesh

        Dim mesh As Direct3D.Mesh
        Try
            ' Mesh.Sphere builds the sphere around the origin, with resolution slices and stacks.
            ' Placement comes from the world transform at draw time, as DrawMetaMesh does with its
            ' translation.
            mesh = Direct3D.Mesh.Sphere(device, radius, resolution, resolution)
            ' VB array bounds are inclusive, so this holds NumberFaces * 3 + 1 integers.
            ' GenerateAdjacency fills three neighbours per face, treating vertices within 0.5 of
            ' each other as shared. OptimizeVertexCache then reorders the faces for the vertex
            ' cache.
            Dim adjacency(mesh.NumberFaces * 3) As Integer
            mesh.GenerateAdjacency(0.5F, adjacency)
            mesh.OptimizeInPlace(MeshFlags.OptimizeVertexCache, adjacency)
            Return mesh

        Catch ex As Direct3DXException
            ' Catch Direct3D exceptions here
            Logger.Log(ex, "", DebugLevel.Error, False)
            ' A Direct3DX failure is treated as a possible device loss and goes through
            ' RecoverDevice. In both Catch branches the function ends without Return, so the
            ' caller gets Nothing.
            DeviceIsLost()

        Catch ex As Exception
            ' Catch non-DX Exceptions here
            Logger.Log(ex, "", DebugLevel.Error, False)
        End Try
    End Function

    ''' <summary>
    ''' crea un cubo+ un po di quaderratura da piantare al centro di un nodo fake per essere visualizzato
    ''' </summary>
    ''' <param name="c"></param>
    ''' <param name="side"></param>
    Function CreateCube(c As Vector3F, side As Single) As Direct3D.Mesh
        Try
            ' A box with equal sides centred on the origin. For example, side 20 spans -10 to 10
            ' on each axis.
            Dim mesh As Direct3D.Mesh = Microsoft.DirectX.Direct3D.Mesh.Box(device, side, side, side)
            Dim adjacency(mesh.NumberFaces * 3) As Integer
            mesh.GenerateAdjacency(0.5F, adjacency)
            mesh.OptimizeInPlace(Direct3D.MeshFlags.OptimizeVertexCache, adjacency)

            Return mesh

        Catch ex As Direct3DXException
            ' Catch Direct3D exceptions here
            Logger.Log(ex, "", DebugLevel.Error, False)
            DeviceIsLost()

        Catch ex As Exception
            ' Catch non-DX Exceptions here
            Logger.Log(ex, "", DebugLevel.Error, False)
        End Try
    End Function


    ''' <summary>
    ''' create a cone+  a litle square to be pinned at the center of a fake node in order to be visualized
    ''' </summary>
    ''' <param name="c"></param>
    Function CreateCone(c As Vector3F, radius As Single, resolution As Integer, vers As Boolean) As Direct3D.Mesh
        Dim mesh As Direct3D.Mesh
        Try
            If vers = True Then
                ' Mesh.Cylinder takes the radius at the -Z end, the radius at the +Z end, and the
                ' length along Z. With vers True and radius 15, the mesh narrows from radius 15 to
                ' 1.5 over a length of 30; vers False swaps the two radii. The two If tests cover
                ' both values of vers, so mesh is set before it is used.
                mesh = Direct3D.Mesh.Cylinder(device, radius, radius / 10, radius * 2, resolution, resolution)
            End If
            If vers = False Then
                mesh = Direct3D.Mesh.Cylinder(device, radius / 10, radius, radius * 2, resolution, resolution)
            End If
            Dim adjacency(mesh.NumberFaces * 3) As Integer
            mesh.GenerateAdjacency(0.5F, adjacency)
            mesh.OptimizeInPlace(MeshFlags.OptimizeVertexCache, adjacency)

            Return mesh

        Catch ex As Direct3DXException
            ' Catch Direct3D exceptions here
            Logger.Log(ex, "", DebugLevel.Error, False)
            DeviceIsLost()

        Catch ex As Exception
            ' Catch non-DX Exceptions here
            Logger.Log(ex, "", DebugLevel.Error, False)
        End Try
    End Function

    ''' <summary>
    ''' create a parallelepiped (square basis)
    ''' </summary>
    ''' <param name="side"></param>
    Function Createparallelepiped(side As Vector3F) As Direct3D.Mesh
        Try
            ' side.x, side.y and side.z become the width, height and depth of a box centred on the
            ' origin.
            Dim mesh As Direct3D.Mesh = Microsoft.DirectX.Direct3D.Mesh.Box(device, side.x, side.y, side.z)
            Dim adjacency(mesh.NumberFaces * 3) As Integer
            mesh.GenerateAdjacency(0.5F, adjacency)
            mesh.OptimizeInPlace(Direct3D.MeshFlags.OptimizeVertexCache, adjacency)

            Return mesh

        Catch ex As Direct3DXException
            ' Catch Direct3D exceptions here
            Logger.Log(ex, "", DebugLevel.Error, False)
            DeviceIsLost()

        Catch ex As Exception
            ' Catch non-DX Exceptions here
            Logger.Log(ex, "", DebugLevel.Error, False)
        End Try
    End Function

    ''' <summary>
    ''' disegna un cilindro in 3D, cioè un poligono (l'ultimo se il materiale ha un colore valido)
    ''' e relativa generazione verso l'altro punto.
    ''' </summary>
    ''' <param name="p0">punto iniziale</param>
    ''' <param name="p1">punto finale</param>
    ''' <param name="radius">raggio del disegno, contorno</param>
    ''' <param name="resolution">dettaglio del disegno</param>
    ''' <param name="material">proprietà dell'area</param>
    Public Sub drawCylinder(p0 As CustomVertex.PositionOnly, p1 As CustomVertex.PositionOnly, radius As Single, resolution As Integer, color As Integer, material As MaterialEnum)
        ' Converts the vertex positions and looks up the material by index. MaterialEnum.None (-1)
        ' is therefore not an accepted value here.
        drawCylinder(New Vector3F(p0.X, p0.Y, p0.Z), New Vector3F(p1.X, p1.Y, p1.Z), radius, resolution, color, materials(material))
    End Sub

    ''' <summary>
    ''' Builds a local frame (pp2, pp1, ax) around the axis between p0 and p1 and places resolution
    ''' points on a circle of the given radius at each end. It then draws the side wall as one
    ''' triangle strip, leaving both ends open. Every vertex gets the same color and a normal
    ''' pointing radially outward.
    ''' </summary>
    Public Sub drawCylinder(p0 As Vector3F, p1 As Vector3F, radius As Single, resolution As Integer, color As Integer, material As Direct3D.Material)


        Dim xGlob As Vector3F
        Dim yGlob As Vector3F
        Dim zGlob As Vector3F
        Dim pp1 As Vector3F
        Dim ax As Vector3F

        xGlob = New Vector3F(1, 0, 0)
        yGlob = New Vector3F(0, 1, 0)
        zGlob = New Vector3F(0, 0, 1)
        ax = New Vector3F(p1, p0)
        ax.Normalize()

        ' The perpendicular pp1 comes from UtilBase.RightHandTriad of ax with the first global
        ' axis, tried in the order X, Y, Z, that IsParallel does not report as parallel within
        ' tolerance 0.2. If ax is reported parallel to all three, nothing is drawn.
        If ax.IsParallel(xGlob, 0.2) Then
            If ax.IsParallel(yGlob, 0.2) Then
                If ax.IsParallel(zGlob, 0.2) Then
                    Exit Sub
                Else
                    pp1 = UtilBase.RightHandTriad(ax, zGlob)
                End If
            Else
                pp1 = UtilBase.RightHandTriad(ax, yGlob)
            End If
        Else
            pp1 = UtilBase.RightHandTriad(ax, xGlob)
        End If

        Dim pp2 As Vector3F
        ' pp2 is derived from pp1 and ax in the same way, and both are normalised. This gives the
        ' two in-plane directions that, together with ax, form the frame for the circle points.
        pp2 = UtilBase.RightHandTriad(pp1, ax)
        pp2.Normalize()
        pp1.Normalize()

        Dim normals(resolution - 1) As Vector3
        Dim points0(resolution - 1) As Vector3
        Dim points1(resolution - 1) As Vector3
        Dim angle As Single
        ' 2 * PIdiv180 * 180 is a full turn, 2 * PI. For example, resolution 8 gives steps of PI /
        ' 4, with points at 0, 45, 90 and on to 315 degrees.
        Dim deltaAngle As Single = (2 * PIdiv180 * 180) / resolution

        ' creates normals and points at each angle
        Dim perp As New Vector3F()
        For i As Integer = 0 To resolution - 1

            angle = i * deltaAngle
            ' Each circle point is first written in frame coordinates, and ConvertDispFrom then
            ' expresses it through pp2, pp1 and ax. The same offset is added to p0 and to p1, so
            ' the wall runs parallel to the axis.
            perp.Assign(CSng(radius * Math.Cos(angle)), CSng(radius * Math.Sin(angle)), 0)
            perp.ConvertDispFrom(pp2, pp1, ax)
            points0(i) = New Vector3(p0.x + perp.x, p0.y + perp.y, p0.z + perp.z)
            points1(i) = New Vector3(p1.x + perp.x, p1.y + perp.y, p1.z + perp.z)

            ' The offset itself, normalised, is the outward normal. It is shared by the near and
            ' far vertex at that angle.
            normals(i) = New Vector3(perp.x, perp.y, perp.z)
            normals(i).Normalize()
        Next i

        device.Material = material
        ' With the default material-source states, ColorVertex makes the vertex diffuse color
        ' replace the material diffuse in lighting. It stays True on the device after this call.
        device.RenderState.ColorVertex = True
        ' make the array of triangles that form a ring
        device.VertexFormat = VertexFormats.Position Or VertexFormats.Normal Or VertexFormats.Diffuse
        ' The strip alternates far and near vertices (points1, then points0) at each angle and
        ' repeats angle 0 at the end. So 2 * resolution + 2 vertices make 2 * resolution
        ' triangles; for example, resolution 5 gives 12 vertices and 10 triangles.
        Dim pts(2 * resolution + 1) As CustomVertex.PositionNormalColored
        Dim index As Integer = 0
        For i As Integer = 0 To resolution - 1

            pts(index) = New CustomVertex.PositionNormalColored(points1(i), normals(i), color)
            pts(index + 1) = New CustomVertex.PositionNormalColored(points0(i), normals(i), color)
            index += 2
        Next i
        ' close the loop
        pts(index) = New CustomVertex.PositionNormalColored(points1(0), normals(0), color)
        pts(index + 1) = New CustomVertex.PositionNormalColored(points0(0), normals(0), color)

        device.DrawUserPrimitives(PrimitiveType.TriangleStrip, 2 * resolution, pts)
    End Sub

    ''' <summary>
    ''' draw a cone
    ''' </summary>
    ''' <param name="p0"></param>
    ''' <param name="p1"></param>
    ''' <param name="radius"></param>
    ''' <param name="resolution"></param>
    ''' <param name="material"></param>
    ''' <param name="backcolor"></param>
    ''' <param name="backmaterial"></param>
    Public Sub drawCone(p0 As Vector3F, p1 As Vector3F, radius As Single, resolution As Integer, color As Integer, material As Direct3D.Material, backcolor As Integer, backmaterial As Direct3D.Material)

        ' Builds the frame the same way drawCylinder does. It then draws the lateral surface as a
        ' fan from the apex p1 to a circle of the given radius around p0, and the base as a second
        ' fan centred on p0 with the back color and back material.
        Dim xGlob As Vector3F
        Dim yGlob As Vector3F
        Dim zGlob As Vector3F
        Dim pp1 As Vector3F
        Dim ax As Vector3F
        Dim axis As Vector3F

        xGlob = New Vector3F(1, 0, 0)
        yGlob = New Vector3F(0, 1, 0)
        zGlob = New Vector3F(0, 0, 1)
        ' axis keeps the unnormalised vector between p0 and p1, which the normals below need. ax
        ' is its unit copy, used for the frame.
        axis = New Vector3F(p1, p0)
        ax = New Vector3F(axis)
        ax.Normalize()

        If ax.IsParallel(xGlob, 0.2) Then
            If ax.IsParallel(yGlob, 0.2) Then
                If ax.IsParallel(zGlob, 0.2) Then
                    Exit Sub
                Else
                    pp1 = UtilBase.RightHandTriad(ax, zGlob)
                End If
            Else
                pp1 = UtilBase.RightHandTriad(ax, yGlob)
            End If
        Else
            pp1 = UtilBase.RightHandTriad(ax, xGlob)
        End If

        Dim pp2 As Vector3F
        pp2 = UtilBase.RightHandTriad(pp1, ax)
        pp2.Normalize()
        pp1.Normalize()

        Dim normals(resolution - 1) As Vector3
        Dim points0(resolution - 1) As Vector3
        Dim vertex As New Vector3(p1.x, p1.y, p1.z)
        Dim angle As Single
        Dim deltaAngle As Single = (2 * PIdiv180 * 180) / resolution

        ' creates normals and points at each angle
        Dim perpF As New Vector3F()
        For i As Integer = 0 To resolution - 1
            angle = i * deltaAngle
            perpF.Assign(CSng(radius * Math.Cos(angle)), CSng(radius * Math.Sin(angle)), 0)
            perpF.ConvertDispFrom(pp2, pp1, ax)
            points0(i) = New Vector3(p0.x + perpF.x, p0.y + perpF.y, p0.z + perpF.z)
            ' Each normal is the radial offset plus the full axis vector, then normalised. Its
            ' tilt therefore depends on the cone's length relative to its radius. Example: radius
            ' 15 and axis length 20 tilt the normal about 53 degrees from radial, the arctangent
            ' of 20 / 15.
            normals(i) = New Vector3(perpF.x + axis.x, perpF.y + axis.y, perpF.z + axis.z)
            normals(i).Normalize()
        Next i

        device.Material = material
        device.RenderState.ColorVertex = True
        ' make the array of triangles that form the cone
        device.VertexFormat = VertexFormats.Position Or VertexFormats.Normal Or VertexFormats.Diffuse
        ' The fan needs resolution + 2 vertices: the apex, one vertex per angle, and angle 0 again
        ' to close it. It draws resolution triangles. The apex takes the normal of angle 0.
        Dim pts(resolution + 1) As CustomVertex.PositionNormalColored
        Dim index As Integer = 0
        pts(index) = New CustomVertex.PositionNormalColored(vertex, normals(0), color)
        index += 1
        For i As Integer = 0 To resolution - 1
            pts(index) = New CustomVertex.PositionNormalColored(points0(i), normals(i), color)
            index += 1
        Next i
        ' close the loop
        pts(index) = New CustomVertex.PositionNormalColored(points0(0), normals(0), color)

        device.DrawUserPrimitives(PrimitiveType.TriangleFan, resolution, pts)

        ' opposite side
        Dim normal0 As New Vector3(-ax.x, -ax.y, -ax.z)
        Dim vertex0 As New Vector3(p0.x, p0.y, p0.z)

        device.Material = backmaterial
        Dim pts2(resolution + 1) As CustomVertex.PositionNormalColored
        pts2(0) = New CustomVertex.PositionNormalColored(vertex0, normal0, backcolor)
        For i As Integer = 0 To resolution
            pts2(i + 1) = pts(resolution - i + 1)
            pts2(i + 1).Color = backcolor
        Next i
        device.DrawUserPrimitives(PrimitiveType.TriangleFan, resolution, pts2)
    End Sub

    ''' <summary>
    ''' draw a tern of axis centering at the origin P and with a relative length of sc units
    ''' </summary>
    ''' <param name="origin">origin of the triade</param>
    ''' <param name="x">x component of the first versor</param>
    ''' <param name="y">y component of the first versor</param>
    ''' <param name="z">z component of the first versor></param>
    ''' <param name="sc">scale of the representation</param>
    Public Sub drawAxis(origin As Vector3F, x As Single, y As Single, z As Single, sc As Single, color As Integer, material As Direct3D.Material, Optional AxisText As String = "")

        'x,y,z is a versor
        drawCylinder(origin, New Vector3F(origin.x + x * sc * 0.4, origin.y + y * sc * 0.4, origin.z + z * sc * 0.4), 2 * sc / 100, 8, color, material)
        ' The first cylinder is thicker (radius 2 % of sc) and covers the first 40 % of the
        ' length. This thinner one (radius 1 % of sc) runs the full length. Example: sc = 100
        ' gives a radius-2 stub out to 40 units and a radius-1 shaft out to 100 units, both with 8
        ' sides.
        drawCylinder(origin, New Vector3F(origin.x + x * sc, origin.y + y * sc, origin.z + z * sc), sc / 100, 8, color, material)

        ' The label is placed 20 % beyond the tip. DrawText has an empty body in this class.
        If AxisText <> "" Then
            DrawText(AxisText, origin.x + x * sc * 1.2, origin.y + y * sc * 1.2, origin.z + z * sc * 1.2, False)
        End If
    End Sub

    ''' <summary>
    ''' draw a Vector having Origin and TerminalCoordinates
    ''' </summary>
    ''' <param name="Point">Origin</param>
    ''' <param name="Vector">TerminalCoordinates</param>
    ''' <param name="color">color of the Vector and head</param>
    ''' <param name="material">material of the Vector and head</param>
    ''' 
    Public Sub drawVector(Point As Vector3F, Vector As Vector3F, color As Integer, material As Direct3D.Material, Optional Scale As Single = 1, Optional PointIsArrow As Boolean = False)
        ' With PointIsArrow, the given point is treated as the tip, so the start is moved back by
        ' Vector * Scale.
        If PointIsArrow Then
            Point = New Vector3F(Point.Subtracted(Vector.MultipliedBy(Scale)))
        End If
        ' The shaft runs to 80 % of the scaled vector, and the cone fills the last 20 %. Example:
        ' a vector of length 100 at Scale 1 gives a shaft of radius 5 from 0 to 80 and a cone of
        ' base radius 15 from 80 to 100. Both radii grow with the length, and the cone base uses
        ' gray with the BackAxis material.
        Dim Arrow As Vector3F = Point.SummedWith(Vector.MultipliedBy(Scale))
        Dim ArrowHead As Vector3F = Point.SummedWith(Vector.MultipliedBy(0.8 * Scale))
        Dim Length As Single = Vector.Abs * Scale
        drawCylinder(Point, ArrowHead, 5 * Length / 100, 8, color, material)
        drawCone(ArrowHead, Arrow, 15 * Length / 100, 8, color, material, System.Drawing.Color.Gray.ToArgb, materials(MaterialEnum.BackAxis))
    End Sub

    Public Sub DrawMetaMesh(metamesh As DXMetaMesh)
        ' metamesh.Material is used as an index into materials, so it must lie within the table,
        ' not be None.
        device.Material = materials(metamesh.Material)

        ' The world translation moves the mesh to its location. The loop then draws one subset per
        ' attribute-table entry, passing the loop index as the subset id.
        device.Transform.World = Matrix.Translation(metamesh.Location.x, metamesh.Location.y, metamesh.Location.z)
        For i As Integer = 0 To metamesh.DXMesh.GetAttributeTable.Length - 1
            metamesh.DXMesh.DrawSubset(i)
        Next


        ' World is reset to identity, so later draws that do not set it are not shifted by this
        ' mesh's location.
        device.Transform.World = Matrix.Translation(0, 0, 0)
    End Sub


    ''' <summary>
    ''' Maps a world point to window coordinates through the device's current viewport, projection,
    ''' view and world. znorm is the depth within the viewport's 0..1 range. The result matches the
    ''' last frame's camera only after CameraRender has set the matrices.
    ''' </summary>
    Public Sub Project(x As Single, y As Single, z As Single, ByRef xscr As Single, ByRef yscr As Single, ByRef znorm As Single)
        Dim v As New Vector3(x, y, z)
        v.Project(device.Viewport, device.Transform.Projection, device.Transform.View, device.Transform.World)
        xscr = v.X
        yscr = v.Y
        znorm = v.Z
    End Sub

    ''' <summary>
    ''' The fields of a new Vector3F receive the projected coordinates through the ByRef overload
    ''' above.
    ''' </summary>
    Public Function Project(p As Vector3F) As Vector3F
        Dim coord As Vector3F = New Vector3F
        Project(p.x, p.y, p.z, coord.x, coord.y, coord.z)
        Return coord
    End Function

    ''' <summary>
    ''' The inverse of Project. znorm 0 gives the point on the near plane and 1 the point on the far
    ''' plane, so unprojecting one screen point at both depths yields a pick ray.
    ''' </summary>
    Public Sub Unproject(xscr As Single, yscr As Single, znorm As Single, ByRef x As Single, ByRef y As Single, ByRef z As Single)
        Dim v As New Vector3(xscr, yscr, znorm)
        v.Unproject(device.Viewport, device.Transform.Projection, device.Transform.View, device.Transform.World)
        x = v.X
        y = v.Y
        z = v.Z
    End Sub

    Public Function Unproject(scr As Vector3F) As Vector3F
        Dim coord As New Vector3F
        Unproject(scr.x, scr.y, scr.z, coord.x, coord.y, coord.z)
        Return coord
    End Function


    ''' <summary>
    ''' Reads one pixel of back buffer 0 by saving a 1 by 1 rectangle at the given location to an
    ''' in-memory BMP and decoding it with Bitmap. The surface, stream and bitmap are all disposed
    ''' before the color is returned. The pixel reflects whatever has been rendered into the back
    ''' buffer.
    ''' </summary>
    Public Function GetPixelColor(LocationX As Integer, LocationY As Integer) As Color
        Dim Surface As Surface
        Dim FromStream As GraphicsStream
        Dim LoadingBm As Bitmap
        Surface = device.GetBackBuffer(0, 0, BackBufferType.Mono)
        FromStream = SurfaceLoader.SaveToStream(ImageFileFormat.Bmp, Surface, New Rectangle(LocationX, LocationY, 1, 1))
        LoadingBm = New Bitmap(FromStream)
        FromStream.Dispose()
        Surface.Dispose()
        Dim pixel As Color = LoadingBm.GetPixel(0, 0)
        LoadingBm.Dispose()
        Return pixel
    End Function

    ''' <summary>
    ''' Indexed by TextureEnum and filled by SetupTextures, which InitDX does not call in graph
    ''' mode.
    ''' </summary>
    Public textures As TextureWithScale()
    Public GridBitmap As Bitmap

    Private Sub SetupTextures()
        ' 41 slots, 0 to 40. Several entries load the same resource (Masonry and Concrete both use
        ' tex_concrete), and each still gets its own Texture object. Textures in the managed pool
        ' are restored by Direct3D after a device reset, so RecoverDevice does not rebuild them.
        textures = New TextureWithScale(TextureEnum.NumOfTextures - 1) {}

        textures(TextureEnum.Concrete) = New TextureWithScale(Texture.FromBitmap(device, My.Resources.tex_concrete, Usage.None, Pool.Managed), 50, 100, 0, 0, False)
        textures(TextureEnum.ConcreteFRP_L) = New TextureWithScale(Texture.FromBitmap(device, My.Resources.tex_concrete_frp_L, Usage.None, Pool.Managed), 50, 100, 0, 0, False)
        textures(TextureEnum.ConcreteFRP_T) = New TextureWithScale(Texture.FromBitmap(device, My.Resources.tex_concrete_frp_T, Usage.None, Pool.Managed), 50, 100, 0, 0, False)
        textures(TextureEnum.ConcreteCAM) = New TextureWithScale(Texture.FromBitmap(device, My.Resources.tex_concrete_CAM, Usage.None, Pool.Managed), 50, 100, 0, 0, False)
        textures(TextureEnum.ConcreteCAL) = New TextureWithScale(Texture.FromBitmap(device, My.Resources.tex_concrete_CALAS, Usage.None, Pool.Managed), 50, 100, 0, 0, False)
        textures(TextureEnum.Steel) = New TextureWithScale(Texture.FromBitmap(device, My.Resources.tex_steel, Usage.None, Pool.Managed), 50, 100, 0, 0, False)
        textures(TextureEnum.Wood) = New TextureWithScale(Texture.FromBitmap(device, My.Resources.tex_wood, Usage.None, Pool.Managed), 80, 120, 0, 0, False)
        textures(TextureEnum.Masonry) = New TextureWithScale(Texture.FromBitmap(device, My.Resources.tex_concrete, Usage.None, Pool.Managed), 50, 100, 0, 0, False)
        textures(TextureEnum.NotStructuralFloor) = New TextureWithScale(Texture.FromBitmap(device, My.Resources.tex_steel, Usage.None, Pool.Managed), 50, 100, 0, 0, False)
        textures(TextureEnum.GroundSurface) = New TextureWithScale(Texture.FromBitmap(device, My.Resources.grass, Usage.None, Pool.Managed), 600, 600, 0, 0, False)
        textures(TextureEnum.GroundDeep) = New TextureWithScale(Texture.FromBitmap(device, My.Resources.dried_mud, Usage.None, Pool.Managed), 200, 200, 0, 0, False)
        textures(TextureEnum.SubFoundation) = New TextureWithScale(Texture.FromBitmap(device, My.Resources.tex_subfoundation, Usage.None, Pool.Managed), 600, 600, 0, 0, False)
        textures(TextureEnum.SideMasonry) = New TextureWithScale(Texture.FromBitmap(device, My.Resources.tex_sidemasonry, Usage.None, Pool.Managed), 100, 100, 0, 0, False)
        textures(TextureEnum.Trace) = New TextureWithScale(Texture.FromBitmap(device, My.Resources.tex_steel, Usage.None, Pool.Managed), 80, 120, 0, 0, False)
        textures(TextureEnum.TieKey) = New TextureWithScale(Texture.FromBitmap(device, My.Resources.tex_steel, Usage.None, Pool.Managed), 50, 100, 0, 0, False)


        ' The grid bitmap is also kept in GridBitmap after upload. The two procedural bitmaps come
        ' from CreateGridBitmap and CreateRigidFoundationBitmap.
        GridBitmap = CreateGridBitmap()
        textures(TextureEnum.Grid) = New TextureWithScale(Texture.FromBitmap(device, GridBitmap, Usage.None, Pool.Managed), 100, 100, 0, 0, False)
        textures(TextureEnum.RigidFoundation) = New TextureWithScale(Texture.FromBitmap(device, CreateRigidFoundationBitmap, Usage.None, Pool.Managed), 100, 100, 0, 0, False)
        textures(TextureEnum.dalteren) = New TextureWithScale(Texture.FromBitmap(device, My.Resources.tex_dalteren, Usage.None, Pool.Managed), 100, 100, 0, 0, False)
        textures(TextureEnum.drape) = New TextureWithScale(Texture.FromBitmap(device, My.Resources.tex_drape, Usage.None, Pool.Managed), 100, 100, 0, 0, False)
        textures(TextureEnum.MasonrySteel) = New TextureWithScale(Texture.FromBitmap(device, My.Resources.tex_masonrysteel, Usage.None, Pool.Managed), 100, 100, 0, 0, False)
        textures(TextureEnum.Armox) = New TextureWithScale(Texture.FromBitmap(device, My.Resources.tex_armox, Usage.None, Pool.Managed), 100, 100, 0, 0, False)
        textures(TextureEnum.CLT) = New TextureWithScale(Texture.FromBitmap(device, My.Resources.tex_Legno3_r, Usage.None, Pool.Managed), 100, 100, 0, 0, False)
        textures(TextureEnum.dalterenMask) = New TextureWithScale(Texture.FromBitmap(device, My.Resources.tex_dalteren_mask, Usage.None, Pool.Managed), 100, 100, 0, 0, False)
        textures(TextureEnum.drapeMask) = New TextureWithScale(Texture.FromBitmap(device, My.Resources.tex_drape_mask, Usage.None, Pool.Managed), 100, 100, 0, 0, False)
        textures(TextureEnum.MasonrySteelMask) = New TextureWithScale(Texture.FromBitmap(device, My.Resources.tex_drape_mask, Usage.None, Pool.Managed), 100, 100, 0, 0, False)
        textures(TextureEnum.ArmoxMask) = New TextureWithScale(Texture.FromBitmap(device, My.Resources.tex_drape_mask, Usage.None, Pool.Managed), 100, 100, 0, 0, False)
        ' Hatching is uploaded from a newly generated rigid-foundation bitmap, so it shows the
        ' same pattern as RigidFoundation.
        textures(TextureEnum.Hatching) = New TextureWithScale(Texture.FromBitmap(device, CreateRigidFoundationBitmap, Usage.None, Pool.Managed), 100, 100, 0, 0, False)
        textures(TextureEnum.Lawn) = New TextureWithScale(Texture.FromBitmap(device, My.Resources.grass, Usage.None, Pool.Managed), 600, 600, 0, 0, False)
        textures(TextureEnum.Earth) = New TextureWithScale(Texture.FromBitmap(device, My.Resources.dried_mud, Usage.None, Pool.Managed), 200, 200, 0, 0, False)
        textures(TextureEnum.Asphalt) = New TextureWithScale(Texture.FromBitmap(device, My.Resources.tex_concrete, Usage.None, Pool.Managed), 200, 200, 0, 0, False)
        textures(TextureEnum.Soil) = New TextureWithScale(Texture.FromBitmap(device, My.Resources.tex_subfoundation, Usage.None, Pool.Managed), 600, 600, 0, 0, False)
        textures(TextureEnum.ReinforceMasonryLong) = New TextureWithScale(Texture.FromBitmap(device, My.Resources.tex_masonrysteel, Usage.None, Pool.Managed), 100, 100, 0, 0, False)
        textures(TextureEnum.ReinforceMasonryTrasv) = New TextureWithScale(Texture.FromBitmap(device, My.Resources.tex_masonrysteel, Usage.None, Pool.Managed), 100, 100, 0, 0, False)
        textures(TextureEnum.ReinforceSteelLong) = New TextureWithScale(Texture.FromBitmap(device, My.Resources.tex_steel, Usage.None, Pool.Managed), 50, 100, 0, 0, False)
        textures(TextureEnum.ReinforceSteelTrasv) = New TextureWithScale(Texture.FromBitmap(device, My.Resources.tex_steel, Usage.None, Pool.Managed), 100, 50, 0, 0, False)
        textures(TextureEnum.ReinforceSteelMeshLong) = New TextureWithScale(Texture.FromBitmap(device, My.Resources.tex_armox, Usage.None, Pool.Managed), 100, 100, 0, 0, False)
        textures(TextureEnum.ReinforceSteelMeshTrasv) = New TextureWithScale(Texture.FromBitmap(device, My.Resources.tex_armox, Usage.None, Pool.Managed), 100, 100, 0, 0, False)
        textures(TextureEnum.TransparentForAlpha) = New TextureWithScale(Texture.FromBitmap(device, My.Resources.tex_drape_mask, Usage.None, Pool.Managed), 100, 100, 0, 0, False)
        textures(TextureEnum.carbon) = New TextureWithScale(Texture.FromBitmap(device, My.Resources.tex_concrete_frp_L, Usage.None, Pool.Managed), 50, 100, 0, 0, False)
        textures(TextureEnum.carbon2) = New TextureWithScale(Texture.FromBitmap(device, My.Resources.tex_concrete_frp_T, Usage.None, Pool.Managed), 50, 100, 0, 0, False)
        textures(TextureEnum.wood_core) = New TextureWithScale(Texture.FromBitmap(device, My.Resources.tex_wood, Usage.None, Pool.Managed), 80, 120, 0, 0, False)

    End Sub


    ''' <summary>
    ''' Draws a 100 by 100 tile on a LightSalmon background scaled by 1.6, with thin lines every 10
    ''' pixels and a darker centre line at 50. The 2-pixel border lines are tinted too: the vertical
    ''' pair has its blue doubled and the horizontal pair its green doubled, all through
    ''' UtilDrawing.MultiplyColor.
    ''' </summary>
    Private Function CreateGridBitmap() As Bitmap
        Dim ris As Bitmap = New Bitmap(100, 100)
        Dim colChar = Color.LightSalmon
        Dim bac As Color = UtilDrawing.MultiplyColor(colChar, 1.6, UtilDrawing.ColorComponent.RGB)
        Dim bac1 As Color = UtilDrawing.MultiplyColor(bac, 0.9, UtilDrawing.ColorComponent.RGB)
        Dim bac2 As Color = UtilDrawing.MultiplyColor(bac, 0.8, UtilDrawing.ColorComponent.RGB)
        Dim bac3 As Color = UtilDrawing.MultiplyColor(bac, 0.7, UtilDrawing.ColorComponent.RGB)
        bac3 = UtilDrawing.MultiplyColor(bac3, 2, UtilDrawing.ColorComponent.G)
        Dim bac4 As Color = UtilDrawing.MultiplyColor(bac, 0.7, UtilDrawing.ColorComponent.RGB)
        bac4 = UtilDrawing.MultiplyColor(bac4, 2, UtilDrawing.ColorComponent.B)
        Dim pen1 As New Pen(bac1, 1)
        Dim pen2 As New Pen(bac2, 1)
        Dim pen3 As New Pen(bac3, 2)
        Dim pen4 As New Pen(bac4, 2)
        Using g As Graphics = Graphics.FromImage(ris)
            g.Clear(bac)
            Dim i As Single = 0
            ' Loop Until tests after drawing, so i takes the values 0, 10, and so on up to 100:
            ' eleven lines in each direction.
            Do
                g.DrawLine(pen1, i, 0, i, 100)
                g.DrawLine(pen1, 0, i, 100, i)
                i += 10
            Loop Until i > 100
            i = 0
            g.DrawLine(pen4, i, 0, i, 100)
            g.DrawLine(pen3, 0, i, 100, i)
            i = 50
            g.DrawLine(pen2, i, 0, i, 100)
            g.DrawLine(pen2, 0, i, 100, i)
            i = 100
            g.DrawLine(pen4, i, 0, i, 100)
            g.DrawLine(pen3, 0, i, 100, i)
        End Using
        ' The pens are disposed after the Graphics object is released. The bitmap itself is
        ' returned to the caller.
        pen1.Dispose()
        pen2.Dispose()
        pen3.Dispose()
        pen4.Dispose()
        Return ris
    End Function
    ''' <summary>
    ''' The mesh builders call this after a Direct3DX exception. The work is done in the Overridable
    ''' RecoverDevice.
    ''' </summary>
    Public Sub DeviceIsLost()
        RecoverDevice()
    End Sub

    Protected frm_ As System.Windows.Forms.Form
    ''' <summary>
    ''' Backing field of MyPictureBox. InitDX sets it to the render control.
    ''' </summary>
    Public PictureBox_ As System.Windows.Forms.Control
    Public DXPassiveMode As Boolean
    Public Purpose As PurposeEnum
    Public QuitNoAsk As Boolean

    ''' <summary>
    ''' Nothing until InitDX succeeds. Most draw methods use it without checking, while the Setup
    ''' mesh methods test it first.
    ''' </summary>
    Public device As Device

    Public Parent As Control
    ''' <summary>
    ''' Indexed by MaterialEnum and filled by SetupMaterials.
    ''' </summary>
    Public materials As Material()

    Public PlasticHinge As Direct3D.Mesh
    Public CrackedSection As Direct3D.Mesh
    Public Attachframe As Direct3D.Mesh
    ''' <summary>
    ''' Two entries, indexes 0 and 1, filled by SetupAxialCrackedSection.
    ''' </summary>
    Public AxialCrackedSection(1) As Direct3D.Mesh

    ''' <summary>
    ''' font to be used to draw text
    ''' </summary>
    Protected standardFont As Direct3D.Font
    Protected axisFont As Direct3D.Font
    Public zNear As Double
    Public zFar As Double
    Protected i As Integer
    Protected Fill As Boolean
    ''' <summary>
    ''' Set to True by CameraRender when building the projection fails. Cleared at the end of InitDX
    ''' and after a successful Reset.
    ''' </summary>
    Protected deviceLost As Boolean
    Protected present As PresentParameters
    ''' <summary>
    ''' Direct3D line drawer for screen-space polylines such as drawScreenCircle. InitDX sets its
    ''' width to 1.
    ''' </summary>
    Protected Line As Line
    Public EnableOverallAlpha As Boolean
    Public OverallAlpha As Integer
    Public MouseMgr As MouseModeManager
    Public Camera As Camera
    Public FromCaptured As Boolean

    ''' <summary>
    ''' recovers the device on lost condition
    ''' </summary>
    Protected Overridable Sub RecoverDevice()
        ' Does nothing when QuitNoAsk is set. TestCooperativeLevel throws DeviceLostException
        ' while the device cannot be reset yet, which is only logged. It throws
        ' DeviceNotResetException once a reset is possible, and only then is Reset called with the
        ' stored present parameters and deviceLost cleared. When no exception is thrown, nothing
        ' changes.
        If QuitNoAsk = False Then
            Try
                device.TestCooperativeLevel()
            Catch e As DeviceLostException
                ' The device has been lost but cannot be reset at this time. 
                'So wait until it can be reset.
                Logger.Log(e, "", DebugLevel.Error, False)
            Catch e As DeviceNotResetException
                ' The device has been lost but can be reset at this point.

                Try
                    device.Reset(New PresentParameters() {present})
                    deviceLost = False
                Catch ex As DeviceLostException
                    ' Log error
                    Logger.Log(ex, "", DebugLevel.Error, False)
                End Try
            End Try
        End If

    End Sub

    ''' <summary>
    ''' draw text
    ''' </summary>
    ''' <param name="s">the string</param>
    Public Sub DrawTitleText(s As String)
    End Sub

    ''' <summary>
    ''' draw the given string, at x,y,z coordinates
    ''' </summary>
    ''' <param name="s"></param>
    ''' <param name="x"></param>
    ''' <param name="y"></param>
    ''' <param name="z"></param>
    Public Overridable Sub DrawText(s As String, x As Single, y As Single, z As Single, Optional Basket As Boolean = False, Optional ForCapturedNodeToCheck As Boolean = False)
    End Sub

    ''' <summary>
    ''' setup the standard font
    ''' </summary>
    Public Sub SetupFonts()
        ' Two Direct3D fonts on the device: 20 point for general text and 10 point for axis
        ' labels. InitDX creates both.
        standardFont = New Direct3D.Font(device, New System.Drawing.Font("Segoe UI", 20, FontStyle.Regular, GraphicsUnit.Point, 0))
        axisFont = New Direct3D.Font(device, New System.Drawing.Font("Segoe UI", 10, FontStyle.Regular, GraphicsUnit.Point, 0))
    End Sub

    ''' <summary>
    ''' to recover the color of a given material, useful on title drawing
    ''' </summary>
    Public Function GetAxisColor(mat As MaterialEnum) As Color
        ' Returns plain colors for the four axis materials and black for every other value. The
        ' axis materials themselves hold darker, halved ambient tints, so these colors are not
        ' read from materials.
        Select Case mat
            Case MaterialEnum.RedAxis
                Return Color.Red

            Case MaterialEnum.GreenAxis
                Return Color.Green

            Case MaterialEnum.BlueAxis
                Return Color.Blue

            Case MaterialEnum.BackAxis
                Return Color.Gray

            Case Else
                Return Color.Black
        End Select

    End Function

    ''' <summary>
    ''' Draws a 200 by 200 SaddleBrown tile with 3-pixel lines at 45 degrees. i runs from -200 to
    ''' 200 in steps of 50 (w / 4), giving nine lines from (i, 0) to (i + 200, 200). Starting left
    ''' of the bitmap lets the lines also cover its lower-left part.
    ''' </summary>
    Private Function CreateRigidFoundationBitmap() As Bitmap
        Dim w As Integer = 200
        Dim bmp As New Bitmap(w, w)
        Dim backColor = Color.SaddleBrown
        ' Cloned so that setting Width does not change the shared Pens.BlanchedAlmond.
        Dim c As Pen = Pens.BlanchedAlmond.Clone
        c.Width = 3
        Using g As Graphics = Graphics.FromImage(bmp)
            g.Clear(backColor)
            Dim i As Integer
            For i = -w To w Step w / 4
                g.DrawLine(c, i, 0, i + w, w)
            Next
        End Using
        Return bmp
    End Function


    Public Shared Function GetLineColor(c As Color) As LineColor
        ' Select Case compares using Color equality, which also compares the color's name. So
        ' Color.FromArgb(255, 255, 0, 0) falls to Case Else and becomes Gray rather than Red, as
        ' does every other unmatched color.
        Select Case c
            Case Color.Red
                Return LineColor.Red
            Case Color.Gray
                Return LineColor.Gray
            Case Color.Brown
                Return LineColor.Brown
            Case Color.DarkGray
                Return LineColor.DarkGray
            Case Color.Green
                Return LineColor.Green
            Case Color.Blue
                Return LineColor.Blue
            Case Color.Yellow
                Return LineColor.Yellow
            Case Color.Magenta
                Return LineColor.Magenta
            Case Else
                Return LineColor.Gray
        End Select
    End Function

    Public Shared Function GetLineMaterial(linecolor As LineColor) As MaterialEnum
        ' Every LineColor value has a case. Green maps to DarkGreenLine, and the other seven map
        ' to the line material of the same color name.
        Select Case linecolor
            Case LineColor.Red
                Return MaterialEnum.RedLine
            Case LineColor.Gray
                Return MaterialEnum.GrayLine
            Case LineColor.Brown
                Return MaterialEnum.BrownLine
            Case LineColor.DarkGray
                Return MaterialEnum.DarkGrayLine
            Case LineColor.Green
                Return MaterialEnum.DarkGreenLine
            Case LineColor.Blue
                Return MaterialEnum.BlueLine
            Case LineColor.Yellow
                Return MaterialEnum.YellowLine
            Case LineColor.Magenta
                Return MaterialEnum.MagentaLine
        End Select

    End Function
    Public Overridable Sub CameraRender(Optional Part As Integer = Nothing, Optional FixedTarget As Boolean = False)
        ' Builds an orthographic right-handed projection whose width and height in world units are
        ' the client size divided by the zoom. Example: an 800 by 600 client area at ZoomFactor 2
        ' shows 400 by 300 units between Camera.ZNear and Camera.ZFar.
        Dim Dimensions As System.Drawing.Size = Parent.ClientSize
        Try
            device.Transform.Projection = Matrix.OrthoRH(Dimensions.Width / Camera.ZoomFactor, Dimensions.Height / Camera.ZoomFactor, Camera.ZNear, Camera.ZFar)
        Catch ex As Exception
            ' On failure the device is marked lost and DrawScene is called, which is empty in this
            ' class. Execution then continues with the view setup below.
            Logger.Log(ex, "", DebugLevel.Error, False)
            deviceLost = True
            DrawScene()
        End Try

        ' The view is built from Camera.Position, ViewPoint and UpVector as they stand after
        ' PreRender has run with FixedTarget.
        Camera.PreRender(FixedTarget)
        device.Transform.View = Matrix.LookAtRH(New Vector3(Camera.Position.x, Camera.Position.y, Camera.Position.z),
                                                New Vector3(Camera.ViewPoint.x, Camera.ViewPoint.y, Camera.ViewPoint.z),
                                                New Vector3(Camera.UpVector.x, Camera.UpVector.y, Camera.UpVector.z))
        device.Transform.Projection.Scale(Camera.ZoomFactor, Camera.ZoomFactor, Camera.ZoomFactor)
    End Sub
    ''' <summary>
    ''' Empty in this class. CameraRender calls it after a projection failure.
    ''' </summary>
    Public Overridable Sub DrawScene()
    End Sub

#End Region

End Class
