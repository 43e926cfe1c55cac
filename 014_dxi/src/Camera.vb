' Models a viewing camera as a position, a view point and a frame of view, right and up vectors,
' plus projection limits and a zoom factor, with moves, rotations and preset views. Animated
' transitions use two spare cameras. PrepareToMove copies the camera into both and sets
' MovingCamera, so setters called meanwhile are redirected to the target copy. MoveNow restarts
' the shared timer, and each DoStep blends from start to target until the camera takes the
' target's state and raises CameraArrived. PreRender keeps ViewPoint and Position consistent after
' changes, and Serialize and inSerialize store a camera as tagged records.
Imports BaseLyr
Imports BaseLyr.Vector3F
Imports BaseLyr.UtilBase
Imports BaseLyr.FileUtilities
Imports BaseLyr.BinRead
Imports System.Windows.Forms
Public Class Camera
    ''' <summary>
    ''' Record tags for Serialize and inSerialize; each value is written after its tag, and
    ''' inSerialize rejects any tag it does not list, so renumbering one would stop files written
    ''' earlier from loading.
    ''' </summary>
    Const BFILE_FPS As Byte = 1
    Const BFILE_MCDURATION As Byte = 2
    Const BFILE_VIEWDIR As Byte = 3
    Const BFILE_RIGHTVECTOR As Byte = 4
    Const BFILE_UPVECTOR As Byte = 5
    Const BFILE_POSITION As Byte = 6
    Const BFILE_VIEWPOINT As Byte = 7
    Const BFILE_COORDINATEW As Byte = 8
    Const BFILE_NAME As Byte = 9
    Const BFILE_DESCRIPTION As Byte = 10

    Const BFILE_INCLUDEINREPORT As Byte = 11
    Const BFILE_INCLUDEINANIMATEDSEQ As Byte = 12

    ''' <summary>
    ''' Names for SetStandard's preset index. SetStandard has no preset for 0, so Dall_alto keeps the
    ''' current direction and only recomputes ViewPoint and the zoom.
    ''' </summary>
    Public Enum StandardCameraView
        Dall_alto = 0
    End Enum

    Public Const PI As Single = 3.1415927
    ''' <summary>
    ''' Turns the degree angles taken by RotateX, RotateY and RotateZ into radians, e.g. 90 degrees
    ''' gives about 1.5708.
    ''' </summary>
    Public Const PIdiv180 As Single = PI / 180.0F

    ''' <summary>
    ''' FPS and MCDuration matter only through SetNFrames, which turns their product into the
    ''' transition frame count.
    ''' </summary>
    Public FPS As Single = 4 ' frames per second
    Public MCDuration As Single = 1.5  ' Multiframe render total length (in seconds)

    Public Name As String
    Public Description As String
    Public IncludeInReport As Boolean
    Public IncludeInAnimatedSequence As Boolean
    Public ViewDir As Vector3F
    Public RightVector As Vector3F
    Public UpVector As Vector3F
    Public Position As Vector3F
    Public ViewPoint As Vector3F
    Public CoordinateW As Single
    ''' <summary>
    ''' ZoomFactor is multiplied by Zoom, set by SetZoomFactor and blended linearly during
    ''' transitions; Serialize does not write it.
    ''' </summary>
    Public ZoomFactor As Single
    ''' <summary>
    ''' ClippingFactor is copied by CopyFrom but neither blended by DoStep nor serialized.
    ''' </summary>
    Public ClippingFactor As Single

    ''' <summary>
    ''' Projection box and depth range; the constructor sets plus or minus 5000 and 1 to 100, and
    ''' DoStep blends each one linearly.
    ''' </summary>
    Public Left, Right, Bottom, Top, ZNear, ZFar As Single
    ''' <summary>
    ''' True only between PrepareToMove and MoveNow; while set, most setters forward their call to
    ''' TargetCamera instead of changing this camera.
    ''' </summary>
    Public MovingCamera As Boolean

    ''' <summary>
    ''' Both spares are built without spares of their own, so PrepareToMove, SetTarget and forwarded
    ''' setters need a camera constructed with SpareCameras True.
    ''' </summary>
    Protected TargetCamera As Camera 'target camera used during transition
    Protected StartingCamera As Camera 'starting camera used during transition
    Protected CurrentTimer As Timer
    ''' <summary>
    ''' NFrames is kept between 1 and 8 by SetNFrames; CurrentFrame counts DoStep calls since
    ''' MoveNow.
    ''' </summary>
    Protected NFrames As Integer

    Protected CurrentFrame As Integer

    Public Context As Control
    Public CameraSettings As CameraSettings

    ''' <summary>
    ''' Raised by DoStep once the camera has taken the target's state.
    ''' </summary>
    Public Event CameraArrived()

    Sub New(context_ As Control,
            timer_ As Timer,
            camera_settings As CameraSettings,
            Optional SpareCameras As Boolean = True)
        ' Context, timer and settings must be set before ctor runs, because CreateSpareCameras
        ' hands them on to the spare cameras.
        CurrentTimer = timer_
        Me.CameraSettings = camera_settings
        Context = context_
        ctor(SpareCameras)
    End Sub

    ''' <summary>
    ''' The new camera gets no spare cameras; CopyFrom then takes the other camera's geometry,
    ''' context and timer, the name and description come from the arguments, and FPS and MCDuration
    ''' stay at their defaults.
    ''' </summary>
    Sub New(other As Camera, Optional name As String = "", Optional descr As String = "")
        ctor(False)
        CopyFrom(other)
        SetName(name)
        Description = descr
    End Sub

    Protected Sub ctor(Optional SpareCameras As Boolean = True)
        Name = ""
        Description = ""
        IncludeInReport = False
        IncludeInAnimatedSequence = False
        MovingCamera = False
        Position = New Vector3F(0, 0, 1)
        ViewDir = New Vector3F(0, 0, -1)
        RightVector = New Vector3F(1, 0, 0)
        UpVector = New Vector3F(0, 1, 0)
        CoordinateW = 1
        ZoomFactor = 1
        Left = -5000 : Right = +5000 : Bottom = -5000 : Top = +5000
        ZNear = 1
        ZFar = 100
        ViewPoint = New Vector3F(0, 0, 0)
        ' With the default FPS 4 and MCDuration 1.5 this gives NFrames = 6.
        SetNFrames()
        ' Creo due camere per gestire le transizioni tra una camera e l'altra durante 
        ' il movimento
        If SpareCameras Then
            CreateSpareCameras()
        End If
        ' Derives ViewPoint from the default Position and ViewDir; (0,0,1) plus (0,0,-1) leaves it
        ' at the origin.
        PreRender()
    End Sub


    ' Temp camera required for managing transitions between one camera and the other
    Protected Overridable Sub CreateSpareCameras()
        ' The spares are built with SpareCameras False so creating them does not recurse; they
        ' share this camera's control, timer and settings.
        StartingCamera = New Camera(Context, CurrentTimer, Me.CameraSettings, False)
        TargetCamera = New Camera(Context, CurrentTimer, Me.CameraSettings, False)
    End Sub

    Public Sub SetNFrames()
        ' CInt rounds ties to the even integer, so 0.625 s at 4 FPS (2.5) gives 2 frames; the
        ' result is then clamped, e.g. 3 s at 30 FPS gives 90, cut to 8.
        NFrames = CInt(MCDuration * FPS)
        If NFrames < 1 Then NFrames = 1
        If NFrames > 8 Then NFrames = 8
    End Sub

    Public Overridable Sub CopyFrom(other As Camera)
        Context = other.Context
        CurrentTimer = other.CurrentTimer
        ' Vectors are filled through Assign rather than by replacing the fields, so each camera
        ' keeps its own vector objects; Name, Description, FPS, MCDuration and the report flags
        ' are not copied.
        ViewDir.Assign(other.ViewDir)
        RightVector.Assign(other.RightVector)
        UpVector.Assign(other.UpVector)
        Position.Assign(other.Position)
        ViewPoint.Assign(other.ViewPoint)
        CoordinateW = other.CoordinateW
        ZoomFactor = other.ZoomFactor
        Left = other.Left : Right = other.Right : Bottom = other.Bottom : Top = other.Top
        ZNear = other.ZNear
        ZFar = other.ZFar
        ClippingFactor = other.ClippingFactor
        ' A copy never starts in the redirecting state, even when taken from a camera that is in
        ' it.
        MovingCamera = False
    End Sub

    Public Sub SetLimits(l As Single,
                         r As Single,
                         b As Single,
                         t As Single,
                         near As Single,
                         far As Single)
        ' During a transition the new limits go to TargetCamera, so DoStep blends towards them.
        If MovingCamera Then
            TargetCamera.SetLimits(l, r, b, t, near, far)
        Else
            Left = l
            Right = r
            Bottom = b
            Top = t
            ZNear = near
            ZFar = far
        End If
    End Sub


    Public Sub SetZoomFactor(zf As Single)
        If MovingCamera Then
            TargetCamera.SetZoomFactor(zf)
        Else
            ZoomFactor = zf
        End If
    End Sub

    Public Sub SetName(n As String)
        Name = n
    End Sub


    Public Sub Move(direction As Vector3F)
        ' Translates without turning, so ViewPoint stays where it was until PreRender is called.
        Position.Sum(direction)
    End Sub

    ''' <summary>
    ''' MoveForward, StrafeRight and MoveUpward shift Position along the camera's own axes, scaled
    ''' by distance, and leave ViewPoint unchanged.
    ''' </summary>
    Public Sub MoveForward(distance As Single)
        Dim v As New Vector3F(ViewDir)
        v.Multiply(distance)
        Position.Sum(v)
    End Sub

    Public Sub StrafeRight(distance As Single)
        Dim v As New Vector3F(RightVector)
        v.Multiply(distance)
        Position.Sum(v)
    End Sub


    Public Sub MoveUpward(distance As Single)
        Dim v As New Vector3F(UpVector)
        v.Multiply(distance)
        Position.Sum(v)
    End Sub

    ''' <summary>
    ''' Orbits sideways: after the position shifts along RightVector, ViewDir is recomputed from
    ''' Position towards ViewPoint and normalized, and RightVector is rebuilt from it and UpVector,
    ''' so the camera keeps aiming at the same point.
    ''' </summary>
    Public Sub LookRight(distance As Single)
        Dim v As New Vector3F(RightVector)
        v.Multiply(distance)
        Position.Sum(v)
        ViewDir.Subtr(ViewPoint, Position)
        ViewDir.Normalize()
        RightVector.Assign(RightHandTriad(ViewDir, UpVector))
    End Sub


    ''' <summary>
    ''' Turns the frame about an axis given in screen terms, keeping ViewPoint fixed and moving
    ''' Position around it; Center is not read.
    ''' </summary>
    Public Sub RotateAbout(ScreenAxis As Vector3F,
                           Center As Vector3F,
                           Angle As Single)
        Dim orizzonte As New Vector3F(0, 0, 0)
        Dim V As New Vector3F(ScreenAxis)
        ' Converts the screen axis into world space, using right, up and the reversed view
        ' direction as the screen's x, y and z.
        V.ConvertDispFrom(RightVector, UpVector, ViewDir.MultipliedBy(-1))
        ' An axis within 0.1 of the view direction counts as a roll: right and up turn and ViewDir
        ' is rebuilt from them; any other axis turns ViewDir, after which UpVector is set to world
        ' +Z and RightVector is rebuilt.
        If V.IsParallel(ViewDir, 0.1F) Then
            RightVector.RotateAbout(orizzonte, V, Angle)
            UpVector.RotateAbout(orizzonte, V, Angle)
            ViewDir.Assign(RightHandTriad(UpVector, RightVector))
        Else
            ViewDir.RotateAbout(orizzonte, V, Angle)
            UpVector.RotateAbout(orizzonte, V, Angle)
            UpVector.x = 0
            UpVector.y = 0
            UpVector.z = 1
            RightVector.Assign(RightHandTriad(ViewDir, UpVector))
        End If
        ' Places Position back from the unchanged ViewPoint along the new ViewDir.
        Position.Subtr(ViewPoint, ViewDir)
    End Sub


    ''' <summary>
    ''' RotateX turns ViewDir and UpVector about RightVector, and RotateY turns ViewDir and
    ''' RightVector about UpVector; Angle is in degrees and the rotation axis itself is left as it
    ''' is.
    ''' </summary>
    Public Sub RotateX(Angle As Single)
        If MovingCamera Then
            TargetCamera.RotateX(Angle)
            Exit Sub
        End If
        ViewDir.RotateAbout(New Vector3F(0, 0, 0), RightVector, Angle * PIdiv180)
        UpVector.RotateAbout(New Vector3F(0, 0, 0), RightVector, Angle * PIdiv180)
    End Sub

    Public Sub RotateY(Angle As Single)
        If MovingCamera Then
            TargetCamera.RotateY(Angle)
            Exit Sub
        End If
        ViewDir.RotateAbout(New Vector3F(0, 0, 0), UpVector, Angle * PIdiv180)
        RightVector.RotateAbout(New Vector3F(0, 0, 0), UpVector, Angle * PIdiv180)
    End Sub


    Public Sub RotateZ(Angle As Single)
        If MovingCamera Then
            TargetCamera.RotateZ(Angle)
            Exit Sub
        End If
        ' Mixes cos(Angle) times RightVector with sin(Angle) times UpVector to tilt the right
        ' axis, then rebuilds UpVector from ViewDir and the new RightVector and flips its sign;
        ' ViewDir keeps its direction.
        RightVector.Multiply(CSng(Math.Cos(Angle * PIdiv180)))
        UpVector.Multiply(CSng(Math.Sin(Angle * PIdiv180)))
        RightVector.Sum(UpVector)
        ViewDir.Normalize()
        UpVector.CrossProduct(ViewDir, RightVector)
        UpVector.Multiply(-1)
    End Sub


    ''' <summary>
    ''' Moves the camera to (x, y, z) and recomputes ViewPoint from there before rolling.
    ''' </summary>
    Public Sub RotateZ(Angle As Single,
                        x As Single, y As Single, z As Single)
        If MovingCamera Then TargetCamera.RotateZ(Angle, x, y, z) : Exit Sub
        Dim p As New Vector3F(Position)
        Position.x = x : Position.y = y : Position.z = z
        PreRender()
        RotateZ(Angle)
    End Sub


    ''' <summary>
    ''' Loads a preset frame for index 1 to 5; any other index, StandardCameraView.Dall_alto
    ''' included, keeps the current frame, and in every case ViewPoint is recomputed and
    ''' zoom_all_nomoving is called.
    ''' </summary>
    Public Sub SetStandard(index As Integer)
        If MovingCamera Then TargetCamera.SetStandard(index) : Exit Sub
        Select Case index
            Case 1
                Position.Equal(New Vector3F(3000, 900, +100))
                ViewDir.Equal(New Vector3F(+0.8, +0.4, -0.5))
                RightVector.Equal(New Vector3F(+0.5, -0.9, +0.1))
                UpVector.Equal(New Vector3F(+0.4, +0.3, +0.9))
            Case 2
                Position.Equal(New Vector3F(+900, +3000, +100))
                ViewDir.Equal(New Vector3F(+0.4, +0.8, -0.5))
                RightVector.Equal(New Vector3F(-0.9, +0.5, +0.1))
                UpVector.Equal(New Vector3F(+0.3, +0.4, +0.9))
            Case 3
                Position.Equal(New Vector3F(+900, +3000, +100))
                ViewDir.Equal(New Vector3F(+0.4, +0.8, -0.5))
                RightVector.Equal(New Vector3F(-0.9, +0.5, +0.1))
                UpVector.Equal(New Vector3F(+0.3, +0.4, +0.9))
            Case 4
                Position.Equal(New Vector3F(+3000, +900, 100))
                ViewDir.Equal(New Vector3F(+0.8, +0.4, -0.5))
                RightVector.Equal(New Vector3F(+0.5, -0.9, +0.1))
                UpVector.Equal(New Vector3F(+0.4, +0.3, +0.9))
            Case 5
                Position.Equal(New Vector3F(+3000, +900, 100))
                ViewDir.Equal(New Vector3F(-1, -1, -1))
                RightVector.Equal(New Vector3F(+0.5, -0.9, +0.1))
                UpVector.Equal(New Vector3F(+0.3, +0.3, +0.9))
        End Select
        PreRender()
        zoom_all_nomoving()
    End Sub


    ''' <summary>
    ''' SetXY, SetXZ, SetZX, SetYZ and SetZY place the camera one unit from the origin along an
    ''' axis, looking back at it, with fixed right and up axes; NoMoving True applies the view to
    ''' this camera even during a transition instead of forwarding it.
    ''' </summary>
    Public Sub SetXY(Optional NoMoving As Boolean = False) 'view from the top
        If (Not NoMoving) And MovingCamera Then TargetCamera.SetXY() : Exit Sub
        Position.Equal(New Vector3F(0, 0, 1))
        ViewDir.Equal(New Vector3F(0, 0, -1))
        RightVector.Equal(New Vector3F(1, 0, 0))
        UpVector.Equal(New Vector3F(0, 1, 0))
        PreRender()
    End Sub

    Public Sub SetXZ(Optional NoMoving As Boolean = False) 'view from above
        If (Not NoMoving) And MovingCamera Then TargetCamera.SetXZ() : Exit Sub
        Position.Equal(New Vector3F(0, -1, 0))
        ViewDir.Equal(New Vector3F(0, 1, 0))
        RightVector.Equal(New Vector3F(1, 0, 0))
        UpVector.Equal(New Vector3F(0, 0, 1))
        PreRender()
    End Sub


    Public Sub SetZX(Optional NoMoving As Boolean = False) 'view from above
        If (Not NoMoving) And MovingCamera Then TargetCamera.SetZX() : Exit Sub
        Position.Equal(New Vector3F(0, 1, 0))
        ViewDir.Equal(New Vector3F(0, -1, 0))
        RightVector.Equal(New Vector3F(0, 0, 1))
        UpVector.Equal(New Vector3F(1, 0, 0))
        PreRender()
    End Sub


    Public Sub SetYZ(Optional NoMoving As Boolean = False) 'view from top
        If (Not NoMoving) And MovingCamera Then TargetCamera.SetYZ() : Exit Sub
        Position.Equal(New Vector3F(1, 0, 0))
        ViewDir.Equal(New Vector3F(-1, 0, 0))
        RightVector.Equal(New Vector3F(0, 1, 0))
        UpVector.Equal(New Vector3F(0, 0, 1))
        PreRender()
    End Sub

    Public Sub SetZY(Optional NoMoving As Boolean = False) 'view from above
        If (Not NoMoving) And MovingCamera Then TargetCamera.SetZY() : Exit Sub
        Position.Equal(New Vector3F(-1, 0, 0))
        ViewDir.Equal(New Vector3F(1, 0, 0))
        RightVector.Equal(New Vector3F(0, 0, 1))
        UpVector.Equal(New Vector3F(0, 1, 0))
        PreRender()
    End Sub


    ''' <summary>
    ''' Must follow PrepareToMove, which overwrites TargetCamera with this camera; it gives DoStep
    ''' the state to blend towards.
    ''' </summary>
    Public Sub SetTarget(view As Camera)
        'effettua la transizione verso la vista descritta dall'oggetto View
        'imposta lo stato iniziale della vista
        TargetCamera.CopyFrom(view)
    End Sub

    ''' <summary>
    ''' Unlike SetZoomFactor, this scales this camera's zoom even during a transition; e.g. factor
    ''' 0.5 applied twice turns 1 into 0.25.
    ''' </summary>
    Public Sub [Zoom](factor As Single)
        ZoomFactor *= factor
    End Sub

    ''' <summary>
    ''' Reverses ViewDir and steps the position twice along it; from the default frame, Position
    ''' goes from (0,0,1) to (0,0,3), ViewDir becomes (0,0,1) and PreRender puts ViewPoint at
    ''' (0,0,4).
    ''' </summary>
    Public Sub Opposite()

        If MovingCamera Then
            TargetCamera.Opposite()
            Exit Sub
        End If
        ViewDir.Multiply(-1)
        Position.Sum(ViewDir)
        Position.Sum(ViewDir)
        PreRender()
    End Sub

    Public Sub SetPosition(p As Vector3F)
        If MovingCamera Then TargetCamera.SetPosition(p) : Exit Sub
        Position.Assign(p)
        PreRender()
    End Sub


    ''' <summary>
    ''' With FixedTarget, ViewPoint stays put and the position is derived backwards from it;
    ''' otherwise ViewPoint follows the position, so callers call this after changing Position or
    ''' ViewDir.
    ''' </summary>
    Public Sub PreRender(Optional FixedTarget As Boolean = False)
        'computes the coordinate of the new point target of the camera
        '(or the origin, if the supposed target is a reference point)
        'the computations is made on the basis of the point the camera
        'has to move to
        If FixedTarget Then
            Position.Subtr(ViewPoint, ViewDir)
        Else
            ViewPoint.Sum(Position, ViewDir)
        End If
    End Sub


    Public Sub PrepareToMove()
        'blocca la renderizzazione e prepara la transizione
        'prepara la prima vista
        MovingCamera = True
        ' Both spares start equal to this camera, so redirected setters edit TargetCamera from the
        ' current state while StartingCamera keeps the start of the blend.
        StartingCamera.CopyFrom(Me)
        TargetCamera.CopyFrom(Me)
        ' The shared timer stays stopped until MoveNow restarts it.
        CurrentTimer.Stop()
        ' Registers this camera in the shared settings as the one in transition.
        Me.CameraSettings.CameraWhichIsMoving = Me
    End Sub

    ''' <summary>
    ''' Ends redirection and restarts the timer from frame 0; setters called after this act on this
    ''' camera directly.
    ''' </summary>
    Public Sub MoveNow()
        'inizia la transizione
        MovingCamera = False
        CurrentTimer.Start()
        CurrentFrame = 0
    End Sub


    Public Sub DoStep()
        'effettua un passo della transizione
        CurrentFrame += 1
        ' With NFrames 6, calls 1 to 4 blend with f = 1/6 to 4/6 and the fifth call copies the
        ' target; with NFrames 1 or 2 the first call jumps straight to the target.
        If CurrentFrame >= NFrames - 1 Then
            CurrentTimer.Stop()
            CopyFrom(TargetCamera)
            RaiseEvent CameraArrived()
        Else
            ' VB's / on two integers yields a floating value, so f is a true fraction; g and f sum
            ' to 1, giving a linear blend of each field from StartingCamera to TargetCamera.
            Dim f As Single = CurrentFrame / NFrames
            Dim g As Single = 1 - f
            ZoomFactor = g * StartingCamera.ZoomFactor + f * TargetCamera.ZoomFactor
            ViewDir.Interp(StartingCamera.ViewDir,
                           TargetCamera.ViewDir,
                           g,
                           f)
            RightVector.Interp(StartingCamera.RightVector,
                                   TargetCamera.RightVector,
                                   g,
                                   f)
            UpVector.Interp(StartingCamera.UpVector,
                               TargetCamera.UpVector,
                               g,
                               f)
            Position.Interp(StartingCamera.Position,
                            TargetCamera.Position,
                            g,
                            f)
            ViewPoint.Interp(StartingCamera.ViewPoint,
                                 TargetCamera.ViewPoint,
                                 g,
                                 f)
            CoordinateW = g * StartingCamera.CoordinateW + f * TargetCamera.CoordinateW
            Left = g * StartingCamera.Left + f * TargetCamera.Left
            Right = g * StartingCamera.Right + f * TargetCamera.Right
            Bottom = g * StartingCamera.Bottom + f * TargetCamera.Bottom
            Top = g * StartingCamera.Top + f * TargetCamera.Top
            ZNear = g * StartingCamera.ZNear + f * TargetCamera.ZNear
            ZFar = g * StartingCamera.ZFar + f * TargetCamera.ZFar
        End If
    End Sub

    ''' <summary>
    ''' Writes a bracketed group of tagged records; zoom, limits and ClippingFactor are not stored.
    ''' </summary>
    Public Sub Serialize(nfile As System.IO.FileStream)
        BDataFileBracketAdd(nfile)
        BinaryWrite(nfile, BFILE_NAME, Name)
        BinaryWrite(nfile, BFILE_DESCRIPTION, Description)
        BinaryWrite(nfile, BFILE_FPS, FPS)
        BinaryWrite(nfile, BFILE_MCDURATION, MCDuration)
        BinaryWrite(nfile, BFILE_VIEWDIR, ViewDir)
        BinaryWrite(nfile, BFILE_RIGHTVECTOR, RightVector)
        BinaryWrite(nfile, BFILE_UPVECTOR, UpVector)
        BinaryWrite(nfile, BFILE_POSITION, Position)
        BinaryWrite(nfile, BFILE_VIEWPOINT, ViewPoint)
        BinaryWrite(nfile, BFILE_COORDINATEW, CoordinateW)
        BinaryWrite(nfile, BFILE_INCLUDEINREPORT, IncludeInReport)
        BinaryWrite(nfile, BFILE_INCLUDEINANIMATEDSEQ, IncludeInAnimatedSequence)
        BDataFileBracketClose(nfile)
    End Sub

    ''' <summary>
    ''' Reads tagged records in any order until the closing bracket code; fields with no record keep
    ''' their current values, and an unknown tag raises error 200.
    ''' </summary>
    Public Sub inSerialize(nfile As System.IO.FileStream)
        Dim cd As Byte
        Dim HasDescription As Boolean = False
        BFileCheckAdd(nfile)
        While True
            cd = GetCode(nfile)
            Select Case cd
                Case BDATAFILE_BRACKET_CLOSE
                    GoTo EndOfBFileInCam
                Case BFILE_NAME
                    Name = BinRead.GetString(nfile, False)
                Case BFILE_DESCRIPTION
                    Description = BinRead.GetString(nfile, False)
                    HasDescription = True
                Case BFILE_FPS
                    FPS = GetSingle(nfile)
                Case BFILE_MCDURATION
                    MCDuration = GetSingle(nfile)
                Case BFILE_VIEWDIR
                    ViewDir.ReadFromFile(nfile)
                Case BFILE_RIGHTVECTOR
                    RightVector.ReadFromFile(nfile)
                Case BFILE_UPVECTOR
                    UpVector.ReadFromFile(nfile)
                Case BFILE_POSITION
                    Position.ReadFromFile(nfile)
                Case BFILE_VIEWPOINT
                    ViewPoint.ReadFromFile(nfile)
                Case BFILE_COORDINATEW
                    CoordinateW = GetSingle(nfile)
                Case BFILE_INCLUDEINREPORT
                    IncludeInReport = GetBoolean(nfile)
                Case BFILE_INCLUDEINANIMATEDSEQ
                    IncludeInAnimatedSequence = GetBoolean(nfile)
                Case Else
                    GoTo ErrInCamera
            End Select
        End While
