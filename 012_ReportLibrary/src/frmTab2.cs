/*
 * A WinForms user control that prepares the report and export panel for a model. The constructor
 * stores the model, main form, format repositories and UI settings, and takes a geotechnical model
 * when that add-on is on. It then creates the controls, translates their text, applies the theme,
 * builds the tree views and the limit-state filter menu, and copies the model's report flags into
 * the option menu checks. Last, it calls the analysis and envelope CSV readers and selects the
 * report language. InitializeComponent must run before any step that touches a control, or those
 * fields are still null.
 */
using Microsoft.VisualBasic;
using _3DMCore;
using lang3dm;
using BelleLio;
using TeltaZo;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using _3DMGeoCore;
using Point = System.Drawing.Point;
using iTS = iTextSharp.text;
using iTSPdf = iTextSharp.text.pdf;
using iTextSharp.text.pdf;
using ThemeManagementUI;

namespace ReportLibrary
{
    public partial class frmTab2 : UserControl
    {
        /// <summary>
        /// _EuAddOn defaults to false and is used only as the argument to Language.GetLanguage when
        /// the report language is picked.
        /// </summary>
        public frmTab2(Model model, ThemeManagementUI.FormBase Mainform, FormatRepositories _FormatRepositories, MainUISettings MainUISettings, bool _GeoAddOn, bool _EuAddOn = false)
        {
            _progressBarMaxValue = 100;
            // me holds this control in a variable so IntiTheme can pass it by ref to
            // ApplyThemeToControl; C# does not allow this to be passed by ref inside a class.
            me = this;
            // _suspendEvents stays true from here through ReadAnalysesCSV and is cleared just
            // before ReadEnvelopesCSV. Work up to and including the analysis CSV runs with the
            // flag set; the envelope CSV and the language selection run with it cleared.
            _suspendEvents = true;
            _model = model;
            _mainform = Mainform;
            _formatRepositories = _FormatRepositories;
            GeoAddOn = _GeoAddOn;
            // _modelGeo is filled only when the add-on is on and ReflectUti.IsNull reports
            // ThirdPartyModels as present; otherwise it stays null.
            if (GeoAddOn)
            {
                if (!ReflectUti.IsNull(_model.ThirdPartyModels))
                {
                    // Entry 0 of the third-party collection is cast directly, so an entry of any
                    // other type throws InvalidCastException here.
                    _modelGeo = (ModelGeo)_model.ThirdPartyModels.get_ThirdPartyModelCollection(0);
                }
            }
            _MainUISettings = MainUISettings;

            // Creates every designer control; everything below that reads or writes a control
            // depends on this having run first.
            InitializeComponent();

            InitDictionary();
            IntiTheme();

            InitTreeView();

            // Clearing first drops any designer items, so the filter lists exactly the current
            // regulation's limit-state definitions in their order. Each added item is wired to
            // SLbyFilter_click, and two definitions with the same Name give two identical entries.
            filterSL.DropDownItems.Clear();
            foreach (LimitStateDefinition item in _model.Regulations[_model.CurrentRegulation].LimitStateDefinitions)
            {
                filterSL.DropDownItems.Add(item.Name).Click += new System.EventHandler(SLbyFilter_click);
            }
            PopulateComboboxAnalysis();

            // The option checks start from the model's flags. toolStripMaxSL is shown checked or
            // unchecked but disabled, so the user cannot change it from this menu.
            toolStripMaxSL.Checked = _model.OnlyMaxSLInReport;
            ToolStripImageCapture.Checked = _model.CaputereImageBeforeSaveReport;
            salvaSoloLeVerificheATaglioPeggioriPerLeAsteToolStripMenuItem.Checked = _model.SaveOnlyMinShearChecks;
            toolStripMaxSL.Enabled = false;
            capitoliInFileSeparati_tsmi.Checked = _model.SaveOneFileForChapter;
            // Without the add-on the geotechnical tab is only removed from the tab control;
            // tabPage4 still exists, and InitDictionary has already set its Text. The two
            // geotechnical export items are hidden, not removed.
            if (!GeoAddOn)
            {
                tabControl1.TabPages.Remove(tabPage4);
            }
            esportaRelazioneGeotecnicaToolStripMenuItem.Visible = GeoAddOn;
            esportaTabulatiGeotecniciToolStripMenuItem.Visible = GeoAddOn;

            // Both Word export entries are disabled when the model's GetVersion returns 3, and
            // enabled for any other value.
            wordToolStripMenuItem.Enabled = _model.GetVersion() != 3;
            word2007ToolStripMenuItem.Enabled = _model.GetVersion() != 3;
            filterSL.DropDownDirection = ToolStripDropDownDirection.BelowRight;

            // Runs while _suspendEvents is still true; ReadEnvelopesCSV below runs after it has
            // been cleared.
            ReadAnalysesCSV(_model);

            _suspendEvents = false;

            ReadEnvelopesCSV(_model);

            reportLang = Language.GetLanguage(_EuAddOn);
            // The language code is stored in the menu's Tag and compared as a string with each
            // child's Tag. The first match is checked and lends its icon to the parent menu, and
            // break stops further matches. If nothing matches, no item is checked. A child whose
            // Tag is null makes ToString throw NullReferenceException.
            LinguaToolStripMenuItem.Tag = reportLang;
            foreach (ToolStripItem voce in LinguaToolStripMenuItem.DropDownItems)
            {
                if (LinguaToolStripMenuItem.Tag.ToString() ==  voce.Tag.ToString())
                {
                    ((ToolStripMenuItem)voce).Checked = true;
                    LinguaToolStripMenuItem.Image = ((ToolStripMenuItem)voce).Image;
                    break;
                }
            }

            // langBk starts with the same code as reportLang, from a second call with the same
            // argument.
            langBk = Language.GetLanguage(_EuAddOn);
            // When GetOneOfUs is false, the language submenu is emptied after the check loop, so
            // the parent keeps its Tag and icon but offers no choices.
            if(!_model.GetOneOfUs())
            {
                LinguaToolStripMenuItem.DropDownItems.Clear();
            }
        }

