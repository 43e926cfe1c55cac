' Turns the clicks held in the shared _nodes list into new wall traces: a two-click rectangle in a
' wall's own base coordinates, a four-click outline, or a two-click foundation line in plan. Each
' routine checks the click heights against the model's base and top levels and finds the floor
' levels that bound the element. It then reuses a trace already found at both probe clicks or
' creates one on a wall, and sets its corner stones, plumbing, normal and arrow. The wall routines
' go on to attach a geometry region, while the foundation routine hands the trace to the
' foundation operations. Once the node count matches, every rejection and every success calls
' ClearTempNodes, and the outcome is reported both through the shared ret flag and through the
' return value.
Imports _3DMCore
Imports BaseLyr
Imports lang3dm
Imports ThemeManagementUI

Partial Public Class ModelDesigner

#Region "Add Element"

#Region "Wall By Base"


    ''' <summary>
    ''' Expects two opposite corners in the wall's base frame, where y is height. Because w is
    ''' ByRef, a wall that is not yet in the model is replaced by a new one, and the caller receives
    ''' that new wall. Returns True once the region has been attached.
    ''' </summary>
    Public Shared Function TryAddTraceWB(ByRef model As Model, ByRef w As Wall, format As PastableFormat, plumbing As TDBDrawingTool.PlumbingType, Optional ExcludeUndo As Boolean = False) As Boolean

        Dim isReversed As Boolean
        ' ret is not local to this routine, so it is reset first; otherwise a rejected call could
        ' report the result of an earlier one.
        ret = False
        If _nodes.Count = 2 Then

            ' The 0.001 tolerance absorbs rounding. With a base level of 0, a click at -0.0005
            ' passes and one at -0.002 is rejected.
            If (_nodes(0).Point.y - model.BaseLevel) < -0.001 Or _nodes(1).Point.y - model.BaseLevel < -0.001 Then
                ShowMessage.ShowMsg("Attenzione: Elemento non creato perchè posizionato ad una quota inferiore al Base Level", MsgBoxStyle.Information, "3DMacro", False, False, -1)
                ClearTempNodes()
                Return False
            End If
            ' Applies the same tolerance against the highest level that GetMaxLevel returns for
            ' this base level.
            If (_nodes(0).Point.y - model.Levels.GetMaxLevel(model.BaseLevel)) > 0.001 Or _nodes(1).Point.y - model.Levels.GetMaxLevel(model.BaseLevel) > 0.001 Then
                ShowMessage.ShowMsg("Attenzione: Elemento non creato perchè posizionato a una quota superiore al Top Level", MsgBoxStyle.Information, "3DMacro", False, False, -1)
                ClearTempNodes()
                Return False
            End If
            ' Uses exact equality, so two clicks whose heights differ by any amount pass this
            ' check.
            If _nodes(0).Point.y = _nodes(1).Point.y Then
                ShowMessage.ShowMsg("Attenzione: Elemento non creato perchè avente altezza nulla", MsgBoxStyle.Information, "3DMacro", False, False, -1)
                ClearTempNodes()
                Return False
            End If

            Dim line(1) As Vector3F
            Dim lineWbMapping(1) As Vector3F
            Dim dummy As Vector3F
            For i = 0 To 1
                line(i) = _nodes(i).Point.GetAsVector3F()
            Next
            ' These two swaps turn any pair of corners into lower-left and upper-right. For
            ' example, (5,3) and (2,1) first become (5,1) and (2,3) when only the heights are
            ' exchanged, and then (2,1) and (5,3) when only x is exchanged.
            If line(0).y > line(1).y Then
                dummy = New Vector3F(line(0).x, line(1).y, line(0).z)
                Dim dummy2 = New Vector3F(line(1).x, line(0).y, line(1).z)
                line(0) = dummy
                line(1) = dummy2
            End If
            If line(0).x > line(1).x Then
                dummy = New Vector3F(line(1).x, line(0).y, line(0).z)
                Dim dummy2 = New Vector3F(line(0).x, line(1).y, line(1).z)
                line(0) = dummy
                line(1) = dummy2
            End If

            ' A wall that is unsaved or not in the collection is replaced by a freshly added wall.
            ' That wall inherits the old reference system, so the clicked coordinates keep their
            ' meaning.
            If w.Id < 0 OrElse Not model.Elements.Walls.Contains(w) Then
                Dim refSys = w.GetReferenceSystem()
                w = model.Elements.AddWall(1, False)
                w.SetMainReferenceSystem(refSys)
            End If

            ' The new trace takes the index after the wall's current last index, so it orders
            ' after the traces that are already there.
            Dim lastIndex As Integer = w.Traces.GetLastIndex() + 1
            Dim tr As Trace = Nothing

            'trovo qual è il livello superiore e inferiore per calcolo area
            Dim uplevel = model.Levels.TDBFloorLevelCollection(model.Levels.FindLevel(Math.Max(Nodes(0).Point.y, Nodes(1).Point.y), False))
            ' If the level found for the lower click lies more than 0.01 above it, the routine
            ' steps one level down. For example, a level at 3.0 with a click at 2.5 gives a
            ' difference of 0.5, so the level below is used.
            Dim fllow = model.Levels.TDBFloorLevelCollection(model.Levels.FindLevel(Math.Min(Nodes(0).Point.y, Nodes(1).Point.y), False))
            If (fllow.Level - Math.Min(Nodes(0).Point.y, Nodes(1).Point.y)) > 0.01 Then
                fllow = fllow.LevelDown()
            End If
            ' The trace's bottom height is that lower level. If there is no level below, it falls
            ' back to the model's base level.
            Dim lquota As Single
            If fllow IsNot Nothing Then
                lquota = fllow.Level
            Else
                lquota = model.BaseLevel
            End If

            'preservo i muri sovrapposti
            Dim SameTrs = FindTraceAtPoint(model, Nodes(0).Point, uplevel, BaseLyr.BaseMain.PreFilterContextEnum.Other, ModeOfUseEnum.DesignTraceWB, False, False, w) 'cerco le traccie a quel punto
            ' SameTrs holds the traces at the first click and Trs those at the second. Their
            ' intersection is the set of traces that pass through both clicks, and such a trace is
            ' reused instead of creating a new one.
            Dim Trs = FindTraceAtPoint(model, Nodes(1).Point, uplevel, BaseLyr.BaseMain.PreFilterContextEnum.Other, ModeOfUseEnum.DesignTraceWB, False, False, w) 'cerco le traccie a quel punto
            Dim SameTrsWithoutHosting = (From x In SameTrs Where Trs.Contains(x) Select x) 'cerco le traccie sovrapposte al punto

            ' These global points are used only by the superposition check below.
            Dim PointGlobal0 = New TDBPoint(w.ConvertFromWBToGlobal(Nodes(0).Point))
            Dim PointGlobal1 = New TDBPoint(w.ConvertFromWBToGlobal(Nodes(1).Point))
            If SameTrsWithoutHosting.Count > 0 Then                                    'se ci sono tracce sovrapposte non procedo con la creazione 
                tr = SameTrsWithoutHosting.First
            Else
                ' The trace runs along x from the left to the right corner and vertically from
                ' lquota to the upper floor level, not from the click heights.
                If SameTrs.Count = 0 And Trs.Count = 0 Then
                    tr = w.AddTrace(line(0).x, line(1).x, lquota, uplevel.Level, fllow, uplevel, False)
                    tr.Index = lastIndex 'indice passato nel caso di muro esistente
                    If Not ExcludeUndo Then UndoAndRedoOperations.UndoAddedObj.Add(tr)
                ElseIf SameTrs.Count > 0 Or Trs.Count > 0 Then 'se c'è una traccia in corrispondena del nuovo muro
                    'modifica 06/05/2020
                    Dim SuperTr As Trace = Nothing
                    ' When a trace sits under only one of the clicks, a possible overlap is put to
                    ' the user. Answering No aborts, and any other answer creates the trace
                    ' exactly as the plain branch does.
                    If CheckTraceSuperposition(model, PointGlobal0, PointGlobal1, uplevel.Level, False, False, SuperTr) Then
                        If ShowMessage.ShowMsg("Attenzione il muro potrebbe sovrapporsi ad uno già esistente: Vuoi continuare?", MsgBoxStyle.YesNo, "3DMacro", False, False, -1) = vbNo Then
                            ClearTempNodes()
                            Return False
                        End If
                        tr = w.AddTrace(line(0).x, line(1).x, lquota, uplevel.Level, fllow, uplevel, False)
                        tr.Index = lastIndex 'indice passato nel caso di muro esistente
                        If Not ExcludeUndo Then UndoAndRedoOperations.UndoAddedObj.Add(tr)
                    Else
                        'fine applicazione modifica procedere con la creazione
                        tr = w.AddTrace(line(0).x, line(1).x, lquota, uplevel.Level, fllow, uplevel, False) 'sovrapponi qui
                        tr.Index = lastIndex 'indice passato nel caso di muro esistente
                        If Not ExcludeUndo Then UndoAndRedoOperations.UndoAddedObj.Add(tr)
                    End If
                End If
                If tr Is Nothing Then
                    ClearTempNodes()
                    Return False
                End If

                'qui il codice prosegue solo se è stata selezionata una traccia come muro ( Se non hosting)
                For i = 0 To 1 'il for mi serve per passare i punti della linea  in lineWbMapping. Se il codice
                    'viene eseguito porto le coordinate nel mapping del muro 
                    lineWbMapping(i) = w.MainReferenceSystem.ConvertToParent(line(i))
                Next
                ' The sorted corners are converted into the parent frame of the wall's reference
                ' system. Only their x and y are used, with z set to 0, to place the two corner
                ' stones.
                Dim s As CornerStone = tr.model.Elements.AddCornerStone(New TDBPoint(lineWbMapping(0).x, lineWbMapping(0).y, 0.0F, False))
                Dim e As CornerStone = tr.model.Elements.AddCornerStone(New TDBPoint(lineWbMapping(1).x, lineWbMapping(1).y, 0.0F, False))
                tr.SetCornerStones(s, e, isReversed)
                tr.wall = w
                tr.ModifiedState.SetModifiedGeometry(0.0F)
                tr.Format = format
                ' When the corner stones are reversed, left/internal and right/external plumbing
                ' swap. Any other plumbing value is kept as given.
                If isReversed Then
                    Select Case plumbing
                        Case TDBDrawingTool.PlumbingType.LeftOrInternal
                            plumbing = TDBDrawingTool.PlumbingType.RightOrExternal
                        Case TDBDrawingTool.PlumbingType.RightOrExternal
                            plumbing = TDBDrawingTool.PlumbingType.LeftOrInternal
                    End Select
                End If
                tr.Plumbing = plumbing
                tr.Disax = 0                                  ' disassamento
                tr.Normal = tr.GetNormal()
                tr.OutOfPlaneRestraint = True
                tr.NewArrow(s.Point, e.Point)
                AddedTrs.Add(tr)
            End If


            ' Whether the trace is reused or new, it receives an axis-aligned rectangle built from
            ' the raw clicks. For example, clicks (2,1) and (5,3) give (2,1), (5,1), (5,3), (2,3).
            Dim reg As New TDBGeometryRegion(model, tr, w.ElementName(False), Nothing, True, False)

            reg.Points.Clear()
            reg.Points.Add(New TDBPoint(_nodes(0).Point.x, _nodes(0).Point.y, 0.0F, False))
            reg.Points.Add(New TDBPoint(_nodes(1).Point.x, _nodes(0).Point.y, 0.0F, False))
            reg.Points.Add(New TDBPoint(_nodes(1).Point.x, _nodes(1).Point.y, 0.0F, False))
            reg.Points.Add(New TDBPoint(_nodes(0).Point.x, _nodes(1).Point.y, 0.0F, False))

            ' A region that overlaps one already on the trace rejects the whole operation.
            If RegionOperations.IsRegionSuperposition(reg, tr, Nothing, True) Then
                ClearTempNodes()
                Return False
            End If
            'Set the points in global coordinates
            Dim _node1 As Vector3F = _nodes(0).Point.GetAsVector3F()
            Dim _node2 As Vector3F = _nodes(1).Point.GetAsVector3F()
            ' The global points are set from the unsorted clicks, in the order they were picked.
            RegionOperations.SetGlobalPoint(reg, _node1, _node2)

            tr.Format = format
            reg.Trace = tr
            reg.Format = format
            ' The region is meshed once and marked as a tympanum only after it has been added to
            ' the trace, and UpdateTympanumLine then runs on that trace.
            tr.Regions.Add(reg, False, False)                                           'aggiungo il wpenning
            reg.DoMeshOne()
            reg.IsTympanum = True
            UpdateTympanumLine(tr, 0.1F, -1.0F)
            ' The region is registered for undo after the trace, so both can be undone
            ' independently.
            If Not ExcludeUndo Then UndoAndRedoOperations.UndoAddedObj.Add(reg)

            ' When automatic guide lines are on, this adds a horizontal line at each click's
            ' height and a vertical line at each click's x.
            If _nodes.Count > 1 AndAlso model.AutoGuideLines Then
                Call GuideLineOperations.TryAddWallGuideLineX(model, w, _nodes(0).Point.y, False)
                Call GuideLineOperations.TryAddWallGuideLineY(model, w, _nodes(0).Point.x, False, False, Nothing)
                Call GuideLineOperations.TryAddWallGuideLineX(model, w, _nodes(1).Point.y, False)
                Call GuideLineOperations.TryAddWallGuideLineY(model, w, _nodes(1).Point.x, False, False, Nothing)
            End If
            ClearTempNodes()
            ' Flags the wall so that it is rebuilt later.
            w.IsToUpdate = True

            ret = True
        Else
            Return False
        End If
        Return ret

    End Function

#End Region

#Region "Wall By 4 Clicks"
    ''' <summary>
    ''' Takes four clicks in the wall's base frame. The trace spans their bounding box, while the
    ''' region follows the clicks in the order they were picked.
    ''' </summary>
    Private Shared Function TryAddTrace4ClickWB(ByRef model As Model, ByRef w As Wall, format As PastableFormat, plumbing As TDBDrawingTool.PlumbingType) As Boolean

        Dim isReversed As Boolean
        Dim tr As Trace = Nothing
        ret = False
        If _nodes.Count = 4 Then
            'controllo di avere a che fare con una traccia in cui i punti sono sullo stesso livello
            For i = 0 To 3
                ' Unlike the two-click version, these comparisons are strict and have no
                ' tolerance.
                If (_nodes(i).Point.y < model.BaseLevel) Then
                    ShowMessage.ShowMsg("Attenzione: Elemento non creato perchè posizionato ad una quota inferiore al Base Level", MsgBoxStyle.Information, "3DMacro", False, False, -1)
                    ClearTempNodes()
                    Return False
                End If
                If _nodes(i).Point.y > model.Levels.GetMaxLevel(model.BaseLevel) Then
                    ShowMessage.ShowMsg("Attenzione: Elemento non creato a perchè posizionato a una quota superiore al Top Level", MsgBoxStyle.Information, "3DMacro", False, False, -1)
                    ClearTempNodes()
                    Return False
                End If

            Next
            Dim points(3) As Vector3F
            Dim lineWbMapping(3) As Vector3F
            ' The bounding box starts from the first click and is widened by every click in the
            ' loop below.
            Dim ymax = _nodes(0).Point.y
            Dim ymin = ymax
            Dim xmin = _nodes(0).Point.x
            Dim xmax = xmin
            'calcolo i punti e modifico in funzione della posizione dei punti. (necessario affinchè il primo punto sia il più basso )
            For i = 0 To 3
                points(i) = _nodes(i).Point.GetAsVector3F()

                xmax = UtilBase.Max(xmax, points(i).x) ' più in generale point(3).x + 0.32 (32 centimetri di spessore max) per ottenere un bounding sovraistimato
                xmin = UtilBase.Min(xmin, points(i).x)
                ymax = UtilBase.Max(ymax, points(i).y)
                ymin = UtilBase.Min(ymin, points(i).y)

            Next
            Dim lastIndex As Integer = w.Traces.GetLastIndex() + 1

            ' The upper level is the one found for the highest click, and the lower level is
            ' simply the one beneath it.
            Dim uplevel = model.Levels.TDBFloorLevelCollection(model.Levels.FindLevel(ymax, False))
            Dim fllow = uplevel.LevelDown

            'preservo i muri sovrapposti
            Dim SameTrs = FindTraceAtPoint(model, Nodes(0).Point, uplevel, BaseLyr.BaseMain.PreFilterContextEnum.Other, ModeOfUseEnum.DesignTraceWB, False, False, w) 'cerco le traccie a quel punto
            ' Only the first two clicks are used to probe for existing traces.
            Dim Trs = FindTraceAtPoint(model, Nodes(1).Point, uplevel, BaseLyr.BaseMain.PreFilterContextEnum.Other, ModeOfUseEnum.DesignTraceWB, False, False, w) 'cerco le traccie a quel punto
            Dim SameTrsWithoutHosting = (From x In SameTrs Where Trs.Contains(x) Select x) 'cerco le traccie sovrapposte al punto

            Dim PointGlobal0 = New TDBPoint(w.ConvertFromWBToGlobal(Nodes(0).Point))
            Dim PointGlobal1 = New TDBPoint(w.ConvertFromWBToGlobal(Nodes(1).Point))
            If SameTrsWithoutHosting.Count > 0 Then                                    'se ci sono tracce sovrapposte non procedo con la creazione 
                tr = SameTrsWithoutHosting.First
            Else
                If SameTrs.Count = 0 And Trs.Count = 0 Then
                    ' With no traces at the points, the trace spans the bounding box of all four
                    ' clicks.
                    tr = w.AddTrace(xmin, xmax, ymin, ymax, fllow, uplevel, False)
                    ' The new trace is not added to the undo list here, unlike in the two-click
                    ' routine.
                    tr.Index = lastIndex 'indice passato nel caso di muro esistente
                ElseIf SameTrs.Count > 0 Or Trs.Count > 0 Then 'se c'è una traccia in corrispondena del nuovo muro
                    'modifica 06/05/2020
                    Dim SuperTr As Trace = Nothing
                    ' Here an overlap is refused outright, without asking the user.
                    If CheckTraceSuperposition(model, PointGlobal0, PointGlobal1, uplevel.Level, False, False, SuperTr) Then
                        ShowMessage.ShowMsg("Impossibile creare il muro perchè si sovrapporebbe ad uno già esistente.", MsgBoxStyle.OkOnly, "3DMacro", False, False, -1)
                        ClearTempNodes()
                        Return False
                        'fine applicazione modifica procedere con la creazione
                    End If
                    tr = w.AddTrace(xmin, xmax, ymin, ymax, fllow, uplevel, False) 'sovrapponi qui
                    tr.Index = lastIndex 'indice passato nel caso di muro esistente
                End If
                If tr Is Nothing Then
                    ClearTempNodes()
                    Return False
                End If
                'qui il codice prosegue solo se è stata selezionata una traccia come muro ( Se non hosting)
                For i = 0 To 3 'il for mi serve per passare i punti della linea  in lineWbMapping. Se il codice
                    'viene eseguito porto le coordinate nel mapping del muro 
                    lineWbMapping(i) = w.MainReferenceSystem.ConvertToParent(points(i))
                Next

                ' The corner stones come from the first two clicks only, so the trace axis runs
                ' from click 0 to click 1.
                Dim s As CornerStone = tr.model.Elements.AddCornerStone(New TDBPoint(lineWbMapping(0).x, lineWbMapping(0).y, 0.0F, False))
                Dim e As CornerStone = tr.model.Elements.AddCornerStone(New TDBPoint(lineWbMapping(1).x, lineWbMapping(1).y, 0.0F, False))
                tr.SetCornerStones(s, e, isReversed)
                tr.wall = w
                tr.ModifiedState.SetModifiedGeometry(0.0F)
                tr.Format = format
                If isReversed Then
                    Select Case plumbing
                        Case TDBDrawingTool.PlumbingType.LeftOrInternal
                            plumbing = TDBDrawingTool.PlumbingType.RightOrExternal
                        Case TDBDrawingTool.PlumbingType.RightOrExternal
                            plumbing = TDBDrawingTool.PlumbingType.LeftOrInternal
                    End Select
                End If

                tr.Plumbing = plumbing
                tr.Disax = 0                                  ' disassamento
                tr.Normal = tr.GetNormal()
                tr.OutOfPlaneRestraint = True
                tr.NewArrow(s.Point, e.Point)
            End If

            ' The region polygon uses the four clicks unchanged, so they must be picked in order
            ' around the outline.
            Dim reg As New TDBGeometryRegion(model, tr, w.ElementName(False), Nothing, True, False)
            reg.Points.Clear()
            reg.Points.Add(New TDBPoint(_nodes(0).Point.x, _nodes(0).Point.y, 0.0F, False))
            reg.Points.Add(New TDBPoint(_nodes(1).Point.x, _nodes(1).Point.y, 0.0F, False))
            reg.Points.Add(New TDBPoint(_nodes(2).Point.x, _nodes(2).Point.y, 0.0F, False))
            reg.Points.Add(New TDBPoint(_nodes(3).Point.x, _nodes(3).Point.y, 0.0F, False))

            'Set the points in global coordinates
            RegionOperations.SetGlobalPoint(reg, points(0), points(1), points(2), points(3))

            reg.Trace = tr

            ' When an existing trace is reused, the region takes that trace's format and ignores
            ' the format argument.
            reg.Format = tr.Format
            tr.Regions.Add(reg, False, False)                                           'aggiungo il wpenning
            ' Adds guide lines at the height and x position of all four clicks.
            If _nodes.Count > 1 AndAlso model.AutoGuideLines Then
                For i As Integer = 0 To 3
                    Call GuideLineOperations.TryAddWallGuideLineX(model, w, _nodes(i).Point.y, False)
                    Call GuideLineOperations.TryAddWallGuideLineY(model, w, _nodes(i).Point.x, False, False, Nothing)
                Next
            End If
            ClearTempNodes()
            w.IsToUpdate = True
            ret = True
        Else
            Return False
        End If

        Return ret

    End Function
#End Region

#Region "FoundationLines"


    ''' <summary>
    ''' The clicks are plan points in global coordinates. The foundation rises to uplev, and its
    ''' bottom is _lowQ when given, otherwise the level below uplev. The created trace is returned
    ''' through addedTrace.
    ''' </summary>
    Public Shared Function TryAddLineFoundation(model As Model, uplev As TDBFloorLevel, format As PastableFormat, plumbing As TDBDrawingTool.PlumbingType, Optional ByRef addedTrace As Trace = Nothing, Optional ExcludeUndo As Boolean = False, Optional FromEditing As Boolean = False, Optional _lowQ As Single = Single.NaN) As Boolean

        ret = False


        ' The cast assumes format is a FoundationTemplate, so any other type throws. A trace-type
        ' foundation with zero rigid width is rejected.
        If CType(format, FoundationTemplate).FoundationType = FoundationTemplate.FoundationTypeEnum.FoundationTrace Then
            If CType(format, FoundationTemplate).RigidFoundationWidth = 0 Then
                ShowMessage.ShowMsg("Impossibile creare la fondazione alla base perchè il formato " + format.ToString + " ha una larghezza nulla. Scegliere un formato differente o definire una larghezza non nulla per il formato " + format.ToString + ".", MsgBoxStyle.Critical, "3DMacro", False, False, -1)
                ClearTempNodes()
                Return False
            End If
        End If

        ' The foundation's bottom must be either the base level or a level that is not flagged as
        ' seismic.
        If model.BaseLevel <> uplev.GetLevelDown AndAlso model.Levels.TDBFloorLevelCollection(model.Levels.FindLevel(uplev.GetLevelDown, False)).Seismic Then
            ShowMessage.ShowMsg("Impossibile creare la fondazione alla base perchè la quota inferiore è ralsalix.", MsgBoxStyle.Critical, "3DMacro", False, False, -1)
            ClearTempNodes()
            Return False
        End If

        If _nodes.Count = 2 Then
            ' The second click is kept so that, after ClearTempNodes, the list can hold it again,
            ' both on the overlap rejection and on success.
            Dim secondNode As SnapPoint = _nodes(1)

            'creo punto normalizzato
            Dim LowLev As TDBFloorLevel = uplev.LevelDown
            ' For example, with _lowQ left as NaN and no level below uplev, LowQ becomes
            ' model.BaseLevel.
            Dim LowQ As Single = If(Single.IsNaN(_lowQ), If(LowLev Is Nothing, model.BaseLevel, LowLev.Level), _lowQ)
            Dim normal As New TDBPoint(_nodes(1).Point)
            normal.Subtr(_nodes(0).Point)
            normal.Normalize()

            Dim w = GetWall(model)
            Dim line(1) As Vector3F
            ' Each plan point gets the bottom height in z before it is converted into the wall's
            ' frame, so that x then measures position along the wall.
            For i = 0 To 1
                line(i) = _nodes(i).Point.GetAsVector3F()
                line(i).z = LowQ
                line(i) = w.MainReferenceSystem.ConvertFromGlobal(line(i))
            Next
            Dim isReversed = False
            Dim lastIndex = w.Traces.GetLastIndex()
            ' The trace is marked reversed when the first click lies to the right of the second.
            If _nodes(0).Point.x > _nodes(1).Point.x Then isReversed = True
            Dim ok As Boolean = False
            ' When an overlapping plan line exists, the operation stops. The explanatory message
            ' appears only if the check leaves ok False.
            If CheckTraceSuperposition(model, _nodes(0).Point, _nodes(1).Point, uplev.Level, FromEditing, ok) Then
                If Not ok Then
                    ShowMessage.ShowMsg("Impossibile creare la fondazione nella parete " & w.Id.ToString & ", perchè è già presente una linea di pianta. Per inserire la fondazione selezionare la linea di pianta e utilizzare l'apposito comando.", MsgBoxStyle.OkOnly, "3DMacro", False, False, -1)
                End If
                ClearTempNodes()
                _nodes.Add(secondNode)
                Return False
            End If
            Dim tr = w.AddTrace(line(0).x, line(1).x, LowQ, uplev.Level, LowLev, uplev, isReversed)
            addedTrace = tr
            AddedTrs.Add(tr)


            ' This is one past the index that was read before AddTrace.
            tr.Index = lastIndex + 1

            ' Unlike in the wall routines, the corner stones sit at the raw plan clicks with no
            ' frame conversion.
            Dim s As CornerStone = tr.model.Elements.AddCornerStone(_nodes(0).Point)
            Dim e As CornerStone = tr.model.Elements.AddCornerStone(_nodes(1).Point)
            tr.SetCornerStones(s, e, isReversed)
            tr.wall = w
            tr.ModifiedState.SetModifiedGeometry(0.0F)
            If isReversed Then
                Select Case plumbing
                    Case TDBDrawingTool.PlumbingType.LeftOrInternal
                        plumbing = TDBDrawingTool.PlumbingType.RightOrExternal
                    Case TDBDrawingTool.PlumbingType.RightOrExternal
                        plumbing = TDBDrawingTool.PlumbingType.LeftOrInternal
                End Select
            End If
            tr.Plumbing = plumbing
            tr.Disax = 0                                  ' disassamento
            tr.Normal = tr.GetNormal()
            tr.OutOfPlaneRestraint = True
            tr.NewArrow(tr.cs1.Point, tr.cs2.Point)
            ' The mid-plane point is cs1 shifted by Delta along the normal and back by DeltaEx1
            ' along the trace direction. For example, cs1 at (0,0), normal (0,1), versor (1,0),
            ' Delta 0.2 and DeltaEx1 0.1 give (-0.1, 0.2).
            If tr.MidPlanePoint0 Is Nothing Then tr.MidPlanePoint0 = New TDBPoint
            Dim Delta As Single = CalculateDeltaModelForThisTrace(tr)
            tr.MidPlanePoint0.x = tr.cs1.Point.x + Delta * tr.GetNormal().x - tr.GetVersor().x * tr.DeltaEx1
            tr.MidPlanePoint0.y = tr.cs1.Point.y + Delta * tr.GetNormal().y - tr.GetVersor().y * tr.DeltaEx1

            ' Outside editing, the new trace becomes the only selection while AddOrModify runs,
            ' because that call works from the selection; it is unselected afterwards. During
            ' editing, it is paired with the single selected trace instead.
            If Not FromEditing Then
                ModelSelector.Unselect()
                ModelSelector.ElementsSelected.Add(tr)
                tr.Selected = True
                Call LineFoundationOperations.AddOrModify(model, tr.UpLevel, format, False)
                ModelSelector.Unselect()
            ElseIf GetSelectedTraces().Count = 1 Then
                PreserveExistObject(model, GetSelectedTraces().TraceCollection(0), tr, uplev, False)
            End If

            ' Plan guide lines are placed on uplev at both clicks' x and y.
            If model.AutoGuideLines Then
                GuideLineOperations.TryAddPlanGuideLineX(model, _nodes(0).Point.y, uplev, False)
                GuideLineOperations.TryAddPlanGuideLineY(model, _nodes(0).Point.x, uplev, False)
                GuideLineOperations.TryAddPlanGuideLineX(model, _nodes(1).Point.y, uplev, False)
                GuideLineOperations.TryAddPlanGuideLineY(model, _nodes(1).Point.x, uplev, False)
            End If

            ClearTempNodes()
            _nodes.Add(secondNode)

            ' Registered for undo last, after the foundation data has been added.
            If Not ExcludeUndo Then UndoAndRedoOperations.UndoAddedObj.Add(tr)
            w.IsToUpdate = True
            ret = True
        End If

        Return ret
    End Function


#End Region

#End Region

End Class
