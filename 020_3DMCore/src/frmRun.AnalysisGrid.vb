' Keeps the run form's analysis grid in step with the user's ticks. Ticking column 0 of a row
' whose Tag is a static, dynamic or modal analysis marks that row as to be executed, and may also
' tick the analyses it depends on; unticking restores the normal look. All styling goes through
' ShowAnalysisAsToBeExecuted and ShowAnalysisAsNotToBeExecuted, which set bold blue text on
' columns 0 to 5 and a yellow or white background on columns 4 and 5 for the force and
' displacement flags. SuspendCheckEvent and SuspendCheckEvent2 control whether values that the
' handler writes into other rows are handled again as ticks. After a handled change,
' UpdateAnalysisCount recounts the ticked rows and refreshes the labels and PictureBox1; the
' toolbar and menu handlers switch views or apply radio-button presets.
Imports SirioCom = BelleLio

Partial Public Class frmRun
    Inherits ThemeManagementUI.FormBase

    ''' <summary>
    ''' Re-entry guard for CellValueChanged: while it is True the handler returns at once, so a
    ''' value written into column 0 of another row is not processed as a user tick.
    ''' </summary>
    Private SuspendCheckEvent As Boolean
    ''' <summary>
    ''' UpdateAnalysisCount clears this after every recount.
    ''' </summary>
    Private SuspendSimpleCheckBoxes As Boolean
    ''' <summary>
    ''' Set True by every processed tick in column 0 and passed to PrepareControlsForSimpleView when
    ''' the detail panel is collapsed.
    ''' </summary>
    Private AdvancedSettings As Boolean

    ''' <summary>
    ''' Number of rows whose column-0 value was True at the last UpdateAnalysisCount.
    ''' </summary>
    Private ctAnalyses As Integer
    ''' <summary>
    ''' CurrentCb and MaxCb are written only by PreparePointInGraph in this class.
    ''' </summary>
    Private CurrentCb As Single
    Private MaxCb As Single


    ''' <summary>
    ''' Questa procedura permette di visualizzare
    ''' nella finestra "Analisi selezionata per il calcolo"
    ''' le caratteristiche delle tre analisi
    ''' presenti in un'analisi statica.
    ''' </summary>
    Private Sub DataGridView1_CellValueChanged(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellValueChanged

        ' Only the checkbox column drives the selection logic; a change in any other column goes
        ' straight to the recount at the end.
        If e.ColumnIndex = 0 Then

            ' A negative row index has no cell to read, so the handler exits without even
            ' recounting.
            If e.RowIndex < 0 Then
                Return
            End If

            If SuspendCheckEvent Then Return
            SuspendCheckEvent = True

            'imposta SuspendCheckEvent a True inizialmente
            'quando necessario, lo imposta a False durante la procedura 
            'poi lo risetta a True prima dell'uscita dalla sub

            Dim cell As DataGridViewCell = DataGridView1(e.ColumnIndex, e.RowIndex)
            ' These three are filled by the GetStatusString call of whichever analysis type the
            ' row holds; MissingRunCount chooses between the plain branch and the branch that also
            ' ticks dependencies.
            Dim MissingRunCount As Integer
            Dim PresentRunCount As Integer
            Dim CurrentPhase As Analysis.AUExecutionStateType
            Dim ind As Integer
            ' Any processed tick makes a later switch back to the simple view pass True to
            ' PrepareControlsForSimpleView.
            AdvancedSettings = True

            ' The row Tag holds the analysis object. The three TypeOf branches exclude one
            ' another, and a Tag of any other type leaves the row's styling unchanged.
            If TypeOf (DataGridView1.Rows(e.RowIndex).Tag) Is AUStatic Then
                Dim st As AUStatic = CType(DataGridView1.Rows(e.RowIndex).Tag, AUStatic)
                'caso statica

                Dim aum As AUModal = model.Elements.AUModal
                st.GetStatusString(MissingRunCount, PresentRunCount, CurrentPhase)


                ' True means the row has just been ticked; False means it has been unticked.
                If CBool(cell.Value) = True Then

                    ' With MissingRunCount 0 only this row is marked. The displacement flag follows
                    ' st.Control.
                    If MissingRunCount = 0 Then

                        ' The displacement column is white in two cases: with one present run,
                        ' when Control is ForceAndDisplacement; with more runs, when Control is
                        ' Force. For example, Control = Force with PresentRunCount 1 gives a
                        ' yellow displacement column, but with PresentRunCount 2 it gives a white
                        ' one.
                        If PresentRunCount = 1 Then

                            If st.Control = AUStatic.ControlType.ForceAndDisplacement Then
                                ShowAnalysisAsToBeExecuted(e.RowIndex, True, False)

                            Else

                                ShowAnalysisAsToBeExecuted(e.RowIndex, True, True)
                            End If

                        Else 'Calcoli solo in traiettoria

                            If st.Control = AUStatic.ControlType.Force Then
                                ShowAnalysisAsToBeExecuted(e.RowIndex, True, False)
                            Else
                                ShowAnalysisAsToBeExecuted(e.RowIndex, True, True)
                            End If

                        End If

                    Else 'current state <> 0

                        ' When this analysis has a non-zero MissingRunCount, its initial analysis is
                        ' ticked too if that one's force phase is still at 0. FindInDataGrid
                        ' returns -1 when that analysis has no row, and then only a warning is
                        ' shown.
                        If st.Initial IsNot Nothing AndAlso st.Initial.ForceAnalysis.CurrentState = Analysis.anNotExec Then

                            ind = st.Initial.FindInDataGrid(DataGridView1)
                            If ind = -1 Then
                                ThemeManagementUI.ShowMessage.CustomBoxMsgs("frmRun_startanalisyserr", MsgBoxStyle.Exclamation, "3DMacro")
                            Else
                                ' The guard is dropped so that writing True into the initial
                                ' analysis's row runs this handler again for that row, which also
                                ' ticks that row's own dependencies.
                                SuspendCheckEvent = False
                                DataGridView1(0, ind).Value = True
                                'forse qui va bene

                                If st.Initial.Control = AUStatic.ControlType.Force Then
                                    ShowAnalysisAsToBeExecuted(ind, True, False)
                                Else
                                    ShowAnalysisAsToBeExecuted(ind, True, True)
                                End If
                                ' The nested call clears the guard as it ends, so it is raised
                                ' again here before this row's work goes on.
                                SuspendCheckEvent = True
                            End If

                        End If


                        ' The modal row is ticked only when the modal analysis has not been
                        ' executed. The guard is still up here, so the write does not run the
                        ' handler again, and the row is styled directly with the force flag only.
                        If st.AUAnalysisType = Analysis.AUAnalysisTypeEnum.SeismicOrDynamic OrElse (st.Shape = AUStatic.ShapeType.Group1 And st.ShapeDetails = 1) Then

                            ind = aum.FindInDataGrid(DataGridView1)
                            If aum.CurrentState = Analysis.anNotExec Then

                                DataGridView1(0, ind).Value = True

                                ShowAnalysisAsToBeExecuted(ind, True, False)

                            End If

                        End If

                        'qui devono essere seguite le istruzioni precedenti

                        If st.IsInGroup And Not SuspendCheckEvent2 Then

                            ' On Yes, every static whose GroupName matches and whose state is not
                            ' executed gets ticked and styled, this row included; its displacement
                            ' flag is set unless its Control is Force.
                            If ThemeManagementUI.ShowMessage.ShowMsg("Vuoi selezionare tutte le analisi appartenenti al gruppo " & st.GroupName & "?", MsgBoxStyle.YesNo + MsgBoxStyle.Information, "3DMacro") = MsgBoxResult.Yes Then
                                For Each stm As AUStatic In model.Elements.AUStatics
                                    If stm.IsInGroup AndAlso stm.GroupName = st.GroupName Then
                                        ind = stm.FindInDataGrid(DataGridView1)

                                        If stm.CurrentState = Analysis.anNotExec Then

                                            SuspendCheckEvent2 = True
                                            DataGridView1(0, ind).Value = True

                                            If stm.Control = AUStatic.ControlType.Force Then
                                                ShowAnalysisAsToBeExecuted(ind, True, False)
                                            Else
                                                ShowAnalysisAsToBeExecuted(ind, True, True)
                                            End If

                                            SuspendCheckEvent2 = False

                                        End If

                                    End If
                                Next

                                SuspendCheckEvent = True
                                ' The simple-view checkbox that matches CodeNumber is ticked as
                                ' well: first sets CheckBox10, second sets CheckBox12 and third
                                ' sets CheckBox11. Any other value changes no checkbox.
                                Select Case st.CodeNumber

                                    Case AUStatic.CodeNumberEnum.first
                                        CheckBox10.Checked = True
                                    Case AUStatic.CodeNumberEnum.second
                                        CheckBox12.Checked = True
                                    Case AUStatic.CodeNumberEnum.third
                                        CheckBox11.Checked = True
                                End Select
                                SuspendCheckEvent = False

                            End If

                        End If

                        ' Last of all, the clicked row itself is styled, with the displacement
                        ' flag set for any Control other than Force.
                        If st.Control = AUStatic.ControlType.Force Then
                            ShowAnalysisAsToBeExecuted(e.RowIndex, True, False)

                        Else
                            ShowAnalysisAsToBeExecuted(e.RowIndex, True, True)
                        End If

                    End If

                Else

                    ' Unticking mirrors the group logic. On Yes, unexecuted members of the group
                    ' are unticked and restyled, and the matching simple-view checkbox is cleared.
                    ' Initial or modal analyses ticked earlier as dependencies stay ticked.
                    If st.IsInGroup And Not SuspendCheckEvent2 Then

                        If ThemeManagementUI.ShowMessage.ShowMsg("Vuoi deselezionare tutte le analisi appartenenti al gruppo " & st.GroupName & "?", MsgBoxStyle.YesNo + MsgBoxStyle.Information, "3DMacro") = MsgBoxResult.Yes Then
                            For Each stm As AUStatic In model.Elements.AUStatics
                                If stm.IsInGroup AndAlso stm.GroupName = st.GroupName Then
                                    ind = stm.FindInDataGrid(DataGridView1)
                                    If stm.CurrentState = Analysis.anNotExec Then
                                        SuspendCheckEvent2 = True
                                        DataGridView1(0, ind).Value = False
                                        ShowAnalysisAsNotToBeExecuted(ind)
                                        SuspendCheckEvent2 = False

                                    End If

                                End If
                            Next

                            SuspendCheckEvent = True
                            Select Case st.CodeNumber

                                Case AUStatic.CodeNumberEnum.first
                                    CheckBox10.Checked = False
                                Case AUStatic.CodeNumberEnum.second
                                    CheckBox12.Checked = False
                                Case AUStatic.CodeNumberEnum.third
                                    CheckBox11.Checked = False
                            End Select
                            SuspendCheckEvent = False

                        End If

                    End If

                    ' The clicked row goes back to normal styling whatever the answer to the group
                    ' question.
                    ShowAnalysisAsNotToBeExecuted(e.RowIndex)

                End If

            ElseIf TypeOf (DataGridView1.Rows(e.RowIndex).Tag) Is AUDynamic Then

                'caso dinamica

                Dim dyn As AUDynamic = CType(DataGridView1.Rows(e.RowIndex).Tag, AUDynamic)

                dyn.GetStatusString(MissingRunCount, PresentRunCount, CurrentPhase)

                If CBool(cell.Value) = True Then

                    If MissingRunCount = 0 Then

                        ' Both branches give the same result for a dynamic row: force flag set,
                        ' displacement flag never set.
                        If PresentRunCount = 1 Then
                            ShowAnalysisAsToBeExecuted(e.RowIndex, True, False)
                        Else
                            ShowAnalysisAsToBeExecuted(e.RowIndex, True, False)
                        End If

                    Else

                        ' An initial static whose force phase is not executed gets ticked and
                        ' styled. The guard is still True here, so that row's own dependencies are
                        ' not processed. An initial dynamic changes nothing.
                        If Not dyn.Initial Is Nothing Then

                            If TypeOf (dyn.Initial) Is AUStatic Then

                                Dim stat As AUStatic = CType(dyn.Initial, AUStatic)

                                If stat.ForceAnalysis.CurrentState = Analysis.anNotExec Then

                                    ind = stat.FindInDataGrid(DataGridView1)
                                    If ind = -1 Then
                                        ThemeManagementUI.ShowMessage.CustomBoxMsgs("frmRun_startanalisyserr", MsgBoxStyle.Exclamation, "3DMacro")
                                    Else
                                        DataGridView1(0, ind).Value = True
                                        'forse qui va bene

                                        If stat.Control = AUStatic.ControlType.Force Then
                                            ShowAnalysisAsToBeExecuted(ind, True, False)
                                        Else
                                            ShowAnalysisAsToBeExecuted(ind, True, True)
                                        End If
                                    End If

                                End If

                            ElseIf TypeOf (dyn.Initial) Is AUDynamic Then

                                'qui devono essere seguite le istruzioni precedenti

                            End If

                        End If

                        ' The dynamic row itself is always marked with the force flag only.
                        ShowAnalysisAsToBeExecuted(e.RowIndex, True, False)

                    End If

                Else
                    ShowAnalysisAsNotToBeExecuted(e.RowIndex)
                End If

            ElseIf TypeOf (DataGridView1.Rows(e.RowIndex).Tag) Is AUModal Then

                'caso analisi modale

                Dim aum As AUModal = CType(DataGridView1.Rows(e.RowIndex).Tag, AUModal)

                aum.GetStatusString(MissingRunCount, PresentRunCount, CurrentPhase)

                If CBool(cell.Value) = True Then

                    If MissingRunCount = 0 Then

                        If PresentRunCount = 1 Then
                            ShowAnalysisAsToBeExecuted(e.RowIndex, True, False)
                        Else
                            ShowAnalysisAsToBeExecuted(e.RowIndex, True, False)
                        End If

                    Else

                        ' Only a static initial analysis is followed from a modal row.
                        If (Not aum.Initial Is Nothing) AndAlso (TypeOf (aum.Initial) Is AUStatic) Then

                            Dim stat As AUStatic = aum.Initial

                            ' The initial static row is ticked when its force phase is not
                            ' executed, and also whenever its Name is "Vert", even if it has
                            ' already been executed.
                            If stat.ForceAnalysis.CurrentState = Analysis.anNotExec Or stat.Name = "Vert" Then

                                ind = stat.FindInDataGrid(DataGridView1)
                                If ind = -1 Then
                                    ThemeManagementUI.ShowMessage.CustomBoxMsgs("frmRun_startanalisyserr", MsgBoxStyle.Exclamation, "3DMacro")
                                Else
                                    ' The guard is dropped so that the write runs the handler for
                                    ' the static row and processes that row's own dependencies;
                                    ' here it is not raised again afterwards.
                                    SuspendCheckEvent = False
                                    DataGridView1(0, ind).Value = True
                                    'forse qui va bene

                                    If stat.Control = AUStatic.ControlType.Force Then
                                        ShowAnalysisAsToBeExecuted(ind, True, False)
                                    Else
                                        ShowAnalysisAsToBeExecuted(ind, True, True)
                                    End If
                                End If

                            End If

                        End If

                        ' The modal row itself is styled with the force flag only.
                        ShowAnalysisAsToBeExecuted(e.RowIndex, True, False)

                    End If

                Else
                    ShowAnalysisAsNotToBeExecuted(e.RowIndex)
                End If

            End If

            ' Clearing the guard lets the next user tick be processed.
            SuspendCheckEvent = False

        End If

        ' This runs after every change to a non-negative row, whatever the column, but not when
        ' the guard made the handler return early.
        UpdateAnalysisCount()

    End Sub

    ''' <summary>
    ''' A checkbox cell normally commits its value only when it loses focus. Committing as soon as
    ''' the cell turns dirty makes CellValueChanged fire on the click itself.
    ''' </summary>
    Private Sub DataGridView1_CurrentCellDirtyStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridView1.CurrentCellDirtyStateChanged

        If DataGridView1.IsCurrentCellDirty Then

            DataGridView1.CommitEdit(DataGridViewDataErrorContexts.Commit)

        End If

    End Sub
    ''' <summary>
    ''' force and disp choose yellow for columns 4 and 5 respectively. For example,
    ''' ShowAnalysisAsToBeExecuted(3, True, False) gives row 3 bold blue text, a yellow column 4 and
    ''' a white column 5. The grid needs at least six columns.
    ''' </summary>
    Private Sub ShowAnalysisAsToBeExecuted(ByVal row As Integer, ByVal force As Boolean, ByVal disp As Boolean)

        ' One bold Font based on the grid's default is built per call and shared by the six cells.
        Dim newFont As New Font(DataGridView1.DefaultCellStyle.Font, FontStyle.Bold)
        Dim c As Integer
        For c = 0 To 5
            DataGridView1(c, row).Style.Font = newFont
            DataGridView1(c, row).Style.ForeColor = Color.Blue
        Next

        c = 4
        If force Then
            DataGridView1(c, row).Style.BackColor = Color.Yellow
        Else
            DataGridView1(c, row).Style.BackColor = Color.White
        End If

        c = 5
        If disp Then
            DataGridView1(c, row).Style.BackColor = Color.Yellow
        Else
            DataGridView1(c, row).Style.BackColor = Color.White
        End If


    End Sub
    ''' <summary>
    ''' Reverses ShowAnalysisAsToBeExecuted: both flag columns go back to white, and the text goes
    ''' back to the default font in black.
    ''' </summary>
    Private Sub ShowAnalysisAsNotToBeExecuted(ByVal row As Integer)
        Dim c As Integer
        DataGridView1(4, row).Style.BackColor = Color.White
        DataGridView1(5, row).Style.BackColor = Color.White
        For c = 0 To 5
            DataGridView1(c, row).Style.Font = DataGridView1.DefaultCellStyle.Font
            DataGridView1(c, row).Style.ForeColor = Color.Black
        Next
    End Sub

    Private Sub DataGridView1_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellContentClick
        'questa procedura serve a visualizzare il dettaglio di una analisi quando l'utente clicca sulla icona nella apposita 
        'colonna della datagrid in modalità scorrevole.
        If e.ColumnIndex = 6 Then
            'carica la form di dettaglio dell'analisi statica

            If TypeOf (DataGridView1.Rows(e.RowIndex).Tag) Is AUStatic Then

                Dim Analysis As AUStatic
                ' The detail dialog is shown modally with this form as owner and disposed once it
                ' closes; clicks on rows of other types do nothing.
                Dim frm As frmAnalysisDetails = New frmAnalysisDetails()
                Analysis = CType(DataGridView1.Rows(e.RowIndex).Tag, AUStatic)
                frm.Prepare(Analysis)
                frm.ShowDialog(Me)
                frm.Dispose()

            End If
        End If

    End Sub

    ''' <summary>
    ''' Toggles between the two views. When Panel2 is collapsed it switches to the detailed view;
    ''' otherwise it collapses Panel2, relabels the button and rebuilds the simple view using
    ''' AdvancedSettings.
    ''' </summary>
    Private Sub ToolStripButton11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton11.Click
        If SplitContainer4.Panel2Collapsed Then
            GoToDetailedView()
            ToolStripLabel2.Visible = True
            ' RadioButton1 is the choice that ToolStripButton17 checks to clear the selection;
            ' entering the detailed view unchecks it.
            RadioButton1.Checked = False
        Else
            SplitContainer4.Panel2Collapsed = True
            ToolStripButton11.Text = lang3dm.Language.GetFromDictionary("frmRun", "frmRun_Msg025")
            PrepareControlsForSimpleView(AdvancedSettings)
        End If
    End Sub
    ''' <summary>
    ''' The detailed view collapses Panel1, so Panel2 stays visible, and gives the button its
    ''' detail-view text.
    ''' </summary>
    Private Sub GoToDetailedView()
        SplitContainer4.Panel1Collapsed = True
        ToolStripButton11.Text = lang3dm.Language.GetFromDictionary("frmRun", "frmRun_Msg026")
        PrepareControlsForDetailView()
    End Sub
    Private Sub ToolStripButton16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton16.Click
        'seleziona tutto nel mondo additivo
        RadioButton4.Checked = True
        RadioButton7.Checked = True
        RadioButton10.Checked = True
        ' The grid is recounted once the three radio-button choices have been applied.
        UpdateAnalysisCount()
    End Sub

    Private Sub ToolStripButton17_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton17.Click
        'deseleziona tutto nel mondo additivo
        RadioButton1.Checked = True
        UpdateAnalysisCount()
    End Sub

    ''' <summary>
    ''' Only stores the two values; nothing else happens here.
    ''' </summary>
    Private Sub PreparePointInGraph(ByVal Cb_ As Single, ByVal Cbmax_ As Single)
        CurrentCb = Cb_
        MaxCb = Cbmax_
    End Sub

    ''' <summary>
    ''' With no current analysis it returns a fixed message. Otherwise it returns a prefix chosen by
    ''' CurrentAnalysisType, a space, then the name in double quotes: the force and displacement
    ''' phases use CurrentAUStatic's name, while Unknown uses CurrentAnalysis's name. Any other type
    ''' returns Nothing.
    ''' </summary>
    Private Function GetCurrentAnalysisInfo() As String
        If CurrentAnalysis Is Nothing Then
            Return lang3dm.Language.GetFromDictionary("frmRun", "frmRun_Msg027")
        Else
            Select Case CurrentAnalysisType
                Case CurrentAnalysisTypeEnum.AUStaticForcePhase
                    Return lang3dm.Language.GetFromDictionary("frmRun", "frmRun_Msg028") & " """ & CurrentAUStatic.Name & """"
                Case CurrentAnalysisTypeEnum.AUStaticDisplacementPhase
                    Return lang3dm.Language.GetFromDictionary("frmRun", "frmRun_Msg029") & " """ & CurrentAUStatic.Name & """"
                Case CurrentAnalysisTypeEnum.Unknown
                    Return lang3dm.Language.GetFromDictionary("frmRun", "frmRun_Msg030") & " """ & CurrentAnalysis.Name & """"
            End Select
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Counts the rows whose column-0 value equals True, updates both labels and returns the count;
    ''' a count of 0 is shown in red, any higher count in blue.
    ''' </summary>
    Private Function UpdateAnalysisCount() As Integer
        Dim i As Integer

        ctAnalyses = 0

        For i = 0 To DataGridView1.Rows.Count - 1

            If DataGridView1.Item(0, i).Value = True Then
                ctAnalyses += 1
            End If

        Next

        Select Case ctAnalyses
            Case 0
                Label1.Text = lang3dm.Language.GetFromDictionary("frmRun", "frmRun_Msg031")
                Label1.ForeColor = Color.Red
            Case 1
                Label1.Text = lang3dm.Language.GetFromDictionary("frmRun", "frmRun_Msg032")
                Label1.ForeColor = Color.Blue
            Case Is > 1
                ' For counts above one, the number comes first. For example, 3 becomes " 3"
                ' through Str, Trim strips the leading space, and the dictionary text msg033
                ' follows.
                Label1.Text = Trim(Str(ctAnalyses)) & lang3dm.Language.GetFromDictionary("frmRun", "frmRun_Msg033")
                Label1.ForeColor = Color.Blue
        End Select

        'copia il testo della label sulla label nella toolbar:
        ToolStripLabel2.Text = Label1.Text
        ToolStripLabel2.ForeColor = Label1.ForeColor
        SuspendSimpleCheckBoxes = False
        ' PictureBox1 is repainted after every recount.
        PictureBox1.Refresh()
        Return ctAnalyses

    End Function

    ''' <summary>
    ''' Checks RadioButton2, RadioButton7 and RadioButton10; unlike the presets below, this handler
    ''' calls no recount.
    ''' </summary>
    Private Sub TutteXToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TutteXToolStripMenuItem.Click 'seleziona x
        RadioButton2.Checked = True
        RadioButton7.Checked = True
        RadioButton10.Checked = True
    End Sub

    ''' <summary>
    ''' The presets from here on each check three radio buttons and then call UpdateAnalysisCount:
    ''' 3, 7 and 10 here, with 4, 2 or 3 combined with 7 and then 8 or 9 in the handlers below.
    ''' </summary>
    Private Sub TutteYToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TutteYToolStripMenuItem.Click 'seleziona y
        RadioButton3.Checked = True
        RadioButton7.Checked = True
        RadioButton10.Checked = True
        UpdateAnalysisCount()
    End Sub

    Private Sub TutteMassaToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TutteMassaToolStripMenuItem.Click 'seleziona Massa
        RadioButton4.Checked = True
        RadioButton7.Checked = True
        RadioButton8.Checked = True
        UpdateAnalysisCount()
    End Sub

    Private Sub TuttePseudotriangolareToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TuttePseudotriangolareToolStripMenuItem.Click 'seleziona Pseudotriangolare
        RadioButton4.Checked = True
        RadioButton7.Checked = True
        RadioButton9.Checked = True
        UpdateAnalysisCount()
    End Sub

    Private Sub XMassaToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles XMassaToolStripMenuItem.Click 'seleziona Massa
        RadioButton2.Checked = True
        RadioButton7.Checked = True
        RadioButton8.Checked = True
        UpdateAnalysisCount()
    End Sub

    Private Sub YMassaToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles YMassaToolStripMenuItem.Click 'seleziona Massa
        RadioButton3.Checked = True
        RadioButton7.Checked = True
        RadioButton8.Checked = True
        UpdateAnalysisCount()
    End Sub

    Private Sub XPseudotriangolasToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles XPseudotriangolasToolStripMenuItem.Click 'seleziona Pseudotriangolare
        RadioButton2.Checked = True
        RadioButton7.Checked = True
        RadioButton9.Checked = True
        UpdateAnalysisCount()
    End Sub

    Private Sub YPseudotriangolareToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles YPseudotriangolareToolStripMenuItem.Click 'seleziona Pseudotriangolare
        RadioButton3.Checked = True
        RadioButton7.Checked = True
        RadioButton9.Checked = True
        UpdateAnalysisCount()
    End Sub

End Class
