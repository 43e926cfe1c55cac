' Shows, for one node, a table of the peak absolute forces and moments at the concrete frames that
' meet the node, taken over the ticked static analyses and the limit state chosen in the combo
' box. Init fills the combo box and the analysis grid, gathers the frames into the shared
' NodeResponse through GetFrameList, then calls RunEnvelope once per frame. Each RunEnvelope call
' adds one row to DataGridView1. suspendEvents stays True during setup, so RunEnvelope ignores
' calls until the lists are ready.
Imports _3DMCore
Imports _3DMCore.C3DMacro
Imports BaseLyr.UtilBase

Public Class frmNodeResponse
    Inherits ThemeManagementUI.FormBase

    Sub New()
        InitializeComponent()
        ' The theme is applied only when custom theming is switched on.
        If ThemeManagementUI.ColorManagement.ApplyCustomTheme Then
            Dim t As ThemeManagementUI.Theme = ThemeManagementUI.ColorManagement.Theme
            ThemeManagementUI.ColorManagement.ApplyThemeToControl(Me, False, False)
        End If
    End Sub

    Dim model As Model
    Public Sub Init(m As Model, n As Node)
        ' While this is True, RunEnvelope returns at once, so the control changes below do no work
        ' before the frame list exists.
        suspendEvents = True
        Me.model = m
        ' The response is built from the node and its first corresponding computational node, so
        ' the node must have at least one.
        Me.NodeResponse = New _3DMCore.NodeResponse(n, n.CorrespondingComputationalNodes.NodeCollection(0))
        Text = "Risposta del Nodo" & CStr(n.Id)
        Dim reg As Regulation = model.Regulations.RegulationCollection(model.CurrentRegulation)

        Me.LimitStateComboBox1.Items.Clear()
        ' Only enabled definitions are offered. They are added as objects so that RunEnvelope can
        ' compare SelectedItem by reference against each step's definition.
        For Each lsd As LimitStateDefinition In reg.LimitStateDefinitions
            If lsd.Enabled Then
                LimitStateComboBox1.Items.Add(lsd)
            End If
        Next

        ' This entry is a plain string, so it never matches a step's definition with Is. When it
        ' is selected, only analyses with no LimitStates add to the envelope.
        Me.LimitStateComboBox1.Items.Add("Passo")
        Me.LimitStateComboBox1.SelectedIndex = 0

        RadioButton2.Checked = True

        For Each a As AUStatic In model.Elements.AUStatics
            ' The tick starts as whether the analysis has run. Rows for analyses that have not run
            ' are read-only, so they stay unticked.
            DataGridView2.Rows.Add(a.CurrentState <> Analysis.anNotExec, a.Name)
            DataGridView2.Rows(DataGridView2.Rows.Count - 1).ReadOnly = a.CurrentState = Analysis.anNotExec
        Next

        Dim asp As New AnStep(m)
        Dim fl As New OutParameterFilter()
        fl.SetAll()
        For i As Integer = 0 To DataGridView2.Rows.Count - 1
            If DataGridView2.Rows(i).Cells(0).Value = True Then
                ' The ticked row's name is turned back into its analysis through FindByName.
                Dim taula As AUStatic = model.Elements.AUStatics.AUStaticCollection(model.Elements.AUStatics.FindByName(CStr(DataGridView2.Rows(i).Cells(1).Value)))
                asp = New AnStep(m)
                ' Each ticked analysis gets its own AnStep, set up with a filter on which SetAll
                ' was called.
                asp.SetTo(taula, 1, fl, True)
                NodeResponse.AnStep.Add(asp)
            End If
        Next

        GetFrameList()
        ' This is cleared before the loop below so that RunEnvelope does its work.
        suspendEvents = False

        ' The grid is cleared so that its rows match this call's frames, one row per frame.
        DataGridView1.Rows.Clear()
        'Per ciascun frame
        For Each f In NodeResponse.Frames
            'Richiama la funzione run
            RunEnvelope(f)
        Next
    End Sub
    ''' <summary>
    ''' Appends the concrete-section frames of the first wall whose computational nodes include
    ''' CNode. It does not clear the list first, so a second call would add the frames again.
    ''' </summary>
    Private Sub GetFrameList()
        Dim cn As Node = NodeResponse.CNode
        For Each f As Frame In model.Elements.Walls.WallCollection(0).Elements.Frames
            If TypeOf f.GetSection.Material Is ConcreteMaterial Then
                If (f.ComputationalNode.Contains(cn)) Then
                    NodeResponse.Frames.Add(f)
                End If
            End If
        Next
    End Sub
    Dim NodeResponse As NodeResponse
    Dim suspendEvents As Boolean
    Public Sub RunEnvelope(f As Frame)
        If suspendEvents Then
            Return
        End If

        ' Maps each analysis name to its tick. SortedList.Add throws if two rows share a name.
        Dim ListaAnalisi As New SortedList(Of String, Boolean)
        For Each r As DataGridViewRow In DataGridView2.Rows
            ListaAnalisi.Add(DataGridView2.Rows(r.Index).Cells("AnalisiColumn").Value.ToString, CType(DataGridView2.Rows(r.Index).Cells("SelectColumn").Value, Boolean))
        Next

        Dim CurrentStep As Integer
        Dim EnvelopeFx As New BaseLyr.Vector3F, EnvelopeMx As New BaseLyr.Vector3F
        Dim gf As Boolean = False
        Dim fensalix As Integer = 0
        For i = 0 To model.Elements.AUStatics.Count - 1
            Dim taula As AUStatic = model.Elements.AUStatics.AUStaticCollection(i)
            ' Analyses that are not in the grid, or are unticked, are skipped.
            If ListaAnalisi.ContainsKey(taula.Name) Then
                If ListaAnalisi(taula.Name) Then
                    'Carica della massima capacità/domanda delle aste della taula per lo stato limite selezionato.
                    'Assegna il passso di analisi all'array che verrà utilizzato per caricare la progressiva forza normale e taglio.

                    If taula.LimitStates IsNot Nothing Then
                        For Each als As AnalysisLimitStateStep In taula.LimitStates
                            If als.LimitState.LSD Is LimitStateComboBox1.SelectedItem Then
                                If als IsNot Nothing Then
                                    CurrentStep = -1
                                    If als IsNot Nothing Then
                                        ' When fensalix is zero, the capacity step is used.
                                        ' Otherwise the demand step is used, falling back to
                                        ' capacity when demand is negative.
                                        If fensalix = 0 Then
                                            CurrentStep = als.nStepCapacity
                                        Else
                                            If als.nStepDemand < 0 Then
                                                CurrentStep = als.nStepCapacity
                                            Else
                                                CurrentStep = als.nStepDemand
                                            End If
                                        End If
                                    End If
                                    ' A negative step means this limit state has no step to read,
                                    ' so the analysis is skipped.
                                    If CurrentStep >= 0 Then
                                        gf = True
                                        ' Loads the frame results for the first wall at this step.
                                        ' If the frame still has no response, the loads are read
                                        ' again from its geometry frame's first afference wall.
                                        _3DMCore._3DOutFile.GetFramesForcesEnvelope(taula, model.Elements.Walls.WallCollection(0), CurrentStep)
                                        If f.FrameResponse Is Nothing AndAlso f.GeometryFrame IsNot Nothing AndAlso f.GeometryFrame.AfferenceWalls.Count > 0 Then
                                            _3DMCore._3DOutFile.GetFramesForcesEnvelope(taula, f.GeometryFrame.AfferenceWalls.WallCollection(0), CurrentStep)
                                        End If

                                        Dim j As Integer = 0
                                        ' j picks the frame end that sits at the node: 1 when the
                                        ' frame's second computational node is the node, otherwise
                                        ' 0.
                                        If f.ComputationalNode(1).Id = NodeResponse.CNode.Id Then
                                            j = 1
                                        End If

                                        ' Each component keeps the largest magnitude across
                                        ' analyses. For example, axial values of -120 and 80 give
                                        ' 120.
                                        EnvelopeFx.x = Max(EnvelopeFx.x, Math.Abs(f.FrameResponse.ExternalForces(j).xAxial.Data(0)))
                                        EnvelopeFx.y = Max(EnvelopeFx.y, Math.Abs(f.FrameResponse.ExternalForces(j).yShearing.Data(0)))
                                        EnvelopeFx.z = Max(EnvelopeFx.z, Math.Abs(f.FrameResponse.ExternalForces(j).zShearing.Data(0)))
                                        EnvelopeMx.y = Max(EnvelopeMx.y, Math.Abs(f.FrameResponse.ExternalForces(j).yBending.Data(0)))
                                        EnvelopeMx.z = Max(EnvelopeMx.z, Math.Abs(f.FrameResponse.ExternalForces(j).zBending.Data(0)))
                                    End If
                                End If
                            End If
                        Next
                    Else
                        ' With no limit states, the analysis's total step count is used as the
                        ' step. There is no afference-wall fallback on this path.
                        CurrentStep = taula.GetTotalSteps
                        If CurrentStep >= 0 Then
                            gf = True
                            _3DMCore._3DOutFile.GetFramesForcesEnvelope(taula, model.Elements.Walls.WallCollection(0), CurrentStep)

                            Dim j As Integer = 0
                            If f.ComputationalNode(1).Id = NodeResponse.CNode.Id Then
                                j = 1
                            End If

                            EnvelopeFx.x = Max(EnvelopeFx.x, Math.Abs(f.FrameResponse.ExternalForces(j).xAxial.Data(0)))
                            EnvelopeFx.y = Max(EnvelopeFx.y, Math.Abs(f.FrameResponse.ExternalForces(j).yShearing.Data(0)))
                            EnvelopeFx.z = Max(EnvelopeFx.z, Math.Abs(f.FrameResponse.ExternalForces(j).zShearing.Data(0)))
                            EnvelopeMx.y = Max(EnvelopeMx.y, Math.Abs(f.FrameResponse.ExternalForces(j).yBending.Data(0)))
                            EnvelopeMx.z = Max(EnvelopeMx.z, Math.Abs(f.FrameResponse.ExternalForces(j).zBending.Data(0)))
                        End If
                    End If
                End If
            End If
        Next
        ' Moments are scaled by 0.01 only after all analyses, so a peak of 2500 shows as 25. The x
        ' moment is never set here.
        EnvelopeMx.Multiply(0.01F)
        ' gf stays False when no ticked analysis gave a usable step, and a warning row takes the
        ' place of the frame's values.
        If gf Then
            DataGridView1.Rows.Add(f.Id.ToString, EnvelopeFx.x.ToString, EnvelopeFx.y.ToString, EnvelopeFx.z.ToString, EnvelopeMx.y.ToString, EnvelopeMx.z.ToString)
        Else
            DataGridView1.Rows.Add("Attenzione", "Nessuna analisi eseguita per lo stato limite selezionato")
        End If
    End Sub
End Class
