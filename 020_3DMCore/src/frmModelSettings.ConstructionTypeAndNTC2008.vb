' Handles the construction-type, use-class, soil and topography selectors of the model settings
' form. Each handler writes the choice into the regulation at index bkCurrentRegulation of
' bkRegulations, casting that entry to RegulationITA05, RegulationITA08 or RegulationITA18
' according to its Type, and refreshes the read-only text boxes. The construction type sets Vn and
' the use class sets Cu; both handlers then recompute Vr = Vn × Cu and the Tr of every limit state
' definition, so the two must keep that chain identical. Every handler marks the form Modified and
' ends by calling ValidatePanel, then either redraws the spectrum graph through
' PrepareSpectrumGraph and ScaleFit or clears CGraph1 with Reset.
Imports BaseLyr
Imports lang3dm

Partial Public Class frmModelSettings
    Inherits ThemeManagementUI.FormBase

    ''' <summary>
    ''' Maps the construction-type index (0, 1, 2) to the regulation's Construction enum,
    ''' reconfigures UnitsControl2 for Vn, and then derives Vr and each limit state's Tr. Only the
    ''' ITA08 and ITA18 blocks act. For any other regulation type the handler only sets Modified.
    ''' </summary>
    Private Sub ComboBox6_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox6.SelectedIndexChanged
        ' Set before any branch, so merely changing the selection flags the settings as changed,
        ' even when the regulation type matches neither block below.
        Modified = True
        Dim iSLD As Integer

        ' The ITA08 and ITA18 blocks are separate If statements, not ElseIf. Because a regulation
        ' has a single Type, at most one of them runs per event.
        If bkRegulations.RegulationCollection(bkCurrentRegulation).Type = Regulation.RegulationType.ITA08 Then
            ' The index order is fixed: 0, 1 and 2 map to OpereProvvisorie, OpereOrdinarie and
            ' GrandiOpere. Reordering the combo items would silently change which enum and which
            ' bound is applied.
            Select Case ComboBox6.SelectedIndex
                Case 0
                    CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA08).Construction = RegulationITA08.ConstructionType.OpereProvvisorie
                    ' Reconfigures the Vn input with a LessOrEqual check at 10, while the other
                    ' two cases use LargerOrEqual checks at 50 and 100. The message key passed
                    ' here is what the control reports when that check fails.
                    UnitsControl2.PreparePure(model, UnitsControl.ValidationType.LessOrEqual, 10.0!, 1.0, "", Language.GetFromDictionary("frmModelSettings", "frmModelSettings_Msg037"))
                    ' While SuspendChanged is set, the default is not written into UnitsControl2.
                    ' Vn is then also not read back below, so the regulation keeps its stored Vn
                    ' and only the derived values are recomputed.
                    If Not SuspendChanged Then
                        UnitsControl2.Assign(10.0)
                    End If
                    TextBox8.Text = Language.GetFromDictionary("frmModelSettings", "frmModelSettings_Msg038")
                    Label174.Text = Language.GetFromDictionary("frmModelSettings", "frmModelSettings_Msg039")
                Case 1
                    CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA08).Construction = RegulationITA08.ConstructionType.OpereOrdinarie
                    UnitsControl2.PreparePure(model, UnitsControl.ValidationType.LargerOrEqual, 50.0, 1.0, "", Language.GetFromDictionary("frmModelSettings", "frmModelSettings_Msg040"))
                    If Not SuspendChanged Then
                        UnitsControl2.Assign(50.0)
                    End If
                    TextBox8.Text = Language.GetFromDictionary("frmModelSettings", "frmModelSettings_Msg041")
                    Label174.Text = Language.GetFromDictionary("frmModelSettings", "frmModelSettings_Msg042")
                Case 2
                    CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA08).Construction = RegulationITA08.ConstructionType.GrandiOpere
                    UnitsControl2.PreparePure(model, UnitsControl.ValidationType.LargerOrEqual, 100.0, 1.0, "", Language.GetFromDictionary("frmModelSettings", "frmModelSettings_Msg043"))
                    If Not SuspendChanged Then
                        UnitsControl2.Assign(100.0)
                    End If
                    TextBox8.Text = Language.GetFromDictionary("frmModelSettings", "frmModelSettings_Msg044")
                    Label174.Text = Language.GetFromDictionary("frmModelSettings", "frmModelSettings_Msg045")
            End Select

            ' Vn is read back from the control only when not suspended. It then equals the default
            ' just assigned: 10, 50 or 100.
            If Not SuspendChanged Then
                CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA08).Vn = Val(UnitsControl2.GetValue(0))
            End If
            ' Vr is recomputed from the current Vn and the Cu set by the use-class handler, so
            ' this chain must match the one in ComboBox7. Example: Vn 50 with Cu 1.5 gives Vr 75.
            CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA08).Vr = CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA08).Vn * CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA08).Cu
            ' For ITA08, Vr is floored at 35. Example: Vn 10 with Cu 0.7 gives 7, which is raised
            ' to 35. The ITA18 block below applies no floor here.
            If CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA08).Vr < 35.0! Then
                CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA08).Vr = 35.0!
            End If
            ' Shows Vr formatted by UtilBase.FormatStd and trimmed, followed by the localized
            ' suffix. The use-class handler appends a different suffix key.
            TextBox15.Text = Trim(UtilBase.FormatStd(CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA08).Vr)) & Language.GetFromDictionary("frmModelSettings", "frmModelSettings_Msg046")

            ' Tr is rebuilt for every limit state definition because each one depends on Vr. The
            ' loop runs zero times on an empty collection.
            For iSLD = 0 To CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA08).LimitStateDefinitions.Count - 1
                ' Tr = -Vr / ln(1 - P/100), with P taken as a percentage. Example: Vr 50 and P 10
                ' give -50 / ln(0.9) = 50 / 0.10536 ≈ 474.6. Unlike the use-class handler, this
                ' loop applies no range limits to Tr.
                CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA08).LimitStateDefinitions.LimitStateDefinitionCollection(iSLD).Tr = -CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA08).Vr / _
                        Math.Log(1.0 - CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA08).LimitStateDefinitions.LimitStateDefinitionCollection(iSLD).P / 100)
            Next
            ' The spectrum is redrawn only when the whole panel validates. Otherwise the graph is
            ' cleared, so a stale curve is never shown next to invalid input.
            If ValidatePanel(True) = True Then
                PrepareSpectrumGraph(Me.model, Me.bkExistingBuilding)
                CGraph1.ScaleFit()
            Else
                CGraph1.Reset()
            End If
        End If


        ' ITA18 follows the same Vn defaults and bounds as ITA08 but uses its own description keys
        ' (Msg134 to Msg136) for TextBox8.
        If bkRegulations.RegulationCollection(bkCurrentRegulation).Type = Regulation.RegulationType.ITA18 Then
            Select Case ComboBox6.SelectedIndex
                Case 0
                    CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA18).Construction = RegulationITA18.ConstructionType.OpereProvvisorie
                    UnitsControl2.PreparePure(model, UnitsControl.ValidationType.LessOrEqual, 10.0!, 1.0, "", Language.GetFromDictionary("frmModelSettings", "frmModelSettings_Msg037"))
                    If Not SuspendChanged Then
                        UnitsControl2.Assign(10.0)
                    End If
                    TextBox8.Text = Language.GetFromDictionary("frmModelSettings", "frmModelSettings_Msg134")
                    Label174.Text = Language.GetFromDictionary("frmModelSettings", "frmModelSettings_Msg039")
                Case 1
                    CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA18).Construction = RegulationITA18.ConstructionType.OpereOrdinarie
                    UnitsControl2.PreparePure(model, UnitsControl.ValidationType.LargerOrEqual, 50.0, 1.0, "", Language.GetFromDictionary("frmModelSettings", "frmModelSettings_Msg040"))
                    If Not SuspendChanged Then
                        UnitsControl2.Assign(50.0)
                    End If
                    TextBox8.Text = Language.GetFromDictionary("frmModelSettings", "frmModelSettings_Msg135")
                    Label174.Text = Language.GetFromDictionary("frmModelSettings", "frmModelSettings_Msg042")
                Case 2
                    CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA18).Construction = RegulationITA18.ConstructionType.GrandiOpere
                    UnitsControl2.PreparePure(model, UnitsControl.ValidationType.LargerOrEqual, 100.0, 1.0, "", Language.GetFromDictionary("frmModelSettings", "frmModelSettings_Msg043"))
                    If Not SuspendChanged Then
                        UnitsControl2.Assign(100.0)
                    End If
                    TextBox8.Text = Language.GetFromDictionary("frmModelSettings", "frmModelSettings_Msg136")
                    Label174.Text = Language.GetFromDictionary("frmModelSettings", "frmModelSettings_Msg045")
            End Select

            ' As in the ITA08 block, a suspended update leaves the stored Vn untouched.
            If Not SuspendChanged Then
                CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA18).Vn = Val(UnitsControl2.GetValue(0))
            End If
            ' Here Vr is the plain product Vn × Cu, with no lower bound applied in this handler.
            CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA18).Vr = CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA18).Vn * CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA18).Cu
            TextBox15.Text = Trim(UtilBase.FormatStd(CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA18).Vr)) & Language.GetFromDictionary("frmModelSettings", "frmModelSettings_Msg046")

            ' Tr for each limit state is delegated to the regulation's UpdateTr rather than
            ' computed inline as in the ITA08 block.
            For iSLD = 0 To CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA18).LimitStateDefinitions.Count - 1
                CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA18).UpdateTr(CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA18).LimitStateDefinitions.LimitStateDefinitionCollection(iSLD))
            Next
            If ValidatePanel(True) = True Then
                PrepareSpectrumGraph(Me.model, Me.bkExistingBuilding)
                CGraph1.ScaleFit()
            Else
                CGraph1.Reset()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Maps the use-class index (0 to 3) to the UseClass enum and a Cu coefficient of 0.7, 1, 1.5
    ''' or 2. It then recomputes Vr and Tr in the same way as the construction-type handler.
    ''' </summary>
    Private Sub ComboBox7_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox7.SelectedIndexChanged
        Modified = True
        Dim iSLD As Integer

        ' As in ComboBox6, the ITA08 and ITA18 blocks are independent Ifs, and only the one
        ' matching the regulation's Type runs.
        If bkRegulations.RegulationCollection(bkCurrentRegulation).Type = Regulation.RegulationType.ITA08 Then
            Select Case ComboBox7.SelectedIndex
                Case 0
                    ' Cu is stored as text in TextBox12 and parsed below with Val, which always
                    ' reads a period as the decimal separator. The literals therefore parse the
                    ' same whatever the culture.
                    TextBox12.Text = "0.7"
                    TextBox11.Text = Language.GetFromDictionary("frmModelSettings", "frmModelSettings_Msg047")
                    CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA08).UseClass = RegulationITA08.UseClassType.I
                Case 1
                    TextBox12.Text = "1"
                    TextBox11.Text = Language.GetFromDictionary("frmModelSettings", "frmModelSettings_Msg048")
                    CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA08).UseClass = RegulationITA08.UseClassType.II
                Case 2
                    TextBox12.Text = "1.5"
                    TextBox11.Text = Language.GetFromDictionary("frmModelSettings", "frmModelSettings_Msg049")
                    CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA08).UseClass = RegulationITA08.UseClassType.III
                Case 3
                    TextBox12.Text = "2"
                    ' Class IV's description is built from three concatenated dictionary entries.
                    TextBox11.Text = Language.GetFromDictionary("frmModelSettings", "frmModelSettings_Msg050") & Language.GetFromDictionary("frmModelSettings", "frmModelSettings_Msg051") & Language.GetFromDictionary("frmModelSettings", "frmModelSettings_Msg052")
                    CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA08).UseClass = RegulationITA08.UseClassType.IV

            End Select
            ' Cu is taken from the text box just filled, not from the index. An index outside 0 to
            ' 3 leaves TextBox12 as it was, and that old value is reused.
            CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA08).Cu = Val(TextBox12.Text)
            ' Same Vr = Vn × Cu rule and 35 floor as in the construction-type handler. Example: Vn
            ' 100 with Cu 2 gives Vr 200.
            CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA08).Vr = CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA08).Vn * CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA08).Cu
            If CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA08).Vr < 35.0! Then
                CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA08).Vr = 35.0!
            End If
            TextBox15.Text = Trim(UtilBase.FormatStd(CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA08).Vr)) & Language.GetFromDictionary("frmModelSettings", "frmModelSettings_Msg053")

            For iSLD = 0 To CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA08).LimitStateDefinitions.Count - 1
                ' Same Tr formula as in the construction-type handler. Here, though, the result is
                ' then clamped to the range 30 to 2475.
                CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA08).LimitStateDefinitions.LimitStateDefinitionCollection(iSLD).Tr = -CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA08).Vr / _
                        Math.Log(1.0 - CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA08).LimitStateDefinitions.LimitStateDefinitionCollection(iSLD).P / 100)

                ' Lower clamp. Example: Vr 35 and P 81 give 35 / 1.6607 ≈ 21.1, which is raised to
                ' 30.
                If CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA08).LimitStateDefinitions.LimitStateDefinitionCollection(iSLD).Tr < 30.0! Then
                    CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA08).LimitStateDefinitions.LimitStateDefinitionCollection(iSLD).Tr = 30.0!
                End If
                ' Upper clamp. Example: Vr 200 and P 5 give 200 / 0.051293 ≈ 3899, which is cut to
                ' 2475.
                If CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA08).LimitStateDefinitions.LimitStateDefinitionCollection(iSLD).Tr > 2475.0! Then
                    CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA08).LimitStateDefinitions.LimitStateDefinitionCollection(iSLD).Tr = 2475.0!
                End If
            Next
            If ValidatePanel(True) = True Then
                PrepareSpectrumGraph(Me.model, Me.bkExistingBuilding)
                CGraph1.ScaleFit()
            Else
                CGraph1.Reset()
            End If
        End If


        ' The ITA18 block reuses the same Cu literals and description keys as ITA08. It then
        ' relies on UpdateTr for each limit state instead of the inline formula and clamps.
        If bkRegulations.RegulationCollection(bkCurrentRegulation).Type = Regulation.RegulationType.ITA18 Then
            Select Case ComboBox7.SelectedIndex
                Case 0
                    TextBox12.Text = "0.7"
                    TextBox11.Text = Language.GetFromDictionary("frmModelSettings", "frmModelSettings_Msg047")
                    CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA18).UseClass = RegulationITA18.UseClassType.I
                Case 1
                    TextBox12.Text = "1"
                    TextBox11.Text = Language.GetFromDictionary("frmModelSettings", "frmModelSettings_Msg048")
                    CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA18).UseClass = RegulationITA18.UseClassType.II
                Case 2
                    TextBox12.Text = "1.5"
                    TextBox11.Text = Language.GetFromDictionary("frmModelSettings", "frmModelSettings_Msg049")
                    CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA18).UseClass = RegulationITA18.UseClassType.III
                Case 3
                    TextBox12.Text = "2"
                    TextBox11.Text = Language.GetFromDictionary("frmModelSettings", "frmModelSettings_Msg050") & Language.GetFromDictionary("frmModelSettings", "frmModelSettings_Msg051") & Language.GetFromDictionary("frmModelSettings", "frmModelSettings_Msg052")
                    CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA18).UseClass = RegulationITA18.UseClassType.IV
            End Select
            ' Val parses the literal just written, so Cu becomes exactly 0.7, 1, 1.5 or 2.
            CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA18).Cu = Val(TextBox12.Text)
            CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA18).Vr = CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA18).Vn * CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA18).Cu
            TextBox15.Text = Trim(UtilBase.FormatStd(CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA18).Vr)) & Language.GetFromDictionary("frmModelSettings", "frmModelSettings_Msg053")

            ' Each limit state's Tr is recomputed by the regulation itself from the updated Vr.
            For iSLD = 0 To CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA18).LimitStateDefinitions.Count - 1
                CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA18).UpdateTr(CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA18).LimitStateDefinitions.LimitStateDefinitionCollection(iSLD))
            Next
            If ValidatePanel(True) = True Then
                PrepareSpectrumGraph(Me.model, Me.bkExistingBuilding)
                CGraph1.ScaleFit()
            Else
                CGraph1.Reset()
            End If
        End If
    End Sub


    ''' <summary>
    ''' Maps the soil index (0 to 4, soils A to E) to the Soil enum for the ITA05, ITA08 or ITA18
    ''' regulation. It then has the regulation refresh its soil-dependent data.
    ''' </summary>
    Private Sub ComboBox8_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox8.SelectedIndexChanged
        Modified = True
        ' Unlike the other handlers, this one uses an ElseIf chain. Its graph refresh sits outside
        ' the chain, so it runs for every regulation type, including types that match no branch.
        If bkRegulations.RegulationCollection(bkCurrentRegulation).Type = Regulation.RegulationType.ITA05 Then

            Select Case ComboBox8.SelectedIndex
                Case 0
                    ' ITA05 uses its own description keys (Msg054 to Msg058), while ITA08 and
                    ' ITA18 share Msg059 to Msg063.
                    TextBox14.Text = Language.GetFromDictionary("frmModelSettings", "frmModelSettings_Msg054")
                    CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA05).Soil = RegulationITA05.SoilType.A
                Case 1
                    TextBox14.Text = Language.GetFromDictionary("frmModelSettings", "frmModelSettings_Msg055")
                    CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA05).Soil = RegulationITA05.SoilType.B
                Case 2
                    TextBox14.Text = Language.GetFromDictionary("frmModelSettings", "frmModelSettings_Msg056")
                    CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA05).Soil = RegulationITA05.SoilType.C
                Case 3
                    TextBox14.Text = Language.GetFromDictionary("frmModelSettings", "frmModelSettings_Msg057")
                    CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA05).Soil = RegulationITA05.SoilType.D
                Case 4
                    TextBox14.Text = Language.GetFromDictionary("frmModelSettings", "frmModelSettings_Msg058")
                    CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA05).Soil = RegulationITA05.SoilType.E
            End Select

            ' For ITA05, a soil change is followed by SetDesignSpectrumData on the regulation.
            CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA05).SetDesignSpectrumData()
        ElseIf bkRegulations.RegulationCollection(bkCurrentRegulation).Type = Regulation.RegulationType.ITA08 Then

            Select Case ComboBox8.SelectedIndex
                Case 0
                    TextBox14.Text = Language.GetFromDictionary("frmModelSettings", "frmModelSettings_Msg059")
                    CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA08).Soil = RegulationITA08.SoilType.A
                Case 1
                    TextBox14.Text = Language.GetFromDictionary("frmModelSettings", "frmModelSettings_Msg060")
                    CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA08).Soil = RegulationITA08.SoilType.B
                Case 2
                    TextBox14.Text = Language.GetFromDictionary("frmModelSettings", "frmModelSettings_Msg061")
                    CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA08).Soil = RegulationITA08.SoilType.C
                Case 3
                    TextBox14.Text = Language.GetFromDictionary("frmModelSettings", "frmModelSettings_Msg062")
                    CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA08).Soil = RegulationITA08.SoilType.D
                Case 4
                    TextBox14.Text = Language.GetFromDictionary("frmModelSettings", "frmModelSettings_Msg063")
                    CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA08).Soil = RegulationITA08.SoilType.E
            End Select

            ' For ITA08 and ITA18, the soil change is followed by UpdateSs and then UpdateCc, in
            ' that order, before the spectrum is rebuilt.
            CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA08).UpdateSs()
            CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA08).UpdateCc()
        ElseIf bkRegulations.RegulationCollection(bkCurrentRegulation).Type = Regulation.RegulationType.ITA18 Then

            Select Case ComboBox8.SelectedIndex
                Case 0
                    TextBox14.Text = Language.GetFromDictionary("frmModelSettings", "frmModelSettings_Msg059")
                    CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA18).Soil = RegulationITA18.SoilType.A
                Case 1
                    TextBox14.Text = Language.GetFromDictionary("frmModelSettings", "frmModelSettings_Msg060")
                    CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA18).Soil = RegulationITA18.SoilType.B
                Case 2
                    TextBox14.Text = Language.GetFromDictionary("frmModelSettings", "frmModelSettings_Msg061")
                    CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA18).Soil = RegulationITA18.SoilType.C
                Case 3
                    TextBox14.Text = Language.GetFromDictionary("frmModelSettings", "frmModelSettings_Msg062")
                    CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA18).Soil = RegulationITA18.SoilType.D
                Case 4
                    TextBox14.Text = Language.GetFromDictionary("frmModelSettings", "frmModelSettings_Msg063")
                    CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA18).Soil = RegulationITA18.SoilType.E
            End Select

            CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA18).UpdateSs()
            CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA18).UpdateCc()
        End If

        'Rebuild the response spectra according to the data specified and saved internally
        If ValidatePanel(True) = True Then
            ' The same validate-then-draw rule as the other handlers: a failed ValidatePanel
            ' clears CGraph1 instead of redrawing.
            Me.PrepareSpectrumGraph(Me.model, Me.bkExistingBuilding)
            CGraph1.ScaleFit()
        Else
            CGraph1.Reset()
        End If
    End Sub


    ''' <summary>
    ''' Routes to the ITA08 or ITA18 topography routine. It returns at once when bkRegulations is
    ''' Nothing, before the collection is indexed.
    ''' </summary>
    Private Sub ComboBox9_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If Me.bkRegulations Is Nothing Then Return

        If bkRegulations.RegulationCollection(bkCurrentRegulation).Type = Regulation.RegulationType.ITA08 Then

            ' Only ITA08 and ITA18 are handled. For other regulation types nothing happens and
            ' Modified is not set.
            ComboBox9SelectIndexChangedNTC2008()

        ElseIf bkRegulations.RegulationCollection(bkCurrentRegulation).Type = Regulation.RegulationType.ITA18 Then

            ComboBox9SelectIndexChangedNTC2017()

        End If
    End Sub

    ''' <summary>
    ''' Reads the topographic category from ComboBox13, sets St and TopographicCondition on the
    ''' ITA08 regulation, and toggles UnitsControl4 and UnitsControl5. It then rebuilds every limit
    ''' state's S values and the spectrum.
    ''' </summary>
    Private Sub ComboBox9SelectIndexChangedNTC2008()
        Modified = True

        ' Holds the St computed for the selected case. The recomputation after the Select writes
        ' it into the regulation.
        Dim topographyST As Single 'factor for topographic condition
        Select Case ComboBox13.SelectedIndex
            Case 0
                TextBox29.Text = Language.GetFromDictionary("frmModelSettings", "frmModelSettings_Msg064")
                'disable Hi-L and L-H
                If UnitsControl4.Enabled Then
                    UnitsControl4.Enabled = False
                    UnitsControl5.Enabled = False
                End If
                ' Case 0 fixes St at 1 and does not read UnitsControl4 or UnitsControl5.
                TextBox28.Text = "1"
                topographyST = 1
                CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA08).St = CSng(TextBox28.Text)
                CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA08).TopographicCondition = RegulationITA08.TopographicConditionType.T1
            Case 1
                TextBox29.Text = Language.GetFromDictionary("frmModelSettings", "frmModelSettings_Msg065")
                'enable Hi-L and L-H
                UnitsControl4.Enabled = True
                UnitsControl5.Enabled = True
                ' St = 1 + 0.2 × (UnitsControl5 / UnitsControl4). Example: 10 and 50 give 1 + 0.2
                ' × 0.2 = 1.04. The division is done in Double, so a zero in UnitsControl4 yields
                ' an infinite or NaN value rather than raising an error.
                topographyST = CSng(1.0 + ((CDbl(UnitsControl5.GetValue(0)) / CDbl(UnitsControl4.GetValue(0))) * 0.2))
                ' When UnitsControl4 reads 0, the text box keeps its previous contents instead of
                ' showing the non-finite ratio.
                If Not UnitsControl4.GetValue(0) = 0 Then
                    TextBox28.Text = Trim(UtilBase.FormatStd((topographyST)))
                End If
                ' This St is provisional. After the Select it is overwritten by topographyST, or
                ' by 1 when UnitsControl4 is 0.
                CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA08).St = CSng(TextBox28.Text)
                CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA08).TopographicCondition = RegulationITA08.TopographicConditionType.T2
            Case 2
                TextBox29.Text = Language.GetFromDictionary("frmModelSettings", "frmModelSettings_Msg066")
                'disable Hi-L and L-H
                If UnitsControl4.Enabled Then
                    UnitsControl4.Enabled = False
                    UnitsControl5.Enabled = False
                End If
                ' Cases 2 and 3 still compute St from UnitsControl4 and UnitsControl5, even though
                ' those controls were just disabled, so their last values are used.
                topographyST = CSng(1.0 + (CDbl(UnitsControl5.GetValue(0)) / CDbl(UnitsControl4.GetValue(0))) * 0.2)
                If Not UnitsControl4.GetValue(0) = 0 Then
                    TextBox28.Text = Trim(UtilBase.FormatStd((topographyST)))
                End If
                CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA08).St = CSng(TextBox28.Text)
                CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA08).TopographicCondition = RegulationITA08.TopographicConditionType.T3
            Case 3
                TextBox29.Text = Language.GetFromDictionary("frmModelSettings", "frmModelSettings_Msg067")
                'disable Hi-L and L-H
                If UnitsControl4.Enabled Then
                    UnitsControl4.Enabled = False
                    UnitsControl5.Enabled = False
                End If
                ' Case 3 uses a factor of 0.4 instead of 0.2. Example: 10 and 50 give 1 + 0.4 ×
                ' 0.2 = 1.08.
                topographyST = CSng(1.0 + (CDbl(UnitsControl5.GetValue(0)) / CDbl(UnitsControl4.GetValue(0))) * 0.4)
                If Not UnitsControl4.GetValue(0) = 0 Then
                    TextBox28.Text = Trim(UtilBase.FormatStd((topographyST)))
                End If
                CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA08).St = CSng(TextBox28.Text)
                CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA08).TopographicCondition = RegulationITA08.TopographicConditionType.T4
        End Select


        'Recalculate St
        If Not UnitsControl4.GetValue(0) = 0 Then
            ' The final St is the computed topographyST whenever UnitsControl4 is non-zero.
            ' Otherwise it falls back to 1, so a non-finite ratio never reaches the regulation.
            CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA08).St = topographyST
        Else
            CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA08).St = 1
        End If

        'Recalculate Ss for every Limit State
        For Each LSD As LimitStateDefinition In CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA08).LimitStateDefinitions
            ' Must run after St is final, since each limit state definition recomputes its S from
            ' the regulation passed in.
            LSD.UpdateS(bkRegulations.RegulationCollection(bkCurrentRegulation))
        Next

        'Rebuild Response Spectra
        If Me.ValidatePanel(True) = True Then
            ' The same validate-then-draw rule: the spectrum is rebuilt only if ValidatePanel
            ' passes, otherwise CGraph1 is reset.
            Me.PrepareSpectrumGraph(Me.model, Me.bkExistingBuilding)
            Me.CGraph1.ScaleFit()
        Else
            Me.CGraph1.Reset()
        End If
    End Sub

End Class
