' Checks plan lines, floors, wall fill regions, openings, mesh conditioners, frames and columns
' against the other objects of the same plan or wall. The public Check* methods run the checkup_*
' tests in a fixed order. A hard failure shows a plain message and returns False. A soft failure
' asks the user through the msgModelingCheck dialog. Plan (set through Sett) and Wall must be
' assigned before the tests that read them. Tests leave markers in the parent's CohPoints and
' selection for display, the callers clear them afterwards, and accepted plan-line crossings are
' queued in the plan's PlanLinesToDivide.
Imports BaseLyr
Imports lang3dm

Public Class TDBModelingChecker


  ''' <summary>
  ''' Mode of use: the constructor sets Undefined and Sett switches to PlanBulilder.
  ''' </summary>
  Enum ModeEnum
    Undefined = -1
    PlanBulilder = 0
    WallBuilder = 1
  End Enum

  ''' <summary>
  ''' Supplies the owner form for dialogs, the first entry of Levels, the ShowRefLines switch and
  ''' the finder tolerance used by the frame alignment test.
  ''' </summary>
  Public model As Model
  Public mode As ModeEnum
  ''' <summary>
  ''' Declared without a type, so it is an Object and every member access on it is late bound. The
  ''' region, opening and frame tests read its Regions, Frames, FramesOrth and Restraints and need
  ''' it assigned first.
  ''' </summary>
  Public Wall
  ''' <summary>
  ''' The vertex-proximity and floor vertex-snap tests read lines from this field, not from the
  ''' parent of the object under test, so it must point to the plan being edited.
  ''' </summary>
  Public Plan As TDBPlan
  
  ''' <summary>
  ''' Each Check* flag gates one soft test. It is passed ByRef to ShowMessage, so a user who chooses
  ''' to stop that check turns the flag off for every later call on this instance.
  ''' </summary>
  Public CheckPlanLineVertexProximity As Boolean
  Public CheckFloorVertexSnap As Boolean

  Public CheckRegionAlmostAligned As Boolean

  Public CheckOpeningOnBorder As Boolean
  Public CheckOpeningAlmostAligned As Boolean

  Public CheckFrameAlmostAligned As Boolean

  ''' <summary>
  ''' Distances are compared with these using strict less-than. The soft tests also require a
  ''' distance above zero, or above a resolution, so exact coincidence never triggers them.
  ''' </summary>
  Public TolPlanLineProximity As Single
  Public TolFloorVertexSnap As Single
  Public TolRegionAlignment As Single
  Public TolOpeningOnBorder As Single
  Public TolOpeningAlignment As Single
  Public TolFrameAlignment As Single


  Public Sub New(ByVal m As Model)
    model = m
    mode = ModeEnum.Undefined

    CheckPlanLineVertexProximity = True
    CheckFloorVertexSnap = True

    CheckRegionAlmostAligned = True

    CheckOpeningOnBorder = True
    CheckOpeningAlmostAligned = True

    CheckFrameAlmostAligned = True

    ' Defaults: 0.1 for floor vertex snap and 50 for every other tolerance.
    TolFloorVertexSnap = 0.1
    TolPlanLineProximity = 50
    TolRegionAlignment = 50
    TolOpeningOnBorder = 50
    TolOpeningAlignment = 50
    TolFrameAlignment = 50

  End Sub

  ''' <summary>
  ''' Binds the checker to a plan. It must run before CheckPlanLine,
  ''' CheckPlanLineNoLowerLevelAdmittance or CheckFloor reach the tests that read Plan.
  ''' </summary>
  Sub Sett(ByVal pl As TDBPlan)
    mode = ModeEnum.PlanBulilder
    Plan = pl
  End Sub


  ''' <summary>
  ''' Shows the soft-check dialog over model.UIForm and copies the negation of Result.StopThisCheck
  ''' into DoTheCheck. Callers pass one of the Check* fields there and continue only when the
  ''' returned result has Accept set.
  ''' </summary>
  Private Function ShowMessage(ByVal s As String, ByRef DoTheCheck As Boolean, ByVal EditingMode As Boolean) As msgModelingCheckerResult
    Dim dlg As msgModelingCheck = New msgModelingCheck
    dlg.ShowMessage(s, model.UIForm, EditingMode)
    DoTheCheck = Not dlg.Result.StopThisCheck
    Return dlg.Result
  End Function


  ''' <summary>
  ''' Validates a fill region. Two hard tests reject with a message: overlap with another fill
  ''' region and crossing with a frame. The optional near-alignment test then lets the user accept
  ''' or reject. Every exit after the first test clears the selection and refreshes, which also
  ''' removes the neighbour selected by the alignment test.
  ''' </summary>
  Public Function CheckRegion(ByVal reg As TDBGeometryRegion, Optional ByVal EditingMode As Boolean = False) As Boolean

    If checkup_region_intersection(reg) = False Then
      ThemeManagementUI.ShowMessage.CustomBoxMsgs("TDBModelingChecker_region1", MsgBoxStyle.Exclamation, "3DMacro")
      reg.Parent.UnselectAll()
      reg.Parent.RefreshForm()
      Return False
    End If

    If Not checkup_region_frame_intersection(reg) Then
      ThemeManagementUI.ShowMessage.CustomBoxMsgs("TDBModelingChecker_region2", MsgBoxStyle.Exclamation, "3DMacro")
      reg.Parent.UnselectAll()
      reg.Parent.RefreshForm()
      Return False
    End If

    If CheckRegionAlmostAligned Then
      If Not checkup_region_almost_aligned(reg) Then

        ' Refresh first so the neighbouring region that checkup_region_almost_aligned marked as
        ' Selected is visible while the dialog is open.
        reg.Parent.RefreshForm()
        If Not ShowMessage(Language.GetFromDictionary("TDBModelingChecker", "TDBModelingChecker_Msg001"), CheckRegionAlmostAligned, EditingMode).Accept Then
          reg.Parent.UnselectAll()
          reg.Parent.RefreshForm()
          Return False
        End If

      End If
    End If


    ' Reached on success too, so no selection made during the checks survives.
    reg.Parent.UnselectAll()
    reg.Parent.RefreshForm()
    Return True
  End Function

  ''' <summary>
  ''' Validates an opening or mesh conditioner in the wall. Overlap with other non-fill regions and
  ''' crossing with frames are hard failures. Closeness to the border of a fill region and
  ''' near-alignment with other openings are soft. Every message is built from RegionTypeStr and the
  ''' grammatical gender of the region type.
  ''' </summary>
  Public Function CheckOpeningOrMeshConditioner(ByVal op As TDBGeometryRegion, Optional ByVal EditingMode As Boolean = False) As Boolean
    Dim RegionTypeStr As String = op.RegionTypeString(True, True)
    Dim gender As Baselyr.UtilBase.GenderEnum = UtilModel.RegionTypeGender(op)
    Dim p As New TDBPoint

    ' Unlike the other failures in this method, this one returns without unselecting or
    ' refreshing.
    If Not checkup_opening_or_meshconditioner_intersection(op) Then
      ThemeManagementUI.ShowMessage.CustomBoxMsgs("TDBModelingChecker_region4", MsgBoxStyle.Exclamation, "3DMacro", RegionTypeStr)
      Return False
    End If

    If Not checkup_region_frame_intersection(op) Then
      ThemeManagementUI.ShowMessage.CustomBoxMsgs("TDBModelingChecker_region3", MsgBoxStyle.Exclamation, "3DMacro", RegionTypeStr)
      op.Parent.UnselectAll()
      op.Parent.RefreshForm()
      Return False
    End If

    ' The opening is passed as Opening and Region is left Nothing, so op is measured against every
    ' rectangular fill region of the wall.
    If CheckOpeningOnBorder Then
      If Not checkup_opening_or_meshconditioner_on_border(op, Nothing) Then

        ' Refresh so the mid-side markers the border test put in CohPoints are drawn under the
        ' dialog; they are cleared on both outcomes.
        op.Parent.RefreshForm()

        ' The two branches differ only in the message keys chosen for openings and for mesh
        ' conditioners.
        If op.IsOpening Then
          If Not ShowMessage(RegionTypeStr & Language.GetFromDictionary("TDBModelingChecker", "TDBModelingChecker_Msg002") & Baselyr.UtilBase.GenderString(Language.GetFromDictionary("TDBModelingChecker", "TDBModelingChecker_Msg003"), gender) & Language.GetFromDictionary("TDBModelingChecker", "TDBModelingChecker_Msg004") & vbCrLf & Language.GetFromDictionary("TDBModelingChecker", "TDBModelingChecker_Msg005") & vbCrLf & vbCrLf & Language.GetFromDictionary("TDBModelingChecker", "TDBModelingChecker_Msg006"), CheckOpeningOnBorder, EditingMode).Accept Then
            op.Parent.ClearCohPoints()
            Return False
          End If
          op.Parent.ClearCohPoints()
        Else
          If Not ShowMessage(RegionTypeStr & Language.GetFromDictionary("TDBModelingChecker", "TDBModelingChecker_Msg007") & Baselyr.UtilBase.GenderString(Language.GetFromDictionary("TDBModelingChecker", "TDBModelingChecker_Msg008"), gender) & Language.GetFromDictionary("TDBModelingChecker", "TDBModelingChecker_Msg009") & vbCrLf & Language.GetFromDictionary("TDBModelingChecker", "TDBModelingChecker_Msg010") & vbCrLf & vbCrLf & Language.GetFromDictionary("TDBModelingChecker", "TDBModelingChecker_Msg011"), CheckOpeningOnBorder, EditingMode).Accept Then
            op.Parent.ClearCohPoints()
            Return False
          End If
          op.Parent.ClearCohPoints()
        End If
      End If
    End If

    ' This test adds no markers, so nothing is cleared before returning.
    If CheckOpeningAlmostAligned Then
      If Not checkup_opening_or_meshconditioner_almost_aligned(op) Then
        If Not ShowMessage(RegionTypeStr & Language.GetFromDictionary("TDBModelingChecker", "TDBModelingChecker_Msg012") & Baselyr.UtilBase.GenderString(Language.GetFromDictionary("TDBModelingChecker", "TDBModelingChecker_Msg013"), gender) & Language.GetFromDictionary("TDBModelingChecker", "TDBModelingChecker_Msg014") & vbCrLf & Language.GetFromDictionary("TDBModelingChecker", "TDBModelingChecker_Msg015") & vbCrLf & vbCrLf & Language.GetFromDictionary("TDBModelingChecker", "TDBModelingChecker_Msg016"), CheckOpeningAlmostAligned, EditingMode).Accept Then
          Return False
        End If
      End If

    End If


    Return True

  End Function

  ''' <summary>
  ''' Validates a frame in the wall. Superposition with another frame fails silently. Crossing a
  ''' region asks the user, except that 3D vertical frames are refused. Near-alignment with region
  ''' vertices is soft. Overlap with a restraint is refused, and a new 3D vertical frame is refused
  ''' by the level-range test. DontCheckSuperpositionWith exempts one frame from the superposition
  ''' test only.
  ''' </summary>
  Public Function CheckFrame(ByVal f As TDBGeometryFrame, Optional ByVal EditingMode As Boolean = False, Optional ByVal DontCheckSuperpositionWith As TDBGeometryFrame = Nothing, Optional ByVal IsNew As Boolean = False) As Boolean

    ' No message and no cleanup here; the caller handles this refusal.
    If Not checkup_frame_superposition(f, DontCheckSuperpositionWith) Then
      Return False
    End If

    If Not checkup_frame_region_intersection(f) Then

      ' In the wall editor the frame is selected and the form repainted. DoEvents lets the paint
      ' run before the modal message opens.
      If f.Parent.Type() = TDB.TDBType.Wall Then
        f.Selected = True
        f.Parent.RefreshForm()
        System.Windows.Forms.Application.DoEvents()
      End If

      ' A 3D frame that is vertical within 0.01 and crosses a region is refused outright; every
      ' other frame gets the Yes/No question below.
      If f.Is3D() Then
        If f.IsVertical(0.01) Then
          ThemeManagementUI.ShowMessage.ShowMsg(Language.GetFromDictionary("TDBModelingChecker", "TDBModelingChecker_Msg017"), MsgBoxStyle.Exclamation, "3DMacro", False, False, -1)
          f.Parent.ClearCohPoints()
          Return False
        End If
      End If


      ' On Yes the crossing is tolerated and the frame-midpoint marker is removed before the next
      ' test.
      If ThemeManagementUI.ShowMessage.ShowMsg(Language.GetFromDictionary("TDBModelingChecker", "TDBModelingChecker_Msg018"), MsgBoxStyle.YesNo, "3DMacro", False, False, -1) = MsgBoxResult.No Then
        f.Parent.ClearCohPoints()
        Return False
      End If

      f.Parent.ClearCohPoints()
    End If

    If CheckFrameAlmostAligned Then
      If Not checkup_frame_almost_aligned(f) Then

        f.Parent.RefreshForm()

        If Not ShowMessage(
                Language.GetFromDictionary("TDBModelingChecker", "TDBModelingChecker_Msg019") & vbCrLf &
                Language.GetFromDictionary("TDBModelingChecker", "TDBModelingChecker_Msg020") & vbCrLf & vbCrLf &
                Language.GetFromDictionary("TDBModelingChecker", "TDBModelingChecker_Msg021"),
                CheckFrameAlmostAligned, EditingMode).Accept Then
          f.Parent.ClearCohPoints()
          f.Parent.UnselectAll()
          f.Parent.RefreshForm()
          Return False
        End If
      End If
    End If


    ' Compares the frame with every restraint of the wall, using the same 0.1 tolerance as the
    ' frame superposition test.
    If Not checkup_frame_foundation_superposition(f) Then
      ThemeManagementUI.ShowMessage.ShowMsg(
      Language.GetFromDictionary("TDBModelingChecker", "TDBModelingChecker_Msg022"),
      MsgBoxStyle.Exclamation, "3DMacro", False, False, -1)
      Return False
    End If

    ' checkup_column_level_range returns False for every 3D frame that is vertical within 0.01, so
    ' a new frame of that kind always stops here with this message.
    If IsNew Then
      If Not checkup_column_level_range(f) Then
        ThemeManagementUI.ShowMessage.ShowMsg(
          Language.GetFromDictionary("TDBModelingChecker", "TDBModelingChecker_Msg023"),
          MsgBoxStyle.Exclamation, "3DMacro", False, False, -1)
        Return False
      End If
    End If


    ' The success path clears the markers and selection left by the earlier tests.
    f.Parent.ClearCohPoints()
    f.Parent.UnselectAll()
    f.Parent.RefreshForm()

    Return True

  End Function

  ''' <summary>
  ''' Validates a plan line before it joins the plan. With Group set, most failures only increment
  ''' ctNotValid or ctSuperposition and skip their messages, so a caller can report a batch once.
  ''' The length prompt, the lower-level message and the proximity dialog still appear in group
  ''' mode. An accepted crossing may move the line's endpoints onto nearby ends of the crossed
  ''' lines, and it queues both lines for splitting. AddToLowerLevels and LowerLevelShowed are
  ''' written only by the lower-level test.
  ''' </summary>
  Public Function CheckPlanLine(ByVal pline As TDBPlanLine,
                                ByRef AddToLowerLevels As Boolean,
                                ByRef LowerLevelShowed As Boolean,
                                Optional ByVal EditingMode As Boolean = False,
                                Optional ByVal Group As Boolean = False,
                                Optional ByRef ctNotValid As Integer = 0,
                                Optional ByRef ctSuperposition As Integer = 0) As Boolean

    If Not checkup_planline_tympanum(pline) Then
      If Group Then
        ctNotValid += 1
      Else
        ThemeManagementUI.ShowMessage.ShowMsg(Language.GetFromDictionary("TDBModelingChecker", "TDBModelingChecker_Msg024"),
        MsgBoxStyle.Exclamation, "3DMacro", False, False, -1)
      End If
      Return False
    End If

    If Not checkup_planline_shape(pline) Then
      If Group Then
        ctNotValid += 1
      Else
        ThemeManagementUI.ShowMessage.CustomBoxMsgs("TDBModelingChecker_planline1", MsgBoxStyle.Exclamation, "3DMacro")
      End If
      Return False
    End If

    ' The length test is soft: Yes continues, while No rejects the line and counts it as not valid
    ' in group mode.
    If Not checkup_planline_length(pline) Then
      If ThemeManagementUI.ShowMessage.ShowMsg(Language.GetFromDictionary("TDBModelingChecker", "TDBModelingChecker_Msg025"),
        MsgBoxStyle.YesNo Or MsgBoxStyle.Exclamation, "3DMacro", False, False, -1) = MsgBoxResult.No Then
        If Group Then
          ctNotValid += 1
        End If
        Return False
      End If
    End If

    ' Overlap with another line of the same plan is a hard failure in both modes, counted apart
    ' from the not-valid failures.
    If Not checkup_planline_superposition(pline) Then

      If Group Then
        ctSuperposition += 1
      Else
        ThemeManagementUI.ShowMessage.CustomBoxMsgs("TDBModelingChecker_planline2", MsgBoxStyle.Exclamation, "3DMacro")
      End If
      Return False
    End If

    ' Shows its message even in group mode. It tells the caller both that the message was shown
    ' and that the line is not to be added to lower levels.
    If Not checkup_planline_lowlevel(pline) Then
      LowerLevelShowed = True
      ThemeManagementUI.ShowMessage.CustomBoxMsgs("TDBModelingChecker_planline8", MsgBoxStyle.Exclamation, "3DMacro")
      AddToLowerLevels = False
      Return False
    End If

    'CHECK PER VERIFICARE SE ESISTE UNA VERTEX/RIFERIMENTO DI UNA LINEA ESISTENTE SUPERFLUA
    'ES PER N PARETI PERIMETRALI INTERNE
    Dim p0IsShared As Boolean = True
    Dim p1IsShared As Boolean = True

    ' An endpoint already within 0.1 of a snap point is exempt from the proximity test below. The
    ' snap points include the RefVertex points that earlier intersection tests added at crossings,
    ' so such a point is not warned about again.
    p0IsShared = pline.Parent.SnapPoints.Find(pline.p0, 0.1F) IsNot Nothing
    p1IsShared = pline.Parent.SnapPoints.Find(pline.p1, 0.1F) IsNot Nothing

    Dim lproximity_line As TDBObjectLine

    If CheckPlanLineVertexProximity Then
      ' When lproximity_line is set, the message says whether the nearest element is a plan line
      ' or a reference line; otherwise the generic message stays.
      If Not checkup_planline_vertex_proximity(pline, lproximity_line, Nothing, Not p0IsShared, Not p1IsShared) Then
        Dim s As String = Language.GetFromDictionary("TDBModelingChecker", "TDBModelingChecker_Msg026")
        If Not lproximity_line Is Nothing Then
          If lproximity_line.Type() = TDBObject.TDBObjectType.PlanLine Then
            s = Language.GetFromDictionary("TDBModelingChecker", "TDBModelingChecker_Msg027")
          ElseIf lproximity_line.Type() = TDBObject.TDBObjectType.RefLine Then
            s = Language.GetFromDictionary("TDBModelingChecker", "TDBModelingChecker_Msg028")
          End If
        End If

        ' Refresh so the CohPoints marker at the offending endpoint is visible while the user
        ' decides.
        pline.Parent.RefreshForm()

        If Not ShowMessage(s, CheckPlanLineVertexProximity, EditingMode).Accept Then
          pline.Parent.ClearCohPoints()
          Return False
        End If
        pline.Parent.ClearCohPoints()
      End If
    End If

    ' In single mode a No rejects the line. In group mode the failure is counted, but the method
    ' carries on to the next test.
    If Not checkup_planline_wall(pline) Then
      If Group Then
        ctNotValid += 1
      Else
        If ThemeManagementUI.ShowMessage.CustomBoxMsgs("TDBModelingChecker_planline4", MsgBoxStyle.YesNo Or MsgBoxStyle.Critical Or MsgBoxStyle.Question, "3DMacro") = MsgBoxResult.No Then
          pline.Parent.ClearCohPoints()
          Return False
        End If
        pline.Parent.ClearCohPoints()
      End If
    End If

    Dim points As TDBPointCollection
    Dim otherlines As TDBPlanLineCollection

    ' Crossings are handled by mode. In group mode the method counts one superposition and
    ' rejects. A single line asks whether to split. On Yes each crossing is processed in order and
    ' may snap to a nearby end of the crossed line.
    If Not xcheckup_planline_intersection(pline, points, otherlines) Then
      If Group Then
        ctSuperposition += 1
        Return False
      Else
        pline.Parent.RefreshForm()
        If ThemeManagementUI.ShowMessage.CustomBoxMsgs("TDBModelingChecker_planline3", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "3DMacro") = MsgBoxResult.Yes Then
          pline.Parent.ClearCohPoints()
          ' A crossing point closer than 15 to an end of the crossed line is offered a snap to
          ' that end.
          Dim threshold As Single = 15!
          Dim p0Modified = False
          ' Copies of the endpoints. They are restored on every refusal inside the loop, so snaps
          ' made for earlier crossings are undone.
          Dim p0Orig As New TDBPoint(pline.p0)
          Dim p1Orig As New TDBPoint(pline.p1)
          Dim pending As New System.Collections.Generic.List(Of PlanLineAndPoint)
          For c = 0 To points.Count - 1
            ' A line whose two ends have different levels and which has no Trace cannot be split,
            ' so the whole check returns False. Entries for earlier crossings in this loop are
            ' not yet in PlanLinesToDivide.
            If otherlines(c).Trace Is Nothing AndAlso otherlines(c).p0Level <> otherlines(c).p1Level Then
              Dim s As String = "Attenzione: tentativo di spezzare una linea di pianta con sagomatura a timpano priva di traccia. L'operazione non è supportata. Procedere all'agiornamento del modello uscendo dall'editor di pianta."
              ThemeManagementUI.ShowMessage.ShowMsg(s, MsgBoxStyle.Exclamation, "3DMacro", False, False, -1)
              pline.p0.Assign(p0Orig)
              pline.p1.Assign(p1Orig)
              Return False
            End If

            ' Example: pline ends at (100,0), where it crosses a line whose p0 is (110,0). The
            ' distance 10 is below 15, so the user is asked, and on Yes both pline.p1 and the
            ' split point become (110,0). A crossing in the middle of pline moves only the split
            ' point. The crossed line's p0 end is tested before its p1.
            If UtilBase.DistanceBetween(points(c).Point, otherlines(c).p0.Point) < threshold Then
              If ThemeManagementUI.ShowMessage.ShowMsg(
                Language.GetFromDictionary("TDBModelingChecker", "TDBModelingChecker_Msg029") & points(c).ToString() & Language.GetFromDictionary("TDBModelingChecker", "TDBModelingChecker_Msg030") & vbCrLf &
                Language.GetFromDictionary("TDBModelingChecker", "TDBModelingChecker_Msg031") & vbCrLf & vbCrLf &
                Language.GetFromDictionary("TDBModelingChecker", "TDBModelingChecker_Msg032"), MsgBoxStyle.YesNo Or MsgBoxStyle.Exclamation, "3DMacro", False, False, -1) = MsgBoxResult.No Then
                pline.Parent.ClearCohPoints()
                pline.p0.Assign(p0Orig)
                pline.p1.Assign(p1Orig)
                Return False
              End If
              ' Only an endpoint of pline that lies within 0.1 of the crossing is moved;
              ' p0Modified records a move of either end.
              If points(c).IsCoincidentWith(pline.p0, 0.1F) Then
                pline.p0.Assign(otherlines(c).p0)
                p0Modified = True
              ElseIf points(c).IsCoincidentWith(pline.p1, 0.1F) Then
                pline.p1.Assign(otherlines(c).p0)
                p0Modified = True
              End If
              points(c).Assign(otherlines(c).p0)
            ElseIf UtilBase.DistanceBetween(points(c).Point, otherlines(c).p1.Point) < threshold Then
              If ThemeManagementUI.ShowMessage.ShowMsg(
                Language.GetFromDictionary("TDBModelingChecker", "TDBModelingChecker_Msg033") & points(c).ToString() & Language.GetFromDictionary("TDBModelingChecker", "TDBModelingChecker_Msg034") & vbCrLf &
                Language.GetFromDictionary("TDBModelingChecker", "TDBModelingChecker_Msg035") & vbCrLf & vbCrLf &
                Language.GetFromDictionary("TDBModelingChecker", "TDBModelingChecker_Msg036"), MsgBoxStyle.YesNo Or MsgBoxStyle.Exclamation, "3DMacro", False, False, -1) = MsgBoxResult.No Then
                pline.Parent.ClearCohPoints()
                pline.p0.Assign(p0Orig)
                pline.p1.Assign(p1Orig)
                Return False
              End If
              If points(c).IsCoincidentWith(pline.p0, 0.1F) Then
                pline.p0.Assign(otherlines(c).p1)
                p0Modified = True
              ElseIf points(c).IsCoincidentWith(pline.p1, 0.1F) Then
                pline.p1.Assign(otherlines(c).p1)
                p0Modified = True
              End If
              points(c).Assign(otherlines(c).p1)
            End If

            ' Each crossing yields two entries, so both pline and the crossed line are later
            ' divided at the same, possibly snapped, point.
            pending.Add(New PlanLineAndPoint(pline, points(c)))
            pending.Add(New PlanLineAndPoint(otherlines(c), points(c)))
          Next
          For Each item As PlanLineAndPoint In pending
            DirectCast(pline.Parent, TDBPlan).PlanLinesToDivide.Add(item)
          Next
          If p0Modified Then pline.ModifiedState.SetModifiedGeometry(0)
        Else
          pline.Parent.ClearCohPoints()
          Return False
        End If
      End If
    End If


    ' Or evaluates both endpoints, so markers for both can be added before the question. The
    ' flagged case is a vertex lying within the span of another line without meeting an end or a
    ' pending split point there.
    If Not checkup_planline_vicinity(pline, 0) Or Not checkup_planline_vicinity(pline, 1) Then
      pline.Parent.RefreshForm()
      If Group Then
        ctNotValid += 1
        pline.Parent.ClearCohPoints()
        Return False
      Else
        If ThemeManagementUI.ShowMessage.ShowMsg(
          Language.GetFromDictionary("TDBModelingChecker", "TDBModelingChecker_Msg037") & vbCrLf & vbCrLf &
          Language.GetFromDictionary("TDBModelingChecker", "TDBModelingChecker_Msg038"),
          MsgBoxStyle.YesNo Or MsgBoxStyle.Exclamation, "3DMacro", False, False, -1) = MsgBoxResult.Yes Then
          pline.Parent.ClearCohPoints()
        Else
          pline.Parent.ClearCohPoints()
          Return False
        End If
      End If
    End If

    Return True


  End Function

  ''' <summary>
  ''' Reduced validation for a plan line. Shape and overlap are hard failures. A crossing asks
  ''' whether to split, with no snapping and no group or lower-level handling. Vertex proximity is
  ''' checked for both endpoints regardless of snap points.
  ''' </summary>
  Public Function CheckPlanLineNoLowerLevelAdmittance(ByVal pline As TDBPlanLine, Optional ByVal EditingMode As Boolean = False) As Boolean

    If Not checkup_planline_shape(pline) Then
      ThemeManagementUI.ShowMessage.CustomBoxMsgs("TDBModelingChecker_planline1", MsgBoxStyle.Exclamation, "3DMacro")
      Return False
    End If

    If Not checkup_planline_superposition(pline) Then
      ThemeManagementUI.ShowMessage.CustomBoxMsgs("TDBModelingChecker_planline5", MsgBoxStyle.Exclamation, "3DMacro")
      Return False
    End If

    Dim points As TDBPointCollection
    Dim otherlines As TDBPlanLineCollection

    If Not xcheckup_planline_intersection(pline, points, otherlines) Then

      pline.Parent.RefreshForm()
      If ThemeManagementUI.ShowMessage.CustomBoxMsgs("TDBModelingChecker_planline3", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "3DMacro") = MsgBoxResult.Yes Then
        pline.Parent.ClearCohPoints()
        ' Each crossing queues pline and the crossed line at the unchanged crossing point.
        For c = 0 To points.Count - 1
          DirectCast(pline.Parent, TDBPlan).PlanLinesToDivide.Add(New PlanLineAndPoint(pline, points(c)))
          DirectCast(pline.Parent, TDBPlan).PlanLinesToDivide.Add(New PlanLineAndPoint(otherlines(c), points(c)))
        Next
      Else
        pline.Parent.ClearCohPoints()
        Return False
      End If


    End If

    'CHECK PER VERIFICARE SE ESISTE UNA VERTEX/RIFERIMENTO DI UNA LINEA ESISTENTE SUPERFLUA
    'ES PER N PARETI PERIMETRALI INTERNE
    If CheckPlanLineVertexProximity Then

      Dim lproximity_line As TDBObjectLine

      If Not checkup_planline_vertex_proximity(pline, lproximity_line, Nothing, True, True) Then
        Dim s As String = Language.GetFromDictionary("TDBModelingChecker", "TDBModelingChecker_Msg039")
        If Not lproximity_line Is Nothing Then
          If lproximity_line.Type() = TDBObject.TDBObjectType.PlanLine Then
            s = Language.GetFromDictionary("TDBModelingChecker", "TDBModelingChecker_Msg040")
          ElseIf lproximity_line.Type() = TDBObject.TDBObjectType.RefLine Then
            s = Language.GetFromDictionary("TDBModelingChecker", "TDBModelingChecker_Msg041")
          End If
        End If

        ' The proximity markers are not cleared on either outcome of this dialog.
        If Not ShowMessage(s, CheckPlanLineVertexProximity, EditingMode).Accept Then
          Return False
        End If
      End If
    End If

    Return True


  End Function

  ''' <summary>
  ''' Validates a floor. An invalid shape or overlap with another floor is refused. Vertices away
  ''' from plan-line ends give a soft warning tied to CheckFloorVertexSnap.
  ''' </summary>
  Function CheckFloor(ByVal floor As TDBFloor, Optional ByVal EditingMode As Boolean = False) As Boolean

    If Not checkup_floor_shape(floor) Then
      ThemeManagementUI.ShowMessage.CustomBoxMsgs("TDBModelingChecker_solaioshape", MsgBoxStyle.Exclamation, "3DMacro")
      Return False
    End If

    ' checkup_floor_superposition selected the overlapping floor to show it; after the message it
    ' is unselected here.
    If Not checkup_floor_superposition(floor) Then
      ThemeManagementUI.ShowMessage.CustomBoxMsgs("TDBModelingChecker_solaiosovrapp", MsgBoxStyle.Exclamation, "3DMacro")
      floor.ParentPlan.UnselectAll()
      floor.ParentPlan.RefreshForm()
      Return False
    End If

    ' The test reads lines from the Plan field, so Sett must have been called.
    If CheckFloorVertexSnap Then
      If Not checkup_floor_vertex_snap(floor) Then
        If Not ShowMessage(Language.GetFromDictionary("TDBModelingChecker", "TDBModelingChecker_Msg042"), CheckFloorVertexSnap, EditingMode).Accept Then
          Return False
        End If
      End If
    End If
    Return True


  End Function

  ''' <summary>
  ''' Plans whose level is more than 5 above the first model level return at once.
  ''' </summary>
  Function checkup_planline_wall(ByVal pl As TDBPlanLine) As Boolean
    Dim tolerance As Single = 5
    Dim plan As TDBPlan = DirectCast(pl.Parent, TDBPlan)

    If plan.Level > model.Levels(0).Level + tolerance Then Return True
    Dim w As PBWall = pl.PBWall
    Return True
  End Function

  Function checkup_planline_shape(ByVal pl As TDBPlanLine, Optional ByVal excludepl As TDBPlanLine = Nothing) As Boolean
    If Not pl.HasValidShape Then Return False
    Return True
  End Function

  ''' <summary>
  ''' A line shorter than 50 fails: a length of 49.9 triggers the prompt in CheckPlanLine, while 50
  ''' passes.
  ''' </summary>
  Function checkup_planline_length(ByVal pl As TDBPlanLine, Optional ByVal excludepl As TDBPlanLine = Nothing) As Boolean
    If pl.GetLength < 50 Then Return False
    Return True
  End Function

  ''' <summary>
  ''' Compares with every other line of the same plan except excludepl, and stops at the first
  ''' overlap.
  ''' </summary>
  Function checkup_planline_superposition(ByVal pl As TDBPlanLine, Optional ByVal excludepl As TDBPlanLine = Nothing) As Boolean
    For Each l As TDBPlanLine In DirectCast(pl.Parent, TDBPlan).Lines
      If (Not l Is pl) And (Not l Is excludepl) Then
        If pl.Overlap(l) Then Return False
      End If
    Next
    Return True
  End Function

  Function checkup_planline_tympanum(ByVal pl As TDBPlanLine) As Boolean
    Dim CurrentLevel = pl.ParentPlan.Level
    Dim ZeroLevel = model.Levels(0).Level

    Return True
  End Function

  ''' <summary>
  ''' Collects the crossings of pl with the other lines of its plan into the parallel collections
  ''' points and otherlines, which are replaced with new ones on each call. A crossing is recorded
  ''' when Intersects gives a point, the flag i is False, and the point is not an end of both lines.
  ''' Example: pl (0,0)-(100,0) against (50,0)-(50,50) records (50,0), which ends the other line but
  ''' lies mid-pl. Against (100,0)-(100,50) nothing is recorded, because (100,0) ends both lines.
  ''' </summary>
  Function xcheckup_planline_intersection(ByVal pl As TDBPlanLine, ByRef points As TDBPointCollection,
                                          ByRef otherlines As TDBPlanLineCollection, Optional ByVal excludepl As TDBPlanLine = Nothing) As Boolean
    Const tol = 1.0!
    otherlines = New TDBPlanLineCollection
    points = New TDBPointCollection
    Dim Res As Boolean = True
    Dim i As Boolean
    For Each l As TDBPlanLine In DirectCast(pl.Parent, TDBPlan).Lines
      If (Not l Is pl) And (Not l Is excludepl) Then
        Dim p As TDBPoint = pl.Intersects(l, i)
        If Not p Is Nothing Then

          If Not i AndAlso (Not (p.IsCoincidentWith(l.p0, tol) Or p.IsCoincidentWith(l.p1, tol)) Or
             Not (p.IsCoincidentWith(pl.p0, tol) Or p.IsCoincidentWith(pl.p1, tol))) Then
            ' Each recorded crossing also becomes a display marker and a RefVertex snap point of
            ' the plan, which later snap lookups in CheckPlanLine can find.
            DirectCast(pl.Parent, TDBPlan).CohPoints.Add(p.Point)
            DirectCast(pl.Parent, TDBPlan).SnapPoints.Add(New TDBSnapPoint(DirectCast(pl.Parent, TDBPlan), p.x, p.y, TDBSnapPoint.SnapPointTypes.RefVertex, Nothing))
            points.Add(New TDBPoint(p))
            otherlines.Add(l)
            Res = False
          End If

        End If
      End If
    Next

    Return Res

  End Function

  ''' <summary>
  ''' Passes when the endpoint meets a line end within distance 1 or a pending split point. Fails
  ''' when it lies within the span of a line accepted by PointInQuadrant, marking the endpoint and
  ''' that line's midpoint. The span test is relative. For a line of length 100 with the endpoint 45
  ''' and 60 from its ends, (105 - 100) / 100 = 0.05, below 0.1, so it fails. Distances of 70 and 60
  ''' give 0.3 and pass.
  ''' </summary>
  Function checkup_planline_vicinity(ByVal pl As TDBPlanLine, ByVal vertex As Integer) As Boolean
    'verifica la eventuale vicinanza di un estremo della linea in ingresso
    'ad una qualunque linea di pianta già presente  nell'editor di pianta
    'se è vicino fornisce avviso
    Dim DistanceSquare As Single = Math.Pow(1, 2)
    Dim testP As TDBPoint
    If vertex = 0 Then testP = pl.p0 Else testP = pl.p1

    'CIT_422
    'verifichiamo se esiste anche un solo vertice vicino a testP
    For Each l As TDBPlanLine In DirectCast(pl.Parent, TDBPlan).Lines
      ' DistanceSquare is 1, so a squared distance below 1 means the points are closer than 1.
      If UtilBase.SquaredDistanceBetween(testP.Point, l.p0.Point) < DistanceSquare OrElse UtilBase.SquaredDistanceBetween(testP.Point, l.p1.Point) < DistanceSquare Then Return True
    Next

    'CIT_875
    For Each pointlinetod As PlanLineAndPoint In DirectCast(pl.Parent, TDBPlan).PlanLinesToDivide
      ' The same value 1 is passed here as the coincidence tolerance.
      If pointlinetod.Point.IsCoincidentWith(testP, DistanceSquare) Then Return True
    Next

    Dim dist As Single
    ' Only lines whose PointInQuadrant accepts the endpoint are measured.
    For Each l As TDBPlanLine In DirectCast(pl.Parent, TDBPlan).Lines
      If l.PointInQuadrant(testP.Point) Then
        dist = l.GetLength
        If (Baselyr.UtilBase.DistanceBetween(testP.Point, l.p0.Point) + Baselyr.UtilBase.DistanceBetween(testP.Point, l.p1.Point) - dist) / dist < 0.1 Then
          'se la somma delle distanze del vertice dai due estremi della linea l
          'differisce poco dalla lunghezza di l
          'allora il vertice/estremo di linea si trova in posizione interna alla linea l
          DirectCast(pl.Parent, TDBPlan).CohPoints.Add(testP.Point)
          DirectCast(pl.Parent, TDBPlan).CohPoints.Add(l.MidPoint)
          Return False
        End If
      End If
    Next

    Return True

  End Function

  Function checkup_planline_lowlevel(ByVal pl As TDBPlanLine) As Boolean
    Dim plan As TDBPlan
    If Not plan Is Nothing Then
      For Each l As TDBPlanLine In plan.Lines
        If pl.p0.IsOn(l, 0.1) And pl.p1.IsOn(l, 0.1) Then Return True
      Next
      Return False
    End If
    Return True
  End Function

  ''' <summary>
  ''' For each endpoint of pl, finds the nearest end of another line in Plan, and of the reference
  ''' lines when model.ShowRefLines is on. Fails when that nearest distance is above zero but below
  ''' TolPlanLineProximity. With the default 50, a nearest distance of 30 fails, while 0 (an exact
  ''' join) or 60 passes. On failure, line receives the nearest element and the endpoint goes into
  ''' the parent's CohPoints. p0 is tested before p1, and only one endpoint is reported.
  ''' </summary>
  Function checkup_planline_vertex_proximity(ByVal pl As TDBPlanLine, ByRef line As TDBObjectLine,
                                             Optional ByVal excludepl As TDBPlanLine = Nothing,
                                             Optional ByVal checkp0 As Boolean = True,
                                             Optional ByVal checkp1 As Boolean = True) As Boolean

    Dim tolerance As Single
    tolerance = Me.TolPlanLineProximity

    Dim dist As Single
    Dim mindist_p0 As Single
    Dim mindist_p1 As Single
    Dim ListFirstTime As Boolean = True
    Dim lmindist_p0, lmindist_p1 As TDBObjectLine

    ' Lines come from the Plan field; pl itself is skipped by reference.
    For Each l As TDBPlanLine In Plan.Lines
      If Not l Is pl Then
        dist = UtilBase.DistanceBetween(pl.p0.Point, l.p0.Point)
        ' The first line seeds both minima from its p0, and its p1 takes them when nearer. With no
        ' other lines and no reference lines the minima stay 0, and the check passes.
        If ListFirstTime Then
          mindist_p0 = dist
          lmindist_p0 = l
        Else
          If dist < mindist_p0 Then
            mindist_p0 = dist
            lmindist_p0 = l
          End If
        End If

        dist = UtilBase.DistanceBetween(pl.p0.Point, l.p1.Point)
        If ListFirstTime AndAlso dist < mindist_p0 Then
          mindist_p0 = dist
          lmindist_p0 = l
        Else
          If dist < mindist_p0 Then
            mindist_p0 = dist
            lmindist_p0 = l
          End If
        End If

        dist = UtilBase.DistanceBetween(pl.p1.Point, l.p0.Point)
        If ListFirstTime Then
          mindist_p1 = dist
          lmindist_p1 = l
        Else
          If dist < mindist_p1 Then
            mindist_p1 = dist
            lmindist_p1 = l
          End If
        End If

        dist = UtilBase.DistanceBetween(pl.p1.Point, l.p1.Point)
        If ListFirstTime AndAlso dist < mindist_p1 Then
          mindist_p1 = dist
          lmindist_p1 = l
        Else
          If dist < mindist_p1 Then
            mindist_p1 = dist
            lmindist_p1 = l
          End If
        End If
        ListFirstTime = False
      End If
    Next

    ' Reference lines are read only when model.ShowRefLines is True. The decision below uses the
    ' minima from the plan lines and, when read, the reference lines.
    If model.ShowRefLines Then


      For Each r As TDBReferenceLine In Plan.RefLines

        dist = UtilBase.DistanceBetween(pl.p0.Point, r.p0.Point)
        If ListFirstTime Then
          mindist_p0 = dist
          lmindist_p0 = r
        Else
          If dist < mindist_p0 Then
            mindist_p0 = dist
            lmindist_p0 = r
          End If
        End If

        dist = UtilBase.DistanceBetween(pl.p0.Point, r.p1.Point)
        If ListFirstTime AndAlso dist < mindist_p0 Then
          mindist_p0 = dist
          lmindist_p0 = r
        Else
          If dist < mindist_p0 Then
            mindist_p0 = dist
            lmindist_p0 = r
          End If
        End If

        dist = UtilBase.DistanceBetween(pl.p1.Point, r.p0.Point)
        If ListFirstTime Then
          mindist_p1 = dist
          lmindist_p1 = r
        Else
          If dist < mindist_p1 Then
            mindist_p1 = dist
            lmindist_p1 = r
          End If
        End If

        dist = UtilBase.DistanceBetween(pl.p1.Point, r.p1.Point)
        If ListFirstTime AndAlso dist < mindist_p1 Then
          mindist_p1 = dist
          lmindist_p1 = r
        Else
          If dist < mindist_p1 Then
            mindist_p1 = dist
            lmindist_p1 = r
          End If
        End If
        ListFirstTime = False

      Next
    End If


      ' checkp0 and checkp1 let callers leave an endpoint out of the decision.
      If checkp0 AndAlso mindist_p0 > 0 And mindist_p0 < tolerance Then
        line = lmindist_p0
        pl.Parent.CohPoints.Add(New BaseLyr.Vector2F(pl.p0.Point))
        Return False
      End If

      If checkp1 AndAlso mindist_p1 > 0 And mindist_p1 < tolerance Then
        line = lmindist_p1
        pl.Parent.CohPoints.Add(New BaseLyr.Vector2F(pl.p1.Point))
        Return False
      End If

    Return True

  End Function

  Function checkup_floor_shape(ByVal fl As TDBFloor) As Boolean
    If Not fl.HasValidShape Then Return False
    Return True
  End Function

  ''' <summary>
  ''' Stops at the first floor of the same plan that intersects fl. It adds that floor to the plan's
  ''' selected floors and refreshes so it shows; CheckFloor clears that selection.
  ''' </summary>
  Function checkup_floor_superposition(ByVal fl As TDBFloor) As Boolean
    For Each f As TDBFloor In fl.ParentPlan.Floors
      If Not f Is fl Then
        If fl.Intersects(f) Then
          fl.ParentPlan.SelectedFloors.Add(f, False)
          f.Selected = True
          fl.ParentPlan.RefreshForm()
          Return False
        End If
      End If
    Next
    Return True
  End Function


  ''' <summary>
  ''' Every vertex of fl must lie within 0.5 of an end of some line in Plan. The GoTo moves to the
  ''' next vertex as soon as one match is found, and a vertex with no match fails the whole floor. A
  ''' floor without points passes.
  ''' </summary>
  Function checkup_floor_vertex_snap(ByVal fl As TDBFloor) As Boolean
    Dim tolerance As Single = 0.5
    For Each v As TDBPoint In fl.Points
      For Each l As TDBPlanLine In Plan.Lines
        If UtilBase.DistanceBetween(v.Point, l.p0.Point) < tolerance Then GoTo goon
        If UtilBase.DistanceBetween(v.Point, l.p1.Point) < tolerance Then GoTo goon
      Next
      Return False
goon:
    Next
    Return True
  End Function

  ''' <summary>
  ''' Handles only non-fill geometry regions; fills and other region types pass at once. The region
  ''' fails when it intersects any other non-fill geometry region of the wall.
  ''' </summary>
  Function checkup_opening_or_meshconditioner_intersection(ByVal r1 As TDBGeometryRegion) As Boolean
    If r1.GetRegionType() <> TDBWallRegion.RegionTypes.Geometry Then Return True
    If r1.FillRegular Then Return True
    For i As Integer = 0 To Me.Wall.Regions.Count - 1
      If Me.Wall.Regions(i).GetRegionType = TDBWallRegion.RegionTypes.Geometry Then
        Dim r2 As TDBGeometryRegion = Wall.Regions(i)
        If Not r2.FillRegular Then
          If Not r2 Is r1 Then
            If r1.Intersects(r2) Then
              Return False
            End If
          End If
        End If
      End If
    Next
    Return True
  End Function

  ''' <summary>
  ''' Compares the opening's top y, bottom y, left x and right x, in that order, with every other
  ''' rectangular non-fill region in the wall. Each y is checked against the other region's top and
  ''' bottom, and each x against its left and right. A difference above zero and below
  ''' TolOpeningAlignment fails. Example with 50: a top at 200 against another opening's bottom at
  ''' 180 gives 20 and fails; exactly 200 passes. Fill regions and non-rectangular openings are not
  ''' compared.
  ''' </summary>
  Private Function checkup_opening_or_meshconditioner_almost_aligned(ByVal Opening As TDBGeometryRegion) As Boolean

    Dim myx0, myx1, mydiff0, mydiff1 As Single, tolerance As Single

    tolerance = Me.TolOpeningAlignment
    With Opening
      If (.FillRegular = False) And (.IsRectangle(-1)) Then
        Dim y0 = .UpLeft.y
        Dim y1 As Single, y2 As Single

        Dim x0 As Single, x1 As Single, x2 As Single

        For i As Integer = 0 To Me.Wall.Regions.Count - 1
          Dim r As TDBGeometryRegion = Wall.Regions(i)
          If (Not r Is Opening) AndAlso ((r.FillRegular = False) And (r.IsRectangle(-1))) Then

            y1 = r.UpLeft.y
            mydiff0 = Math.Abs(y0 - y1)
            y2 = r.DownLeft.y
            mydiff1 = Math.Abs(y0 - y2)
            If ((mydiff0 > 0) And (mydiff0 < tolerance)) Or ((mydiff1 > 0) And (mydiff1 < tolerance)) Then Return False

          End If
        Next

        y0 = .DownLeft.y
        For i As Integer = 0 To Me.Wall.Regions.Count - 1
          Dim r As TDBGeometryRegion = Wall.Regions(i)
          If (Not r Is Opening) AndAlso ((r.FillRegular = False) And (r.IsRectangle(-1))) Then
            y1 = r.UpLeft.y
            mydiff0 = Math.Abs(y0 - y1)
            y2 = r.DownLeft.y
            mydiff1 = Math.Abs(y0 - y2)
            If ((mydiff0 > 0) And (mydiff0 < tolerance)) Or ((mydiff1 > 0) And (mydiff1 < tolerance)) Then Return False
          End If
        Next

        x0 = .DownLeft.x
        For i As Integer = 0 To Me.Wall.Regions.Count - 1
          Dim r As TDBGeometryRegion = Wall.Regions(i)
          If (Not r Is Opening) AndAlso ((r.FillRegular = False) And (r.IsRectangle(-1))) Then
            x1 = r.UpLeft.x
            mydiff0 = Math.Abs(x0 - x1)
            x2 = r.UpRight.x
            mydiff1 = Math.Abs(x0 - x2)
            If ((mydiff0 > 0) And (mydiff0 < tolerance)) Or ((mydiff1 > 0) And (mydiff1 < tolerance)) Then Return False
          End If
        Next

        x0 = .DownRight.x
        For i As Integer = 0 To Me.Wall.Regions.Count - 1
          Dim r As TDBGeometryRegion = Wall.Regions(i)
          If (Not r Is Opening) AndAlso ((r.FillRegular = False) And (r.IsRectangle(-1))) Then
            x1 = r.UpLeft.x
            mydiff0 = Math.Abs(x0 - x1)
            x2 = r.UpRight.x
            mydiff1 = Math.Abs(x0 - x2)
            If ((mydiff0 > 0) And (mydiff0 < tolerance)) Or ((mydiff1 > 0) And (mydiff1 < tolerance)) Then Return False
          End If
        Next
      End If
    End With

    Return True

  End Function


  ''' <summary>
  ''' With Region given, a non-rectangular Region makes the test pass. With Opening given, only that
  ''' opening is measured. With Opening Nothing, every rectangular non-fill region of the wall is
  ''' measured, and the first failure ends the loop.
  ''' </summary>
  Private Function checkup_opening_or_meshconditioner_on_border(Optional ByVal Opening As TDBWallRegion = Nothing, _
                                       Optional ByVal Region As TDBWallRegion = Nothing) As Boolean

    Dim tolerance As Single
    tolerance = Me.TolOpeningOnBorder

    If Not Region Is Nothing Then ' the region into which the opening is inserted has to be rectangular
      If Not Region.IsRectangle(-1) Then Return True
    End If

    If Opening Is Nothing Then
      'verifica che tutte le aperture siano su border
      For Each wallreg As TDBGeometryRegion In Me.Wall.Regions
        If (wallreg.FillRegular = False) And (wallreg.IsRectangle(-1)) Then
          If ((Opening Is Nothing) Or (wallreg Is Opening)) Then
            If Not check_single_opening_or_meshconditioner_on_border(wallreg, Region, tolerance) Then Return False
          End If
        End If
      Next
    Else
      'verifica dell'apertura Opening rispetto a tutte le regioni che fungono da riempimento
      'del muro/i contenitore/i
      Return check_single_opening_or_meshconditioner_on_border(Opening, Region, tolerance)
    End If

    Return True

  End Function

  ''' <summary>
  ''' For each rectangular fill region of the wall (only Region when given), takes every vertex of
  ''' op inside it and measures its distance to the fill's four sides. It fails when a vertex is
  ''' closer than WarnDist to a side. Mesh conditioners ignore distances up to 1e-5, so flush sides
  ''' are allowed. Openings ignore only flush top and bottom, so a left or right distance of 0 still
  ''' fails. Example with WarnDist 50: a fill from x 0 to 1000 and a vertex at x 30 fails.
  ''' </summary>
  Private Function check_single_opening_or_meshconditioner_on_border(ByVal op As TDBGeometryRegion, ByVal Region As TDBGeometryRegion, ByVal WarnDist As Single) As Boolean

    Dim ldist_left, ldist_right, ldist_up, ldist_down As Single

    Dim mesh As Boolean = op.IsMeshConditioner
    Const tolerance As Single = 0.00001

    Dim functioned_on_border As Boolean = True

    Dim f As Boolean = True
    Dim mindist_left, mindist_right, mindist_up, mindist_down As Single

    For Each fillreg As TDBGeometryRegion In Me.Wall.Regions
      If fillreg.FillRegular And fillreg.IsRectangle(-1) Then
        If Region Is Nothing Or fillreg Is Region Then

          'Verifica se l'apertura è completamente contenuta nella regione di riempimento del muro
          For Each p As TDBPoint In op.Points
            ' Points(0) and Points(2) serve as the opposite corners of the fill rectangle.
            If p.Point.IsInRectangle(fillreg.Points(0).Point, fillreg.Points(2).Point, 0) Then

              'l'apertura è completamente contenuta nella regione
              ldist_left = Math.Abs(p.x - fillreg.UpLeft.x)
              ldist_right = Math.Abs(fillreg.UpRight.x - p.x)
              ldist_up = Math.Abs(fillreg.UpRight.y - p.y)
              ldist_down = Math.Abs(p.y - fillreg.DownLeft.y)

              If f Then
                mindist_left = ldist_left
                mindist_right = ldist_right
                mindist_up = ldist_up
                mindist_down = ldist_down
                f = False
              Else
                If ldist_left < mindist_left Then mindist_left = ldist_left
                If ldist_right < mindist_right Then mindist_right = ldist_right
                If ldist_up < mindist_up Then mindist_up = ldist_up
                If ldist_down < mindist_down Then mindist_down = ldist_down

              End If


              'Verifica se la distanza della singola coordinata dell'apertura rispetto alla regione di riempimento
              'del muro/i sia maggiore del tolerance e minore della distanza di avviso WarnDist
              If mesh Then
                If ((ldist_left > tolerance) And (ldist_left < WarnDist)) _
                  Or ((ldist_right > tolerance) And (ldist_right < WarnDist)) _
                  Or ((ldist_up > tolerance) And (ldist_up < WarnDist)) _
                  Or ((ldist_down > tolerance) And (ldist_down < WarnDist)) Then

                  ' Each side in the warning band gets a marker at the matching mid-side point of
                  ' op; distances of 1e-5 or less add no marker.
                  If (ldist_left > tolerance) And (ldist_left < WarnDist) Then op.Parent.CohPoints.Add(New Vector2F(op.MidLeft.Point))
                  If (ldist_right > tolerance) And (ldist_right < WarnDist) Then op.Parent.CohPoints.Add(New Vector2F(op.MidRight.Point))
                  If (ldist_up > tolerance) And (ldist_up < WarnDist) Then op.Parent.CohPoints.Add(New Vector2F(op.MidUp.Point))
                  If (ldist_down > tolerance) And (ldist_down < WarnDist) Then op.Parent.CohPoints.Add(New Vector2F(op.MidDown.Point))

                  functioned_on_border = False

                End If
              Else
                If ((ldist_left < WarnDist) Or (ldist_right < WarnDist) Or ((ldist_up > tolerance) And (ldist_up < WarnDist)) Or ((ldist_down > tolerance) And (ldist_down < WarnDist))) Then

                  If (ldist_left > tolerance) And (ldist_left < WarnDist) Then op.Parent.CohPoints.Add(New Vector2F(op.MidLeft.Point))
                  If (ldist_right > tolerance) And (ldist_right < WarnDist) Then op.Parent.CohPoints.Add(New Vector2F(op.MidRight.Point))
                  If (ldist_up > tolerance) And (ldist_up < WarnDist) Then op.Parent.CohPoints.Add(New Vector2F(op.MidUp.Point))
                  If (ldist_down > tolerance) And (ldist_down < WarnDist) Then op.Parent.CohPoints.Add(New Vector2F(op.MidDown.Point))

                  functioned_on_border = False
                End If
              End If

            End If

          Next

        End If
      End If
    Next
    Return functioned_on_border
  End Function


  ''' <summary>
  ''' Handles only fill geometry regions. It fails when the region intersects any other fill
  ''' geometry region of the wall.
  ''' </summary>
  Function checkup_region_intersection(ByVal r1 As TDBGeometryRegion) As Boolean
    If r1.GetRegionType() <> TDBWallRegion.RegionTypes.Geometry Then Return True
    If Not r1.FillRegular Then Return True
    For i As Integer = 0 To Me.Wall.Regions.Count - 1
      If Me.Wall.Regions(i).GetRegionType = TDBWallRegion.RegionTypes.Geometry Then
        Dim r2 As TDBGeometryRegion = Wall.Regions(i)
        If Not r2 Is r1 Then
          If r2.FillRegular Then
            If r1.Intersects(r2) Then Return False
          End If
        End If
      End If
    Next
    Return True
  End Function

  ''' <summary>
  ''' Fails when any frame of the wall that is not exempt from region checks fails
  ''' checkup_intersection_frame_region against r. It has no return type, so it returns an Object
  ''' holding a Boolean.
  ''' </summary>
  Function checkup_region_frame_intersection(ByVal r As TDBGeometryRegion)
    ' verifica che nessun rettangolo di riempimento/apertura sia sovrapposto a un infisso

    For Each f As TDBGeometryFrame In Me.Wall.Frames

      If frame_excluded_from_region_intersection_check(f) Then
        Continue For
      Else
        If Not checkup_intersection_frame_region(f, r) Then
          Return False
        End If
      End If
    Next
    Return True
  End Function

  ''' <summary>
  ''' Tests only a fill region that is rectangular within 1e-5. Each horizontal or vertical edge is
  ''' compared with the same-orientation edges of nearby rectangular fill regions. A gap above zero
  ''' and below TolRegionAlignment fails and selects the neighbour. The edge is still accepted when
  ''' another fill rectangle has a side exactly at its coordinate. Example with 50: a right edge at
  ''' x 500 and a neighbour edge at 520 leave a gap of 20. It passes only if a rectangle other than
  ''' r1 has a left or right x of exactly 500.
  ''' </summary>
  Function checkup_region_almost_aligned(ByVal r1 As TDBGeometryRegion) As Boolean

    Const tol As Single = 0.00001

    Dim tolerance As Single = Me.TolRegionAlignment
    Dim r2 As TDBGeometryRegion
    Dim e As TDBEdge, e_r As TDBEdge

    Dim ConsideredElements = 0
    Dim NonConsideredElements = 0

    Dim mydif As Single
    Dim MyIsVertical As Boolean
    Dim minx, mindiff, minxr, mindiffr, miny, miny_wall As Single, maxx, maxy As Single
    ' Margin for the bounding-box filter below, one more than the tolerance, so a neighbour whose
    ' gap equals the tolerance is still examined.
    Dim d As Single = tolerance + 1

    If r1.FillRegular Then
      If r1.IsRectangle(tol) Then

        'Operazioni fuori ciclo For
        minx = r1.MinX - d
        maxx = r1.MaxX + d
        miny = r1.MinY - d
        maxy = r1.MaxY + d

        For Each r2 In Wall.Regions

          If (Not r2 Is r1) And (r2.FillRegular) AndAlso (r2.IsRectangle(tol)) Then
            ' Neighbours whose bounding box lies farther than d from r1's box on either axis
            ' cannot be within tolerance, so they are skipped through the label at the end of the
            ' loop.
            If (r2.MaxX < minx) OrElse (r2.MinX > maxx) OrElse (r2.MaxY < miny) OrElse (r2.MinY > maxy) Then
              GoTo exclude_iteration
            End If
            For i As Integer = 0 To r1.Edges.Count - 1
              e = r1.Edges(i)
              If Not e.IsVertical(tol) And Not e.IsHorizontal(tol) Then
                NonConsideredElements += 1
                Continue For
              End If

              For j = 0 To r2.Edges.Count - 1
                e_r = r2.Edges(j)

                If e.IsVertical(tol) And e_r.IsVertical(tol) Then
                  'mydif può avere segno negativo, ma considerare modulo
                  mydif = Math.Abs(e.p0.x - e_r.p0.x)

                  MyIsVertical = True

                ElseIf e.IsHorizontal(tol) And e_r.IsHorizontal(tol) Then
                  mydif = Math.Abs(e.p0.y - e_r.p0.y)

                  MyIsVertical = False

                Else
                  Continue For
                End If

                If (mydif > 0) And (mydif < tolerance) Then
                  ' Exit For leaves the loop over r2's edges and goes on with r1's next edge.
                  If MyIsVertical AndAlso cfr_vert(r1, e.p0.x, tol) Then
                    Exit For
                  ElseIf Not MyIsVertical AndAlso cfr_horiz(r1, e.p0.y, tol) Then
                    Exit For
                  End If

                  r2.Selected = True
                  Return False

                End If
              Next
            Next
          End If
exclude_iteration:
        Next
      Else
        ConsideredElements += 1
      End If
    End If

    Return True

  End Function

  ''' <summary>
  ''' Uses exact float equality, so only sides at precisely x0 count; the tolerance is used only for
  ''' the rectangle test.
  ''' </summary>
  Private Function cfr_vert(ByVal r1 As TDBGeometryRegion, ByVal x0 As Single, ByVal tolDirection As Single) As Boolean
    For Each r2 As TDBGeometryRegion In Wall.Regions
      If (Not r2 Is r1) And (r2.FillRegular) AndAlso (r2.IsRectangle(tolDirection)) Then
        If (r2.UpLeft.x = x0) Or (r2.UpRight.x = x0) Then Return True
      End If
    Next
    Return False
  End Function

  ''' <summary>
  ''' Same as cfr_vert for horizontal sides, comparing top and bottom y with y0.
  ''' </summary>
  Private Function cfr_horiz(ByVal r1 As TDBGeometryRegion, ByVal y0 As Single, ByVal tolDirection As Single) As Boolean
    For Each r2 As TDBGeometryRegion In Wall.Regions
      If (Not r2 Is r1) And (r2.FillRegular) AndAlso (r2.IsRectangle(tolDirection)) Then
        If (r2.UpLeft.y = y0) Or (r2.DownLeft.y = y0) Then Return True
      End If
    Next
    Return False
  End Function


  ''' <summary>
  ''' Fails on the first frame in Frames or FramesOrth, other than excludef, for which
  ''' LinesSuperposition with tolerance 0.1 returns non-zero.
  ''' </summary>
  Function checkup_frame_superposition(ByVal f As TDBGeometryFrame, Optional ByVal excludef As TDBGeometryFrame = Nothing) As Boolean

    Const tolerance As Single = 0.1

    For Each f2 As TDBGeometryFrame In Me.Wall.Frames
      If (Not f2 Is excludef) Then
        If UtilModel.LinesSuperposition(f, f2, tolerance) <> 0 Then
          Return False
        End If
      End If
    Next

    For Each f2 As TDBGeometryFrame In Me.Wall.FramesOrth
      If (Not f2 Is excludef) Then
        If UtilModel.LinesSuperposition(f, f2, tolerance) <> 0 Then
          Return False
        End If
      End If
    Next

    Return True

  End Function

  ''' <summary>
  ''' Exempt frames pass. Otherwise the first region the frame crosses fails the test and leaves a
  ''' marker at the frame's midpoint, e.g. (150,0) for a frame from (100,0) to (200,0).
  ''' </summary>
  Function checkup_frame_region_intersection(ByVal f As TDBGeometryFrame) As Boolean

    If frame_excluded_from_region_intersection_check(f) Then
      Return True
    End If

    For Each r As TDBGeometryRegion In Me.Wall.Regions


      If Not checkup_intersection_frame_region(f, r) Then

        'marco i punti critici, da controllare ulteriormente
        f.Parent.CohPoints.Add(New Vector2F(0.5 * (f.p0.x + f.p1.x), 0.5 * (f.p0.y + f.p1.y), 0, False))

        Return False

      End If

    Next

    Return True

  End Function

  ''' <summary>
  ''' Architrave and surround frames are exempt. So are frames whose two ends match vertices of the
  ''' same region within 1, and frames with both ends inside an opening's rectangle.
  ''' </summary>
  Private Function frame_excluded_from_region_intersection_check(ByVal f As TDBGeometryFrame) As Boolean

    If f.FrameFunction = Frame.FrameFunctionEnum.Architrave Then Return True

    If (f.FrameFunction = Frame.FrameFunctionEnum.SurroundDown) Or _
       (f.FrameFunction = Frame.FrameFunctionEnum.SurroundSide) Or _
       (f.FrameFunction = Frame.FrameFunctionEnum.SurroundUp) Then Return True

    For Each r As TDBGeometryRegion In Me.Wall.Regions

      Dim myindex0, myindex1 As Integer
      myindex0 = -1
      myindex1 = -1

      ' The two ends may match any two vertices, adjacent or not.
      For i As Integer = 0 To r.Points.Count - 1
        If f.p0.IsCoincidentWith(r.Points(i), 1.0) Then myindex0 = i
        If f.p1.IsCoincidentWith(r.Points(i), 1.0) Then myindex1 = i
      Next
      If (myindex0 > -1) And (myindex1 > -1) Then
        Return True
      End If

      If r.IsOpening Then
        If f.p0.IsInRectangle(r, 0) And f.p1.IsInRectangle(r, 0) Then Return True
      End If
    Next
    Return False
  End Function

  ''' <summary>
  ''' Decides whether frame f sits acceptably on rectangular region r; non-rectangular regions pass.
  ''' It accepts both ends on corners joined by a side, one end on a corner and the other on a side
  ''' meeting that corner, both ends on one side, or the frame outside. An end inside the rectangle,
  ''' ends on different sides, or a crossing through a side falls back to the tympanum test at
  ''' exclude_timpa.
  ''' </summary>
  Private Function checkup_intersection_frame_region(ByVal f As TDBGeometryFrame, ByVal r As TDBGeometryRegion) As Boolean

    If r.IsRectangle(-1) Then
      Dim mypoint As TDBPoint
      Dim myindex0, myindex1 As Integer
      Dim mygroup0, mygroup1 As Integer

      myindex0 = -1
      myindex1 = -1
      mygroup0 = -1
      mygroup1 = -1


      For i As Integer = 0 To 3
        If f.p0.IsCoincidentWith(r.Points(i), 0.1) Then
          myindex0 = i
        End If
        If f.p1.IsCoincidentWith(r.Points(i), 0.1) Then
          myindex1 = i
        End If
      Next
      If (myindex0 > -1) And (myindex1 > -1) Then

        ' When the smaller corner index is 0, the corners must be adjacent, 0-1 or 0-3. For
        ' example, corners 0 and 2 give a sum of 2 and a difference of 2, so the result is False.
        ' A smaller index above 0 returns True.
        Select Case Baselyr.UtilBase.Min(myindex0, myindex1)
          Case 0
            If ((myindex0 + myindex1) = 3) Or (Math.Abs(myindex0 - myindex1) = 1) Then
              Return True
            Else
              Return False
            End If
          Case Else
            Return True
        End Select
      End If

      ' b trails i by one and wraps to 3 for i = 0. Each pass tests the side from Points(b) to
      ' Points(i) and records it as side b, so side k joins corners k and k+1 modulo 4. When an
      ' end lies on more than one side, the last match in loop order wins.
      Dim b As Integer = 3
      For i As Integer = 0 To 3
        If (f.p0.IsOn(r.Points(i), r.Points(b), 0.1)) Then mygroup0 = b
        If (f.p1.IsOn(r.Points(i), r.Points(b), 0.1)) Then mygroup1 = b
        b = i
      Next

      ' Corner k touches sides k and k-1; corner 0 touches sides 0 and 3.
      If myindex0 > -1 And mygroup1 > -1 Then
        Select Case myindex0
          Case 0
            If (mygroup1 = myindex0) Or (mygroup1 = 3) Then
              Return True
            Else
              GoTo exclude_timpa
            End If
          Case Else
            If (mygroup1 = myindex0) Or (mygroup1 = myindex0 - 1) Then
              Return True
            Else
              GoTo exclude_timpa
            End If
        End Select
      End If


      If myindex1 > -1 And mygroup0 > -1 Then
        Select Case myindex1
          Case 0
            If (mygroup0 = myindex1) Or (mygroup0 = 3) Then
              Return True
            Else
              GoTo exclude_timpa
            End If
          Case Else
            If (mygroup0 = myindex1) Or (mygroup0 = myindex1 - 1) Then
              Return True
            Else
              GoTo exclude_timpa
            End If
        End Select
      End If

      If (mygroup0 > -1 And mygroup1 > -1) Then
        If mygroup0 = mygroup1 Then
          Return True
        Else
          GoTo exclude_timpa
        End If
      End If

      ' Same side walk using IsOnEx on the raw points; both ends on one side pass.
      b = 3
      For i As Integer = 0 To 3
        If (f.p0.Point.IsOnEx(r.Points(i).Point, r.Points(b).Point, 0.1)) AndAlso (f.p1.Point.IsOnEx(r.Points(i).Point, r.Points(b).Point, 0.1)) Then
          'CASO A EFFICACIA AGGIUNTIVA NON CONFERMATO E QUINDI SENZA STELLA
          Return True
        End If
        b = i
      Next
      ' An end strictly inside with no corner or side match means the frame enters the region.
      If ((f.p0.IsInRectangle(r, 0)) And (mygroup0 = -1) And (myindex0 = -1)) OrElse ((f.p1.IsInRectangle(r, 0)) And (mygroup1 = -1) And (myindex1 = -1)) Then
        'CASO C EFFICACIA AGGIUNTIVA NON CONFERMATO E SENZA STELLA
        GoTo exclude_timpa
      End If
      ' A crossing with a side more than 0.1 from both frame ends means the frame cuts through
      ' that side.
      b = 3
      For i As Integer = 0 To 3
        mypoint = f.Intersects(r.Points(i), r.Points(b))
        If Not mypoint Is Nothing Then
          If (Baselyr.UtilBase.DistanceBetween(mypoint.Point, f.p0.Point) > 0.1) And (Baselyr.UtilBase.DistanceBetween(mypoint.Point, f.p1.Point) > 0.1) Then
            'CASO B EFFICACIA AGGIUNTIVA NON CONFERMATO E SENZA STELLA
            GoTo exclude_timpa
          End If
        End If
        b = i
      Next
    End If

    ' Reached for non-rectangular regions and for frames that neither touch nor enter the
    ' rectangle.
    Return True

' Fallback for regions with tympanum geometry. With no tympanum, or with no height above zero, the
' frame is refused. Otherwise a frame passes only if its ends match a pair of tympanum points, in
' either direction. The pairs are 0-1 and 2-3; 1-2 when those points differ; and 0-3 when points 1
' and 2 coincide and lie within 2.0 of segment 0-3. Every other path returns False.
exclude_timpa:
    If r.TympanumGeometry Is Nothing Then Return False

    If (r.TympanumGeometry.Heigth1 > 0) Or (r.TympanumGeometry.Heigth2 > 0) Or (r.TympanumGeometry.Heigth3 > 0) Then
      Dim tp0 = r.GetTympanumPoint(0)
      Dim tp1 = r.GetTympanumPoint(1)
      Dim tp2 = r.GetTympanumPoint(2)
      Dim tp3 = r.GetTympanumPoint(3)
      Const tol1 = 0.1
      'NB I lati lunghi della regione timpanata sono automaticamente allineati ed equiversi

      If f.p0.IsCoincidentWith(tp0, tol1) And f.p1.IsCoincidentWith(tp1, tol1) Then
        Return True
      End If

      If f.p0.IsCoincidentWith(tp1, tol1) And f.p1.IsCoincidentWith(tp0, tol1) Then
        Return True
      End If

      'lati corti della regione timpanata 
      If f.p0.IsCoincidentWith(tp2, tol1) And f.p1.IsCoincidentWith(tp3, tol1) Then
        Return True
      End If

      If f.p0.IsCoincidentWith(tp3, tol1) And f.p1.IsCoincidentWith(tp2, tol1) Then
        Return True
      End If

      If Not tp1.IsCoincidentWith(tp2, tol1) Then

        'site inside one of the triangular section
        If f.p0.IsCoincidentWith(tp1, tol1) And f.p1.IsCoincidentWith(tp2, tol1) Then
          Return True
        End If

        If f.p0.IsCoincidentWith(tp2, tol1) And f.p1.IsCoincidentWith(tp1, tol1) Then
          Return True
        End If

      End If

      If (tp1.IsCoincidentWith(tp2, tol1)) And (tp2.IsOn(tp0, tp3, 2.0)) Then

        'site inside one of the triangular section
        If f.p0.IsCoincidentWith(tp0, tol1) And f.p1.IsCoincidentWith(tp3, tol1) Then
          Return True
        End If

        If f.p0.IsCoincidentWith(tp3, tol1) And f.p1.IsCoincidentWith(tp0, tol1) Then
          Return True
        End If

      End If

      Dim intersectFlag As Boolean
      If Not Baselyr.UtilBase.Intersection(f.p0.Point, f.p1.Point, tp0.Point, tp1.Point, intersectFlag, 0.001F) Is Nothing Then Return False

      If Not Baselyr.UtilBase.Intersection(f.p0.Point, f.p1.Point, tp2.Point, tp3.Point, intersectFlag, 0.001F) Is Nothing Then Return False

      If Not tp1.IsCoincidentWith(tp2, tol1) Then
        If Not Baselyr.UtilBase.Intersection(f.p0.Point, f.p1.Point, tp1.Point, tp2.Point, intersectFlag, 0.001F) Is Nothing Then Return False
      End If

    Else
      Return False
    End If

    Return False

  End Function

  ''' <summary>
  ''' Skips architraves. For every other frame, finds the region vertex nearest each end; for frames
  ''' whose ends differ in y by less than 1, also the nearest region top and bottom in y. A distance
  ''' above the finder's TDB tolerance and below TolFrameAlignment fails and selects that region;
  ''' the two end tests also mark the end. Example with 50: p0 12 from its nearest vertex fails; at
  ''' 0 it passes.
  ''' </summary>
  Function checkup_frame_almost_aligned(ByVal f As TDBGeometryFrame) As Boolean


    Dim tolerance As Single = Me.TolFrameAlignment
    Dim resolution As Single = model.Finder.GetTolerance(ModelElementFinder.ToleranceType.TDB)

    Dim mydistance As Single


    ' Architrave frames skip every test and pass.
    If Not f.FrameFunction = Frame.FrameFunctionEnum.Architrave Then

      Dim minimum0 As Single, minimum_reg0 As TDBGeometryRegion, minimum_pint0 As TDBPoint
      Dim minimum1 As Single, minimum_reg1 As TDBGeometryRegion, minimum_pint1 As TDBPoint
      Dim minimum2 As Single, minimum_reg2 As TDBGeometryRegion
      Dim minimum3 As Single, minimum_reg3 As TDBGeometryRegion

      Dim d, d0, d1 As Single
      Dim myreg As TDBGeometryRegion
      Dim mypoint As TDBPoint
      Dim FirstTimeFrame As Boolean = True
      Dim FirstTime2 As Boolean = True
      Dim FirstTime3 As Boolean = True

      For Each rmain As TDBGeometryRegion In Wall.Regions

        For Each pMain As TDBPoint In rmain.Points
          d0 = Baselyr.UtilBase.DistanceBetween(f.p0.Point, pMain.Point)
          d1 = Baselyr.UtilBase.DistanceBetween(f.p1.Point, pMain.Point)
          If FirstTimeFrame Then
            minimum0 = d0
            minimum_pint0 = pMain
            minimum_reg0 = rmain
            minimum1 = d1
            minimum_pint1 = pMain
            minimum_reg1 = rmain
            FirstTimeFrame = False
          Else
            If d0 < minimum0 Then
              minimum0 = d0
              minimum_pint0 = pMain
              minimum_reg0 = rmain
            End If
            If d1 < minimum1 Then
              minimum1 = d1
              minimum_pint1 = pMain
              minimum_reg1 = rmain
            End If
          End If
        Next

        ' Region tops and bottoms are tracked only for a frame whose two ends differ in y by less
        ' than 1, and they are compared with p0's y.
        If Math.Abs(f.p0.y - f.p1.y) < 1.0 Then
          'orizzontale
          d = Math.Abs(rmain.UpLeft.y - f.p0.y)
          If FirstTime2 Then
            minimum2 = d
            minimum_reg2 = rmain
            FirstTime2 = False
          Else
            If d < minimum2 Then
              minimum2 = d
              minimum_reg2 = rmain
            End If
          End If
        End If

        If Math.Abs(f.p0.y - f.p1.y) < 1.0 Then
          'orizzontale
          d = Math.Abs(rmain.DownLeft.y - f.p0.y)
          If FirstTime3 Then
            minimum3 = d
            minimum_reg3 = rmain
            FirstTime3 = False
          Else
            If d < minimum3 Then
              minimum3 = d
              minimum_reg3 = rmain

            End If
          End If
        End If

      Next

      ' The tests run p0 first, then p1, then top, then bottom, and the first near miss decides.
      mydistance = minimum0
      mypoint = minimum_pint0
      myreg = minimum_reg0

      If (mydistance > resolution) And (mydistance < tolerance) Then
        myreg.Selected = True
        f.Parent.CohPoints.Add(New Vector2F(f.p0.Point))
        Return False
      End If

      mydistance = minimum1
      mypoint = minimum_pint1
      myreg = minimum_reg1

      If (mydistance > resolution) And (mydistance < tolerance) Then
        myreg.Selected = True
        f.Parent.CohPoints.Add(New Vector2F(f.p1.Point))
        Return False
      End If


      If Math.Abs(f.p0.y - f.p1.y) < 1.0 Then
        mydistance = minimum2
        myreg = minimum_reg2

        If (mydistance > resolution) And (mydistance < tolerance) Then
          myreg.Selected = True

          Return False
        End If
      End If

      If Math.Abs(f.p0.y - f.p1.y) < 1.0 Then
        mydistance = minimum3
        myreg = minimum_reg3

        If (mydistance > resolution) And (mydistance < tolerance) Then
          myreg.Selected = True
          Return False
        End If
      End If
    End If

    Return True

  End Function


  ''' <summary>
  ''' Handles a column whose insertion point lies on a plan line away from its ends, splitting those
  ''' lines at that point. The plan editor asks first; with FromWB set the split goes ahead
  ''' directly. Without FromWB, True means nothing needed splitting or the split was accepted. With
  ''' FromWB, True means at least one line was queued. False then means no line needed splitting or
  ''' a split was refused.
  ''' </summary>
  Function CheckColumn_planlineIncident(ByVal c As TDBColumn, Optional ByVal FromWB As Boolean = False) As Boolean
    Dim points As TDBPointCollection
    Dim lines As TDBPlanLineCollection

    If Not xcheckup_column_planline_intersection(c, points, lines) Then
      c.Parent.RefreshForm()
      If (FromWB = False) AndAlso (ThemeManagementUI.ShowMessage.ShowMsg(
        Language.GetFromDictionary("TDBModelingChecker", "TDBModelingChecker_Msg043") & vbCrLf &
        Language.GetFromDictionary("TDBModelingChecker", "TDBModelingChecker_Msg044"), MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "3DMacro", False, False, -1) = MsgBoxResult.Yes) OrElse FromWB Then
        c.Parent.ClearCohPoints()
        ' As in CheckPlanLine, a point closer than 15 to a line end can be moved onto that end
        ' after confirmation. Only the split point moves; the column's insertion point does not.
        Dim threshold As Single = 15!
        Dim p0Modified = False
        For i = 0 To points.Count - 1
          If lines(i).Trace Is Nothing AndAlso lines(i).p0Level <> lines(i).p1Level Then
            Dim s As String = "Attenzione: tentativo di spezzare una linea di pianta con sagomatura a timpano priva di traccia. L'operazione non è supportata. Procedere all'agiornamento del modello uscendo dall'editor di pianta."
            ThemeManagementUI.ShowMessage.ShowMsg(s, MsgBoxStyle.Exclamation, "3DMacro", False, False, -1)
            Return False
          End If

          If UtilBase.DistanceBetween(points(i).Point, lines(i).p0.Point) < threshold Then
            If ThemeManagementUI.ShowMessage.ShowMsg(
              Language.GetFromDictionary("TDBModelingChecker", "TDBModelingChecker_Msg045") & points(i).ToString() & Language.GetFromDictionary("TDBModelingChecker", "TDBModelingChecker_Msg046") & vbCrLf &
              Language.GetFromDictionary("TDBModelingChecker", "TDBModelingChecker_Msg047") & vbCrLf & vbCrLf &
              Language.GetFromDictionary("TDBModelingChecker", "TDBModelingChecker_Msg048"), MsgBoxStyle.YesNo Or MsgBoxStyle.Exclamation, "3DMacro", False, False, -1) = MsgBoxResult.No Then
              c.Parent.ClearCohPoints()
              Return False
            End If
            points(i).Assign(lines(i).p0)
          ElseIf UtilBase.DistanceBetween(points(i).Point, lines(i).p1.Point) < threshold Then
            If ThemeManagementUI.ShowMessage.ShowMsg(
              Language.GetFromDictionary("TDBModelingChecker", "TDBModelingChecker_Msg049") & points(i).ToString() & Language.GetFromDictionary("TDBModelingChecker", "TDBModelingChecker_Msg050") & vbCrLf &
              Language.GetFromDictionary("TDBModelingChecker", "TDBModelingChecker_Msg051") & vbCrLf & vbCrLf &
              Language.GetFromDictionary("TDBModelingChecker", "TDBModelingChecker_Msg052"), MsgBoxStyle.YesNo Or MsgBoxStyle.Exclamation, "3DMacro", False, False, -1) = MsgBoxResult.No Then
              c.Parent.ClearCohPoints()
              Return False
            End If
            points(i).Assign(lines(i).p1)
          End If
          ' Only the plan line is queued, at the possibly snapped point.
          DirectCast(c.Parent, TDBPlan).PlanLinesToDivide.Add(New PlanLineAndPoint(lines(i), points(i)))

        Next
        If p0Modified Then c.ModifiedState.SetModifiedGeometry(0)
        Return True
      Else
        c.Parent.ClearCohPoints()
      End If


      Return False
    Else
      If FromWB Then
        Return False
      Else
        Return True
      End If
    End If

  End Function


  ''' <summary>
  ''' Records every plan line for which IsAlignedWith, with tolerance 1, returns 1 for the column's
  ''' insertion point, unless the point coincides with an end of that line within 1. Each hit marks
  ''' the point and adds a RefVertex snap point. A column with no insertion point records nothing
  ''' and passes. Example: the point (50,0) on line (0,0)-(100,0) is recorded; (100,0) is not.
  ''' </summary>
  Function xcheckup_column_planline_intersection(ByVal c As TDBColumn, ByRef points As TDBPointCollection,
                                          ByRef lines As TDBPlanLineCollection) As Boolean
    Const tol = 1.0!
    lines = New TDBPlanLineCollection
    points = New TDBPointCollection
    Dim Res As Boolean = True
    Dim i As Boolean
    For Each l As TDBPlanLine In DirectCast(c.Parent, TDBPlan).Lines
      If Not c.InsertionPoint Is Nothing Then
        If UtilBase.IsAlignedWith(c.InsertionPoint.Point, l.p0.Point, l.p1.Point, tol) = 1 Then
          Dim p As TDBPoint = c.InsertionPoint
          If Not i AndAlso Not (p.IsCoincidentWith(l.p0, tol) Or p.IsCoincidentWith(l.p1, tol)) Then
            DirectCast(c.Parent, TDBPlan).CohPoints.Add(p.Point)
            DirectCast(c.Parent, TDBPlan).SnapPoints.Add(New TDBSnapPoint(DirectCast(c.Parent, TDBPlan), p.x, p.y, TDBSnapPoint.SnapPointTypes.RefVertex, Nothing))
            points.Add(New TDBPoint(p))
            lines.Add(l)
            Res = False
          End If

        End If
      End If
    Next
    Return Res

  End Function

  ''' <summary>
  ''' Fails when LinesSuperposition with tolerance 0.1 gives a non-zero result against any restraint
  ''' of the wall other than excludef.
  ''' </summary>
  Function checkup_frame_foundation_superposition(ByVal f As TDBGeometryFrame, Optional ByVal excludef As TDBRestraint = Nothing) As Boolean
    Const tolerance As Single = 0.1
    For Each f2 As TDBRestraint In Me.Wall.Restraints
      If (Not f2 Is excludef) Then
        If UtilModel.LinesSuperposition(f, f2, tolerance) <> 0 Then
          Return False
        End If
      End If
    Next
    Return True
  End Function

  ''' <summary>
  ''' Returns False only for frames that are 3D and vertical within 0.01; all others pass.
  ''' </summary>
  Function checkup_column_level_range(ByVal f As TDBGeometryFrame) As Boolean

    'PER PILASTRI (3D E Verticali)
    If Not f.Is3D Then Return True
    If Not f.IsVertical(0.01) Then Return True

    Return False

  End Function

End Class
