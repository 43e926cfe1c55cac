Imports lang3dm

''' <summary>
''' The limit displacement criteria of one limit state definition: each criterion of
''' LimitStateDefinition.LDType that fixes the capacity of the limit state on the pushover curve,
''' whether it is in use and its argument (a percentage, a fixed displacement...). frmModelSettings
''' opens it on a row of the regulation's limit states, the pushover and event forms (009) on the
''' definition of a limit state. OK writes the ticked criteria and their arguments back; in read-only
''' mode nothing can be changed.
''' </summary>
Public Class frmLimitStateDisp
    Inherits ThemeManagementUI.FormBase

    Private LSD As LimitStateDefinition
    Private model As Model
    Private ReadOnlyMode As Boolean

    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents colCriterion As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colEnabled As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents colArgument As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Edits the criteria of lsd.
    ''' </summary>
    Public Overloads Sub Prepare(ByVal lsd_ As LimitStateDefinition, ByVal m As Model)
        LSD = lsd_
        model = m
        ReadOnlyMode = False
        FillGrid()
    End Sub

    ''' <summary>
    ''' Edits the criteria of the row-th limit state definition of reg, the regulation that the
    ''' settings form is editing.
    ''' </summary>
    Public Overloads Sub Prepare(ByVal parent As frmModelSettings, ByVal row As Integer, ByVal m As Model, ByVal regs As RegulationCollection, ByVal reg As Regulation, ByVal ReadOnlyMode_ As Boolean)
        LSD = reg.LimitStateDefinitions(row)
        model = m
        ReadOnlyMode = ReadOnlyMode_
        FillGrid()
    End Sub

    Private Sub FillGrid()
        Me.Text = Language.GetFromDictionary("frmLimitStateDisp", "this", "Text", "Controls") & " - " & LSD.Name
        DataGridView1.Rows.Clear()
        ' LDType.None (0) is no criterion and NCRITERIA only counts them, so rows run from 1.
        For a As Integer = 1 To LimitStateDefinition.LDType.NCRITERIA - 1
            Dim r As Integer = DataGridView1.Rows.Add([Enum].GetName(GetType(LimitStateDefinition.LDType), a), LSD.LimitDisplacementCriteria(a), LSD.LimitDisplacementArguments(a).ToString(Globalization.CultureInfo.InvariantCulture))
            DataGridView1.Rows(r).Tag = a
        Next
        DataGridView1.ReadOnly = ReadOnlyMode
        colCriterion.ReadOnly = True
        Button1.Enabled = Not ReadOnlyMode
    End Sub

    ''' <summary>
    ''' OK: the flags and arguments of every row go back to the definition. An argument that is not
    ''' a number keeps the value it had.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button1.Click
        DataGridView1.EndEdit()
        For Each r As System.Windows.Forms.DataGridViewRow In DataGridView1.Rows
            Dim a As Integer = CInt(r.Tag)
            LSD.LimitDisplacementCriteria(a) = CBool(r.Cells(colEnabled.Index).Value)
            Dim v As Single
            If Single.TryParse(CStr(r.Cells(colArgument.Index).Value), Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, v) Then
                LSD.LimitDisplacementArguments(a) = v
            End If
        Next
        DialogResult = System.Windows.Forms.DialogResult.OK
        Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button2.Click
        DialogResult = System.Windows.Forms.DialogResult.Cancel
        Close()
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.colCriterion = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colEnabled = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.colArgument = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colCriterion, Me.colEnabled, Me.colArgument})
        Me.DataGridView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.RowHeadersVisible = False
        Me.DataGridView1.TabIndex = 0
        '
        'colCriterion
        '
        Me.colCriterion.HeaderText = "Criterio"
        Me.colCriterion.Name = "colCriterion"
        Me.colCriterion.Width = 220
        '
        'colEnabled
        '
        Me.colEnabled.HeaderText = "In uso"
        Me.colEnabled.Name = "colEnabled"
        Me.colEnabled.Width = 60
        '
        'colArgument
        '
        Me.colArgument.HeaderText = "Argomento"
        Me.colArgument.Name = "colArgument"
        Me.colArgument.Width = 100
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Button2)
        Me.Panel1.Controls.Add(Me.Button1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(420, 40)
        Me.Panel1.TabIndex = 1
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(236, 8)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(85, 24)
        Me.Button1.TabIndex = 0
        Me.Button1.Text = "OK"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Button2.Location = New System.Drawing.Point(327, 8)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(85, 24)
        Me.Button2.TabIndex = 1
        Me.Button2.Text = "Annulla"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'frmLimitStateDisp
        '
        Me.AcceptButton = Me.Button1
        Me.CancelButton = Me.Button2
        Me.ClientSize = New System.Drawing.Size(420, 560)
        Me.Controls.Add(Me.DataGridView1)
        Me.Controls.Add(Me.Panel1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmLimitStateDisp"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Criteri di spostamento limite"
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
