' Rebuilds the model's derived geometry after edits, computes how nodes sit along wall traces, and
' checks that the model is ready for analysis. UpdateGeometricModel works in passes: it sets the
' GeometryFillet flag, orients the normals of wall traces, sets the geometric nodes of each
' surface's elements, regenerates through RigeneraTutto, and then rebuilds trace caps and CAM
' zones. ProjectNode and Chamfer both read the trace deltas, and ProjectNode also reads
' GeometryFillet, to shift a point along the trace tangent near either end. ValidModel runs its
' checks in a fixed order and returns False at the first one that fails or that the user declines.
Imports BaseLyr.BaseMain
Imports BaseLyr
Imports _3DMCore.Internal3DM
Imports lang3dm
Imports BaseLyr.Filex
Imports System.Drawing
Imports ThemeManagementUI

Partial Public Class Model


#Region " Web Updates"
  ''' <summary>
  ''' Does nothing when ThisSoftware is Plan. Otherwise the passes below run in order, so node
  ''' placement and regeneration see the fillet flag and the trace normals already updated.
  ''' </summary>
  Public Sub UpdateGeometricModel(Optional ByVal fromOpenNativeFile As Boolean = False, Optional ByVal IgnoreResult As Boolean = False,
                                  Optional ByVal FileName3DG As String = "", Optional ByVal _ShowfrmwaitRegenAll As Boolean = False)
    If ThisSoftware <> SoftwareEnum.Plan Then
      CheckVersionLimits()
      SetGeometryFillet()
      ' A fixed global Z vector, used only for the simple bodies inside compound bodies in the
      ' wall pass further down.
      Dim vn As New Vector3F(0, 0, 1)
      Dim vn2, v, u2 As Vector3F
      Dim s As Surface
      For i As Integer = 0 To Elements.AllSurfacesCount() - 1
        s = Elements.GetSurface(i)
        v = s.GetReferenceSystem.DirY
        u2 = s.GetReferenceSystem.DirX
        ' Each surface has its own reference system, so its normal is rebuilt from that surface's
        ' DirX and DirY on every iteration.
        vn2 = RightHandTriad(u2, v)
        If TypeOf s Is Wall Then

          For Each tr As Trace In s.Traces
            ' The sign of the normal follows the offsets: DeltaA 15 and DeltaB -15 give vn2, while
            ' DeltaA -15 and DeltaB 15 give -vn2. Equal offsets also give vn2.
            If tr.DeltaA >= tr.DeltaB Then
              tr.Normal = New Vector3F(vn2)
            Else
              tr.Normal = New Vector3F(vn2.MultipliedBy(-1))
            End If
          Next
        End If
      Next
      ' This is a separate loop over all surfaces, so every wall trace already has its normal
      ' before any element nodes are set.
      For k As Integer = 0 To Elements.AllSurfacesCount() - 1
        s = Elements.GetSurface(k)
        v = s.GetReferenceSystem.DirY
        u2 = s.GetReferenceSystem.DirX
        vn2 = RightHandTriad(u2, v)
        For Each pa As Panel In s.Elements.Panels
          pa.SetGeometricNodes(vn2)
        Next
        For Each q As Quad In s.Elements.Quads
          ' On the surface with ModelIndex 0, quads and vertexes keep their own Normal. On every
          ' other surface they take the surface normal.
          If s.ModelIndex = 0 Then
            q.SetGeometricNodes(q.Normal)
          Else
            q.SetGeometricNodes(vn2)
          End If
        Next
        For Each v2 As Vertex In s.Elements.Vertexes
          If s.ModelIndex = 0 Then
            v2.SetGeometricNodes(v2.Normal)
          Else
            v2.SetGeometricNodes(vn2)
          End If
        Next
        For Each b As Body In s.Elements.Bodies
          b.SetGeometricNodes(vn2)
        Next
        For Each f As Frame In s.Elements.Frames
          f.SetGeometricNodes(vn2)
        Next
        For Each fo As LineFoundation In s.Elements.LineFoundations
          fo.SetGeometricNodes(vn2)
        Next
      Next
      ' Simple bodies of compound bodies always use the fixed Z normal, whatever the orientation
      ' of their wall.
      For Each w As Surface In Elements.Walls
        For Each c As CompoundBody In w.Elements.CBodies
          For Each b As SimpleBody In c.Elements
            b.SetGeometricNodes(vn)

          Next
        Next
      Next

      ' RigeneraTutto is skipped only when opening a native file whose FileName3DG exists, in
      ' _3DMacro mode, with ApplicationSettings.IgnoreResults False. Every other path regenerates.
      If fromOpenNativeFile Then
        If My.Computer.FileSystem.FileExists(FileName3DG) Then
          If ExecutionMode = ExecutionModeType._3DMacro Then
            If ApplicationSettings.IgnoreResults Then
              RigeneraTutto(_ShowfrmwaitRegenAll)
            End If
          Else
            RigeneraTutto(_ShowfrmwaitRegenAll)

          End If
        Else 'First Open
          RigeneraTutto(_ShowfrmwaitRegenAll)

        End If
      Else

        RigeneraTutto(_ShowfrmwaitRegenAll)

      End If

      For Each tc As TraceCap In Elements.TraceCaps
        tc.SetPoints()
      Next
      ' CAM zones are rebuilt from scratch on each wall. Each panel with a CAM override gets two
      ' zones, built from corners 0 and 2 of NodeA and NodeB converted into the wall's local
      ' coordinates.
      For Each s In Elements.Walls
        s.Elements.CAMZones.Clear()
        For Each pa As Panel In s.Elements.Panels
          If Not pa.OverridingFeatures Is Nothing Then
            If pa.OverridingFeatures.OverrideCAM AndAlso Not pa.OverridingFeatures.CAM Is Nothing Then
              Dim pnt1, pnt2 As Vector3F
              Dim z As CAMZone
              pnt1 = s.GetReferenceSystem.ConvertFromGlobal(pa.NodeA(0))
              pnt2 = s.GetReferenceSystem.ConvertFromGlobal(pa.NodeA(2))
              z = New CAMZone(s, True, pnt1, pnt2, pa.OverridingFeatures.CAM)
              pa.CAMZoneA = z
              ' UpdateDelta runs before the zone joins the wall's collection, and the panel keeps
              ' its own reference through CAMZoneA or CAMZoneB.
              z.UpdateDelta()
              s.Elements.CAMZones.Add(z)
              pnt1 = s.GetReferenceSystem.ConvertFromGlobal(pa.NodeB(0))
              pnt2 = s.GetReferenceSystem.ConvertFromGlobal(pa.NodeB(2))
              z = New CAMZone(s, False, pnt1, pnt2, pa.OverridingFeatures.CAM)
              pa.CAMZoneB = z
              z.UpdateDelta()
              s.Elements.CAMZones.Add(z)

            End If
          End If
        Next
      Next

      ' Strips are updated only when the user has the OutOfPlaneAddOn.
      If UserInfo.OutOfPlaneAddOn Then
        UpdateStrips()
      End If
    End If
  End Sub


  ''' <summary>
  ''' GeometryFillet becomes True only when at least two walls have Show set, and the loop stops at
  ''' the second one. With one visible wall it stays False; with three it is set on the second.
  ''' </summary>
  Private Sub SetGeometryFillet()
    Me.GeometryFillet = False
    Dim wo As Boolean = False
    For Each w As Surface In Elements.Walls
      If w.Show Then
        If wo Then
          Me.GeometryFillet = True
          Exit For
        Else
          wo = True
        End If
      End If
    Next

  End Sub
