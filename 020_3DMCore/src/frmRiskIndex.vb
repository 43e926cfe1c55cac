' Computes risk indicators for a structural model and sets up this form's toolbar to show them.
' Prepare stores the model, looks up the current regulation and its highest-order limit state,
' sets the return-period limit button, then calls Process. Process refuses regulations other than
' ITA08, ITA18 and EU. It recomputes only when the model's RiskFactorPGA matrix holds no nonzero
' entry, and for TreMuri models it runs ProcessNTC. ProcessNTC keeps the lowest PGA per event over
' all static analyses and has the regulation correct return periods and PGAs. It then writes
' capacity-to-demand ratios into RiskFactorPGA and RiskFactorTret, one column per limit state
' definition.
Imports BaseLyr.BaseMain
Imports ThemeManagementUI
Imports lang3dm

Partial Public Class frmRiskIndex
    Inherits ThemeManagementUI.FormBase

    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripComboBox1 As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton3 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton4 As System.Windows.Forms.ToolStripButton
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents DataGridView2 As System.Windows.Forms.DataGridView
    Friend WithEvents DataGridViewTextBoxColumn2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripButton5 As System.Windows.Forms.ToolStripButton
#Region "Proprieta'"
    ''' <summary>
    ''' Its image depends on its checked state: checked shows hideLocalEvent, unchecked shows
    ''' showLocalEvent.
    ''' </summary>
    Friend WithEvents btnToggleLocalIndices As ToolStripButton
    Friend WithEvents ToolStripSeparator4 As ToolStripSeparator