        #region Variabili
        /// <summary>
        /// Upper bound for progress reporting; the constructor sets it to 100.
        /// </summary>
        private double _progressBarMaxValue;
        private bool _suspendEvents = false;
        private Model _model = null;
        private ModelGeo _modelGeo = null;
        private ReportTreeNode rootChapter;
        private ReportTreeNode rootInput;
        private ReportTreeNode rootOutput;
        private ReportTreeNode rootOutOfPlaneChecks;
        private ReportTreeNode rootChapterGeo;
        private ReportTreeNode rootTabGeo;
        private ReportTreeNode rootEnvelop;

        /// <summary>
        /// Kept only to pass the control by ref to the theme routine; see the constructor.
        /// </summary>
        private Control me;
        MainUISettings _MainUISettings;
        private ThemeManagementUI.FormBase _mainform;
        private FormatRepositories _formatRepositories;

        /// <summary>
        /// EnvelopLists and indexEnv are not touched by the code in this file; indexEnv starts at
        /// 1, not 0.
        /// </summary>
        List<List<object[]>> EnvelopLists = new List<List<object[]>>();
        int indexEnv = 1;

        public Form _parentForm;

        #region Report

        /// <summary>
        /// These captions come from the dictionary in field initializers, which run before the
        /// constructor body. They therefore use whatever dictionary language is active when the
        /// control is created.
        /// </summary>
        private string capacity = Language.GetFromDictionary("frmTab", "frmTab_Msg2457");
        private string demand = Language.GetFromDictionary("frmTab", "frmTab_Msg2458");
        private string step = Language.GetFromDictionary("frmTab", "frmTab_Msg2459");

        #endregion

        #region ExportImageEnv

        /// <summary>
        /// The file names are joined to ReportTempFolder by plain concatenation, so that folder
        /// string must already end with a path separator or the files land beside it.
        /// </summary>
        private string CSVFileName = BaseLyr.BaseMain.ReportTempFolder + "UserChecksChose.csv";
        private string CSVAnalysisFileName = BaseLyr.BaseMain.ReportTempFolder + "checking_analyses.csv";
        private string CSVEnvelopesFileName = BaseLyr.BaseMain.ReportTempFolder + "checking_envelops.csv";
        #endregion

        /// <summary>
        /// Set once from the constructor argument; it decides the geo model lookup, the
        /// geotechnical tab and the geo menu items.
        /// </summary>
        private bool GeoAddOn;
        private bool dsa;