#End Region

#Region " Project Functions "

  ''' <summary>
  ''' Determines the start point for texts and panels automatic generation,
  ''' checking if the point is inside the origin opening zone, and if it's previously occupied by other elements.
  ''' </summary>
  ''' <param name="n">Node to handle, specified in absolute reference system coordinates.</param>
  ''' <param name="tr">Trace which lies the node.</param>
  ''' <param name="tan">Trace tangent vector.</param>
  ''' <param name="norm">Trace normal vector.</param>
  ''' <param name="ProjectOn">Desired projection offset type.</param>
  ''' <returns>Vector3F</returns>
  Public Function ProjectNode(ByVal n As Vector3F, ByVal tr As Trace, ByVal tan As Vector3F, ByVal norm As Vector3F, ByVal ProjectOn As ProjectOnType, Optional ByVal ToAdd As Single = 0) As Vector3F
    ' A trace on the wall with Id 0 returns a newly constructed vector, and no projection is done.
    If Not tr Is Nothing Then
      If tr.wall.Id = 0 Then Return New Vector3F()
    End If
    Dim dnorm As New Vector3F
    Dim d, deltaex1, deltaex2 As Single
    Dim np As Vector3F
    Dim pm As TDBPoint
    Dim dl, dh, deltaExtModel As Single
    ' For FaceA or FaceB with a nonzero ToAdd, the end extensions are scaled to the extra offset.
    ' Example: DeltaA 15, DeltaB -15, DeltaEx1A 10, DeltaEx1B -10 and ToAdd 3 give deltaExtModel =
    ' 20/30*3 = 2. Equal deltas would divide by zero, so that case is skipped.
    If (ProjectOn = ProjectOnType.FaceA Or ProjectOn = ProjectOnType.FaceB) And Not ToAdd = 0 Then
      If tr Is Nothing OrElse tr.DeltaA = tr.DeltaB Then

      Else
        Dim deltaex11, deltaex22 As Single
        dl = tr.DeltaA - tr.DeltaB
        deltaex11 = tr.DeltaEx1A - tr.DeltaEx1B
        deltaex22 = tr.DeltaEx2A - tr.DeltaEx2B
        deltaExtModel = deltaex11 / dl * ToAdd
        dh = deltaex22 / dl * ToAdd
      End If

    End If
    ' d is the distance along the normal: the trace's DeltaModel, DeltaA or DeltaB plus ToAdd, or
    ' only ToAdd when there is no trace. On the faces the end extensions stay zero unless
    ' GeometryFillet is set, and any other ProjectOn value leaves d and both extensions at zero.
    Select Case ProjectOn
      Case ProjectOnType.Model
        If tr Is Nothing Then
          d = 0 + ToAdd
          deltaex1 = 0
          deltaex2 = 0
        Else
          d = tr.DeltaModel + ToAdd
          deltaex1 = tr.DeltaEx1
          deltaex2 = tr.DeltaEx2
        End If
      Case ProjectOnType.FaceA
        If tr Is Nothing Then
          d = 0 + ToAdd
          deltaex1 = 0
          deltaex2 = 0
        Else
          d = tr.DeltaA + ToAdd
          If GeometryFillet Then
            deltaex1 = tr.DeltaEx1A + deltaExtModel
            deltaex2 = tr.DeltaEx2A + dh
          Else
            deltaex1 = 0
            deltaex2 = 0
          End If
        End If
      Case ProjectOnType.FaceB
        If tr Is Nothing Then
          d = 0 + ToAdd
          deltaex1 = 0
          deltaex2 = 0
        Else
          d = tr.DeltaB + ToAdd
          If GeometryFillet Then
            deltaex1 = tr.DeltaEx1B + deltaExtModel
            deltaex2 = tr.DeltaEx2B + dh
          Else
            deltaex1 = 0
            deltaex2 = 0
          End If
        End If

    End Select
    dnorm.Assign(norm)
    dnorm.Multiply(d)
    np = New Vector3F()
    ' The point is flattened to z 0 for the in-plane shifts, and the original n.z is restored when
    ' the result is assembled.
    pm = New TDBPoint(n.x, n.y, 0, False)
    If tr Is Nothing Then
      np.Assign(pm.x + dnorm.x, pm.y + dnorm.y, n.z + dnorm.z)
      ProjectNode = np
    Else

      Dim NewDelta As Single
      Dim TraceLength As Single = DistanceBetween(tr.cs1.Point.Point, tr.cs2.Point.Point)
      ' The tolerance is 4 by default. It widens to |DeltaEx2| when DeltaEx2 is negative and
      ' shorter than the trace: DeltaEx2 -10 on a trace of length 300 gives 10.
      Dim ErrorTolerance As Single = 4
      If TraceLength > Math.Abs(tr.DeltaEx2) AndAlso tr.DeltaEx2 < 0 Then ErrorTolerance = Math.Max(ErrorTolerance, Math.Abs(tr.DeltaEx2))

      ' NewDelta is the dot product of the node's offset from cs1 with tan, which is the station
      ' along the trace when tan has unit length.
      NewDelta = (pm.x - tr.cs1.Point.x) * tan.x + (pm.y - tr.cs1.Point.y) * tan.y

      ' NewDelta is clamped to the range 0 to TraceLength, and a warning is added only beyond the
      ' tolerance. Example: -6 with tolerance 4 warns and clamps to 0, while -3 clamps silently.
      ' pm itself is not clamped.
      If NewDelta < 0 Then 'Under Cs1
        If NewDelta < -ErrorTolerance Then
          AddWarning(Language.GetFromDictionary("Model", "Model_Msg158") & Trim(Str(tr.wall.Id)) & ".")
        End If
        NewDelta = 0
      ElseIf NewDelta > TraceLength Then
        If (NewDelta - TraceLength) > ErrorTolerance Then
          AddWarning(Language.GetFromDictionary("Model", "Model_Msg159") & Trim(Str(tr.wall.Id)) & ".")
        End If
        NewDelta = TraceLength
      End If
      ' The start end is skipped for stations within the tolerance of the far end. With deltaex1
      ' 10 and NewDelta 4, pm moves 6 back along tan. With deltaex1 -5 the limit is 10, so
      ' NewDelta 4 moves pm forward by half of 6, which is 3.
      If NewDelta < TraceLength - ErrorTolerance Then
        If deltaex1 >= 0 Then
          If NewDelta < deltaex1 Then
            Dim dd As Single = deltaex1 - NewDelta
            pm.x -= tan.x * dd
            pm.y -= tan.y * dd
          End If
        ElseIf NewDelta < -2 * deltaex1 Then
          Dim dd As Single = -2 * deltaex1 - NewDelta
          pm.x += tan.x * dd / 2
          pm.y += tan.y * dd / 2
        End If
      End If


      ' The far end is symmetric, but both branches move by half the shortfall. Example: deltaex2
      ' 5, TraceLength 300 and NewDelta 295 give a threshold of 290 and move pm forward 2.5.
      ' deltaex2 -5 with the same numbers moves pm back 2.5.
      If NewDelta > ErrorTolerance Then
        If deltaex2 >= 0 Then
          If NewDelta > TraceLength - 2 * deltaex2 Then
            Dim dd As Single = NewDelta - (TraceLength - 2 * deltaex2)
            pm.x += tan.x * dd / 2
            pm.y += tan.y * dd / 2
          End If
        ElseIf NewDelta > TraceLength + 2 * deltaex2 Then
          Dim dd As Single = NewDelta - (TraceLength + 2 * deltaex2)
          pm.x -= tan.x * dd / 2
          pm.y -= tan.y * dd / 2
        End If
      End If

      np.Assign(pm.x + dnorm.x, pm.y + dnorm.y, n.z + dnorm.z)

      ProjectNode = np
    End If

  End Function

  ''' <summary>
  ''' Runs UpdateGeometricModel with all of its defaults, so a full regeneration always takes place.
  ''' </summary>
  Public Sub UpdateModels()

    UpdateGeometricModel()

  End Sub

  ''' <summary>
  ''' Forwards to the full overload with no normal and FaceA False.
  ''' </summary>
  Public Function Chamfer(ByVal n As Vector3F, ByVal tr As Trace, ByVal tan As Vector3F, ByVal dist As Single) As Vector3F
    Return Chamfer(n, tr, tan, Nothing, dist, False)

  End Function
  Public Function Chamfer(ByVal n As Vector3F, ByVal tr As Trace, ByVal tan As Vector3F, ByVal norm As Vector3F, ByVal dist As Single, ByVal FaceA As Boolean) As Vector3F
    Dim d As New Vector3F()
    Dim pm As TDBPoint
    Dim dl, dh As Single

    ' With no trace or equal deltas, dist is used for both extensions. Otherwise dl and dh are
    ' interpolated linearly from the B values to the A values. Example: DeltaB -15, DeltaA 15,
    ' DeltaEx1B -10, DeltaEx1A 10: dist 0 gives dl 0, and dist 15 gives 10.
    If tr Is Nothing OrElse tr.DeltaA = tr.DeltaB Then
      dl = dist
      dh = dist
    Else
      dl = (dist - tr.DeltaB) * (tr.DeltaEx1A - tr.DeltaEx1B) / (tr.DeltaA - tr.DeltaB) + tr.DeltaEx1B
      dh = (dist - tr.DeltaB) * (tr.DeltaEx2A - tr.DeltaEx2B) / (tr.DeltaA - tr.DeltaB) + tr.DeltaEx2B
    End If
    Dim np As New Vector3F()
    pm = New TDBPoint(n.x, n.y, 0, False)


    ' Without a trace the node comes back unchanged. Unlike ProjectNode, Delta is neither clamped
    ' nor checked against a tolerance.
    If tr Is Nothing Then Return n
    Dim TraceLenght As Single = DistanceBetween(tr.cs1.Point.Point, tr.cs2.Point.Point)
    Dim Delta As Single = (pm.x - tr.cs1.Point.x) * tan.x + (pm.y - tr.cs1.Point.y) * tan.y

    ' A positive dl shifts pm by the full shortfall, and a negative dl shifts it by half the
    ' shortfall past -2*dl, just as ProjectNode does at the start end.
    If dl >= 0 Then
      If Delta < dl Then
        Dim dd As Single = dl - Delta
        pm.x -= tan.x * dd
        pm.y -= tan.y * dd
      End If
    Else
      If Delta < -2 * dl Then
        Dim dd As Single = -2 * dl - Delta
        pm.x += tan.x * dd / 2
        pm.y += tan.y * dd / 2
      End If
    End If

    ' At the far end a positive dh uses the threshold TraceLenght - dh and the full shortfall.
    ' This differs from the 2*deltaex2 threshold and the halved shift in ProjectNode.
    If dh >= 0 Then
      If Delta > TraceLenght - dh Then
        Dim dd As Single = Delta - (TraceLenght - dh)
        pm.x += tan.x * dd
        pm.y += tan.y * dd
      End If
    Else
      If Delta > TraceLenght + 2 * dh Then
        Dim dd As Single = Delta - (TraceLenght + 2 * dh)
        pm.x -= tan.x * dd / 2
        pm.y -= tan.y * dd / 2
      End If
    End If

    np.Assign(pm.x, pm.y, n.z)
    ' A shift larger than 150 is discarded and n is returned. For example, a move of 200 keeps the
    ' original node.
    If DistanceBetween(n, np) > 150 Then
      Return n
    Else
      Return np
    End If

  End Function

  Public Sub UpdateModelByPlanBuilder()

  End Sub


