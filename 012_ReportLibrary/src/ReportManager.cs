/*
 * Builds the data behind a structural model's reports and writes the reports to disk. A dictionary
 * of placeholder keys and values is filled once from the model, its location, the user's licence
 * data, the current regulation and an optional geotechnical model. The save methods then look up a
 * docx template for each selected report table in the session directory. Each template is parsed
 * through Report3DMacro with the model and that shared dictionary, and the parsed reports are
 * either merged into one Word or PDF file or saved one file per analysis step. Each save deletes
 * any previous output first, applies a watermark to PDFs for model version 3, and opens the result
 * with the shell.
 */
using _3DMCore;
using _3DMGeoCore;
using BaseLyr;
using lang3dm;
using Microsoft.VisualBasic;
using ReportBase;
using TeltaZo;
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using ThemeManagementUI;

namespace ReportLibrary
{
    /// <summary>
    /// Holds one model and the dictionary built from it, so one instance can produce several
    /// exports. The dictionary must be filled, through the two-argument constructor or
    /// PrepareReportMaker, before SaveAs or SaveAsOutput run, because those methods hand _dict to
    /// every report and read EUAddOn.
    /// </summary>
    public class ReportManager
    {
        /// <summary>
        /// Model whose data fills the dictionary. SaveAs reassigns it to its model argument on
        /// every pass, and SaveAsOutput uses it to build analysis steps.
        /// </summary>
        Model _model = null;
        /// <summary>
        /// Passed by ref to every ShowMessage.ShowMsg call in this class, so all messages from one
        /// instance share the same flag.
        /// </summary>
        bool dsa = false;
        /// <summary>
        /// Placeholder keys and values handed to every Report3DMacro. SaveAsOutput adds or replaces
        /// the ANSTEPNAME entry on each analysis, and that entry stays in the dictionary after the
        /// call.
        /// </summary>
        public Dictionary<string, object> _dict = null;
        /// <summary>
        /// When true, PrepareReportMaker adds the geotechnical keys, and the flag is also passed on
        /// to each Report3DMacro.
        /// </summary>
        bool _GeoAddOn = false;
        /// <summary>
        /// Set only as a ref output of _model.GetUserInfo inside PrepareReportMaker. SaveAs and
        /// SaveAsOutput pass it to Language.GetLanguage to choose the language subfolder of the
        /// templates.
        /// </summary>
        bool EUAddOn;
        /// <summary>
        /// Last report parsed. In per-step mode, SaveAsOutput saves the report held here after the
        /// table loop.
        /// </summary>
        Report3DMacro report;
        /// <summary>
        /// Last template report parsed by CreateManual.
        /// </summary>
        Report3DMacro manual;
        /// <summary>
        /// Starts true. SaveAs and SaveAsOutput set it to false only once an existing target file
        /// has been found unlocked and deleted, or when no target file existed, so on a fresh
        /// instance it stays true if the target was locked.
        /// </summary>
        public bool exportFailed = true;

        //-------------------------------------------CONSTRUCTOR--------------------------------------------
        public ReportManager(Model model, bool GeoAddOn)
        {
            // Builds the full report dictionary at once, so this constructor is the one to use
            // before SaveAs or SaveAsOutput.
            _model = model;
            _GeoAddOn = GeoAddOn;
            // GetDictionary reads _model and _GeoAddOn, so both assignments above must come first.
            _dict = GetDictionary();
        }
        public ReportManager(Model model)
        {
            // Leaves _dict null, _GeoAddOn false and EUAddOn false. CreateManual does not read
            // _dict.
            _model = model;
        }

        #region REPORT TEXT
        /// <summary>
        /// Returns a dictionary with the keys/values of the report
        /// </summary>
        /// <returns></returns>
        private Dictionary<string, object> GetDictionary()
        {
            // A fresh dictionary is needed because PrepareReportMaker uses Add, which throws
            // ArgumentException on a key that already exists.
            var dict = new Dictionary<string, object>();
            // The dictionary is passed by ref, but PrepareReportMaker never reassigns it and only
            // adds entries.
            PrepareReportMaker(ref dict);
            return dict;
        }

