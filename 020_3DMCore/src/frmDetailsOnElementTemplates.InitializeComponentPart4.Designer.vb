Partial Class frmDetailsOnElementTemplates
    Inherits ThemeManagementUI.FormBase

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart4()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDetailsOnElementTemplates))
        Me.TableLayoutPanel17.Controls.Add(Me.Label184, 1, 0)
        Me.TableLayoutPanel17.Controls.Add(Me.Label185, 0, 0)
        Me.TableLayoutPanel17.Controls.Add(Me.UnitsControl99, 1, 1)
        Me.TableLayoutPanel17.Controls.Add(Me.UnitsControl100, 1, 5)
        Me.TableLayoutPanel17.Controls.Add(Me.UnitsControl101, 1, 2)
        Me.TableLayoutPanel17.Controls.Add(Me.UnitsControl102, 1, 3)
        Me.TableLayoutPanel17.Controls.Add(Me.RichLabel46, 0, 4)
        Me.TableLayoutPanel17.Controls.Add(Me.UnitsControl103, 1, 4)
        Me.TableLayoutPanel17.Controls.Add(Me.RichLabel47, 0, 3)
        Me.TableLayoutPanel17.Controls.Add(Me.RichLabel48, 0, 2)
        Me.TableLayoutPanel17.Controls.Add(Me.RichLabel49, 0, 1)
        Me.TableLayoutPanel17.Controls.Add(Me.RichLabel34, 0, 5)
        Me.TableLayoutPanel17.Name = "TableLayoutPanel17"
        '
        'Label184
        '
        resources.ApplyResources(Me.Label184, "Label184")
        Me.Label184.BackColor = System.Drawing.Color.LightSteelBlue
        Me.Label184.ForeColor = System.Drawing.Color.Black
        Me.Label184.Name = "Label184"
        '
        'Label185
        '
        resources.ApplyResources(Me.Label185, "Label185")
        Me.Label185.BackColor = System.Drawing.Color.LightSteelBlue
        Me.Label185.ForeColor = System.Drawing.Color.Black
        Me.Label185.Name = "Label185"
        '
        'UnitsControl99
        '
        resources.ApplyResources(Me.UnitsControl99, "UnitsControl99")
        Me.UnitsControl99.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl99.Name = "UnitsControl99"
        '
        'UnitsControl100
        '
        resources.ApplyResources(Me.UnitsControl100, "UnitsControl100")
        Me.UnitsControl100.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl100.Name = "UnitsControl100"
        '
        'UnitsControl101
        '
        resources.ApplyResources(Me.UnitsControl101, "UnitsControl101")
        Me.UnitsControl101.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl101.Name = "UnitsControl101"
        '
        'UnitsControl102
        '
        resources.ApplyResources(Me.UnitsControl102, "UnitsControl102")
        Me.UnitsControl102.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl102.Name = "UnitsControl102"
        '
        'RichLabel46
        '
        resources.ApplyResources(Me.RichLabel46, "RichLabel46")
        Me.RichLabel46.BackColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer))
        Me.RichLabel46.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.RichLabel46.Name = "RichLabel46"
        Me.RichLabel46.RichText = "i_t"
        '
        'UnitsControl103
        '
        resources.ApplyResources(Me.UnitsControl103, "UnitsControl103")
        Me.UnitsControl103.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl103.Name = "UnitsControl103"
        '
        'RichLabel47
        '
        resources.ApplyResources(Me.RichLabel47, "RichLabel47")
        Me.RichLabel47.BackColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer))
        Me.RichLabel47.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.RichLabel47.Name = "RichLabel47"
        Me.RichLabel47.RichText = "h_t"
        '
        'RichLabel48
        '
        resources.ApplyResources(Me.RichLabel48, "RichLabel48")
        Me.RichLabel48.BackColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer))
        Me.RichLabel48.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.RichLabel48.Name = "RichLabel48"
        Me.RichLabel48.RichText = "l_t"
        '
        'RichLabel49
        '
        resources.ApplyResources(Me.RichLabel49, "RichLabel49")
        Me.RichLabel49.BackColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer))
        Me.RichLabel49.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.RichLabel49.Name = "RichLabel49"
        Me.RichLabel49.RichText = "h_c"
        '
        'RichLabel34
        '
        resources.ApplyResources(Me.RichLabel34, "RichLabel34")
        Me.RichLabel34.BackColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer))
        Me.RichLabel34.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.RichLabel34.Name = "RichLabel34"
        Me.RichLabel34.RichText = "s_t"
        '
        'Label186
        '
        resources.ApplyResources(Me.Label186, "Label186")
        Me.Label186.Name = "Label186"
        '
        'CFormatInput22
        '
        resources.ApplyResources(Me.CFormatInput22, "CFormatInput22")
        Me.CFormatInput22.BackColor = System.Drawing.Color.Transparent
        Me.CFormatInput22.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.CFormatInput22.Name = "CFormatInput22"
        '
        'TabPage35
        '
        Me.TabPage35.BackColor = System.Drawing.Color.White
        Me.TabPage35.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TabPage35.Controls.Add(Me.CFormatInput26)
        Me.TabPage35.Controls.Add(Me.Label194)
        Me.TabPage35.Controls.Add(Me.PictureBox11)
        Me.TabPage35.Controls.Add(Me.TableLayoutPanel18)
        Me.TabPage35.Controls.Add(Me.Label189)
        Me.TabPage35.Controls.Add(Me.CFormatInput23)
        resources.ApplyResources(Me.TabPage35, "TabPage35")
        Me.TabPage35.Name = "TabPage35"
        '
        'CFormatInput26
        '
        resources.ApplyResources(Me.CFormatInput26, "CFormatInput26")
        Me.CFormatInput26.BackColor = System.Drawing.Color.Transparent
        Me.CFormatInput26.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.CFormatInput26.Name = "CFormatInput26"
        '
        'Label194
        '
        resources.ApplyResources(Me.Label194, "Label194")
        Me.Label194.Name = "Label194"
        '
        'PictureBox11
        '
        Me.PictureBox11.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.PictureBox11, "PictureBox11")
        Me.PictureBox11.Name = "PictureBox11"
        Me.PictureBox11.TabStop = False
        '
        'TableLayoutPanel18
        '
        resources.ApplyResources(Me.TableLayoutPanel18, "TableLayoutPanel18")
        Me.TableLayoutPanel18.Controls.Add(Me.Label187, 1, 0)
        Me.TableLayoutPanel18.Controls.Add(Me.Label188, 0, 0)
        Me.TableLayoutPanel18.Controls.Add(Me.UnitsControl105, 1, 1)
        Me.TableLayoutPanel18.Controls.Add(Me.RichLabel55, 0, 1)
        Me.TableLayoutPanel18.Controls.Add(Me.UnitsControl109, 1, 2)
        Me.TableLayoutPanel18.Controls.Add(Me.UnitsControl106, 1, 3)
        Me.TableLayoutPanel18.Controls.Add(Me.RichLabel52, 0, 2)
        Me.TableLayoutPanel18.Controls.Add(Me.Label34, 0, 3)
        Me.TableLayoutPanel18.Name = "TableLayoutPanel18"
        '
        'Label187
        '
        resources.ApplyResources(Me.Label187, "Label187")
        Me.Label187.BackColor = System.Drawing.Color.LightSteelBlue
        Me.Label187.ForeColor = System.Drawing.Color.Black
        Me.Label187.Name = "Label187"
        '
        'Label188
        '
        resources.ApplyResources(Me.Label188, "Label188")
        Me.Label188.BackColor = System.Drawing.Color.LightSteelBlue
        Me.Label188.ForeColor = System.Drawing.Color.Black
        Me.Label188.Name = "Label188"
        '
        'UnitsControl105
        '
        resources.ApplyResources(Me.UnitsControl105, "UnitsControl105")
        Me.UnitsControl105.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl105.Name = "UnitsControl105"
        '
        'RichLabel55
        '
        resources.ApplyResources(Me.RichLabel55, "RichLabel55")
        Me.RichLabel55.BackColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer))
        Me.RichLabel55.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.RichLabel55.Name = "RichLabel55"
        Me.RichLabel55.RichText = "h_c"
        '
        'UnitsControl109
        '
        resources.ApplyResources(Me.UnitsControl109, "UnitsControl109")
        Me.UnitsControl109.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl109.Name = "UnitsControl109"
        '
        'UnitsControl106
        '
        resources.ApplyResources(Me.UnitsControl106, "UnitsControl106")
        Me.UnitsControl106.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl106.Name = "UnitsControl106"
        '
        'RichLabel52
        '
        resources.ApplyResources(Me.RichLabel52, "RichLabel52")
        Me.RichLabel52.BackColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer))
        Me.RichLabel52.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.RichLabel52.Name = "RichLabel52"
        Me.RichLabel52.RichText = "i_t"
        '
        'Label34
        '
        resources.ApplyResources(Me.Label34, "Label34")
        Me.Label34.Name = "Label34"
        '
        'Label189
        '
        resources.ApplyResources(Me.Label189, "Label189")
        Me.Label189.Name = "Label189"
        '
        'CFormatInput23
        '
        resources.ApplyResources(Me.CFormatInput23, "CFormatInput23")
        Me.CFormatInput23.BackColor = System.Drawing.Color.Transparent
        Me.CFormatInput23.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.CFormatInput23.Name = "CFormatInput23"
        '
        'TabPage36
        '
        Me.TabPage36.BackColor = System.Drawing.Color.White
        Me.TabPage36.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TabPage36.Controls.Add(Me.CFormatInput24)
        Me.TabPage36.Controls.Add(Me.Label192)
        Me.TabPage36.Controls.Add(Me.Label195)
        Me.TabPage36.Controls.Add(Me.PictureBox12)
        Me.TabPage36.Controls.Add(Me.TableLayoutPanel19)
        Me.TabPage36.Controls.Add(Me.CFormatInput27)
        resources.ApplyResources(Me.TabPage36, "TabPage36")
        Me.TabPage36.Name = "TabPage36"
        '
        'CFormatInput24
        '
        resources.ApplyResources(Me.CFormatInput24, "CFormatInput24")
        Me.CFormatInput24.BackColor = System.Drawing.Color.Transparent
        Me.CFormatInput24.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.CFormatInput24.Name = "CFormatInput24"
        '
        'Label192
        '
        resources.ApplyResources(Me.Label192, "Label192")
        Me.Label192.Name = "Label192"
        '
        'Label195
        '
        resources.ApplyResources(Me.Label195, "Label195")
        Me.Label195.Name = "Label195"
        '
        'PictureBox12
        '
        Me.PictureBox12.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.PictureBox12, "PictureBox12")
        Me.PictureBox12.Name = "PictureBox12"
        Me.PictureBox12.TabStop = False
        '
        'TableLayoutPanel19
        '
        resources.ApplyResources(Me.TableLayoutPanel19, "TableLayoutPanel19")
        Me.TableLayoutPanel19.Controls.Add(Me.Label190, 1, 0)
        Me.TableLayoutPanel19.Controls.Add(Me.Label191, 0, 0)
        Me.TableLayoutPanel19.Controls.Add(Me.UnitsControl111, 1, 1)
        Me.TableLayoutPanel19.Controls.Add(Me.RichLabel36, 0, 1)
        Me.TableLayoutPanel19.Controls.Add(Me.RichLabel37, 0, 5)
        Me.TableLayoutPanel19.Controls.Add(Me.UnitsControl113, 1, 5)
        Me.TableLayoutPanel19.Controls.Add(Me.RichLabel58, 0, 2)
        Me.TableLayoutPanel19.Controls.Add(Me.UnitsControl115, 1, 2)
        Me.TableLayoutPanel19.Controls.Add(Me.Label35, 0, 3)
        Me.TableLayoutPanel19.Controls.Add(Me.UnitsControl87, 1, 3)
        Me.TableLayoutPanel19.Name = "TableLayoutPanel19"
        '
        'Label190
        '
        resources.ApplyResources(Me.Label190, "Label190")
        Me.Label190.BackColor = System.Drawing.Color.LightSteelBlue
        Me.Label190.ForeColor = System.Drawing.Color.Black
        Me.Label190.Name = "Label190"
        '
        'Label191
        '
        resources.ApplyResources(Me.Label191, "Label191")
        Me.Label191.BackColor = System.Drawing.Color.LightSteelBlue
        Me.Label191.ForeColor = System.Drawing.Color.Black
        Me.Label191.Name = "Label191"
        '
        'UnitsControl111
        '
        resources.ApplyResources(Me.UnitsControl111, "UnitsControl111")
        Me.UnitsControl111.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl111.Name = "UnitsControl111"
        '
        'RichLabel36
        '
        resources.ApplyResources(Me.RichLabel36, "RichLabel36")
        Me.RichLabel36.BackColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer))
        Me.RichLabel36.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.RichLabel36.Name = "RichLabel36"
        Me.RichLabel36.RichText = "s_c"
        '
        'RichLabel37
        '
        resources.ApplyResources(Me.RichLabel37, "RichLabel37")
        Me.RichLabel37.BackColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer))
        Me.RichLabel37.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.RichLabel37.Name = "RichLabel37"
        Me.RichLabel37.RichText = "s_v"
        '
        'UnitsControl113
        '
        resources.ApplyResources(Me.UnitsControl113, "UnitsControl113")
        Me.UnitsControl113.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl113.Name = "UnitsControl113"
        '
        'RichLabel58
        '
        resources.ApplyResources(Me.RichLabel58, "RichLabel58")
        Me.RichLabel58.BackColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer))
        Me.RichLabel58.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.RichLabel58.Name = "RichLabel58"
        Me.RichLabel58.RichText = "i_t"
        '
        'UnitsControl115
        '
        resources.ApplyResources(Me.UnitsControl115, "UnitsControl115")
        Me.UnitsControl115.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl115.Name = "UnitsControl115"
        '
        'Label35
        '
        resources.ApplyResources(Me.Label35, "Label35")
        Me.Label35.Name = "Label35"
        '
        'UnitsControl87
        '
        resources.ApplyResources(Me.UnitsControl87, "UnitsControl87")
        Me.UnitsControl87.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl87.Name = "UnitsControl87"
        '
        'CFormatInput27
        '
        resources.ApplyResources(Me.CFormatInput27, "CFormatInput27")
        Me.CFormatInput27.BackColor = System.Drawing.Color.Transparent
        Me.CFormatInput27.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.CFormatInput27.Name = "CFormatInput27"
        '
        'TabPage37
        '
        Me.TabPage37.BackColor = System.Drawing.Color.White
        Me.TabPage37.Controls.Add(Me.Label196)
        resources.ApplyResources(Me.TabPage37, "TabPage37")
        Me.TabPage37.Name = "TabPage37"
        '
        'Label196
        '
        Me.Label196.BackColor = System.Drawing.Color.White
        Me.Label196.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.Label196, "Label196")
        Me.Label196.ForeColor = System.Drawing.SystemColors.Highlight
        Me.Label196.Name = "Label196"
        '
        'TableLayoutPanel20
        '
        resources.ApplyResources(Me.TableLayoutPanel20, "TableLayoutPanel20")
        Me.TableLayoutPanel20.Controls.Add(Me.Label197, 1, 0)
        Me.TableLayoutPanel20.Controls.Add(Me.Label198, 0, 0)
        Me.TableLayoutPanel20.Controls.Add(Me.Label199, 2, 0)
        Me.TableLayoutPanel20.Controls.Add(Me.UnitsControl75, 3, 2)
        Me.TableLayoutPanel20.Controls.Add(Me.UnitsControl67, 3, 3)
        Me.TableLayoutPanel20.Controls.Add(Me.UnitsControl74, 1, 1)
        Me.TableLayoutPanel20.Controls.Add(Me.UnitsControl78, 3, 1)
        Me.TableLayoutPanel20.Controls.Add(Me.UnitsControl77, 1, 3)
        Me.TableLayoutPanel20.Controls.Add(Me.RichLabel25, 2, 3)
        Me.TableLayoutPanel20.Controls.Add(Me.Label200, 3, 0)
        Me.TableLayoutPanel20.Controls.Add(Me.UnitsControl76, 1, 2)
        Me.TableLayoutPanel20.Controls.Add(Me.RichLabel31, 0, 1)
        Me.TableLayoutPanel20.Controls.Add(Me.RichLabel30, 0, 2)
        Me.TableLayoutPanel20.Controls.Add(Me.RichLabel29, 0, 3)
        Me.TableLayoutPanel20.Controls.Add(Me.RichLabel28, 2, 1)
        Me.TableLayoutPanel20.Controls.Add(Me.RichLabel32, 2, 2)
        Me.TableLayoutPanel20.Name = "TableLayoutPanel20"
        '
        'Label197
        '
        resources.ApplyResources(Me.Label197, "Label197")
        Me.Label197.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label197.ForeColor = System.Drawing.Color.Black
        Me.Label197.Name = "Label197"
        '
        'Label198
        '
        resources.ApplyResources(Me.Label198, "Label198")
        Me.Label198.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label198.ForeColor = System.Drawing.Color.Black
        Me.Label198.Name = "Label198"
        '
        'Label199
        '
        resources.ApplyResources(Me.Label199, "Label199")
        Me.Label199.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label199.ForeColor = System.Drawing.Color.Black
        Me.Label199.Name = "Label199"
        '
        'UnitsControl75
        '
        resources.ApplyResources(Me.UnitsControl75, "UnitsControl75")
        Me.UnitsControl75.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl75.Name = "UnitsControl75"
        '
        'UnitsControl67
        '
        resources.ApplyResources(Me.UnitsControl67, "UnitsControl67")
        Me.UnitsControl67.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl67.Name = "UnitsControl67"
        '
        'UnitsControl74
        '
        resources.ApplyResources(Me.UnitsControl74, "UnitsControl74")
        Me.UnitsControl74.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl74.Name = "UnitsControl74"
        '
        'UnitsControl78
        '
        resources.ApplyResources(Me.UnitsControl78, "UnitsControl78")
        Me.UnitsControl78.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl78.Name = "UnitsControl78"
        '
        'UnitsControl77
        '
        resources.ApplyResources(Me.UnitsControl77, "UnitsControl77")
        Me.UnitsControl77.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl77.Name = "UnitsControl77"
        '
        'RichLabel25
        '
        resources.ApplyResources(Me.RichLabel25, "RichLabel25")
        Me.RichLabel25.BackColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer))
        Me.RichLabel25.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.RichLabel25.Name = "RichLabel25"
        Me.RichLabel25.RichText = "w"
        '
        'Label200
        '
        resources.ApplyResources(Me.Label200, "Label200")
        Me.Label200.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label200.ForeColor = System.Drawing.Color.Black
        Me.Label200.Name = "Label200"
        '
        'UnitsControl76
        '
        resources.ApplyResources(Me.UnitsControl76, "UnitsControl76")
        Me.UnitsControl76.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl76.Name = "UnitsControl76"
        '
        'RichLabel31
        '
        resources.ApplyResources(Me.RichLabel31, "RichLabel31")
        Me.RichLabel31.BackColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer))
        Me.RichLabel31.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.RichLabel31.Name = "RichLabel31"
        Me.RichLabel31.RichText = "E_x"
        '
        'RichLabel30
        '
        resources.ApplyResources(Me.RichLabel30, "RichLabel30")
        Me.RichLabel30.BackColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer))
        Me.RichLabel30.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.RichLabel30.Name = "RichLabel30"
        Me.RichLabel30.RichText = "E_y"
        '
        'RichLabel29
        '
        resources.ApplyResources(Me.RichLabel29, "RichLabel29")
        Me.RichLabel29.BackColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer))
        Me.RichLabel29.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.RichLabel29.Name = "RichLabel29"
        Me.RichLabel29.RichText = "G"
        '
        'RichLabel28
        '
        resources.ApplyResources(Me.RichLabel28, "RichLabel28")
        Me.RichLabel28.BackColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer))
        Me.RichLabel28.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.RichLabel28.Name = "RichLabel28"
        Me.RichLabel28.RichText = "@n"
        '
        'RichLabel32
        '
        resources.ApplyResources(Me.RichLabel32, "RichLabel32")
        Me.RichLabel32.BackColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer))
        Me.RichLabel32.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.RichLabel32.Name = "RichLabel32"
        Me.RichLabel32.RichText = "s_eq"
        '
        'Label31
        '
        resources.ApplyResources(Me.Label31, "Label31")
        Me.Label31.Name = "Label31"
        '
        'Label85
        '
        resources.ApplyResources(Me.Label85, "Label85")
        Me.Label85.Name = "Label85"
        '
        'SimpleUnitsControl5
        '
        Me.SimpleUnitsControl5.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.SimpleUnitsControl5, "SimpleUnitsControl5")
        Me.SimpleUnitsControl5.Name = "SimpleUnitsControl5"
        '
        'ToolStrip22
        '
        Me.ToolStrip22.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip22.ImageScalingSize = New System.Drawing.Size(17, 17)
        Me.ToolStrip22.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel26, Me.ToolStripDropDownButton13, Me.ToolStripSeparator13, Me.ToolStripButton10, Me.ToolStripDropDownButton14})
        resources.ApplyResources(Me.ToolStrip22, "ToolStrip22")
        Me.ToolStrip22.Name = "ToolStrip22"
        '
        'ToolStripLabel26
        '
        Me.ToolStripLabel26.Name = "ToolStripLabel26"
        resources.ApplyResources(Me.ToolStripLabel26, "ToolStripLabel26")
        '
        'ToolStripDropDownButton13
        '
        resources.ApplyResources(Me.ToolStripDropDownButton13, "ToolStripDropDownButton13")
        Me.ToolStripDropDownButton13.Name = "ToolStripDropDownButton13"
        '
        'ToolStripSeparator13
        '
        Me.ToolStripSeparator13.Name = "ToolStripSeparator13"
        resources.ApplyResources(Me.ToolStripSeparator13, "ToolStripSeparator13")
        '
        'ToolStripButton10
        '
        resources.ApplyResources(Me.ToolStripButton10, "ToolStripButton10")
        Me.ToolStripButton10.Name = "ToolStripButton10"
        '
        'ToolStripDropDownButton14
        '
        Me.ToolStripDropDownButton14.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        resources.ApplyResources(Me.ToolStripDropDownButton14, "ToolStripDropDownButton14")
        Me.ToolStripDropDownButton14.Name = "ToolStripDropDownButton14"
        '
        'Label131
        '
        resources.ApplyResources(Me.Label131, "Label131")
        Me.Label131.Name = "Label131"
        '
        'TabPage22
        '
        Me.TabPage22.BackColor = System.Drawing.Color.White
        Me.TabPage22.Controls.Add(Me.Label6)
        resources.ApplyResources(Me.TabPage22, "TabPage22")
        Me.TabPage22.Name = "TabPage22"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'TabPage5
        '
        Me.TabPage5.BackColor = System.Drawing.Color.White
        Me.TabPage5.Controls.Add(Me.Label3)
        resources.ApplyResources(Me.TabPage5, "TabPage5")
        Me.TabPage5.Name = "TabPage5"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.Color.White
        Me.TabPage1.Controls.Add(Me.Label134)
        Me.TabPage1.Controls.Add(Me.Panel1)
        resources.ApplyResources(Me.TabPage1, "TabPage1")
        Me.TabPage1.Name = "TabPage1"
        '
        'Label134
        '
        resources.ApplyResources(Me.Label134, "Label134")
        Me.Label134.Name = "Label134"
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.SystemColors.Control
        Me.Panel1.Controls.Add(Me.GroupBox15)
        Me.Panel1.Controls.Add(Me.GroupBox11)
        Me.Panel1.Controls.Add(Me.GroupBox10)
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Name = "Panel1"
        '
        'GroupBox15
        '
        Me.GroupBox15.Controls.Add(Me.NumericUpDown1)
        Me.GroupBox15.Controls.Add(Me.Label88)
        resources.ApplyResources(Me.GroupBox15, "GroupBox15")
        Me.GroupBox15.Name = "GroupBox15"
        Me.GroupBox15.TabStop = False
        '
        'NumericUpDown1
        '
        resources.ApplyResources(Me.NumericUpDown1, "NumericUpDown1")
        Me.NumericUpDown1.Maximum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.NumericUpDown1.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumericUpDown1.Name = "NumericUpDown1"
        Me.NumericUpDown1.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label88
        '
        resources.ApplyResources(Me.Label88, "Label88")
        Me.Label88.Name = "Label88"
        '
        'GroupBox11
        '
        Me.GroupBox11.Controls.Add(Me.SplitContainer10)
        resources.ApplyResources(Me.GroupBox11, "GroupBox11")
        Me.GroupBox11.Name = "GroupBox11"
        Me.GroupBox11.TabStop = False
        '
        'SplitContainer10
        '
        resources.ApplyResources(Me.SplitContainer10, "SplitContainer10")
        Me.SplitContainer10.Name = "SplitContainer10"
        '
        'SplitContainer10.Panel1
        '
        Me.SplitContainer10.Panel1.Controls.Add(Me.UnitsControlThickness)
        Me.SplitContainer10.Panel1.Controls.Add(Me.Label124)
        '
        'SplitContainer10.Panel2
        '
        Me.SplitContainer10.Panel2.Controls.Add(Me.ComboBox5)
        '
        'UnitsControlThickness
        '
        resources.ApplyResources(Me.UnitsControlThickness, "UnitsControlThickness")
        Me.UnitsControlThickness.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControlThickness.Name = "UnitsControlThickness"
        '
        'Label124
        '
        resources.ApplyResources(Me.Label124, "Label124")
        Me.Label124.Name = "Label124"
        '
        'ComboBox5
        '
        Me.ComboBox5.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox5.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBox5, "ComboBox5")
        Me.ComboBox5.Name = "ComboBox5"
        '
        'GroupBox10
        '
        Me.GroupBox10.Controls.Add(Me.CPictureChoice2)
        Me.GroupBox10.Controls.Add(Me.CFormatInput11)
        Me.GroupBox10.Controls.Add(Me.Label92)
        Me.GroupBox10.Controls.Add(Me.Label19)
        Me.GroupBox10.Controls.Add(Me.Label2)
        resources.ApplyResources(Me.GroupBox10, "GroupBox10")
        Me.GroupBox10.Name = "GroupBox10"
        Me.GroupBox10.TabStop = False
        '
        'CPictureChoice2
        '
        Me.CPictureChoice2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.CPictureChoice2, "CPictureChoice2")
        Me.CPictureChoice2.Name = "CPictureChoice2"
        '
        'CFormatInput11
        '
        resources.ApplyResources(Me.CFormatInput11, "CFormatInput11")
        Me.CFormatInput11.BackColor = System.Drawing.Color.Transparent
        Me.CFormatInput11.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.CFormatInput11.Name = "CFormatInput11"
        '
        'Label92
        '
        resources.ApplyResources(Me.Label92, "Label92")
        Me.Label92.Name = "Label92"
        '
        'Label19
        '
        Me.Label19.BackColor = System.Drawing.SystemColors.ControlLight
        Me.Label19.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.Label19, "Label19")
        Me.Label19.Name = "Label19"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.Color.White
        Me.TabPage2.Controls.Add(Me.Panel2)
        resources.ApplyResources(Me.TabPage2, "TabPage2")
        Me.TabPage2.Name = "TabPage2"
        '
        'Panel2
        '
        resources.ApplyResources(Me.Panel2, "Panel2")
        Me.Panel2.BackColor = System.Drawing.SystemColors.Control
        Me.Panel2.Controls.Add(Me.GroupBox14)
        Me.Panel2.Controls.Add(Me.TabControl2)
        Me.Panel2.Controls.Add(Me.GroupBox6)
        Me.Panel2.Controls.Add(Me.GroupBox8)
        Me.Panel2.Name = "Panel2"
        '
        'GroupBox14
        '
        Me.GroupBox14.Controls.Add(Me.PictureBox5)
        Me.GroupBox14.Controls.Add(Me.CheckBox1)
        Me.GroupBox14.Controls.Add(Me.RadioButton16)
        Me.GroupBox14.Controls.Add(Me.RadioButton17)
        Me.GroupBox14.Controls.Add(Me.RadioButton18)
        resources.ApplyResources(Me.GroupBox14, "GroupBox14")
        Me.GroupBox14.Name = "GroupBox14"
        Me.GroupBox14.TabStop = False
        '
        'PictureBox5
        '
        resources.ApplyResources(Me.PictureBox5, "PictureBox5")
        Me.PictureBox5.Name = "PictureBox5"
        Me.PictureBox5.TabStop = False
        '
        'CheckBox1
        '
        resources.ApplyResources(Me.CheckBox1, "CheckBox1")
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'RadioButton16
        '
        resources.ApplyResources(Me.RadioButton16, "RadioButton16")
        Me.RadioButton16.Name = "RadioButton16"
        Me.RadioButton16.TabStop = True
        Me.RadioButton16.UseVisualStyleBackColor = True
        '
        'RadioButton17
        '
        resources.ApplyResources(Me.RadioButton17, "RadioButton17")
        Me.RadioButton17.Name = "RadioButton17"
        Me.RadioButton17.TabStop = True
        Me.RadioButton17.UseVisualStyleBackColor = True
        '
        'RadioButton18
        '
        resources.ApplyResources(Me.RadioButton18, "RadioButton18")
        Me.RadioButton18.Name = "RadioButton18"
        Me.RadioButton18.TabStop = True
        Me.RadioButton18.UseVisualStyleBackColor = True
        '
        'TabControl2
        '
        Me.TabControl2.Controls.Add(Me.TabPage6)
        Me.TabControl2.Controls.Add(Me.TabPage7)
        Me.TabControl2.ForegroundColor = System.Drawing.Color.Black
        resources.ApplyResources(Me.TabControl2, "TabControl2")
        Me.TabControl2.Name = "TabControl2"
        Me.TabControl2.SelectedForegroundColor = System.Drawing.Color.Black
        Me.TabControl2.SelectedIndex = 0
        Me.TabControl2.SizeMode = System.Windows.Forms.TabSizeMode.Fixed
        '
        'TabPage6
        '
        Me.TabPage6.BackColor = System.Drawing.Color.White
        Me.TabPage6.Controls.Add(Me.Button4)
        Me.TabPage6.Controls.Add(Me.RichTextBox1)
        Me.TabPage6.Controls.Add(Me.PictureBox4)
        Me.TabPage6.Controls.Add(Me.Label4)
        Me.TabPage6.Controls.Add(Me.TextBox14)
        Me.TabPage6.Controls.Add(Me.Button64)
        Me.TabPage6.Controls.Add(Me.Label140)
        Me.TabPage6.Controls.Add(Me.Label142)
        Me.TabPage6.Controls.Add(Me.Label143)
        Me.TabPage6.Controls.Add(Me.CFormatInput5)
        Me.TabPage6.Controls.Add(Me.TextBox16)
        Me.TabPage6.Controls.Add(Me.Label141)
        Me.TabPage6.Controls.Add(Me.TextBox13)
        resources.ApplyResources(Me.TabPage6, "TabPage6")
        Me.TabPage6.Name = "TabPage6"
        '
        'Button4
        '
        resources.ApplyResources(Me.Button4, "Button4")
        Me.Button4.Name = "Button4"
        Me.Button4.UseVisualStyleBackColor = True
        '
        'RichTextBox1
        '
        Me.RichTextBox1.BorderStyle = System.Windows.Forms.BorderStyle.None
        resources.ApplyResources(Me.RichTextBox1, "RichTextBox1")
        Me.RichTextBox1.Name = "RichTextBox1"
        Me.RichTextBox1.ReadOnly = True
        '
        'PictureBox4
        '
        Me.PictureBox4.BackColor = System.Drawing.Color.White
        Me.PictureBox4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.PictureBox4, "PictureBox4")
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.TabStop = False
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'TextBox14
        '
        Me.TextBox14.BorderStyle = System.Windows.Forms.BorderStyle.None
        resources.ApplyResources(Me.TextBox14, "TextBox14")
        Me.TextBox14.Name = "TextBox14"
        Me.TextBox14.ReadOnly = True
        '
        'Button64
        '
        resources.ApplyResources(Me.Button64, "Button64")
        Me.Button64.Name = "Button64"
        Me.Button64.UseVisualStyleBackColor = True
        '
        'Label140
        '
        resources.ApplyResources(Me.Label140, "Label140")
        Me.Label140.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Label140.Name = "Label140"
        '
        'Label142
        '
        resources.ApplyResources(Me.Label142, "Label142")
        Me.Label142.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Label142.Name = "Label142"
        '
        'Label143
        '
        resources.ApplyResources(Me.Label143, "Label143")
        Me.Label143.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Label143.Name = "Label143"
        '
        'CFormatInput5
        '
        resources.ApplyResources(Me.CFormatInput5, "CFormatInput5")
        Me.CFormatInput5.BackColor = System.Drawing.Color.Transparent
        Me.CFormatInput5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.CFormatInput5.Name = "CFormatInput5"
        '
        'TextBox16
        '
        Me.TextBox16.BorderStyle = System.Windows.Forms.BorderStyle.None
        resources.ApplyResources(Me.TextBox16, "TextBox16")
        Me.TextBox16.Name = "TextBox16"
        Me.TextBox16.ReadOnly = True
        '
        'Label141
        '
        resources.ApplyResources(Me.Label141, "Label141")
        Me.Label141.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Label141.Name = "Label141"
        '
        'TextBox13
        '
        Me.TextBox13.BorderStyle = System.Windows.Forms.BorderStyle.None
        resources.ApplyResources(Me.TextBox13, "TextBox13")
        Me.TextBox13.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.TextBox13.Name = "TextBox13"
        Me.TextBox13.ReadOnly = True
        '
        'TabPage7
        '
        Me.TabPage7.BackColor = System.Drawing.Color.White
        Me.TabPage7.Controls.Add(Me.SplitContainer2)
        resources.ApplyResources(Me.TabPage7, "TabPage7")
        Me.TabPage7.Name = "TabPage7"
        '
        'SplitContainer2
        '
        resources.ApplyResources(Me.SplitContainer2, "SplitContainer2")
        Me.SplitContainer2.Name = "SplitContainer2"
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.BackColor = System.Drawing.SystemColors.Control
        Me.SplitContainer2.Panel1.Controls.Add(Me.LinkLabel2)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.BackColor = System.Drawing.SystemColors.Control
        Me.SplitContainer2.Panel2.Controls.Add(Me.GroupBox7)
        Me.SplitContainer2.Panel2.Controls.Add(Me.LinkLabel3)
        Me.SplitContainer2.Panel2.Controls.Add(Me.Button1)
        Me.SplitContainer2.Panel2.Controls.Add(Me.PictureBox1)
        Me.SplitContainer2.Panel2.Controls.Add(Me.Button5)
        Me.SplitContainer2.Panel2.Controls.Add(Me.TextBox10)
        Me.SplitContainer2.Panel2.Controls.Add(Me.RichTextBox2)
        Me.SplitContainer2.Panel2.Controls.Add(Me.Label65)
        Me.SplitContainer2.Panel2.Controls.Add(Me.TextBox8)
        Me.SplitContainer2.Panel2.Controls.Add(Me.Label61)
        Me.SplitContainer2.Panel2.Controls.Add(Me.CFormatInput1)
        Me.SplitContainer2.Panel2.Controls.Add(Me.TextBox7)
        Me.SplitContainer2.Panel2.Controls.Add(Me.Label64)
        Me.SplitContainer2.Panel2.Controls.Add(Me.Label62)
        Me.SplitContainer2.Panel2.Controls.Add(Me.Label63)
        '
        'LinkLabel2
        '
        resources.ApplyResources(Me.LinkLabel2, "LinkLabel2")
        Me.LinkLabel2.Name = "LinkLabel2"
        Me.LinkLabel2.TabStop = True
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.UnitsControl14)
        Me.GroupBox7.Controls.Add(Me.UnitsControl15)
        Me.GroupBox7.Controls.Add(Me.RadioButton11)
        Me.GroupBox7.Controls.Add(Me.RadioButton12)
        resources.ApplyResources(Me.GroupBox7, "GroupBox7")
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.TabStop = False
        '
        'UnitsControl14
        '
        resources.ApplyResources(Me.UnitsControl14, "UnitsControl14")
        Me.UnitsControl14.BackColor = System.Drawing.Color.Transparent
        Me.UnitsControl14.Name = "UnitsControl14"
        '
        'UnitsControl15
        '
        resources.ApplyResources(Me.UnitsControl15, "UnitsControl15")
        Me.UnitsControl15.BackColor = System.Drawing.Color.Transparent
        Me.UnitsControl15.Name = "UnitsControl15"
        '
        'RadioButton11
        '
        resources.ApplyResources(Me.RadioButton11, "RadioButton11")
        Me.RadioButton11.Name = "RadioButton11"
        Me.RadioButton11.TabStop = True
        Me.RadioButton11.UseVisualStyleBackColor = True
        '
        'RadioButton12
        '
        resources.ApplyResources(Me.RadioButton12, "RadioButton12")
        Me.RadioButton12.Name = "RadioButton12"
        Me.RadioButton12.TabStop = True
        Me.RadioButton12.UseVisualStyleBackColor = True
        '
        'LinkLabel3
        '
        resources.ApplyResources(Me.LinkLabel3, "LinkLabel3")
        Me.LinkLabel3.Name = "LinkLabel3"
        Me.LinkLabel3.TabStop = True
        '
        'Button1
        '
        resources.ApplyResources(Me.Button1, "Button1")
        Me.Button1.Name = "Button1"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.White
        Me.PictureBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.PictureBox1, "PictureBox1")
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.TabStop = False
        '
        'Button5
        '
        resources.ApplyResources(Me.Button5, "Button5")
        Me.Button5.Name = "Button5"
        Me.Button5.UseVisualStyleBackColor = True
        '
        'TextBox10
        '
        Me.TextBox10.BorderStyle = System.Windows.Forms.BorderStyle.None
        resources.ApplyResources(Me.TextBox10, "TextBox10")
        Me.TextBox10.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.TextBox10.Name = "TextBox10"
        Me.TextBox10.ReadOnly = True
        '
        'RichTextBox2
        '
        Me.RichTextBox2.BorderStyle = System.Windows.Forms.BorderStyle.None
        resources.ApplyResources(Me.RichTextBox2, "RichTextBox2")
        Me.RichTextBox2.Name = "RichTextBox2"
        Me.RichTextBox2.ReadOnly = True
        '
        'Label65
        '
        resources.ApplyResources(Me.Label65, "Label65")
        Me.Label65.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Label65.Name = "Label65"
        '
        'TextBox8
        '
        Me.TextBox8.BorderStyle = System.Windows.Forms.BorderStyle.None
        resources.ApplyResources(Me.TextBox8, "TextBox8")
        Me.TextBox8.Name = "TextBox8"
        Me.TextBox8.ReadOnly = True
        '
        'Label61
        '
        resources.ApplyResources(Me.Label61, "Label61")
        Me.Label61.Name = "Label61"
        '
        'CFormatInput1
        '
        resources.ApplyResources(Me.CFormatInput1, "CFormatInput1")
        Me.CFormatInput1.BackColor = System.Drawing.Color.Transparent
        Me.CFormatInput1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.CFormatInput1.Name = "CFormatInput1"
        '
        'TextBox7
        '
        Me.TextBox7.BorderStyle = System.Windows.Forms.BorderStyle.None
        resources.ApplyResources(Me.TextBox7, "TextBox7")
        Me.TextBox7.Name = "TextBox7"
        Me.TextBox7.ReadOnly = True
        '
        'Label64
        '
        resources.ApplyResources(Me.Label64, "Label64")
        Me.Label64.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Label64.Name = "Label64"
        '
        'Label62
        '
        resources.ApplyResources(Me.Label62, "Label62")
        Me.Label62.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Label62.Name = "Label62"
        '
        'Label63
        '
        resources.ApplyResources(Me.Label63, "Label63")
        Me.Label63.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Label63.Name = "Label63"
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.Label53)
        Me.GroupBox6.Controls.Add(Me.Label52)
        Me.GroupBox6.Controls.Add(Me.Label49)
        Me.GroupBox6.Controls.Add(Me.UnitsControl11)
        Me.GroupBox6.Controls.Add(Me.UnitsControl12)
        Me.GroupBox6.Controls.Add(Me.UnitsControl9)
        Me.GroupBox6.Controls.Add(Me.RadioButton7)
        Me.GroupBox6.Controls.Add(Me.RadioButton2)
        Me.GroupBox6.Controls.Add(Me.Label60)
        Me.GroupBox6.Controls.Add(Me.Label48)
        Me.GroupBox6.Controls.Add(Me.RadioButton1)
        resources.ApplyResources(Me.GroupBox6, "GroupBox6")
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.TabStop = False
        '
        'Label53
        '
        resources.ApplyResources(Me.Label53, "Label53")
        Me.Label53.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Label53.Name = "Label53"
        '
        'Label52
        '
        resources.ApplyResources(Me.Label52, "Label52")
        Me.Label52.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Label52.Name = "Label52"
        '
        'Label49
        '
        resources.ApplyResources(Me.Label49, "Label49")
        Me.Label49.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Label49.Name = "Label49"
        '
        'UnitsControl11
        '
        resources.ApplyResources(Me.UnitsControl11, "UnitsControl11")
        Me.UnitsControl11.BackColor = System.Drawing.Color.Transparent
        Me.UnitsControl11.Name = "UnitsControl11"
        '
        'UnitsControl12
        '
        resources.ApplyResources(Me.UnitsControl12, "UnitsControl12")
        Me.UnitsControl12.BackColor = System.Drawing.Color.Transparent
        Me.UnitsControl12.Name = "UnitsControl12"
        '
        'UnitsControl9
        '
        resources.ApplyResources(Me.UnitsControl9, "UnitsControl9")
        Me.UnitsControl9.BackColor = System.Drawing.Color.Transparent
        Me.UnitsControl9.Name = "UnitsControl9"
        '
        'RadioButton7
        '
        resources.ApplyResources(Me.RadioButton7, "RadioButton7")
        Me.RadioButton7.Name = "RadioButton7"
        Me.RadioButton7.TabStop = True
        Me.RadioButton7.UseVisualStyleBackColor = True
        '
        'RadioButton2
        '
        resources.ApplyResources(Me.RadioButton2, "RadioButton2")
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.TabStop = True
        Me.RadioButton2.UseVisualStyleBackColor = True
        '
        'Label60
        '
        resources.ApplyResources(Me.Label60, "Label60")
        Me.Label60.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Label60.Name = "Label60"
        '
        'Label48
        '
        resources.ApplyResources(Me.Label48, "Label48")
        Me.Label48.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Label48.Name = "Label48"
        '
        'RadioButton1
        '
        resources.ApplyResources(Me.RadioButton1, "RadioButton1")
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.TabStop = True
        Me.RadioButton1.UseVisualStyleBackColor = True
        '
        'GroupBox8
        '
        Me.GroupBox8.Controls.Add(Me.TextBox9)
        Me.GroupBox8.Controls.Add(Me.ComboBox2)
        resources.ApplyResources(Me.GroupBox8, "GroupBox8")
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.TabStop = False
        '
        'TextBox9
        '
        resources.ApplyResources(Me.TextBox9, "TextBox9")
        Me.TextBox9.Name = "TextBox9"
        Me.TextBox9.ReadOnly = True
        '
        'ComboBox2
        '
        Me.ComboBox2.Cursor = System.Windows.Forms.Cursors.Default
        Me.ComboBox2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.ComboBox2, "ComboBox2")
        Me.ComboBox2.FormattingEnabled = True
        Me.ComboBox2.Items.AddRange(New Object() {resources.GetString("ComboBox2.Items"), resources.GetString("ComboBox2.Items1"), resources.GetString("ComboBox2.Items2")})
        Me.ComboBox2.Name = "ComboBox2"
        '
        'TabPage28
        '
        Me.TabPage28.BackColor = System.Drawing.Color.White
        Me.TabPage28.Controls.Add(Me.Panel20)
        resources.ApplyResources(Me.TabPage28, "TabPage28")
        Me.TabPage28.Name = "TabPage28"
        '
        'Panel20
        '
        Me.Panel20.BackColor = System.Drawing.SystemColors.Control
        Me.Panel20.Controls.Add(Me.GroupBox28)
        Me.Panel20.Controls.Add(Me.GroupBox27)
        Me.Panel20.Controls.Add(Me.GroupBox26)
        Me.Panel20.Controls.Add(Me.PictureBox3)
        resources.ApplyResources(Me.Panel20, "Panel20")
        Me.Panel20.Name = "Panel20"
        '
        'GroupBox28
        '
        Me.GroupBox28.Controls.Add(Me.Label137)
        Me.GroupBox28.Controls.Add(Me.Label13)
        Me.GroupBox28.Controls.Add(Me.ReinforcementInput2)
        Me.GroupBox28.Controls.Add(Me.ReinforcementInput1)
        Me.GroupBox28.Controls.Add(Me.Label146)
        Me.GroupBox28.Controls.Add(Me.UnitsControl59)
        Me.GroupBox28.Controls.Add(Me.UnitsControl6)
        Me.GroupBox28.Controls.Add(Me.Label15)
        Me.GroupBox28.Controls.Add(Me.Label16)
        resources.ApplyResources(Me.GroupBox28, "GroupBox28")
        Me.GroupBox28.Name = "GroupBox28"
        Me.GroupBox28.TabStop = False
        '
        'Label137
        '
        resources.ApplyResources(Me.Label137, "Label137")
        Me.Label137.Name = "Label137"
        '
        'Label13
        '
        resources.ApplyResources(Me.Label13, "Label13")
        Me.Label13.Name = "Label13"
        '
        'ReinforcementInput2
        '
        resources.ApplyResources(Me.ReinforcementInput2, "ReinforcementInput2")
        Me.ReinforcementInput2.Name = "ReinforcementInput2"
        '
        'ReinforcementInput1
        '
        resources.ApplyResources(Me.ReinforcementInput1, "ReinforcementInput1")
        Me.ReinforcementInput1.Name = "ReinforcementInput1"
        '
        'Label146
        '
        resources.ApplyResources(Me.Label146, "Label146")
        Me.Label146.Name = "Label146"
        '
        'UnitsControl59
        '
        resources.ApplyResources(Me.UnitsControl59, "UnitsControl59")
        Me.UnitsControl59.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl59.Name = "UnitsControl59"
        '
        'UnitsControl6
        '
        resources.ApplyResources(Me.UnitsControl6, "UnitsControl6")
        Me.UnitsControl6.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl6.Name = "UnitsControl6"
        '
        'Label15
        '
        resources.ApplyResources(Me.Label15, "Label15")
        Me.Label15.Name = "Label15"
        '
        'Label16
        '
        resources.ApplyResources(Me.Label16, "Label16")
        Me.Label16.Name = "Label16"
        '
        'GroupBox27
        '
        Me.GroupBox27.Controls.Add(Me.Label14)
        Me.GroupBox27.Controls.Add(Me.UnitsControl7)
        resources.ApplyResources(Me.GroupBox27, "GroupBox27")
        Me.GroupBox27.Name = "GroupBox27"
        Me.GroupBox27.TabStop = False
        '
        'Label14
        '
        resources.ApplyResources(Me.Label14, "Label14")
        Me.Label14.Name = "Label14"
        '
        'UnitsControl7
        '
        resources.ApplyResources(Me.UnitsControl7, "UnitsControl7")
        Me.UnitsControl7.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl7.Name = "UnitsControl7"
        '
        'GroupBox26
        '
        Me.GroupBox26.Controls.Add(Me.CFormatInput18)
        Me.GroupBox26.Controls.Add(Me.CFormatInput19)
        Me.GroupBox26.Controls.Add(Me.Label8)
        Me.GroupBox26.Controls.Add(Me.Label9)
        resources.ApplyResources(Me.GroupBox26, "GroupBox26")
        Me.GroupBox26.Name = "GroupBox26"
        Me.GroupBox26.TabStop = False
        '
        'CFormatInput18
        '
        resources.ApplyResources(Me.CFormatInput18, "CFormatInput18")
        Me.CFormatInput18.BackColor = System.Drawing.Color.Transparent
        Me.CFormatInput18.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.CFormatInput18.Name = "CFormatInput18"
        '
        'CFormatInput19
        '
        resources.ApplyResources(Me.CFormatInput19, "CFormatInput19")
        Me.CFormatInput19.BackColor = System.Drawing.Color.Transparent
        Me.CFormatInput19.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.CFormatInput19.Name = "CFormatInput19"
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.Name = "Label8"
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.Name = "Label9"
        '
        'PictureBox3
        '
        Me.PictureBox3.BackColor = System.Drawing.SystemColors.AppWorkspace
        Me.PictureBox3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.PictureBox3, "PictureBox3")
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.TabStop = False
        '
        'TabPage29
        '
        Me.TabPage29.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.TabPage29, "TabPage29")
        Me.TabPage29.Name = "TabPage29"
        '
        'TabPage30
        '
        Me.TabPage30.BackColor = System.Drawing.Color.White
        Me.TabPage30.Controls.Add(Me.DataGridView8)
        Me.TabPage30.Controls.Add(Me.Panel21)
        Me.TabPage30.Controls.Add(Me.ToolStrip16)
        resources.ApplyResources(Me.TabPage30, "TabPage30")
        Me.TabPage30.Name = "TabPage30"
        '
        'DataGridView8
        '
        Me.DataGridView8.AllowUserToAddRows = False
        Me.DataGridView8.AllowUserToDeleteRows = False
        Me.DataGridView8.AllowUserToResizeColumns = False
        Me.DataGridView8.AllowUserToResizeRows = False
        Me.DataGridView8.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.DataGridView8.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView8.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn8, Me.DataGridViewTextBoxColumn9})
        resources.ApplyResources(Me.DataGridView8, "DataGridView8")
        Me.DataGridView8.MultiSelect = False
        Me.DataGridView8.Name = "DataGridView8"
        Me.DataGridView8.RowHeadersVisible = False
        Me.DataGridView8.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        '
        'DataGridViewTextBoxColumn8
        '
        resources.ApplyResources(Me.DataGridViewTextBoxColumn8, "DataGridViewTextBoxColumn8")
        Me.DataGridViewTextBoxColumn8.Name = "DataGridViewTextBoxColumn8"
        Me.DataGridViewTextBoxColumn8.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn9
        '
        resources.ApplyResources(Me.DataGridViewTextBoxColumn9, "DataGridViewTextBoxColumn9")
        Me.DataGridViewTextBoxColumn9.Name = "DataGridViewTextBoxColumn9"
        Me.DataGridViewTextBoxColumn9.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Panel21
        '
        Me.Panel21.Controls.Add(Me.UnitsControl3)
        Me.Panel21.Controls.Add(Me.Label10)
        Me.Panel21.Controls.Add(Me.RadioButton34)
        Me.Panel21.Controls.Add(Me.RadioButton35)
        Me.Panel21.Controls.Add(Me.CheckBox7)
        resources.ApplyResources(Me.Panel21, "Panel21")
        Me.Panel21.Name = "Panel21"
        '
        'UnitsControl3
        '
        resources.ApplyResources(Me.UnitsControl3, "UnitsControl3")
        Me.UnitsControl3.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl3.Name = "UnitsControl3"
        '
        'Label10
        '
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.Name = "Label10"
        '
        'RadioButton34
        '
        resources.ApplyResources(Me.RadioButton34, "RadioButton34")
        Me.RadioButton34.Name = "RadioButton34"
        Me.RadioButton34.TabStop = True
        Me.RadioButton34.UseVisualStyleBackColor = True
        '
        'RadioButton35
        '
        resources.ApplyResources(Me.RadioButton35, "RadioButton35")
        Me.RadioButton35.Name = "RadioButton35"
        Me.RadioButton35.TabStop = True
        Me.RadioButton35.UseVisualStyleBackColor = True
        '
        'CheckBox7
        '
        resources.ApplyResources(Me.CheckBox7, "CheckBox7")
        Me.CheckBox7.Name = "CheckBox7"
        Me.CheckBox7.UseVisualStyleBackColor = True
        '
        'ToolStrip16
        '
        resources.ApplyResources(Me.ToolStrip16, "ToolStrip16")
        Me.ToolStrip16.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip16.ImageScalingSize = New System.Drawing.Size(17, 17)
        Me.ToolStrip16.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel19})
        Me.ToolStrip16.Name = "ToolStrip16"
        Me.ToolStrip16.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        '
        'ToolStripLabel19
        '
        resources.ApplyResources(Me.ToolStripLabel19, "ToolStripLabel19")
        Me.ToolStripLabel19.Name = "ToolStripLabel19"
        '
        'UnitsControl8
        '
        resources.ApplyResources(Me.UnitsControl8, "UnitsControl8")
        Me.UnitsControl8.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl8.Name = "UnitsControl8"
        '
        'UnitsControl10
        '
        resources.ApplyResources(Me.UnitsControl10, "UnitsControl10")
        Me.UnitsControl10.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl10.Name = "UnitsControl10"
        '
        'UnitsControl18
        '
        resources.ApplyResources(Me.UnitsControl18, "UnitsControl18")
        Me.UnitsControl18.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl18.Name = "UnitsControl18"
        '
        'UnitsControl19
        '
        resources.ApplyResources(Me.UnitsControl19, "UnitsControl19")
        Me.UnitsControl19.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl19.Name = "UnitsControl19"
        '
        'UnitsControl20
        '
        resources.ApplyResources(Me.UnitsControl20, "UnitsControl20")
        Me.UnitsControl20.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl20.Name = "UnitsControl20"
        '
        'UnitsControl21
        '
        resources.ApplyResources(Me.UnitsControl21, "UnitsControl21")
        Me.UnitsControl21.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl21.Name = "UnitsControl21"
        '
        'UnitsControl42
        '
        resources.ApplyResources(Me.UnitsControl42, "UnitsControl42")
        Me.UnitsControl42.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl42.Name = "UnitsControl42"
        '
        'UnitsControl43
        '
        resources.ApplyResources(Me.UnitsControl43, "UnitsControl43")
        Me.UnitsControl43.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl43.Name = "UnitsControl43"
        '
        'UnitsControl45
        '
        resources.ApplyResources(Me.UnitsControl45, "UnitsControl45")
        Me.UnitsControl45.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl45.Name = "UnitsControl45"
        '
        'UnitsControl46
        '
        resources.ApplyResources(Me.UnitsControl46, "UnitsControl46")
        Me.UnitsControl46.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl46.Name = "UnitsControl46"
        '
        'UnitsControl47
        '
        resources.ApplyResources(Me.UnitsControl47, "UnitsControl47")
        Me.UnitsControl47.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl47.Name = "UnitsControl47"
        '
        'UnitsControl48
        '
        resources.ApplyResources(Me.UnitsControl48, "UnitsControl48")
        Me.UnitsControl48.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl48.Name = "UnitsControl48"
        '
        'CFormatInput20
        '
        resources.ApplyResources(Me.CFormatInput20, "CFormatInput20")
        Me.CFormatInput20.BackColor = System.Drawing.Color.Transparent
        Me.CFormatInput20.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.CFormatInput20.Name = "CFormatInput20"
        '
        'CFormatInput21
        '
        resources.ApplyResources(Me.CFormatInput21, "CFormatInput21")
        Me.CFormatInput21.BackColor = System.Drawing.Color.Transparent
        Me.CFormatInput21.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.CFormatInput21.Name = "CFormatInput21"
        '
        'DataGridViewTextBoxColumn14
        '
        resources.ApplyResources(Me.DataGridViewTextBoxColumn14, "DataGridViewTextBoxColumn14")
        Me.DataGridViewTextBoxColumn14.Name = "DataGridViewTextBoxColumn14"
        '
        'DataGridViewTextBoxColumn15
        '
        resources.ApplyResources(Me.DataGridViewTextBoxColumn15, "DataGridViewTextBoxColumn15")
        Me.DataGridViewTextBoxColumn15.Name = "DataGridViewTextBoxColumn15"
        '
        'DataGridViewTextBoxColumn19
        '
        resources.ApplyResources(Me.DataGridViewTextBoxColumn19, "DataGridViewTextBoxColumn19")
        Me.DataGridViewTextBoxColumn19.Name = "DataGridViewTextBoxColumn19"
        Me.DataGridViewTextBoxColumn19.ReadOnly = True
        '
        'DataGridViewTextBoxColumn20
        '
        resources.ApplyResources(Me.DataGridViewTextBoxColumn20, "DataGridViewTextBoxColumn20")
        Me.DataGridViewTextBoxColumn20.Name = "DataGridViewTextBoxColumn20"
        '
        'DataGridViewTextBoxColumn21
        '
        resources.ApplyResources(Me.DataGridViewTextBoxColumn21, "DataGridViewTextBoxColumn21")
        Me.DataGridViewTextBoxColumn21.Name = "DataGridViewTextBoxColumn21"
        Me.DataGridViewTextBoxColumn21.ReadOnly = True
        '
        'DataGridViewTextBoxColumn22
        '
        resources.ApplyResources(Me.DataGridViewTextBoxColumn22, "DataGridViewTextBoxColumn22")
        Me.DataGridViewTextBoxColumn22.Name = "DataGridViewTextBoxColumn22"
        '
        'DataGridViewTextBoxColumn23
        '
        resources.ApplyResources(Me.DataGridViewTextBoxColumn23, "DataGridViewTextBoxColumn23")
        Me.DataGridViewTextBoxColumn23.Name = "DataGridViewTextBoxColumn23"
        '
        'DataGridViewTextBoxColumn24
        '
        resources.ApplyResources(Me.DataGridViewTextBoxColumn24, "DataGridViewTextBoxColumn24")
        Me.DataGridViewTextBoxColumn24.Name = "DataGridViewTextBoxColumn24"
        '
        'DataGridViewTextBoxColumn25
        '
        resources.ApplyResources(Me.DataGridViewTextBoxColumn25, "DataGridViewTextBoxColumn25")
        Me.DataGridViewTextBoxColumn25.Name = "DataGridViewTextBoxColumn25"
        '
        'DataGridViewTextBoxColumn26
        '
        resources.ApplyResources(Me.DataGridViewTextBoxColumn26, "DataGridViewTextBoxColumn26")
        Me.DataGridViewTextBoxColumn26.Name = "DataGridViewTextBoxColumn26"
        Me.DataGridViewTextBoxColumn26.ReadOnly = True
        Me.DataGridViewTextBoxColumn26.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn27
        '
        resources.ApplyResources(Me.DataGridViewTextBoxColumn27, "DataGridViewTextBoxColumn27")
        Me.DataGridViewTextBoxColumn27.Name = "DataGridViewTextBoxColumn27"
        Me.DataGridViewTextBoxColumn27.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn28
        '
        resources.ApplyResources(Me.DataGridViewTextBoxColumn28, "DataGridViewTextBoxColumn28")
        Me.DataGridViewTextBoxColumn28.Name = "DataGridViewTextBoxColumn28"
        Me.DataGridViewTextBoxColumn28.ReadOnly = True
        '
        'DataGridViewTextBoxColumn29
        '
        resources.ApplyResources(Me.DataGridViewTextBoxColumn29, "DataGridViewTextBoxColumn29")
        Me.DataGridViewTextBoxColumn29.Name = "DataGridViewTextBoxColumn29"
        '
        'DataGridViewTextBoxColumn30
        '
        resources.ApplyResources(Me.DataGridViewTextBoxColumn30, "DataGridViewTextBoxColumn30")
        Me.DataGridViewTextBoxColumn30.Name = "DataGridViewTextBoxColumn30"
        '
        'DataGridViewTextBoxColumn31
        '
        resources.ApplyResources(Me.DataGridViewTextBoxColumn31, "DataGridViewTextBoxColumn31")
        Me.DataGridViewTextBoxColumn31.Name = "DataGridViewTextBoxColumn31"
        '
        'DataGridViewTextBoxColumn32
        '
        resources.ApplyResources(Me.DataGridViewTextBoxColumn32, "DataGridViewTextBoxColumn32")
        Me.DataGridViewTextBoxColumn32.Name = "DataGridViewTextBoxColumn32"
        '
        'DataGridViewTextBoxColumn33
        '
        resources.ApplyResources(Me.DataGridViewTextBoxColumn33, "DataGridViewTextBoxColumn33")
        Me.DataGridViewTextBoxColumn33.Name = "DataGridViewTextBoxColumn33"
        Me.DataGridViewTextBoxColumn33.ReadOnly = True
        Me.DataGridViewTextBoxColumn33.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn34
        '
        resources.ApplyResources(Me.DataGridViewTextBoxColumn34, "DataGridViewTextBoxColumn34")
        Me.DataGridViewTextBoxColumn34.Name = "DataGridViewTextBoxColumn34"
        Me.DataGridViewTextBoxColumn34.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn35
        '
        resources.ApplyResources(Me.DataGridViewTextBoxColumn35, "DataGridViewTextBoxColumn35")
        Me.DataGridViewTextBoxColumn35.Name = "DataGridViewTextBoxColumn35"
        Me.DataGridViewTextBoxColumn35.ReadOnly = True
        '
        'DataGridViewTextBoxColumn36
        '
        resources.ApplyResources(Me.DataGridViewTextBoxColumn36, "DataGridViewTextBoxColumn36")
        Me.DataGridViewTextBoxColumn36.Name = "DataGridViewTextBoxColumn36"
        '
        'DataGridViewTextBoxColumn37
        '
        resources.ApplyResources(Me.DataGridViewTextBoxColumn37, "DataGridViewTextBoxColumn37")
        Me.DataGridViewTextBoxColumn37.Name = "DataGridViewTextBoxColumn37"
        '
        'DataGridViewTextBoxColumn38
        '
        resources.ApplyResources(Me.DataGridViewTextBoxColumn38, "DataGridViewTextBoxColumn38")
        Me.DataGridViewTextBoxColumn38.Name = "DataGridViewTextBoxColumn38"
        '
        'DataGridViewTextBoxColumn39
        '
        resources.ApplyResources(Me.DataGridViewTextBoxColumn39, "DataGridViewTextBoxColumn39")
        Me.DataGridViewTextBoxColumn39.Name = "DataGridViewTextBoxColumn39"
        '
        'DataGridViewTextBoxColumn40
        '
        resources.ApplyResources(Me.DataGridViewTextBoxColumn40, "DataGridViewTextBoxColumn40")
        Me.DataGridViewTextBoxColumn40.Name = "DataGridViewTextBoxColumn40"
        Me.DataGridViewTextBoxColumn40.ReadOnly = True
        Me.DataGridViewTextBoxColumn40.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn41
        '
        resources.ApplyResources(Me.DataGridViewTextBoxColumn41, "DataGridViewTextBoxColumn41")
        Me.DataGridViewTextBoxColumn41.Name = "DataGridViewTextBoxColumn41"
        Me.DataGridViewTextBoxColumn41.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn42
        '
        resources.ApplyResources(Me.DataGridViewTextBoxColumn42, "DataGridViewTextBoxColumn42")
        Me.DataGridViewTextBoxColumn42.Name = "DataGridViewTextBoxColumn42"
        Me.DataGridViewTextBoxColumn42.ReadOnly = True
        '
        'DataGridViewTextBoxColumn43
        '
        resources.ApplyResources(Me.DataGridViewTextBoxColumn43, "DataGridViewTextBoxColumn43")
        Me.DataGridViewTextBoxColumn43.Name = "DataGridViewTextBoxColumn43"
        '
        'DataGridViewTextBoxColumn44
        '
        resources.ApplyResources(Me.DataGridViewTextBoxColumn44, "DataGridViewTextBoxColumn44")
        Me.DataGridViewTextBoxColumn44.Name = "DataGridViewTextBoxColumn44"
        '
        'DataGridViewTextBoxColumn45
        '
        resources.ApplyResources(Me.DataGridViewTextBoxColumn45, "DataGridViewTextBoxColumn45")
        Me.DataGridViewTextBoxColumn45.Name = "DataGridViewTextBoxColumn45"
        '
        'DataGridViewTextBoxColumn46
        '
        resources.ApplyResources(Me.DataGridViewTextBoxColumn46, "DataGridViewTextBoxColumn46")
        Me.DataGridViewTextBoxColumn46.Name = "DataGridViewTextBoxColumn46"
        '
        'DataGridViewTextBoxColumn47
        '
        resources.ApplyResources(Me.DataGridViewTextBoxColumn47, "DataGridViewTextBoxColumn47")
        Me.DataGridViewTextBoxColumn47.Name = "DataGridViewTextBoxColumn47"
        Me.DataGridViewTextBoxColumn47.ReadOnly = True
        Me.DataGridViewTextBoxColumn47.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn48
        '
        resources.ApplyResources(Me.DataGridViewTextBoxColumn48, "DataGridViewTextBoxColumn48")
        Me.DataGridViewTextBoxColumn48.Name = "DataGridViewTextBoxColumn48"
        Me.DataGridViewTextBoxColumn48.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn49
        '
        resources.ApplyResources(Me.DataGridViewTextBoxColumn49, "DataGridViewTextBoxColumn49")
        Me.DataGridViewTextBoxColumn49.Name = "DataGridViewTextBoxColumn49"
        Me.DataGridViewTextBoxColumn49.ReadOnly = True
        '
        'DataGridViewTextBoxColumn50
        '
        resources.ApplyResources(Me.DataGridViewTextBoxColumn50, "DataGridViewTextBoxColumn50")
        Me.DataGridViewTextBoxColumn50.Name = "DataGridViewTextBoxColumn50"
        '
        'DataGridViewTextBoxColumn51
        '
        resources.ApplyResources(Me.DataGridViewTextBoxColumn51, "DataGridViewTextBoxColumn51")
        Me.DataGridViewTextBoxColumn51.Name = "DataGridViewTextBoxColumn51"
    End Sub
End Class
