' Holds the Model's enumerations, its version, user and solver queries, and the ModelClipboard
' class, which copies material, thickness and frame-axis data from one element and pastes it onto
' others. The Model methods here read shared model state (UserInfo, CurrentVersList, SolverType,
' Elements.Walls); GetModelPatch relies on the class that GetModelRelease gives.
' UpdateDownloadElement links 3D-modelled frames to the edges of simple bodies they lie along.
' ModelClipboard keeps copied values in public fields, so a Copy call must come before the
' matching Paste call, and a paste only overwrites values that were actually copied.
Imports System.IO
Imports System.Windows.Forms

Imports BaseLyr
Imports Res3dm

Partial Public Class Model
    ''' <summary>
    ''' Returns True only for the serial numbers listed below, compared as exact strings; any other
    ''' serial gives False.
    ''' </summary>
    Public Function SkipMySetting() As Boolean
        If UserInfo.SerialNo = "000111" Or UserInfo.SerialNo = "000112" Or UserInfo.SerialNo = "000394" Then Return True
        If UserInfo.SerialNo = "000123" Or UserInfo.SerialNo = "000124" Then Return True
        If UserInfo.SerialNo = "000558" Then Return True
        If UserInfo.SerialNo = "000409" Or UserInfo.SerialNo = "000410" Then Return True
        Return False
    End Function



    Public Enum SolverTypeEnum
        x86
        x64
        ' Read by 001_3DMacroUI
        ExternalPlastic
    End Enum

    Public Enum ProjectOnType
        Model
        FaceA
        FaceB
    End Enum
    Public Enum OutOfPlaneNTC18Enum
        A = 1
        B = 2
        C = 0
    End Enum
    Public Enum OutOfPlaneSLVStrategyEnum
        Linear = 0
        NonLinear
    End Enum
    Public Enum OutOfPlaneT1Enum
        FromPushover = 0
        Assigned
        Estimated
    End Enum
    Public Enum AmmorsStrategyEnum
        Base = 0
        Advanced = 1
    End Enum
    Public Enum LoadsUnitsEnum
        ByModel = 0
        Newtons
        Kilograms
    End Enum
    Public Enum RSCollectionType
        [Global] = 0
        Plane
    End Enum
    Public Enum BuildingStructureType
        Masonry = 0
        Mixed
        ReinforcedConcrete
        ' Names the report (012) reads; nothing in this part sets them.
        Irregular
    End Enum

#Region "Plane Spec"
    Public Enum PlaneSpecType
        XY = 0
        YZ
        ZX
        YX
        ZY
        XZ
    End Enum

#End Region