#End Region

#Region "Regulations"

  ''' <summary>
  ''' When the current regulation's ChangeTo rejects the switch, the user is told, the loads of
  ''' every simple body in the first wall's compound bodies are cleared, and the floor load areas
  ''' are emptied.
  ''' </summary>
  Public Sub RegulationChanged(ByVal ChangeTo As Integer)
    If Software <> SoftwareEnum.Plan AndAlso Not Regulations.RegulationCollection(CurrentRegulation).ChangeTo(ChangeTo) Then
      ShowMessage.CustomBoxMsgs("Model_settingnormerase", MsgBoxStyle.Information, "3DMacro")

      If Elements.Walls.Count > 0 Then
        For Each cp As CompoundBody In Elements.Walls.WallCollection(0).Elements.CBodies
          For Each s As SimpleBody In cp.Elements
            s.Load = Nothing
          Next
        Next
      End If

      Elements.FloorLoadAreas.Clear()
    End If
  End Sub


#End Region

#Region " Check Errors "

  Public Property NeedsUpdating() As Boolean
    Get
      Return NeedsUpdating_
    End Get
    Set(ByVal value As Boolean)
      NeedsUpdating_ = value
    End Set
  End Property

  ''' <summary>
  ''' The checks run in order, and each failure shows a message and returns False. The model-point
  ''' check and the load and texture checks ask the user instead, and a Yes lets validation
  ''' continue.
  ''' </summary>
  Function ValidModel() As Boolean
    If Levels.Count = 0 Then
      ShowMessage.CustomBoxMsgs("Model_impanalisirun1", MsgBoxStyle.Exclamation, "3DMacro")
      Return False
    ElseIf Elements.Walls.Count < 2 And Not Elements.SomeColumns() And Not Elements.SomeElemensFrom3D() Then
      ShowMessage.CustomBoxMsgs("Model_impanalisirun2", MsgBoxStyle.Exclamation, "3DMacro")
      Return False
    ElseIf Not UtilModel.HasOneModelPointDefault(Me) AndAlso ShowMessage.CustomBoxMsgs("Model_impanalisirun3", MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo, "3DMacro") <> MsgBoxResult.Yes Then
      Return False
    ElseIf Elements.PointFoundations.Count <= 0 Then
      Dim HasLineFoundations As Boolean = False
      For Each solaio As Surface In Elements.Walls
        If solaio.Elements.LineFoundations.Count > 0 Then
          HasLineFoundations = True
          Exit For
        End If
      Next
      If Not HasLineFoundations Then
        ShowMessage.CustomBoxMsgs("Model_impanalisirun4", MsgBoxStyle.Exclamation, "3DMacro")
        Return False
      End If
    End If

    For Each s As Surface In Elements.Walls
      For Each f As Frame In s.Elements.Frames
        ' A frame fails only when its section's reinforcement is inadequate and it is also not
        ' reinforced to bending.
        If Not f.GetSection.AreReinforcesAdequate AndAlso Not f.GetSection.ReinforcementeToBending Then
          ShowMessage.CustomBoxMsgs("Model_impanalisirun5", MsgBoxStyle.Exclamation, "3DMacro")
          Return False
        End If
      Next
    Next

    For Each s As Surface In Elements.Walls

      For Each fo As LineFoundation In s.Elements.LineFoundations
        If fo.Format.FoundationType = FoundationTemplate.FoundationTypeEnum.FoundationElement Then
          If Not fo.Format.Section.AreReinforcesAdequate AndAlso Not fo.Format.Section.ReinforcementeToBending Then
            ShowMessage.CustomBoxMsgs("Model_impanalisirun6", MsgBoxStyle.Exclamation, "3DMacro")
            Return False
          End If
        End If
      Next

    Next


    'CHECK GROUND LOAD
    Dim LoadNotAssigned As Integer = 0
    Dim LoadNotAssignedLevels As String = ""
    ' Counts the simple bodies with no load in the first wall's compound bodies and lists their
    ' levels. The trailing ", " is then cut off. A single missing load uses Model_noload1; two or
    ' more use Model_noload2 with the count.
    For Each cp As CompoundBody In Elements.Walls.WallCollection(0).Elements.CBodies
      For Each s As SimpleBody In cp.Elements
        If s.Load Is Nothing Then
          LoadNotAssigned += 1
          LoadNotAssignedLevels = LoadNotAssignedLevels & " " & Language.GetFromDictionary("Model", "Model_Msg163") & " " & FormatStd(cp.FloorLevel.Level) & " cm, "
        End If
      Next
    Next
    If LoadNotAssignedLevels <> "" Then LoadNotAssignedLevels = Left(LoadNotAssignedLevels, Len(LoadNotAssignedLevels) - 2)
    If LoadNotAssigned = 1 Then
      If ShowMessage.CustomBoxMsgs("Model_noload1", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "3DMacro", LoadNotAssignedLevels) = MsgBoxResult.No Then
        Return False
      End If
    ElseIf LoadNotAssigned > 1 Then
      If ShowMessage.CustomBoxMsgs("Model_noload2", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "3DMacro", Str(LoadNotAssigned), LoadNotAssignedLevels) = MsgBoxResult.No Then
        Return False
      End If
    End If

    'CHECK FLOOR TEXTURE COORDINATES
    LoadNotAssigned = 0
    LoadNotAssignedLevels = ""
    For Each cp As CompoundBody In Elements.Walls.WallCollection(0).Elements.CBodies
      For Each s As SimpleBody In cp.Elements
        If s.Texture Is Nothing Then
          LoadNotAssigned += 1
          LoadNotAssignedLevels = LoadNotAssignedLevels & " " & Language.GetFromDictionary("Model", "Model_Msg163") & " " & FormatStd(cp.FloorLevel.Level) & " cm, "
        Else
          ' A floor with a texture still counts as missing when it does not have 4 nodes and its
          ' texture type is neither Custom nor None.
          If s.nNodes <> 4 AndAlso (Not s.Texture.Type = FloorTexture.TextureTypes.Custom) And (Not s.Texture.Type = FloorTexture.TextureTypes.None) Then
            LoadNotAssigned += 1
            LoadNotAssignedLevels = LoadNotAssignedLevels & " " & Language.GetFromDictionary("Model", "Model_Msg163") & " " & FormatStd(cp.FloorLevel.Level) & " cm, "
          End If
        End If
      Next
    Next
    If LoadNotAssignedLevels <> "" Then LoadNotAssignedLevels = Left(LoadNotAssignedLevels, Len(LoadNotAssignedLevels) - 2)
    If LoadNotAssigned = 1 Then
      If ShowMessage.CustomBoxMsgs("Model_noorditura1", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "3DMacro", LoadNotAssignedLevels) = MsgBoxResult.No Then
        Return False
      End If
    ElseIf LoadNotAssigned > 1 Then
      If ShowMessage.CustomBoxMsgs("Model_noorditura2", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "3DMacro", LoadNotAssigned, LoadNotAssignedLevels) = MsgBoxResult.No Then
        Return False
      End If
    End If

    ' The dialog is shown only when there are error states to list. GoOn is read before the form
    ' is disposed.
    Dim fr As New frmOverridingFeaturesErrorStates()
    fr.ListView1.Items.Clear()
    Elements.UpdateOverridingFeaturesErrorStates(fr.ListView1)
    If fr.ListView1.Items.Count > 0 Then
      fr.ShowDialog()
    End If

    Dim GoOn As Boolean = fr.GoOn
    fr.Dispose()
    If Not GoOn Then Return False

    If Not CheckMixStruLight() Then Return False

    ' Any two distinct rigid compound bodies, judged by their first simple body, must not share a
    ' node between two simple bodies when either of them is a roof. The offending pair is selected
    ' before validation fails.
    For Each cp0 As CompoundBody In Elements.Walls.WallCollection(0).Elements.CBodies

      If cp0.Elements.Count > 0 AndAlso cp0.Elements.SimpleBodyCollection(0).Format.StructuralBehaviour = FloorTemplate.StructuralType.Rigid Then

        For Each cp As CompoundBody In Elements.Walls.WallCollection(0).Elements.CBodies
          If Not cp Is cp0 Then
            If cp.Elements.Count > 0 AndAlso cp.Elements.SimpleBodyCollection(0).Format.StructuralBehaviour = FloorTemplate.StructuralType.Rigid Then
              For Each s0 As SimpleBody In cp0.Elements
                For Each s As SimpleBody In cp.Elements
                  If s0.CommonNodeWith(s) AndAlso (s0.IsRoof() Or s.IsRoof()) Then
                    Selector.SelectSimpleBody(s0, ModelSelector.SelectionModeType.SingleSelection)
                    Selector.SelectSimpleBody(s, ModelSelector.SelectionModeType.AddToSelection)
                    ShowMessage.ShowMsg(Language.GetFromDictionary("Model", "Model_Msg166") & vbCrLf & vbCrLf & Language.GetFromDictionary("Model", "Model_Msg167"),
                                        MsgBoxStyle.Exclamation, "3DMacro", False, False, -1)
                    Return False
                  End If
                Next
              Next
            End If
          End If
        Next
      End If
    Next

    Return True
  End Function

