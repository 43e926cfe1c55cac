' Lets the user create and edit dynamic analyses of a model, with their ground motions,
' initial-condition analysis and time and saving settings. Sett stores the model and calls
' Prepare, which fills the ground-motion list, the initial-condition combo with its parallel
' ICAnalyses array, and the analysis list, then selects a row. That selection reaches
' lwAnalisi_SelectedIndexChanged, which loads an existing analysis through PrepareForModifyDynamic
' or default values through PrepareForNewDynamic. Every edit goes through CheckIfValid, which sets
' NeedsToSave, lists warnings and enables the create and modify buttons. CreaOModificaAnalisi
' writes the form back to the model and calls Prepare again to rebuild everything.
Imports BaseLyr
Imports BaseLyr.UtilBase

Public Class frmDynamic

#Region " Private Variables "
    ''' <summary>
    ''' Supplies ground motions, analyses and name lookups through Elements and Finder; Sett must
    ''' set it before Prepare runs.
    ''' </summary>
    Dim model As Model
    ''' <summary>
    ''' Last row of lwAnalisi, with a Nothing tag; selecting it switches the form to creating a new
    ''' analysis.
    ''' </summary>
    Dim NewDynamicItem As System.Windows.Forms.ListViewItem
    ''' <summary>
    ''' Row of the analysis being edited, remembered by Prepare when it meets ModifyAnalysis and by
    ''' the selection handler.
    ''' </summary>
    Dim ModifyDynamicItem As System.Windows.Forms.ListViewItem
    ''' <summary>
    ''' Nothing while creating, otherwise the analysis loaded by PrepareForModifyDynamic;
    ''' CheckIfValid and CreaOModificaAnalisi use it to tell modify from create.
    ''' </summary>
    Dim CurrentAnalysis As DynamicAnalysis
    ''' <summary>
    ''' Parallel to the cbCI items: slot 0 is Nothing for the first, "none" entry and slot k+1 is
    ''' the k-th analysis of the model, so a combo index can be used directly as an array index.
    ''' </summary>
    Dim ICAnalyses() As Analysis
    ''' <summary>
    ''' Set by CheckIfValid on each edit and cleared whenever the form is (re)loaded or saved;
    ''' cancel and list selection ask for confirmation while it is True.
    ''' </summary>
    Dim NeedsToSave As Boolean
    ''' <summary>
    ''' While True, lwAnalisi_SelectedIndexChanged returns at once; SelezionaAnalisi raises it
    ''' around its own selection changes.
    ''' </summary>
    Dim SuspendEvtLwAnalisi As Boolean
#End Region