        private bool exportFailed;

        /// <summary>
        /// "it" is only the starting value; the constructor always overwrites both language fields
        /// from Language.GetLanguage.
        /// </summary>
        private string reportLang = "it";
        private string langBk = "it";
        #endregion

        #region Controlli
        private System.Windows.Forms.ToolStrip toolStrip1;
        internal System.Windows.Forms.ToolStripButton toolStripButton3;
        private frmTab2.MyTreeView treeViewAnalysis;
        private frmTab2.MyTreeView treeViewChapter;
        internal System.Windows.Forms.GroupBox GroupBox2;
        internal System.Windows.Forms.ToolStrip ToolStrip2;
        internal System.Windows.Forms.ToolStripButton btnAggiungi;
        internal System.Windows.Forms.ToolStripButton btnElimina;
        internal System.Windows.Forms.Label Label4;
        internal System.Windows.Forms.ComboBox ComboBox2;
        internal System.Windows.Forms.Label Label1;
        internal System.Windows.Forms.ComboBox ComboBox1;
        private frmTab2.MyTreeView treeViewInput;
        private System.Windows.Forms.ToolStripDropDownButton toolStripDropDownButton1;
        private System.Windows.Forms.ToolStripMenuItem esportaRelazioneDiCalcoloToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem esportaTabulatiDiInputToolStripMenuItem;
        private frmTab2.MyTreeView treeViewOutput;
        private System.Windows.Forms.ToolStripMenuItem esportaTabulatiDiOutputToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem esportaInUnFileUnicoToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem esportaInUnFilePerOgniAnalisiToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem esportaTabulatiVerificheFuoriPianoToolStripMenuItem;
        private ThemeManagementUI.CustomTabControl tabControl1;
        private System.Windows.Forms.TabPage tabPage1;
        private System.Windows.Forms.TabPage tabPage2;
        private System.Windows.Forms.TabPage tabPage3;
        private System.Windows.Forms.TabPage tabPage4;
        private frmTab2.MyTreeView treeViewChapterGeo;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator1;
        private System.Windows.Forms.ToolStripMenuItem esportaRelazioneGeotecnicaToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem esportaTabulatiGeotecniciToolStripMenuItem;
        internal System.Windows.Forms.Label label2;
        private System.Windows.Forms.NumericUpDown numericUpDown1;
        private frmTab2.MyTreeView TreeViewEnvelop;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator2;
        private System.Windows.Forms.ToolStripMenuItem esportaInviluppiToolStripMenuItem;
        private System.Windows.Forms.Panel panel1;
        internal System.Windows.Forms.ToolStrip toolStrip3;
        internal System.Windows.Forms.ToolStripButton btnAggiungiEnv;
        internal System.Windows.Forms.ToolStripButton btnEliminaEnv;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator3;
        private System.Windows.Forms.ToolStripDropDownButton toolStripDropDownButton2;
        private System.Windows.Forms.ToolStripMenuItem toolStripMaxSL;
        private System.Windows.Forms.ToolStripMenuItem ToolStripImageCapture;
        private System.Windows.Forms.ToolStripMenuItem salvaSoloLeVerificheATaglioPeggioriPerLeAsteToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem wordToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem word2007ToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem pDFToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem DontCaputeredNodeCheck_Tsmi;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator4;
        private System.Windows.Forms.ToolStripMenuItem CaputeredOnlyWallToNodeCheck_Tsmi;
        private System.Windows.Forms.ToolStripDropDownButton filterSL;
        private System.Windows.Forms.ToolStripMenuItem sLOToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem sLDToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem sLVToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem sLCtoolStripMenuItem;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator5;
        private System.Windows.Forms.ToolStripMenuItem capitoliInFileSeparati_tsmi;
        internal System.Windows.Forms.ToolStripMenuItem LinguaToolStripMenuItem;
        internal System.Windows.Forms.ToolStripMenuItem ItalianoToolStripMenuItem;
        internal System.Windows.Forms.ToolStripMenuItem EnglishToolStripMenuItem;
        internal System.Windows.Forms.ToolStripMenuItem FrenchToolStripMenuItem;
        internal System.Windows.Forms.ToolStripMenuItem GermanToolStripMenuItem;
        internal System.Windows.Forms.ToolStripMenuItem SpanishToolStripMenuItem;
        internal System.Windows.Forms.ToolStripMenuItem PortugueseToolStripMenuItem;
        internal System.Windows.Forms.ToolStripMenuItem TurkishToolStripMenuItem;
        internal System.Windows.Forms.ToolStripMenuItem GreekToolStripMenuItem;
        internal System.Windows.Forms.ToolStripMenuItem PersianToolStripMenuItem;
        internal System.Windows.Forms.ToolStripMenuItem ChineseToolStripMenuItem;
        internal System.Windows.Forms.ToolStripMenuItem JapaneseToolStripMenuItem;
        #endregion

