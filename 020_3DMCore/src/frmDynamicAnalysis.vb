' Lets the user list, create, edit and delete the dynamic analyses of a model, along with the
' accelerogram files each analysis uses. Prepare must run first. It stores the model, sets up the
' unit controls and combo lists, and then calls ShowAnalyses, which fills the upper grid with one
' row per AUDynamic and keeps that object in the row's Tag. Most handlers map the single selected
' row back to its AUDynamic through DataGridView1_SelectedRow and the Tag, then write control
' changes straight into that object. ShowProperties works the other way: when the selection moves,
' it fills the side panel and the accelerogram grid from the object. Three suspend flags stop the
' grid and row-removal handlers from treating the form's own refills as user edits.
Imports BaseLyr
Imports lang3dm

Public Class frmDynamicAnalysis

    ''' <summary>
    ''' Set by Prepare and read by every handler. All analyses shown and edited here live in this
    ''' model's Elements collections.
    ''' </summary>
    Public model As Model
    ''' <summary>
    ''' Raised while ShowAnalyses and ShowProperties fill the controls from the model, and lowered
    ''' when they finish.
    ''' </summary>
    Dim SuspendPanelEvents As Boolean
    ''' <summary>
    ''' Checked by the upper grid's cell handlers, so that values written by ShowAnalyses are not
    ''' taken as user edits that rename, retype or create analyses.
    ''' </summary>
    Dim SuspendGridEvents As Boolean
    ''' <summary>
    ''' While True, DataGridView1_RowsRemoved does nothing. This lets the grid be cleared and
    ''' rebuilt without removing the matching AUDynamic entries from the model.
    ''' </summary>
    Dim SuspendRowRemoveEvent As Boolean

    ''' <summary>
    ''' Must be called before the form is shown. When DontAdd is True, ShowAnalyses reuses the grid
    ''' rows already present instead of clearing and re-adding them.
    ''' </summary>
    Public Sub Prepare(ByVal model_ As Model,
                       Optional ByVal DontAdd As Boolean = False)
        model = model_
        ' Kept raised for the whole setup, so that any row removal during preparation leaves the
        ' model's analyses untouched. It is lowered only after ShowAnalyses has built the rows.
        SuspendRowRemoveEvent = True

        '***** 21-04-2012 *****
        FormBorderStyle = Windows.Forms.FormBorderStyle.FixedSingle
        '************************

        model.RigeneraTutto(False)
        ' The menu strip is shown only when the program runs in Dev execution mode.
        If BaseMain.ExecutionMode = BaseMain.ExecutionModeType.Dev Then
            MenuStrip1.Visible = True
        Else
            MenuStrip1.Visible = False
        End If

        SuspendPanelEvents = False
        SuspendGridEvents = False
        ' UnitsControl1 to UnitsControl4 are prepared as time inputs and UnitsControl5 and 6 as
        ' plain numbers, all with LargerOrEqual validation. The radio button handlers later switch
        ' UnitsControl2 and 3 between these two kinds.
        UnitsControl1.PrepareTime(model,
                                  UnitsControl.ValidationType.LargerOrEqual,
                                  0, 1, "", Nothing, Nothing)

        UnitsControl2.PrepareTime(model,
                                  UnitsControl.ValidationType.LargerOrEqual,
                                  0, 1, "", Nothing, Nothing)

        UnitsControl3.PrepareTime(model,
                                  UnitsControl.ValidationType.LargerOrEqual,
                                  0, 1, "", Nothing, Nothing)

        UnitsControl4.PrepareTime(model,
                                  UnitsControl.ValidationType.LargerOrEqual,
                                  0, 1, "", Nothing, Nothing)

        UnitsControl5.PreparePure(model,
                                  UnitsControl.ValidationType.LargerOrEqual, 0, 1, "", "", Nothing, Nothing, Nothing, Nothing, False)
        UnitsControl6.PreparePure(model,
                                  UnitsControl.ValidationType.LargerOrEqual, 0, 1, "", "", Nothing, Nothing, Nothing, Nothing, False)

        PointInput1.Prepare(model, False)

        ' The Tipo column's choices are cleared first, so that calling Prepare again does not
        ' duplicate the two dictionary entries.
        CType(DataGridView1.Columns(1), DataGridViewComboBoxColumn).Items.Clear()
        CType(DataGridView1.Columns(1), DataGridViewComboBoxColumn).Items.Add(Language.GetFromDictionary("frmDynamicAnalysis",
                                                                                                        "frmDynamicAnalysis_Msg001"))
        CType(DataGridView1.Columns(1), DataGridViewComboBoxColumn).Items.Add(Language.GetFromDictionary("frmDynamicAnalysis",
                                                                                                        "frmDynamicAnalysis_Msg002"))
        ' The details column only displays the text from AUDynamic.GetDetails, so it is made
        ' read-only.
        DataGridView1.Columns(6).ReadOnly = True

        ' These four direction names are what DataGridView2_CellValueChanged passes to
        ' Accelerogram.SetDirection and copies into the analysis's direction text.
        CType(DataGridView2.Columns(2), DataGridViewComboBoxColumn).Items.Add("+X")
        CType(DataGridView2.Columns(2), DataGridViewComboBoxColumn).Items.Add("-X")
        CType(DataGridView2.Columns(2), DataGridViewComboBoxColumn).Items.Add("+Y")
        CType(DataGridView2.Columns(2), DataGridViewComboBoxColumn).Items.Add("-Y")

        ' The rows must exist before the suspend flag is lowered; after that, a user deleting a
        ' row removes the analysis from the model.
        ShowAnalyses(DontAdd)
        SuspendRowRemoveEvent = False
        ' Runs after the grids are filled, so column headers and control captions take their
        ' dictionary text last.
        InitDictionary()
        ThemeManagementUI.ColorManagement.ApplyThemeToControl(Me, False, False)
    End Sub

    ''' <summary>
    ''' Each caption is looked up in the "frmDynamicAnalysis" dictionary section by the control's
    ''' own name, with "Text" and "Controls" as the remaining keys. The form title uses the key
    ''' "this".
    ''' </summary>
    Private Sub InitDictionary()
        Button1.Text = Language.GetFromDictionary("frmDynamicAnalysis", "Button1", "Text", "Controls")
        Button2.Text = Language.GetFromDictionary("frmDynamicAnalysis", "Button2", "Text", "Controls")
        Button3.Text = Language.GetFromDictionary("frmDynamicAnalysis", "Button3", "Text", "Controls")
        CheckBox3.Text = Language.GetFromDictionary("frmDynamicAnalysis", "CheckBox3", "Text", "Controls")
        Controllo.HeaderText = Language.GetFromDictionary("frmDynamicAnalysis", "Controllo.HeaderText", "Text", "Controls")
        Details.HeaderText = Language.GetFromDictionary("frmDynamicAnalysis", "Details.HeaderText", "Text", "Controls")
        Dettagli.HeaderText = Language.GetFromDictionary("frmDynamicAnalysis", "Dettagli.HeaderText", "Text", "Controls")
        Dir.HeaderText = Language.GetFromDictionary("frmDynamicAnalysis", "Dir.HeaderText", "Text", "Controls")
        Direzione.HeaderText = Language.GetFromDictionary("frmDynamicAnalysis", "Direzione.HeaderText", "Text", "Controls")
        Distribuzione.HeaderText = Language.GetFromDictionary("frmDynamicAnalysis", "Distribuzione.HeaderText", "Text", "Controls")
        EliminaRisultatiAnalisiToolStripMenuItem.Text = Language.GetFromDictionary("frmDynamicAnalysis", "EliminaRisultatiAnalisiToolStripMenuItem", "Text", "Controls")
        EsciToolStripMenuItem.Text = Language.GetFromDictionary("frmDynamicAnalysis", "EsciToolStripMenuItem", "Text", "Controls")
        FaseAControlloDiSpostamentoToolStripMenuItem.Text = Language.GetFromDictionary("frmDynamicAnalysis", "FaseAControlloDiSpostamentoToolStripMenuItem", "Text", "Controls")
        File.HeaderText = Language.GetFromDictionary("frmDynamicAnalysis", "File.HeaderText", "Text", "Controls")
        FileToolStripMenuItem.Text = Language.GetFromDictionary("frmDynamicAnalysis", "FileToolStripMenuItem", "Text", "Controls")
        GroupBox2.Text = Language.GetFromDictionary("frmDynamicAnalysis", "GroupBox2", "Text", "Controls")
        GroupBox3.Text = Language.GetFromDictionary("frmDynamicAnalysis", "GroupBox3", "Text", "Controls")
        GroupBox4.Text = Language.GetFromDictionary("frmDynamicAnalysis", "GroupBox4", "Text", "Controls")
        IniziaDa.HeaderText = Language.GetFromDictionary("frmDynamicAnalysis", "IniziaDa.HeaderText", "Text", "Controls")
        InteraAnalisiToolStripMenuItem.Text = Language.GetFromDictionary("frmDynamicAnalysis", "InteraAnalisiToolStripMenuItem", "Text", "Controls")
        Label1.Text = Language.GetFromDictionary("frmDynamicAnalysis", "Label1", "Text", "Controls")
        Label2.Text = Language.GetFromDictionary("frmDynamicAnalysis", "Label2", "Text", "Controls")
        Label3.Text = Language.GetFromDictionary("frmDynamicAnalysis", "Label3", "Text", "Controls")
        Label9.Text = Language.GetFromDictionary("frmDynamicAnalysis", "Label9", "Text", "Controls")
        Mult.HeaderText = Language.GetFromDictionary("frmDynamicAnalysis", "Mult.HeaderText", "Text", "Controls")
        Nome.HeaderText = Language.GetFromDictionary("frmDynamicAnalysis", "Nome.HeaderText", "Text", "Controls")
        RadioButton1.Text = Language.GetFromDictionary("frmDynamicAnalysis", "RadioButton1", "Text", "Controls")
        RadioButton2.Text = Language.GetFromDictionary("frmDynamicAnalysis", "RadioButton2", "Text", "Controls")
        Me.Text = Language.GetFromDictionary("frmDynamicAnalysis", "this", "Text", "Controls")
        Tipo.HeaderText = Language.GetFromDictionary("frmDynamicAnalysis", "Tipo.HeaderText", "Text", "Controls")
        ToolStripButton3.Text = Language.GetFromDictionary("frmDynamicAnalysis", "ToolStripButton3", "Text", "Controls")
        ToolStripButton9.Text = Language.GetFromDictionary("frmDynamicAnalysis", "ToolStripButton9", "Text", "Controls")
    End Sub

    Private Sub DataGridView1_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellEndEdit
        If SuspendGridEvents Then Exit Sub
        Select Case e.ColumnIndex
            Case Else
        End Select
    End Sub

    ''' <summary>
    ''' Writes a user's cell edit into the matching AUDynamic. An edit in a row beyond the last
    ''' analysis, which is the empty row at the bottom, creates a new analysis instead. Row indices
    ''' below the analysis count line up with AUDynamicCollection because ShowAnalyses adds rows in
    ''' collection order.
    ''' </summary>
    Private Sub DataGridView1_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellValueChanged
        If SuspendGridEvents Then Exit Sub
        ' A negative row index comes from header cells, which hold no analysis.
        If e.RowIndex < 0 Then Exit Sub
        Dim d As AUDynamic
        Dim cell As DataGridViewCell = DataGridView1(e.ColumnIndex, e.RowIndex)

        If e.RowIndex < model.Elements.AUDynamics.Count Then
            d = model.Elements.AUDynamics.AUDynamicCollection(e.RowIndex)
            Select Case e.ColumnIndex
                Case 0 'Nome
                    d.Name = CStr(cell.Value)
                Case 1 'Tipo
                    ' Only the cell text decides the new type; the current AUAnalysisType does not
                    ' change the outcome. Text matching neither dictionary entry leaves the type
                    ' as it is.
                    Select Case d.AUAnalysisType
                        Case Else
                            Select Case CStr(cell.Value)
                                Case Language.GetFromDictionary("frmDynamicAnalysis", "frmDynamicAnalysis_Msg003")
                                    d.SetType(Analysis.AUAnalysisTypeEnum.SeismicOrDynamic)
                                Case Language.GetFromDictionary("frmDynamicAnalysis", "frmDynamicAnalysis_Msg004")
                                    d.SetType(Analysis.AUAnalysisTypeEnum.NotSeismic)
                            End Select
                    End Select

                Case 2 'Inizia da assetto
                    ' Choosing the dictionary entry Msg005 clears the starting state. Exit Sub
                    ' skips the name lookup below.
                    If CStr(cell.Value) = Language.GetFromDictionary("frmDynamicAnalysis",
                                                                     "frmDynamicAnalysis_Msg005") Then
                        d.SetInitial(Nothing)
                        Exit Sub
                    End If
                    ' The chosen name is looked up first among static analyses and then among
                    ' dynamic ones. If neither finder returns a match, Initial is left as Nothing.
                    d.SetInitial(model.Finder.FindStaticAnalysisUser(CStr(cell.Value)))
                    If d.Initial Is Nothing Then
                        d.SetInitial(model.Finder.FindDynamicAnalysisUser(CStr(cell.Value)))
                    End If
                Case 3
                Case 4
            End Select
        Else
            ' Typing a name into the empty bottom row creates a new AUDynamic with that name and
            ' the SLEQuasiPermanente combination type. Index is its position in the collection, so
            ' a third analysis gets Index 2.
            d = New AUDynamic(model, CStr(cell.Value), LoadCombination.CombinationTypeEnum.SLEQuasiPermanente)
            model.Elements.AUDynamics.Add(d)
            d.Index = model.Elements.AUDynamics.Count - 1
            ' Rebuilds every row so the new analysis gets its Tag, combo lists and shading. The
            ' edit cursor is then put back on the cell just typed in, and editing resumes.
            ShowAnalyses()
            DataGridView1.CurrentCell = DataGridView1(e.ColumnIndex, e.RowIndex)
            DataGridView1.BeginEdit(False)
        End If
    End Sub

    ''' <summary>
    ''' Opens the options dialog as a modal window for the selected analysis and disposes it once
    ''' closed. With no single selected row, nothing happens.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim index As Integer
        index = DataGridView1_SelectedRow()
        If index < 0 Then Exit Sub
        Dim d As AUDynamic
        d = CType(DataGridView1.Rows(index).Tag, AUDynamic)
        Dim f As New frmAnalysisOptions
        f.Prepare(d)
        f.ShowDialog(Me)
        f.Dispose()
    End Sub

    ''' <summary>
    ''' Returns the row index only when every selected cell lies in one row, and -1 otherwise. For
    ''' example, cells (0,2) and (3,2) give 2, cells (0,2) and (0,3) give -1, and an empty selection
    ''' gives -1.
    ''' </summary>
    Private Function DataGridView1_SelectedRow() As Integer
        If DataGridView1.SelectedCells.Count = 0 Then Return -1
        If DataGridView1.SelectedCells.Count = 1 Then Return DataGridView1.SelectedCells(0).RowIndex
        Dim index As Integer
        index = DataGridView1.SelectedCells(0).RowIndex
        For i = 1 To DataGridView1.SelectedCells.Count - 1
            If DataGridView1.SelectedCells(i).RowIndex <> index Then Return -1
        Next
        Return index
    End Function

    Private Sub DataGridView1_SelectionChanged(sender As Object, e As EventArgs) Handles DataGridView1.SelectionChanged
        ShowProperties()
    End Sub

    ''' <summary>
    ''' Rebuilds the upper grid from model.Elements.AUDynamics, keeping the current cell where it
    ''' can. Both suspend flags are raised for the whole fill, so the values written here fire no
    ''' model updates.
    ''' </summary>
    Public Sub ShowAnalyses(Optional ByVal DontAdd As Boolean = False)

        SuspendPanelEvents = True
        SuspendGridEvents = True
        ' The first selected cell is saved before the rows are cleared, so that it can be
        ' reselected after the rebuild.
        Dim iSel As Integer = -1
        Dim jSel As Integer = -1
        If DataGridView1.SelectedCells.Count > 0 Then
            iSel = DataGridView1.SelectedCells(0).RowIndex
            jSel = DataGridView1.SelectedCells(0).ColumnIndex
        End If

        ' With DontAdd True, the existing rows are overwritten in place. There must then already
        ' be at least as many rows as analyses.
        If DontAdd = False Then
            SuspendRowRemoveEvent = True
            DataGridView1.Rows.Clear()
            SuspendRowRemoveEvent = False
        End If
        Dim n As Integer = model.Elements.AUDynamics.Count
        Dim i As Integer
        Dim index As Integer = 0
        Dim d As AUDynamic
        For i = 0 To n - 1
            d = model.Elements.AUDynamics.AUDynamicCollection(i)
            If DontAdd = False Then DataGridView1.Rows.Add()
            ' The Tag links the row to its AUDynamic. Selection handlers, panel handlers and the
            ' options dialog all recover the object from it.
            DataGridView1.Rows(index).Tag = d
            DataGridView1(0, index).Value = d.Name
            DataGridView1(1, index).Value = d.TypeMenuText
            ' Each row gets its own list of possible starting states: the dictionary entry Msg006
            ' first, then the names of every other dynamic analysis and every static analysis. A
            ' dynamic analysis cannot pick itself.
            CType(DataGridView1(2, index), DataGridViewComboBoxCell).Items.Clear()
            CType(DataGridView1(2, index), DataGridViewComboBoxCell).Items.Add(Language.GetFromDictionary("frmDynamicAnalysis",
                                                                                                        "frmDynamicAnalysis_Msg006"))
            For Each d_ As AUDynamic In model.Elements.AUDynamics
                If d_ IsNot d Then
                    CType(DataGridView1(2, index), DataGridViewComboBoxCell).Items.Add(d_.Name)
                End If
            Next
            For Each d_ As AUStatic In model.Elements.AUStatics
                If d_ IsNot d Then
                    CType(DataGridView1(2, index), DataGridViewComboBoxCell).Items.Add(d_.Name)
                End If
            Next
            DataGridView1(2, index).Value = d.FromMenuText
            DataGridView1(3, index).Value = d.DirectionMenuText
            DataGridView1(5, index).Value = d.TimeAnalysis

            DataGridView1(6, index).Value = d.GetDetails

            index += 1

        Next

        ' Shades the row just after the last analysis, which holds no analysis object. This row
        ' must exist; with no analyses at all, it is row 0.
        DataGridView1(1, index).Style.BackColor = Color.LightGray
        DataGridView1(2, index).Style.BackColor = Color.LightGray
        DataGridView1(3, index).Style.BackColor = Color.LightGray
        DataGridView1(4, index).Style.BackColor = Color.LightGray
        DataGridView1(5, index).Style.BackColor = Color.LightGray
        DataGridView1(6, index).Style.BackColor = Color.LightGray

        ' The first six columns size to their displayed content, and the details column fills the
        ' remaining width.
        For i = 0 To 5
            DataGridView1.Columns(i).AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
        Next
        DataGridView1.Columns(6).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        SuspendPanelEvents = False
        SuspendGridEvents = False

        ' The saved cell is restored only if its row still exists. Setting CurrentCell after the
        ' flags are lowered lets SelectionChanged refresh the panel through ShowProperties.
        If iSel > -1 And iSel < DataGridView1.Rows.Count Then
            DataGridView1.CurrentCell = DataGridView1(jSel, iSel)
        End If
    End Sub

    Private Sub CheckBox3_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox3.CheckedChanged
    End Sub

    ''' <summary>
    ''' Turning on RadioButton1 puts the analysis in period mode: the labels read T_1 and T_2, and
    ''' UnitsControl2 and 3 become time inputs. Both period values are then written back into the
    ''' analysis through ChangePeriod1 and ChangePeriod2.
    ''' </summary>
    Private Sub RadioButton1_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton1.CheckedChanged
        Dim index As Integer
        index = DataGridView1_SelectedRow()
        If index < 0 Then Exit Sub
        Dim d As AUDynamic
        d = CType(DataGridView1.Rows(index).Tag, AUDynamic)
        If d Is Nothing Then Exit Sub
        d.CheckT = RadioButton1.Checked
        If d.CheckT Then
            RichLabel1.RichText = "T_1"
            RichLabel2.RichText = "T_2"
            UnitsControl2.PrepareTime(model, UnitsControl.ValidationType.LargerOrEqual, 0, 1, "", Nothing, Nothing)
            UnitsControl3.PrepareTime(model, UnitsControl.ValidationType.LargerOrEqual, 0, 1, "", Nothing, Nothing)
        End If
        ChangePeriod1(d)
        ChangePeriod2(d)
    End Sub

    Private Sub RadioButton2_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton2.CheckedChanged
        Dim index As Integer
        index = DataGridView1_SelectedRow()
        If index < 0 Then Exit Sub
        Dim d As AUDynamic
        d = CType(DataGridView1.Rows(index).Tag, AUDynamic)
        If d Is Nothing Then Exit Sub
        ' Turning on RadioButton2 sets CheckC and makes UnitsControl2 and 3 plain-number inputs
        ' labelled with dictionary text and "b". ChangePeriod1 and ChangePeriod2 then store the
        ' values in a and b, because CheckT is False in this mode.
        d.CheckC = RadioButton2.Checked
        If d.CheckC Then
            RichLabel1.RichText = Language.GetFromDictionary("frmDynamicAnalysis",
                                                             "frmDynamicAnalysis_Msg007")
            RichLabel2.RichText = "b"
            UnitsControl2.PreparePure(model, UnitsControl.ValidationType.LargerOrEqual, 0, 1, "", "", Nothing, Nothing, Nothing, Nothing, False)
            UnitsControl3.PreparePure(model, UnitsControl.ValidationType.LargerOrEqual, 0, 1, "", "", Nothing, Nothing, Nothing, Nothing, False)
        End If
        ChangePeriod1(d)
        ChangePeriod2(d)
    End Sub

    Private Sub UnitsControl2_ValueChanged() Handles UnitsControl2.ValueChanged
        Dim index As Integer
        index = DataGridView1_SelectedRow()
        If index < 0 Then Exit Sub
        Dim d As AUDynamic
        d = CType(DataGridView1.Rows(index).Tag, AUDynamic)
        ChangePeriod1(d)
    End Sub

    Private Sub UnitsControl3_ValueChanged() Handles UnitsControl3.ValueChanged
        Dim index As Integer
        index = DataGridView1_SelectedRow()
        If index < 0 Then Exit Sub
        Dim d As AUDynamic
        d = CType(DataGridView1.Rows(index).Tag, AUDynamic)
        ChangePeriod2(d)
    End Sub

    ''' <summary>
    ''' CheckT alone chooses the target field: the UnitsControl2 value goes to T1 when CheckT is
    ''' True, and to a otherwise. ChangePeriod2 makes the same choice between T2 and b.
    ''' </summary>
    Private Sub ChangePeriod1(ByVal d As AUDynamic)
        If d.CheckT Then
            d.T1 = UnitsControl2.GetValue(0)
        Else
            d.a = UnitsControl2.GetValue(0)
        End If
    End Sub

    Private Sub ChangePeriod2(ByVal d As AUDynamic)
        If d.CheckT Then
            d.T2 = UnitsControl3.GetValue(0)
        Else
            d.b = UnitsControl3.GetValue(0)
        End If
    End Sub

    ''' <summary>
    ''' Damping-style inputs Csi1 and Csi2 are written to the selected analysis as soon as the
    ''' control value changes. With no single selected row, they are ignored.
    ''' </summary>
    Private Sub UnitsControl5_ValueChanged() Handles UnitsControl5.ValueChanged
        Dim index As Integer
        index = DataGridView1_SelectedRow()
        If index >= 0 Then
            Dim d As AUDynamic
            d = CType(DataGridView1.Rows(index).Tag, AUDynamic)
            d.Csi1 = UnitsControl5.GetValue(0)
        End If
    End Sub

    Private Sub UnitsControl6_ValueChanged() Handles UnitsControl6.ValueChanged
        Dim index As Integer
        index = DataGridView1_SelectedRow()
        If index >= 0 Then
            Dim d As AUDynamic
            d = CType(DataGridView1.Rows(index).Tag, AUDynamic)
            d.Csi2 = UnitsControl6.GetValue(0)
        End If
    End Sub

    Private Sub ToolStripButton3_Click(sender As Object, e As EventArgs) Handles ToolStripButton3.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Records the row of the first selected cell as the model's selected dynamic analysis, or -1
    ''' when nothing is selected. It then calls model.UpdateSimpleAnalyses and disposes the form.
    ''' </summary>
    Private Sub ToolStripButton9_Click_1(sender As Object, e As EventArgs) Handles ToolStripButton9.Click
        If DataGridView1.SelectedCells.Count = 0 Then
            model.AUDynamicSelected = -1
        Else
            model.AUDynamicSelected = DataGridView1.SelectedCells(0).RowIndex
        End If
        model.UpdateSimpleAnalyses()
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' Keeps the model in step when the user deletes a grid row. A deletion is refused if another
    ''' analysis uses this one as its starting state; ShowAnalyses then rebuilds the grid from the
    ''' model, which restores the deleted row.
    ''' </summary>
    Private Sub DataGridView1_RowsRemoved(sender As Object, e As DataGridViewRowsRemovedEventArgs) Handles DataGridView1.RowsRemoved
        If SuspendRowRemoveEvent Then Exit Sub
        ' Only single-row deletions reach the model. When several rows are removed at once, the
        ' rows leave the grid but their analyses stay in the collection.
        If e.RowCount > 1 Then Exit Sub

        ' controllare se non è iniziale di altre analisi
        For Each d As AUStatic In model.Elements.AUStatics
            ' A static analysis depends on this one when its FromMenuText equals this analysis's
            ' name. The check reads the model entry at the removed row index, which still exists
            ' because nothing has been removed from the collection yet.
            If d.FromMenuText = model.Elements.AUDynamics.AUDynamicCollection(e.RowIndex).Name Then
                ThemeManagementUI.ShowMessage.ShowMsg(Language.GetFromDictionary("frmDynamicAnalysis",
                                                               "frmDynamicAnalysis_Msg008"), MsgBoxStyle.OkOnly, "3DMacro", False, False, -1)
                ShowAnalyses()
                Exit Sub
            End If
        Next

        For Each d As AUDynamic In model.Elements.AUDynamics
            ' A dynamic analysis depends on this one when its Initial object has the same name.
            If d.Initial IsNot Nothing AndAlso d.Initial.Name = model.Elements.AUDynamics.AUDynamicCollection(e.RowIndex).Name Then
                ThemeManagementUI.ShowMessage.ShowMsg(Language.GetFromDictionary("frmDynamicAnalysis",
                                                               "frmDynamicAnalysis_Msg009"), MsgBoxStyle.OkOnly, "3DMacro", False, False, -1)
                ShowAnalyses()
                Exit Sub
            End If
        Next

        ' Removing by row index works because rows and collection entries share the same order, as
        ' built by ShowAnalyses.
        model.Elements.AUDynamics.RemoveAt(e.RowIndex)
    End Sub

    Private Sub UnitsControl1_ValueChanged() Handles UnitsControl1.ValueChanged
        Dim index As Integer
        index = DataGridView1_SelectedRow()
        If index >= 0 Then
            ' TimeAnalysis is stored in the analysis and also mirrored into grid column 5. The
            ' CellValueChanged that this raises matches no case in that handler and changes
            ' nothing.
            CType(DataGridView1.Rows(index).Tag, AUDynamic).TimeAnalysis = UnitsControl1.GetValue(0)
            CType(DataGridView1(5, index), DataGridViewTextBoxCell).Value = UnitsControl1.GetValue(0)
        End If
    End Sub

    ''' <summary>
    ''' The time step AUD_DT of the selected analysis follows UnitsControl4 directly.
    ''' </summary>
    Private Sub UnitsControl4_ValueChanged() Handles UnitsControl4.ValueChanged
        Dim index As Integer
        index = DataGridView1_SelectedRow()
        If index > -1 Then
            Dim d As AUDynamic = CType(DataGridView1.Rows(index).Tag, AUDynamic)
            d.AUD_DT = UnitsControl4.GetValue(0)
        End If
    End Sub

    ''' <summary>
    ''' Fills the side panel and the accelerogram grid from the analysis in the first selected
    ''' cell's row. The bottom empty row and rows without a Tag are skipped.
    ''' </summary>
    Public Sub ShowProperties()
        If DataGridView1.SelectedCells.Count = 0 Then
            Exit Sub
        End If
        Dim r As Integer = DataGridView1.SelectedCells(0).RowIndex
        Dim c As Integer = DataGridView1.SelectedCells(0).ColumnIndex
        Dim n As Integer = DataGridView1.SelectedCells.Count
        If r > model.Elements.AUDynamics.Count - 1 Then Return
        SuspendPanelEvents = True
        Panel1.Enabled = True
        Dim d As AUDynamic = CType(DataGridView1.Rows(r).Tag, AUDynamic)
        If d Is Nothing Then Return

        ' The values are assigned before a radio button is set, so if its CheckedChanged handler
        ' writes the controls back, it reads this analysis's values. When neither CheckT nor
        ' CheckC is set, a message is shown and the period controls keep their previous values.
        UnitsControl1.Assign(d.TimeAnalysis, True, 6)
        If d.CheckT Then
            UnitsControl2.Assign(d.T1, True, 6)
            UnitsControl3.Assign(d.T2, True, 6)
            RadioButton1.Checked = True
        ElseIf d.CheckC Then
            UnitsControl2.Assign(d.a, True, 6)
            UnitsControl3.Assign(d.b, True, 6)
            RadioButton2.Checked = True
        Else
            ThemeManagementUI.ShowMessage.ShowMsg(Language.GetFromDictionary("frmDynamicAnalysis",
                                                           "frmDynamicAnalysis_Msg010"), MsgBoxStyle.OkOnly, "3DMacro", False, False, -1)
        End If
        UnitsControl5.Assign(d.Csi1, True, 6)
        UnitsControl6.Assign(d.Csi2, True, 6)
        UnitsControl4.Assign(d.AUD_DT, True, 6)

        ' The accelerogram grid is rebuilt from AccList, and each accelerogram's Index is used as
        ' its row position. Index values must therefore run 0, 1, 2 and so on, matching the list
        ' order, which Button2_Click and Button3_Click maintain.
        DataGridView2.Rows.Clear()
        For Each a As Accelerogram In d.AccList
            DataGridView2.Rows.Add()
            DataGridView2(0, a.Index).Value = UtilBase.FileNameOnly(a.AccFileName)
            DataGridView2(1, a.Index).Value = a.Mult
            DataGridView2(2, a.Index).Value = a.DirectionName
        Next

        SuspendPanelEvents = False

    End Sub

    ''' <summary>
    ''' Adds an accelerogram file to the selected analysis. The new row position is taken from the
    ''' current DataGridView2 row count. For example, with two rows listed, the new accelerogram
    ''' gets Index 2 and Id 3, and NumberAcc becomes 3.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Dim index As Integer
        index = DataGridView1_SelectedRow()
        If index < 0 Then Exit Sub
        Dim d As AUDynamic = CType(DataGridView1.Rows(index).Tag, AUDynamic)
        If d Is Nothing Then
            ThemeManagementUI.ShowMessage.ShowMsg(Language.GetFromDictionary("frmDynamicAnalysis",
                                                           "frmDynamicAnalysis_Msg011"), MsgBoxStyle.OkOnly, "3DMacro", False, False, -1)
            Exit Sub
        End If
        If OpenFileDialog1.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
        If OpenFileDialog1.FileName = "" Then Exit Sub
        Dim nAcc As Integer = DataGridView2.RowCount
        If index < 0 Then Exit Sub
        Dim a As New Accelerogram
        d.AccList.Add(a)
        a.AccFileName = OpenFileDialog1.FileName
        DataGridView2.Rows.Add()
        DataGridView2(0, nAcc).Value = UtilBase.FileNameOnly(a.AccFileName)
        DataGridView2(1, nAcc).Value = a.Mult
        DataGridView2(2, nAcc).Value = a.DirectionName
        a.Index = nAcc
        a.Id = nAcc + 1
        d.NumberAcc = nAcc + 1
    End Sub

    ''' <summary>
    ''' Copies accelerogram edits from the lower grid into the selected analysis. Rows here map to
    ''' AccList entries by position.
    ''' </summary>
    Private Sub DataGridView2_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView2.CellValueChanged
        Dim index As Integer
        index = DataGridView1_SelectedRow()
        If index < 0 Then Exit Sub
        Dim d As AUDynamic
        d = CType(DataGridView1.Rows(index).Tag, AUDynamic)
        Select Case e.ColumnIndex
            Case 1 'Moltiplicatore
                d.AccList.AccelerogramCollection(e.RowIndex).Mult = DataGridView2(1, e.RowIndex).Value
            Case 2 ' Direzione
                d.AccList.AccelerogramCollection(e.RowIndex).DirectionName = DataGridView2(2, e.RowIndex).Value
                d.AccList.AccelerogramCollection(e.RowIndex).SetDirection(DataGridView2(2, e.RowIndex).Value)
                '  sync anche con il menu per l'utente
                For i = 0 To DataGridView2.RowCount - 1
                    If DataGridView2(2, i).Value <> DataGridView2(2, e.RowIndex).Value Then
                        CType(DataGridView1(3, index), DataGridViewTextBoxCell).Value = Language.GetFromDictionary("frmDynamicAnalysis",
                                                                                                                   "frmDynamicAnalysis_Msg012")
                        d.DirectionMenuText = Language.GetFromDictionary("frmDynamicAnalysis",
                                                                         "frmDynamicAnalysis_Msg013")
                        Exit Sub
                    End If
                Next
                CType(DataGridView1(3, index), DataGridViewTextBoxCell).Value = DataGridView2(2, e.RowIndex).Value
                d.DirectionMenuText = DataGridView2(2, e.RowIndex).Value
        End Select
    End Sub

    ''' <summary>
    ''' Commits combo-box and check choices at once, so that CellValueChanged fires on the choice
    ''' itself rather than only when the user leaves the cell.
    ''' </summary>
    Private Sub DataGridView1_CurrentCellDirtyStateChanged(sender As Object, e As EventArgs) Handles DataGridView1.CurrentCellDirtyStateChanged
        If DataGridView1.IsCurrentCellDirty Then
            DataGridView1.CommitEdit(System.Windows.Forms.DataGridViewDataErrorContexts.Commit)
        End If
    End Sub

    Private Sub DataGridView2_CurrentCellDirtyStateChanged(sender As Object, e As EventArgs) Handles DataGridView2.CurrentCellDirtyStateChanged
        If DataGridView2.IsCurrentCellDirty Then
            DataGridView2.CommitEdit(System.Windows.Forms.DataGridViewDataErrorContexts.Commit)
        End If
    End Sub

    ''' <summary>
    ''' Removes one accelerogram only when exactly one cell is selected in the lower grid.
    ''' Afterwards the remaining Index values are renumbered 0, 1, 2 and so on, and NumberAcc is set
    ''' to the new count.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Dim index As Integer
        index = DataGridView1_SelectedRow()
        If index < 0 Then Exit Sub
        Dim d As AUDynamic
        d = CType(DataGridView1.Rows(index).Tag, AUDynamic)
        If DataGridView2.SelectedCells.Count = 1 Then
            d.AccList.RemoveAt(DataGridView2.SelectedCells(0).RowIndex)
            DataGridView2.Rows.RemoveAt(DataGridView2.SelectedCells(0).RowIndex)
            For i = 0 To d.AccList.Count - 1
                d.AccList.AccelerogramCollection(i).Index = i
            Next
            d.NumberAcc = d.AccList.Count
        ElseIf DataGridView2.SelectedCells.Count = 0 Then
            ThemeManagementUI.ShowMessage.ShowMsg(Language.GetFromDictionary("frmDynamicAnalysis",
                                                           "frmDynamicAnalysis_Msg014"), MsgBoxStyle.OkOnly, "3DMacro", False, False, -1)
        Else
            ' With several cells selected, a message appears only when the first and last selected
            ' cells are in different rows. No accelerogram is removed in either case.
            If DataGridView2.SelectedCells(0).RowIndex <> DataGridView2.SelectedCells(DataGridView2.SelectedCells.Count - 1).RowIndex Then
                ThemeManagementUI.ShowMessage.ShowMsg(Language.GetFromDictionary("frmDynamicAnalysis",
                                                               "frmDynamicAnalysis_Msg015"), MsgBoxStyle.OkOnly, "3DMacro", False, False, -1)
            End If
        End If
    End Sub

    Private Sub DataGridView1_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellContentClick

    End Sub
End Class
