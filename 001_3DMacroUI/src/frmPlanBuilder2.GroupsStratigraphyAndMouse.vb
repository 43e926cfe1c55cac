' Handles the plan builder's foundation commands and window behaviour: checking whether selected
' line foundations can be grouped, ungrouping them, and assigning or removing soil stratigraphy.
' Selected foundations come from ModelSelector, and each trace gets a DatiFondazione entry in its
' ThirdPartyData (looked up by the geo model), created when missing. Stratigraphy edits apply to
' whole groups, so ApplyStratigrafia and DeleteStratigrafia track already-handled members to ask
' only once per group. After each change the affected traces rebuild their polygons. The mouse
' handlers share the drag, mousex/mousey, GripDrag and InitialSizeX/Y fields to move the form from
' a panel and resize it from a grip.
Imports System.Drawing.Drawing2D
Imports _3DMCore
Imports _3DMacro
Imports _3DMGeoCore
Imports lang3dm
Imports ThemeManagementUI
Imports _3DMGeoUI
Imports ModelManagement

Partial Public Class frmPlanBuilder2
	Inherits FormBase

    ''' <summary>
    ''' Returns True only for two or more foundations that share the same Format object and the same
    ''' Stratigrafia object, none already grouped, with each p1.x matching the next p0.x within
    ''' 0.001. On the first failure it fills one of s1..s4 with a message and leaves the others
    ''' untouched. A list of zero or one returns False with no message. For example, p1.x = 2.5
    ''' followed by p0.x = 2.5005 passes, while 2.502 fails. The contiguity test assumes the list is
    ''' ordered along x.
    ''' </summary>
    Private Function IsGroupable(ByVal lista As List(Of LineFoundation), ByRef s1 As String, ByRef s2 As String, ByRef s3 As String, ByRef s4 As String) As Boolean

        ' The geo model is the key for finding each trace's geotechnical data.
        Dim ModelGeo = CType(model.ThirdPartyModels.Find(Model.ThirdPartyID.Geo), ModelGeo)
        Dim data(lista.Count - 1) As ThirdPartyData

        If lista.Count > 1 Then
            For i As Integer = 0 To lista.Count - 1
                With lista.Item(i)
                    If .Format IsNot lista.Item(0).Format Then
                        s1 = "Impossibile raggruppare le fondazioni appartenenti alla parete " & CType(.Wall, Wall).Id.ToString & ". Rilevati formati differenti applicati alle fondazioni. Per poter raggruppare le fondazioni procedere ad uniformare i formati delle singole fondazioni selezionate."
                        Return False
                    End If
                    ' Creates missing geo data before the lookup so Find has an entry. This
                    ' changes the model even when the check later returns False.
                    If .Trace.ThirdPartyData Is Nothing Then
                        .Trace.ThirdPartyData = New ThirdPartyDataCollection(.Trace)
                        Dim a As New DatiFondazione(ModelGeo)
                        .Trace.ThirdPartyData.Add(a)
                    End If
                    data(i) = .Trace.ThirdPartyData.Find(ModelGeo)
                    If i > 0 Then
                        ' Compares references against the first foundation, so two foundations
                        ' with no stratigraphy count as matching.
                        If CType(data(i), DatiFondazione).Stratigrafia IsNot CType(data(0), DatiFondazione).Stratigrafia Then
                            s2 = "Impossibile raggruppare le fondazioni appartenenti alla parete " & CType(.Wall, Wall).Id.ToString & ". Rilevati differenti stratigrafie applicate alle fondazioni. Per poter raggruppare le fondazioni procedere ad uniformare le stratigrafie delle singole fondazioni selzionate."
                            Return False
                        End If
                    End If
                    If .LineFondationMaster IsNot Nothing Then
                        s3 = "Attenzione: Impossibile raggruppare le fondazioni appartenenti alla parete " & CType(.Wall, Wall).Id.ToString & ". Rilevati elementi già raggruppati. Per poter raggruppare le fondazioni separare i gruppi esistenti per le fondazioni selezionate."
                        Return False
                    End If
                    If i < lista.Count - 1 Then
                        ' Only x is compared, and only between neighbours in list order.
                        If Math.Abs(lista(i).p1.x - lista(i + 1).p0.x) > 0.001 Then
                            s4 = "Attenzione: Impossibile raggruppare le fondazioni appartenenti alla parete " & CType(.Wall, Wall).Id.ToString & ". Rilevati elementi non contigui. Per poter raggruppare le fondazioni selezionare solo fondazioni contigue."
                            Return False
                        End If
                    End If
                End With
            Next
            Return True
        End If

        Return False

    End Function

    ''' <summary>
    ''' Ungroups the selected foundations. For each selected foundation on a wall whose Id is not 0,
    ''' every foundation on that wall's traces with the same master is detached. A foundation with
    ''' no master clears nothing, because of the IsNot Nothing test.
    ''' </summary>
    Private Sub SeparaToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles SeparaToolStripMenuItem1.Click

        Dim lista = ModelManagement.ModelSelector.GetListOfElementsSelected(Of LineFoundation)()

        For Each currentWall As Wall In Me.model.Elements.Walls
            If currentWall.Id <> 0 Then

                Dim lineList = From lf As LineFoundation In lista
                               Where lf.Wall Is currentWall
                               Select lf

                For Each w In lineList

                    ' The master is read before the loop because the loop may set this same
                    ' foundation's master to Nothing.
                    Dim mastertemp As LineFoundation = w.LineFondationMaster
                    For Each t2 As Trace In w.Wall.Traces
                        If t2.Foundation IsNot Nothing AndAlso t2.Foundation.LineFondationMaster IsNot Nothing AndAlso t2.Foundation.LineFondationMaster Is mastertemp Then
                            t2.Foundation.LineFondationMaster = Nothing
                        End If
                    Next
                Next
            End If
        Next

    End Sub

    ''' <summary>
    ''' Collects the geo data to edit, letting ApplyStratigrafia ask whether to extend to whole
    ''' groups, and opens the assignment dialog on it. The polygons of the selected foundations and
    ''' their group members are rebuilt only when the dialog reports ok. A member that is also
    ''' selected may be rebuilt more than once.
    ''' </summary>
    Private Sub AssegnaStratigrafiaToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AssegnaStratigrafiaToolStripMenuItem.Click

        Dim lista = ModelManagement.ModelSelector.GetListOfElementsSelected(Of LineFoundation)()

        If lista IsNot Nothing AndAlso lista.Count > 0 Then

            Dim ModelGeo = CType(model.ThirdPartyModels.Find(Model.ThirdPartyID.Geo), ModelGeo)
            If ModelGeo IsNot Nothing Then
                Dim DatiFondazioneList = ApplyStratigrafia(lista, ModelGeo, False, Nothing)
                If DatiFondazioneList IsNot Nothing AndAlso DatiFondazioneList.Count > 0 Then
                    Dim frmStratigrafia = New frmAssegnaGeotecnica
                    frmStratigrafia.Prepare(model, ModelGeo, DatiFondazioneList.ToArray)
                    frmStratigrafia.ShowDialog()

                    If frmStratigrafia.ok = True Then
                        For Each Traccia As LineFoundation In lista
                            Traccia.Trace.UpdateCustomPlanesPolygons(True)
                            If Traccia.LineFondationMaster IsNot Nothing Then
                                For Each member As LineFoundation In LineFoundationOperations.GetAllFoundationByGroup(Traccia.LineFondationMaster)
                                    If member IsNot Traccia Then
                                        member.Trace.UpdateCustomPlanesPolygons(True)
                                    End If
                                Next
                            End If
                        Next
                    End If
                End If
            End If

        End If

    End Sub

    Private Sub EliminaStratigrafiaToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EliminaStratigrafiaToolStripMenuItem.Click

        Dim lista = ModelManagement.ModelSelector.GetListOfElementsSelected(Of LineFoundation)()

        If lista IsNot Nothing AndAlso lista.Count > 0 Then
            Dim ModelGeo = CType(model.ThirdPartyModels.Find(Model.ThirdPartyID.Geo), ModelGeo)

            If ModelGeo IsNot Nothing Then

                DeleteStratigrafia(lista, ModelGeo, False)

            End If
        End If

    End Sub

    ''' <summary>
    ''' Clears stratigraphy from foundations that have one. A grouped foundation is never cleared
    ''' alone. Unless fromGroup is set, the user is asked once per group. OK recurses over the whole
    ''' group with fromGroup True. Cancel records the group in listatemp, so later selected members
    ''' of that group are neither asked about nor cleared.
    ''' </summary>
    Private Sub DeleteStratigrafia(ByVal lista As List(Of LineFoundation), ByVal ModelGeo As ModelGeo, ByVal fromGroup As Boolean)

        Dim listatemp As New List(Of LineFoundation)

        For i As Integer = 0 To lista.Count - 1
            With lista.Item(i)
                Dim datiTrace As ThirdPartyData = Nothing
                If .Trace.ThirdPartyData IsNot Nothing Then
                    datiTrace = .Trace.ThirdPartyData.Find(ModelGeo)
                End If
                ' Foundations without geo data or without stratigraphy are skipped. This also
                ' skips group members already cleared by the recursive call.
                If datiTrace IsNot Nothing AndAlso CType(datiTrace, DatiFondazione).Stratigrafia IsNot Nothing Then
                    Dim listpresent As Boolean
                    If listatemp IsNot Nothing Then
                        listpresent = listatemp.Contains(lista.Item(i))
                    Else
                        listpresent = False
                    End If
                    If Not fromGroup AndAlso .LineFondationMaster IsNot Nothing Then
                        Dim al = LineFoundationOperations.GetAllFoundationByGroup(.LineFondationMaster)
                        ' The prompt is skipped when the foundation belongs to a group the user
                        ' already declined.
                        If Not listpresent AndAlso ShowMessage.ShowMsg(Language.GetFromDictionary("frmPlanBuilder", "StratigrafySelected") & CType(lista.Item(i).Wall, Wall).Id.ToString & Language.GetFromDictionary("frmPlanBuilder", "DeleteStratigrafy2"), MsgBoxStyle.OkCancel Or MsgBoxStyle.Exclamation, "3DMacro", False, False, -1) = MsgBoxResult.Ok Then
                            DeleteStratigrafia(al, ModelGeo, True)
                        Else
                            For Each item In al
                                listatemp.Add(item)
                            Next
                        End If
                    Else
                        CType(datiTrace, DatiFondazione).Stratigrafia = Nothing
                    End If
                    ' The polygon rebuild runs even when the user declined and nothing was
                    ' cleared.
                    .Trace.UpdateCustomPlanesPolygons(True)
                End If
            End With
        Next

    End Sub

    ''' <summary>
    ''' Builds the list of DatiFondazione objects the dialog will edit, with no duplicate
    ''' foundations. Ungrouped foundations, or all of them when fromGroup is True, are added
    ''' directly. For a grouped foundation the user is asked once per group. OK adds the whole group
    ''' through a recursive call. Cancel stores the group in groupList so its later members are
    ''' silently left out.
    ''' </summary>
    Public Function ApplyStratigrafia(ByVal lista As List(Of LineFoundation), ByVal ModelGeo As ModelGeo, ByVal fromGroup As Boolean, ByRef listatemp As List(Of LineFoundation)) As List(Of ThirdPartyData)

        Dim DatiFondazioneList As New List(Of ThirdPartyData)

        ' listatemp is ByRef and replaced here. After the recursive call it therefore holds only
        ' that group's members, which then stops those members from being added again by this
        ' loop.
        listatemp = New List(Of LineFoundation)
        Dim groupList As New List(Of LineFoundation)
        For i As Integer = 0 To lista.Count - 1
            With lista.Item(i)
                ' Creating missing data here guarantees Find returns an entry to add for the
                ' dialog.
                If .Trace.ThirdPartyData Is Nothing Then
                    .Trace.ThirdPartyData = New ThirdPartyDataCollection(.Trace)
                    Dim a As New DatiFondazione(ModelGeo)
                    .Trace.ThirdPartyData.Add(a)
                End If
                ' listpresent is True when the foundation is not yet in listatemp, meaning it
                ' still has to be handled.
                Dim listpresent As Boolean
                If listatemp IsNot Nothing Then
                    listpresent = Not listatemp.Contains(lista.Item(i))
                Else
                    listpresent = True
                End If
                ' flagpresent is True when the foundation's group was already declined.
                Dim flagpresent As Boolean
                If groupList IsNot Nothing Then
                    flagpresent = groupList.Contains(lista.Item(i))
                Else
                    flagpresent = False
                End If
                If listpresent Then
                    If Not fromGroup AndAlso .LineFondationMaster IsNot Nothing Then
                        Dim al = LineFoundationOperations.GetAllFoundationByGroup(.LineFondationMaster)
                        If Not flagpresent Then
                            If ShowMessage.ShowMsg(Language.GetFromDictionary("frmPlanBuilder", "StratigrafySelected") & CType(lista.Item(i).Wall, Wall).Id.ToString & Language.GetFromDictionary("frmPlanBuilder", "AddStratigrafy"), MsgBoxStyle.OkCancel Or MsgBoxStyle.Exclamation, "3DMacro", False, False, -1) = MsgBoxResult.Ok Then
                                Dim listatemp2 = ApplyStratigrafia(al, ModelGeo, True, listatemp)
                                For Each item As ThirdPartyData In listatemp2
                                    DatiFondazioneList.Add(item)
                                Next
                                ' Skips the groupList step, since the group's data has already
                                ' been collected.
                                Continue For
                            End If
                        End If
                        If Not flagpresent Then
                            For Each item In al
                                groupList.Add(item)
                            Next
                        End If
                    Else
                        listatemp.Add(lista.Item(i))
                        DatiFondazioneList.Add(.Trace.ThirdPartyData.Find(ModelGeo))
                    End If
                End If
            End With
        Next

        Return DatiFondazioneList

    End Function

    ''' <summary>
    ''' Sorts each selected region's points first, then converts the region to global coordinates
    ''' using its trace's wall, so the conversion works on the sorted points.
    ''' </summary>
    Private Sub SortPointsRegionToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SortPointsRegionToolStripMenuItem.Click

        Dim lista = ModelManagement.ModelSelector.GetListOfElementsSelected(Of TDBGeometryRegion)()
        For Each item In lista
            item.SortPoints()
            item.ConvertToGlobal(item.Trace.wall)
        Next

    End Sub

    ''' <summary>
    ''' Toggles between maximized and normal. A minimized form returns to normal.
    ''' </summary>
    Private Sub Button12_Click(sender As Object, e As EventArgs) Handles MaximizeButton.Click
		If Me.WindowState = FormWindowState.Normal Then
			Me.WindowState = FormWindowState.Maximized
		Else
			Me.WindowState = FormWindowState.Normal
		End If
	End Sub

	Private Sub Button11_Click(sender As Object, e As EventArgs) Handles CloseButton.Click
		Me.closeForm()
	End Sub

	Private Sub Button13_Click(sender As Object, e As EventArgs) Handles MinimizeButton.Click
		Me.WindowState = FormWindowState.Minimized
	End Sub

	''' <summary>
	''' Stores the cursor's offset from the form's top-left in screen coordinates. For example,
	''' cursor X 500 with Left 300 gives mousex 200. Moving the cursor to 550 then sets Left to 350.
	''' </summary>
	Private Sub Panel3_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Panel3.MouseDown
		drag = True
		mousex = Windows.Forms.Cursor.Position.X - Me.Left
		mousey = Windows.Forms.Cursor.Position.Y - Me.Top
	End Sub

	Private Sub Panel3_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Panel3.MouseUp
		drag = False
	End Sub

	Private Sub Panel3_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Panel3.MouseMove
		If drag Then
			Me.Top = Windows.Forms.Cursor.Position.Y - mousey
			Me.Left = Windows.Forms.Cursor.Position.X - mousex
		End If
	End Sub

	''' <summary>
	''' A double-click on the panel toggles the window state, like a title bar.
	''' </summary>
	Private Sub Panel3_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Panel3.MouseDoubleClick
		If Me.WindowState = FormWindowState.Normal Then
			Me.WindowState = FormWindowState.Maximized
		Else
			Me.WindowState = FormWindowState.Normal
		End If
	End Sub

	''' <summary>
	''' Only the left button starts resizing, and the current size is the base for MouseMove.
	''' </summary>
	Private Sub Grid_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Grid.MouseDown
		If e.Button = Windows.Forms.MouseButtons.Left Then
			GripDrag = True
			InitialSizeX = Me.Width
			InitialSizeY = Me.Height
		End If
	End Sub

	''' <summary>
	''' Grows or shrinks the form by the cursor's distance past its right and bottom edges. For
	''' example, with Width 800, Location.X 100 and cursor X 950, the new width is 800 + (950 − 900)
	''' = 850.
	''' </summary>
	Private Sub Grid_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Grid.MouseMove
		If GripDrag Then
			Me.Width = InitialSizeX + (Windows.Forms.Cursor.Position.X - (Me.Width + Me.Location.X))
			Me.Height = InitialSizeY + (Windows.Forms.Cursor.Position.Y - (Me.Height + Me.Location.Y))
			' The base is read back from the form, so any size limit the form imposed becomes the
			' base for the next move.
			InitialSizeX = Me.Width
			InitialSizeY = Me.Height
			Me.Refresh()
		End If
	End Sub

	''' <summary>
	''' Ends the resize, so later mouse moves over the grip no longer change the size.
	''' </summary>
	Private Sub Grid_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Grid.MouseUp
		GripDrag = False
	End Sub

End Class