        #region Metodi

        /// <summary>
        /// Looks up each control's caption in the "frmTab" section by control key, "Text" and
        /// "Controls". The geotechnical items and tab use messages from the "ModelGeo" section
        /// instead. Some keys are shared: the first three tab pages reuse the export menu keys, and
        /// btnEliminaEnv reuses btnElimina's key, so editing one dictionary entry changes both
        /// captions.
        /// </summary>
        private void InitDictionary()
        {
            // The geotechnical tab still gets its caption here even if the constructor later
            // removes it.
            this.Text = Language.GetFromDictionary("frmTab", "this", "Text", "Controls");
            toolStripButton3.Text = Language.GetFromDictionary("frmTab", "ToolStripButton2", "Text", "Controls");
            toolStripDropDownButton1.Text = Language.GetFromDictionary("frmTab", "Export", "Text", "Controls");
            toolStripDropDownButton2.Text = Language.GetFromDictionary("frmTab", "Options", "Text", "Controls");
            esportaRelazioneDiCalcoloToolStripMenuItem.Text = Language.GetFromDictionary("frmTab", "GeneralReport", "Text", "Controls");
            esportaTabulatiDiInputToolStripMenuItem.Text = Language.GetFromDictionary("frmTab", "TabulatiDiInputToolStripMenuItem", "Text", "Controls");
            esportaTabulatiDiOutputToolStripMenuItem.Text = Language.GetFromDictionary("frmTab", "ToolStripMenuItem4", "Text", "Controls");
            esportaRelazioneGeotecnicaToolStripMenuItem.Text = Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg098");
            esportaTabulatiGeotecniciToolStripMenuItem.Text = Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg099");
            esportaInUnFileUnicoToolStripMenuItem.Text = Language.GetFromDictionary("frmTab", "esportaInUnFileUnicoToolStripMenuItem", "Text", "Controls");
            esportaInUnFilePerOgniAnalisiToolStripMenuItem.Text = Language.GetFromDictionary("frmTab", "esportaInUnFilePerOgniAnalisiToolStripMenuItem", "Text", "Controls");
            esportaTabulatiVerificheFuoriPianoToolStripMenuItem.Text = Language.GetFromDictionary("frmTab", "esportaTabulatiVerificheFuoriPianoToolStripMenuItem", "Text", "Controls");
            GroupBox2.Text = Language.GetFromDictionary("frmTab", "GroupBox2", "Text", "Controls");
            Label1.Text = Language.GetFromDictionary("frmTab", "Label1", "Text", "Controls");
            label2.Text = Language.GetFromDictionary("frmTab", "Label2", "Text", "Controls");
            Label4.Text = Language.GetFromDictionary("frmTab", "Label4", "Text", "Controls");
            btnAggiungi.Text = Language.GetFromDictionary("frmTab", "btnAggiungi", "Text", "Controls");
            btnAggiungiEnv.Text = Language.GetFromDictionary("frmTab", "btnAggiungiEnv", "Text", "Controls");
            btnElimina.Text = Language.GetFromDictionary("frmTab", "btnElimina", "Text", "Controls");
            btnEliminaEnv.Text = Language.GetFromDictionary("frmTab", "btnElimina", "Text", "Controls");
            tabPage1.Text = Language.GetFromDictionary("frmTab", "GeneralReport", "Text", "Controls");
            tabPage2.Text = Language.GetFromDictionary("frmTab", "TabulatiDiInputToolStripMenuItem", "Text", "Controls");
            tabPage3.Text = Language.GetFromDictionary("frmTab", "ToolStripMenuItem4", "Text", "Controls");
            tabPage4.Text = Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg098");
            toolStripMaxSL.Text = Language.GetFromDictionary("frmTab", "toolStripMaxSL", "Text", "Controls");
            ToolStripImageCapture.Text = Language.GetFromDictionary("frmTab", "ToolStripImageCapture", "Text", "Controls");
            salvaSoloLeVerificheATaglioPeggioriPerLeAsteToolStripMenuItem.Text = Language.GetFromDictionary("frmTab", "salvaSoloLeVerificheATaglioPeggioriPerLeAsteToolStripMenuItem", "Text", "Controls");
            esportaInviluppiToolStripMenuItem.Text = Language.GetFromDictionary("frmTab", "esportaInviluppiToolStripMenuItem", "Text", "Controls");
            DontCaputeredNodeCheck_Tsmi.Text = Language.GetFromDictionary("frmTab", "DontCaputeredNodeCheck_Tsmi", "Text", "Controls");
            CaputeredOnlyWallToNodeCheck_Tsmi.Text = Language.GetFromDictionary("frmTab", "CaputeredOnlyWallToNodeCheck_Tsmi", "Text", "Controls");
            capitoliInFileSeparati_tsmi.Text = Language.GetFromDictionary("frmTab", "capitoliInFileSeparati_tsmi", "Text", "Controls");
        }

