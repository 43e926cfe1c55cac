' Builds plan objects from the interactive elastic line, copies lines, columns and floors from one
' plan level to another, and clears, queries and removes selections and highlights. The copy
' methods act on the current selection of a category when it is non-empty and otherwise on the
' whole category, creating each copy through the destination plan's own Add methods. Each copy and
' batch removal marks the affected plan modified once, after all items are processed, rather than
' once per item. Copy failures are counted by the destination's AddLine/AddColumn through counters
' passed in, and are reported only after the loop finishes. Removals keep dependent data
' consistent: openings, their initial configuration entries and child openings follow their owner
' out, and columns touching a removed line are flagged for regeneration.
Imports BaseLyr
Imports BaseLyr.Utility.Geometry
Imports dxi
Imports lang3dm
Imports ThemeManagementUI
Imports BaseLyr.Utility

Partial Public Class TDBPlan
    Inherits TDB

#Region " Variables "

#End Region

#Region " Export "
#Region " Create "
    ''' <summary>
    ''' Each pick point is handed separately to AddFloorByPoint with the same name and update flag,
    ''' so one call can produce several floors.
    ''' </summary>
    Public Function AddFloorPicks(ByVal Name As String, ByVal points As TDBPointCollection, Optional ByVal InternalUpdate As Boolean = False) As TDBFloor
        For Each p As TDBPoint In points
            AddFloorByPoint(Name, p, InternalUpdate)
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Converts the current elastic line into a floor, clears the elastic line and temporary
    ''' objects, then validates the result; an invalid floor is still returned, only flagged through
    ''' ErrorState.
    ''' </summary>
    Public Function CreateFloor() As TDBFloor
        Dim f As TDBFloor

        ' The elastic line's rectangle flag is passed through so AddFloor can treat the picked
        ' points as a rectangle.
        f = AddFloor("temp", ElasticLine.Points, False, ElasticLine.IsRectangle)
        ElasticLine.Clear()
        RemoveTemps()
        ' Because of the ElseIf, convexity is tested only once the floor has exactly four points;
        ' a triangle gets only the quadrilateral message.
        If f.Points.Count <> 4 Then
            ShowMessage.CustomBoxMsgs("TDBPlan_noquadrilater", MsgBoxStyle.Exclamation, "3DMacro")
            f.ErrorState = True
        ElseIf Not f.IsConvex Then
            ShowMessage.CustomBoxMsgs("TDBPlan_noconvess", MsgBoxStyle.Exclamation, "3DMacro")
            f.ErrorState = True
        End If

        Return f
    End Function

    ''' <summary>
    ''' Builds a vault region from a point list, giving it the current vault format and new
    ''' VaultProperties and VaultLoad objects built from the ones passed in, and adds it to Vaults.
    ''' </summary>
    Public Function AddVault(ByVal Name As String, ByVal points As TDBPointCollection, ByVal VP As VaultProperties, ByVal VL As VaultLoad, ByVal rectangle As Boolean, Optional ByVal InternalUpdate As Boolean = False) As TDBVault
        Dim vault As New TDBVault(Me, Name)
        ' A closed five-point outline whose last point coincides exactly with the first (tolerance
        ' 0) is reduced to four corners; this edits the caller's collection in place.
        If points.Count = 5 AndAlso points.Item(4).Point.IsCoincidentWith(points.Item(0).Point, 0) Then
            points.Remove(4)
        End If
        ' The vertices are normalised by process_floor_vertices, with the rectangle flag, before
        ' being converted to 2D vectors for the region.
        Dim p As TDBPointCollection = process_floor_vertices(points, rectangle)
        CType(vault, TDBObjectRegion).SetFrom(p.GetVector2FCollection)
        vault.Format = CurrentVaultFormat
        vault.Properties = New VaultProperties(VP)
        vault.VaultLoad = New VaultLoad(VL)
        Vaults.Add(vault, False)
        Return vault
    End Function

    ''' <summary>
    ''' Turns the elastic line into a reference line, then clears the elastic line, marks the plan
    ''' modified and drops temporary objects.
    ''' </summary>
    Public Sub CreateRefLine(ByVal IsNew As Boolean, ByVal Wall As Surface, ByVal trace As Trace)
        AddRefLine("LineaDiRiferimento", ElasticLine.Points.GetVector2FCollection, IsNew, False)
        ElasticLine.Clear()
        SetModified(False, False, False)
        RemoveTemps()
    End Sub

    ''' <summary>
    ''' Turns the elastic line into a plan line named from the dictionary entry TDBPlan_Msg002,
    ''' bound to the given wall and trace, then clears the elastic line and temporaries.
    ''' </summary>
    Public Sub CreateFrame(ByVal IsNew As Boolean, ByVal Wall As Surface, ByVal trace As Trace)
        AddLine(Language.GetFromDictionary("TDBPlan", "TDBPlan_Msg002"), ElasticLine.Points, IsNew, Wall, trace, False, True, False, False, False, False, Nothing, Nothing, Nothing)
        ElasticLine.Clear()
        RemoveTemps()
    End Sub

    Public Function AddFrame(ByVal points As TDBPointCollection, ByVal IsNew As Boolean, ByVal Wall As Surface, ByVal trace As Trace, ByVal frmt As FrameTemplate, Optional ByVal FromPoint As Integer = 0) As TDBFrame
        Return Nothing
    End Function
#End Region

#Region " Copy "
    ''' <summary>
    ''' Copies plan lines to another level: only the selected lines if any are selected, otherwise
    ''' every line of this plan; the two branches run the same per-line steps.
    ''' </summary>
    Public Sub CopyTo(ByVal Destination As TDBPlan, Optional ByVal IncludeOpenings As Boolean = False)
        Dim Params(2)
        Params(0) = Language.GetFromDictionary("TDBPlan", "TDBPlan_Msg003") & Trim(Str(Level)) & " cm alla quota " & Trim(Str(Destination.Level)) & " cm"
        Params(1) = Nothing
        Params(2) = False
        ' Counters for lines and reference lines the destination refuses; the destination's
        ' AddLine receives them on every call, and they are read once all lines are processed.
        Dim NLinefail As Integer = 0
        Dim NRefLinefail As Integer = 0

        If SelectedLines.Count > 0 Then
            Dim newline As TDBPlanLine
            Dim NewLineColl As New TDBPlanLineCollection
            'Impostazione per aggiunta linea
            Dim Timeforcheck As Boolean = True
            For Each l As TDBPlanLine In SelectedLines
                ' Endpoints are cloned so the copy does not share point objects with the source
                ' line; the source line is also passed so the destination can take its properties
                ' from it.
                newline = Destination.AddLine("temp", l.p0.Clone, l.p1.Clone, True, Nothing, l, False, True, NLinefail, NRefLinefail)
                If newline IsNot Nothing Then
                    'Controllo se è da aggiungere l'opening
                    If IncludeOpenings AndAlso l.Trace IsNot Nothing Then
                        Dim Temptrace As Trace = newline.Trace
                        newline.Trace = l.Trace
                        newline.MeshBackup(0)
                        newline.Trace = Temptrace
                        newline.MeshOperation = MeshOperationType._3DM_operazioni_maglia_void_su_muro
                    Else
                        ' The missing-trace notice is shown at most once per copy operation, for
                        ' the first source line without a trace, however many such lines follow.
                        If Timeforcheck AndAlso l.Trace Is Nothing Then
                            ShowMessage.ShowMsg(Language.GetFromDictionary("TDBPlan", "TDBPlan_Msg134"), MsgBoxStyle.OkOnly, "3DMacro", False, False, -1)
                            Timeforcheck = False
                        End If
                        'controllo sul frame(monta il frame dove c'era)
                        If l.FrameOperation = FrameOperationType._3DM_operazioni_frame_Draw_Frame_solo_linea Or l.FrameOperation = FrameOperationType._3DM_operazioni_frame_Make_Frame_da_frames Or l.FrameOperation = FrameOperationType._3DM_operazioni_frame_Spazzatura_Di_Default Then
                            newline.MakeFrameFull()
                            newline.FormatFrame = l.FormatFrame
                        End If
                        'controllo sulla maglia(lasciarla vuota)
                        'se è vuota o ha l'operazione void
                        If l.MeshOperation = MeshOperationType._3DM_operazioni_maglia_void Or l.MeshOperation = MeshOperationType._3DM_operazioni_maglia_draw_Mesh_bianca_se_non_ci_sono_pannelli And l.PanelsDown.Count = 0 Then
                            'metto operazione su void
                            newline.MakeMeshVoid(False)
                        End If
                    End If
                    If newline IsNot Nothing Then NewLineColl.Add(newline)
                End If
            Next
        Else

            Dim AddLine As TDBPlanLine
            Dim NewLineColl As New TDBPlanLineCollection
            Dim Timeforcheck As Boolean = True
            'DESTINATION: AllLines
            For Each l As TDBPlanLine In Lines
                AddLine = Destination.AddLine("temp", l.p0.Clone, l.p1.Clone, True, Nothing, l, False, True, NLinefail, NRefLinefail)

                If AddLine IsNot Nothing Then
                    'Controllo se è da aggiungere l'opening
                    If IncludeOpenings AndAlso l.Trace IsNot Nothing Then
                        Dim Temptrace As Trace = AddLine.Trace
                        AddLine.Trace = l.Trace
                        AddLine.MeshBackup(0)
                        AddLine.Trace = Temptrace
                        AddLine.MeshOperation = MeshOperationType._3DM_operazioni_maglia_void_su_muro
                    Else
                        If Timeforcheck AndAlso l.Trace Is Nothing Then
                            ShowMessage.ShowMsg(Language.GetFromDictionary("TDBPlan", "TDBPlan_Msg134"), MsgBoxStyle.OkOnly, "3DMacro", False, False, -1)
                            Timeforcheck = False
                        End If
                        'controllo sul frame(monta il frame dove c'era)
                        If l.FrameOperation = FrameOperationType._3DM_operazioni_frame_Draw_Frame_solo_linea Or l.FrameOperation = FrameOperationType._3DM_operazioni_frame_Make_Frame_da_frames Or l.FrameOperation = FrameOperationType._3DM_operazioni_frame_Spazzatura_Di_Default Then
                            AddLine.MakeFrameFull()
                            AddLine.FormatFrame = l.FormatFrame
                        End If
                        'controllo sulla maglia(lasciarla vuota)
                        'se è vuota o ha l'operazione void
                        If l.MeshOperation = MeshOperationType._3DM_operazioni_maglia_void Or l.MeshOperation = MeshOperationType._3DM_operazioni_maglia_draw_Mesh_bianca_se_non_ci_sono_pannelli And l.PanelsDown.Count = 0 Then
                            'metto operazione su void
                            AddLine.MakeMeshVoid(False)
                        End If
                    End If
                    If AddLine IsNot Nothing Then NewLineColl.Add(AddLine)
                End If
            Next
        End If

        ' One modified notification for the whole batch instead of one per line.
        Destination.SetModified(False, False, False)

        ' Singular and plural failure messages use different dictionary keys; the plural one
        ' receives the count as a parameter, e.g. 3 failed lines gives TDBPlan_invalidcopy2 with
        ' {3}.
        If NLinefail > 0 Then
            'errori adesso
            If NLinefail = 1 Then
                ShowMessage.CustomBoxMsgs("TDBPlan_invalidcopy1", MsgBoxStyle.Exclamation, "3DMacro")
            Else
                ShowMessage.CustomBoxMsgs("TDBPlan_invalidcopy2", MsgBoxStyle.Exclamation, "3DMacro", New Object() {NLinefail})
            End If
        End If
        If NRefLinefail > 0 Then
            'errori adesso
            If NRefLinefail = 1 Then
                ShowMessage.CustomBoxMsgs("TDBPlan_invalidcopy3", MsgBoxStyle.Exclamation, "3DMacro")
            Else
                ShowMessage.CustomBoxMsgs("TDBPlan_invalidcopy4", MsgBoxStyle.Exclamation, "3DMacro", New Object() {NRefLinefail})
            End If
        End If

    End Sub
    ''' <summary>
    ''' Copies columns to another level, selected ones if any are selected, otherwise all; each
    ''' column is rebuilt by the destination's AddColumn from the source column.
    ''' </summary>
    Public Sub CopyColumnsTo(ByVal Destination As TDBPlan)
        ' Failure counters of two kinds, handed to AddColumn on every call and reported as
        ' separate messages at the end.
        Dim NColumnFail As Integer = 0
        Dim NCColumnfail As Integer = 0

        If SelectedColumns.Count > 0 Then
            Dim LastColumn As TDBColumn
            Dim NewColumnColl As New TDBColumnCollection
            For Each c As TDBColumn In SelectedColumns
                LastColumn = Destination.AddColumn("temp", True, c, False, NColumnFail, NCColumnfail, 0, 0)
                If LastColumn IsNot Nothing Then
                    NewColumnColl.Add(LastColumn)
                End If
            Next
        Else
            Dim AddColumn As TDBColumn
            Dim NewColumnColl As New TDBColumnCollection

            For Each c As TDBColumn In Columns
                AddColumn = Destination.AddColumn("temp", True, c, False, NColumnFail, NCColumnfail, 0, 0)
                If AddColumn IsNot Nothing Then
                    NewColumnColl.Add(AddColumn)
                End If
            Next
        End If

        ' Marks the destination modified once after all columns are added.
        Destination.SetModified(False, False, False)

        If NColumnFail > 0 Then
            'errori adesso
            If NColumnFail = 1 Then
                ShowMessage.ShowMsg(Language.GetFromDictionary("TDBPlan", "TDBPlan_Msg004"), MsgBoxStyle.Exclamation, "3DMacro", False, False, -1)
            Else
                ' Str puts a leading space before a non-negative number and Trim strips it, so 3
                ' failures give "3" followed by the TDBPlan_Msg005 text.
                ShowMessage.ShowMsg(Trim(Str(NColumnFail)) & Language.GetFromDictionary("TDBPlan", "TDBPlan_Msg005"), MsgBoxStyle.Exclamation, "3DMacro", False, False, -1)
            End If
        End If
        If NCColumnfail > 0 Then
            'errori adesso
            If NCColumnfail = 1 Then
                ShowMessage.ShowMsg(Language.GetFromDictionary("TDBPlan", "TDBPlan_Msg006"), MsgBoxStyle.Exclamation, "3DMacro", False, False, -1)
            Else
                ShowMessage.ShowMsg(Trim(Str(NCColumnfail)) & Language.GetFromDictionary("TDBPlan", "TDBPlan_Msg007"), MsgBoxStyle.Exclamation, "3DMacro", False, False, -1)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Copies floors to another level, selected ones if any are selected, otherwise all, recreating
    ''' each from cloned points and then copying texture, format and load from the source.
    ''' </summary>
    Public Sub CopyFloorsTo(ByVal Destination As TDBPlan)
        Dim Params(2)
        Params(0) = Language.GetFromDictionary("TDBPlan", "TDBPlan_Msg008") & Trim(Str(Level)) & " cm alla quota " & Trim(Str(Destination.Level)) & " cm"
        Params(1) = Nothing
        Params(2) = False

        If SelectedFloors.Count > 0 Then
            Dim LastFloor As TDBFloor
            Dim NewfloorColl As New TDBFloorCollection
            For Each l As TDBFloor In SelectedFloors
                ' The two False arguments create a plain, non-rectangular floor; its appearance
                ' and load are set from the source afterwards.
                LastFloor = Destination.AddFloor("temp", l.Points.Clone, False, False)
                If LastFloor IsNot Nothing Then
                    'cambio tuttto del floor
                    LastFloor.Texture.SetFrom(l)
                    LastFloor.Format = l.Format
                    LastFloor.Load = l.Load
                    NewfloorColl.Add(LastFloor, True)
                End If
            Next

        Else
            Dim LastFloor As TDBFloor
            Dim NewfloorColl As New TDBFloorCollection

            'DESTINATION: AllLines
            For Each l As TDBFloor In Floors
                LastFloor = Destination.AddFloor("temp", l.Points.Clone, False, False)
                If LastFloor IsNot Nothing Then
                    'cambio tuttto del floor
                    LastFloor.Texture.SetFrom(l)
                    LastFloor.Format = l.Format
                    LastFloor.Load = l.Load
                    NewfloorColl.Add(LastFloor, True)
                End If
            Next
        End If

        ' Marks the destination modified once for the whole set of floors.
        Destination.SetModified(False, False, False)
    End Sub
#End Region
#End Region


    ''' <summary>
    ''' Sums the selected items of the chosen categories, e.g. 3 selected lines and 2 selected
    ''' columns with CopyLines and CopyColumns True give 5; paired with TotalCopiableCount, matching
    ''' the copy methods' selection-or-everything rule.
    ''' </summary>
    Public Function SelectedCopiableCount(ByVal CopyLines As Boolean, ByVal CopyFloors As Boolean, ByVal CopyColumns As Boolean) As Integer
        Dim Count As Integer = 0

        If CopyLines Then
            Count = Count + SelectedLines.Count
        End If

        If CopyFloors Then
            Count = Count + SelectedFloors.Count
        End If

        If CopyColumns Then
            Count = Count + SelectedColumns.Count
        End If

        Return Count

    End Function


    ''' <summary>
    ''' Same sum as SelectedCopiableCount but over whole collections, i.e. what a copy covers when
    ''' nothing in those categories is selected.
    ''' </summary>
    Public Function TotalCopiableCount(CopyLines As Boolean, CopyFloors As Boolean, CopyColumns As Boolean) As Integer
        Dim Count As Integer = 0

        If CopyLines Then
            Count = Count + Lines.Count
        End If

        If CopyFloors Then
            Count = Count + Floors.Count
        End If

        If CopyColumns Then
            Count = Count + Columns.Count
        End If

        Return Count
    End Function