EndOfBFileInCam:
        ' Reads one more code past the closing bracket before finishing.
        GetCode(nfile)
        ' A file with no description record gets the name as its description.
        If Not HasDescription Then Description = Name
        ' NFrames is recomputed because FPS and MCDuration may have changed.
        SetNFrames()
        Exit Sub
ErrInCamera:
        Error 200
    End Sub


    Public Overrides Function ToString() As String
        Return Name
    End Function


    ''' <summary>
    ''' Overridable hook that SetStandard calls after a preset; it does nothing in this class.
    ''' </summary>
    Public Overridable Sub zoom_all_nomoving()
    End Sub

    ''' <summary>
    ''' Neutral 3D view from the origin along (-1,1,-1); the direction is not normalized, so
    ''' PreRender puts ViewPoint one such step ahead.
    ''' </summary>
    Public Sub Set3D(Optional NoMoving As Boolean = False) 'view neutre
        If (Not NoMoving) And MovingCamera Then TargetCamera.Set3D(False) : Exit Sub
        Position.Equal(New Vector3F(0, 0, 0))
        ViewDir.Equal(New Vector3F(-1, 1, -1))
        RightVector.Equal(New Vector3F(+1, +1, 0))
        UpVector.Equal(New Vector3F(-0.5, +0.5, +1))
        PreRender()
    End Sub
End Class
