Imports BaseLyr

''' <summary>
''' Drawing surface that turns mouse and key input into drawing, selection, stretching, pan, zoom
''' and paste-format actions on Obj. Nothing works until SetObjects has been called, and
''' SuspendEvents set to True stops all input handling.
''' </summary>
Public Class ExPictureBox
    Private model As Model
    Public SuspendEvents As Boolean
    Public PanStartX, PanStartY As Integer, PrevPointX As Integer = -1, PrevPointY As Integer = -1
    Public View As TDBView = New TDBView(0, 0, 100, 100)
    Public ViewingXMin, ViewingXMax, ViewingYMin, ViewingYMax As Single
    Public Obj As TDB
    Private CoordinateLabelX As ToolStripStatusLabel
    Private CoordinateLabelY As ToolStripStatusLabel
    Private CoordinateLabelUnits As ToolStripStatusLabel
    Private SnappedX As Boolean = False, SnappedY As Boolean = False
    'Set and ProgressBar and status label for various uses, both on main form
    'ellso it could be useful for demos and such uses
    Private InfoLabel As ToolStripStatusLabel
    Private ProgressBar As ToolStripProgressBar

    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()
    End Sub

    Public Sub SetObjects(ByVal m As Model, ByVal obj_ As TDB, ByVal coordX As ToolStripStatusLabel,
                          ByVal coordY As ToolStripStatusLabel, ByVal coordUnits As ToolStripStatusLabel, ByVal info As ToolStripStatusLabel, ByVal progrbar As ToolStripProgressBar,
                          ByVal cm_ As ContextMenuStrip, ByVal cmEdit_ As ContextMenuStrip)
        ' SuspendEvents is cleared here, so binding new objects always re-enables input.
        model = m
        SuspendEvents = False
        Obj = obj_
        CoordinateLabelX = coordX
        CoordinateLabelY = coordY
        CoordinateLabelUnits = coordUnits
        InfoLabel = info
        HideInfolabel()
        ProgressBar = progrbar
        HideProgressBar()
        CM = cm_
        CMEdit = cmEdit_
    End Sub

    Private Sub PictureBox1_MouseDoubleClick(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseDoubleClick
        If Obj IsNot Nothing AndAlso Not SuspendEvents Then
            ' Returns Nothing when the user turns down a snap warning, and callers treat Nothing
            ' as "cancel this click". A Nothing p also returns Nothing, so it cannot be told apart
            ' from a cancel. Otherwise the same p instance is returned after PointSnapCheck.
            Obj.MouseDoubleClick()
        End If
    End Sub

    ''' <summary>
    ''' Esegue lo snap di un punto nell'area di disegno
    ''' COPIATO in maniera quasi identica nel DimFilter.vb della lyr nel momento in cui
    ''' un punto viene validato dall'editor di coordinate. Se si apporta una modifica qua ricordarsi di riportarla anche là
    ''' E' copiato anche in UDP in Main
    ''' </summary>
    ''' <param name="p">punto con coordinate non snappate</param>
    ''' <returns>oggetto snappato</returns>
    ''' <remarks>marzo 09</remarks>
    Public Function DoPointSnap(ByVal p As TDBPoint, Optional ByVal AllowUnsnapped As Boolean = False) As TDBPoint
        'il controllo delle guidelle sulla base point dovrebbe già essere stato fatto nell'highlight
        'per cui se non siamo in strech edit non fare l'error trapping
        If Obj.HighlightedOrigin Then
            'snappo sull'origine e non faccio nessun test
        Else
            Dim LineGuidelinesSelected As Integer = 0
            If Obj.HighlightedHGuideLine IsNot Nothing Then LineGuidelinesSelected += 1
            If Obj.HighlightedVGuideLine IsNot Nothing Then LineGuidelinesSelected += 1
            If Obj.HighlightedDirectionLine IsNot Nothing Then LineGuidelinesSelected += 1
            Dim SnapWarningActive As Boolean = True
            If Obj.DrawingTool IsNot Nothing Then
                SnapWarningActive = Not Obj.DrawingTool.NoMandatorySnap()
            End If
            ' Warnings appear only in Mandatory snap mode, and a drawing tool can turn them off
            ' through NoMandatorySnap.
            If Obj.SnapMode = TDB.TDBSnapMode.Mandatory And SnapWarningActive Then

                ' Even with a snap point, a midpoint asks for confirmation, and answering No
                ' cancels the click.
                If Obj.HighlightedSnapPoint IsNot Nothing AndAlso Obj.HighlightedSnapPoint.Type = TDBSnapPoint.SnapPointTypes.MidPoint _
                         AndAlso ThemeManagementUI.ShowMessage.CustomBoxMsgs("ExPictureBox_snap1", MsgBoxStyle.YesNo Or MsgBoxStyle.Critical Or MsgBoxStyle.Question, "3DMacro") = MsgBoxResult.No Then
                    Return Nothing
                End If

                ' With no snap point, two or more highlighted lines mean the point sits on their
                ' intersection, so only zero or one line gives a warning. In MoveAndStretch no
                ' message is shown at all.
                If Obj.HighlightedSnapPoint Is Nothing And LineGuidelinesSelected = 0 And Not Obj.HighlightedOrigin Then
                    'snap point mode attivo ma nè punti nè guide selezionate
                    'per forza: overlooked 
                    If Obj.MouseMode = TDB.TDBMouseMode.MoveAndStretch Then
                        'no message
                    Else
                        ' With AllowUnsnapped the message only informs the user and the click is
                        ' never cancelled.
                        If AllowUnsnapped Then
                            ThemeManagementUI.ShowMessage.CustomBoxMsgs("ExPictureBox_snap2", MsgBoxStyle.Exclamation, "3DMacro")
                        Else
                            If ThemeManagementUI.ShowMessage.CustomBoxMsgs("ExPictureBox_snap3", MsgBoxStyle.YesNo Or MsgBoxStyle.Critical Or MsgBoxStyle.Question, "3DMacro") = MsgBoxResult.No Then
                                Return Nothing
                            End If
                        End If
                    End If
                ElseIf Obj.HighlightedSnapPoint Is Nothing And LineGuidelinesSelected = 1 Then
                    'snap point mode attivo ma si è seguito per forza una linea
                    'oppure sono in modifica stretch e intendo lavorare unsnapped
                    'per forza: overlooked 
                    If Obj.MouseMode = TDB.TDBMouseMode.MoveAndStretch Then
                        'no message
                    Else
                        If AllowUnsnapped Then
                            ThemeManagementUI.ShowMessage.CustomBoxMsgs("ExPictureBox_snap4", MsgBoxStyle.Exclamation, "3DMacro")
                        Else
                            If ThemeManagementUI.ShowMessage.CustomBoxMsgs("ExPictureBox_snap5", MsgBoxStyle.YesNo Or MsgBoxStyle.Critical Or MsgBoxStyle.Question, "3DMacro") = MsgBoxResult.No Then
                                Return Nothing
                            End If
                        End If
                    End If
                End If


            End If


        End If

        If p IsNot Nothing Then
            PointSnapCheck(p.Point, False)
        End If
        DoPointSnap = p
    End Function