#Region " Unselect / Unhighlight "

#Region " Unselect "

    ''' <summary>
    ''' Both the per-object flag and the selection collection are reset so they stay in step.
    ''' </summary>
    Public Sub UnselectAllLines()
        For Each l As TDBPlanLine In Lines
            l.Selected = False
        Next
        SelectedLines.Clear()
    End Sub

    ''' <summary>
    ''' When Openings is Nothing only the selection list is cleared (if it exists), since there are
    ''' no objects whose flags need resetting.
    ''' </summary>
    Public Sub UnselectAllOpenings()
        If Openings Is Nothing Then
            If SelectedOpenings IsNot Nothing Then
                SelectedOpenings.Clear()
            End If
            Exit Sub
        End If
        For Each o As TDBPlanOpening In Openings
            o.Selected = False
        Next
        SelectedOpenings.Clear()
    End Sub
    ''' <summary>
    ''' Clears every line's highlight flag and the single highlighted-line reference together.
    ''' </summary>
    Public Sub UnhighlightAllLines()
        For Each l As TDBPlanLine In Lines
            l.Highlighted = False
        Next
        HighlightedLine = Nothing
    End Sub

    Public Sub UnhighlightAllOpenings()
        If Openings IsNot Nothing Then
            For Each o As TDBPlanOpening In Openings
                o.Highlighted = False
            Next
        End If
        HighlightedOpening = Nothing
    End Sub

    Public Sub UnselectAllRefLines()
        For Each l As TDBReferenceLine In RefLines
            l.Selected = False
        Next
        SelectedRefLines.Clear()
    End Sub

    Public Sub UnhighlightAllRefLines()
        For Each l As TDBReferenceLine In RefLines
            l.Highlighted = False
        Next
        HighlightedRefLine = Nothing
    End Sub

    Public Sub UnselectAllFrames()
    End Sub

    ''' <summary>
    ''' Floors on slave levels are unselected too, since their selection flags are cleared here
    ''' along with this plan's floors.
    ''' </summary>
    Public Sub UnselectAllFloors()
        For Each f As TDBFloor In Floors
            f.Selected = False
        Next

        If SlaveLevels IsNot Nothing Then
            For Each sl As TDBSlaveLevel In SlaveLevels
                For Each sf As TDBFloor In sl.Floors
                    sf.Selected = False
                Next
            Next
        End If

        SelectedFloors.Clear()
    End Sub

    ''' <summary>
    ''' Returns without touching SelectedVaults when Vaults is Nothing.
    ''' </summary>
    Public Sub UnselectAllVaults()
        If Vaults Is Nothing Then Exit Sub
        For Each f As TDBVault In Vaults
            f.Selected = False
        Next
        SelectedVaults.Clear()
    End Sub

    Public Sub UnselectAllColumns()
        For Each c As TDBColumn In Columns
            c.Selected = False
        Next
        ' SelectedColumns is checked for Nothing before clearing; the Columns loop above has no
        ' such guard.
        If SelectedColumns IsNot Nothing Then
            SelectedColumns.Clear()
        End If
    End Sub

    Public Sub UnselectAllIntersections()
        If SelectedIntersections IsNot Nothing Then
            SelectedIntersections.Clear()
        End If
    End Sub

#End Region


#Region " Unhighlight "

    Public Sub UnhighlightAllFloors()
        For Each f As TDBFloor In Floors
            f.Highlighted = False
        Next
        HighlightedFloor = Nothing
    End Sub

    Public Sub UnhighlightAllColumns()
        For Each c As TDBColumn In Columns
            c.Highlighted = False
        Next
        HighlightedColumn = Nothing
    End Sub

    Public Sub UnhighlightAllIntersections()
        For Each i As TDBIntersectionInfo In Intersections
            i.Highlighted = False
        Next
        HighlightedIntersection = Nothing
    End Sub

    ''' <summary>
    ''' The base class clears its own selection first, then each plan-specific category is cleared
    ''' in turn.
    ''' </summary>
    Public Overrides Sub UnselectAll()
        MyBase.UnselectAll()
        UnselectAllLines()
        UnselectAllOpenings()
        UnselectAllRefLines()
        UnselectAllFrames()
        UnselectAllFloors()
        UnselectAllVaults()
        UnselectAllColumns()
        UnselectAllIntersections()
    End Sub

#End Region

#End Region

#Region " Selection "
    ''' <summary>
    ''' Replaces the line selection with every line whose NaviWall is the same object as w; several
    ''' lines can match, and passing Nothing selects lines without a NaviWall.
    ''' </summary>
    Public Sub SelectLine(ByVal w As Surface)
        Dim l As TDBPlanLine
        For Each l In SelectedLines
            l.Selected = False
        Next
        SelectedLines.Clear()
        For Each l In Lines
            If l.NaviWall Is w Then l.Selected = True : SelectedLines.Add(l)
        Next
    End Sub

    ''' <summary>
    ''' True as soon as the base class or any plan category holds a highlighted object; checks stop
    ''' at the first hit.
    ''' </summary>
    Public Overrides Function SomethingHighlighted() As Boolean
        If MyBase.SomethingHighlighted Then Return True
        If HighlightedLine IsNot Nothing Then Return True
        If HighlightedOpening IsNot Nothing Then Return True
        If HighlightedRefLine IsNot Nothing Then Return True
        If HighlightedFloor IsNot Nothing Then Return True
        If HighlightedFrame IsNot Nothing Then Return True
        If HighlightedVault IsNot Nothing Then Return True
        If HighlightedColumn IsNot Nothing Then Return True
        If HighlightedIntersection IsNot Nothing Then Return True
        Return False
    End Function

    ''' <summary>
    ''' Checks the base selection first, then each plan selection collection in turn, returning at
    ''' the first non-empty one.
    ''' </summary>
    Public Overrides Function SomethingSelected() As Boolean
        If MyBase.SomethingSelected() Then
            Return True
        Else
            If SelectedLines.Count > 0 Then
                Return True
            ElseIf SelectedOpenings.Count > 0 Then
                Return True
            ElseIf SelectedRefLines.Count > 0 Then
                Return True
            ElseIf SelectedFloors.Count > 0 Then
                Return True
            ElseIf SelectedVaults.Count > 0 Then
                Return True
            ElseIf SelectedFrames.Count > 0 Then
                Return True
            ElseIf SelectedColumns.Count > 0 Then
                Return True
            ElseIf SelectedIntersections.Count > 0 Then
                Return True
            Else
                Return False
            End If
        End If
    End Function
    ''' <summary>
    ''' Counts by walking the collections and reading each object's Selected flag, covering lines,
    ''' reference lines, floors, vaults and columns on top of the base count.
    ''' </summary>
    Public Overrides Function SelectionCount() As Integer
        Dim i As Integer = MyBase.SelectionCount()
        For Each l As TDBPlanLine In Lines
            If l.Selected Then i += 1
        Next
        For Each l As TDBReferenceLine In RefLines
            If l.Selected Then i += 1
        Next
        For Each f As TDBFloor In Floors
            If f.Selected Then i += 1
        Next
        For Each f As TDBVault In Vaults
            If f.Selected Then i += 1
        Next
        For Each c As TDBColumn In Columns
            If c.Selected Then i += 1
        Next
        Return i
    End Function

    ''' <summary>
    ''' Removal is delegated to the base class.
    ''' </summary>
    Public Overrides Sub RemoveSnapPoint(ByVal p As TDBSnapPoint)
        Dim lp As TDBSnapPoint = p
        MyBase.RemoveSnapPoint(p)
        Dim pList() As Object = {lp}
    End Sub
