Partial Class frmSectionBuilder
    Inherits ThemeManagementUI.FormBase

    ' Layout: MenuStrip1 on top (File, concrete regions, rebars, FRP reinforcement, analysis,
    ' view, help menus, whose text boxes hold the values the handlers read), PictureBox1 filling
    ' the rest for the section drawing, StatusStrip1 at the bottom.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.AXToolStripMenuItem = New System.Windows.Forms.ToolStripTextBox()
        Me.AXToolStripMenuItem1 = New System.Windows.Forms.ToolStripTextBox()
        Me.AYToolStripMenuItem1 = New System.Windows.Forms.ToolStripTextBox()
        Me.AggiungiRegioneToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AggiungiRinforzoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AggiungiSuLineaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AggiungiTipoDiCalcestruzzoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AggiungiTipoDiRinforzoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AggiungiToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AggiungiToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.AggiungiToolStripMenuItem10 = New System.Windows.Forms.ToolStripMenuItem()
        Me.AggiungiToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.AggiungiToolStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.AggiungiToolStripMenuItem4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.AggiungiToolStripMenuItem5 = New System.Windows.Forms.ToolStripMenuItem()
        Me.AggiungiToolStripMenuItem6 = New System.Windows.Forms.ToolStripMenuItem()
        Me.AggiungiToolStripMenuItem7 = New System.Windows.Forms.ToolStripMenuItem()
        Me.AggiungiToolStripMenuItem8 = New System.Windows.Forms.ToolStripMenuItem()
        Me.AggiungiToolStripMenuItem9 = New System.Windows.Forms.ToolStripMenuItem()
        Me.AnalizzaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AnalizzaToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.AnalizzaToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ArmaturaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AyToolStripMenuItem = New System.Windows.Forms.ToolStripTextBox()
        Me.AzioniBarraDiArmaturaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AzioniRegioneToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AzioniRinforzoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BToolStripMenuItem = New System.Windows.Forms.ToolStripTextBox()
        Me.BToolStripMenuItem1 = New System.Windows.Forms.ToolStripTextBox()
        Me.CalcestruzzoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CalcolaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CancellaSezioneToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CaratteristicheToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CaricaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ChiudiToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ClasseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ConvertiToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CorrenteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CorrenteToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.CorrenteToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.CurvaturaToolStripMenuItem = New System.Windows.Forms.ToolStripTextBox()
        Me.CurvaturaToolStripMenuItem1 = New System.Windows.Forms.ToolStripTextBox()
        Me.DaXToolStripMenuItem = New System.Windows.Forms.ToolStripTextBox()
        Me.DaXToolStripMenuItem1 = New System.Windows.Forms.ToolStripTextBox()
        Me.DaYToolStripMenuItem = New System.Windows.Forms.ToolStripTextBox()
        Me.DaYToolStripMenuItem1 = New System.Windows.Forms.ToolStripTextBox()
        Me.DeformazioneInizioToolStripMenuItem = New System.Windows.Forms.ToolStripTextBox()
        Me.DiametroToolStripMenuItem = New System.Windows.Forms.ToolStripTextBox()
        Me.DiametroToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.DominioMNToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DuplicaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EToolStripMenuItem = New System.Windows.Forms.ToolStripTextBox()
        Me.EliminaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EliminaToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.EliminaToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.EliminaToolStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.EliminaToolStripMenuItem4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.EliminaToolStripMenuItem5 = New System.Windows.Forms.ToolStripMenuItem()
        Me.EpsilonC0ToolStripMenuItem = New System.Windows.Forms.ToolStripTextBox()
        Me.EpsilonC1ToolStripMenuItem = New System.Windows.Forms.ToolStripTextBox()
        Me.EpsilonUltimaToolStripMenuItem = New System.Windows.Forms.ToolStripTextBox()
        Me.EsToolStripMenuItem = New System.Windows.Forms.ToolStripTextBox()
        Me.FattoreDiScalaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FcdToolStripMenuItem = New System.Windows.Forms.ToolStripTextBox()
        Me.FibreToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FykToolStripMenuItem = New System.Windows.Forms.ToolStripTextBox()
        Me.GeometriaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GrigliaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HToolStripMenuItem = New System.Windows.Forms.ToolStripTextBox()
        Me.HToolStripMenuItem1 = New System.Windows.Forms.ToolStripTextBox()
        Me.ImponiDeformataESforzoNormaleToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImponiDeformataToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImportaDaDXFToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImpostaTipoDiCalcestruzzoCorrenteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImpostaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.InfoSuToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.ModuloElasticoToolStripMenuItem = New System.Windows.Forms.ToolStripTextBox()
        Me.NToolStripMenuItem = New System.Windows.Forms.ToolStripTextBox()
        Me.NToolStripMenuItem1 = New System.Windows.Forms.ToolStripTextBox()
        Me.NomeToolStripMenuItem = New System.Windows.Forms.ToolStripTextBox()
        Me.NomeToolStripMenuItem1 = New System.Windows.Forms.ToolStripTextBox()
        Me.NomeToolStripMenuItem2 = New System.Windows.Forms.ToolStripTextBox()
        Me.NumeroToolStripMenuItem = New System.Windows.Forms.ToolStripTextBox()
        Me.NuovaSezioneToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.OpenFileDialog2 = New System.Windows.Forms.OpenFileDialog()
        Me.OrigineXToolStripMenuItem = New System.Windows.Forms.ToolStripTextBox()
        Me.OrigineYToolStripMenuItem = New System.Windows.Forms.ToolStripTextBox()
        Me.PanXToolStripMenuItem = New System.Windows.Forms.ToolStripTextBox()
        Me.PanYToolStripMenuItem = New System.Windows.Forms.ToolStripTextBox()
        Me.PassoXToolStripMenuItem = New System.Windows.Forms.ToolStripTextBox()
        Me.PassoYToolStripMenuItem = New System.Windows.Forms.ToolStripTextBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.PosizioneXToolStripMenuItem = New System.Windows.Forms.ToolStripTextBox()
        Me.PosizioneYToolStripMenuItem = New System.Windows.Forms.ToolStripTextBox()
        Me.ProprietàToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ProprietàToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ProprietàToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.RckToolStripMenuItem = New System.Windows.Forms.ToolStripTextBox()
        Me.RettangoloToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RidisegnaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RinforzoToolStripMenuItem = New System.Windows.Forms.ToolStripTextBox()
        Me.SalvaSuFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SalvaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.SelezionaTipoDiAcciaioToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SelezionaTipoDiCalcestruzzoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SelezionaTipoDiRinforzoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SforzoNormaleFissatoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SpessoreToolStripMenuItem = New System.Windows.Forms.ToolStripTextBox()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.TToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TipoDiAcciaioToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TipoDiAcciaioToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripComboBox1 = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripComboBox2 = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripComboBox3 = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripComboBox4 = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripComboBox5 = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripComboBox6 = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator12 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator13 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator14 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator15 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripTextBox1 = New System.Windows.Forms.ToolStripTextBox()
        Me.ToolStripTextBox10 = New System.Windows.Forms.ToolStripTextBox()
        Me.ToolStripTextBox11 = New System.Windows.Forms.ToolStripTextBox()
        Me.ToolStripTextBox2 = New System.Windows.Forms.ToolStripTextBox()
        Me.ToolStripTextBox3 = New System.Windows.Forms.ToolStripTextBox()
        Me.ToolStripTextBox4 = New System.Windows.Forms.ToolStripTextBox()
        Me.ToolStripTextBox5 = New System.Windows.Forms.ToolStripTextBox()
        Me.ToolStripTextBox6 = New System.Windows.Forms.ToolStripTextBox()
        Me.ToolStripTextBox7 = New System.Windows.Forms.ToolStripTextBox()
        Me.ToolStripTextBox8 = New System.Windows.Forms.ToolStripTextBox()
        Me.ToolStripTextBox9 = New System.Windows.Forms.ToolStripTextBox()
        Me.TuttoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ValoreToolStripMenuItem = New System.Windows.Forms.ToolStripTextBox()
        Me.VerticeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.VisualizzaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.VisualizzaToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.VisualizzaToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.YAsseNeutroToolStripMenuItem = New System.Windows.Forms.ToolStripTextBox()
        Me.ZoomToolStripMenuItem = New System.Windows.Forms.ToolStripTextBox()
        Me.MenuStrip1.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.CalcestruzzoToolStripMenuItem, Me.ArmaturaToolStripMenuItem, Me.FibreToolStripMenuItem, Me.AnalizzaToolStripMenuItem, Me.VisualizzaToolStripMenuItem2, Me.ToolStripMenuItem1})
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NuovaSezioneToolStripMenuItem, Me.CancellaSezioneToolStripMenuItem, Me.ToolStripSeparator11, Me.SalvaToolStripMenuItem, Me.CaricaToolStripMenuItem, Me.ToolStripSeparator12, Me.ImportaDaDXFToolStripMenuItem, Me.SalvaSuFileToolStripMenuItem, Me.ToolStripSeparator3, Me.ChiudiToolStripMenuItem})
        Me.CalcestruzzoToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AggiungiRegioneToolStripMenuItem, Me.VerticeToolStripMenuItem, Me.RettangoloToolStripMenuItem, Me.TToolStripMenuItem, Me.ToolStripSeparator1, Me.AzioniRegioneToolStripMenuItem, Me.ToolStripSeparator2, Me.AggiungiTipoDiCalcestruzzoToolStripMenuItem, Me.SelezionaTipoDiCalcestruzzoToolStripMenuItem})
        Me.AggiungiRegioneToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripTextBox4, Me.AggiungiToolStripMenuItem2})
        Me.VerticeToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripTextBox1, Me.ToolStripTextBox5, Me.AggiungiToolStripMenuItem})
        Me.RettangoloToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripTextBox6, Me.ToolStripTextBox7, Me.ToolStripTextBox8, Me.ToolStripTextBox9, Me.AggiungiToolStripMenuItem3})
        Me.TToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PosizioneXToolStripMenuItem, Me.PosizioneYToolStripMenuItem, Me.BToolStripMenuItem, Me.HToolStripMenuItem, Me.BToolStripMenuItem1, Me.HToolStripMenuItem1, Me.AggiungiToolStripMenuItem9})
        Me.AzioniRegioneToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripComboBox4, Me.ImpostaTipoDiCalcestruzzoCorrenteToolStripMenuItem, Me.EliminaToolStripMenuItem3})
        Me.AggiungiTipoDiCalcestruzzoToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ClasseToolStripMenuItem, Me.CaratteristicheToolStripMenuItem})
        Me.ClasseToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NomeToolStripMenuItem1, Me.RckToolStripMenuItem, Me.AggiungiToolStripMenuItem6})
        Me.CaratteristicheToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripTextBox11, Me.FcdToolStripMenuItem, Me.EpsilonC0ToolStripMenuItem, Me.EpsilonC1ToolStripMenuItem, Me.ModuloElasticoToolStripMenuItem, Me.AggiungiToolStripMenuItem10})
        Me.SelezionaTipoDiCalcestruzzoToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripComboBox1, Me.CorrenteToolStripMenuItem, Me.ProprietàToolStripMenuItem, Me.EliminaToolStripMenuItem})
        Me.ArmaturaToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripTextBox3, Me.ToolStripTextBox10, Me.ToolStripTextBox2, Me.AggiungiToolStripMenuItem1, Me.AggiungiSuLineaToolStripMenuItem, Me.ToolStripSeparator4, Me.AzioniBarraDiArmaturaToolStripMenuItem, Me.ToolStripSeparator5, Me.TipoDiAcciaioToolStripMenuItem, Me.SelezionaTipoDiAcciaioToolStripMenuItem})
        Me.AggiungiSuLineaToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NumeroToolStripMenuItem, Me.DiametroToolStripMenuItem, Me.DaXToolStripMenuItem, Me.DaYToolStripMenuItem, Me.AXToolStripMenuItem, Me.AyToolStripMenuItem, Me.AggiungiToolStripMenuItem4})
        Me.AzioniBarraDiArmaturaToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripComboBox5, Me.ImpostaToolStripMenuItem, Me.TipoDiAcciaioToolStripMenuItem1, Me.EliminaToolStripMenuItem4})
        Me.ImpostaToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ValoreToolStripMenuItem, Me.DiametroToolStripMenuItem1})
        Me.TipoDiAcciaioToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NomeToolStripMenuItem, Me.FykToolStripMenuItem, Me.EsToolStripMenuItem, Me.EpsilonUltimaToolStripMenuItem, Me.AggiungiToolStripMenuItem5})
        Me.SelezionaTipoDiAcciaioToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripComboBox2, Me.CorrenteToolStripMenuItem1, Me.ProprietàToolStripMenuItem1, Me.EliminaToolStripMenuItem1})
        Me.FibreToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AggiungiRinforzoToolStripMenuItem, Me.AzioniRinforzoToolStripMenuItem, Me.ToolStripSeparator7, Me.AggiungiTipoDiRinforzoToolStripMenuItem, Me.SelezionaTipoDiRinforzoToolStripMenuItem})
        Me.AggiungiRinforzoToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.RinforzoToolStripMenuItem, Me.DaXToolStripMenuItem1, Me.DaYToolStripMenuItem1, Me.AXToolStripMenuItem1, Me.AYToolStripMenuItem1, Me.SpessoreToolStripMenuItem, Me.DeformazioneInizioToolStripMenuItem, Me.AggiungiToolStripMenuItem8})
        Me.AzioniRinforzoToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripComboBox6, Me.DuplicaToolStripMenuItem, Me.EliminaToolStripMenuItem5})
        Me.AggiungiTipoDiRinforzoToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NomeToolStripMenuItem2, Me.EToolStripMenuItem, Me.AggiungiToolStripMenuItem7})
        Me.SelezionaTipoDiRinforzoToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripComboBox3, Me.CorrenteToolStripMenuItem2, Me.ProprietàToolStripMenuItem2, Me.EliminaToolStripMenuItem2})
        Me.AnalizzaToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ConvertiToolStripMenuItem, Me.ToolStripSeparator8, Me.SforzoNormaleFissatoToolStripMenuItem, Me.ImponiDeformataToolStripMenuItem, Me.ImponiDeformataESforzoNormaleToolStripMenuItem, Me.DominioMNToolStripMenuItem, Me.ToolStripSeparator9, Me.VisualizzaToolStripMenuItem})
        Me.ConvertiToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.GeometriaToolStripMenuItem})
        Me.SforzoNormaleFissatoToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NToolStripMenuItem, Me.CalcolaToolStripMenuItem})
        Me.ImponiDeformataToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.YAsseNeutroToolStripMenuItem, Me.CurvaturaToolStripMenuItem, Me.AnalizzaToolStripMenuItem1})
        Me.ImponiDeformataESforzoNormaleToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NToolStripMenuItem1, Me.CurvaturaToolStripMenuItem1, Me.AnalizzaToolStripMenuItem2})
        Me.VisualizzaToolStripMenuItem2.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.GrigliaToolStripMenuItem, Me.FattoreDiScalaToolStripMenuItem, Me.ToolStripSeparator13, Me.TuttoToolStripMenuItem, Me.RidisegnaToolStripMenuItem})
        Me.GrigliaToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.VisualizzaToolStripMenuItem1, Me.OrigineXToolStripMenuItem, Me.OrigineYToolStripMenuItem, Me.PassoXToolStripMenuItem, Me.PassoYToolStripMenuItem})
        Me.FattoreDiScalaToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ZoomToolStripMenuItem, Me.PanXToolStripMenuItem, Me.PanYToolStripMenuItem})
        Me.ToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.InfoSuToolStripMenuItem})
        Me.AXToolStripMenuItem.Name = "AXToolStripMenuItem"
        Me.AXToolStripMenuItem.Size = New System.Drawing.Size(100, 23)
        Me.AXToolStripMenuItem1.Name = "AXToolStripMenuItem1"
        Me.AXToolStripMenuItem1.Size = New System.Drawing.Size(100, 23)
        Me.AYToolStripMenuItem1.Name = "AYToolStripMenuItem1"
        Me.AYToolStripMenuItem1.Size = New System.Drawing.Size(100, 23)
        Me.AggiungiRegioneToolStripMenuItem.Name = "AggiungiRegioneToolStripMenuItem"
        Me.AggiungiRinforzoToolStripMenuItem.Name = "AggiungiRinforzoToolStripMenuItem"
        Me.AggiungiSuLineaToolStripMenuItem.Name = "AggiungiSuLineaToolStripMenuItem"
        Me.AggiungiTipoDiCalcestruzzoToolStripMenuItem.Name = "AggiungiTipoDiCalcestruzzoToolStripMenuItem"
        Me.AggiungiTipoDiRinforzoToolStripMenuItem.Name = "AggiungiTipoDiRinforzoToolStripMenuItem"
        Me.AggiungiToolStripMenuItem.Name = "AggiungiToolStripMenuItem"
        Me.AggiungiToolStripMenuItem1.Name = "AggiungiToolStripMenuItem1"
        Me.AggiungiToolStripMenuItem10.Name = "AggiungiToolStripMenuItem10"
        Me.AggiungiToolStripMenuItem2.Name = "AggiungiToolStripMenuItem2"
        Me.AggiungiToolStripMenuItem3.Name = "AggiungiToolStripMenuItem3"
        Me.AggiungiToolStripMenuItem4.Name = "AggiungiToolStripMenuItem4"
        Me.AggiungiToolStripMenuItem5.Name = "AggiungiToolStripMenuItem5"
        Me.AggiungiToolStripMenuItem6.Name = "AggiungiToolStripMenuItem6"
        Me.AggiungiToolStripMenuItem7.Name = "AggiungiToolStripMenuItem7"
        Me.AggiungiToolStripMenuItem8.Name = "AggiungiToolStripMenuItem8"
        Me.AggiungiToolStripMenuItem9.Name = "AggiungiToolStripMenuItem9"
        Me.AnalizzaToolStripMenuItem.Name = "AnalizzaToolStripMenuItem"
        Me.AnalizzaToolStripMenuItem1.Name = "AnalizzaToolStripMenuItem1"
        Me.AnalizzaToolStripMenuItem2.Name = "AnalizzaToolStripMenuItem2"
        Me.ArmaturaToolStripMenuItem.Name = "ArmaturaToolStripMenuItem"
        Me.AyToolStripMenuItem.Name = "AyToolStripMenuItem"
        Me.AyToolStripMenuItem.Size = New System.Drawing.Size(100, 23)
        Me.AzioniBarraDiArmaturaToolStripMenuItem.Name = "AzioniBarraDiArmaturaToolStripMenuItem"
        Me.AzioniRegioneToolStripMenuItem.Name = "AzioniRegioneToolStripMenuItem"
        Me.AzioniRinforzoToolStripMenuItem.Name = "AzioniRinforzoToolStripMenuItem"
        Me.BToolStripMenuItem.Name = "BToolStripMenuItem"
        Me.BToolStripMenuItem.Size = New System.Drawing.Size(100, 23)
        Me.BToolStripMenuItem1.Name = "BToolStripMenuItem1"
        Me.BToolStripMenuItem1.Size = New System.Drawing.Size(100, 23)
        Me.CalcestruzzoToolStripMenuItem.Name = "CalcestruzzoToolStripMenuItem"
        Me.CalcolaToolStripMenuItem.Name = "CalcolaToolStripMenuItem"
        Me.CancellaSezioneToolStripMenuItem.Name = "CancellaSezioneToolStripMenuItem"
        Me.CaratteristicheToolStripMenuItem.Name = "CaratteristicheToolStripMenuItem"
        Me.CaricaToolStripMenuItem.Name = "CaricaToolStripMenuItem"
        Me.ChiudiToolStripMenuItem.Name = "ChiudiToolStripMenuItem"
        Me.ClasseToolStripMenuItem.Name = "ClasseToolStripMenuItem"
        Me.ConvertiToolStripMenuItem.Name = "ConvertiToolStripMenuItem"
        Me.CorrenteToolStripMenuItem.Name = "CorrenteToolStripMenuItem"
        Me.CorrenteToolStripMenuItem1.Name = "CorrenteToolStripMenuItem1"
        Me.CorrenteToolStripMenuItem2.Name = "CorrenteToolStripMenuItem2"
        Me.CurvaturaToolStripMenuItem.Name = "CurvaturaToolStripMenuItem"
        Me.CurvaturaToolStripMenuItem.Size = New System.Drawing.Size(100, 23)
        Me.CurvaturaToolStripMenuItem1.Name = "CurvaturaToolStripMenuItem1"
        Me.CurvaturaToolStripMenuItem1.Size = New System.Drawing.Size(100, 23)
        Me.DaXToolStripMenuItem.Name = "DaXToolStripMenuItem"
        Me.DaXToolStripMenuItem.Size = New System.Drawing.Size(100, 23)
        Me.DaXToolStripMenuItem1.Name = "DaXToolStripMenuItem1"
        Me.DaXToolStripMenuItem1.Size = New System.Drawing.Size(100, 23)
        Me.DaYToolStripMenuItem.Name = "DaYToolStripMenuItem"
        Me.DaYToolStripMenuItem.Size = New System.Drawing.Size(100, 23)
        Me.DaYToolStripMenuItem1.Name = "DaYToolStripMenuItem1"
        Me.DaYToolStripMenuItem1.Size = New System.Drawing.Size(100, 23)
        Me.DeformazioneInizioToolStripMenuItem.Name = "DeformazioneInizioToolStripMenuItem"
        Me.DeformazioneInizioToolStripMenuItem.Size = New System.Drawing.Size(100, 23)
        Me.DiametroToolStripMenuItem.Name = "DiametroToolStripMenuItem"
        Me.DiametroToolStripMenuItem.Size = New System.Drawing.Size(100, 23)
        Me.DiametroToolStripMenuItem1.Name = "DiametroToolStripMenuItem1"
        Me.DominioMNToolStripMenuItem.Name = "DominioMNToolStripMenuItem"
        Me.DuplicaToolStripMenuItem.Name = "DuplicaToolStripMenuItem"
        Me.EToolStripMenuItem.Name = "EToolStripMenuItem"
        Me.EToolStripMenuItem.Size = New System.Drawing.Size(100, 23)
        Me.EliminaToolStripMenuItem.Name = "EliminaToolStripMenuItem"
        Me.EliminaToolStripMenuItem1.Name = "EliminaToolStripMenuItem1"
        Me.EliminaToolStripMenuItem2.Name = "EliminaToolStripMenuItem2"
        Me.EliminaToolStripMenuItem3.Name = "EliminaToolStripMenuItem3"
        Me.EliminaToolStripMenuItem4.Name = "EliminaToolStripMenuItem4"
        Me.EliminaToolStripMenuItem5.Name = "EliminaToolStripMenuItem5"
        Me.EpsilonC0ToolStripMenuItem.Name = "EpsilonC0ToolStripMenuItem"
        Me.EpsilonC0ToolStripMenuItem.Size = New System.Drawing.Size(100, 23)
        Me.EpsilonC1ToolStripMenuItem.Name = "EpsilonC1ToolStripMenuItem"
        Me.EpsilonC1ToolStripMenuItem.Size = New System.Drawing.Size(100, 23)
        Me.EpsilonUltimaToolStripMenuItem.Name = "EpsilonUltimaToolStripMenuItem"
        Me.EpsilonUltimaToolStripMenuItem.Size = New System.Drawing.Size(100, 23)
        Me.EsToolStripMenuItem.Name = "EsToolStripMenuItem"
        Me.EsToolStripMenuItem.Size = New System.Drawing.Size(100, 23)
        Me.FattoreDiScalaToolStripMenuItem.Name = "FattoreDiScalaToolStripMenuItem"
        Me.FcdToolStripMenuItem.Name = "FcdToolStripMenuItem"
        Me.FcdToolStripMenuItem.Size = New System.Drawing.Size(100, 23)
        Me.FibreToolStripMenuItem.Name = "FibreToolStripMenuItem"
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FykToolStripMenuItem.Name = "FykToolStripMenuItem"
        Me.FykToolStripMenuItem.Size = New System.Drawing.Size(100, 23)
        Me.GeometriaToolStripMenuItem.Name = "GeometriaToolStripMenuItem"
        Me.GrigliaToolStripMenuItem.Name = "GrigliaToolStripMenuItem"
        Me.HToolStripMenuItem.Name = "HToolStripMenuItem"
        Me.HToolStripMenuItem.Size = New System.Drawing.Size(100, 23)
        Me.HToolStripMenuItem1.Name = "HToolStripMenuItem1"
        Me.HToolStripMenuItem1.Size = New System.Drawing.Size(100, 23)
        Me.ImponiDeformataESforzoNormaleToolStripMenuItem.Name = "ImponiDeformataESforzoNormaleToolStripMenuItem"
        Me.ImponiDeformataToolStripMenuItem.Name = "ImponiDeformataToolStripMenuItem"
        Me.ImportaDaDXFToolStripMenuItem.Name = "ImportaDaDXFToolStripMenuItem"
        Me.ImpostaTipoDiCalcestruzzoCorrenteToolStripMenuItem.Name = "ImpostaTipoDiCalcestruzzoCorrenteToolStripMenuItem"
        Me.ImpostaToolStripMenuItem.Name = "ImpostaToolStripMenuItem"
        Me.InfoSuToolStripMenuItem.Name = "InfoSuToolStripMenuItem"
        Me.ModuloElasticoToolStripMenuItem.Name = "ModuloElasticoToolStripMenuItem"
        Me.ModuloElasticoToolStripMenuItem.Size = New System.Drawing.Size(100, 23)
        Me.NToolStripMenuItem.Name = "NToolStripMenuItem"
        Me.NToolStripMenuItem.Size = New System.Drawing.Size(100, 23)
        Me.NToolStripMenuItem1.Name = "NToolStripMenuItem1"
        Me.NToolStripMenuItem1.Size = New System.Drawing.Size(100, 23)
        Me.NomeToolStripMenuItem.Name = "NomeToolStripMenuItem"
        Me.NomeToolStripMenuItem.Size = New System.Drawing.Size(100, 23)
        Me.NomeToolStripMenuItem1.Name = "NomeToolStripMenuItem1"
        Me.NomeToolStripMenuItem1.Size = New System.Drawing.Size(100, 23)
        Me.NomeToolStripMenuItem2.Name = "NomeToolStripMenuItem2"
        Me.NomeToolStripMenuItem2.Size = New System.Drawing.Size(100, 23)
        Me.NumeroToolStripMenuItem.Name = "NumeroToolStripMenuItem"
        Me.NumeroToolStripMenuItem.Size = New System.Drawing.Size(100, 23)
        Me.NuovaSezioneToolStripMenuItem.Name = "NuovaSezioneToolStripMenuItem"
        Me.OrigineXToolStripMenuItem.Name = "OrigineXToolStripMenuItem"
        Me.OrigineXToolStripMenuItem.Size = New System.Drawing.Size(100, 23)
        Me.OrigineYToolStripMenuItem.Name = "OrigineYToolStripMenuItem"
        Me.OrigineYToolStripMenuItem.Size = New System.Drawing.Size(100, 23)
        Me.PanXToolStripMenuItem.Name = "PanXToolStripMenuItem"
        Me.PanXToolStripMenuItem.Size = New System.Drawing.Size(100, 23)
        Me.PanYToolStripMenuItem.Name = "PanYToolStripMenuItem"
        Me.PanYToolStripMenuItem.Size = New System.Drawing.Size(100, 23)
        Me.PassoXToolStripMenuItem.Name = "PassoXToolStripMenuItem"
        Me.PassoXToolStripMenuItem.Size = New System.Drawing.Size(100, 23)
        Me.PassoYToolStripMenuItem.Name = "PassoYToolStripMenuItem"
        Me.PassoYToolStripMenuItem.Size = New System.Drawing.Size(100, 23)
        Me.PosizioneXToolStripMenuItem.Name = "PosizioneXToolStripMenuItem"
        Me.PosizioneXToolStripMenuItem.Size = New System.Drawing.Size(100, 23)
        Me.PosizioneYToolStripMenuItem.Name = "PosizioneYToolStripMenuItem"
        Me.PosizioneYToolStripMenuItem.Size = New System.Drawing.Size(100, 23)
        Me.ProprietàToolStripMenuItem.Name = "ProprietàToolStripMenuItem"
        Me.ProprietàToolStripMenuItem1.Name = "ProprietàToolStripMenuItem1"
        Me.ProprietàToolStripMenuItem2.Name = "ProprietàToolStripMenuItem2"
        Me.RckToolStripMenuItem.Name = "RckToolStripMenuItem"
        Me.RckToolStripMenuItem.Size = New System.Drawing.Size(100, 23)
        Me.RettangoloToolStripMenuItem.Name = "RettangoloToolStripMenuItem"
        Me.RidisegnaToolStripMenuItem.Name = "RidisegnaToolStripMenuItem"
        Me.RinforzoToolStripMenuItem.Name = "RinforzoToolStripMenuItem"
        Me.RinforzoToolStripMenuItem.Size = New System.Drawing.Size(100, 23)
        Me.SalvaSuFileToolStripMenuItem.Name = "SalvaSuFileToolStripMenuItem"
        Me.SalvaToolStripMenuItem.Name = "SalvaToolStripMenuItem"
        Me.SelezionaTipoDiAcciaioToolStripMenuItem.Name = "SelezionaTipoDiAcciaioToolStripMenuItem"
        Me.SelezionaTipoDiCalcestruzzoToolStripMenuItem.Name = "SelezionaTipoDiCalcestruzzoToolStripMenuItem"
        Me.SelezionaTipoDiRinforzoToolStripMenuItem.Name = "SelezionaTipoDiRinforzoToolStripMenuItem"
        Me.SforzoNormaleFissatoToolStripMenuItem.Name = "SforzoNormaleFissatoToolStripMenuItem"
        Me.SpessoreToolStripMenuItem.Name = "SpessoreToolStripMenuItem"
        Me.SpessoreToolStripMenuItem.Size = New System.Drawing.Size(100, 23)
        Me.TToolStripMenuItem.Name = "TToolStripMenuItem"
        Me.TipoDiAcciaioToolStripMenuItem.Name = "TipoDiAcciaioToolStripMenuItem"
        Me.TipoDiAcciaioToolStripMenuItem1.Name = "TipoDiAcciaioToolStripMenuItem1"
        Me.ToolStripComboBox1.Name = "ToolStripComboBox1"
        Me.ToolStripComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ToolStripComboBox2.Name = "ToolStripComboBox2"
        Me.ToolStripComboBox2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ToolStripComboBox3.Name = "ToolStripComboBox3"
        Me.ToolStripComboBox3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ToolStripComboBox4.Name = "ToolStripComboBox4"
        Me.ToolStripComboBox4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ToolStripComboBox5.Name = "ToolStripComboBox5"
        Me.ToolStripComboBox5.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ToolStripComboBox6.Name = "ToolStripComboBox6"
        Me.ToolStripComboBox6.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
        Me.ToolStripSeparator12.Name = "ToolStripSeparator12"
        Me.ToolStripSeparator13.Name = "ToolStripSeparator13"
        Me.ToolStripSeparator14.Name = "ToolStripSeparator14"
        Me.ToolStripSeparator15.Name = "ToolStripSeparator15"
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripTextBox1.Name = "ToolStripTextBox1"
        Me.ToolStripTextBox1.Size = New System.Drawing.Size(100, 23)
        Me.ToolStripTextBox10.Name = "ToolStripTextBox10"
        Me.ToolStripTextBox10.Size = New System.Drawing.Size(100, 23)
        Me.ToolStripTextBox11.Name = "ToolStripTextBox11"
        Me.ToolStripTextBox11.Size = New System.Drawing.Size(100, 23)
        Me.ToolStripTextBox2.Name = "ToolStripTextBox2"
        Me.ToolStripTextBox2.Size = New System.Drawing.Size(100, 23)
        Me.ToolStripTextBox3.Name = "ToolStripTextBox3"
        Me.ToolStripTextBox3.Size = New System.Drawing.Size(100, 23)
        Me.ToolStripTextBox4.Name = "ToolStripTextBox4"
        Me.ToolStripTextBox4.Size = New System.Drawing.Size(100, 23)
        Me.ToolStripTextBox5.Name = "ToolStripTextBox5"
        Me.ToolStripTextBox5.Size = New System.Drawing.Size(100, 23)
        Me.ToolStripTextBox6.Name = "ToolStripTextBox6"
        Me.ToolStripTextBox6.Size = New System.Drawing.Size(100, 23)
        Me.ToolStripTextBox7.Name = "ToolStripTextBox7"
        Me.ToolStripTextBox7.Size = New System.Drawing.Size(100, 23)
        Me.ToolStripTextBox8.Name = "ToolStripTextBox8"
        Me.ToolStripTextBox8.Size = New System.Drawing.Size(100, 23)
        Me.ToolStripTextBox9.Name = "ToolStripTextBox9"
        Me.ToolStripTextBox9.Size = New System.Drawing.Size(100, 23)
        Me.TuttoToolStripMenuItem.Name = "TuttoToolStripMenuItem"
        Me.ValoreToolStripMenuItem.Name = "ValoreToolStripMenuItem"
        Me.ValoreToolStripMenuItem.Size = New System.Drawing.Size(100, 23)
        Me.VerticeToolStripMenuItem.Name = "VerticeToolStripMenuItem"
        Me.VisualizzaToolStripMenuItem.Name = "VisualizzaToolStripMenuItem"
        Me.VisualizzaToolStripMenuItem1.Name = "VisualizzaToolStripMenuItem1"
        Me.VisualizzaToolStripMenuItem2.Name = "VisualizzaToolStripMenuItem2"
        Me.YAsseNeutroToolStripMenuItem.Name = "YAsseNeutroToolStripMenuItem"
        Me.YAsseNeutroToolStripMenuItem.Size = New System.Drawing.Size(100, 23)
        Me.ZoomToolStripMenuItem.Name = "ZoomToolStripMenuItem"
        Me.ZoomToolStripMenuItem.Size = New System.Drawing.Size(100, 23)
        Me.ZoomToolStripMenuItem.Text = "1"
        Me.PanXToolStripMenuItem.Text = "0"
        Me.PanYToolStripMenuItem.Text = "0"
        Me.ToolStripMenuItem1.Text = "?"
        Me.PictureBox1.BackColor = System.Drawing.Color.White
        Me.PictureBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PictureBox1.Name = "PictureBox1"
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1})
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.SaveFileDialog1.Filter = "Section (*.sbs)|*.sbs|*.*|*.*"
        Me.OpenFileDialog1.Filter = "Section (*.sbs)|*.sbs|*.*|*.*"
        Me.OpenFileDialog2.Filter = "DXF (*.dxf)|*.dxf"
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(900, 650)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "frmSectionBuilder"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

End Class