        /// <summary>
        /// Fills a dictionary with the keys/values of the report
        /// </summary>
        /// <param name="dict"></param>
        public void PrepareReportMaker(ref Dictionary<string, object> dict)
        {
            #region PIANTA
            // The plan extent accumulators below start at zero. If no wall has panels, they stay
            // zero, and LPIANTA and HPIANTA come out as 0.
            float xmin = 0;
            float ymin = 0;
            float xmax = 0;
            float ymax = 0;
            float x = 0, y = 0, h = 0, t = 0, dd;
            float minXptmp = 0;
            float minYptmp = 0;
            float maxXstmp = 0;
            float maxYstmp = 0;
            // Marks the first wall with panels, so that its extents seed the accumulators instead
            // of being compared against the initial zeros.
            bool first = true;
            float LPlant = 0;
            float HPlant = 0;
            #endregion
            dict.Add("NOME", _model.Name);
            // A null address falls back to the fixed text "VIA...", while a null Location falls
            // back to the location computed from LocationData.
            if (_model.Address == null)
            {
                dict.Add("VIA", "VIA...");
            }
            else
            {
                dict.Add("VIA", _model.Address);
            }
            if (_model.Location == null)
            {
                dict.Add("COMUNE", _model.LocationData.GetLocation());
            }
            else
            {
                dict.Add("COMUNE", _model.Location);
            }
            // Coordinates go through UtilBase formatting rather than being stored as raw numbers.
            dict.Add("LATITUDINE", UtilBase.FormatLatitude(_model.LocationData.Coordinates.latitude));
            dict.Add("LONGITUDINE", UtilBase.FormatLongitude(_model.LocationData.Coordinates.longitude));

            dict.Add("AUTORE", _model.Author);
            dict.Add("SOCIETA", _model.Company);
            #region Calcolo lunghezza e larghezza della pianta
            // Only walls that have at least one panel contribute to the bounding box. Their plan
            // extents are merged into overall minimum and maximum X and Y.
            if (!ReflectUti.IsNull(_model.Elements))
            {
                foreach (Surface w in _model.Elements.Walls)
                {
                    if (w.Elements.Panels.Count() > 0)
                    {
                        // The first four ref arguments receive this wall's plan extent. x, y, h
                        // and t are also passed by ref, and t and h are then reused below to hold
                        // the results.
                        w.GetWallPlanExtension(ref xmin, ref xmax, ref ymin, ref ymax, ref x, ref y, ref h, ref t);
                        if (first == true)
                        {
                            minXptmp = xmin;
                            minYptmp = ymin;
                            maxXstmp = xmax;
                            maxYstmp = ymax;
                            first = false;
                        }
                        else
                        {
                            if (minXptmp > xmin) { minXptmp = xmin; }
                            if (minYptmp > ymin) { minYptmp = ymin; }
                            if (maxXstmp < xmax) { maxXstmp = xmax; }
                            if (maxYstmp < ymax) { maxYstmp = ymax; }
                        }
                    }
                }
            }
            // Width is the X span divided by 100 and rounded to two decimals. For example, minX 0
            // and maxX 1537 give 15.37.
            dd = maxXstmp - minXptmp;
            t = (dd) / 100;
            t = (float)(Math.Round(((float)t), 2));
            LPlant = t;

            // Height is computed in the same way from the Y span. For example, a span of 1250
            // gives 12.5.
            dd = maxYstmp - minYptmp;
            h = (dd) / 100;
            h = (float)(Math.Round(((float)h), 2));
            HPlant = h;
            #endregion
            dict.Add("LPIANTA", LPlant);
            dict.Add("HPIANTA", HPlant);
            // Counts the model's levels, not the walls.
            dict.Add("NQUOTE", _model.Levels.Count);
            if (_model.ExistingBuilding)
            {
                dict.Add("OLDNEW", Language.GetFromDictionary("frmTab", "ReportVar01"));
            }
            else
            {
                dict.Add("OLDNEW", Language.GetFromDictionary("frmTab", "ReportVar03"));
            }
            if (_model.BuildingStructure == Model.BuildingStructureType.Masonry)
            {
                dict.Add("STRUTTURA", Language.GetFromDictionary("frmTab", "ReportVar05"));
            }
            else
            {
                dict.Add("STRUTTURA", Language.GetFromDictionary("frmTab", "ReportVar07"));
            }
            if (_model.BuildingPositioning == Model.BuildingPositioningType.StandAlone)
            {
                dict.Add("POSIZIONE", Language.GetFromDictionary("frmTab", "ReportVar09"));
                dict.Add("POSIZIONER", Language.GetFromDictionary("frmTab", "ReportVar11"));
            }
            else
            {
                dict.Add("POSIZIONE", Language.GetFromDictionary("frmTab", "ReportVar13"));
                dict.Add("POSIZIONER", Language.GetFromDictionary("frmTab", "ReportVar15"));
            }
            string license = "";
            string numeroLicenza = "";
            bool useLicenseClaims = false;
            // Besides the licence strings, this call fills the EUAddOn field, which later selects
            // the template language folder.
            _model.GetUserInfo(ref license, ref numeroLicenza, ref useLicenseClaims, ref EUAddOn);
            // The branches below are chosen by the runtime type of the current regulation. A
            // regulation of none of these types adds no NORMARIF, NUMSL or OLDSTRUCTURESCOMMENT
            // keys.
            var reg = _model.Regulations[_model.CurrentRegulation];
            dict.Add("MASSAEFF", "- POI LA CERCHIAMO -");
            dict.Add("COEFFPART", "- POI CERCHIAMO ANCHE QST -");
            // Shows the program version followed by the data version formatted by UtilBase.
            dict.Add("VERSIONE", $"{UIConnection.CurrentVersion} ({UtilBase.FormatAAGGMMnnVersion(UIConnection.CurrentDataVersion)})");
            dict.Add("SOLVER", _model.GetSolverVersion(""));
            dict.Add("LICENSE", license);
            dict.Add("NLICENSE", numeroLicenza);
            if (reg is RegulationITA08)
            {
                dict.Add("NORMARIF1", Language.GetFromDictionary("frmTab", "ReportVar25"));
                dict.Add("NORMARIF2", Language.GetFromDictionary("frmTab", "ReportVar27"));
                dict.Add("NORMARIF3", Language.GetFromDictionary("frmTab", "ReportVar29"));
                dict.Add("NORMARIF4", Language.GetFromDictionary("frmTab", "ReportVar31"));
                dict.Add("NORMARIF5", Language.GetFromDictionary("frmTab", "ReportVar33"));
                dict.Add("NORMARIF7", Language.GetFromDictionary("frmTab", "ReportVar35"));
                dict.Add("NORMARIF8", Language.GetFromDictionary("frmTab", "ReportVar37"));
                dict.Add("NUMSL", Language.GetFromDictionary("frmTab", "ReportVar39"));
                // The commentary texts are filled only for existing buildings. New buildings get
                // empty strings, so the keys exist in every case.
                if (_model.ExistingBuilding)
                {
                    dict.Add("OLDSTRUCTURESCOMMENT", Language.GetFromDictionary("frmTab", "ReportVar41"));
                    dict.Add("OLDSTRUCTURESCOMMENTR", Language.GetFromDictionary("frmTab", "ReportVar43"));
                }
                else
                {
                    dict.Add("OLDSTRUCTURESCOMMENT", "");
                    dict.Add("OLDSTRUCTURESCOMMENTR", "");
                }
            }
            else if (reg is RegulationITA18)
            {
                dict.Add("NORMARIF1", Language.GetFromDictionary("frmTab", "ReportVar47"));
                dict.Add("NORMARIF2", Language.GetFromDictionary("frmTab", "ReportVar49"));
                dict.Add("NORMARIF3", Language.GetFromDictionary("frmTab", "ReportVar51"));
                dict.Add("NORMARIF4", Language.GetFromDictionary("frmTab", "ReportVar53"));
                dict.Add("NORMARIF5", Language.GetFromDictionary("frmTab", "ReportVar55"));
                dict.Add("NORMARIF7", Language.GetFromDictionary("frmTab", "ReportVar57"));
                dict.Add("NORMARIF8", Language.GetFromDictionary("frmTab", "ReportVar59"));
                dict.Add("NUMSL", Language.GetFromDictionary("frmTab", "ReportVar61"));
                if (_model.ExistingBuilding)
                {
                    dict.Add("OLDSTRUCTURESCOMMENT", Language.GetFromDictionary("frmTab", "ReportVar63"));
                    dict.Add("OLDSTRUCTURESCOMMENTR", Language.GetFromDictionary("frmTab", "ReportVar65"));
                }
                else
                {
                    dict.Add("OLDSTRUCTURESCOMMENT", "");
                    dict.Add("OLDSTRUCTURESCOMMENTR", "");
                }
                // Only this regulation supplies the out-of-plane beta and q-factor values.
                dict.Add("BETA", _model.OutOfPlaneBeta);
                dict.Add("QFC", _model.OutOfPlaneQFactor);
                // The first limit state whose out-of-plane role is SLV or SLC sets SLU, and the
                // loop breaks at once so Add cannot run twice. If no limit state has either role,
                // SLU is not added.
                foreach (LimitStateDefinition ls in reg.LimitStateDefinitions)
                {

                    if (ls.OutOfPlaneRole == LimitStateDefinition.OutOfPlaneRoleEnum.SLV)
                    {
                        dict.Add("SLU", "SLV");
                        break;
                    }
                    else if (ls.OutOfPlaneRole == LimitStateDefinition.OutOfPlaneRoleEnum.SLC)
                    {
                        dict.Add("SLU", "SLC");
                        break;
                    }
                }
            }
            else if (reg is RegulationITA05)
            {
                RegulationITA05 reg05 = (RegulationITA05)reg;
                dict.Add("NORMARIF1", Language.GetFromDictionary("frmTab", "ReportVar75"));
                dict.Add("NORMARIF2", Language.GetFromDictionary("frmTab", "ReportVar77"));
                dict.Add("NORMARIF3", Language.GetFromDictionary("frmTab", "ReportVar79"));
                dict.Add("NORMARIF4", Language.GetFromDictionary("frmTab", "ReportVar81"));
                dict.Add("NORMARIF5", Language.GetFromDictionary("frmTab", "ReportVar83"));
                dict.Add("NORMARIF7", Language.GetFromDictionary("frmTab", "ReportVar85"));
                dict.Add("NORMARIF8", Language.GetFromDictionary("frmTab", "ReportVar87"));
                // Reads index 0 for the design values and index 1 only for AGU, so this regulation
                // must have at least two limit state definitions.
                dict.Add("AGD", reg05.LimitStateDefinitions.get_LimitStateDefinitionCollection(0).ag);
                dict.Add("AGU", reg05.LimitStateDefinitions.get_LimitStateDefinitionCollection(1).ag);
                dict.Add("SUOLO", reg05.LimitStateDefinitions.get_LimitStateDefinitionCollection(0).S);
                dict.Add("TB", reg05.LimitStateDefinitions.get_LimitStateDefinitionCollection(0).TB);
                dict.Add("TC", reg05.LimitStateDefinitions.get_LimitStateDefinitionCollection(0).TC);
                dict.Add("TD", reg05.LimitStateDefinitions.get_LimitStateDefinitionCollection(0).TD);
                dict.Add("ETA", reg05.eta);
                dict.Add("OLDSTRUCTURESCOMMENT", "");
                dict.Add("OLDSTRUCTURESCOMMENTR", "");
                dict.Add("NUMSL", Language.GetFromDictionary("frmTab", "ReportVar99"));
            }
            else if (reg is RegulationEU)
            {
                // Only the national annex name is taken from this regulation. No spectrum values
                // are added.
                RegulationEU regEC = (RegulationEU)reg;
                dict.Add("NORMARIF1", Language.GetFromDictionary("frmTab", "ReportVar101"));
                dict.Add("NORMARIF2", Language.GetFromDictionary("frmTab", "ReportVar103"));
                dict.Add("OLDSTRUCTURESCOMMENT", "");
                dict.Add("OLDSTRUCTURESCOMMENTR", "");
                dict.Add("NUMSL", Language.GetFromDictionary("frmTab", "ReportVar107"));
                dict.Add("NAD", regEC.NAD.Name);
            }
            else if (reg is RegulationITA03)
            {
                RegulationITA03 reg03 = (RegulationITA03)reg;
                dict.Add("NORMARIF1", Language.GetFromDictionary("frmTab", "ReportVar109"));
                dict.Add("NORMARIF2", Language.GetFromDictionary("frmTab", "ReportVar111"));
                dict.Add("NORMARIF3", Language.GetFromDictionary("frmTab", "ReportVar113"));
                dict.Add("NORMARIF4", Language.GetFromDictionary("frmTab", "ReportVar115"));
                dict.Add("NORMARIF5", Language.GetFromDictionary("frmTab", "ReportVar117"));
                dict.Add("NORMARIF7", Language.GetFromDictionary("frmTab", "ReportVar119"));
                dict.Add("NORMARIF8", Language.GetFromDictionary("frmTab", "ReportVar121"));
                // Same layout as the RegulationITA05 branch: index 0 gives the spectral values and
                // index 1 gives AGU.
                dict.Add("AGD", reg03.LimitStateDefinitions.get_LimitStateDefinitionCollection(0).ag);
                dict.Add("AGU", reg03.LimitStateDefinitions.get_LimitStateDefinitionCollection(1).ag);
                dict.Add("SUOLO", reg03.LimitStateDefinitions.get_LimitStateDefinitionCollection(0).S);
                dict.Add("TB", reg03.LimitStateDefinitions.get_LimitStateDefinitionCollection(0).TB);
                dict.Add("TC", reg03.LimitStateDefinitions.get_LimitStateDefinitionCollection(0).TC);
                dict.Add("TD", reg03.LimitStateDefinitions.get_LimitStateDefinitionCollection(0).TD);
                dict.Add("ETA", reg03.eta);
                dict.Add("OLDSTRUCTURESCOMMENT", "");
                dict.Add("OLDSTRUCTURESCOMMENTR", "");
                dict.Add("NUMSL", Language.GetFromDictionary("frmTab", "ReportVar131"));
            }
            dict.Add("MODELJOINTLEVEL", "-DA CALCOLARE-");
            // Chooses one of two localized texts depending on GlobalNodeCheckWay.
            dict.Add("NODECHECKWAY", (_model.GlobalNodeCheckWay == true ? Language.GetFromDictionary("frmTab", "ReportVar135") : Language.GetFromDictionary("frmTab", "ReportVar136")));
            // Geotechnical keys are added only when the add-on flag is set and third-party models
            // exist. The first third-party model is cast to ModelGeo, and a model of another type
            // would make that cast throw.
            if (_GeoAddOn == true && !ReflectUti.IsNull(_model.ThirdPartyModels))
            {
                ModelGeo geo = (ModelGeo)_model.ThirdPartyModels.get_ThirdPartyModelCollection(0);
                // Neither switch has a default branch, so an enum value not listed leaves
                // METODOCDSLE or METODOCNDSLE out of the dictionary.
                switch (geo.CalcoloCedCD)
                {
                    case ModelGeo.CalcoloCedCDEnum.Schmertmann:
                        dict.Add("METODOCDSLE", "di Schmertmann");
                        break;
                    case ModelGeo.CalcoloCedCDEnum.BurlandBurbidge:
                        dict.Add("METODOCDSLE", Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg966"));
                        break;
                }
                switch (geo.CalcoloCedCND)
                {
                    case ModelGeo.CalcoloCedCNDEnum.Edometrico:
                        dict.Add("METODOCNDSLE", "edometrico");
                        break;
                    case ModelGeo.CalcoloCedCNDEnum.SkemptonBjerrum:
                        dict.Add("METODOCNDSLE", "di Skempton & Bjerrum");
                        break;
                    case ModelGeo.CalcoloCedCNDEnum.PadfieldSharrock:
                        dict.Add("METODOCNDSLE", Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg967"));
                        break;
                }
                // Any approach other than Uno maps to the second text.
                if (geo.Approccio == ModelGeo.ApproccioEnum.Uno)
                {
                    dict.Add("APPROCCIO", Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg960"));
                }
                else
                {
                    dict.Add("APPROCCIO", Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg962"));
                }
            }
        }
        #endregion

        #region DOCUMENT CREATION
        #region MANUAL
        /// <summary>
        /// Merges the two fixed manual templates from StartupPath/_pathSessionDir into one docx.
        /// Unlike the save methods, this path has no language subfolder. It uses the Report3DMacro
        /// constructor that takes no dictionary, so _dict is not needed.
        /// </summary>
        public void CreateManual(Model model, string FileName, string _pathSessionDir)
        {
            try
            {
                var path = Application.StartupPath;
                path = Path.Combine(path, _pathSessionDir);
                string[] names = { "frontespizio", "01.2" };
                // Appends the extension to each name, for example "01.2" becomes "01.2.docx".
                names = names.Select(s => s + ".docx").ToArray();
                string dontKnowWhySometimesOnSomeComputerWedoHaveAnIssueWithZeroIndex = "";
                using (ReportMerger merger = new ReportMerger())
                {
                    for (int i = 0; i < names.Count(); i++)
                    {
                        dontKnowWhySometimesOnSomeComputerWedoHaveAnIssueWithZeroIndex = names[i];
                        if (dontKnowWhySometimesOnSomeComputerWedoHaveAnIssueWithZeroIndex != "")
                        {
                            var n = Path.Combine(path, dontKnowWhySometimesOnSomeComputerWedoHaveAnIssueWithZeroIndex);
                            // Templates that are missing are skipped silently, so the output can
                            // contain only the front page, or nothing at all.
                            if (File.Exists(n))
                            {
                                manual = new Report3DMacro(model, n, 0);
                                manual.Parse();
                                merger.AppendReport(manual);
                            }
                        }
                    }
                    //Salva in formato DOCX
                    merger.SaveWord(FileName + ".docx");
                    // Opens the saved document with the shell. The false argument is the same
                    // value that SaveAs passes for non-PDF output.
                    BaseMain.ShellExecute(FileName + ".docx", false);
                }
            }
            catch (Exception ex)
            {
                // Any failure while parsing, merging or saving is shown as a critical message and
                // is not rethrown.
                ShowMessage.ShowMsg("Errore: " + ex.Message, MsgBoxStyle.Critical, "3DMacro", ref dsa, false, -1);
            }
        }
        #endregion

        #region OUTPUT GENERAL

        /// <summary>
        /// Builds one merged report from the selected tables. When EnvelopeLists is given, all
        /// selected tables are repeated once for each envelope list. FilterIndex 1 or 2 writes Word
        /// and 3 writes PDF. tabsNotSelected is not read here.
        /// </summary>
        public void SaveAs(Model model, List<ReportTableEnum> tabsSelected, List<ReportTableEnum> tabsNotSelected, string FileName, int FilterIndex,
            string _pathSessionDir, List<List<object[]>> EnvelopeLists = null, bool _allChapters = true)
        {
            try
            {
                //Eliminazione eventuale file precedente
                if (File.Exists(FileName))
                {
                    // A target that cannot be opened exclusively makes the method return at once,
                    // with no message and no output.
                    if (IsFileLocked(FileName))
                    {
                        return;
                    }
                    else
                    {
                        File.Delete(FileName);
                    }
                }
                exportFailed = false;
                string n;
                var path = Application.StartupPath;
                //Costruzione della stringa riferita al percorso dei file docx
                path = Path.Combine(path, _pathSessionDir, Language.GetLanguage(EUAddOn));
                int cnt = 0;
                List<object[]> envelopList = null;
                if (EnvelopeLists != null)
                {
                    // cnt is the last pass index. Without envelope lists it stays 0, giving one
                    // pass with envelopList null. An empty list gives -1, so no pass runs and an
                    // empty merger is saved.
                    cnt = EnvelopeLists.Count - 1;
                }
                using (ReportMerger merger = new ReportMerger())
                {
                    for (int i = 0; i <= cnt; i++)
                    {
                        if (EnvelopeLists != null)
                        {
                            envelopList = EnvelopeLists[i];
                        }
                        _model = model; //Chiama l'istanza del modello
                        //Costruzione del nome dell'output
                        foreach (ReportTableEnum tab in tabsSelected)
                        {
                            n = GetFileName(tab, FilterIndex);
                            if (n.Length != 0)
                            {
                                n = Path.Combine(path, n);
                                if (File.Exists(n))
                                {
                                    try
                                    {
                                        // -1 is passed when there is no envelope list.
                                        int iGlobal = -1;
                                        if (envelopList != null)
                                        {  //0 Envelope, 1 Domain
                                            // Takes the first element of the list's last entry as
                                            // a string and reads the integer after its first
                                            // underscore, so "X_3" gives 3. A value without an
                                            // underscore, or one that is not a string, throws
                                            // here; the inner catch then reports the error and
                                            // skips this table.
                                            iGlobal = Convert.ToInt32(((string)envelopList.Last()[0]).Split('_')[1]);
                                        }
                                        //Instanzia un oggetto comune per tutte le chiamate
                                        report = new Report3DMacro(model, n, _dict, tabsSelected, i == 0, envelopList, iGlobal, _GeoAddOn);
                                        // The report's output type is changed only for FilterIndex
                                        // 2 or 3.
                                        if (FilterIndex == 2) report._OutputType = ReportBase.ReportBase.OutputType.Word2007;
                                        if (FilterIndex == 3) report._OutputType = ReportBase.ReportBase.OutputType.Pdf;
                                        report.Parse();
                                        merger.AppendReport(report);
                                    }
                                    catch (Exception ex)
                                    {
                                        // A failure in one table is reported and the loop
                                        // continues with the next table, so the saved file can
                                        // have sections missing.
                                        ShowMessage.ShowMsg(Language.GetFromDictionary("frmTab", "Warning") + ex.Message, MsgBoxStyle.OkOnly, "3DMacro", ref dsa, false, -1);
                                    }
                                }
                            }
                        }
                    }
                    // Filter 1 and 2 (Word2007) are saved through SaveWord, and filter 3 is PDF.
                    if (FilterIndex <= 2)
                    {
                        merger.SaveWord(FileName);
                    }
                    if (FilterIndex == 3)
                    {
                        // Writes the merged Word document to FileName.docx and converts it to PDF.
                        // For model version 3 the PDF goes to FileName_tmp.pdf, so that
                        // SetWatermark can write the final file.
                        merger.SaveDocPdf(FileName + ".docx", _model.GetVersion() == 3 ? FileName + "_tmp.pdf" : FileName);
                        SetWatermark(FileName);

                        //Codice per la cancellazione di file temporaneo
                        File.Create(FileName + ".docx", 1, FileOptions.DeleteOnClose).Close();
                    }
                }
                // When _allChapters is false the file is saved but not opened.
                if (_allChapters)
                    BaseMain.ShellExecute(FileName, FilterIndex == 3);
            }
            catch (Exception ex)
            {
                // Errors outside the per-table loop, such as a failed delete or save, end up here
                // and are shown as a warning.
                ShowMessage.ShowMsg(Language.GetFromDictionary("frmTab", "Warning") + ex.Message, MsgBoxStyle.OkOnly, "3DMacro", ref dsa, false, -1);
            }
        }

        #endregion
        #region OUTPUT

        /// <summary>
        /// Builds output reports for a list of analysis steps. Each entry of analyses is {
        /// LimitState or null, int step, bool }, and the bool is read only when the limit state has
        /// a name. Either all steps are merged into FileName, or, with OneFileForAnStep, one file
        /// per step is written into FBD.SelectedPath. In that case FBD must not be null, because
        /// both SetFileName and the final ShellExecute read it.
        /// </summary>
        public void SaveAsOutput(Model model, List<ReportTableEnum> tabsSelected, List<ReportTableEnum> tabsNotSelected,
            List<object[]> analyses, string FileName, int FilterIndex, string _pathSessionDir, bool OneFileForAnStep = false, FolderBrowserDialog FBD = null)
        {
            try
            {
                //Eliminazione eventuale file precedente
                if (File.Exists(FileName))
                {
                    if (IsFileLocked(FileName))
                    {
                        return;
                    }
                    else
                    {
                        File.Delete(FileName);
                    }
                }
                // See the same check in SaveAs: a locked target returns before this line.
                exportFailed = false;
                // Stays true until the first report is appended to the merger. In per-step mode
                // nothing is appended, so every report is created with the flag true.
                bool FirtsReport = true;
                string n;
                var path = Application.StartupPath;
                //Costruzione della stringa riferita al percorso dei file docx
                path = Path.Combine(path, _pathSessionDir, Language.GetLanguage(EUAddOn));

                using (ReportMerger merger = new ReportMerger())
                {
                    foreach (object[] o in analyses)
                    {
                        OutParameterFilter filter = new OutParameterFilter();
                        // The filter is set to include every output parameter before the step is
                        // loaded.
                        filter.SetAll();
                        LimitState Sls = (LimitState)o[0];
                        int step = (int)o[1];
                        // Built on the _model field, not on the model argument.
                        AnStep anStep = new AnStep(_model);
                        if (Sls != null)
                        {
                            // This runs on frmTab2's worker thread: the step is loaded without
                            // moving the curve's point, an order to the UI thread (UIOrders.AddOrder)
                            // that would wait for the UI thread, itself waiting for this thread.
                            anStep.SetTo(Sls.POvr.AUStatic.ForceAnalysis, step, filter, false);
                            // Makes the loaded step the model's current analysis, so that the
                            // report templates parsed below can read it.
                            _model.CurrentAn = anStep;
                            if (Sls.Name != "")
                            {
                                // The bool in o[2] selects which of two localized prefixes goes
                                // before the limit state name.
                                if ((bool)o[2] == true)
                                {
                                    anStep.SetLimitStateInfo(Language.GetFromDictionary("frmGenerateReport", "frmGenerateReport_Msg015") + Sls.Name);
                                }
                                else
                                {
                                    anStep.SetLimitStateInfo(Language.GetFromDictionary("frmGenerateReport", "frmGenerateReport_Msg016") + Sls.Name);
                                }
                            }
                            if (OneFileForAnStep == true)
                            {
                                // FileName is replaced only when a limit state is present. An
                                // entry with a null limit state reuses the previous file name.
                                FileName = SetFileName(anStep, FBD, FilterIndex);
                            }
                        }
                        // ANSTEPNAME is added on the first analysis and removed and re-added on
                        // later ones, because Add alone would throw on the existing key. Each
                        // analysis's reports therefore get their own header.
                        if (anStep != null && _dict.ContainsKey("ANSTEPNAME") == false)
                        {
                            _dict.Add("ANSTEPNAME", GetAnalysisHeader(anStep));
                        }
                        else if (anStep != null)
                        {
                            _dict.Remove("ANSTEPNAME");
                            _dict.Add("ANSTEPNAME", GetAnalysisHeader(anStep));
                        }
                        foreach (ReportTableEnum tab in tabsSelected)
                        {
                            // Filter index 1 is always passed here.
                            n = GetFileName(tab, 1);
                            if (n.Length != 0)
                            {
                                n = Path.Combine(path, n);
                                if (File.Exists(n))
                                {
                                    try
                                    {
                                        //Instanzia un oggetto comune per tutte le chiamate
                                        report = new Report3DMacro(model, n, _dict, tabsSelected, FirtsReport, null, -1, _GeoAddOn);
                                        if (FilterIndex == 2) report._OutputType = ReportBase.ReportBase.OutputType.Word2007;
                                        if (FilterIndex == 3) report._OutputType = ReportBase.ReportBase.OutputType.Pdf;
                                        report.Parse();
                                        // In per-step mode the parsed report is not merged, and
                                        // only the report left in the report field is saved after
                                        // the loop.
                                        if (OneFileForAnStep == false)
                                        {
                                            merger.AppendReport(report);
                                            FirtsReport = false;
                                        }
                                    }
                                    catch (Exception ex)
                                    {
                                        ShowMessage.ShowMsg(Language.GetFromDictionary("frmTab", "Warning") + ex.Message, MsgBoxStyle.OkOnly, "3DMacro", ref dsa, false, -1);
                                    }
                                }
                            }
                        }
                        if (OneFileForAnStep == true && FilterIndex <= 2)
                        {
                            // Saves the current report for this step under its unique file name.
                            report.SaveWord(FileName);
                        }
                        if (OneFileForAnStep == true && FilterIndex == 3)
                        {
                            // For model version 3 the report is written to a temporary PDF, and
                            // SetWatermark produces the final file from it.
                            report.SavePdf(_model.GetVersion() == 3 ? FileName + "_tmp.pdf" : FileName);
                            SetWatermark(FileName);
                        }
                    }
                    if (OneFileForAnStep == false && FilterIndex <= 2)
                    {
                        merger.SaveWord(FileName);
                    }
                    if (OneFileForAnStep == false && FilterIndex == 3)
                    {
                        // In merged mode the PDF is saved directly, with no intermediate docx to
                        // delete.
                        merger.SavePdf(_model.GetVersion() == 3 ? FileName + "_tmp.pdf" : FileName);
                        SetWatermark(FileName);
                    }
                }
                if (OneFileForAnStep == false)
                {
                    // Merged output opens the file, while per-step output opens the destination
                    // folder.
                    BaseMain.ShellExecute(FileName, FilterIndex == 3);
                }
                else
                {
                    BaseMain.ShellExecute(FBD.SelectedPath, false);
                }
            }
            catch (Exception ex)
            {
                ShowMessage.ShowMsg(Language.GetFromDictionary("frmTab", "Warning") + ex.Message, MsgBoxStyle.OkOnly, "3DMacro", ref dsa, false, -1);
            }
        }
        #endregion

        #region OUTPUT
        /// <summary>
        /// Progress payload: Value carries the int passed to OnProgress or OnProgressMax, converted
        /// to double.
        /// </summary>
        public class ProgressEventArgs : EventArgs
        {
            public object Sender { get; set; }
            public double Value { get; set; }
        }
        public delegate void ProgressEventHandler(object sender, ProgressEventArgs e);

        public event ProgressEventHandler Progress;
        /// <summary>
        /// Raises Progress with this instance as sender. Nothing happens when no handler is
        /// attached.
        /// </summary>
        protected virtual void OnProgress(int val)
        {
            if (Progress != null)
            {
                var args = new ProgressEventArgs()
                {
                    Sender = this,
                    Value = val
                };
                Progress(this, args);
            }
        }

        public event ProgressEventHandler ProgressMax;
        /// <summary>
        /// Same pattern as OnProgress, but raises ProgressMax.
        /// </summary>
        protected virtual void OnProgressMax(int val)
        {
            if (ProgressMax != null)
            {
                var args = new ProgressEventArgs()
                {
                    Sender = this,
                    Value = val
                };
                ProgressMax(this, args);
            }
        }
        #endregion
        #region SAVE AS Utility
        /// <summary>
        /// Maps a report table to its template file name. An empty string, returned for None,
        /// GeneralReport, IndexGeo, SLDChecks, SLVChecks, GeneralReportGeo and any value not
        /// listed, makes the callers skip that table.
        /// </summary>
        private string GetFileName(ReportTableEnum t, int filterIndex = 1)
        {
            string FileName = "";
            switch (t)
            {
                case ReportTableEnum.None:
                    break;
                case ReportTableEnum.GeneralReport:
                    break;
                case ReportTableEnum.Index:
                    FileName = "summary.docx";
                    break;
                case ReportTableEnum.Ch1:
                    FileName = "01.docx";
                    break;
                case ReportTableEnum.Ch2:
                    FileName = "02.docx";
                    break;
                case ReportTableEnum.Ch3:
                    FileName = "03.docx";
                    break;
                case ReportTableEnum.Ch4:
                    FileName = "04.docx";
                    break;
                case ReportTableEnum.Ch5:
                    FileName = "05.docx";
                    break;
                case ReportTableEnum.Ch6:
                    FileName = "06.docx";
                    break;
                case ReportTableEnum.Ch7:
                    FileName = "07.docx";
                    break;
                case ReportTableEnum.Ch8:
                    FileName = "08.docx";
                    break;
                case ReportTableEnum.Ch9:
                    FileName = "09.docx";
                    break;
                case ReportTableEnum.Ch10:
                    FileName = "10.docx";
                    break;
                case ReportTableEnum.Ch11:
                    FileName = "11.docx";
                    break;
                case ReportTableEnum.Ch12:
                    FileName = "12.docx";
                    break;
                case ReportTableEnum.Ch13:
                    FileName = "13.docx";
                    break;
                case ReportTableEnum.Ch14:
                    FileName = "14.docx";
                    break;
                case ReportTableEnum.Input:
                    FileName = "input.docx";
                    break;
                case ReportTableEnum.Output:
                    FileName = "output.docx";
                    break;

                case ReportTableEnum.IndexGeo:
                    break;
                // The geotechnical chapters reuse the plain chapter file names, so the session
                // directory decides which template is loaded.
                case ReportTableEnum.Ch1Geo:
                    FileName = "01.docx";
                    break;
                case ReportTableEnum.Ch2Geo:
                    FileName = "02.docx";
                    break;
                case ReportTableEnum.Ch3Geo:
                    FileName = "03.docx";
                    break;
                case ReportTableEnum.Ch4Geo:
                    FileName = "04.docx";
                    break;
                case ReportTableEnum.Ch5Geo:
                    FileName = "05.docx";
                    break;
                case ReportTableEnum.Ch6Geo:
                    FileName = "06.docx";
                    break;
                case ReportTableEnum.Ch7Geo:
                    FileName = "07.docx";
                    break;
                case ReportTableEnum.Ch8Geo:
                    FileName = "08.docx";
                    break;
                case ReportTableEnum.Ch9Geo:
                    FileName = "09.docx";
                    break;
                case ReportTableEnum.Ch10Geo:
                    FileName = "10.docx";
                    break;
                case ReportTableEnum.Ch11Geo:
                    FileName = "11.docx";
                    break;
                case ReportTableEnum.OutOfPlaneChecks:
                    FileName = "outofplanechecks.docx";
                    break;
                case ReportTableEnum.TabGeo:
                    FileName = "tabInOutGeo.docx";
                    break;
                case ReportTableEnum.Envelop:
                    FileName = "envelop.docx";
                    break;
                case ReportTableEnum.CapcityDominium:
                    FileName = "capacity.docx";
                    break;

                case ReportTableEnum.SLDChecks:
                    break;
                case ReportTableEnum.SLVChecks:
                    break;
                case ReportTableEnum.GeneralReportGeo:
                    break;

                default:
                    break;
            }
            return FileName;
        }

        /// <summary>
        /// Builds a per-step base name of the form
        /// SelectedPath\&lt;analysis&gt;_step_&lt;n&gt;&lt;limit state info&gt;. If a file with
        /// that name plus .pdf (filter 3) or .docx already exists, "I" is appended until the name
        /// is free. For example, Push1_step_5 becomes Push1_step_5I. The returned name has no
        /// extension.
        /// </summary>
        private string SetFileName(AnStep AnStep, FolderBrowserDialog fbd, int filterIndex)
        {
            string MyFileName;
            if (AnStep != null)
            {
                MyFileName = fbd.SelectedPath + "\\" + AnStep.GetAnalysisName() + "_step_" + AnStep.AUStaticStep.ToString() + AnStep.GetLimitStateInfoString();
            }
            else
            {
                MyFileName = fbd.SelectedPath + "\\FileNameNotFound";
            }
            while (File.Exists(MyFileName + (filterIndex == 3 ? ".pdf" : ".docx")))
                MyFileName += "I"; //Si accede ogni volta che il salvataggio è sullo stesso file per evitare sovrascritture
            return MyFileName;
        }

        /// <summary>
        /// Builds the localized header stored under ANSTEPNAME. NPush is the total number of steps
        /// of the parent pushover, for example 20 force steps plus 30 displacement steps gives 50.
        /// Steps with a limit state string use the four-part template, and the others use the
        /// three-part one.
        /// </summary>
        private string GetAnalysisHeader(AnStep AnStep)
        {
            string Testata = "";
            if (AnStep != null)
            {
                string SLS = AnStep.GetLimitStateStepString();
                int NPush;
                // Assumes the step's analysis is a StaticAnalysis. Any other type makes the cast
                // throw.
                if (((StaticAnalysis)AnStep.An).ParentPush.DisplacementAnalysis != null)
                {
                    NPush = ((StaticAnalysis)AnStep.An).ParentPush.ForceAnalysis.nStep + ((StaticAnalysis)AnStep.An).ParentPush.DisplacementAnalysis.nStep;
                }
                else
                {
                    NPush = ((StaticAnalysis)AnStep.An).ParentPush.ForceAnalysis.nStep;
                }
                if (!string.IsNullOrEmpty(SLS))
                {
                    // Conversion.Str puts a leading space before non-negative numbers, which is
                    // why the results are trimmed.
                    Testata = Language.GetFromDictionary("frmTab", "frmTab_Msg1843") + "\"" + AnStep.GetAnalysisName() + "\""
                        + Language.GetFromDictionary("frmTab", "frmTab_Msg1844") + Conversion.Str(AnStep.AUStaticStep).Trim()
                        + Language.GetFromDictionary("frmTab", "frmTab_Msg1845") + Strings.Trim(Conversion.Str(NPush))
                        + Language.GetFromDictionary("frmTab", "frmTab_Msg1846") + SLS;
                }
                else
                {
                    Testata = Language.GetFromDictionary("frmTab", "frmTab_Msg1847") + "\"" + AnStep.GetAnalysisName() + "\""
                          + Language.GetFromDictionary("frmTab", "frmTab_Msg1848") + Conversion.Str(AnStep.AUStaticStep).Trim()
                          + Language.GetFromDictionary("frmTab", "frmTab_Msg1849") + Strings.Trim(Conversion.Str(NPush));
                }
            }
            // Returns an empty string when AnStep is null.
            return Testata;
        }

        /// <summary>
        /// Only for model version 3: writes the watermarked PDF from FileName_tmp.pdf to FileName
        /// if it already ends in "pdf", otherwise to FileName.pdf. The temporary file is then
        /// deleted. For other versions the PDF was already written straight to FileName, and this
        /// method does nothing.
        /// </summary>
        private void SetWatermark(string FileName)
        {
            WaterMarkManager p = new WaterMarkManager();
            if (_model.GetVersion() == 3)
            {
                p.Run(Language.GetFromDictionary("ModelDrawer", "AcademyLicense"), FileName + "_tmp.pdf", FileName.EndsWith("pdf") ? FileName : FileName + ".pdf");
                //Codice per la cancellazione di file temporaneo
                File.Create(FileName + "_tmp.pdf", 1, FileOptions.DeleteOnClose).Close();
            }
        }

        /// <summary>
        /// Tries to open the file for reading with no sharing. Any IOException, including
        /// FileNotFoundException, counts as locked, while other exceptions such as
        /// UnauthorizedAccessException reach the caller.
        /// </summary>
        public static bool IsFileLocked(string filePath)
        {
            FileStream stream = null;

            try
            {
                stream = new FileStream(filePath, FileMode.Open, FileAccess.Read, FileShare.None);
            }
            catch (IOException)
            {
                //the file is unavailable because it is:
                //still being written to
                //or being processed by another thread
                //or does not exist (has already been processed)
                return true;
            }
            finally
            {
                // The finally block releases the probe stream, so the check itself leaves no
                // handle open on the file.
                if (stream != null)
                    stream.Close();
            }

            //file is not locked
            return false;
        }

        #endregion

        #endregion
    }

}
