Partial Class frmRun
    Inherits ThemeManagementUI.FormBase

    Private playImage As Image = My.Resources.Resources.Play
    Friend delegateAfterRun As New SubFrm1(AddressOf AfterRun)
    Friend delegateAfterAnalysis As New SubFrm2(AddressOf AfterAnalysis)
    Friend delegateBeforeAnalysis As New SubFrm3(AddressOf BeforeAnalysis)
    Friend delegateAfterAnalysisDefinition As New SubFrm4(AddressOf AddAnalysisLine)
    Friend delegateSpecializeSection As New SubFrm5(AddressOf DLLCaller.SpecializeSection)
    Private SuspendCheckEvent2 As Boolean = False
    Private loadImage As Image = My.Resources.Resources.Loads
    Private closeImage As Image = My.Resources.Resources.shut_down

    Public Sub New()
        InitializeComponent()
        SplitContainer1.Panel2Collapsed = True
        InitDictionary()
    End Sub

    Public Sub InitDictionary()
        AnalisiDinamicheToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("frmRun", "AnalisiDinamicheToolStripMenuItem", "Text", "Controls")
        AnalisiPushoverToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("frmRun", "AnalisiPushoverToolStripMenuItem", "Text", "Controls")
        AnalisiStaticheToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("frmRun", "AnalisiStaticheToolStripMenuItem", "Text", "Controls")
        Button1.Text = lang3dm.Language.GetFromDictionary("frmRun", "Button1", "Text", "Controls")
        Button2.Text = lang3dm.Language.GetFromDictionary("frmRun", "Button2", "Text", "Controls")
        CalcoloDiModiEFrequenzeToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("frmRun", "CalcoloDiModiEFrequenzeToolStripMenuItem", "Text", "Controls")
        CheckBox1.Text = lang3dm.Language.GetFromDictionary("frmRun", "CheckBox1", "Text", "Controls")
        CheckBox2.Text = lang3dm.Language.GetFromDictionary("frmRun", "CheckBox2", "Text", "Controls")
        CheckBox3.Text = lang3dm.Language.GetFromDictionary("frmRun", "CheckBox3", "Text", "Controls")
        CheckBox4.Text = lang3dm.Language.GetFromDictionary("frmRun", "CheckBox4", "Text", "Controls")
        CheckBox5.Text = lang3dm.Language.GetFromDictionary("frmRun", "CheckBox5", "Text", "Controls")
        CheckBox6.Text = lang3dm.Language.GetFromDictionary("frmRun", "CheckBox6", "Text", "Controls")
        CheckBox7.Text = lang3dm.Language.GetFromDictionary("frmRun", "CheckBox7", "Text", "Controls")
        CheckBox8.Text = lang3dm.Language.GetFromDictionary("frmRun", "CheckBox8", "Text", "Controls")
        GroupBox10.Text = lang3dm.Language.GetFromDictionary("frmRun", "CheckBox9", "Text", "Controls")
        Column1.HeaderText = lang3dm.Language.GetFromDictionary("frmRun", "Column1.HeaderText", "Text", "Controls")
        Column2.HeaderText = lang3dm.Language.GetFromDictionary("frmRun", "Column2.HeaderText", "Text", "Controls")
        Column3.HeaderText = lang3dm.Language.GetFromDictionary("frmRun", "Column3.HeaderText", "Text", "Controls")
        Direzione.HeaderText = lang3dm.Language.GetFromDictionary("frmRun", "Direzione.HeaderText", "Text", "Controls")
        Distribuzione.HeaderText = lang3dm.Language.GetFromDictionary("frmRun", "Distribuzione.HeaderText", "Text", "Controls")
        GroupBox1.Text = lang3dm.Language.GetFromDictionary("frmRun", "GroupBox1", "Text", "Controls")
        GroupBox2.Text = lang3dm.Language.GetFromDictionary("frmRun", "GroupBox2", "Text", "Controls")
        GroupBox3.Text = lang3dm.Language.GetFromDictionary("frmRun", "GroupBox3", "Text", "Controls")
        GroupBox4.Text = lang3dm.Language.GetFromDictionary("frmRun", "GroupBox4", "Text", "Controls")
        GroupBox6.Text = lang3dm.Language.GetFromDictionary("frmRun", "GroupBox6", "Text", "Controls")
        GroupBox7.Text = lang3dm.Language.GetFromDictionary("frmRun", "GroupBox7", "Text", "Controls")
        GroupBox8.Text = lang3dm.Language.GetFromDictionary("frmRun", "GroupBox8", "Text", "Controls")
        Label10.Text = lang3dm.Language.GetFromDictionary("frmRun", "Label10", "Text", "Controls")
        Label11.Text = lang3dm.Language.GetFromDictionary("frmRun", "Label11", "Text", "Controls")
        Label12.Text = lang3dm.Language.GetFromDictionary("frmRun", "Label12", "Text", "Controls")
        Label13.Text = lang3dm.Language.GetFromDictionary("frmRun", "Label13", "Text", "Controls")
        Label14.Text = lang3dm.Language.GetFromDictionary("frmRun", "Label14", "Text", "Controls")
        Label15.Text = lang3dm.Language.GetFromDictionary("frmRun", "Label15", "Text", "Controls")
        Label16.Text = lang3dm.Language.GetFromDictionary("frmRun", "Label16", "Text", "Controls")
        Label17.Text = lang3dm.Language.GetFromDictionary("frmRun", "Label17", "Text", "Controls")
        Label18.Text = lang3dm.Language.GetFromDictionary("frmRun", "Label18", "Text", "Controls")
        Label19.Text = lang3dm.Language.GetFromDictionary("frmRun", "Label19", "Text", "Controls")
        Label2.Text = lang3dm.Language.GetFromDictionary("frmRun", "Label2", "Text", "Controls")
        Label20.Text = lang3dm.Language.GetFromDictionary("frmRun", "Label20", "Text", "Controls")
        Label21.Text = lang3dm.Language.GetFromDictionary("frmRun", "Label21", "Text", "Controls")
        Label23.Text = lang3dm.Language.GetFromDictionary("frmRun", "Label23", "Text", "Controls")
        Label24.Text = lang3dm.Language.GetFromDictionary("frmRun", "Label24", "Text", "Controls")
        Label3.Text = lang3dm.Language.GetFromDictionary("frmRun", "Label3", "Text", "Controls")
        Label4.Text = lang3dm.Language.GetFromDictionary("frmRun", "Label4", "Text", "Controls")
        Label5.Text = lang3dm.Language.GetFromDictionary("frmRun", "Label5", "Text", "Controls")
        Label6.Text = lang3dm.Language.GetFromDictionary("frmRun", "Label6", "Text", "Controls")
        Label7.Text = lang3dm.Language.GetFromDictionary("frmRun", "Label7", "Text", "Controls")
        Label8.Text = lang3dm.Language.GetFromDictionary("frmRun", "Label8", "Text", "Controls")
        Label9.Text = lang3dm.Language.GetFromDictionary("frmRun", "Label9", "Text", "Controls")
        Label26.Text = lang3dm.Language.GetFromDictionary("frmRun", "Label26", "Text", "Controls")
        LinkLabel1.Text = lang3dm.Language.GetFromDictionary("frmRun", "LinkLabel1", "Text", "Controls")
        LinkLabel2.Text = lang3dm.Language.GetFromDictionary("frmRun", "LinkLabel2", "Text", "Controls")
        Note.HeaderText = lang3dm.Language.GetFromDictionary("frmRun", "Note.HeaderText", "Text", "Controls")
        ProgressColumn1.HeaderText = lang3dm.Language.GetFromDictionary("frmRun", "ProgressColumn1.HeaderText", "Text", "Controls")
        ProgressColumn2.HeaderText = lang3dm.Language.GetFromDictionary("frmRun", "ProgressColumn2.HeaderText", "Text", "Controls")
        RadioButton1.Text = lang3dm.Language.GetFromDictionary("frmRun", "RadioButton1", "Text", "Controls")
        RadioButton10.Text = lang3dm.Language.GetFromDictionary("frmRun", "RadioButton10", "Text", "Controls")
        RadioButton2.Text = lang3dm.Language.GetFromDictionary("frmRun", "RadioButton2", "Text", "Controls")
        RadioButton3.Text = lang3dm.Language.GetFromDictionary("frmRun", "RadioButton3", "Text", "Controls")
        RadioButton4.Text = lang3dm.Language.GetFromDictionary("frmRun", "RadioButton4", "Text", "Controls")
        RadioButton5.Text = lang3dm.Language.GetFromDictionary("frmRun", "RadioButton5", "Text", "Controls")
        RadioButton6.Text = lang3dm.Language.GetFromDictionary("frmRun", "RadioButton6", "Text", "Controls")
        RadioButton7.Text = lang3dm.Language.GetFromDictionary("frmRun", "RadioButton7", "Text", "Controls")
        RadioButton8.Text = lang3dm.Language.GetFromDictionary("frmRun", "RadioButton8", "Text", "Controls")
        RadioButton9.Text = lang3dm.Language.GetFromDictionary("frmRun", "RadioButton9", "Text", "Controls")
        Spostamento.HeaderText = lang3dm.Language.GetFromDictionary("frmRun", "Spostamento.HeaderText", "Text", "Controls")
        Me.Text = lang3dm.Language.GetFromDictionary("frmRun", "this", "Text", "Controls")
        ToolStrip4.Text = lang3dm.Language.GetFromDictionary("frmRun", "ToolStrip4", "Text", "Controls")
        ToolStripButton1.Text = lang3dm.Language.GetFromDictionary("frmRun", "ToolStripButton1", "Text", "Controls")
        ToolStripButton10.ToolTipText = lang3dm.Language.GetFromDictionary("frmRun", "ToolStripButton10", "ToolTipText", "Controls")
        ToolStripButton11.Text = lang3dm.Language.GetFromDictionary("frmRun", "ToolStripButton11", "Text", "Controls")
        ToolStripButton12.Text = lang3dm.Language.GetFromDictionary("frmRun", "ToolStripButton12", "Text", "Controls")
        ToolStripButton13.Text = lang3dm.Language.GetFromDictionary("frmRun", "ToolStripButton13", "Text", "Controls")
        ToolStripButton16.Text = lang3dm.Language.GetFromDictionary("frmRun", "ToolStripButton16", "Text", "Controls")
        ToolStripButton17.Text = lang3dm.Language.GetFromDictionary("frmRun", "ToolStripButton17", "Text", "Controls")
        ToolStripDropDownButton1.Text = lang3dm.Language.GetFromDictionary("frmRun", "ToolStripDropDownButton1", "Text", "Controls")
        ToolStripLabel1.Text = lang3dm.Language.GetFromDictionary("frmRun", "ToolStripLabel1", "Text", "Controls")
        TutteMassaToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("frmRun", "TutteMassaToolStripMenuItem", "Text", "Controls")
        TuttePseudotriangolareToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("frmRun", "TuttePseudotriangolareToolStripMenuItem", "Text", "Controls")
        TutteXToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("frmRun", "TutteXToolStripMenuItem", "Text", "Controls")
        TutteYToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("frmRun", "TutteYToolStripMenuItem", "Text", "Controls")
        XMassaToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("frmRun", "XMassaToolStripMenuItem", "Text", "Controls")
        XPseudotriangolasToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("frmRun", "XPseudotriangolasToolStripMenuItem", "Text", "Controls")
        YMassaToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("frmRun", "YMassaToolStripMenuItem", "Text", "Controls")
        YPseudotriangolareToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("frmRun", "YPseudotriangolareToolStripMenuItem", "Text", "Controls")
        GroupBox9.Text = lang3dm.Language.GetFromDictionary("frmRun", "GroupBox9", "Text", "Controls")
        CheckBoxSolverExclusiveMode.Text = lang3dm.Language.GetFromDictionary("frmRun", "CheckBoxSolverEsclusivo", "Text", "Controls")
        Label25.Text = lang3dm.Language.GetFromDictionary("frmRun", "Label25", "Text", "Controls")
        CheckBox10.Text = lang3dm.Language.GetFromDictionary("frmRun", "CheckBox10", "Text", "Controls")
        CheckBox12.Text = lang3dm.Language.GetFromDictionary("frmRun", "CheckBox12", "Text", "Controls")
        CheckBox11.Text = lang3dm.Language.GetFromDictionary("frmRun", "CheckBox11", "Text", "Controls")
        GroupBox11.Text = lang3dm.Language.GetFromDictionary("frmRun", "GroupBox11", "Text", "Controls")
        CheckBox13.Text = lang3dm.Language.GetFromDictionary("frmRun", "CheckBox13", "Text", "Controls")
        GroupBox12.Text = lang3dm.Language.GetFromDictionary("frmRun", "GroupBox12", "Text", "Controls")
        CheckBox15.Text = lang3dm.Language.GetFromDictionary("frmRun", "CheckBox15", "Text", "Controls")
        CheckBox16.Text = lang3dm.Language.GetFromDictionary("frmRun", "CheckBox16", "Text", "Controls")
        CheckBox17.Text = lang3dm.Language.GetFromDictionary("frmRun", "CheckBox17", "Text", "Controls")
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows Form Designer richiede la variabile components.
    Private components As System.ComponentModel.IContainer

    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents ToolStripButton10 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents ToolStrip3 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents SplitContainer4 As System.Windows.Forms.SplitContainer
    Friend WithEvents ToolStrip4 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripButton11 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripButton16 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton17 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripDropDownButton1 As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents XMassaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents XPseudotriangolasToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TutteXToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TutteYToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TutteMassaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TuttePseudotriangolareToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents YMassaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator

End Class
