' Shows a lookup table of coefficients in a grid, reads a value from it for a pair of inputs, and
' highlights the grid cells the lookup used. Either Prepare overload must run first: each assigns
' PhiTable, fills the grid and then calls FindValues. After that, editing either toolbar text box
' or pressing ToolStripButton1 re-parses both boxes and repeats the lookup. The checker overload
' also fills read-only unit controls from the checker, and for the transversal case enables a
' button that opens a separate eccentricity dialog.
Imports lang3dm
Imports ThemeManagementUI

Public Class frmOutOfPlaneStressCheckTable

    ''' <summary>
    ''' Table shown in DataGridView1 and queried by FindValues; it must be assigned before any
    ''' toolbar text changes, because the TextChanged handler calls FindValues.
    ''' </summary>
    Public PhiTable As BaseLyr.MultipleLookupTable
    ''' <summary>
    ''' Left as Nothing by the table-only Prepare; Button1_Click does nothing in that case.
    ''' </summary>
    Public Checker As OOPStressChecker
    ''' <summary>
    ''' Picks which checker quantities fill the unit controls, and controls whether Button1 is
    ''' visible and active.
    ''' </summary>
    Public Transversal As Boolean

    ''' <summary>
    ''' The theme is applied to the form and then again to each UnitsControl that GetAll finds
    ''' inside it.
    ''' </summary>
    Public Sub New()

        ' Chiamata richiesta dalla finestra di progettazione.
        InitializeComponent()
        InitDictionary()
        ' Aggiungere il codice di inizializzazione dopo la chiamata a InitializeComponent().

        'Theme applicator.
        ColorManagement.ApplyThemeToControl(Me)
        For Each ct As UnitsControl In BaseLyr.UtilBase.GetAll(Me, GetType(UnitsControl))
            ColorManagement.ApplyThemeToControl(ct)
        Next
    End Sub

    Private Sub InitDictionary()

        'Section of assignment of language to Controls and messages.
        Me.Button1.Text = Language.GetFromDictionary("frmOutOfPlaneStressCheckTable", "Button1", "Text", "Controls")
        Me.GroupBox1.Text = Language.GetFromDictionary("frmOutOfPlaneStressCheckTable", "GroupBox1", "Text", "Controls")
        Me.GroupBox2.Text = Language.GetFromDictionary("frmOutOfPlaneStressCheckTable", "GroupBox2", "Text", "Controls")
        Me.Label1.Text = Language.GetFromDictionary("frmOutOfPlaneStressCheckTable", "Label1", "Text", "Controls")
        Me.Label2.Text = Language.GetFromDictionary("frmOutOfPlaneStressCheckTable", "Label2", "Text", "Controls")
        Me.Label3.Text = Language.GetFromDictionary("frmOutOfPlaneStressCheckTable", "Label3", "Text", "Controls")
        Me.Label4.Text = Language.GetFromDictionary("frmOutOfPlaneStressCheckTable", "Label4", "Text", "Controls")
        Me.Label5.Text = Language.GetFromDictionary("frmOutOfPlaneStressCheckTable", "Label5", "Text", "Controls")
        Me.Label6.Text = Language.GetFromDictionary("frmOutOfPlaneStressCheckTable", "Label6", "Text", "Controls")
        Me.ToolStripButton1.Text = Language.GetFromDictionary("frmOutOfPlaneStressCheckTable", "ToolStripButton1", "Text", "Controls")
        Me.ToolStripButton2.Text = Language.GetFromDictionary("frmOutOfPlaneStressCheckTable", "ToolStripButton2", "Text", "Controls")
        Me.ToolStripLabel1.Text = Language.GetFromDictionary("frmOutOfPlaneStressCheckTable", "ToolStripLabel1", "Text", "Controls")
        Me.ToolStripLabel2.Text = Language.GetFromDictionary("frmOutOfPlaneStressCheckTable", "ToolStripLabel2", "Text", "Controls")
        Me.ToolStripLabel3.Text = Language.GetFromDictionary("frmOutOfPlaneStressCheckTable", "ToolStripLabel3", "Text", "Controls")
        Me.ToolStripLabel4.Text = Language.GetFromDictionary("frmOutOfPlaneStressCheckTable", "ToolStripLabel4", "Text", "Controls")
        Me.ToolStripLabel5.Text = Language.GetFromDictionary("frmOutOfPlaneStressCheckTable", "ToolStripLabel5", "Text", "Controls")
        Me.ToolStripLabel6.Text = Language.GetFromDictionary("frmOutOfPlaneStressCheckTable", "ToolStripLabel6", "Text", "Controls")
        Me.ToolStripLabel7.Text = Language.GetFromDictionary("frmOutOfPlaneStressCheckTable", "ToolStripLabel7", "Text", "Controls")
    End Sub

    ''' <summary>
    ''' Table-only entry point: it clears any earlier checker, hides the checker details panel and
    ''' looks up the value at (la, m), which default to 0.
    ''' </summary>
    Public Sub Prepare(ByVal table As BaseLyr.MultipleLookupTable, Optional ByVal la As Single = 0.0F, Optional ByVal m As Single = 0.0F)
        Checker = Nothing
        PhiTable = table


        ' The grid must be filled before FindValues colours its cells.
        PhiTable.ShowIn(Me.DataGridView1)
        Me.SplitContainer1.Panel2Collapsed = True

        ' Setting this text raises TextChanged, which already runs a lookup using whatever text
        ' ToolStripTextBox1 still holds. The explicit call below then repeats the lookup with the
        ' exact passed values.
        Me.ToolStripTextBox2.Text = BaseLyr.UtilBase.FormatStd(m)
        Me.ToolStripTextBox1.Text = BaseLyr.UtilBase.FormatStd(la)

        FindValues(la, m)
    End Sub

    Public Sub Prepare(ByVal chk As OOPStressChecker, ByVal Transversal_ As Boolean)
        ' The window title shows which regulation the checker's model currently uses: NTC18 for
        ' the ITA18 type and NTC08 for any other type.
        If chk.model.Regulations.RegulationCollection(chk.model.CurrentRegulation).Type = Regulation.RegulationType.ITA18 Then
            Text = "NTC18"
        Else
            Text = "NTC08"
        End If

        Checker = chk
        Transversal = Transversal_
        PhiTable = chk.PhiTable


        PhiTable.ShowIn(Me.DataGridView1)
        Me.SplitContainer1.Panel2Collapsed = False

        Me.UnitsControl6.PrepareLen(chk.model, UnitsControl.ValidationType.None)
        Me.UnitsControl6.SetReadOnly(True, False)
        Me.UnitsControl5.PrepareLen(chk.model, UnitsControl.ValidationType.None)
        Me.UnitsControl5.SetReadOnly(True, False)
        Me.UnitsControl4.PreparePure(chk.model, UnitsControl.ValidationType.None, , , , "")
        Me.UnitsControl4.SetReadOnly(True, False)

        Me.UnitsControl2.PrepareLen(chk.model, UnitsControl.ValidationType.None)
        Me.UnitsControl2.SetReadOnly(True, False)
        Me.UnitsControl1.PrepareLen(chk.model, UnitsControl.ValidationType.None)
        Me.UnitsControl1.SetReadOnly(True, False)
        Me.UnitsControl3.PreparePure(chk.model, UnitsControl.ValidationType.None, , , , "")
        Me.UnitsControl3.SetReadOnly(True, False)

        Me.UnitsControl7.PreparePure(chk.model, UnitsControl.ValidationType.None, , , , "")
        Me.UnitsControl7.SetReadOnly(True, False)

        Dim m As Single
        Dim la As Single
        ' Transversal case: h, thickness, lambda, eccentricity, m and rho come from the checker,
        ' and the lookup uses (lambda, mTransv).
        If Me.Transversal Then
            Me.UnitsControl6.Assign(chk.h)
            Me.UnitsControl5.Assign(chk.Thickness)
            Me.UnitsControl4.Assign(chk.lambda)
            Me.UnitsControl2.Assign(chk.eTransv)
            Me.UnitsControl1.Assign(chk.Thickness)
            Me.UnitsControl3.Assign(chk.mTransv)
            Me.UnitsControl7.Assign(chk.rho)
            m = chk.mTransv
            la = chk.lambda
        Else

            ' Longitudinal case: the height and thickness controls are disabled, lambda and rho
            ' are shown as 0, two labels are relabelled, and the lookup uses (0, mLong).
            Me.UnitsControl6.Enabled = False
            Me.UnitsControl5.Enabled = False
            Me.UnitsControl4.Assign(0)
            Me.UnitsControl2.Assign(chk.eLong)
            Me.UnitsControl1.Assign(chk.Length)
            Me.UnitsControl3.Assign(chk.mLong)
            Me.UnitsControl7.Assign(0)

            Me.Label3.Text = Language.GetFromDictionary("frmOutOfPlaneStressCheckTable", "frmOutOfPlaneStressCheckTable_Msg001")
            Me.Label1.Text = Language.GetFromDictionary("frmOutOfPlaneStressCheckTable", "frmOutOfPlaneStressCheckTable_Msg002")

            m = chk.mLong
            la = 0.0F
        End If
        ' The eccentricity dialog applies only to the transversal case.
        Me.Button1.Visible = Me.Transversal

        Me.ToolStripTextBox2.Text = BaseLyr.UtilBase.FormatStd(m)
        Me.ToolStripTextBox1.Text = BaseLyr.UtilBase.FormatStd(la)

        FindValues(la, m)
        Me.ToolStripLabel1.ForeColor = Color.White
    End Sub


    Private Sub ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton1.Click
        UpdateValue()
    End Sub
    Private Sub UpdateValue()
        ' Val reads only the leading numeric part of the text. Non-numeric text gives 0, and a
        ' comma stops parsing, so "1,5" becomes 1.
        Dim m As Single = CSng(Val(Me.ToolStripTextBox2.Text))
        Dim la As Single = CSng(Val(Me.ToolStripTextBox1.Text))
        FindValues(la, m)
    End Sub

    ''' <summary>
    ''' Handles both text boxes, so each edit in either box re-runs the lookup with both current
    ''' values.
    ''' </summary>
    Private Sub ToolStripTextBox1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripTextBox2.TextChanged, ToolStripTextBox1.TextChanged
        UpdateValue()
    End Sub

    Public Sub FindValues(ByVal la As Single, ByVal m As Single)
        Dim re As Integer
        Dim rs As Integer
        Dim cs As Integer
        Dim ce As Integer

        Dim b As Boolean
        ' LookUp returns the value and fills the flag b and the row and column indices (re, rs,
        ' cs, ce) that drive the cell colouring below.
        Dim val As Single = PhiTable.LookUp(la, m, b, re, rs, cs, ce)
        If b Then
            ' The value is clamped to the range 0 to 1 only when b comes back True. Otherwise the
            ' raw value is shown.
            If val < 0.0F Then val = 0.0F
            If (val > 1.0F) Then val = 1.0F
        End If

        With Me.DataGridView1
            ' Grid column 0 is skipped, so grid column c corresponds to table column c - 1.
            For row As Integer = 0 To .Rows.Count - 1
                For c As Integer = 1 To .Columns.Count - 1
                    ' For example, with re = 2, rs = 3, cs = 0 and ce = 1, grid cells in rows 2
                    ' and 3 and columns 1 and 2 turn LightSalmon. Other cells in those rows or
                    ' columns turn Pink.
                    If (row = re Or row = rs) And (c - 1 = cs Or c - 1 = ce) Then
                        'esatto
                        .Item(c, row).Style.BackColor = Color.LightSalmon
                    ElseIf (row = re Or row = rs Or c - 1 = cs Or c - 1 = ce) Then
                        'in ball park
                        .Item(c, row).Style.BackColor = Color.Pink
                    Else
                        ' Cells outside the lookup's rows and columns are white when the table
                        ' lists that row as valid for the column, and SlateGray otherwise.
                        If PhiTable.ValidColumns(c - 1).Contains(row) Then
                            .Item(c, row).Style.BackColor = Color.White
                        Else
                            .Item(c, row).Style.BackColor = Color.SlateGray
                        End If
                    End If

                Next
            Next
        End With

        ' The result is shown after any clamping, and the icon beside it is red when b is True and
        ' green otherwise.
        Me.ToolStripLabel6.Text = BaseLyr.UtilBase.FormatStd(val)

        If b Then
            Me.ToolStripLabel5.Image = My.Resources.sm_value_red
        Else
            Me.ToolStripLabel5.Image = My.Resources.sm_value_green
        End If
    End Sub

    Private Sub ToolStripButton2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButton2.Click
        ' Disposing closes the form; it must be recreated and prepared again before reuse.
        Me.Dispose()
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' The dialog opens only when a checker was supplied and the transversal case is active,
        ' and the Using block disposes it once it closes.
        If Not (Checker Is Nothing OrElse Not Transversal) Then
            Using frm As New frmOutOfPlaneStressCheckEccentricity
                frm.Prepare(Checker)
                frm.ShowDialog(Me)
            End Using
        End If
    End Sub

End Class
