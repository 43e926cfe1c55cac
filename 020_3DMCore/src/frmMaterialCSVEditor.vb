' Edits a table of material parameters in a grid and reads and writes it as a semicolon-separated
' file. The file has a header `MaterialType;Name;Par;Orig;V1..VN`, data rows, and a last "closing"
' row that starts `-;-;-` and then holds 0/1 flags. Materials come from the model's concrete,
' steel and masonry archives, either picked through three input controls or named in a loaded
' file, and every data row is inserted above the closing row, which is always the grid's last row.
' `LoadCSV` checks the whole file before rebuilding the grid. `_isLoading` is raised around
' code-driven cell writes so `CellValueChanged`, which refills `Orig` and V cells when a parameter
' is picked, ignores them. `_currentN` tracks the V column count used by saving and by callers.
Imports System.IO
Imports System.Windows.Forms
Imports System.Text

Public Class frmMaterialCSVEditor

    ''' <summary>
    ''' Path shown in `txtFilePath`. It is replaced only after a successful load or save (or a file
    ''' chosen with `btnLoad`), and callers can read it after the form closes. An empty string means
    ''' no file yet.
    ''' </summary>
    Public Property SelectedFilePath As String = ""
    ''' <summary>
    ''' The three archives are taken from the model by the parameterised constructor. With the
    ''' parameterless constructor they stay Nothing, so every archive lookup returns Nothing and
    ''' every data row of a loaded file is rejected.
    ''' </summary>
    Private _model As Model
    Private _clsArchive As PastableFormatCollection
    Private _accArchive As PastableFormatCollection
    Private _murArchive As PastableFormatCollection
    ''' <summary>
    ''' Number of V columns. It starts at 2 to match `ResetTableToDefault`, and is kept in step by
    ''' `RebuildColumns` and the increment and decrement buttons. `SaveToFile` writes exactly this
    ''' many V fields per line.
    ''' </summary>
    Private _currentN As Integer = 2
    ''' <summary>
    ''' While True, `dgvMaterials_CellValueChanged` returns at once. This lets the code fill cells
    ''' without triggering the parameter-refresh logic.
    ''' </summary>
    Private _isLoading As Boolean = False
    ''' <summary>
    ''' Folder used as the initial directory of the open and save dialogs. It follows the last
    ''' loaded file.
    ''' </summary>
    Private _startingFolder As String = ""
    ''' <summary>
    ''' Index of the V column whose header was last clicked, or -1. Column inserts and removals can
    ''' make it stale, so `GetSelectedValueColumnIndex` re-checks it before use.
    ''' </summary>
    Private _selectedColumnIndex As Integer = -1

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Chains to the parameterless constructor so the designer controls exist before the archives
    ''' and path are stored.
    ''' </summary>
    Public Sub New(model As Model, Optional initialFilePath As String = "")
        Me.New()
        _model = model
        _clsArchive = _model.Elements.ConcreteMaterials
        _accArchive = _model.Elements.SteelMaterials
        _murArchive = _model.Elements.MasonryMaterials
        SelectedFilePath = initialFilePath
    End Sub

    ''' <summary>
    ''' Maximises the form, derives the dialog folder, shows an empty default table and prepares the
    ''' three material pickers. The initial file path is only displayed in the text box here, not
    ''' loaded.
    ''' </summary>
    Private Sub frmMaterialCSVEditor_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.WindowState = FormWindowState.Maximized

        txtFilePath.Text = SelectedFilePath

        If Not String.IsNullOrEmpty(SelectedFilePath) Then
            ' `GetFullPath` and `GetDirectoryName` throw on malformed paths. Any such failure
            ' falls back to the application's base directory.
            Try
                _startingFolder = Path.GetDirectoryName(Path.GetFullPath(SelectedFilePath))
            Catch
                _startingFolder = AppDomain.CurrentDomain.BaseDirectory
            End Try
        Else
            _startingFolder = AppDomain.CurrentDomain.BaseDirectory
        End If

        ' The grid is reset before the pickers are prepared, so the form always opens with N = 2
        ' and only a closing row.
        ResetTableToDefault()

        If _model IsNot Nothing Then

            If _clsArchive IsNot Nothing Then
                ' The first entry of each archive is passed as the picker's initial selection, and
                ' `SetAllowNothing(False)` keeps the picker from being cleared. Drop-downs open
                ' upward (`AboveRight`).
                ctrlClsInput.PrepareFIL(_model, formatType.ConcreteMaterial, _model.Elements.ConcreteMaterials(0), "")
                ctrlClsInput.SetAllowNothing(False)
                ctrlClsInput.ToolStripDropDownButton1.DropDownDirection = ToolStripDropDownDirection.AboveRight
            End If
            If _accArchive IsNot Nothing Then
                ' Steel uses `PrepareCT` with a reinforcement category filter rather than
                ' `PrepareFIL` like the other two pickers.
                ctrlAccInput.PrepareCT(_model, _3DMCore.cFormatInput.catFilterType.MaterialsForReinforcement, _model.Elements.SteelMaterials(0), "")
                ctrlAccInput.SetAllowNothing(False)
                ctrlAccInput.ToolStripDropDownButton1.DropDownDirection = ToolStripDropDownDirection.AboveRight
            End If
            If _murArchive IsNot Nothing Then
                ctrlMurInput.PrepareFIL(_model, formatType.MasonryMaterial, _model.Elements.MasonryMaterials(0), lang3dm.Language.GetFromDictionary("frmDetailsOnElementTemplates", "frmDetailsOnElementTemplates_Msg002"))
                ctrlMurInput.SetAllowNothing(False)
                ctrlMurInput.ToolStripDropDownButton1.DropDownDirection = ToolStripDropDownDirection.AboveRight
            End If

        End If

        If ThemeManagementUI.ColorManagement.ApplyCustomTheme Then
            Call ThemeManagementUI.ColorManagement.ApplyThemeToControl(Me, False, True)
        End If
    End Sub

    ''' <summary>
    ''' Leaves the table with N = 2 and only a closing row whose flags are all "1".
    ''' </summary>
    Private Sub ResetTableToDefault()
        ' Set in a Try/Finally so the flag is cleared even if building the row throws.
        _isLoading = True
        Try
            dgvMaterials.Rows.Clear()
            RebuildColumns(2)

            Dim newRowIndex As Integer = dgvMaterials.Rows.Add()
            Dim row As DataGridViewRow = dgvMaterials.Rows(newRowIndex)

            ' The `colMaterialType` column holds combo cells. Replacing this row's cell with a
            ' read-only text cell holding "-" stops a type from being chosen on the closing row,
            ' matching the `-;-;-` that `SaveToFile` writes.
            Dim magnifierCell As New DataGridViewTextBoxCell()
            magnifierCell.Value = "-"
            row.Cells("colMaterialType") = magnifierCell
            row.Cells("colMaterialType").ReadOnly = True
            row.Cells("colMaterialType").Style.BackColor = Color.FromArgb(240, 240, 240)
            row.Cells("colMaterialType").Style.ForeColor = Color.Black


            row.Cells("colName").Value = "-"
            row.Cells("colName").ReadOnly = True
            row.Cells("colName").Style.BackColor = Color.FromArgb(240, 240, 240)
            row.Cells("colName").Style.ForeColor = Color.Black

            Dim tbcPar As New DataGridViewTextBoxCell()
            tbcPar.Value = "-"
            row.Cells("colPar") = tbcPar
            row.Cells("colPar").ReadOnly = True
            row.Cells("colPar").Style.BackColor = Color.FromArgb(240, 240, 240)
            row.Cells("colPar").Style.ForeColor = Color.Black

            ' `colOrig` is a text column, but on the closing row it becomes a 0/1 combo. It acts
            ' as a flag there rather than a value.
            Dim cbcOrig As New DataGridViewComboBoxCell()
            cbcOrig.Items.AddRange("0", "1")
            cbcOrig.Value = "1"
            row.Cells("colOrig") = cbcOrig

            ' Swapping the button cell for an empty read-only text cell removes the delete button
            ' from the closing row. The click handler also refuses that row.
            Dim tbcAz As New DataGridViewTextBoxCell()
            tbcAz.Value = ""
            tbcAz.Style.BackColor = Color.FromArgb(240, 240, 240)
            row.Cells("colDelete") = tbcAz
            row.Cells("colDelete").ReadOnly = True

            ' Turns every V cell of the new closing row into a 0/1 combo set to "1".
            UpdateClosingRowValueCells()
        Finally
            _isLoading = False
        End Try
    End Sub

    ''' <summary>
    ''' Always treats the last grid row as the closing row. On an empty grid it does nothing.
    ''' </summary>
    Private Sub UpdateClosingRowValueCells()
        If dgvMaterials.Rows.Count = 0 Then Return

        Dim closingRow As DataGridViewRow = dgvMaterials.Rows(dgvMaterials.Rows.Count - 1)
        For Each column As DataGridViewColumn In dgvMaterials.Columns
            If column.Name.StartsWith("colV") Then
                Dim colIndex As Integer = column.Index
                Dim newCbc As New DataGridViewComboBoxCell()
                newCbc.Items.AddRange("0", "1")
                newCbc.Value = "1"
                closingRow.Cells(colIndex) = newCbc
            End If
        Next
    End Sub

    ''' <summary>
    ''' Recreates all columns in CSV order: MaterialType, Name, Par, Orig, V1..VN, and the delete
    ''' button last. `btnIncrementN_Click` depends on the button being the last column. Existing
    ''' rows are removed by callers before or along with this rebuild.
    ''' </summary>
    Private Sub RebuildColumns(N As Integer)
        dgvMaterials.Columns.Clear()

        ' Reassigns the designer's column fields so later references such as `colMaterialType`
        ' point at the new column objects.
        colMaterialType = New DataGridViewComboBoxColumn()
        colMaterialType.HeaderText = "MaterialType"
        colMaterialType.Name = "colMaterialType"
        ' "None" lets a row stay in the grid while `SaveToFile` and the counting functions skip
        ' it.
        colMaterialType.Items.AddRange("Cls", "Acc", "Mur", "None")
        colMaterialType.Width = 100
        colMaterialType.SortMode = DataGridViewColumnSortMode.NotSortable
        dgvMaterials.Columns.Add(colMaterialType)

        colName = New DataGridViewTextBoxColumn()
        colName.HeaderText = "Name"
        colName.Name = "colName"
        colName.Width = 150
        colName.ReadOnly = True
        colName.DefaultCellStyle.BackColor = Color.FromArgb(240, 240, 240)
        colName.DefaultCellStyle.ForeColor = Color.Black
        colName.SortMode = DataGridViewColumnSortMode.NotSortable
        dgvMaterials.Columns.Add(colName)

        ' No column-level items: each row's Par combo gets its own list matching that row's
        ' material class.
        colPar = New DataGridViewComboBoxColumn()
        colPar.HeaderText = "Par"
        colPar.Name = "colPar"
        colPar.Width = 100
        colPar.SortMode = DataGridViewColumnSortMode.NotSortable
        dgvMaterials.Columns.Add(colPar)

        colOrig = New DataGridViewTextBoxColumn()
        colOrig.HeaderText = "Orig"
        colOrig.Name = "colOrig"
        colOrig.Width = 80
        colOrig.SortMode = DataGridViewColumnSortMode.NotSortable
        dgvMaterials.Columns.Add(colOrig)

        ' For example, N = 3 adds `colV1`..`colV3` with headers V1..V3, giving 4 fixed + 3 value +
        ' 1 button = 8 columns.
        For i As Integer = 1 To N
            Dim col As New DataGridViewTextBoxColumn()
            col.HeaderText = "V" & i
            col.Name = "colV" & i
            col.Width = 80
            col.SortMode = DataGridViewColumnSortMode.NotSortable
            dgvMaterials.Columns.Add(col)
        Next

        colDelete = New DataGridViewButtonColumn()
        colDelete.HeaderText = "Azione"
        colDelete.Name = "colDelete"
        colDelete.Text = "Elimina"
        colDelete.UseColumnTextForButtonValue = True
        colDelete.Width = 80
        colDelete.SortMode = DataGridViewColumnSortMode.NotSortable
        dgvMaterials.Columns.Add(colDelete)

        ' `_currentN` and the label are updated together.
        _currentN = N
        lblN.Text = "Numero Colonne Valori (N): " & N
    End Sub

    ''' <summary>
    ''' For "Cls", "Acc" or "Mur" only the matching archive is searched. For "None" or any other
    ''' string it tries concrete, then steel, then masonry, and returns the first match. It returns
    ''' Nothing when nothing matches or an archive is unset.
    ''' </summary>
    Private Function FindMaterialInArchives(name As String, materialType As String) As PastableFormat
        Dim material As PastableFormat = Nothing

        Select Case materialType
            Case "Cls"
                If _clsArchive IsNot Nothing Then material = _clsArchive.FindByName(name)
            Case "Acc"
                If _accArchive IsNot Nothing Then material = _accArchive.FindByName(name)
            Case "Mur"
                If _murArchive IsNot Nothing Then material = _murArchive.FindByName(name)
            Case Else
                If _clsArchive IsNot Nothing Then material = _clsArchive.FindByName(name)
                If material Is Nothing AndAlso _accArchive IsNot Nothing Then material = _accArchive.FindByName(name)
                If material Is Nothing AndAlso _murArchive IsNot Nothing Then material = _murArchive.FindByName(name)
        End Select

        Return material
    End Function

    ''' <summary>
    ''' Concrete allows Rck, E, fc and fct; steel allows fy; masonry allows fm and tau0. Any other
    ''' type string accepts the union of all seven names.
    ''' </summary>
    Private Function IsValidParameter(materialType As String, paramName As String) As Boolean
        Select Case materialType
            Case "Cls"
                Return paramName = "Rck" OrElse paramName = "E" OrElse paramName = "fc" OrElse paramName = "fct"
            Case "Acc"
                Return paramName = "fy"
            Case "Mur"
                Return paramName = "fm" OrElse paramName = "tau0"
            Case Else
                Return (paramName = "Rck" OrElse paramName = "E" OrElse paramName = "fc" OrElse paramName = "fct" OrElse
                        paramName = "fy" OrElse paramName = "fm" OrElse paramName = "tau0")
        End Select
    End Function

    ''' <summary>
    ''' Reads, checks and shows a material CSV. Every data row is checked and collected before the
    ''' grid is touched, so a rejected file leaves the current table as it was. With `throwOnError`
    ''' True, failures reach the caller; otherwise they are shown in message boxes.
    ''' </summary>
    Public Sub LoadCSV(filePath As String, Optional throwOnError As Boolean = False)
        _isLoading = True
        Try
            ' The early Return is inside the Try, so the Finally still clears `_isLoading`.
            If Not File.Exists(filePath) Then
                If throwOnError Then Throw New FileNotFoundException("Il file non esiste: " & filePath)
                MessageBox.Show("Il file selezionato non esiste.", "Errore", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return
            End If

            ' `ReadAllLines` detects and drops a UTF-8 byte order mark. This lets files written by
            ' `SaveToFile` match the header check below.
            Dim lines() As String = File.ReadAllLines(filePath)

            ' A file needs at least a header and a closing row.
            If lines.Length < 2 Then
                Throw New Exception("Il file contiene troppe poche righe.")
            End If

            ' Fields are split on every ';' with no quote handling. Header fields are not trimmed,
            ' so header names must match exactly.
            Dim headerCols() As String = lines(0).Split(";"c)
            ' Four fixed fields plus at least one V field, so N is at least 1.
            If headerCols.Length < 5 Then
                Throw New Exception("Numero minimo di colonne non rispettato.")
            End If

            If headerCols(0) <> "MaterialType" OrElse
               headerCols(1) <> "Name" OrElse
               headerCols(2) <> "Par" OrElse
               headerCols(3) <> "Orig" Then
                Throw New Exception("Intestazioni fisse non conformi.")
            End If

            ' Example: a header with 7 fields gives N = 3, and fields 4, 5 and 6 must read exactly
            ' V1, V2 and V3.
            Dim N As Integer = headerCols.Length - 4
            For i As Integer = 1 To N
                If headerCols(3 + i) <> "V" & i Then
                    Throw New Exception("Intestazione colonna di valore '" & headerCols(3 + i) & "' non conforme a 'V" & i & "'.")
                End If
            Next

            ' The closing row is the last non-blank line, so trailing empty lines are ignored.
            ' Stopping at index 1 keeps the header from being taken as the closing row.
            Dim closingRowIndex As Integer = lines.Length - 1
            While closingRowIndex > 0 AndAlso String.IsNullOrEmpty(lines(closingRowIndex).Trim())
                closingRowIndex -= 1
            End While

            If closingRowIndex < 1 Then
                Throw New Exception("Impossibile trovare la riga di chiusura.")
            End If

            Dim closingCols() As String = lines(closingRowIndex).Split(";"c)

            If closingCols.Length <> headerCols.Length Then
                Throw New Exception("La riga di chiusura non corrisponde al numero di colonne dell'intestazione.")
            End If

            ' The three dashes are compared untrimmed, while the flags from field 3 on are trimmed
            ' and must be 0 or 1. For example, with N = 2, `-;-;-;1;0;1` passes.
            If closingCols(0) <> "-" OrElse closingCols(1) <> "-" OrElse closingCols(2) <> "-" Then
                Throw New Exception("La riga di chiusura deve iniziare con '-;-;-'.")
            End If

            For i As Integer = 3 To closingCols.Length - 1
                Dim val As String = closingCols(i).Trim()
                If val <> "0" AndAlso val <> "1" Then
                    Throw New Exception("La riga di chiusura contiene un valore non ammesso '" & val & "' (ammessi solo 0 o 1).")
                End If
            Next

            Dim dataRows As New List(Of String())
            ' Data rows are those between the header and the closing row. Blank lines are skipped,
            ' and error messages give 1-based line numbers (i + 1).
            For i As Integer = 1 To closingRowIndex - 1
                Dim line As String = lines(i)
                If String.IsNullOrEmpty(line.Trim()) Then Continue For

                Dim cols() As String = line.Split(";"c)

                If cols.Length <> headerCols.Length Then
                    Throw New Exception("La riga di dati " & i + 1 & " ha un numero di colonne non corrispondente.")
                End If

                Dim matType As String = cols(0).Trim()
                If matType <> "Cls" AndAlso matType <> "Acc" AndAlso matType <> "Mur" AndAlso matType <> "None" Then
                    Throw New Exception("Il tipo di materiale '" & matType & "' alla riga " & i + 1 & " non è valido. I tipi ammessi sono Cls, Acc, Mur, None.")
                End If

                Dim matName As String = cols(1).Trim()
                Dim paramName As String = cols(2).Trim()

                ' Every data row must name a material present in the archives. A "None" row is
                ' searched in all three archives.
                Dim foundMat As PastableFormat = FindMaterialInArchives(matName, matType)
                If foundMat Is Nothing Then
                    Throw New Exception("Il materiale '" & matName & "' di tipo '" & matType & "' (riga " & i + 1 & ") non è presente nell'archivio.")
                End If

                ' For a "None" row the real type comes from the found object's class, so its
                ' parameter is still checked. For example, a "None" row naming a concrete material
                ' with Par "fy" is rejected.
                Dim actualMatType As String = matType
                If actualMatType = "None" Then
                    If TypeOf foundMat Is ConcreteMaterial Then
                        actualMatType = "Cls"
                    ElseIf TypeOf foundMat Is SteelMaterial Then
                        actualMatType = "Acc"
                    ElseIf TypeOf foundMat Is MasonryMaterial Then
                        actualMatType = "Mur"
                    End If
                End If

                If Not IsValidParameter(actualMatType, paramName) Then
                    Throw New Exception("Il parametro '" & paramName & "' non è valido per il materiale '" & matName & "' di tipo '" & actualMatType & "' alla riga " & i + 1 & ".")
                End If

                ' Only the first three fields are stored back trimmed. The Orig and V fields are
                ' kept exactly as read.
                cols(0) = matType
                cols(1) = matName
                cols(2) = paramName
                dataRows.Add(cols)
            Next

            ' The grid is rebuilt only after every row has passed, using the N taken from the
            ' header.
            RebuildColumns(N)
            For Each cols As String() In dataRows
                Dim r As Integer = dgvMaterials.Rows.Add()
                Dim row As DataGridViewRow = dgvMaterials.Rows(r)

                ' The type is looked up again from the object's class. The row's type combo then
                ' offers only that type and "None", so the user can only switch the row between
                ' its real type and excluded.
                Dim mat As PastableFormat = FindMaterialInArchives(cols(1), cols(0))
                Dim foundTypeForStrictLock As String = "None"

                If mat IsNot Nothing Then
                    If TypeOf mat Is ConcreteMaterial Then
                        foundTypeForStrictLock = "Cls"
                    ElseIf TypeOf mat Is SteelMaterial Then
                        foundTypeForStrictLock = "Acc"
                    ElseIf TypeOf mat Is MasonryMaterial Then
                        foundTypeForStrictLock = "Mur"
                    End If
                End If

                Dim cbcType As New DataGridViewComboBoxCell()
                If foundTypeForStrictLock <> "None" Then
                    cbcType.Items.Add(foundTypeForStrictLock)
                    cbcType.Items.Add("None")
                Else
                    cbcType.Items.Add("None")
                End If
                ' `cols(0)` is either "None" or a type already confirmed by the archive lookup, so
                ' it is one of the items just added.
                cbcType.Value = cols(0)
                row.Cells("colMaterialType") = cbcType
                row.Cells("colMaterialType").ReadOnly = False

                row.Cells("colName").Value = cols(1)
                row.Cells("colName").ReadOnly = True

                ' The Par cell is the column's own combo cell. Its items are replaced with the
                ' parameters of the material's class, and it gets no items if the class matches
                ' none of the three.
                Dim parCell As DataGridViewComboBoxCell = CType(row.Cells("colPar"), DataGridViewComboBoxCell)
                parCell.Items.Clear()

                Select Case foundTypeForStrictLock
                    Case "Cls"
                        parCell.Items.AddRange("Rck", "E", "fc", "fct")
                    Case "Acc"
                        parCell.Items.AddRange("fy")
                    Case "Mur"
                        parCell.Items.AddRange("fm", "tau0")
                End Select

                parCell.Value = cols(2)

                ' Loaded rows show Orig read-only on a red background. `AddMaterialRow` and the
                ' Orig header refresh use grey instead.
                row.Cells("colOrig").Value = cols(3)
                row.Cells("colOrig").ReadOnly = True
                row.Cells("colOrig").Style.BackColor = Color.Red
                row.Cells("colOrig").Style.ForeColor = Color.Black

                ' V values are copied as text with no numeric check.
                For i As Integer = 1 To N
                    row.Cells("colV" & i).Value = cols(3 + i)
                Next
            Next

            ' Built like the closing row in `ResetTableToDefault`, except that the Orig and V
            ' flags come from the file's closing row.
            Dim closingRow As Integer = dgvMaterials.Rows.Add()
            Dim closingRowResult As DataGridViewRow = dgvMaterials.Rows(closingRow)

            Dim magnifierCell As New DataGridViewTextBoxCell()
            magnifierCell.Value = "-"
            closingRowResult.Cells("colMaterialType") = magnifierCell
            closingRowResult.Cells("colMaterialType").ReadOnly = True
            closingRowResult.Cells("colMaterialType").Style.BackColor = Color.FromArgb(240, 240, 240)
            closingRowResult.Cells("colMaterialType").Style.ForeColor = Color.Black


            closingRowResult.Cells("colName").Value = "-"
            closingRowResult.Cells("colName").ReadOnly = True
            closingRowResult.Cells("colName").Style.BackColor = Color.FromArgb(240, 240, 240)
            closingRowResult.Cells("colName").Style.ForeColor = Color.Black

            Dim tbcClosingPar As New DataGridViewTextBoxCell()
            tbcClosingPar.Value = "-"
            closingRowResult.Cells("colPar") = tbcClosingPar
            closingRowResult.Cells("colPar").ReadOnly = True
            closingRowResult.Cells("colPar").Style.BackColor = Color.FromArgb(240, 240, 240)
            closingRowResult.Cells("colPar").Style.ForeColor = Color.Black

            Dim cbcClosingOrig As New DataGridViewComboBoxCell()
            cbcClosingOrig.Items.AddRange("0", "1")
            cbcClosingOrig.Value = closingCols(3).Trim()
            closingRowResult.Cells("colOrig") = cbcClosingOrig

            Dim tbcClosingDelete As New DataGridViewTextBoxCell()
            tbcClosingDelete.Value = ""
            tbcClosingDelete.Style.BackColor = Color.FromArgb(240, 240, 240)
            closingRowResult.Cells("colDelete") = tbcClosingDelete
            closingRowResult.Cells("colDelete").ReadOnly = True

            For i As Integer = 1 To N
                Dim cbc As New DataGridViewComboBoxCell()
                cbc.Items.AddRange("0", "1")
                cbc.Value = closingCols(3 + i).Trim()
                closingRowResult.Cells("colV" & i) = cbc
            Next

            ' The path and dialog folder change only after a successful load. If the folder cannot
            ' be derived, the previous folder is kept.
            SelectedFilePath = filePath
            txtFilePath.Text = filePath
            Try
                _startingFolder = Path.GetDirectoryName(Path.GetFullPath(filePath))
            Catch
            End Try

        Catch ex As System.IO.IOException
            If throwOnError Then Throw
            MessageBox.Show("Il file selezionato è bloccato da un'altra applicazione (es. Excel) o si è verificato un errore di I/O:" & vbCrLf & ex.Message, "Errore di I/O", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Catch ex As Exception
            If throwOnError Then Throw
            MessageBox.Show("Il file non è conforme:" & vbCrLf & ex.Message, "Errore di Conformità", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Finally
            _isLoading = False
        End Try
    End Sub

    ''' <summary>
    ''' Loads with `throwOnError` False, so any problem is reported in a message box and the table
    ''' is left unchanged.
    ''' </summary>
    Private Sub btnOpenCSV_Click(sender As Object, e As EventArgs) Handles btnOpenCSV.Click
        Using dialog As New OpenFileDialog()
            dialog.Filter = "File CSV (*.csv)|*.csv|Tutti i file (*.*)|*.*"
            dialog.Title = "Apri CSV Esistente"
            dialog.InitialDirectory = _startingFolder
            dialog.FilterIndex = 1
            dialog.RestoreDirectory = True

            If dialog.ShowDialog() = DialogResult.OK Then
                LoadCSV(dialog.FileName, False)
            End If
        End Using
    End Sub

    Private Sub btnHelp_Click(sender As Object, e As EventArgs) Handles btnHelp.Click
        ' The manual is expected in `res\help\` under the application data folder, which `Slashed`
        ' is used to join.
        Dim manualFilePath As String = IO.Path.Combine(BaseLyr.UtilBase.Slashed(BaseLyr.BaseMain.ApplicationDataFolder) & "res\help\", "Manuale_Materiali_CSV.docx")

        If IO.File.Exists(manualFilePath) Then
            Try

                ' Starting a document path asks the shell to open it with its associated program.
                ' Failures there, such as no associated program, are reported instead of thrown.
                Process.Start(manualFilePath)
            Catch ex As Exception
                MessageBox.Show("Impossibile aprire il file di aiuto: " & ex.Message, "Errore", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        Else
            MessageBox.Show("Il file del manuale '" & IO.Path.GetFileName(manualFilePath) & "' non è stato trovato.", "Manuale non trovato", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If
    End Sub

    ''' <summary>
    ''' Handles clicks on the delete button column. Clicks on header cells and row headers arrive
    ''' with negative indices and are ignored.
    ''' </summary>
    Private Sub dgvMaterials_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvMaterials.CellContentClick
        If e.RowIndex < 0 Or e.ColumnIndex < 0 Then Return

        Dim colName As String = dgvMaterials.Columns(e.ColumnIndex).Name

        If colName = "colDelete" Then
            ' The last row is the closing row, which must always exist for saving and loading.
            If e.RowIndex = dgvMaterials.Rows.Count - 1 Then
                MessageBox.Show("L'ultima riga di chiusura non può essere eliminata.", "Attenzione", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return
            End If

            ' Any pending edit is cancelled before the row is removed, so an uncommitted edit is
            ' discarded rather than committed into a row that is going away.
            If dgvMaterials.IsCurrentCellInEditMode Then
                dgvMaterials.CancelEdit()
            End If

            dgvMaterials.Rows.RemoveAt(e.RowIndex)
        End If
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Suppresses the grid's error for values it cannot show, such as a combo value missing from
    ''' that cell's item list. Without this the grid would raise an exception for each such cell.
    ''' </summary>
    Private Sub dgvMaterials_DataError(sender As Object, e As DataGridViewDataErrorEventArgs) Handles dgvMaterials.DataError
        e.ThrowException = False
    End Sub

    ''' <summary>
    ''' Adds V(N+1) just before the delete button column. For example, with N = 2 there are 7
    ''' columns and `insertIndex` is 6: V3 goes to index 6 and the button moves to 7. Each data row
    ''' starts the new V cell with its Orig text, and the closing row gets a 0/1 combo set to "1".
    ''' </summary>
    Private Sub btnIncrementN_Click(sender As Object, e As EventArgs) Handles btnIncrementN.Click
        Dim currentN As Integer = _currentN
        Dim insertIndex As Integer = dgvMaterials.Columns.Count - 1

        Dim col As New DataGridViewTextBoxColumn()
        col.HeaderText = "V" & (currentN + 1)
        col.Name = "colV" & (currentN + 1)
        col.Width = 80
        col.SortMode = DataGridViewColumnSortMode.NotSortable
        dgvMaterials.Columns.Insert(insertIndex, col)

        _currentN = currentN + 1
        lblN.Text = "Numero Colonne Valori (N): " & _currentN

        For i As Integer = 0 To dgvMaterials.Rows.Count - 1
            Dim row As DataGridViewRow = dgvMaterials.Rows(i)

            Dim origText As String = "0"
            If row.Cells("colOrig").Value IsNot Nothing Then
                origText = row.Cells("colOrig").Value.ToString()
            End If

            If i = dgvMaterials.Rows.Count - 1 Then
                Dim cbc As New DataGridViewComboBoxCell()
                cbc.Items.AddRange("0", "1")
                cbc.Value = "1"
                row.Cells(insertIndex) = cbc
            Else
                ' A data row with an empty Orig gets "0".
                row.Cells(insertIndex).Value = origText
            End If
        Next
    End Sub

    ''' <summary>
    ''' Prefers the column chosen by a header click if it is still in range and still a V column.
    ''' Otherwise it uses the current cell's column if that is a V column, and returns -1 if neither
    ''' applies.
    ''' </summary>
    Private Function GetSelectedValueColumnIndex() As Integer
        If _selectedColumnIndex >= 0 AndAlso _selectedColumnIndex < dgvMaterials.Columns.Count AndAlso
       dgvMaterials.Columns(_selectedColumnIndex).Name.StartsWith("colV") Then
            Return _selectedColumnIndex
        End If

        If dgvMaterials.CurrentCell IsNot Nothing Then
            Dim idx As Integer = dgvMaterials.CurrentCell.ColumnIndex
            If dgvMaterials.Columns(idx).Name.StartsWith("colV") Then
                Return idx
            End If
        End If

        Return -1
    End Function


    ''' <summary>
    ''' A V header click records that column for `btnDecrementN` and moves the current cell to row 0
    ''' so the choice is visible. An Orig header click offers to refresh Orig values from the
    ''' archives. Any other header clears the selection.
    ''' </summary>
    Private Sub dgvMaterials_ColumnHeaderMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles dgvMaterials.ColumnHeaderMouseClick
        Dim clickedCol As DataGridViewColumn = dgvMaterials.Columns(e.ColumnIndex)

        If clickedCol.Name.StartsWith("colV") Then
            _selectedColumnIndex = e.ColumnIndex

            If dgvMaterials.Rows.Count > 0 Then
                dgvMaterials.CurrentCell = dgvMaterials.Rows(0).Cells(e.ColumnIndex)
            End If
        ElseIf clickedCol.Name.StartsWith("colOrig") Then
            Dim response As MsgBoxResult = ThemeManagementUI.ShowMessage.ShowMsg("Vuoi aggiornare la colonna dei parmatri del materiale originale?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "3DMacro", False, False, -1)
            If response = MsgBoxResult.Yes Then
                For Each row As DataGridViewRow In dgvMaterials.Rows

                    Dim typeCell As DataGridViewCell = row.Cells("colMaterialType")
                    Dim nameCell As DataGridViewCell = row.Cells("colName")
                    Dim parCell As DataGridViewCell = row.Cells("colPar")

                    ' Return ends the whole handler, not just this row. Refreshing stops at the
                    ' first row that has an empty cell or whose material is not found.
                    If typeCell.Value Is Nothing OrElse nameCell.Value Is Nothing OrElse parCell.Value Is Nothing Then Return
                    Dim matType As String = typeCell.Value.ToString()
                    Dim matName As String = nameCell.Value.ToString()
                    Dim parName As String = parCell.Value.ToString()

                    Dim material As PastableFormat = FindMaterialInArchives(matName, matType)
                    If material Is Nothing Then Return

                    ' A parameter name that matches none of the cases leaves the value at 0.
                    Dim originalValue As Double = 0.0

                    If TypeOf material Is ConcreteMaterial Then
                        Dim cls As ConcreteMaterial = CType(material, ConcreteMaterial)
                        Select Case parName
                            Case "Rck" : originalValue = cls.Rck
                            Case "E" : originalValue = cls.E
                            Case "fc" : originalValue = cls.fc
                            Case "fct" : originalValue = cls.fct
                        End Select
                    ElseIf TypeOf material Is SteelMaterial Then
                        Dim steel As SteelMaterial = CType(material, SteelMaterial)
                        Select Case parName
                            Case "fy" : originalValue = steel.fy
                        End Select
                    ElseIf TypeOf material Is MasonryMaterial Then
                        Dim mur As MasonryMaterial = CType(material, MasonryMaterial)
                        Select Case parName
                            Case "fm" : originalValue = mur.fm
                            Case "tau0" : originalValue = mur.tau0
                        End Select
                    End If

                    ' Only Orig is refreshed here. V values are kept, and the grey background
                    ' replaces the red one used for loaded rows.
                    _isLoading = True
                    Try
                        row.Cells("colOrig").Value = originalValue.ToString()
                        row.Cells("colOrig").Style.BackColor = Color.FromArgb(240, 240, 240)
                    Finally
                        _isLoading = False
                    End Try
                Next
            End If
            _selectedColumnIndex = -1
        Else
            _selectedColumnIndex = -1
        End If
    End Sub

    ''' <summary>
    ''' Removes the selected V column after confirmation, then renumbers the remaining V columns.
    ''' `SaveToFile` and the Par handler look columns up as `colV1`..`colVN`, so the names must stay
    ''' contiguous.
    ''' </summary>
    Private Sub btnDecrementN_Click(sender As Object, e As EventArgs) Handles btnDecrementN.Click
        Dim valueColIndex As Integer = GetSelectedValueColumnIndex()

        If valueColIndex = -1 Then
            MessageBox.Show("Selezionare una colonna di valori (es. V1, V2) cliccandoci sopra prima di procedere.",
                        "Nessuna colonna selezionata", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If

        ' At least one V column must remain, matching the minimum that `LoadCSV` accepts.
        If _currentN <= 1 Then
            MessageBox.Show("Impossibile ridurre il numero di colonne valori sotto 1.",
                        "Operazione non consentita", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If

        Dim colHeaderText As String = dgvMaterials.Columns(valueColIndex).HeaderText

        If MessageBox.Show("Eliminare la colonna " & colHeaderText & "?", "Conferma eliminazione",
                        MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then

            dgvMaterials.Columns.RemoveAt(valueColIndex)

            ' Example: removing V2 from V1, V2, V3 renames the old V3 to V2, and `_currentN`
            ' becomes 2.
            Dim newIndex As Integer = 1
            For Each col As DataGridViewColumn In dgvMaterials.Columns
                If col.Name.StartsWith("colV") Then
                    col.Name = "colV" & newIndex
                    col.HeaderText = "V" & newIndex
                    newIndex += 1
                End If
            Next

            _currentN = newIndex - 1
            lblN.Text = "Numero Colonne Valori (N): " & _currentN

            _selectedColumnIndex = -1
        End If
    End Sub

    ''' <summary>
    ''' Adds the picked concrete with Rck as the default parameter. Its Rck value fills Orig and
    ''' every V cell.
    ''' </summary>
    Private Sub btnAddCls_Click(sender As Object, e As EventArgs) Handles btnAddCls.Click
        Dim fmt As PastableFormat = ctrlClsInput.GetFormat()
        If fmt Is Nothing Then
            MessageBox.Show("Selezionare un calcestruzzo prima di aggiungere.", "Nessun materiale selezionato",
                        MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If

        Dim cls As ConcreteMaterial = CType(fmt, ConcreteMaterial)
        AddMaterialRow("Cls", cls.Name, "Rck", cls.Rck.ToString(), cls.Rck.ToString())
    End Sub

    Private Sub btnAddAcc_Click(sender As Object, e As EventArgs) Handles btnAddAcc.Click
        Dim fmt As PastableFormat = ctrlAccInput.GetFormat()
        If fmt Is Nothing Then
            MessageBox.Show("Selezionare un acciaio prima di aggiungere.", "Nessun materiale selezionato",
                        MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If

        Dim acc As SteelMaterial = CType(fmt, SteelMaterial)
        ' Steel rows start on fy, the only steel parameter.
        AddMaterialRow("Acc", acc.Name, "fy", acc.fy.ToString(), acc.fy.ToString())
    End Sub

    Private Sub btnAddMur_Click(sender As Object, e As EventArgs) Handles btnAddMur.Click
        Dim fmt As PastableFormat = ctrlMurInput.GetFormat()
        If fmt Is Nothing Then
            MessageBox.Show("Selezionare una muratura prima di aggiungere.", "Nessun materiale selezionato",
                        MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If

        Dim mur As MasonryMaterial = CType(fmt, MasonryMaterial)
        ' Masonry rows start on fm. tau0 can then be chosen in the Par combo.
        AddMaterialRow("Mur", mur.Name, "fm", mur.fm.ToString(), mur.fm.ToString())
    End Sub

    ''' <summary>
    ''' Inserts a material row directly above the closing row. For example, with 2 data rows and the
    ''' closing row, `insertIndex` is 2, and the closing row moves to 3. An empty grid would give
    ''' -1, which is clamped to 0. Numbers arrive already formatted with `Double.ToString`, so they
    ''' follow the current culture.
    ''' </summary>
    Private Sub AddMaterialRow(matType As String, name As String, defaultPar As String, defaultOrigVal As String, defaultViVal As String)

        _isLoading = True
        Try
            Dim insertIndex As Integer = dgvMaterials.Rows.Count - 1

            If insertIndex < 0 Then insertIndex = 0
            dgvMaterials.Rows.Insert(insertIndex, 1)

            Dim row As DataGridViewRow = dgvMaterials.Rows(insertIndex)

            ' The type combo offers the row's own type and "None", like rows loaded from a file.
            Dim cbcType As New DataGridViewComboBoxCell()
            cbcType.Items.Add(matType)
            cbcType.Items.Add("None")
            cbcType.Value = matType
            row.Cells("colMaterialType") = cbcType

            row.Cells("colMaterialType").ReadOnly = False
            row.Cells("colName").Value = name
            row.Cells("colName").ReadOnly = True
            row.Cells("colName").Style.BackColor = Color.FromArgb(240, 240, 240)
            row.Cells("colName").Style.ForeColor = Color.Black
            ' A fresh combo cell replaces the column's cell so this row's Par list holds only its
            ' type's parameters.
            Dim parCell As New DataGridViewComboBoxCell()

            Select Case matType
                Case "Cls"
                    parCell.Items.AddRange("Rck", "E", "fc", "fct")
                Case "Acc"
                    parCell.Items.AddRange("fy")
                Case "Mur"
                    parCell.Items.AddRange("fm", "tau0")
            End Select

            parCell.Value = defaultPar
            row.Cells("colPar") = parCell

            row.Cells("colOrig").Value = defaultOrigVal
            row.Cells("colOrig").ReadOnly = True
            row.Cells("colOrig").Style.BackColor = Color.FromArgb(240, 240, 240)
            row.Cells("colOrig").Style.ForeColor = Color.Black

            ' Every existing V column, whatever N is, starts with the default value.
            For Each col As DataGridViewColumn In dgvMaterials.Columns
                If col.Name.StartsWith("colV") Then
                    row.Cells(col.Index).Value = defaultViVal
                End If
            Next
        Finally
            _isLoading = False
        End Try
    End Sub

    ''' <summary>
    ''' Reacts only to Par changes on data rows. Picking a parameter sets Orig and every V cell in
    ''' that row to the archive value, which replaces any V values edited by hand.
    ''' </summary>
    Private Sub dgvMaterials_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles dgvMaterials.CellValueChanged
        If _isLoading Then Return
        If e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then Return

        If dgvMaterials.Columns(e.ColumnIndex).Name = "colPar" Then
            Dim row As DataGridViewRow = dgvMaterials.Rows(e.RowIndex)
            If e.RowIndex = dgvMaterials.Rows.Count - 1 Then Return

            Dim typeCell As DataGridViewCell = row.Cells("colMaterialType")
            Dim nameCell As DataGridViewCell = row.Cells("colName")
            Dim parCell As DataGridViewCell = row.Cells("colPar")

            If typeCell.Value Is Nothing OrElse nameCell.Value Is Nothing OrElse parCell.Value Is Nothing Then Return

            Dim matType As String = typeCell.Value.ToString()
            Dim matName As String = nameCell.Value.ToString()
            Dim parName As String = parCell.Value.ToString()

            ' Uses the row's current type cell. If it reads "None", all three archives are
            ' searched by name.
            Dim material As PastableFormat = FindMaterialInArchives(matName, matType)
            If material Is Nothing Then Return

            Dim originalValue As Double = 0.0

            If TypeOf material Is ConcreteMaterial Then
                Dim cls As ConcreteMaterial = CType(material, ConcreteMaterial)
                Select Case parName
                    Case "Rck" : originalValue = cls.Rck
                    Case "E" : originalValue = cls.E
                    Case "fc" : originalValue = cls.fc
                    Case "fct" : originalValue = cls.fct
                End Select
            ElseIf TypeOf material Is SteelMaterial Then
                Dim steel As SteelMaterial = CType(material, SteelMaterial)
                Select Case parName
                    Case "fy" : originalValue = steel.fy
                End Select
            ElseIf TypeOf material Is MasonryMaterial Then
                Dim mur As MasonryMaterial = CType(material, MasonryMaterial)
                Select Case parName
                    Case "fm" : originalValue = mur.fm
                    Case "tau0" : originalValue = mur.tau0
                End Select
            End If

            ' These writes are wrapped in the `_isLoading` guard like the other code-driven cell
            ' updates.
            _isLoading = True
            Try
                row.Cells("colOrig").Value = originalValue.ToString()

                For Each col As DataGridViewColumn In dgvMaterials.Columns
                    If col.Name.StartsWith("colV") Then
                        row.Cells(col.Index).Value = originalValue.ToString()
                    End If
                Next
            Finally
                _isLoading = False
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Combo edits are normally committed only when the cell is left. Committing as soon as the Par
    ''' or type combo becomes dirty makes `CellValueChanged` fire right after the choice is made.
    ''' </summary>
    Private Sub dgvMaterials_CurrentCellDirtyStateChanged(sender As Object, e As EventArgs) Handles dgvMaterials.CurrentCellDirtyStateChanged
        If dgvMaterials.CurrentCell IsNot Nothing AndAlso dgvMaterials.IsCurrentCellDirty Then
            Dim colName As String = dgvMaterials.Columns(dgvMaterials.CurrentCell.ColumnIndex).Name

            If colName = "colPar" OrElse colName = "colMaterialType" Then
                dgvMaterials.CommitEdit(DataGridViewDataErrorContexts.Commit)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Builds the suggested save name from the types present, N and the closing row's Orig flag.
    ''' For example, concrete and masonry rows with N = 3 and flag "1" give `Cls-Mur_3+1.csv`; with
    ''' no typed rows and flag "0` it gives `Materiali_3.csv`. The closing row is excluded from the
    ''' type scan.
    ''' </summary>
    Private Function GenerateProposedFileName() As String
        Dim hasCls As Boolean = False
        Dim hasAcc As Boolean = False
        Dim hasMur As Boolean = False

        For i As Integer = 0 To dgvMaterials.Rows.Count - 2
            Dim val As Object = dgvMaterials.Rows(i).Cells("colMaterialType").Value
            If val IsNot Nothing Then
                Select Case val.ToString()
                    Case "Cls" : hasCls = True
                    Case "Acc" : hasAcc = True
                    Case "Mur" : hasMur = True
                End Select
            End If
        Next

        Dim typeList As New List(Of String)
        If hasCls Then typeList.Add("Cls")
        If hasAcc Then typeList.Add("Acc")
        If hasMur Then typeList.Add("Mur")

        Dim typePrefix As String = ""
        If typeList.Count > 0 Then
            typePrefix = String.Join("-", typeList.ToArray())
        Else
            typePrefix = "Materiali"
        End If

        Dim origSuffix As String = ""
        If dgvMaterials.Rows.Count > 0 Then
            Dim closingOrigVal As Object = dgvMaterials.Rows(dgvMaterials.Rows.Count - 1).Cells("colOrig").Value
            If closingOrigVal IsNot Nothing AndAlso closingOrigVal.ToString() = "1" Then
                origSuffix = "+1"
            End If
        End If

        Return typePrefix & "_" & _currentN & origSuffix & ".csv"
    End Function

    ''' <summary>
    ''' The save dialog appears when there is no path, the file no longer exists, or `showDialog` is
    ''' True. The dialog's own overwrite prompt is off; the check after it asks instead, so even a
    ''' plain Save onto an existing file asks for confirmation. It returns False on cancel, refusal
    ''' or a write error.
    ''' </summary>
    Friend Function SaveToFile(showDialog As Boolean) As Boolean
        Dim currentPath As String = SelectedFilePath

        If String.IsNullOrEmpty(currentPath) OrElse Not File.Exists(currentPath) OrElse showDialog Then
            Using dialog As New SaveFileDialog()
                dialog.Filter = "File CSV (*.csv)|*.csv|Tutti i file (*.*)|*.*"
                dialog.Title = "Salva CSV Parametri Materiali"

                ' The dialog proposes the current file name if there is one, otherwise a generated
                ' name.
                If Not String.IsNullOrEmpty(currentPath) Then
                    dialog.FileName = Path.GetFileName(currentPath)
                Else
                    dialog.FileName = GenerateProposedFileName()
                End If

                dialog.InitialDirectory = _startingFolder
                dialog.OverwritePrompt = False

                If dialog.ShowDialog() = DialogResult.OK Then
                    currentPath = dialog.FileName
                Else
                    Return False
                End If
            End Using
        End If

        If File.Exists(currentPath) Then
            If MessageBox.Show("Il file '" & currentPath & "' esiste già. Sovrascriverlo?",
                          "Conferma Sovrascrittura",
                          MessageBoxButtons.YesNo,
                          MessageBoxIcon.Warning) = DialogResult.No Then
                Return False
            End If
        End If

        Try
            ' `Encoding.UTF8` makes the writer emit a byte order mark, which `ReadAllLines` in
            ' `LoadCSV` removes again. The False argument overwrites rather than appends.
            Using writer As New StreamWriter(currentPath, False, Encoding.UTF8)

                Dim headerColumns As New List(Of String)
                headerColumns.Add("MaterialType")
                headerColumns.Add("Name")
                headerColumns.Add("Par")
                headerColumns.Add("Orig")
                ' The header is generated from `_currentN`, so it always matches the V fields
                ' written below.
                For i As Integer = 1 To _currentN
                    headerColumns.Add("V" & i)
                Next
                writer.WriteLine(String.Join(";", headerColumns.ToArray()))

                ' Every row except the closing row is considered. Rows typed "None" or with no
                ' type are skipped, so they disappear from the file while staying in the grid.
                For i As Integer = 0 To dgvMaterials.Rows.Count - 2
                    Dim row As DataGridViewRow = dgvMaterials.Rows(i)

                    Dim typeVal As Object = row.Cells("colMaterialType").Value
                    Dim matType As String = "None"

                    If typeVal IsNot Nothing Then matType = typeVal.ToString()
                    If matType = "None" Then Continue For

                    Dim nameVal As String = ""
                    If row.Cells("colName").Value IsNot Nothing Then nameVal = row.Cells("colName").Value.ToString()

                    Dim parVal As String = ""
                    If row.Cells("colPar").Value IsNot Nothing Then parVal = row.Cells("colPar").Value.ToString()

                    Dim origVal As String = "0"
                    If row.Cells("colOrig").Value IsNot Nothing Then origVal = row.Cells("colOrig").Value.ToString()

                    Dim cols As New List(Of String)
                    cols.Add(matType)
                    cols.Add(nameVal)
                    cols.Add(parVal)
                    cols.Add(origVal)

                    ' Empty V cells are written as "0".
                    For j As Integer = 1 To _currentN
                        Dim vVal As Object = row.Cells("colV" & j).Value
                        Dim vStr As String = "0"
                        If vVal IsNot Nothing Then vStr = vVal.ToString()
                        cols.Add(vStr)
                    Next

                    writer.WriteLine(String.Join(";", cols.ToArray()))
                Next

                ' The closing line is three dashes followed by the Orig and V flags, with empty
                ' flags written as "1". This matches what `LoadCSV` requires.
                If dgvMaterials.Rows.Count > 0 Then
                    Dim lastRow As DataGridViewRow = dgvMaterials.Rows(dgvMaterials.Rows.Count - 1)
                    Dim closingCols As New List(Of String)

                    closingCols.Add("-")
                    closingCols.Add("-")
                    closingCols.Add("-")

                    Dim closingOrigVal As Object = lastRow.Cells("colOrig").Value
                    Dim closingOrigStr As String = "1"
                    If closingOrigVal IsNot Nothing Then
                        closingOrigStr = closingOrigVal.ToString()
                    End If

                    closingCols.Add(closingOrigStr)
                    For j As Integer = 1 To _currentN
                        Dim closingVVal As Object = lastRow.Cells("colV" & j).Value
                        Dim closingVStr As String = "1"
                        If closingVVal IsNot Nothing Then
                            closingVStr = closingVVal.ToString()
                        End If
                        closingCols.Add(closingVStr)
                    Next

                    writer.WriteLine(String.Join(";", closingCols.ToArray()))
                End If
            End Using

            ' The path changes only after the file has been written completely.
            SelectedFilePath = currentPath
            txtFilePath.Text = currentPath
            Return True
        Catch ex As Exception
            MessageBox.Show("Errore durante il salvataggio del file:" & vbCrLf & ex.Message, "Errore", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try
    End Function

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        If SaveToFile(False) Then
            MessageBox.Show("File salvato con successo.", "Salvataggio", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    Private Sub btnSaveAs_Click(sender As Object, e As EventArgs) Handles btnSaveAs.Click
        If SaveToFile(True) Then
            MessageBox.Show("File salvato con successo.", "Salvataggio con nome", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    ''' <summary>
    ''' Always asks for a file name. After a successful save it closes with `DialogResult.OK` so the
    ''' caller can use `SelectedFilePath`.
    ''' </summary>
    Private Sub btnSaveAndLoad_Click(sender As Object, e As EventArgs) Handles btnSaveAndLoad.Click
        If SaveToFile(True) Then
            DialogResult = DialogResult.OK
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' `DialogResult` is set to OK and the form is closed whatever `LoadCSV` reports. Load problems
    ''' appear only as message boxes because `throwOnError` is False.
    ''' </summary>
    Private Sub btnLoad_Click(sender As Object, e As EventArgs) Handles btnLoad.Click
        Using dialog As New OpenFileDialog()
            dialog.Filter = "File CSV (*.csv)|*.csv|Tutti i file (*.*)|*.*"
            dialog.Title = "Seleziona File CSV da Caricare"
            dialog.InitialDirectory = _startingFolder

            If dialog.ShowDialog() = DialogResult.OK Then
                SelectedFilePath = dialog.FileName

                DialogResult = DialogResult.OK
                LoadCSV(SelectedFilePath, False)
                Me.Close()
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Counts data rows whose type is set and not "None", leaving out the closing row. A grid with
    ''' only the closing row gives 0.
    ''' </summary>
    Public Function GetMaterialsNumb() As Integer
        Dim count As Integer = 0

        If dgvMaterials.Rows.Count < 2 Then
            Return 0
        End If

        For i As Integer = 0 To dgvMaterials.Rows.Count - 2
            Dim row As DataGridViewRow = dgvMaterials.Rows(i)

            If row.Cells("colMaterialType").Value IsNot Nothing AndAlso
           row.Cells("colMaterialType").Value.ToString() <> "None" Then
                count += 1
            End If
        Next

        Return count
    End Function

    Public Function GetCurrentN() As Integer
        Return Me._currentN
    End Function

    ''' <summary>
    ''' Builds a summary that starts `N = &lt;count&gt;` followed by one line per typed row in the
    ''' form `- name - par;`. Only the row just above the closing row ends with "." instead of ";".
    ''' If that row is "None", the list ends on ";". It returns an empty string when there are no
    ''' data rows.
    ''' </summary>
    Public Function GetListOfMateriasPar() As String
        Dim parstr As String = "N = " & _currentN.ToString & Environment.NewLine
        If dgvMaterials.Rows.Count < 2 Then Return ""

        For i As Integer = 0 To dgvMaterials.Rows.Count - 2
            Dim row As DataGridViewRow = dgvMaterials.Rows(i)
            Dim matType As String = If(row.Cells("colMaterialType").Value Is Nothing, "", row.Cells("colMaterialType").Value.ToString())
            Dim matName As String = If(row.Cells("colName").Value Is Nothing, "", row.Cells("colName").Value.ToString())
            Dim matPar As String = If(row.Cells("colPar").Value Is Nothing, "", row.Cells("colPar").Value.ToString())

            If matType <> "None" AndAlso matType <> "" Then
                If i < dgvMaterials.Rows.Count - 2 Then
                    parstr += "- " & matName & " - " & matPar & ";" & Environment.NewLine
                Else
                    parstr += "- " & matName & " - " & matPar & "."
                End If

            End If

        Next
        Return parstr
    End Function

End Class
