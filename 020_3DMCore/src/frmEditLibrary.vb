' Edits a library of items in a grid where each row holds a name, a description, a code and a set
' of numeric data values whose count and labels come from the current library format. Choosing a
' combo entry sets the format and rebuilds the grid columns. The open and save buttons show file
' dialogs whose FileOk handlers call LoadLibrary or SaveLibrary to copy between the grid and
' CurrentLibrary. Import appends rows from a tab-delimited text file. Prepare must run first,
' because the combo handler reads the model.
Imports lang3dm.Language
Imports ThemeManagementUI.ColorManagement
Imports ThemeManagementUI.ShowMessage

Public Class frmEditLibrary

    ''' <summary>
    ''' Kept as a reference; the combo handler takes the section library format from it.
    ''' </summary>
    Public model As Model
    ''' <summary>
    ''' Nothing while a combo entry other than the first is selected; the open and import buttons
    ''' check this.
    ''' </summary>
    Public CurrentFormat As LibraryFormat
    Public CurrentLibrary As Library

    ''' <summary>
    ''' Assigning the model before setting SelectedIndex matters, since the index change fires the
    ''' combo handler, which reads model.SectionLibraryFormat.
    ''' </summary>
    Public Sub Prepare(ByVal m As Model)
        model = m 'solo l'istanza, non serve la copia
        Me.ToolStripComboBox1.SelectedIndex = 0
        InitDictionary()
        ApplyThemeToControl(Me)
    End Sub
    Private Sub InitDictionary()
        Me.Text = GetFromDictionary("frmEditLibrary", "Text", "Text", "Controls")
        Me.ToolStripButton1.Text = GetFromDictionary("frmEditLibrary", "ToolStripButton1", "Text", "Controls")
        Me.ToolStripButton2.Text = GetFromDictionary("frmEditLibrary", "ToolStripButton2", "Text", "Controls")
        Me.ToolStripButton3.Text = GetFromDictionary("frmEditLibrary", "ToolStripButton3", "Text", "Controls")
        Me.ToolStripLabel1.Text = GetFromDictionary("frmEditLibrary", "ToolStripLabel1", "Text", "Controls")
    End Sub

    ''' <summary>
    ''' Saving needs a library object; the actual write happens in SaveFileDialog1_FileOk once the
    ''' user confirms a file name.
    ''' </summary>
    Private Sub ToolStripButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton2.Click
        If CurrentLibrary Is Nothing Then CustomBoxMsgs("frmEditLibrary_nosave", MsgBoxStyle.Exclamation, "3DMacro") : Exit Sub
        Me.SaveFileDialog1.Filter = CurrentFormat.FileExtension
        Me.SaveFileDialog1.ShowDialog(Me)
    End Sub
    ''' <summary>
    ''' Relies on the grid columns built by the combo handler: three fixed columns followed by nData
    ''' data columns, so item data j goes to column j+3.
    ''' </summary>
    Public Sub LoadLibrary(ByVal FileName As String)
        Dim i As Integer
        Dim j As Integer

        Me.CurrentLibrary = New Library(CurrentFormat)
        Me.CurrentLibrary.inSerialize(FileName, True)

        Me.DataGridView1.Rows.Clear()
        i = 0
        For Each Item As LibraryItem In Me.CurrentLibrary.Items
            With Me.DataGridView1
                .Rows.Add()
                .Item(0, i).Value = Item.Name
                .Item(1, i).Value = Item.Description
                .Item(2, i).Value = Item.Code
                For j = 0 To Me.CurrentFormat.nData - 1
                    .Item(j + 3, i).Value = Item.Data(j)
                Next
            End With
            i += 1
        Next

    End Sub
    ''' <summary>
    ''' Rebuilds CurrentLibrary.Items from scratch, so rows deleted in the grid disappear from the
    ''' file.
    ''' </summary>
    Public Sub SaveLibrary(ByVal FileName As String)
        Dim i As Integer
        Dim Item As LibraryItem
        Dim j As Integer

        Me.CurrentLibrary.Items.Clear()

        ' Stops one row short of Rows.Count, leaving out the grid's last row, which is the blank
        ' new-entry row when the grid lets users add rows.
        For i = 0 To Me.DataGridView1.Rows.Count - 2
            ' Val reads the leading number and gives 0 for non-numeric text; CInt then rounds to
            ' even, so "12.5" becomes 12 and "3abc" becomes 3. The row index is passed as the last
            ' argument.
            Item = New LibraryItem(CStr(Me.DataGridView1.Item(0, i).Value), CStr(Me.DataGridView1.Item(1, i).Value), CurrentFormat, CInt(Val(Me.DataGridView1.Item(2, i).Value)), i)
            For j = 0 To Me.CurrentFormat.nData - 1
                Item.Data(j) = CSng(Val(Me.DataGridView1.Item(j + 3, i).Value))
            Next
            Me.CurrentLibrary.Items.Add(Item)
        Next
        Me.CurrentLibrary.Serialize(FileName)
    End Sub

    ''' <summary>
    ''' Only the first entry has a format. Any other entry clears the format and library, disables
    ''' the grid and exits before the columns are rebuilt.
    ''' </summary>
    Private Sub ToolStripComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripComboBox1.SelectedIndexChanged
        Dim i As Integer
        Select Case Me.ToolStripComboBox1.SelectedIndex
            Case 0
                CurrentFormat = model.SectionLibraryFormat
                CurrentLibrary = New Library(CurrentFormat)
                Me.DataGridView1.Enabled = True
            Case Else
                CurrentFormat = Nothing
                CurrentLibrary = Nothing
                Me.DataGridView1.Enabled = False
                Exit Sub
        End Select
        Me.DataGridView1.Columns.Clear()
        Me.DataGridView1.Columns.Add(GetFromDictionary("frmEditLibrary", "frmEditLibrary_Msg001"), GetFromDictionary("frmEditLibrary", "frmEditLibrary_Msg002"))
        Me.DataGridView1.Columns.Add(GetFromDictionary("frmEditLibrary", "frmEditLibrary_Msg003"), GetFromDictionary("frmEditLibrary", "frmEditLibrary_Msg004"))
        Me.DataGridView1.Columns.Add(GetFromDictionary("frmEditLibrary", "frmEditLibrary_Msg005"), GetFromDictionary("frmEditLibrary", "frmEditLibrary_Msg006"))
        ' Str puts a leading space before positive numbers, so Trim is needed. For i=0, Str(1) is
        ' " 1", and the column name ends in "1".
        For i = 0 To CurrentFormat.nData - 1
            Me.DataGridView1.Columns.Add(GetFromDictionary("frmEditLibrary", "frmEditLibrary_Msg007") & Trim(Str(i + 1)), CurrentFormat.Labels(i))
        Next


    End Sub

    ''' <summary>
    ''' The dialog filter comes from the format, so a format is required; loading happens in
    ''' OpenFileDialog1_FileOk.
    ''' </summary>
    Private Sub ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton1.Click
        If CurrentFormat Is Nothing Then CustomBoxMsgs("frmEditLibrary_needformat1", MsgBoxStyle.Exclamation, "3DMacro") : Exit Sub
        Me.OpenFileDialog1.Filter = CurrentFormat.FileExtension
        Me.OpenFileDialog1.ShowDialog(Me)
    End Sub

    Private Sub OpenFileDialog1_FileOk(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles OpenFileDialog1.FileOk
        LoadLibrary(Me.OpenFileDialog1.FileName)
    End Sub

    Private Sub SaveFileDialog1_FileOk(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles SaveFileDialog1.FileOk
        SaveLibrary(Me.SaveFileDialog1.FileName)
    End Sub

    Private Sub ToolStripButton3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton3.Click
        If CurrentFormat Is Nothing Then CustomBoxMsgs("frmEditLibrary_needformat2", MsgBoxStyle.Exclamation, "3DMacro") : Exit Sub
        Me.OpenFileDialog2.Filter = GetFromDictionary("frmEditLibrary", "frmEditLibrary_Msg008")
        Me.OpenFileDialog2.ShowDialog(Me)
    End Sub

    Private Sub OpenFileDialog2_FileOk(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles OpenFileDialog2.FileOk
        ImportInLibrary(Me.OpenFileDialog2.FileName)
    End Sub
    ''' <summary>
    ''' Appends after the existing rows rather than replacing them; nothing is written to
    ''' CurrentLibrary until a save.
    ''' </summary>
    Public Sub ImportInLibrary(ByVal FileName As String)
        Dim maxNCol As Integer
        Dim i As Integer
        ' ColIndex maps file field i to grid column ColIndex(i), and mult holds the factor applied
        ' to that field. The grid must have at least 19 columns, because index 18 is written.
        Dim ColIndex(14) As Integer, mult(14) As Single
        Dim RowCount As Integer, ColType As String

        maxNCol = 15 - 1
        ReDim ColIndex(maxNCol) 'col associate to colunn
        ColIndex(0) = 0
        ColIndex(1) = 1
        ColIndex(2) = 2
        ColIndex(3) = 14
        ColIndex(4) = 15
        ColIndex(5) = 16
        ColIndex(6) = 17
        ColIndex(7) = 3
        ColIndex(8) = 4
        ColIndex(9) = 6
        ColIndex(10) = 10
        ColIndex(11) = 5
        ColIndex(12) = 8
        ColIndex(13) = 12
        ColIndex(14) = 18

        ReDim mult(maxNCol) 'multiplier
        For i = 0 To maxNCol
            ' Fields 3 to 6 are scaled by 0.1, so "250" in field 3 becomes 25 in grid column 14.
            ' Fields 0 to 2 keep factor 1, and fields 7 to 14 are stored unscaled.
            If i < 3 Or i > 6 Then mult(i) = 1 Else mult(i) = 0.1 'convert from mm to cm
        Next

        ' Rows.Add inserts just before the new-entry row, so Count-1 is the index the next added
        ' row receives; RowCount follows it from there.
        RowCount = Me.DataGridView1.Rows.Count - 1
        'Read file
        Using MyReader As New Microsoft.VisualBasic.FileIO.TextFieldParser(FileName)
            MyReader.TextFieldType = FileIO.FieldType.Delimited
            MyReader.SetDelimiters(vbTab)
            While Not MyReader.EndOfData
                Try
                    ' ReadFields throws before Rows.Add runs, so a malformed line adds no row and
                    ' leaves RowCount unchanged; the loop then continues with the next line.
                    Dim currentRow As String() = MyReader.ReadFields()
                    Me.DataGridView1.Rows.Add()
                    For i = 0 To Math.Min(maxNCol, currentRow.Length - 1)
                        ' Missing fields on a short line leave their cells empty; fields beyond
                        ' the 15th are ignored.
                        ColType = currentRow(i)
                        If ColIndex(i) >= 0 Then
                            ' The first three fields are copied as text; the rest go through Val,
                            ' so non-numeric text becomes 0.
                            If i > 2 Then
                                Me.DataGridView1.Item(ColIndex(i), RowCount).Value = Val(ColType) * mult(i)
                            Else
                                Me.DataGridView1.Item(ColIndex(i), RowCount).Value = ColType
                            End If
                        End If
                    Next
                    RowCount += 1
                Catch ex As Microsoft.VisualBasic.FileIO.MalformedLineException
                    ShowMsg(GetFromDictionary("frmEditLibrary", "frmEditLibrary_Msg009") & ex.Message & GetFromDictionary("frmEditLibrary", "frmEditLibrary_Msg010"), MsgBoxStyle.OkOnly, "3DMacro")
                End Try
            End While
        End Using
    End Sub

  
End Class