#Region "mouse down"

    Dim CM As ContextMenuStrip
    Dim CMEdit As ContextMenuStrip

    Private Sub PictureBox1_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseDown
        If Obj Is Nothing Then Exit Sub
        If Not SuspendEvents Then

            'multiple vertical note selection
            If Obj.VNHighlighted Then
                Obj.OpenVNMenu()
                Exit Sub
            End If

            SetCursor()
            If e.Button = MouseButtons.Middle Then
                'pan (for zoom all functionality, see Form1)
                PanStartX = e.X
                PanStartY = e.Y
                Exit Sub
            ElseIf Obj.MouseMode = TDB.TDBMouseMode.Normal AndAlso e.Button = MouseButtons.Left Then
                'start creating new elastic line
                Dim NewPoint = New TDBPoint(View.ToWorld(e.X, e.Y, False))
                If DoPointSnap(NewPoint, False) Is Nothing Then
                    'non fare niente: c'è stato un warning e l'utente non vuole
                Else

                    'non c'è stato alcun warning oppure l'utente vuole lo stesso proseguire
                    'controllo della linearità!
                    If Obj.DrawingTool IsNot Nothing AndAlso Obj.DrawingTool.VerticalRestraint AndAlso Obj.ElasticLine.Points.Count > 0 Then
                        ' Applied after snapping, so vertical restraint overrides any snapped X
                        ' with the X of the last elastic line point. MouseMove does the same at
                        ' the rubber line.
                        NewPoint.x = Obj.ElasticLine.Points.TDBPointCollection(Obj.ElasticLine.Points.Count - 1).x
                    End If
                    ' While the coordinate control is taking a base point, the click goes to it
                    ' and no point is added to the elastic line.
                    If Obj IsNot Nothing AndAlso Obj.CoordinateContainerControl IsNot Nothing AndAlso Obj.CoordinateContainerControl.BasePointInput Then
                        'line 2 point input has been used
                        'default action has been stopped by CoordinateControl
                        Obj.CoordinateContainerControl.SetBasePoint(NewPoint, Obj.ElasticLine.Points)
                    ElseIf Obj IsNot Nothing Then
                        If Obj.DrawingTool IsNot Nothing Then
                            If Obj.DrawingTool.Rectangle And Obj.ElasticLine.Points.Count > 0 Then
                                ' A finished rectangle holds five points. Removing the last four
                                ' leaves only the first corner, so the new click replaces the
                                ' second corner instead of adding to it.
                                If Obj.ElasticLine.Points.Count = 5 Then
                                    Obj.ElasticLine.Points.Remove(Obj.ElasticLine.Points.Count - 1)
                                    Obj.ElasticLine.Points.Remove(Obj.ElasticLine.Points.Count - 1)
                                    Obj.ElasticLine.Points.Remove(Obj.ElasticLine.Points.Count - 1)
                                    Obj.ElasticLine.Points.Remove(Obj.ElasticLine.Points.Count - 1)
                                End If
                                If Obj.DrawingTool.UsePlumbing Then
                                    Obj.ElasticLine.AddRectangle2ndPoint(NewPoint, Obj.DrawingTool.GetOffset1, Obj.DrawingTool.GetOffset2, Obj.DrawingTool.safeGetPlumbing, Obj.DrawingTool.safeGetDisAx, Obj.DrawingTool.Format)
                                Else
                                    Obj.ElasticLine.AddRectangle2ndPoint(NewPoint)
                                End If
                            Else
                                ' With RequiredInputPoints = 0 the tool has no fixed point count.
                                ' Clicking the last point again, within 0.001, ends it and jumps
                                ' past the point insertion, the temporary guidelines and the
                                ' Refresh below.
                                If Obj.ElasticLine.Points.Count > 0 AndAlso _
                                    NewPoint.IsCoincidentWith(Obj.ElasticLine.Points.TDBPointCollection(Obj.ElasticLine.Points.Count - 1).Point, 0.001) AndAlso _
                                    Obj.DrawingTool.RequiredInputPoints = 0 Then
                                    'endline clicked again

                                    'concludo e non faccio altro
                                    'devo comunque toccare l'immagine!
                                    Obj.DrawingTool.Completed()
                                    GoTo ClickOnButtonMangiaPunto

                                End If
                                If Obj.DrawingTool.UsePlumbing Then
                                    Obj.ElasticLine.AddPoint(NewPoint, Obj.DrawingTool.GetOffset1, Obj.DrawingTool.GetOffset2, Obj.DrawingTool.safeGetPlumbing, Obj.DrawingTool.safeGetDisAx, Obj.DrawingTool.Format)
                                Else
                                    Obj.ElasticLine.AddPoint(NewPoint, False, -1)
                                End If

                                Obj.DrawingTool.AddSprite(Obj.ElasticLine, NewPoint.Point)
                            End If
                        Else

                            Obj.ElasticLine.AddPoint(NewPoint, False, -1)
                        End If
                        'practically all points are refererence points (except rectangle extra points
                        'so we add a temp point on wh (that is exeactly, New point location
                        Obj.GuideLines.RemoveAllTemps()
                        Obj.DirectionLines.Clear()
                        Dim newGL = New TDBGuideLine(Obj, True, NewPoint, lang3dm.Language.GetFromDictionary("ExPictureBox", "ExPictureBox_Msg001"), True, False)
                        Obj.GuideLines.Add(newGL, False)
                        Obj.AddTempSnapPoints(newGL)
                        newGL = New TDBGuideLine(Obj, False, NewPoint, lang3dm.Language.GetFromDictionary("ExPictureBox", "ExPictureBox_Msg002"), True, False)
                        Obj.GuideLines.Add(newGL, False)
                        Obj.AddTempSnapPoints(newGL)
                        Dim xymin As Single = 0.001

                        Dim newdirl As TDBDirectionLine
                        ' For the first point only, every existing line through it adds direction
                        ' lines. The 0.1 tolerance decides which end of the line the point is on.
                        If Obj.ElasticLine.Points.Count = 1 Then
                            Dim lls = Obj.FindLinesInPoint(Obj.ElasticLine.Points.TDBPointCollection(0))
                            For Each line As TDBObjectLine In lls
                                If line.p0.IsCoincidentWith(Obj.ElasticLine.Points.TDBPointCollection(0), 0.1) Then
                                    'on first point
                                    newdirl = New TDBDirectionLine(Obj, line, True, False, 0, 0)
                                Else
                                    'on second point
                                    newdirl = New TDBDirectionLine(Obj, line, False, False, 0, 0)
                                End If
                                Obj.DirectionLines.Add(newdirl, False)
                                Obj.AddTempSnapPoints(newdirl)
                                'in this case this is an imprecise case, may be improved. 

                                Dim NewLineNormal = New TDBDirectionLine(newdirl)
                                Obj.DirectionLines.Add(NewLineNormal, False)
                                Obj.AddTempSnapPoints(NewLineNormal)
                            Next
                        End If



                        If Obj.ElasticLine.Points.Count > 1 Then
                            Dim p0 = Obj.ElasticLine.Points.TDBPointCollection(Obj.ElasticLine.Points.Count - 2)
                            Dim p1 = Obj.ElasticLine.Points.TDBPointCollection(Obj.ElasticLine.Points.Count - 1)
                            ' Segments parallel to an axis get no direction line. Both dx and dy
                            ' must exceed 0.001.
                            If Math.Abs(p0.y - p1.y) > xymin And Math.Abs(p0.x - p1.x) > xymin Then
                                'create line
                                newdirl = New TDBDirectionLine(Obj, p0, p1, False)
                                Obj.DirectionLines.Add(newdirl, False)
                                Obj.AddTempSnapPoints(newdirl)
                                'in this case this is an imprecise case, may be improved.
                                Dim NewLineNormal = New TDBDirectionLine(newdirl)
                                Obj.DirectionLines.Add(NewLineNormal, False)
                                Obj.AddTempSnapPoints(NewLineNormal)
                            End If
                        End If
                        ' Automatic completion happens only when the count reaches
                        ' RequiredInputPoints. With 0 it never matches once a point exists, so
                        ' open-ended tools end only through the repeated click above.
                        If Obj.DrawingTool IsNot Nothing AndAlso Obj.ElasticLine.Points.Count = Obj.DrawingTool.RequiredInputPoints Then
                            Obj.DrawingTool.Completed()
                        End If
                        Refresh()
                    End If
                End If

            End If

