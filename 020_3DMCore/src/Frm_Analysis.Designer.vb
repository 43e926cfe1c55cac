Partial Class Frm_Analysis
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Required method for Designer support - do not modify
    ''' the contents of this method with the code editor.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub InitializeComponent()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.LBox_AnalysisType = New System.Windows.Forms.ListBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.TxtBx_ID = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Button1 = New System.Windows.Forms.Button
        Me.Button2 = New System.Windows.Forms.Button
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.LBox_initialState = New System.Windows.Forms.ListBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.TxtBx_nsteps = New System.Windows.Forms.TextBox
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.LBox_AnalysisType)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 6)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(150, 346)
        Me.GroupBox2.TabIndex = 64
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Analysis Types"
        '
        'LBox_AnalysisType
        '
        Me.LBox_AnalysisType.FormattingEnabled = True
        Me.LBox_AnalysisType.Location = New System.Drawing.Point(9, 19)
        Me.LBox_AnalysisType.Name = "LBox_AnalysisType"
        Me.LBox_AnalysisType.Size = New System.Drawing.Size(135, 316)
        Me.LBox_AnalysisType.TabIndex = 61
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.TxtBx_ID)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Location = New System.Drawing.Point(179, 6)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(353, 55)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Reduction Name"
        '
        'TxtBx_ID
        '
        Me.TxtBx_ID.Location = New System.Drawing.Point(35, 18)
        Me.TxtBx_ID.Name = "TxtBx_ID"
        Me.TxtBx_ID.Size = New System.Drawing.Size(310, 20)
        Me.TxtBx_ID.TabIndex = 53
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(19, 21)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(16, 13)
        Me.Label1.TabIndex = 45
        Me.Label1.Text = "ID"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(440, 368)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(92, 23)
        Me.Button1.TabIndex = 2
        Me.Button1.Text = "Cancel"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(342, 367)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(92, 23)
        Me.Button2.TabIndex = 1
        Me.Button2.Text = "OK"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.LBox_initialState)
        Me.GroupBox4.Location = New System.Drawing.Point(179, 67)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(353, 187)
        Me.GroupBox4.TabIndex = 65
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Initial State"
        '
        'LBox_initialState
        '
        Me.LBox_initialState.FormattingEnabled = True
        Me.LBox_initialState.Location = New System.Drawing.Point(12, 19)
        Me.LBox_initialState.Name = "LBox_initialState"
        Me.LBox_initialState.Size = New System.Drawing.Size(335, 160)
        Me.LBox_initialState.TabIndex = 61
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(209, 266)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(114, 13)
        Me.Label13.TabIndex = 66
        Me.Label13.Text = "Number of Subcycles"
        '
        'TxtBx_nsteps
        '
        Me.TxtBx_nsteps.Location = New System.Drawing.Point(355, 263)
        Me.TxtBx_nsteps.Name = "TxtBx_nsteps"
        Me.TxtBx_nsteps.Size = New System.Drawing.Size(95, 20)
        Me.TxtBx_nsteps.TabIndex = 67
        '
        'Frm_Analysis
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(549, 405)
        Me.Controls.Add(Me.TxtBx_nsteps)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GroupBox2)
        Me.Name = "Frm_Analysis"
        Me.Text = "Frm_Analysis"
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Private WithEvents LBox_AnalysisType As System.Windows.Forms.ListBox
    Private WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Private WithEvents TxtBx_ID As System.Windows.Forms.TextBox
    Private WithEvents Label1 As System.Windows.Forms.Label
    Private WithEvents Button1 As System.Windows.Forms.Button
    Private WithEvents Button2 As System.Windows.Forms.Button
    Private WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Private WithEvents LBox_initialState As System.Windows.Forms.ListBox
    Private WithEvents Label13 As System.Windows.Forms.Label
    Private WithEvents TxtBx_nsteps As System.Windows.Forms.TextBox
End Class