#Region " Sub Routine "
    Public Sub Sett(ByVal mo As Model)
        model = mo
        ' A width of -2 asks the ListView to autosize the column.
        lwLoad0.Columns(0).Width = -2
        lwLoad1.Columns(0).Width = -2
        lwLoad1.Columns(1).Width = -2
        lwLoad1.Columns(2).Width = -2
        lwAnalisi.Columns(0).Width = -2
        lwWarning.Columns(0).Width = -2
        ' Cleared so that the selection made inside Prepare reaches the selection handler and
        ' fills the editing fields.
        SuspendEvtLwAnalisi = False
        Prepare()
    End Sub

    ''' <summary>
    ''' Rebuilds all lists from the model and then selects the row of ModifyAnalysis, or the "new"
    ''' row when it is omitted; that selection is what loads the fields.
    ''' </summary>
    Private Sub Prepare(Optional ByVal ModifyAnalysis As DynamicAnalysis = Nothing)
        Dim sts As GroundMotion
        Dim itm As System.Windows.Forms.ListViewItem
        Dim an As Analysis
        Dim i As Integer
        ' Cleared first so the selection at the end does not trigger the unsaved-changes prompt.
        NeedsToSave = False

        lwLoad0.Items.Clear()
        For Each sts In model.Elements.GroundMotions
            lwLoad0.Items.Add(sts.Name, 9)
        Next
        ' Selecting the first ground motion enables btAdd through lwLoad0_SelectedIndexChanged.
        If lwLoad0.Items.Count > 0 Then
            lwLoad0.Items.Item(0).Selected = True
        End If

        ' A VB upper bound of Count gives Count+1 slots, for example 4 slots for 3 analyses, one
        ' extra for the "none" entry.
        ReDim ICAnalyses(model.Elements.Analyses.Count)
        cbCI.Items.Clear()
        cbCI.Items.Add(lang3dm.Language.GetFromDictionary("frmDynamic", "frmDynamic_Msg001"))
        ICAnalyses(0) = Nothing
        i = 0
        ' Analyses of every type are offered as initial conditions, unlike the list below.
        For Each an In model.Elements.Analyses
            cbCI.Items.Add(an.Name)
            ICAnalyses(i + 1) = an
            i += 1
        Next

        lwAnalisi.Items.Clear()
        lwAnalisi.BeginUpdate()
        For Each an In model.Elements.Analyses
            ' Only analyses of type 2 are listed; the Tag keeps the analysis so the selection
            ' handler can cast it to DynamicAnalysis.
            If an.type = 2 Then
                itm = lwAnalisi.Items.Add(an.Name)
                itm.Tag = an
                itm.ImageIndex = 12
                ' Identity comparison, so after a modify the rebuilt row of the same object is
                ' found again.
                If an Is ModifyAnalysis Then
                    ModifyDynamicItem = itm
                End If
            End If
        Next

        NewDynamicItem = lwAnalisi.Items.Add(lang3dm.Language.GetFromDictionary("frmDynamic", "frmDynamic_Msg002"))
        NewDynamicItem.Tag = Nothing
        NewDynamicItem.ImageIndex = 13

        lwAnalisi.EndUpdate()
        ' Setting Selected raises SelectedIndexChanged, which loads either defaults or the chosen
        ' analysis.
        If ModifyAnalysis Is Nothing Then
            NewDynamicItem.Selected = True
        Else
            ModifyDynamicItem.Selected = True
        End If

        'Imposta il colore del controllo
        ThemeManagementUI.ColorManagement.ApplyThemeToControl(Me, False, False)

    End Sub

    Private Sub btCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btCancel.Click
        Dim Str As String
        Dim Value As MsgBoxResult
        ' Without unsaved edits the form closes without asking; answering No keeps it open.
        If NeedsToSave Then
            Str = lang3dm.Language.GetFromDictionary("frmDynamic", "frmDynamic_Msg003")
            Value = ThemeManagementUI.ShowMessage.ShowMsg(Str, MsgBoxStyle.YesNo + MsgBoxStyle.Exclamation, lang3dm.Language.GetFromDictionary("frmDynamic", "frmDynamic_Msg004"), False, False, -1)
            If Value = MsgBoxResult.No Then
                Exit Sub
            End If
        End If
        Me.Dispose()
    End Sub

    Private Sub lwLoad0_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lwLoad0.SelectedIndexChanged
        If lwLoad0.SelectedIndices.Count > 0 Then
            btAdd.Enabled = True
        Else
            btAdd.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Copies each selected ground motion into lwLoad1 with the multiplier from tbMult; Val reads
    ''' the leading number and Trim drops the sign space that Str adds, so "2.5x" becomes "2.5" and
    ''' non-numeric text becomes "0". Nothing stops the same ground motion being added twice.
    ''' </summary>
    Private Sub btAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btAdd.Click
        Dim itm As System.Windows.Forms.ListViewItem
        Dim i As Integer
        For i = 0 To lwLoad0.SelectedItems.Count - 1
            itm = CType(lwLoad0.SelectedItems.Item(i).Clone, System.Windows.Forms.ListViewItem)
            itm.SubItems.Add(Trim(Str(Val(tbMult.Text))))
            lwLoad1.Items.Add(itm)
            lwLoad1.Columns(0).Width = -2
            lwLoad1.Columns(1).Width = -2
        Next
        ' Revalidates, which also marks the form as needing a save.
        CheckIfValid()
    End Sub

    Private Sub lwLoad0_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lwLoad0.DoubleClick
        btAdd_Click(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' The remove button and both context-menu items act on the selection, so they follow it.
    ''' </summary>
    Private Sub lwLoad1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lwLoad1.SelectedIndexChanged
        If lwLoad1.SelectedIndices.Count > 0 Then
            btRem.Enabled = True
            MenuItem2.Enabled = True
            MenuItem3.Enabled = True
        Else
            btRem.Enabled = False
            MenuItem2.Enabled = False
            MenuItem3.Enabled = False
        End If
    End Sub

    Private Sub btRem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btRem.Click
        Dim i As Integer
        lwLoad1.BeginUpdate()
        ' Removes from the last selected item backwards so removals do not shift the positions
        ' still to be visited.
        For i = lwLoad1.SelectedItems.Count - 1 To 0 Step -1
            lwLoad1.SelectedItems.Item(i).Remove()
        Next
        lwLoad1.Columns(0).Width = -2
        lwLoad1.Columns(1).Width = -2
        lwLoad1.Columns(2).Width = -2
        lwLoad1.Columns(3).Width = -2
        lwLoad1.Columns(4).Width = -2
        lwLoad1.EndUpdate()
        CheckIfValid()
    End Sub

    Private Sub MenuItem3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem3.Click
        btRem_Click(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Asks for one multiplier applied to all selected rows, proposing the first row's value and
    ''' listing the names in the prompt.
    ''' </summary>
    Private Sub MenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem2.Click
        Dim i As Integer
        Dim v As Single
        Dim mu As Single
        Dim ss As String
        Dim CrLf As String = vbLf & vbCr

        ss = ""
        v = Val(lwLoad1.SelectedItems.Item(0).SubItems(1).Text)

        For i = 0 To lwLoad1.SelectedItems.Count - 1
            ss = ss & " - " & lwLoad1.SelectedItems.Item(i).Text & CrLf
        Next

        mu = Val(InputBox(lang3dm.Language.GetFromDictionary("frmDynamic", "frmDynamic_Msg005") & CrLf & CrLf & ss, lang3dm.Language.GetFromDictionary("frmDynamic", "frmDynamic_Msg006"), CStr(v)))
        ' A cancelled InputBox returns an empty string, Val gives 0, and the rows stay unchanged;
        ' an entered 0 is ignored the same way.
        If mu <> 0 Then
            For i = 0 To lwLoad1.SelectedItems.Count - 1
                lwLoad1.SelectedItems.Item(i).SubItems(1).Text = Trim(Str(mu))
            Next
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the warning list and decides the buttons: ok covers field and name checks, oknew
    ''' fails when the name is the edited analysis's own, okmod fails when the analysis would be its
    ''' own initial condition.
    ''' </summary>
    Private Sub CheckIfValid()
        Dim ok As Boolean = True
        Dim okmod As Boolean = True
        Dim oknew As Boolean = True
        NeedsToSave = True
        ' Turns both buttons on in edit mode; the assignments at the end then set their real
        ' state.
        EnableModifyButton()

        lwWarning.Items.Clear()
        If lwLoad1.Items.Count = 0 Then
            ok = False
            lwWarning.Items.Add(lang3dm.Language.GetFromDictionary("frmDynamic", "frmDynamic_Msg007"), 14)
        End If
        ' Val turns non-numeric text into 0, so it fails these checks as well.
        If Val(tbTimeStep.Text) <= 0 Then
            ok = False
            lwWarning.Items.Add(lang3dm.Language.GetFromDictionary("frmDynamic", "frmDynamic_Msg008"), 14)
        End If
        If Val(tbMaxStep.Text) <= 0 Then
            ok = False
            lwWarning.Items.Add(lang3dm.Language.GetFromDictionary("frmDynamic", "frmDynamic_Msg009"), 14)
        End If
        If Val(tbMaxIter.Text) <= 0 Then
            ok = False
            lwWarning.Items.Add(lang3dm.Language.GetFromDictionary("frmDynamic", "frmDynamic_Msg010"), 14)
        End If
        If Val(tbAutoSave.Text) <= 0 Then
            ok = False
            lwWarning.Items.Add(lang3dm.Language.GetFromDictionary("frmDynamic", "frmDynamic_Msg011"), 14)
        End If
        If Val(tbSaveStep.Text) <= 0 Then
            ok = False
            lwWarning.Items.Add(lang3dm.Language.GetFromDictionary("frmDynamic", "frmDynamic_Msg012"), 14)
        End If
        ' The save step may not exceed the autosave step, for example 2 and 20 pass while 25 and
        ' 20 fail.
        If Val(tbSaveStep.Text) > Val(tbAutoSave.Text) Then
            ok = False
            lwWarning.Items.Add(lang3dm.Language.GetFromDictionary("frmDynamic", "frmDynamic_Msg013"), 14)
        End If
        If tbName.Text <> "" Then
            If Not CheckValidName(tbName.Text) Then
                ok = False
                lwWarning.Items.Add(lang3dm.Language.GetFromDictionary("frmDynamic", "frmDynamic_Msg014"), 14)
            Else
                ' While editing "Dyn1" with the name unchanged, a is CurrentAnalysis: creating is
                ' blocked but modifying is still allowed; a name held by another analysis blocks
                ' both.
                Dim a As Analysis = model.Finder.FindAnalysis(tbName.Text)
                If (Not CurrentAnalysis Is Nothing) And (CurrentAnalysis Is a) Then
                    oknew = False
                    lwWarning.Items.Add(lang3dm.Language.GetFromDictionary("frmDynamic", "frmDynamic_Msg015"), 14)
                End If
                If oknew And (Not a Is Nothing) Then
                    ok = False
                    lwWarning.Items.Add(lang3dm.Language.GetFromDictionary("frmDynamic", "frmDynamic_Msg016"), 14)
                End If

                ' AndAlso keeps the combo lookup to edit mode, where an analysis may not start
                ' from itself.
                If (Not CurrentAnalysis Is Nothing) AndAlso (ICAnalyses(cbCI.SelectedIndex) Is CurrentAnalysis) Then
                    okmod = False
                    lwWarning.Items.Add(lang3dm.Language.GetFromDictionary("frmDynamic", "frmDynamic_Msg017"), 14)
                End If
            End If
        Else
            ok = False
            lwWarning.Items.Add(lang3dm.Language.GetFromDictionary("frmDynamic", "frmDynamic_Msg018"), 14)
        End If
        If CurrentAnalysis Is Nothing Then 'Creazione nuova
            btModifica.Enabled = False
        Else
            btModifica.Enabled = ok And okmod
        End If
        btCrea.Enabled = ok And oknew
    End Sub

    Private Sub tbName_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbName.TextChanged
        CheckIfValid()
    End Sub

    Private Sub tbTimeStep_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbTimeStep.TextChanged
        CheckIfValid()
    End Sub

    ''' <summary>
    ''' TextBox4 and TextBox5 hold start and end time; they trigger revalidation though CheckIfValid
    ''' does not test them.
    ''' </summary>
    Private Sub TextBox4_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox4.TextChanged
        CheckIfValid()
    End Sub

    Private Sub TextBox5_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox5.TextChanged
        CheckIfValid()
    End Sub

    Private Sub btCrea_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btCrea.Click
        CreaOModificaAnalisi(False)
    End Sub

    ''' <summary>
    ''' Builds one GroundMotionReference per lwLoad1 row (name found through Finder, multiplier,
    ''' direction from columns 2 to 4), then either updates CurrentAnalysis or adds a new analysis,
    ''' and finally rebuilds the form.
    ''' </summary>
    Private Sub CreaOModificaAnalisi(ByVal Modifica As Boolean)
        Dim ss As String
        Dim i As Integer
        Dim st As GroundMotion
        Dim f1, f2, f3, f4 As Single
        Dim refs() As GroundMotionReference
        ReDim refs(lwLoad1.Items.Count - 1)
        ' Cleared before Prepare so the reselection does not prompt.
        NeedsToSave = False

        ' "0" stands for no initial condition; PrepareForModifyDynamic maps it back to combo index
        ' 0.
        If ICAnalyses(cbCI.SelectedIndex) Is Nothing Then
            ss = "0"
        Else
            ss = ICAnalyses(cbCI.SelectedIndex).Name
        End If

        'Costruzione dell'array refs degli accelerogrammi
        For i = 0 To lwLoad1.Items.Count - 1
            st = model.Finder.FindGroundMotion(lwLoad1.Items(i).Text)
            f1 = Val(lwLoad1.Items(i).SubItems(1).Text)
            f2 = Val(lwLoad1.Items(i).SubItems(2).Text)
            f3 = Val(lwLoad1.Items(i).SubItems(3).Text)
            f4 = Val(lwLoad1.Items(i).SubItems(4).Text)
            refs(i) = New GroundMotionReference(st, f1, New Vector3F(f2, f3, f4))
        Next

        If Modifica Then 'Modifica analisi
            ' The arguments follow the same order as AddDynamicAn below, including the fixed 0,
            ' 1000 and 0.
            CurrentAnalysis.Sett(tbName.Text, ss, lwLoad1.Items.Count, Val(tbTimeStep.Text), 0, Val(TextBox4.Text), Val(TextBox5.Text), 1000, 0, CInt(Val(tbMaxStep.Text)), CInt(Val(tbMaxIter.Text)), CInt(Val(tbAutoSave.Text)), CInt(Val(tbSaveStep.Text)))
            'Modifica degli accelerogrammi nell'analisi
            For i = 0 To lwLoad1.Items.Count - 1
                CurrentAnalysis.AddAcc(i, refs(i))
            Next
            ' Passing CurrentAnalysis reselects its row, so the form stays in edit mode with
            ' values reloaded from the model.
            Prepare(CurrentAnalysis)
        Else
            model.Elements.AddDynamicAn(tbName.Text, ss, lwLoad1.Items.Count, Val(tbTimeStep.Text), 0, Val(TextBox4.Text), Val(TextBox5.Text), 1000, 0, CInt(Val(tbMaxStep.Text)), CInt(Val(tbMaxIter.Text)), CInt(Val(tbAutoSave.Text)), CInt(Val(tbSaveStep.Text)))
            'Creazione degli accelerogrammi nell'analisi
            Dim nuova As DynamicAnalysis = CType(model.Finder.FindAnalysis(tbName.Text), DynamicAnalysis)
            For i = 0 To lwLoad1.Items.Count - 1
                nuova.AddAcc(i, refs(i))
            Next
            Prepare()
        End If
    End Sub

    ''' <summary>
    ''' Resets the form to defaults for a new analysis; the proposed name is a localized prefix plus
    ''' the count of all analyses plus one, so 3 analyses give prefix &amp; "4".
    ''' </summary>
    Private Sub PrepareForNewDynamic()
        CurrentAnalysis = Nothing
        lwLoad1.Items.Clear()
        ' Each assignment below fires CheckIfValid, so the button states and NeedsToSave set at
        ' the end undo what those calls set; the user must edit before creating.
        cbCI.SelectedIndex = 0
        tbName.Text = lang3dm.Language.GetFromDictionary("frmDynamic", "frmDynamic_Msg019") & Trim(Str(model.Elements.Analyses.Count + 1))
        tbTimeStep.Text = "0.1"
        TextBox4.Text = "0"
        TextBox5.Text = "10"
        tbMaxStep.Text = "1000"
        tbMaxIter.Text = "100"
        tbSaveStep.Text = "2"
        tbAutoSave.Text = "20"
        btAdd.Enabled = False
        btRem.Enabled = False
        btCrea.Enabled = False
        btModifica.Enabled = False
        btEliminaAnalisi.Enabled = False
        btCancel.Enabled = True
        MenuItem2.Enabled = False
        MenuItem3.Enabled = False
        NeedsToSave = False
    End Sub

    ''' <summary>
    ''' Loads an analysis into the form: one row per ground motion with name, multiplier and
    ''' direction x, y, z, then the initial condition and settings; as in PrepareForNewDynamic, the
    ''' closing lines undo the state set by the TextChanged validations.
    ''' </summary>
    Private Sub PrepareForModifyDynamic(ByVal analisi As DynamicAnalysis)
        Dim itm As ListViewItem
        Dim i As Integer

        CurrentAnalysis = analisi
        lwLoad1.BeginUpdate()
        lwLoad1.Items.Clear()
        For i = 0 To CurrentAnalysis.NAcc - 1
            itm = lwLoad1.Items.Add(CurrentAnalysis.Acc(i).Acceleration.Name, 9)
            itm.SubItems.Add(Trim(Str(CurrentAnalysis.Acc(i).Multiplier)))
            itm.SubItems.Add(Trim(Str(CurrentAnalysis.Acc(i).Direction.x)))
            itm.SubItems.Add(Trim(Str(CurrentAnalysis.Acc(i).Direction.y)))
            itm.SubItems.Add(Trim(Str(CurrentAnalysis.Acc(i).Direction.z)))
        Next
        lwLoad1.Columns(0).Width = -2
        lwLoad1.Columns(1).Width = -2
        lwLoad1.Columns(2).Width = -2
        lwLoad1.Columns(3).Width = -2
        lwLoad1.Columns(4).Width = -2
        lwLoad1.EndUpdate()
        ' Finds the combo index by scanning ICAnalyses from 1 for the same object as ICAnalysis;
        ' the scan ends only on a match.
        If CurrentAnalysis.GetICName = "0" Then
            i = 0
        Else
            i = 1
            While Not ICAnalyses(i) Is CurrentAnalysis.ICAnalysis
                i += 1
            End While
        End If

        cbCI.SelectedIndex = i
        tbName.Text = CurrentAnalysis.Name
        tbTimeStep.Text = FormatStd(CurrentAnalysis.DT)
        TextBox4.Text = FormatStd(CurrentAnalysis.TimeStart)
        TextBox5.Text = FormatStd(CurrentAnalysis.TimeEnd)
        tbMaxStep.Text = Trim(Str(CurrentAnalysis.MaxSteps))
        tbMaxIter.Text = Trim(Str(CurrentAnalysis.MaxIterations))
        tbSaveStep.Text = Trim(Str(CurrentAnalysis.SaveStep))
        tbAutoSave.Text = Trim(Str(CurrentAnalysis.AutoSaveStep))
        btAdd.Enabled = False
        btRem.Enabled = False
        btCrea.Enabled = False
        btModifica.Enabled = False
        ' Only an existing analysis enables the delete button.
        btEliminaAnalisi.Enabled = True
        btCancel.Enabled = True
        MenuItem2.Enabled = False
        MenuItem3.Enabled = False
        NeedsToSave = False
    End Sub

    Private Sub lwAnalisi_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lwAnalisi.SelectedIndexChanged
        Dim Str As String
        Dim Value As MsgBoxResult

        If SuspendEvtLwAnalisi Then
            Exit Sub
        End If
        ' Switching rows first raises the event with nothing selected; the count check ignores
        ' that pass.
        If lwAnalisi.SelectedItems.Count > 0 Then
            If NeedsToSave Then
                Str = lang3dm.Language.GetFromDictionary("frmDynamic", "frmDynamic_Msg020")
                Value = ThemeManagementUI.ShowMessage.ShowMsg(Str, MsgBoxStyle.YesNo + MsgBoxStyle.Exclamation, lang3dm.Language.GetFromDictionary("frmDynamic", "frmDynamic_Msg021"), False, False, -1)
                If Value = MsgBoxResult.No Then
                    ' Puts the selection back on the previous row without reloading; when
                    ' creating, CurrentAnalysis is Nothing and matches the "new" row.
                    SelezionaAnalisi(CurrentAnalysis, True) 'SuspendEvent
                    Exit Sub
                End If
            End If
            If Not lwAnalisi.SelectedItems.Item(0).Tag Is Nothing Then
                ModifyDynamicItem = lwAnalisi.SelectedItems.Item(0)
                PrepareForModifyDynamic(CType(lwAnalisi.SelectedItems.Item(0).Tag, DynamicAnalysis))
            Else
                PrepareForNewDynamic()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Clears all selections and selects the first row whose Tag is analisi (Nothing matches the
    ''' "new" row); with SuspendEvent True the handler ignores these changes.
    ''' </summary>
    Private Sub SelezionaAnalisi(ByVal analisi As DynamicAnalysis, Optional ByVal SuspendEvent As Boolean = False)
        Dim i As Integer
        SuspendEvtLwAnalisi = SuspendEvent
        For i = 0 To lwAnalisi.Items.Count - 1
            lwAnalisi.Items.Item(i).Selected = False
        Next
        i = 0
        While lwAnalisi.Items.Item(i).Tag IsNot analisi
            i += 1
        End While
        lwAnalisi.Items.Item(i).Selected = True
        SuspendEvtLwAnalisi = False
    End Sub

    ''' <summary>
    ''' In create mode it leaves the buttons as they are.
    ''' </summary>
    Private Sub EnableModifyButton()
        If CurrentAnalysis Is Nothing Then
            Exit Sub
        End If
        btCrea.Enabled = True
        btModifica.Enabled = True
    End Sub

    ''' <summary>
    ''' The initial-condition choice takes part in the self-reference check.
    ''' </summary>
    Private Sub cbCI_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbCI.SelectedIndexChanged
        CheckIfValid()
    End Sub

    Private Sub btModifica_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btModifica.Click
        CreaOModificaAnalisi(True)
    End Sub

    Private Sub tbMaxStep_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbMaxStep.TextChanged
        CheckIfValid()
    End Sub

    Private Sub tbMaxIter_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbMaxIter.TextChanged
        CheckIfValid()
    End Sub

    Private Sub tbAutoSave_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbAutoSave.TextChanged
        CheckIfValid()
    End Sub

    Private Sub tbSaveStep_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbSaveStep.TextChanged
        CheckIfValid()
    End Sub

#End Region

End Class
