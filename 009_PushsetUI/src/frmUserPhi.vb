Imports _3DMCore
Imports lang3dm

''' <summary>
''' The user-defined shape of a push set: the UserPhi value of each of its model points, listed with
''' the point's height and mass. OK writes the edited values back; the pushover forms then assess
''' the set again with the user shape (PhiType 1).
''' </summary>
Public Class frmUserPhi
    Inherits ThemeManagementUI.FormBase

    Private PushSet As _3DMCore.PushSet

    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents colPoint As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colH As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colMass As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colPhi As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button

    Public Sub New()
        InitializeComponent()
    End Sub

    Public Sub Prepare(ByVal p As _3DMCore.PushSet)
        PushSet = p
        Me.Text = Language.GetFromDictionary("frmUserPhi", "this", "Text", "Controls") & " - " & p.Name
        DataGridView1.Rows.Clear()
        If p.ModelPoints Is Nothing Then Exit Sub
        For i As Integer = 0 To p.ModelPoints.Count - 1
            Dim mp As ModelPoint = p.ModelPoints.ModelPointCollection(i)
            DataGridView1.Rows.Add((i + 1).ToString, mp.H.ToString(Globalization.CultureInfo.InvariantCulture), CSng(mp.GetMass).ToString(Globalization.CultureInfo.InvariantCulture), mp.UserPhi.ToString(Globalization.CultureInfo.InvariantCulture))
        Next
    End Sub

    ''' <summary>
    ''' OK: every value that reads as a number becomes the UserPhi of its point; the others are kept.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button1.Click
        DataGridView1.EndEdit()
        If PushSet IsNot Nothing AndAlso PushSet.ModelPoints IsNot Nothing Then
            For i As Integer = 0 To Math.Min(DataGridView1.Rows.Count, PushSet.ModelPoints.Count) - 1
                Dim v As Single
                If Single.TryParse(CStr(DataGridView1.Rows(i).Cells(colPhi.Index).Value), Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, v) Then
                    PushSet.ModelPoints.ModelPointCollection(i).UserPhi = v
                End If
            Next
        End If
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
        Me.colPoint = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colH = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colMass = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colPhi = New System.Windows.Forms.DataGridViewTextBoxColumn()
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
        Me.DataGridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colPoint, Me.colH, Me.colMass, Me.colPhi})
        Me.DataGridView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.RowHeadersVisible = False
        Me.DataGridView1.TabIndex = 0
        '
        'colPoint
        '
        Me.colPoint.HeaderText = "N."
        Me.colPoint.Name = "colPoint"
        Me.colPoint.ReadOnly = True
        Me.colPoint.Width = 40
        '
        'colH
        '
        Me.colH.HeaderText = "Quota"
        Me.colH.Name = "colH"
        Me.colH.ReadOnly = True
        Me.colH.Width = 90
        '
        'colMass
        '
        Me.colMass.HeaderText = "Massa"
        Me.colMass.Name = "colMass"
        Me.colMass.ReadOnly = True
        Me.colMass.Width = 90
        '
        'colPhi
        '
        Me.colPhi.HeaderText = "Forma"
        Me.colPhi.Name = "colPhi"
        Me.colPhi.Width = 90
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Button2)
        Me.Panel1.Controls.Add(Me.Button1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(330, 40)
        Me.Panel1.TabIndex = 1
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(146, 8)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(85, 24)
        Me.Button1.TabIndex = 0
        Me.Button1.Text = "OK"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Button2.Location = New System.Drawing.Point(237, 8)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(85, 24)
        Me.Button2.TabIndex = 1
        Me.Button2.Text = "Annulla"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'frmUserPhi
        '
        Me.AcceptButton = Me.Button1
        Me.CancelButton = Me.Button2
        Me.ClientSize = New System.Drawing.Size(330, 360)
        Me.Controls.Add(Me.DataGridView1)
        Me.Controls.Add(Me.Panel1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmUserPhi"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Forma definita dall'utente"
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
