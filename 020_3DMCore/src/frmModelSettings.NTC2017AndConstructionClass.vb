' Two handlers in the model-settings form copy the user's choice from a combo box into the
' regulation at bkRegulations.RegulationCollection(bkCurrentRegulation). They update the
' description text boxes and the enabled or read-only state of the input controls, and recompute
' the derived regulation values. Each handler sets Modified first. It then works on the current
' regulation object in place, because every DirectCast points at that same entry. It ends by
' redrawing the spectrum graph with PrepareSpectrumGraph(model, bkExistingBuilding) when
' ValidatePanel(True) passes, and otherwise resets the graph.
Imports BaseLyr
Imports BaseLyr.ModUnits
Imports lang3dm.Language
Imports Microsoft.DirectX
Imports slvr

Partial Public Class frmModelSettings
 Inherits ThemeManagementUI.FormBase
#Region "Variables"

    ' Used for undo/rolll back

#End Region
#Region "SpettroNTC14"
#Region "SpettroNTC14modifiche"
#Region "ItaNTC2017"

#Region "183-11"

    ''' <summary>
    ''' Has no Handles clause, so it runs only when called elsewhere in the form. It switches on
    ''' ComboBox13's topographic condition and derives St from the two units controls as 1 + value5
    ''' / value4 * factor. The factor is 0.2 for T2 and T3 and 0.4 for T4; T1 is fixed at 1. For
    ''' example, value5 = 10 and value4 = 50 give 1.04 for T2 or T3 and 1.08 for T4.
    ''' </summary>
    Private Sub ComboBox9SelectIndexChangedNTC2017()
        ' Marks the settings as changed even when the selected condition ends up storing the same
        ' St as before.
        Modified = True
        ' Holds the computed St for the final write after the Select. It keeps its default 0 until
        ' a case assigns it.
        Dim SSupp As Single
        Select Case ComboBox13.SelectedIndex
            Case RegulationITA18.TopographicConditionType.T1
                TextBox29.Text = GetFromDictionary("frmModelSettings", "frmModelSettings_Msg064")
                ' Checks only UnitsControl4 but disables both controls, so the pair is kept
                ' enabled or disabled together.
                If UnitsControl4.Enabled Then
                    UnitsControl4.Enabled = False
                    UnitsControl5.Enabled = False
                End If
                ' T1 needs no ratio, so the text and SSupp are both fixed at 1.
                TextBox28.Text = "1"
                SSupp = 1
                ' Sets St from the text box for now; the block after the Select overwrites it with
                ' SSupp or 1.
                DirectCast(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA18).St = CSng(TextBox28.Text)

                DirectCast(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA18).TopographicCondition = RegulationITA18.TopographicConditionType.T1

            Case RegulationITA18.TopographicConditionType.T2
                TextBox29.Text = GetFromDictionary("frmModelSettings", "frmModelSettings_Msg065")
                ' T2 is the only condition that lets the user edit the two values; T3 and T4 still
                ' read them but lock them.
                UnitsControl4.Enabled = True
                UnitsControl5.Enabled = True
                ' The ratio is computed before the zero check. When UnitsControl4 is 0, only the
                ' text update below is skipped.
                SSupp = 1 + UnitsControl5.GetValue(0) / UnitsControl4.GetValue(0) * 0.2
                ' A zero denominator leaves TextBox28 showing its previous value. The stored St
                ' falls back to 1 further down.
                If UnitsControl4.GetValue(0) <> 0 Then
                    TextBox28.Text = Trim(UtilBase.FormatStd(SSupp))
                End If
                DirectCast(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA18).St = CSng(TextBox28.Text)
                DirectCast(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA18).TopographicCondition = RegulationITA18.TopographicConditionType.T2

            Case RegulationITA18.TopographicConditionType.T3
                TextBox29.Text = GetFromDictionary("frmModelSettings", "frmModelSettings_Msg066")
                If UnitsControl4.Enabled Then
                    UnitsControl4.Enabled = False
                    UnitsControl5.Enabled = False
                End If
                ' Same formula and factor as T2, but the inputs stay locked.
                SSupp = 1 + UnitsControl5.GetValue(0) / UnitsControl4.GetValue(0) * 0.2
                If UnitsControl4.GetValue(0) <> 0 Then
                    TextBox28.Text = Trim(UtilBase.FormatStd(SSupp))
                End If
                DirectCast(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA18).St = CSng(TextBox28.Text)
                DirectCast(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA18).TopographicCondition = RegulationITA18.TopographicConditionType.T3

            Case RegulationITA18.TopographicConditionType.T4
                TextBox29.Text = GetFromDictionary("frmModelSettings", "frmModelSettings_Msg067")
                If UnitsControl4.Enabled Then
                    UnitsControl4.Enabled = False
                    UnitsControl5.Enabled = False
                End If
                ' Doubles the slope compared with T2 and T3; for example, 20 / 40 * 0.4 + 1 gives
                ' 1.2.
                SSupp = 1 + UnitsControl5.GetValue(0) / UnitsControl4.GetValue(0) * 0.4
                If UnitsControl4.GetValue(0) <> 0 Then
                    TextBox28.Text = Trim(UtilBase.FormatStd(SSupp))
                End If
                DirectCast(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA18).St = CSng(TextBox28.Text)
                DirectCast(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA18).TopographicCondition = RegulationITA18.TopographicConditionType.T4

        End Select
        'campo st della norma aggiornato
        If UnitsControl4.GetValue(0) <> 0 Then
            ' This write decides the final St, replacing the value parsed from TextBox28 in each
            ' case.
            DirectCast(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA18).St = SSupp
        Else
            ' With a zero denominator the ratio is not usable, so St becomes 1, the same as T1.
            DirectCast(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA18).St = 1
        End If

        ' Update uls and soff
        For Each item As LimitStateDefinition In DirectCast(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA18).LimitStateDefinitions
            ' Runs after St is final so that each limit state recomputes from the updated
            ' regulation.
            item.UpdateS(bkRegulations.RegulationCollection(bkCurrentRegulation))
        Next

        ' If Current lsd exist in the new regulation, spectrum twice
        If ValidatePanel(True) Then
            ' The spectrum is redrawn only when the whole panel validates; ScaleFit then fits the
            ' axes to the new curve.
            Me.PrepareSpectrumGraph(model, bkExistingBuilding)
            CGraph1.ScaleFit()
        Else
            ' An invalid panel clears the graph instead of showing a spectrum built from
            ' inconsistent input.
            CGraph1.Reset()
        End If

    End Sub