ClickOnButtonMangiaPunto:

            'userpoint=coordinate point object when mouse is clicked
            'userpoint intended to be directly linked to mouse movement and will be different from Obj.mouseLine 
            Dim cancelClick As Boolean = False
            ' In MoveAndStretch a left click may hook a vertex. When it does, cancelClick stops
            ' the selection logic below from also treating the click as a selection.
            If Obj.MouseMode = TDB.TDBMouseMode.MoveAndStretch Then
                If e.Button = MouseButtons.Left Then
                    Dim userpoint As TDBPoint = New TDBPoint(View.ToWorld(e.X, e.Y, False))
                    cancelClick = PointSnapCheck(userpoint.Point, True)
                    If cancelClick Then


                        If Obj.MultipleObjectCurrentlyEditing IsNot Nothing AndAlso Obj.MultipleObjectCurrentlyEditing.Count > 0 Then
                            If Obj.MultipleObjectCurrentlyEditing.TDBObjectCollection(0).Type() = TDBObject.TDBObjectType.PlanLine Then
                                'hmmm, but coul we keep such simplified treatment?
                                'consider we may use plan line to operate stretch on pipes and ducts
                                'and lines are much more complex objects
                                For Each l As TDBPlanLine In CType(Obj, TDBPlan).TryExtendSelection
                                    CType(l, TDBObjectLine).AddTempGuidelines()
                                Next
                            Else
                                For Each l As TDBObject In Obj.MultipleObjectCurrentlyEditing
                                    l.AddTempGuidelines()
                                Next
                            End If


                        End If
                    End If
                End If

                If e.Button = MouseButtons.Right Then
                    'if something is currently highleted the selection will be changed
                    If Obj.CoordinateContainerControl IsNot Nothing Then
                        Obj.CoordinateContainerControl.ShowContextEditing(e.X, e.Y)
                    End If
                End If

            End If

            If Obj.MouseMode = TDB.TDBMouseMode.Selection Or (Obj.MouseMode = TDB.TDBMouseMode.MoveAndStretch And Not cancelClick) Then
                'select the object and add it to obj.SelectionList
                If (Not My.Computer.Keyboard.ShiftKeyDown And Not e.Button = MouseButtons.Right) Then
                    Obj.UnselectAll()
                End If
                If e.Button = MouseButtons.Left Or e.Button = MouseButtons.Right Then
                    If Obj.SomethingHighlighted() And Not SelectionWindow Then

                        If Obj.MouseMode <> TDB.TDBMouseMode.MoveAndStretch Then
                            If Obj.HighlightedHGuideLine IsNot Nothing Then
                                Obj.SelectedHGuideLines.Toggle(Obj.HighlightedHGuideLine, False)
                                ' The first Toggle flips the state. On a right click a second
                                ' Toggle puts it back when the first one deselected, so
                                ' right-clicking always leaves the guideline selected.
                                If e.Button = MouseButtons.Right Then
                                    'process as down click
                                    If Not Obj.HighlightedHGuideLine.Selected Then Obj.SelectedHGuideLines.Toggle(Obj.HighlightedHGuideLine, False)
                                End If
                            End If
                            If Obj.HighlightedVGuideLine IsNot Nothing Then
                                Obj.SelectedVGuideLines.Toggle(Obj.HighlightedVGuideLine, False)
                                If e.Button = MouseButtons.Right Then
                                    'process as down click
                                    If Not Obj.HighlightedVGuideLine.Selected Then Obj.SelectedVGuideLines.Toggle(Obj.HighlightedVGuideLine, False)
                                End If
                            End If
                            If Obj.HighlightedSnapPoint IsNot Nothing AndAlso Obj.HighlightedSnapPoint.Type = TDBSnapPoint.SnapPointTypes.RefVertex Then
                                Obj.SelectedPoints.Toggle(Obj.HighlightedSnapPoint)
                                If e.Button = MouseButtons.Right Then
                                    If Not Obj.HighlightedSnapPoint.Selected Then Obj.SelectedPoints.Toggle(Obj.HighlightedSnapPoint)
                                End If
                            End If
                        End If

                        Obj.ClickSelectionChecks(e.Button = MouseButtons.Right)

                        Refresh()
                    ElseIf e.Button = MouseButtons.Left Then
                        Dim p = New TDBPoint(View.ToWorld(e.X, e.Y, False))
                        ' Window selection takes two left clicks on empty space. The first sets a
                        ' corner, and only when model.BlockLevel is 0; the second adds the
                        ' opposite corner and runs the selection. Shift keeps the existing
                        ' selection.
                        If Not SelectionWindow Then
                            If model.BlockLevel = Model.BlockLevels.None Then
                                Obj.ElasticLine.Points.Add(p)
                                SelectionWindow = True
                            End If
                        Else
                            If Obj.ElasticLine.Points.Count = 1 Then
                                Obj.ElasticLine.AddRectangle2ndPointForSelection(p)
                            End If
                        End If
                        If SelectionWindow And Obj.ElasticLine.Points.Count >= 2 Then


                            Obj.DoWindowSelection(My.Computer.Keyboard.ShiftKeyDown)
                            SelectionWindow = False
                            Refresh()
                        End If
                    End If
                End If
            End If

            If Obj.MouseMode = TDB.TDBMouseMode.PasteFormat Then
                Obj.ClickPasteFormatChecks()
            End If

            If Obj.MouseMode = TDB.TDBMouseMode.Navigator Then
                If e.Button = MouseButtons.Left AndAlso Obj.SomethingHighlighted() Then
                    Obj.ClickSelectionChecks(True)
                    Refresh()
                End If
            End If

            ' Context menus appear only in Normal or Selection mode and only at BlockLevel 0. In
            ' Normal mode with an elastic line started, CM takes priority over the edit menu.
            If CMEdit IsNot Nothing And e.Button = MouseButtons.Right And _
                ((Obj.MouseMode = TDB.TDBMouseMode.Normal) Or (Obj.MouseMode = TDB.TDBMouseMode.Selection)) Then
                'devo conservare plot... quando clicco col destro pure del mouse posso mostrare un contextmenu
                'ON COORDINATE editing!!!!! 
                Dim ShowEditCM As Boolean = False
                Dim ShowNormalCM As Boolean = False
                ' model is dereferenced here, in the window selection and in the coordinate
                ' display whenever Obj is set, so SetObjects must receive both together.
                If model.BlockLevel = Model.BlockLevels.None Then
                    Obj.ContextMenuEditChecks(CMEdit, ShowEditCM)
                    If Obj.MouseMode = TDB.TDBMouseMode.Normal And Obj.ElasticLine.Points.Count > 0 Then ShowNormalCM = True
                    If ShowNormalCM Then
                        CM.Show(Me, e.X, e.Y)
                    Else
                        If ShowEditCM Then CMEdit.Show(Me, e.X, e.Y)
                    End If

                End If
            End If
        End If
    End Sub

    Public TTtext As String = ""
    Public TTcounter As Integer = 0
    Public MouseIn As Boolean

    Private Sub PictureBox1_MouseEnter(sender As Object, e As System.EventArgs) Handles PictureBox1.MouseEnter
        If Not SuspendEvents Then
            MouseIn = True
        End If
    End Sub

    Private Sub PictureBox1_MouseLeave(sender As Object, e As System.EventArgs) Handles PictureBox1.MouseLeave
        If Not SuspendEvents Then
            MouseIn = False
            ToolTip1.Hide(Me)
        End If
    End Sub