#End Region

    ''' <summary>
    ''' model, lsMax and reg are all assigned in Prepare and read by ProcessNTC, so Prepare has to
    ''' run first; the RiskEvent envelopes and both risk matrices are written back onto this model
    ''' object.
    ''' </summary>
    Public model As Model
    ''' <summary>
    ''' Highest-order definition from GetHigherOrder; ProcessNTC fills force-capacity rows 8 to 11
    ''' for this definition (and for SLV under ITA18) and writes -1 for every other one.
    ''' </summary>
    Public lsMax As LimitStateDefinition
    Private reg As Regulation
    ''' <summary>
    ''' Default images for ToolStripButton2's checked and unchecked states; the constructor replaces
    ''' both with theme images when a custom theme is applied.
    ''' </summary>
    Public ideaImageON As Image = My.Resources.sm_suggestion
    Public ideaImageOFF As Image = My.Resources.sm_suggestion_inact
    ''' <summary>
    ''' Default image pair for btnToggleLocalIndices, likewise replaced by theme images under a
    ''' custom theme.
    ''' </summary>
    Private hideLocalEvent As Image = My.Resources.sm_suggestion_inact
    Private showLocalEvent As Image = My.Resources.sm_suggestion
    ''' <summary>
    ''' Builds the controls and localizes their texts before theming. Button images are picked from
    ''' the Checked state at construction time, which is before Prepare sets
    ''' ToolStripButton2.Checked.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        InitDictionary()
        If ColorManagement.ApplyCustomTheme Then
            Dim Theme = ColorManagement.Theme
            ColorManagement.ApplyThemeToControl(Me)
            ' Clearing ImageTransparentColor means no color of the theme icon is keyed out as
            ' transparent.
            ToolStripButton1.ImageTransparentColor = Nothing
            ToolStripButton1.Image = Theme.Close_Icon_16
            ToolStripButton2.ImageTransparentColor = Nothing
            ideaImageOFF = Theme.LightOFF
            ideaImageON = Theme.LightON
            ToolStripButton2.Image = If(ToolStripButton2.Checked, ideaImageON, ideaImageOFF)

            ToolStripButton3.Image = Theme.Info_Icon_16
            hideLocalEvent = Theme.Hide
            showLocalEvent = Theme.Show
            btnToggleLocalIndices.Image = If(btnToggleLocalIndices.Checked, hideLocalEvent, showLocalEvent)
        End If
    End Sub
    ''' <summary>
    ''' Each caption is looked up in the language dictionary by form name and control key. The combo
    ''' gets exactly two items, a fixed "PGA" at index 0 and a localized entry at index 1, so
    ''' Prepare's IsPGA must be 0 or 1 or the SelectedIndex assignment throws.
    ''' </summary>
    Private Sub InitDictionary()
        Me.Text = Language.GetFromDictionary("frmRiskIndex", "Text", "Text", "Controls")
        ToolStripButton1.Text = Language.GetFromDictionary("frmRiskIndex", "ToolStripButton1", "Text", "Controls")
        ToolStripLabel1.Text = Language.GetFromDictionary("frmRiskIndex", "ToolStripLabel1", "Text", "Controls")
        ToolStripComboBox1.Items.Clear()
        ToolStripComboBox1.Items.Add("PGA")
        ToolStripComboBox1.Items.Add(Language.GetFromDictionary("frmRiskIndex", "ToolStripComboBox1_Item2", "Text", "Controls"))
        ToolStripButton4.Text = Language.GetFromDictionary("frmRiskIndex", "ToolStripButton4_Show", "Text", "Controls")
        btnToggleLocalIndices.ToolTipText = Language.GetFromDictionary("frmRiskIndex", "btnToggleLocalIndices", "Text", "Controls")

    End Sub
    Public Overloads Sub Prepare(ByVal m As Model, Optional ByVal IsPGA As Integer = 0, Optional ByVal ShowFrmWait As Boolean = False)
        model = m
        ' The regulation is taken from RegulationCollection using model.CurrentRegulation, and
        ' lsMax is taken from that regulation's definitions.
        reg = model.Regulations.RegulationCollection(model.CurrentRegulation)
        lsMax = reg.LimitStateDefinitions.GetHigherOrder
        ' With RSL in use the return-period limit is always ignored: the flag is forced on the
        ' model itself and the button is disabled so the user cannot switch it back.
        If reg.LimitStateDefinitions.IsRSL_inUse() Then
            model.IgnoreTrLimit = True
            Me.ToolStripButton2.Enabled = False
        Else
            Me.ToolStripButton2.Enabled = True
        End If
        ' The button reads as checked when the limit is not ignored, so after the RSL branch it is
        ' always unchecked.
        Me.ToolStripButton2.Checked = Not model.IgnoreTrLimit
        UpdateLimitPgaControl()
        ' Matrices are computed before the combo index is set, so anything raised by
        ' SelectedIndexChanged already finds them filled.
        Process(ShowFrmWait)
        ToolStripComboBox1.SelectedIndex = IsPGA
        With DataGridView1.SelectedCells
            ' The button is enabled only when exactly one cell is selected and both that cell and
            ' its column carry a Tag; zero or several selected cells leave it disabled.
            ToolStripButton4.Enabled = If(.Count = 1 AndAlso .Item(0).OwningColumn.Tag IsNot Nothing AndAlso .Item(0).Tag IsNot Nothing, True, False)
        End With
        SplitContainer1.Panel2Collapsed = True
        ToolStripButton5.Visible = model.GetOneOfUs
    End Sub
    Private Sub Process(Optional ByVal ShowFrmWait As Boolean = False, Optional ByVal FromBtnLimit As Boolean = False)
        Dim i As Integer, ii As Integer
        ' Only ITA08, ITA18 and EU regulations are handled; any other type gets a warning and
        ' nothing is computed, leaving the model's matrices as they were.
        If TypeOf (reg) IsNot RegulationITA08 AndAlso TypeOf (reg) IsNot RegulationITA18 AndAlso TypeOf (reg) IsNot RegulationEU Then
            ShowMsg(Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg001"), MsgBoxStyle.Exclamation, "3DMacro")
            Exit Sub
        End If
        ' Stays True only if every cell of RiskFactorPGA in rows 0 to 50, columns 0 to 10 is zero.
        ' Example: if RiskFactorPGA(3,2) is 0.8, the inner Exit For leaves the column loop, the
        ' check below leaves the row loop, and no recomputation runs. With FromBtnLimit the scan
        ' is skipped and the flag stays True, forcing a recompute.
        Dim IndicatoriDisattivati As Boolean = True
        If Not FromBtnLimit Then
            For i = 0 To 50
                For ii = 0 To 10
                    If model.RiskFactorPGA(i, ii) <> 0 Then
                        IndicatoriDisattivati = False
                        Exit For
                    End If
                Next
                If IndicatoriDisattivati = False Then
                    Exit For
                End If
            Next
        End If
        If IndicatoriDisattivati Then
            ' TreMuri models go through ProcessNTC; every other Software value goes through
            ' ProcessNTCBy3DMVuln.
            If model.Software = SoftwareEnum.TreMuri Then
                ProcessNTC(ShowFrmWait)
            Else
                ProcessNTCBy3DMVuln(ShowFrmWait)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Works in three stages: the envelope of per-analysis event PGAs, regulation corrections of
    ''' return periods and PGAs, then ratios per limit state definition into the model's two
    ''' matrices.
    ''' </summary>
    Private Sub ProcessNTC(Optional ByVal ShowFrmWait As Boolean = False)
        Dim AU As AUStatic
        ' Serves only as a first-pass flag: -1 until the first qualifying analysis has seeded the
        ' envelopes, then 0; it never holds a PGA.
        Dim minPGAForLowerTret As Single = -1
        Dim ls As LimitState
        ' The wait form is created if missing but shown only when it already has a parent form; it
        ' is hidden at the end whenever ShowFrmWait is set.
        If ShowFrmWait Then
            If FormWait.frmWait Is Nothing Then
                FormWait.frmWait = New frmWait
            End If
            If FormWait.frmWait.MyParentForm IsNot Nothing Then FormWait.ShowFrmWait(FormWait.frmWait.MyParentForm, True, "Elaborazione Indicatori di Rischio...")
        End If

        ProcessKinematics()
        ' New RiskEvent objects replace those from any earlier run, so envelopes cannot carry
        ' values across calls.
        model.FrameShearCheck = New RiskEvent
        model.FrameLimitRotation = New RiskEvent
        model.Frame75LimitRotation = New RiskEvent
        model.FrameYieldingRotation = New RiskEvent
        model.PanelShear = New RiskEvent
        model.PanelLimitRotation = New RiskEvent
        For Each AU In model.Elements.AUStatics
            ' Each event's per-analysis state is re-initialised at the start of every analysis,
            ' including analyses skipped by the checks below.
            model.FrameShearCheck.InitAnalysis()
            model.FrameLimitRotation.InitAnalysis()
            model.Frame75LimitRotation.InitAnalysis()
            model.FrameYieldingRotation.InitAnalysis()
            model.PanelShear.InitAnalysis()
            model.PanelLimitRotation.InitAnalysis()
            ' Only executed or incomplete analyses whose push set has limit states contribute; all
            ' others leave the envelopes unchanged.
            If AU.CurrentState = Analysis.anExec Or AU.CurrentState = Analysis.anIncomplete Then
                If AU.PushSet IsNot Nothing AndAlso AU.PushSet.GetLimitStates IsNot Nothing Then
                    ls = AU.PushSet.GetLastLimitState
                    ' FindEvents runs only when the analysis has events. An event's AnalysisPGA is
                    ' updated only if it occurred, by turning the reduced displacement at that
                    ' event's step into a PGA through the last limit state, with the event's TRet
                    ' passed alongside.
                    If AU.Events IsNot Nothing Then FindEvents(AU.ForceAnalysis, 0)
                    If model.FrameShearCheck.anOccurred Then
                        model.FrameShearCheck.AnalysisPGA = ls.Displacement_ag(AU.PushSet.GetReducedDisplacement(model.FrameShearCheck.GetAnalysisTotalStep), model.FrameShearCheck.TRet)
                    End If
                    If model.FrameLimitRotation.anOccurred Then
                        model.FrameLimitRotation.AnalysisPGA = ls.Displacement_ag(AU.PushSet.GetReducedDisplacement(model.FrameLimitRotation.GetAnalysisTotalStep), model.FrameLimitRotation.TRet)
                    End If
                    If model.Frame75LimitRotation.anOccurred Then
                        model.Frame75LimitRotation.AnalysisPGA = ls.Displacement_ag(AU.PushSet.GetReducedDisplacement(model.Frame75LimitRotation.GetAnalysisTotalStep), model.Frame75LimitRotation.TRet)
                    End If
                    If model.FrameYieldingRotation.anOccurred Then
                        model.FrameYieldingRotation.AnalysisPGA = ls.Displacement_ag(AU.PushSet.GetReducedDisplacement(model.FrameYieldingRotation.GetAnalysisTotalStep), model.FrameYieldingRotation.TRet)
                    End If
                    If model.PanelShear.anOccurred Then
                        model.PanelShear.AnalysisPGA = ls.Displacement_ag(AU.PushSet.GetReducedDisplacement(model.PanelShear.GetAnalysisTotalStep), model.PanelShear.TRet)
                    End If
                    If model.PanelLimitRotation.anOccurred Then
                        model.PanelLimitRotation.AnalysisPGA = ls.Displacement_ag(AU.PushSet.GetReducedDisplacement(model.PanelLimitRotation.GetAnalysisTotalStep), model.PanelLimitRotation.TRet)
                    End If
                    ' The first contributing analysis copies every event's analysis values into
                    ' the envelope, even for events that did not occur in it. Later analyses
                    ' replace an envelope only with a lower AnalysisPGA, bringing its TRet and
                    ' event along. Example: PanelShear PGAs 0.20, 0.14, 0.17 over three analyses
                    ' leave Envelope_ag 0.14 and that analysis's TRet.
                    If minPGAForLowerTret <> 0 Then
                        model.FrameShearCheck.Envelope_ag = model.FrameShearCheck.AnalysisPGA
                        model.FrameLimitRotation.Envelope_ag = model.FrameLimitRotation.AnalysisPGA
                        model.Frame75LimitRotation.Envelope_ag = model.Frame75LimitRotation.AnalysisPGA
                        model.FrameYieldingRotation.Envelope_ag = model.FrameYieldingRotation.AnalysisPGA
                        model.PanelShear.Envelope_ag = model.PanelShear.AnalysisPGA
                        model.PanelLimitRotation.Envelope_ag = model.PanelLimitRotation.AnalysisPGA

                        model.FrameShearCheck.Envelope_TRet = model.FrameShearCheck.TRet
                        model.FrameLimitRotation.Envelope_TRet = model.FrameLimitRotation.TRet
                        model.Frame75LimitRotation.Envelope_TRet = model.Frame75LimitRotation.TRet
                        model.FrameYieldingRotation.Envelope_TRet = model.FrameYieldingRotation.TRet
                        model.PanelShear.Envelope_TRet = model.PanelShear.TRet
                        model.PanelLimitRotation.Envelope_TRet = model.PanelLimitRotation.TRet

                        model.FrameShearCheck.EnvelopeEvent = model.FrameShearCheck.AnalysisEvent
                        model.FrameLimitRotation.EnvelopeEvent = model.FrameLimitRotation.AnalysisEvent
                        model.Frame75LimitRotation.EnvelopeEvent = model.Frame75LimitRotation.AnalysisEvent
                        model.FrameYieldingRotation.EnvelopeEvent = model.FrameYieldingRotation.AnalysisEvent
                        model.PanelShear.EnvelopeEvent = model.PanelShear.AnalysisEvent
                        model.PanelLimitRotation.EnvelopeEvent = model.PanelLimitRotation.AnalysisEvent

                        minPGAForLowerTret = 0
                    Else
                        ' The comparison is strict, so on a tie the earlier analysis stays in the
                        ' envelope.
                        If model.FrameShearCheck.AnalysisPGA < model.FrameShearCheck.Envelope_ag Then
                            model.FrameShearCheck.Envelope_ag = model.FrameShearCheck.AnalysisPGA
                            model.FrameShearCheck.Envelope_TRet = model.FrameShearCheck.TRet
                            model.FrameShearCheck.EnvelopeEvent = model.FrameShearCheck.AnalysisEvent
                        End If
                        If model.FrameLimitRotation.AnalysisPGA < model.FrameLimitRotation.Envelope_ag Then
                            model.FrameLimitRotation.Envelope_ag = model.FrameLimitRotation.AnalysisPGA
                            model.FrameLimitRotation.Envelope_TRet = model.FrameLimitRotation.TRet
                            model.FrameLimitRotation.EnvelopeEvent = model.FrameLimitRotation.AnalysisEvent
                        End If
                        If model.Frame75LimitRotation.AnalysisPGA < model.Frame75LimitRotation.Envelope_ag Then
                            model.Frame75LimitRotation.Envelope_ag = model.Frame75LimitRotation.AnalysisPGA
                            model.Frame75LimitRotation.Envelope_TRet = model.Frame75LimitRotation.TRet
                            model.Frame75LimitRotation.EnvelopeEvent = model.Frame75LimitRotation.AnalysisEvent
                        End If
                        If model.FrameYieldingRotation.AnalysisPGA < model.FrameYieldingRotation.Envelope_ag Then
                            model.FrameYieldingRotation.Envelope_ag = model.FrameYieldingRotation.AnalysisPGA
                            model.FrameYieldingRotation.Envelope_TRet = model.FrameYieldingRotation.TRet
                            model.FrameYieldingRotation.EnvelopeEvent = model.FrameYieldingRotation.AnalysisEvent
                        End If
                        If model.PanelShear.AnalysisPGA < model.PanelShear.Envelope_ag Then
                            model.PanelShear.Envelope_ag = model.PanelShear.AnalysisPGA
                            model.PanelShear.Envelope_TRet = model.PanelShear.TRet
                            model.PanelShear.EnvelopeEvent = model.PanelShear.AnalysisEvent
                        End If
                        If model.PanelLimitRotation.AnalysisPGA < model.PanelLimitRotation.Envelope_ag Then
                            model.PanelLimitRotation.Envelope_ag = model.PanelLimitRotation.AnalysisPGA
                            model.PanelLimitRotation.Envelope_TRet = model.PanelLimitRotation.TRet
                            model.PanelLimitRotation.EnvelopeEvent = model.PanelLimitRotation.AnalysisEvent
                        End If
                    End If
                End If
            End If
        Next
        Dim ld As LimitStateDefinition
        ' Every capacity PGA and capacity return period starts from Single.MaxValue, the usual
        ' seed for a running minimum, so values from a previous run cannot survive into the
        ' post-processor results.
        For Each ld In reg.LimitStateDefinitions
            ld.Capacity_agX = Single.MaxValue
            ld.Capacity_agY = Single.MaxValue
            ld.CapacityForce_agX = Single.MaxValue
            ld.CapacityForce_agY = Single.MaxValue
            ld.Capacity_agCustomDir = Single.MaxValue
            ld.CapacityForce_agCustomDir = Single.MaxValue
            ld.CapacityTretX = Single.MaxValue
            ld.CapacityTretY = Single.MaxValue
            ld.CapacityTretCustomDir = Single.MaxValue
        Next
        model.PostProcessor.MinDisplacementCapacity()
        model.PostProcessor.MinForceCapacity()
        ' The regulation's location settings are updated before any of the return-period and PGA
        ' corrections that follow.
        reg.UpdateLocationSetting(, , , True)
        ' Return periods are corrected from the envelope PGAs here; the PGA corrections further
        ' down take these corrected return periods as input, so the two groups must stay in this
        ' order.
        reg.CorrectTReturn(model.FrameShearCheck.Envelope_TRet, model.FrameShearCheck.Envelope_ag, model.IgnoreTrLimit, model.IgnoreTrLimit)
        reg.CorrectTReturn(model.FrameLimitRotation.Envelope_TRet, model.FrameLimitRotation.Envelope_ag, model.IgnoreTrLimit, model.IgnoreTrLimit)
        reg.CorrectTReturn(model.Frame75LimitRotation.Envelope_TRet, model.Frame75LimitRotation.Envelope_ag, model.IgnoreTrLimit, model.IgnoreTrLimit)
        reg.CorrectTReturn(model.FrameYieldingRotation.Envelope_TRet, model.FrameYieldingRotation.Envelope_ag, model.IgnoreTrLimit, model.IgnoreTrLimit)
        reg.CorrectTReturn(model.PanelShear.Envelope_TRet, model.PanelShear.Envelope_ag, model.IgnoreTrLimit, model.IgnoreTrLimit)
        reg.CorrectTReturn(model.PanelLimitRotation.Envelope_TRet, model.PanelLimitRotation.Envelope_ag, model.IgnoreTrLimit, model.IgnoreTrLimit)
        ' Only enabled definitions get corrected capacities, force return periods and spectrum
        ' data; disabled ones keep the Single.MaxValue seeds set above.
        For Each ld In reg.LimitStateDefinitions
            If ld.Enabled Then
                reg.CorrectTReturn(ld.CapacityTretX, ld.Capacity_agX, model.IgnoreTrLimit, model.IgnoreTrLimit)
                reg.CorrectTReturn(ld.CapacityTretY, ld.Capacity_agY, model.IgnoreTrLimit, model.IgnoreTrLimit)
                reg.CorrectTReturn(ld.CapacityTretCustomDir, ld.Capacity_agCustomDir, model.IgnoreTrLimit, model.IgnoreTrLimit)
                'Calcolo TR anche per il LimitStateDefinition Force 
                If model.BuildingStructure <> Model.BuildingStructureType.ReinforcedConcrete AndAlso (ld.Name = "SLV" Or ld.Name = "SLC") Then
                    ' Force return periods are computed only for non-reinforced-concrete buildings
                    ' and definitions named SLV or SLC; otherwise the CapacityForceTret values are
                    ' not touched in this routine.
                    ld.CapacityForceTretX = reg.ComputeTReturn(ld.CapacityForce_agX, model.IgnoreTrLimit, model.IgnoreTrLimit)
                    ld.CapacityForceTretY = reg.ComputeTReturn(ld.CapacityForce_agY, model.IgnoreTrLimit, model.IgnoreTrLimit)
                    ld.CapacityForceTretCustomDir = reg.ComputeTReturn(ld.CapacityForce_agCustomDir, model.IgnoreTrLimit, model.IgnoreTrLimit)
                End If
            End If
        Next

        ' Out-of-plane return periods are derived for both the capacity PGAs and the demand PGAs,
        ' at SLD and at SLV.
        model.OutOfPlaneSLDTret = reg.ComputeTReturn(model.agOutOfPlaneSLD, model.IgnoreTrLimit, model.IgnoreTrLimit)
        model.OutOfPlaneSLVTret = reg.ComputeTReturn(model.agOutOfPlaneSLV, model.IgnoreTrLimit, model.IgnoreTrLimit)
        model.OutOfPlaneSLDTret_demand = reg.ComputeTReturn(model.agOutOfPlaneSLD_demand, model.IgnoreTrLimit, model.IgnoreTrLimit)
        model.OutOfPlaneSLVTret_demand = reg.ComputeTReturn(model.agOutOfPlaneSLV_demand, model.IgnoreTrLimit, model.IgnoreTrLimit)
        ' Envelope PGAs are corrected using the return periods corrected above.
        reg.CorrectPGA(model.FrameShearCheck.Envelope_ag, model.FrameShearCheck.Envelope_TRet)
        reg.CorrectPGA(model.FrameLimitRotation.Envelope_ag, model.FrameLimitRotation.Envelope_TRet)
        reg.CorrectPGA(model.Frame75LimitRotation.Envelope_ag, model.Frame75LimitRotation.Envelope_TRet)
        reg.CorrectPGA(model.FrameYieldingRotation.Envelope_ag, model.FrameYieldingRotation.Envelope_TRet)
        reg.CorrectPGA(model.PanelShear.Envelope_ag, model.PanelShear.Envelope_TRet)
        reg.CorrectPGA(model.PanelLimitRotation.Envelope_ag, model.PanelLimitRotation.Envelope_TRet)
        For Each ld In reg.LimitStateDefinitions
            If ld.Enabled Then
                ' X and Y capacities are corrected together as a pair through CorrectPGA2; the
                ' custom direction is corrected alone through CorrectPGA.
                reg.CorrectPGA2(ld.Capacity_agX, ld.Capacity_agY, ld.CapacityTretX, ld.CapacityTretY)
                reg.CorrectPGA2(ld.CapacityForce_agX, ld.CapacityForce_agY, ld.CapacityForceTretX, ld.CapacityForceTretY)
                reg.CorrectPGA(ld.Capacity_agCustomDir, ld.CapacityTretCustomDir)
                reg.CorrectPGA(ld.CapacityForce_agCustomDir, ld.CapacityForceTretCustomDir)
                ' SetSpectrumData runs only when UseSpectrumData returns False, and the data is
                ' set to Nothing otherwise; rows 13 to 15 below read point 0 of this data in
                ' exactly that False case.
                ld.CapacityXSpectrumData = If(ld.UseSpectrumData(reg.Type), Nothing, ld.SetSpectrumData(reg, ld.Capacity_agX, ld.CapacityTretX))
                ld.CapacityYSpectrumData = If(ld.UseSpectrumData(reg.Type), Nothing, ld.SetSpectrumData(reg, ld.Capacity_agY, ld.CapacityTretY))
                ld.CapacityCustomDirSpectrumData = If(ld.UseSpectrumData(reg.Type), Nothing, ld.SetSpectrumData(reg, ld.Capacity_agCustomDir, ld.CapacityTretCustomDir))
            End If
        Next


        ' Out-of-plane PGAs are corrected only after their return periods were computed above.
        reg.CorrectPGA(model.agOutOfPlaneSLD, model.OutOfPlaneSLDTret)
        reg.CorrectPGA(model.agOutOfPlaneSLV, model.OutOfPlaneSLVTret)
        reg.CorrectPGA(model.agOutOfPlaneSLD_demand, model.OutOfPlaneSLDTret_demand)
        reg.CorrectPGA(model.agOutOfPlaneSLV_demand, model.OutOfPlaneSLVTret_demand)

        ' One column per limit state definition, in collection order. Rows 0 to 5 divide an
        ' event's envelope PGA by the definition's ag; example 0.15 / 0.25 gives 0.6. Rows 6 and 7
        ' are capacity over demand for out-of-plane SLD and SLV and hold the same value in every
        ' column.
        For i As Integer = 0 To reg.LimitStateDefinitions.Count - 1
            ld = reg.LimitStateDefinitions.LimitStateDefinitionCollection(i)

            ' Row order differs from statement order: FrameYieldingRotation is row 3,
            ' Frame75LimitRotation row 4, FrameLimitRotation row 5.
            model.RiskFactorPGA(0, i) = model.PanelShear.Envelope_ag / ld.ag
            model.RiskFactorPGA(1, i) = model.PanelLimitRotation.Envelope_ag / ld.ag
            model.RiskFactorPGA(2, i) = model.FrameShearCheck.Envelope_ag / ld.ag
            model.RiskFactorPGA(5, i) = model.FrameLimitRotation.Envelope_ag / ld.ag
            model.RiskFactorPGA(4, i) = model.Frame75LimitRotation.Envelope_ag / ld.ag
            model.RiskFactorPGA(3, i) = model.FrameYieldingRotation.Envelope_ag / ld.ag
            model.RiskFactorPGA(6, i) = model.agOutOfPlaneSLD / model.agOutOfPlaneSLD_demand
            model.RiskFactorPGA(7, i) = model.agOutOfPlaneSLV / model.agOutOfPlaneSLV_demand

            ' And binds tighter than OrElse, so this reads as the highest-order definition, or SLV
            ' under ITA18. Matching definitions get force-capacity ratios in rows 8 to 11
            ' (overall, X, Y, custom direction); all others get -1.
            If ld Is lsMax OrElse ld.Name = "SLV" And reg.Type = Regulation.RegulationType.ITA18 Then
                model.RiskFactorPGA(8, i) = ld.CapacityForce_ag() / ld.ag
                model.RiskFactorPGA(9, i) = ld.CapacityForce_agX / ld.ag
                model.RiskFactorPGA(10, i) = ld.CapacityForce_agY / ld.ag
                model.RiskFactorPGA(11, i) = ld.CapacityForce_agCustomDir / ld.ag
            Else
                model.RiskFactorPGA(8, i) = -1
                model.RiskFactorPGA(9, i) = -1
                model.RiskFactorPGA(10, i) = -1
                model.RiskFactorPGA(11, i) = -1
            End If
            ' Displacement-capacity ratios go to GlobalFirstRow and rows 13 to 15 only for
            ' definitions marked ToBeConsidered, else -1. When UseSpectrumData is True both sides
            ' are multiplied by S, so with a nonzero S the ratio equals Capacity_ag / ag;
            ' otherwise the numerator is the Y of the first spectrum point.
            If ld.MustBeConsideredForAssessment = LimitState.LDToBeConsidered.ToBeConsidered Then
                model.RiskFactorPGA(GlobalFirstRow, i) = (If(ld.UseSpectrumData(reg.Type), ld.Capacity_ag * ld.S, ld.CapacitySpectrumData(0).Y)) / (ld.ag * ld.S)
                model.RiskFactorPGA(13, i) = (If(ld.UseSpectrumData(reg.Type), ld.Capacity_agX * ld.S, ld.CapacityXSpectrumData(0).Y)) / (ld.ag * ld.S)
                model.RiskFactorPGA(14, i) = (If(ld.UseSpectrumData(reg.Type), ld.Capacity_agY * ld.S, ld.CapacityYSpectrumData(0).Y)) / (ld.ag * ld.S)
                model.RiskFactorPGA(15, i) = (If(ld.UseSpectrumData(reg.Type), ld.Capacity_agCustomDir * ld.S, ld.CapacityCustomDirSpectrumData(0).Y)) / (ld.ag * ld.S)
            Else
                model.RiskFactorPGA(GlobalFirstRow, i) = -1
                model.RiskFactorPGA(13, i) = -1
                model.RiskFactorPGA(14, i) = -1
                model.RiskFactorPGA(15, i) = -1
            End If
        Next
        ' Return-period ratios are raised to 1/2.43, about 0.4115. Example: a capacity TR of 237.5
        ' against ld.Tr 475 gives 0.5, and 0.5 ^ 0.4115 is about 0.75.
        Dim exp As Single = 1 / 2.43
        ' Same row layout and -1 rules as the PGA matrix, so each row index means the same
        ' quantity in both matrices.
        For i As Integer = 0 To reg.LimitStateDefinitions.Count - 1
            ld = reg.LimitStateDefinitions.LimitStateDefinitionCollection(i)
            model.RiskFactorTret(0, i) = ((model.PanelShear.Envelope_TRet) / (ld.Tr)) ^ exp
            model.RiskFactorTret(1, i) = ((model.PanelLimitRotation.Envelope_TRet) / (ld.Tr)) ^ exp
            model.RiskFactorTret(2, i) = ((model.FrameShearCheck.Envelope_TRet) / (ld.Tr)) ^ exp
            model.RiskFactorTret(5, i) = ((model.FrameLimitRotation.Envelope_TRet) / (ld.Tr)) ^ exp
            model.RiskFactorTret(4, i) = ((model.Frame75LimitRotation.Envelope_TRet) / (ld.Tr)) ^ exp
            model.RiskFactorTret(3, i) = ((model.FrameYieldingRotation.Envelope_TRet) / (ld.Tr)) ^ exp
            model.RiskFactorTret(6, i) = ((model.OutOfPlaneSLDTret) / (model.OutOfPlaneSLDTret_demand)) ^ exp
            model.RiskFactorTret(7, i) = ((model.OutOfPlaneSLVTret) / (model.OutOfPlaneSLVTret_demand)) ^ exp
            If ld Is lsMax OrElse ld.Name = "SLV" And reg.Type = Regulation.RegulationType.ITA18 Then
                model.RiskFactorTret(8, i) = ((ld.CapacityForceTret()) / (ld.Tr)) ^ exp
                model.RiskFactorTret(9, i) = ((ld.CapacityForceTretX) / (ld.Tr)) ^ exp
                model.RiskFactorTret(10, i) = ((ld.CapacityForceTretY) / (ld.Tr)) ^ exp
                model.RiskFactorTret(11, i) = ((ld.CapacityForceTretCustomDir) / (ld.Tr)) ^ exp
            Else
                model.RiskFactorTret(8, i) = -1
                model.RiskFactorTret(9, i) = -1
                model.RiskFactorTret(10, i) = -1
                model.RiskFactorTret(11, i) = -1
            End If
            If ld.MustBeConsideredForAssessment = LimitState.LDToBeConsidered.ToBeConsidered Then
                model.RiskFactorTret(GlobalFirstRow, i) = ((ld.CapacityTret()) / (ld.Tr)) ^ exp
                model.RiskFactorTret(13, i) = ((ld.CapacityTretX) / (ld.Tr)) ^ exp
                model.RiskFactorTret(14, i) = ((ld.CapacityTretY) / (ld.Tr)) ^ exp
                model.RiskFactorTret(15, i) = ((ld.CapacityTretCustomDir) / (ld.Tr)) ^ exp
            Else
                model.RiskFactorTret(GlobalFirstRow, i) = -1
                model.RiskFactorTret(13, i) = -1
                model.RiskFactorTret(14, i) = -1
                model.RiskFactorTret(15, i) = -1
            End If
        Next

        ' Hidden only when it was requested; the routine has no early exit, so this is reached on
        ' every normal return.
        If ShowFrmWait Then FormWait.HideFrmWait()
    End Sub


End Class
