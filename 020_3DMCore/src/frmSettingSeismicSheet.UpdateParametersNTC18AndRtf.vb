' Fills the seismic-sheet grids and text boxes of frmSettingSeismicSheet (sheets 26 to 28) from
' one of two sources: the user's stored values in ss, or the check results and risk factors held
' by model. Building those results requires the current regulation to be a RegulationITA18. The
' export path runs from ToolStripButton1 through the save dialog's FileOk handler to SaveRtf and
' MakeSeismiSheetRtf, which rebuilds the sheet from a template file. Ten buttons share one routine
' that opens a help PDF. A small IstatLocationCode class pairs a place name with its code.
Imports BaseLyr.UtilBase
Imports BaseLyr
Imports BaseLyr.BaseMain
Imports BaseLyr.TextFile
Imports lang3dm
Imports ThemeManagementUI


Partial Public Class frmSettingSeismicSheet
    Inherits ThemeManagementUI.FormBase

    ''' <summary>
    ''' With customize True, shows the stored values in ss and makes them editable. Otherwise it
    ''' shows read-only values computed from model. Each grid cell holds either a capacity (ag times
    ''' the limit state's S factor) or a return period TRet. The text boxes show the demand ag·S and
    ''' Tr for SLC, SLV, SLD and SLO, plus PGA and Tr risk indices in that same order.
    ''' </summary>
    Private Sub UpdateParametersTab26_28_NTC18(customize As Boolean)

        ' The same flag enables editing and picks the branch below, so stored values are editable
        ' only when they are the ones displayed.
        DataGridView3.Enabled = customize
        DataGridView4.Enabled = customize
        DataGridView5.Enabled = customize
        GroupBox65.Enabled = customize
        GroupBox66.Enabled = customize

        If customize Then
            ' Rows 0 and 1 hold PGA capacities for CLC and CLV, and rows 4 and 5 hold the matching
            ' return periods. Columns 1 to 4 are shear collapse, node collapse, total rotation and
            ' soil limit. The computed branch writes the same cells.
            DataGridView3.Item(1, 0).Value = ss.PGAclc_ShearCollapse
            DataGridView3.Item(2, 0).Value = ss.PGAclc_NodeCollapse
            DataGridView3.Item(3, 0).Value = ss.PGAclc_TotalRotation
            DataGridView3.Item(4, 0).Value = ss.PGAclc_SoilLimit

            DataGridView3.Item(1, 1).Value = ss.PGAclv_ShearCollapse
            DataGridView3.Item(2, 1).Value = ss.PGAclv_NodeCollapse
            DataGridView3.Item(3, 1).Value = ss.PGAclv_TotalRotation
            DataGridView3.Item(4, 1).Value = ss.PGAclv_SoilLimit


            DataGridView3.Item(1, 4).Value = ss.Trclc_ShearCollapse
            DataGridView3.Item(2, 4).Value = ss.Trclc_NodeCollapse
            DataGridView3.Item(3, 4).Value = ss.Trclc_TotalRotation
            DataGridView3.Item(4, 4).Value = ss.Trclc_SoilLimit

            DataGridView3.Item(1, 5).Value = ss.Trclv_ShearCollapse
            DataGridView3.Item(2, 5).Value = ss.Trclv_NodeCollapse
            DataGridView3.Item(3, 5).Value = ss.Trclv_TotalRotation
            DataGridView3.Item(4, 5).Value = ss.Trclv_SoilLimit


            ' DataGridView4 uses columns 0 to 3 for foundation limit, last deformation,
            ' out-of-plane and in-plane resistance, with the same row layout as DataGridView3.
            DataGridView4.Item(0, 0).Value = ss.PGAclc_FoundationLimit
            DataGridView4.Item(1, 0).Value = ss.PGAclc_LastDeformation
            DataGridView4.Item(2, 0).Value = ss.PGAclc_OutOfPlanResistence
            DataGridView4.Item(3, 0).Value = ss.PGAclc_PlanResistence

            DataGridView4.Item(0, 1).Value = ss.PGAclv_FoundationLimit
            DataGridView4.Item(1, 1).Value = ss.PGAclv_LastDeformation
            DataGridView4.Item(2, 1).Value = ss.PGAclv_OutOfPlanResistence
            DataGridView4.Item(3, 1).Value = ss.PGAclv_PlanResistence


            DataGridView4.Item(0, 4).Value = ss.Trclc_FoundationLimit
            DataGridView4.Item(1, 4).Value = ss.Trclc_LastDeformation
            DataGridView4.Item(2, 4).Value = ss.Trclc_OutOfPlanResistence
            DataGridView4.Item(3, 4).Value = ss.Trclc_PlanResistence

            DataGridView4.Item(0, 5).Value = ss.Trclv_FoundationLimit
            DataGridView4.Item(1, 5).Value = ss.Trclv_LastDeformation
            DataGridView4.Item(2, 5).Value = ss.Trclv_OutOfPlanResistence
            DataGridView4.Item(3, 5).Value = ss.Trclv_PlanResistence


            ' DataGridView5 carries only the damage-deformation column: PGA in rows 2 and 3 (CLD,
            ' CLO) and return periods in rows 6 and 7.
            DataGridView5.Item(0, 2).Value = ss.PGAcld_DamageDeformation
            DataGridView5.Item(0, 3).Value = ss.PGAclo_DamageDeformation
            DataGridView5.Item(0, 6).Value = ss.Trcld_DamageDeformation
            DataGridView5.Item(0, 7).Value = ss.Trclo_DamageDeformation
            ' In this method data5first is cleared only on the customized path; the computed path
            ' leaves it unchanged.
            data5first = False

            TextBox120.Text = CStr(ss.SLC.PGAdlc) 'OK
            TextBox114.Text = CStr(ss.SLV.PGAdlv) 'OK
            TextBox115.Text = CStr(ss.SLD.PGAdld) 'OK
            TextBox48.Text = CStr(ss.SLO.PGAdlo) 'OK
            TextBox150.Text = CStr(ss.SLC.Trdlc) 'OK
            TextBox149.Text = CStr(ss.SLV.Trdlv) 'OK
            TextBox61.Text = CStr(ss.SLD.Trdld) 'OK
            TextBox60.Text = CStr(ss.SLO.Trdlo) 'OK

            ' Stored risk indices are shown as they are, with no recomputation; uc, uv, ed and eo
            ' follow the SLC, SLV, SLD, SLO order of the boxes above.
            TextBox119.Text = CStr(ss.Alpha_uc_PGA)
            TextBox116.Text = CStr(ss.Alpha_uv_PGA)
            TextBox118.Text = CStr(ss.Alpha_ed_PGA)
            TextBox151.Text = CStr(ss.Alpha_eo_PGA)
            TextBox155.Text = CStr(ss.Alpha_uc_Tr)
            TextBox154.Text = CStr(ss.Alpha_uv_Tr)
            TextBox153.Text = CStr(ss.Alpha_ed_Tr)
            TextBox152.Text = CStr(ss.Alpha_eo_Tr)

            ' Returning here skips Prepare and all recomputation, so stored values are never
            ' overwritten by analysis results.
            Exit Sub
        End If

        ' Runs before any result of model is read below.
        Me.frmRiskIndex.Prepare(model, -1, False)

        ' Slots 0 to 3 hold the SLC, SLV, SLD and SLO indices. 9999 marks a slot not yet filled,
        ' so the first real value always wins the "greater than" comparisons below.
        Dim RiskPga(3), RiskTr(3) As Single
        Dim i As Integer

        For i = 0 To 3
            RiskPga.SetValue(9999, i)
            RiskTr.SetValue(9999, i)
        Next

        Dim Lsd As LimitStateDefinitionCollection
        ' DirectCast throws InvalidCastException unless the current regulation is RegulationITA18.
        ' Collection indices 3, 2, 1 and 0 are used as SLC, SLV, SLD and SLO throughout.
        Lsd = DirectCast(model.Regulations.RegulationCollection(model.CurrentRegulation), RegulationITA18).LimitStateDefinitions
        Dim IsLastOk As Boolean = False

        'Per le CLv le rotazioni nulle variano molto, quindi sul frame è stato scelto il valore massimo che, per coerenza, si è
        'applicato anche al pannello di taglio, nelle CLv.


        For i = 0 To 6 + 3 * model.Regulations.RegulationCollection(model.CurrentRegulation).LimitStateDefinitions.Count()
            ' Only i from 0 to 4, 6 and 7 have a case; i = 5 and every i above 7 do nothing. With
            ' no limit states the loop stops at 6, so case 7 is never reached.
            Select Case i
                'sheet 26
                Case 0 'Verifica a taglio

                    ' Panel shear is the first check, so it sets slots 0 and 1 outright; later
                    ' checks keep the minimum. If it did not occur, the slots stay at 9999 for the
                    ' next occurring check to fill.
                    If Not model.PanelShear.Occurred Then Continue For
                    IsLastOk = True
                    ' Both PGA rows use the same envelope, each scaled by its own S; for example,
                    ' Envelope_ag 0.15 with S 1.2 gives 0.18 in the CLC row. Both return-period
                    ' rows get TRet unchanged.
                    DataGridView4.Item(3, 0).Value = FormatStd(model.PanelShear.Envelope_ag * Lsd.LimitStateDefinitionCollection(3).S)
                    DataGridView4.Item(3, 1).Value = FormatStd(model.PanelShear.Envelope_ag * Lsd.LimitStateDefinitionCollection(2).S)
                    DataGridView4.Item(3, 4).Value = FormatStd(model.PanelShear.TRet)
                    DataGridView4.Item(3, 5).Value = FormatStd(model.PanelShear.TRet)
                    RiskPga.SetValue(model.RiskFactorPGA(i, 3), 0)
                    RiskPga.SetValue(model.RiskFactorPGA(i, 2), 1)
                    RiskTr.SetValue(model.RiskFactorTret(i, 3), 0)
                    RiskTr.SetValue(model.RiskFactorTret(i, 2), 1)

                Case 1 'Verifica rotazione limite pannello giunto--------------------------------------------------------
                    If Not model.PanelLimitRotation.Occurred Then Continue For
                    IsLastOk = True
                    DataGridView4.Item(1, 0).Value = FormatStd(model.PanelLimitRotation.Envelope_ag * Lsd.LimitStateDefinitionCollection(3).S)
                    DataGridView4.Item(1, 1).Value = FormatStd(model.PanelLimitRotation.Envelope_ag * Lsd.LimitStateDefinitionCollection(2).S)
                    DataGridView4.Item(1, 4).Value = FormatStd(model.PanelLimitRotation.TRet)
                    DataGridView4.Item(1, 5).Value = FormatStd(model.PanelLimitRotation.TRet)

                    ' Keeps the smaller index: if panel shear left slot 0 at 0.8 and this check
                    ' gives 0.6, slot 0 becomes 0.6.
                    If RiskPga.GetValue(0) > model.RiskFactorPGA(i, 3) Then RiskPga.SetValue(model.RiskFactorPGA(i, 3), 0)
                    If RiskPga.GetValue(1) > model.RiskFactorPGA(i, 2) Then RiskPga.SetValue(model.RiskFactorPGA(i, 2), 1)
                    If RiskTr.GetValue(0) > model.RiskFactorTret(i, 3) Then RiskTr.SetValue(model.RiskFactorTret(i, 3), 0)
                    If RiskTr.GetValue(1) > model.RiskFactorTret(i, 2) Then RiskTr.SetValue(model.RiskFactorTret(i, 2), 1)


                    'sheet 27
                Case 2 'Verifica a taglio
                    If Not model.FrameShearCheck.Occurred Then Continue For
                    IsLastOk = True
                    DataGridView3.Item(1, 0).Value = FormatStd(model.FrameShearCheck.Envelope_ag * Lsd.LimitStateDefinitionCollection(3).S)
                    DataGridView3.Item(1, 1).Value = FormatStd(model.FrameShearCheck.Envelope_ag * Lsd.LimitStateDefinitionCollection(2).S)
                    DataGridView3.Item(1, 4).Value = FormatStd(model.FrameShearCheck.TRet)
                    DataGridView3.Item(1, 5).Value = FormatStd(model.FrameShearCheck.TRet)

                    If RiskPga.GetValue(0) > model.RiskFactorPGA(i, 3) Then RiskPga.SetValue(model.RiskFactorPGA(i, 3), 0)
                    If RiskPga.GetValue(1) > model.RiskFactorPGA(i, 2) Then RiskPga.SetValue(model.RiskFactorPGA(i, 2), 1)
                    If RiskTr.GetValue(0) > model.RiskFactorTret(i, 3) Then RiskTr.SetValue(model.RiskFactorTret(i, 3), 0)
                    If RiskTr.GetValue(1) > model.RiskFactorTret(i, 2) Then RiskTr.SetValue(model.RiskFactorTret(i, 2), 1)


                Case 3 'Verifica rotazione limite pannello giunto--------------------------------------------------------

                    ' Frame limit rotation fills only the CLC cells and slot 0. The CLV cells of
                    ' the same column come from the 75% check in case 4.
                    If Not model.FrameLimitRotation.Occurred Then Continue For
                    IsLastOk = True
                    DataGridView3.Item(3, 0).Value = FormatStd(model.FrameLimitRotation.Envelope_ag * Lsd.LimitStateDefinitionCollection(3).S)
                    DataGridView3.Item(3, 4).Value = FormatStd(model.FrameLimitRotation.TRet)
                    If RiskPga.GetValue(0) > model.RiskFactorPGA(i, 3) Then RiskPga.SetValue(model.RiskFactorPGA(i, 3), 0)
                    If RiskTr.GetValue(0) > model.RiskFactorTret(i, 3) Then RiskTr.SetValue(model.RiskFactorTret(i, 3), 0)


                Case 4 'Spostamento interpiano di riferimento (al 75 % della Ty)
                    ' Fills only the CLV row and slot 1 of the column that case 3 fills for CLC.
                    If Not model.Frame75LimitRotation.Occurred Then Continue For
                    IsLastOk = True

                    DataGridView3.Item(3, 1).Value = FormatStd(model.Frame75LimitRotation.Envelope_ag * Lsd.LimitStateDefinitionCollection(2).S)
                    DataGridView3.Item(3, 5).Value = FormatStd(model.Frame75LimitRotation.TRet)
                    If RiskPga.GetValue(1) > model.RiskFactorPGA(i, 2) Then RiskPga.SetValue(model.RiskFactorPGA(i, 2), 1)
                    If RiskTr.GetValue(1) > model.RiskFactorTret(i, 2) Then RiskTr.SetValue(model.RiskFactorTret(i, 2), 1)

                    'sheet 28
                Case 6 ' Out of plane
                    ' Out-of-plane damage results set slots 2 and 3 outright; this case is their
                    ' only source. IsLastOk is not set here, so an SLD out-of-plane result alone
                    ' does not stop slots 0 and 1 from being zeroed later. With no out-of-plane
                    ' elements, both slots become 0.
                    If model.ctOutOfPlane > 0 Then

                        ' Both the CLD and CLO rows use SLD values: ag times the S of the state
                        ' named "SLD", and the SLD return period.
                        DataGridView5.Item(0, 2).Value = FormatStd(model.agOutOfPlaneSLD * Lsd.FindLimitState("SLD").S)
                        DataGridView5.Item(0, 3).Value = FormatStd(model.agOutOfPlaneSLD * Lsd.FindLimitState("SLD").S)
                        DataGridView5.Item(0, 6).Value = FormatStd(model.OutOfPlaneSLDTret)
                        DataGridView5.Item(0, 7).Value = FormatStd(model.OutOfPlaneSLDTret)

                        RiskPga.SetValue(model.RiskFactorPGA(i, 1), 2)
                        RiskPga.SetValue(model.RiskFactorPGA(i, 0), 3)
                        RiskTr.SetValue(model.RiskFactorTret(i, 1), 2)
                        RiskTr.SetValue(model.RiskFactorTret(i, 0), 3)

                    Else
                        RiskPga.SetValue(0, 2)
                        RiskTr.SetValue(0, 2)
                        RiskPga.SetValue(0, 3)
                        RiskTr.SetValue(0, 3)
                    End If


                Case 7
                    ' The out-of-plane SLV result feeds both the CLC and CLV rows and slots 0 and
                    ' 1. A slot holding 0 is treated as unset and replaced; Or evaluates both
                    ' comparisons.
                    If model.ctOutOfPlane > 0 Then

                        IsLastOk = True

                        DataGridView4.Item(2, 0).Value = FormatStd(model.agOutOfPlaneSLV * Lsd.FindLimitState("SLV").S)
                        DataGridView4.Item(2, 1).Value = FormatStd(model.agOutOfPlaneSLV * Lsd.FindLimitState("SLV").S)
                        DataGridView4.Item(2, 4).Value = FormatStd(model.OutOfPlaneSLVTret)
                        DataGridView4.Item(2, 5).Value = FormatStd(model.OutOfPlaneSLVTret)

                        If RiskPga.GetValue(0) = 0 Or RiskPga.GetValue(0) > model.RiskFactorPGA(i, 3) Then RiskPga.SetValue(model.RiskFactorPGA(i, 3), 0)
                        If RiskPga.GetValue(1) = 0 Or RiskPga.GetValue(1) > model.RiskFactorPGA(i, 2) Then RiskPga.SetValue(model.RiskFactorPGA(i, 2), 1)
                        If RiskTr.GetValue(0) = 0 Or RiskTr.GetValue(0) > model.RiskFactorTret(i, 3) Then RiskTr.SetValue(model.RiskFactorTret(i, 3), 0)
                        If RiskTr.GetValue(1) = 0 Or RiskTr.GetValue(1) > model.RiskFactorTret(i, 2) Then RiskTr.SetValue(model.RiskFactorTret(i, 2), 1)

                    End If

            End Select
        Next

        ' If no check in cases 0 to 4 or 7 occurred, the SLC and SLV indices show 0 instead of
        ' 9999.
        If Not IsLastOk Then
            RiskPga.SetValue(0, 0)
            RiskTr.SetValue(0, 0)
            RiskPga.SetValue(0, 1)
            RiskTr.SetValue(0, 1)
        End If
        ' Clears a sentinel left when some checks filled a slot and others did not; for example,
        ' if only case 3 occurred, slot 1 stays 9999 and is shown as 0. Slots 2 and 3 never hold
        ' 9999 here because case 6 always runs.
        For i = 0 To 1
            If CSng(RiskPga.GetValue(i)) = 9999 Then RiskPga.SetValue(0, i)
            If CSng(RiskTr.GetValue(i)) = 9999 Then RiskTr.SetValue(0, i)
        Next

        ' Demand values depend only on the limit-state definitions, so they are filled even when
        ' no check occurred.
        TextBox120.Text = FormatStd(Lsd.LimitStateDefinitionCollection(3).ag * Lsd.LimitStateDefinitionCollection(3).S)
        TextBox114.Text = FormatStd(Lsd.LimitStateDefinitionCollection(2).ag * Lsd.LimitStateDefinitionCollection(2).S)
        TextBox115.Text = FormatStd(Lsd.LimitStateDefinitionCollection(1).ag * Lsd.LimitStateDefinitionCollection(1).S)
        TextBox48.Text = FormatStd(Lsd.LimitStateDefinitionCollection(0).ag * Lsd.LimitStateDefinitionCollection(0).S)


        ' Reads Tr from the same collection as Lsd and assigns it to Text by implicit conversion,
        ' without FormatStd.
        TextBox150.Text = DirectCast(model.Regulations.RegulationCollection(model.CurrentRegulation), RegulationITA18).LimitStateDefinitions.LimitStateDefinitionCollection(3).Tr
        TextBox149.Text = DirectCast(model.Regulations.RegulationCollection(model.CurrentRegulation), RegulationITA18).LimitStateDefinitions.LimitStateDefinitionCollection(2).Tr
        TextBox61.Text = DirectCast(model.Regulations.RegulationCollection(model.CurrentRegulation), RegulationITA18).LimitStateDefinitions.LimitStateDefinitionCollection(1).Tr
        TextBox60.Text = DirectCast(model.Regulations.RegulationCollection(model.CurrentRegulation), RegulationITA18).LimitStateDefinitions.LimitStateDefinitionCollection(0).Tr

        TextBox119.Text = FormatStd(RiskPga.GetValue(0))
        TextBox116.Text = FormatStd(RiskPga.GetValue(1))
        TextBox118.Text = FormatStd(RiskPga.GetValue(2))
        TextBox151.Text = FormatStd(RiskPga.GetValue(3))
        TextBox155.Text = FormatStd(RiskTr.GetValue(0))
        TextBox154.Text = FormatStd(RiskTr.GetValue(1))
        TextBox153.Text = FormatStd(RiskTr.GetValue(2))
        TextBox152.Text = FormatStd(RiskTr.GetValue(3))


    End Sub

    ''' <summary>
    ''' Only opens the dialog; the file is written in the FileOk handler once the user confirms a
    ''' name.
    ''' </summary>
    Private Sub ToolStripButton1_Click(sender As Object, e As EventArgs) Handles ToolStripButton1.Click
        Application.DoEvents()
        SaveFileDialog1.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' The chosen path is copied into Op before the dialog is disposed. Writing starts only after
    ''' pending UI messages have been processed.
    ''' </summary>
    Private Sub SaveFileDialog1_FileOk(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles SaveFileDialog1.FileOk

        Dim Op As String
        Op = SaveFileDialog1.FileName

        SaveFileDialog1.Dispose()
        Application.DoEvents()
        SaveRtf(Op)

    End Sub

    ''' <summary>
    ''' Delegates the whole export to MakeSeismiSheetRtf with the chosen path.
    ''' </summary>
    Private Sub SaveRtf(ByVal fileName As String)

        MakeSeismiSheetRtf(fileName)

    End Sub

    ''' <summary>
    ''' Opens a template from SeismicSheetFolder, whose file name comes from the language
    ''' dictionary, and reads it as Windows-1252. It drops every 100-character block equal to a
    ''' dictionary marker string, then passes the rest and the target path to swPrint before
    ''' CloseFile. If the template cannot be opened, the error is logged, a critical message is
    ''' shown and nothing is written.
    ''' </summary>
    Private Sub MakeSeismiSheetRtf(ByVal OutputPath As String)

        Dim FN As System.IO.StreamReader
        Dim buf, buftext As String
        Dim StringsOut As String = ""
        Dim i As Integer
        Dim s1, TestStr, s2 As String
        Dim totLen As Integer

        Try
            FN = My.Computer.FileSystem.OpenTextFileReader(BaseMain.SeismicSheetFolder & Language.GetFromDictionary("frmSettingSeismicSheet", "frmSettingSeismicSheet_Msg066"), System.Text.Encoding.GetEncoding(1252))
        Catch ex As Exception
            Logger.Log(ex)
            ShowMessage.ShowMsg(Language.GetFromDictionary("frmSettingSeismicSheet", "frmSettingSeismicSheet_Msg067"), MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "3DMacro")
            Exit Sub
        End Try

        s1 = OutputPath
        'apro file di base delle schede sismiche
        i = 1
        buf = ""
        buf = FN.ReadToEnd
        FN.Close()
        totLen = Len(buf)
        Application.DoEvents()
        ' Mid is 1-based, so blocks start at 1, 101, 201 and so on; a 250-character template gives
        ' blocks of 100, 100 and 50 characters. A block is dropped only when it matches the marker
        ' exactly and starts before the last two characters.
        While i <= totLen
            buftext = Mid(buf, i, 100)
            TestStr = Language.GetFromDictionary("frmSettingSeismicSheet", "frmSettingSeismicSheet_Msg068")
            If buftext = TestStr And i < Len(buf) - 1 Then
                s2 = Mid(buf, i, 2)
            Else
                StringsOut = StringsOut & buftext
            End If
            i += 100
        End While

        ' s1 is the user's chosen path; StringsOut is the template without the marker blocks.
        swPrint(s1, StringsOut)
        CloseFile()

    End Sub

    ''' <summary>
    ''' Opens SheetHelper.pdf under ApplicationDataFolder, with Slashed used when joining the path.
    ''' Any exception is logged and a "Main_err5" message is shown instead of propagating.
    ''' </summary>
    Sub ShowSheetHelper()
        Try
            ShellExecute(UtilBase.Slashed(ApplicationDataFolder) & "res\help\SheetHelper.pdf", True)
        Catch ex As Exception
            Logger.Log(ex)
            ShowMessage.CustomBoxMsgs("Main_err5", MsgBoxStyle.Exclamation, "3DMacro")
        End Try
    End Sub

    ''' <summary>
    ''' Button1 to Button10 all have identical handlers that open the same help file.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ShowSheetHelper()
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        ShowSheetHelper()
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        ShowSheetHelper()
    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        ShowSheetHelper()
    End Sub

    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        ShowSheetHelper()
    End Sub

    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click
        ShowSheetHelper()
    End Sub

    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click
        ShowSheetHelper()
    End Sub

    Private Sub Button8_Click(sender As Object, e As EventArgs) Handles Button8.Click
        ShowSheetHelper()
    End Sub

    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button9.Click
        ShowSheetHelper()
    End Sub

    Private Sub Button10_Click(sender As Object, e As EventArgs) Handles Button10.Click
        ShowSheetHelper()
    End Sub

End Class

#Region "utility"

    ''' <summary>
    ''' Holds a place name and its ISTAT code as plain strings; it is declared outside
    ''' frmSettingSeismicSheet.
    ''' </summary>
    Public Class IstatLocationCode
        Public Name As String
        Public IstatCode As String

        Public Sub New(Name_ As String, IstatCode_ As String)

            Name = Name_
            IstatCode = IstatCode_

        End Sub


        ''' <summary>
        ''' Returning Name means anything that relies on ToString, such as a list display, shows the
        ''' place name rather than the code.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return Name
        End Function

    End Class

#End Region