#End Region

    Private Sub PictureBox1_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseMove
        ' Repeated events at the same pixel are dropped. PrevPointX and PrevPointY start at -1 so
        ' the first move always runs, and they are updated only when the event is processed.
        If e.X = PrevPointX And e.Y = PrevPointY Then Exit Sub


        If Not SuspendEvents AndAlso Obj IsNot Nothing Then
            Dim userpoint As TDBPoint = New TDBPoint(View.ToWorld(e.X, e.Y, False))
            Dim HookedPointPrevCoord As TDBPoint = New TDBPoint(userpoint)
            '8/10/2013
            'multiple vertical note-multiple vertical note highlight
            If Obj.VNShow Then
                If Obj.VNRectangle.Contains(e.X, e.Y) Then
                    Obj.VNHighlighted = True
                Else
                    Obj.VNHighlighted = False
                End If

            End If

            If e.Button = MouseButtons.Middle Then
                'pan default action (remember Form1 checks for an object
                'and handles zoom all functionality in case
                View.Pan(e.X - PanStartX, e.Y - PanStartY)
                PanStartX = e.X
                PanStartY = e.Y
            End If
            SetCursor()
            If Obj.MouseMode = TDB.TDBMouseMode.Normal OrElse
                Obj.MouseMode = TDB.TDBMouseMode.Selection OrElse
                Obj.MouseMode = TDB.TDBMouseMode.MoveAndStretch Then
                ' Moving never hooks a vertex, because MoveElasticLineVertex is False; only a
                ' click can hook one.
                PointSnapCheck(userpoint.Point, False)
                'controllo della linearità! Il codice dovrebbe essere replicato nel button up
                If Obj.DrawingTool IsNot Nothing AndAlso Obj.DrawingTool.VerticalRestraint AndAlso Obj.ElasticLine.Points.Count > 0 Then
                    userpoint.x = Obj.ElasticLine.Points.TDBPointCollection(Obj.ElasticLine.Points.Count - 1).x
                End If

                If Obj IsNot Nothing AndAlso Obj.CoordinateContainerControl IsNot Nothing AndAlso Obj.CoordinateContainerControl.BasePointInput Then
                    'line 2 point input has been used
                    Obj.MouseLine.Hide()
                ElseIf Obj IsNot Nothing AndAlso Obj.ElasticLine IsNot Nothing AndAlso Obj.ElasticLine.Points.Count > 0 Then
                    ' Dragging with the left button moves the hooked vertex, except in
                    ' MoveAndStretch, where this handler does not move it.
                    If e.Button = MouseButtons.Left And Obj.HookedPoint IsNot Nothing Then
                        'no mouse depiction when element is selected
                        If Obj.MouseMode <> TDB.TDBMouseMode.MoveAndStretch Then Obj.ElasticLine.MovePoint(Obj.HookedPoint, userpoint)
                        Cursor = Cursors.Hand
                        Obj.MouseLine.Hide()
                    ElseIf Obj.MouseMode = TDB.TDBMouseMode.MoveAndStretch Then
                        Obj.MouseLine.Hide()
                    Else
                        Obj.MouseLine.Show()
                        If Obj.DrawingTool IsNot Nothing Then
                            ' Selection mode and rectangle tools show a rubber rectangle from the
                            ' last point; other tools show a segment.
                            If Obj.MouseMode = TDB.TDBMouseMode.Selection Or Obj.DrawingTool.Rectangle Then
                                Obj.MouseLine.SettRectangle(Obj.ElasticLine.Points.TDBPointCollection(Obj.ElasticLine.Points.Count - 1), userpoint)
                            Else
                                Obj.MouseLine.Sett(Obj.ElasticLine.Points.TDBPointCollection(Obj.ElasticLine.Points.Count - 1), userpoint)
                            End If
                        Else
                            If Obj.MouseMode = TDB.TDBMouseMode.Selection Then
                                Obj.MouseLine.SettRectangle(Obj.ElasticLine.Points.TDBPointCollection(Obj.ElasticLine.Points.Count - 1), userpoint)
                            Else
                                Obj.MouseLine.Sett(Obj.ElasticLine.Points.TDBPointCollection(Obj.ElasticLine.Points.Count - 1), userpoint)
                            End If
                        End If
                    End If
                End If
                'end user point

                If Obj.MouseMode = TDB.TDBMouseMode.Selection And My.Computer.Keyboard.CtrlKeyDown Then
                    Obj.UnhighlightAll()
                Else
                    If Obj IsNot Nothing AndAlso (Obj.MouseMode = TDB.TDBMouseMode.Selection Or Obj.SnapMode <> TDB.TDBSnapMode.Disabled) Then
                        ' In Normal mode a drawing tool can turn off snap point and guideline
                        ' highlighting through DisableSnaps. Other modes always check.
                        If Obj.MouseMode <> TDB.TDBMouseMode.Normal Or (Obj.DrawingTool Is Nothing OrElse Not Obj.DrawingTool.DisableSnaps()) Then
                            Obj.CheckSnapPoints(e.X, e.Y)
                        End If
                    End If
                    If Obj IsNot Nothing AndAlso Obj.ShowGuidelines() AndAlso (Obj.MouseMode = TDB.TDBMouseMode.Selection Or Obj.SnapMode <> TDB.TDBSnapMode.Disabled) Then
                        If Obj.MouseMode <> TDB.TDBMouseMode.Normal Or (Obj.DrawingTool Is Nothing OrElse Not Obj.DrawingTool.DisableSnaps()) Then
                            Obj.CheckGuidelines(e.X, e.Y)
                        End If

                    End If

                    TTtext = ""
                    TTcounter = 0
                    If Obj IsNot Nothing Then
                        If Obj.HighlightedSnapPoint IsNot Nothing Then
                            TTcounter += 1
                        End If
                        Dim HG As Boolean
                        If Obj.HighlightedHGuideLine IsNot Nothing Then
                            HG = Obj.HighlightedHGuideLine.GlobalLine
                        End If
                        TTcounter += 1
                    End If
                    Dim VG As Boolean
                    If Obj.HighlightedVGuideLine IsNot Nothing Then
                        VG = Obj.HighlightedVGuideLine.GlobalLine
                        TTcounter += 1
                    End If
                    ' When an extend fails, the hooked vertex goes back to where it was when it
                    ' was hooked.
                    If Obj.ExtendState = TDB.ExtendStateType.ExtendFailed Then
                        Obj.ElasticLine.MovePoint(Obj.HookedPoint, Obj.OriginallyHookedPoint)
                    End If
                End If
            ElseIf Obj.MouseMode = TDB.TDBMouseMode.Navigator Then
                TTtext = ""
                TTcounter = 0
                If e.Button = MouseButtons.Middle Then
                    View.Pan(e.X - PanStartX, e.Y - PanStartY)
                    PanStartX = e.X
                    PanStartY = e.Y
                End If
                'tooltip:
                If Obj IsNot Nothing Then
                    If TTcounter = 1 Then
                        ToolTip1.ToolTipTitle = lang3dm.Language.GetFromDictionary("ExPictureBox", "ExPictureBox_Msg013")
                    Else
                        ToolTip1.ToolTipTitle = lang3dm.Language.GetFromDictionary("ExPictureBox", "ExPictureBox_Msg014")
                    End If
                    If TTcounter > 0 Then
                        ToolTip1.Show(TTtext, Me, e.X, e.Y + 40)
                    Else
                        ToolTip1.Hide(Me)
                    End If
                End If

            ElseIf Obj.MouseMode = TDB.TDBMouseMode.PasteFormat Then
                If Obj IsNot Nothing Then

                    If Obj.CurrentFormat IsNot Nothing Then
                        If Obj.CurrentFormat.Format Is Nothing Then
                            Dim tt As String = ""
                            tt = ""
                            If tt = "" Then
                                ToolTip1.ToolTipTitle = lang3dm.Language.GetFromDictionary("ExPictureBox", "ExPictureBox_Msg015")
                            Else
                                ToolTip1.ToolTipTitle = lang3dm.Language.GetFromDictionary("ExPictureBox", "ExPictureBox_Msg016") & tt
                            End If
                            Dim ovf = Obj.HighlightedObjectOverridingFeatuers
                            If ovf Is Nothing Then
                                tt = ""
                            Else
                                tt = ovf.ToString
                            End If
                            If tt = "" Then
                                ToolTip1.Show(lang3dm.Language.GetFromDictionary("ExPictureBox", "ExPictureBox_Msg017"),
                                              Me, e.X, e.Y + 40)
                            Else
                                ToolTip1.Show(lang3dm.Language.GetFromDictionary("ExPictureBox", "ExPictureBox_Msg018") & tt & "." & vbCrLf & lang3dm.Language.GetFromDictionary("ExPictureBox", "ExPictureBox_Msg019"),
                                              Me, e.X, e.Y + 40)
                            End If
                        Else

                            ToolTip1.ToolTipTitle = lang3dm.Language.GetFromDictionary("ExPictureBox", "ExPictureBox_Msg020") & Obj.CurrentFormat.Format.Name
                            Dim hof = Obj.HighlightedObjectFormat
                            Dim hofName As String
                            If hof Is Nothing Then
                                hofName = ""
                            Else
                                hofName = hof.Name
                            End If

                            If hofName = "" Then
                                ToolTip1.Show(lang3dm.Language.GetFromDictionary("ExPictureBox", "ExPictureBox_Msg021"),
                                              Me, e.X, e.Y + 40)
                            Else
                                ' Formats are compared by reference, so two formats that share a
                                ' name still count as different.
                                If hof Is Obj.CurrentFormat.Format Then

                                    ToolTip1.Show(lang3dm.Language.GetFromDictionary("ExPictureBox", "ExPictureBox_Msg022") & " """ & hofName & """.",
                                                  Me, e.X, e.Y + 40)
                                Else
                                    ToolTip1.Show(lang3dm.Language.GetFromDictionary("ExPictureBox", "ExPictureBox_Msg023") & " """ & hofName & """." & vbCrLf & lang3dm.Language.GetFromDictionary("ExPictureBox", "ExPictureBox_Msg024"),
                                                  Me, e.X, e.Y + 40)
                                End If
                            End If
                        End If
                    Else
                        ToolTip1.ToolTipTitle = lang3dm.Language.GetFromDictionary("ExPictureBox", "ExPictureBox_Msg025")
                        ToolTip1.Show(lang3dm.Language.GetFromDictionary("ExPictureBox", "ExPictureBox_Msg026"),
                                      Me, e.X, e.Y + 40)
                    End If
                End If

            End If

            PrevPointX = e.X
            PrevPointY = e.Y
            'Coordinates display


            If CoordinateLabelX IsNot Nothing And CoordinateLabelY IsNot Nothing And CoordinateLabelUnits IsNot Nothing Then
                Dim expr As String
                Dim um As String
                ' Both coordinates are shown in model.CurrentUnits, and the unit label takes the
                ' value from the Y conversion.
                UnitsCore.DimensionalValueSplitted(userpoint.x, DimensionalFiguresLibrary.dfLen, expr, um, model.CurrentUnits)
                CoordinateLabelX.Text = expr
                UnitsCore.DimensionalValueSplitted(userpoint.y, DimensionalFiguresLibrary.dfLen, expr, um, model.CurrentUnits)
                CoordinateLabelY.Text = expr
                CoordinateLabelUnits.Text = um
                ' The yellow backgrounds reflect the last PointSnapCheck. Navigator and
                ' PasteFormat moves do not call it, so the flags come from an earlier event.
                If SnappedX Then CoordinateLabelX.BackColor = Color.Yellow Else CoordinateLabelX.BackColor = Color.FromKnownColor(KnownColor.Control)
                If SnappedY Then CoordinateLabelY.BackColor = Color.Yellow Else CoordinateLabelY.BackColor = Color.FromKnownColor(KnownColor.Control)
            End If
            'Coordinates display END

            Refresh()
        End If
    End Sub

    ''' <param name="p">puntatore alla VARIABILE-nd2p che può venire cambiata consapevolmente dalla funzione</param>
    ''' <returns>se va annullato il punto cliccato = SPECIALCASE Vero=annullato e falso=confermato</returns>
    Private Function PointSnapCheck(ByVal p As Vector2F, ByVal MoveElasticLineVertex As Boolean) As Boolean
        'opera una verifica degli snap-line e snap-point di una view settando un asse snappato.
        Dim NoIntersection As Boolean
        SnappedX = False
        SnappedY = False
        If Obj IsNot Nothing Then
            ' Order of precedence: the first highlighted snap point wins and returns at once, then
            ' highlighted guidelines, then a direction line, then the origin.
            For i = 0 To Obj.SnapPoints.Count - 1
                Dim snapPoint As TDBSnapPoint = Obj.SnapPoints.TDBSnapPointCollection(i)
                If snapPoint.Highlighted Then
                    If snapPoint.Type = TDBSnapPoint.SnapPointTypes.ElasticLineVertex Then Cursor = Cursors.Hand Else SetCursor()
                    Dim CoordinateControlActive As Boolean = False
                    If Obj.CoordinateContainerControl IsNot Nothing AndAlso Obj.CoordinateContainerControl.BasePointInput Then CoordinateControlActive = True
                    ' Returns True only when a click newly hooks an elastic line vertex: the
                    ' caller passed MoveElasticLineVertex, the coordinate control is not taking a
                    ' base point, and no vertex is hooked yet. Every other path returns False.
                    If Not CoordinateControlActive And MoveElasticLineVertex And snapPoint.Type = TDBSnapPoint.SnapPointTypes.ElasticLineVertex Then
                        If Obj.HookedPoint IsNot Nothing Then
                            'continue
                        Else
                            Obj.ElasticLine.SelectPoint(snapPoint)
                            Obj.HookedPoint = snapPoint.Point
                            ' This copy is the position restored when an extend fails during the
                            ' drag, and MouseUp sets it back to Nothing.
                            Obj.OriginallyHookedPoint = New TDBPoint(Obj.HookedPoint)
                            SnappedX = True : SnappedY = True
                            Return True
                        End If
                    Else


                        ' A highlighted snap point is skipped only when a vertex is already hooked
                        ' and this snap point is that hooked vertex itself, so a dragged vertex
                        ' never snaps onto its own position; the loop then tries the next
                        ' highlighted snap point.
                        If Obj.HookedPoint Is Nothing Or (Not (snapPoint.Type = TDBSnapPoint.SnapPointTypes.ElasticLineVertex)) Or (snapPoint.Point IsNot Obj.HookedPoint) Then
                            p.x = snapPoint.x : p.y = snapPoint.y
                            SnappedX = True : SnappedY = True
                            Return False
                        End If
                    End If
                End If
            Next
            'o degli snap point, o delle guidelines orrizontali e verticali                
        End If
        If Obj IsNot Nothing Then
            For Each l As TDBGuideLine In Obj.GuideLines
                If l.Highlighted Then
                    If l.Horizontal Then
                        p.y = l.Position : SnappedY = True
                    Else
                        p.x = l.Position : SnappedX = True
                    End If
                End If
            Next
        End If
        ' When guidelines fixed both axes the intersection is final, so direction lines and the
        ' origin are not checked.
        If SnappedX And SnappedY Then GoTo NoOtherSnaps
        If Obj IsNot Nothing Then
            For Each l As TDBDirectionLine In Obj.DirectionLines
                If l.Highlighted Then
                    ' Only the first highlighted direction line is used. With no axis fixed the
                    ' point is projected onto it; with X fixed it takes the line's Y at that X;
                    ' with only Y fixed it takes the line's X at that Y. If there is no
                    ' intersection, the coordinate keeps its guideline value.
                    If Not (SnappedX Or SnappedY) Then
                        l.Project(p) : Return False 'only snap p0
                    ElseIf SnappedX Then
                        Dim y As Single = l.IntersectV(p.x, NoIntersection)
                        If Not NoIntersection Then p.y = y
                        Return False 'only snap p0
                    Else
                        Dim x As Single = l.IntersectH(p.y, NoIntersection)
                        If Not NoIntersection Then p.x = x
                        Return False 'only snap p0
                    End If
                End If
            Next
        End If

        Dim originSnapDistance As Single = 10
        ' The early returns above and the jump to NoOtherSnaps leave HighlightedOrigin unchanged;
        ' it is cleared only when this point is reached.
        Obj.HighlightedOrigin = False

        ' Origin snap is reached only when no snap point matched and no direction line was
        ' highlighted. Both coordinates must be within 10 world units of zero, for example (3, -7)
        ' becomes (0, 0) but (3, 12) does not.
        If Not p Is Nothing AndAlso Math.Abs(p.x) < originSnapDistance And Math.Abs(p.y) < originSnapDistance Then
            p.x = 0 : p.y = 0
            Obj.HighlightedOrigin = True
            Return False
        End If

NoOtherSnaps:
        Return False
    End Function
    'IT WORKS DO NOT TOUCH
    Private Sub PictureBox1_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseUp
        'select the object and add it to obj.SelectionList

        If Not SuspendEvents Then
            If Obj IsNot Nothing AndAlso (Obj.MouseMode = TDB.TDBMouseMode.MoveAndStretch Or Obj.MouseMode = TDB.TDBMouseMode.Normal) Then

                ' Ends a vertex drag: snaps are recomputed, temporary guidelines removed and the
                ' model marked modified. HookedPoint itself is not cleared here.
                If Not Obj.HookedPoint Is Nothing Then
                    'concludo il movimento di un punto. Eseguo la verifca degli snap
                    Obj.OriginallyHookedPoint = Nothing
                    Obj.UpdateSnaps()
                    Obj.RemoveTempGuideLines()
                    Obj.SetModified(False, False, False)
                End If

                SetCursor()
            End If
        End If
    End Sub

    Private Sub PictureBox1_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles PictureBox1.Paint
        If Obj Is Nothing Then
            PictureBox1.BackColor = Color.Gray
        Else
            PictureBox1.BackColor = Color.White
            View.SetTransform(e.Graphics, Obj.InvertedX)
            Obj.Draw(e.Graphics, False, -1, False)
            If Obj.MouseMode = TDB.TDBMouseMode.Normal And Not Obj.DrawingTool Is Nothing Then
                'draw sprite if present
                Dim p As Point = System.Windows.Forms.Control.MousePosition
                p = Me.PointToClient(p)
                Dim userpoint = View.ToWorld(p.X, p.Y, False)
                Obj.DrawingTool.DrawSprite(e.Graphics, userpoint)
            End If
            ' The transform is reset so DrawUntransformed works in pixel coordinates. The sprite
            ' above is drawn in world coordinates at the current mouse position.
            e.Graphics.ResetTransform()
            Obj.DrawUntransformed(e.Graphics)
        End If
    End Sub

    Public Overloads Sub callMouseWheel(Xi As Integer, Yi As Integer, Delta As Integer)
        ' Wheel input is ignored while the mouse is outside the picture box, because MouseIn is
        ' set only by MouseEnter and MouseLeave.
        If Not SuspendEvents AndAlso MouseIn Then
            Dim X, Y, PanShiftX, PanShiftY, ViewFactor As Single

            X = Xi : Y = Yi
            ' Each wheel event zooms by a fixed 1.5 whatever the Delta size, and a Delta of 0
            ' zooms out.
            If Delta > 0 Then
                ViewFactor = 1.5
            Else
                ViewFactor = 1 / 1.5
            End If
            View.ScaleFactor *= ViewFactor
            PanShiftX = View.PanX : PanShiftY = View.PanY
            ' Shift = (cursor - pan) * (factor - 1). For example, PanX 100, X 400 and factor 1.5
            ' give 150, which is passed negated to View.Pan to offset the scale change around the
            ' cursor.
            PanShiftX = (X - PanShiftX) * (ViewFactor - 1)
            PanShiftY = (Y - PanShiftY) * (ViewFactor - 1)
            View.Pan(-PanShiftX, -PanShiftY)
            Refresh()
        End If
    End Sub

    Public Overloads Sub callMouseWheel(e As System.Windows.Forms.MouseEventArgs)
        callMouseWheel(e.X, e.Y, e.Delta)
    End Sub

    Private Sub ExPictureBox_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        'guidelineprocess: most guidelines editing processed on main form (f1, f2, del, esc, ctrl+z, ctrl+m)
        'but esc is processed here (done by pressing 'esc' AND right-clickc
        ProcessKeyDown(e)
    End Sub

    ''' <summary>
    ''' Public so a form holding focus can forward keys. Does nothing while SuspendEvents is set.
    ''' </summary>
    Public Sub ProcessKeyDown(e As System.Windows.Forms.KeyEventArgs)
        If SuspendEvents Then Exit Sub
        'with focus of the like main form, propertery toolbar or macctrl toolbr 
        If e.KeyCode = Keys.Escape Then
            If Obj IsNot Nothing Then
                'come faccio ad eliminare le linee di guide dall'oggetto?
                'se è una polylinea di plan, riesco ad acchiapparla
                'se è un tubo, riesco ad acchiapparlo
                'se è un duct, riesco ad acchiapperllo
                'se è un altro oggetto di plan, mi disinteresso

                'a quanto pare era già stato gestito. Utiilizza tutto il linguaggio di plan.
                If Obj.MouseMode = TDB.TDBMouseMode.PasteFormat Then
                    Obj.RestoreFilter()
                End If
                If Obj.ElasticLine.Points.Count > 0 Then
                    Obj.RemoveElasticLine()
                    Obj.UnselectAll()
                    SelectionWindow = False
                Else
                    Obj.RemoveElasticLine()
                    Obj.UnselectAll()
                    Obj.SetSelection()
                End If
                Refresh()
            End If
        End If
    End Sub
    Public Sub SetProgressBar(ByVal v As Integer)
        If ProgressBar IsNot Nothing Then
            'things have changed especially after adding new .net2.0 stuff to ribbon
            'we can't handle progress bar here
            Application.DoEvents()
        End If
    End Sub

    Public Sub SetProgressRange(ByVal min As Integer, ByVal max As Integer)
        If ProgressBar IsNot Nothing Then
            ProgressBar.Minimum = min
            ProgressBar.Maximum = max
            SetProgressBar(0)
            ProgressBar.Visible = True

        End If

    End Sub
    Public Sub HideProgressBar()
        If ProgressBar IsNot Nothing Then
            ProgressBar.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Zooms the content so to fit all available area.
    ''' </summary>
    ''' <remarks>marzo '09: code revised</remarks>
    Public Sub ZoomAll(ByVal OnlyStructure As Boolean, NoOffsets As Boolean)

        If Not Obj Is Nothing Then

            Obj.ComputeExtension(View, OnlyStructure, NoOffsets)
            Dim factor As Single
            'invertedx controlla lo specchiamento il COORD_DIAGONAL (usato dai pianisti della lyr 1)
            If Obj.InvertedX Then factor = -1 Else factor = 1
            Dim w As Single, h As Single
            w = View.Extension.XExtent
            h = View.Extension.YExtent
            ' A zero extent, such as a single point or a straight axis-parallel line, is set to 1
            ' to avoid dividing by zero.
            If w = 0 Then w = 1
            If h = 0 Then h = 1
            Dim NewWorldCenterX, NewWorldCenterY, NewScale, NewScaleX, NewScaleY As Single
            NewWorldCenterX = factor * w / 2 + View.Extension.XMin
            NewWorldCenterY = h / 2 + View.Extension.YMin
            NewScaleX = PictureBox1.Width / w
            NewScaleY = PictureBox1.Height / h
            ' The smaller fit is used and reduced to 80%, leaving about a 10% margin on each side.
            ' For example, an 800x600 box and a 200x100 extent give fits of 4 and 6, so the scale
            ' is 3.2.
            If NewScaleX > NewScaleY Then NewScale = NewScaleY * 0.8 Else NewScale = NewScaleX * 0.8
            View.ScaleFactor = NewScale
            View.PanX = PictureBox1.Width / 2 - NewScale * NewWorldCenterX
            ' PanY adds the scaled centre while PanX subtracts it, matching opposite directions of
            ' screen Y and world Y in this transform.
            View.PanY = PictureBox1.Height / 2 + NewScale * NewWorldCenterY
            Refresh()

        End If

    End Sub

    Public Function PrepareForCapture(ByVal margin As Integer, Optional ByVal Magnify As Single = 1) As System.Drawing.Size
        ZoomAll(True, False)
        View.ScaleFactor *= Magnify
        ' XMin maps to margin on the left and YMax to margin on the top.
        View.PanX = -View.Extension.XMin * View.ScaleFactor + margin
        View.PanY = View.Extension.YMax * View.ScaleFactor + margin
        ' For example, an extent of 50x20 at scale 4 with margin 10 returns 220x100. Int truncates
        ' the fractional pixel.
        Return New Size( _
            Int(View.Extension.XExtent * View.ScaleFactor) + 2 * margin, _
            Int(View.Extension.YExtent * View.ScaleFactor) + 2 * margin)
    End Function
    Public Sub UpdateViewingLimits()
        Dim p0 As Vector2F = View.ToWorld(0, 0, False)
        Dim p1 As Vector2F = View.ToWorld(PictureBox1.Width, PictureBox1.Height, False)
        ' Values come from the top-left and bottom-right pixels without reordering, so a Min value
        ' is not guaranteed to be below its Max.
        ViewingXMin = p0.x : ViewingXMax = p1.x : ViewingYMin = p0.y : ViewingYMax = p1.y
    End Sub


#Region "pictureboxine infruttiferi"

    Public Sub SetInfoLabel(ByVal text As String)
        If InfoLabel IsNot Nothing Then
            InfoLabel.Visible = True
            InfoLabel.Text = text
            ' DoEvents makes the label repaint immediately, but other queued events run too.
            Application.DoEvents()
        End If
    End Sub

    Public Sub HideInfolabel()
        If InfoLabel IsNot Nothing Then
            InfoLabel.Visible = False
        End If
    End Sub

    Private Sub SetCursor()
        ' Control.MouseButtons reads the live button state, so a middle-button pan shows the hand
        ' cursor in every mode.
        If MouseButtons = Windows.Forms.MouseButtons.Middle Then
            'pan in atto
            Cursor = ThemeManagementUI.CustomCursors.CursorHand
            Exit Sub
        End If
        If Obj Is Nothing Then Cursor = Cursors.Arrow : Exit Sub

        Select Case Obj.MouseMode
            Case TDB.TDBMouseMode.Normal
                If Obj.DrawingTool IsNot Nothing Then
                    Cursor = Obj.DrawingTool.Cursor()
                Else
                    Cursor = Cursors.Cross
                End If
            Case TDB.TDBMouseMode.Selection
                Cursor = Cursors.Arrow
            Case TDB.TDBMouseMode.Navigator
                Cursor = Cursors.Arrow
            Case TDB.TDBMouseMode.PasteFormat
                If Obj.CurrentFormat Is Nothing Then
                    Cursor = ThemeManagementUI.CustomCursors.CursorPasteFormatWait
                Else
                    If Obj.FormatCursor Is Nothing Then
                        Cursor = ThemeManagementUI.CustomCursors.CursorPasteFormatWait
                    Else
                        Cursor = Obj.FormatCursor
                    End If
                End If

            Case TDB.TDBMouseMode.MoveAndStretch
                Cursor = Cursors.Arrow
        End Select

    End Sub

#End Region

    ''' <summary>
    ''' Converts a PictureBox1 client point to screen coordinates.
    ''' </summary>
    Public Function SetPoint(ByVal point As System.Drawing.Point) As System.Drawing.Point
        Return PictureBox1.PointToScreen(point)
    End Function

    Public Function GetWidth() As Integer
        Return (PictureBox1.ClientRectangle.Width)
    End Function

    Public Function GetHeight() As Integer
        Return (PictureBox1.ClientRectangle.Height)
    End Function


    'that is if rectangle selection window has begun.
    Public SelectionWindow As Boolean

End Class