#End Region

#Region " Removals "
    ''' <summary>
    ''' Each line is removed with InACycle True so no per-line modified notification fires; the form
    ''' is refreshed once and the plan marked modified once, unless the caller is itself in a batch.
    ''' </summary>
    Public Sub RemovePlanLines(ByVal lc As TDBPlanLineCollection, Optional ByVal InACycle As Boolean = False)
        Dim l As TDBPlanLine
        For Each l In lc
            RemovePlanLine(l, True)
        Next
        RefreshForm()
        If Not InACycle Then SetModified(False, False, False)
    End Sub
    ''' <summary>
    ''' Same batching as RemovePlanLines, without the form refresh.
    ''' </summary>
    Public Sub RemoveRefLines(ByVal lc As TDBReferenceLineCollection, Optional ByVal InACycle As Boolean = False)
        Dim l As TDBReferenceLine
        For Each l In lc
            RemoveRefLine(l, True)
        Next
        If Not InACycle Then SetModified(False, False, False)
    End Sub

    ''' <summary>
    ''' Removes one line along with everything tied to it: its openings, its entries in
    ''' OpeningsInitialConfig and its lower panels; columns standing on either endpoint are flagged
    ''' for geometry rebuild.
    ''' </summary>
    Public Sub RemovePlanLine(ByVal l As TDBPlanLine, Optional ByVal InACycle As Boolean = False)
        Dim i As Integer
        Dim m As Integer
        Dim j As Integer
        Dim PreviousState As TDBModifiedState


        With Me
            ' The upper bound is computed once; this is fine because the loop exits right after
            ' the single removal.
            m = .Lines.Count - 1
            For i = 0 To m
                If .Lines(i) Is l Then
                    'removing openings
                    For j = .Openings.Count - 1 To 0 Step -1
                        If .Openings(j).PlanLine Is l Then
                            RemoveOpening(.Openings(j), True)
                        End If
                    Next

                    ' Also backwards, since RemoveAt shifts the remaining entries down.
                    For j = .OpeningsInitialConfig.Count - 1 To 0 Step -1
                        If .OpeningsInitialConfig(j).PlanLine Is l Then
                            .OpeningsInitialConfig.RemoveAt(j)
                        End If
                    Next

                    ' The state is snapshotted before SetRemoved overwrites it.
                    PreviousState = New TDBModifiedState(l.ModifiedState)
                    l.ModifiedState.SetRemoved()

                    'Now remove the planpanelsup under the line
                    l.ClearLowerPlanPanelsUp()

                    For Each c As TDBColumn In .Columns
                        ' A column within tolerance 1 of either endpoint is treated as standing on
                        ' the line and marked for geometry rebuild.
                        If c.InsertionPoint.IsCoincidentWith(l.p0.Point, 1) OrElse c.InsertionPoint.IsCoincidentWith(l.p1.Point, 1) Then c.ModifiedState.SetModifiedGeometry(0)
                    Next

                    .Lines.Remove(i)

                    If Not InACycle Then SetModified(False, False, False)
                    Dim UndoParams() As Object = {l, Nothing}
                    UndoParams(1) = PreviousState
                    Exit Sub
                End If
            Next
        End With
    End Sub
    ''' <summary>
    ''' Removes the first reference line matching l by reference, after saving its modified state
    ''' and marking it removed; a line not in RefLines is ignored.
    ''' </summary>
    Public Sub RemoveRefLine(ByVal l As TDBReferenceLine, Optional ByVal InACycle As Boolean = False)
        Dim i As Integer
        Dim m As Integer
        Dim PreviousState As TDBModifiedState

        With Me
            m = .RefLines.Count - 1
            For i = 0 To m
                If .RefLines(i) Is l Then
                    PreviousState = New TDBModifiedState(l.ModifiedState)
                    l.ModifiedState.SetRemoved()
                    .RefLines.Remove(i)
                    If Not InACycle Then SetModified(False, False, False)
                    Dim UndoParams() As Object = {l, Nothing}
                    UndoParams(1) = PreviousState
                    Exit Sub
                End If
            Next
        End With
    End Sub

    ''' <summary>
    ''' Removes an opening, detaches it from any initial configuration entry (the entry itself is
    ''' kept with its Opening set to Nothing), and removes its child openings from whichever plan
    ''' owns each of them.
    ''' </summary>
    Public Sub RemoveOpening(ByVal op As TDBPlanOpening, Optional ByVal InACycle As Boolean = False)
        Dim i As Integer
        With Me
            For i = 0 To .Openings.Count - 1
                If .Openings(i) Is op Then
                    .Openings(i).ModifiedState.SetRemoved()
                    For j As Integer = .OpeningsInitialConfig.Count - 1 To 0 Step -1
                        If .OpeningsInitialConfig(j).Opening Is op Then
                            .OpeningsInitialConfig(j).Opening = Nothing
                        End If
                    Next
                    If op.ChildrenOpenings IsNot Nothing Then
                        For ci As Integer = op.ChildrenOpenings.Count - 1 To 0 Step -1
                            ' Each child is removed from its own parent plan with InACycle False,
                            ' so every child removal marks that plan modified on its own.
                            CType(op.ChildrenOpenings(ci).Parent, TDBPlan).RemoveOpening(op.ChildrenOpenings(ci), False)
                        Next
                    End If
                    .Openings.Remove(i)
                    ' In single-line If syntax the Else covers both statements: outside a batch
                    ' the plan is marked modified and the method returns; inside a batch the loop
                    ' is simply left.
                    If InACycle Then Exit For Else SetModified(False, False, False) : Exit Sub
                End If
            Next
        End With
    End Sub

    ''' <summary>
    ''' Batch removal without per-vault notifications, then one SetModified whose third argument is
    ''' True, unlike the single-vault path which passes False.
    ''' </summary>
    Public Sub RemoveVaults(ByVal fc As TDBVaultCollection, Optional ByVal InACycle As Boolean = False)
        Dim f As TDBVault
        For Each f In fc
            RemoveVault(f, True)
        Next

        If Not InACycle Then SetModified(False, False, True)
    End Sub
    ''' <summary>
    ''' Removes the first vault that is the same object as f; if f is not in Vaults nothing happens.
    ''' </summary>
    Public Sub RemoveVault(ByVal f As TDBVault, Optional ByVal InACycle As Boolean = False)
        Dim i As Integer
        With Me
            For i = 0 To .Vaults.Count - 1
                If .Vaults(i) Is f Then
                    .Vaults.Remove(i)
                    If InACycle Then Exit For Else SetModified(False, False, False) : Exit Sub
                End If
            Next
        End With
    End Sub

    ''' <summary>
    ''' Batch removal of columns with one final notification, again passing True as the third
    ''' SetModified argument.
    ''' </summary>
    Public Sub RemoveColumns(ByVal cc As TDBColumnCollection, Optional ByVal InACycle As Boolean = False)
        Dim c As TDBColumn
        For Each c In cc
            RemoveColumn(c, True)
        Next
        If Not InACycle Then SetModified(False, False, True)
    End Sub
    ''' <summary>
    ''' The column's state is set to removed before it leaves the collection, so holders of the
    ''' object can still see it was removed.
    ''' </summary>
    Public Sub RemoveColumn(ByVal c As TDBColumn, Optional ByVal InACycle As Boolean = False)
        Dim i As Integer
        With Me
            For i = 0 To .Columns.Count - 1
                If .Columns(i) Is c Then
                    c.ModifiedState.SetRemoved()
                    .Columns.Remove(i)
                    If InACycle Then Exit For Else SetModified(False, False, False) : Exit Sub
                End If
            Next
        End With
    End Sub


    ''' <summary>
    ''' Each intersection is removed through RemoveIntersection with InACycle True, followed by one
    ''' SetModified unless the caller is batching.
    ''' </summary>
    Public Sub RemoveIntersections(ByVal cc As TDBIntersectionInfoCollection, Optional ByVal InACycle As Boolean = False)
        Dim c As TDBIntersectionInfo
        For Each c In cc
            RemoveIntersection(c, True)
        Next
        If Not InACycle Then SetModified(False, False, True)
    End Sub
#End Region

End Class