#End Region

    
#End Region
#End Region
#End Region

    ''' <summary>
    ''' Applies the construction or importance class from ComboBox10 to the current regulation, with
    ''' one branch each for ITA05, ITA03 and EU. For ITA05 it also rewrites each limit state's P, Tr
    ''' and ag and the Vn value. Other regulation types skip straight to the graph refresh at the
    ''' end.
    ''' </summary>
    Private Sub ComboBox10_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox10.SelectedIndexChanged
        Dim i As Integer
        Modified = True
        ' Passed to SetReadOnly only in the EU branch. It stays True, keeping UnitsControl1
        ' read-only, unless class V is chosen.
        Dim suspend As Boolean = True
        ' Locks TextBox19 on every call; only EU class V unlocks it again further down.
        TextBox19.ReadOnly = True
        ' if ITA05
        If bkRegulations.RegulationCollection(bkCurrentRegulation).Type = Regulation.RegulationType.ITA05 Then
            Select Case ComboBox10.SelectedIndex
                Case RegulationITA05.ConstructionType.StruttureProvvisorie
                    ' Each ITA05 class follows the same pattern: set Construction and Importance,
                    ' reset P and Tr on every limit state, then configure UnitsControl1 and the
                    ' texts.
                    DirectCast(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA05).Construction = RegulationITA05.ConstructionType.StruttureProvvisorie
                    DirectCast(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA05).Importance = 1.0F

                    ' update perc e tr
                    For i = 0 To DirectCast(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA05).LimitStateDefinitions.Count - 1
                        ' Only the limit state named exactly "SLD" gets P = 50 and Tr = 100; every
                        ' other limit state gets P = 10 and Tr = 500.
                        If DirectCast(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA05).LimitStateDefinitions.LimitStateDefinitionCollection(i).Name = "SLD" Then
                            DirectCast(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA05).LimitStateDefinitions.LimitStateDefinitionCollection(i).P = 50
                            DirectCast(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA05).LimitStateDefinitions.LimitStateDefinitionCollection(i).Tr = 100
                        Else
                            DirectCast(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA05).LimitStateDefinitions.LimitStateDefinitionCollection(i).P = 10
                            DirectCast(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA05).LimitStateDefinitions.LimitStateDefinitionCollection(i).Tr = 500
                        End If

                    Next i
                    ' Temporary structures show a fixed value of 10 in a read-only control with no
                    ' validation.
                    UnitsControl1.PreparePure(model, UnitsControl.ValidationType.None, 0, 1, "", GetFromDictionary("frmModelSettings", "frmModelSettings_Msg068"), Nothing, Nothing, Nothing, Nothing, False)
                    UnitsControl1.SetReadOnly(True, False)

                    UnitsControl1.Assign(10, True, 4)
                    TextBox19.Text = GetFromDictionary("frmModelSettings", "frmModelSettings_Msg069")
                    Label48.Hide()

                Case RegulationITA05.ConstructionType.ComponentiSostituibili
                    DirectCast(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA05).Construction = RegulationITA05.ConstructionType.ComponentiSostituibili
                    DirectCast(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA05).Importance = 1.0F

                    ' update perc e tr
                    For i = 0 To DirectCast(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA05).LimitStateDefinitions.Count - 1
                        If DirectCast(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA05).LimitStateDefinitions.LimitStateDefinitionCollection(i).Name = "SLD" Then
                            DirectCast(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA05).LimitStateDefinitions.LimitStateDefinitionCollection(i).P = 50
                            DirectCast(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA05).LimitStateDefinitions.LimitStateDefinitionCollection(i).Tr = 100
                        Else
                            DirectCast(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA05).LimitStateDefinitions.LimitStateDefinitionCollection(i).P = 10
                            DirectCast(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA05).LimitStateDefinitions.LimitStateDefinitionCollection(i).Tr = 500
                        End If

                    Next i
                    ' Replaceable components start at 10 but stay editable, with validation that
                    ' rejects values below 10.
                    UnitsControl1.PreparePure(model, UnitsControl.ValidationType.LargerOrEqual, 10, 1, "", GetFromDictionary("frmModelSettings", "frmModelSettings_Msg070"), Nothing, Nothing, Nothing, Nothing, False)
                    UnitsControl1.SetReadOnly(False, False)

                    UnitsControl1.Assign(10, True, 4)
                    TextBox19.Text = GetFromDictionary("frmModelSettings", "frmModelSettings_Msg071")
                    Label48.Show()
                    Label48.Text = GetFromDictionary("frmModelSettings", "frmModelSettings_Msg072")

                Case RegulationITA05.ConstructionType.Classe1
                    DirectCast(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA05).Construction = RegulationITA05.ConstructionType.Classe1
                    DirectCast(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA05).Importance = 1.0F


                    ' update perc e tr
                    For i = 0 To DirectCast(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA05).LimitStateDefinitions.Count - 1
                        If DirectCast(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA05).LimitStateDefinitions.LimitStateDefinitionCollection(i).Name = "SLD" Then
                            DirectCast(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA05).LimitStateDefinitions.LimitStateDefinitionCollection(i).P = 50
                            DirectCast(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA05).LimitStateDefinitions.LimitStateDefinitionCollection(i).Tr = 100
                        Else
                            DirectCast(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA05).LimitStateDefinitions.LimitStateDefinitionCollection(i).P = 10
                            DirectCast(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA05).LimitStateDefinitions.LimitStateDefinitionCollection(i).Tr = 500
                        End If

                    Next i
                    ' Class 1 shows a fixed 50 in a read-only control.
                    UnitsControl1.PreparePure(model, UnitsControl.ValidationType.None, 0, 1, "", GetFromDictionary("frmModelSettings", "frmModelSettings_Msg073"), Nothing, Nothing, Nothing, Nothing, False)
                    UnitsControl1.SetReadOnly(True, False)

                    UnitsControl1.Assign(50, True, 4)

                    TextBox19.Text = GetFromDictionary("frmModelSettings", "frmModelSettings_Msg074")
                    Label48.Hide()

                Case RegulationITA05.ConstructionType.Classe2
                    DirectCast(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA05).Construction = RegulationITA05.ConstructionType.Classe2
                    ' Class 2 is the only ITA05 class with Importance 1.4. It is also the only one
                    ' whose limit states get the stricter P and Tr pairs: 30/166 for SLD and
                    ' 5/1000 for the others.
                    DirectCast(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA05).Importance = 1.4F

                    ' update perc e tr
                    For i = 0 To DirectCast(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA05).LimitStateDefinitions.Count - 1
                        If DirectCast(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA05).LimitStateDefinitions.LimitStateDefinitionCollection(i).Name = "SLD" Then
                            DirectCast(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA05).LimitStateDefinitions.LimitStateDefinitionCollection(i).P = 30
                            DirectCast(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA05).LimitStateDefinitions.LimitStateDefinitionCollection(i).Tr = 166
                        Else
                            DirectCast(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA05).LimitStateDefinitions.LimitStateDefinitionCollection(i).P = 5
                            DirectCast(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA05).LimitStateDefinitions.LimitStateDefinitionCollection(i).Tr = 1000
                        End If

                    Next i

                    ' Editable with a lower bound of 100, matching the default assigned just
                    ' below.
                    UnitsControl1.PreparePure(model, UnitsControl.ValidationType.LargerOrEqual, 100, 1, "", GetFromDictionary("frmModelSettings", "frmModelSettings_Msg075"), Nothing, Nothing, Nothing, Nothing, False)
                    UnitsControl1.SetReadOnly(False, False)

                    UnitsControl1.Assign(100, True, 4)
                    Label48.Show()
                    Label48.Text = GetFromDictionary("frmModelSettings", "frmModelSettings_Msg076")

                    TextBox19.Text = GetFromDictionary("frmModelSettings", "frmModelSettings_Msg077")

            End Select

            ' Vn is read back from the control after the class branch assigned it, so it picks up
            ' the default or the user's edit. For example, Class 1 gives 50. Val and CInt turn the
            ' control value into an integer.
            DirectCast(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA05).Vn = CInt(Val(UnitsControl1.GetValue(0)))

            ' Prepare the Kh
            Dim agone As Single
            Select Case DirectCast(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA05).Zone

                Case RegulationITA05.ZoneType.I
                    agone = 0.35

                Case RegulationITA05.ZoneType.II
                    agone = 0.25

                Case RegulationITA05.ZoneType.III
                    agone = 0.15

                Case RegulationITA05.ZoneType.IV
                    agone = 0.05

            End Select

            For i = 0 To DirectCast(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA05).LimitStateDefinitions.Count - 1
                If DirectCast(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA05).LimitStateDefinitions.LimitStateDefinitionCollection(i).Name = "SLD" Then
                    ' The SLD limit state uses the value divided by 2.5. For example, Class 2 in
                    ' zone II gives 1.4 * 0.25 = 0.35 for the other limit states and 0.35 / 2.5 =
                    ' 0.14 for SLD.
                    DirectCast(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA05).LimitStateDefinitions.LimitStateDefinitionCollection(i).ag = CSng(DirectCast(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA05).Importance * agone / 2.5)
                Else
                    DirectCast(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA05).LimitStateDefinitions.LimitStateDefinitionCollection(i).ag = DirectCast(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA05).Importance * agone
                End If
            Next i

        ElseIf bkRegulations.RegulationCollection(bkCurrentRegulation).Type = Regulation.RegulationType.ITA03 Then

            Select Case ComboBox10.SelectedIndex
                Case RegulationITA03.ConstructionType.None
                    ' Leaves the handler at once, so for this choice neither UnitsControl1 nor the
                    ' spectrum graph is refreshed.
                    Exit Sub

                Case RegulationITA03.ConstructionType.StruttureProvvisorie
                    TextBox19.Text = GetFromDictionary("frmModelSettings", "frmModelSettings_Msg078")
                    DirectCast(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA03).ImportanceFactor = RegulationITA03.ImportanceFactorType.I
                    DirectCast(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA03).Importance = 1.4F
                    ' The first two ITA03 choices re-enable ComboBox13; only the third disables
                    ' it.
                    ComboBox13.Enabled = True

                Case RegulationITA03.ConstructionType.ComponentiSostituibili
                    TextBox19.Text = GetFromDictionary("frmModelSettings", "frmModelSettings_Msg079")

                    DirectCast(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA03).ImportanceFactor = RegulationITA03.ImportanceFactorType.II
                    DirectCast(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA03).Importance = 1.2F
                    ComboBox13.Enabled = True

                Case RegulationITA03.ConstructionType.OpereSicurezza
                    TextBox19.Text = GetFromDictionary("frmModelSettings", "frmModelSettings_Msg080")
                    DirectCast(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA03).ImportanceFactor = RegulationITA03.ImportanceFactorType.III
                    ' Only this ITA03 choice resets the limit states' P and Tr, using the same SLD
                    ' and non-SLD values as the ITA05 classes with Importance 1.0.
                    DirectCast(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA03).Importance = 1.0F

                    ' update perc e tr
                    For i = 0 To DirectCast(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA03).LimitStateDefinitions.Count - 1
                        If DirectCast(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA03).LimitStateDefinitions.LimitStateDefinitionCollection(i).Name = "SLD" Then
                            DirectCast(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA03).LimitStateDefinitions.LimitStateDefinitionCollection(i).P = 50
                            DirectCast(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA03).LimitStateDefinitions.LimitStateDefinitionCollection(i).Tr = 100
                        Else
                            DirectCast(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA03).LimitStateDefinitions.LimitStateDefinitionCollection(i).P = 10
                            DirectCast(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA03).LimitStateDefinitions.LimitStateDefinitionCollection(i).Tr = 500
                        End If

                    Next i

                    ' Disables ComboBox13 and forces it back to its first entry.
                    ComboBox13.Enabled = False
                    ComboBox13.SelectedIndex = 0

            End Select

            ' Every ITA03 choice that gets this far shows the Importance it just stored in a
            ' read-only UnitsControl1.
            UnitsControl1.PreparePure(model, UnitsControl.ValidationType.None, 0, 1, "", "", Nothing, Nothing, Nothing, Nothing, False)
            UnitsControl1.SetReadOnly(True, False)
            UnitsControl1.Assign(DirectCast(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA03).Importance, True, 4)

        ElseIf bkRegulations.RegulationCollection(bkCurrentRegulation).Type = Regulation.RegulationType.EU Then
            ' EU1996 refers to the same regulation object as the DirectCast expressions in the
            ' cases below, so writes through either form change the same entry.
            Dim EU1996 As RegulationEU = bkRegulations.RegulationCollection(bkCurrentRegulation)
            Select Case ComboBox10.SelectedIndex
                ' No class chosen (-1) changes nothing on the regulation; the NAD call and the
                ' graph refresh still run.
                Case -1

                Case RegulationEU.ImportanceFactorType.I
                    TextBox19.Text = GetFromDictionary("frmModelSettings", "frmModelSettings_Msg081")
                    EU1996.ImportanceFactor = RegulationEU.ImportanceFactorType.I

                Case RegulationEU.ImportanceFactorType.II
                    TextBox19.Text = GetFromDictionary("frmModelSettings", "frmModelSettings_Msg082")
                    DirectCast(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationEU).ImportanceFactor = RegulationEU.ImportanceFactorType.II

                Case RegulationEU.ImportanceFactorType.III
                    TextBox19.Text = GetFromDictionary("frmModelSettings", "frmModelSettings_Msg083")
                    DirectCast(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationEU).ImportanceFactor = RegulationEU.ImportanceFactorType.III

                Case RegulationEU.ImportanceFactorType.IV
                    TextBox19.Text = GetFromDictionary("frmModelSettings", "frmModelSettings_Msg084")
                    DirectCast(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationEU).ImportanceFactor = RegulationEU.ImportanceFactorType.IV

                Case RegulationEU.ImportanceFactorType.V
                    TextBox19.Text = GetFromDictionary("frmModelSettings", "frmModelSettings_Msg085")
                    ' Only class V makes TextBox19 editable. It is set back to read-only at the
                    ' start of this handler.
                    TextBox19.ReadOnly = False
                    DirectCast(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationEU).ImportanceFactor = RegulationEU.ImportanceFactorType.V
                    ' Lets UnitsControl1 become editable in the SetReadOnly call below; every
                    ' other class leaves it read-only.
                    suspend = False
            End Select
            ' Runs after ImportanceFactor has been set, so NAD works from the class just chosen
            ' and is handed UnitsControl1 as well. It also runs when no class is selected.
            EU1996.NAD.SetImportanceFactor(EU1996, UnitsControl1)

            Me.UnitsControl1.PreparePure(model, UnitsControl.ValidationType.None, 0, 1, "", "", Nothing, Nothing, Nothing, Nothing, False)
            ' The flag is set only for the SetReadOnly call and cleared right after, so any code
            ' that checks it sees it set only while the control's read-only state changes.
            SuspendCoordinateEvents = True
            UnitsControl1.SetReadOnly(suspend, False)
            SuspendCoordinateEvents = False
        End If
        ' Common to all regulation types except the ITA03 None exit: the graph is redrawn after
        ' validation or cleared if validation fails.
        If ValidatePanel(True) Then
            Me.PrepareSpectrumGraph(model, bkExistingBuilding)
            CGraph1.ScaleFit()
        Else
            CGraph1.Reset()
        End If

    End Sub


End Class