        /// <summary>
        /// Does nothing unless ColorManagement.ApplyCustomTheme is true. It first applies the theme
        /// to the whole control tree through me, then sets the tree view colors and the button
        /// icons explicitly. The second step must come after the first, or the generic pass would
        /// overwrite it.
        /// </summary>
        private void IntiTheme()
        {
            if (ThemeManagementUI.ColorManagement.ApplyCustomTheme)
            {
                ThemeManagementUI.ColorManagement.ApplyThemeToControl(ref me, false, false);

                Theme CurrentTheme = ColorManagement.Theme;

                // ImageTransparentColor is set to Color.Empty before each themed icon is assigned,
                // so WinForms makes no pixel colour of the icon transparent.
                this.toolStripButton3.ImageTransparentColor = Color.Empty;
                toolStripButton3.Image = CurrentTheme.Close_Icon_16;

                // Every tree view gets the theme's box background and foreground, including the
                // geotechnical one, whether or not its tab is still shown.
                treeViewAnalysis.BackColor = CurrentTheme.BackgroundBox();
                treeViewAnalysis.ForeColor = CurrentTheme.Foreground();
                treeViewChapter.BackColor = CurrentTheme.BackgroundBox();
                treeViewChapter.ForeColor = CurrentTheme.Foreground();
                treeViewInput.BackColor = CurrentTheme.BackgroundBox();
                treeViewInput.ForeColor = CurrentTheme.Foreground();
                treeViewOutput.BackColor = CurrentTheme.BackgroundBox();
                treeViewOutput.ForeColor = CurrentTheme.Foreground();
                treeViewChapterGeo.BackColor = CurrentTheme.BackgroundBox();
                treeViewChapterGeo.ForeColor = CurrentTheme.Foreground();
                TreeViewEnvelop.BackColor = CurrentTheme.BackgroundBox();
                TreeViewEnvelop.ForeColor = CurrentTheme.Foreground();

                this.btnElimina.ImageTransparentColor = Color.Empty;
                // The envelope buttons share the same delete and plus icons as the analysis
                // buttons.
                btnElimina.Image = CurrentTheme.Delete_Icon;
                this.btnEliminaEnv.ImageTransparentColor = Color.Empty;
                btnEliminaEnv.Image = CurrentTheme.Delete_Icon;

                this.btnAggiungi.ImageTransparentColor = Color.Empty;
                btnAggiungi.Image = CurrentTheme.Plus_Icon_16;
                this.btnAggiungiEnv.ImageTransparentColor = Color.Empty;
                btnAggiungiEnv.Image = CurrentTheme.Plus_Icon_16;

                this.filterSL.ImageTransparentColor = Color.Empty;
                // Run from the constructor after the filter items were built by
                // InitializeComponent, so only the filter button's own icon is themed, not the
                // limit-state entries added later.
                filterSL.Image = CurrentTheme.Filter_Icon;
            }
        }
        #endregion
    }
}
