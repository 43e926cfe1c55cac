using ThemeManagementUI;
using ReportBase;
using System.Windows.Forms;
using iTextSharp.text;
using iTextSharp.text.pdf;
using System.Drawing;
using System.Drawing.Imaging;

using ModelManagement;

namespace ReportLibrary
{
  public partial class frmTab2 : System.Windows.Forms.UserControl
  {
    /// <summary>
    /// Holds disposable components created by the designer, such as the custom tab control.
    /// </summary>
    private System.ComponentModel.IContainer components;
    /// <summary>
    /// Handlers wired here, like LangToolStripMenuItem_Click, must exist in the other part of
    /// frmTab2.
    /// </summary>
    private void InitializeComponent()
    {
			this.components = new System.ComponentModel.Container();
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frmTab2));
			this.toolStrip1 = new System.Windows.Forms.ToolStrip();
			this.toolStripButton3 = new System.Windows.Forms.ToolStripButton();
			this.toolStripDropDownButton1 = new System.Windows.Forms.ToolStripDropDownButton();
			this.esportaRelazioneDiCalcoloToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
			this.esportaTabulatiDiInputToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
			this.esportaTabulatiDiOutputToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
			this.esportaInUnFileUnicoToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
			this.esportaInUnFilePerOgniAnalisiToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
			this.wordToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
			this.word2007ToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
			this.pDFToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
			this.toolStripSeparator3 = new System.Windows.Forms.ToolStripSeparator();
			this.esportaTabulatiVerificheFuoriPianoToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
			this.toolStripSeparator2 = new System.Windows.Forms.ToolStripSeparator();
			this.esportaInviluppiToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
			this.toolStripSeparator1 = new System.Windows.Forms.ToolStripSeparator();
			this.esportaRelazioneGeotecnicaToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
			this.esportaTabulatiGeotecniciToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
			this.toolStripDropDownButton2 = new System.Windows.Forms.ToolStripDropDownButton();
			this.toolStripMaxSL = new System.Windows.Forms.ToolStripMenuItem();
			this.ToolStripImageCapture = new System.Windows.Forms.ToolStripMenuItem();
			this.salvaSoloLeVerificheATaglioPeggioriPerLeAsteToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
			this.toolStripSeparator4 = new System.Windows.Forms.ToolStripSeparator();
			this.DontCaputeredNodeCheck_Tsmi = new System.Windows.Forms.ToolStripMenuItem();
			this.CaputeredOnlyWallToNodeCheck_Tsmi = new System.Windows.Forms.ToolStripMenuItem();
			this.toolStripSeparator5 = new System.Windows.Forms.ToolStripSeparator();
			this.capitoliInFileSeparati_tsmi = new System.Windows.Forms.ToolStripMenuItem();
			this.LinguaToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
			this.ItalianoToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
			this.EnglishToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
			this.FrenchToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
			this.GermanToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
			this.SpanishToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
			this.PortugueseToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
			this.TurkishToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
			this.GreekToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
			this.PersianToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
			this.JapaneseToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
			this.ChineseToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
			this.treeViewAnalysis = new ReportLibrary.frmTab2.MyTreeView();
			this.GroupBox2 = new System.Windows.Forms.GroupBox();
			this.label2 = new System.Windows.Forms.Label();
			this.numericUpDown1 = new System.Windows.Forms.NumericUpDown();
			this.ToolStrip2 = new System.Windows.Forms.ToolStrip();
			this.btnAggiungi = new System.Windows.Forms.ToolStripButton();
			this.btnElimina = new System.Windows.Forms.ToolStripButton();
			this.filterSL = new System.Windows.Forms.ToolStripDropDownButton();
			this.sLOToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
			this.sLDToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
			this.sLVToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
			this.sLCtoolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
			this.Label4 = new System.Windows.Forms.Label();
			this.ComboBox2 = new System.Windows.Forms.ComboBox();
			this.Label1 = new System.Windows.Forms.Label();
			this.ComboBox1 = new System.Windows.Forms.ComboBox();
			this.tabControl1 = new ThemeManagementUI.CustomTabControl(this.components);
			this.tabPage1 = new System.Windows.Forms.TabPage();
			this.treeViewChapter = new ReportLibrary.frmTab2.MyTreeView();
			this.tabPage2 = new System.Windows.Forms.TabPage();
			this.treeViewInput = new ReportLibrary.frmTab2.MyTreeView();
			this.tabPage3 = new System.Windows.Forms.TabPage();
			this.treeViewOutput = new ReportLibrary.frmTab2.MyTreeView();
			this.tabPage4 = new System.Windows.Forms.TabPage();
			this.treeViewChapterGeo = new ReportLibrary.frmTab2.MyTreeView();
			this.TreeViewEnvelop = new ReportLibrary.frmTab2.MyTreeView();
			this.panel1 = new System.Windows.Forms.Panel();
			this.toolStrip3 = new System.Windows.Forms.ToolStrip();
			this.btnAggiungiEnv = new System.Windows.Forms.ToolStripButton();
			this.btnEliminaEnv = new System.Windows.Forms.ToolStripButton();
			this.toolStrip1.SuspendLayout();
			this.GroupBox2.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.numericUpDown1)).BeginInit();
			this.ToolStrip2.SuspendLayout();
			this.tabControl1.SuspendLayout();
			this.tabPage1.SuspendLayout();
			this.tabPage2.SuspendLayout();
			this.tabPage3.SuspendLayout();
			this.tabPage4.SuspendLayout();
			this.panel1.SuspendLayout();
			this.toolStrip3.SuspendLayout();
			this.SuspendLayout();
			// 
			// toolStrip1
			// 
			this.toolStrip1.ImageScalingSize = new System.Drawing.Size(20, 20);
			this.toolStrip1.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.toolStripButton3,
            this.toolStripDropDownButton1,
            this.toolStripDropDownButton2,
            this.LinguaToolStripMenuItem});
			this.toolStrip1.Location = new System.Drawing.Point(0, 0);
			this.toolStrip1.Name = "toolStrip1";
			this.toolStrip1.Size = new System.Drawing.Size(892, 30);
			this.toolStrip1.TabIndex = 0;
			this.toolStrip1.Text = "toolStrip1";
			// 
			// toolStripButton3
			// 
			this.toolStripButton3.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right;
			this.toolStripButton3.Image = ((System.Drawing.Image)(resources.GetObject("toolStripButton3.Image")));
			this.toolStripButton3.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None;
			this.toolStripButton3.ImageTransparentColor = System.Drawing.Color.Magenta;
			this.toolStripButton3.Name = "toolStripButton3";
			this.toolStripButton3.Size = new System.Drawing.Size(68, 27);
			this.toolStripButton3.Text = "Chiudi";
			this.toolStripButton3.Click += new System.EventHandler(this.toolStripButton3_Click);
			// 
			// toolStripDropDownButton1
			// 
			this.toolStripDropDownButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text;
			this.toolStripDropDownButton1.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.esportaRelazioneDiCalcoloToolStripMenuItem,
            this.esportaTabulatiDiInputToolStripMenuItem,
            this.esportaTabulatiDiOutputToolStripMenuItem,
            this.toolStripSeparator1,
            this.esportaRelazioneGeotecnicaToolStripMenuItem,
            this.esportaTabulatiGeotecniciToolStripMenuItem});
			this.toolStripDropDownButton1.Image = ((System.Drawing.Image)(resources.GetObject("toolStripDropDownButton1.Image")));
			this.toolStripDropDownButton1.ImageTransparentColor = System.Drawing.Color.Magenta;
			this.toolStripDropDownButton1.Name = "toolStripDropDownButton1";
			this.toolStripDropDownButton1.Size = new System.Drawing.Size(59, 27);
			this.toolStripDropDownButton1.Tag = "";
			this.toolStripDropDownButton1.Text = "Esporta";
			// 
			// esportaRelazioneDiCalcoloToolStripMenuItem
			// 
			this.esportaRelazioneDiCalcoloToolStripMenuItem.Name = "esportaRelazioneDiCalcoloToolStripMenuItem";
			this.esportaRelazioneDiCalcoloToolStripMenuItem.Size = new System.Drawing.Size(186, 22);
			this.esportaRelazioneDiCalcoloToolStripMenuItem.Text = "Relazione Generale";
			this.esportaRelazioneDiCalcoloToolStripMenuItem.Click += new System.EventHandler(this.esportaRelazioneDiCalcoloToolStripMenuItem_Click);
			// 
			// esportaTabulatiDiInputToolStripMenuItem
			// 
			this.esportaTabulatiDiInputToolStripMenuItem.Name = "esportaTabulatiDiInputToolStripMenuItem";
			this.esportaTabulatiDiInputToolStripMenuItem.Size = new System.Drawing.Size(186, 22);
			this.esportaTabulatiDiInputToolStripMenuItem.Text = "Tabulati di Input";
			this.esportaTabulatiDiInputToolStripMenuItem.Click += new System.EventHandler(this.esportaTabulatiDiInputToolStripMenuItem_Click);
			// 
			// esportaTabulatiDiOutputToolStripMenuItem
			// 
			this.esportaTabulatiDiOutputToolStripMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.esportaInUnFileUnicoToolStripMenuItem,
            this.esportaInUnFilePerOgniAnalisiToolStripMenuItem,
            this.toolStripSeparator3,
            this.esportaTabulatiVerificheFuoriPianoToolStripMenuItem,
            this.toolStripSeparator2,
            this.esportaInviluppiToolStripMenuItem});
			this.esportaTabulatiDiOutputToolStripMenuItem.Name = "esportaTabulatiDiOutputToolStripMenuItem";
			this.esportaTabulatiDiOutputToolStripMenuItem.Size = new System.Drawing.Size(186, 22);
			this.esportaTabulatiDiOutputToolStripMenuItem.Text = "Tabulati di Output";
			// 
			// esportaInUnFileUnicoToolStripMenuItem
			// 
			this.esportaInUnFileUnicoToolStripMenuItem.Name = "esportaInUnFileUnicoToolStripMenuItem";
			this.esportaInUnFileUnicoToolStripMenuItem.Size = new System.Drawing.Size(308, 22);
			this.esportaInUnFileUnicoToolStripMenuItem.Text = "Crea un file UNICO";
			this.esportaInUnFileUnicoToolStripMenuItem.Click += new System.EventHandler(this.esportaInUnFileUnicoToolStripMenuItem_Click);
			// 
			// esportaInUnFilePerOgniAnalisiToolStripMenuItem
			// 
			this.esportaInUnFilePerOgniAnalisiToolStripMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.wordToolStripMenuItem,
            this.word2007ToolStripMenuItem,
            this.pDFToolStripMenuItem});
			this.esportaInUnFilePerOgniAnalisiToolStripMenuItem.Name = "esportaInUnFilePerOgniAnalisiToolStripMenuItem";
			this.esportaInUnFilePerOgniAnalisiToolStripMenuItem.Size = new System.Drawing.Size(308, 22);
			this.esportaInUnFilePerOgniAnalisiToolStripMenuItem.Text = "Crea un file DIVERSO per ogni analisi e passo";
			// 
			// wordToolStripMenuItem
			// 
			this.wordToolStripMenuItem.Name = "wordToolStripMenuItem";
			this.wordToolStripMenuItem.Size = new System.Drawing.Size(172, 22);
			this.wordToolStripMenuItem.Text = "Word (*.docx)";
			this.wordToolStripMenuItem.Click += new System.EventHandler(this.esportaInUnFilePerOgniAnalisiToolStripMenuItemWord_Click);
			// 
			// word2007ToolStripMenuItem
			// 
			this.word2007ToolStripMenuItem.Name = "word2007ToolStripMenuItem";
			this.word2007ToolStripMenuItem.Size = new System.Drawing.Size(172, 22);
			this.word2007ToolStripMenuItem.Text = "Word2007 (*.docx)";
			this.word2007ToolStripMenuItem.Click += new System.EventHandler(this.esportaInUnFilePerOgniAnalisiToolStripMenuItemWord07_Click);
			// 
			// pDFToolStripMenuItem
			// 
			this.pDFToolStripMenuItem.Name = "pDFToolStripMenuItem";
			this.pDFToolStripMenuItem.Size = new System.Drawing.Size(172, 22);
			this.pDFToolStripMenuItem.Text = "Pdf (*.pdf)";
			this.pDFToolStripMenuItem.Click += new System.EventHandler(this.esportaInUnFilePerOgniAnalisiToolStripMenuItemPdf_Click);
			// 
			// toolStripSeparator3
			// 
			this.toolStripSeparator3.Name = "toolStripSeparator3";
			this.toolStripSeparator3.Size = new System.Drawing.Size(305, 6);
			// 
			// esportaTabulatiVerificheFuoriPianoToolStripMenuItem
			// 
			this.esportaTabulatiVerificheFuoriPianoToolStripMenuItem.Name = "esportaTabulatiVerificheFuoriPianoToolStripMenuItem";
			this.esportaTabulatiVerificheFuoriPianoToolStripMenuItem.Size = new System.Drawing.Size(308, 22);
			this.esportaTabulatiVerificheFuoriPianoToolStripMenuItem.Text = "Crea tabulati Verifiche fuori piano";
			this.esportaTabulatiVerificheFuoriPianoToolStripMenuItem.Click += new System.EventHandler(this.esportaTabulatiVerificheFuoriPianoToolStripMenuItem_Click);
			// 
			// toolStripSeparator2
			// 
			this.toolStripSeparator2.Name = "toolStripSeparator2";
			this.toolStripSeparator2.Size = new System.Drawing.Size(305, 6);
			// 
			// esportaInviluppiToolStripMenuItem
			// 
			this.esportaInviluppiToolStripMenuItem.Name = "esportaInviluppiToolStripMenuItem";
			this.esportaInviluppiToolStripMenuItem.Size = new System.Drawing.Size(308, 22);
			this.esportaInviluppiToolStripMenuItem.Text = "Crea tabulati Inviluppi";
			this.esportaInviluppiToolStripMenuItem.Click += new System.EventHandler(this.esportaInviluppiToolStripMenuItem_Click);
			// 
			// toolStripSeparator1
			// 
			this.toolStripSeparator1.Name = "toolStripSeparator1";
			this.toolStripSeparator1.Size = new System.Drawing.Size(183, 6);
			// 
			// esportaRelazioneGeotecnicaToolStripMenuItem
			// 
			this.esportaRelazioneGeotecnicaToolStripMenuItem.Name = "esportaRelazioneGeotecnicaToolStripMenuItem";
			this.esportaRelazioneGeotecnicaToolStripMenuItem.Size = new System.Drawing.Size(186, 22);
			this.esportaRelazioneGeotecnicaToolStripMenuItem.Text = "Relazione Geotecnica";
			this.esportaRelazioneGeotecnicaToolStripMenuItem.Click += new System.EventHandler(this.esportaRelazineGeotecnicaToolStripMenuItem_Click);
			// 
			// esportaTabulatiGeotecniciToolStripMenuItem
			// 
			this.esportaTabulatiGeotecniciToolStripMenuItem.Name = "esportaTabulatiGeotecniciToolStripMenuItem";
			this.esportaTabulatiGeotecniciToolStripMenuItem.Size = new System.Drawing.Size(186, 22);
			this.esportaTabulatiGeotecniciToolStripMenuItem.Text = "Tabulati Geotecnici";
			this.esportaTabulatiGeotecniciToolStripMenuItem.Click += new System.EventHandler(this.esportaTabulatiGeotecniciToolStripMenuItem_Click);
			// 
			// toolStripDropDownButton2
			// 
			this.toolStripDropDownButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text;
			this.toolStripDropDownButton2.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.toolStripMaxSL,
            this.ToolStripImageCapture,
            this.salvaSoloLeVerificheATaglioPeggioriPerLeAsteToolStripMenuItem,
            this.toolStripSeparator4,
            this.DontCaputeredNodeCheck_Tsmi,
            this.CaputeredOnlyWallToNodeCheck_Tsmi,
            this.toolStripSeparator5,
            this.capitoliInFileSeparati_tsmi});
			this.toolStripDropDownButton2.Image = ((System.Drawing.Image)(resources.GetObject("toolStripDropDownButton2.Image")));
			this.toolStripDropDownButton2.ImageTransparentColor = System.Drawing.Color.Magenta;
			this.toolStripDropDownButton2.Name = "toolStripDropDownButton2";
			this.toolStripDropDownButton2.Size = new System.Drawing.Size(61, 27);
			this.toolStripDropDownButton2.Text = "Opzioni";
			// 
			// toolStripMaxSL
			// 
			this.toolStripMaxSL.Name = "toolStripMaxSL";
			this.toolStripMaxSL.Size = new System.Drawing.Size(390, 22);
			this.toolStripMaxSL.Text = "Considera solo lo stato limite più gravoso in Relazione";
			this.toolStripMaxSL.Click += new System.EventHandler(this.toolStripMenuItem1_Click);
			this.toolStripMaxSL.MouseEnter += new System.EventHandler(this.toolStripDropDownButton2_MouseEnter);
			this.toolStripMaxSL.MouseLeave += new System.EventHandler(this.toolStripDropDownButton2_MouseLeave);
			// 
			// ToolStripImageCapture
			// 
			this.ToolStripImageCapture.Name = "ToolStripImageCapture";
			this.ToolStripImageCapture.Size = new System.Drawing.Size(390, 22);
			this.ToolStripImageCapture.Text = "Cattura sempre le immagini prima di esportare la Relazione";
			this.ToolStripImageCapture.Click += new System.EventHandler(this.ToolStripImageCapture_Click);
			this.ToolStripImageCapture.MouseEnter += new System.EventHandler(this.toolStripDropDownButton2_MouseEnter);
			this.ToolStripImageCapture.MouseLeave += new System.EventHandler(this.toolStripDropDownButton2_MouseLeave);
			// 
			// salvaSoloLeVerificheATaglioPeggioriPerLeAsteToolStripMenuItem
			// 
			this.salvaSoloLeVerificheATaglioPeggioriPerLeAsteToolStripMenuItem.Name = "salvaSoloLeVerificheATaglioPeggioriPerLeAsteToolStripMenuItem";
			this.salvaSoloLeVerificheATaglioPeggioriPerLeAsteToolStripMenuItem.Size = new System.Drawing.Size(390, 22);
			this.salvaSoloLeVerificheATaglioPeggioriPerLeAsteToolStripMenuItem.Text = "Salva solo le verifiche a taglio peggiori per le aste";
			this.salvaSoloLeVerificheATaglioPeggioriPerLeAsteToolStripMenuItem.Click += new System.EventHandler(this.salvaSoloLeVerificheATaglioPeggioriPerLeAsteToolStripMenuItem_Click);
			this.salvaSoloLeVerificheATaglioPeggioriPerLeAsteToolStripMenuItem.MouseEnter += new System.EventHandler(this.toolStripDropDownButton2_MouseEnter);
			this.salvaSoloLeVerificheATaglioPeggioriPerLeAsteToolStripMenuItem.MouseLeave += new System.EventHandler(this.toolStripDropDownButton2_MouseLeave);
			// 
			// toolStripSeparator4
			// 
			this.toolStripSeparator4.Name = "toolStripSeparator4";
			this.toolStripSeparator4.Size = new System.Drawing.Size(387, 6);
			// 
			// DontCaputeredNodeCheck_Tsmi
			// 
			this.DontCaputeredNodeCheck_Tsmi.Name = "DontCaputeredNodeCheck_Tsmi";
			this.DontCaputeredNodeCheck_Tsmi.Size = new System.Drawing.Size(390, 22);
			this.DontCaputeredNodeCheck_Tsmi.Text = "Non catturare le immagini dei dettagli delle verifiche ai nodi";
			this.DontCaputeredNodeCheck_Tsmi.Click += new System.EventHandler(this.DontCaputeredNodeCheck_Tsmi_Click);
			this.DontCaputeredNodeCheck_Tsmi.MouseEnter += new System.EventHandler(this.toolStripDropDownButton2_MouseEnter);
			this.DontCaputeredNodeCheck_Tsmi.MouseLeave += new System.EventHandler(this.toolStripDropDownButton2_MouseLeave);
			// 
			// CaputeredOnlyWallToNodeCheck_Tsmi
			// 
			this.CaputeredOnlyWallToNodeCheck_Tsmi.Checked = true;
			this.CaputeredOnlyWallToNodeCheck_Tsmi.CheckState = System.Windows.Forms.CheckState.Checked;
			this.CaputeredOnlyWallToNodeCheck_Tsmi.Name = "CaputeredOnlyWallToNodeCheck_Tsmi";
			this.CaputeredOnlyWallToNodeCheck_Tsmi.Size = new System.Drawing.Size(390, 22);
			this.CaputeredOnlyWallToNodeCheck_Tsmi.Text = "Cattura solo le pareti dei nodi che sono stati verificati";
			this.CaputeredOnlyWallToNodeCheck_Tsmi.Click += new System.EventHandler(this.CaputeredOnlyWallToNodeCheck_Tsmi_Click);
			this.CaputeredOnlyWallToNodeCheck_Tsmi.MouseEnter += new System.EventHandler(this.toolStripDropDownButton2_MouseEnter);
			this.CaputeredOnlyWallToNodeCheck_Tsmi.MouseLeave += new System.EventHandler(this.toolStripDropDownButton2_MouseLeave);
			// 
			// toolStripSeparator5
			// 
			this.toolStripSeparator5.Name = "toolStripSeparator5";
			this.toolStripSeparator5.Size = new System.Drawing.Size(387, 6);
			// 
			// capitoliInFileSeparati_tsmi
			// 
			this.capitoliInFileSeparati_tsmi.Name = "capitoliInFileSeparati_tsmi";
			this.capitoliInFileSeparati_tsmi.Size = new System.Drawing.Size(390, 22);
			this.capitoliInFileSeparati_tsmi.Text = "Esporta i capitoli della relazione in file separati";
			this.capitoliInFileSeparati_tsmi.Click += new System.EventHandler(this.capitoliInFileSeparati_tsmi_Click);
			this.capitoliInFileSeparati_tsmi.MouseEnter += new System.EventHandler(this.toolStripDropDownButton2_MouseEnter);
			this.capitoliInFileSeparati_tsmi.MouseLeave += new System.EventHandler(this.toolStripDropDownButton2_MouseLeave);
			// 
			// LinguaToolStripMenuItem
			// 
			this.LinguaToolStripMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.ItalianoToolStripMenuItem,
            this.EnglishToolStripMenuItem,
            this.FrenchToolStripMenuItem,
            this.GermanToolStripMenuItem,
            this.SpanishToolStripMenuItem,
            this.PortugueseToolStripMenuItem,
            this.TurkishToolStripMenuItem,
            this.GreekToolStripMenuItem,
            this.PersianToolStripMenuItem,
            this.JapaneseToolStripMenuItem,
            this.ChineseToolStripMenuItem});
			this.LinguaToolStripMenuItem.Image = global::ReportLibrary.Properties.Resources.IT_flag;
			this.LinguaToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None;
			this.LinguaToolStripMenuItem.Name = "LinguaToolStripMenuItem";
			this.LinguaToolStripMenuItem.Size = new System.Drawing.Size(35, 30);
			// 
			// ItalianoToolStripMenuItem
			// 
			this.ItalianoToolStripMenuItem.Image = ((System.Drawing.Image)(resources.GetObject("ItalianoToolStripMenuItem.Image")));
			this.ItalianoToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None;
			this.ItalianoToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Magenta;
			this.ItalianoToolStripMenuItem.Name = "ItalianoToolStripMenuItem";
			this.ItalianoToolStripMenuItem.Size = new System.Drawing.Size(141, 22);
			this.ItalianoToolStripMenuItem.Tag = "it";
			this.ItalianoToolStripMenuItem.Text = "Italian";
			this.ItalianoToolStripMenuItem.Click += new System.EventHandler(this.LangToolStripMenuItem_Click);
			// 
			// EnglishToolStripMenuItem
			// 
			this.EnglishToolStripMenuItem.Image = ((System.Drawing.Image)(resources.GetObject("EnglishToolStripMenuItem.Image")));
			this.EnglishToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None;
			this.EnglishToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Magenta;
			this.EnglishToolStripMenuItem.Name = "EnglishToolStripMenuItem";
			this.EnglishToolStripMenuItem.Size = new System.Drawing.Size(141, 22);
			this.EnglishToolStripMenuItem.Tag = "en";
			this.EnglishToolStripMenuItem.Text = "English";
			this.EnglishToolStripMenuItem.Click += new System.EventHandler(this.LangToolStripMenuItem_Click);
			// 
			// FrenchToolStripMenuItem
			// 
			this.FrenchToolStripMenuItem.Image = ((System.Drawing.Image)(resources.GetObject("FrenchToolStripMenuItem.Image")));
			this.FrenchToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None;
			this.FrenchToolStripMenuItem.Name = "FrenchToolStripMenuItem";
			this.FrenchToolStripMenuItem.Size = new System.Drawing.Size(141, 22);
			this.FrenchToolStripMenuItem.Text = "French";
			this.FrenchToolStripMenuItem.Visible = false;
			this.FrenchToolStripMenuItem.Click += new System.EventHandler(this.LangToolStripMenuItem_Click);
			// 
			// GermanToolStripMenuItem
			// 
			this.GermanToolStripMenuItem.Image = ((System.Drawing.Image)(resources.GetObject("GermanToolStripMenuItem.Image")));
			this.GermanToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None;
			this.GermanToolStripMenuItem.Name = "GermanToolStripMenuItem";
			this.GermanToolStripMenuItem.Size = new System.Drawing.Size(141, 22);
			this.GermanToolStripMenuItem.Text = "German";
			this.GermanToolStripMenuItem.Visible = false;
			this.GermanToolStripMenuItem.Click += new System.EventHandler(this.LangToolStripMenuItem_Click);
			// 
			// SpanishToolStripMenuItem
			// 
			this.SpanishToolStripMenuItem.Image = ((System.Drawing.Image)(resources.GetObject("SpanishToolStripMenuItem.Image")));
			this.SpanishToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None;
			this.SpanishToolStripMenuItem.Name = "SpanishToolStripMenuItem";
			this.SpanishToolStripMenuItem.Size = new System.Drawing.Size(141, 22);
			this.SpanishToolStripMenuItem.Text = "Spanish";
			this.SpanishToolStripMenuItem.Visible = false;
			this.SpanishToolStripMenuItem.Click += new System.EventHandler(this.LangToolStripMenuItem_Click);
			// 
			// PortugueseToolStripMenuItem
			// 
			this.PortugueseToolStripMenuItem.Image = ((System.Drawing.Image)(resources.GetObject("PortugueseToolStripMenuItem.Image")));
			this.PortugueseToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None;
			this.PortugueseToolStripMenuItem.Name = "PortugueseToolStripMenuItem";
			this.PortugueseToolStripMenuItem.Size = new System.Drawing.Size(141, 22);
			this.PortugueseToolStripMenuItem.Tag = "pt";
			this.PortugueseToolStripMenuItem.Text = "Portuguese";
			this.PortugueseToolStripMenuItem.Click += new System.EventHandler(this.LangToolStripMenuItem_Click);
			// 
			// TurkishToolStripMenuItem
			// 
			this.TurkishToolStripMenuItem.Image = ((System.Drawing.Image)(resources.GetObject("TurkishToolStripMenuItem.Image")));
			this.TurkishToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None;
			this.TurkishToolStripMenuItem.Name = "TurkishToolStripMenuItem";
			this.TurkishToolStripMenuItem.Size = new System.Drawing.Size(141, 22);
			this.TurkishToolStripMenuItem.Text = "Turkish";
			this.TurkishToolStripMenuItem.Visible = false;
			this.TurkishToolStripMenuItem.Click += new System.EventHandler(this.LangToolStripMenuItem_Click);
			// 
			// GreekToolStripMenuItem
			// 
			this.GreekToolStripMenuItem.Image = ((System.Drawing.Image)(resources.GetObject("GreekToolStripMenuItem.Image")));
			this.GreekToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None;
			this.GreekToolStripMenuItem.Name = "GreekToolStripMenuItem";
			this.GreekToolStripMenuItem.Size = new System.Drawing.Size(141, 22);
			this.GreekToolStripMenuItem.Text = "Greek";
			this.GreekToolStripMenuItem.Visible = false;
			this.GreekToolStripMenuItem.Click += new System.EventHandler(this.LangToolStripMenuItem_Click);
			// 
			// PersianToolStripMenuItem
			// 
			this.PersianToolStripMenuItem.Image = ((System.Drawing.Image)(resources.GetObject("PersianToolStripMenuItem.Image")));
			this.PersianToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None;
			this.PersianToolStripMenuItem.Name = "PersianToolStripMenuItem";
			this.PersianToolStripMenuItem.Size = new System.Drawing.Size(141, 22);
			this.PersianToolStripMenuItem.Text = "Persian";
			this.PersianToolStripMenuItem.Visible = false;
			this.PersianToolStripMenuItem.Click += new System.EventHandler(this.LangToolStripMenuItem_Click);
			// 
			// JapaneseToolStripMenuItem
			// 
			this.JapaneseToolStripMenuItem.Image = ((System.Drawing.Image)(resources.GetObject("JapaneseToolStripMenuItem.Image")));
			this.JapaneseToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None;
			this.JapaneseToolStripMenuItem.Name = "JapaneseToolStripMenuItem";
			this.JapaneseToolStripMenuItem.Size = new System.Drawing.Size(141, 22);
			this.JapaneseToolStripMenuItem.Text = "Japanese";
			this.JapaneseToolStripMenuItem.Visible = false;
			this.JapaneseToolStripMenuItem.Click += new System.EventHandler(this.LangToolStripMenuItem_Click);
			// 
			// ChineseToolStripMenuItem
			// 
			this.ChineseToolStripMenuItem.Image = ((System.Drawing.Image)(resources.GetObject("ChineseToolStripMenuItem.Image")));
			this.ChineseToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None;
			this.ChineseToolStripMenuItem.Name = "ChineseToolStripMenuItem";
			this.ChineseToolStripMenuItem.Size = new System.Drawing.Size(141, 22);
			this.ChineseToolStripMenuItem.Text = "Chinese";
			this.ChineseToolStripMenuItem.Visible = false;
			this.ChineseToolStripMenuItem.Click += new System.EventHandler(this.LangToolStripMenuItem_Click);
			// 
			// treeViewAnalysis
			// 
			this.treeViewAnalysis.Location = new System.Drawing.Point(12, 207);
			this.treeViewAnalysis.Name = "treeViewAnalysis";
			this.treeViewAnalysis.Size = new System.Drawing.Size(322, 277);
			this.treeViewAnalysis.TabIndex = 2;
			this.treeViewAnalysis.AfterCheck += new System.Windows.Forms.TreeViewEventHandler(this.treeView1_AfterCheck);
			this.treeViewAnalysis.BeforeSelect += new System.Windows.Forms.TreeViewCancelEventHandler(this.treeView_BeforeSelect);
			// 
			// GroupBox2
			// 
			this.GroupBox2.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
			this.GroupBox2.Controls.Add(this.label2);
			this.GroupBox2.Controls.Add(this.numericUpDown1);
			this.GroupBox2.Controls.Add(this.ToolStrip2);
			this.GroupBox2.Controls.Add(this.Label4);
			this.GroupBox2.Controls.Add(this.ComboBox2);
			this.GroupBox2.Controls.Add(this.Label1);
			this.GroupBox2.Controls.Add(this.ComboBox1);
			this.GroupBox2.Font = new System.Drawing.Font("Segoe UI", 9F);
			this.GroupBox2.Location = new System.Drawing.Point(12, 33);
			this.GroupBox2.Name = "GroupBox2";
			this.GroupBox2.Size = new System.Drawing.Size(322, 168);
			this.GroupBox2.TabIndex = 20;
			this.GroupBox2.TabStop = false;
			this.GroupBox2.Text = "Analisi e passo da inserire in relazione e nei tabulati";
			// 
			// label2
			// 
			this.label2.AutoSize = true;
			this.label2.Font = new System.Drawing.Font("Segoe UI", 9F);
			this.label2.ImeMode = System.Windows.Forms.ImeMode.NoControl;
			this.label2.Location = new System.Drawing.Point(226, 80);
			this.label2.Name = "label2";
			this.label2.Size = new System.Drawing.Size(37, 15);
			this.label2.TabIndex = 20;
			this.label2.Text = "Passo";
			// 
			// numericUpDown1
			// 
			this.numericUpDown1.Location = new System.Drawing.Point(266, 78);
			this.numericUpDown1.Maximum = new decimal(new int[] {
            1000,
            0,
            0,
            0});
			this.numericUpDown1.Minimum = new decimal(new int[] {
            1,
            0,
            0,
            0});
			this.numericUpDown1.Name = "numericUpDown1";
			this.numericUpDown1.Size = new System.Drawing.Size(49, 23);
			this.numericUpDown1.TabIndex = 19;
			this.numericUpDown1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
			this.numericUpDown1.Value = new decimal(new int[] {
            1,
            0,
            0,
            0});
			// 
			// ToolStrip2
			// 
			this.ToolStrip2.BackColor = System.Drawing.SystemColors.Control;
			this.ToolStrip2.Dock = System.Windows.Forms.DockStyle.Bottom;
			this.ToolStrip2.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden;
			this.ToolStrip2.ImageScalingSize = new System.Drawing.Size(20, 20);
			this.ToolStrip2.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.btnAggiungi,
            this.btnElimina,
            this.filterSL});
			this.ToolStrip2.Location = new System.Drawing.Point(3, 138);
			this.ToolStrip2.Name = "ToolStrip2";
			this.ToolStrip2.Size = new System.Drawing.Size(316, 27);
			this.ToolStrip2.TabIndex = 18;
			this.ToolStrip2.Text = "ToolStrip2";
			// 
			// btnAggiungi
			// 
			this.btnAggiungi.Image = ((System.Drawing.Image)(resources.GetObject("btnAggiungi.Image")));
			this.btnAggiungi.ImageTransparentColor = System.Drawing.Color.Magenta;
			this.btnAggiungi.Name = "btnAggiungi";
			this.btnAggiungi.Size = new System.Drawing.Size(80, 24);
			this.btnAggiungi.Text = "Aggiungi";
			this.btnAggiungi.Click += new System.EventHandler(this.btnAggiungi_Click);
			// 
			// btnElimina
			// 
			this.btnElimina.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right;
			this.btnElimina.Image = ((System.Drawing.Image)(resources.GetObject("btnElimina.Image")));
			this.btnElimina.ImageTransparentColor = System.Drawing.Color.Magenta;
			this.btnElimina.Name = "btnElimina";
			this.btnElimina.Size = new System.Drawing.Size(70, 24);
			this.btnElimina.Text = "Elimina";
			this.btnElimina.Click += new System.EventHandler(this.btnElimina_Click);
			// 
			// filterSL
			// 
			this.filterSL.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
			this.filterSL.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.sLOToolStripMenuItem,
            this.sLDToolStripMenuItem,
            this.sLVToolStripMenuItem,
            this.sLCtoolStripMenuItem});
			this.filterSL.Image = ((System.Drawing.Image)(resources.GetObject("filterSL.Image")));
			this.filterSL.ImageTransparentColor = System.Drawing.Color.Transparent;
			this.filterSL.Name = "filterSL";
			this.filterSL.Size = new System.Drawing.Size(33, 24);
			// 
			// sLOToolStripMenuItem
			// 
			this.sLOToolStripMenuItem.AutoSize = false;
			this.sLOToolStripMenuItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text;
			this.sLOToolStripMenuItem.Name = "sLOToolStripMenuItem";
			this.sLOToolStripMenuItem.Size = new System.Drawing.Size(70, 22);
			this.sLOToolStripMenuItem.Text = "SLO";
			this.sLOToolStripMenuItem.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			this.sLOToolStripMenuItem.Click += new System.EventHandler(this.SLbyFilter_click);
			// 
			// sLDToolStripMenuItem
			// 
			this.sLDToolStripMenuItem.AutoSize = false;
			this.sLDToolStripMenuItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text;
			this.sLDToolStripMenuItem.Name = "sLDToolStripMenuItem";
			this.sLDToolStripMenuItem.Size = new System.Drawing.Size(70, 22);
			this.sLDToolStripMenuItem.Text = "SLD";
			this.sLDToolStripMenuItem.Click += new System.EventHandler(this.SLbyFilter_click);
			// 
			// sLVToolStripMenuItem
			// 
			this.sLVToolStripMenuItem.AutoSize = false;
			this.sLVToolStripMenuItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text;
			this.sLVToolStripMenuItem.Name = "sLVToolStripMenuItem";
			this.sLVToolStripMenuItem.Size = new System.Drawing.Size(70, 22);
			this.sLVToolStripMenuItem.Text = "SLV";
			this.sLVToolStripMenuItem.Click += new System.EventHandler(this.SLbyFilter_click);
			// 
			// sLCtoolStripMenuItem
			// 
			this.sLCtoolStripMenuItem.AutoSize = false;
			this.sLCtoolStripMenuItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text;
			this.sLCtoolStripMenuItem.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
			this.sLCtoolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None;
			this.sLCtoolStripMenuItem.Name = "sLCtoolStripMenuItem";
			this.sLCtoolStripMenuItem.Size = new System.Drawing.Size(70, 22);
			this.sLCtoolStripMenuItem.Text = "SLC";
			this.sLCtoolStripMenuItem.Click += new System.EventHandler(this.SLbyFilter_click);
			// 
			// Label4
			// 
			this.Label4.AutoSize = true;
			this.Label4.Font = new System.Drawing.Font("Segoe UI", 9F);
			this.Label4.ImeMode = System.Windows.Forms.ImeMode.NoControl;
			this.Label4.Location = new System.Drawing.Point(6, 78);
			this.Label4.Name = "Label4";
			this.Label4.Size = new System.Drawing.Size(70, 15);
			this.Label4.TabIndex = 16;
			this.Label4.Text = "Stato Limite";
			// 
			// ComboBox2
			// 
			this.ComboBox2.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
			this.ComboBox2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.ComboBox2.FormattingEnabled = true;
			this.ComboBox2.Location = new System.Drawing.Point(81, 76);
			this.ComboBox2.Name = "ComboBox2";
			this.ComboBox2.Size = new System.Drawing.Size(116, 23);
			this.ComboBox2.TabIndex = 15;
			this.ComboBox2.SelectedIndexChanged += new System.EventHandler(this.ComboBox2_SelectedIndexChanged);
			// 
			// Label1
			// 
			this.Label1.AutoSize = true;
			this.Label1.Font = new System.Drawing.Font("Segoe UI", 9F);
			this.Label1.ImeMode = System.Windows.Forms.ImeMode.NoControl;
			this.Label1.Location = new System.Drawing.Point(6, 42);
			this.Label1.Name = "Label1";
			this.Label1.Size = new System.Drawing.Size(42, 15);
			this.Label1.TabIndex = 6;
			this.Label1.Text = "Analisi";
			// 
			// ComboBox1
			// 
			this.ComboBox1.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
			this.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.ComboBox1.FormattingEnabled = true;
			this.ComboBox1.Location = new System.Drawing.Point(81, 42);
			this.ComboBox1.Name = "ComboBox1";
			this.ComboBox1.Size = new System.Drawing.Size(235, 23);
			this.ComboBox1.TabIndex = 4;
			this.ComboBox1.SelectedIndexChanged += new System.EventHandler(this.ComboBox1_SelectedIndexChanged);
			// 
			// tabControl1
			// 
			this.tabControl1.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
			this.tabControl1.Controls.Add(this.tabPage1);
			this.tabControl1.Controls.Add(this.tabPage2);
			this.tabControl1.Controls.Add(this.tabPage3);
			this.tabControl1.Controls.Add(this.tabPage4);
			this.tabControl1.Font = new System.Drawing.Font("Segoe UI", 9F);
			this.tabControl1.ForegroundColor = System.Drawing.Color.Black;
			this.tabControl1.Location = new System.Drawing.Point(340, 33);
			this.tabControl1.Name = "tabControl1";
			this.tabControl1.SelectedForegroundColor = System.Drawing.Color.OrangeRed;
			this.tabControl1.SelectedIndex = 0;
			this.tabControl1.Size = new System.Drawing.Size(547, 663);
			this.tabControl1.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight;
			this.tabControl1.TabIndex = 23;
			// 
			// tabPage1
			// 
			this.tabPage1.BackColor = System.Drawing.Color.White;
			this.tabPage1.Controls.Add(this.treeViewChapter);
			this.tabPage1.Location = new System.Drawing.Point(4, 25);
			this.tabPage1.Name = "tabPage1";
			this.tabPage1.Padding = new System.Windows.Forms.Padding(3);
			this.tabPage1.Size = new System.Drawing.Size(539, 634);
			this.tabPage1.TabIndex = 0;
			this.tabPage1.Text = "Relazione Generale";
			// 
			// treeViewChapter
			// 
			this.treeViewChapter.Dock = System.Windows.Forms.DockStyle.Fill;
			this.treeViewChapter.Location = new System.Drawing.Point(3, 3);
			this.treeViewChapter.Name = "treeViewChapter";
			this.treeViewChapter.Size = new System.Drawing.Size(533, 628);
			this.treeViewChapter.TabIndex = 3;
			this.treeViewChapter.AfterCheck += new System.Windows.Forms.TreeViewEventHandler(this.treeView_AfterCheck);
			this.treeViewChapter.BeforeSelect += new System.Windows.Forms.TreeViewCancelEventHandler(this.treeView_BeforeSelect);
			// 
			// tabPage2
			// 
			this.tabPage2.BackColor = System.Drawing.Color.White;
			this.tabPage2.Controls.Add(this.treeViewInput);
			this.tabPage2.Location = new System.Drawing.Point(4, 25);
			this.tabPage2.Name = "tabPage2";
			this.tabPage2.Padding = new System.Windows.Forms.Padding(3);
			this.tabPage2.Size = new System.Drawing.Size(539, 634);
			this.tabPage2.TabIndex = 1;
			this.tabPage2.Text = "Tabulati di Input";
			// 
			// treeViewInput
			// 
			this.treeViewInput.Dock = System.Windows.Forms.DockStyle.Fill;
			this.treeViewInput.Location = new System.Drawing.Point(3, 3);
			this.treeViewInput.Name = "treeViewInput";
			this.treeViewInput.Size = new System.Drawing.Size(533, 628);
			this.treeViewInput.TabIndex = 21;
			this.treeViewInput.AfterCheck += new System.Windows.Forms.TreeViewEventHandler(this.treeView_AfterCheck);
			this.treeViewInput.BeforeSelect += new System.Windows.Forms.TreeViewCancelEventHandler(this.treeView_BeforeSelect);
			// 
			// tabPage3
			// 
			this.tabPage3.BackColor = System.Drawing.Color.White;
			this.tabPage3.Controls.Add(this.treeViewOutput);
			this.tabPage3.Location = new System.Drawing.Point(4, 25);
			this.tabPage3.Name = "tabPage3";
			this.tabPage3.Padding = new System.Windows.Forms.Padding(3);
			this.tabPage3.Size = new System.Drawing.Size(539, 634);
			this.tabPage3.TabIndex = 2;
			this.tabPage3.Text = "Tabulati di Output";
			// 
			// treeViewOutput
			// 
			this.treeViewOutput.Dock = System.Windows.Forms.DockStyle.Fill;
			this.treeViewOutput.Location = new System.Drawing.Point(3, 3);
			this.treeViewOutput.Name = "treeViewOutput";
			this.treeViewOutput.Size = new System.Drawing.Size(533, 628);
			this.treeViewOutput.TabIndex = 22;
			this.treeViewOutput.AfterCheck += new System.Windows.Forms.TreeViewEventHandler(this.treeView_AfterCheck);
			this.treeViewOutput.BeforeSelect += new System.Windows.Forms.TreeViewCancelEventHandler(this.treeView_BeforeSelect);
			// 
			// tabPage4
			// 
			this.tabPage4.BackColor = System.Drawing.Color.White;
			this.tabPage4.Controls.Add(this.treeViewChapterGeo);
			this.tabPage4.Location = new System.Drawing.Point(4, 25);
			this.tabPage4.Name = "tabPage4";
			this.tabPage4.Padding = new System.Windows.Forms.Padding(3);
			this.tabPage4.Size = new System.Drawing.Size(539, 634);
			this.tabPage4.TabIndex = 3;
			this.tabPage4.Text = "Relazione Geotecnica";
			// 
			// treeViewChapterGeo
			// 
			this.treeViewChapterGeo.Dock = System.Windows.Forms.DockStyle.Fill;
			this.treeViewChapterGeo.Location = new System.Drawing.Point(3, 3);
			this.treeViewChapterGeo.Name = "treeViewChapterGeo";
			this.treeViewChapterGeo.Size = new System.Drawing.Size(533, 628);
			this.treeViewChapterGeo.TabIndex = 4;
			this.treeViewChapterGeo.AfterCheck += new System.Windows.Forms.TreeViewEventHandler(this.treeView_AfterCheck);
			this.treeViewChapterGeo.BeforeSelect += new System.Windows.Forms.TreeViewCancelEventHandler(this.treeView_BeforeSelect);
			// 
			// TreeViewEnvelop
			// 
			this.TreeViewEnvelop.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left)));
			this.TreeViewEnvelop.Location = new System.Drawing.Point(12, 517);
			this.TreeViewEnvelop.Name = "TreeViewEnvelop";
			this.TreeViewEnvelop.Size = new System.Drawing.Size(322, 175);
			this.TreeViewEnvelop.TabIndex = 24;
			this.TreeViewEnvelop.AfterCheck += new System.Windows.Forms.TreeViewEventHandler(this.TreeViewEnvelop_AfterCheck);
			// 
			// panel1
			// 
			this.panel1.Controls.Add(this.toolStrip3);
			this.panel1.Location = new System.Drawing.Point(12, 487);
			this.panel1.Name = "panel1";
			this.panel1.Size = new System.Drawing.Size(322, 27);
			this.panel1.TabIndex = 25;
			// 
			// toolStrip3
			// 
			this.toolStrip3.BackColor = System.Drawing.SystemColors.Control;
			this.toolStrip3.Dock = System.Windows.Forms.DockStyle.Fill;
			this.toolStrip3.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden;
			this.toolStrip3.ImageScalingSize = new System.Drawing.Size(20, 20);
			this.toolStrip3.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.btnAggiungiEnv,
            this.btnEliminaEnv});
			this.toolStrip3.Location = new System.Drawing.Point(0, 0);
			this.toolStrip3.Name = "toolStrip3";
			this.toolStrip3.Size = new System.Drawing.Size(322, 27);
			this.toolStrip3.TabIndex = 19;
			this.toolStrip3.Text = "toolStrip3";
			// 
			// btnAggiungiEnv
			// 
			this.btnAggiungiEnv.Image = ((System.Drawing.Image)(resources.GetObject("btnAggiungiEnv.Image")));
			this.btnAggiungiEnv.ImageTransparentColor = System.Drawing.Color.Magenta;
			this.btnAggiungiEnv.Name = "btnAggiungiEnv";
			this.btnAggiungiEnv.Size = new System.Drawing.Size(129, 24);
			this.btnAggiungiEnv.Text = "Aggiungi Inviluppi";
			this.btnAggiungiEnv.Click += new System.EventHandler(this.toolStripButton1_Click);
			// 
			// btnEliminaEnv
			// 
			this.btnEliminaEnv.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right;
			this.btnEliminaEnv.Image = ((System.Drawing.Image)(resources.GetObject("btnEliminaEnv.Image")));
			this.btnEliminaEnv.ImageTransparentColor = System.Drawing.Color.Magenta;
			this.btnEliminaEnv.Name = "btnEliminaEnv";
			this.btnEliminaEnv.Size = new System.Drawing.Size(70, 24);
			this.btnEliminaEnv.Text = "Elimina";
			this.btnEliminaEnv.Click += new System.EventHandler(this.toolStripButton4_Click);
			// 
			// frmTab2
			// 
			this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.Controls.Add(this.panel1);
			this.Controls.Add(this.TreeViewEnvelop);
			this.Controls.Add(this.tabControl1);
			this.Controls.Add(this.GroupBox2);
			this.Controls.Add(this.treeViewAnalysis);
			this.Controls.Add(this.toolStrip1);
			this.Name = "frmTab2";
			this.Size = new System.Drawing.Size(892, 702);
			this.toolStrip1.ResumeLayout(false);
			this.toolStrip1.PerformLayout();
			this.GroupBox2.ResumeLayout(false);
			this.GroupBox2.PerformLayout();
			((System.ComponentModel.ISupportInitialize)(this.numericUpDown1)).EndInit();
			this.ToolStrip2.ResumeLayout(false);
			this.ToolStrip2.PerformLayout();
			this.tabControl1.ResumeLayout(false);
			this.tabPage1.ResumeLayout(false);
			this.tabPage2.ResumeLayout(false);
			this.tabPage3.ResumeLayout(false);
			this.tabPage4.ResumeLayout(false);
			this.panel1.ResumeLayout(false);
			this.panel1.PerformLayout();
			this.toolStrip3.ResumeLayout(false);
			this.toolStrip3.PerformLayout();
			this.ResumeLayout(false);
			this.PerformLayout();

    }

	}
}
