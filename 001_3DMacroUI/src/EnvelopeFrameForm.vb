' Shows, for one frame, the envelope of end forces over a user-chosen set of static analyses. For
' each ticked analysis, it loads the frame's forces at one step and keeps the largest absolute
' value of each component at both end nodes, then lists them in a result grid. Init fills the
' analysis grid and sets the combo boxes while events are held off, then runs the envelope once.
' Combo box changes and selecting the first tab rerun it. The combo selections live in shared
' fields, so every form instance starts from the last choice made.
Imports System.Collections.Generic
Imports System.Linq
Imports System.Windows.Forms
Imports BaseLyr.UtilBase
Imports ThemeManagementUI

Imports BaseLyr
Imports _3DMCore
Imports _3DMGeoCore
Imports _3DMGeoCore.OpeningElement

Public Class EnvelopeFrameForm
    Inherits FormBase

    ''' <summary>
    ''' Stays True during Init, so the SelectedIndexChanged handlers raised by setting the combo
    ''' boxes reach RunEnvelope and return at once, before the analysis grid is filled.
    ''' </summary>
    Private suspendEvents As Boolean
    Private f As Frame

    ''' <summary>
    ''' Shared across instances and read by RunEnvelope instead of the combo boxes; the default 2
    ''' maps to "SLV" in RunEnvelope's Select Case.
    ''' </summary>
    Private Shared limitStateComboBoxIndex As Integer = 2
    Private Shared capacitaComboBoxIndex As Integer = 0
    Public Sub Init(ByVal f As Frame)

        suspendEvents = True
        Me.f = f
        TopMost = True

        ' Setting SelectedIndex raises the handler, which writes the same value back to the shared
        ' field and calls RunEnvelope, a no-op while suspendEvents is True.
        ComboBox1.SelectedIndex = limitStateComboBoxIndex
        ComboBox2.SelectedIndex = EnvelopeFrameForm.capacitaComboBoxIndex

        'refresh AnalisiColumn cells
        ExDataGridView2.ReadOnly = True
        ExDataGridView2.ReadOnly = False
        For i = 0 To f.Model.Elements.AUStatics.Count - 1
            Dim e As AUStatic = f.Model.Elements.AUStatics.AUStaticCollection(i)
            ' Only analyses in the anExec or anIncomplete state get a row, ticked by default.
            ' RunEnvelope uses each name as a SortedList key, so two rows with the same name make
            ' its Add throw.
            If (e.CurrentState = Analysis.anExec Or _
                e.CurrentState = Analysis.anIncomplete) Then

                ExDataGridView2.Rows.Add(New Object() {True, e.Name})

            End If
        Next

        suspendEvents = False

        RunEnvelope()

    End Sub

    Public Sub RunEnvelope()

        ' Ignore calls raised while Init is still setting up controls.
        If suspendEvents = True Then Exit Sub

        Dim strA As String = ""
        ' Maps the shared index to the limit-state name compared with als.LimitState.LSD.Name
        ' below.
        Select Case limitStateComboBoxIndex
            Case 0
                strA = "SLO"
            Case 1
                strA = "SLD"
            Case 2
                strA = "SLV"
            Case 3
                strA = "SLC"
        End Select

        'fill a dictionary with the selected analysis
        Dim dic As New SortedList(Of String, Boolean)
        ' Maps each listed analysis name to its tick state from SelectColumn.
        For Each row As DataGridViewRow In Me.ExDataGridView2.Rows
            dic.Add(Me.ExDataGridView2.Rows.Item(row.Index).Cells("AnalisiColumn").Value.ToString, Me.ExDataGridView2.Rows.Item(row.Index).Cells("SelectColumn").Value)
        Next

        Dim m As Model = f.Model
        Dim max_fx_i As New Vector3F
        Dim max_fx_j As New Vector3F
        Dim max_mx_i As New Vector3F
        Dim max_mx_j As New Vector3F
        ' Turns True once any analysis yields a non-negative step; if none does, a warning row
        ' replaces the force rows.
        Dim isAnalysisInEnvelope As Boolean = False
        For i = 0 To m.Elements.AUStatics.Count - 1

            Dim e As AUStatic = m.Elements.AUStatics.AUStaticCollection(i)
            ' Analyses that are not listed in the grid, or are unticked, contribute nothing.
            If dic.ContainsKey(e.Name) = False OrElse dic.Item(e.Name) = False Then Continue For

            ' Analyses without limit states use their total step count; the others use the step
            ' stored for the selected limit state.
            If e.LimitStates Is Nothing Then
                Dim nstep As Integer = e.GetTotalSteps
                If nstep >= 0 Then

                    isAnalysisInEnvelope = True

                    ' The lines below read f.FrameResponse, so it must be set after these calls.
                    ' The model's first wall is tried first, then the geometry frame's first
                    ' afference wall if the response is still Nothing.
                    _3DOutFile.GetFramesForcesEnvelope(e, m.Elements.Walls.WallCollection(0), nstep)
                    If f.FrameResponse Is Nothing AndAlso f.GeometryFrame IsNot Nothing AndAlso f.GeometryFrame.AfferenceWalls.Count > 0 Then
                        _3DOutFile.GetFramesForcesEnvelope(e, f.GeometryFrame.AfferenceWalls.WallCollection(0), nstep)
                    End If

                    'Find max
                    max_fx_i.x = BaseLyr.UtilBase.Max(max_fx_i.x, Math.Abs(f.FrameResponse.ExternalForces(0).xAxial.Data(0)))
                    ' ExternalForces(0) is end i (Node(0)) and ExternalForces(1) is end j
                    ' (Node(1)). Each component keeps the running maximum of absolute Data(0)
                    ' values; for example, axial -12.5 and then 8 leaves 12.5.
                    max_fx_i.y = BaseLyr.UtilBase.Max(max_fx_i.y, Math.Abs(f.FrameResponse.ExternalForces(0).yShearing.Data(0)))
                    max_fx_i.z = BaseLyr.UtilBase.Max(max_fx_i.z, Math.Abs(f.FrameResponse.ExternalForces(0).zShearing.Data(0)))

                    max_mx_i.y = BaseLyr.UtilBase.Max(max_mx_i.y, Math.Abs(f.FrameResponse.ExternalForces(0).yBending.Data(0)))
                    max_mx_i.z = BaseLyr.UtilBase.Max(max_mx_i.z, Math.Abs(f.FrameResponse.ExternalForces(0).zBending.Data(0)))

                    max_fx_j.x = BaseLyr.UtilBase.Max(max_fx_j.x, Math.Abs(f.FrameResponse.ExternalForces(1).xAxial.Data(0)))
                    max_fx_j.y = BaseLyr.UtilBase.Max(max_fx_j.y, Math.Abs(f.FrameResponse.ExternalForces(1).yShearing.Data(0)))
                    max_fx_j.z = BaseLyr.UtilBase.Max(max_fx_j.z, Math.Abs(f.FrameResponse.ExternalForces(1).zShearing.Data(0)))

                    max_mx_j.y = BaseLyr.UtilBase.Max(max_mx_j.y, Math.Abs(f.FrameResponse.ExternalForces(1).yBending.Data(0)))
                    max_mx_j.z = BaseLyr.UtilBase.Max(max_mx_j.z, Math.Abs(f.FrameResponse.ExternalForces(1).zBending.Data(0)))

                End If
            Else

                Dim nstep As Integer
                '4.1) stampo analysis.limitstates.limitstate
                For Each als As AnalysisLimitStateStep In e.LimitStates
                    ' Every limit-state step whose name matches strA is processed, so several
                    ' matching steps each add to the maxima.
                    If als.LimitState.LSD.Name = strA Then
                        If als IsNot Nothing Then
                            nstep = -1
                            If als IsNot Nothing Then
                                'CAPACITA
                                If Me.capacitaComboBoxIndex = 0 Then
                                    ' Capacity mode takes the capacity step directly.
                                    nstep = als.nStepCapacity
                                    'DOMANDA
                                Else
                                    ' In demand mode, a negative demand step falls back to the
                                    ' capacity step; for example, nStepDemand -1 with
                                    ' nStepCapacity 40 uses step 40.
                                    If als.nStepDemand < 0 Then
                                        nstep = als.nStepCapacity
                                    Else
                                        nstep = als.nStepDemand
                                    End If
                                End If

                            End If

                            ' A negative step means this limit state has no usable step, so the
                            ' analysis adds nothing here.
                            If nstep >= 0 Then

                                isAnalysisInEnvelope = True

                                _3DOutFile.GetFramesForcesEnvelope(e, m.Elements.Walls.WallCollection(0), nstep)
                                If f.FrameResponse Is Nothing AndAlso f.GeometryFrame IsNot Nothing AndAlso f.GeometryFrame.AfferenceWalls.Count > 0 Then
                                    _3DOutFile.GetFramesForcesEnvelope(e, f.GeometryFrame.AfferenceWalls.WallCollection(0), nstep)
                                End If

                                'Find max
                                max_fx_i.x = BaseLyr.UtilBase.Max(max_fx_i.x, Math.Abs(f.FrameResponse.ExternalForces(0).xAxial.Data(0)))
                                max_fx_i.y = BaseLyr.UtilBase.Max(max_fx_i.y, Math.Abs(f.FrameResponse.ExternalForces(0).yShearing.Data(0)))
                                max_fx_i.z = BaseLyr.UtilBase.Max(max_fx_i.z, Math.Abs(f.FrameResponse.ExternalForces(0).zShearing.Data(0)))

                                max_mx_i.y = BaseLyr.UtilBase.Max(max_mx_i.y, Math.Abs(f.FrameResponse.ExternalForces(0).yBending.Data(0)))
                                max_mx_i.z = BaseLyr.UtilBase.Max(max_mx_i.z, Math.Abs(f.FrameResponse.ExternalForces(0).zBending.Data(0)))

                                max_fx_j.x = BaseLyr.UtilBase.Max(max_fx_j.x, Math.Abs(f.FrameResponse.ExternalForces(1).xAxial.Data(0)))
                                max_fx_j.y = BaseLyr.UtilBase.Max(max_fx_j.y, Math.Abs(f.FrameResponse.ExternalForces(1).yShearing.Data(0)))
                                max_fx_j.z = BaseLyr.UtilBase.Max(max_fx_j.z, Math.Abs(f.FrameResponse.ExternalForces(1).zShearing.Data(0)))

                                max_mx_j.y = BaseLyr.UtilBase.Max(max_mx_j.y, Math.Abs(f.FrameResponse.ExternalForces(1).yBending.Data(0)))
                                max_mx_j.z = BaseLyr.UtilBase.Max(max_mx_j.z, Math.Abs(f.FrameResponse.ExternalForces(1).zBending.Data(0)))

                            End If
                        End If
                    End If
                Next
            End If
        Next

        ' Only the moments are scaled by 0.01 before being shown in kNm, so a maximum of 2500
        ' displays as 25; the forces are shown unscaled.
        max_mx_i.Multiply(0.01)
        max_mx_j.Multiply(0.01)

        Dim strI As String = "NodoG " & f.Node(0).Id.ToString
        Dim strJ As String = "NodoG " & f.Node(1).Id.ToString

        '5) print the output results
        ExDataGridView1.Rows.Clear()
        ' The grid is rebuilt on each run, and the frame id row comes first in both the result and
        ' warning cases.
        ExDataGridView1.Rows.Add("Frame", f.Id.ToString())
        If isAnalysisInEnvelope = True Then

            ExDataGridView1.Rows.Add("Fx (" & strI & ")", max_fx_i.x.ToString, "kN")
            ExDataGridView1.Rows.Add("Fy (" & strI & ")", max_fx_i.y.ToString, "kN")
            ExDataGridView1.Rows.Add("Fz (" & strI & ")", max_fx_i.z.ToString, "kN")

            ExDataGridView1.Rows.Add("My (" & strI & ")", max_mx_i.y.ToString, "kNm")
            ExDataGridView1.Rows.Add("Mz (" & strI & ")", max_mx_i.z.ToString, "kNm")

            ExDataGridView1.Rows.Add("Fx (" & strJ & ")", max_fx_j.x.ToString, "kN")
            ExDataGridView1.Rows.Add("Fy (" & strJ & ")", max_fx_j.y.ToString, "kN")
            ExDataGridView1.Rows.Add("Fz (" & strJ & ")", max_fx_j.z.ToString, "kN")

            ExDataGridView1.Rows.Add("My (" & strJ & ")", max_mx_j.y.ToString, "kNm")
            ExDataGridView1.Rows.Add("Mz (" & strJ & ")", max_mx_j.z.ToString, "kNm")

        Else
            ' Shown when no ticked analysis produced a step for the selected limit state, or when
            ' no analysis is ticked.
            ExDataGridView1.Rows.Add("Attenzione", "Nessuna analisi eseguita per lo stato limite selezionato")

        End If

        Return

    End Sub

    Private Function GetCellValueFromColumnHeader(CellCollection As DataGridViewCellCollection, HeaderText As String) As Object


        ' Returns the value of the first cell whose column header text matches; First throws
        ' InvalidOperationException when no column matches.
        Return (From c As DataGridViewCell In CellCollection Where c.OwningColumn.HeaderText = HeaderText).First.Value


    End Function

    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        ' The shared field must be updated before the rerun because RunEnvelope reads the field,
        ' not the combo box.
        limitStateComboBoxIndex = ComboBox1.SelectedIndex
        RunEnvelope()
    End Sub


    Private Sub ComboBox2_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox2.SelectedIndexChanged
        ' Selects capacity (index 0) or demand steps for analyses with limit states; analyses
        ' without limit states are unaffected.
        EnvelopeFrameForm.capacitaComboBoxIndex = ComboBox2.SelectedIndex
        RunEnvelope()

    End Sub

    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        ' Only the first tab triggers a recompute. No handler in this class reruns on grid edits,
        ' so changed ticks take effect when this tab is selected again or a combo box changes.
        If TabControl1.SelectedIndex = 0 Then
            RunEnvelope()
        End If
    End Sub


End Class
