' Produces the bitmaps and graph captures for a report by putting the model's 3D view into a
' series of camera positions and display states and writing each rendered frame to the report temp
' folder under a structured file name. CaptureImages runs the batch of spectra,
' pushover/vulnerability and kinematic captures. Capture3DModelFigures takes the undeformed and
' computational views and then the deformed walls. CaptureNodeChecksWalls takes node-check views
' for walls and for temporary frame groups built by CreateTelaiTemp. Node highlighting is passed
' to the renderer through Node.StatusNode, which SetStatusNode clears between captures and
' GetListOfNodeIdInWall reads back into file names.
Imports ThemeManagementUI

''' <summary>
''' Keeps the model, repositories and host form given at construction; every capture method works on
''' these shared references and changes the model's view options, selection or display flags as it
''' goes.
''' </summary>
Public Class ImageCapturer
    Public model As Model
    Public FormatRepositories As _3DMCore.FormatRepositories
    ''' <summary>
    ''' Host form passed as owner to the wait form and to FormsCheckers.
    ''' </summary>
    Public UIForm As Form

    Sub New(model_ As Model, reps As FormatRepositories, uiform_ As Form)
        model = model_
        FormatRepositories = reps
        UIForm = uiform_
    End Sub
    ''' <summary>
    ''' Runs the steps in a fixed order: clear the selection, save a backup of the model, then the
    ''' spectra, curves and kinematics captures that were requested. With frmWaitIgnore True the
    ''' caller owns the wait form, so nothing here shows, updates or hides it. Otherwise the form is
    ''' shown and IgnoreFrmWait stays True until it is hidden at the end. Kinematics images are
    ''' taken only when both CaptKin and the out-of-plane add-on flag are set.
    ''' </summary>
    Public Sub CaptureImages(Optional frmWaitIgnore As Boolean = False, Optional autosave As Boolean = True, Optional CaptSpectra As Boolean = True, Optional CaptCurves As Boolean = True, Optional CaptKin As Boolean = True)
        If Not frmWaitIgnore Then
            Call FormWait.ShowFrmWait(UIForm, False, "3DMacro", 100, Nothing, True)
            FormWait.IgnoreFrmWait = True
        End If
        ' Selector and UI are each checked for Nothing, so a model without them skips the unselect
        ' or backup step instead of failing.
        If Not (model.Selector Is Nothing) Then
            Call model.Selector.UnselectAll()
        End If

        If Not frmWaitIgnore Then
            Call FormWait.frmWait.SetString("Salvataggio file di backup del modello", 10, 100)
        End If

        If Not (model.UI Is Nothing) Then
            Call model.UI.SaveBackupModel(autosave)
        End If

        If Not frmWaitIgnore Then
            ' The same message is shown at 50 and then 100 percent; the individual captures report
            ' no progress of their own here.
            Call FormWait.frmWait.SetString(lang3dm.Language.GetFromDictionary("ImageCapturer", "ImageCapturer_Msg001"), 50, 100)
        End If
        If CaptSpectra Then
            Call CaptureSpectraFigure()
        End If
        If CaptCurves Then
            Call CapturePushoverAndVulnerabilityImages()
        End If
        If Me.model.UserInfo.OutOfPlaneAddOn Then
            If CaptKin Then
                Call CaptureKinematicsChecksImages()
            End If
        End If
        If Not frmWaitIgnore Then
            Call FormWait.frmWait.SetString(lang3dm.Language.GetFromDictionary("ImageCapturer", "ImageCapturer_Msg001"), 100, 100)
        End If
        If Not frmWaitIgnore Then
            FormWait.IgnoreFrmWait = False
            Call FormWait.HideFrmWait()
        End If
    End Sub
    ''' <summary>
    ''' Adds CapturePushSet to the UI order list instead of capturing directly; the images come from
    ''' whatever processes UIOrders.
    ''' </summary>
    Private Sub CapturePushoverAndVulnerabilityImages()
        model.UI.MainUISettings.UIOrders.AddOrder(UIOrders.UIOrdersEnum.CapturePushSet)
    End Sub
    Private Sub CaptureKinematicsChecksImages()
        ' Kinematic check images are handed to a new FormsCheckers built on the same host form,
        ' model and repositories.
        Dim testc As New FormsCheckers(UIForm, Me.model, Me.FormatRepositories)
        Call testc.CaptureKinematicsChecksImages()
    End Sub
    ''' <summary>
    ''' Creates a model-settings form, prepares it for the current model, captures its graphs and
    ''' disposes it; DoEvents lets pending window messages run before the form is torn down.
    ''' </summary>
    Public Sub CaptureSpectraFigure()
        Dim AnSpectra As New frmModelSettings
        Call AnSpectra.Prepare(model, False)
        Call AnSpectra.CaptureGraphs()
        Application.DoEvents()
        Call AnSpectra.Dispose()
    End Sub
    ''' <summary>
    ''' Does nothing unless CaptView or CaptDeformed is set and an analysis is current. It saves
    ''' three view options, forces a white sky with no ground and excludes hidden walls from zoom,
    ''' captures the views, then restores the options. Files go to the report temp folder: mvp.bmp
    ''' (plan, zoom all), mv1 and mv2 (standard cameras, structural model), mvs{i} (saved views
    ''' flagged for the report), mvc1 and mvc2 (standard cameras, computational model), followed by
    ''' the deformed walls.
    ''' </summary>
    Public Sub Capture3DModelFigures(Optional InMainForm As Boolean = True, Optional CaptView As Boolean = True, Optional CaptDeformed As Boolean = True)
        Dim i As Integer
        Dim SVs As Camera3DM
        Dim Path As String
        Dim copyLightonly As Boolean
        Dim copyShading As Color

        If CaptView Or CaptDeformed Then
            If model.CurrentAn Is Nothing Then Exit Sub
            Dim copyIncludeHiddenWallsInZoom As Boolean = model.ViewOptions.IncludeHiddenWallsInZoom
            model.ViewOptions.IncludeHiddenWallsInZoom = False
            copyLightonly = model.ViewOptions.ShowGround
            copyShading = model.ViewOptions.SkyColor
            model.ViewOptions.ShowGround = False
            model.ViewOptions.SkyColor = Color.White
            model.CurrentAn.SetTo(Nothing, 0, Nothing, True)

            Call model.UI.MouseMgr.ActivateElementSelection((InMainForm))
            Application.DoEvents()
            ' The structural model with every wall shown is regenerated after these flags change,
            ' so the next redraw uses them.
            model.ShowComputationalModel = False
            model.SetAllWallShow(True)
            model.RigeneraTutto(False)
            FormWait.IgnoreFrmWait = False
            ' Progress total is 1 plan view, 2 standard views, 2 computational views and one per
            ' saved view; with 3 saved views that gives 8. With CaptView False, only the plan step
            ' is reported.
            Dim numViewToCapture As Integer = 5 + model.SavedViews.Count
            Call FormWait.ShowFrmWait(UIForm, False, lang3dm.Language.GetFromDictionary("frmTab", "frmTab_Msg001"), numViewToCapture, Nothing, False)
            Dim n_viewTocapt = 0
            Call model.UI.Camera.SetXY(False)
            Call model.UI.Camera.zoom_all_nomoving()
            model.RidisegnaTutto()
            Application.DoEvents()
            ' Each capture follows the same sequence: set the camera, complete it, redraw, let
            ' DoEvents process the repaint, then WriteBitmap.
            Path = BaseLyr.BaseMain.ReportTempFolder & "mvp.bmp"
            Call model.UI.DXView.WriteBitmap(Path, True)
            n_viewTocapt += 1
            Call FormWait.frmWait.SetString(lang3dm.Language.GetFromDictionary("frmTab", "frmTab_Msg002"), n_viewTocapt, numViewToCapture)

            If CaptView Then
                For i = 1 To 2
                    Call model.UI.Camera.SetStandard(i)
                    Call model.UI.CompleteCamera()
                    model.RidisegnaTutto()
                    Application.DoEvents()
                    ' Str of a positive integer has a leading space, which Trim removes, so i = 1
                    ' gives mv1.bmp.
                    Path = BaseLyr.BaseMain.ReportTempFolder & "mv" & Trim(Str(i)) & ".bmp"
                    Call model.UI.DXView.WriteBitmap(Path, True)
                    n_viewTocapt += 1
                    Call FormWait.frmWait.SetString(lang3dm.Language.GetFromDictionary("frmTab", "frmTab_Msg002"), n_viewTocapt, numViewToCapture)
                Next
                ' Files are named by collection index, not by a running count. With three saved
                ' views where only the second is included, the single file is mvs1.bmp. Views that
                ' are not included still advance the progress counter, so the bar reaches its
                ' total.
                For i = 0 To model.SavedViews.Count - 1
                    SVs = model.SavedViews.ViewSettingsCollection(i)
                    If SVs.IncludeInReport Then
                        Call model.UI.SetView(SVs)
                        Call model.UI.CompleteCamera()
                        model.RidisegnaTutto()
                        Application.DoEvents()
                        Path = BaseLyr.BaseMain.ReportTempFolder & "mvs" & Trim(Str(i)) & ".bmp"
                        Call model.UI.DXView.WriteBitmap(Path, True)
                    End If
                    n_viewTocapt += 1
                    Call FormWait.frmWait.SetString(lang3dm.Language.GetFromDictionary("frmTab", "frmTab_Msg002"), n_viewTocapt, numViewToCapture)
                Next
                ' Second pass shows the computational model from the same two standard cameras.
                model.ShowComputationalModel = True
                model.RigeneraTutto(False)
                For i = 1 To 2
                    Call model.UI.Camera.SetStandard(i)
                    Call model.UI.CompleteCamera()
                    model.RidisegnaTutto()
                    Application.DoEvents()
                    Path = BaseLyr.BaseMain.ReportTempFolder & "mvc" & Trim(Str(i)) & ".bmp"
                    Call model.UI.DXView.WriteBitmap(Path, True)
                    n_viewTocapt += 1
                    Call FormWait.frmWait.SetString(lang3dm.Language.GetFromDictionary("frmTab", "frmTab_Msg002"), n_viewTocapt, numViewToCapture)
                Next
            End If
            If CaptDeformed Then
                CaptureDeformedWalls(InMainForm)
            End If
            ' Options are restored from the copies taken at the start; ShowComputationalModel and
            ' the camera stay as the last capture left them.
            model.ViewOptions.SkyColor = copyShading
            model.ViewOptions.ShowGround = copyLightonly
            model.ViewOptions.IncludeHiddenWallsInZoom = copyIncludeHiddenWallsInZoom
            FormWait.suspendHide = False
            Call FormWait.HideFrmWait()
        End If

    End Sub
    ''' <summary>
    ''' For each executed seismic or dynamic AUStatic whose push set has a limit state flagged for
    ''' the report, picks one limit state and writes one bitmap per capacity step per wall that lies
    ''' in the analysis direction or its inverse. For each file it appends a DeformedWallImageInfo
    ''' to that wall. Any exception is logged and ends the whole method, so analyses after the
    ''' failing one get no images.
    ''' </summary>
    Private Sub CaptureDeformedWalls(InMainForm As Boolean)
        Try
            Dim Wcount As Integer
            Dim w As Surface
            Dim i As Integer
            Dim AUS As AUStatic
            Dim nSteps() As Integer
            Dim StepsNames As String()
            Dim nPaso As Integer
            Dim Path As String
            Dim actualstep As Integer
            Dim first As Boolean
            Dim res As Boolean
            Dim completenamefile As String
            Dim imageHeight As Single
            Dim actualImageHeight As Integer
            Dim newimageinfoissaved As Boolean 'mi dice se ho memorizzato l'immagine appena catturata

            ' Deformed shapes are captured on the computational model, which is regenerated only
            ' when the flag actually changes.
            Call model.UI.MouseMgr.ActivateElementSelection((InMainForm))
            If Not model.ShowComputationalModel Then
                model.ShowComputationalModel = True
                model.RigeneraTutto(False)
            End If
            ' Each wall's image list is replaced before any analysis is processed, so images from
            ' an earlier call do not build up. The loop starts at index 1, the same range the
            ' capture loops use.
            For Wcount = 1 To model.Elements.Walls.Count - 1
                model.Elements.Walls.WallCollection(Wcount).DeformedWallImageInfo = New List(Of DeformedWallImageInfo)
            Next
            For Each AUS In model.Elements.AUStatics
                If AUS.AUAnalysisType = Analysis.AUAnalysisTypeEnum.SeismicOrDynamic Then
                    If Not AUS.CurrentState = Analysis.anNotExec Then
                        Path = BaseLyr.BaseMain.ReportTempFolder
                        If AUS.LimitStates Is Nothing = False Then
                            If AUS.PushSet.SomeLimiteStateIncludeInReport Then

                                Dim IncludeHiddenWallsInZoom = model.ViewOptions.IncludeHiddenWallsInZoom
                                model.ViewOptions.IncludeHiddenWallsInZoom = False
                                Dim actualLS As String = ""
                                Dim NsCap As Integer = 0
                                ' Scans limit states from last to first and stops at the first one
                                ' flagged Cap or Both that has valid steps. A flagged state with
                                ' zero valid steps is passed over but leaves actualLS set to its
                                ' name. Example: with states [A, B, C], where C is flagged with 0
                                ' steps and B is flagged with 4, the result is actualLS = B and
                                ' NsCap = 4.
                                For ii = AUS.LimitStates.Count - 1 To 0 Step -1
                                    Dim lstate = AUS.PushSet.GetOneLimitState(AUS.LimitStates.AnalysisLimitStateCollection(ii).LimitState.LSD)
                                    If lstate.IncludeInReport = LimitState.IncludeInReportEnum.Cap OrElse lstate.IncludeInReport = LimitState.IncludeInReportEnum.Both Then
                                        actualLS = AUS.LimitStates.AnalysisLimitStateCollection(ii).LimitState.Name
                                        NsCap = AUS.LimitStates.CountValidSteps(actualLS)
                                        If NsCap > 0 Then
                                            Exit For
                                        End If
                                    End If
                                Next
                                ' When no flagged state has valid steps, the user is warned with
                                ' the analysis name and NsCap becomes 0; ReDim with an upper bound
                                ' of -1 then creates empty arrays.
                                If NsCap <= 0 Then
                                    ShowMessage.CustomBoxMsgs("frmTab_invalidsl", MsgBoxStyle.Exclamation, "3DMacro", New Object() {AUS.Name})
                                    NsCap = 0
                                End If

                                ReDim nSteps(NsCap - 1)
                                ReDim StepsNames(NsCap - 1)
                                ' From here on, the step loop count is the valid-capacity count of
                                ' actualLS rather than the valid-step count used to size the
                                ' arrays.
                                Dim NsCap2 = AUS.LimitStates.CountValidCapacity(actualLS)

                                nPaso = 0
                                NsCap = NsCap2
                                ' Collects, in enumeration order, the capacity step numbers of the
                                ' chosen limit state that are positive; StepsNames therefore
                                ' repeats the same limit-state name in every entry.
                                For Each poststep As AnalysisLimitStateStep In AUS.LimitStates
                                    If poststep.LimitState.Name = actualLS AndAlso poststep.nStepCapacity > 0 Then
                                        nSteps(nPaso) = poststep.nStepCapacity
                                        StepsNames(nPaso) = poststep.LimitState.Name
                                        nPaso += 1
                                    End If
                                Next
                                ' totSize is the expected number of images and serves as the
                                ' progress total: NsCap for each wall in the analysis direction or
                                ' its inverse. With 4 steps and 3 such walls it is 12.
                                Dim totSize As Integer = 0
                                For Wcount = 1 To model.Elements.Walls.Count - 1
                                    w = model.Elements.Walls.WallCollection(Wcount)
                                    Dim inverseDirection As Boolean = False
                                    If AUS.InDirectionOf(w, inverseDirection) Then
                                        totSize += NsCap
                                    ElseIf inverseDirection Then
                                        totSize += NsCap
                                    End If
                                Next
                                newimageinfoissaved = True
                                actualImageHeight = 0
                                ' The outer loop runs over steps and the inner loop over walls, so
                                ' all walls for the first step are written before the second step
                                ' starts.
                                For i = 0 To NsCap - 1
                                    first = True
                                    For Wcount = 1 To model.Elements.Walls.Count - 1
                                        w = model.Elements.Walls.WallCollection(Wcount)
                                        ' res starts True and is set False for walls in the
                                        ' analysis direction or its inverse. Only those walls (Not
                                        ' res) are captured, and res is then reused to hold the
                                        ' SetDeformed result.
                                        res = True
                                        Dim inverseDirection As Boolean = False
                                        If AUS.InDirectionOf(model.Elements.Walls.WallCollection(Wcount), inverseDirection) Then
                                            res = False
                                        ElseIf inverseDirection Then
                                            res = False
                                        End If
                                        If Not res Then
                                            Call FormWait.frmWait.SetString(
                                                lang3dm.Language.GetFromDictionary("frmTab", "frmTab_Msg004") & " " &
                            Trim(Str(actualstep)) & ", " & lang3dm.Language.GetFromDictionary("frmTab", "frmTab_Msg005") & " " &
                            Trim(Str(w.Id)) & "; " & lang3dm.Language.GetFromDictionary("frmTab", "frmTab_Msg006") & " " & Trim(Str(totSize - actualImageHeight)) & " " & lang3dm.Language.GetFromDictionary("frmTab", "frmTab_Msg007"),
                                                actualImageHeight, totSize)
                                            ' Only the first wall of each step that deforms
                                            ' successfully passes the real step number to
                                            ' SetDeformed; later walls of the same step pass 0. If
                                            ' SetDeformed returns False, first stays True and the
                                            ' next wall tries again with the step number.
                                            ' actualstep keeps that step for the file name either
                                            ' way.
                                            If first Then
                                                actualstep = nSteps(i)
                                                res = model.UI.SetDeformed(AUS, actualstep, w)
                                                If res Then
                                                    first = False
                                                End If
                                            Else
                                                res = model.UI.SetDeformed(AUS, 0, w)
                                            End If

                                            ' Spaces in the analysis name become underscores.
                                            ' Example: analysis "Push X", wall 7, limit state LS1
                                            ' and step 42 give Push_X_W7_LS1_42.bmp.
                                            ' DeformedWallImageInfo keeps only the bare name,
                                            ' while the file is written under the temp folder.
                                            completenamefile = AUS.Name.Replace(" ", "_") & "_W" & Trim(Str(w.Id)) & "_" & StepsNames(i) & "_" & Trim(Str(actualstep)) & ".bmp"
                                            Dim Wsize = model.UI.DXView.WriteBitmap(BaseLyr.UtilBase.Slashed(Path) & completenamefile, True)
                                            Dim cameraZoomFactor = model.UI.Camera.ZoomFactor
                                            ' ImageX is the bitmap width divided by the camera
                                            ' zoom factor. imageHeight starts from the first
                                            ' capture of the analysis and then keeps the largest
                                            ' ImageX seen.
                                            Dim ImageX = Wsize.Width / cameraZoomFactor
                                            w.DeformedWallImageInfo.Add(New DeformedWallImageInfo(completenamefile, AUS.Name, StepsNames(i), Trim(Str(actualstep)), Wsize))

                                            If newimageinfoissaved Then
                                                imageHeight = ImageX
                                                newimageinfoissaved = False
                                            Else
                                                If ImageX > imageHeight Then
                                                    imageHeight = ImageX
                                                End If
                                            End If

                                            ' Counts the images written; it drives the progress
                                            ' bar and the remaining count shown as totSize minus
                                            ' this value.
                                            actualImageHeight += 1
                                        End If
                                    Next
                                Next

                            End If
                        End If
                    End If
                End If
            Next

        Catch ex As Exception
            ' Logged at error level and not rethrown, so callers continue as if the capture had
            ' completed.
            BaseLyr.Logger.Log(ex, "", BaseLyr.DebugLevel.Error, False)
        End Try

    End Sub

    ''' <summary>
    ''' Writes one plan-view bitmap for each wall, and then for each temporary frame group, that
    ''' holds nodes to capture. It highlights those nodes by setting StatusNode to Selected for
    ''' every node direction lying in the element's plane. File names are collected in
    ''' model.NodeCheckWallBMPFiles, which is replaced at the start, and onlyChecked is passed to
    ''' IsNodeToCapture. FromCaptured is set True during the work and cleared after the Try, even
    ''' when an exception was logged.
    ''' </summary>
    Public Sub CaptureNodeChecksWalls(IgnoreFormWait As Boolean, Optional onlyChecked As Boolean = False)
        Call Me.model.Selector.UnselectAll()
        FormWait.IgnoreFrmWait = IgnoreFormWait
        Try
            Me.model.UI.DXView.FromCaptured = True
            Call model.UI.MouseMgr.ActivateElementSelection(False)
            ' Node checks are drawn on the structural model, the opposite of the deformed-wall
            ' captures.
            If model.ShowComputationalModel Then
                model.ShowComputationalModel = False
                model.RigeneraTutto(False)
            End If

            Me.model.NodeCheckWallBMPFiles = New List(Of String)
            Dim w As Surface
            Dim completenamefile As String = "filename.bmp"
            Dim Path As String = BaseLyr.BaseMain.ReportTempFolder
            Dim totsize As Integer
            totsize = 0
            ' First pass only counts walls for the progress total. A wall counts when a capture
            ' node it contains has a direction whose scalar product with the wall normal is below
            ' 0.0001, meaning the direction lies in the wall plane. This pass covers every wall
            ' with a nonzero Id, while the capture loop covers indices 1 onward.
            For Each w In Me.model.Elements.Walls
                If Not w.Id = 0 Then
                    Dim wallCounted As Boolean = False
                    For Each n As Node In Me.model.Elements.ComputationalNodes
                        If n.IsNodeToCapture(onlyChecked) Then
                            If w.ContainsNode(n) Then
                                For j = 0 To n.listaDir.Count - 1
                                    If Math.Abs(n.listaDir(j).ScalarProduct(w.Normal)) < 0.0001 Then
                                        totsize = totsize + 1
                                        wallCounted = True
                                        Exit For
                                    End If
                                Next
                            End If
                        End If
                        ' Node scanning stops once the wall has been counted, so each wall adds at
                        ' most 1.
                        If wallCounted Then Exit For
                    Next
                End If
            Next
            ' Progress starts at 1 for walls but at 0 for frame groups.
            Dim actualsize As Integer = 1
            For Wcount As Integer = 1 To Me.model.Elements.Walls.Count - 1
                ' Statuses are cleared for each wall so that only this wall's nodes are Selected
                ' when its image and node list are produced.
                Call SetStatusNode(Node.StatusNodeEnum.None)
                w = Me.model.Elements.Walls.WallCollection(Wcount)
                Dim AnyNodeInThisWall As Boolean = False
                For Each n As Node In Me.model.Elements.ComputationalNodes
                    If n.IsNodeToCapture(onlyChecked) Then
                        If w.ContainsNode(n) Then
                            For i = 0 To n.listaDir.Count - 1
                                ' Each in-plane direction of a node is marked separately, so a
                                ' node with two in-plane directions is marked twice and appears
                                ' twice in the file name.
                                If Math.Abs(n.listaDir(i).ScalarProduct(w.Normal)) < 0.0001 Then
                                    n.StatusNode(i) = Node.StatusNodeEnum.Selected
                                    AnyNodeInThisWall = True
                                End If
                            Next
                        End If
                    End If
                Next
                If AnyNodeInThisWall Then
                    Call FormWait.frmWait.SetString("Verifiche ai nodi: cattura della parete " & Trim(Str(w.Id)), actualsize, totsize)
                    Call model.UI.SetPlanViewForNodeCheck(w)
                    ' Example: wall 7 with selected nodes 12 and 15 gives W_7_Nodi_{12, 15}_Dir_
                    ' followed by the text of the wall reference system's GlobalX and .bmp.
                    completenamefile = "W_" & Trim(Str(w.Id)) & "_" & Me.GetListOfNodeIdInWall(w) & "_Dir_" & w.GetReferenceSystem.GlobalX().ToString & ".bmp"
                    Call model.UI.DXView.WriteBitmap(BaseLyr.UtilBase.Slashed(Path) & completenamefile, True)
                    Me.model.NodeCheckWallBMPFiles.Add(completenamefile)
                    actualsize += 1
                End If
            Next
            ' Frame groups are rebuilt on every call and replace model.Elements.Telai.
            Call CreateTelaiTemp()
            totsize = 0
            ' Counts frame groups with at least one frame whose start or end node is to be
            ' captured; unlike the wall count, no direction test is applied here.
            For Each telaio In Me.model.Elements.Telai
                For Each f As Frame In telaio.Elements.Frames
                    If f.ComputationalNode(0).IsNodeToCapture(onlyChecked) OrElse f.ComputationalNode(1).IsNodeToCapture(onlyChecked) Then
                        totsize = totsize + 1
                        Exit For
                    End If
                Next
            Next
            actualsize = 0
            For Each telaio In Me.model.Elements.Telai
                Call SetStatusNode(Node.StatusNodeEnum.None)
                Dim AnyNodeInThisWall As Boolean = False
                For Each f As Frame In telaio.Elements.Frames
                    If f.ComputationalNode(0).IsNodeToCapture(onlyChecked) Then
                        For i = 0 To f.ComputationalNode(0).listaDir.Count - 1
                            ' Frame groups use a looser in-plane tolerance, 0.001 against the
                            ' group normal, and test both end nodes of every frame.
                            If Math.Abs(f.ComputationalNode(0).listaDir(i).ScalarProduct(telaio.Normal())) < 0.001 Then
                                f.ComputationalNode(0).StatusNode(i) = Node.StatusNodeEnum.Selected
                                AnyNodeInThisWall = True
                            End If
                        Next
                    End If
                    If f.ComputationalNode(1).IsNodeToCapture(onlyChecked) Then
                        For i = 0 To f.ComputationalNode(1).listaDir.Count - 1
                            If Math.Abs(f.ComputationalNode(1).listaDir(i).ScalarProduct(telaio.Normal())) < 0.001 Then
                                f.ComputationalNode(1).StatusNode(i) = Node.StatusNodeEnum.Selected
                                AnyNodeInThisWall = True
                            End If
                        Next
                    End If
                Next
                If AnyNodeInThisWall Then
                    Call FormWait.frmWait.SetString("Verifiche ai nodi: cattura del telaio " & Trim(Str(-telaio.Id)), actualsize, totsize)
                    Call model.UI.SetPlanViewForNodeCheck(telaio)
                    ' Group Ids are negative, so negating them gives names like T_1_ for the first
                    ' group created.
                    completenamefile = "T_" & (-telaio.Id).ToString & "_" & Me.GetListOfNodeIdInWall(telaio) & "_Dir_" & telaio.GetReferenceSystem.GlobalX().ToString & ".bmp"
                    Call model.UI.DXView.WriteBitmap(BaseLyr.UtilBase.Slashed(Path) & completenamefile, True)
                    Me.model.NodeCheckWallBMPFiles.Add(completenamefile)
                    actualsize += 1
                End If
            Next
            ' Statuses are cleared and all walls are shown again, which leaves the model without
            ' the node highlighting.
            Call SetStatusNode(Node.StatusNodeEnum.None)
            model.UI.ViewAllWalls()
            FormWait.IgnoreFrmWait = False

        Catch ex As Exception
            BaseLyr.Logger.Log(ex, "", BaseLyr.DebugLevel.Error, False)
        End Try
        Me.model.UI.DXView.FromCaptured = False
    End Sub
    ''' <summary>
    ''' Same lifecycle as CaptureSpectraFigure, using the risk-index form prepared with 0 and True.
    ''' </summary>
    Public Sub CaptureRiskIndexSpectraFigure()
        Dim AnSpectra As New frmRiskIndex
        Call AnSpectra.Prepare(model, 0, True)
        Call AnSpectra.CaptureGraphs()
        Application.DoEvents()
        Call AnSpectra.Dispose()
    End Sub
    ''' <summary>
    ''' Sets one status on every direction slot of each node to check; called with None to clear
    ''' highlighting between captures.
    ''' </summary>
    Private Sub SetStatusNode(status As Node.StatusNodeEnum)
        For Each n As Node In Me.model.Elements.ComputationalNodes
            If n.IsNodeToCheck Then
                For i = 0 To n.listaDir.Count - 1
                    n.StatusNode(i) = status
                Next
            End If
        Next

    End Sub
    ''' <summary>
    ''' Builds the node part of a file name from each node to check that has a Selected slot, adding
    ''' one entry per Selected slot in ComputationalNodes order. Remove drops the trailing ", ", so
    ''' entries 12 and 15 give Nodi_{12, 15}. With no Selected slot, Remove(4) on "Nodi_{" leaves
    ''' Nodi and the result is Nodi}.
    ''' </summary>
    Private Function GetListOfNodeIdInWall(w As Wall) As String
        Dim res As String
        res = "Nodi_{"
        For Each n As Node In Me.model.Elements.ComputationalNodes
            If n.IsNodeToCheck Then
                For i = 0 To n.StatusNode.Count - 1
                    If n.StatusNode(i) = Node.StatusNodeEnum.Selected Then
                        res = res & n.GetGNode.Id.ToString & ", "
                    End If
                Next
            End If
        Next
        Return res.Remove(res.Length - 2) & "}"
    End Function
    ''' <summary>
    ''' Groups beam frames into temporary Wall objects with negative Ids (-1, -2, ...) stored in
    ''' model.Elements.Telai. Each group gets a length WBLen and a base origin and direction,
    ''' PBOrigin and PBDir, computed from its frames' end points. Frames come from wall 0 through
    ''' GetFrames(True), and columns and frames without a rectangular RC section are dropped first.
    ''' </summary>
    Private Sub CreateTelaiTemp()

        Me.model.Elements.Telai = New List(Of Wall)
        Dim listF As New FrameCollection
        listF = model.Elements.Walls.WallCollection(0).GetFrames(True)
        For i = listF.Count - 1 To 0 Step -1
            Dim f As Frame = listF.FrameCollection(i)
            If f.Column OrElse Not f.IsRectangularSectionRC Then
                listF.RemoveObj((f))
            End If
        Next
        Dim Id As Integer = 0
        Dim listaprovF As New List(Of Frame)
        ' Each pass takes the last remaining frame as the seed of a new group and uses the seed's
        ' geometry frame for the group's reference system. It then moves into the group every
        ' remaining frame whose two ends both lie within 1 unit of the group plane (local z).
        ' Grouped frames are removed from listF, so a frame belongs to at most one group.
        For l = listF.Count - 1 To 0 Step -1
            Dim f As Frame = listF.FrameCollection(l)
            listF.RemoveObj((f))
            If Not f Is Nothing Then
                Id = Id - 1
                Dim W As New Wall(Id, model, -1, Nothing, Nothing)

                W.MainReferenceSystem = f.GeometryFrame.GetReferenceSystemInWb(Nothing, False)
                W.Elements.Frames.Add(f)
                For i = listF.Count - 1 To 0 Step -1
                    Dim f2 As Frame = listF.FrameCollection(i)
                    Dim g = f2.GeometryFrame
                    If Not g Is Nothing Then
                        If Math.Abs(W.ConvertToLocal(g.V0).z) < 1 _
                            AndAlso Math.Abs(W.ConvertToLocal(g.V1).z) < 1 Then
                            W.Elements.Frames.Add(f2)
                            listF.RemoveObj((f2))
                        End If
                    End If
                Next
                model.Elements.Telai.Add(W)
            End If
        Next
        For Each t In model.Elements.Telai
            ' The bounding box is taken in global x and y only, and WBLen is its diagonal.
            ' Example: frames from (0,5) to (4,5) and from (4,5) to (10,5) give an x span of 10, a
            ' y span of 0 and WBLen = 10.
            Dim minx, maxx, miny, maxy As Single
            minx = Single.PositiveInfinity
            maxx = Single.NegativeInfinity
            miny = Single.PositiveInfinity
            maxy = Single.NegativeInfinity
            For Each f As Frame In t.Elements.Frames
                minx = If(f.GeometryFrame.V0.x < minx, f.GeometryFrame.V0.x, minx)
                maxx = If(f.GeometryFrame.V0.x > maxx, f.GeometryFrame.V0.x, maxx)
                miny = If(f.GeometryFrame.V0.y < miny, f.GeometryFrame.V0.y, miny)
                maxy = If(f.GeometryFrame.V0.y > maxy, f.GeometryFrame.V0.y, maxy)
                minx = If(f.GeometryFrame.V1.x < minx, f.GeometryFrame.V1.x, minx)
                maxx = If(f.GeometryFrame.V1.x > maxx, f.GeometryFrame.V1.x, maxx)
                miny = If(f.GeometryFrame.V1.y < miny, f.GeometryFrame.V1.y, miny)
                maxy = If(f.GeometryFrame.V1.y > maxy, f.GeometryFrame.V1.y, maxy)
            Next
            t.WBLen = Math.Pow(Math.Pow(maxx - minx, 2) + Math.Pow(maxy - miny, 2), 0.5)
            Dim puntoMax As TDBPoint
            ' The longer side picks the axis, and ties go to x. In the example x wins, so PBOrigin
            ' is the end with smaller x of the first frame touching minx, (0,5). puntoMax is the
            ' end with larger x of the first frame touching maxx, (10,5). PBDir is then the unit
            ' vector along +x. Exact equality with min and max works because those values were
            ' copied from the same coordinates.
            If Math.Abs(maxx - minx) < Math.Abs(maxy - miny) Then
                Dim BordoMin = From f As Frame In t.Elements.Frames Where f.GeometryFrame.V0.y = miny OrElse f.GeometryFrame.V1.y = miny
                t.PBOrigin = If(BordoMin(0).GeometryFrame.V0.y < BordoMin(0).GeometryFrame.V1.y, New TDBPoint(BordoMin(0).GeometryFrame.V0), New TDBPoint(BordoMin(0).GeometryFrame.V1))
                Dim BordoMax = From f As Frame In t.Elements.Frames Where f.GeometryFrame.V0.y = maxy OrElse f.GeometryFrame.V1.y = maxy
                puntoMax = If(BordoMax(0).GeometryFrame.V0.y > BordoMax(0).GeometryFrame.V1.y, New TDBPoint(BordoMax(0).GeometryFrame.V0), New TDBPoint(BordoMax(0).GeometryFrame.V1))
            Else
                Dim BordoMin = From f As Frame In t.Elements.Frames Where f.GeometryFrame.V0.x = minx OrElse f.GeometryFrame.V1.x = minx
                t.PBOrigin = If(BordoMin(0).GeometryFrame.V0.x < BordoMin(0).GeometryFrame.V1.x, New TDBPoint(BordoMin(0).GeometryFrame.V0), New TDBPoint(BordoMin(0).GeometryFrame.V1))
                Dim BordoMax = From f As Frame In t.Elements.Frames Where f.GeometryFrame.V0.x = maxx OrElse f.GeometryFrame.V1.x = maxx
                puntoMax = If(BordoMax(0).GeometryFrame.V0.x > BordoMax(0).GeometryFrame.V1.x, New TDBPoint(BordoMax(0).GeometryFrame.V0), New TDBPoint(BordoMax(0).GeometryFrame.V1))
            End If
            t.PBDir = puntoMax.Subtracted(t.PBOrigin).Normalized
        Next

    End Sub

End Class