#End Region

#Region " Model State "

  ''' <summary>
  ''' Marks the model as needing to be saved. In _3D3M it also drops ReportMaker and refreshes the
  ''' error states with no list to fill.
  ''' </summary>
  Public Sub SetModified()

    ModelModified_NeedToSave = True

    If Software = SoftwareEnum._3D3M Then

      ReportMaker = Nothing
      Elements.UpdateOverridingFeaturesErrorStates(Nothing)
    End If
  End Sub

  Function GetBuildingStructureCode() As String
    Select Case BuildingStructure
      Case BuildingStructureType.Masonry
        Return "Masonry"

      Case BuildingStructureType.ReinforcedConcrete
        Return "RC"

      Case Else
        Return "Other"

    End Select

  End Function

  ''' <summary>
  ''' The results folder is "Risultati di " plus the model name with underscores for spaces. It goes
  ''' under My Documents when there is no source path, and under the source path otherwise, with
  ''' CurrentWorkPath appended when NumOfWorkPath is nonzero.
  ''' </summary>
  Public Function GetWorkPath() As String


    If ModelSource.SourcePath Is Nothing Then
      Return Slashed(My.Computer.FileSystem.CombinePath(My.Computer.FileSystem.SpecialDirectories.MyDocuments, "Risultati di " & SubSpacesWithUnderscore(Me.Name)))


    Else
      If NumOfWorkPath <> 0 Then
        Return Slashed(My.Computer.FileSystem.CombinePath(Slashed(ModelSource.SourcePath), "Risultati di " & SubSpacesWithUnderscore(Me.Name) & CurrentWorkPath))

      Else
        Return Slashed(My.Computer.FileSystem.CombinePath(Slashed(ModelSource.SourcePath), "Risultati di " & SubSpacesWithUnderscore(Me.Name)))
      End If
    End If
  End Function

#End Region


#Region "Model Class Members"

  'General features

#End Region

#Region "Model info & status"


#End Region

#Region "Model Members"

#End Region

#Region "Work Path"

#End Region

End Class