#Region "PropertyBox"
    ''' <summary>
    ''' Groups run from 1 to 4, so MAXNUM equals both the last group value and the number of groups.
    ''' </summary>
    Public Enum PropertyBoxGroup As Integer
        Props = 1
        Notes
        Damping
        Extent
        MAXNUM = 4
    End Enum
    Public Enum PropertyBoxItem As Integer
        Id = 1
        Behaviour
        Comment
        Author
        Company
        VerticalDirection
        Units
    End Enum

    Public Enum PropertyBoxCommand As Integer
        SetDamping = 1
        UpdateExtent
        SetModel
        SetGeometry
    End Enum

#End Region
    Public Enum DampValidType
        Coefficients = 0
        Periods = 1
        All = 2
    End Enum
    ''' <summary>
    ''' Levels rise from 0, so a numeric comparison against a level orders them from no blocking up
    ''' to FreezeEditing.
    ''' </summary>
    Public Enum BlockLevels
        ''No Blocking
        None = 0
        ''Blocking if "Generated" Flag is True
        Generated = 1
        ''Blocking if "Results" Flag is True
        Results = 2
        ''Not ".Generated or .Results"
        FreezeEditing = 3
    End Enum
    ''' <summary>
    ''' Positive directions take 0 to 2 and negative ones 3 to 5 in the same X, Y, Z order, so value
    ''' Mod 3 gives the axis and values of 3 or more are negative; for example Yn = 4 gives axis 1,
    ''' as Yp = 1 does.
    ''' </summary>
    Public Enum DirectionType
        Xp = 0
        Yp = 1
        Zp = 2
        Xn = 3
        Yn = 4
        Zn = 5
    End Enum
    Public Enum ThirdPartyID
        Base = 0
        Geo = 1
    End Enum
    Public Enum BuildingPositioningType
        StandAlone = 0
        InAggregate = 1
    End Enum
    ''' <summary>
    ''' The NotUsed members hold their slots so that Rect3D stays at 2 and Quad3D at 4.
    ''' </summary>
    Public Enum BehaviourType
        InPlane = 0
        NotUsed1 = 1
        Rect3D = 2
        NotUsed3 = 3
        Quad3D = 4
    End Enum
    Public Enum PartialExecutionType
        Complete = 0
        Geometry = 1
    End Enum
    Public Enum SpringType
        Diagonal = 1
        Transv0 = 2
        TransvOut0 = 3
        Rotational = 4
        Sliding0 = 5
        SlidingOut0 = 6
        Transv1 = 7
        Sliding1 = 8
        SlidingOut1 = 9
        TransvOut1 = 10
        FrameAxial = 11
        FrameFlex1 = 12
        FrameFlex2 = 13
        ''' <summary>
        ''' This shares the value 13 with FrameFlex2, the highest spring type, so it counts the
        ''' types numbered 1 to 13 and is not a separate kind.
        ''' </summary>
        NumberOfSpringTypes = 13
        NotSpecified = 999
    End Enum
    Public Enum T1FoundEnum
        NotFound
        Found
        FoundSymmetrical
    End Enum
    Public Enum LoadDistributionType
        Joint = 0
        Uniform
    End Enum
    ''' <summary>
    ''' How a pushover set builds its shape (PushSet.PhiType): from user masses, from user values,
    ''' elastic, or from the modal results. Values below Elastic, and -1 (PhiTypeDefault, the
    ''' standard shape), take Gamma and mass from the point shape.
    ''' </summary>
    Public Enum PhiTypeEnum
        MassUser = 0
        User = 1
        Elastic = 2
        Modal = 3
    End Enum
    Public Enum DirEnum
        Any = -1
        X = 0
        Y
    End Enum


    ''' <summary>
    ''' Scans only the frames of the first wall that have Modeler3D set, and records each one on
    ''' every simple-body edge where both of its ends test as aligned (IsAlignedWith returns 1).
    ''' AddIfNotPresent keeps repeated calls from adding the same frame twice.
    ''' </summary>
    Public Sub UpdateDownloadElement(simplebodys As List(Of SimpleBody))
        For Each frame As Frame In Elements.Walls(0).Elements.Frames
            If Not frame.Modeler3D Then Continue For
            For Each sb As SimpleBody In simplebodys
                For Each sbe In sb.Edge
                    Dim p0 = frame.Node(0)
                    Dim p1 = frame.Node(1)
                    Dim edgeNode0 = sbe.Node0
                    Dim edgeNode1 = sbe.Node1
                    Dim nc0 = edgeNode0.CorrespondingComputationalNodes
                    Dim nc1 = edgeNode1.CorrespondingComputationalNodes
                    ' For B, H and V sections, alignment is tested on computational nodes: the
                    ' frame's computational ends against the first corresponding computational
                    ' node of each edge node. The cast needs every Modeler3D frame to be a
                    ' Frame3D.
                    If New List(Of FrameSectionType) From {FrameSectionType.B, FrameSectionType.H, FrameSectionType.V}.Contains(CType(frame, Frame3D).SectionType) Then
                        ' An edge whose nodes have no corresponding computational nodes is skipped
                        ' for these section types.
                        If (nc0 IsNot Nothing AndAlso nc0.Count > 0) And (nc1 IsNot Nothing AndAlso nc1.Count > 0) Then
                            If IsAlignedWith(frame.ComputationalNode(0), nc0(0), nc1(0)) = 1 And
                                IsAlignedWith(frame.ComputationalNode(1), nc0(0), nc1(0)) = 1 Then
                                Dim pline1 = UtilBase.DistanceBetween(p0.GetAsVector3F, p1.GetAsVector3F)
                                Dim pline2 = UtilBase.DistanceBetween(edgeNode0.GetAsVector3F, edgeNode1.GetAsVector3F)
                                ' The share is frame length over edge length, capped at 1: a 2 m
                                ' frame on a 4 m edge gives 0.5, and a 5 m frame on that edge
                                ' gives 1.
                                Dim f As Single = pline1 / pline2
                                sbe.DownloadElements.AddIfNotPresent(New DownloadElement(frame, Math.Min(f, 1)))
                            End If
                        End If
                    Else
                        ' Other section types test the frame's geometric end nodes against the
                        ' edge's nodes.
                        If IsAlignedWith(p0, edgeNode0, edgeNode1) = 1 And
                                IsAlignedWith(p1, edgeNode0, edgeNode1) = 1 Then
                            Dim pline1 = UtilBase.DistanceBetween(p0.GetAsVector3F, p1.GetAsVector3F)
                            Dim pline2 = UtilBase.DistanceBetween(edgeNode0.GetAsVector3F, edgeNode1.GetAsVector3F)
                            Dim f As Single = pline1 / pline2

                            sbe.DownloadElements.AddIfNotPresent(New DownloadElement(frame, Math.Min(f, 1)))
                        End If
                    End If
                Next
            Next
        Next
    End Sub

    ''' <summary>
    ''' Ritorna True se ho un elemento 3D
    ''' </summary>
    Public Function TherIs3DEditingFrame() As Boolean
        ' With no walls there is nothing to scan; otherwise only the first wall's frames are
        ' checked.
        If Elements.Walls.Count = 0 Then Return False
        For Each Fr As Frame In Elements.Walls(0).Elements.Frames
            If Fr.Modeler3D Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' Ritorna il numero di variazioni occorse al modello.
    ''' </summary>
    Public Function GetModelRelease() As Integer
        ' The classification reads the entry at index Count of CurrentVersList. A missing or empty
        ' list, or an empty release string, gives 0, and a release equal to the stored version
        ' gives 1.
        If CurrentVersList Is Nothing OrElse CurrentVersList.Count = 0 OrElse CType(CurrentVersList.Item(CurrentVersList.Count), CurrentVersion).CurrentRelease = "" Then
            Return 0
        ElseIf CType(CurrentVersList.Item(CurrentVersList.Count), CurrentVersion).CurrentRelease = CType(CurrentVersList.Item(CurrentVersList.Count), CurrentVersion).CurrentVersion Then
            Return 1
        Else
            ' Only a major part of "4" is sorted further, by its minor part: below 7 gives 2, 7
            ' gives 3, 8 to 10 give 4, and 11 or more give 5, as does any other major part. For
            ' example "4.7.3" gives 3. Because of AndAlso, the minor part is parsed only when the
            ' major part is "4".
            Dim d() As String = Split(CType(CurrentVersList.Item(CurrentVersList.Count), CurrentVersion).CurrentRelease, ".")
            If d(0) = "4" AndAlso Integer.Parse(d(1)) < 7 Then
                Return 2
            ElseIf d(0) = "4" AndAlso Integer.Parse(d(1)) < 8 Then
                Return 3
            ElseIf d(0) = "4" AndAlso Integer.Parse(d(1)) < 11 Then
                Return 4
            Else
                Return 5
            End If
        End If

    End Function
    Public Function GetModelPatch(rel As Integer) As Integer
        Dim ret = GetModelRelease()

        ' A patch is returned only when the release class matches the one asked for and is 2 or
        ' more. With "4.7.3" and rel = 3, the third part gives 3; a release string with fewer than
        ' three parts cannot be read here.
        If ret <> rel OrElse ret < 2 Then Return 0

        Return CInt(Split(CType(CurrentVersList.Item(CurrentVersList.Count), CurrentVersion).CurrentRelease, ".")(2))

    End Function

    ''' <summary>
    ''' true: attiva automatic Groups in tutta la parete
    ''' false: disattiva automatic Groups in tutta la parete e cancella tutti i gruppi in tutte le parete
    ''' </summary>
    Public Sub SetAllWallAutoGroup(b As Boolean)
        For Each W As Wall In Elements.Walls
            W.AutomaticGroups = b
        Next
        ' Turning groups off also clears the model-wide ElementGroups, so groups on every wall are
        ' lost, while turning them on keeps the existing groups.
        If Not b Then
            Elements.ElementGroups.Clear()
        End If
    End Sub

    ''' <summary>
    ''' True: if verify has gone well
    ''' </summary>
    Public Function GetUserInfo(ByRef UserName As String, ByRef SerialNo As String, ByRef OneOfUs As Boolean, ByRef EUAddOn As Boolean) As Boolean
        Dim actv As Boolean = False
        UserName = Me.UserInfo.UserName
        SerialNo = Me.UserInfo.SerialNo

        ' Any nonzero VersionCode counts as active.
        actv = Not (Me.UserInfo.VersionCode = 0)

        EUAddOn = Me.UserInfo.EUAddOn

        OneOfUs = Me.UserInfo.OneOfUs
        ' All four ByRef outputs are filled whatever the result; the result is True when OneOfUs
        ' is set, and otherwise it is True only for a nonzero VersionCode.
        Return If(OneOfUs, True, actv)
    End Function

    Public Function GetOneOfUs() As Boolean
        If Not UserInfo.OneOfUs Then Return False
        Return True
    End Function
    Public Function GetVersion() As Integer
        Return UserInfo.VersionCode
    End Function

    Public Function GetSolverType() As String
        ' Every value other than x86, ExternalPlastic included, reports "64bit".
        If SolverType = SolverTypeEnum.x86 Then
            Return "32bit"
        Else '64bit
            Return "64bit"
        End If
    End Function
    Public Function GetUserSerialNo() As String
        Return UserInfo.SerialNo
    End Function

    Public Function GetSolverVersion(Optional soltype As String = "") As String
        If SolverType = SolverTypeEnum.x86 Then
            Return DLLCaller.GetSolverVersion(soltype)
        Else '64bit
            ' The version comes from the x64\3DMSolver.dll file beside the executable, as
            ' major.minor followed directly by soltype, so major 4, minor 11 and "b" give "4.11b".
            ' FileVersionInfo.GetVersionInfo throws if that file is missing.
            Dim fvi = FileVersionInfo.GetVersionInfo(IO.Path.Combine(IO.Path.GetDirectoryName(Application.ExecutablePath), "x64\3DMSolver.dll"))
            Return fvi.FileMajorPart.ToString & "." & fvi.FileMinorPart.ToString & soltype
        End If
    End Function

    Public Function GetCurrentRegulation() As Regulation
        Return Regulations(CurrentRegulation)
    End Function

End Class
''' <summary>
''' Holds the data copied from one element so it can be pasted onto others. Each copy overwrites the
''' fields of its own kind and leaves the others as they were.
''' </summary>
Public Class ModelClipboard
    Public Sub New(m As Model)
        model = m
    End Sub
    Public model As Model

#Region "Material"
    Public matShearing As SimpleMaterial
    Public matBending As SimpleMaterial
    Public matSliding As SimpleMaterial
    Public Sub CopyMaterial(e As Element)
        If e.Type = ElementType.Panel Then
            CopyMaterial(e.GetAsPanel)
        ElseIf e.Type = ElementType.Body Then
            CopyMaterial(e.GetAsBody)
        Else
            ' Elements other than panels and bodies raise runtime error 200.
            Error 200
        End If
    End Sub
    Public Sub CopyMaterial(p As Panel)
        matShearing = p.matShearing
        matBending = p.matBending
        matSliding = p.matSliding
    End Sub
    Public Sub CopyMaterial(p As Body)
        ' A body has no shearing material, so the copied shearing material is cleared. Pasting
        ' onto a panel then leaves the panel's own shearing material unchanged.
        matShearing = Nothing
        matBending = p.matBending
        matSliding = p.matSliding
    End Sub
#End Region
#Region "Thickness"
    Public Thickness As Single

    Public Sub CopyThickness(e As Element)
        If e.Type = ElementType.Panel Then
            CopyThickness(e.GetAsPanel)
        ElseIf e.Type = ElementType.Body Then
            CopyThickness(e.GetAsBody)
        Else
            Error 200
        End If
    End Sub
    Public Sub CopyThickness(p As Body)
        Thickness = p.GetThickness
    End Sub
    Public Sub CopyThickness(p As Panel)
        Thickness = p.GetThickness
    End Sub
#End Region
#Region "FrameDirection"
    Public DirX As New Vector3F
    Public DirY As New Vector3F
    Public DirZ As New Vector3F
    ''' <summary>
    ''' The frame's three local axes are written into DirX, DirY and DirZ, which PasteFrameDirection
    ''' later compares against.
    ''' </summary>
    Public Sub CopyFrameDirection(fr As Frame)
        fr.ComputeDirection(DirX, DirY, DirZ, False, Nothing)
    End Sub

#End Region

#Region "Paste Material"
    Public Sub PasteMaterial(p As Panel)
        If matShearing IsNot Nothing Then p.matShearing = matShearing
        If matBending IsNot Nothing Then p.matBending = matBending
        If matSliding IsNot Nothing Then p.matSliding = matSliding
    End Sub
    Public Sub PasteMaterial(p As Body)
        If matBending IsNot Nothing Then p.matBending = matBending
        If matSliding IsNot Nothing Then p.matSliding = matSliding
    End Sub
    Public Sub PasteMaterial(c As PanelCollection)
        For Each p As Panel In c
            PasteMaterial(p)
        Next
    End Sub
    Public Sub PasteMaterial(c As BodyCollection)
        For Each p As Body In c
            PasteMaterial(p)
        Next
    End Sub

    Public Sub PasteMaterial(gr As ElementGroup)
        PasteMaterial(gr.Panels)
        PasteMaterial(gr.Bodies)
    End Sub

#End Region

#Region "Paste Frame Direction"
    Public Function PasteFrameDirection(fr As Frame) As Boolean
        Dim NewDirX As New Vector3F()
        Dim NewDirY As New Vector3F()
        Dim NewDirZ As New Vector3F()
        fr.ComputeDirection(NewDirX, NewDirY, NewDirZ, False, Nothing)
        ' A frame whose X axis is neither parallel nor opposite to the copied X, within 0.001, is
        ' left as it is and reported as False.
        If (Not NewDirX.IsEqual(DirX, 0.001F)) And Not NewDirX.IsOpposite(DirX, 0.001F) Then
            Return False
        End If

        ' Angle gives no sign, so the section is first turned by +Delta and the axes are
        ' recomputed. If Y then matches the copied Y, that turn is kept; otherwise subtracting 2 ×
        ' Delta leaves the frame at −Delta. For example, a 30° gap ends at +30° or −30°, and True
        ' is returned without checking the second turn.
        Dim Delta = UtilBase.ToDeg(DirY.Angle(NewDirY))
        fr.SectionBiasAngle += Delta
        Dim P1 As New Vector3F()
        Dim P2 As New Vector3F()
        Dim P3 As New Vector3F()
        fr.ComputeDirection(P1, P2, P3, False, Nothing)
        If P2.IsEqual(DirY, 0.001F) Then Return True
        fr.SectionBiasAngle -= (2.0F * Delta)

        Return True
    End Function
    ''' <summary>
    ''' Returns how many frames were turned, that is, those whose X axis matched; the other frames
    ''' are left unchanged.
    ''' </summary>
    Public Function PasteFrameDirection(c As FrameCollection) As Integer
        Dim Result As Integer = 0
        For Each fr As Frame In c
            If PasteFrameDirection(fr) Then
                Result += 1
            End If
        Next
        Return Result
    End Function
    Public Function PasteFrameDirection(gr As ElementGroup) As Integer
        Return PasteFrameDirection(gr.Frames)
    End Function
#End Region


    Public FrameLoadCombo As LoadCombo
    Public FrameLoadFrame As Frame
End Class
