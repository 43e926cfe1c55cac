' Handles edits in the model settings dialog. Each control event sets Modified, writes the value
' into working state, recomputes any dependent values and redraws the spectrum graph CGraph1 when
' ValidatePanel passes. The working state is the bk-prefixed fields plus the regulation that
' bkCurrentRegulation selects inside bkRegulations. None of it reaches model until Accept runs:
' Accept validates, merges bkRegulations into model.Regulations through each regulation's Copy
' link, copies the bk fields across and closes the form. The toolbar accept button first checks
' the enabled limit states and, for a blocked model, asks for confirmation and clears the risk
' factor arrays before calling Accept.
Partial Public Class frmModelSettings
    Inherits ThemeManagementUI.FormBase

    Private Sub UnitsControl2_ValueChanged() Handles UnitsControl2.ValueChanged

        ' Modified is set before validation, so even an invalid entry makes the FormClosing
        ' handler ask before discarding.
        Modified = True

        ' On invalid input the regulation is left untouched and the graph is cleared (the Else
        ' branch at the end of this method).
        If UnitsControl2.IsValid() Then
            ' RegulationCollection is indexed with bkCurrentRegulation, the same value that is
            ' compared against RegulationType elsewhere in this form. Only the ITA08 and ITA18
            ' branches do any work here.
            If bkRegulations.RegulationCollection(bkCurrentRegulation).Type = Regulation.RegulationType.ITA08 Then

                ' Val reads the leading number of the text and gives 0 for non-numeric text; CInt
                ' then rounds to an integer (banker's rounding, so 50.5 becomes 50).
                CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA08).Vn = CInt(Val(UnitsControl2.GetValue(0)))
                ' Vr is the product Vn * Cu, for example Vn 50 and Cu 1.5 give Vr 75.
                CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA08).Vr = CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA08).Vn * CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA08).Cu

                ' For ITA08, Vr is floored at 35: Vn 30 with Cu 1 gives 30, which is raised to 35.
                If CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA08).Vr < 35 Then
                    CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA08).Vr = 35
                End If

                ' The computed Vr is echoed read-only in TextBox15 with a localized suffix
                ' appended.
                TextBox15.Text = Trim(BaseLyr.UtilBase.FormatStd(CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA08).Vr)) & lang3dm.Language.GetFromDictionary("frmModelSettings","frmModelSettings_Msg117")

                ' Every limit state's Tr is rebuilt from the new Vr, so Vr must be final
                ' (including the floor) before this loop.
                For i As Integer = 0 To DirectCast(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA08).LimitStateDefinitions.Count - 1
                    ' Tr = -Vr / ln(1 - P/100). Example: Vr 50 and P 10 give ln(0.9) = -0.10536,
                    ' so Tr is about 474.6. P of 100 would make the logarithm argument zero.
                    DirectCast(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA08).LimitStateDefinitions.LimitStateDefinitionCollection(i).Tr = -DirectCast(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA08).Vr / Math.Log(1 - DirectCast(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA08).LimitStateDefinitions.LimitStateDefinitionCollection(i).P / 100)
                Next
                ' The graph is redrawn and fitted only when the whole panel validates silently;
                ' otherwise it is cleared rather than drawn from partial data.
                If ValidatePanel(True) Then
                    PrepareSpectrumGraph(model, bkExistingBuilding)
                    CGraph1.ScaleFit()
                Else
                    CGraph1.Reset()
                End If
            ElseIf bkRegulations.RegulationCollection(bkCurrentRegulation).Type = Regulation.RegulationType.EU Then
            ElseIf bkRegulations.RegulationCollection(bkCurrentRegulation).Type = Regulation.RegulationType.ITA18 Then

                ' ITA18 derives Vr the same way but applies no floor in this handler.
                CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA18).Vn = CInt(Val(UnitsControl2.GetValue(0)))
                CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA18).Vr = CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA18).Vn * CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA18).Cu

                TextBox15.Text = Trim(BaseLyr.UtilBase.FormatStd(CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA18).Vr)) & lang3dm.Language.GetFromDictionary("frmModelSettings","frmModelSettings_Msg117")
                ' For ITA18, Tr is recomputed by the regulation's own UpdateTr for each limit
                ' state instead of by the inline formula used for ITA08.
                For i As Integer = 0 To DirectCast(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA18).LimitStateDefinitions.Count - 1
                    DirectCast(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA18).UpdateTr(DirectCast(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA18).LimitStateDefinitions.LimitStateDefinitionCollection(i))
                Next
                If ValidatePanel(True) Then
                    PrepareSpectrumGraph(model, bkExistingBuilding)
                    CGraph1.ScaleFit()
                Else
                    CGraph1.Reset()
                End If
            ElseIf bkRegulations.RegulationCollection(bkCurrentRegulation).Type = Regulation.RegulationType.ITA05 Then
            ElseIf bkRegulations.RegulationCollection(bkCurrentRegulation).Type = Regulation.RegulationType.ITA03 Then
            ElseIf bkRegulations.RegulationCollection(bkCurrentRegulation).Type = Regulation.RegulationType.baseclass Then
            End If
        Else
            CGraph1.Reset()
        End If

    End Sub

    Private Sub UnitsControl1_QueryAccessibilityHelp(ByVal sender As Object, ByVal e As System.Windows.Forms.QueryAccessibilityHelpEventArgs) Handles UnitsControl1.QueryAccessibilityHelp

    End Sub

    ''' <summary>
    ''' The value from UnitsControl1 is routed by regulation type: for ITA05 it becomes Vn, for EU
    ''' it becomes Importance, and for other types it is ignored. This handler does not redraw the
    ''' graph.
    ''' </summary>
    Private Sub UnitsControl1_ValueChanged() Handles UnitsControl1.ValueChanged

        Modified = True

        If bkRegulations.RegulationCollection(bkCurrentRegulation).Type() = Regulation.RegulationType.ITA05 Then
            If UnitsControl1.IsValid() Then
                ' The rounding is as for UnitsControl2: Val, then CInt.
                CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA05).Vn = CInt(Val(UnitsControl1.GetValue(0)))
            End If
        ElseIf bkRegulations.RegulationCollection(bkCurrentRegulation).Type() = Regulation.RegulationType.EU Then
            ' While SuspendCoordinateEvents is set, the EU Importance is not written, although
            ' Modified has already been set.
            If Not SuspendCoordinateEvents Then
                If UnitsControl1.IsValid() Then
                    CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationEU).Importance = CSng(Val(UnitsControl1.GetValue(0)))
                End If
            End If
        End If


    End Sub

    ''' <summary>
    ''' The value from UnitsControl4 is stored as H on the ITA08, ITA18 or EU regulation and the
    ''' topographic condition is then updated. baseclass only updates the topography, and ITA05 and
    ''' ITA03 store nothing.
    ''' </summary>
    Private Sub UnitsControl4_ValueChanged() Handles UnitsControl4.ValueChanged

        Modified = True

        If bkRegulations.RegulationCollection(bkCurrentRegulation).Type() = Regulation.RegulationType.baseclass Then
            UpdateTopographicCondition()
        ElseIf bkRegulations.RegulationCollection(bkCurrentRegulation).Type() = Regulation.RegulationType.ITA08 Then

            CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA08).H = UnitsControl4.GetValue(0)
            UpdateTopographicCondition()
        ElseIf bkRegulations.RegulationCollection(bkCurrentRegulation).Type() = Regulation.RegulationType.ITA18 Then

            CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA18).H = UnitsControl4.GetValue(0)
            UpdateTopographicCondition()
        ElseIf bkRegulations.RegulationCollection(bkCurrentRegulation).Type() = Regulation.RegulationType.EU Then

            CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationEU).H = UnitsControl4.GetValue(0)
            UpdateTopographicCondition()
        ElseIf bkRegulations.RegulationCollection(bkCurrentRegulation).Type() = Regulation.RegulationType.ITA05 Then
        ElseIf bkRegulations.RegulationCollection(bkCurrentRegulation).Type() = Regulation.RegulationType.ITA03 Then
        End If

        ' Unlike UnitsControl2 and UnitsControl6, this redraw does not depend on the control's own
        ' IsValid. It relies entirely on ValidatePanel.
        If ValidatePanel(True) Then
            PrepareSpectrumGraph(model, bkExistingBuilding)
            CGraph1.ScaleFit()
        Else
            CGraph1.Reset()
        End If

        ' The layout of SplitContainer10 is adjusted only while the control is enabled. When
        ' UnitsControl4 and UnitsControl5 are both valid, Panel2 is collapsed; otherwise Panel1 is
        ' collapsed. The same block appears in the UnitsControl5 handler, so both controls give
        ' the same layout.
        If UnitsControl4.Enabled Then
            If UnitsControl4.IsValid() And UnitsControl5.IsValid() Then
                SplitContainer10.Panel2Collapsed = True
                Me.Refresh()
            Else
                SplitContainer10.Panel1Collapsed = True
            End If
        End If

    End Sub

    ''' <summary>
    ''' This is the counterpart of the UnitsControl4 handler: the value goes to H_opera instead of
    ''' H, with the same per-type routing, redraw and layout logic.
    ''' </summary>
    Private Sub UnitsControl5_ValueChanged() Handles UnitsControl5.ValueChanged

        Modified = True

        If bkRegulations.RegulationCollection(bkCurrentRegulation).Type() = Regulation.RegulationType.baseclass Then
            UpdateTopographicCondition()
        ElseIf bkRegulations.RegulationCollection(bkCurrentRegulation).Type() = Regulation.RegulationType.ITA08 Then

            CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA08).H_opera = UnitsControl5.GetValue(0)
            UpdateTopographicCondition()
        ElseIf bkRegulations.RegulationCollection(bkCurrentRegulation).Type() = Regulation.RegulationType.ITA18 Then

            CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA18).H_opera = UnitsControl5.GetValue(0)
            UpdateTopographicCondition()
        ElseIf bkRegulations.RegulationCollection(bkCurrentRegulation).Type() = Regulation.RegulationType.EU Then

            CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationEU).H_opera = UnitsControl5.GetValue(0)
            UpdateTopographicCondition()
        ElseIf bkRegulations.RegulationCollection(bkCurrentRegulation).Type() = Regulation.RegulationType.ITA05 Then
        ElseIf bkRegulations.RegulationCollection(bkCurrentRegulation).Type() = Regulation.RegulationType.ITA03 Then
        End If

        If ValidatePanel(True) Then
            PrepareSpectrumGraph(model, bkExistingBuilding)
            CGraph1.ScaleFit()
        Else
            CGraph1.Reset()
        End If

        If UnitsControl5.Enabled Then
            If UnitsControl4.IsValid() And UnitsControl5.IsValid() Then
                SplitContainer10.Panel2Collapsed = True
                Me.Refresh()
            Else
                SplitContainer10.Panel1Collapsed = True
            End If
        End If

    End Sub

    ''' <summary>
    ''' The value from UnitsControl6 is stored as csi on whichever regulation type is current.
    ''' Updateeta is then called so that eta is derived from the new csi before it is shown in
    ''' TextBox35.
    ''' </summary>
    Private Sub UnitsControl6_ValueChanged() Handles UnitsControl6.ValueChanged

        Modified = True

        If UnitsControl6.IsValid() Then
            Select Case bkRegulations.RegulationCollection(bkCurrentRegulation).Type
                Case Regulation.RegulationType.ITA03
                    CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA03).csi = UnitsControl6.GetValue(0)
                    CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA03).Updateeta()
                    ' eta is formatted by FormatStd with the extra argument 3.
                    TextBox35.Text = BaseLyr.UtilBase.FormatStd(CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA03).eta, 3)
                Case Regulation.RegulationType.ITA05
                    CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA05).csi = UnitsControl6.GetValue(0)
                    CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA05).Updateeta()
                    TextBox35.Text = BaseLyr.UtilBase.FormatStd(CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA05).eta, 3)
                Case Regulation.RegulationType.ITA08
                    CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA08).csi = UnitsControl6.GetValue(0)
                    CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA08).Updateeta()
                    TextBox35.Text = BaseLyr.UtilBase.FormatStd(CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA08).eta, 3)
                Case Regulation.RegulationType.ITA18
                    CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA18).csi = UnitsControl6.GetValue(0)
                    CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA18).Updateeta()
                    TextBox35.Text = BaseLyr.UtilBase.FormatStd(CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA18).eta, 3)
                Case Regulation.RegulationType.EU
                    CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationEU).csi = UnitsControl6.GetValue(0)
                    CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationEU).Updateeta()
                    TextBox35.Text = BaseLyr.UtilBase.FormatStd(CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationEU).eta, 3)
            End Select

            ' The graph is redrawn whenever this control is valid, without first calling
            ' ValidatePanel.
            PrepareSpectrumGraph(model, bkExistingBuilding)
            CGraph1.ScaleFit()
        Else
            CGraph1.Reset()
        End If

    End Sub

    ''' <summary>
    ''' Location text goes only to bkLocation; Accept copies it into model.Location.
    ''' </summary>
    Private Sub tbLocalita_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbLocalita.TextChanged

        Modified = True

        bkLocation = tbLocalita.Text

    End Sub

    ''' <summary>
    ''' Address text goes only to bkAddress; Accept copies it into model.Address.
    ''' </summary>
    Private Sub tbIndirizzo_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbIndirizzo.TextChanged

        Modified = True

        bkAddress = tbIndirizzo.Text

    End Sub

    ''' <summary>
    ''' Validates the whole form. Callers pass Silent = True for background checks before redrawing
    ''' the graph, and Accept passes False so the user sees the messages.
    ''' </summary>
    Public Function ValidatePanel(ByVal Silent As Boolean) As Boolean

        'nel caso in cui si esce dall'applicazione (senza modificare) non proseguo nei controlli
        If Me Is Nothing Then Return True

        ' Inside this function the local Val hides the Val conversion function used elsewhere in
        ' this form.
        Dim Val As Integer = 0
        Dim Msg As String = ""

        ' Only the form's direct child controls are enumerated here. The panel counts as valid
        ' only if Val is still 0 after every validate_control call, and Msg carries the text for
        ' ShowValidationMessage.
        For Each ctrl As Control In MyBase.Controls
            validate_control(ctrl, Val, Msg)
        Next

        If Not Silent Then ShowValidationMessage(Val, Msg)

        If Val = 0 Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' The accept toolbar button runs up to three gates before Accept: a limit-state consistency
    ''' check (only while limit states are not locked), a confirmation for blocked models, and the
    ''' reset of the risk factor arrays.
    ''' </summary>
    Private Sub ToolStripButton6_Click(sender As Object, e As EventArgs) Handles ToolStripButton6.Click

        'Controllo che esista lo spettro elastico SLV o in alternativa che le CSS utilizzino dati da RLS
        If bkLimitStatesLocked = False Then
            Dim RegSpectrumSLV As Boolean = False
            Dim SLVINCSSNAME As String = ""

            'Verifica se ci sia lo spettro SLV

            'cerco se c'è SLV      
            For Each lsd As LimitStateDefinition In LSC
                ' RegSpectrumSLV becomes True if any enabled limit state returns True from
                ' UseSpectrumData(baseclass).
                If lsd.Enabled = True Then
                    If lsd.UseSpectrumData(Regulation.RegulationType.baseclass) = True Then
                        RegSpectrumSLV = True
                    End If
                End If
            Next

            ' A second pass collects the names of enabled limit states that return False, each
            ' followed by ", ". For example, A, B and C give "A, B, C, ".
            For Each lsd As LimitStateDefinition In LSC
                If lsd.Enabled = True Then
                    If lsd.UseSpectrumData(Regulation.RegulationType.baseclass) = False Then
                        SLVINCSSNAME &= lsd.Name & ", "
                    End If
                End If
            Next

            ' Saving is blocked only when the two kinds are mixed: at least one enabled state uses
            ' spectrum data and at least one does not.
            If RegSpectrumSLV = True And SLVINCSSNAME <> "" Then

                Dim ind As Integer
                ' Remove(ind) cuts from the last comma to the end, dropping the trailing ", ": "A,
                ' B, C, " becomes "A, B, C".
                ind = SLVINCSSNAME.LastIndexOf(",")
                SLVINCSSNAME = SLVINCSSNAME.Remove(ind)

                ' The remaining last ", " is replaced by " e ", so "A, B, C" becomes "A, B e C". A
                ' single name such as "A" has no comma left, so LastIndexOf returns -1 and the
                ' text stays unchanged.
                ind = SLVINCSSNAME.LastIndexOf(",")
                If ind > 0 Then
                    SLVINCSSNAME = SLVINCSSNAME.Remove(ind, 2)
                    SLVINCSSNAME = SLVINCSSNAME.Insert(ind, " e ")
                End If

                Dim msg1 As String = ""
                ' The joined name list appears twice in the warning, between three localized
                ' fragments.
                msg1 = lang3dm.Language.GetFromDictionary("frmModelSettings","RSL_Warning1") & SLVINCSSNAME & lang3dm.Language.GetFromDictionary("frmModelSettings","RSL_Warning2") & SLVINCSSNAME & lang3dm.Language.GetFromDictionary("frmModelSettings","RSL_Warning3")
                ThemeManagementUI.ShowMessage.ShowMsg(msg1, MsgBoxStyle.OkOnly, "3DMacro", False, False, -1)
                ' Leaving here skips Accept entirely, so the form stays open with nothing applied.
                Exit Sub

            End If
        End If

        ' For a blocked model the user must confirm first, and answering No leaves the form open
        ' with nothing applied.
        If model.BlockLevel <> Model.BlockLevels.None Then
            If ThemeManagementUI.ShowMessage.ShowMsg(lang3dm.Language.GetFromDictionary("frmModelSettings","Save_Warning"), MsgBoxStyle.Exclamation Or MsgBoxStyle.YesNo, "3DMacro", False, False, -1) = MsgBoxResult.No Then Exit Sub

            ' Both risk factor arrays are replaced by fresh zeroed 51 x 11 arrays (upper bounds 50
            ' and 10). This also happens without a prompt when the software is Sirio.
            model.RiskFactorPGA = New Single(50, 10) {}
            model.RiskFactorTret = New Single(50, 10) {}
        ElseIf model.Software = BaseLyr.BaseMain.SoftwareEnum.Sirio Then
            model.RiskFactorPGA = New Single(50, 10) {}
            model.RiskFactorTret = New Single(50, 10) {}
        End If

        Accept()

    End Sub

    ''' <summary>
    ''' Applies the working state to model, and only when ValidatePanel(False) passes. On failure
    ''' the validation messages are shown and the form stays open.
    ''' </summary>
    Public Sub Accept()

        If ValidatePanel(False) Then

            'ricopio tutto il contenuto nel model
            Dim reg As Regulation
            ' The loop runs backwards so that RemoveAt(i) does not shift indices that are still to
            ' be visited.
            For i As Integer = model.Regulations.Count - 1 To 0 Step -1
                reg = model.Regulations.RegulationCollection(i)
                ' A model regulation with a Copy is overwritten from that Copy, using the CopyFrom
                ' of its concrete type. A regulation without a Copy is removed from the model.
                If Not reg.Copy Is Nothing Then
                    Select Case reg.Copy.Type
                        Case Regulation.RegulationType.ITA03
                            CType(reg, RegulationITA03).CopyFrom(reg.Copy)
                        Case Regulation.RegulationType.ITA05
                            CType(reg, RegulationITA05).CopyFrom(reg.Copy)
                        Case Regulation.RegulationType.ITA08
                            CType(reg, RegulationITA08).CopyFrom(reg.Copy)
                        Case Regulation.RegulationType.ITA18
                            CType(reg, RegulationITA18).CopyFrom(reg.Copy)
                        Case Regulation.RegulationType.EU
                            CType(reg, RegulationEU).CopyFrom(reg.Copy)
                        Case Else
                            reg.CopyFrom(reg.Copy)
                    End Select
                    ' Processed marks the Copy as already merged, so the next loop does not add it
                    ' a second time.
                    reg.Copy.Processed = True
                Else
                    model.Regulations.RemoveAt(i)
                End If
            Next
            ' Any bkRegulations entry not marked Processed has no counterpart in the model and is
            ' added as a new regulation.
            For Each newreg As Regulation In bkRegulations
                If Not newreg.Processed Then
                    model.Regulations.Add(newreg)
                End If
            Next

            ' Every behaviour other than Rect3D is forced to InPlane.
            If model.Behaviour <> Model.BehaviourType.Rect3D Then
                model.Behaviour = Model.BehaviourType.InPlane
            End If

            model.LimitStatesLocked = bkLimitStatesLocked

            model.Location = bkLocation
            model.Address = bkAddress
            model.LocationData = New LocationData(bkLocationData)
            model.Author = bkAuthor
            model.Company = bkCompany
            model.Comment = bkComment
            model.ExistingBuilding = bkExistingBuilding
            model.BuildingStructure = bkBuildingStructure
            model.BuildingPositioning = bkBuildingPositioning

            model.DefaultKnowledgeLevel = bkDefaultKnowledgeLevel

            ' RegulationChanged runs while model.CurrentRegulation still holds the old value, and
            ' only when the value actually changes. The assignment comes afterwards.
            If model.CurrentRegulation <> bkCurrentRegulation Then
                model.RegulationChanged(bkCurrentRegulation)
            End If

            model.CurrentRegulation = bkCurrentRegulation

            ' SetModified is called on every successful Accept, even when nothing was edited.
            model.SetModified()

            'Se il modello è scaricato, non devo ricaricare tutti i pushset
            If model.BlockLevel <> Model.BlockLevels.None Then

                ' Each AUStatic push set is removed from the post processor and its reference
                ' cleared before InitPushSets rebuilds them, so no stale push sets stay
                ' registered.
                For Each aus As AUStatic In model.Elements.AUStatics
                    If Not aus.PushSet Is Nothing Then
                        model.PostProcessor.RemovePushSet(aus.PushSet)
                        aus.PushSet = Nothing
                    End If
                Next

                model.PostProcessor.InitPushSets(Nothing, True)

            End If

            ' UserCancel is cleared before closing so that FormClosing skips the unsaved-changes
            ' prompt. Closed before disposed: under Mono a modal form disposed without closing leaves
            ' its owner window disabled.
            UserCancel = False
            Me.Close()
            Me.Dispose()

        End If

    End Sub

    ''' <summary>
    ''' Closing goes through the FormClosing handler, which may ask the user and cancel the close.
    ''' </summary>
    Private Sub ToolStripButton8_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripButton8.Click
        Me.Close()
    End Sub

    Private Sub frmModelSettings_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing

        ' The discard prompt appears only when UserCancel is set, the model is not blocked and
        ' Modified is True. Answering No cancels the close and keeps the edits.
        If UserCancel And model.BlockLevel = Model.BlockLevels.None Then
            If Modified Then
                If ThemeManagementUI.ShowMessage.CustomBoxMsgs("frmModelSettings_nosave", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "3DMacro") = MsgBoxResult.No Then
                    e.Cancel = True
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Opens the limit state dialog for the given row, then redraws the spectrum and reselects
    ''' CurrentLimitState so the main form reflects any edits.
    ''' </summary>
    Private Sub PrepareLimiteStateForm(row As Integer, Optional ByVal ReadOnlyMode As Boolean = False)

        Dim res As Boolean = False

        ' For ITA03 and ITA05 the dialog opens only if row is below the limit state count. ITA08,
        ' EU and ITA18 always open it, and any other value opens nothing.
        Select Case bkCurrentRegulation
            Case Regulation.RegulationType.ITA03
                If DirectCast(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA03).LimitStateDefinitions.Count > row Then
                    res = True
                End If
            Case Regulation.RegulationType.ITA05
                If DirectCast(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA05).LimitStateDefinitions.Count > row Then
                    res = True
                End If
            Case Regulation.RegulationType.ITA08
                res = True
            Case Regulation.RegulationType.EU
                res = True
            Case Regulation.RegulationType.ITA18
                res = True
        End Select

        If res Then
            Dim frm As New frmLimitStateDisp()
            frm.Prepare(Me, row, model, bkRegulations, bkRegulations.RegulationCollection(bkCurrentRegulation), ReadOnlyMode)
            frm.ShowDialog(Me)

            PrepareSpectrumGraph(model, bkExistingBuilding)
            SetCurrentLimitState(CurrentLimitState)

        Else
            'niente finestra modale
        End If

    End Sub

    Public Sub UpdateModelBlockForGeneralOptions()
        ' The regulation selector is enabled only when the model is not blocked.
        CB_CodeSelect.Enabled = (model.BlockLevel = Model.BlockLevels.None)
    End Sub


    ''' <summary>
    ''' The order matters: the topographic condition and eta are refreshed before the location
    ''' settings are applied, and the graph is drawn last, only if the panel validates.
    ''' </summary>
    Public Sub UpdateFormForRegulationITA08()

        UpdateTopographicCondition()

        CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA08).Updateeta()

        CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA08).UpdateLocationSetting(bkLocationData, bkLimitStatesLocked)

        If ValidatePanel(True) Then
            PrepareSpectrumGraph(model, bkExistingBuilding)
            CGraph1.ScaleFit()
        Else
            CGraph1.Reset()
        End If

    End Sub

    ''' <summary>
    ''' This is the same sequence as for ITA08, applied to the ITA18 regulation.
    ''' </summary>
    Public Sub UpdateFormForRegulationITA18()

        UpdateTopographicCondition()

        CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA18).Updateeta()

        CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA18).UpdateLocationSetting(bkLocationData, bkLimitStatesLocked)

        If ValidatePanel(True) Then
            PrepareSpectrumGraph(model, bkExistingBuilding)
            CGraph1.ScaleFit()
        Else
            CGraph1.Reset()
        End If

    End Sub

    ''' <summary>
    ''' ITA05 only applies the location settings and shows the zone ordinal in TextBox5 with a
    ''' localized suffix. No graph is drawn here.
    ''' </summary>
    Public Sub UpdateFormForRegulationITA05()

        bkRegulations.RegulationCollection(bkCurrentRegulation).UpdateLocationSetting(bkLocationData, bkLimitStatesLocked)

        TextBox5.Text = CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA05).GetZoneOrdinal() & lang3dm.Language.GetFromDictionary("frmModelSettings","frmModelSettings_Msg118")

    End Sub


    ''' <summary>
    ''' ITA03 is the same as ITA05 but uses its own suffix message.
    ''' </summary>
    Public Sub UpdateFormForRegulationITA03()

        bkRegulations.RegulationCollection(bkCurrentRegulation).UpdateLocationSetting(bkLocationData, bkLimitStatesLocked)

        TextBox5.Text = CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA03).GetZoneOrdinal() & lang3dm.Language.GetFromDictionary("frmModelSettings","frmModelSettings_Msg119")

    End Sub

    ''' <summary>
    ''' For EU, Nothing is passed for the location data and the structure type and existing-building
    ''' flag are passed instead, with eta refreshed first.
    ''' </summary>
    Public Sub UpdateFormForRegulationEU()

        CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationEU).Updateeta()

        CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationEU).UpdateLocationSetting(Nothing, bkLimitStatesLocked, bkBuildingStructure, bkExistingBuilding)

        If ValidatePanel(True) Then
            PrepareSpectrumGraph(model, bkExistingBuilding)
            CGraph1.ScaleFit()
        Else
            CGraph1.Reset()
        End If

    End Sub

    ''' <summary>
    ''' This handler serves both RadioButton3 and RadioButton4. bkExistingBuilding follows
    ''' RadioButton4, and ComboBox9 is enabled only while RadioButton4 is checked.
    ''' </summary>
    Private Sub RadioButton3_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton3.CheckedChanged, RadioButton4.CheckedChanged

        Modified = True

        bkExistingBuilding = RadioButton4.Checked

        ComboBox9.Enabled = RadioButton4.Checked

        ' While bkRegulations is Nothing, only the flags are stored and the limit state update and
        ' redraw are skipped.
        If Not bkRegulations Is Nothing Then
            bkRegulations.RegulationCollection(bkCurrentRegulation).UpdateLimitStateDefinitions(bkLimitStatesLocked, bkBuildingStructure, bkExistingBuilding)
            PrepareSpectrumGraph(model, bkExistingBuilding)
        End If

    End Sub

    Private Sub ComboBox9_SelectedIndexChanged_1(sender As Object, e As EventArgs) Handles ComboBox9.SelectedIndexChanged

        Modified = True

        ' The selection index is shifted by one, so index 0 gives knowledge level 1. With no
        ' selection (-1) the previous level is kept.
        If ComboBox9.SelectedIndex > -1 Then
            bkDefaultKnowledgeLevel = ComboBox9.SelectedIndex + 1
        End If
    End Sub

    Private Sub RadioButton5_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton5.CheckedChanged

        Modified = True

        ' CheckedChanged fires for both unchecking and checking, so acting only on Checked keeps
        ' the limit states from being rebuilt twice per switch. This applies to RadioButton6 and
        ' RadioButton1 as well.
        If RadioButton5.Checked Then
            bkBuildingStructure = Model.BuildingStructureType.Masonry
            If Not bkRegulations Is Nothing Then
                bkRegulations.RegulationCollection(bkCurrentRegulation).UpdateLimitStateDefinitions(bkLimitStatesLocked, bkBuildingStructure, bkExistingBuilding)
                PrepareSpectrumGraph(model, bkExistingBuilding)
            End If
        End If
    End Sub

    Private Sub RadioButton6_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton6.CheckedChanged

        Modified = True

        ' When Mixed is chosen, the limit state definitions are rebuilt for the new structure
        ' type.
        If RadioButton6.Checked Then
            bkBuildingStructure = Model.BuildingStructureType.Mixed
            If Not bkRegulations Is Nothing Then
                bkRegulations.RegulationCollection(bkCurrentRegulation).UpdateLimitStateDefinitions(bkLimitStatesLocked, bkBuildingStructure, bkExistingBuilding)
                PrepareSpectrumGraph(model, bkExistingBuilding)
            End If
        End If
    End Sub


    Private Sub RadioButton1_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton1.CheckedChanged

        Modified = True

        ' When ReinforcedConcrete is chosen, the limit state definitions are rebuilt for the new
        ' structure type.
        If RadioButton1.Checked Then
            bkBuildingStructure = Model.BuildingStructureType.ReinforcedConcrete

            If Not bkRegulations Is Nothing Then
                bkRegulations.RegulationCollection(bkCurrentRegulation).UpdateLimitStateDefinitions(bkLimitStatesLocked, bkBuildingStructure, bkExistingBuilding)
                PrepareSpectrumGraph(model, bkExistingBuilding)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Sets the StandAlone positioning. This handler does not set Modified.
    ''' </summary>
    Private Sub RadioButton7_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton7.CheckedChanged

        If RadioButton7.Checked Then
            bkBuildingPositioning = Model.BuildingPositioningType.StandAlone
        End If
    End Sub


    Private Sub RadioButton8_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton8.CheckedChanged

        Modified = True

        ' The InAggregate positioning is stored in bkBuildingPositioning, which Accept copies to
        ' the model.
        If RadioButton8.Checked Then
            bkBuildingPositioning = Model.BuildingPositioningType.InAggregate
        End If
    End Sub

    ''' <summary>
    ''' Renders the spectrum graph to spectra.bmp in the report temp folder and records its pixel
    ''' size in model. The graph is left undocked with the new font and size afterwards.
    ''' </summary>
    Public Sub CaptureGraphs()

        CGraph1.Area.Title = ""

        Dim fs As Single = 14
        CGraph1.SetAxesFontSize(fs)
        ' Undocking lets the explicit height take effect: a width of 800 gives a height of 560.
        CGraph1.Dock = DockStyle.None
        CGraph1.Height = CGraph1.Width * 0.7
        CGraph1.AutoScale()

        CGraph1.WriteBitmap(BaseLyr.BaseMain.ReportTempFolder & "spectra.bmp")

        ' The size recorded is the picture box's, which is read after AutoScale and the bitmap
        ' write.
        model.SpectraBitmapW = CGraph1.GetPictureBox().Width
        model.SpectraBitmapH = CGraph1.GetPictureBox().Height

    End Sub

    ''' <summary>
    ''' The SL1 to SL5 labels select limit states 0 to 4 in that order.
    ''' </summary>
    Private Sub Label172_Click(sender As Object, e As EventArgs) Handles SL1.Click
        SetCurrentLimitState(0)
    End Sub

    Private Sub Label161_Click(sender As Object, e As EventArgs) Handles SL2.Click
        SetCurrentLimitState(1)
    End Sub

    Private Sub Label150_Click(sender As Object, e As EventArgs) Handles SL3.Click
        SetCurrentLimitState(2)
    End Sub

    Private Sub Label139_Click(sender As Object, e As EventArgs) Handles SL4.Click
        SetCurrentLimitState(3)
    End Sub

    Private Sub Label128_Click(sender As Object, e As EventArgs) Handles SL5.Click
        SetCurrentLimitState(4)
    End Sub


End Class
